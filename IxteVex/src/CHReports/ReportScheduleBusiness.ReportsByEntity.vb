Imports BralaVex

Namespace CHReports

    Partial Public Class ReportSchedule

        ''' <summary>
        ''' The generated reports of the inspections of an entity's establishments (entityId is the
        ''' PI_Entity of the inspected establishment) scheduled from StartDate to EndDate (whole
        ''' days), newest first: one row per report with its schedule, execution, checklist,
        ''' template and version.
        ''' </summary>
        Private Shared Function GetReportBasedOnEntity(ByVal entityId As Long, ByVal StartDate As Date, ByVal EndDate As Date) As List(Of ReportSchedule)
            ' The time of day is dropped from both bounds, so a StartDate of 5 March 14:30 still
            ' includes schedules from 5 March 00:00.
            Dim dateFrom As Date = StartDate.Date
            ' The upper bound is exclusive and one day past EndDate. An EndDate of 10 March gives
            ' 11 March 00:00, so the "<" test below keeps schedules at any time on 10 March. Equal
            ' dates select exactly one day, and an EndDate before StartDate matches nothing.
            Dim dateTo As Date = EndDate.Date.AddDays(1)
            ' ToList runs the query inside the Using block, before the context is disposed.
            Using dc As New BrareVio
                ' The inner joins drop reports with no execution and executions with no schedule.
                ' Deleted schedules and schedules with a null date fail the filter. Reports on the
                ' same date are ordered newest ID first, and a null template or version id becomes
                ' 0.
                Return (From RG In dc.PI_ReportGenerations
                        Join CE In dc.PI_ChecklistExecutions On RG.ID_PI_ChecklistExecution Equals CE.ID
                        Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                        Let ES = AG.DormeVelProjectObject.PI_Establishment
                        Where ES.ID_PI_Entity = entityId AndAlso AG.IsDeleted = False AndAlso AG.ScheduleDate >= dateFrom AndAlso AG.ScheduleDate < dateTo
                        Order By AG.ScheduleDate Descending, RG.ID Descending
                        Select New ReportSchedule With {
                            .dbAgendamentorId = AG.AgendamentorId,
                            .dbReferenceNo = AG.Code,
                            .dbReportGenerationId = RG.ID,
                            .dbRelatorioTemplateId = If(RG.RelatorioTemplateId_DormeVelRelatorioTemplate, 0),
                            .dbTemplateVersionId = If(RG.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion, 0),
                            .dbScheduleDate = AG.ScheduleDate.Value,
                            .dbEmployeeName = AG.DormeVelEmployeeBasic2.EmployeeName,
                            .dbEstablishmentName = ES.NameofEstablishment,
                            .dbEstablishmentId = ES.ID,
                            .dbProjectId = CE.ProjectID_DormeVelProjectBasics,
                            .dbProjectName = AG.DormeVelProjectBasic.ProjectName,
                            .dbChecklistId = CE.ServiceTypeID_DormeVelMastServiceType,
                            .dbChecklistName = CE.DormeVelMastserviceType.ServiceType,
                            .dbChecklistExecutionId = CE.ID,
                            .ProjectObjectId = AG.ProjectObjectId}).ToList()
            End Using
        End Function

    End Class

End Namespace
