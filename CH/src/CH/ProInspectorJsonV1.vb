Imports BralaVex
Imports IxteVex
Imports PI.Business
Imports PI.Entity

Namespace CH
    ''' <summary>
    ''' The mobile app's service, version 1 (IProInspectorJsonV1, /CH/ProInspectorJsonV1.svc): inspections and
    ''' their schedules, notifications, entities, lookups and the FO (front office) services. The inspection lists
    ''' are the project list of the business layer (PROJECTGROUPLIST through BLDynamicList, aliases PB project,
    ''' PO project object, AG schedule) with the filters the app sends; the String results are JSON text
    ''' (JsonServicesText). Paging as the business layer's: pageIndex from 0. The operations of the BPM activity
    ''' executions, layouts, reviews, registrations and publish log answer with a business error: the data
    ''' layer has none of their tables (ProInspectorJsonV1.EntitiesAndProcesses.vb).
    ''' </summary>
    Partial Public Class ProInspectorJsonV1
        Implements CH.ServiceContract.IProInspectorJsonV1

        ''' <summary>
        ''' Serves the mobile app's contract by building SQL filter fragments for one shared paged
        ''' inspection list, by reading and writing schedule, project and notification rows through
        ''' the BrareVio context, and by passing creation, deletion, status and device work to
        ''' business-layer classes. The five list operations all go through InspectionList and
        ''' differ only in the extra conditions, inspector id and view flag they pass, with totals
        ''' returned through ByRef recordCount. The three approval operations all go through
        ''' SetApproval. Each call that touches the database opens its own context in a Using block,
        ''' so no state is kept between calls. InspectionListCode is the list code that every
        ''' inspection-list request hands to BLDynamicList.
        ''' </summary>
        Private Const InspectionListCode As String = "PROJECTGROUPLIST"

#Region "Inspection lists"
        Public Function GetInspections(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters, Optional attributesFamilyId As Long = 0) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetInspections
            ' Passes no extra conditions and view flag 0. CInt narrows attributesFamilyId to the
            ' Integer that InspectionList takes, so a value outside Integer range raises an
            ' OverflowException before any query runs.
            Return InspectionList(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, pageSize, pageIndex, recordCount, inspectionFilters, Nothing, 0, CInt(attributesFamilyId))
        End Function

        ''' <summary>The inspections the user is the inspector of.</summary>
        Public Function GetMyInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetMyInspectionsList
            ' An inspectorID of 0 or less falls back to userID, so this list is always limited to
            ' one technician; for example inspectorID 0 and userID 42 add the fragment
            ' AG.TechnicoId = 42.
            Return InspectionList(clientId, languageId, verticalId, userID, If(inspectorID > 0, inspectorID, userID), entityID, establishmentID, pageSize, pageIndex, recordCount, inspectionFilters, Nothing)
        End Function

        Public Function GetMyInspectionsListCount(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, entityID As Integer) As Long Implements CH.ServiceContract.IProInspectorJsonV1.GetMyInspectionsListCount
            ' The call is made only for its count: page size 1 at index 0 fetches at most one row,
            ' and the JSON is thrown away. No filters are passed, so no period or status
            ' restriction applies, and the user is also the inspector.
            Dim count As Long
            InspectionList(clientId, languageId, verticalId, userID, userID, entityID, 0, 1, 0, count, Nothing, Nothing)
            Return count
        End Function

        ''' <summary>The inspections (schedules) of a project.</summary>
        Public Function GetInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetInspectionDetails
            ' Leaves inspectorID, entity and establishment at 0, so the only restriction is the
            ' project id.
            Return InspectionList(clientId, languageId, verticalId, userId, 0, 0, 0, pageSize, pageIndex, recordCount, Nothing, {"PB.ProjectId = " & projectID})
        End Function

        ''' <summary>One inspection (schedule) as a list row.</summary>
        Public Function GetInspectionDetailsById(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectionID As Long, Optional bpmActivityID As Long = 0) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetInspectionDetailsById
            ' count is there only to satisfy the ByRef parameter. With page size 1 the JSON array
            ' holds at most one row, the schedule whose AgendamentorId matches.
            Dim count As Long
            Return InspectionList(clientId, languageId, verticalId, userID, 0, 0, 0, 1, 0, count, Nothing, {"AG.AgendamentorId = " & inspectionID})
        End Function

        ''' <summary>The inspections awaiting a bulk approval (the list's BulkInsepction view).</summary>
        Public Function GetInspectionDetailsBulkApproval(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetInspectionDetailsBulkApproval
            ' The only list call that passes 1 as viewAll; the other lists leave it at 0.
            Return InspectionList(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, pageSize, pageIndex, recordCount, inspectionFilters, Nothing, 1)
        End Function

        ''' <summary>
        ''' A page of the inspection list (PROJECTGROUPLIST) as JSON. The filters' column filters and free text
        ''' pass through; inspector, entity, object, period (schedule date, else creation date) and status
        ''' (StatusType: ids) become the list's fragments, as BLDynamicMobileList builds them.
        ''' </summary>
        Private Function InspectionList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, filters As BaseFilters, conditions As IEnumerable(Of String), Optional viewAll As Integer = 0, Optional attributeId As Integer = 0) As String
            ' A null filters argument becomes an empty BaseFilters, so the property reads below
            ' need no null checks. The caller's conditions are copied into a new list, so adding
            ' to where never changes them.
            Dim f = If(filters, New BaseFilters)
            Dim where As New List(Of String)(If(conditions, Enumerable.Empty(Of String)()))
            ' Each id filter is added only when it is positive, so 0 means no restriction on that
            ' column.
            If inspectorID > 0 Then where.Add("AG.TechnicoId = " & inspectorID)
            If f.MyInspections AndAlso userID > 0 Then where.Add("AG.TechnicoId = " & userID)
            If entityID > 0 Then where.Add("PB.EntityId_PI_Entity = " & entityID)
            If establishmentID > 0 Then where.Add("PO.EstablishmentID = " & establishmentID)
            Dim fromDate, toDate As Date
            ' The period applies only when both dates parse with the current culture; if either is
            ' missing or unreadable, no date fragment is added. Both bounds are written as
            ' yyyy/MM/dd in the invariant culture to match CONVERT style 111. The compared text
            ' then has a fixed width and ordering, so a text BETWEEN gives the same result as a
            ' date comparison, and a schedule with no date is compared by its project's creation
            ' date.
            If Date.TryParse(f.StartDate, fromDate) AndAlso Date.TryParse(f.EndDate, toDate) Then
                where.Add("CONVERT(varchar(10),Isnull(AG.ScheduleDate,PB.CreationDate),111) Between '" & fromDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "' AND '" & toDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "'")
            End If
            ' Only the digit-only ids that IdList keeps reach the IN list. An empty result adds no
            ' fragment, so there is no status filter rather than an empty IN ().
            Dim statuses = IdList(f.StatusType)
            If statuses <> "" Then where.Add("PB.StatusID_PI_StatusInformation IN (" & statuses & ")")
            Dim columns As New List(Of BLListFilterColumns)(If(f.FilterColumns, New List(Of BLListFilterColumns)))
            ' Each fragment becomes a filter column with the FormulaSql condition and DataType
            ' "X", holding the fragment as both name and value. These columns are appended after
            ' the column filters the app sent.
            columns.AddRange(where.Select(Function(w) New BLListFilterColumns With {.DataType = "X", .ColumnName = w, .ColumnValue = w, .FilterCondition = PI.TranslationLayer.Functions.enmFilterConditions.FormulaSql}))
            Dim count As Integer
            ' The list reports its total through an Integer, which is copied into the Long
            ' recordCount afterwards. pageIndex is passed unchanged and counts from 0.
            Dim ds = New BLDynamicList().GetDynamicListPagingData(clientId, languageId, verticalId, userID, InspectionListCode, f.CommonFilter, columns, f.Sorting, "", pageIndex, pageSize, count, viewAll, True, attributeId)
            recordCount = count
            ' Only the first table of the result is turned into JSON. A missing dataset, or one
            ' with no tables, gives the JSON of an empty DataTable instead of failing.
            Return ToJson(If(ds IsNot Nothing AndAlso ds.Tables.Count > 0, ds.Tables(0), New DataTable()))
        End Function

        ''' <summary>A list of ids as the app sends it ("1,3, 7") reduced to its numbers, for an IN (...).</summary>
        Friend Shared Function IdList(text As String) As String
            ' Null becomes an empty string. Each comma-separated part is trimmed, and a part is
            ' kept only if it is non-empty and made of digits. For example " 1,3, 7,x,-2" gives
            ' "1,3,7", because "x" and the minus sign are rejected.
            Return String.Join(",", If(text, "").Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s <> "" AndAlso s.All(AddressOf Char.IsDigit)))
        End Function

        ''' <summary>The dashboard (BLDashboardDetails) of the inspector (else the user) over the filters' period (none: all), as JSON.</summary>
        Public Function GetDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters, Optional attributesFamilyId As Long = 0) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetDashboardDetails
            Dim f = If(inspectionFilters, New BaseFilters)
            Dim fromDate, toDate As Date
            ' A missing or unreadable start date becomes a fixed far-past date, and an unreadable
            ' end date below becomes a fixed far-future date, so an empty period covers all
            ' records.
            If Not Date.TryParse(f.StartDate, fromDate) Then fromDate = New Date(1900, 1, 1)
            If Not Date.TryParse(f.EndDate, toDate) Then toDate = New Date(2999, 12, 31)
            ' Uses the inspector when one is given, else the user, and passes zeros for the
            ' remaining arguments. The entity, establishment and paging parameters take no part in
            ' this call.
            Dim dashboard = New BLDashboardDetails().GetDashboardDetails(True, If(inspectorID > 0, inspectorID, userID), fromDate, toDate, 0, 0, 0)
            Return ToJson(dashboard)
        End Function
#End Region

#Region "Schedules"
        ''' <summary>
        ''' The sub-schedules of a schedule (ParentAgendamentorId) as JSON, with the parent's state: enableflag
        ''' (the parent is open, so schedules may be added), status (its status text), IsHold; commonFilter searches
        ''' code and description, taskstatus keeps the schedules with tasks of those status ids.
        ''' </summary>
        Public Function GetScheduleDetails(clientId As Integer, userID As Integer, parentSchduleId As Integer, activityId As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, ByRef enableflag As Boolean, ByRef status As String, Optional ByRef commonFilter As String = "", Optional ByRef taskstatus As String = "", Optional ByRef IsHold As Integer = 0) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetScheduleDetails
            Using db As New BrareVio
                ' Reads the parent in a single query: its closed date and hold flag, plus its
                ' status description taken from the status table by a correlated subquery.
                Dim parent = db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = parentSchduleId).
                    Select(Function(a) New With {a.ClosedDate, a.IsHoldInspection, .Status = db.PI_StatusInformations.Where(Function(s) CType(s.ID, Integer?) = a.StatusID_PI_StatusInformation).Select(Function(s) s.Description).FirstOrDefault()}).FirstOrDefault()
                ' When no parent matches, enableflag, status and IsHold keep whatever values the
                ' caller passed in.
                If parent IsNot Nothing Then
                    ' The parent counts as open while ClosedDate is empty.
                    ' UpdateSubAgendamentorStatus is what sets that date.
                    enableflag = Not parent.ClosedDate.HasValue
                    status = parent.Status
                    ' A null hold flag is reported as 0.
                    IsHold = If(parent.IsHoldInspection.GetValueOrDefault(), 1, 0)
                End If
                ' Only the non-deleted direct children of the parent are listed; children of
                ' children are not.
                Dim q = db.DormeVelAgendamentors.Where(Function(a) a.ParentAgendamentorId = parentSchduleId AndAlso Not a.IsDeleted)
                If Not String.IsNullOrWhiteSpace(commonFilter) Then
                    ' The trimmed text is matched as a substring of either the code or the
                    ' description.
                    Dim text = commonFilter.Trim()
                    q = q.Where(Function(a) a.Code.Contains(text) OrElse a.Description.Contains(text))
                End If
                ' The status ids go through IdList and are then parsed to Long?, to compare with
                ' the nullable task status column. For example "2, 5,a" gives [2, 5].
                Dim taskStatuses = IdList(taskstatus).Split(","c).Where(Function(s) s <> "").Select(Function(s) CType(CLng(s), Long?)).ToList()
                If taskStatuses.Count > 0 Then
                    ' Keeps a schedule if any task linked to a detail of one of its checklist
                    ' executions has one of the listed statuses.
                    q = q.Where(Function(a) (From ce In db.PI_ChecklistExecutions Join ed In db.PI_ChecklistExecutionDetails On ed.ID_PI_ChecklistExecution Equals ce.ID
                                             Join t In db.TM_Tasks On t.ID_PI_ChecklistExecutionDetails Equals CType(ed.ID, Long?)
                                             Where ce.AgendamentorId_DormeVelAgendamentor = a.AgendamentorId AndAlso taskStatuses.Contains(t.ID_TM_Status)).Any())
                End If
                ' The total is counted before paging, so recordCount is the number of matches
                ' across all pages.
                recordCount = q.Count()
                ' Ordering by id gives Skip and Take a stable order, so pages don't overlap or
                ' skip rows between requests.
                q = q.OrderBy(Function(a) a.AgendamentorId)
                ' With pageSize 20 and pageIndex 2, rows 41 to 60 are returned. A negative index
                ' counts as 0, and a pageSize of 0 or less returns every match.
                If pageSize > 0 Then q = q.Skip(Math.Max(pageIndex, 0) * pageSize).Take(pageSize)
                Return ToJson(q.Select(Function(a) New With {a.AgendamentorId, a.Code, a.Description, a.ParentAgendamentorId, a.ProjectId, a.ProjectObjectId, a.ProjectServiceId,
                    a.TechnicoId, a.ScheduleDate, a.StartTime, a.EndTime, a.StatusID_PI_StatusInformation,
                    .Status = db.PI_StatusInformations.Where(Function(s) CType(s.ID, Integer?) = a.StatusID_PI_StatusInformation).Select(Function(s) s.Description).FirstOrDefault(),
                    a.ClosedDate, a.Longitude_X, a.Lattitude_Y, a.PinColorCode, a.IsHoldInspection}).ToList())
            End Using
        End Function

        ''' <summary>
        ''' Adds (AgendamentorId 0) or changes a sub-schedule of a schedule: a schedule of the same project, object,
        ''' checklist and inspector, kept under the parent, with its description and map pin. Its id.
        ''' </summary>
        Public Function SavesubAgendamentor(clientId As Integer, parentAgendamentorId As Integer, activityID As Long, userID As Integer, description As String, AgendamentorId As Integer, Optional Longitude_X As String = "", Optional Lattitude_Y As String = "", Optional PinColorCode As String = "") As Integer Implements CH.ServiceContract.IProInspectorJsonV1.SavesubAgendamentor
            Using db As New BrareVio
                Dim id = AgendamentorId
                ' An id of 0 creates a new sub-schedule through the business layer; any other id
                ' updates that row below and never reads the parent.
                If id = 0 Then
                    Dim parent = db.DormeVelAgendamentors.SingleOrDefault(Function(a) a.AgendamentorId = parentAgendamentorId AndAlso Not a.IsDeleted)
                    If parent Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ScheduleNotFound", "Schedule not found"), "SavesubAgendamentor")
                    Dim message As String = String.Empty
                    Dim code As Integer
                    ' The new schedule takes its project, object, service, technician and schedule
                    ' status from the parent. Its schedule date is now, and the parent's Code
                    ' becomes its reference number.
                    Dim schedule As New BLAgendamentor With {.dbProjectId = parent.ProjectId.GetValueOrDefault(), .dbProjectObjectId = parent.ProjectObjectId,
                        .dbProjectServiceId = parent.ProjectServiceId, .dbTechnicoId = parent.TechnicoId, .dbScheduleDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0),
                        .dbAgendamentorStatusId = parent.AgendamentorStatusId, .dbCreatedUserId = userID, .dbReferenceNumber = parent.Code}
                    ' InsertAgendamentorNew returns the new id; a value of 0 or less is a failure,
                    ' reported with the message it filled in.
                    id = BLAgendamentor.InsertAgendamentorNew(schedule, message, code)
                    If id <= 0 Then Throw ExceptionContainer.PIException(message, "SavesubAgendamentor")
                End If
                ' The row is loaded after the insert has finished, so this context sees it. Single
                ' throws when the id doesn't exist, so an update to an unknown id fails with an
                ' exception.
                Dim row = db.DormeVelAgendamentors.Single(Function(a) a.AgendamentorId = id)
                ' The parent link is set only on insert; an update keeps the existing link.
                If AgendamentorId = 0 Then row.ParentAgendamentorId = parentAgendamentorId
                row.Description = description
                ' The map fields are always overwritten. Since their optional defaults are empty
                ' strings, an update that omits them clears them.
                row.Longitude_X = Longitude_X
                row.Lattitude_Y = Lattitude_Y
                row.PinColorCode = PinColorCode
                row.ModifiedUserId = userID
                row.ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                db.SubmitChanges()
                Return id
            End Using
        End Function

        ''' <summary>
        ''' Closes a sub-schedule whose checklist was answered (IsChecklistExecuted); one without answers is left
        ''' open and ErrorMessage says so.
        ''' </summary>
        Public Function UpdateSubAgendamentorStatus(agendamentorId As Integer, clientId As Integer, VerticalId As Integer, LanguageId As Integer, ByRef IsChecklistExecuted As Boolean, ByRef ErrorMessage As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UpdateSubAgendamentorStatus
            ' Any execution count above 0 counts as answered. This check runs before any change,
            ' so an unanswered schedule is left as it was.
            IsChecklistExecuted = New BLCheckListExecution().GetAgendamentorExecution(agendamentorId) > 0
            If Not IsChecklistExecuted Then
                ErrorMessage = BaseBusiness.GetDBString("msg_ChecklistNotExecuted", "The checklist of the schedule has no answers")
                Return False
            End If
            Using db As New BrareVio
                Dim row = db.DormeVelAgendamentors.SingleOrDefault(Function(a) a.AgendamentorId = agendamentorId)
                If row Is Nothing Then
                    ErrorMessage = BaseBusiness.GetDBString("msg_ScheduleNotFound", "Schedule not found")
                    Return False
                End If
                ' Setting ClosedDate is what makes GetScheduleDetails report the schedule as
                ' closed and what keeps SetApproval from moving it.
                row.ClosedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                db.SubmitChanges()
            End Using
            ' The status change runs after the closed date has been submitted and outside the
            ' context. If it fails, the schedule stays closed with its earlier status.
            BLStatusMaintenance.UpdateStatus(agendamentorId, BLStatusInformation.StatusInformation.ExecutionCompleted)
            Return True
        End Function

        Public Function DeleteSchdule(agendamentorId As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.DeleteSchdule
            Return BLAgendamentor.DeleteAgendamentorService(agendamentorId)
        End Function

        Public Function UpdateProjectStatus(projectId As Integer, userId As Integer) As Integer Implements CH.ServiceContract.IProInspectorJsonV1.UpdateProjectStatus
            Return CInt(BLProjects.UpdateProjectStatus(projectId))
        End Function

        ''' <summary>Cancels the project (BLProjects.CancelProjects) and records the reason on it, its objects and schedules.</summary>
        Public Function SaveCancelProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, reason As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.SaveCancelProject
            ' Val reads the leading number of the cancellation result, so text that isn't numeric
            ' gives 0. A result of 0 or less returns False without recording the reason.
            If CLng(Val(BLProjects.CancelProjects(projectId))) <= 0 Then Return False
            Return New BLStatusMaintenance().UpdateCancelledProjects(projectId, reason)
        End Function

        Public Function GetCancelInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectID As Long) As List(Of CancelProjectDetails) Implements CH.ServiceContract.IProInspectorJsonV1.GetCancelInspectionDetails
            Using db As New BrareVio
                ' A schedule is listed if it has its own cancellation reason or if its project is
                ' cancelled; its own reason comes first, then the project's. The canceller and
                ' date are the schedule's last modifier and modification date.
                Return (From a In db.DormeVelAgendamentors
                        Where a.ProjectId = projectID AndAlso (a.CancelledReason IsNot Nothing OrElse a.DormeVelProjectBasic.Cancelled = True)
                        Order By a.AgendamentorId
                        Select New CancelProjectDetails With {.ProjectId = projectID, .ScheduleId = a.AgendamentorId, .ScheduleCode = a.Code,
                            .StatusId = a.StatusID_PI_StatusInformation, .Status = db.PI_StatusInformations.Where(Function(s) CType(s.ID, Integer?) = a.StatusID_PI_StatusInformation).Select(Function(s) s.Description).FirstOrDefault(),
                            .CancelledReason = If(a.CancelledReason, a.DormeVelProjectBasic.CancelledReason),
                            .CancelledBy = db.DormeVelEmployeeBasics.Where(Function(e) CType(e.EmployeeId, Integer?) = a.ModifiedUserId).Select(Function(e) e.EmployeeName).FirstOrDefault(),
                            .CancelledDate = a.ModifiedDate}).ToList()
            End Using
        End Function

        ''' <summary>The audit (project) header: its audit type and scope, approval state, process and result.</summary>
        Public Function GetAuditScheduleDetails(projectId As Integer) As ProjectBasics Implements CH.ServiceContract.IProInspectorJsonV1.GetAuditScheduleDetails
            Using db As New BrareVio
                ' Returns Nothing when no project has the id. A null Result stays Nothing; any
                ' other value is turned into text.
                Return (From p In db.DormeVelProjectBasics Where p.ProjectId = projectId
                        Select New ProjectBasics With {.ProjectId = p.ProjectId, .ProjectCode = p.ProjectCode, .ProjectName = p.ProjectName, .ProjectShortName = p.ProjectShortName,
                            .ClientId = p.ClientId, .EntityId = p.EntityId_PI_Entity, .ProductId = p.PIServiceTypeID, .StartDate = p.StartDate, .EndDate = p.EndDate,
                            .RequestDate = p.RequestDate, .StatusId = p.StatusID_PI_StatusInformation, .Cancelled = p.Cancelled, .CancelledReason = p.CancelledReason,
                            .Address = p.Address, .Localidade = p.Localidade, .CodigoPostal = p.CodigoPostal, .Lattitude = p.Lattitude, .Longitude = p.Longitude,
                            .ProjectObservations = p.ProjectObservations, .Result = If(p.Result.HasValue, p.Result.Value.ToString(), Nothing), .ResultDisplayText = p.ResultDisplayText,
                            .BPMDefinitionId = p.ID_PI_BPMDefinition, .TypeofAudit = p.TypeofAudit, .ScopeofAudit = p.ScopeofAudit, .ApproverStatus = p.ApproverStatus}).FirstOrDefault()
            End Using
        End Function

        ''' <summary>Whether an answer of the schedule's, or of its sub-schedules', checklists was disagreed with.</summary>
        Public Function IsDisagreeInspection(clientId As Integer, parentScheduleId As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.IsDisagreeInspection
            Using db As New BrareVio
                ' Only schedules that have checklist executions take part in the join. The
                ' schedule itself and its direct children are checked, and one detail marked
                ' Disagree is enough.
                Return (From a In db.DormeVelAgendamentors
                        Join ce In db.PI_ChecklistExecutions On ce.AgendamentorId_DormeVelAgendamentor Equals CType(a.AgendamentorId, Integer?)
                        Join ed In db.PI_ChecklistExecutionDetails On ed.ID_PI_ChecklistExecution Equals ce.ID
                        Where (a.AgendamentorId = parentScheduleId OrElse a.ParentAgendamentorId = parentScheduleId) AndAlso ed.Disagree = True).Any()
            End Using
        End Function
#End Region

#Region "Approvals"
        ''' <summary>
        ''' The approver's decision on an audit (project): its approval state (status), and, with a new date, its
        ''' open schedules moved to that date. The project's id.
        ''' </summary>
        Public Function ScheduleApprovalAudit(projectId As Integer, userId As Integer, observation As String, status As String, clientID As Integer, Optional RescheduleDate As Date? = Nothing) As Long Implements CH.ServiceContract.IProInspectorJsonV1.ScheduleApprovalAudit
            Dim message As String = Nothing
            ' Unlike SendForScheduleAcceptance, a failure here is raised as an exception that
            ' carries SetApproval's message.
            If Not SetApproval(projectId, userId, status, RescheduleDate, message) Then Throw ExceptionContainer.PIException(message, "ScheduleApprovalAudit")
            Return projectId
        End Function

        ''' <summary>The same decision sent by the auditor: acceptanceState is the approval state; errorMessage tells why nothing was saved.</summary>
        Public Function SendForScheduleAcceptance(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, acceptanceState As Integer, observation As String, rescheduleDate As Date?, ByRef errorMessage As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.SendForScheduleAcceptance
            ' The numeric state is stored as its text; for example, 3 is stored as "3".
            Return SetApproval(projectId, userId, acceptanceState.ToString(), rescheduleDate, errorMessage)
        End Function

        ''' <summary>The decision on several schedules at once: each schedule's audit gets the state.</summary>
        Public Function AcceptRejectBulkApproval(userId As Integer, activityDetails As List(Of BPMscheduleIDs), inspectionDate As Date, observation As String, statusCode As String, Optional signature As String = "") As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.AcceptRejectBulkApproval
            Dim done = True
            Using db As New BrareVio
                For Each item In If(activityDetails, New List(Of BPMscheduleIDs))
                    Dim scheduleId = item.ScheduleId
                    ' When the item has no project id, it is looked up from the schedule. An
                    ' unknown schedule gives 0, which SetApproval rejects as project not found.
                    Dim projectId = If(item.ProjectId > 0, item.ProjectId, db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = scheduleId).Select(Function(a) a.ProjectId).FirstOrDefault().GetValueOrDefault())
                    Dim message As String = Nothing
                    ' SetApproval is called before done is checked, so every item is processed
                    ' even after one fails. The result is False if any item failed, and True for a
                    ' null or empty list. Bulk decisions never reschedule.
                    done = SetApproval(projectId, userId, statusCode, Nothing, message) AndAlso done
                Next
            End Using
            Return done
        End Function

        ''' <summary>
        ''' Writes the approval state on the project and, when a date is given, moves the project's
        ''' schedules. Each call opens its own context, so any caller's context plays no part.
        ''' Returns False with a message when the project is missing.
        ''' </summary>
        Private Shared Function SetApproval(projectId As Long, userId As Integer, status As String, rescheduleDate As Date?, ByRef message As String) As Boolean
            Using db As New BrareVio
                Dim project = db.DormeVelProjectBasics.SingleOrDefault(Function(p) p.ProjectId = projectId)
                If project Is Nothing Then
                    message = BaseBusiness.GetDBString("msg_ProjectNotFound", "Project not found")
                    Return False
                End If
                Dim now = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                ' The state is trimmed and cut to at most two characters; for example " Approved"
                ' becomes "Ap", and null becomes "".
                project.ApproverStatus = If(status, "").Trim()
                If project.ApproverStatus.Length > 2 Then project.ApproverStatus = project.ApproverStatus.Substring(0, 2)
                project.ModifierUserId = userId
                project.ModifiedDate = now
                If rescheduleDate.HasValue Then
                    ' Only schedules that are not deleted and not closed get the new date; closed
                    ' schedules keep theirs.
                    For Each a In db.DormeVelAgendamentors.Where(Function(s) s.ProjectId = projectId AndAlso Not s.IsDeleted AndAlso s.ClosedDate Is Nothing)
                        a.ScheduleDate = rescheduleDate
                        a.ModifiedUserId = userId
                        a.ModifiedDate = now
                    Next
                End If
                ' One submit saves the project and its rescheduled schedules together.
                db.SubmitChanges()
                Return True
            End Using
        End Function
#End Region

#Region "Notifications and devices"
        ''' <summary>A page of the user's notifications (newest first) with how many are unread.</summary>
        Public Function GetNotificationDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As NotificationList Implements CH.ServiceContract.IProInspectorJsonV1.GetNotificationDetails
            Dim count As Integer
            ' The number of rows to skip is pageIndex times pageSize, so pageSize 10 and pageIndex
            ' 3 skip 30. A negative index counts as 0, and a pageSize of 0 or less takes every
            ' notification.
            Dim page = New BLNotifications().GetAllNotificationList(userID, Nothing, Date.MinValue, Date.MinValue, Nothing, Math.Max(pageIndex, 0) * pageSize, If(pageSize > 0, pageSize, Integer.MaxValue), count)
            recordCount = count
            ' The unread count is a separate query and does not depend on the page or its filters.
            Return New NotificationList With {.UnreadCount = GetNotificationBadgeCount(userID),
                .Notifications = page.Select(Function(n) New Notifications With {.ID = n.dbID, .EmployeeId = userID, .NotificationCode = n.dbNotificationCode, .Message = n.dbMessage,
                    .ReferenceValue = n.dbReferenceValue, .Status = n.dbStatus, .IsSystemNotification = n.dbIsSysNotification, .CreationDate = n.dbCreationDate}).ToList()}
        End Function

        Public Function GetNotificationBadgeCount(userID As Integer) As Long Implements CH.ServiceContract.IProInspectorJsonV1.GetNotificationBadgeCount
            Return New BLNotifications().GetNotificationCount(userID, Nothing)
        End Function

        ''' <summary>Sets the status (N new, R read ...) of one of the user's notifications; its id, 0 when it is not the user's.</summary>
        Public Function SaveNotificationStatus(notificationID As Long, status As String, userID As Integer) As Long Implements CH.ServiceContract.IProInspectorJsonV1.SaveNotificationStatus
            Using db As New BrareVio
                ' Matching on EmployeeId as well as id means a notification of another user is
                ' neither found nor changed. The status text is stored as given.
                Dim row = db.PI_Notifications.SingleOrDefault(Function(n) n.ID = notificationID AndAlso n.EmployeeId = userID)
                If row Is Nothing Then Return 0
                row.Status = status
                row.ModifierUserId = userID
                row.ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                db.SubmitChanges()
                Return row.ID
            End Using
        End Function

        ''' <summary>Registers the user's device (IMEI) with its push token (Device.Register).</summary>
        Public Function SaveUserToken(employeeId As Integer, userDeviceToken As String, deviceFamily As String, IMEINumber As String) As Long Implements CH.ServiceContract.IProInspectorJsonV1.SaveUserToken
            Dim errorCode As String = Nothing
            ' The error code that Register fills in is discarded; only its return value reaches
            ' the app.
            Return New IxteVex.Device().Register(IMEINumber, deviceFamily, employeeId, userDeviceToken, errorCode, Nothing)
        End Function

        ''' <summary>Logs the device out (Device.LogOutDevice by its push token): no user, no token.</summary>
        Public Function DeleteUserDeviceToken(IMEINumber As String) As Long Implements CH.ServiceContract.IProInspectorJsonV1.DeleteUserDeviceToken
            Dim token As String
            Using db As New BrareVio
                ' The push token comes from the most recent device row with this IMEI. The context
                ' is closed before the logout call.
                token = db.PI_DeviceInfos.Where(Function(d) d.DeviceID = IMEINumber).OrderByDescending(Function(d) d.CreatedDate).Select(Function(d) d.NotificationID).FirstOrDefault()
            End Using
            ' When no row or no token is found, 0 is returned and LogOutDevice is not called.
            If String.IsNullOrEmpty(token) Then Return 0
            Return New IxteVex.Device().LogOutDevice(token)
        End Function
#End Region

    End Class
End Namespace
