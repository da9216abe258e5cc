' Schedules and the job runner (IxteVex) over the data layer and the SQL Server stand-in: the
' jobs App.exe starts once a minute (BLJobProcess.GetJobSchedule, BLBackupHistory.ExecuteBackup,
' BLCurrentAccountSynch.ERPCurrentAccountSynch) and the app's schedule list.
Imports System.Data.SqlClient
Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IxteVex
Imports Xunit

''' <summary>
''' This class shares the "Database" collection with the other test class, so xUnit does not run
''' their tests in parallel against the same database.
''' </summary>
<Collection("Database")>
Public Class SchedulesJobsTests
    ''' <summary>
    ''' The fixture's connection string, used by EnsureStatusAndMailType for its direct
    ''' SqlConnection.
    ''' </summary>
    Private ReadOnly cs As String

    Public Sub New(db As DatabaseFixture)
        cs = db.ConnectionString
    End Sub

    ''' <summary>Runs an INSERT (T-SQL) and returns the new row's identity.</summary>

    ''' <summary>A customer establishment of product productId with a schedule (no execution yet) on scheduleDate.</summary>
    Private Function NewSchedule(code As String, productId As Integer, technicianId As Integer?, scheduleDate As Date) As Integer
        ' The chain is built with plain T-SQL: client, entity type, entity, establishment,
        ' project, object, checklist, project service, schedule. Each Insert returns the identity
        ' that the next statement refers to.
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", "Client " & code)
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        ' The tax number '500100200' is the same one the current-account test passes to
        ' AddOrGetClient.
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p1, '500100200', @p2, 0)", code, "Entity " & code, entityType)
        ' Street, postal code and location match the address the current-account test sends with
        ' AddOrGetClient.
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, DoorNo, PostalCode, Location, InvoiceAddress, IsDeleted) " &
                                   "VALUES (@p0, @p1, 'Rua Augusta', '12', '1100-053', 'Lisboa', 0, 0)", entity, "Loja " & code)
        ' @p0 fills both ProjectShortName and ProjectCode, so ProjectCode equals code. The
        ' reassignment test finds the project's client through it.
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, ProjectCode, ClientId, EntityId_PI_Entity, PIServiceTypeID, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) " &
                             "VALUES (@p0, @p0, @p1, @p2, @p3, 0, 0, 0, 0)", code, client, entity, productId)
        ' The object points at the establishment "Loja " & code, which the schedule list reports
        ' as ObjectName.
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, @p1, @p2, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, "Object " & code, establishment)
        ' Each schedule gets its own checklist tied to the product, so schedules never share a
        ' project service.
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public, PIServiceTypeId) VALUES (@p0, 0, 0, 0, 0, @p1)", "Checklist " & code, productId)
        Dim service = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", obj, checklist)
        ' NULLIF(@p5, 0) turns a missing technician into SQL NULL. Nothing becomes 0 through
        ' GetValueOrDefault and is stored as NULL, while 57 stays 57. The schedule's Code is the
        ' code argument.
        Return Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ScheduleDate, TechnicoId, Is_AdHoc, RowNo, IsDeleted) " &
                      "VALUES (@p0, @p1, @p2, 4, @p3, @p4, NULLIF(@p5, 0), 0, 1, 0)", obj, project, service, code, scheduleDate, technicianId.GetValueOrDefault(0))
    End Function

    ''' <summary>
    ''' This can be called more than once. Status 4 is added on SQL Server only when absent, and
    ''' mail type 1 is added in PostgreSQL only when absent. setval then moves the id sequence to
    ''' the largest id, because an explicit id does not advance the sequence and the next default id
    ''' could otherwise repeat 1.
    ''' </summary>
    Private Sub EnsureStatusAndMailType()
        Using con As New SqlConnection(cs), cmd As New SqlCommand("SELECT COUNT(*) FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4", con)
            con.Open()
            ' The open command is reused with new CommandText for the insert.
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) VALUES (4, 'Agendado')"
                cmd.ExecuteNonQuery()
            End If
        End Using
        ' Mail type 1 is BLMailType.MailTypes.InspectionScheduled.
        TestDatabase.ExecutePostgres("INSERT INTO dbo.pi_mailtype (id, description, emailtemplatecode) SELECT 1, 'Inspection scheduled', 'INSPSCHEDULED' " &
                                     "WHERE NOT EXISTS (SELECT 1 FROM dbo.pi_mailtype WHERE id = 1); " &
                                     "SELECT setval(pg_get_serial_sequence('dbo.pi_mailtype', 'id'), (SELECT max(id) FROM dbo.pi_mailtype));")
    End Sub

    ''' <summary>
    ''' The job runner prints letters only for schedules inside the job's day window and records the
    ''' job and its communication. A second pass on the same day adds no second job.
    ''' </summary>
    <Fact>
    Public Sub JobRunner_PrintsTheLettersOfTheInspectionsInItsWindow_OncePerDay()
        EnsureStatusAndMailType()
        Dim code = "J" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", code)
        ' inWindow is two days ahead at 10:00, within the job's DurationDays of 7. later is 30
        ' days ahead, outside it. Neither has a technician.
        Dim inWindow = NewSchedule(code & "A", product, Nothing, Date.Today.AddDays(2).AddHours(10))
        Dim later = NewSchedule(code & "B", product, Nothing, Date.Today.AddDays(30).AddHours(10))

        ' The letter template: a Word template with a mapped field and the schedule table bookmark.
        Dim template = Insert("INSERT INTO DormeVelRelatorioTemplate (RelatorioTemplate, Description, IsDefault, TemplateType) VALUES ('Letter.dotx', @p0, 0, 'L')", code)
        ' The version's identity is part of the path GetTemplate returns for Letter.dotx.
        Dim version = Insert("INSERT INTO DormeVelRelatorioTemplateVersion (RelatorioTemplateId) VALUES (@p0)", template)
        ' The two mapped placeholders are the establishment name and the schedule data, the latter
        ' alone in its own paragraph of the template.
        Insert("INSERT INTO DormeVelTemplateMapingItem (RelatorioTemplateId, ControlName, FieldName) VALUES (@p0, '[#Establishment#]', 'Establishment')", template)
        Insert("INSERT INTO DormeVelTemplateMapingItem (RelatorioTemplateId, ControlName, FieldName) VALUES (@p0, '[#SBL_ScheduleData#]', 'SBL_ScheduleData')", template)
        Dim templateFile = PI.WordReport.Utilities.GetTemplate(template, version.ToString(), "Letter.dotx")
        Using doc = WordprocessingDocument.Create(templateFile, DocumentFormat.OpenXml.WordprocessingDocumentType.Template)
            Dim main = doc.AddMainDocumentPart()
            ' The template has two paragraphs: one with text around the establishment placeholder,
            ' one holding only the schedule placeholder.
            main.Document = New Document(New Body(New Paragraph(New Run(New Text("Estabelecimento: [#Establishment#]"))),
                                                  New Paragraph(New Run(New Text("[#SBL_ScheduleData#]")))))
            main.Document.Save()
        End Using

        ' A print job for the customers (CO) of the product, every day from midnight, for the inspections of the next 7 days.
        Dim jobSchedule = Insert("INSERT INTO PI_Jobs_Schedule (ScheduleName, PIServiceTypeId_PI_tblMasterServiceType, CommunicationType, EntityType, ID_PI_MailType, " &
                                 "RelatorioTemplateId_DormeVelRelatorioTemplate, ScheduleStatrtTime, ScheduleStartDate, ScheduleDays, MergeByDestination, Active, CreatedUserId, DurationDays) " &
                                 "VALUES (@p0, @p1, 'P', 'CO', 1, @p2, @p3, @p3, 127, 0, 1, 1, 7)", code, product, template, Date.Today)
        Dim runner As New BLJobProcess
        ' Every runner pass in this test is preceded by JobScheduleCacheReset, so both passes
        ' start from the same cache state.
        runner.JobScheduleCacheReset()
        ' A single pass does the work. The results are read immediately afterwards without
        ' waiting.
        runner.GetJobSchedule()

        Using dc As New BralaVex.BrareVio()
            ' Single fails unless exactly one completed job exists for this schedule.
            Dim job = dc.PI_Jobs_Completeds.Single(Function(j) j.ID_PI_Jobs_Schedule = jobSchedule)
            ' Status 'C' with one inspection and one success: only inWindow falls in the seven-day
            ' window.
            Assert.Equal("C"c, job.JobStatus.Value)
            Assert.Equal(1, job.InspectionCount.Value)
            Assert.Equal(1, job.SuccessCount.Value)
            ' One communication is tied to the job. It points at inWindow, is completed and is
            ' marked as the latest.
            Dim communication = dc.PI_InspectionCommunications.Single(Function(c) c.ID_PI_Jobs_Completed = job.ID)
            Assert.Equal(inWindow, communication.AgendamentorId_CH_tblagendamentor.Value)
            Assert.Equal("C"c, communication.JobStatus.Value)
            Assert.True(communication.IsLatest.Value)
            ' The inspection's letter counts as printed, so it is no longer pending; the merged print file is kept.
            Assert.NotNull(dc.PI_InspectionLetters.Single(Function(l) l.AgendamentorId_CH_tblagendamentor = inWindow).LastPrintDate)
            ' The schedule outside the window gets no letter row at all.
            Assert.False(dc.PI_InspectionLetters.Any(Function(l) l.AgendamentorId_CH_tblagendamentor = later))
            ' The merged print file is looked up by the lower-cased file name of
            ' DownloadPrintedFilePath inside the folder GetFileType gives for
            ' MergeWorkSheetPrintFile.
            Dim printed = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.MergeWorkSheetPrintFile, False) & Path.GetFileName(job.DownloadPrintedFilePath).ToLowerInvariant()
            Assert.True(File.Exists(printed), printed)
            ' The merged file begins with the PDF signature "%PDF".
            Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(printed), 0, 4))
        End Using

        ' The schedule ran today: another pass queues no second job.
        runner.JobScheduleCacheReset()
        ' The schedule already ran today, so after another pass the count of completed jobs is
        ' still 1.
        runner.GetJobSchedule()
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM PI_Jobs_Completed WHERE ID_PI_Jobs_Schedule = @p0", jobSchedule)))
    End Sub

    ''' <summary>
    ''' The paged list for a technician keeps only their open schedules in the date range and
    ''' product. A flag also brings in closed ones.
    ''' </summary>
    <Fact>
    Public Sub ScheduleList_KeepsTheTechniciansOpenSchedulesInTheDateRange()
        EnsureStatusAndMailType()
        Dim code = "S" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", code)
        ' Two technicians, so that one schedule can belong to someone else.
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, RelgestAccess, IsTecnico, EmailId) VALUES (@p0, 0, 1, 'a@localhost')", code & "T1")
        Dim other = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, RelgestAccess, IsTecnico, EmailId) VALUES (@p0, 0, 1, 'b@localhost')", code & "T2")
        ' mine is this technician's, open, on 10 March 2031. The next three are decoys: closed on
        ' 11 March, another technician on 10 March, and this technician in April, outside the
        ' range.
        Dim mine = NewSchedule(code & "A", product, technician, New Date(2031, 3, 10, 9, 0, 0))
        Dim closed = NewSchedule(code & "B", product, technician, New Date(2031, 3, 11, 9, 0, 0))
        ' Setting ClosedDate is what makes this schedule count as closed.
        Scalar("UPDATE DormeVelAgendamentor SET ClosedDate = GETDATE() WHERE AgendamentorId = @p0", closed)
        NewSchedule(code & "C", product, other, New Date(2031, 3, 10, 9, 0, 0))
        NewSchedule(code & "D", product, technician, New Date(2031, 4, 10, 9, 0, 0))

        Dim count As Integer
        ' The call asks for this technician, no search text, 1 to 31 March 2031, rows 0 to 10,
        ' closed schedules excluded (False) and this product. count gets the total.
        Dim open = New BLAgendamentor().GetScheduledProjectsWithPaging(technician, String.Empty, New Date(2031, 3, 1), New Date(2031, 3, 31), 0, 10, count, String.Empty, False, 0, product, 0, 0)
        Assert.Equal(1, count)
        Assert.Equal(mine, open.Single().ScheduleID.Value)
        Assert.Equal(code & "A", open.Single().ScheduleCode)
        ' ObjectName carries the establishment name "Loja …A", not the object name "Object …A".
        Assert.Equal("Loja " & code & "A", open.Single().ObjectName)

        Dim withClosed = New BLAgendamentor().GetScheduledProjectsWithPaging(technician, String.Empty, New Date(2031, 3, 1), New Date(2031, 3, 31), 0, 10, count, String.Empty, True, 0, product, 0, 0)
        Assert.Equal(2, count)
        ' The array comparison also fixes the order: mine (10 March) before closed (11 March).
        Assert.Equal({mine, closed}, withClosed.Select(Function(s) s.ScheduleID.Value).ToArray())
    End Sub

    <Fact>
    Public Sub Backup_ARequestBecomesItsZip_AndIsDone()
        ' This backup type has no PI_BackupContent rows in this test.
        Dim type = Insert("INSERT INTO PI_BackupTypes (Description, IsActive) VALUES ('Completa', 1)")
        ' The request starts with BackupStatus 'N'. EmailId is the address of the request's
        ' creator.
        Dim request = Insert("INSERT INTO PI_BackupHistory (ID_PI_BackupTypes, DateString, ProductId, BackupDocuments, BackupStatus, CreatedUserId, CreatedDate, EmailId) " &
                             "VALUES (@p0, '', 1, 0, 'N', 1, GETDATE(), 'admin@localhost')", type)
        ' One ExecuteBackup pass handles the pending request. It is then read back by its id.
        Call New BLBackupHistory().ExecuteBackup()
        Dim done = New BLBackupHistory().GetBackupHistoryById(request)
        Assert.Equal("C", done.dbBackupStatus)
        Assert.True(File.Exists(done.dbFilePath), done.dbFilePath)
    End Sub

    ''' <summary>
    ''' The sync pays the technician's 123 charge from the ERP invoice that is settled, and records
    ''' one 'PR' payment. A second pass adds nothing.
    ''' </summary>
    <Fact>
    Public Sub CurrentAccountSync_PaysTheInspectorsCharge_WithTheInvoiceTheERPLedgerHoldsSettled()
        EnsureStatusAndMailType()
        ' code is used as the schedule code, the technician's PackageCode, the invoice Serie and
        ' CodigoCaixa, and the charge's DocumentNumber.
        Dim code = "R" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", code)
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, RelgestAccess, IsTecnico, IsActive, EmailId, PackageCode) VALUES (@p0, 0, 1, 1, 'r@localhost', @p0)", code)
        Dim schedule = NewSchedule(code, product, technician, Date.Today)
        ' The installation's client runs the ERP transaction process; the product's current account is the JDE ledger; the technician serves it.
        Scalar("INSERT INTO DormeVelMastSetup (ClientID_DormeVelClientBasic) SELECT MIN(ClientID) FROM DormeVelClientBasic WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup WHERE ClientID_DormeVelClientBasic IS NOT NULL)")
        ' The setup insert only fills in a client when no setup row has one, taking the lowest
        ' ClientID. The id used afterwards is whatever GetClientID returns.
        Dim client = New BLClients().GetClientID()
        ' ISNULL keeps an existing APIIntegrationRequired value and replaces NULL with 0. ERP
        ' transaction processing is switched on for that client.
        Scalar("UPDATE DormeVelClientBasic SET APIIntegrationRequired = ISNULL(APIIntegrationRequired, 0), IsEnableERPTransactionProcess = 1 WHERE ClientID = @p0", client)
        Scalar("INSERT INTO PI_ProductSettings (ClientID_DormeVelClientBasic, PIServiceTypeId_PI_tblMasterserviceType, ID_InvoiceApplicationType, Invoice_AppCode, ERP_CurrentAccount_URL, ERP_BusinessUnit, ERP_CompanyCode, CreatorUserId, CreationDate) " &
               "VALUES (@p0, @p1, 2, 'JDE', 'http://127.0.0.1/bvrjde', '322', '00001', 1, GETDATE())", client, product)
        ' This links the technician to the product.
        Scalar("INSERT INTO DormeVelEmployeeServices (EmployeeId, ID_PI_TblMasterServiceType) VALUES (@p0, @p1)", technician, product)
        ' The payment transaction type ('PR', INTCode 'R', sign +1) is added only if no type with
        ' INTCode 'R' exists yet.
        Scalar("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId, INTCode) SELECT 'PR', 'Pagamento ERP', 1, 1, 'R' WHERE NOT EXISTS (SELECT 1 FROM PI_TransactionType WHERE INTCode = 'R')")
        ' The schedule's charge of 123, invoiced by the ERP on the technician's cash box and settled there.
        Dim bvr As New PI.Connector.Customer.BVR.BVRInvoice("http://127.0.0.1/bvr", "", "")
        ' The ERP client is registered with the same tax number and address as the entity
        ' NewSchedule created.
        Dim customer = bvr.AddOrGetClient("500100200", "Cliente", "", "", "", "", "", "", "", "Rua Augusta", "1100-053", "Lisboa", "", "", "", "", "", "")
        ' A base of 100 plus VAT of 23 totals 123, the value of the charge inserted below.
        Dim invoice = bvr.AddInvoice(New PI.Connector.Customer.BVR.Invoice With {.Serie = code, .CodigoCaixa = code, .ClientCode = customer.ClientCode, .BaseValue = 100D, .Vat = 23D})
        Dim chargeType = Insert("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId) VALUES ('IP', 'Inspecao', -1, 1)")
        ' The charge is 123 with nothing paid, sign -1, on the technician and the schedule.
        Dim charge = Insert("INSERT INTO PI_Transaction (ID_PI_TransactionType, EmployeeId_ch_tblemployeebasics, Description, AccountSign, Code, TransactionValue, PaidValue, DocumentNumber, AgendamentorId_DormeVelAgendamentor) " &
                            "VALUES (@p0, @p1, 'Inspecao', -1, 'IP', 123, 0, @p2, @p3)", chargeType, technician, code, schedule)
        ' The document header links the schedule to the ERP invoice number "serie/number". For
        ' example, code "Rab12cd34" and invoice 7 give "Rab12cd34/7".
        Insert("INSERT INTO PI_DocumentHeader (AgendamentorId_DormeVelAgendamentor, InspectionCode, Removed, CreatedUserId, CreatedDate, PrintCount, IsCreditInvoice, PostingStatus, ERP_Invoice_Number) " &
               "VALUES (@p0, @p1, 0, 1, GETDATE(), 0, 0, 'C', @p2)", schedule, code, code & "/" & invoice.InvoiceNumber)

        Call New BLCurrentAccountSynch().ERPCurrentAccountSynch(0, 0)
        ' After the sync the charge's PaidValue is 123 and one 'PR' transaction of 123 exists for
        ' the technician.
        Assert.Equal(123D, CDec(Scalar("SELECT PaidValue FROM PI_Transaction WHERE ID = @p0", charge)))
        Assert.Equal(123D, CDec(Scalar("SELECT TransactionValue FROM PI_Transaction WHERE Code = 'PR' AND EmployeeId_ch_tblemployeebasics = @p0", technician)))
        ' Confirmed to the ledger: a second pass pays nothing more.
        Call New BLCurrentAccountSynch().ERPCurrentAccountSynch(technician, 0)
        ' Still only one 'PR' row after the second pass, so the settled invoice is not paid twice.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM PI_Transaction WHERE Code = 'PR' AND EmployeeId_ch_tblemployeebasics = @p0", technician)))
    End Sub

    ' An asynchronous content whose procedure fails is counted, so the backup still ends with its zip.
    <Fact>
    Public Sub Backup_AnAsynchronousContentThatFails_StillEndsWithItsZip()
        ' CREATE OR REPLACE lets the test run again. Whatever arguments the procedure gets, its
        ' body raises an exception, so every run of this content fails.
        TestDatabase.ExecutePostgres(
            "CREATE OR REPLACE PROCEDURE dbo.test_backup_content_fails(datestring varchar DEFAULT NULL, productid int DEFAULT NULL, primarykey varchar DEFAULT NULL,
               databasename varchar DEFAULT NULL, outputname varchar DEFAULT NULL, backuppath varchar DEFAULT NULL, documentsourcepath varchar DEFAULT NULL,
               backupdocument boolean DEFAULT NULL, INOUT success smallint DEFAULT NULL, INOUT strmessage varchar DEFAULT NULL)
             LANGUAGE plpgsql AS $$ BEGIN RAISE EXCEPTION 'the content could not be copied'; END $$;")
        ' The 'Parcial' type has a single content row: asynchronous, naming the failing procedure,
        ' with PrimaryKey 'ID' and output name 'Falha'.
        Dim type = Insert("INSERT INTO PI_BackupTypes (Description, IsActive) VALUES ('Parcial', 1)")
        Insert("INSERT INTO PI_BackupContent (ID_PI_BackupTypes, StoredProcedure, PrimaryKey, OutputName, IsAsynchronous) " &
               "VALUES (@p0, 'test_backup_content_fails', 'ID', 'Falha', 1)", type)
        Dim request = Insert("INSERT INTO PI_BackupHistory (ID_PI_BackupTypes, DateString, ProductId, BackupDocuments, BackupStatus, CreatedUserId, CreatedDate, EmailId) " &
                             "VALUES (@p0, '', 1, 0, 'N', 1, GETDATE(), 'admin@localhost')", type)
        Call New BLBackupHistory().ExecuteBackup()
        ' An asynchronous content ends on another thread: wait (at most 30 s) for the backup to be done.
        Dim done As BLBackupHistory = Nothing
        ' The test polls up to 60 times at 500 ms, about 30 s, and stops as soon as the status
        ' reads 'C'. If it never does, the assertion below fails on the last status read.
        For i = 1 To 60
            done = New BLBackupHistory().GetBackupHistoryById(request)
            If done.dbBackupStatus = "C" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' The failing procedure does not stop the request from reaching 'C' with an existing zip
        ' file.
        Assert.Equal("C", done.dbBackupStatus)
        Assert.True(File.Exists(done.dbFilePath), done.dbFilePath)
    End Sub

    ' Handing a schedule to another technician mails the old one a cancellation and the new one the schedule.
    <Fact>
    Public Sub ScheduleReassigned_RecordsTheOldTechniciansCancellation_AndTheNewTechniciansSchedule()
        EnsureStatusAndMailType()
        Dim code = "C" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", code)
        Dim oldTechnician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, RelgestAccess, IsTecnico, EmailId) VALUES (@p0, 0, 1, 'old@localhost')", code & "T1")
        Dim newTechnician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, RelgestAccess, IsTecnico, EmailId) VALUES (@p0, 0, 1, 'new@localhost')", code & "T2")
        ' The schedule is three days ahead at 9:00, first held by the old technician.
        Dim day = Date.Today.AddDays(3)
        Dim schedule = NewSchedule(code, product, oldTechnician, day.AddHours(9))
        ' The timing row spans 9:00 to 11:00, the same times passed to UpdateScheduleTime, so only
        ' the technician changes.
        Insert("INSERT INTO DormeVelAgendamentorTimings (AgendamentorId, ScheduleDate, StartTime, EndTime) VALUES (@p0, @p1, @p1, @p2)", schedule, day.AddHours(9), day.AddHours(11))
        ' Product settings with both alert flags on are added for the project's client and
        ' product, found through ProjectCode = code.
        Scalar("INSERT INTO PI_ProductSettings (ClientID_DormeVelClientBasic, PIServiceTypeId_PI_tblMasterserviceType, ScheduleAlert, ReScheduleAlert, CreatorUserId, CreationDate) " &
               "SELECT ClientId, PIServiceTypeID, 1, 1, 1, GETDATE() FROM DormeVelProjectBasics WHERE ProjectCode = @p0", code)

        ' The call keeps the same times and hands the schedule to the new technician, and must
        ' return True.
        Assert.True(New CH.ProInspectorJson().UpdateScheduleTime(schedule, day.AddHours(9), day.AddHours(11), newTechnician, newTechnician))

        Using dc As New BralaVex.BrareVio()
            ' Ordered by ID, the communications show the cancellation for the old technician
            ' first, then the schedule for the new one.
            Dim recorded = (From c In dc.PI_InspectionCommunications Where c.AgendamentorId_CH_tblagendamentor = schedule Order By c.ID Select c.NotificationFrom).ToArray()
            Assert.Equal({"BO_INSPECTOR_SCHEDULE_CANCEL", "BO_INSPECTOR_SCHEDULE"}, recorded)
        End Using
    End Sub

End Class
