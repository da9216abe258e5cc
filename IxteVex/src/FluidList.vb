' Holds one equipment reading record for serialization; every field, times and values included, is
' a string, so parsing and formatting happen wherever it is filled or read.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class FluidList
    <DataMember()>
    Public Property dbEquipment As String
    <DataMember()>
    Public Property dbTime As String
    <DataMember()>
    Public Property dbPDFTime As String
    <DataMember()>
    Public Property dbInitialFinalValue As String
    <DataMember()>
    Public Property dbInitialValue As String
    <DataMember()>
    Public Property dbFinalValue As String
    <DataMember()>
    Public Property dbTestType As String
End Class
