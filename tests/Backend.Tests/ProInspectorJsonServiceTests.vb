' The mobile app's JSON service (CH.ProInspectorJson, /CH/ProInspectorJson.svc), the operations of
' ProInspectorJson.vb, over the business layer and the SQL Server stand-in: login and passwords, the technician's
' schedule lists, answers through a JSON POST as App.exe serves it, completing, publishing and invoicing an inspection, mails,
' settings and lookups, notifications.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports IxteVex
Imports Xunit

''' <summary>
''' Tests the mobile app's JSON service from end to end: each test seeds rows with direct SQL, calls
''' a service operation either in process or over HTTP, and checks both the reply and the rows the
''' call leaves behind. NewTechnician and NewSchedule build the shared fixture chain. That chain
''' runs from technician, checklist, entity, establishment and project through to a scheduled
''' inspection, and it gives back the ids later steps need. Send opens the real service host on a
''' free loopback port for each request and returns the HTTP status and body. Every test sits in the
''' xUnit "Database" collection, so the tests run one at a time against one shared database. They
''' therefore seed with unique codes and insert shared lookup rows only when missing.
''' </summary>
<Collection("Database")>
Public Class ProInspectorJsonServiceTests
    ''' <summary>
    ''' One service instance serves all in-process calls of a test; xUnit builds a fresh test class
    ''' instance, and so a fresh service, for every Fact.
    ''' </summary>
    Private ReadOnly service As New CH.ProInspectorJson()

    ''' <summary>
    ''' Gives a 9-character code, "J" plus the first 8 hex digits of a new GUID, so names, user
    ''' names and subjects seeded by different tests do not collide in the shared database.
    ''' </summary>
    Private Shared Function Code() As String
        Return "J" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Seeds an active technician row, using the same value for both EmployeeName and UserName. The
    ''' given userName is used so a login test can sign in with it; with no name, a fresh code is
    ''' used. The value Insert returns is used as the employee id.
    ''' </summary>
    Private Function NewTechnician(Optional userName As String = Nothing) As Integer
        Return Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, UserName, EmailId, RelGestAccess, IsTecnico, IsActive, MaximumCarga) VALUES (@p0, @p0, 'tecnico@localhost', 0, 1, 1, 0)", If(userName, Code()))
    End Function

    ''' <summary>A checklist with one question (answers Sim, positive, and Nao, negative and critical) and a schedule of it for the technician on scheduleDate.</summary>
    Private Function NewSchedule(technicianId As Integer, scheduleDate As Date?, ByRef yes As Long, ByRef no As Long) As Integer
        ' One code c tags every row of this fixture (checklist name, entity, object, project,
        ' product), so lookups and assertions can find exactly these rows.
        Dim c = Code()
        ' Fresh answer-type rows: type 1 is the positive kind and type 0 the negative kind that
        ' the two answers below point at.
        Dim positive = Insert("INSERT INTO PI_TblMastTypes (Description, Type) VALUES ('Positivo', 1)")
        Dim negative = Insert("INSERT INTO PI_TblMastTypes (Description, Type) VALUES ('Negativo', 0)")
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES (@p0, 0, 0, 0, 0)", c)
        ' The question's ParentId of -1 places it at the top of the checklist;
        ' QuestionAnswers_PageAChecklistWhoseQuestionsSitAtTheRoot later sets it to NULL instead.
        Dim question = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Type, Description, ParentId, IsActive, IsMultiLineObservation, IsMandatory, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) " &
                              "VALUES (@p0, 'Q', 'Extintor carregado?', -1, 1, 0, 1, 0, 0, 0, 0)", checklist)
        ' ByRef yes and no take the two answer ids, which callers pass as
        ' ID_PI_ChecklistConfiguration to SaveExecution. SortOrder 1 and 2 fix the order in which
        ' the answers are listed, Sim first and then Nao.
        yes = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Type, Description, ParentId, IsActive, IsMultiLineObservation, TypeID_PI_TblMastTypes, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation, SortOrder) " &
                     "VALUES (@p0, 'A', 'Sim', @p1, 1, 0, @p2, 0, 0, 0, 0, 1)", checklist, question, positive)
        ' Only this answer has Is_Critical = 1, so saving it makes GetInspectionResult count one
        ' critical question.
        no = Insert("INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Type, Description, ParentId, IsActive, IsMultiLineObservation, TypeID_PI_TblMastTypes, Is_Critical, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation, SortOrder) " &
                    "VALUES (@p0, 'A', 'Nao', @p1, 1, 0, @p2, 1, 0, 0, 0, 0, 2)", checklist, question, negative)
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p1, '500100200', @p2, 0)", c, "Entity " & c, entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, PostalCode, Location, EMail, InvoiceAddress, IsDeleted) VALUES (@p0, @p1, 'Rua 1', '4000-001', 'Porto', 'cliente@localhost', 0, 0)", entity, "Object " & c)
        ' Status 4 is inserted only if missing, because every schedule created below refers to it
        ' and the table is shared across tests and runs.
        Insert("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT 4, 'Agendado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4)")
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", "Client " & c)
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'G3')", c)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, ClientId, PIServiceTypeID, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, @p1, @p2, 0, 0, 0, 0)", "Project " & c, client, product)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, @p1, @p2, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, "Object " & c, establishment)
        Dim projectService = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", obj, checklist)
        ' Price 40 is the value that later shows up as the inspection price and the charge. When
        ' scheduleDate is Nothing, the SQL text uses NULL in place of @p4. Date.Today is still
        ' passed in that slot, so the positional parameters keep @p5 bound to the technician id.
        Return Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ReferenceNumber, ScheduleDate, TechnicoId, Price, Is_AdHoc, RowNo, IsDeleted) " &
                      "VALUES (@p0, @p1, @p2, 4, @p3, @p3, " & If(scheduleDate.HasValue, "@p4", "NULL") & ", @p5, 40, 0, 1, 0)", obj, project, projectService, c, If(scheduleDate, Date.Today), technicianId)
    End Function

    ''' <summary>Sends a request to the service as App.exe's start opens it on a free port; answers the status and body.</summary>
    Private Shared Function Send(method As String, path As String, json As String) As Tuple(Of HttpStatusCode, String)
        ' Binding to port 0 lets the operating system choose a free port. The listener is stopped
        ' again straight away, so the port can be handed to the service host.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim baseAddress As New Uri("http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port & "/")
        l.Stop()
        ' Opens the host the way the program does, on the chosen base address, so routing, the
        ' JSON format and the .svc path match what real clients reach.
        Dim host = CH.Program.OpenHost(GetType(CH.ProInspectorJson), baseAddress)
        Try
            Dim req = CType(WebRequest.Create(New Uri(baseAddress, "CH/ProInspectorJson.svc/" & path)), HttpWebRequest)
            req.Method = method
            ' A null json means a GET-style call with no body. Otherwise the body goes out as
            ' UTF-8 and is labelled application/json, which the JSON endpoint needs in order to
            ' read the request.
            If json IsNot Nothing Then
                req.ContentType = "application/json"
                Dim bytes = Encoding.UTF8.GetBytes(json)
                Using s = req.GetRequestStream()
                    s.Write(bytes, 0, bytes.Length)
                End Using
            End If
            Try
                Using resp = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
                    Return Tuple.Create(resp.StatusCode, r.ReadToEnd())
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                Using resp = CType(ex.Response, HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
                    Return Tuple.Create(resp.StatusCode, r.ReadToEnd())
                End Using
            End Try
        Finally
            ' Abort rather than Close stops the host at once after each request, and it runs in
            ' Finally so a failed request never leaves the port held open.
            host.Abort()
        End Try
    End Function

    <Fact>
    Public Sub Login_ChecksThePassword_GivesAToken_AndAnAdministratorsPasswordMustBeChanged()
        Dim userName = Code()
        Dim userId = NewTechnician(userName)
        ' GeneratePassword sets the given password and returns it. The last argument, False here,
        ' marks a password that is not set by an administrator, so no change is forced yet.
        Assert.Equal("Secret1", service.GeneratePassword(userId, 0, 0, "Secret1", 0, False))
        Assert.False(service.IsForceChangedPassword(userId))

        Dim user = service.ValidateLoginToken(userName, "Secret1", 2)
        Assert.True(user.IsValid)
        Assert.Equal(userId, user.UserId)
        Assert.False(String.IsNullOrEmpty(user.Token))
        ' The plain ValidateLogin checks the password but issues no token; only ValidateLoginToken
        ' does.
        Assert.Null(service.ValidateLogin(userName, "Secret1").Token)
        ' A wrong password fails with error code "-10001".
        Assert.Equal("-10001", service.ValidateLogin(userName, "wrong").ErrorCode)

        ' An administrator's new password: the old one no longer opens, the token changes, a change is forced.
        service.GeneratePassword(userId, 0, 0, "Secret2", 0, True)
        ' After an administrator sets a new password, the old one is refused.
        Assert.False(service.ValidateLogin(userName, "Secret1").IsValid)
        ' A second login with the new password also has IsForceChangePassword set, and it is given
        ' a new token that differs from the first.
        Dim again = service.ValidateLoginToken(userName, "Secret2")
        Assert.True(again.IsForceChangePassword)
        Assert.NotEqual(user.Token, again.Token)
        Assert.True(service.IsForceChangedPassword(userId))
    End Sub

    <Fact>
    Public Sub ScheduledLists_PageTheTechniciansOpenInspections_AndTheUnscheduledOnes()
        Dim technician = NewTechnician()
        Dim yes, no As Long
        Dim today = NewSchedule(technician, Date.Today, yes, no)
        Dim closed = NewSchedule(technician, Date.Today, yes, no)
        Dim unscheduled = NewSchedule(technician, Nothing, yes, no)
        ' Closing the second schedule removes it from the open list but keeps it in the list that
        ' includes closed schedules.
        Scalar("UPDATE DormeVelAgendamentor SET ClosedDate = GETDATE() WHERE AgendamentorId = @p0", closed)

        Dim count As Integer
        ' The status argument of 0 gives only open schedules in the date range. Of the three
        ' seeded schedules, only today is open and dated, so count comes back as 1.
        Dim open = service.GetScheduledProjectsWithPagingOnStatus(technician, "", Date.Today, Date.Today, 0, 10, count, "", 0, 0, 0, 0, 0)
        Assert.Equal({today}, open.Select(Function(a) a.ScheduleID))
        Assert.Equal(1, count)
        ' With status 1, the closed schedule is counted as well: today plus closed gives 2. The
        ' unscheduled one still has no date, so it is not in the range.
        service.GetScheduledProjectsWithPagingOnStatus(technician, "", Date.Today, Date.Today, 0, 10, count, "", 1, 0, 0, 0, 0)
        Assert.Equal(2, count)

        ' The unscheduled list is the one whose schedule date is NULL. The date bounds are passed
        ' as Date.MinValue because that list does not filter on them.
        Assert.Equal({unscheduled}, service.GetUnScheduledProjectsWithPaging(technician, "", Date.MinValue, Date.MinValue, 0, 10, count, "").Select(Function(a) a.ScheduleID))
        Assert.Equal(1, count)
    End Sub

    <Fact>
    Public Sub Execution_SavesAnAnswerThroughAJsonPost_WithTheExecutionInTheReply()
        Dim yes, no As Long
        Dim schedule = NewSchedule(NewTechnician(), Date.Today, yes, no)

        ' The request sends ErrorCode 5 and checklistExecutionId 0. The reply below must show both
        ' replaced by the service, which proves that ByRef parameters travel back in the JSON
        ' body.
        Dim r = Send("POST", "SaveExecution", "{""scheduleID"":" & schedule & ",""userID"":7,""ID_PI_ChecklistConfiguration"":" & no &
                     ",""Observations"":""Vazio"",""isOnline"":1,""checklistExecutionId"":0,""ErrorCode"":5}")
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        Dim executionId = CLng(Scalar("SELECT ID FROM PI_ChecklistExecution WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule))
        Dim detailId = CLng(Scalar("SELECT ID FROM PI_ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = @p0", executionId))
        ' The JSON reply gives the return value under SaveExecutionResult, here the new detail row
        ' id, and gives each ByRef parameter under its own name.
        Assert.Contains("""SaveExecutionResult"":" & detailId, r.Item2)
        Assert.Contains("""checklistExecutionId"":" & executionId, r.Item2)
        Assert.Contains("""ErrorCode"":0", r.Item2)

        ' What the inspection has so far: one question, answered negatively on a critical answer.
        Dim questions, critical, nonCritical As Integer
        Dim price As Decimal, observation As String = Nothing, systemResult As String = Nothing, inspectionDate As Date
        ' GetInspectionResult fills its ByRef counters from the saved execution. One question was
        ' answered with the critical Nao, so the counts are questions 1, critical 1, non-critical
        ' 0, and the price is the schedule's 40.
        Dim result = service.GetInspectionResult(schedule, questions, critical, nonCritical, price, observation, systemResult, inspectionDate).Single()
        Assert.Equal({1, 1, 0}, {questions, critical, nonCritical})
        Assert.Equal(40D, price)
        Assert.Equal("Nao", result.lstycriticalQuestions.Single().Answer)
    End Sub

    <Fact>
    Public Sub Completion_EndsTheInspection_AndCommitsTheInspectorsResult()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(technician, Date.Today, yes, no)
        Dim errorCode As String = Nothing
        Dim executionId As Long
        Dim saveError As Long
        ' Answers the only question with Sim before completing. executionId receives the id of the
        ' new execution, which is checked below.
        service.SaveExecution(schedule, technician, yes, "", 0, "", 0, "", "", 1, executionId, saveError)

        ' The start and end times are 09:00 and 10:00 today. The returned EndDate must echo 10:00,
        ' and errorCode "0" means success.
        Dim info = service.InspectionCompleted(technician, schedule, Date.Today.AddHours(9), Date.Today.AddHours(10), errorCode)
        Assert.Equal("0", errorCode)
        Assert.Equal(1, info.ExecutedQuestionCount)
        Assert.Empty(info.lstQuestions)
        Assert.Equal(Date.Today.AddHours(10), info.EndDate.Value)

        ' Committing Approved stores result "A" on the execution. It also overwrites the schedule
        ' price, from the 40 seeded by NewSchedule to the 55 given here.
        Assert.True(service.CommitInspectionResult(technician, schedule, BLCheckListExecution.InspectionResult.Approved, "Tudo bem", 55D, Date.Today, errorCode))
        Assert.Equal("A", CStr(Scalar("SELECT Result FROM PI_ChecklistExecution WHERE ID = @p0", executionId)))
        Assert.Equal(55D, CDec(Scalar("SELECT Price FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        ' Integer.MaxValue stands for a schedule that does not exist: the commit returns False and
        ' sets errorCode to "-10005".
        Assert.False(service.CommitInspectionResult(technician, Integer.MaxValue, 3, "", 0, Date.Today, errorCode))
        Assert.Equal("-10005", errorCode)
    End Sub

    <Fact>
    Public Sub Publish_BooksTheInspectionsCharge_AndGivesTheCompletionParameters()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(technician, Date.Today, yes, no)
        ' The transaction type code whose description and account sign become the booked charge.
        Dim typeCode = "JI"
        ' The installation's client (its setup row), which the client parameters are read for.
        Insert("INSERT INTO DormeVelMastSetup (ClientID_DormeVelClientBasic) SELECT MIN(ClientID) FROM DormeVelClientBasic WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup WHERE ClientID_DormeVelClientBasic IS NOT NULL)")
        ' BLClients reads APIIntegrationRequired into a Boolean field: a client without it cannot be read.
        Scalar("UPDATE DormeVelClientBasic SET APIIntegrationRequired = 0 WHERE APIIntegrationRequired IS NULL AND ClientID IN (SELECT ClientID_DormeVelClientBasic FROM DormeVelMastSetup)")
        ' AccountSign -1 and the description "Inspecao" define the charge.
        ' GetCompleteInspectionParameter later reads that description back as dbDescription.
        Insert("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId) VALUES (@p0, 'Inspecao', -1, 1)", typeCode)
        Dim messageKey As String = String.Empty, errorCode As String = String.Empty
        Dim executionId, saveError As Long
        service.SaveExecution(schedule, technician, yes, "", 0, "", 0, "", "", 1, executionId, saveError)

        ' Publishing with the 40 amount books the charge without invoicing it, since no product
        ' invoice settings exist in this test.
        Dim result = service.PublishInspection(technician, schedule, 0, 0, 0, typeCode, "", 40D, 0, "", "UDID", 0, 0, 0, 0, "", "", "", messageKey, errorCode)
        Assert.False(result.IsInvoiced)
        Dim mailTo As String = Nothing, mailCC As String = Nothing, documentId As String = Nothing
        ' The completion parameters read back the booked charge: value 40, the transaction type's
        ' description, and mailTo taken from the establishment's e-mail seeded in NewSchedule.
        Dim charge = service.GetCompleteInspectionParameter(technician, schedule, "", mailTo, mailCC, documentId, errorCode)
        Assert.Equal(40D, charge.dbTransactionValue)
        Assert.Equal("Inspecao", charge.dbDescription)
        Assert.Equal("cliente@localhost", mailTo)
        Assert.Equal("0", errorCode)
    End Sub

    <Fact>
    Public Sub PublishResult_OfAScheduleWithoutAnExecution_SkipsTheReportMail()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(technician, Date.Today, yes, no)
        Insert("INSERT INTO DormeVelMastSetup (ClientID_DormeVelClientBasic) SELECT MIN(ClientID) FROM DormeVelClientBasic WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup WHERE ClientID_DormeVelClientBasic IS NOT NULL)")
        Scalar("UPDATE DormeVelClientBasic SET APIIntegrationRequired = 0 WHERE APIIntegrationRequired IS NULL AND ClientID IN (SELECT ClientID_DormeVelClientBasic FROM DormeVelMastSetup)")
        Dim messageKey As String = String.Empty, errorCode As String = String.Empty

        ' No SaveExecution is called first, so the schedule has no execution. Publishing its
        ' result then produces no ticket printing and leaves messageKey empty.
        Dim result = service.PublishInspectionResult(technician, schedule, 1, 1, 0, "", "cliente@localhost", "", 0, "", 0, "", "", messageKey, errorCode)

        Assert.Null(result.TicketPrinting)
        Assert.Equal("", messageKey)
    End Sub

    <Fact>
    Public Sub GenerateInvoice_IssuesThePublishedSchedulesInvoice_ThroughKeyInvoice()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(technician, Date.Today, yes, no)
        ' The establishment of the schedule's project object serves as the invoice address id
        ' passed to PublishInspection and GenerateInvoice.
        Dim invoiceAddress = CInt(Scalar("SELECT PO.EstablishmentID FROM DormeVelProjectObjects PO JOIN DormeVelAgendamentor AG ON AG.ProjectObjectId = PO.ProjectObjectId WHERE AG.AgendamentorId = @p0", schedule))
        ' The project's client invoices its product through KeyInvoice (the technician's series is his key), from its main address; 23% VAT.
        Scalar("INSERT INTO DormeVelMastSetup (ClientID_DormeVelClientBasic) SELECT MIN(ClientID) FROM DormeVelClientBasic WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup WHERE ClientID_DormeVelClientBasic IS NOT NULL)")
        Scalar("UPDATE DormeVelClientBasic SET APIIntegrationRequired = 0 WHERE APIIntegrationRequired IS NULL AND ClientID IN (SELECT ClientID_DormeVelClientBasic FROM DormeVelMastSetup)")
        ' Country 351 is inserted only if missing. The client's main address and the establishment
        ' below both refer to it.
        Scalar("INSERT INTO DormeVelMastCountry (CountryId, Description) SELECT 351, 'Portugal' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastCountry WHERE CountryId = 351)")
        ' Product settings of the project's client enable invoicing with application type 1, the
        ' same type 1 that PendingHeader uses for a credit invoice.
        Scalar("INSERT INTO PI_ProductSettings (ClientID_DormeVelClientBasic, PIServiceTypeId_PI_tblMasterserviceType, PaymentsRegistration, EnableInvoice, ID_InvoiceApplicationType, InvoiceAPI_URL, CreatorUserId, CreationDate) " &
               "SELECT PB.ClientId, PB.PIServiceTypeID, 1, 1, 1, 'http://127.0.0.1/keyinvoice', 1, GETDATE() FROM DormeVelProjectBasics PB JOIN DormeVelAgendamentor AG ON AG.ProjectId = PB.ProjectId WHERE AG.AgendamentorId = @p0", schedule)
        Scalar("INSERT INTO DormeVelClientAddress (ClientId, IsMainAddress, Address, CodigpoPostal, Localidade, CountryId) " &
               "SELECT PB.ClientId, 1, 'Av. da Republica 1', '1050-185', 'Lisboa', 351 FROM DormeVelProjectBasics PB JOIN DormeVelAgendamentor AG ON AG.ProjectId = PB.ProjectId WHERE AG.AgendamentorId = @p0", schedule)
        ' A fresh code as the technician's invoice series, so each run issues under its own
        ' series.
        Scalar("UPDATE DormeVelEmployeeBasics SET InvoiceSeries = @p1 WHERE EmployeeId = @p0", technician, Code())
        Scalar("UPDATE PI_Establishment SET CountryId_DormeVelMastCountry = 351, NIF = '500100200' WHERE ID = @p0", invoiceAddress)
        ' With VATPercent 23, an amount of 40 gives a total of 40 × 1.23 = 49.20, which is the
        ' dbTotalValue checked below.
        Scalar("UPDATE DormeVelAgendamentor SET VATPercent = 23 WHERE AgendamentorId = @p0", schedule)
        ' DocumentType 'FT' on the transaction type becomes the header's dbDocType once the
        ' invoice is issued.
        Insert("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId, DocumentType) VALUES ('GI', 'Inspecao', -1, 1, 'FT')")
        Dim messageKey As String = String.Empty, errorCode As String = String.Empty

        ' Publishing alone leaves a document header with PostingStatus "F" and IsInvoiced False.
        ' GenerateInvoice must be called separately to issue it.
        Assert.False(service.PublishInspection(technician, schedule, 0, 0, invoiceAddress, "GI", "", 40D, 0, "", "UDID", 0, 0, 0, 0, "", "", "", messageKey, errorCode).IsInvoiced)
        Assert.Equal("F", CStr(Scalar("SELECT PostingStatus FROM PI_DocumentHeader WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule)))
        ' GenerateInvoice turns the same header's PostingStatus to "C", stores the doc type and
        ' the VAT-inclusive total, and gives it a document id.
        Assert.True(service.GenerateInvoice(technician, schedule, 0, 0, invoiceAddress, "", "", 40D, 0, "", "UDID", 0, 1, messageKey, errorCode).IsInvoiced)
        Dim header = New BLDocumentHeader().GetDocumentHeaderByInspectionId(schedule)
        ' The total is formatted with the invariant culture, so "49.20" uses a dot whatever the
        ' test machine's culture is.
        Assert.Equal({"C", "FT", "49.20"}, {header.dbPostingStatus, header.dbDocType, header.dbTotalValue.Value.ToString("0.00", Globalization.CultureInfo.InvariantCulture)})
        Assert.False(String.IsNullOrEmpty(header.dbDocumentId))
        ' Once the invoice is issued, the print count of the schedule's document can be updated.
        Assert.True(service.UpdateDocumentPrintCount(schedule))
    End Sub

    <Fact>
    Public Sub Mail_SendsAScheduleMail_FromTheConfiguredSender()
        Dim yes, no As Long
        Dim schedule = NewSchedule(NewTechnician(), Date.Today, yes, no)
        Dim subject = Code()
        Dim errorCode As String = Nothing
        ' The schedule id is passed as a string. The subject is a fresh code, so the queued
        ' tblMail row can be found by it.
        Assert.True(service.SendEmail(CStr(schedule), "cliente@localhost", "", subject, "<p>Relatorio</p>", errorCode))
        Assert.Equal("0", errorCode)
        Assert.Equal("cliente@localhost", CStr(Scalar("SELECT MAIL_TO FROM tblMail WHERE MAIL_SUBJECT = @p0", subject)))
        ' Linked to the schedule with no notification type: a NUL character, as SQL Server keeps it.
        Assert.Equal(ChrW(0).ToString(), CStr(Scalar("SELECT NotificationType FROM PI_InspectionMails WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule)))
    End Sub

    <Fact>
    Public Sub Settings_AndLookupWindow_FollowTheClientAndTheFilters()
        ' A client with enterprise settings: culture en-GB, radius 150 and a password expiry of
        ' 90.
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", Code())
        Insert("INSERT INTO PI_EnterpriseSettings (ClientID_DormeVelClientBasic, Culture, Radius, PasswordPeriodicexpiry) VALUES (@p0, 'en-GB', 150, 90)", client)
        Assert.Equal("en-GB", service.GetCurrentCulture(client))
        ' A client with no settings row falls back to "pt-PT".
        Assert.Equal("pt-PT", service.GetCurrentCulture(Integer.MaxValue))
        Assert.Equal(150, service.GetEnterpriseSettings(client, 0, 0, 0, 0).Radius.Value)

        Dim yes, no As Long
        NewSchedule(NewTechnician(), Date.Today, yes, no)
        ' The newest entity is the one NewSchedule just inserted; reading the latest ID is
        ' reliable only because tests in this collection do not run in parallel.
        Dim name = CStr(Scalar("SELECT TOP 1 Name FROM PI_Entity ORDER BY ID DESC"))
        Dim count As Integer
        ' An entity lookup filtered by the full name "Entity J…" matches exactly one row, since
        ' the name embeds a unique code.
        Dim rows = service.GetLookUpWindowInfo(BLLookupItems.LookupTypes.Entity, 0, 10, count, "", name, 0, False, 0)
        Assert.Equal(1, count)
        Assert.Equal(name, rows.Single().Description)
        Dim objects = service.GetLookUpWindowInfo(BLLookupItems.LookupTypes.Objects, 0, 10, count, "", "", rows.Single().ID, False, 0)
        ' Objects are looked up under the entity found above. Substring(7) strips the 7-character
        ' "Entity " prefix, so "Entity J1a2b3c4d" gives "J1a2b3c4d", and the object is expected to
        ' be named "Object J1a2b3c4d".
        Assert.Equal("Object " & name.Substring(7), objects.Single().Description)
    End Sub

    <Fact>
    Public Sub GetContact_GivesTheContactsOfEachType()
        ' A contact of type 'E' with ParentId 0 must appear in the full contact list that
        ' GetContact returns.
        Dim contact = Insert("INSERT INTO PI_Contacts (ContactName, Role, ParentId, Type) VALUES (@p0, 'Gerente', 0, 'E')", Code())
        Assert.Contains(CLng(contact), service.GetContact().Select(Function(a) a.dbID))
    End Sub

    <Fact>
    Public Sub Notifications_CountTheUnread_UntilRead()
        Dim user = NewTechnician()
        ' Status 'N' makes the notification unread. The count is taken per employee and per
        ' notification id, here "device".
        Dim id = Insert("INSERT INTO PI_Notifications (EmployeeId, NotificationID, Message, Status, CreatorUserId, CreationDate, IsSystemNotification) VALUES (@p0, 'device', 'Nova inspecao', 'N', 1, GETDATE(), 0)", user)
        Assert.Equal(1L, service.GetNotificationCount(user, "device"))
        ' Marking the notification read drops the unread count from 1 to 0. DeleteNotification
        ' then returns True for the same row.
        Assert.True(service.UpdateNotificationStatus(user, id))
        Assert.Equal(0L, service.GetNotificationCount(user, "device"))
        Assert.True(service.DeleteNotification(id))
    End Sub

    <Fact>
    Public Sub SignaturesAndTracking_AnswerTrueWhenStored()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim executionId, saveError As Long
        ' A signature needs an execution to attach to, so a Sim answer is saved first to create
        ' one.
        service.SaveExecution(NewSchedule(technician, Date.Today, yes, no), technician, yes, "", 0, "", 0, "", "", 1, executionId, saveError)
        Assert.True(service.SaveAllChecklistExecutionSignatures(technician, New List(Of BLCED_Signatures) From {New BLCED_Signatures With {.dbID_PI_ChecklistExecution = executionId, .dbImageType = "CUS", .dbName = "Cliente"}}))
        ' Longitude, latitude and the other device values are passed as strings; TrackDevice
        ' answers True once the position is stored.
        Assert.True(service.TrackDevice(Code(), technician, "-8.6", "41.1", "", "3.1", "", Nothing))
    End Sub

    <Fact>
    Public Sub ImageData_ListsThePhotosUploaded_AndTheAttachmentsSentWithoutAType()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim executionId, saveError As Long
        ' The Nao answer creates the execution detail that both the photo and the attachment are
        ' linked to.
        Dim detail = service.SaveExecution(NewSchedule(technician, Date.Today, yes, no), technician, no, "", 0, "", 0, "", "", 1, executionId, saveError)
        Dim photo = CLng(service.UploadInspectionImages(detail, "foto.jpg", "", "AQID", "", "", Nothing))
        Dim errorCode As String = Nothing
        ' An attachment sent with dbType Nothing must still be listed by GetImageData next to the
        ' typed photo.
        Dim attachment = service.UploadExecutionAttachments(New List(Of BLCheckListExeImages) From {New BLCheckListExeImages With {.dbID_PI_ChecklistExecutionDetails = detail, .dbImageName = "anexo.jpg", .Base64String = "AQID", .dbType = Nothing}}, errorCode).Single().dbID
        ' The ids are sorted before comparing, so the assertion does not depend on the order in
        ' which GetImageData returns them.
        Assert.Equal({photo, attachment}, service.GetImageData(detail).Select(Function(a) a.dbID).OrderBy(Function(a) a))
    End Sub

    <Fact>
    Public Sub Modules_AreThoseOfTheTechniciansClient()
        ' Two technicians, each linked through CompanyUsers to a client of their own with one
        ' module, whose description carries the technician id.
        Dim technicians = {NewTechnician(), NewTechnician()}
        For Each technician In technicians
            Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", Code())
            Insert("INSERT INTO CompanyUsers (EmployeeId_DormeVelEmployeeBasics, ClientID_DormeVelClientBasic) VALUES (@p0, @p1)", technician, client)
            Insert("INSERT INTO Modules (Code, Description, ClientID_DormeVelClientBasic) VALUES ('M', @p0, @p1)", "Module " & technician, client)
        Next
        ' Only the second technician's module is returned, which shows that modules are filtered
        ' by the technician's client.
        Assert.Equal("Module " & technicians(1), service.GetAllModules(technicians(1)).Single().dbDescription)
    End Sub

    <Fact>
    Public Sub QuestionAnswers_PageAChecklistWhoseQuestionsSitAtTheRoot()
        Dim yes, no As Long
        Dim schedule = NewSchedule(NewTechnician(), Date.Today, yes, no)
        ' The checklist id is read back through the yes answer, because NewSchedule does not
        ' return it.
        Dim checklist = CLng(Scalar("SELECT ServiceTypeID_DormeVelMastServiceType FROM PI_ChecklistConfiguration WHERE ID = @p0", yes))
        ' Moves the question's ParentId from -1 to NULL, which is the root form this test pages.
        Scalar("UPDATE PI_ChecklistConfiguration SET ParentId = NULL WHERE Type = 'Q' AND ServiceTypeID_DormeVelMastServiceType = @p0", checklist)
        Dim question = service.GetQuestionAnswers_Paging(checklist, schedule, 10, 0).Single()
        ' The answers come back in SortOrder: Sim (1), then Nao (2).
        Assert.Equal({"Sim", "Nao"}, question.AnswersList.Select(Function(a) a.dbDescription))
    End Sub

    <Fact>
    Public Sub UntypedQueryParameter_TakesTheStringAsItIs_OverHttp()
        Dim user = NewTechnician()
        Dim name = Code()
        ' The inner Insert creates the enterprise named with a fresh code. The outer one links the
        ' technician to it.
        Insert("INSERT INTO EnterpriseUsers (EnterpriseId, EmployeeId) VALUES (@p0, @p1)", Insert("INSERT INTO Enterprise (EnterpriseName) VALUES (@p0)", name), user)
        ' pUserId arrives as a query-string value, and the reply must carry the enterprise name as
        ' Description.
        Dim r = Send("GET", "GetEnterprise?pUserId=" & user, Nothing)
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        Assert.Contains("""Description"":""" & name & """", r.Item2)
    End Sub

    <Fact>
    Public Sub LicenceAndDynamicInternalTables_AreServedOverHttp()
        Dim user = NewTechnician()
        Dim number = Code()
        Insert("INSERT INTO PI_LicenseInfo (EmployeeId_DormeVelEmployeeBasics, LicenseNumber, ValidFrom, CreateUserId) VALUES (@p0, @p1, GETDATE(), 1)", user, number)
        Assert.Contains("""dbLicenseNumber"":""" & number & """", Send("GET", "GetUserLicenseInfo?UserId=" & user, Nothing).Item2)
        ' PI_LookupMaster ids are assigned here as MAX(ID) + 1 rather than taken from the insert,
        ' giving an id no existing row uses.
        Dim master = CInt(Scalar("SELECT COALESCE(MAX(ID), 0) + 1 FROM PI_LookupMaster"))
        Scalar("INSERT INTO PI_LookupMaster (ID, Description) VALUES (@p0, @p1)", master, Code())
        Dim value = Insert("INSERT INTO PI_LookupValues (ID_PI_LookupMaster, Description) VALUES (@p0, 'Verde')", master)
        ' Every query-string parameter is given explicitly. parentId selects the new lookup
        ' master, so its single value is returned.
        Dim r = Send("GET", "GetAllDynamicInternalTableValues?clientId=0&languageId=0&verticalId=0&UserId=0&parentId=" & master & "&ID=0&filterCondition=&pageSize=10&pageIndex=0&recordCount=0", Nothing)
        ' The reply ends with the value's id followed by the ByRef recordCount of 1.
        Assert.Contains("""Value"":" & value & "}],""recordCount"":1}", r.Item2)
    End Sub

    <Fact>
    Public Sub UserEquipmentsList_FiltersOnAStringComparison_OverHttp()
        Dim user = NewTechnician()
        Dim type = Insert("INSERT INTO DormeVelEquipmentType (EquipmentTypeCode, EquipmentDescription) VALUES ('MAN', 'Manometro')")
        For Each model In {"M1", "M2"}
            Dim serial = Insert("INSERT INTO DormeVelEquipmentSerialNumbers (EquipmentTypeId, SerialNumber, Modelo, ValidFrom) VALUES (@p0, @p1, @p1, GETDATE())", type, model)
            Insert("INSERT INTO PI_UserEquipments (EmployeeId_DormeVelEmployeeBasics, ID_DormeVelEquipmentSerialNumbers, CreateUserId, CreationDate) VALUES (@p0, @p1, 1, GETDATE())", user, serial)
        Next
        ' commonFilter carries a comparison expression on dbModelo, URL-escaped. Of the
        ' technician's two equipments, only model M2 must pass it.
        Dim r = Send("GET", "GetUserEquipmentsList?clientId=0&languageId=0&verticalId=0&userId=" & user & "&commonFilter=" & Uri.EscapeDataString("dbModelo == ""M2""") & "&pageSize=10&pageIndex=0&recordCount=0", Nothing)
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        ' The escaped quotes show the equipment list is returned as a JSON string embedded in the
        ' JSON reply, not as a nested object.
        Assert.Contains("\""dbModelo\"":\""M2\""", r.Item2)
        ' recordCount 1 confirms that the filter left only one of the two equipments.
        Assert.EndsWith(",""recordCount"":1}", r.Item2)
    End Sub

    <Fact>
    Public Sub ProjectDocumentList_IsSortedAsAsked_OverHttp()
        Dim yes, no As Long
        Dim project = CInt(Scalar("SELECT ProjectId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", NewSchedule(NewTechnician(), Date.Today, yes, no)))
        Dim master = CInt(Scalar("SELECT COALESCE(MAX(ID), 0) + 1 FROM PI_LookupMaster"))
        Scalar("INSERT INTO PI_LookupMaster (ID, Description) VALUES (@p0, @p1)", master, Code())
        ' Both documents share a lookup-value document type under a freshly numbered master.
        Dim type = Insert("INSERT INTO PI_LookupValues (ID_PI_LookupMaster, Description) VALUES (@p0, 'Planta')", master)
        For Each name In {"A.pdf", "B.pdf"}
            Insert("INSERT INTO DormeVelProjectDocuments (ProjectId, DocumentPath, DocumentName, ID_PI_lookupvalues, IsInvoiceDocument) VALUES (@p0, @p1, @p1, @p2, 0)", project, name, type)
        Next
        ' jtSorting "DocumentName DESC" asks for reverse name order.
        Dim r = Send("GET", "GetProjectDocumentList?projectId=" & project & "&projectObjectId=0&objectId=0&entityId=0&search=&jtStartIndex=0&jtPageSize=10&jtSorting=" & Uri.EscapeDataString("DocumentName DESC") & "&RecordCount=0", Nothing)
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        ' With descending sort, "B.pdf" must appear before "A.pdf" in the body. The body is given
        ' as the failure message.
        Assert.True(r.Item2.IndexOf("B.pdf") < r.Item2.IndexOf("A.pdf"), r.Item2)
    End Sub

    <Fact>
    Public Sub RemoveReInspection_ClearsTheFlagOfEachSchedule()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim first = NewSchedule(technician, Date.Today, yes, no)
        Dim second = NewSchedule(technician, Date.Today, yes, no)
        ' Both schedules are flagged first, so the call must clear two rows.
        Scalar("UPDATE DormeVelAgendamentor SET ReInspection = 1 WHERE AgendamentorId IN (@p0, @p1)", first, second)
        Assert.True(service.RemoveReInspection(technician, New List(Of Integer) From {first, second}))
        ' Zero flagged rows are left among the two ids after RemoveReInspection.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM DormeVelAgendamentor WHERE AgendamentorId IN (@p0, @p1) AND ReInspection = 1", first, second)))
    End Sub

    <Fact>
    Public Sub CreateReInspection_TheNewScheduleKeepsTheAdHocFlag()
        Dim yes, no As Long
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(technician, Date.Today, yes, no)
        Scalar("UPDATE DormeVelAgendamentor SET Is_AdHoc = 1 WHERE AgendamentorId = @p0", schedule)
        ' Status 7 is inserted only if missing, since CreateReInspection needs it when it
        ' allocates the new schedule.
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 7, 'AgendamentorScheduleAllocated' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 7)")
        ' The re-inspection is booked seven days ahead for the same technician.
        Assert.True(service.CreateReInspection(New PI.Entity.ObjectValidity With {.ScheduleId = schedule, .UserId = technician, .ReInspectionDate = Date.Today.AddDays(7)}))
        ' The new schedule is the other one on the same project object, and it must carry Is_AdHoc
        ' from the original.
        Assert.True(CBool(Scalar("SELECT Is_AdHoc FROM DormeVelAgendamentor WHERE ProjectObjectId = (SELECT ProjectObjectId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0) AND AgendamentorId <> @p0", schedule)))
    End Sub

    ''' <summary>A schedule's pending invoice header (a credit invoice or not), its product invoiced through the application type given, with no application code.</summary>
    Private Function PendingHeader(applicationType As Integer, credit As Boolean) As Integer
        ' Each call builds its own schedule, so the two headers in the test below never share one.
        Dim yes, no As Long
        Dim schedule = NewSchedule(NewTechnician(), Date.Today, yes, no)
        Scalar("INSERT INTO DormeVelMastSetup (ClientID_DormeVelClientBasic) SELECT MIN(ClientID) FROM DormeVelClientBasic WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup WHERE ClientID_DormeVelClientBasic IS NOT NULL)")
        Scalar("UPDATE DormeVelClientBasic SET APIIntegrationRequired = 0 WHERE APIIntegrationRequired IS NULL AND ClientID IN (SELECT ClientID_DormeVelClientBasic FROM DormeVelMastSetup)")
        ' Invoicing is enabled with the given application type, and InvoiceAPI_URL is left out of
        ' the insert.
        Scalar("INSERT INTO PI_ProductSettings (ClientID_DormeVelClientBasic, PIServiceTypeId_PI_tblMasterserviceType, PaymentsRegistration, EnableInvoice, ID_InvoiceApplicationType, CreatorUserId, CreationDate) " &
               "SELECT PB.ClientId, PB.PIServiceTypeID, 1, 1, @p1, 1, GETDATE() FROM DormeVelProjectBasics PB JOIN DormeVelAgendamentor AG ON AG.ProjectId = PB.ProjectId WHERE AG.AgendamentorId = @p0", schedule, applicationType)
        ' The header starts with PostingStatus 'F', PrintCount 0 and IsCreditInvoice taken from
        ' credit.
        Insert("INSERT INTO PI_DocumentHeader (AgendamentorId_DormeVelAgendamentor, InspectionCode, Removed, CreatedUserId, CreatedDate, PrintCount, IsCreditInvoice, PostingStatus) " &
               "VALUES (@p0, @p1, 0, 1, GETDATE(), 0, @p2, 'F')", schedule, Code(), credit)
        Return schedule
    End Function

    <Fact>
    Public Sub PendingInvoices_ACreditInvoiceOrAnApplicationWithoutACode_ArePassedOver()
        ' A credit invoice through KeyInvoice (1); an invoice through an external application (2) whose code is not set.
        For Each pending In {PendingHeader(1, True), PendingHeader(2, False)}
            ' GeneratePendingInvoiceList is given the schedule ids as strings, and it returns True
            ' even when it issues nothing.
            Assert.True(New BLDocumentHeader().GeneratePendingInvoiceList(New String() {CStr(pending)}))
            ' PostingStatus stays "F", so the header was left pending rather than issued.
            Assert.Equal("F", CStr(Scalar("SELECT PostingStatus FROM PI_DocumentHeader WHERE AgendamentorId_DormeVelAgendamentor = @p0", pending)))
        Next
    End Sub

    <Fact>
    Public Sub CompleteSettings_OfferTheDistributorMail_ByTheProductsOwnSetting()
        Dim yes, no As Long
        ' The product settings row below sets only SendEmailDistributor, which drives the
        ' distributor action's visibility.
        Dim schedule = NewSchedule(NewTechnician(), Date.Today, yes, no)
        ' The product mails the distributor; the client sends no PDF report.
        Scalar("INSERT INTO PI_ProductSettings (ClientID_DormeVelClientBasic, PIServiceTypeId_PI_tblMasterserviceType, SendEmailDistributor, CreatorUserId, CreationDate) " &
               "SELECT PB.ClientId, PB.PIServiceTypeID, 1, 1, GETDATE() FROM DormeVelProjectBasics PB JOIN DormeVelAgendamentor AG ON AG.ProjectId = PB.ProjectId WHERE AG.AgendamentorId = @p0", schedule)

        ' InspectionCompleteSettings gives one entry for each ActionType. Single fails if an
        ' action is missing or repeated.
        Dim settings = service.InspectionCompleteSettings(schedule)

        Assert.True(settings.Single(Function(a) a.ActionType = "DistributorEmail").Visible)
        Assert.False(settings.Single(Function(a) a.ActionType = "PDFReportEmail").Visible)
    End Sub

End Class
