' The inspection app's SOAP service (CH.ChecklistBasicBinding, /CH/ChecklistBasicBinding.svc) over the
' business layer and the SQL Server stand-in: login (a SOAP call over HTTP, as App.exe serves it), lookups, schedules,
' answering and completing a checklist, photos and signatures, results and statistics, certificates, payments.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports IxteVex
Imports Xunit

''' <summary>
''' Exercises the checklist SOAP service class end to end against a shared database. Each test seeds
''' its own rows through the Insert and Scalar helpers, then calls service operations. Most calls go
''' directly to the service instance; the login also goes as a SOAP message posted to a host opened
''' on a free local port. The test then checks the returned values and the rows or files the call
''' leaves behind. NewTechnician and NewSchedule build the common fixture, and NewSchedule hands
''' back the other row ids through its ByRef dictionary. Code gives each run fresh names, so rows
''' left by earlier runs never match the assertions.
''' </summary>
<Collection("Database")>
Public Class ChecklistBasicBindingServiceTests
    ''' <summary>
    ''' xUnit creates a new class instance for each Fact, so every test gets its own service object
    ''' and no state carries between tests through this field.
    ''' </summary>
    Private ReadOnly service As New CH.ChecklistBasicBinding()

    ''' <summary>
    ''' A fresh 9-character value, "B" plus the first 8 hex digits of a new GUID, e.g. "B3f9a0c12".
    ''' It serves as names, codes, references and user names, so each test's queries match only its
    ''' own rows.
    ''' </summary>
    Private Shared Function Code() As String
        Return "B" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Inserts an active technician with MaximumCarga 8 and returns the id that Insert gives back.
    ''' userName Nothing falls back to a fresh Code, which also becomes the employee name. An
    ''' accessLevel of 0 becomes NULL through NULLIF, so the employee is linked to a group only when
    ''' a non-zero id is passed.
    ''' </summary>
    Private Function NewTechnician(Optional userName As String = Nothing, Optional accessLevel As Integer = 0) As Integer
        Return Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, UserName, EmailId, RelGestAccess, IsTecnico, IsActive, MaximumCarga, AccessLevelId) VALUES (@p0, @p0, 'tecnico@localhost', 0, 1, 1, 8, NULLIF(@p1, 0))",
                      If(userName, Code()), accessLevel)
    End Function

    ''' <summary>
    ''' A schedule (price 40) for the technician of a checklist with one mandatory question (answers Sim, positive, and
    ''' Nao, negative and critical) on an object of an entity's establishment.
    ''' </summary>
    Private Function NewSchedule(technicianId As Integer, ByRef ids As Dictionary(Of String, Integer)) As Integer
        Dim c = Code()
        ' ids is ByRef and gets a new dictionary on every call, so a caller reusing its variable
        ' for a second schedule loses the first schedule's ids.
        ids = New Dictionary(Of String, Integer)
        ' Two answer types, positive (Type 1) for Sim and negative (Type 0) for Nao. They are what
        ' GetInspectionInfo reports as PositiveAnswer and what the statistics count as positive or
        ' negative results.
        Dim positive = Insert("INSERT INTO PI_TblMastTypes (Description, Type) VALUES ('Positivo', 1)")
        Dim negative = Insert("INSERT INTO PI_TblMastTypes (Description, Type) VALUES ('Negativo', 0)")
        ids("checklist") = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES (@p0, 0, 0, 0, 0)", "Checklist " & c)
        ' ParentId -1 places the question at the root of the checklist tree. IsMandatory 1 is what
        ' makes CompleteInspection list it as blocking until it has an answer.
        ids("question") = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Type, Description, ParentId, IsActive, IsMultiLineObservation, IsMandatory, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) " &
                                 "VALUES (@p0, 'Q', 'Extintor carregado?', -1, 1, 0, 1, 0, 0, 0, 0)", ids("checklist"))
        ' Both answers hang under the question through ParentId @p1. Only Nao below sets
        ' Is_Critical, so answering Nao yields one critical question in GetInspectionResult.
        ids("yes") = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Type, Description, ParentId, IsActive, IsMultiLineObservation, TypeID_PI_TblMastTypes, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) " &
                            "VALUES (@p0, 'A', 'Sim', @p1, 1, 0, @p2, 0, 0, 0, 0)", ids("checklist"), ids("question"), positive)
        ids("no") = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Type, Description, ParentId, IsActive, IsMultiLineObservation, TypeID_PI_TblMastTypes, Is_Critical, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) " &
                           "VALUES (@p0, 'A', 'Nao', @p1, 1, 0, @p2, 1, 0, 0, 0, 0)", ids("checklist"), ids("question"), negative)
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        ids("entity") = Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p1, '500100200', @p2, 0)", c, "Entity " & c, entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, PostalCode, Location, InvoiceAddress, IsDeleted) VALUES (@p0, @p1, 'Rua 1', '4000-001', 'Porto', 0, 0)", ids("entity"), "Object " & c)
        ' Status 4 has a fixed id and is inserted only when missing, so repeated runs against the
        ' same database never duplicate it; the schedule row at the end refers to it.
        Insert("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT 4, 'Agendado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4)")
        ' Every value of the StatusInformation enum gets a row whose ID is the enum's number and
        ' whose Description is its name. Each is inserted only when missing, so the service finds
        ' whichever status it sets.
        For Each status In [Enum].GetValues(GetType(BLStatusInformation.StatusInformation))
            Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT @p0, @p1 WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = @p0)", CInt(status), status.ToString())
        Next
        ids("project") = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, 0, 0, 0, 0)", "Project " & c)
        ' The object carries the establishment, and through it the entity, so
        ' GetEntitiesForTechnician can reach the entity from the technician's schedule. RowNo is 1
        ' and all counters start at 0.
        ids("object") = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, Code, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                               "VALUES (@p0, @p1, @p2, 0, 0, 1, @p3, 0, 0, 0, 0, 0, 0)", ids("project"), "Object " & c, establishment, c)
        ' The project service ties the checklist to the object. Its id is what
        ' InsertAgendamentorNew hands back in place of the checklist id, and what
        ' GetScheduleByScheduleID reports as dbProjectServiceId.
        ids("projectService") = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", ids("object"), ids("checklist"))
        ' A schedule for today in status 4 at price 40, not ad hoc. Code and ReferenceNumber both
        ' hold "REF-" plus the code, e.g. "REF-B3f9a0c12", which the reference searches below cut
        ' back with Substring(4).
        Return Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ReferenceNumber, ScheduleDate, TechnicoId, Price, Is_AdHoc, RowNo, IsDeleted) " &
                      "VALUES (@p0, @p1, @p2, 4, @p3, @p3, @p4, @p5, 40, 0, 1, 0)", ids("object"), ids("project"), ids("projectService"), "REF-" & c, Date.Today, technicianId)
    End Function

    ''' <summary>Calls an operation as SOAP over HTTP on the service as App.exe's start opens it (on a free port).</summary>
    Private Shared Function SoapCall(operation As String, arguments As String) As XDocument
        ' A listener bound to port 0 gets a free port from the operating system. The port is read
        ' and the listener stopped, so the service host can open on that port.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim baseAddress As New Uri("http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port & "/")
        l.Stop()
        ' A new host is opened for each call and aborted in Finally, whether the request succeeds
        ' or throws, so no host stays open after the call.
        Dim host = CH.Program.OpenHost(GetType(CH.ChecklistBasicBinding), baseAddress)
        Try
            Dim req = CType(WebRequest.Create(New Uri(baseAddress, "CH/ChecklistBasicBinding.svc")), HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "text/xml; charset=utf-8"
            ' The SOAPAction header names the operation of the IChecklistBasicBinding contract,
            ' and the body wraps the arguments in an element of the same name. Both must agree for
            ' the host to dispatch the call.
            req.Headers("SOAPAction") = """http://tempuri.org/IChecklistBasicBinding/" & operation & """"
            Dim bytes = Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><" & operation & " xmlns=""http://tempuri.org/"">" &
                                               arguments & "</" & operation & "></s:Body></s:Envelope>")
            Using s = req.GetRequestStream()
                s.Write(bytes, 0, bytes.Length)
            End Using
            ' GetResponse throws a WebException on error statuses, so the status assertion is
            ' reached only for successful replies; the whole reply is parsed and returned.
            Using resp = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
                Assert.Equal(HttpStatusCode.OK, resp.StatusCode)
                Return XDocument.Parse(r.ReadToEnd())
            End Using
        Finally
            host.Abort()
        End Try
    End Function

    ''' <summary>
    ''' Matches by local name only, ignoring namespaces, so elements of the reply can be reached
    ''' without knowing their namespaces. The search is depth first, and First throws when no
    ''' element has the name.
    ''' </summary>
    Private Shared Function Member(parent As XElement, name As String) As XElement
        Return parent.Descendants().First(Function(e) e.Name.LocalName = name)
    End Function

    <Fact>
    Public Sub Login_OverSoap_GivesTheEmployeeAndItsIPadAccessLevel()
        Dim userName = Code()
        ' A new access-level group; NewTechnician links the employee to it through AccessLevelId.
        Dim group = Insert("INSERT INTO DormeVelAccessLevel (Description) VALUES ('iPad')")
        Dim employee = NewTechnician(userName, group)
        ' Stores the password as Encrypt.cryptData makes it from "Secret1", the employee id and
        ' the user name. The SOAP login below must accept the plain "Secret1" against that stored
        ' value.
        Scalar("UPDATE DormeVelEmployeeBasics SET Password = @p0 WHERE EmployeeId = @p1", Encrypt.cryptData("Secret1", employee.ToString(), userName, ""), employee)
        ' The UI row's ID is not generated, so it is derived from the group id, e.g. group 3 gives
        ' screen 30. Distinct groups therefore get distinct screens.
        Dim screen = CLng(group) * 10
        ' An IPAD2 screen named Inspections. Its access row gives the group view and add rights
        ' but not edit or delete.
        Scalar("INSERT INTO WELMERIA_UI (ID, UI_Name, DisplayName, UI_Type, OrderNo, IsActive) VALUES (@p0, 'Inspections', 'Inspections', 'IPAD2', 1, 1)", screen)
        Insert("INSERT INTO SHLOK_UI_AccessLevels (ID_WELMERIA_UI, GroupID_DormeVelAccessLevel, PermissionView, PermissionAdd, PermissionEdit, PermissionDelete) VALUES (@p0, @p1, 1, 1, 0, 0)", screen, group)

        ' The reply's response element holds both the operation result and the ByRef AccessLevel
        ' as child elements, which Member finds by name. enterpriseId is sent as 0.
        Dim response = Member(SoapCall("GetValidEmployeeDetailAccessLevel", "<uname>" & userName & "</uname><password>Secret1</password><enterpriseId>0</enterpriseId>").Root, "GetValidEmployeeDetailAccessLevelResponse")
        Assert.Equal(employee.ToString(), Member(Member(response, "GetValidEmployeeDetailAccessLevelResult"), "dbEmployeeId").Value)
        Dim accessLevel = Member(response, "AccessLevel")
        Assert.Equal("Inspections", Member(accessLevel, "dbUI_Name").Value)
        ' Booleans come back in the XML as lowercase "true".
        Assert.Equal("true", Member(accessLevel, "dbPermissionAdd").Value)

        ' A wrong password is checked by a direct call: no employee comes back, and the ByRef
        ' access level stays Nothing.
        Dim wrong As BL_SHLOK_UI_AccessLevels = Nothing
        Assert.Null(service.GetValidEmployeeDetailAccessLevel(userName, "Secret2", 0, wrong))
        Assert.Null(wrong)
    End Sub

    ' Signing up with a user name that is taken fails and creates no second employee.
    <Fact>
    Public Sub Signup_WithATakenUserName_FailsAsADuplicate()
        Dim userName = Code()
        NewTechnician(userName)
        Dim messageKey As String = Nothing
        Assert.False(service.Signup(userName, "novo@localhost", Code(), messageKey))
        Assert.Equal("UserName Duplicate", messageKey)
        ' Counting the rows with this user name shows the failed signup inserted none.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM DormeVelEmployeeBasics WHERE UserName = @p0", userName)))
    End Sub

    <Fact>
    Public Sub Lookups_ListTheProjectsChecklists_TheirTechnicians_AndTheTechniciansEntities()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        NewSchedule(technician, ids)
        ' The employee-service link with IsDefault 1 is what makes the technician appear in the
        ' checklist's technicians lookup.
        Insert("INSERT INTO DormeVelEmployeeServices (EmployeeId, ServiceId, IsDefault) VALUES (@p0, @p1, 1)", technician, ids("checklist"))

        ' The project has a single project service, so its checklist lookup holds exactly the
        ' fixture's checklist. Ids are compared as Long, the lookup's ID type.
        Dim checklists = service.GetCheckListLookup(ids("project"))
        Assert.Equal({CLng(ids("checklist"))}, checklists.Select(Function(l) l.ID))
        Assert.StartsWith("Checklist ", checklists(0).Description)
        Assert.Equal({CLng(technician)}, service.GetTechniciansLookup(ids("checklist")).Select(Function(l) l.ID))
        Assert.Equal({CLng(ids("entity"))}, service.GetEntitiesForTechnician(technician).Select(Function(l) l.ID))
    End Sub

    ' A deactivated checklist is found by its id, whatever its name.
    <Fact>
    Public Sub DeActiveCheckList_GivesTheInactiveChecklistOfTheId()
        Dim name = "Checklist " & Code()
        ' Active 0 makes the checklist inactive. The fresh name lets the assertion check that the
        ' row for this id is the one returned.
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public, Active) VALUES (@p0, 0, 0, 0, 0, 0)", name)
        Dim inactive = service.GetDeActiveCheckList(checklist)
        Assert.Equal(name, inactive.Description)
        Assert.Equal(CLng(checklist), inactive.Value)
    End Sub

    <Fact>
    Public Sub Schedules_AreAddedForAChecklist_AndFoundByReferenceAndFilter()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim existing = NewSchedule(technician, ids)

        Dim message As String = Nothing
        ' Passed ByRef: it goes in as the checklist id and comes back as the id of the project
        ' service the new schedule uses.
        Dim checklistThenService As Integer = ids("checklist")
        ' The date goes as text in the current culture's format; the return is the new schedule's
        ' id, and message is set to "Added".
        Dim added = service.InsertAgendamentorNew(message, ids("project"), ids("object"), checklistThenService, Date.Today.ToString(), "NEW-1", technician)
        Assert.True(added > 0)
        Assert.Equal("Added", message)
        Assert.Equal(ids("projectService"), checklistThenService)
        Dim schedule = service.GetScheduleByScheduleID(added)
        Assert.Equal("NEW-1", schedule.dbReferenceNumber)
        Assert.Equal(ids("projectService"), schedule.dbProjectServiceId.Value)

        ' The technician's schedules by part of the reference, in any case.
        Dim reference = CStr(Scalar("SELECT ReferenceNumber FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", existing))
        ' Substring(4) drops "REF-", and ToLower changes the code's case, e.g. "REF-B3f9a0c12" is
        ' searched as "b3f9a0c12". The match is therefore on part of the reference, regardless of
        ' case.
        Dim found = service.GetAgendamentorFilterList(ids("project"), 0, reference.Substring(4).ToLower(), ids("checklist"), Date.Today.ToString(), technician, True)
        Assert.Equal({existing}, found.Select(Function(s) s.dbAgendamentorId))
        ' With no text, no checklist and tomorrow's date, none of the technician's schedules
        ' match, as all of them are dated today.
        Assert.Empty(service.GetAgendamentorFilterList(ids("project"), 0, "", 0, Date.Today.AddDays(1).ToString(), technician, True))
        ' The Inspector filter over today alone returns only the technician's fixture schedule,
        ' not the one added above.
        Assert.Equal({existing}, service.GetAgendamentorByScheduleFilter(technician, BLAgendamentor.ScheduleFilter.Inspector, Date.Today, Date.Today).Select(Function(s) s.dbAgendamentorId))
    End Sub

    <Fact>
    Public Sub Execution_CompletesOnlyOnceTheMandatoryQuestionIsAnswered()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(technician, ids)

        Dim message As String = Nothing
        ' Before any answer, the mandatory question comes back as blocking with Type "MQ", and
        ' message gets the key msg_QuestionsNotAnswered.
        Dim blocking = service.CompleteInspection(schedule, message)
        Assert.Equal({CLng(ids("question"))}, blocking.Select(Function(q) q.ID))
        Assert.Equal("MQ", blocking(0).Type)
        Assert.Equal("msg_QuestionsNotAnswered", message)

        Dim errorCode As Long
        ' Answering Sim with the observation "Tudo bem" creates the execution. A positive detail
        ' id and errorCode 0 show the save was accepted.
        Dim detail = service.SaveExecution(schedule, technician, ids("yes"), 0, "Tudo bem", 0, "", 0, errorCode)
        Assert.True(detail > 0)
        Assert.Equal(0L, errorCode)
        Dim answer = service.GetInspectionInfo(schedule, ids("question"))
        Assert.Equal("Sim", answer.Answer)
        Assert.True(answer.PositiveAnswer)

        ' message is reset so that the second call is checked only through its returned list.
        message = Nothing
        Assert.Empty(service.CompleteInspection(schedule, message))
        ' Once nothing blocks, completing sets the execution's EndDate, which reads back as a Date
        ' rather than DBNull.
        Assert.IsType(Of Date)(Scalar("SELECT EndDate FROM PI_ChecklistExecution WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule))
    End Sub

    <Fact>
    Public Sub PhotosAndSignatures_AreStoredAsRowsAndFiles()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(technician, ids)
        ' Before any answer the schedule has no execution, so the signature upload fails.
        Assert.False(service.UploadSignature(schedule, {1, 2, 3}))

        Dim errorCode As Long
        ' Saving the Nao answer creates the execution and returns the detail id that the photo is
        ' attached to.
        Dim detail = service.SaveExecution(schedule, technician, ids("no"), 0, "", 0, "", 0, errorCode)
        Dim photo = service.InsertChecklistImages_Ipad(detail, "foto.jpg", "Extintor vazio", {7, 8, 9}, "-8.6", "41.1")
        ' The photo's file name joins its returned id and the given name, e.g. id 12 gives
        ' "12_foto.jpg", in the ExecutionImages folder that BLFile.GetFilePath resolves. The file
        ' must hold exactly the uploaded bytes.
        Assert.Equal({7, 8, 9}, File.ReadAllBytes(BLFile.GetFilePath(photo & "_foto.jpg", BLFile.FileType.ExecutionImages)))
        Assert.Equal("Extintor vazio", service.GetImageData(detail).Single().dbObservationText)

        ' The signature file and its stored name join the kind CUS with the execution id, e.g.
        ' execution 57 gives "CUS_57.png".
        Assert.True(service.UploadSignatureImage(schedule, {4, 5}, "CUS"))
        Dim execution = CLng(Scalar("SELECT ID FROM PI_ChecklistExecution WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule))
        Assert.Equal("CUS_" & execution & ".png", CStr(Scalar("SELECT SignFileName FROM PI_CED_Signatures WHERE ID_PI_ChecklistExecution = @p0", execution)))
        Assert.Equal({4, 5}, File.ReadAllBytes(BLFile.GetFilePath("CUS_" & execution & ".png", BLFile.FileType.Signature)))
    End Sub

    <Fact>
    Public Sub Results_CountTheNegativeCriticalAnswers_AndTheStatisticsTheAnswersAndPhotos()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(technician, ids)
        Dim errorCode As Long
        Dim detail = service.SaveExecution(schedule, technician, ids("no"), 0, "", 0, "", 0, errorCode)
        ' One photo is attached, so the statistics count one.
        service.InsertChecklistImages_Ipad(detail, "foto.jpg", "", {1}, "", "")

        Dim questions, critical, nonCritical As Integer
        Dim price As Decimal
        Dim observation As String = Nothing, systemResult As String = Nothing
        Dim criticalQuestions As List(Of String) = Nothing, nonCriticalQuestions As List(Of String) = Nothing
        ' Every result comes back through the ByRef parameters.
        service.GetInspectionResult(schedule, questions, critical, nonCritical, price, observation, systemResult, criticalQuestions, nonCriticalQuestions)
        Assert.Equal(1, questions)
        ' The only question got Nao, which is negative and critical. It therefore counts as one
        ' critical and no non-critical question, and its text is listed.
        Assert.Equal(1, critical)
        Assert.Equal(0, nonCritical)
        Assert.Equal({"Extintor carregado?"}, criticalQuestions)
        ' The price is the schedule's 40.
        Assert.Equal(40D, price)

        Dim statistics = service.GetInspectionStatistics(schedule)
        Assert.StartsWith("Checklist ", statistics.ChecklistName)
        Assert.Equal(1, statistics.CurrentInspectionStatistics.NegativeResultsCount)
        Assert.Equal(0, statistics.CurrentInspectionStatistics.PositiveResultsCount)
        Assert.Equal(1, statistics.CurrentInspectionStatistics.TotalPhotosCount)
        Assert.Equal(CStr(Scalar("SELECT EmployeeName FROM DormeVelEmployeeBasics WHERE EmployeeId = @p0", technician)), statistics.CurrentInspectionStatistics.Technician)
        ' The fixture creates one schedule per object, so there are no previous inspections.
        Assert.Equal(0, statistics.TotalPreviousInspections)
    End Sub

    <Fact>
    Public Sub AdHocImages_DeletingAnImageOrItsRunDeletesTheFiles()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(NewTechnician(), ids)
        ' A status row for the ad hoc run.
        Dim status = Insert("INSERT INTO PI_AdHocStatus (Description) VALUES ('Aberto')")
        Dim run = service.Insert_AdHocExecution(New BLAdHocExecution With {.dbAgendamentorId_DormeVelAgendamentor = schedule, .dbCreatedUserId = 1, .dbStatusID = status})
        Dim first = service.InsertAdHocExecutionImages(run, 1, {1, 2})
        ' Ad hoc image files are named by image id and run id, e.g. image 8 of run 3 gives
        ' "8_3.png". The second image's path is kept to check it after the run is deleted.
        Dim second = BLFile.GetFilePath(service.InsertAdHocExecutionImages(run, 1, {3}) & "_" & run & ".png", BLFile.FileType.ExecutionImages)
        ' Deleting the first image also removes its file.
        Assert.True(service.DeleteAdHocExecutionImage(first))
        Assert.False(File.Exists(BLFile.GetFilePath(first & "_" & run & ".png", BLFile.FileType.ExecutionImages)))
        ' Deleting the run removes the files of the images still under it.
        Assert.True(service.DeleteAdHocExecution(run))
        Assert.False(File.Exists(second))
    End Sub

    <Fact>
    Public Sub Certificates_ASignedApprovalNeedsTheApproversSignature()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(technician, ids)
        ' The schedule has no execution or certificate yet, so printing reports
        ' msg_CertificateNotFound.
        Assert.Equal("msg_CertificateNotFound", service.CertificatePrintOrEmailByJobProcess(technician, 0, {schedule.ToString()}, False, False))

        Dim errorCode As Long
        service.SaveExecution(schedule, technician, ids("yes"), 0, "", 0, "", 0, errorCode)
        Dim execution = CLng(Scalar("SELECT ID FROM PI_ChecklistExecution WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule))
        ' An active certificate for the execution, with no approver set.
        Insert("INSERT INTO PI_Certificates (ID_PI_ChecklistExecution, DocNumber, VersionNumber, IsActive, CreatedUserId, CreatedDate) VALUES (@p0, 'CERT-1', '1', 1, 1, GETDATE())", execution)

        Dim messageKey As String = Nothing
        Dim certificates As New List(Of BLCertificateGeneration) From {New BLCertificateGeneration With {.dbChecklistExecutionID = execution}}
        ' The technician has no signature row, so the signed approval fails with
        ' msg_SignatureNotFound, and the certificate's approver stays NULL.
        Assert.False(service.CertificateSignatureApprovedBatch(technician, certificates, True, messageKey))
        Assert.Equal("msg_SignatureNotFound", messageKey)
        Assert.IsType(Of DBNull)(Scalar("SELECT EmployeeId_DormeVelEmployeeBasics_Approved FROM PI_Certificates WHERE ID_PI_ChecklistExecution = @p0", execution))
    End Sub

    Private Function NewProduct() As Integer
        ' A product with unit price 12.345 and VAT 23 in group INS; Code gives its product code.
        Return Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup, UnitPrice, Vat) VALUES (@p0, 'Produto', 'INS', 12.345, 23)", Code())
    End Function

    <Fact>
    Public Sub GetAllPIServiceTypes_GivesThePriceWithVat()
        Dim product = NewProduct()
        ' The price with VAT is the unit price times (1 + VAT/100): 12.345 × 1.23 = 15.18435,
        ' compared exactly as a Decimal.
        Assert.Equal(15.18435D, service.GetAllPIServiceTypes(0).Single(Function(p) p.dbPIServiceTypeId = product).dbUnitPriceWithVat.Value)
    End Sub

    <Fact>
    Public Sub SendCertificateEmail_QueuesTheMailOfTheActiveCertificate()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(technician, ids)
        ' The project gets a new client and a new product in one update; both are created inline.
        Scalar("UPDATE DormeVelProjectBasics SET ClientId = @p0, PIServiceTypeID = @p1 WHERE ProjectId = @p2", Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", Code()), NewProduct(), ids("project"))
        Dim errorCode As Long
        service.SaveExecution(schedule, technician, ids("yes"), 0, "", 0, "", 0, errorCode)
        Dim execution = CLng(Scalar("SELECT ID FROM PI_ChecklistExecution WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule))
        ' An active certificate with a file; its DocNumber CERT-2 is what the mail text must
        ' carry.
        Insert("INSERT INTO PI_Certificates (ID_PI_ChecklistExecution, DocNumber, VersionNumber, IsActive, CreatedUserId, CreatedDate, CertificateFile) VALUES (@p0, 'CERT-2', '1', 1, 1, GETDATE(), 'cert2.pdf')", execution)
        Dim mailType = Insert("INSERT INTO PI_MailType (Description, EmailTemplateCode, IsStatic) VALUES ('Certificado', 'CERT', 0)")
        ' The pt-PT template of the CERT mail type holds the $CertificateNumber$ token.
        Insert("INSERT INTO PI_EmailTemplates (LanguageCode, Description, MAIL_MESSAGE, MAIL_SUBJECT, ID_PI_MailType) VALUES ('pt-PT', 'Certificado', 'Certificado $CertificateNumber$', 'Certificado', @p0)", mailType)
        Dim mailTo = Code() & "@example.com"

        Assert.True(service.SendCertificateEmail(New List(Of BLCertificateGeneration) From {New BLCertificateGeneration With {.dbChecklistExecutionID = execution, .dbToEmailId = mailTo}}))
        ' The queued mail, found by its fresh recipient, has the token replaced by the
        ' certificate's DocNumber.
        Assert.Equal("Certificado CERT-2", Scalar("SELECT MAIL_MESSAGE FROM tblMail WHERE MAIL_TO = @p0", mailTo))
    End Sub

    <Fact>
    Public Sub CreateProject_TakesTheNextNumberOfTheClientsProjectScheme()
        Dim c = Code()
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", c)
        Dim country = Insert("INSERT INTO DormeVelMastCountry (Description) VALUES ('Portugal')")
        Insert("INSERT INTO DormeVelClientAddress (ClientId, IsMainAddress, Address, CodigpoPostal, CountryId) VALUES (@p0, 1, 'Rua 1', '4000-001', @p1)", client, country)
        ' Synchronization status 2 is inserted only when missing.
        Scalar("INSERT INTO DormeVelProjectSynchronizationStatus (SynchronizationStatusId, Description) SELECT 2, 'Committed' WHERE NOT EXISTS (SELECT 1 FROM DormeVelProjectSynchronizationStatus WHERE SynchronizationStatusId = 2)")
        ' A PROJECT numbering scheme for the client, valid from yesterday to tomorrow, so today
        ' falls within it.
        Dim scheme = Insert("INSERT INTO DocNoManager (DocumentType, ClientID_DormeVelClientBasic, ValidFrom, ValidTo, IsAutoRenewal, IsActive) VALUES ('PROJECT', @p0, @p1, @p2, 0, 1)", client, Date.Today.AddDays(-1), Date.Today.AddDays(1))
        ' Two parts ordered by SortOrder: a fixed text made of the code and a dash, then the
        ' running number with StartNo 100.
        Scalar("INSERT INTO DocNoManagerDetails (Id_DocNoManagerMaster, ValueType, Value, StartNo, RunningNumber, SortOrder) VALUES (@p0, 'S', @p1, 0, 0, 1), (@p0, 'D', 'RunningNumber', 100, 0, 2)", scheme, c & "-")
        Dim product = NewProduct()
        ' Each call takes the next number. The first project gets the code plus "-0101", the
        ' second "-0102", so numbering counts up from StartNo 100 and shows four digits.
        For Each number In {"0101", "0102"}
            Dim message As String = Nothing
            Dim project = service.CreateProject("Projeto", client, 1, 0, product, message)
            Assert.Equal(c & "-" & number, Scalar("SELECT ProjectName FROM DormeVelProjectBasics WHERE ProjectId = @p0", project))
        Next
    End Sub

    <Fact>
    Public Sub Payments_DeletingAPaymentReopensTheDocumentItPaid()
        Dim technician = NewTechnician()
        ' Both transaction types are inserted only when missing.
        For Each typeCode In {"IP", "PG"}
            Insert("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId) SELECT @p0, 'Tipo', -1, 1 WHERE NOT EXISTS (SELECT 1 FROM PI_TransactionType WHERE Code = @p0)", typeCode)
        Next
        ' MIN gives a single id even if more than one row has the code IP.
        Dim typeId = CInt(Scalar("SELECT MIN(ID) FROM PI_TransactionType WHERE Code = 'IP'"))
        Dim document = Code()
        ' A charge of 100, fully paid, with a fresh document number.
        Dim charge = Insert("INSERT INTO PI_Transaction (ID_PI_TransactionType, EmployeeId_ch_tblemployeebasics, Description, AccountSign, Code, TransactionValue, PaidValue, DocumentNumber) VALUES (@p0, @p1, 'Inspecao', -1, 'IP', 100, 100, @p2)", typeId, technician, document)
        Dim payment = Insert("INSERT INTO PI_Transaction (ID_PI_TransactionType, EmployeeId_ch_tblemployeebasics, Description, AccountSign, Code, TransactionValue, PaidValue, DocumentNumber) VALUES (@p0, @p1, 'Pagamento', 1, 'PG', 100, 100, 'RC 1')", typeId, technician)
        ' The detail records that the payment paid 100 of the charge.
        Insert("INSERT INTO PI_TransactionDetails (ID_PI_Transaction, ID_PI_Transaction_Parent, PaidValue) VALUES (@p0, @p1, 100)", payment, charge)

        Assert.Equal(100D, service.GetInspectorPayment(payment).dbTransactionValue)
        Dim messageKey As String = Nothing
        ' Deleting the payment sets the charge's PaidValue back to 0 and removes the payment row.
        ' The message key contains the reopened document's number.
        Assert.True(service.DeleteInspectorPayment(payment, messageKey))
        Assert.Contains(document, messageKey)
        Assert.Equal(0D, CDec(Scalar("SELECT PaidValue FROM PI_Transaction WHERE ID = @p0", charge)))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM PI_Transaction WHERE ID = @p0", payment)))
    End Sub

    ' A schedule's address is its object's address.
    <Fact>
    Public Sub ScheduleByScheduleID_CarriesTheAddressOfItsObject()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim schedule = NewSchedule(NewTechnician(), ids)
        ' The address is set on the object only, so an address in the schedule's result can come
        ' only from there.
        Scalar("UPDATE DormeVelProjectObjects SET Address = 'Rua do Carmo 7' WHERE ProjectObjectId = @p0", ids("object"))
        Scalar("UPDATE DormeVelAgendamentor SET ServiceCompletionDate = @p1 WHERE AgendamentorId = @p0", schedule, Date.Today)
        Assert.Equal("Rua do Carmo 7", service.GetScheduleByScheduleID(schedule).dbAddress)
    End Sub

    ' An ad hoc schedule without a reference number doesn't stop the search by reference.
    <Fact>
    Public Sub AdHocSchedules_AreFoundByReference_WhenAnotherHasNone()
        Dim technician = NewTechnician()
        Dim ids As Dictionary(Of String, Integer) = Nothing
        Dim withReference = NewSchedule(technician, ids)
        ' Both schedules belong to the same technician; ids is replaced by the second call.
        Dim withoutReference = NewSchedule(technician, ids)
        Scalar("UPDATE DormeVelAgendamentor SET Is_AdHoc = 1 WHERE AgendamentorId IN (@p0, @p1)", withReference, withoutReference)
        ' Both schedules are ad hoc, but only one keeps its reference; the other's becomes NULL.
        Scalar("UPDATE DormeVelAgendamentor SET ReferenceNumber = NULL WHERE AgendamentorId = @p0", withoutReference)
        Dim reference = CStr(Scalar("SELECT ReferenceNumber FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", withReference))
        ' The full reference in lowercase finds only the schedule that has it.
        Assert.Equal({withReference}, service.GeAdHocSchedules(reference.ToLower(), technician).Select(Function(s) s.dbAgendamentorId))
    End Sub

End Class
