Imports IxteVex
Imports BralaVex

Namespace CH
    ' IChecklistBasicBinding, second half: the operations the business layer has no single method for. Each is
    ' written over the business layer's own methods where they exist, else over the data layer.
    Partial Public Class ChecklistBasicBinding

#Region "Login"

        ''' <summary>
        ''' Logs in as GetValidEmployeeDetail does; AccessLevel gets the employee's access level for the iPad app
        ''' (the first screen of the employee's access-level group of UI type IPAD2). Nothing when the login fails.
        ''' </summary>
        Public Function GetValidEmployeeDetailAccessLevel(uname As String, password As String, ByVal enterpriseId As Integer, ByRef AccessLevel As BL_WELMERIA_UI_AccessLevels) As BLEmployeeBasics Implements CH.ServiceContract.IChecklistBasicBinding.GetValidEmployeeDetailAccessLevel
            ' GetValidEmployeeDetail gives a sequence; the first match is the employee, and
            ' Nothing means the user name, password and enterprise did not match.
            Dim employee = New BLEmployeeBasics().GetValidEmployeeDetail(uname, password, enterpriseId).FirstOrDefault()
            If employee IsNot Nothing Then
                ' AccessLevel is assigned only after a successful login; on failure the ByRef
                ' keeps whatever the caller passed in.
                AccessLevel = New BL_WELMERIA_UI_AccessLevels().GetSHLOK_UI_AccessLevelData(employee.dbEmployeeId, 0, BLSHLOK_UI.UI_Type.IPAD2, enterpriseId, 0).FirstOrDefault()
            End If
            Return employee
        End Function

#End Region

