Imports BralaVex
Imports System.Configuration

Partial Public Class EmailBusiness

    ''' <summary>Template code of the certificate mail.</summary>
    Private Const CertificateMailTemplateCode As String = "CERT"
    ''' <summary>Template code of the mail telling a client portal login its certificate is published.</summary>
    Private Const CertificatePortalMailTemplateCode As String = "CERT_PORTAL"

    ''' <summary>
    ''' The escalation template: the template EmailTemplateId when one is given and stored, else
    ''' the stored template for the culture, code, schedule, client, product and notification type
    ''' (GetMailTemplate). Nothing when there is none.
    ''' </summary>
    Private Function GetEmailTemplateEscalation(ByVal culture As String, ByVal templateCode As String, ByVal scheduleId As Integer, ByVal clientId As Integer, ByVal productId As Integer,
                                                ByVal notificationType As String, ByVal emailTemplateId As Long) As PI_EmailTemplate
        ' Only a positive ID triggers the direct lookup; zero or a negative ID goes straight to
        ' the general template search.
        If emailTemplateId > 0 Then
            Dim template As PI_EmailTemplate = DLEmailTemplate.GetEmailTemplateExecution(emailTemplateId).FirstOrDefault()
            If template IsNot Nothing Then
                Return template
            End If
        End If
        ' This is reached both when no ID is given and when the ID matches no stored row, so a
        ' stale ID quietly falls back to the general template.
        Return GetMailTemplate(culture, templateCode, scheduleId, clientId, productId, notificationType)
    End Function

    ''' <summary>
    ''' Mails each certificate to its establishment with the "CERT" template: $CertificateName$,
    ''' $CertificateNumber$, $Address$, $CertificateLink$, $ProjectCode$, $ResultText$,
    ''' $Validity$ and $AssetNumber$ filled, the certificate attached when the template asks for
    ''' it, the product's certificate CC address and, when the product says so, the distributor in
    ''' copy. Each sent certificate gets its e-mail date. True when every certificate was sent.
    ''' </summary>
    Private Function CertificationSendMail(ByVal lstCertificate As List(Of BLCertificateGeneration), ByVal configParams As BLConfigurationParameters, ByVal clientId As Integer, ByVal languageId As Integer) As Boolean
        ' The flag starts True and is only ever cleared, so one failed certificate makes the
        ' result False while the loop still handles the rest; an empty list returns True.
        Dim allSent As Boolean = True
        ' The culture is read once for the whole batch; a missing "CultureSetting" key yields
        ' Nothing, which is passed on to GetMailTemplate unchanged.
        Dim culture As String = ConfigurationManager.AppSettings("CultureSetting")
        Dim mailSender As New SANS
        For Each item As BLCertificateGeneration In lstCertificate
            ' Both variables are reset on every pass so a value from the previous certificate can
            ' never reach this one's mail.
            Dim certificate As BLCertificateGeneration = Nothing
            Dim distributorMail As String = Nothing
            Using dc As New BrareVio
                ' The item supplies only the execution ID here; the file, schedule, product and
                ' text fields come from the freshly loaded row, while the item still supplies the
                ' addresses and the modifier user.
                certificate = BLCertificateGeneration.GetExecutionRows(dc, Nothing).Where(Function(a) a.dbChecklistExecutionID = item.dbChecklistExecutionID).FirstOrDefault()
                If certificate IsNot Nothing Then
                    ' The schedule's own distributor takes precedence, and the project object's
                    ' distributor is used only when that is null; the query runs before the
                    ' context is disposed.
                    distributorMail = (From AG In dc.DormeVelAgendamentors Join EN In dc.PI_Entities On If(AG.ID_PI_Entity_Distributor, AG.DormeVelProjectObject.ID_PI_Entity_Distributor) Equals CType(EN.ID, Long?)
                                       Where AG.AgendamentorId = certificate.dbScheduleID Select EN.Email).FirstOrDefault()
                End If
            End Using
            ' A missing row or a row with no certificate file counts as a failure: nothing is sent
            ' and no e-mail date is recorded.
            If certificate Is Nothing OrElse String.IsNullOrEmpty(certificate.dbCertificateFile) Then
                allSent = False
                Continue For
            End If
            Dim template As PI_EmailTemplate = GetMailTemplate(culture, CertificateMailTemplateCode, CInt(certificate.dbScheduleID), clientId, certificate.dbProductID, "EML")
            Dim mailTo As String = If(String.IsNullOrEmpty(item.dbToEmailId), certificate.dbToEmailId, item.dbToEmailId)
            ' Both checks come after the data lookup, so a certificate with no template or a bad
            ' recipient is still counted as a failure.
            If template Is Nothing OrElse Not IsValidEmail(mailTo) Then
                allSent = False
                Continue For
            End If

            ' The location and file name are joined with no separator added, so the configured
            ' location has to end with one.
            Dim certificatePath As String = CONFIG_DOCUMENT_FILE_LOCATION & certificate.dbCertificateFile
            Dim values As List(Of KeyValuePair(Of String, String)) = CertificateMailValues(certificate, certificatePath)
            ' Without configuration parameters there is neither a product CC nor a distributor
            ' copy.
            Dim mailCC As String = If(configParams IsNot Nothing, configParams.dbCCCertificateEmailID, Nothing)
            If configParams IsNot Nothing AndAlso configParams.dbDistributorCertificateCopy.GetValueOrDefault(False) AndAlso IsValidEmail(distributorMail) Then
                mailCC = If(String.IsNullOrEmpty(mailCC), distributorMail, mailCC & "," & distributorMail)
            End If
            Dim attachments As String() = Nothing
            ' A null FileAttachment flag means no attachment, and the mail goes out with a Nothing
            ' attachment array.
            If template.FileAttachment.GetValueOrDefault(False) Then
                attachments = New String() {certificatePath}
            End If
            ' The item's sender address wins over CONFIG_MAIL_FROM and BCC is always empty;
            ' appending String.Empty turns a null subject or body into an empty string before
            ' placeholder replacement.
            Dim mailId As Long = mailSender.SendMailWithLog(If(String.IsNullOrEmpty(item.dbFromEmailId), CONFIG_MAIL_FROM, item.dbFromEmailId), mailTo, mailCC, String.Empty,
                                                            ReplaceTextValue(values, template.MAIL_SUBJECT & String.Empty), ReplaceTextValue(values, template.MAIL_MESSAGE & String.Empty),
                                                            certificate.dbScheduleID, attachments, BLInspectionCommunication.NotificationType.C.ToString(), 0, "C")
            ' Only a positive mail ID counts as sent, and only then is the e-mail date stored,
            ' under the item's modifier user or 0 when it has none.
            If mailId > 0 Then
                Call New BLCertificates().UpdatePrintOrMailSentDate(certificate.dbChecklistExecutionID, If(item.dbModifierUserId, 0), BLCertificates.EmailPrintResult.Email)
            Else
                allSent = False
            End If
        Next
        Return allSent
    End Function

    ''' <summary>
    ''' Tells the client portal login of each certificate's establishment, with the
    ''' "CERT_PORTAL" template, that the certificate is published: $EmployeeName$ (the login's
    ''' e-mail), $CERTFICATENAME$, $UserName$, $Password$ (left empty: the portal password is not
    ''' mailed), $CertificateNumber$, $Validity$ and $AssetNumber$. Each sent certificate gets its
    ''' e-mail date. Establishments without an active portal login are skipped.
    ''' </summary>
    Private Function CertificationSendClientPortalMail(ByVal lstCertificate As List(Of BLCertificateGeneration), ByVal clientId As Integer, ByVal languageId As Integer) As Boolean
        ' The result follows the same rule as the certificate mail: True for an empty list and
        ' False once any certificate is not sent.
        Dim allSent As Boolean = True
        Dim culture As String = ConfigurationManager.AppSettings("CultureSetting")
        Dim mailSender As New SANS
        For Each item As BLCertificateGeneration In lstCertificate
            Dim certificate As BLCertificateGeneration = Nothing
            Dim portalUser As PI_ExternalUser = Nothing
            Using dc As New BrareVio
                certificate = BLCertificateGeneration.GetExecutionRows(dc, Nothing).Where(Function(a) a.dbChecklistExecutionID = item.dbChecklistExecutionID).FirstOrDefault()
                If certificate IsNot Nothing Then
                    ' The login is reached through the establishment's external-user link, and
                    ' only an active login matches, so an unlinked establishment or an inactive
                    ' login yields Nothing.
                    portalUser = (From ES In dc.PI_Establishments Join EX In dc.PI_ExternalUsers On ES.ID_PI_ExternalUsers Equals CType(EX.Id, Long?)
                                  Where ES.ID = certificate.dbEstablishmentID AndAlso EX.Active = True Select EX).FirstOrDefault()
                End If
            End Using
            ' A skipped establishment, one with no active login, still clears the result flag,
            ' just like a missing row or file.
            If certificate Is Nothing OrElse portalUser Is Nothing OrElse String.IsNullOrEmpty(certificate.dbCertificateFile) Then
                allSent = False
                Continue For
            End If
            Dim template As PI_EmailTemplate = GetMailTemplate(culture, CertificatePortalMailTemplateCode, CInt(certificate.dbScheduleID), clientId, certificate.dbProductID, "EML")
            ' Only the login's own address is validated and used, and the item's addresses play no
            ' part in this mail.
            If template Is Nothing OrElse Not IsValidEmail(portalUser.Email) Then
                allSent = False
                Continue For
            End If
            ' The placeholder set differs from CertificateMailValues, so the list is built here.
            ' The certificate name is the bare file name of the stored path, and every null field
            ' becomes an empty string.
            Dim values As New List(Of KeyValuePair(Of String, String)) From {
                New KeyValuePair(Of String, String)("$EmployeeName$", portalUser.Email),
                New KeyValuePair(Of String, String)("$CERTFICATENAME$", IO.Path.GetFileName(certificate.dbCertificateFile)),
                New KeyValuePair(Of String, String)("$UserName$", If(portalUser.UserId, String.Empty)),
                New KeyValuePair(Of String, String)("$Password$", String.Empty),
                New KeyValuePair(Of String, String)("$CertificateNumber$", If(certificate.dbCertificateNumber, String.Empty)),
                New KeyValuePair(Of String, String)("$Validity$", If(certificate.LastDateToReInspection.HasValue, certificate.LastDateToReInspection.Value.ToShortDateString(), String.Empty)),
                New KeyValuePair(Of String, String)("$AssetNumber$", If(certificate.AssetNumber, String.Empty))}
            ' The sender is always CONFIG_MAIL_FROM, with no CC, BCC or attachment, and the mail
            ' is tagged "CO" rather than "C".
            Dim mailId As Long = mailSender.SendMailWithLog(CONFIG_MAIL_FROM, portalUser.Email, String.Empty, String.Empty, ReplaceTextValue(values, template.MAIL_SUBJECT & String.Empty),
                                                            ReplaceTextValue(values, template.MAIL_MESSAGE & String.Empty), certificate.dbScheduleID, Nothing,
                                                            BLInspectionCommunication.NotificationType.C.ToString(), 0, "CO")
            ' A successful portal mail records the same e-mail date as the certificate mail, so
            ' either kind of mail marks the certificate as mailed.
            If mailId > 0 Then
                Call New BLCertificates().UpdatePrintOrMailSentDate(certificate.dbChecklistExecutionID, If(item.dbModifierUserId, 0), BLCertificates.EmailPrintResult.Email)
            Else
                allSent = False
            End If
        Next
        Return allSent
    End Function

    ''' <summary>The values of the certificate mail's placeholders.</summary>
    Private Function CertificateMailValues(ByVal certificate As BLCertificateGeneration, ByVal certificatePath As String) As List(Of KeyValuePair(Of String, String))
        ' Null fields become empty strings so every placeholder is replaced. The validity date is
        ' the re-inspection date in the thread culture's short format, or empty when there is
        ' none. The name and the link are both derived from the same full path.
        Return New List(Of KeyValuePair(Of String, String)) From {
            New KeyValuePair(Of String, String)("$CertificateName$", IO.Path.GetFileName(certificatePath)),
            New KeyValuePair(Of String, String)("$CertificateNumber$", If(certificate.dbCertificateNumber, String.Empty)),
            New KeyValuePair(Of String, String)("$Address$", If(certificate.dbObjectAddress, String.Empty)),
            New KeyValuePair(Of String, String)("$CertificateLink$", GetFileURL(certificatePath)),
            New KeyValuePair(Of String, String)("$ProjectCode$", If(certificate.dbProjectCode, String.Empty)),
            New KeyValuePair(Of String, String)("$ResultText$", If(certificate.dbResult, String.Empty)),
            New KeyValuePair(Of String, String)("$Validity$", If(certificate.LastDateToReInspection.HasValue, certificate.LastDateToReInspection.Value.ToShortDateString(), String.Empty)),
            New KeyValuePair(Of String, String)("$AssetNumber$", If(certificate.AssetNumber, String.Empty))}
    End Function

End Class
