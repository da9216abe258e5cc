' Carries per-salesman rows with an inspector name, an inspection count, an employee ID and an
' optional price, and serves them paged or in full. The paged method calls a shared four-argument
' GetSalesmanDetails for the date range. It applies an optional System.Linq.Dynamic.Core filter
' string, skips pageIndex times pageSize rows and takes one page. It then calls the same source
' again to count all the filtered rows. The export method returns the whole sequence without a
' filter or paging.
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core

<Serializable()> _
<DataContract()> _
Partial Public Class BLSalesmanReport
    Inherits BaseBusiness

    Private _InspectorName As String
    <DataMember()> _
    Public Property InspectorName() As String
        Get
            Return _InspectorName
        End Get
        Set(ByVal value As String)
            _InspectorName = value
        End Set
    End Property
    Private _ID_Employee_Salesman As Long
    ''' <summary>
    ''' InspectionCount is backed by _InspectionCount, declared below, not by the field just above
    ''' it.
    ''' </summary>
    <DataMember()> _
    Public Property InspectionCount() As Long
        Get
            Return _InspectionCount
        End Get
        Set(ByVal value As Long)
            _InspectionCount = value
        End Set
    End Property
    Private _InspectionCount As Long
    <DataMember()> _
    Public Property ID_Employee_Salesman() As Long
        Get
            Return _ID_Employee_Salesman
        End Get
        Set(ByVal value As Long)
            _ID_Employee_Salesman = value
        End Set
    End Property
    Private _Price As Nullable(Of Decimal)
    <DataMember()> _
    Public Property Price() As Nullable(Of Decimal)
        Get
            Return _Price
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _Price = value
        End Set
    End Property
    Public Function GetSalesmanDetails(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal IncludeNewInspection As Boolean, ByVal IsSchedule As Boolean) As List(Of BLSalesmanReport)
        Dim SalesmanReportList As New List(Of BLSalesmanReport)

        ' An empty string skips filtering; any other text is parsed at run time as a Dynamic LINQ
        ' predicate over the row's members, for example "InspectionCount > 5".
        If filterContition = String.Empty Then
            SalesmanReportList = (From query In BLSalesmanReport.GetSalesmanDetails(FromDate, ToDate, IncludeNewInspection, IsSchedule) Select query).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The count comes from a second call to the source and covers every row, not just the
            ' returned page; pageIndex is zero-based, so index 1 with size 20 returns rows 21 to
            ' 40.
            recordCount = (From query In BLSalesmanReport.GetSalesmanDetails(FromDate, ToDate, IncludeNewInspection, IsSchedule) Select query).Distinct().Count
        Else
            SalesmanReportList = (From query In BLSalesmanReport.GetSalesmanDetails(FromDate, ToDate, IncludeNewInspection, IsSchedule).Where(filterContition) Select query).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordCount = (From query In BLSalesmanReport.GetSalesmanDetails(FromDate, ToDate, IncludeNewInspection, IsSchedule).Where(filterContition) Select query).Distinct().Count
        End If
        Return SalesmanReportList
    End Function
    Public Function GetSalesmandetailExportExcel(FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, DateFilterType As String) As List(Of BLSalesmanReport)
        ' The string DateFilterType is passed in the fourth position, where the paged method
        ' passes the Boolean IsSchedule.
        Return (From query In BLSalesmanReport.GetSalesmanDetails(FromDate, ToDate, IncludeNewInspection, DateFilterType) Select query).ToList()
    End Function
End Class
