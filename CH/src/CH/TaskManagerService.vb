Imports BralaVex
Imports IxteVex
Imports PI.Entity

Namespace CH
    ''' <summary>
    ''' The task manager (ITaskManager, /CH/TaskManagerService.svc; the name TaskManager is the library's
    ''' namespace, which the contract names). A task (dbo.TM_Task) is raised on a checklist answer
    ''' (ID_PI_ChecklistExecutionDetails, whose TaskCount counts them) and carries entries (dbo.TM_TaskDetail:
    ''' a comment and/or an image, kept as TaskManager images by BLFile). The back office lists go through the
    ''' task lists of BLDynamicList (TASKLIST, TASK_OPENNCLIST); the app's own lists and reads are over the task
    ''' tables, joined to the schedule of the answer. Paging as elsewhere: pageIndex from 0, pageSize 0 all rows;
    ''' filterCondition is search text (the title).
    ''' </summary>
    Public Class TaskManagerService
        Implements CH.ServiceContract.ITaskManager

#Region "Saves"
        ''' <summary>
        ''' Wraps the single entry in a one-item list so the shared save handles it; imageData goes
        ''' with that entry, and a Nothing entry saves the task alone.
        ''' </summary>
        Public Function SaveTaskManager(technicianId As Integer, task As Global.TaskManager.Task, taskDetails As Global.TaskManager.TaskDetails, imageData As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Global.TaskManager.Task Implements CH.ServiceContract.ITaskManager.SaveTaskManager
            Return SaveTaskList(technicianId, task, If(taskDetails Is Nothing, Nothing, New List(Of Global.TaskManager.TaskDetails) From {taskDetails}), clientID, languageId, verticalId, imageData)
        End Function

        ''' <summary>The app's form: the task as column/value pairs (TaskTitle, ID_TM_Status, DueDate ...) raised on the execution detail.</summary>
        Public Function SaveTaskManagerList(clientId As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, ID_PI_ChecklistExecutionDetails As Long, AgendamentorId_DormeVelAgendamentor As Long, lstTask As List(Of CustomDictionary), taskDetails As List(Of Global.TaskManager.TaskDetails), ByRef ErrorMessage As String, Optional EntityId As Long = 0, Optional ProductId As Integer = 0, Optional latitude As Double = 0.0, Optional longitude As Double = 0.0) As Global.TaskManager.Task Implements CH.ServiceContract.ITaskManager.SaveTaskManagerList
            ' Any failure, including a value that cannot be converted to its property's type,
            ' comes back as ErrorMessage with Nothing returned, not as a fault.
            Try
                Dim task As New Global.TaskManager.Task
                ' Each pair names a property of Task, matched without regard to case, so
                ' "tasktitle" and "TaskTitle" both set TaskTitle. Unknown keys and empty values
                ' are skipped and leave the property at its default. A Nothing list saves a blank
                ' task.
                For Each pair In If(lstTask, New List(Of CustomDictionary))
                    Dim p = GetType(Global.TaskManager.Task).GetProperty(pair.Key, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                    If p Is Nothing OrElse String.IsNullOrEmpty(pair.Value) Then Continue For
                    ' A Nullable property converts to its underlying type: ID_TM_Status with "3"
                    ' becomes the number 3 and is then stored in the nullable property.
                    Dim t = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                    ' Dates and numbers are read with the invariant culture, so the app must send
                    ' them in that form whatever its own locale is.
                    p.SetValue(task, If(t Is GetType(Date), Date.Parse(pair.Value, Globalization.CultureInfo.InvariantCulture), Convert.ChangeType(pair.Value, t, Globalization.CultureInfo.InvariantCulture)), Nothing)
                Next
                ' An explicit execution detail id overrides any ID_PI_ChecklistExecutionDetails
                ' given among the pairs; a value of 0 or less leaves the pair's value in place.
                If ID_PI_ChecklistExecutionDetails > 0 Then task.ID_PI_ChecklistExecutionDetails = ID_PI_ChecklistExecutionDetails
                ' No image data is passed here, so entries saved from this form carry only the
                ' ImageName and ImageID they already have.
                Return SaveTaskList(technicianId, task, taskDetails, clientId, languageId, verticalId)
            Catch ex As Exception
                ErrorMessage = ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Saves or updates the task row only; with no entries passed, no TM_TaskDetail row is
        ''' touched.
        ''' </summary>
        Public Function SaveTask(technicianId As Integer, task As Global.TaskManager.Task, Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Global.TaskManager.Task Implements CH.ServiceContract.ITaskManager.SaveTask
            Return SaveTaskList(technicianId, task, Nothing, clientID, languageId, verticalId)
        End Function

        Public Function SaveTaskList(technicianId As Integer, task As Global.TaskManager.Task, taskDetails As List(Of Global.TaskManager.TaskDetails), Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Global.TaskManager.Task Implements CH.ServiceContract.ITaskManager.SaveTaskList
            ' Nothing for imageData, so no upload happens on this path.
            Return SaveTaskList(technicianId, task, taskDetails, clientID, languageId, verticalId, Nothing)
        End Function

        ''' <summary>Saves the task (new when ID is 0) and its entries in one go; imageData is the image of the first entry.</summary>
        Private Function SaveTaskList(technicianId As Integer, task As Global.TaskManager.Task, taskDetails As List(Of Global.TaskManager.TaskDetails), clientID As Integer, languageId As Integer, verticalId As Integer, imageData As String) As Global.TaskManager.Task
            ' Checked before any database work, so a missing task writes nothing.
            If task Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_TaskRequired", "The task is required"), "SaveTask")
            ' One context serves the task and all its entries. Each row is submitted as it is
            ' saved, so an entry failing midway leaves the task and the earlier entries stored.
            Using db As New BrareVio
                ' Runs first because the entries need the task's ID, which the row has once
                ' SaveTaskRow has submitted it.
                Dim row = SaveTaskRow(db, technicianId, task)
                For Each d In If(taskDetails, New List(Of Global.TaskManager.TaskDetails))
                    ' Every entry is tied to this task, overriding any ID_TM_Task the caller set.
                    d.ID_TM_Task = row.ID
                    SaveDetailRow(db, technicianId, d, imageData)
                    ' Cleared after the first entry, so the image belongs only to that one: with
                    ' three entries, only the first gets an upload.
                    imageData = Nothing
                Next
                ' The returned task is rebuilt from the stored row, so it carries the ID of a
                ' newly inserted task and the creation or modification fields set during the save.
                Return ToTask(row)
            End Using
        End Function

        ''' <summary>
        ''' Saves one entry under the ID_TM_Task it carries. The answer's TaskCount does not change,
        ''' because it counts tasks, not entries. Returns the entry's ID, which is new when the
        ''' entry was inserted.
        ''' </summary>
        Public Function SaveTaskDetail(technicianId As Integer, taskDetails As Global.TaskManager.TaskDetails, imageData As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Long Implements CH.ServiceContract.ITaskManager.SaveTaskDetail
            Using db As New BrareVio
                Return SaveDetailRow(db, technicianId, taskDetails, imageData).ID
            End Using
        End Function

        ''' <summary>
        ''' Each entry is submitted on its own, without images. The result is True whenever the loop
        ''' ends without an exception, and also when the list is Nothing or empty.
        ''' </summary>
        Public Function SaveTaskDetailList(technicianId As Integer, lstTaskDetails As List(Of Global.TaskManager.TaskDetails), Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Boolean Implements CH.ServiceContract.ITaskManager.SaveTaskDetailList
            Using db As New BrareVio
                For Each d In If(lstTaskDetails, New List(Of Global.TaskManager.TaskDetails))
                    SaveDetailRow(db, technicianId, d, Nothing)
                Next
            End Using
            Return True
        End Function

        ''' <summary>
        ''' The user recorded on the entry is its internal modifier, falling back to its internal
        ''' creator, and then 0 when neither is set.
        ''' </summary>
        Public Function SaveOrUpdateTaskManagerDetails(task As Global.TaskManager.TaskDetails, imageData As String) As Integer Implements CH.ServiceContract.ITaskManager.SaveOrUpdateTaskManagerDetails
            Using db As New BrareVio
                Return CInt(SaveDetailRow(db, CInt(If(task.ModifiedUserId_Internal, task.CreateUserId_Internal).GetValueOrDefault()), task, imageData).ID)
            End Using
        End Function

        ''' <summary>
        ''' Same choice of user as SaveOrUpdateTaskManagerDetails. The result tells whether the
        ''' saved row ends with a positive ID.
        ''' </summary>
        Public Function SaveTaskDetails(taskDetails As Global.TaskManager.TaskDetails) As Boolean Implements CH.ServiceContract.ITaskManager.SaveTaskDetails
            Using db As New BrareVio
                Return SaveDetailRow(db, CInt(If(taskDetails.ModifiedUserId_Internal, taskDetails.CreateUserId_Internal).GetValueOrDefault()), taskDetails, Nothing).ID > 0
            End Using
        End Function

        ''' <summary>
        ''' Inserts or updates the task row and submits it at once, so the returned row carries its
        ''' database ID.
        ''' </summary>
        Private Shared Function SaveTaskRow(db As BrareVio, userId As Integer, task As Global.TaskManager.Task) As TM_Task
            ' One timestamp serves as either the creation date or the modification date of this
            ' save.
            Dim now = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            ' An ID of 0 matches no stored row, so it leads to an insert. Any ID that finds no row
            ' is inserted as well.
            Dim row = db.TM_Tasks.SingleOrDefault(Function(t) t.ID = task.ID)
            If row Is Nothing Then
                row = New TM_Task With {.CreateUserId = userId, .CreationDate = now}
                ' Only an insert raises the answer's TaskCount; DeleteTasks lowers it again.
                ' Updating a task leaves the count as it is.
                db.TM_Tasks.InsertOnSubmit(row)
                ' The answer counts the tasks raised on it.
                Dim detail = db.PI_ChecklistExecutionDetails.SingleOrDefault(Function(d) CType(d.ID, Long?) = task.ID_PI_ChecklistExecutionDetails)
                ' A count that is still Nothing is treated as 0, so the first task raised on an
                ' answer sets it to 1.
                If detail IsNot Nothing Then detail.TaskCount = detail.TaskCount.GetValueOrDefault() + 1
            Else
                row.ModifiedUserId = userId
                row.ModifiedDate = now
            End If
            ' Every field below is overwritten from the incoming task on both insert and update,
            ' so a field the caller leaves Nothing clears the stored value.
            row.TaskTitle = task.TaskTitle
            row.ID_TM_Status = task.ID_TM_Status
            ' Only the first character is kept: an InspectionResult of "Pass" is stored as 'P',
            ' and an empty or Nothing value is stored as Nothing.
            row.InspectionResult = If(String.IsNullOrEmpty(task.InspectionResult), CType(Nothing, Char?), task.InspectionResult(0))
            row.ID_PI_ChecklistExecutionDetails = task.ID_PI_ChecklistExecutionDetails
            row.DueDate = task.DueDate
            row.ID_User_Internal_Owner = task.ID_User_Internal_Owner
            row.ID_User_External_Owner = task.ID_User_External_Owner
            ' Priority is cut to its first character the same way: "High" becomes 'H'.
            row.Priority = If(String.IsNullOrEmpty(task.Priority), CType(Nothing, Char?), task.Priority(0))
            row.Severity = task.Severity
            row.isShowContactUsers = task.isShowContactUsers
            row.StatusType = task.StatusType
            db.SubmitChanges()
            Return row
        End Function

        ''' <summary>An entry of a task (new when ID is 0); imageData (base64) is stored as the TaskManager image "id_ImageName".</summary>
        Private Shared Function SaveDetailRow(db As BrareVio, userId As Integer, details As Global.TaskManager.TaskDetails, imageData As String) As TM_TaskDetail
            ' Inserts or updates an entry and submits it. When image data is given, it then names
            ' the image after the entry's new ID and uploads it.
            Dim now = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            Dim row = db.TM_TaskDetails.SingleOrDefault(Function(d) d.ID = details.ID)
            If row Is Nothing Then
                ' The creator is chosen in order. An internal creator that is given is kept. When
                ' an external creator is given instead, the internal one stays Nothing. Otherwise
                ' userId is used. For example, external 7 with no internal creator stores Nothing
                ' and 7.
                row = New TM_TaskDetail With {.CreationDate = now, .CreateUserId_Internal = If(details.CreateUserId_Internal, If(details.CreateUserId_External.HasValue, Nothing, CType(userId, Long?))),
                    .CreateUserId_External = details.CreateUserId_External}
                db.TM_TaskDetails.InsertOnSubmit(row)
            Else
                row.ModifiedDate = now
                ' The modifier follows the same order as the creator above, using the Modified
                ' fields.
                row.ModifiedUserId_Internal = If(details.ModifiedUserId_Internal, If(details.ModifiedUserId_External.HasValue, Nothing, CType(userId, Long?)))
                row.ModifiedUserId_External = details.ModifiedUserId_External
            End If
            row.ID_TM_Task = details.ID_TM_Task
            row.Description = details.Description
            row.ImageName = details.ImageName
            row.ImageID = details.ImageID
            ' This first submit gives a new entry its ID, which the image id below needs.
            db.SubmitChanges()
            If Not String.IsNullOrEmpty(imageData) Then
                ' An entry with no image name gets "task.jpg", so the file always has a name.
                If String.IsNullOrEmpty(row.ImageName) Then row.ImageName = "task.jpg"
                ' The image id joins the entry ID and the image name: entry 57 with no name gives
                ' "57_task.jpg". It replaces any ImageID the caller sent.
                row.ImageID = row.ID & "_" & row.ImageName
                ' The base64 text is decoded here, so text that is not valid base64 throws after
                ' the entry row has already been stored.
                Call New BLFile().UploadFile(Convert.FromBase64String(imageData), row.ImageID, BLFile.FileType.TaskManagerImages)
                ' A second submit stores the ImageName and ImageID that were set after the first
                ' one.
                db.SubmitChanges()
            End If
            Return row
        End Function
#End Region

#Region "Reads"
        Public Function GetTaskInfoByID(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, taskId As Long, executionDetailsID As Long, businessVerticalId As Integer, userId As Integer, Optional activityId As Long = 0, Optional entityId As Long = 0, Optional isIPAD As Boolean = False) As PI.Entity.Task.Task Implements CH.ServiceContract.ITaskManager.GetTaskInfoByID
            Using db As New BrareVio
                ' A taskId above 0 selects that task; otherwise the first task raised on
                ' executionDetailsID is taken, meaning the one with the lowest ID. Going through
                ' Tasks fills in the schedule, entity and object.
                Dim row = Tasks(db).Where(Function(r) If(taskId > 0, r.Task.ID = taskId, r.Task.ID_PI_ChecklistExecutionDetails = executionDetailsID)).OrderBy(Function(r) r.Task.ID).FirstOrDefault()
                If row Is Nothing Then Return Nothing
                Return ToFullTask(db, row)
            End Using
        End Function

        Public Function GetTaskListByScheduleId(clientId As Integer, languageId As Integer, verticalId As Long, scheduleId As Integer, attFamily As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer, Optional userId As Long = 0) As List(Of PI.Entity.Task.Task) Implements CH.ServiceContract.ITaskManager.GetTaskListByScheduleId
            Using db As New BrareVio
                ' Narrows to the schedule, then to the title text, then to the user's own or
                ' created tasks when userId is above 0.
                Dim q = Filter(Tasks(db).Where(Function(r) r.ScheduleId = scheduleId), filterCondition, userId)
                ' Only the rows of the page are mapped. ToFullTask runs further queries for each
                ' of them, for the status text and the entries.
                Return Page(q, pageIndex, pageSize, recordCount).Select(Function(r) ToFullTask(db, r)).ToList()
            End Using
        End Function

        ''' <summary>The (first) task raised on the answer.</summary>
        Public Function GetTaskManager(clientId As Integer, verticalId As Integer, executionDetailsId As Long) As Global.TaskManager.Task Implements CH.ServiceContract.ITaskManager.GetTaskManager
            ' A taskId of 0 makes GetTaskById pick the task by the answer instead.
            Return GetTaskById(executionDetailsId, 0, 0)
        End Function

        Public Function GetTaskById(executionDetailsID As Long, taskId As Long, businessVerticalId As Long) As Global.TaskManager.Task Implements CH.ServiceContract.ITaskManager.GetTaskById
            Using db As New BrareVio
                ' Same choice as GetTaskInfoByID, but only over TM_Tasks, so no schedule data is
                ' loaded. Nothing is returned when no task matches.
                Dim row = db.TM_Tasks.Where(Function(t) If(taskId > 0, t.ID = taskId, t.ID_PI_ChecklistExecutionDetails = executionDetailsID)).OrderBy(Function(t) t.ID).FirstOrDefault()
                Return If(row Is Nothing, Nothing, ToTask(row))
            End Using
        End Function

        ''' <summary>The answer the tasks of an execution detail were raised on: schedule, project, checklist, question and answer.</summary>
        Public Function GetTaskManagerHeader(clientId As Integer, verticalId As Integer, businessVerticalsId As Long, executionDetailsId As Long) As List(Of Global.TaskManager.TaskHeader) Implements CH.ServiceContract.ITaskManager.GetTaskManagerHeader
            Using db As New BrareVio
                ' An inner join, so the list is empty when the detail or its execution is missing.
                ' Otherwise it holds one header. The Answer is the configuration's own
                ' description, and the Question is that of its parent configuration.
                Return (From ed In db.PI_ChecklistExecutionDetails
                        Join ce In db.PI_ChecklistExecutions On ed.ID_PI_ChecklistExecution Equals ce.ID
                        Where ed.ID = executionDetailsId
                        Select New Global.TaskManager.TaskHeader With {.ID_PI_ChecklistExecutionDetails = ed.ID, .ScheduleId = ce.AgendamentorId_DormeVelAgendamentor,
                            .ScheduleCode = ce.DormeVelAgendamentor.Code, .ProjectCode = ce.DormeVelProjectBasic.ProjectCode, .ChecklistName = ce.DormeVelMastserviceType.ServiceType,
                            .Answer = ed.PI_ChecklistConfiguration.Description, .Question = db.PI_ChecklistConfigurations.Where(Function(q) CType(q.ID, Long?) = ed.PI_ChecklistConfiguration.ParentId).Select(Function(q) q.Description).FirstOrDefault(),
                            .Observations = ed.Observations, .TaskCount = ed.TaskCount.GetValueOrDefault()}).ToList()
            End Using
        End Function

        Public Function GetListTaskManager(clientId As Integer, verticalId As Integer, ScheduleId As Long) As List(Of Global.TaskManager.Task) Implements CH.ServiceContract.ITaskManager.GetListTaskManager
            Dim count As Integer
            ' pageIndex 0 with pageSize 0 returns every task of the schedule; the record count is
            ' thrown away.
            Return GetAllTaskManagerListPaging(clientId, verticalId, CInt(ScheduleId), Nothing, 0, 0, Nothing, count)
        End Function

        Public Function GetAllTaskManagerListPaging(ClientId As Integer, VerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Global.TaskManager.Task) Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerListPaging
            Using db As New BrareVio
                ' No user filter is applied (userId 0); sortingOrder is not used, and the order
                ' comes from Page.
                Return Page(Filter(Tasks(db).Where(Function(r) r.ScheduleId = scheduleId), filterCondition, 0), pageIndex, pageSize, recordCount).Select(Function(r) ToTask(r.Task)).ToList()
            End Using
        End Function

        ''' <summary>The other tasks raised on the same answer as the task taskId.</summary>
        Public Function GetAllSubTasksListPaging(ClientId As Integer, VerticalId As Long, taskId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Global.TaskManager.Task) Implements CH.ServiceContract.ITaskManager.GetAllSubTasksListPaging
            Using db As New BrareVio
                ' detailId is Nothing when the task does not exist or was raised on no answer.
                Dim detailId = db.TM_Tasks.Where(Function(t) t.ID = taskId).Select(Function(t) t.ID_PI_ChecklistExecutionDetails).FirstOrDefault()
                ' The HasValue check turns a missing answer into an empty result, with a
                ' recordCount of 0. The task itself is always left out.
                Dim q = Filter(Tasks(db).Where(Function(r) r.Task.ID <> taskId AndAlso detailId.HasValue AndAlso r.Task.ID_PI_ChecklistExecutionDetails = detailId), filterCondition, 0)
                Return Page(q, pageIndex, pageSize, recordCount).Select(Function(r) ToTask(r.Task)).ToList()
            End Using
        End Function

        Public Function GetAllSubTasksListPagingFO(ClientId As Integer, VerticalId As Long, taskId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetAllSubTasksListPagingFO
            ' Same rows as GetAllSubTasksListPaging, passed through ToJson.
            Return ToJson(GetAllSubTasksListPaging(ClientId, VerticalId, taskId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount))
        End Function

        Public Function GetAllTaskManagerListByScheduleId(ClientId As Integer, VerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, Optional userId As Long = 0) As String Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerListByScheduleId
            Using db As New BrareVio
                ' Rows adds the status text to each row of the page before the list goes to
                ' ToJson.
                Return ToJson(Rows(db, Page(Filter(Tasks(db).Where(Function(r) r.ScheduleId = scheduleId), filterCondition, userId), pageIndex, pageSize, recordCount)))
            End Using
        End Function

        Public Function GetAllTaskManagerListPagingIPAD(ClientId As Integer, VerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerListPagingIPAD
            ' Forwards with userId 0, so every task of the schedule is listed.
            Return GetAllTaskManagerListByScheduleId(ClientId, VerticalId, scheduleId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount)
        End Function

        Public Function GetAllScheduleTaskManagerListPagingIPAD(ClientId As Integer, VerticalId As Long, scheduleId As List(Of Integer), filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetAllScheduleTaskManagerListPagingIPAD
            ' The ids are made nullable so Contains can compare them with the nullable ScheduleId
            ' in the query. A Nothing list gives no rows.
            Dim ids = If(scheduleId, New List(Of Integer)).Select(Function(i) CType(i, Integer?)).ToList()
            Using db As New BrareVio
                ' Uses the same Rows and ToJson path as GetAllTaskManagerListByScheduleId.
                Return ToJson(Rows(db, Page(Filter(Tasks(db).Where(Function(r) ids.Contains(r.ScheduleId)), filterCondition, 0), pageIndex, pageSize, recordCount)))
            End Using
        End Function

        ''' <summary>The tasks of the entity's inspections of the product (productId 0: any), the user's own when userId is given.</summary>
        Public Function GetEntityTaskManagerList(ClientId As Integer, VerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As String Implements CH.ServiceContract.ITaskManager.GetEntityTaskManagerList
            ' The DataTable from the BO variant is passed to ToJson.
            Return ToJson(GetEntityTaskManagerListBO(ClientId, VerticalId, entityId, productId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount, userId))
        End Function

        Public Function GetEntityTaskManagerListBO(ClientId As Integer, VerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As DataTable Implements CH.ServiceContract.ITaskManager.GetEntityTaskManagerListBO
            Using db As New BrareVio
                ' A productId of 0 drops the product condition. Tasks with no schedule have a null
                ' EntityId and so never match.
                Dim q = Filter(Tasks(db).Where(Function(r) r.EntityId = entityId AndAlso (productId = 0 OrElse r.ProductId = productId)), filterCondition, userId)
                ' The anonymous rows from Rows are handed to BLDynamicList's ConvertToDatatable.
                Return New BLDynamicList().ConvertToDatatable(Rows(db, Page(q, pageIndex, pageSize, recordCount)))
            End Using
        End Function

        Public Function GetTaskDetailsById(Id As Long) As Global.TaskManager.TaskDetails Implements CH.ServiceContract.ITaskManager.GetTaskDetailsById
            Using db As New BrareVio
                ' Nothing when no entry has this ID.
                Dim row = db.TM_TaskDetails.SingleOrDefault(Function(d) d.ID = Id)
                Return If(row Is Nothing, Nothing, ToDetail(row))
            End Using
        End Function

        Public Function GetAllTaskDetails(Id As Integer) As List(Of Global.TaskManager.TaskDetails) Implements CH.ServiceContract.ITaskManager.GetAllTaskDetails
            Using db As New BrareVio
                ' ToList loads the rows first, so ToDetail runs on loaded rows and not inside the
                ' query. The entries come in ID order.
                Return db.TM_TaskDetails.Where(Function(d) d.ID_TM_Task = Id).OrderBy(Function(d) d.ID).ToList().Select(AddressOf ToDetail).ToList()
            End Using
        End Function

        Public Function GetProjectTaskDetailsById(ProjectID As Integer) As List(Of Global.TaskManager.ProjectTaskDetails) Implements CH.ServiceContract.ITaskManager.GetProjectTaskDetailsById
            Using db As New BrareVio
                ' Each task carries its status text, looked up by a subquery, and its number of
                ' entries (DetailsCount). Tasks with no project never match.
                Return (From r In Tasks(db) Where r.ProjectId = ProjectID Order By r.Task.ID
                        Select New Global.TaskManager.ProjectTaskDetails With {.TaskId = r.Task.ID, .TaskTitle = r.Task.TaskTitle, .ID_TM_Status = r.Task.ID_TM_Status,
                            .Status = db.TM_Status.Where(Function(s) CType(s.ID, Long?) = r.Task.ID_TM_Status).Select(Function(s) s.Description).FirstOrDefault(),
                            .DueDate = r.Task.DueDate, .ScheduleId = r.ScheduleId, .ScheduleCode = r.ScheduleCode, .Answer = r.Answer, .Question = r.Question,
                            .DetailsCount = r.Task.TM_TaskDetails.Count()}).ToList()
            End Using
        End Function
#End Region

#Region "Back office lists (BLDynamicList)"
        Public Function GetAllTaskManagerList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleId As Integer, filterCondition As String, StartDate As String, EndDate As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerList
            ' Differs from GetAllTaskManagerListBO only in passing True where that one passes
            ' False. GetAllTaskManagerLists passes f.MyInspections in the same place.
            Return ToJson(New BLDynamicList().GetTaskManagerListing(clientId, languageId, verticalId, userId, entityId, objectId, scheduleId, filterCondition, StartDate, EndDate, pageSize, pageIndex, sortingOrder, True, recordCount))
        End Function

        Public Function GetAllTaskManagerListBO(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleId As Integer, filterCondition As String, StartDate As String, EndDate As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerListBO
            ' The same listing with False in that flag position.
            Return ToJson(New BLDynamicList().GetTaskManagerListing(clientId, languageId, verticalId, userId, entityId, objectId, scheduleId, filterCondition, StartDate, EndDate, pageSize, pageIndex, sortingOrder, False, recordCount))
        End Function

        ''' <summary>The client portal's form: entity and object come as text (empty: all).</summary>
        Public Function GetAllTaskManagerListCP(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As String, objectId As String, scheduleId As Integer, filterCondition As String, StartDate As String, EndDate As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerListCP
            Dim entity, [object] As Long
            ' A text that fails to parse, such as "" or "abc", leaves 0, while "42" gives 42. The
            ' parsed numbers then go on as Longs.
            Long.TryParse(entityId, entity)
            Long.TryParse(objectId, [object])
            ' Goes through the BO variant, so the listing gets False in the flag position.
            Return GetAllTaskManagerListBO(clientId, languageId, verticalId, userId, entity, [object], scheduleId, filterCondition, StartDate, EndDate, pageSize, pageIndex, sortingOrder, recordCount)
        End Function

        Public Function GetAllTaskManagerLists(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleId As Integer, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer, taskFilters As PI.Business.BaseFilters) As String Implements CH.ServiceContract.ITaskManager.GetAllTaskManagerLists
            ' Nothing filters are replaced by empty ones, so their fields default.
            Dim f = If(taskFilters, New PI.Business.BaseFilters)
            ' A Sorting value set in the filters wins over sortingOrder; sortingOrder is used only
            ' when Sorting is Nothing.
            Return ToJson(New BLDynamicList().GetTaskManagerListing(clientId, languageId, verticalId, userId, entityId, objectId, scheduleId, f.CommonFilter, f.StartDate, f.EndDate, pageSize, pageIndex, If(f.Sorting, sortingOrder), f.MyInspections, recordCount, f.StatusType, f.TaskType))
        End Function

        Public Function GetAllOpenNCLists(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, checklistId As Long, objectId As Long, productId As Integer, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer, taskFilters As PI.Business.BaseFilters) As String Implements CH.ServiceContract.ITaskManager.GetAllOpenNCLists
            Dim f = If(taskFilters, New PI.Business.BaseFilters)
            ' Follows the same pattern as GetAllTaskManagerLists, over the open NC listing.
            Return ToJson(New BLDynamicList().GetAllOpenNCListing(clientId, languageId, verticalId, userId, checklistId, objectId, productId, f.CommonFilter, f.StartDate, f.EndDate, pageSize, pageIndex, If(f.Sorting, sortingOrder), f.MyInspections, recordCount, f.StatusType, f.TaskType))
        End Function

        ''' <summary>The task list (TASKLIST) of the project's schedules, with the filters' column filters.</summary>
        Public Function GetTaskListbyProjectId(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, pageSize As Integer, pageIndex As Integer, taskFilters As PI.Business.BaseFilters, ByRef recordCount As Integer) As String Implements CH.ServiceContract.ITaskManager.GetTaskListbyProjectId
            Dim f = If(taskFilters, New PI.Business.BaseFilters)
            ' Copies the caller's column filters into a new list, so adding the project filter
            ' does not change the caller's filters.
            Dim filters As New List(Of BLListFilterColumns)(If(f.FilterColumns, New List(Of BLListFilterColumns)))
            ' A formula filter with the SQL text "SC.ProjectId = " followed by the number, for
            ' example "SC.ProjectId = 12". projectId is a Long, so only digits (and a sign) reach
            ' that text.
            filters.Add(New BLListFilterColumns With {.DataType = "X", .ColumnName = "SC.ProjectId", .ColumnValue = "SC.ProjectId = " & projectId, .FilterCondition = PI.TranslationLayer.Functions.enmFilterConditions.FormulaSql})
            ' The sorting value is f.Sorting alone, since this method has no sortingOrder
            ' parameter.
            Dim ds = New BLDynamicList().GetDynamicListPagingData(clientId, languageId, verticalId, userId, "TASKLIST", f.CommonFilter, filters, f.Sorting, "", pageIndex, pageSize, recordCount)
            ' The first table of the result is serialised, or Nothing when no data set or table
            ' comes back.
            Return ToJson(If(ds IsNot Nothing AndAlso ds.Tables.Count > 0, ds.Tables(0), Nothing))
        End Function
#End Region

#Region "Deletes"
        ''' <summary>The tasks raised on the answer, with their entries.</summary>
        Public Function DeleteTaskManager(technicianId As Integer, checklistExecutionDetatisId As Long) As Boolean Implements CH.ServiceContract.ITaskManager.DeleteTaskManager
            Using db As New BrareVio
                ' Every task raised on the answer is deleted with its entries, and the answer's
                ' TaskCount goes down by one for each. False when the answer had no tasks.
                Return DeleteTasks(db, db.TM_Tasks.Where(Function(t) t.ID_PI_ChecklistExecutionDetails = checklistExecutionDetatisId).ToList())
            End Using
        End Function

        Public Function DeleteTaskById(taskId As Long) As Boolean Implements CH.ServiceContract.ITaskManager.DeleteTaskById
            Using db As New BrareVio
                ' A single task with its entries. False when no task has that ID.
                Return DeleteTasks(db, db.TM_Tasks.Where(Function(t) t.ID = taskId).ToList())
            End Using
        End Function

        ''' <summary>One entry of a task, by the entry's id.</summary>
        Public Function DeleteTaskDetailById(technicianId As Integer, taskId As Long) As Boolean Implements CH.ServiceContract.ITaskManager.DeleteTaskDetailById
            Using db As New BrareVio
                ' The parameter named taskId holds the entry's own ID here. The answer's TaskCount
                ' stays as it is.
                Dim rows = db.TM_TaskDetails.Where(Function(d) d.ID = taskId).ToList()
                db.TM_TaskDetails.DeleteAllOnSubmit(rows)
                db.SubmitChanges()
                ' True only when an entry was found and deleted.
                Return rows.Count > 0
            End Using
        End Function

        ''' <summary>All entries of the task taskId.</summary>
        Public Function DeleteTaskDetail(technicianId As Integer, taskId As Long) As Boolean Implements CH.ServiceContract.ITaskManager.DeleteTaskDetail
            Using db As New BrareVio
                ' Here taskId is the task's ID; the task row and its TaskCount stay unchanged.
                Dim rows = db.TM_TaskDetails.Where(Function(d) d.ID_TM_Task = taskId).ToList()
                db.TM_TaskDetails.DeleteAllOnSubmit(rows)
                db.SubmitChanges()
                Return rows.Count > 0
            End Using
        End Function

        Private Shared Function DeleteTasks(db As BrareVio, tasks As List(Of TM_Task)) As Boolean
            For Each t In tasks
                ' The entries are queued for deletion before their task, in the same submit.
                db.TM_TaskDetails.DeleteAllOnSubmit(t.TM_TaskDetails)
                ' Within one context the same detail object comes back for each task, so two tasks
                ' on one answer lower its count twice: 2 becomes 0.
                Dim detail = db.PI_ChecklistExecutionDetails.SingleOrDefault(Function(d) CType(d.ID, Long?) = t.ID_PI_ChecklistExecutionDetails)
                ' A count that is Nothing or 0 is left as it is, so it never goes below 0.
                If detail IsNot Nothing AndAlso detail.TaskCount.GetValueOrDefault() > 0 Then detail.TaskCount -= 1
            Next
            db.TM_Tasks.DeleteAllOnSubmit(tasks)
            ' One submit carries the entry deletions, the count changes and the task deletions
            ' together.
            db.SubmitChanges()
            Return tasks.Count > 0
        End Function
#End Region

#Region "Query and mapping"
        ''' <summary>A task with the schedule, project, entity, object and product of the answer it was raised on.</summary>
        Private Class TaskRow
            ''' <summary>
            ''' The stored task row; the fields below come from the answer it was raised on.
            ''' </summary>
            Public Property Task As TM_Task
            ''' <summary>
            ''' The fields are nullable because the joins in Tasks are outer joins, so a task with
            ''' no answer or execution gets Nothing in all of them.
            ''' </summary>
            Public Property ScheduleId As Integer?
            Public Property ScheduleCode As String
            Public Property ProjectId As Integer?
            Public Property EntityId As Long?
            Public Property ObjectId As Long?
            Public Property ProductId As Integer?
            Public Property Answer As String
            Public Property Question As String
        End Class

        Private Shared Function Tasks(db As BrareVio) As IQueryable(Of TaskRow)
            ' A left join of task to execution detail and of detail to execution, so every task
            ' appears once whether or not it was raised on an answer. Filters over ScheduleId,
            ' EntityId or ProjectId drop tasks that have none.
            Return From t In db.TM_Tasks
                   Group Join ed In db.PI_ChecklistExecutionDetails On t.ID_PI_ChecklistExecutionDetails Equals CType(ed.ID, Long?) Into eds = Group
                   From ed In eds.DefaultIfEmpty()
                   Group Join ce In db.PI_ChecklistExecutions On ed.ID_PI_ChecklistExecution Equals ce.ID Into ces = Group
                   From ce In ces.DefaultIfEmpty()
                   Select New TaskRow With {.Task = t, .ScheduleId = ce.AgendamentorId_DormeVelAgendamentor, .ScheduleCode = ce.DormeVelAgendamentor.Code,
                       .ProjectId = CType(ce.ProjectID_DormeVelProjectBasics, Integer?), .EntityId = ce.DormeVelProjectBasic.EntityId_PI_Entity,
                       .ObjectId = ce.DormeVelAgendamentor.DormeVelProjectObject.EstablishmentID, .ProductId = ce.DormeVelProjectBasic.PIServiceTypeID,
                       .Answer = ed.PI_ChecklistConfiguration.Description,
                       .Question = db.PI_ChecklistConfigurations.Where(Function(q) CType(q.ID, Long?) = ed.PI_ChecklistConfiguration.ParentId).Select(Function(q) q.Description).FirstOrDefault()}
        End Function

        ''' <summary>filterCondition: text in the title; userId: tasks the user owns or created.</summary>
        Private Shared Function Filter(q As IQueryable(Of TaskRow), filterCondition As String, userId As Long) As IQueryable(Of TaskRow)
            ' The text is trimmed and searched for anywhere in the title: " leak " finds "Roof
            ' leak found".
            If Not String.IsNullOrWhiteSpace(filterCondition) Then q = q.Where(Function(r) r.Task.TaskTitle.Contains(filterCondition.Trim()))
            ' With a userId above 0, a task is kept when it is the user's as internal owner or as
            ' creator.
            If userId > 0 Then q = q.Where(Function(r) r.Task.ID_User_Internal_Owner = userId OrElse r.Task.CreateUserId = userId)
            Return q
        End Function

        Private Shared Function Page(q As IQueryable(Of TaskRow), pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of TaskRow)
            ' The count is taken before paging, so it is the total number of matches and not the
            ' size of the page.
            recordCount = q.Count()
            ' The newest task (highest ID) comes first, whatever sortingOrder the caller passed.
            q = q.OrderByDescending(Function(r) r.Task.ID)
            ' With pageSize 10 and pageIndex 2, rows 21 to 30 are returned, and a recordCount of
            ' 45 tells the caller there are 5 pages. A pageSize of 0 or less returns every row,
            ' and a negative pageIndex counts as 0.
            If pageSize > 0 Then q = q.Skip(Math.Max(pageIndex, 0) * pageSize).Take(pageSize)
            Return q.ToList()
        End Function

        ''' <summary>A page of tasks as list rows, with their status text.</summary>
        Private Shared Function Rows(db As BrareVio, page As List(Of TaskRow)) As List(Of Object)
            ' The whole status table is loaded once per call and looked up in memory, instead of
            ' one query per row.
            Dim statuses = db.TM_Status.ToDictionary(Function(s) s.ID, Function(s) s.Description)
            ' Status is Nothing when the task has no status or its status ID is not in the table.
            ' The object's property names become the list's columns.
            Return page.Select(Function(r) CObj(New With {r.Task.ID, r.Task.TaskTitle, r.Task.ID_TM_Status,
                .Status = If(r.Task.ID_TM_Status.HasValue AndAlso statuses.ContainsKey(r.Task.ID_TM_Status.Value), statuses(r.Task.ID_TM_Status.Value), Nothing),
                r.Task.StatusType, r.Task.Priority, r.Task.Severity, r.Task.DueDate, r.Task.InspectionResult, r.Task.ID_PI_ChecklistExecutionDetails,
                r.Task.ID_User_Internal_Owner, r.Task.ID_User_External_Owner, r.Task.CreateUserId, r.Task.CreationDate,
                r.ScheduleId, r.ScheduleCode, r.ProjectId, r.EntityId, r.ObjectId, r.ProductId, r.Question, r.Answer})).ToList()
        End Function

        Private Shared Function ToFullTask(db As BrareVio, r As TaskRow) As PI.Entity.Task.Task
            Dim t = r.Task
            ' The Char? fields turn back into one-character strings or Nothing. AttributeValues is
            ' always an empty list.
            Return New PI.Entity.Task.Task With {.ID = t.ID, .TaskTitle = t.TaskTitle, .ID_TM_Status = t.ID_TM_Status, .InspectionResult = If(t.InspectionResult.HasValue, t.InspectionResult.Value.ToString(), Nothing),
                .ID_PI_ChecklistExecutionDetails = t.ID_PI_ChecklistExecutionDetails, .DueDate = t.DueDate, .ID_User_Internal_Owner = t.ID_User_Internal_Owner,
                .ID_User_External_Owner = t.ID_User_External_Owner, .CreateUserId = t.CreateUserId, .CreationDate = t.CreationDate, .ModifiedUserId = t.ModifiedUserId,
                .ModifiedDate = t.ModifiedDate, .Priority = If(t.Priority.HasValue, t.Priority.Value.ToString(), Nothing), .Severity = t.Severity,
                .isShowContactUsers = t.isShowContactUsers, .StatusType = t.StatusType,
                .StatusDescription = db.TM_Status.Where(Function(s) CType(s.ID, Long?) = t.ID_TM_Status).Select(Function(s) s.Description).FirstOrDefault(),
                .ScheduleId = r.ScheduleId, .EntityId = r.EntityId, .ObjectId = r.ObjectId, .AttributeValues = New List(Of CustomDictionary),
                .TaskDetails = db.TM_TaskDetails.Where(Function(d) d.ID_TM_Task = t.ID).OrderBy(Function(d) d.ID).ToList().Select(AddressOf ToDetail).ToList()}
        End Function

        Private Shared Function ToTask(t As TM_Task) As Global.TaskManager.Task
            ' A plain copy of the row, with no status text, entries or schedule data, for the
            ' lists and the save results.
            Return New Global.TaskManager.Task With {.ID = t.ID, .TaskTitle = t.TaskTitle, .ID_TM_Status = t.ID_TM_Status, .InspectionResult = If(t.InspectionResult.HasValue, t.InspectionResult.Value.ToString(), Nothing),
                .ID_PI_ChecklistExecutionDetails = t.ID_PI_ChecklistExecutionDetails, .DueDate = t.DueDate, .ID_User_Internal_Owner = t.ID_User_Internal_Owner,
                .ID_User_External_Owner = t.ID_User_External_Owner, .CreateUserId = t.CreateUserId, .CreationDate = t.CreationDate, .ModifiedUserId = t.ModifiedUserId,
                .ModifiedDate = t.ModifiedDate, .Priority = If(t.Priority.HasValue, t.Priority.Value.ToString(), Nothing), .Severity = t.Severity,
                .isShowContactUsers = t.isShowContactUsers, .StatusType = t.StatusType}
        End Function

        Private Shared Function ToDetail(d As TM_TaskDetail) As Global.TaskManager.TaskDetails
            ' A field-by-field copy of the entry row, including both creator and modifier pairs.
            Return New Global.TaskManager.TaskDetails With {.ID = d.ID, .ID_TM_Task = d.ID_TM_Task, .Description = d.Description, .ImageName = d.ImageName, .ImageID = d.ImageID,
                .CreateUserId_Internal = d.CreateUserId_Internal, .CreateUserId_External = d.CreateUserId_External, .CreationDate = d.CreationDate,
                .ModifiedUserId_Internal = d.ModifiedUserId_Internal, .ModifiedUserId_External = d.ModifiedUserId_External, .ModifiedDate = d.ModifiedDate}
        End Function
#End Region
    End Class
End Namespace
