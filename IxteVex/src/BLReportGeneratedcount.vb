' Builds monthly usage rows that put schedule, execution and generated-report counts side by side,
' and returns them whole or one page at a time. GetUsageStatistics joins the three count lists
' from DLGeneratedReports into one working list. It then repeatedly takes the year and month of
' the first entry, reads one count per type for that pair into a new row, and removes every entry
' for that pair, until the list is empty. GetPagingUsageStatistics builds the full list and slices
' out a page. A shared counter keeps the size of the last list built.
Imports System.Runtime.Serialization
Imports BralaVex

<Serializable(), DataContract>
Public Class BLReportGeneratedcount
    Inherits BaseBusiness
    ''' <summary>
    ''' Shared by every instance and caller in the process; holds the row count of the most recent
    ''' GetUsageStatistics result.
    ''' </summary>
    Private Shared ReportGeneratedCount As Integer
    Private _dbyear As String = String.Empty
    Private _dbmonth As String = String.Empty
    Private _dbPlans As String = String.Empty
    Private _dbExcecution As String = String.Empty
    Private _DbReportGenerated As String = String.Empty

    <DataMember()>
    Public Property ReportGenerated() As String

        Get
            Return Me._DbReportGenerated
        End Get
        Set(value As String)
            Me._DbReportGenerated = value
        End Set
    End Property

    <DataMember()>
    Public Property Excecution() As String

        Get
            Return Me._dbExcecution
        End Get
        Set(value As String)
            Me._dbExcecution = value
        End Set
    End Property

    <DataMember()>
    Public Property Plans() As String

        Get
            Return Me._dbPlans
        End Get
        Set(value As String)
            Me._dbPlans = value
        End Set
    End Property

    <DataMember()>
    Public Property Month() As String

        Get
            Return Me._dbmonth
        End Get
        Set(value As String)
            Me._dbmonth = value
        End Set
    End Property

    <DataMember()>
    Public Property year() As String

        Get
            Return Me._dbyear
        End Get
        Set(value As String)
            Me._dbyear = value
        End Set
    End Property

    Public Shared Function GetUsageStatistics(fromYear As Integer, fromMonth As Integer, toYear As Integer, toMonth As Integer) As List(Of BLReportGeneratedcount)
        Dim tempData As New List(Of Data.UsageStatistics)()
        Dim blReportGenerateCount As New List(Of BLReportGeneratedcount)()

        ' Only the schedule query receives the year/month range; the execution and reports queries
        ' are called without arguments, and all three are concatenated into one working list.
        tempData = (From query In DLGeneratedReports.GetScheduleStatistics(fromYear, fromMonth, toYear, toMonth) Select query).ToList()
        tempData.AddRange((From query In DLGeneratedReports.GetExecutionStatistics() Select query).ToList())
        tempData.AddRange((From query In DLGeneratedReports.GetReportGeneratedStatistics() Select query).ToList())

        While tempData.Count > 0
            ' The loop guard means the list is non-empty here, so both values come from its first
            ' element and the defaults never apply.
            Dim year As Integer = tempData.Select(Function(queryValue) queryValue.Year).FirstOrDefault()
            Dim currentMonth As Integer = tempData.Select(Function(queryValue) queryValue.Month).FirstOrDefault()
            Dim scheduleData = (From scheduleQuery In tempData Where scheduleQuery.Year = year AndAlso scheduleQuery.Type = "Schedule" AndAlso scheduleQuery.Month = currentMonth Select scheduleQuery.Counts)
            Dim executionData = (From executionQuery In tempData Where executionQuery.Year = year AndAlso executionQuery.Type = "Execution" AndAlso executionQuery.Month = currentMonth Select executionQuery.Counts)
            Dim reportsData = (From reportsQuery In tempData Where reportsQuery.Year = year AndAlso reportsQuery.Type = "Reports" AndAlso reportsQuery.Month = currentMonth Select reportsQuery.Counts)

            Dim scheduleDataCount As Integer = 0
            Dim executionDataCount As Integer = 0
            Dim reportsDataCount As Integer = 0

            ' A type with no entry for this year and month yields 0; if several entries match,
            ' only the first count is kept.
            If scheduleData.Count > 0 Then
                scheduleDataCount = scheduleData.FirstOrDefault()
            End If

            If executionData.Count > 0 Then
                executionDataCount = executionData.FirstOrDefault()
            End If

            If reportsData.Count > 0 Then
                reportsDataCount = reportsData.FirstOrDefault()
            End If

            ' The integers are stored in String properties by implicit conversion; MonthName turns
            ' a number such as 3 into the current culture's name for that month.
            blReportGenerateCount.Add(New BLReportGeneratedcount() With {
                .year = year,
                .Month = MonthName(currentMonth),
                .Plans = scheduleDataCount,
                .Excecution = executionDataCount,
                .ReportGenerated = reportsDataCount
            })

            ' Removing every entry for this year and month, whatever its type, shrinks the list by
            ' at least one entry on each pass, so the loop ends. Rows come out in the order each
            ' year/month pair first appears.
            tempData.RemoveAll(Function(excludeData) excludeData.Year = year AndAlso excludeData.Month = currentMonth)
        End While

        BLReportGeneratedcount.ReportGeneratedCount = blReportGenerateCount.Count
        Return blReportGenerateCount
    End Function

    Public Function GetPagingUsageStatistics(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, fromYear As Integer, fromMonth As Integer, toYear As Integer, toMonth As Integer) As List(Of BLReportGeneratedcount)
        recordCount = BLReportGeneratedcount.ReportGeneratedCount

        ' The page index is zero-based: index 2 with size 10 skips 20 rows and returns rows 21 to
        ' 30.
        Dim num As Integer = pageIndex * pageSize
        Dim usageStatistics = GetUsageStatistics(fromYear, fromMonth, toYear, toMonth)
        Dim returnData = usageStatistics.Skip(num).Take(pageSize).ToList
        ' The whole list is rebuilt on each page request, and recordCount ends as its full length,
        ' replacing the shared value read above.
        recordCount = usageStatistics.Count
        Return returnData
    End Function
End Class
