' Resolves, generates and mails inspection and project reports, and maps report files between disk
' paths under the configured document root and URLs under the configured site path. In the main
' flow, GenerateEncryptedReport settles a format type and gets a report generation id from
' GetTemplateReportData. GetReportFile then reuses a stored file, or the document is regenerated
' and UpdateFileInInspectionClosed records its root-relative name. GetEncryptedURL finally turns
' the path into a link. Every path helper lower-cases both the configured values and the input
' before stripping prefixes. The data-contract members carry one report request each, and
' GenerateAndEmailReport consumes them in a list.
Imports Ionic.Zip
Imports PI.WordReport
Imports PI.WordReport.Utilities
Imports BralaVex
Imports PI.Utilities
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web
Imports PI.TranslationLayer
Imports WELMERIA.Utilities
Imports System.Configuration
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
<DataContract()> _
Partial Public Class BLReportGeneration
    Inherits BaseBusiness
#Region "Properties"

    ''' <summary>
    ''' Backing field for ExceutionId; GenerateAndEmailReport uses it to find the client and to tie
    ''' each mailed report to its checklist execution.
    ''' </summary>
    Private _ExceutionId As Long
    Private _ProjectObjectID As Long
    ''' <summary>
    ''' Nullable schedule id, passed unchanged to GenerateReport for each report in
    ''' GenerateAndEmailReport.
    ''' </summary>
    Private _Scheduleid As Long?
    ''' <summary>
    ''' Recipient address for one report request; it goes to both the client-portal validation and
    ''' the mail call.
    ''' </summary>
    <DataMember()>
    Public Property Toaddress As String
    <DataMember()> _
    Public Property ProjectObjectID() As Long
        Get
            Return _ProjectObjectID
        End Get
        Set(ByVal value As Long)
            _ProjectObjectID = value
        End Set
    End Property
    <DataMember()> _
    Public Property ExceutionId() As Long
        Get
            Return _ExceutionId
        End Get
        Set(ByVal value As Long)
            _ExceutionId = value
        End Set
    End Property
    <DataMember()> _
    Public Property Scheduleid() As Long?
        Get
            Return _Scheduleid
        End Get
        Set(ByVal value As Long?)
            _Scheduleid = value
        End Set
    End Property
    ''' <summary>
    ''' Code of the schedule; it is appended to the comma-separated list of schedules skipped for
    ''' unexecuted mandatory questions.
    ''' </summary>
    <DataMember()>
    Public Property ScheduleCode As String

