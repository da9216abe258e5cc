Imports BralaVex

Partial Public Class CHLiteProjects

    ''' <summary>
    ''' The live schedules (not deleted, status other than 8) of a technician, or of every
    ''' technician when TechnicoId is 0 or less, within one project when pProjectId is positive.
    ''' The PI variants keep only projects of a product (PIServiceTypeID set).
    ''' </summary>
    Private Shared Function GetSchedules(ByVal db As BrareVio, ByVal TechnicoId As Long, ByVal pProjectId As Integer, ByVal onlyPI As Boolean) As IQueryable(Of DormeVelAgendamentor)
        ' Only a query is built here and nothing is read yet. Each Where below narrows the same
        ' deferred query, so the db context passed in must still be open when the caller
        ' enumerates it.
        Dim schedules = From a In db.DormeVelAgendamentors Where Not a.IsDeleted AndAlso a.AgendamentorStatusId <> 8
        ' A TechnicoId of 0 or less adds no filter, so every technician's schedules stay in.
        ' GetProjectName relies on this when it maps a Nothing technician to 0.
        If TechnicoId > 0 Then
            schedules = schedules.Where(Function(a) a.TechnicoId = TechnicoId)
        End If
        ' GetData and GetProjectName pass 0 here, which leaves the schedules of all projects in
        ' the result.
        If pProjectId > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.ProjectId = pProjectId)
        End If
        ' The product test looks at the project reached through the schedule's project object.
        ' This is the same path the row builder uses for PIServiceTypeID.
        If onlyPI Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID IsNot Nothing)
        End If
        ' The result is still unexecuted, so the caller decides when the database is queried.
        Return schedules
    End Function

    ''' <summary>
    ''' One row per schedule with its project, object, checklist (the service type of its project
    ''' service), client and gestor, in schedule date order.
    ''' </summary>
    Private Shared Function GetScheduleRows(ByVal TechnicoId As Long, ByVal pProjectId As Integer, ByVal onlyPI As Boolean) As IQueryable(Of CHLiteProjects)
        ' This context has to stay usable until the ToList below, because GetSchedules only
        ' composes a query over it.
        Dim db As New BrareVio
        ' The joins, ordering and checklist execution count all run as one query, and ToList
        ' materializes it. That lets the next projection use If, date formatting and
        ' GetValueOrDefault in memory. Ordering by AgendamentorId after ScheduleDate gives
        ' schedules that share a date a fixed order. The cast lets CheckListID carry Nothing.
        Dim rows = (From a In GetSchedules(db, TechnicoId, pProjectId, onlyPI)
                    Let PO = a.DormeVelProjectObject
                    Let P = PO.DormeVelProjectBasic
                    Let ST = a.DormeVelProjectService.DormeVelMastserviceType
                    Order By a.ScheduleDate, a.AgendamentorId
                    Select a.AgendamentorId, a.AgendamentorStatusId, a.ProjectServiceId, a.ProjectObjectId, a.ScheduleDate, a.ReferenceNumber,
                           PO.ObjectName, P.ProjectId, P.ProjectName, P.ProjectShortName, P.GestorCommercialId, P.GestorCommercialId2,
                           GestorName = P.DormeVelEmployeeBasic.EmployeeName, GestorName2 = P.DormeVelEmployeeBasic1.EmployeeName,
                           P.ClientId, P.DormeVelClientBasic.ClientName, ClientPhone = P.DormeVelClientBasic.Phone, ClientEmail = P.DormeVelClientBasic.EmailId,
                           P.RelatorioTypeId, RelatorioDescription = P.DormeVelMastRelatorioType.Description,
                           P.ProjectSynchronousStatusId, SynchronizationStatus = P.DormeVelProjectSynchronizationStatus.Description,
                           P.StartDate, P.EndDate, P.IsTaxadeUrgencia, P.IsTraducao, P.TecnicoInformation, P.ClientInformation,
                           P.Address, P.Localidade, P.Lattitude, P.Longitude, P.Conselho, P.Distrito, P.CodigoPostal, P.Mobile,
                           P.IsRelatorioProjectLevel, P.ProjectObservations, P.PIServiceTypeID, P.Cancelled,
                           ProductName = P.PI_TblMasterServiceType.Description, EntityName = P.PI_Entity.Name,
                           CheckListID = CType(ST.ServiceTypeId, Integer?), CheckListName = ST.ServiceType, ST.ServiceLevel, ST.IsCompanyHistory,
                           ChecklistPIServiceTypeId = ST.PIServiceTypeId,
                           ChecklistCount = a.PI_ChecklistExecutions.Count()).ToList()

        ' This projection runs over the in-memory list, and AsQueryable wraps that list, so the
        ' Group By in the callers also runs in memory. The reference field is the reference
        ' number, " - ", and the date as day/month/four-digit year, or just the reference when
        ' there is no date. A ServiceLevel of Nothing becomes "", and a Cancelled of Nothing
        ' becomes False. dbGestor repeats the first gestor's name. dbIsExecuted is True for a
        ' ChecklistCount of 2 and False for 0.
        Return (From r In rows
                Select New CHLiteProjects With {
                    .dbAgendamentorId = r.AgendamentorId,
                    .dbAgendamentorStatusId = r.AgendamentorStatusId,
                    .dbProjectServiceId = r.ProjectServiceId,
                    .dbProjectObjectId = r.ProjectObjectId,
                    .dbProjectObjectName = r.ObjectName,
                    .ScheduleDate = r.ScheduleDate,
                    .dbReferenceNoandDate = If(r.ScheduleDate.HasValue, r.ReferenceNumber & " - " & r.ScheduleDate.Value.ToString("dd/MM/yyyy"), r.ReferenceNumber),
                    .dbProjectId = r.ProjectId,
                    .dbProjectName = r.ProjectName,
                    .dbProjectShortName = r.ProjectShortName,
                    .dbGestorCommercialId = r.GestorCommercialId,
                    .dbGestorCommercialId2 = r.GestorCommercialId2,
                    .dbGestorName = r.GestorName,
                    .dbGestorName2 = r.GestorName2,
                    .dbGestor = r.GestorName,
                    .dbClientId = r.ClientId,
                    .dbClientName = r.ClientName,
                    .dbPhone = r.ClientPhone,
                    .dbEmail = r.ClientEmail,
                    .dbClientInfo = r.ClientInformation,
                    .dbRelatorioTypeId = r.RelatorioTypeId,
                    .dbRelatorioDescription = r.RelatorioDescription,
                    .dbProjectSynchronousStatusId = r.ProjectSynchronousStatusId,
                    .dbSynchronizationStatusDescription = r.SynchronizationStatus,
                    .dbStartDate = r.StartDate,
                    .dbEndDate = r.EndDate,
                    .dbIsTaxadeUrgencia = r.IsTaxadeUrgencia,
                    .dbIsTraducao = r.IsTraducao,
                    .dbTecnicoInformation = r.TecnicoInformation,
                    .dbAddress = r.Address,
                    .dbLocalidade = r.Localidade,
                    .dbLattitude = r.Lattitude,
                    .dbLongitude = r.Longitude,
                    .dbConselho = r.Conselho,
                    .dbDistrito = r.Distrito,
                    .dbCodigoPostal = r.CodigoPostal,
                    .dbMobile = r.Mobile,
                    .dbIsRelatorioProjectLevel = r.IsRelatorioProjectLevel,
                    .dbProjectObservations = r.ProjectObservations,
                    .PIServiceTypeId = r.PIServiceTypeID,
                    .dbServiceTypeDescription = r.ProductName,
                    .dbEntityName = r.EntityName,
                    .dbIsProjectCancel = r.Cancelled.GetValueOrDefault(False),
                    .dbCheckListID = r.CheckListID,
                    .dbCheckListName = r.CheckListName,
                    .dbCheckListType = If(r.ServiceLevel.HasValue, r.ServiceLevel.Value.ToString(), String.Empty),
                    .dbIsCompanyHistory = r.IsCompanyHistory.GetValueOrDefault(False),
                    .dbPIServiceTypeID = r.ChecklistPIServiceTypeId,
                    .PIChecklistCount = r.ChecklistCount,
                    .dbIsExecuted = r.ChecklistCount > 0}).AsQueryable()
    End Function

    ''' <summary>
    ''' The technician's schedules over all projects.
    ''' </summary>
    Private Shared Function GetData(ByVal TechnicoId As Long) As IQueryable(Of CHLiteProjects)
        ' A project id of 0 and onlyPI False apply only the technician filter, or no filter at all
        ' when TechnicoId is 0 or less.
        Return GetScheduleRows(TechnicoId, 0, False)
    End Function

    ''' <summary>
    ''' The technician's schedules in one project (all projects for 0) of a product.
    ''' </summary>
    Private Shared Function GetDataPI(ByVal TechnicoId As Long, ByVal pProjectId As Integer) As IQueryable(Of CHLiteProjects)
        ' A pProjectId of 0 keeps every product project of the technician.
        Return GetScheduleRows(TechnicoId, pProjectId, True)
    End Function

    ''' <summary>
    ''' The project objects and checklists the technician has schedules for, once each, without
    ''' the schedule fields.
    ''' </summary>
    Private Shared Function GetDataWithOnlyProjectObjectAndcheckListForPI(ByVal TechnicoId As Long, ByVal pProjectId As Integer) As IQueryable(Of CHLiteProjects)
        ' Rows are keyed by the object and checklist pair, so one object with two checklists
        ' yields two entries. Rows with no checklist for the same object share a single entry.
        ' Grouping in memory keeps the schedule order inside each group, so f is the earliest
        ' scheduled row, and groups appear in order of their first schedule. Schedule fields such
        ' as dbAgendamentorId and ScheduleDate are left at their defaults.
        Return (From r In GetScheduleRows(TechnicoId, pProjectId, True)
                Group By r.dbProjectObjectId, r.dbCheckListID Into g = Group
                Let f = g.First()
                Select New CHLiteProjects With {
                    .dbProjectId = f.dbProjectId,
                    .dbProjectName = f.dbProjectName,
                    .dbProjectObjectId = dbProjectObjectId,
                    .dbProjectObjectName = f.dbProjectObjectName,
                    .dbProjectServiceId = f.dbProjectServiceId,
                    .dbCheckListID = dbCheckListID,
                    .dbCheckListName = f.dbCheckListName,
                    .dbCheckListType = f.dbCheckListType,
                    .dbIsCompanyHistory = f.dbIsCompanyHistory,
                    .dbPIServiceTypeID = f.dbPIServiceTypeID,
                    .PIServiceTypeId = f.PIServiceTypeId,
                    .dbServiceTypeDescription = f.dbServiceTypeDescription,
                    .dbIsProjectCancel = f.dbIsProjectCancel}).AsQueryable()
    End Function

    ''' <summary>
    ''' The projects the technician (every technician for Nothing or 0) has schedules in, once
    ''' each, by name.
    ''' </summary>
    Private Shared Function GetProjectName(ByVal pTechnicoId As Long?) As IQueryable(Of CHLiteProjects)
        ' A Nothing technician becomes 0, which lists the projects of all technicians without any
        ' product filter.
        Return ProjectNames(GetScheduleRows(pTechnicoId.GetValueOrDefault(0), 0, False))
    End Function

    ''' <summary>
    ''' As GetProjectName, for the projects of a product.
    ''' </summary>
    Public Shared Function GetProjectNameForPI(ByVal pTechnicoId As Long?) As IQueryable(Of CHLiteProjects)
        ' The same mapping applies here, but only projects with a PIServiceTypeID are kept.
        Return ProjectNames(GetScheduleRows(pTechnicoId.GetValueOrDefault(0), 0, True))
    End Function

    ''' <summary>
    ''' Builds one entry per project from rows that already passed the technician and product
    ''' filters.
    ''' </summary>
    Private Shared Function ProjectNames(ByVal rows As IQueryable(Of CHLiteProjects)) As IQueryable(Of CHLiteProjects)
        ' Every copied field comes from the project row rather than the schedule, so all rows in a
        ' group hold the same values and f only picks one of them. Sorting by name happens in
        ' memory. Projects with equal names keep the order of their first schedule, and a Nothing
        ' name sorts first.
        Return (From r In rows
                Group By r.dbProjectId Into g = Group
                Let f = g.First()
                Order By f.dbProjectName
                Select New CHLiteProjects With {
                    .dbProjectId = dbProjectId,
                    .dbProjectName = f.dbProjectName,
                    .dbProjectShortName = f.dbProjectShortName,
                    .dbClientId = f.dbClientId,
                    .dbClientName = f.dbClientName,
                    .dbEntityName = f.dbEntityName,
                    .PIServiceTypeId = f.PIServiceTypeId,
                    .dbServiceTypeDescription = f.dbServiceTypeDescription,
                    .dbStartDate = f.dbStartDate,
                    .dbEndDate = f.dbEndDate,
                    .dbIsProjectCancel = f.dbIsProjectCancel}).AsQueryable()
    End Function

End Class
