Imports System.IO
Imports BralaVex
Imports PI.WordReport

Namespace CHReports

    Partial Public Class ReportGeneration

        ''' <summary>
        ''' The client's default report format (ReportFormat.ReportFormatCode) for a product and
        ''' checklist: the row for both, else the product's, else the client-wide one. 0 when the
        ''' client has none, which the callers report as a missing format.
        ''' </summary>
        Private Function GetFormatType(ByVal clientId As Integer, ByVal checklistId As Integer, ByVal productId As Integer) As Integer
            Using dc As New BrareVio
                Dim configs = From RC In dc.PI_ClientReportsConfigs Where RC.ClientID = clientId AndAlso RC.IsDefault = True
                Dim result As Integer = (From RC In configs Where RC.PIServiceTypeId_PI_TblMasterServiceType = productId AndAlso RC.ServiceTypeId_DormeVelMastserviceType = checklistId
                                         Select RC.ReportFormat.ReportFormatCode).FirstOrDefault()
                If result = 0 Then
                    result = (From RC In configs Where RC.PIServiceTypeId_PI_TblMasterServiceType = productId AndAlso RC.ServiceTypeId_DormeVelMastserviceType Is Nothing
                              Select RC.ReportFormat.ReportFormatCode).FirstOrDefault()
                End If
                If result = 0 Then
                    result = (From RC In configs Where RC.PIServiceTypeId_PI_TblMasterServiceType Is Nothing AndAlso RC.ServiceTypeId_DormeVelMastserviceType Is Nothing
                              Select RC.ReportFormat.ReportFormatCode).FirstOrDefault()
                End If
                Return result
            End Using
        End Function

        ''' <summary>
        ''' The FileID pattern of a schedule's report: "&lt;schedule code&gt;_&lt;template type&gt;_{0}", the
        ''' caller putting the report version in place of {0} (for example "AG-0012_R_1").
        ''' </summary>
        Private Shared Function GetFileFormat(ByVal scheduleId As Integer, ByVal templateType As String) As String
            Using dc As New BrareVio
                Dim code As String = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId Select ScheduleCode = AG.Code).FirstOrDefault()
                If String.IsNullOrEmpty(code) Then code = scheduleId.ToString()
                Return code.Trim() & "_" & If(String.IsNullOrEmpty(templateType), "R", templateType.Trim()) & "_{0}"
            End Using
        End Function

        ''' <summary>
        ''' Loads the report data sources the Central Med generator (RptGenerationCM) reads: the
        ''' execution's main report data.
        ''' </summary>
        Private Shared Sub GetDataForCentralMed(ByVal checkListExecutionId As Long, ByVal templateId As Integer, ByVal projectServiceId As Long, ByVal reportGenerationId As Long)
            GetCheckListExecutionProcessdatas(checkListExecutionId, templateId, projectServiceId, reportGenerationId, "G2", False)
        End Sub

        ''' <summary>
        ''' The client details the PDF reports print for a report generation: the schedule's code
        ''' as inspection code and the project's client. Empty when the report generation or its
        ''' execution is unknown.
        ''' </summary>
        Private Shared Function GetPDfClientdetails(ByVal reportGenerationId As Long, ByVal formatType As Integer, ByVal reportFilePath As String) As List(Of ClientDetails)
            Using dc As New BrareVio
                Return (From RG In dc.PI_ReportGenerations
                        Join CE In dc.PI_ChecklistExecutions On RG.ID_PI_ChecklistExecution Equals CE.ID
                        Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                        Join PB In dc.DormeVelProjectBasics On CE.ProjectID_DormeVelProjectBasics Equals PB.ProjectId
                        Where RG.ID = reportGenerationId
                        Select New ClientDetails With {.InspectionCode = If(AG.Code, AG.ReferenceNumber),
                                                       .ClientId = If(PB.ClientId, 0)}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' The template file and latest version of a report template (TemplateId, TemplateName,
        ''' TemplateVersionId, TemplateType, ReportOutputType, AttachReport), or Nothing when the
        ''' template does not exist.
        ''' </summary>
        Friend Shared Function GetTemplateParameters(ByVal dc As BrareVio, ByVal templateId As Integer) As BLReportGenerateParameters
            Dim template = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = templateId).FirstOrDefault()
            If template Is Nothing Then
                Return Nothing
            End If
            Dim result As New BLReportGenerateParameters With {.TemplateId = template.RelatorioTemplateId, .TemplateName = template.RelatorioTemplate,
                                                                .TemplateType = template.TemplateType, .ReportOutputType = template.OutputType,
                                                                .AttachReport = template.AttachReport.GetValueOrDefault(False)}
            Dim version = (From RTV In dc.DormeVelRelatorioTemplateVersions Where RTV.RelatorioTemplateId = templateId
                           Order By RTV.RelatorioTemplateVersionId Descending).FirstOrDefault()
            If version IsNot Nothing Then
                result.TemplateVersionId = version.RelatorioTemplateVersionId
                If Not String.IsNullOrEmpty(version.DocumentTemplatePath) Then result.TemplateName = version.DocumentTemplatePath
            End If
            Return result
        End Function

        ''' <summary>
        ''' Generates the certificate of an execution that has a result: the product's default
        ''' certificate template ("C") filled with the execution's certificate data (VW_CertificateData,
        ''' through the template's field mapping and conditional bookmarks) and converted to PDF. The
        ''' execution's active certificate keeps its row, number and file, which is written again;
        ''' else a new active certificate (version 1, numbered with the schedule code) is recorded.
        ''' filePath gets the PDF's path. False, with the message key in strMessage, when the
        ''' execution, its result, the template or the generation is missing.
        ''' </summary>
        Public Function SPFTCertificate(ByVal executionId As Long, ByRef filePath As String, ByRef strMessage As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean
            Dim documentFileLocation As String = Me.CONFIG_DOCUMENT_FILE_LOCATION
            Using dc As New BrareVio
                Dim execution = (From CE In dc.PI_ChecklistExecutions
                                 Join PB In dc.DormeVelProjectBasics On CE.ProjectID_DormeVelProjectBasics Equals PB.ProjectId
                                 Where CE.ID = executionId
                                 Select CE.Result, CE.AgendamentorId_DormeVelAgendamentor, CE.ServiceTypeID_DormeVelMastServiceType, PB.PIServiceTypeID).FirstOrDefault()
                If execution Is Nothing Then
                    strMessage = "msg_ExecutionNotFound"
                    Return False
                End If
                If Not execution.Result.HasValue Then
                    strMessage = "msg_InspectionResultMissing"
                    Return False
                End If

                Dim templateId As Integer
                Try
                    templateId = New BLRelatorioTemplate().GetRelatorioTemplateId(execution.PIServiceTypeID.GetValueOrDefault(0), execution.ServiceTypeID_DormeVelMastServiceType, "C")
                Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
                    templateId = 0
                End Try
                Dim template As BLReportGenerateParameters = If(templateId > 0, GetTemplateParameters(dc, templateId), Nothing)
                If template Is Nothing Then
                    strMessage = "msg_CertificateTemplateMissing"
                    Return False
                End If

                Dim certificate As PI_Certificate = (From CD In dc.PI_Certificates Where CD.ID_PI_ChecklistExecution = executionId AndAlso CD.IsActive = True
                                                     Order By CD.ID Descending).FirstOrDefault()
                Dim docNumber As String
                Dim docxPath As String
                If certificate IsNot Nothing AndAlso Not String.IsNullOrEmpty(certificate.CertificateFile) Then
                    docNumber = certificate.DocNumber
                    docxPath = Path.ChangeExtension(documentFileLocation & certificate.CertificateFile, ".docx")
                Else
                    docNumber = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = execution.AgendamentorId_DormeVelAgendamentor Select AG.Code).FirstOrDefault()
                    If String.IsNullOrEmpty(docNumber) Then docNumber = executionId.ToString()
                    docNumber = docNumber.Trim()
                    Dim folder As String = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Report, False) & "certificates\" & executionId.ToString() & "\")
                    docxPath = folder & String.Join("_", docNumber.Split(Path.GetInvalidFileNameChars())).ToLower() & ".docx"
                End If

                ' Each mapped field takes its value from the execution's certificate data.
                Dim placeholders As New List(Of WELMERIA.MSWord.PlaceholdersParam)
                Dim certificateData As DataTable = WELMERIA.Utilities.WELMERIADataConvert.ToDataTable((From VW In dc.VW_CertificateDatas Where VW.executionId = executionId).ToList())
                If certificateData.Rows.Count > 0 Then
                    For Each item As DormeVelTemplateMapingItem In DLProjectRelatorio.GetTemplateMappingItemforRelatorio(template.TemplateId).ToList()
                        If Not String.IsNullOrEmpty(item.FieldName) AndAlso certificateData.Columns.Contains(item.FieldName) Then
                            placeholders.Add(New WELMERIA.MSWord.PlaceholdersParam With {.Name = item.ControlName, .Text = Convert.ToString(certificateData.Rows(0)(item.FieldName))})
                        End If
                    Next
                End If

                TemplateConverter.ConvertDOTXtoDOCX.Convert(PI.WordReport.Utilities.GetTemplate(template.TemplateId, template.TemplateVersionId.ToString(), template.TemplateName), docxPath)
                Dim pdfPath As String = New SPFTReportGeneration().GenerateTicket(executionId, 0, docxPath, CInt(template.TemplateId), placeholders, SPFTReportGeneration.ReportOutputType.PDF.ToString(), 0, 0)
                If Not File.Exists(pdfPath) OrElse Not pdfPath.ToLower().EndsWith(".pdf") Then
                    strMessage = "msg_CertificateGenerationFailed"
                    Return False
                End If

                Dim now As Date = GetCurrentDateTime()
                If certificate Is Nothing Then
                    certificate = New PI_Certificate With {.ID_PI_ChecklistExecution = executionId, .DocNumber = docNumber, .VersionNumber = "1", .IsActive = True,
                                                           .CreatedUserId = loginUserId.GetValueOrDefault(0), .CreatedDate = now}
                    dc.PI_Certificates.InsertOnSubmit(certificate)
                Else
                    certificate.ModifiedUserId = loginUserId
                    certificate.ModifiedDate = now
                End If
                certificate.CertificateFile = If(pdfPath.StartsWith(documentFileLocation, StringComparison.OrdinalIgnoreCase), pdfPath.Substring(documentFileLocation.Length), pdfPath)
                certificate.DisplayFileName = Path.GetFileName(pdfPath)
                dc.SubmitChanges()
                filePath = pdfPath
                strMessage = String.Empty
                Return True
            End Using
        End Function

    End Class

End Namespace
