' Carries an appliance's name, brand, model and type as four plain strings for data-contract
' serialization.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class Appliance
    <DataMember()>
    Public Property ApplianceName As String
    <DataMember()>
    Public Property Brand As String
    <DataMember()>
    Public Property Model As String
    <DataMember()>
    Public Property Type As String
End Class
