' Dashboard filter criteria sent as a DataContract. None of the members is nullable, so ids left
' unset read 0 and unset dates read DateTime.MinValue.
Imports System.Runtime.Serialization

<DataContract()>
Public Class DashboardFilter
    <DataMember()>
    Public Property DistributorId As Long
    <DataMember()>
    Public Property InspectorId As Long
    <DataMember()>
    Public Property IScheduleDate As Boolean
    <DataMember()>
    Public Property FromDate As DateTime
    <DataMember()>
    Public Property ToDate As DateTime
    <DataMember()>
    Public Property ProductId As Integer
End Class
