''' <summary>
''' Builds monthly usage counts for schedules, checklist executions and default generated reports
''' between a start month and an end month, each returned as a deferred query of UsageStatistics
''' rows per year and month. GetScheduleStatistics computes the range into thread-static fields, and
''' the other two methods read that range. Each method opens its own BrareVio context. Only the
''' schedule query is ordered, newest year and month first.
''' </summary>
Public Class DLGeneratedReports
    Inherits BaseData

    ''' <summary>
    ''' Range set by GetScheduleStatistics and read by the other two methods, so it must be
    ''' called first on the same thread; each thread keeps its own range.
    ''' </summary>
    <ThreadStatic> Private Shared toMonthGlobal As Integer
    <ThreadStatic> Private Shared toDayGlobal As Integer
    <ThreadStatic> Private Shared FromDate As DateTime
    <ThreadStatic> Private Shared ToDate As Date


    'Schedule
    Public Shared Function GetScheduleStatistics(ByVal fromYear As Integer, fromMonth As Integer, toYear As Integer, toMonth As Integer) As IQueryable(Of UsageStatistics)
        Dim db As New BrareVio
        ' Example: toYear 2023 with toMonth 3 gives an end of 2023-04-01, used as an exclusive
        ' bound. toMonth 12 gives 2023-12-31, used as an inclusive bound, because month 13 cannot
        ' be built.
        If (toMonth = 12) Then
            toMonthGlobal = 12
            toDayGlobal = 31
        Else
            toMonthGlobal = toMonth + 1
            toDayGlobal = 1
        End If
        FromDate = New Date(fromYear, fromMonth, 1)
        ToDate = New Date(toYear, toMonthGlobal, toDayGlobal)
        Dim scheduleFrom As Date = FromDate
        Dim scheduleTo As Date = ToDate

        ' The end day is 31 only when the end month was December, which selects the inclusive
        ' comparison; otherwise the day is 1 and the bound is exclusive.
        Dim scheduleList = From schedule In db.DormeVelAgendamentors _
        Where IIf(scheduleTo.Day.Equals(31), schedule.ScheduleDate <= scheduleTo, schedule.ScheduleDate < scheduleTo) AndAlso _
        schedule.ScheduleDate >= scheduleFrom _
         Group schedule By key = schedule.ScheduleDate.Value.Year, Month = schedule.ScheduleDate.Value.Month Into Group _
        Order By key Descending, Month Descending Select New UsageStatistics With {.Month = Month, .Type = "Schedule", .Counts = Group.Count, .Year = key}
        ' The query runs only when enumerated and uses the dates captured by this call.
        Return scheduleList

    End Function

    Public Shared Function GetExecutionStatistics() As IQueryable(Of UsageStatistics)
        Dim db As New BrareVio
        ' Copying into locals fixes the range in the query, so a later enumeration does not read
        ' the thread-static fields, which may hold another range on that thread.
        Dim executionFrom As Date = FromDate
        Dim executionTo As Date = ToDate

        ' Uses the same range rule as the schedule query, but without Order By, so the order of
        ' the groups is not fixed.
        Dim executionList = From execution In db.PI_ChecklistExecutions _
                 Where IIf(executionTo.Day.Equals(31), execution.InspectionDate <= executionTo, execution.InspectionDate < executionTo) AndAlso _
                   execution.InspectionDate >= executionFrom _
                 Group execution By key = execution.InspectionDate.Value.Year, Month = execution.InspectionDate.Value.Month Into Group _
                 Select New UsageStatistics With {.Month = Month, .Type = "Execution", .Counts = Group.Count, .Year = key}

        Return executionList

    End Function

    Public Shared Function GetReportGeneratedStatistics() As IQueryable(Of UsageStatistics)
        Dim db As New BrareVio
        Dim reportFrom As Date = FromDate
        Dim reportTo As Date = ToDate
        ' Grouping counts joined rows, so an execution linked to several default reports is
        ' counted once per such report.
        Dim executionList = From execution In db.PI_ChecklistExecutions _
                  Join reports In db.PI_ReportGenerations On execution.ID Equals reports.ID_PI_ChecklistExecution _
                  Where IIf(reportTo.Day.Equals(31), execution.InspectionDate <= reportTo, execution.InspectionDate < reportTo) AndAlso _
                    execution.InspectionDate >= reportFrom AndAlso reports.IsDefault = True _
                  Group execution By key = execution.InspectionDate.Value.Year, Month = execution.InspectionDate.Value.Month Into Group _
                  Select New UsageStatistics With {.Month = Month, .Type = "Reports", .Counts = Group.Count, .Year = key}

        Return executionList
    End Function


End Class
