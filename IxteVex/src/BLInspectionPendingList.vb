Imports System.IO
Imports System.Runtime.Serialization
Imports PI.WordReport
Imports System.Text
Imports System.Web
Imports WELMERIA.MSWord
Imports WELMERIA.Utilities
Imports PI.Notifications
Imports System.ServiceModel.Web
Imports BralaVex
Imports System.Web.Hosting
Imports System.Linq.Dynamic.Core
''' <summary>
''' Reference object to Project and ProjectObject
''' </summary>
<DataContract()> _
Partial Public Class BLInspectionPendingList
    Inherits BaseBusiness

#Region "Private Properties"
    ''' <summary>
    ''' Row identifier exposed through dbProjectObjectID; it is a plain Long, so rows that never set
    ''' it read as 0.
    ''' </summary>
    Private _dbProjectObjectID As Long
    Private _dbScheduleID As Long
    Private _RefID As Long
    Private _RefString As String
    ''' <summary>
    ''' Nullable, so a row with no checklist execution keeps Nothing rather than 0;
    ''' SendNotificationToPendingInspection passes this value on as the execution ID for each
    ''' certificate item.
    ''' </summary>
    Private _dbChecklistExecutionID As Long?
    Private _dbProjectCode As String
    Private _dbProjectObjectCode As String
    Private _dbEntityName As String
    Private _dbObjectAddress As String
    Private _dbResult As String
    Private _dbTechnicoName As String
    Private _dbEstablishmentID As Long
    Private _dbProjectServiceID As Long
    Private _dbDoorno As String
    Private _dbFloor As String
    Private _dbBlock As String
    Private _dbLocalide As String
    Private _dbCertificateFile As String
    Private _dbCertificateNumber As String
    Private _dbScheduleNumber As String
    Private _strCompletionDate As String
    Private _strscheduledate As String
    Private _PostalCode As String
    ''' <summary>
    ''' Kept in step with _dbResult by the dbResult setter, so setting IsResultApproved directly can
    ''' later be overridden when dbResult is assigned "A", "P" or "F".
    ''' </summary>
    Private _isResultApproved As Boolean
    Private _ID_Checklist As Long
    Private _ChecklistName As String
    ''' <summary>
    ''' Backs the property named InstallationType, not a property named after this field.
    ''' </summary>
    Private _InspectionType As String
    ''' <summary>
    ''' Held as Long but only written through the Integer property dbInspectionTypeID, whose setter
    ''' widens the value and whose getter narrows it back.
    ''' </summary>
    Private _dbInspectionTypeID As Long
    ''' <summary>
    ''' Price and VAT are nullable so that a missing amount stays distinct from a zero amount.
    ''' </summary>
    Private _dbPrice As Decimal?
    Private _dbVATPercent As Decimal?
    Private _productId As Integer?
    Private _inspectionClosedDate As Date?
#End Region