#Region "Schedules"

        ''' <summary>
        ''' The technician's schedules (as GetScheduleByScheduleID gives them), narrowed by project, object and
        ''' checklist when above 0, by reference number (any part, any case) when given, and by the schedule day
        ''' when IsNeedScheduleDate.
        ''' </summary>
        Public Function GetAgendamentorFilterList(ByVal p_projectid As Integer, ByVal p_projectobjectid As Integer, ByVal ReferenceNo As String, ByVal ChecklistId As Long, ByVal Scheduledate As String, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of IxteVex.BLAgendamentor) Implements CH.ServiceContract.IChecklistBasicBinding.GetAgendamentorFilterList
            ' The query stays an IQueryable, so every Where added below is composed into one
            ' database query that runs only at the ToList.
            Dim query = BLAgendamentor.GetQuery().Where(Function(a) a.TechnicoId = p_TechnicoID AndAlso a.IsDeleted = False)
            ' A value of 0 or less adds no filter; this also holds for project object and
            ' checklist.
            If p_projectid > 0 Then query = query.Where(Function(a) a.ProjectId = p_projectid)
            If p_projectobjectid > 0 Then query = query.Where(Function(a) a.ProjectObjectId = p_projectobjectid)
            If ChecklistId > 0 Then query = query.Where(Function(a) a.DormeVelProjectService.ServiceId = ChecklistId)
            If Not String.IsNullOrWhiteSpace(ReferenceNo) Then
                ' Both sides are upper-cased and the input trimmed, so " ab1 " finds a reference
                ' such as "XAB12".
                Dim reference = ReferenceNo.Trim().ToUpper()
                query = query.Where(Function(a) a.ReferenceNumber.ToUpper().Contains(reference))
            End If
            ' The day filter needs both the flag and a date string; with either missing, schedules
            ' of every day come back.
            If IsNeedScheduleDate AndAlso Not String.IsNullOrEmpty(Scheduledate) Then
                ' Convert.ToDateTime reads the string in the current culture and throws on text it
                ' cannot read; the half-open range from midnight to the next midnight keeps every
                ' time of that day, so 23:59 matches and the next midnight does not.
                Dim day = Convert.ToDateTime(Scheduledate).Date
                Dim nextDay = day.AddDays(1)
                query = query.Where(Function(a) a.ScheduleDate >= day AndAlso a.ScheduleDate < nextDay)
            End If
            ' Only the ids are ordered and fetched in the database; SchedulesById then loads each
            ' schedule, keeping the date order.
            Return SchedulesById(query.OrderBy(Function(a) a.ScheduleDate).Select(Function(a) CLng(a.AgendamentorId)).ToList())
        End Function

        ''' <summary>
        ''' Adds a schedule of the project object for the checklist ProjectServiceId (in: the checklist; out: the
        ''' project service found for it) on ScheduleDate, through BLAgendamentor.InsertAgendamentorNew, in status 4
        ''' (scheduled) as QuickProcess gives the schedules the app creates.
        ''' </summary>
        Public Function InsertAgendamentorNew(ByRef message As String, ByVal ProjectID As Integer, ByVal ProjectObjectID As Integer, ByRef ProjectServiceId As Integer, ByVal ScheduleDate As String, ByVal ReferenceNumber As String, UserId As Integer) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.InsertAgendamentorNew
            Dim schedule As New BLAgendamentor With {
                .dbProjectId = ProjectID,
                .dbProjectObjectId = ProjectObjectID,
                .dbProjectServiceId = ProjectServiceId,
                .dbScheduleDate = If(String.IsNullOrEmpty(ScheduleDate), CType(Nothing, Date?), Convert.ToDateTime(ScheduleDate)),
                .dbReferenceNumber = ReferenceNumber,
                .dbAgendamentorStatusId = 4,
                .dbCreatedUserId = UserId}
            ' message and ProjectServiceId are ByRef and passed straight on, so the caller
            ' receives what the business layer writes into them.
            Return BLAgendamentor.InsertAgendamentorNew(schedule, message, ProjectServiceId)
        End Function

        ''' <summary>
        ''' The schedules between dateFrom and dateTo (whole days) of the one client, inspector, region or request
        ''' type pScheduleFilterId, as BLAgendamentor.ScheduleFilter ScheduleFilter says; All takes every schedule.
        ''' </summary>
        Public Function GetAgendamentorByScheduleFilter(ByVal pScheduleFilterId As Integer, ByVal ScheduleFilter As Integer, ByVal dateFrom As Date, ByVal dateTo As Date) As List(Of BLAgendamentor) Implements CH.ServiceContract.IChecklistBasicBinding.GetAgendamentorByScheduleFilter
            Dim fromDay = dateFrom.Date
            ' The upper bound is the day after dateTo, exclusive, so a range from the 3rd to the
            ' 5th keeps every time on the 5th.
            Dim toDay = dateTo.Date.AddDays(1)
            Dim query = BLAgendamentor.GetQuery().Where(Function(a) a.IsDeleted = False AndAlso a.ScheduleDate >= fromDay AndAlso a.ScheduleDate < toDay)
            ' The integer is cast to the enum; a value with no case here reaches Case Else and
            ' returns an empty list without querying.
            Select Case CType(ScheduleFilter, BLAgendamentor.ScheduleFilter)
                Case BLAgendamentor.ScheduleFilter.Client
                    query = query.Where(Function(a) a.DormeVelProjectBasic.ClientId = pScheduleFilterId)
                Case BLAgendamentor.ScheduleFilter.Inspector
                    query = query.Where(Function(a) a.TechnicoId = pScheduleFilterId)
                Case BLAgendamentor.ScheduleFilter.Region
                    query = query.Where(Function(a) a.DormeVelProjectObject.PI_Establishment.RegionId_DormeVelMastRegions = pScheduleFilterId)
                Case BLAgendamentor.ScheduleFilter.InspectionType
                    query = query.Where(Function(a) a.ID_PI_RequestType = pScheduleFilterId)
                ' All adds no filter and only the date range applies; the empty case keeps it out
                ' of Case Else.
                Case BLAgendamentor.ScheduleFilter.All
                Case Else
                    Return New List(Of BLAgendamentor)
            End Select
            ' Same day ordered by start time; SchedulesById keeps this order.
            Return SchedulesById(query.OrderBy(Function(a) a.ScheduleDate).ThenBy(Function(a) a.StartTime).Select(Function(a) CLng(a.AgendamentorId)).ToList())
        End Function

        ''' <summary>
        ''' The schedules of the checklist on the preferred day, of the given technicians (all when the list is
        ''' empty), the one starting nearest the preferred time first.
        ''' </summary>
        Public Function GetScheduleByChecklistID(ByVal pChecklistID As Long, ByVal lstEmployee As List(Of BLEmployeeBasics), ByVal pPreferenceDate As Date, ByVal pPreferenceTime As Date) As List(Of BLAgendamentor) Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduleByChecklistID
            Dim day = pPreferenceDate.Date
            Dim nextDay = day.AddDays(1)
            Dim query = BLAgendamentor.GetQuery().Where(Function(a) a.IsDeleted = False AndAlso a.DormeVelProjectService.ServiceId = pChecklistID AndAlso a.ScheduleDate >= day AndAlso a.ScheduleDate < nextDay)
            ' Nothing or an empty list means no technician filter.
            If lstEmployee IsNot Nothing AndAlso lstEmployee.Count > 0 Then
                ' The ids are cast to Integer? so Contains compares with the nullable TechnicoId
                ' and can become an IN list in SQL.
                Dim technicians = lstEmployee.Select(Function(e) CType(e.dbEmployeeId, Integer?)).ToList()
                query = query.Where(Function(a) technicians.Contains(a.TechnicoId))
            End If
            ' Only the time of day is compared, so the preference's date part plays no role.
            Dim preferred = pPreferenceTime.TimeOfDay
            ' Sorting happens in memory after loading. With 10:00 preferred, a 09:30 start (30
            ' minutes off) comes before 11:00 (60 minutes off); schedules without a start time get
            ' Long.MaxValue and come last.
            Return SchedulesById(query.Select(Function(a) CLng(a.AgendamentorId)).ToList()) _
                .OrderBy(Function(s) If(s.dbStartTime.HasValue, Math.Abs((s.dbStartTime.Value.TimeOfDay - preferred).Ticks), Long.MaxValue)).ToList()
        End Function

        ''' <summary>The schedules as BLAgendamentor.GetAgendamentor gives them, in the order of the ids.</summary>
        Private Shared Function SchedulesById(ByVal ids As IEnumerable(Of Long)) As List(Of BLAgendamentor)
            ' One business object serves every id; there is one GetAgendamentor call per id.
            Dim business As New BLAgendamentor()
            ' Ids whose schedule GetAgendamentor does not find are dropped; the rest keep the
            ' order of the ids.
            Return ids.Select(Function(id) business.GetAgendamentor(id)).Where(Function(s) s IsNot Nothing).ToList()
        End Function

#End Region

#Region "Lookups"

        ''' <summary>The checklists (services) of the project's objects, each once, by name.</summary>
        Public Function GetCheckListLookup(ByVal projectId As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetCheckListLookup
            Using dc As New BrareVio()
                ' Distinct runs on the (ServiceId, ServiceType) pairs in the database; ordering by
                ' name is done after ToList, in memory.
                Return (From PS In dc.DormeVelProjectServices
                        Where PS.DormeVelProjectObject.ProjectId = projectId
                        Select PS.ServiceId, PS.DormeVelMastserviceType.ServiceType).Distinct().ToList() _
                        .OrderBy(Function(c) c.ServiceType).Select(Function(c) New LookupData With {.ID = c.ServiceId, .Description = c.ServiceType}).ToList()
            End Using
        End Function

        ''' <summary>The technicians who do the checklist (their employee services), by name.</summary>
        Public Function GetTechniciansLookup(ByVal checklistID As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetTechniciansLookup
            Using dc As New BrareVio()
                ' The join gives one row per employee service, so Distinct leaves each technician
                ' once even if the service is listed twice for them.
                Return (From EB In dc.DormeVelEmployeeBasics Join ES In dc.DormeVelEmployeeServices On EB.EmployeeId Equals ES.EmployeeId
                        Where EB.IsTecnico = True AndAlso ES.ServiceId = checklistID
                        Select EB.EmployeeId, EB.EmployeeName).Distinct().ToList() _
                        .OrderBy(Function(e) e.EmployeeName).Select(Function(e) New LookupData With {.ID = e.EmployeeId, .Description = e.EmployeeName}).ToList()
            End Using
        End Function

        ''' <summary>The entities of the technician's scheduled inspections (GetScheduledProjects), each once, by name.</summary>
        Public Function GetEntitiesForTechnician(ByVal technicianID As Long) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetEntitiesForTechnician
            ' Grouping and ordering run in memory over what GetScheduledProjectsByPaging returns;
            ' rows with EntityID 0 or less are dropped, and each group takes its name from its
            ' first row.
            Return New BLAgendamentor().GetScheduledProjectsByPaging(CInt(technicianID), String.Empty, Date.MinValue, Date.MinValue, 0, Integer.MaxValue, 0, 0) _
                .Where(Function(s) s.EntityID > 0).GroupBy(Function(s) s.EntityID).OrderBy(Function(g) g.First().Entity) _
                .Select(Function(g) New LookupData With {.ID = g.Key, .Description = g.First().Entity}).ToList()
        End Function

        ''' <summary>
        ''' One page (pageIndex from 0) of the lookup window of lookupType: entities (Entity, EntityNIF), the
        ''' establishments of entityId (Objects, ObjectsNIF) or any other lookup's items (BLLookupItems.GetData).
        ''' filterCondition narrows by code or NIF (start), filterDescription by name (any part); countryId above 0
        ''' by the entity's country. recordCount gets the total before paging.
        ''' </summary>
        Public Function GetLookUpWindowData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByRef lookupType As Integer, ByVal filterDescription As String, Optional countryId As Long = 0, Optional ByVal entityId As Long = 0) As List(Of LookupWindow) Implements CH.ServiceContract.IChecklistBasicBinding.GetLookUpWindowData
            Dim rows As List(Of LookupWindow)
            ' The context stays open until the rows are loaded; every branch calls ToList before
            ' End Using.
            Using dc As New BrareVio()
                ' lookupType is ByRef but is only read here.
                Select Case CType(lookupType, BLLookupItems.LookupTypes)
                    Case BLLookupItems.LookupTypes.Entity, BLLookupItems.LookupTypes.EntityNIF
                        Dim entities = dc.PI_Entities.Where(Function(e) e.IsDeleted = False)
                        If countryId > 0 Then entities = entities.Where(Function(e) e.CountryId_DormeVelMastCountry = countryId)
                        ' StartsWith becomes a LIKE 'text%' match on code or NIF; Contains on the
                        ' next line matches anywhere in the name.
                        If Not String.IsNullOrEmpty(filterCondition) Then entities = entities.Where(Function(e) e.Code.StartsWith(filterCondition) OrElse e.NIF.StartsWith(filterCondition))
                        If Not String.IsNullOrEmpty(filterDescription) Then entities = entities.Where(Function(e) e.Name.Contains(filterDescription))
                        ' EntityRows runs the query with ToList, which is why it is called inside
                        ' the Using.
                        rows = EntityRows(entities.OrderBy(Function(e) e.Name))
                    Case BLLookupItems.LookupTypes.Objects, BLLookupItems.LookupTypes.ObjectsNIF
                        Dim establishments = dc.PI_Establishments.Where(Function(e) e.IsDeleted = False)
                        ' entityId 0 lists the establishments of every entity.
                        If entityId > 0 Then establishments = establishments.Where(Function(e) e.ID_PI_Entity = entityId)
                        If Not String.IsNullOrEmpty(filterCondition) Then establishments = establishments.Where(Function(e) e.NIF.StartsWith(filterCondition))
                        If Not String.IsNullOrEmpty(filterDescription) Then establishments = establishments.Where(Function(e) e.NameofEstablishment.Contains(filterDescription))
                        rows = (From ES In establishments Order By ES.NameofEstablishment
                                Select New LookupWindow With {.ID = ES.ID, .Description = ES.NameofEstablishment, .NIF = ES.NIF, .Address = ES.Addresses,
                                                              .PostalCode = ES.PostalCode, .Location = ES.Location, .ParentID = ES.ID_PI_Entity}).ToList()
                    Case Else
                        ' For the other lookup types only filterDescription is used;
                        ' filterCondition, countryId and entityId are ignored.
                        rows = BLLookupItems.GetData(filterDescription, CType(lookupType, BLLookupItems.LookupTypes)) _
                            .Select(Function(i) New LookupWindow With {.ID = i.Value, .Description = i.Description}).ToList()
                End Select
            End Using
            ' recordCount is the total after filtering and before paging, since all matching rows
            ' are loaded first.
            recordCount = rows.Count
            ' Paging is done in memory: pageIndex 2 with pageSize 20 skips 40 rows and returns
            ' rows 41 to 60, fewer on the last page.
            Return rows.Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End Function

        ''' <summary>The entities marked for offline use (OfflineAccess), by name.</summary>
        Public Function GetOfflineEntities() As List(Of LookupWindow) Implements CH.ServiceContract.IChecklistBasicBinding.GetOfflineEntities
            Using dc As New BrareVio()
                ' EntityRows materialises the rows before the context is disposed.
                Return EntityRows(dc.PI_Entities.Where(Function(e) e.IsDeleted = False AndAlso e.OfflineAccess = True).OrderBy(Function(e) e.Name))
            End Using
        End Function

        ''' <summary>
        ''' The entities query must still have an open context, since this runs it with ToList.
        ''' </summary>
        Private Shared Function EntityRows(ByVal entities As IQueryable(Of PI_Entity)) As List(Of LookupWindow)
            Return (From EN In entities
                    Select New LookupWindow With {.ID = EN.ID, .Code = EN.Code, .Description = EN.Name, .NIF = EN.NIF, .Address = EN.Address,
                                                  .PostalCode = EN.PostalCode, .Location = EN.Location, .AllowCredit = EN.AllowCredit}).ToList()
        End Function

        ''' <summary>
        ''' The employees of the product (BLNotifications.GetEmployeeBasedProduct), each marked IsDefault when the
        ''' report template lists them among its users.
        ''' </summary>
        Public Function GetTemplateUsers(ByVal templateId As Long, ByVal productId As Integer) As List(Of BLLookupItems) Implements CH.ServiceContract.IChecklistBasicBinding.GetTemplateUsers
            ' templateId is narrowed with CInt, so it must fit an Integer; the user ids are kept
            ' as Long for comparison below.
            Dim templateUsers = New BLRelatorioTemplateUsers().GetRelatorioTemplateUsers(CInt(templateId)).Select(Function(u) CLng(u.dbEmployeeId_DormeVelEmployeeBasics)).ToList()
            ' IsDefault is set in memory by Contains; every employee of the product is returned,
            ' listed users or not.
            Return New BLNotifications().GetEmployeeBasedProduct(productId) _
                .Select(Function(e) New BLLookupItems With {.Value = e.dbEmployeeId, .Description = e.dbEmployeename, .IDParent = templateId, .IsDefault = templateUsers.Contains(e.dbEmployeeId)}).ToList()
        End Function

#End Region

#Region "Projects and objects"

        ''' <summary>
        ''' The project, one row per checklist of its objects, with the request data of that checklist's latest
        ''' schedule.
        ''' </summary>
        Public Function GetProjectDetails(ByVal projectID As Integer) As List(Of ProjectDetails) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectDetails
            Using dc As New BrareVio()
                ' The joins give one row per project service of the project's objects; AG is that
                ' service's schedule with the highest id, and when it has none, the request fields
                ' come back empty.
                Dim rows = (From PB In dc.DormeVelProjectBasics
                        Join PO In dc.DormeVelProjectObjects On PB.ProjectId Equals PO.ProjectId
                        Join PS In dc.DormeVelProjectServices On PO.ProjectObjectId Equals PS.ProjectObjectId
                        Where PB.ProjectId = projectID
                        Let AG = dc.DormeVelAgendamentors.Where(Function(a) a.ProjectServiceId = PS.ProjectServiceId).OrderByDescending(Function(a) a.AgendamentorId).FirstOrDefault()
                        Select PB.RequestDate, PB.StartDate, Details = New ProjectDetails With {
                            .ProjectID = PB.ProjectId,
                            .Name = PB.ProjectName,
                            .ShortName = PB.ProjectShortName,
                            .Description = PB.ProjectCode,
                            .ProductName = PB.PI_TblMasterServiceType.Description,
                            .PIServiceTypeID = PB.PIServiceTypeID,
                            .ClientName = PB.DormeVelClientBasic.ClientName,
                            .EntityName = PB.PI_Entity.Name,
                            .EndDate = PB.EndDate,
                            .TechnicianInformation = PB.TecnicoInformation,
                            .ClientInformation = PB.ClientInformation,
                            .Observation = PB.ProjectObservations,
                            .Coordinator = PB.DormeVelEmployeeBasic.EmployeeName,
                            .ChecklistId = PS.ServiceId,
                            .Checklist = PS.DormeVelMastserviceType.ServiceType,
                            .ID_PI_RequestType = CType(AG.ID_PI_RequestType, Integer?),
                            .RequestType = dc.PI_RequestTypes.Where(Function(r) r.ID = AG.ID_PI_RequestType).Select(Function(r) r.Description).FirstOrDefault(),
                            .InspectionType = If(AG.InspectionType.HasValue, AG.InspectionType.Value.ToString(), Nothing),
                            .DistributorRequired = AG.DistributorRequired,
                            .ID_Entity_Distributor = If(AG.ID_PI_Entity_Distributor, PO.ID_PI_Entity_Distributor),
                            .ConsumerNo = AG.ConsumerNo,
                            .SupplierNo = AG.SupplierNo}).ToList()
                ' RequestDate and StartDate are Date, not Date?: an empty one becomes Date's default here, which could
                ' not travel as a SQL datetime.
                For Each row In rows
                    row.Details.RequestDate = row.RequestDate.GetValueOrDefault()
                    row.Details.StartDate = row.StartDate.GetValueOrDefault()
                Next
                ' The helper date columns are dropped once copied into Details.
                Return rows.Select(Function(r) r.Details).ToList()
            End Using
        End Function

        ''' <summary>The project object with its establishment and the establishment's entity.</summary>
        Public Function GetProjectObjectDetails(ByVal objectID As Integer) As List(Of ProjectObjectDetails) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectObjectDetails
            Using dc As New BrareVio()
                ' ES and EN are empty when the object has no establishment; ObjectID then becomes
                ' 0 and ObjectName falls back to the project object's own name.
                Return (From PO In dc.DormeVelProjectObjects
                        Where PO.ProjectObjectId = objectID
                        Let ES = PO.PI_Establishment, EN = PO.PI_Establishment.PI_Entity
                        Select New ProjectObjectDetails With {
                            .ProjectObjectId = PO.ProjectObjectId,
                            .ObjectID = If(PO.EstablishmentID, 0),
                            .ObjectName = If(ES.NameofEstablishment, PO.ObjectName),
                            .Address = ES.Addresses,
                            .DoorNo = ES.DoorNo,
                            .Floor = ES.Floor,
                            .Block = ES.Block,
                            .PostalCode = ES.PostalCode,
                            .Location = ES.Location,
                            .County = ES.County,
                            .District = ES.District,
                            .Latitude = ES.Latitude,
                            .Longitude = ES.Longitude,
                            .EMail = ES.EMail,
                            .Telephone = ES.Telephone,
                            .NaturezaId_DormeVelMastNatureza = ES.NaturezaId_DormeVelMastNatureza,
                            .Observation = ES.Observation,
                            .StartDate = PO.StartDate,
                            .EndDate = PO.EndDate,
                            .EntityId = If(CType(EN.ID, Long?), 0),
                            .Name = EN.Name,
                            .NIF = EN.NIF,
                            .Country = EN.Country,
                            .dbPrice = PO.Price,
                            .dbStatusID_PI_StatusInformation = PO.StatusID_PI_StatusInformation}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' The schedule's inspection data as the code reads it to save a project's schedules again
        ''' (InspectionPRIVATE.GetAllProjectServicesByProjectId): its object, project service, checklist, price
        ''' and request data.
        ''' </summary>
        Public Function GetInspectionDetails(ByVal pScheduleID As Long) As List(Of BLInspectionData) Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectionDetails
            ' An unknown schedule returns an empty list before any project services are read.
            Dim schedule = New BLAgendamentor().GetAgendamentor(pScheduleID)
            If schedule Is Nothing Then Return New List(Of BLInspectionData)
            ' Every inspection row of the project is built, and this schedule's row is picked out
            ' in memory.
            Return GetAllProjectServicesByProjectId(schedule.dbProjectId).Where(Function(s) s.dbScheduleID = pScheduleID).ToList()
        End Function

        ''' <summary>The entities linked to the project object (PI_ProjectEntities), with their entity data.</summary>
        Public Function GetInspectionProjectObjectEntities(pProjectObjectID As Long) As List(Of BLInspectionData) Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectionProjectObjectEntities
            Using dc As New BrareVio()
                ' Each project entity link gives one row, ordered by entity name;
                ' dbProjectObjectId is taken from the argument.
                Return (From PE In dc.PI_ProjectEntities
                        Where PE.ProjectObjectId_DormeVelProjectObjects = pProjectObjectID
                        Let EN = PE.PI_Entity
                        Order By EN.Name
                        Select New BLInspectionData With {
                            .dbProjectEntityID = PE.ID,
                            .dbProjectId = PE.ProjectId_DormeVelProjectBasics,
                            .dbProjectObjectId = pProjectObjectID,
                            .dbEntityID = EN.ID,
                            .dbEntityCode = EN.Code,
                            .dbEntityName = EN.Name,
                            .dbEntityNIF = EN.NIF,
                            .dbEntityTelephone = EN.Telephone,
                            .dbEntityEmail = EN.Email,
                            .dbID_PI_EntityType = EN.ID_PI_EntityType,
                            .dbEntityType = EN.PI_EntityType.Description,
                            .dbEntityAddress = EN.Address,
                            .dbEntityPostalCode = EN.PostalCode,
                            .dbEntityLocation = EN.Location}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' What the NIF service knows of the number (BLEstablishment.GetEstablishmentFromNIFService); dbIsValid
        ''' when it knows the owner's name.
        ''' </summary>
        Public Function GetEstablishmentFromNIFService(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal pCountryCode As String, ByVal pNIFNumber As String, ByVal pEstablishmentId As Long, ByVal pTitleId As Long, ByRef strMessage As String) As EstablishmentService Implements CH.ServiceContract.IChecklistBasicBinding.GetEstablishmentFromNIFService
            ' strMessage is ByRef and filled by the business layer; the result echoes the inputs,
            ' and only the name and address come from the service.
            Dim found = New BLEstablishment().GetEstablishmentFromNIFService(pCountryCode, pNIFNumber, pEstablishmentId, pTitleId, strMessage)
            Return New EstablishmentService With {.dbID = pEstablishmentId, .dbNIF = pNIFNumber, .dbCountryCode = pCountryCode, .dbID_PI_Title = pTitleId,
                                                  .dbIsValid = Not String.IsNullOrEmpty(found.dbEntityName), .dbEntityName = found.dbEntityName,
                                                  .dbAddresses = found.dbAddresses, .dbPostalCode = found.dbPostalCode, .dbLocation = found.dbLocation}
        End Function

#End Region

#Region "Checklist execution"

        ''' <summary>
        ''' pConfigurationScale gets the highest score the checklist pServiceID can reach, pExecutionScale the
        ''' scale the schedule's answers sum to (BLInspectionsScoreCalculation); returns the one as a percentage of
        ''' the other ("87.50%").
        ''' </summary>
        Public Function GetScaleValues(ByVal pServiceID As Double, ByVal pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String Implements CH.ServiceContract.IChecklistBasicBinding.GetScaleValues
            Dim score As New BLInspectionsScoreCalculation()
            Using dc As New BrareVio()
                ' CInt and CLng round the Double arguments; CInt uses banker's rounding, so 2.5
                ' becomes 2.
                pConfigurationScale = CLng(score.GetMaximumScoreValue(dc, CInt(pServiceID)))
                pExecutionScale = CLng(score.GetScaleValueFromCheckListExecution(dc, CLng(pAgendamentorId)))
            End Using
            ' With 70 reached of 80, 70 / 80 * 100 = 87.5 gives "87.50%"; a maximum of 0 gives
            ' "0.00%". Format follows the current culture, so the decimal separator can be a
            ' comma.
            Return Format(If(pConfigurationScale > 0, Math.Round(pExecutionScale / pConfigurationScale * 100, 2), 0), "0.00") & "%"
        End Function

        ''' <summary>
        ''' The question's answer in the schedule's execution: question, answer (free text when given), whether the
        ''' answer is positive (its colour type), the inspection date and the technician. Nothing when unanswered.
        ''' </summary>
        Public Function GetInspectionInfo(ByVal scheduleId As Integer, ByVal questionId As Long) As InspectionInformation Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectionInfo
            Using dc As New BrareVio()
                ' The answer's configuration has the question as its parent (AN.ParentId = QU.ID);
                ' the date falls back from inspection date to execution start to the detail's
                ' creation date.
                Dim row = (From CED In dc.PI_ChecklistExecutionDetails
                           Join CE In dc.PI_ChecklistExecutions On CED.ID_PI_ChecklistExecution Equals CE.ID
                           Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                           Join QU In dc.PI_ChecklistConfigurations On AN.ParentId Equals QU.ID
                           Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso QU.ID = questionId
                           Select InspectionDate = If(CE.InspectionDate, If(CE.StartDate, CED.CreationDate)), Information = New InspectionInformation With {
                               .Question = QU.Description,
                               .Answer = If(String.IsNullOrEmpty(CED.FreeTexts), AN.Description, CED.FreeTexts),
                               .PositiveAnswer = AN.PI_TblMastType.Type,
                               .Technician = CE.DormeVelAgendamentor.DormeVelEmployeeBasic2.EmployeeName}).FirstOrDefault()
                ' Nothing when the question has no answer in this schedule's execution; with
                ' several, FirstOrDefault takes one without any order.
                If row Is Nothing Then Return Nothing
                ' When all three dates are empty, InspectionDate becomes Date's default.
                row.Information.InspectionDate = row.InspectionDate.GetValueOrDefault()
                Return row.Information
            End Using
        End Function

        ''' <summary>
        ''' The inspection's (schedule's) plan and execution, its answer counts and photos, and the same counts for
        ''' the last earlier inspection of the object with the same checklist.
        ''' </summary>
        Public Function GetInspectionStatistics(ByVal inspectionID As Long) As InspectionStatistics Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectionStatistics
            Dim statistics As New InspectionStatistics()
            Using dc As New BrareVio()
                ' CE is the schedule's first execution; with none, the execution fields come back
                ' empty.
                Dim row = (From AG In dc.DormeVelAgendamentors
                           Where AG.AgendamentorId = inspectionID
                           Let CE = AG.PI_ChecklistExecutions.FirstOrDefault()
                           Select AG.ProjectObjectId, AG.ProjectServiceId, AG.ScheduleDate, AG.StartTime, AG.EndTime, AG.DormeVelProjectBasic.ProjectName,
                                  AG.DormeVelProjectObject.ObjectName, AG.DormeVelProjectService.DormeVelMastserviceType.ServiceType,
                                  ExecutionStart = CE.StartDate, ExecutionEnd = CE.EndDate).FirstOrDefault()
                ' An unknown inspection returns statistics with every field at its default.
                If row Is Nothing Then Return statistics
                statistics.ProjectName = row.ProjectName
                statistics.ObjectName = row.ObjectName
                statistics.ChecklistName = row.ServiceType
                ' The planned start is the start time, else the schedule date, else Date's
                ' default.
                statistics.PlannedStartDate = If(row.StartTime, row.ScheduleDate).GetValueOrDefault()
                statistics.PlannedDuration = Minutes(row.StartTime, row.EndTime)
                statistics.ActualStartDate = row.ExecutionStart.GetValueOrDefault()
                statistics.ActualCompletedDate = row.ExecutionEnd
                ' Minutes gives 0 unless both execution dates are present.
                statistics.ActualDuration = Minutes(row.ExecutionStart, row.ExecutionEnd)
                statistics.CurrentInspectionStatistics = InspectionCounts(dc, inspectionID)

                Dim started = row.ExecutionStart
                ' Earlier means the same object and project service, another schedule that is not
                ' deleted, a finished execution (EndDate set), and, when this one has started, an
                ' earlier start; if it has not started, every finished one counts.
                Dim earlier = (From AG In dc.DormeVelAgendamentors
                               Join CE In dc.PI_ChecklistExecutions On CType(AG.AgendamentorId, Integer?) Equals CE.AgendamentorId_DormeVelAgendamentor
                               Where AG.ProjectObjectId = row.ProjectObjectId AndAlso AG.ProjectServiceId = row.ProjectServiceId AndAlso AG.AgendamentorId <> inspectionID _
                                     AndAlso AG.IsDeleted = False AndAlso CE.EndDate IsNot Nothing AndAlso (Not started.HasValue OrElse CE.StartDate < started)
                               Order By CE.StartDate Descending
                               Select AG.AgendamentorId, InspectionDate = If(CE.InspectionDate, CE.EndDate)).ToList()
                ' The join gives one row per execution, so a schedule with two finished executions
                ' counts twice.
                statistics.TotalPreviousInspections = earlier.Count
                If earlier.Count > 0 Then
                    ' Ordered newest start first, so the first row is the last earlier inspection;
                    ' its date falls back to the execution's end date.
                    statistics.LastInspectionDate = earlier(0).InspectionDate
                    statistics.LastInspectionStatistics = InspectionCounts(dc, earlier(0).AgendamentorId)
                End If
            End Using
            Return statistics
        End Function

        Friend Shared Function Minutes(ByVal startTime As Date?, ByVal endTime As Date?) As Integer
            ' 0 when either time is missing.
            If Not startTime.HasValue OrElse Not endTime.HasValue Then Return 0
            ' 09:00 to 10:30 gives 90; CInt rounds fractional minutes to even and an end before
            ' the start gives a negative count.
            Return CInt((endTime.Value - startTime.Value).TotalMinutes)
        End Function

        ''' <summary>A schedule's technician, answer counts by type (BLCheckListExecution.GetPositiveNegativeCount) and photos.</summary>
        Private Shared Function InspectionCounts(ByVal dc As BrareVio, ByVal scheduleId As Long) As InspectionStatisticsInformation
            Dim positive, negative, general As Integer
            ' The three counters are filled through ByRef by GetPositiveNegativeCount.
            BLCheckListExecution.GetPositiveNegativeCount(scheduleId, positive, negative, general)
            ' Photos are counted across the schedule's execution details by following each image
            ' back to its schedule.
            Return New InspectionStatisticsInformation With {
                .Technician = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId Select AG.DormeVelEmployeeBasic2.EmployeeName).FirstOrDefault(),
                .PositiveResultsCount = positive,
                .NegativeResultsCount = negative,
                .NeutralResultsCount = general,
                .TotalPhotosCount = (From IM In dc.PI_CheckListExecutionImages
                                     Where IM.PI_ChecklistExecutionDetail.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = scheduleId).Count()}
        End Function

        ''' <summary>
        ''' The answers given in the selected executions (BLStatistics.GetPagingQuestionAnswersWithDate), counted
        ''' per question and answer; with pPositiveAnswers, only the answers of that colour type.
        ''' </summary>
        Public Function GetQuestionAnswersWithCount(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pPositiveAnswers As Boolean?, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of QuestionAnswers) Implements CH.ServiceContract.IChecklistBasicBinding.GetQuestionAnswersWithCount
            ' Both statistics methods read the same selection through StatisticsAnswers.
            Dim answers = StatisticsAnswers(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
            ' Nothing keeps every answer; True or False keeps only answers whose colour type
            ' matches.
            If pPositiveAnswers.HasValue Then
                Dim answerIds = answers.Select(Function(a) CLng(a.AnsConfigurationID)).Distinct().ToList()
                Dim wanted As List(Of Long)
                Using dc As New BrareVio()
                    ' Colour types are read once for the distinct answer ids, which become an IN
                    ' list through Contains.
                    wanted = (From CC In dc.PI_ChecklistConfigurations
                              Where answerIds.Contains(CC.ID) AndAlso CC.PI_TblMastType.Type = pPositiveAnswers.Value
                              Select CC.ID).ToList()
                End Using
                answers = answers.Where(Function(a) wanted.Contains(a.AnsConfigurationID)).ToList()
            End If
            ' Grouping is on the question and answer pair, so two executions answering Q1 "Yes"
            ' and one answering "No" give rows counting 2 and 1.
            Return answers.GroupBy(Function(a) New With {Key a.QuesConfigurationID, Key a.AnsConfigurationID}) _
                .Select(Function(g) New QuestionAnswers With {.Question = g.First().Question, .Answer = g.First().Answer, .Count = g.Count()}).ToList()
        End Function

        ''' <summary>The questions answered in the selected executions (BLStatistics), each once.</summary>
        Public Function GetQuestionIDs(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of Long) Implements CH.ServiceContract.IChecklistBasicBinding.GetQuestionIDs
            ' Each question id once, in first-seen order.
            Return StatisticsAnswers(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo).Select(Function(a) CLng(a.QuesConfigurationID)).Distinct().ToList()
        End Function

        Private Shared Function StatisticsAnswers(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of QuestionAnswersDate)
            Return New BLStatistics().GetPagingQuestionAnswersWithDate(0, Integer.MaxValue, 0, String.Empty, pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
        End Function

        ''' <summary>
        ''' Completes the schedule's inspection when nothing blocks it: returns the questions still to answer, the
        ''' mandatory ones (Type "MQ") and those a default answer would fill (Type "DQA"), and completes nothing
        ''' while there are any (message "msg_QuestionsNotAnswered"). Otherwise the execution gets its end date and
        ''' the schedule is completed (BLStatusMaintenance.CompleteExecution). message "msg_ScheduleNotFound" for an
        ''' unknown schedule.
        ''' </summary>
        Public Function CompleteInspection(ByVal scheduleId As Integer, ByRef message As String) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.CompleteInspection
            Dim schedule = New BLAgendamentor().GetAgendamentor(scheduleId)
            ' An unknown schedule sets the message and returns an empty list, with nothing
            ' written.
            If schedule Is Nothing Then
                message = "msg_ScheduleNotFound"
                Return New List(Of LookupData)
            End If
            Dim execution = New BLCheckListExecution()
            Dim checklistId As Integer
            Dim answered As List(Of Long?)
            Using dc As New BrareVio()
                ' The checklist is the execution's service type; with no execution, the project
                ' service's checklist is used, and 0 when neither is found.
                checklistId = If((From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId Select CType(CE.ServiceTypeID_DormeVelMastServiceType, Integer?)).FirstOrDefault(),
                                 (From PS In dc.DormeVelProjectServices Where PS.ProjectServiceId = schedule.dbProjectServiceId Select PS.ServiceId).FirstOrDefault())
                ' Each answered detail yields its answer's parent, the question id, so answered
                ' holds question ids.
                answered = (From CED In dc.PI_ChecklistExecutionDetails
                            Where CED.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = scheduleId
                            Select CED.PI_ChecklistConfiguration.ParentId).ToList()
            End Using
            ' The mandatory questions not answered in this execution are what remain.
            Dim unanswered = execution.GetMandatoryQuestions(checklistId).Where(Function(q) Not answered.Contains(q.ID)).ToList()
            Dim defaultsMessage As String = String.Empty
            ' A question that a default answer would fill is marked DQA and added unless it is
            ' already listed; a listed one keeps its own type. defaultsMessage is not used
            ' further.
            For Each question In execution.ValidateDefaultAnswers(scheduleId, defaultsMessage)
                question.Type = "DQA"
                If Not unanswered.Any(Function(q) q.ID = question.ID) Then unanswered.Add(question)
            Next
            ' While any question remains, nothing is written: no end date and no status change.
            If unanswered.Count > 0 Then
                message = "msg_QuestionsNotAnswered"
                Return unanswered
            End If
            ' The end date is written before the schedule's status is completed.
            execution.UpdateChecklistExecutionEndDate(scheduleId)
            ' A missing project service or technician is passed as 0; the message is whatever
            ' CompleteExecution writes.
            BLStatusMaintenance.CompleteExecution(scheduleId, schedule.dbProjectServiceId.GetValueOrDefault(), schedule.dbProjectId, schedule.dbProjectObjectId, schedule.dbTechnicoId.GetValueOrDefault(), message)
            ' On success the list is empty.
            Return unanswered
        End Function

        ''' <summary>
        ''' The technician's verdict on a completed inspection: result (BLCheckListExecution.InspectionResult) as
        ''' the inspection's final result (UpdateInspectionSystemResult, terminated), the observation, and the new
        ''' price (the schedule's VAT kept). False, with the business layer's message, when the inspection has no
        ''' completed execution.
        ''' </summary>
        Public Function UpdateInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal, ByRef message As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UpdateInspectionResult
            Dim schedule = New BLAgendamentor().GetAgendamentor(scheduleId)
            Using dc As New BrareVio()
                ' The checklist is read from the schedule's execution; no execution leaves it
                ' Nothing.
                Dim checklistId = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId Select CType(CE.ServiceTypeID_DormeVelMastServiceType, Integer?)).FirstOrDefault()
                ' OrElse short-circuits, so UpdateInspectionSystemResult runs only when the
                ' schedule and its execution exist.
                If schedule Is Nothing OrElse Not checklistId.HasValue OrElse
                   Not New BLCheckListExecution().UpdateInspectionSystemResult(dc, scheduleId, checklistId.Value, CType(result, BLCheckListExecution.InspectionResult), True, Nothing, message) Then
                    ' Only an empty message is replaced; one set by the business layer is kept.
                    If String.IsNullOrEmpty(message) Then message = "Schedule not found/Execution not completed"
                    Return False
                End If
            End Using
            ' A second context writes the observation after the first is disposed; First cannot
            ' fail here, because the execution was found above.
            Using dc As New BrareVio()
                Dim execution = dc.PI_ChecklistExecutions.First(Function(CE) CE.AgendamentorId_DormeVelAgendamentor = scheduleId)
                execution.Observations = observation
                execution.ModifierUserId = technicianId
                execution.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
                dc.SubmitChanges()
            End Using
            ' A missing VAT percent is passed as 0; the price save's result is returned after the
            ' result and observation are already stored.
            Return New BLAgendamentor().SaveInspectionPrice(technicianId, scheduleId, newPrice, schedule.dbVATPercent.GetValueOrDefault(), 0)
        End Function

        ''' <summary>
        ''' The schedule's inspection result: the questions answered, the distinct critical and non-critical
        ''' questions answered negatively (count and text), the price, the observation and the system result
        ''' (A/P/F); returns the execution's calculated results (BLChecklistExecutionResult).
        ''' </summary>
        Public Function GetInspectionResult(ByVal scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef criticalQuestions As List(Of String), ByRef nonCriticalQuestions As List(Of String)) As List(Of BLChecklistExecutionResult) Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectionResult
            Dim executionId As Long
            Using dc As New BrareVio()
                Dim execution = (From CE In dc.PI_ChecklistExecutions
                                 Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId
                                 Select CE.ID, CE.Observations, ExecutionResult = CE.SystemResult, SchedulePrice = CE.DormeVelAgendamentor.Price).FirstOrDefault()
                ' Without an execution an empty list is returned and no ByRef argument is written.
                If execution Is Nothing Then Return New List(Of BLChecklistExecutionResult)
                executionId = execution.ID
                price = execution.SchedulePrice.GetValueOrDefault()
                observation = execution.Observations
                systemResult = If(execution.ExecutionResult.HasValue, execution.ExecutionResult.Value.ToString(), String.Empty)
                ' Only answer configurations of Type "A" count. Critical means the question or the
                ' answer is marked critical, an empty mark counting as not critical; negative
                ' means colour type False, and an empty type counts as positive.
                Dim answers = (From CED In dc.PI_ChecklistExecutionDetails
                               Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                               Join QU In dc.PI_ChecklistConfigurations On AN.ParentId Equals QU.ID
                               Where CED.ID_PI_ChecklistExecution = executionId AndAlso AN.Type = "A"c
                               Select QU.ID, QU.Description, IsCritical = If(QU.Is_Critical, False) OrElse If(AN.Is_Critical, False),
                                      IsNegative = (If(AN.PI_TblMastType.Type, True) = False)).ToList()
                ' Counted by distinct question, so a question with several answers counts once.
                ExecutedQuestionCount = answers.Select(Function(a) a.ID).Distinct().Count()
                ' Each negative question appears once; since criticality can come from the answer,
                ' one question can appear in both lists.
                criticalQuestions = answers.Where(Function(a) a.IsCritical AndAlso a.IsNegative).GroupBy(Function(a) a.ID).Select(Function(g) g.First().Description).ToList()
                nonCriticalQuestions = answers.Where(Function(a) Not a.IsCritical AndAlso a.IsNegative).GroupBy(Function(a) a.ID).Select(Function(g) g.First().Description).ToList()
                ExecutedCriticalNegativeCount = criticalQuestions.Count
                ExecutedNonCriticalNegativeCount = nonCriticalQuestions.Count
            End Using
            ' Calculated results are read after the context is closed, by execution id.
            Return New BLChecklistExecutionResult().GetChecklistExecutionResult(executionId)
        End Function

#End Region

#Region "Images and signatures"

        ''' <summary>
        ''' Stores a photo of an answer: its row (BLCheckListExeImages.InsertChecklistImages) and the file, named
        ''' "{image id}_{name}" among the execution images. Returns the image's id, or "" when nothing was stored.
        ''' </summary>
        Public Function InsertChecklistImages_Ipad(ByVal pChecklistExecutionDetails As Long, ByVal pImageName As String, ByVal pObservationText As String, ByVal fileBytes As Byte(), ByVal pLongitude As String, ByVal pLattitude As String) As String Implements CH.ServiceContract.IChecklistBasicBinding.InsertChecklistImages_Ipad
            Dim image As New BLCheckListExeImages With {.dbID = 0, .dbID_PI_ChecklistExecutionDetails = pChecklistExecutionDetails, .dbImageName = pImageName,
                                                        .dbObservationText = pObservationText, .dbLongitude = pLongitude, .dbLattitude = pLattitude,
                                                        .dbUploadDocumentTo = Nothing}
            ' The image row is stored first, because its id goes into the file name: id 42 with
            ' "door.jpg" gives "42_door.jpg".
            Dim imageId As Long = image.InsertChecklistImages(image)
            ' When the row is not stored, no file is written and "" is returned.
            If imageId <= 0 Then Return String.Empty
            Call New BLFile().UploadFile(fileBytes, imageId & "_" & pImageName, BLFile.FileType.ExecutionImages)
            Return imageId.ToString()
        End Function

        Public Function UploadSignature(ByVal AgendamentorId_DormeVelAgendamentor As Long, ByVal signatureImage As Byte()) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UploadSignature
            ' Stores the technician's (TEC) signature.
            Return UploadSignatureImage(AgendamentorId_DormeVelAgendamentor, signatureImage, "TEC")
        End Function

        ''' <summary>
        ''' Stores the signature of the schedule's execution: signatureFor is the signer (TEC technician, CUS
        ''' customer, DIS distributor, as BLCED_Signatures names them); the signature's row
        ''' (BLCED_Signatures.SaveAllSignatures) and its image among the signatures, under the row's file name.
        ''' False when the schedule has no execution or the file is not written.
        ''' </summary>
        Public Function UploadSignatureImage(ByVal AgendamentorId_DormeVelAgendamentor As Long, ByVal signatureImage As Byte(), ByVal signatureFor As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UploadSignatureImage
            Dim executionId = DLCheckListExecution.GetAgendamentorExecution(AgendamentorId_DormeVelAgendamentor)
            ' Without an execution for the schedule, nothing is stored.
            If executionId = 0 Then Return False
            ' An empty signer defaults to TEC; others are trimmed, and the signer names the file:
            ' CUS on execution 17 gives "CUS_17.png".
            Dim signer = If(String.IsNullOrEmpty(signatureFor), "TEC", signatureFor.Trim())
            Dim signature As New BLCED_Signatures With {.dbID_PI_ChecklistExecution = executionId, .dbImageType = signer, .dbName = signer,
                                                        .dbSignFileName = String.Format("{0}_{1}.png", signer, executionId)}
            Dim schedule = New BLAgendamentor().GetAgendamentor(AgendamentorId_DormeVelAgendamentor)
            ' A schedule that is not found, or has no technician, saves the signature under user
            ' 0.
            signature.SaveAllSignatures(If(schedule Is Nothing, 0, schedule.dbTechnicoId.GetValueOrDefault()), New List(Of BLCED_Signatures) From {signature})
            ' True only when UploadFile returns 1.
            Return New BLFile().UploadFile(signatureImage, signature.dbSignFileName, BLFile.FileType.Signature) = 1
        End Function

#End Region

#Region "Reports"

        ''' <summary>
        ''' Records the report of the schedule's execution (BLGerarRelatorio.InsertTblReportGeneration) and
        ''' generates it (ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution); returns the file's
        ''' path, or "" with ErrorCode set when the schedule has no execution.
        ''' </summary>
        Public Function ReportGeneration(ByVal pAgendamentorId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer, ByVal pFileName As String, ByRef ErrorCode As Integer, ByVal MainReport As Boolean, ByVal p_strReportType As String, ByVal isDetailReport As Boolean, ByVal pVersion As String, ByVal pGeneratePDF As Boolean, ByVal pFormatType As Integer, ByVal pVersionDetails As String) As String Implements CH.ServiceContract.IChecklistBasicBinding.ReportGeneration
            ' InsertTblReportGeneration sets ErrorCode through ByRef; an id of 0 means no report
            ' row was made.
            Dim reportGenerationId = New BLGerarRelatorio().InsertTblReportGeneration(pAgendamentorId, pTechniqId, pRelatorioTemplateId, pRelatorioTemplateVersionId, pFileName, ErrorCode, pFormatType)
            If reportGenerationId = 0 Then Return String.Empty
            Return CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(reportGenerationId, MainReport, p_strReportType, isDetailReport, pVersion, pGeneratePDF, pFormatType, pVersionDetails)
        End Function

        ''' <summary>
        ''' The reports generated for the project's inspections scheduled from FromDate to ToDate (whole days; either
        ''' may be empty), of the object and checklist when above 0 and of report format pType when above 0, newest
        ''' first. ErrorCode 0, or -1 when the dates cannot be read.
        ''' </summary>
        Public Function GetScheduleReport(ByVal pProjectBasicsId As Long, ByVal pProjectObjectId As Long, pCheckListId As Long, ByVal pType As Integer, ByVal FromDate As String, ByVal ToDate As String, ByRef ErrorCode As Integer) As List(Of CHReports.ReportSchedule) Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduleReport
            Dim fromDay, toDay As Date?
            Try
                ' Only a FormatException is caught; an empty string leaves that bound open.
                If Not String.IsNullOrEmpty(FromDate) Then fromDay = Convert.ToDateTime(FromDate).Date
                ' The end bound is the day after ToDate, exclusive, so every time on ToDate is
                ' kept.
                If Not String.IsNullOrEmpty(ToDate) Then toDay = Convert.ToDateTime(ToDate).Date.AddDays(1)
            Catch ex As FormatException
                ErrorCode = -1
                Return New List(Of CHReports.ReportSchedule)
            End Try
            ' ErrorCode is set to 0 only once both dates have been read.
            ErrorCode = 0
            Using dc As New BrareVio()
                ' The filters below are composed into this one query before it runs.
                Dim reports = From RG In dc.PI_ReportGenerations
                              Join CE In dc.PI_ChecklistExecutions On RG.ID_PI_ChecklistExecution Equals CE.ID
                              Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                              Where CE.ProjectID_DormeVelProjectBasics = pProjectBasicsId AndAlso AG.IsDeleted = False
                              Select RG, CE, AG
                If fromDay.HasValue Then reports = reports.Where(Function(r) r.AG.ScheduleDate >= fromDay.Value)
                If toDay.HasValue Then reports = reports.Where(Function(r) r.AG.ScheduleDate < toDay.Value)
                If pProjectObjectId > 0 Then reports = reports.Where(Function(r) r.AG.ProjectObjectId = pProjectObjectId)
                If pCheckListId > 0 Then reports = reports.Where(Function(r) r.CE.ServiceTypeID_DormeVelMastServiceType = pCheckListId)
                If pType > 0 Then reports = reports.Where(Function(r) r.RG.FormatType = pType)
                ' The schedule date is selected beside the row so WithScheduleDate can set it
                ' after ToList, in memory.
                Return (From r In reports
                        Order By r.AG.ScheduleDate Descending, r.RG.ID Descending
                        Select r.AG.ScheduleDate, Row = New CHReports.ReportSchedule With {
                            .dbAgendamentorId = r.AG.AgendamentorId,
                            .dbReferenceNo = r.AG.Code,
                            .dbReportGenerationId = r.RG.ID,
                            .dbRelatorioTemplateId = If(r.RG.RelatorioTemplateId_DormeVelRelatorioTemplate, 0),
                            .dbTemplateVersionId = If(r.RG.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion, 0),
                            .dbEmployeeName = r.AG.DormeVelEmployeeBasic2.EmployeeName,
                            .dbProjectId = r.CE.ProjectID_DormeVelProjectBasics,
                            .dbProjectName = r.AG.DormeVelProjectBasic.ProjectName,
                            .dbChecklistId = r.CE.ServiceTypeID_DormeVelMastServiceType,
                            .dbChecklistName = r.CE.DormeVelMastserviceType.ServiceType,
                            .dbChecklistExecutionId = r.CE.ID,
                            .ProjectObjectId = r.AG.ProjectObjectId}).ToList().Select(Function(x) WithScheduleDate(x.Row, x.ScheduleDate)).ToList()
            End Using
        End Function

        ''' <summary>
        ''' The answers given to the question in the project's executions (of the object and checklist when above 0),
        ''' newest first, with their observation and the URL of their first photo.
        ''' </summary>
        Public Function GetCommentsFromExecutionForQuestion(ByVal pProjectBasicsId As Long, ByVal pProjectObjectId As Long, pCheckListId As Long, ByVal pQuestionId As Long) As List(Of CHReports.ReportSchedule) Implements CH.ServiceContract.IChecklistBasicBinding.GetCommentsFromExecutionForQuestion
            Dim comments As List(Of CHReports.ReportSchedule)
            Using dc As New BrareVio()
                ' Like GetInspectionInfo, the answer's parent configuration is the question.
                Dim answers = From CED In dc.PI_ChecklistExecutionDetails
                              Join CE In dc.PI_ChecklistExecutions On CED.ID_PI_ChecklistExecution Equals CE.ID
                              Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                              Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                              Join QU In dc.PI_ChecklistConfigurations On AN.ParentId Equals QU.ID
                              Where CE.ProjectID_DormeVelProjectBasics = pProjectBasicsId AndAlso QU.ID = pQuestionId AndAlso AG.IsDeleted = False
                              Select CED, CE, AG, AN, QU
                If pProjectObjectId > 0 Then answers = answers.Where(Function(a) a.AG.ProjectObjectId = pProjectObjectId)
                If pCheckListId > 0 Then answers = answers.Where(Function(a) a.CE.ServiceTypeID_DormeVelMastServiceType = pCheckListId)
                ' IM is the answer's first photo; its path is built as "{image id}_{name}", the
                ' name InsertChecklistImages_Ipad gives photo files.
                comments = (From a In answers
                            Order By a.AG.ScheduleDate Descending, a.CED.ID Descending
                            Let IM = a.CED.PI_CheckListExecutionImages.FirstOrDefault()
                            Select a.AG.ScheduleDate, Row = New CHReports.ReportSchedule With {
                                .dbAgendamentorId = a.AG.AgendamentorId,
                                .dbExecutionDetailsId = a.CED.ID,
                                .dbQuestionId = pQuestionId,
                                .dbAnswerId = a.AN.ID,
                                .dbReferenceNo = a.AG.Code,
                                .dbQuestionDescription = a.QU.Description,
                                .dbAnswerDescription = a.AN.Description,
                                .dbObservation = a.CED.Observations,
                                .dbImagePath = If(IM Is Nothing, Nothing, CStr(CType(IM.ID, Long?)) & "_" & IM.ImageName),
                                .dbEmployeeName = a.AG.DormeVelEmployeeBasic2.EmployeeName,
                                .dbProjectId = a.CE.ProjectID_DormeVelProjectBasics,
                                .dbChecklistId = a.CE.ServiceTypeID_DormeVelMastServiceType,
                                .dbChecklistExecutionId = a.CE.ID,
                                .ProjectObjectId = a.AG.ProjectObjectId}).ToList().Select(Function(x) WithScheduleDate(x.Row, x.ScheduleDate)).ToList()
            End Using
            ' URLs are made after the context is closed; rows without a photo keep Nothing.
            Dim urls As New BLReportGeneration()
            For Each comment In comments.Where(Function(c) c.dbImagePath IsNot Nothing)
                comment.dbImagePath = urls.GetFileURL(BLFile.GetFilePath(comment.dbImagePath, BLFile.FileType.ExecutionImages))
            Next
            Return comments
        End Function

        ''' <summary>
        ''' A report row with its schedule's date: dbScheduleDate is a Date, so an empty one becomes Date's default
        ''' here, which could not travel as a SQL datetime.
        ''' </summary>
        Private Shared Function WithScheduleDate(ByVal report As CHReports.ReportSchedule, ByVal scheduleDate As Date?) As CHReports.ReportSchedule
            report.dbScheduleDate = scheduleDate.GetValueOrDefault()
            Return report
        End Function

#End Region

#Region "Certificates"

        ''' <summary>
        ''' Approves the certificates' signatures (BLCertificateGeneration.CertificateSignatureApprove) by the
        ''' login user, who is also the approver of those that name none. True when every one was approved.
        ''' </summary>
        Public Function CertificateSignatureApprovedBatch(ByVal loginUserId As Integer, ByVal lstCertificate As List(Of BLCertificateGeneration), ByVal isEnabledSignature As Boolean, ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.CertificateSignatureApprovedBatch
            ' The caller's certificate objects are changed in place before the approval call.
            For Each certificate In lstCertificate
                certificate.dbModifierUserId = loginUserId
                ' An approver of 0 or less is replaced by the login user.
                If certificate.dbEmployeeId_DormeVelEmployeeBasics_Approved <= 0 Then certificate.dbEmployeeId_DormeVelEmployeeBasics_Approved = loginUserId
            Next
            Dim signatureFailedCertificates As String = String.Empty
            ' True only when the count CertificateSignatureApprove returns equals the number of
            ' certificates; the list of failed certificates is not used further.
            Return New BLCertificateGeneration().CertificateSignatureApprove(lstCertificate, messageKey, signatureFailedCertificates, isEnabledSignature) = lstCertificate.Count
        End Function

        ''' <summary>
        ''' Sends (isEmail: EmailBusiness.SendCertificateEmail) or prints the active certificates of the schedules'
        ''' executions. Printing merges their PDFs into one file (SPFTReportGeneration.CertificatePrintingDownload,
        ''' printWithDuplicate adds a copy of each), records the print date and returns the merged file's path.
        ''' E-mail returns "msg_EmailSentSuccessfully" or "msg_EmailNotSent". "msg_CertificateNotFound" when no
        ''' schedule has a certificate.
        ''' </summary>
        Public Function CertificatePrintOrEmailByJobProcess(userID As Integer, productId As Integer, scheduleIDs As String(), isEmail As Boolean, printWithDuplicate As Boolean) As String Implements CH.ServiceContract.IChecklistBasicBinding.CertificatePrintOrEmailByJobProcess
            Dim certificates As New List(Of BLCertificates)
            ' One context serves every certificate lookup; CLng throws on a schedule id that is
            ' not numeric.
            Using dc As New BrareVio()
                For Each scheduleId In scheduleIDs
                    Dim certificate = New BLCertificates().GetCertificateByExecutionId(dc, DLCheckListExecution.GetAgendamentorExecution(CLng(scheduleId)))
                    ' Schedules without a certificate, or whose certificate has no file, are
                    ' skipped.
                    If certificate IsNot Nothing AndAlso Not String.IsNullOrEmpty(certificate.dbCertificateFile) Then certificates.Add(certificate)
                Next
            End Using
            If certificates.Count = 0 Then Return "msg_CertificateNotFound"
            ' The e-mail path returns without touching the print dates.
            If isEmail Then
                Dim sent = New EmailBusiness().SendCertificateEmail(certificates.Select(Function(c) New BLCertificateGeneration With {
                                                                        .dbChecklistExecutionID = c.dbID_PI_ChecklistExecution, .dbProductID = productId, .dbModifierUserId = userID}).ToList())
                Return If(sent, "msg_EmailSentSuccessfully", "msg_EmailNotSent")
            End If
            Dim documents As String = New BLCertificates().CONFIG_DOCUMENT_FILE_LOCATION
            ' Each path is the configured document location followed directly by the certificate's
            ' file name.
            Dim printFile = New SPFTReportGeneration().CertificatePrintingDownload(certificates.Select(Function(c) documents & c.dbCertificateFile).ToArray(), printWithDuplicate)
            ' The print date is recorded for each certificate after the merged file is made.
            For Each certificate In certificates
                certificate.UpdatePrintOrMailSentDate(certificate.dbID_PI_ChecklistExecution, userID, BLCertificates.EmailPrintResult.Print)
            Next
            Return printFile
        End Function

#End Region

    End Class
End Namespace
