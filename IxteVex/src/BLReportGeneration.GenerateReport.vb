Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports BralaVex
Imports PI.WordReport

Partial Public Class BLReportGeneration

    ''' <summary>
    ''' Generates (or, for a closed inspection whose report file exists, reuses) the report of a
    ''' schedule and returns its URL. A Null format takes the schedule's report type, and a chosen
    ''' template turns the PDF and Excel template formats into the generator's Word template format
    ''' (REPORT_FORMAT_WORD). ID_ReportGeneration gets the report generation's ID. errorCode
    ''' gets -10007 when no format can be resolved and -10013 on any other failure.
    ''' </summary>
    Public Function GenerateReport(ByVal scheduleId As Long?, ByVal reportTemplateId As Integer, ByVal templateVersionId As Integer, ByVal formatType As Integer,
                                   ByRef errorCode As String, ByRef ID_ReportGeneration As Long, ByVal reportOutputFormat As String, ByVal entityType As String,
                                   ByVal verticalId As Integer, ByVal languageId As Integer) As String
        Try
            Dim schedule As Integer = CInt(scheduleId.GetValueOrDefault(0))
            Dim filePath As String = String.Empty
            Dim rptDS As New IxteVex.CHReports.ReportGeneration

            If formatType = ReportFormatType.Null Then
                formatType = rptDS.GetReportType(schedule)
            End If
            If reportTemplateId > 0 Then
                If formatType = ReportFormatType.InspRptPDFTemplate OrElse formatType = ReportFormatType.InspRptExcelTemplate OrElse formatType = ReportFormatType.NonviatRptPDFTemplate OrElse formatType = ReportFormatType.NonviatRptExcelTemplate Then
                    formatType = CHReports.ReportGeneration.REPORT_FORMAT_WORD
                End If
            End If
            If formatType <= 0 Then
                errorCode = CInt(IxteVex.ErrorCode.ErrorType.DefaultReportTypeIsMissing)
                Throw ExceptionContainer.PIException(GetDBString("lblReportTemplateMissing", "Default Format Type is Missing"), "GenerateReport")
            End If

            ID_ReportGeneration = GetTemplateReportData(schedule, reportTemplateId, templateVersionId, formatType, errorCode)
            If ID_ReportGeneration <= 0 Then
                Throw ExceptionContainer.PIException(GetDBString("lblReportGenerationIdError", "Error in ReportGeneration 'ReportGenerationId is Missing'" & errorCode), "GenerateReport")
            End If

            If Not GetReportFile(ID_ReportGeneration, schedule, filePath) Then
                filePath = CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(ID_ReportGeneration, True, "G2", False, templateVersionId, True, formatType, "", "",
                                                                                                       If(String.IsNullOrEmpty(reportOutputFormat), "PDF", reportOutputFormat), schedule, entityType, verticalId, languageId)
                UpdateFileInInspectionClosed(ID_ReportGeneration, schedule, filePath)
            End If
            Return GetFileURL(filePath)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            errorCode = -10013
            Throw ExceptionContainer.PIException(ex, "GenerateReport")
        End Try
    End Function

    ''' <summary>
    ''' Records the report in progress of a schedule's checklist execution for a template and
    ''' format and returns its report generation ID (BLGerarRelatorio.InsertTblReportGeneration).
    ''' Without a template the product's default report template ("R") is used when there is one;
    ''' without a version, the template's latest, given back in templateVersionId. The report is
    ''' named after the schedule code. errorCode gets -10005 and 0 is returned when the schedule
    ''' has no execution.
    ''' </summary>
    Private Function GetTemplateReportData(ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByRef templateVersionId As Integer, ByVal formatType As Integer, ByRef errorCode As String) As Integer
        Dim technicianId As Integer = 0
        Dim reportName As String = scheduleId.ToString()
        Using dc As New BrareVio
            Dim schedule = (From AG In dc.DormeVelAgendamentors
                            Join PB In dc.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId
                            Join CE In dc.PI_ChecklistExecutions On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                            Where AG.AgendamentorId = scheduleId
                            Order By CE.ID Descending
                            Select AG.TechnicoId, AG.Code, PB.PIServiceTypeID, CE.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault()
            If schedule IsNot Nothing Then
                technicianId = schedule.TechnicoId.GetValueOrDefault(0)
                If Not String.IsNullOrEmpty(schedule.Code) Then reportName = schedule.Code.Trim()
                If reportTemplateId <= 0 Then
                    Dim productId As Integer = schedule.PIServiceTypeID.GetValueOrDefault(0)
                    Dim checklistId As Integer = schedule.ServiceTypeID_DormeVelMastServiceType
                    reportTemplateId = (From RT In dc.DormeVelRelatorioTemplates
                                        Where RT.PIServiceTypeId = productId AndAlso (RT.ID_DormeVelMastserviceType = checklistId OrElse RT.ID_DormeVelMastserviceType Is Nothing) AndAlso RT.TemplateType = "R"c AndAlso RT.IsDefault = True
                                        Order By If(RT.ID_DormeVelMastserviceType Is Nothing, 1, 0)
                                        Select RT.RelatorioTemplateId).FirstOrDefault()
                End If
            End If
            If reportTemplateId > 0 AndAlso templateVersionId <= 0 Then
                Dim template = CHReports.ReportGeneration.GetTemplateParameters(dc, reportTemplateId)
                If template IsNot Nothing Then templateVersionId = CInt(template.TemplateVersionId.GetValueOrDefault(0))
            End If
        End Using

        Dim insertCode As Integer = 0
        Dim reportGenerationId As Integer = New BLGerarRelatorio().InsertTblReportGeneration(scheduleId, technicianId, reportTemplateId, templateVersionId, reportName, insertCode, formatType)
        If insertCode <> 0 Then errorCode = insertCode.ToString()
        Return reportGenerationId
    End Function

    ''' <summary>
    ''' Encrypts the document name put into report links (GetEncryptedURL): AES-256 with a key
    ''' derived from the "EncryptionKey" appSetting (the "SiteURL" setting when it has none), the
    ''' random IV before the cipher text, written as URL-safe Base64 without padding.
    ''' </summary>
    Private Class Utilities
        Public Function Encrypt(ByVal text As String) As String
            Dim keyText As String = System.Configuration.ConfigurationManager.AppSettings("EncryptionKey")
            If String.IsNullOrEmpty(keyText) Then keyText = System.Configuration.ConfigurationManager.AppSettings("SiteURL") & String.Empty
            Using aes As Aes = Aes.Create()
                Using sha As SHA256 = SHA256.Create()
                    aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(keyText))
                End Using
                aes.GenerateIV()
                Dim plain As Byte() = Encoding.UTF8.GetBytes(If(text, String.Empty))
                Using encryptor As ICryptoTransform = aes.CreateEncryptor()
                    Dim cipher As Byte() = encryptor.TransformFinalBlock(plain, 0, plain.Length)
                    Dim result As Byte() = aes.IV.Concat(cipher).ToArray()
                    Return Convert.ToBase64String(result).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
                End Using
            End Using
        End Function
    End Class

End Class
