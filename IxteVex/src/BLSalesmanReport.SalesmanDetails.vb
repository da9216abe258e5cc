Imports BralaVex

Partial Public Class BLSalesmanReport

    ''' <summary>
    ''' Per salesman (the schedule's salesman): how many inspections and their total price in the
    ''' period, by schedule date when IsSchedule, else by inspection date (whole days). Only
    ''' inspected schedules count unless IncludeNewInspection, which adds the schedules not yet
    ''' inspected (by their schedule date). Schedules without salesman or deleted are left out.
    ''' </summary>
    Public Shared Function GetSalesmanDetails(ByVal FromDate As Date, ByVal ToDate As Date, ByVal IncludeNewInspection As Boolean, ByVal IsSchedule As Boolean) As IQueryable(Of BLSalesmanReport)
        Dim dc As New BrareVio
        Dim dateFrom As Date = FromDate.Date
        Dim dateTo As Date = ToDate.Date.AddDays(1)
        Dim schedules = From AG In dc.DormeVelAgendamentors
                        Let InspectionDate = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = AG.AgendamentorId AndAlso CE.InspectionDate IsNot Nothing
                                              Order By CE.ID Descending Select CE.InspectionDate).FirstOrDefault()
                        Where AG.IsDeleted = False AndAlso AG.ID_EmployeeBasic_Salesman IsNot Nothing
                        Select AG, InspectionDate, FilterDate = If(IsSchedule OrElse InspectionDate Is Nothing, AG.ScheduleDate, InspectionDate)
        If Not IncludeNewInspection Then schedules = schedules.Where(Function(a) a.InspectionDate IsNot Nothing)
        Return From a In schedules
               Where a.FilterDate >= dateFrom AndAlso a.FilterDate < dateTo
               Group a By SalesmanId = a.AG.ID_EmployeeBasic_Salesman.Value, SalesmanName = a.AG.DormeVelEmployeeBasic1.EmployeeName Into Group
               Order By SalesmanName
               Select New BLSalesmanReport With {.ID_Employee_Salesman = SalesmanId, .InspectorName = SalesmanName,
                                                 .InspectionCount = Group.Count(), .Price = Group.Sum(Function(g) g.AG.Price)}
    End Function

    ''' <summary>
    ''' The same by the date type given as text: "S..." (schedule date) or "True" means by
    ''' schedule date, anything else by inspection date.
    ''' </summary>
    Public Shared Function GetSalesmanDetails(ByVal FromDate As Date, ByVal ToDate As Date, ByVal IncludeNewInspection As Boolean, ByVal DateFilterType As String) As IQueryable(Of BLSalesmanReport)
        Dim byScheduleDate As Boolean = Not String.IsNullOrEmpty(DateFilterType) AndAlso (DateFilterType.StartsWith("S", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(DateFilterType, "True", StringComparison.OrdinalIgnoreCase))
        Return GetSalesmanDetails(FromDate, ToDate, IncludeNewInspection, byScheduleDate)
    End Function

End Class
