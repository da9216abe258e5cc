' The portal's checklist service (TELTATRA.ChecklistProcess, /TELTATRA/ChecklistProcess.svc) over the business
' layer and the SQL Server stand-in: configuring a checklist tree, its sort order, executing it (through SOAP over
' HTTP, as App.exe serves it), observation columns, the technician's projects, images, defects and execution results.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IxteVex
Imports Xunit

''' <summary>
''' Exercises the portal's checklist process service directly, and through SOAP posted to a host on
''' a free local port for saving an answer. NewChecklist and AddNode build a checklist tree through
''' the service, and NewSchedule adds a schedule of a new project for it. NewAnswer goes further: it
''' saves one answer and returns the detail id, passing the execution, project and object ids back
''' through ByRef parameters. Tests check the tree's configuration and order, execution counts,
''' observation columns, project lists, images, defects, results, and Word or PDF reports made
''' through ProInspectorJson.
''' </summary>
<Collection("Database")>
Public Class ChecklistProcessServiceTests
    ''' <summary>
    ''' xUnit creates a new class instance for each Fact, so every test gets its own service object.
    ''' </summary>
    Private ReadOnly service As New TELTATRA.ChecklistProcess()

    Private Function NewChecklist(code As String, Optional productId As Integer = 0) As Integer
        ' A checklist named "Checklist " plus the code. A productId of 0 becomes NULL through
        ' NULLIF, leaving the checklist without a product.
        Return Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public, PIServiceTypeId) VALUES (@p0, 0, 0, 0, 0, NULLIF(@p1, 0))", "Checklist " & code, productId)
    End Function

    ''' <summary>A node of the checklist through the service: level "L", question "Q" or answer "A".</summary>
    Private Function AddNode(checklistId As Integer, parentId As Long, type As Char, description As String) As Long
        ' A parentId of 0 stands for the root and is sent as -1. The returned id is the new
        ' node's, which callers pass as parent for deeper nodes.
        Return service.InsertConfiqurationList(New BLCheckListConfig With {.dbServiceTypeID_DormeVelMastServiceType = checklistId, .dbParentId = If(parentId = 0, -1L, parentId),
            .dbType = type, .dbDescription = description, .dbIsActive = True, .dbID_PI_PassCutoffConfiguration = Nothing, .dbCreatorUserId = 1})
    End Function

    ''' <summary>A schedule of a new project of product productId (status 4) for the checklist, by technician technicianId.</summary>
    Private Function NewSchedule(code As String, productId As Integer, checklistId As Integer, technicianId As Integer) As Integer
        ' Status 4 has a fixed id and is inserted only when missing.
        Insert("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT 4, 'Agendado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4)")
        ' The project carries the product, which the technician's project lists filter on.
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, PIServiceTypeID, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) " &
                             "VALUES (@p0, @p0, @p0, @p1, 0, 0, 0, 0)", "Project " & code, productId)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, @p1, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, "Object " & code)
        Dim projectService = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", obj, checklistId)
        ' The code serves as both Code and ReferenceNumber; the schedule is dated today, in status
        ' 4, for the given technician.
        Return Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ReferenceNumber, ScheduleDate, TechnicoId, Is_AdHoc, RowNo, IsDeleted) " &
                      "VALUES (@p0, @p1, @p2, 4, @p3, @p3, @p4, @p5, 0, 1, 0)", obj, project, projectService, code, Date.Today, technicianId)
    End Function

    Private Function NewTechnician() As Integer
        ' A technician row with a fixed name; its id is what Insert returns.
        Return Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico', 'tecnico@localhost', 0, 1)")
    End Function

    ''' <summary>An answer saved through the service in a new schedule of a product of group G3; sets the execution's ids.</summary>
    Private Function NewAnswer(ByRef executionId As Long, ByRef projectId As Integer, ByRef objectId As Integer) As Long
        Dim c = Code()
        ' A product of group G3 whose code and description are both the fresh code.
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'G3')", c)
        Dim checklist = NewChecklist(c, product)
        ' A root question "Conforme?" with the single answer "Sim"; SaveExecution takes the
        ' answer's id.
        Dim answer = AddNode(checklist, AddNode(checklist, 0, "Q"c, "Conforme?"), "A"c, "Sim")
        Dim schedule = NewSchedule(c, product, checklist, NewTechnician())
        Dim errorCode As Long
        ' User 1 saves the answer, creating the execution, and the returned detail id leads to
        ' everything else.
        Dim detailId = service.SaveExecution(schedule, 1, answer, 0, "", 0, "", 0, errorCode)
        ' Only the detail id filter is set, so Single finds that one detail and reads its
        ' execution id.
        executionId = service.GetExecutionDetailsdata(0, 0, detailId, 0, 0, 0, 0).Single().dbID_PI_ChecklistExecution
        ' Filtering by checklist and execution gives the one execution, whose row holds the
        ' project.
        Dim execution = service.GetExecutionData(0, checklist, executionId, 0, 0, 0).Single()
        projectId = execution.dbProjectID_DormeVelProjectBasics
        ' The object comes from the schedule row, which the execution does not return.
        objectId = CInt(Scalar("SELECT ProjectObjectId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule))
        Return detailId
    End Function

    Private Shared Function Code() As String
        ' Same pattern as the other fresh codes, with prefix "C": e.g. "C3f9a0c12".
        Return "C" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub Reopen_PutsAClosedScheduleBackToStarted_AndKeepsItsData()
        Dim c = Code()
        Dim technician = NewTechnician()
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'G3')", c)
        Dim schedule = NewSchedule(c, product, NewChecklist(c, product), technician)
        ' Statuses 6 and 7 are inserted only when missing, as the reopen moves the schedule from
        ' one to the other.
        For Each status In {6, 7}
            Scalar("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT @p0, 'Estado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = @p0)", status)
        Next
        ' Status information 11 is inserted only when missing, for the reopen to record.
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 11, 'Reaberto' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 11)")
        ' The schedule is put in status 7, the closed state this test starts from.
        Scalar("UPDATE DormeVelAgendamentor SET AgendamentorStatusId = 7 WHERE AgendamentorId = @p0", schedule)
        Dim projectId = CInt(Scalar("SELECT ProjectId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule))
        Dim objectId = CInt(Scalar("SELECT ProjectObjectId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule))
        Dim serviceId = CInt(Scalar("SELECT ProjectServiceId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule))

        ' Returns 1 on success. The checks that follow show status 6, with the code, date and
        ' technician unchanged.
        Assert.Equal(1, service.ReopenAgendamentorStatusForPI(schedule, serviceId, projectId, objectId, technician, 0))

        Assert.Equal(6, CInt(Scalar("SELECT AgendamentorStatusId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        Assert.Equal(c, CStr(Scalar("SELECT Code FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        Assert.Equal(Date.Today, CDate(Scalar("SELECT ScheduleDate FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        Assert.Equal(technician, CInt(Scalar("SELECT TechnicoId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
    End Sub

    <Fact>
    Public Sub Configuration_InsertsUpdatesAndReadsTheChecklistTree()
        Dim checklist = NewChecklist(Code())
        Dim level = AddNode(checklist, 0, "L"c, "Extintores")
        Dim question = AddNode(checklist, level, "Q"c, "Sinalizados?")
        Dim yes = AddNode(checklist, question, "A"c, "Sim")
        AddNode(checklist, question, "A"c, "Nao")

        ' The question's children come back in insertion order.
        Assert.Equal({"Sim", "Nao"}, service.GetConfiqurationParentSet(question, checklist).Select(Function(c) c.dbDescription))
        ' dbParentIDs lists a node's ancestors from the root down, comma separated; e.g. level 10
        ' and question 11 give "10,11" for the answer.
        Assert.Equal(level & "," & question, service.GetQuestionConfigForId(yes).dbParentIDs)
        Assert.True(service.GetConfiqurationListExist(checklist, yes))

        Dim node = service.GetQuestionConfigForId(question)
        node.dbDescription = "Extintores sinalizados?"
        ' The node read back is edited and saved as a whole.
        Assert.True(service.UpdateConfiqurationList(node))
        ' The export lists the tree depth first: the level, the question with its new text, then
        ' its answers in order.
        Assert.Equal({"Extintores", "Extintores sinalizados?", "Sim", "Nao"}, service.GetConfiqurationListForExcelExport(checklist).Select(Function(c) c.dbDescription))
        Dim copy = NewChecklist(Code())
        ' Copying into a new checklist with an empty selection list reproduces the whole tree, as
        ' the identical export shows.
        Assert.True(service.InsertNewServiceCheckListNodes(checklist, copy, True, New List(Of BLCheckListConfig)))
        Assert.Equal({"Extintores", "Extintores sinalizados?", "Sim", "Nao"}, service.GetConfiqurationListForExcelExport(copy).Select(Function(c) c.dbDescription))
    End Sub

    <Fact>
    Public Sub SortOrder_MovesANodeAboveItsSibling_OrIntoAnotherNode()
        Dim checklist = NewChecklist(Code())
        Dim first = AddNode(checklist, 0, "L"c, "Primeiro")
        Dim second = AddNode(checklist, 0, "L"c, "Segundo")
        Dim third = AddNode(checklist, 0, "L"c, "Terceiro")

        ' "above" puts the third level before the first among the roots, and the second stays
        ' last.
        Assert.True(service.UpdateSortOrder(checklist, third, first, "above"))
        Assert.Equal({"Terceiro", "Primeiro", "Segundo"}, service.GetConfiqurationParentSet(0, checklist).Select(Function(c) c.dbDescription))

        ' "over" moves the second level into the third. It leaves the root list, takes the third
        ' as parent, and its dbParentIDs becomes the third's id alone.
        Assert.True(service.UpdateSortOrder(checklist, second, third, "over"))
        Assert.Equal({"Terceiro", "Primeiro"}, service.GetConfiqurationParentSet(0, checklist).Select(Function(c) c.dbDescription))
        Dim moved = service.GetQuestionConfigForId(second)
        Assert.Equal(third, moved.dbParentId)
        Assert.Equal(third.ToString(), moved.dbParentIDs)

        ' Moving over 0, which is no node, fails.
        Assert.False(service.UpdateSortOrder(checklist, second, 0, "over"))
    End Sub

    <Fact>
    Public Sub Execution_SavesAnAnswerThroughSoap_AndReadsItBack()
        Dim c = Code()
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", c)
        Dim checklist = NewChecklist(c, product)
        Dim question = AddNode(checklist, AddNode(checklist, 0, "L"c, "Portas"), "Q"c, "Abrem?")
        Dim answer = AddNode(checklist, question, "A"c, "Sim")
        AddNode(checklist, AddNode(checklist, 0, "L"c, "Janelas"), "Q"c, "Fecham?")
        Dim schedule = NewSchedule(c, product, checklist, NewTechnician())

        Dim detailId As Long
        ' A listener on port 0 gets a free port, which is read and released for the host.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim baseAddress As New Uri("http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port & "/")
        l.Stop()
        ' The host is opened for the process service class and aborted in Finally.
        Dim host = CH.Program.OpenHost(GetType(TELTATRA.ChecklistProcess), baseAddress)
        Try
            ' {0} is filled with the schedule id. ErrorCode is sent as 5, so the value in the
            ' reply shows what the service set.
            Dim args = "<AgendamentorID_DormeVelAgendamentor>{0}</AgendamentorID_DormeVelAgendamentor><UserID>7</UserID><ID_PI_ChecklistConfiguration>" & answer &
                       "</ID_PI_ChecklistConfiguration><Scale>0</Scale><Observations>Todas</Observations><ID_PI_tblMastRiskFactor>0</ID_PI_tblMastRiskFactor>" &
                       "<CorrectiveAction></CorrectiveAction><ID_PI_FormulaResultsHeader>0</ID_PI_FormulaResultsHeader><ErrorCode>5</ErrorCode><NonConfirmation></NonConfirmation>"
            Dim saved = SoapCall(New Uri(baseAddress, "TELTATRA/ChecklistProcess.svc"), "SaveExecution", String.Format(args, schedule))
            ' ErrorCode is 0 for a save of a known schedule.
            Assert.Equal("0", saved.Element(T + "ErrorCode").Value)
            ' The result is the new detail's id, as text.
            detailId = CLng(saved.Element(T + "SaveExecutionResult").Value)

            ' An unknown schedule: nothing saved, ErrorCode -1.
            Dim unknown = SoapCall(New Uri(baseAddress, "TELTATRA/ChecklistProcess.svc"), "SaveExecution", String.Format(args, Integer.MaxValue))
            ' Integer.MaxValue serves as a schedule id that no row has.
            Assert.Equal("-1", unknown.Element(T + "ErrorCode").Value)
            Assert.Equal("0", unknown.Element(T + "SaveExecutionResult").Value)
        Finally
            host.Abort()
        End Try

        ' Only the detail id filter is set, so Single finds the saved detail.
        Dim detail = service.GetExecutionDetailsdata(0, 0, detailId, 0, 0, 0, 0).Single()
        Assert.Equal(answer, detail.dbID_PI_ChecklistConfiguration)
        Assert.Equal("Todas", detail.dbObservations)
        Dim execution = service.GetExecutionData(0, checklist, detail.dbID_PI_ChecklistExecution, 0, 0, 0).Single()
        Assert.Equal(schedule, execution.dbAgendamentorId_DormeVelAgendamentor)
        ' The count reads as answered$total questions of the checklist. One of its two questions,
        ' Abrem? and Fecham?, is answered, giving "1$2".
        Assert.Equal("1$2", service.GetExecutionCount(execution.dbID, checklist))

        Assert.True(service.DeleteCheckListExecutionDetails(detail.dbID))
        ' Deleting the detail drops the answered count to 0, giving "0$2".
        Assert.Equal("0$2", service.GetExecutionCount(execution.dbID, checklist))
    End Sub

    <Fact>
    Public Sub Observations_StoresAndReadsAQuestionsObservationColumns()
        Dim checklist = NewChecklist(Code())
        Dim question = AddNode(checklist, 0, "Q"c, "Equipamentos")
        Dim columnA = Insert("INSERT INTO PI_TblMastObservation (Description, ColumnType, Active) VALUES ('Marca', 'T', 1)")
        Dim columnB = Insert("INSERT INTO PI_TblMastObservation (Description, ColumnType, Active) VALUES ('Modelo', 'T', 1)")

        ' Saved twice: the second save replaces the columns, none being used yet.
        For i = 1 To 2
            ' The list gives column B before A, but with row orders 2 and 1. Each save returns 1,
            ' and the second save replaces the first's rows.
            Assert.Equal(1L, service.InsertServiceConfiqObsColumns(CInt(question), New List(Of BLCheckListConfiqObser) From {
                New BLCheckListConfiqObser With {.dbIDObservationColumns = columnB, .dbRowOrderid = 2, .dbIdExistInCheckListExe = False},
                New BLCheckListConfiqObser With {.dbIDObservationColumns = columnA, .dbRowOrderid = 1, .dbIdExistInCheckListExe = False}}))
        Next

        Dim columns = service.GetServiceConfiqObsColumns(CInt(question))
        ' Ordered by row order, A comes before B, matching the row orders given.
        Assert.Equal({columnA, columnB}, columns.OrderBy(Function(o) o.dbRowOrderid).Select(Function(o) o.dbIDObservationColumns))
        ' The execution view lists the column descriptions in row order; Nothing is passed as its
        ' second argument.
        Assert.Equal({"Marca", "Modelo"}, service.GetObservationColumnsForExecution(CInt(question), Nothing).Select(Function(o) o.dbObservationText))
    End Sub

    <Fact>
    Public Sub Projects_ListsATechniciansProjectsOfAProduct_AndPagesTheirSchedules()
        Dim c = Code()
        Dim technician = NewTechnician()
        Dim productA = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", c & "A")
        Dim productB = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", c & "B")
        ' Three schedules for the same technician: two of product A, one of product B, each with
        ' its own project.
        NewSchedule(c & "A1", productA, NewChecklist(c & "A1", productA), technician)
        NewSchedule(c & "A2", productA, NewChecklist(c & "A2", productA), technician)
        NewSchedule(c & "B1", productB, NewChecklist(c & "B1", productB), technician)

        ' Only product A's projects are listed, sorted by name for the comparison.
        Assert.Equal({"Project " & c & "A1", "Project " & c & "A2"}, service.GetProjectNameBasedTipo(technician, productA).Select(Function(p) p.dbProjectName).OrderBy(Function(n) n))
        ' Without a product filter, all three projects are listed.
        Assert.Equal(3, service.GetProjectNameForPI(technician).Count)

        Dim recordCount As Integer
        ' recordCount counts all three matching projects, while the returned page holds one of
        ' them.
        Dim page = service.GetClientProjForPiFilter(technician, 0, 1, 2, recordCount, "")
        Assert.Equal(3, recordCount)
        Assert.Single(page)
    End Sub

    <Fact>
    Public Sub Images_StoresPagesAndDeletesAnAnswersImage()
        Dim executionId As Long, projectId, objectId As Integer
        Dim detailId = NewAnswer(executionId, projectId, objectId)
        ' A plain image: type "" (not an attachment); UploadDocumentTo left out, as a SOAP client that does not send it.
        Dim imageId = service.InsertChecklistImages(New BLCheckListExeImages With {.dbID = 0, .dbID_PI_ChecklistExecutionDetails = detailId, .dbImageName = "porta.jpg",
                                                    .dbObservationText = "Porta de saida", .dbType = "", .dbUploadDocumentTo = Nothing})
        ' A positive id means the image row was inserted.
        Assert.True(imageId > 0)

        Dim recordCount As Integer
        ' The paged list returns the one image and sets recordCount to the total.
        Assert.Equal("porta.jpg", service.GetCheckListImagePagingData(detailId, 0, 10, recordCount, "").Single().dbImageName)
        Assert.Equal(1, recordCount)
        ' Deleting by image and detail leaves the detail with no images.
        service.DeleteChecklistExeImage(imageId, detailId)
        Assert.Empty(service.GetImageData(detailId))
    End Sub

    <Fact>
    Public Sub Defects_EntersUpdatesListsAndDeletesAnObjectsDefect()
        Dim executionId As Long, projectId, objectId As Integer
        NewAnswer(executionId, projectId, objectId)
        Dim defect As New BLDefects With {.dbProjectID_DormeVelProjectBasics = projectId, .dbProjectObjectID_DormeVelProjectObjects = objectId, .dbDescription = "Fissura", .dbEntryDateTime = Date.Today, .dbCreatorUserID = 1}
        ' The new id is stored on the object, so the update and the delete target this row.
        defect.dbID = service.InsertDefectsEntry(defect)
        defect.dbDescription = "Fissura na parede"
        service.UpdateDefectsEntry(defect)

        ' Defects are listed by project and object; the single row shows the updated text.
        Assert.Equal("Fissura na parede", service.GetDefectsPagingData(projectId, objectId).Single().dbDescription)
        service.DeleteDefects(defect.dbID)
        Assert.Empty(service.GetDefectsPagingData(projectId, objectId))
    End Sub

    <Fact>
    Public Sub Report_OfAnExecutedChecklist_IsFilledOnEachCall_AndMailedWithItsFile()
        Dim c = Code()
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'G2')", c)
        Dim checklist = NewChecklist(c, product)
        Dim answer = AddNode(checklist, AddNode(checklist, AddNode(checklist, 0, "L"c, "Extintores"), "Q"c, "Sinalizados?"), "A"c, "Sim")
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(c, product, checklist, technician)
        Dim errorCode As Long
        service.SaveExecution(schedule, technician, answer, 0, "", 0, "", 0, errorCode)
        ' As a deployment holds them: the client's default format (Word template, 14), the product's report template with its file and mapping.
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", c)
        ' One batch sets the project's client and then selects the project's id by its code.
        Dim project = CInt(Scalar("UPDATE DormeVelProjectBasics SET ClientId = @p0 WHERE ProjectCode = @p1; SELECT ProjectId FROM DormeVelProjectBasics WHERE ProjectCode = @p1", client, "Project " & c))
        ' Report format 14 is made the client's default for this product.
        Insert("INSERT INTO PI_ClientReportsConfig (ClientID, ID_ReportFormats, IsDefault, CreatorUserId, CreationDate, PIServiceTypeId_PI_TblMasterServiceType) VALUES (@p0, @p1, 1, 1, GETDATE(), @p2)",
               client, Insert("INSERT INTO ReportFormats (ReportFormatCode, Description, Visible) VALUES (14, 'Word', 1)"), product)
        ' The product's default report template, file Relatorio.dotx, with version 1 and one
        ' mapping of the control [#Checklist#] to the field CheckListName.
        Dim template = Insert("INSERT INTO DormeVelRelatorioTemplate (RelatorioTemplate, Description, IsDefault, TemplateType, PIServiceTypeId) VALUES ('Relatorio.dotx', @p0, 1, 'R', @p1)", c, product)
        Dim version = Insert("INSERT INTO DormeVelRelatorioTemplateVersion (RelatorioTemplateId, VersionId) VALUES (@p0, '1')", template)
        Insert("INSERT INTO DormeVelTemplateMapingItem (RelatorioTemplateId, ControlName, FieldName) VALUES (@p0, '[#Checklist#]', 'CheckListName')", template)
        ' A minimal Word template is written at the path that GetTemplate gives for this template
        ' and version. It holds one paragraph with the placeholder.
        Using doc = WordprocessingDocument.Create(PI.WordReport.Utilities.GetTemplate(template, version.ToString(), "Relatorio.dotx"), DocumentFormat.OpenXml.WordprocessingDocumentType.Template)
            doc.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New Run(New Text("Checklist: [#Checklist#]")))))
            doc.MainDocumentPart.Document.Save()
        End Using

        Dim json As New CH.ProInspectorJson()
        Dim files As New BLReportGeneration()
        ' Generating twice for the same schedule must fill the placeholder both times.
        For i = 1 To 2 ' the same schedule's report again
            ' V3GenerateReport returns a name that GetFilePath resolves; the DOCX is opened
            ' read-only.
            Using doc = WordprocessingDocument.Open(files.GetFilePath(json.V3GenerateReport(0, 0, 0, schedule, template, Nothing, "DOCX")), False)
                ' InnerText joins the text of all runs without separators. The checklist name,
                ' level, question and answer therefore follow each other directly after
                ' "Checklist: ".
                Assert.Equal("Checklist: Checklist " & c & "ExtintoresSinalizados?Sim", doc.MainDocumentPart.Document.Body.InnerText)
            End Using
        Next
        ' The project report for the same schedule and template must also produce a file.
        Assert.True(File.Exists(files.GetFilePath(json.V3GenerateProjectReport(0, 0, 0, technician, project, schedule, template, Nothing, "DOCX"))))

        ' The report mail (template RPEM with the file attached) attaches the report's PDF.
        Insert("INSERT INTO PI_EmailTemplates (LanguageCode, Description, MAIL_MESSAGE, MAIL_SUBJECT, FileAttachment, ID_PI_MailType) VALUES ('pt-PT', @p0, '<p>$PdfURL$</p>', @p0, 1, @p1)",
               c, Insert("INSERT INTO PI_MailType (Description, EmailTemplateCode) VALUES (@p0, 'RPEM')", c))
        Dim executionId = CLng(Scalar("SELECT ID FROM PI_ChecklistExecution WHERE AgendamentorId_DormeVelAgendamentor = @p0", schedule))
        ' The report is generated again without a format argument and passed to the mail. The mail
        ' row is then found by its subject, which is the fresh code.
        Assert.True(json.SendMailReport(technician, "", executionId, "", "cliente@localhost", "", c, json.V3GenerateReport(0, 0, 0, schedule, template, Nothing), Nothing))
        Dim attachment = CStr(Scalar("SELECT AttachmentFiles FROM tblMail WHERE MAIL_SUBJECT = @p0", c))
        ' PDF files begin with the bytes "%PDF", so the first four bytes show that the attachment
        ' is a PDF.
        Assert.Equal("%PDF", Encoding.ASCII.GetString(File.ReadAllBytes(attachment), 0, 4))
    End Sub

    ' A client whose default format is the property audit (10) gets the schedule's report as a PDF.
    <Fact>
    Public Sub Report_InThePropertyAuditFormat_IsAPdf()
        Dim c = Code()
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'G2')", c)
        Dim checklist = NewChecklist(c, product)
        Dim answer = AddNode(checklist, AddNode(checklist, AddNode(checklist, 0, "L"c, "Extintores"), "Q"c, "Sinalizados?"), "A"c, "Sim")
        Dim technician = NewTechnician()
        Dim schedule = NewSchedule(c, product, checklist, technician)
        Dim errorCode As Long
        service.SaveExecution(schedule, technician, answer, 0, "", 0, "", 0, errorCode)
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", c)
        Scalar("UPDATE DormeVelProjectBasics SET ClientId = @p0 WHERE ProjectCode = @p1", client, "Project " & c)
        ' Format code 10 is made the client's default for this product.
        Insert("INSERT INTO PI_ClientReportsConfig (ClientID, ID_ReportFormats, IsDefault, CreatorUserId, CreationDate, PIServiceTypeId_PI_TblMasterServiceType) VALUES (@p0, @p1, 1, 1, GETDATE(), @p2)",
               client, Insert("INSERT INTO ReportFormats (ReportFormatCode, Description, Visible) VALUES (10, 'PDF', 1)"), product)
        ' Only the template row and its version are inserted; no template file is written for this
        ' format.
        Dim template = Insert("INSERT INTO DormeVelRelatorioTemplate (RelatorioTemplate, Description, IsDefault, TemplateType, PIServiceTypeId) VALUES ('Relatorio.dotx', @p0, 1, 'R', @p1)", c, product)
        Insert("INSERT INTO DormeVelRelatorioTemplateVersion (RelatorioTemplateId, VersionId) VALUES (@p0, '1')", template)

        Dim report = New BLReportGeneration().GetFilePath(New CH.ProInspectorJson().V3GenerateReport(0, 0, 0, schedule, template, Nothing))
        ' The first four bytes "%PDF" mark the generated report as a PDF.
        Assert.Equal("%PDF", Encoding.ASCII.GetString(File.ReadAllBytes(report), 0, 4))
    End Sub

    <Fact>
    Public Sub Results_StoresReadsAndDeletesAnExecutionsResult()
        Dim executionId As Long, projectId, objectId As Integer
        NewAnswer(executionId, projectId, objectId)
        ' Result "A" is stored; a positive return is the new result's id.
        Assert.True(service.InsertChecklistExecutionResult(New BLChecklistExecutionResult With {.dbID_PI_ChecklistExecution = executionId, .dbResult = "A"}) > 0)
        Assert.Equal("A", service.GetChecklistExecutionResult(executionId).Single().dbResult)
        ' Deleting by execution id removes the execution's result, so reading it back gives
        ' nothing.
        Assert.True(service.DeleteChecklistExecutionResult(executionId))
        Assert.Empty(service.GetChecklistExecutionResult(executionId))
    End Sub

    ' Deleting one observation of a result deletes that one, not the first observation without a description.
    <Fact>
    Public Sub ResultObservations_DeletingOne_KeepsTheOther()
        Dim executionId As Long, projectId, objectId As Integer
        NewAnswer(executionId, projectId, objectId)
        Dim result = service.InsertChecklistExecutionResult(New BLChecklistExecutionResult With {.dbID_PI_ChecklistExecution = executionId, .dbResult = "A"})
        ' The first observation has an empty description and the second "Porta"; dbID 0 makes both
        ' of them new rows.
        service.SaveCheckListResultObservation(New BLCheckListExeResultObser With {.dbID = 0, .dbID_PI_ChecklistExecutionResult = result, .dbDescription = "", .dbObservation = "Extintor fora de prazo"})
        service.SaveCheckListResultObservation(New BLCheckListExeResultObser With {.dbID = 0, .dbID_PI_ChecklistExecutionResult = result, .dbDescription = "Porta", .dbObservation = "Porta de saida obstruida"})
        ' The second observation is picked by its description.
        Dim second = service.GetExecutionResultObservation(result).Single(Function(o) o.dbDescription = "Porta").dbID

        Assert.True(service.DeleteCheckListResultObservation(second))
        ' Only the first observation remains.
        Assert.Equal({"Extintor fora de prazo"}, service.GetExecutionResultObservation(result).Select(Function(o) o.dbObservation))
    End Sub

    ''' <summary>
    ''' The SOAP envelope's namespace, used to reach the Body of the reply.
    ''' </summary>
    Private Shared ReadOnly S As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    ''' <summary>
    ''' The namespace of the service's operation elements, used for the response element and its
    ''' children.
    ''' </summary>
    Private Shared ReadOnly T As XNamespace = "http://tempuri.org/"

    ''' <summary>Posts a SOAP 1.1 request of IChecklistProcess and returns the response element of the operation.</summary>
    Private Shared Function SoapCall(address As Uri, op As String, args As String) As XElement
        ' The host must already be open at address; the caller opens it and aborts it.
        Dim req = CType(WebRequest.Create(address), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "text/xml; charset=utf-8"
        ' The SOAPAction names the operation of the IChecklistProcess contract, matching the body
        ' element's name.
        req.Headers("SOAPAction") = """http://tempuri.org/IChecklistProcess/" & op & """"
        Dim bytes = Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><" & op & " xmlns=""http://tempuri.org/"">" & args & "</" & op & "></s:Body></s:Envelope>")
        Using st = req.GetRequestStream()
            st.Write(bytes, 0, bytes.Length)
        End Using
        Using resp = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
            ' Returns the operation's Response element inside Body. Its children hold the result
            ' and the ByRef values, e.g. SaveExecutionResult and ErrorCode.
            Return XDocument.Parse(r.ReadToEnd()).Root.Element(S + "Body").Element(T + (op & "Response"))
        End Using
    End Function

    ' A selected template question without a template code is skipped, not a crash.
    <Fact>
    Public Sub TemplateUpdate_SkipsASelectedTemplateRowWithoutTemplateCode()
        Dim template = NewChecklist(Code())
        Dim question = AddNode(template, 0, "Q"c, "Extintor sinalizado?")
        ' The first checklist is marked as a template.
        Scalar("UPDATE DormeVelMastserviceType SET IsTemplate = 1 WHERE ServiceTypeId = @p0", template)
        Dim checklist = NewChecklist(Code())
        ' The second checklist's ParentId points at the template.
        Scalar("UPDATE DormeVelMastserviceType SET ParentId = @p0 WHERE ServiceTypeId = @p1", template, checklist)

        ' User 1 updates the checklist from its template with the template question selected, and
        ' the call must return True.
        Assert.True(service.UpdateCheckListFromTemplateChecklist(1, checklist, New List(Of Long) From {question}))
    End Sub

    ' A company-history year with Tf 0 adds nothing to the days, and the result is stored.
    <Fact>
    Public Sub Results_OfACompanyHistoryWithAZeroAccidentRate_AreStored()
        Dim executionId As Long, projectId, objectId As Integer
        NewAnswer(executionId, projectId, objectId)
        ' Switches the product of the execution's checklist to group G1, found through the
        ' execution's service type.
        Scalar("UPDATE PI_TblMasterServiceType SET PIServiceGroup = 'G1' WHERE PIServiceTypeId = (SELECT m.PIServiceTypeId FROM PI_ChecklistExecution e JOIN DormeVelMastserviceType m ON m.ServiceTypeId = e.ServiceTypeID_DormeVelMastServiceType WHERE e.ID = @p0)", executionId)
        ' The company history hangs on the execution's detail without a configuration.
        Dim historyDetail = Insert("INSERT INTO PI_ChecklistExecutionDetails (ServiceTypeID_DormeVelMastServiceType, ProjectID_DormeVelProjectBasics, ProjectServiceID_DormeVelProjectServices, ID_PI_ChecklistExecution) " &
                                   "SELECT ServiceTypeID_DormeVelMastServiceType, ProjectID_DormeVelProjectBasics, ProjectServiceID_DormeVelProjectServices, ID FROM PI_ChecklistExecution WHERE ID = @p0", executionId)
        Insert("INSERT INTO PI_CheckListCompanyHistory (ID_PI_ChecklistExecutionDetails, annuity, Tf, Tg) VALUES (@p0, 2022, 10, 100)", historyDetail)
        Insert("INSERT INTO PI_CheckListCompanyHistory (ID_PI_ChecklistExecutionDetails, annuity, Tf, Tg) VALUES (@p0, 2023, 0, 0)", historyDetail)
        ' No result value is given; the stored row is checked for its computed average.
        Assert.True(service.InsertChecklistExecutionResult(New BLChecklistExecutionResult With {.dbID_PI_ChecklistExecution = executionId}) > 0)
        ' With the 2022 row at Tf 10 and Tg 100 and the 2023 row at 0, the stored average is 5.0.
        Assert.Equal(5.0, CDbl(Scalar("SELECT avgTempdisabilitydays FROM PI_ChecklistExecutionResult WHERE ID_PI_ChecklistExecution = @p0", executionId)))
    End Sub

End Class
