Imports BralaVex

Partial Public Class EmailDataSource

    ''' <summary>
    ''' Builds the project report mail into objEmailDS from the "RPEM_PROJECT" template of the
    ''' project's client and product: $ProjectCode$, $ProjectName$, $ClientName$, $EntityName$,
    ''' $Ano$ (the year), $PdfURL$ and $SiteURL$ filled, the report attached when the template
    ''' asks for it; sent from the MAIL_FROM setting. In SendMail mode it is also sent to mailTo
    ''' and mailCC and recorded as the project's report communication. False with errorCode
    ''' "TEMID" when there is no template and "-10008" when the project, the recipients or the
    ''' send are missing; errorCode "0" when done.
    ''' </summary>
    Private Function ProjectReportPDFMailContent(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal loginUserId As Integer, ByVal projectId As Integer,
                                                 ByVal mailTo As String, ByVal mailCC As String, ByVal pdfUrl As String, ByVal mode As EmailMode, ByRef objEmailDS As EmailDataSource,
                                                 ByRef errorCode As String) As Boolean
        Dim project = (From PB In New BrareVio().DormeVelProjectBasics
                       Where PB.ProjectId = projectId
                       Select PB.ProjectCode, PB.ProjectName, PB.PIServiceTypeID, ProjectClientId = PB.ClientId, ClientName = PB.DormeVelClientBasic.ClientName, EntityName = PB.PI_Entity.Name).FirstOrDefault()
        If project Is Nothing Then
            errorCode = "-10008"
            Return False
        End If
        If clientId <= 0 Then clientId = project.ProjectClientId.GetValueOrDefault(0)
        Dim template As PI_EmailTemplate = GetReportEmailTemplate(Global.System.Configuration.ConfigurationManager.AppSettings("CultureSetting"), "RPEM_PROJECT", 0, clientId,
                                                                  project.PIServiceTypeID.GetValueOrDefault(0), "EML")
        If template Is Nothing OrElse String.IsNullOrEmpty(template.MAIL_MESSAGE) Then
            errorCode = "TEMID"
            Return False
        End If

        Dim values As New List(Of KeyValuePair(Of String, String)) From {
            New KeyValuePair(Of String, String)("$ProjectCode$", project.ProjectCode & String.Empty),
            New KeyValuePair(Of String, String)("$ProjectName$", project.ProjectName & String.Empty),
            New KeyValuePair(Of String, String)("$ClientName$", project.ClientName & String.Empty),
            New KeyValuePair(Of String, String)("$EntityName$", project.EntityName & String.Empty),
            New KeyValuePair(Of String, String)("$Ano$", GetCurrentDateTime().Year.ToString()),
            New KeyValuePair(Of String, String)("$PdfURL$", If(pdfUrl, String.Empty)),
            New KeyValuePair(Of String, String)("$SiteURL$", Global.System.Configuration.ConfigurationManager.AppSettings("SiteURL") & String.Empty)}
        Dim objEmailBusiness As New EmailBusiness
        objEmailDS = New EmailDataSource With {
            .MailFrom = CONFIG_MAIL_FROM,
            .MailTo = mailTo,
            .MailCC = mailCC,
            .MailSubject = objEmailBusiness.ReplaceTextValue(values, template.MAIL_SUBJECT & String.Empty),
            .MailBody = objEmailBusiness.ReplaceTextValue(values, template.MAIL_MESSAGE),
            .PdfUrl = pdfUrl}
        If template.FileAttachment = True AndAlso Not String.IsNullOrEmpty(pdfUrl) Then
            objEmailDS.AttachmentFiles = New String() {New BLReportGeneration().GetFilePath(pdfUrl.ToLower())}
        End If
        If mode <> EmailMode.SendMail Then
            errorCode = "0"
            Return True
        End If

        If String.IsNullOrEmpty(mailTo) Then
            errorCode = "-10008"
            Return False
        End If
        Dim mailId As Long = New SANS().SendMailWithLog(objEmailDS.MailFrom, mailTo, mailCC, String.Empty, objEmailDS.MailSubject, objEmailDS.MailBody, 0, objEmailDS.AttachmentFiles)
        If mailId <= 0 Then
            errorCode = "-10008"
            Return False
        End If
        Call New BLInspectionCommunication().SaveProjectInspectionCommunicationFromOthers(loginUserId, projectId, mailId, pdfUrl, "R", BLInspectionCommunication.NotificationFrom.BO_REPORT.ToString(), "E")
        errorCode = "0"
        Return True
    End Function

End Class
