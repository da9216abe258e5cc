Imports System.IO
Imports BralaVex
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IxteVex
Imports Xunit

''' <summary>
''' Certificates and inspection lists of the business layer over the SQL Server stand-in.
''' </summary>
<Collection("Database")>
Public Class ReportsAndLettersTests

    ''' <summary>
    ''' The fixture argument is accepted but not kept. Every test here reaches the database through
    ''' its own BrareVio context or through the Insert and Scalar helpers.
    ''' </summary>
    Public Sub New(database As DatabaseFixture)
    End Sub

    ''' <summary>A product with one checklist; returns the product and sets checklistId.</summary>
    Private Shared Function NewProduct(dc As BrareVio, ByRef checklistId As Integer) As Integer
        ' The product code is "G" plus the first 8 hex digits of a new GUID, e.g. "G3f2a9c1b".
        ' Each call therefore adds a product with a fresh code instead of reusing one left by
        ' earlier runs in the shared database.
        Dim code As String = "G" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim product As New PI_TblMasterServiceType With {.ProductCode = code, .Description = "Product " & code, .PIServiceGroup = "G"}
        dc.PI_TblMasterServiceTypes.InsertOnSubmit(product)
        ' This SubmitChanges must run before the checklist is built. The checklist reads
        ' product.PIServiceTypeId, which is only filled in once the product row has been written.
        dc.SubmitChanges()
        Dim checklist As New DormeVelMastserviceType With {.ServiceType = "Checklist " & code, .PIServiceTypeId = product.PIServiceTypeId}
        dc.DormeVelMastserviceTypes.InsertOnSubmit(checklist)
        dc.SubmitChanges()
        ' The checklist id goes back through the ByRef parameter and the product id is the return
        ' value. Callers need both to build an inspection.
        checklistId = checklist.ServiceTypeId
        Return product.PIServiceTypeId
    End Function

    ''' <summary>An inspected schedule (code "AG-" and the entity name) of a new project of the product, with its object, establishment and entity.</summary>
    Private Shared Function NewInspection(dc As BrareVio, productId As Integer, checklistId As Integer, technicianId As Integer?, result As Char?, entityName As String) As PI_ChecklistExecution
        ' Schedule status 4 must exist before the schedule row below refers to it. It is queued
        ' only when missing, so repeated calls add no duplicate, and it is written by the
        ' SubmitChanges that follows the entity type.
        If Not dc.DormeVelMastAgendamentorStatus.Any(Function(s) s.AgendamentorStatusId = 4) Then
            dc.DormeVelMastAgendamentorStatus.InsertOnSubmit(New DormeVelMastAgendamentorStatus With {.AgendamentorStatusId = 4, .Description = "Agendado"})
        End If
        ' Each call creates its own entity type row, so no existing "C" type has to be looked up.
        Dim entityType As New PI_EntityType With {.Description = "Cliente", .EntityType = "C"c, .CreationDate = Date.Now}
        dc.PI_EntityTypes.InsertOnSubmit(entityType)
        dc.SubmitChanges()
        Dim entity As New PI_Entity With {.Name = entityName, .Code = entityName, .ID_PI_EntityType = entityType.ID}
        dc.PI_Entities.InsertOnSubmit(entity)
        dc.SubmitChanges()
        ' The establishment and the project both depend only on entity.ID. They are queued
        ' together and written by a single SubmitChanges.
        Dim establishment As New PI_Establishment With {.ID_PI_Entity = entity.ID, .NameofEstablishment = entityName, .Addresses = "Rua das Flores 1", .Location = "Lisboa"}
        Dim project As New DormeVelProjectBasic With {.ProjectName = "Certificates", .ProjectShortName = "CRT", .PIServiceTypeID = productId, .ProjectCode = "P-" & entityName, .EntityId_PI_Entity = entity.ID}
        dc.PI_Establishments.InsertOnSubmit(establishment)
        dc.DormeVelProjectBasics.InsertOnSubmit(project)
        dc.SubmitChanges()
        ' The object needs both project.ProjectId and establishment.ID, and neither is known until
        ' the previous SubmitChanges.
        Dim projectObject As New DormeVelProjectObject With {.ProjectId = project.ProjectId, .ObjectName = entityName, .GoObjectType = "O", .EstablishmentID = establishment.ID, .Code = "O-" & entityName}
        dc.DormeVelProjectObjects.InsertOnSubmit(projectObject)
        dc.SubmitChanges()
        Dim service As New DormeVelProjectService With {.ProjectObjectId = projectObject.ProjectObjectId, .ServiceId = checklistId}
        dc.DormeVelProjectServices.InsertOnSubmit(service)
        dc.SubmitChanges()
        ' The rows are written in the order project, object, service, schedule, because each one
        ' needs the identity of the row before it. The schedule is dated yesterday with status 4.
        ' Its Code "AG-" & entityName is what the tests later expect as the certificate's
        ' DocNumber and the list's dbScheduleNumber.
        Dim schedule As New DormeVelAgendamentor With {.ProjectId = project.ProjectId, .ProjectObjectId = projectObject.ProjectObjectId, .ProjectServiceId = service.ProjectServiceId,
                                                       .AgendamentorStatusId = 4, .TechnicoId = technicianId, .ScheduleDate = Date.Today.AddDays(-1), .Code = "AG-" & entityName}
        dc.DormeVelAgendamentors.InsertOnSubmit(schedule)
        dc.SubmitChanges()
        ' The execution ties the schedule, project, project service and checklist together. result
        ' may be Nothing. The inspection date is yesterday, which falls inside the seven-day range
        ' the pending-list test asks for.
        Dim execution As New PI_ChecklistExecution With {.AgendamentorId_DormeVelAgendamentor = schedule.AgendamentorId, .ProjectID_DormeVelProjectBasics = project.ProjectId,
                                                         .ProjectServiceID_DormeVelProjectServices = service.ProjectServiceId, .ServiceTypeID_DormeVelMastServiceType = checklistId,
                                                         .Result = result, .InspectionDate = Date.Today.AddDays(-1)}
        dc.PI_ChecklistExecutions.InsertOnSubmit(execution)
        dc.SubmitChanges()
        Return execution
    End Function

    ''' <summary>
    ''' The certificate built from the product's default "C" template comes out as a PDF. Generating
    ''' it a second time keeps a single active certificate row and the same file path, and approval
    ''' returns that same file.
    ''' </summary>
    <Fact>
    Public Sub SPFTCertificate_FillsTheProductsDefaultCertificateTemplate_AndKeepsTheCertificateWhenRegenerated()
        ' A six-digit random suffix, e.g. "CERT482913", gives this run's entity, project and "AG-"
        ' schedule code their own names in the shared database.
        Dim entityName As String = "CERT" & New Random().Next(100000, 999999).ToString()
        Dim executionId As Long
        Using dc As New BrareVio
            Dim checklistId As Integer
            Dim productId As Integer = NewProduct(dc, checklistId)
            ' No technician and result "A". Only the execution id is kept once the context closes.
            executionId = NewInspection(dc, productId, checklistId, Nothing, "A"c, entityName).ID
            ' TemplateType "C" with IsDefault True, tied to this product, is the template the
            ' generation below must pick for the execution's product.
            Dim template As New DormeVelRelatorioTemplate With {.RelatorioTemplate = "Certificado.dotx", .Description = "Certificado", .TemplateType = "C"c, .IsDefault = True, .PIServiceTypeId = productId}
            dc.DormeVelRelatorioTemplates.InsertOnSubmit(template)
            dc.SubmitChanges()
            Dim version As New DormeVelRelatorioTemplateVersion With {.RelatorioTemplateId = template.RelatorioTemplateId, .VersionId = "1"}
            dc.DormeVelRelatorioTemplateVersions.InsertOnSubmit(version)
            ' The placeholder text "[#Client#]" in the Word file is mapped to the field
            ' ClientName. That placeholder is the only text the template below contains to be
            ' filled.
            dc.DormeVelTemplateMapingItems.InsertOnSubmit(New DormeVelTemplateMapingItem With {.RelatorioTemplateId = template.RelatorioTemplateId, .ControlName = "[#Client#]", .FieldName = "ClientName"})
            dc.SubmitChanges()
            ' The template file, stored as the template upload names it.
            Dim templateFile As String = PI.WordReport.Utilities.GetTemplate(template.RelatorioTemplateId, version.RelatorioTemplateVersionId.ToString(), template.RelatorioTemplate)
            ' WordprocessingDocument.Create fails when the target folder does not exist, so the
            ' folder derived from the template id, version id and file name is created first.
            Directory.CreateDirectory(Path.GetDirectoryName(templateFile))
            ' This is a minimal .dotx whose single paragraph holds the mapped placeholder. The
            ' Using block closes the file before the report code opens it.
            Using doc = WordprocessingDocument.Create(templateFile, DocumentFormat.OpenXml.WordprocessingDocumentType.Template)
                doc.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New Run(New Text("Certificado de [#Client#]")))))
                doc.MainDocumentPart.Document.Save()
            End Using
        End Using

        ' Generation runs after both Using blocks have ended, so the rows are committed and the
        ' template file is closed.
        Dim report As New IxteVex.CHReports.ReportGeneration
        Dim filePath As String = String.Empty
        Dim message As String = Nothing
        ' filePath and message are filled by the call. message is also the text the assertion
        ' shows on failure.
        Assert.True(report.SPFTCertificate(executionId, filePath, message, 7), message)
        ' The first four bytes of a PDF file are "%PDF".
        Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(filePath), 0, 4))
        ' No file with the same name and a .docx extension is left beside the PDF.
        Assert.False(File.Exists(Path.ChangeExtension(filePath, ".docx")))

        ' Generating again (as the approval does) rewrites the same active certificate.
        Dim secondPath As String = String.Empty
        ' The second call gets a fresh output variable. Getting back the first path shows the
        ' certificate file is rewritten in place, not saved under a new name.
        Assert.True(report.SPFTCertificate(executionId, secondPath, message, 7), message)
        Assert.Equal(filePath, secondPath)
        Using dc As New BrareVio
            ' After two generations there is exactly one certificate row for the execution. It is
            ' still active, its DocNumber is the schedule code, and its CertificateFile is the
            ' tail of the returned path.
            Dim certificates = (From CD In dc.PI_Certificates Where CD.ID_PI_ChecklistExecution = executionId).ToList()
            Assert.Equal(1, certificates.Count)
            Assert.Equal("AG-" & entityName, certificates(0).DocNumber)
            Assert.True(certificates(0).IsActive)
            Assert.True(filePath.EndsWith(certificates(0).CertificateFile))
        End Using

        ' Approved, the certificate's path is that file.
        Dim approver = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Diretor', 'diretor@localhost', 0, 0)")
        ' The new employee's id is written as the approver of this execution's certificate before
        ' the approval call reads it.
        Scalar("UPDATE PI_Certificates SET EmployeeId_DormeVelEmployeeBasics_Approved = @p0 WHERE ID_PI_ChecklistExecution = @p1", approver, executionId)
        Dim approvedPath As String = Nothing
        ' The approval call must return the file generated above rather than produce a different
        ' one.
        Assert.True(New CH.ProInspectorJson().GenerateSPFTCertificate(approver, 0, CInt(executionId), approvedPath))
        Assert.Equal(filePath, approvedPath)
    End Sub

    ''' <summary>
    ''' The technician's pending list holds their "P" and "F" inspections. Their "A" inspection and
    ''' another technician's "P" inspection stay out.
    ''' </summary>
    <Fact>
    Public Sub GetInspectionPendingList_ListsTheTechniciansPendingAndFailedInspections()
        Dim technicianId As Integer
        Dim pendingId, failedId As Long
        Using dc As New BrareVio
            ' Two employees are needed so that one inspection can belong to someone else.
            Dim technician As New DormeVelEmployeeBasic With {.EmployeeName = "Pending inspector", .EmailId = "pending@localhost"}
            Dim other As New DormeVelEmployeeBasic With {.EmployeeName = "Other inspector", .EmailId = "other@localhost"}
            dc.DormeVelEmployeeBasics.InsertAllOnSubmit({technician, other})
            dc.SubmitChanges()
            technicianId = technician.EmployeeId
            Dim checklistId As Integer
            Dim productId As Integer = NewProduct(dc, checklistId)
            ' The schedule ids are kept because list rows are matched by dbScheduleID. Entity
            ' names carry the technician id, e.g. "PEND57" and "FAIL57".
            pendingId = NewInspection(dc, productId, checklistId, technicianId, "P"c, "PEND" & technicianId.ToString()).AgendamentorId_DormeVelAgendamentor
            failedId = NewInspection(dc, productId, checklistId, technicianId, "F"c, "FAIL" & technicianId.ToString()).AgendamentorId_DormeVelAgendamentor
            ' The approved inspection and the other technician's pending one must both be left
            ' out, which is why the expected count is exactly 2.
            NewInspection(dc, productId, checklistId, technicianId, "A"c, "APPR" & technicianId.ToString())
            NewInspection(dc, productId, checklistId, other.EmployeeId, "P"c, "OTHR" & technicianId.ToString())
        End Using
        Dim list As New BLInspectionPendingList
        Dim count As Integer
        ' The call asks for this technician, rows 0 to 10, the range from seven days ago to today
        ' (the inspections are dated yesterday) and no search text. count is filled with the total
        ' number of matches.
        Dim rows = list.GetInspectionPendingList(technicianId, 0, 10, count, Date.Today.AddDays(-7), Date.Today, String.Empty, String.Empty, 0, 0)
        Assert.Equal(2, count)
        Dim pending = rows.Single(Function(r) r.dbScheduleID = pendingId)
        Assert.Equal("P", pending.dbResult)
        ' A "P" result is reported as not approved.
        Assert.False(pending.IsResultApproved)
        Assert.Equal("PEND" & technicianId.ToString(), pending.dbEntityName)
        Assert.Equal("AG-PEND" & technicianId.ToString(), pending.dbScheduleNumber)
        Assert.Contains(rows, Function(r) r.dbScheduleID = failedId)

        ' The search text narrows the list, here to the failed inspection's entity.
        rows = list.GetInspectionPendingList(technicianId, 0, 10, count, Date.Today.AddDays(-7), Date.Today, "FAIL" & technicianId.ToString(), String.Empty, 0, 0)
        ' The search text "FAIL57" matches only the failed inspection's entity name. "PEND57" does
        ' not contain it, so count drops to 1.
        Assert.Equal(1, count)
        Assert.Equal(failedId, rows.Single().dbScheduleID)
    End Sub

    ''' <summary>
    ''' The supplied headings fill row 1 in place of the column names, and the table's rows start on
    ''' row 2 in column order.
    ''' </summary>
    <Fact>
    Public Sub ExcelExport_WithHeadings_WritesTheHeadingsAboveTheData()
        Dim data As New DataTable()
        data.Columns.Add("dbCode")
        data.Columns.Add("dbEstablishment")
        data.Rows.Add("AG-1", "Loja Lisboa")
        ' The package is disposed by the Using block. The sheet is looked up by the name passed
        ' in, and A1 shows "Código" rather than the column name "dbCode".
        Using package = New ExportExcel().ExportToExcelFromDataTableWithHeading("Inspecoes", data, New List(Of String) From {"Código", "Estabelecimento"})
            Dim sheet = package.Workbook.Worksheets("Inspecoes")
            Assert.Equal("Código", sheet.Cells("A1").Text)
            Assert.Equal("Estabelecimento", sheet.Cells("B1").Text)
            ' The first data row sits directly under the headings, with no blank row between them.
            Assert.Equal("AG-1", sheet.Cells("A2").Text)
        End Using
    End Sub

End Class