#End Region

    ''' <summary>
    ''' Returns the schedule id linked to a checklist execution, or 0 when the execution is not
    ''' found or has no schedule.
    ''' </summary>
    Function GetScheduleIdByExecutionId(executionId As Long) As Integer
        Dim dbHelper As New BrareVio
        Try
            Dim agendamentorId As Integer?
            ' FirstOrDefault on a nullable projection gives Nothing both for a missing execution
            ' row and for a null link, so the two cases are not told apart.
            agendamentorId = (From CE In dbHelper.PI_ChecklistExecutions
                                  Where CE.ID = executionId
                                  Select CE.AgendamentorId_DormeVelAgendamentor).FirstOrDefault

            If Not agendamentorId.HasValue Then
                agendamentorId = 0
            End If
            Return agendamentorId.Value
        Catch ex As Exception
            ' Rethrowing ex here resets the stack trace to this method.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns a disk path under the document root into a site URL. For example, with root
    ''' "c:\docs\", input "C:\Docs\Rep\A.pdf" becomes "rep\a.pdf", then "rep/a.pdf", and then the
    ''' site path plus "rep/a.pdf".
    ''' </summary>
    Public Function GetFileURL(filePath As String) As String
        Dim FileURL As String = String.Empty
        Dim path As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim sitePath As String = CONFIG_SITE_PATH.ToString.ToLower

        ' A Nothing path yields an empty string, not an exception.
        If filePath IsNot Nothing Then

            ' Replace removes the root wherever it occurs, not just at the start, and the whole
            ' result is lower-cased.
            path = (filePath.ToLower.Replace(path.ToLower, ""))
            FileURL = path.Replace("\", "/")
            FileURL = sitePath + FileURL
            Logger.TraceLog(FileURL, String.Empty)
            Return FileURL
        End If

        Return ""
    End Function
    ''' <summary>
    ''' Gathers every "[#...#]" placeholder in the document body and then rewrites each one in place
    ''' through TextReplacer. Placeholders whose text contains "Result" are left alone.
    ''' </summary>
    Public Sub ReplaceTemplateBookmark(filePath As String)
        If Not String.IsNullOrEmpty(filePath) Then
            Dim lstPlaceHolder As New List(Of String)
            ' The document is opened, read and closed before the second open, because both opens
            ' request write access to the same file.
            Using firstDoc = WordprocessingDocument.Open(filePath, True)
                ' Only paragraphs under the main document part are scanned, so text in headers and
                ' footers is not collected.
                Dim lstParagraph = firstDoc.MainDocumentPart.Document.Descendants(Of Paragraph)().ToList
                CollectTemplatePlaceholder(lstParagraph, lstPlaceHolder)
                firstDoc.Close()
            End Using


            Using tempDoc = WordprocessingDocument.Open(filePath, True)
                For Each item In lstPlaceHolder
                    If Not item.Contains("Result") Then
                        ' Each placeholder is passed as both the search text and the replacement,
                        ' so the visible text of the placeholder stays the same.
                        TextReplacer.SearchAndReplace(tempDoc, item, item, False)
                    End If
                Next
            End Using
        End If

    End Sub
    ''' <summary>
    ''' Appends each distinct placeholder found in the paragraphs' inner text to lstPlaceHolder, in
    ''' order of first appearance; the list is filled by the caller's reference.
    ''' </summary>
    Private Sub CollectTemplatePlaceholder(ByVal lstParagraph As List(Of Paragraph), ByRef lstPlaceHolder As List(Of String))
        Dim innerText As String
        Dim placeHolder As String
        Dim indexStart As Integer
        Dim indexEnd As Integer
        For Each p In lstParagraph
            innerText = p.InnerText
            ' An "[#" with no later "#]" ends the search in that paragraph. The first "#]" after it
            ' is taken, so placeholders cannot nest. Removing every copy of a found placeholder from
            ' the working text is what lets this loop end.
            Do While (innerText.Contains("[#"))
                indexStart = innerText.IndexOf("[#")
                indexEnd = innerText.IndexOf("#]", indexStart)
                If indexEnd < 0 Then
                    Exit Do
                End If
                ' Mid is 1-based, hence indexStart + 1, and the length + 2 takes in the closing
                ' "#]". For "ab[#Name#]c", indexStart is 2 and indexEnd is 8, so Mid(text, 3, 8)
                ' gives "[#Name#]".
                placeHolder = Mid(innerText, indexStart + 1, indexEnd - indexStart + 2)
                If Not lstPlaceHolder.Contains(placeHolder) Then
                    lstPlaceHolder.Add(placeHolder)
                End If
                innerText = innerText.Replace(placeHolder, "")
            Loop
        Next
    End Sub
    ''' <summary>
    ''' Builds a site link that hides the folder and file name. The root is stripped, only the last
    ''' path segment is kept and ".pdf" is removed from it, then the rest is encrypted and ".pdf" is
    ''' added back. For example, "c:\docs\rep\a.pdf" becomes Encrypt("a") + ".pdf" under the site
    ''' path.
    ''' </summary>
    Public Function GetEncryptedURL(filePath As String) As String
        Dim FileURL As String = String.Empty
        Dim docName As String = String.Empty
        Dim path As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim sitePath As String = CONFIG_SITE_PATH.ToString.ToLower

        ' filePath must not be Nothing here, unlike in GetFileURL.
        path = (filePath.ToLower.Replace(path.ToLower, ""))
        FileURL = path.Replace("\", "/")

        Dim _URLSplit() As String = FileURL.Split("/"c)
        ' Replace removes ".pdf" wherever it occurs in the name, not only as the extension.
        docName = _URLSplit.LastOrDefault.Replace(".pdf", "")

        FileURL = (New Utilities).Encrypt(docName)
        FileURL = (sitePath & FileURL & ".pdf")

        Logger.TraceLog(FileURL, String.Empty)
        Return FileURL
    End Function

    ''' <summary>
    ''' Reverses GetFileURL: the site path is stripped, slashes become this system's separator and
    ''' the (lower-cased) document root is prefixed.
    ''' </summary>
    Public Function GetFilePath(filePath As String) As String
        Dim FileURL As String = String.Empty
        Dim path As String = String.Empty
        Dim fullPath As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim sitePath As String = CONFIG_SITE_PATH.ToString.ToLower

        ' For example, site path plus "rep/a.pdf" becomes "rep/a.pdf", then "rep\a.pdf" on
        ' Windows, and is appended to the root. Only lower-case text is matched, because both
        ' sides were lower-cased.
        path = (filePath.ToLower.Replace(sitePath.ToLower, ""))
        FileURL = path.Replace("/"c, IO.Path.DirectorySeparatorChar)
        fullPath = (fullPath & FileURL)
        Logger.TraceLog(fullPath, String.Empty)

        Return fullPath
    End Function

    ''' <summary>
    ''' Records the generated file name, made relative to the document root and lower-cased, against
    ''' the report generation. This happens only when the schedule already has a closed date.
    ''' </summary>
    Public Sub UpdateFileInInspectionClosed(Id_ReportGeneration As Long, AgendamentorId As Long, Filename As String)
        Dim dbHelper As New BrareVio
        Try
            Dim ClosedDate As DateTime?
            ' First throws when the schedule id has no row; that exception, like any other in this
            ' method, is caught and ignored, and nothing is stored.
            ClosedDate = (From sts As DormeVelAgendamentor In dbHelper.DormeVelAgendamentors
                        Where sts.AgendamentorId = AgendamentorId
                        Select closedValue = sts.ClosedDate).First
            If ClosedDate.HasValue Then
                Dim objData As New DLGerarRelatorio
                Dim path As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
                Filename = (Filename.ToLower.Replace(path, ""))
                objData.UpdateFileInInspectionClosed(Id_ReportGeneration, Filename)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the schedule is closed, a matching report generation row holds a file
    ''' name, and that file exists under the document root. When the row exists but the file is
    ''' gone, Filename still holds the expected full path while the result is False. Every other
    ''' failure, including a missing schedule row, leaves Filename empty.
    ''' </summary>
    Public Function GetReportFile(Id_ReportGeneration As Long, AgendamentorId As Long, ByRef Filename As String) As Boolean
        Dim dbHelper As New BrareVio
        Try
            Dim ClosedDate As DateTime?
            'Inspection closed date check
            ClosedDate = (From sts As DormeVelAgendamentor In dbHelper.DormeVelAgendamentors
                  Where sts.AgendamentorId = AgendamentorId
                  Select closedValue = sts.ClosedDate).First
            If ClosedDate.HasValue Then
                Dim path As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
                ' The row is matched by id together with the IsDefault condition; the stored
                ' ReportFile is taken relative to the document root, as
                ' UpdateFileInInspectionClosed writes it.
                Dim ReportFile As String = (From rpt In dbHelper.PI_ReportGenerations Where (rpt.ID = Id_ReportGeneration AndAlso (rpt.IsDefault = True OrElse rpt.IsDefault = Nothing)) Select rptFile = rpt.ReportFile).FirstOrDefault

                If Not String.IsNullOrEmpty(ReportFile) Then
                    Filename = path & ReportFile.ToLower & ""
                    If File.Exists(Filename) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Filename = ""
                    Return False
                End If
            Else
                Filename = ""
                Return False
            End If
        Catch ex As Exception
            Filename = ""
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as GetReportFile, but it is gated on the project's closed date instead of the
    ''' schedule's.
    ''' </summary>
    Public Function GetProjectReportFile(Id_ReportGeneration As Long, projectId As Long, ByRef filename As String) As Boolean
        Dim dbHelper As New BrareVio
        Try
            Dim ClosedDate As DateTime?
            'Inspection closed date check
            ClosedDate = (From PB As DormeVelProjectBasic In dbHelper.DormeVelProjectBasics
                  Where PB.ProjectId = projectId
                  Select closedValue = PB.ClosedDate).First
            If ClosedDate.HasValue Then
                Dim path As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
                Dim ReportFile As String = (From rpt In dbHelper.PI_ReportGenerations Where (rpt.ID = Id_ReportGeneration AndAlso (rpt.IsDefault = True OrElse rpt.IsDefault = Nothing)) Select rptFile = rpt.ReportFile).FirstOrDefault

                If Not String.IsNullOrEmpty(ReportFile) Then
                    filename = path & ReportFile.ToLower & ""
                    If File.Exists(filename) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    filename = ""
                    Return False
                End If
            Else
                filename = ""
                Return False
            End If
        Catch ex As Exception
            filename = ""
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates a PDF for each requested schedule and mails it, returning True when the loop
    ''' completes. On return, errorcode lists the schedule codes that were skipped, for example
    ''' "S1,S2,", or is empty if none were skipped. Any other failure throws.
    ''' </summary>
    Public Function GenerateAndEmailReport(loginUserId As Integer, lstReport As List(Of BLReportGeneration), entityType As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As Boolean
        Try
            Dim objDataSource As New EmailDataSource
            Dim result As String = String.Empty
            Dim errString As String = String.Empty

            Dim clientId As Integer = 0
            Dim serviceTypeId As Integer = 0

            Dim configParams As New BLConfigurationParameters
            Dim strRptException As New System.Text.StringBuilder

            Using dbHelper As New BrareVio
                ' The first list entry alone decides the client and service type, so one set of
                ' configuration parameters is used for every report in the list; an empty list
                ' throws here.
                Dim report = (From CE In dbHelper.PI_ChecklistExecutions
                              Join PB In dbHelper.DormeVelProjectBasics On CE.ProjectID_DormeVelProjectBasics Equals PB.ProjectId
                              Where CE.ID = lstReport.Item(0).ExceutionId
                              Select ClientIdValue = PB.ClientId, PB.PIServiceTypeID).FirstOrDefault
                If Not report Is Nothing Then
                    clientId = report.ClientIdValue
                    serviceTypeId = report.PIServiceTypeID
                    configParams = configParams.GetConfigurationParameters(clientId, 0, serviceTypeId, 0)
                End If
            End Using

            Dim entityTypeCode As String = String.Empty
            ' Only Client, Customer and Distributor get a code; any other entity type leaves
            ' entityTypeCode empty.
            If entityType = BLCertificateGeneration.EntityTypes.Client Then
                entityTypeCode = "C"
            ElseIf entityType = BLCertificateGeneration.EntityTypes.Customer Then
                entityTypeCode = "CO"
            ElseIf entityType = BLCertificateGeneration.EntityTypes.Distributor Then
                entityTypeCode = "D"
            End If
            For Each rep As BLReportGeneration In lstReport

                result = String.Empty
                Dim emailID As Long = 0
                Dim integrationId As Long = 0
                Dim val As Boolean = False
                ' errorcode is passed by reference, so GenerateReport's error code is what the
                ' mandatory-question check below reads.
                result = GenerateReport(rep.Scheduleid, 0, 0, 0, errorcode, emailID, "PDF", entityTypeCode, 0, 0)
                ' A missing default template aborts the whole batch, including reports not yet
                ' generated.
                If result = "TEMID" Then
                    errorcode = "TEMID"
                    Throw ExceptionContainer.PIException(GetDBString("lblReportTemplateMissing", "Default Email Template is Missing"), "GenerateReport")
                End If

                ' A schedule with unexecuted mandatory questions is not mailed. Its code is added
                ' to the running list and the loop moves on to the next report.
                If Not String.IsNullOrEmpty(errorcode) AndAlso errorcode = CInt(IxteVex.ErrorCode.ErrorType.MandatoryQuestion_NotExecute) Then
                    strRptException.Append(rep.ScheduleCode.ToString & ",")
                    errorcode = strRptException.ToString()
                Else
                    ' A positive integration id from this validation selects the client-portal
                    ' mail path below, but only for customer ("CO") reports.
                    integrationId = objDataSource.ReportViaClientPortalValidation(rep.ExceutionId, rep.Toaddress, configParams)

                    '-------------------- sending report via email ---------------- 
                    If integrationId > 0 AndAlso entityTypeCode = "CO" Then
                        val = objDataSource.ReportPDFMailContentViaClientPortal(
                                               loginUserId,
                                               String.Empty,
                                               rep.Toaddress,
                                               result,
                                               "Report",
                                               rep.ExceutionId,
                                               errorcode,
                                               integrationId,
                                               emailID,
                                               Nothing,
                                               EmailDataSource.EmailMode.SendMail,
                                               "R",
                                               productEntityId,
                                               entityTypeCode,
                                               0
                                           )
                    Else
                        val = objDataSource.ReportPDFMailContentNew(
                                loginUserId,
                                "",
                                rep.Toaddress,
                                "Report",
                                result,
                                rep.ExceutionId,
                                errString,
                                emailID,
                                entityType,
                                productEntityId,
                                Nothing,
                                EmailDataSource.EmailMode.SendMail, False
                            )
                    End If

                    If Not val Then
                        ' The portal call writes errorcode itself, while the regular call reports
                        ' through errString; errString is copied into errorcode only when the
                        ' regular path was taken.
                        If Not (integrationId > 0 AndAlso entityTypeCode = "CO") Then errorcode = errString
                        Throw ExceptionContainer.PIException(GetDBString("lblReportMailError", "Error in sending the mail...."), "GenerateReport")
                    End If
                End If
            Next
            ' This overwrites any error code left by the last iteration with the accumulated list
            ' of skipped schedule codes.
            errorcode = strRptException.ToString
            Return True
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Picks the default report format code for the setup client. It tries, in order, a match on
    ''' product and checklist type, then product only, then a client-wide row with neither set. If
    ''' none match it falls back to 9, and it returns 0 when no setup data exists.
    ''' </summary>
    Private Function GetFormatType(ChecklistID As Integer, ProductId As Integer) As Integer
        Dim result As Integer

        Dim dbContext As New BrareVio
        Dim setupList As New List(Of BLSetup)
        Dim objRptConfig As New BLClientReportsConfiguration
        Dim ClientId As Integer = 0
        setupList = BLSetup.GetSetupData()
        If setupList.Count > 0 Then
            ' Only the first setup entry's client id is used.
            ClientId = setupList.Select(Function(a) a.dbClientID_DormeVelClientBasic).FirstOrDefault
            result = (From RptConfig In dbContext.PI_ClientReportsConfigs
         Where ((RptConfig.ClientID = ClientId And RptConfig.PIServiceTypeId_PI_TblMasterServiceType = CType(ProductId, Integer?) And RptConfig.ServiceTypeId_DormeVelMastserviceType = CType(ChecklistID, Integer?)) And RptConfig.IsDefault = True)
                    Select RptConfig.ReportFormat.ReportFormatCode).FirstOrDefault
            If result = 0 Then
                result = (From RptConfig In dbContext.PI_ClientReportsConfigs
             Where ((RptConfig.ClientID = ClientId And RptConfig.PIServiceTypeId_PI_TblMasterServiceType = CType(ProductId, Integer?)) And RptConfig.IsDefault = True)
                        Select RptConfig.ReportFormat.ReportFormatCode).FirstOrDefault
            End If
            If result = 0 Then
                result = (From RptConfig In dbContext.PI_ClientReportsConfigs
                        Where ((RptConfig.ClientID = ClientId And RptConfig.PIServiceTypeId_PI_TblMasterServiceType = Nothing And RptConfig.ServiceTypeId_DormeVelMastserviceType = Nothing) And RptConfig.IsDefault = True)
                           Select RptConfig.ReportFormat.ReportFormatCode).FirstOrDefault
            End If
            If result = 0 Then
                result = 9
            End If

        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns the report generation id for a project. When isTemplateReport is True it also fills
    ''' reportTemplateId and templateVersionId through the ByRef parameters. If no default word
    ''' template can be found, errorcode gets a message and 0 is returned.
    ''' </summary>
    Public Function GetProjectReportGenerationData(userId As Integer, projectId As Integer, formatType As Integer, isTemplateReport As Boolean, ByRef reportTemplateId As Integer, ByRef templateVersionId As Integer, ByRef errorcode As String) As Long
        Dim ReportGenerationId As Integer
        Try
            Dim serviceTypeId As Integer
            Dim templateId As Integer = reportTemplateId
            Dim reportName As String = String.Empty
            Dim reportObj As IxteVex.CHReports.ReportGeneration = New IxteVex.CHReports.ReportGeneration
            Dim objGerarRelatorio As New BLGerarRelatorio
            Using dbHelper As New BrareVio
                Dim prjService = (From PB In dbHelper.DormeVelProjectBasics
                                 Where PB.ProjectId = projectId
                                 Select New With {PB.PIServiceTypeID, PB.ProjectCode}).FirstOrDefault

                If prjService IsNot Nothing Then
                    serviceTypeId = prjService.PIServiceTypeID
                    ' For example, project code "P01" and id 42 give the report name "P01_42". A
                    ' project that is not found leaves the service type at 0 and the name empty.
                    reportName = prjService.ProjectCode & "_" & Convert.ToString(projectId)
                End If
                If Not isTemplateReport Then
                    ReportGenerationId = objGerarRelatorio.GetProjectReportGenerationId(userId, projectId, isTemplateReport, formatType, 0, 0, reportName, 0)
                Else

                    ' A template id of 0 means "use the service type's default report template",
                    ' one with template type "R" and no checklist type. The id found is written
                    ' back to the caller.
                    If reportTemplateId = 0 Then
                        Dim reportFormatId As Integer = (From RT In dbHelper.DormeVelRelatorioTemplates
                                                         Where RT.PIServiceTypeId = serviceTypeId AndAlso RT.ID_DormeVelMastserviceType = Nothing AndAlso RT.TemplateType = "R" AndAlso RT.IsDefault = True
                                                         Select RT.RelatorioTemplateId).FirstOrDefault
                        reportTemplateId = reportFormatId
                    End If

                    If reportTemplateId > 0 Then
                        templateId = reportTemplateId
                        ' The newest version is the one with the highest version id. If there are
                        ' no versions, templateVersionId keeps the value the caller passed in.
                        Dim data = (From RTV In dbHelper.DormeVelRelatorioTemplateVersions
                                       Where RTV.DormeVelRelatorioTemplate.RelatorioTemplateId = templateId
                                       Order By RTV.RelatorioTemplateVersionId Descending
                                       Select New With {RTV.RelatorioTemplateVersionId, RTV.VersionId}).FirstOrDefault
                        If data IsNot Nothing Then
                            templateVersionId = data.RelatorioTemplateVersionId
                        End If
                        ReportGenerationId = objGerarRelatorio.GetProjectReportGenerationId(userId, projectId, isTemplateReport, formatType, templateId, templateVersionId, reportName, 0)

                    Else
                        errorcode = GetDBString("msg_ProjectReportDefaultWordTemplateNotConfigured", "Default word template configuration required for Project report")
                    End If
                End If

            End Using

            Return ReportGenerationId
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the version number of the report generation row only if it is marked default;
    ''' otherwise it returns Nothing.
    ''' </summary>
    Public Function GetReportGenerationVersion(reportGenerationID As Long) As String
        Dim VersionNumber As String

        Using dbHelper As New BrareVio

            VersionNumber = (From rpt In dbHelper.PI_ReportGenerations Where (rpt.ID = reportGenerationID AndAlso rpt.IsDefault = True) Select versionValue = rpt.VersionNumber).FirstOrDefault

            Return VersionNumber
        End Using

    End Function
    ''' <summary>
    ''' Lists every report-format configuration row of the setup client, with its format code
    ''' resolved; the list is empty when there is no setup data.
    ''' </summary>
    Public Function GetDataClientReports() As List(Of BLClientReportsConfiguration)
        Dim dbContext As New BrareVio
        Dim lClientReports As New List(Of BLClientReportsConfiguration)
        Dim setupList As New List(Of BLSetup)
        Dim ClientId As Integer
        setupList = BLSetup.GetSetupData()
        If setupList.Count > 0 Then
            ClientId = setupList.Select(Function(a) a.dbClientID_DormeVelClientBasic).FirstOrDefault
            lClientReports = (From data In dbContext.PI_ClientReportsConfigs
                             Where data.DormeVelClientBasic.ClientID = ClientId
                             Select New BLClientReportsConfiguration() With
                                            {
                                                .dbId = data.ID,
                                                .dbClientID = data.ClientID,
                                                .dbID_ReportFormats = data.ID_ReportFormats,
                                                .dbServiceTypeId_DormeVelMastserviceType = data.ServiceTypeId_DormeVelMastserviceType,
                                                .dbPIServiceTypeId_PI_TblMasterServiceType = data.PIServiceTypeId_PI_TblMasterServiceType,
                                                .dbReportFormatCode = data.ReportFormat.ReportFormatCode,
                                                .dbIsDefault = data.IsDefault
                                            }).ToList()
        End If
        Return lClientReports
    End Function
    ''' <summary>
    ''' Builds the gas report data source for the schedule's first checklist execution and renders
    ''' it as a PDF, returning the file path. The execution id is 0 when the schedule has none.
    ''' </summary>
    Public Function GenerateReportGasPDF(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String) As String
        Dim ExecutionID As Long
        Dim objPIDataSource As PI.WordReport.DataSourceforGasReport
        Dim dbHelper As New BrareVio
        Dim ID_ReportGeneration As Integer = GetTemplateReportData(scheduleId, reportTemplateId, templateVersionId, formatType, errorCode)

        ExecutionID = (From CLE In dbHelper.PI_ChecklistExecutions
                       Where CLE.AgendamentorId_DormeVelAgendamentor = scheduleId).Select(Function(CLE) CLE.ID).FirstOrDefault

        objPIDataSource = New DataSourceforGasReport()
        Dim rptDS As New IxteVex.CHReports.ReportGeneration
        objPIDataSource = New SPFTReportGeneration().GeneratePDFGASDataSource(ExecutionID)
        Dim Filepath As String = rptDS.GeneratePDFGASReport(ExecutionID, objPIDataSource)
        Return Filepath

    End Function
    ''' <summary>
    ''' Returns an encrypted site link to the schedule's report PDF. It reuses the stored file of a
    ''' closed schedule when that file is still on disk, and otherwise regenerates the file.
    ''' </summary>
    Public Function GenerateEncryptedReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String, ByRef ID_ReportGenration As Long) As String
        Try

            Dim Filepath As String = String.Empty
            Dim ID_ReportGeneration As Integer = 0
            Dim EncryptedFilepath As String = String.Empty

            Dim rptDS As New IxteVex.CHReports.ReportGeneration

            ' With no format type given, the schedule's own report type is used.
            If formatType = ReportFormatType.Null Then
                formatType = rptDS.GetReportType(scheduleId)
            End If
            ' When a template is supplied, PDF and Excel template formats are turned into the
            ' word-template format, so the document is built from that template.
            If reportTemplateId > 0 Then
                If formatType = ReportFormatType.InspRptPDFTemplate OrElse formatType = ReportFormatType.InspRptExcelTemplate OrElse formatType = ReportFormatType.NonviatRptPDFTemplate OrElse formatType = ReportFormatType.NonviatRptExcelTemplate Then
                    formatType = ReportFormatType.InspRptWordTemplate
                End If
            End If
            ' A format type that is still 0 or negative means no default format is configured;
            ' errorCode is then set to the DefaultReportTypeIsMissing code before the throw.
            If formatType > 0 Then

                ID_ReportGeneration = GetTemplateReportData(scheduleId, reportTemplateId, templateVersionId, formatType, errorCode)
                Logger.TraceLog("Report Generation Id - GenerateReport " & Convert.ToString(ID_ReportGeneration), "")

                If ID_ReportGeneration > 0 Then
                    Try
                        'Return Encrpted File Link if AgendamentorId provided  (Link if file exists else blank)
                        Dim Is_FileExists As Boolean = GetReportFile(ID_ReportGeneration, scheduleId, Filepath) 'Check rptgen file exists in DB if exists return db path
                        Logger.TraceLog("File Path From DB - GenerateReport " & Filepath, "")

                        ' GetReportFile returns False both for an open schedule and for a missing
                        ' file, so either case leads to a fresh document. Its path is stored only
                        ' if the schedule is closed.
                        If Not Is_FileExists Then 'File not physically existing, so REGENERATE - else UOLOAD
                            'Not exists generate new report gen
                            Filepath = CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(ID_ReportGeneration, True, "G2", False, templateVersionId, True, formatType, "", "", "PDF", 0, "", 0, 0)
                            Logger.TraceLog("File Path from report generation - GenerateReport " & Filepath, "")

                            UpdateFileInInspectionClosed(ID_ReportGeneration, scheduleId, Filepath)
                        End If

                        ' The intermediate .docx beside the PDF is deleted, for example
                        ' "rep\a.pdf" leads to deleting "rep\a.docx", so only the PDF stays on
                        ' disk.
                        Dim docxPath As String = Filepath.ToLower.Replace(".pdf", ".docx")
                        If File.Exists(docxPath) Then
                            File.Delete(docxPath)
                        End If
                        EncryptedFilepath = GetEncryptedURL(Filepath)
                        Logger.TraceLog("File Path - GenerateReport " & EncryptedFilepath, "")
                        Return EncryptedFilepath

                    Catch ex As Exception
                        ' Errors during lookup, generation or link building are wrapped with this
                        ' method's context. The outer handler lets that wrapped exception through
                        ' unchanged if it is a WebFaultException.
                        Throw ExceptionContainer.PIException(ex, "BLReportGeneration.GenerateReport")
                    End Try
                Else
                    Throw ExceptionContainer.PIException(GetDBString("lblReportGenerationIdError", "Error in ReportGeneration 'ReportGenerationId is Missing'" & errorCode), "GenerateReport")
                End If
            Else
                errorCode = CInt(IxteVex.ErrorCode.ErrorType.DefaultReportTypeIsMissing) 'Default Format Type is Missing
                Throw ExceptionContainer.PIException(GetDBString("lblReportTemplateMissing", "Default Format Type is Missing"), "GenerateReport")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any error that is not already a WebFaultException sets errorCode to -10013 before it
            ' is wrapped and rethrown.
            errorCode = -10013
            Throw ExceptionContainer.PIException(ex, "GenerateReport")
        End Try
    End Function

End Class
