Imports BralaVex

Partial Public Class EmailDataSource

    ''' <summary>
    ''' Template code of the report mails of a checklist execution.
    ''' </summary>
    Private Const ReportMailTemplateCode As String = "RPEM"

    ''' <summary>
    ''' Mails an execution's report with the given template (the "RPEM" report template when
    ''' templateCode is empty) to mailTo and mailCC, the PDF attached as the template allows. The
    ''' sender is mailFrom, else the schedule's. A mailSubject replaces the template's. The send
    ''' is recorded as the schedule's report communication. errorCode is "0" when sent.
    ''' </summary>
    Public Function SendMailReport(ByVal technicianId As Integer, ByVal templateCode As String, ByVal executionId As Long, ByVal mailFrom As String,
                                   ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal pdfUrl As String,
                                   ByRef errorCode As String, ByVal reportGenerationId As Long) As Boolean
        Dim mail As EmailDataSource = Nothing
        Dim mailId As Long = 0
        If Not BuildReportMail(technicianId, If(String.IsNullOrEmpty(templateCode), ReportMailTemplateCode, templateCode), executionId, mailFrom, mailTo, mailCC,
                               pdfUrl, True, Nothing, EmailMode.SendMail, "R", 0, String.Empty, mail, mailId, errorCode, mailSubject) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The client portal login the report of an execution can be published to: when the
    ''' client portal is on in the configuration, the portal login linked to the inspected
    ''' establishment, if its e-mail is one of the recipients. 0 means mail the report instead.
    ''' </summary>
    Public Function ReportViaClientPortalValidation(ByVal executionId As Long, ByVal mailTo As String, ByVal configParams As BLConfigurationParameters) As Long
        If configParams Is Nothing OrElse Not configParams.dbEnableClientPortal.GetValueOrDefault(False) OrElse String.IsNullOrEmpty(mailTo) Then
            Return 0
        End If
        Using dc As New BrareVio
            Dim portalUser = (From CE In dc.PI_ChecklistExecutions
                              Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                              Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                              Join ES In dc.PI_Establishments On PO.EstablishmentID Equals ES.ID
                              Join EX In dc.PI_ExternalUsers On ES.ID_PI_ExternalUsers Equals EX.Id
                              Where CE.ID = executionId AndAlso EX.Active = True
                              Select EX.Id, EX.Email).FirstOrDefault()
            If portalUser Is Nothing OrElse String.IsNullOrEmpty(portalUser.Email) Then
                Return 0
            End If
            Dim recipients = mailTo.Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(a) a.Trim().ToLower())
            Return If(recipients.Contains(portalUser.Email.Trim().ToLower()), portalUser.Id, 0)
        End Using
    End Function

    ''' <summary>
    ''' The report mail of an execution published on the client portal: no attachment, the
    ''' mail tells the portal login ($PortalUserId$) and site ($SiteURL$) where the report
    ''' (pdfUrl, $PdfURL$) is. In Preview mode the mail is only built into objEmailDS.
    ''' </summary>
    Public Function ReportPDFMailContentViaClientPortal(ByVal loginUserId As Integer, ByVal mailCC As String, ByVal mailTo As String, ByVal pdfUrl As String,
                                                        ByVal reportName As String, ByVal executionId As Long, ByRef errorCode As String,
                                                        ByVal externalUserId As Long, ByRef mailId As Long, ByRef objEmailDS As EmailDataSource,
                                                        ByVal mode As EmailMode, ByVal notificationType As String, ByVal productEntityId As Long,
                                                        ByVal entityType As String, ByVal relatorioTemplateId As Integer) As Boolean
        Dim portalUserId As String = (From EX In New BrareVio().PI_ExternalUsers Where EX.Id = externalUserId Select EX.UserId).FirstOrDefault()
        Return BuildReportMail(loginUserId, ReportMailTemplateCode, executionId, String.Empty, mailTo, mailCC, pdfUrl, False,
                               New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)("$PortalUserId$", If(portalUserId, String.Empty))},
                               mode, notificationType, productEntityId, entityType, objEmailDS, mailId, errorCode, String.Empty)
    End Function

    ''' <summary>
    ''' The report mail of an execution with the report (pdfUrl) attached as the template
    ''' allows. In Preview mode the mail is only built into objEmailDS.
    ''' </summary>
    Public Function ReportPDFMailContentNew(ByVal loginUserId As Integer, ByVal mailCC As String, ByVal mailTo As String, ByVal reportName As String,
                                            ByVal pdfUrl As String, ByVal executionId As Long, ByRef errorCode As String, ByRef mailId As Long,
                                            ByVal entityType As BLCertificateGeneration.EntityTypes, ByVal productEntityId As Long,
                                            ByRef objEmailDS As EmailDataSource, ByVal mode As EmailMode, ByVal viaClientPortal As Boolean) As Boolean
        ' The entity type is recorded by its code, as the report jobs write it.
        Dim entityTypeCode As String = String.Empty
        If entityType = BLCertificateGeneration.EntityTypes.Client Then
            entityTypeCode = "C"
        ElseIf entityType = BLCertificateGeneration.EntityTypes.Customer Then
            entityTypeCode = "CO"
        ElseIf entityType = BLCertificateGeneration.EntityTypes.Distributor Then
            entityTypeCode = "D"
        End If
        Return BuildReportMail(loginUserId, ReportMailTemplateCode, executionId, String.Empty, mailTo, mailCC, pdfUrl, Not viaClientPortal, Nothing,
                               mode, "R", productEntityId, entityTypeCode, objEmailDS, mailId, errorCode, String.Empty)
    End Function

    ''' <summary>
    ''' Builds a report mail of an execution's schedule from the template with the schedule's
    ''' data (BuildEmailDataSource), $PdfURL$, $SiteURL$ and the extra values, and in SendMail
    ''' mode sends it, records the communication and returns its mail id in mailId. False with
    ''' errorCode set when the execution, the template or the recipients are missing, or the
    ''' send fails.
    ''' </summary>
    Private Function BuildReportMail(ByVal loginUserId As Integer, ByVal templateCode As String, ByVal executionId As Long, ByVal mailFrom As String,
                                     ByVal mailTo As String, ByVal mailCC As String, ByVal pdfUrl As String, ByVal attachReport As Boolean,
                                     ByVal extraValues As List(Of KeyValuePair(Of String, String)), ByVal mode As EmailMode, ByVal notificationType As String,
                                     ByVal productEntityId As Long, ByVal entityType As String, ByRef objEmailDS As EmailDataSource, ByRef mailId As Long,
                                     ByRef errorCode As String, ByVal mailSubject As String) As Boolean
        Dim scheduleId As Integer
        Dim technicianId As Integer
        Dim fromOfSchedule As String = String.Empty
        Dim values As List(Of EmailDataSource)
        Dim template As PI_EmailTemplate
        Using dc As New BrareVio
            Dim execution = (From CE In dc.PI_ChecklistExecutions Where CE.ID = executionId
                             Select CE.AgendamentorId_DormeVelAgendamentor, CE.DormeVelAgendamentor.TechnicoId).FirstOrDefault()
            If execution Is Nothing OrElse Not execution.AgendamentorId_DormeVelAgendamentor.HasValue Then
                errorCode = "-10008"
                Return False
            End If
            scheduleId = execution.AgendamentorId_DormeVelAgendamentor.Value
            technicianId = execution.TechnicoId.GetValueOrDefault(0)
            values = BuildEmailDataSource(dc, scheduleId, technicianId, loginUserId, fromOfSchedule)
        End Using
        template = GetReportEmailTemplate(Global.System.Configuration.ConfigurationManager.AppSettings("CultureSetting"), templateCode, scheduleId, 0, 0, "EML")
        If template Is Nothing OrElse String.IsNullOrEmpty(template.MAIL_MESSAGE) Then
            errorCode = "TEMID"
            Return False
        End If

        Dim replacements As New List(Of KeyValuePair(Of String, String))
        For Each value As EmailDataSource In values
            replacements.Add(New KeyValuePair(Of String, String)(value.FieldName, value.FieldValue & String.Empty))
        Next
        replacements.Add(New KeyValuePair(Of String, String)("$PdfURL$", If(pdfUrl, String.Empty)))
        replacements.Add(New KeyValuePair(Of String, String)("$SiteURL$", Global.System.Configuration.ConfigurationManager.AppSettings("SiteURL") & String.Empty))
        If extraValues IsNot Nothing Then replacements.AddRange(extraValues)

        Dim objEmailBusiness As New EmailBusiness
        objEmailDS = New EmailDataSource With {
            .ScheduleId = scheduleId,
            .MailFrom = If(String.IsNullOrEmpty(mailFrom), fromOfSchedule, mailFrom),
            .MailTo = mailTo,
            .MailCC = mailCC,
            .MailSubject = If(String.IsNullOrEmpty(mailSubject), objEmailBusiness.ReplaceTextValue(replacements, template.MAIL_SUBJECT & String.Empty), mailSubject),
            .MailBody = objEmailBusiness.ReplaceTextValue(replacements, template.MAIL_MESSAGE),
            .PdfUrl = pdfUrl}
        If attachReport AndAlso template.FileAttachment = True AndAlso Not String.IsNullOrEmpty(pdfUrl) Then
            objEmailDS.AttachmentFiles = New String() {New BLReportGeneration().GetFilePath(pdfUrl.ToLower())}
        End If
        If mode <> EmailMode.SendMail Then
            Return True
        End If

        If String.IsNullOrEmpty(mailTo) Then
            errorCode = "-10008"
            Return False
        End If
        mailId = New SANS().SendMailWithLog(objEmailDS.MailFrom, mailTo, mailCC, String.Empty, objEmailDS.MailSubject, objEmailDS.MailBody, scheduleId,
                                            objEmailDS.AttachmentFiles, notificationType, productEntityId, entityType)
        If mailId <= 0 Then
            errorCode = "-10008"
            Return False
        End If
        Dim communication As New BLInspectionCommunication
        communication.SaveInspectionCommunicationFromOthers(loginUserId, scheduleId, pdfUrl, Nothing, entityType, String.Empty, mailId, String.Empty, notificationType,
                                                            If(productEntityId > 0, productEntityId, CType(Nothing, Long?)), BLInspectionCommunication.NotificationFrom.BO_REPORT.ToString(), "E")
        errorCode = "0"
        Return True
    End Function

End Class
