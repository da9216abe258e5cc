' Carries one record's schedule code and date, object name and address fields as a serializable
' data contract.
Imports System.Runtime.Serialization
''' <summary>
''' With DataContract, only members marked DataMember are serialized; any new property without that
''' attribute is skipped.
''' </summary>
<DataContract()>
Public Class DGEGOthersCounty
    <DataMember()> Public Property ScheduleCode() As String
    <DataMember()> Public Property ScheduleDate() As Date
    <DataMember()> Public Property ObjectName() As String
    <DataMember()> Public Property Address() As String
    <DataMember()> Public Property PostalCode() As String
    <DataMember()> Public Property Location() As String
End Class
