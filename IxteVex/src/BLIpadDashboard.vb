' Declares serializable data-contract types for dashboard rows: a status row with description,
' quantity and percentage, and a chart row with up to three optional values, plus an empty class
' built on BaseBusiness.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class DashboardStatus
    <DataMember()> _
    Public Property Description As String
    <DataMember()> _
    Public Property Qty As Nullable(Of Integer) = 0
    <DataMember()> _
    Public Property Percentage As Nullable(Of Integer) = 0
End Class

<DataContract()> _
Public Class DashboardStatusChartData
    <DataMember()> _
    Public Property Description As String
    <DataMember()> _
    Public Property Value1 As Nullable(Of Integer)
    <DataMember()> _
    Public Property Value2 As Nullable(Of Integer)
    <DataMember()> _
    Public Property Value3 As Nullable(Of Integer)
End Class


<DataContract()> _
Public Class BLIpadDashboard
    Inherits BaseBusiness

End Class