#Region "Public Properties"

    <DataMember()> _
    Public Property dbScheduleNumber() As String
        Get
            Return Me._dbScheduleNumber
        End Get
        Set(ByVal value As String)
            Me._dbScheduleNumber = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEntityName() As String
        Get
            Return Me._dbEntityName
        End Get
        Set(ByVal value As String)
            Me._dbEntityName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbObjectAddress() As String
        Get
            Return Me._dbObjectAddress
        End Get
        Set(ByVal value As String)
            Me._dbObjectAddress = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbLocalide() As String
        Get
            Return Me._dbLocalide
        End Get
        Set(ByVal value As String)
            Me._dbLocalide = value
        End Set
    End Property

    <DataMember()> _
    Public Property PostalCode() As String
        Get
            Return Me._PostalCode
        End Get
        Set(ByVal value As String)
            Me._PostalCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTechnicoName() As String
        Get
            Return Me._dbTechnicoName
        End Get
        Set(ByVal value As String)
            Me._dbTechnicoName = value
        End Set
    End Property

    <DataMember()> _
    Public Property strscheduledate() As String
        Get
            Return Me._strscheduledate
        End Get
        Set(ByVal value As String)
            Me._strscheduledate = value
        End Set
    End Property

    <DataMember()> _
    Public Property strCompletionDate() As String
        Get
            Return Me._strCompletionDate
        End Get
        Set(ByVal value As String)
            Me._strCompletionDate = value
        End Set

    End Property
    <DataMember()> _
    Public Property IsResultApproved() As Boolean
        Get
            Return Me._isResultApproved
        End Get
        Set(ByVal value As Boolean)
            Me._isResultApproved = value
        End Set
    End Property

    <DataMember()> _
    Public Property ID_Checklist() As Long
        Get
            Return Me._ID_Checklist
        End Get
        Set(ByVal value As Long)
            Me._ID_Checklist = value
        End Set
    End Property

    <DataMember()> _
    Public Property ChecklistName() As String
        Get
            Return Me._ChecklistName
        End Get
        Set(ByVal value As String)
            Me._ChecklistName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectID() As Long
        Get
            Return Me._dbProjectObjectID
        End Get
        Set(ByVal value As Long)
            Me._dbProjectObjectID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleID() As Long
        Get
            Return Me._dbScheduleID
        End Get
        Set(ByVal value As Long)
            Me._dbScheduleID = value
        End Set
    End Property

    <DataMember()> _
   Public Property RefID() As Long
        Get
            Return Me._RefID
        End Get
        Set(ByVal value As Long)
            Me._RefID = value
        End Set
    End Property

    <DataMember()> _
   Public Property RefString() As String
        Get
            Return Me._RefString
        End Get
        Set(ByVal value As String)
            Me._RefString = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbChecklistExecutionID() As Long?
        Get
            Return Me._dbChecklistExecutionID
        End Get
        Set(ByVal value As Long?)
            Me._dbChecklistExecutionID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectCode() As String
        Get
            Return Me._dbProjectCode
        End Get
        Set(ByVal value As String)
            Me._dbProjectCode = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectObjectCode() As String
        Get
            Return Me._dbProjectObjectCode
        End Get
        Set(ByVal value As String)
            Me._dbProjectObjectCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbResult() As String
        Get
            Return Me._dbResult
        End Get
        Set(ByVal value As String)
            ' "A" marks the result approved; "P" and "F" both clear the flag. Any other code,
            ' Nothing included, leaves IsResultApproved as it was and only stores the raw value.
            If value = "A" Then
                Me.IsResultApproved = True
            End If

            If value = "P" Then
                Me.IsResultApproved = False
            End If

            If value = "F" Then
                Me.IsResultApproved = False
            End If

            ' The raw code is stored after the flag is updated, so dbResult always returns exactly
            ' what was assigned, not a translated label.
            Me._dbResult = value

        End Set
    End Property
    <DataMember()> _
    Public Property dbCertificateFile() As String
        Get
            Return Me._dbCertificateFile
        End Get
        Set(ByVal value As String)
            Me._dbCertificateFile = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCertificateNumber() As String
        Get
            Return Me._dbCertificateNumber
        End Get
        Set(ByVal value As String)
            Me._dbCertificateNumber = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEstablishmentID() As Long
        Get
            Return Me._dbEstablishmentID
        End Get
        Set(ByVal value As Long)
            Me._dbEstablishmentID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectServiceID() As Long
        Get
            Return Me._dbProjectServiceID
        End Get
        Set(ByVal value As Long)
            Me._dbProjectServiceID = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbDoorno() As String
        Get
            Return Me._dbDoorno
        End Get
        Set(ByVal value As String)
            Me._dbDoorno = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbFloor() As String
        Get
            Return Me._dbFloor
        End Get
        Set(ByVal value As String)
            Me._dbFloor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbBlock() As String
        Get
            Return Me._dbBlock
        End Get
        Set(ByVal value As String)
            Me._dbBlock = value
        End Set
    End Property

    <DataMember()> _
    Public Property InstallationType() As String
        Get
            Return Me._InspectionType
        End Get
        Set(ByVal value As String)
            Me._InspectionType = value
        End Set
    End Property

    ''' <summary>
    ''' Integer view over the Long field _dbInspectionTypeID.
    ''' </summary>
    <DataMember()> _
    Public Property dbInspectionTypeID() As Integer
        Get
            Return Me._dbInspectionTypeID
        End Get
        Set(ByVal value As Integer)
            Me._dbInspectionTypeID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPrice() As Decimal?
        Get
            Return Me._dbPrice
        End Get
        Set(ByVal value As Decimal?)
            Me._dbPrice = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbVATPercent() As Decimal?
        Get
            Return Me._dbVATPercent
        End Get
        Set(ByVal value As Decimal?)
            Me._dbVATPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Members carry the explicit numeric values 1 and 2.
    ''' </summary>
    Public Enum CertificateUpdateType
        CertificateGenerate = 1

        Signature = 2
    End Enum

    <DataMember()> _
    Public Property ProductId() As Integer?
        Get
            Return _productId
        End Get
        Set(value As Integer?)
            _productId = value
        End Set
    End Property
    <DataMember()> _
    Public Property InspectionClosedDate() As Date?
        Get
            Return _inspectionClosedDate
        End Get
        Set(value As Date?)
            _inspectionClosedDate = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns one page of certificate rows plus the total row count in recordCount. The overload
    ''' that takes the context is run twice: once to count and once to fetch the page. Both runs use
    ''' the same dates, notification flag, result, days, product and delegation address, so count
    ''' and page describe the same set.
    ''' </summary>
    Public Function GetInspectionPendingListWithDueDate(ByVal pageIndex As Integer, _
                                            pageSize As Integer, ByRef recordCount As Integer, _
                                        ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, _
                                        ByVal IsNotified As Boolean, ByVal result As String, ByVal Days As Integer, ByVal Product_ID As Integer, delegationAddressId As Integer) As List(Of BLCertificateGeneration)

        Dim response As List(Of BLCertificateGeneration)
        Using db As New BrareVio

        ' A Nothing filter also compares equal to String.Empty in Visual Basic, so both give the
        ' unfiltered path.
        If filterContition = String.Empty Then
            ' recordCount is the total before paging, which the caller needs to build pager
            ' controls.
            recordCount = GetInspectionPendingListWithDueDate(db, InspectionFromDate, InspectionToDate, IsNotified, result, Days, Product_ID, delegationAddressId).Count
            ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows
            ' 21 to 30, or fewer on the last page.
            response = GetInspectionPendingListWithDueDate(db, InspectionFromDate, InspectionToDate, IsNotified, result, Days, Product_ID, delegationAddressId).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        Else
            ' filterContition is parsed as a System.Linq.Dynamic.Core expression string and
            ' applied to both the count and the page, so the total matches the filtered set.
            recordCount = GetInspectionPendingListWithDueDate(db, InspectionFromDate, InspectionToDate, IsNotified, result, Days, Product_ID, delegationAddressId).Where(filterContition).Count
            ' ToList runs the query while the context is still open; the returned list therefore
            ' stays usable after the Using block disposes it.
            response = GetInspectionPendingListWithDueDate(db, InspectionFromDate, InspectionToDate, IsNotified, result, Days, Product_ID, delegationAddressId).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
        End Using

        ' response is only assigned inside the Using block; if the query throws, the exception
        ' leaves the method before this line is reached.
        Return response
    End Function


    ''' <summary>
    ''' Same count-then-page pattern as GetInspectionPendingListWithDueDate, but with no free-form
    ''' filter. The technician, date range, search text, result and product are handed to the
    ''' context-taking overload. The method logs how many rows matched before returning the page.
    ''' </summary>
    Public Function GetInspectionPendingList(ByVal technicianId As Integer, _
                                            ByVal pageIndex As Integer, _
                                            pageSize As Integer, ByRef recordCount As Integer, _
                                            ByVal InspectionFromDate As DateTime, _
                                            ByVal InspectionToDate As DateTime, _
                                            ByVal searchString As String, _
                                            ByVal result As String, ByVal ID_Product As Long, delegationAddressId As Integer) As List(Of BLInspectionPendingList)

        Dim response As List(Of BLInspectionPendingList)

        Using db As New BrareVio
        ' The count covers every matching row. The page below is a second execution of the same
        ' query with Skip and Take, so both reflect the same criteria.
        recordCount = GetInspectionPendingList(technicianId, db, InspectionFromDate, InspectionToDate, searchString, result, ID_Product, delegationAddressId).Count
        response = GetInspectionPendingList(technicianId, db, InspectionFromDate, InspectionToDate, searchString, result, ID_Product, delegationAddressId) _
                                        .Skip(pageIndex * pageSize) _
                                        .Take(pageSize) _
                                        .ToList()
        End Using

        ' Logged after the context is disposed, with the technician as the user and the full
        ' unpaged recordCount, not the page size.
        PI.Logging.BLLogging.InsertLogging(technicianId, GetCurrentDateTime(DateTime.MinValue, 0), PI.Logging.BLLogging.DeviceType.Desktop, "Pending Inspection Re-Inspection List", "Record Count : " & recordCount.ToString())

        Return response
    End Function


    ''' <summary>
    ''' For each certificate item it builds a notification PDF from the given template, then
    ''' attaches it to the item's project. It then stamps the execution's pending-notified date and
    ''' either e-mails the PDF or collects it. Collected PDFs are merged into one file, whose name
    ''' is returned; an empty string means none were collected. Per-item failures are gathered into
    ''' errcode as "entity: code ; " pairs instead of stopping the loop.
    ''' </summary>
    Function SendNotificationToPendingInspection(ByVal RelatorioTemplateID As Integer, ByVal lstCertificate As List(Of BLCertificateGeneration), ByVal IsEmail As Boolean, ByRef errcode As String, Optional ClientId As Integer = 0, Optional languageId As Integer = 0) As String
        Dim result As String
        Dim errMessage As String = String.Empty

        Try
            ' currentDate, htmlpath and the objects below are set up once and shared by every
            ' iteration.
            Dim currentDate As String = Convert.ToString(GetCurrentDateTime(DateTime.MinValue, 0))
            Dim htmlpath As String = String.Empty
            Dim pdfFilePath As String
            Dim lstPdfInString As New List(Of String)
            Dim pdfObj As New WelmeriaPDFGenerate
            ' A single checklist-execution object is reused to stamp each item's notified date.
            Dim checklistObj As New BLCheckListExecution
            Dim finalPdfFilename As String = String.Empty

            '' Repeat PDF generation for all income Checklist executions
            For Each item In lstCertificate
                ' An empty path means generation failed and errcode already holds the failure
                ' code. A missing template instead throws, which aborts the whole loop.
                pdfFilePath = ReportGenerationforInspectionpending(RelatorioTemplateID, item.dbChecklistExecutionID, errcode)
                If pdfFilePath <> String.Empty Then
                    'PDF is created
                    'Upload this file in Project Documnet for THAT project with Type as Desktop SW Generated.
                    errcode = String.Empty
                    AttachDocumentsProjects(item, pdfFilePath, errcode)
                    ' Continue For skips the notified-date update and the e-mail or merge, so an
                    ' item whose document could not be stored is not marked as notified.
                    If errcode <> String.Empty Then
                        ' Example: if items "Alpha" and "Beta" both fail, errMessage grows to
                        ' "Alpha: <code> ; Beta: <code> ; ".
                        errMessage &= item.dbEntityName & ": " & errcode & " ; "
                        Continue For
                    End If

                    ' we need to dispatch this Notification File that is Notification we all will update the notification property of the checklist execution

                    checklistObj.UpdateChecklistExecutionPendingNotifiedDate(item.dbChecklistExecutionID)
                    ' E-mail mode sends each PDF individually and adds nothing to lstPdfInString,
                    ' so the method then returns an empty string.
                    If IsEmail Then
                        Dim mailobj As New EmailBusiness
                        mailobj.PendingNotificationSendMail(item, pdfFilePath, ClientId, languageId)
                    Else
                        ' Print mode only collects paths; they are merged after the loop in the
                        ' order the items were processed.
                        lstPdfInString.Add(pdfFilePath)
                    End If
                Else
                    errMessage &= item.dbEntityName & ": " & errcode & " ; "
                End If

            Next

            ' Merging is skipped when nothing was collected, leaving finalPdfFilename empty.
            If lstPdfInString.Count > 0 Then
                finalPdfFilename = pdfObj.CombineMultiplePDFs(lstPdfInString.ToArray, "")
            End If

            ' errcode ends as the accumulated per-item messages, or an empty string if every item
            ' succeeded; it no longer holds the last individual code.
            errcode = errMessage

            result = finalPdfFilename

        Catch ex As WebFaultException
            errcode = errMessage
            Throw ex
        Catch ex As Exception
            errcode = errMessage
            Logger.ErrorLog("Error in Business ReportGenerationforInspectionpending Class in BLInspectionPendingList() " & ex.Message, "")
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds one notification document for a checklist execution and returns the path of its PDF.
    ''' The template must be of type "N" with the given ID, and its versioned file must exist on
    ''' disk; otherwise errcode is set to NotificationTemplateMissing and an exception is thrown.
    ''' Failures while filling or rendering the document are caught instead: errcode is set to
    ''' ErrorInGenerating_Notification and an empty string is returned.
    ''' </summary>
    Private Function ReportGenerationforInspectionpending(ByVal RelatorioTemplateID As Integer, ByVal ChecklistExecutionId As Long, ByRef errcode As String) As String
        Dim pdfFilename As String = String.Empty

        Dim dlObject As New BralaVex.DLWelmeriaReportService
        Dim RelatorioDataTable As DataTable
        Dim lstPrjRel As List(Of BLProjectRelatorio)
        Dim RelatorioTemplateObj As BLRelatorioTemplate = New BLRelatorioTemplate
        Try
            Dim bookmarkSpecific As String
            Dim templateVersionId As Long
            Dim destRelatorioFilepath As String
            Dim reportobj As SPFT.Report
            Dim lstParam As List(Of PlaceholdersParam)
            Dim objParam As PlaceholdersParam

            Using objDB As New BrareVio
                ' Only templates whose TemplateType is "N" match; the context is closed before the
                ' template file is touched.
                RelatorioTemplateObj = BLRelatorioTemplate.GetData(From a In objDB.DormeVelRelatorioTemplates Where CStr(a.TemplateType) = "N" AndAlso a.RelatorioTemplateId = RelatorioTemplateID Select a).FirstOrDefault
            End Using
            If RelatorioTemplateObj Is Nothing Then
                Logger.TraceLog("Notification Template Mapping not available in Table", "")
                errcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.NotificationTemplateMissing))
                Throw ExceptionContainer.PIException(GetDBString("msg_NotificationTemplateMissing", "Please configure the Notification template file"), "ReportGenerationforInspectionpending")
            End If

            ' The template's default bookmark value is passed to Generate below.
            bookmarkSpecific = RelatorioTemplateObj.dbDefaultBookMarkValue
            templateVersionId = BLRelatorioTemplateVersion.GetMainTemplateVersionId(RelatorioTemplateObj.dbRelatorioTemplateId)

            'Fetch the report based on the RelatorioTemplateVersionId 

            Dim filepath As String = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Template, True) & RelatorioTemplateObj.dbRelatorioTemplateId.ToString & "_@" & RelatorioTemplateObj.dbRelatorioTemplate
            ' Replace removes every ".dotx" in the combined path, not only a trailing extension.
            filepath = filepath.Replace(".dotx", "")
            filepath &= "_" & Convert.ToString(templateVersionId) & ".dotx"
            If Not File.Exists(filepath) Then
                Logger.TraceLog("Notification Printing Template not found for the Notification Generation", "")
                errcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.NotificationTemplateMissing))
                Throw ExceptionContainer.PIException(GetDBString("msg_NotificationTemplateMissing", "Please configure the Notification template file"), "ReportGenerationforInspectionpending")
            End If

            ' The working copy is named after the execution ID, so building the same execution
            ' again targets the same "<id>.docx" in the report folder.
            destRelatorioFilepath = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Report, True) & Convert.ToString(ChecklistExecutionId) & ".docx"
            TemplateConverter.ConvertDOTXtoDOCX.Convert(filepath, destRelatorioFilepath)

            lstParam = New List(Of PlaceholdersParam)
            ' Each mapping item pairs a document control name with a column of the report data.
            lstPrjRel = BLProjectRelatorio.GetTemplateMappingItemforRelatorio(RelatorioTemplateObj.dbRelatorioTemplateId)
            Try
                ' Errors from here to rendering, including an empty data table when row 0 is read,
                ' fall into the bare Catch below. The caller then gets an empty path and an error
                ' code rather than an exception.
                RelatorioDataTable = dlObject.GetDataForReport(ChecklistExecutionId)
                For Each objProjectRelatorio As BLProjectRelatorio In lstPrjRel
                    ' "---Selecionar---" is the unselected mapping entry and produces no
                    ' placeholder.
                    If objProjectRelatorio.dbFieldName <> "---Selecionar---" Then
                        objParam = New PlaceholdersParam
                        objParam.Name = objProjectRelatorio.dbControlName
                        ' Only the first row of the report data is used; a mapped column that is
                        ' missing from the table throws and is handled as a generation error.
                        objParam.Text = RelatorioDataTable.Rows(0)(objProjectRelatorio.dbFieldName).ToString()
                        lstParam.Add(objParam)
                    End If

                Next

                ' PDF = True asks the report to render a PDF alongside the filled .docx.
                reportobj = New SPFT.Report(lstParam) With
                            {
                            .ReportFilePath = destRelatorioFilepath,
                            .PDF = True
                                }
                If reportobj.Generate(bookmarkSpecific) Then
                    ' The PDF path is derived from the .docx path by lower-casing the whole path
                    ' and swapping the extension. For example "C:\Reports\57.docx" becomes
                    ' "c:\reports\57.pdf".
                    pdfFilename = destRelatorioFilepath.ToLower.Replace(".docx", ".pdf")
                Else
                    errcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.ErrorInGenerating_Notification))
                    pdfFilename = ""
                End If
            Catch
                ' Any failure in data fetch or rendering yields the same generation error code.
                errcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.ErrorInGenerating_Notification))
                pdfFilename = ""
            End Try

        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog("Error in Business ReportGenerationforInspectionpending Class in BLInspectionPendingList() " & ex.Message, "")
            Throw ex
        End Try
        Return pdfFilename
    End Function

    ' Attaches the generated document to the project
    Private Sub AttachDocumentsProjects(ByVal certificateObj As BLCertificateGeneration, ByVal strfilePath As String, ByRef errcode As String)
        Try
            ' The record is linked at project level (dbProjectObjectId is Nothing) with no
            ' project-object links, since lstProjectObjectDocuments stays empty.
            Dim projectdocumentObj As New BLProjectDocuments
            Dim strFileType As String = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Notification, True)
            Dim projectoutputDocumentId As Long = 0
            Dim errorMessage As String = String.Empty
            Dim lstProjectObjectDocuments As New List(Of BLProjectObjectDocuments)
            ' Only the file name is stored as both path and name; UploadFile later prefixes it
            ' with the new document ID in the notification folder.
            projectdocumentObj.dbDocumentPath = System.IO.Path.GetFileName(strfilePath)
            projectdocumentObj.dbDocumentName = System.IO.Path.GetFileName(strfilePath)
            projectdocumentObj.dbCreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
            projectdocumentObj.dbCreatorUserId = certificateObj.dbModifierUserId
            projectdocumentObj.dbProjectId = certificateObj.dbProjectId
            projectdocumentObj.dbProjectObjectId = Nothing
            ' The description is the entity name plus the current time, e.g. "Alpha_" followed by
            ' the timestamp text.
            projectdocumentObj.dbDescription = certificateObj.dbEntityName & "_" & Convert.ToString(GetCurrentDateTime(DateTime.MinValue, 0))
            ' A positive return is the new document ID; for 0 or less no file is copied and
            ' errcode is left unchanged, so the caller treats the item as attached.
            projectoutputDocumentId = BLProjectDocuments.InsertAllProjectDocumentData(projectdocumentObj, lstProjectObjectDocuments, errorMessage)
            If (projectoutputDocumentId > 0) Then
                UploadFile(Convert.ToString(projectoutputDocumentId), strfilePath, strFileType, projectdocumentObj.dbDocumentPath)
            End If

        Catch ex As Exception
            ' Any exception during insert or copy is reduced to the generation error code, which
            ' makes the caller skip this item.
            errcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.ErrorInGenerating_Notification))
        End Try
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Translates the result codes "A", "P" and "F" into localized labels, falling back to the
    ''' Portuguese defaults shown. Any other value is returned unchanged.
    ''' </summary>
    Private Function GetInspectionResult(ByVal value As String) As String
        If value = "A" Then
            value = GetDBString("lbl_ResultApproved", "Aprovado")
        End If

        If value = "P" Then
            value = GetDBString("lbl_ResultPending", "Pendente")
        End If

        If value = "F" Then
            value = GetDBString("lbl_ResultFailed", "Reprovado")
        End If

        Return value
    End Function

    ''' <summary>
    ''' Copies the generated file into uploadPath as "&lt;DocumentFileId&gt;_&lt;strFilename&gt;".
    ''' For example ID 88 and "57.pdf" gives uploadPath &amp; "88_57.pdf". uploadPath is
    ''' concatenated directly, so it must already end with a path separator.
    ''' </summary>
    Protected Sub UploadFile(ByVal DocumentFileId As String, ByVal strFilepath As String, ByVal uploadPath As String, ByVal strFilename As String)
        ' A missing source file is silently ignored, leaving the document record without a stored
        ' file.
        If File.Exists(strFilepath) Then
            Dim fileExtension As String = String.Empty
            Dim destinationFile As String = String.Empty
            fileExtension = Path.GetExtension(strFilepath)
            destinationFile = uploadPath & Convert.ToString(DocumentFileId) & "_" & strFilename
            ' File.Copy is called without overwrite, so an existing destination with the same name
            ' raises an IOException. In AttachDocumentsProjects that exception becomes the
            ' generation error code.
            File.Copy(strFilepath, destinationFile)
        End If
    End Sub

#End Region

End Class
