' Serializable user equipment record with type description, Marca, Modelo, serial number and code,
' plus a validity range.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class UserEquipmentCustomTable

    <DataMember()>
    Public Property EquipmentTypeDescription As String
    <DataMember()>
    Public Property Marca As String
    <DataMember()>
    Public Property Modelo As String
    <DataMember()>
    Public Property SerialNumber As String
    <DataMember()>
    Public Property Code As String
    ''' <summary>
    ''' ValidFrom and ValidTo are strings, so comparing them is textual unless they are parsed
    ''' first.
    ''' </summary>
    <DataMember()>
    Public Property ValidFrom As String
    <DataMember()>
    Public Property ValidTo As String

End Class
