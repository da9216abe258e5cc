Imports BralaVex

Partial Public Class BLDashboardDetails

    ''' <summary>
    ''' Status ids of a cancelled project or schedule.
    ''' </summary>
    Private Shared ReadOnly CancelledStatusIds As Integer() = {BLStatusInformation.StatusInformation.ProjectCancelled,
                                                              BLStatusInformation.StatusInformation.ProcessosCancelled,
                                                              BLStatusInformation.StatusInformation.ScheduleCancelled}

    ''' <summary>
    ''' The ids of the inspectors of a workshop (company info), or Nothing for workshop 0 or less.
    ''' </summary>
    Private Shared Function GetWorkshopInspectors(ByVal db As BrareVio, ByVal workshopId As Long) As List(Of Integer?)
        ' Workshop 0 or less gives Nothing, which callers read as no workshop filter. A workshop
        ' with no employee sections gives an empty list instead, which then matches nothing.
        If workshopId <= 0 Then
            Return Nothing
        End If
        ' Distinct keeps each inspector once, even when they have several sections in the
        ' workshop.
        Return (From ES In db.PI_MivoMex_EmployeeSections Where ES.ID_PI_MivoMex_CompanyInfo = workshopId Select ES.EmployeeId_DormeVelEmployeeBasics).Distinct().ToList()
    End Function

    ''' <summary>
    ''' One status line: its share of the total in whole percent.
    ''' </summary>
    Private Function NewStatus(ByVal description As String, ByVal qty As Integer, ByVal total As Integer) As DashboardStatus
        Return New DashboardStatus With {.Description = description, .Qty = qty, .Percentage = PrepareRequestTypePercentage(total, qty)}
    End Function

    ''' <summary>
    ''' The dashboard figures for the period (whole days from dateFrom to dateTo): projects created
    ''' in it by status (open, closed, cancelled); its inspections, counted by schedule date
    ''' (isScheduleDate) or by their latest execution's inspection date, by status (open, closed,
    ''' cancelled), by request type and by result (approved, pending, failed); the closed
    ''' inspections per inspector; and the invoiced total of its inspections with its average per
    ''' invoiced inspection. A technician, product, workshop or delegation of 0 means all.
    ''' </summary>
    Private Function GetProjectStatus(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal technicianId As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                      ByVal productId As Integer, ByVal workshopId As Long, ByVal delegationAddressId As Long) As BLDashboardDetails
        Dim fromDate As Date = dateFrom.Date
        ' The period is in whole days: it runs from midnight of dateFrom up to, but not including,
        ' midnight after dateTo. A dateTo of day 5 at 09:00 still takes in all of day 5.
        Dim toDate As Date = dateTo.Date.AddDays(1)
        Dim workshopInspectors As List(Of Integer?) = GetWorkshopInspectors(db, workshopId)
        Dim details As New BLDashboardDetails

        '---------------- Schedules of the period ----------------
        Dim schedules = From a In db.DormeVelAgendamentors Where Not a.IsDeleted
        ' Deleted schedules are already excluded. This picks which date decides whether a schedule
        ' falls in the period.
        If isScheduleDate Then
            schedules = schedules.Where(Function(a) a.ScheduleDate >= fromDate AndAlso a.ScheduleDate < toDate)
        Else
            ' This is a first cut in the database, where any execution in the period keeps the
            ' schedule. The stricter rule, the latest execution's date, is applied after loading.
            schedules = schedules.Where(Function(a) a.PI_ChecklistExecutions.Any(Function(x) x.InspectionDate >= fromDate AndAlso x.InspectionDate < toDate))
        End If
        If technicianId > 0 Then
            schedules = schedules.Where(Function(a) a.TechnicoId = technicianId)
        End If
        If workshopInspectors IsNot Nothing Then
            schedules = schedules.Where(Function(a) workshopInspectors.Contains(a.TechnicoId))
        End If
        If productId > 0 Then
            ' Product and delegation are read from the schedule's project, not from the schedule
            ' itself.
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID = productId)
        End If
        If delegationAddressId > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        End If

        ' The query runs here, and every step below works on this in-memory list. Request type
        ' falls back to the project object's one. Inspection date and result come from the
        ' execution with the highest ID, and a missing result falls back to SystemResult. Invoiced
        ' sums TotalValue over document headers whose Removed flag is not set, where a missing
        ' flag counts as not removed.
        Dim inspections = (From a In schedules
                           Select a.AgendamentorId, a.TechnicoId, a.StatusID_PI_StatusInformation, a.ClosedDate,
                                  RequestType = If(a.PI_RequestType.Description, a.DormeVelProjectObject.PI_RequestType.Description),
                                  InspectionDate = (From x In a.PI_ChecklistExecutions Order By x.ID Descending Select x.InspectionDate).FirstOrDefault(),
                                  Result = (From x In a.PI_ChecklistExecutions Order By x.ID Descending Select If(x.Result, x.SystemResult)).FirstOrDefault(),
                                  Invoiced = (From d In a.PI_DocumentHeaders Where Not d.Removed.GetValueOrDefault(False) Select d.TotalValue).Sum()).ToList()
        ' For example, a schedule with one execution inside the period and a later one outside it
        ' passes the database filter and is dropped here.
        If Not isScheduleDate Then
            ' The latest execution decides the inspection's day.
            inspections = inspections.Where(Function(i) i.InspectionDate.HasValue AndAlso i.InspectionDate.Value >= fromDate AndAlso i.InspectionDate.Value < toDate).ToList()
        End If

        Dim inspectionTotal As Integer = inspections.Count
        Dim cancelledInspections = inspections.Where(Function(i) i.StatusID_PI_StatusInformation.HasValue AndAlso CancelledStatusIds.Contains(i.StatusID_PI_StatusInformation.Value)).ToList()
        ' Cancelled rows are taken out first, so a cancelled schedule with a ClosedDate counts
        ' only as cancelled. Except matches the very row objects held in cancelledInspections.
        Dim closedInspections = inspections.Except(cancelledInspections).Where(Function(i) i.ClosedDate.HasValue OrElse i.StatusID_PI_StatusInformation.GetValueOrDefault() = BLStatusInformation.StatusInformation.ExecutionCompleted).ToList()
        ' Open is whatever is left: 10 inspections with 3 closed and 2 cancelled give 5 open. All
        ' three shares are taken of the full total.
        details.InspectionStatus = New List(Of DashboardStatus) From {
            NewStatus(GetDBString("lbl_Open", "Aberto"), inspectionTotal - closedInspections.Count - cancelledInspections.Count, inspectionTotal),
            NewStatus(GetDBString("lbl_Closed", "Fechado"), closedInspections.Count, inspectionTotal),
            NewStatus(GetDBString("lbl_Cancelled", "Cancelado"), cancelledInspections.Count, inspectionTotal)}

        details.TotalInspectionClosed = closedInspections.Count
        ' Closed inspections with no technician still count in TotalInspectionClosed, but not in
        ' this inspector count.
        details.ClosedInspectionsInspectorCount = closedInspections.Where(Function(i) i.TechnicoId.HasValue).Select(Function(i) i.TechnicoId.Value).Distinct().Count()
        ' With no inspector the average stays unset, so there is no division by zero. For example,
        ' 7 closed over 3 inspectors gives 2.33.
        If details.ClosedInspectionsInspectorCount > 0 Then
            details.ClosedInspectionsAverageperInspector = Math.Round(CDec(details.TotalInspectionClosed) / details.ClosedInspectionsInspectorCount, 2)
        End If

        ' Inspections without a request type share one group named by an empty string. Groups come
        ' in name order, and each share is taken of all inspections.
        details.InspectionRequestTypeStatus = (From i In inspections
                                               Group By RequestTypeName = If(i.RequestType, String.Empty) Into Count()
                                               Order By RequestTypeName
                                               Select NewStatus(RequestTypeName, Count, inspectionTotal)).ToList()

        ' Result shares are taken of the inspections that have a result, not of all of them, so
        ' their counts can sum to less than the total. Any result other than A or P counts as
        ' failed.
        Dim withResult = inspections.Where(Function(i) i.Result.HasValue).ToList()
        details.InspectionResultStatus = New List(Of DashboardStatus) From {
            NewStatus(GetDBString("lbl_ResultApproved", "Aprovado"), withResult.Where(Function(i) i.Result.Value = "A"c).Count(), withResult.Count),
            NewStatus(GetDBString("lbl_ResultPending", "Pendente"), withResult.Where(Function(i) i.Result.Value = "P"c).Count(), withResult.Count),
            NewStatus(GetDBString("lbl_ResultFailed", "Reprovado"), withResult.Where(Function(i) i.Result.Value <> "A"c AndAlso i.Result.Value <> "P"c).Count(), withResult.Count)}

        ' An inspection counts as invoiced when its sum is not zero, so negative totals count too.
        ' For example, three invoiced inspections totalling 100 average 33.33.
        Dim invoicedInspections = inspections.Where(Function(i) i.Invoiced.GetValueOrDefault(0) <> 0).ToList()
        details.InvoiceTotalValue = invoicedInspections.Sum(Function(i) i.Invoiced.GetValueOrDefault(0))
        If invoicedInspections.Count > 0 Then
            details.InvoiceTotalAverageValue = Math.Round(details.InvoiceTotalValue / invoicedInspections.Count, 2)
        End If

        '---------------- Projects created in the period ----------------
        Dim projects = From p In db.DormeVelProjectBasics Where Not p.IsDeleted AndAlso p.CreationDate >= fromDate AndAlso p.CreationDate < toDate
        ' Projects are picked by their own CreationDate, independent of the schedules above, and
        ' product and delegation are read straight from the project.
        If productId > 0 Then
            projects = projects.Where(Function(p) p.PIServiceTypeID = productId)
        End If
        If delegationAddressId > 0 Then
            projects = projects.Where(Function(p) p.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        End If
        If technicianId > 0 Then
            ' A technician or workshop keeps a project when at least one of its schedules is
            ' assigned to them.
            projects = projects.Where(Function(p) db.DormeVelAgendamentors.Any(Function(a) a.ProjectId = p.ProjectId AndAlso a.TechnicoId = technicianId))
        End If
        If workshopInspectors IsNot Nothing Then
            projects = projects.Where(Function(p) db.DormeVelAgendamentors.Any(Function(a) a.ProjectId = p.ProjectId AndAlso workshopInspectors.Contains(a.TechnicoId)))
        End If
        Dim projectRows = (From p In projects Select p.StatusID_PI_StatusInformation, p.Cancelled, p.ClosedDate).ToList()
        Dim projectTotal As Integer = projectRows.Count
        ' A project is cancelled through its Cancelled flag or through a cancelled status. A
        ' missing flag means not cancelled.
        Dim cancelledProjects As Integer = projectRows.Where(Function(p) p.Cancelled.GetValueOrDefault(False) OrElse (p.StatusID_PI_StatusInformation.HasValue AndAlso CancelledStatusIds.Contains(p.StatusID_PI_StatusInformation.Value))).Count()
        ' Closed needs a ClosedDate or the ProjectCompleted status, and it excludes every
        ' cancelled project, so the three status lines add up to projectTotal.
        Dim closedProjects As Integer = projectRows.Where(Function(p) Not p.Cancelled.GetValueOrDefault(False) AndAlso Not (p.StatusID_PI_StatusInformation.HasValue AndAlso CancelledStatusIds.Contains(p.StatusID_PI_StatusInformation.Value)) _
                                                          AndAlso (p.ClosedDate.HasValue OrElse p.StatusID_PI_StatusInformation.GetValueOrDefault() = BLStatusInformation.StatusInformation.ProjectCompleted)).Count()
        ' The created total includes cancelled projects.
        details.TotalProjectCreated = projectTotal
        details.ProjectStatus = New List(Of DashboardStatus) From {
            NewStatus(GetDBString("lbl_Open", "Aberto"), projectTotal - closedProjects - cancelledProjects, projectTotal),
            NewStatus(GetDBString("lbl_Closed", "Fechado"), closedProjects, projectTotal),
            NewStatus(GetDBString("lbl_Cancelled", "Cancelado"), cancelledProjects, projectTotal)}

        Return details
    End Function

    ''' <summary>
    ''' The number of entities (clients) created between the two dates (whole days) and not
    ''' deleted. A technician or workshop narrows it to the entities they created; a product or
    ''' delegation to entities with a project of that product or delegation.
    ''' </summary>
    Private Function ClientsCreatedTotal(ByVal db As BrareVio, ByVal technicianId As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                         ByVal productId As Integer, ByVal workshopId As Long, ByVal delegationAddressId As Long) As Integer
        Dim fromDate As Date = dateFrom.Date
        ' Uses the same whole-day period as GetProjectStatus.
        Dim toDate As Date = dateTo.Date.AddDays(1)
        Dim workshopInspectors As List(Of Integer?) = GetWorkshopInspectors(db, workshopId)

        Dim clients = From e In db.PI_Entities Where Not e.IsDeleted AndAlso e.CreationDate >= fromDate AndAlso e.CreationDate < toDate
        If technicianId > 0 Then
            ' The technician id is compared with the entity's creator user id.
            clients = clients.Where(Function(e) e.CreatorUserId = technicianId)
        End If
        If workshopInspectors IsNot Nothing Then
            ' Workshop inspectors are matched as creators. An empty list leaves no entities.
            clients = clients.Where(Function(e) workshopInspectors.Contains(e.CreatorUserId))
        End If
        If productId > 0 Then
            clients = clients.Where(Function(e) db.DormeVelProjectBasics.Any(Function(p) p.EntityId_PI_Entity = e.ID AndAlso p.PIServiceTypeID = productId))
        End If
        ' The product and delegation filters each check the entity's projects separately, so one
        ' project may satisfy the product and another the delegation.
        If delegationAddressId > 0 Then
            clients = clients.Where(Function(e) db.DormeVelProjectBasics.Any(Function(p) p.EntityId_PI_Entity = e.ID AndAlso p.ClientAddressId_DormeVelClientAddress = delegationAddressId))
        End If
        ' The count is made in the database, so no entity is loaded.
        Return clients.Count()
    End Function

End Class
