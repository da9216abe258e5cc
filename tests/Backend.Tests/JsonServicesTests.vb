' The JSON services of App: the mobile app's V1 service (CH.ProInspectorJsonV1), the task manager
' (CH.TaskManagerService), customer feedback (CH.Feedback) and the integration service (CH.Transactions), over the
' business and data layers and the SQL Server stand-in.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

<Collection("Database")>
Public Class JsonServicesTests

    ''' <summary>The ids of a seeded inspection: client, inspector, entity, project, checklist, schedule.</summary>
    Private Class Seed
        ''' <summary>
        ''' Filled by NewSchedule from the ids of the rows it inserts. Code is the seed's unique
        ''' code, reused as the entity, product, project and schedule code, so a test can find its
        ''' own rows among those of earlier runs.
        ''' </summary>
        Public Client, Inspector, Entity, Project, Checklist, Schedule As Integer
        Public Code As String
    End Class

    ''' <summary>A client's project of one object with a schedule of a checklist, coded code, for an inspector.</summary>
    Private Function NewSchedule(code As String) As Seed
        ' Builds one chain of rows, each insert taking the ids of the one before. The chain runs
        ' client, inspector, entity type, entity, establishment, product, project, object,
        ' checklist, project service and schedule. Every lookup a service makes from the schedule
        ' therefore reaches a row, and every name is derived from code so parallel seeds don't
        ' clash.
        Dim s As New Seed With {.Code = code}
        ' The schedule below is inserted with status 4. That status row is added only when it is
        ' missing, because its id is fixed and the database outlives each test.
        If CInt(Scalar("SELECT COUNT(*) FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4")) = 0 Then
            Scalar("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) VALUES (4, 'Agendado')")
        End If
        s.Client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", "Client " & code)
        ' The inspector is active and a technician (IsTecnico 1) without RelgestAccess; @p0 fills
        ' both EmployeeName and UserName with "Insp" plus the code, which the V1 test matches as
        ' the Inspector.
        s.Inspector = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, UserName, EmailId, RelgestAccess, IsTecnico, IsActive) VALUES (@p0, @p0, @p1, 0, 1, 1)", "Insp" & code, code & "@example.org")
        ' A new entity type per seed. Its id is read back later by the Transactions test to give a
        ' new entity an existing type.
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        s.Entity = Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p1, '500100200', @p2, 0)", code, "Entity " & code, entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, DoorNo, PostalCode, Location, InvoiceAddress, IsDeleted) " &
                                   "VALUES (@p0, @p1, 'Rua Augusta', '12', '1100-053', 'Lisboa', 0, 0)", s.Entity, "Loja " & code)
        ' The product is shared by the project (PIServiceTypeID) and the checklist
        ' (PIServiceTypeId). The open NC list test filters on it.
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", code)
        s.Project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, ProjectCode, ClientId, EntityId_PI_Entity, PIServiceTypeID, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted, CreationDate) " &
                           "VALUES (@p0, @p0, @p1, @p2, @p3, 0, 0, 0, 0, GETDATE())", code, s.Client, s.Entity, product)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, @p1, @p2, 0, 0, 1, 0, 0, 0, 0, 0, 0)", s.Project, "Object " & code, establishment)
        ' The checklist's name is "Checklist " plus the code, which the feedback test expects back
        ' as the checklist name.
        s.Checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public, PIServiceTypeId) VALUES (@p0, 0, 0, 0, 0, @p1)", "Checklist " & code, product)
        Dim service = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", obj, s.Checklist)
        ' The schedule is dated today at 10:00. The export test depends on this: a range of today
        ' includes it, a range of yesterday does not.
        s.Schedule = Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ScheduleDate, TechnicoId, Is_AdHoc, RowNo, IsDeleted) " &
                            "VALUES (@p0, @p1, @p2, 4, @p3, @p4, @p5, 0, 1, 0)", obj, s.Project, service, code, Date.Today.AddHours(10), s.Inspector)
        Return s
    End Function

    ''' <summary>A question of the checklist with one answer; the answer's id.</summary>
    Private Function NewAnswer(s As Seed, question As String, answer As String) As Tuple(Of Long, Long)
        ' The question row has Type 'Q'. The answer row below has Type 'A' and ParentId set to the
        ' question's id, both on the seed's checklist.
        Dim q = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Description, Type, IsActive, IsMultiLineObservation, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) VALUES (@p0, @p1, 'Q', 1, 0, 0, 0, 0, 0)", s.Checklist, question)
        Dim a = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Description, ParentId, Type, IsActive, IsMultiLineObservation, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) VALUES (@p0, @p1, @p2, 'A', 1, 0, 0, 0, 0, 0)", s.Checklist, answer, q)
        ' Both ids are widened to Long because the feedback and task services take them as Long.
        ' Item1 is the question and Item2 the answer.
        Return Tuple.Create(CLng(q), CLng(a))
    End Function

    Private Shared Function Code(prefix As String) As String
        ' The prefix is followed by the first eight hex digits of a new GUID with no dashes, e.g.
        ' "V" and eight digits. This gives a short code that differs on every call.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub V1_GetInspections_AnswersAJsonPostWithThePageAndTheRecordCount()
        ' Two seeds, each with its own client and inspector. The request names only the first, so
        ' the second is the row the service must leave out.
        Dim s = NewSchedule(Code("V"))
        NewSchedule(Code("V"))
        ' Port 0 lets the OS choose a free port. Its number is read and the listener stopped so
        ' the host can bind that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim baseAddress As New Uri("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/")
        listener.Stop()
        ' The host is aborted in the Finally below, so it is shut even when an assertion throws.
        Dim host = CH.Program.OpenHost(GetType(CH.ProInspectorJsonV1), baseAddress)
        Try
            Dim req = CType(WebRequest.Create(New Uri(baseAddress, "CH/ProInspectorJsonV1.svc/GetInspections")), HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "application/json"
            ' The JSON body is concatenated by hand. The ids are written as bare numbers, and the
            ' page is the first of up to 20 rows.
            Dim body = Encoding.UTF8.GetBytes("{""clientId"":" & s.Client & ",""languageId"":1,""verticalId"":0,""userID"":" & s.Inspector & ",""inspectorID"":" & s.Inspector &
                                              ",""entityID"":0,""establishmentID"":0,""pageSize"":20,""pageIndex"":0,""recordCount"":0,""inspectionFilters"":{""CommonFilter"":""Entity""}}")
            Using st = req.GetRequestStream()
                st.Write(body, 0, body.Length)
            End Using
            Dim reply As String
            Using resp = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
                Assert.Equal(HttpStatusCode.OK, resp.StatusCode)
                reply = r.ReadToEnd()
            End Using
            ' The client's inspection of the inspector, and only it: its row (a JSON text in the result) and the count beside it.
            Assert.EndsWith(",""recordCount"":1}", reply)
            ' The rows come back as a JSON string nested in the reply, so their quotes arrive as
            ' \". Unescaping them lets the property text be matched as written.
            Dim rows = reply.Replace("\""", """")
            Assert.Contains("""InspectionCode"":""" & s.Code & """", rows)
            Assert.Contains("""Inspector"":""Insp" & s.Code & """", rows)
        Finally
            host.Abort()
        End Try
    End Sub

    <Fact>
    Public Sub Tasks_ATaskSavedWithAnEntryAndImage_IsReadBackOnItsSchedule()
        Dim s = NewSchedule(Code("T"))
        Dim answer = NewAnswer(s, "Extintor acessível?", "Não")
        ' The task hangs on this execution detail. Through it the service reaches the schedule,
        ' the entity and the answer's TaskCount.
        Dim detail = NewDetail(s, s.Schedule, answer.Item2)
        Dim service As New CH.TaskManagerService
        ' The base64 of the bytes 1, 2, 3, 4. The file read back below must hold exactly these
        ' bytes, proving the service decoded and wrote them.
        Dim image = Convert.ToBase64String({1, 2, 3, 4})
        Dim saved = service.SaveTaskManager(s.Inspector, New TaskManager.Task With {.TaskTitle = "Repor extintor", .ID_PI_ChecklistExecutionDetails = detail, .Priority = "H", .DueDate = Date.Today.AddDays(7)},
                                            New TaskManager.TaskDetails With {.Description = "Extintor em falta", .ImageName = "foto.jpg"}, image)
        Assert.True(saved.ID > 0)
        Assert.Equal(CLng(s.Inspector), saved.CreateUserId)

        Dim count As Integer
        ' "extintor" matches the title "Repor extintor". count is filled by reference with the
        ' number of matching tasks.
        Dim tasks = service.GetTaskListByScheduleId(s.Client, 1, 0, s.Schedule, 0, "extintor", 10, 0, count)
        Assert.Equal(1, count)
        Dim task = tasks.Single()
        Assert.Equal(saved.ID, task.ID)
        Assert.Equal("H", task.Priority)
        ' The entity id is not part of the saved task. It must come from the schedule's project.
        Assert.Equal(CLng(s.Entity), task.EntityId)
        Dim entry = task.TaskDetails.Single()
        Assert.Equal("Extintor em falta", entry.Description)
        ' ImageID joins the entry's id and the file name with an underscore, e.g. entry 57 with
        ' "foto.jpg" gives "57_foto.jpg". The file is then found under that name in the task
        ' manager images folder.
        Assert.Equal(entry.ID & "_foto.jpg", entry.ImageID)
        Assert.Equal(New Byte() {1, 2, 3, 4}, File.ReadAllBytes(IxteVex.BLFile.GetFilePath(entry.ImageID, IxteVex.BLFile.FileType.TaskManagerImages)))
        ' The answer counts its task, and no longer once the task is deleted.
        Assert.Equal(1, CInt(Scalar("SELECT TaskCount FROM PI_ChecklistExecutionDetails WHERE ID = @p0", detail)))
        Assert.True(service.DeleteTaskById(saved.ID))
        Assert.Equal(0, CInt(Scalar("SELECT TaskCount FROM PI_ChecklistExecutionDetails WHERE ID = @p0", detail)))
        ' With no search text nothing is narrowed, so an empty list shows the deleted task is
        ' gone, not merely filtered out.
        Assert.Empty(service.GetTaskListByScheduleId(s.Client, 1, 0, s.Schedule, 0, Nothing, 10, 0, count))
    End Sub

    <Fact>
    Public Sub Feedback_CreatedForAScheduleCode_TakesAnswersThroughItsLink()
        Dim s = NewSchedule(Code("F"))
        Dim answer = NewAnswer(s, "Como avalia o serviço?", "Bom")
        Dim service As New CH.Feedback
        Dim guid As String = Nothing, url As String = Nothing, checklistName As String = Nothing
        Dim checklistId As Integer
        ' An unknown schedule code gives False. The ByRef outputs are checked only after the call
        ' that succeeds.
        Assert.False(service.CreateFeedback("NOSUCH" & s.Code, s.Inspector, s.Client, guid, checklistId, checklistName, url))
        Assert.True(service.CreateFeedback(s.Code, s.Inspector, s.Client, guid, checklistId, checklistName, url))
        ' The checklist id and name are reached from the schedule code through its project
        ' service.
        Assert.Equal(s.Checklist, checklistId)
        Assert.Equal("Checklist " & s.Code, checklistName)
        Assert.EndsWith("Feedback?guid=" & guid, url)
        ' The same schedule keeps its link.
        Dim again As String = Nothing
        ' A second call for the same schedule fills a fresh variable with the same guid. The link
        ' is therefore kept, not regenerated.
        service.CreateFeedback(s.Code, s.Inspector, s.Client, again, checklistId, checklistName, url)
        Assert.Equal(guid, again)

        Dim id = service.SaveFeedback(guid, answer.Item1, answer.Item2, s.Inspector, checklistId, "Muito atencioso")
        Assert.True(id.HasValue AndAlso id.Value > 0)
        Assert.Null(service.SaveFeedback(System.Guid.NewGuid().ToString(), answer.Item1, answer.Item2, s.Inspector, checklistId, "x"))
        ' FeedbackDetails returns JSON text looked up by schedule code, so the checks are
        ' substring matches.
        Dim details = service.FeedbackDetails(s.Code)
        Assert.Contains("""AgendamentorGuid"":""" & guid & """", details)
        Assert.Contains("""Question"":""Como avalia o serviço?""", details)
        Assert.Contains("""Answer"":""Bom""", details)
        Assert.Contains("""FreeText"":""Muito atencioso""", details)
    End Sub

    <Fact>
    Public Sub TheFirstScheduleOfAnObject_IsSaved_Retimed_AndDeletedByTheTechnicianWhoBookedIt()
        Dim s = NewSchedule(Code("S"))
        Dim service As New CH.ProInspectorJson
        ' The schedule is read to learn its project object, then deleted so the schedule saved
        ' below is the object's first. The "-01" ending checked after the save depends on that.
        Dim first = service.GetSchedulebyId(s.Schedule, 0)
        Scalar("DELETE FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", s.Schedule)
        ' Status 1 and status information 8 are added with WHERE NOT EXISTS, so reruns on the same
        ' database don't duplicate them.
        Scalar("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT 1, 'Novo' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 1)")
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 8, 'Apagado' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 8)")
        Dim scheduleCode As String = Nothing
        ' scheduleCode is filled by reference with the code given to the new schedule.
        Dim id = service.SaveSchedule(0, 0, 0, New PI.Entity.Schedule With {.ProjectId = s.Project, .ProjectObjectId = first.ProjectObjectId, .ChecklistId = s.Checklist,
                                                                            .TechnicoId = s.Inspector, .ScheduleDate = Date.Today}, scheduleCode)
        Assert.EndsWith("-01", scheduleCode)
        ' A timing of 9:00 to 11:00 today is inserted by hand so UpdateScheduleTime has a row to
        ' move to 14:00 to 16:00.
        Scalar("INSERT INTO DormeVelAgendamentorTimings (AgendamentorId, ScheduleDate, StartTime, EndTime) VALUES (@p0, @p1, @p2, @p3)", id, Date.Today, Date.Today.AddHours(9), Date.Today.AddHours(11))
        Assert.True(service.UpdateScheduleTime(id, Date.Today.AddHours(14), Date.Today.AddHours(16), s.Inspector, s.Inspector))
        Assert.Equal("Inspection re-scheduled", Scalar("SELECT Action FROM PI_ObjectInspectionHistory WHERE AgendamentorId_DormeVelAgendamentor = @p0", id))
        Dim errorCode As String = Nothing
        ' The delete is asked by s.Inspector, the same technician passed as TechnicoId when the
        ' schedule was saved. errorCode is filled by reference.
        Assert.True(service.DeleteAgendamentorBasedOnCreatedId(id, s.Inspector, errorCode))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", id)))
    End Sub

    <Fact>
    Public Sub Feedback_GeneratedFromAPublicLink_IsANewScheduleOfItsChecklist()
        Dim s = NewSchedule(Code("G"))
        Dim service As New CH.Feedback
        Dim publicGuid As String = Nothing, privateGuid As String = Nothing, url As String = Nothing, checklistName As String = Nothing, token As String = Nothing, image As String = Nothing
        Dim checklistId As Integer
        service.CreateFeedback(s.Code, s.Inspector, s.Client, publicGuid, checklistId, checklistName, url)
        ' The schedule's project service id must differ from its checklist id (the two were taken for each other).
        Dim other = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) SELECT p.ProjectObjectId, p.ServiceId, 0, 0 FROM DormeVelAgendamentor a JOIN DormeVelProjectServices p ON p.ProjectServiceId = a.ProjectServiceId WHERE a.AgendamentorId = @p0", s.Schedule)
        If other <> s.Checklist Then Scalar("UPDATE DormeVelAgendamentor SET ProjectServiceId = @p1 WHERE AgendamentorId = @p0", s.Schedule, other)
        ' From the public link GenerateFeedback makes a new schedule, returned by its guid in
        ' privateGuid. That schedule's ParentAgendamentorId must point back to the seed's
        ' schedule.
        service.GenerateFeedback(publicGuid, s.Inspector, privateGuid, checklistId, token, checklistName, image)
        Assert.Equal(s.Checklist, checklistId)
        Assert.Equal(s.Schedule, CInt(Scalar("SELECT ParentAgendamentorId FROM DormeVelAgendamentor WHERE AgendamentorGuid = @p0", privateGuid)))
    End Sub

    <Fact>
    Public Sub Transactions_ReadsTheClientsScheduleAndSavesAnEntityItReadsBack()
        Dim s = NewSchedule(Code("R"))
        Dim service As New CH.Transactions
        ' The schedule is read with its own client. The same id with another client (+1) gives
        ' Nothing.
        Dim schedule = service.GetScheduleDetailsById(s.Schedule, s.Client)
        Assert.Equal(s.Code, schedule.Code)
        Assert.Equal(s.Checklist, schedule.ChecklistId)
        Assert.Equal(s.Inspector, schedule.TechnicoId)
        Assert.Null(service.GetScheduleDetailsById(s.Schedule, s.Client + 1))

        ' An outside system's new customer goes through the inspection save and reads back under its id.
        Dim typeId = service.GetEntityDetailsById(s.Entity).EntityTypeId
        ' On failure saved.Message becomes the assertion's message, showing why the save was
        ' refused.
        Dim saved = service.SaveEntity(s.Inspector, s.Client, 0, 1, New PI.Entity.Transactions.Entity With {.Name = "Nova " & s.Code, .NIF = "501964843", .EntityTypeId = typeId, .Location = "Porto"})
        Assert.True(saved.IsSuccess, saved.Message)
        Dim entity = service.GetEntityDetailsById(saved.ID)
        Assert.Equal("Nova " & s.Code, entity.Name)
        Assert.Equal("501964843", entity.NIF)
        Assert.Equal("Porto", entity.Location)
    End Sub

    <Fact>
    Public Sub Transactions_InvoiceDataWithoutADate_IsStoredWithoutOne()
        Dim number = Code("V")
        ' InvoiceDate is Nothing. The check below requires a NULL column, so no default date may
        ' be stored in its place.
        Dim response = New CH.Transactions().UpdateInvoiceData(New List(Of IxteVex.InvoiceData) From {
            New IxteVex.InvoiceData With {.ERP_Invoice_Number = number, .ProInspectorInvoiceId = 1, .InvoiceDate = Nothing, .GrossAmount = 10, .TaxAmount = 2, .TaxableAmount = 8}})

        Assert.True(response.Status, response.Message)
        Assert.Equal(DBNull.Value, Scalar("SELECT InvoiceDate FROM PI_Erp_InvoiceData WHERE ERP_Invoice_Number = @p0", number))
    End Sub

    ''' <summary>An execution of the checklist on the schedule with one detail, the answer; the detail's id.</summary>
    Private Function NewDetail(s As Seed, schedule As Integer, answer As Long) As Integer
        ' INSERT ... SELECT copies the project service, project and schedule ids from the
        ' schedule's row. Only the checklist is passed in.
        Dim execution = Insert("INSERT INTO PI_ChecklistExecution (ProjectServiceID_DormeVelProjectServices, ProjectID_DormeVelProjectBasics, ServiceTypeID_DormeVelMastServiceType, AgendamentorId_DormeVelAgendamentor, IsArchive) " &
                               "SELECT ProjectServiceId, ProjectId, @p1, AgendamentorId, 0 FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule, s.Checklist)
        ' The detail copies its checklist, project and project service ids from the execution and
        ' points at the answer's configuration row.
        Return Insert("INSERT INTO PI_ChecklistExecutionDetails (ServiceTypeID_DormeVelMastServiceType, ProjectID_DormeVelProjectBasics, ProjectServiceID_DormeVelProjectServices, ID_PI_ChecklistConfiguration, ID_PI_ChecklistExecution) " &
                      "SELECT ServiceTypeID_DormeVelMastServiceType, ProjectID_DormeVelProjectBasics, ProjectServiceID_DormeVelProjectServices, @p1, ID FROM PI_ChecklistExecution WHERE ID = @p0", execution, answer)
    End Function

    ''' <summary>A task raised on an answer of the schedule (its execution and detail made here), saved as the app saves it.</summary>
    Private Function NewTask(s As Seed, schedule As Integer, answer As Long, title As String, status As Integer, statusType As String) As Long
        Dim detail = NewDetail(s, schedule, answer)
        ' Saved through SaveTask with a status id and status type. This differs from
        ' SaveTaskManager, which the first task test uses with an entry and image.
        Return New CH.TaskManagerService().SaveTask(s.Inspector, New TaskManager.Task With {.TaskTitle = title, .ID_PI_ChecklistExecutionDetails = detail, .ID_TM_Status = status, .StatusType = statusType}).ID
    End Function

    ''' <summary>A project's two schedules, the seed's inspector's and another's, with a task each (open, closed); a back-office user, who inspects nothing.</summary>
    Private Function TwoTasks(s As Seed, ByRef openStatus As Integer) As Integer
        Dim other = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, UserName, EmailId, RelgestAccess, IsTecnico, IsActive) VALUES (@p0, @p0, @p1, 0, 1, 1)", "Other" & s.Code, "o" & s.Code & "@example.org")
        ' A copy of the seed's schedule (same object, project, service and date) with code
        ' "<code>-2" and RowNo 2, booked for the other inspector.
        Dim second = Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ScheduleDate, TechnicoId, Is_AdHoc, RowNo, IsDeleted) " &
                            "SELECT ProjectObjectId, ProjectId, ProjectServiceId, 4, @p1, ScheduleDate, @p2, 0, 2, 0 FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", s.Schedule, s.Code & "-2", other)
        Dim answer = NewAnswer(s, "Extintor acessível?", "Não").Item2
        ' The open status id is handed back by reference so tests can filter on it and reuse it.
        openStatus = Insert("INSERT INTO TM_Status (Description) VALUES ('Aberta')")
        NewTask(s, s.Schedule, answer, "Own " & s.Code, openStatus, "O")
        ' The other inspector's task gets a second, closed status with status type "C".
        NewTask(s, second, answer, "Other " & s.Code, Insert("INSERT INTO TM_Status (Description) VALUES ('Fechada')"), "C")
        ' The back-office user has RelgestAccess 1 and IsTecnico 0. The returned id is the user
        ' the list tests ask as.
        Return Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, UserName, EmailId, RelgestAccess, IsTecnico, IsActive) VALUES (@p0, @p0, @p1, 1, 0, 1)", "Office" & s.Code, "b" & s.Code & "@example.org")
    End Function

    <Fact>
    Public Sub TaskList_TheTechniciansOwnTasks_TheBackOfficesAll_AProjectsTasks_NarrowedByStatusAndDate()
        Dim s = NewSchedule(Code("L"))
        Dim open As Integer
        Dim office = TwoTasks(s, open)
        Dim service As New CH.TaskManagerService
        Dim count As Integer
        ' the app's list (MyInspection = 1): the tasks of the technician's own schedules
        Dim own = service.GetAllTaskManagerList(s.Client, 1, 0, s.Inspector, 0, 0, 0, Nothing, Nothing, Nothing, 10, 0, "", count)
        Assert.Equal(1, count)
        Assert.Contains("Own " & s.Code, own)
        Assert.DoesNotContain("Other " & s.Code, own)
        ' the back office, who inspects nothing (MyInspection = 0): both
        Dim all = service.GetAllTaskManagerListBO(s.Client, 1, 0, office, 0, 0, 0, Nothing, Nothing, Nothing, 10, 0, "", count)
        Assert.Equal(2, count)
        Assert.Contains("Other " & s.Code, all)
        ' Listed by project, both tasks count; only count is checked.
        service.GetTaskListbyProjectId(s.Client, 1, 0, office, s.Project, 10, 0, Nothing, count)
        Assert.Equal(2, count)
        ' StatusType carries the open status id as text, which only the own task has.
        Dim byStatus = service.GetAllTaskManagerLists(s.Client, 1, 0, office, 0, 0, 0, 10, 0, "", count, New PI.Business.BaseFilters With {.StatusType = CStr(open)})
        Assert.Equal(1, count)
        Assert.Contains("Own " & s.Code, byStatus)
        ' Both tasks were saved during this test, so a range ending yesterday must count none.
        service.GetAllTaskManagerLists(s.Client, 1, 0, office, 0, 0, 0, 10, 0, "", count, New PI.Business.BaseFilters With {.StartDate = Date.Today.AddDays(-9).ToString("yyyy-MM-dd"), .EndDate = Date.Today.AddDays(-1).ToString("yyyy-MM-dd")})
        Assert.Equal(0, count)
    End Sub

    <Fact>
    Public Sub OpenNCList_TheProductsTasks_NarrowedByStatusType()
        Dim s = NewSchedule(Code("N"))
        Dim open As Integer
        Dim office = TwoTasks(s, open)
        ' The product id the seed gave both the project and its checklist.
        Dim product = CLng(Scalar("SELECT PIServiceTypeID FROM DormeVelProjectBasics WHERE ProjectId = @p0", s.Project))
        Dim service As New CH.TaskManagerService
        Dim count As Integer
        service.GetAllOpenNCLists(s.Client, 1, 0, office, s.Checklist, 0, CInt(product), 10, 0, "", count, Nothing)
        Assert.Equal(2, count)
        ' StatusType is a quoted literal here ("'O'"), unlike the status id given to the task list
        ' filter. It matches the own task, saved with type "O".
        Dim opened = service.GetAllOpenNCLists(s.Client, 1, 0, office, 0, 0, CInt(product), 10, 0, "", count, New PI.Business.BaseFilters With {.StatusType = "'O'"})
        Assert.Equal(1, count)
        Assert.Contains("Own " & s.Code, opened)
        ' The product id plus one is not the seed's product, so none of its tasks remain.
        service.GetAllOpenNCLists(s.Client, 1, 0, office, 0, 0, CInt(product) + 1, 10, 0, "", count, Nothing)
        Assert.Equal(0, count)
    End Sub

    <Fact>
    Public Sub ListExportToPdf_GivesTheHeadersAndTheEntitysSchedulesInTheRange()
        Dim s = NewSchedule(Code("X"))
        Dim other = NewSchedule(Code("X"))
        ' The second seed's project moves to the first seed's client. The client filter alone
        ' would now include it, so only the entity filter keeps it out.
        Scalar("UPDATE DormeVelProjectBasics SET ClientId = @p0 WHERE ProjectId = @p1", s.Client, other.Project)
        Dim service As New CH.ProInspectorJsonV1
        Dim today = Date.Today.ToString("yyyy-MM-dd")
        ' The entity id is passed as text, with today as both the start and end date.
        Dim report = service.GetGenericReportExportToPDFFO(s.Client, 1, 0, 0, 0, CStr(s.Entity), 0, today, today)
        Assert.Contains("ProjectCode", report)
        Assert.Contains(s.Code, report)
        Assert.DoesNotContain(other.Code, report)
        ' a range without its schedule: the headers, no rows
        Dim before = Date.Today.AddDays(-1).ToString("yyyy-MM-dd")
        report = service.GetGenericReportExportToPDFFO(s.Client, 1, 0, 0, 0, CStr(s.Entity), 0, before, before)
        Assert.Contains("ProjectCode", report)
        Assert.DoesNotContain(s.Code, report)
    End Sub

    ' A text filter value with an apostrophe (a name such as D'Almeida) finds its rows.
    <Fact>
    Public Sub TaskList_AColumnFilterWithAnApostrophe_FindsItsTask()
        Dim s = NewSchedule(Code("Q"))
        Dim open As Integer
        Dim office = TwoTasks(s, open)
        Dim answer = NewAnswer(s, "Porta corta-fogo fechada?", "Não").Item2
        ' A third task, on the seed's own schedule with the open status. It is the only one of the
        ' project's three whose title holds the apostrophe.
        NewTask(s, s.Schedule, answer, "Cliente D'Almeida " & s.Code, open, "O")
        Dim service As New CH.TaskManagerService
        Dim count As Integer
        Dim filter As New IxteVex.BLListFilterColumns With {.DataType = "T", .ColumnName = "TM.TaskTitle", .ColumnValue = "D'Almeida",
                                                            .FilterCondition = PI.TranslationLayer.Functions.enmFilterConditions.Contains}
        ' A count of 1 shows the value with the apostrophe matched just that task, neither all
        ' three tasks of the project nor none.
        Dim found = service.GetTaskListbyProjectId(s.Client, 1, 0, office, s.Project, 10, 0,
                                                   New PI.Business.BaseFilters With {.FilterColumns = New List(Of IxteVex.BLListFilterColumns) From {filter}}, count)
        Assert.Equal(1, count)
        Assert.Contains("Almeida " & s.Code, found)
    End Sub

    <Fact>
    Public Sub Transactions_InvoiceDataWithoutAGrossAmount_DoesNotStopTheRowsAfterIt()
        Dim schedules = {NewSchedule(Code("G")).Schedule, NewSchedule(Code("G")).Schedule}
        ' An ERP invoice transaction type, sign -1, coded Q3 like the charges below.
        Dim typeId = Insert("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId) VALUES ('Q3', 'Fatura ERP', -1, 1)")
        Dim employee = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Conta corrente', 'contacorrente@localhost', 0, 1)")
        ' For each schedule, a document header with posting status 'F' and a charge of 40 tied to
        ' the same schedule. charges holds the charge ids in schedule order.
        Dim charges = schedules.Select(Function(schedule)
                                           Insert("INSERT INTO PI_DocumentHeader (AgendamentorId_DormeVelAgendamentor, InspectionCode, Removed, CreatedUserId, CreatedDate, PrintCount, IsCreditInvoice, PostingStatus) " &
                                                  "VALUES (@p0, @p1, 0, 1, GETDATE(), 0, 0, 'F')", schedule, Code("H"))
                                           Return Insert("INSERT INTO PI_Transaction (ID_PI_TransactionType, EmployeeId_ch_tblemployeebasics, Description, AccountSign, Code, TransactionValue, PaidValue, DocumentNumber, AgendamentorId_DormeVelAgendamentor) " &
                                                         "VALUES (@p0, @p1, 'Inspecao', -1, 'Q3', 40, 0, @p2, @p3)", typeId, employee, Code("D"), schedule)
                                       End Function).ToArray()

        ' The first row has no gross amount; the pass that applies them runs after the reply.
        Dim response = New CH.Transactions().UpdateInvoiceData(New List(Of IxteVex.InvoiceData) From {
            New IxteVex.InvoiceData With {.ERP_Invoice_Number = Code("V"), .ProInspectorInvoiceId = schedules(0), .TaxAmount = 2, .TaxableAmount = 8},
            New IxteVex.InvoiceData With {.ERP_Invoice_Number = Code("V"), .ProInspectorInvoiceId = schedules(1), .GrossAmount = 49.2D, .TaxAmount = 9.2D, .TaxableAmount = 40}})
        Assert.True(response.Status, response.Message)
        ' Polls up to 40 times at 250 ms (about ten seconds) for the second charge to leave 40,
        ' since the update runs after the reply.
        For i = 1 To 40
            If CDec(Scalar("SELECT TransactionValue FROM PI_Transaction WHERE ID = @p0", charges(1))) <> 40D Then Exit For
            Threading.Thread.Sleep(250)
        Next

        ' The second charge takes its gross amount, 49.2. The first, which had none, keeps 40.
        Assert.Equal(49.2D, CDec(Scalar("SELECT TransactionValue FROM PI_Transaction WHERE ID = @p0", charges(1))))
        Assert.Equal(40D, CDec(Scalar("SELECT TransactionValue FROM PI_Transaction WHERE ID = @p0", charges(0))))
    End Sub

    <Fact>
    Public Sub GetDocumentDetails_OnePage_ReturnsTheCountOfAllMatchingDocuments()
        Dim name = Code("Doc")
        For i = 1 To 3
            ' Three documents named name1, name2 and name3, all with public access.
            Scalar("INSERT INTO PI_Documents (ID, Name, Description, FileName, PublicAccess, CreationDate) VALUES (@p0, @p1, 'Manual', 'manual.pdf', 1, GETDATE())", Guid.NewGuid(), name & i)
        Next
        Dim count As Long
        ' The filter text is an expression over the name that matches the three documents, with a
        ' page of two asked for. count is filled by reference.
        Dim page = New CH.ProInspectorJson().GetDocumentDetails(0, "dbName.StartsWith(""" & name & """)", 0, 2, "", count)
        Assert.Equal(2, page.Count)
        ' The count is of all matching documents, 3, not of the two on the page.
        Assert.Equal(3L, count)
    End Sub

End Class
