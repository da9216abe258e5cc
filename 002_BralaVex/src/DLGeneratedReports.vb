Public Class DLGeneratedReports
    Inherits BaseData

    ''' <summary>
    ''' Shared range set by GetScheduleStatistics and read by the other two methods, so it must be
    ''' called first; concurrent callers overwrite each other's range.
    ''' </summary>
    Private Shared toMonthGlobal As Integer
    Private Shared toDayGlobal As Integer
    Private Shared FromDate As DateTime
    Private Shared ToDate As Date


    'Schedule
    Public Shared Function GetScheduleStatistics(ByVal fromYear As Integer, fromMonth As Integer, toYear As Integer, toMonth As Integer) As IQueryable(Of UsageStatistics)
        Dim db As New BrareVio
        ' December ends at 31 December of toYear, compared inclusively; other months end at the
        ' 1st of the next month, compared exclusively. Example: toYear 2023, toMonth 5 gives
        ' ToDate 1 June 2023, so June is excluded.
        If (toMonth = 12) Then
            toMonthGlobal = 12
            toDayGlobal = 31
        Else
            toMonthGlobal = toMonth + 1
            toDayGlobal = 1
        End If
        FromDate = New Date(fromYear, fromMonth, 1)
        ToDate = New Date(toYear, toMonthGlobal, toDayGlobal)

        Dim scheduleList = From schedule In db.DormeVelAgendamentors _
        Where IIf(ToDate.Month.Equals(12), schedule.ScheduleDate <= ToDate, schedule.ScheduleDate < ToDate) AndAlso _
        schedule.ScheduleDate >= FromDate _
         Group schedule By key = schedule.ScheduleDate.Value.Year, Month = schedule.ScheduleDate.Value.Month Into Group _
        Order By key Descending, Month Descending Select New UsageStatistics With {.Month = Month, .Type = "Schedule", .Counts = Group.Count, .Year = key}
        ' The query runs only when enumerated and reads the shared dates then.
        Return scheduleList

    End Function

    Public Shared Function GetExecutionStatistics() As IQueryable(Of UsageStatistics)
        Dim db As New BrareVio

        Dim executionList = From execution In db.PI_ChecklistExecutions _
                 Where IIf(ToDate.Month.Equals(12), execution.InspectionDate <= ToDate, execution.InspectionDate < ToDate) AndAlso _
                   execution.InspectionDate >= FromDate _
                 Group execution By key = execution.InspectionDate.Value.Year, Month = execution.InspectionDate.Value.Month Into Group _
                 Select New UsageStatistics With {.Month = Month, .Type = "Execution", .Counts = Group.Count, .Year = key}

        Return executionList

    End Function

    Public Shared Function GetReportGeneratedStatistics() As IQueryable(Of UsageStatistics)
        Dim db As New BrareVio
        ' The join yields one row per default report, so an execution with several default reports
        ' counts several times.
        Dim executionList = From execution In db.PI_ChecklistExecutions _
                  Join reports In db.PI_ReportGenerations On execution.ID Equals reports.ID_PI_ChecklistExecution _
                  Where IIf(ToDate.Month.Equals(12), execution.InspectionDate <= ToDate, execution.InspectionDate < ToDate) AndAlso _
                    execution.InspectionDate >= FromDate AndAlso reports.IsDefault = True _
                  Group execution By key = execution.InspectionDate.Value.Year, Month = execution.InspectionDate.Value.Month Into Group _
                  Select New UsageStatistics With {.Month = Month, .Type = "Reports", .Counts = Group.Count, .Year = key}

        Return executionList
    End Function


End Class
