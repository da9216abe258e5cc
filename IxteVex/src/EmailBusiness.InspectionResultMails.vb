' Sends the e-mails that follow an inspection: certificate mail, pending notifications,
' failed-inspection notices to distributors, and resends of stored inspection mails. Each sender
' loads a PI_EmailTemplate through GetMailTemplate, fills its $Tag$ placeholders from business
' objects and sends through SANS.SendMailWithLog, which returns an id for the sent mail.
' Afterwards each method records the result: a notification log entry, a distributor notified
' date, or a new inspection communication row. SendCertificateEmail only chooses the route, portal
' mail or ordinary certificate mail, from the client's configuration parameters. The two class
' fields hold the template keys used by the pending and distributor senders.
Imports BralaVex
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications
Imports System
Imports System.Drawing
Imports System.Security.Cryptography
Imports System.Collections.Generic
Imports System.Configuration
Partial Public Class EmailBusiness
    Inherits BaseBusiness
    ''' <summary>
    ''' Template keys given to GetMailTemplate as its second argument, one for pending notifications
    ''' and one for distributor failure mails. They are declared without an As clause, so they are
    ''' typed Object.
    ''' </summary>
    Dim _PendingNotificationEmail, _DistributorInspetionFailed


    ''' <summary>
    ''' Reads the client and service type from the first certificate's execution only, so the list
    ''' must hold at least one item. If no project matches, configParams stays the default instance created
    ''' above and is passed on unchanged.
    ''' </summary>
    Function SendCertificateEmail(lstCertificate As List(Of BLCertificateGeneration), Optional Client_Id As Integer = 0, Optional languageId As Integer = 0) As Boolean

        '26/12/2016
        Dim ClientID As Integer = 0
        Dim PI_ServiceTypeID As Integer = 0
        ' If the project lookup below finds no row, this default instance is the one that later
        ' decides between portal and ordinary mail.
        Dim configParams As New BLConfigurationParameters
        Using db As New BrareVio
            ' Joins the execution to its project to get the client and service type that select
            ' the configuration. The Client_Id parameter is not used here; it is only passed on to
            ' the mail senders.
            Dim lst = (From CE In db.PI_ChecklistExecutions
                              Join PB In db.DormeVelProjectBasics
                              On CE.ProjectID_DormeVelProjectBasics Equals PB.ProjectId
                              Where CE.ID = lstCertificate(0).dbChecklistExecutionID
                              Select New With {
                                  PB.ClientId,
                                  PB.PIServiceTypeID
                              }).FirstOrDefault
            If lst IsNot Nothing Then
                ClientID = lst.ClientId
                PI_ServiceTypeID = lst.PIServiceTypeID
                ' Only client and service type are given; the other two arguments are 0.
                configParams = configParams.GetConfigurationParameters(ClientID, 0, PI_ServiceTypeID, 0)

            End If


        End Using

        ' A null configuration counts as portal disabled, so the ordinary mail path is taken.
        If If(configParams Is Nothing, False, configParams.dbEnableClientPortal) Then

            ' The portal sender's result is not checked; this route always reports True.
            CertificationSendClientPortalMail(lstCertificate, Client_Id, languageId)

            Return True
        End If

        Return CertificationSendMail(lstCertificate, configParams, Client_Id, languageId)

    End Function

    ''' <summary>
    ''' Sends one pending-notification mail for a certificate, linking or attaching the file at
    ''' strFilePath. It returns False only when an exception is caught and logged, and True
    ''' otherwise, whatever id the send returns.
    ''' </summary>
    Function PendingNotificationSendMail(lstCertificate As BLCertificateGeneration, strFilePath As String, Optional ClientId As Integer = 0, Optional languageId As Integer = 0) As Boolean

        ' The culture for template lookup comes from app settings here, while the distributor
        ' sender uses CONFIG_CULTURE_INFO.
        Dim CultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
        Dim BlReport As New BLReportGeneration
        Dim BlChecklist As New BLCheckListExecution()
        ' Not in a Using block; the Finally clause disposes it on both the success and the error
        ' path.
        Dim db As New BrareVio
        Dim MailSender As New SANS
        Dim ESender As New EmailDataSource
        Try
            Dim strEmailText = String.Empty
            Dim strToUserEmail = String.Empty
            Dim strCC = String.Empty
            Dim strEmailSubject = String.Empty

            ' The template is chosen by culture, template key, schedule, client and the "EML"
            ' type; it may be Nothing.
            Dim mailTemplate As PI_EmailTemplate = GetMailTemplate(CultureSetting, _PendingNotificationEmail, lstCertificate.dbScheduleID, ClientId, 0, "EML")

            ESender.GetMailDataSource(lstCertificate.dbScheduleID, mailTemplate, 0, 0, 0, "", True)


            Dim clientName As String = String.Empty
            Dim id_ClientLanguage As String = languageId.ToString()

            ' Subject and body are taken together and only when the message is non-empty. For
            ' example, a template with a subject but an empty message leaves strEmailSubject
            ' empty, and the send call then falls back to MAIL_SUBJECT.
            If mailTemplate IsNot Nothing AndAlso Not String.IsNullOrEmpty(mailTemplate.MAIL_MESSAGE) Then
                strEmailText = mailTemplate.MAIL_MESSAGE
                strEmailSubject = mailTemplate.MAIL_SUBJECT
            End If

            '26/10/2016
            Dim establishmentAssetNumber = (From ES In db.PI_Establishments
                                     Where ES.ID = lstCertificate.dbEstablishmentID
                                     Select ES.AssetNumber).FirstOrDefault()

            Dim NotificationLink As String = BlReport.GetFileURL(strFilePath)

            ' Subject placeholders are replaced one by one. Where a value is not coalesced (postal
            ' code, locality, project code, asset number), a null value makes String.Replace
            ' remove the placeholder.
            If Not String.IsNullOrEmpty(strEmailSubject) Then
                If strEmailSubject.Contains("$EntityName$") Then
                    strEmailSubject = strEmailSubject.Replace("$EntityName$", If(lstCertificate.dbEntityName, String.Empty))
                End If

                If strEmailSubject.Contains("$ScheduleDate$") Then
                    strEmailSubject = strEmailSubject.Replace("$ScheduleDate$", If(lstCertificate.dbScheduleDate, String.Empty))
                End If

                If strEmailSubject.Contains("$InspectionDate$") Then
                    strEmailSubject = strEmailSubject.Replace("$InspectionDate$", If(lstCertificate.dbInspectionDate, String.Empty))
                End If

                If strEmailSubject.Contains("$NotificationLink$") Then
                    strEmailSubject = strEmailSubject.Replace("$NotificationLink$", If(NotificationLink, String.Empty))
                End If

                If strEmailSubject.Contains("$InspectionAddress$") Then
                    strEmailSubject = strEmailSubject.Replace("$InspectionAddress$", If(lstCertificate.dbObjectAddress, String.Empty))
                End If

                If strEmailSubject.Contains("$CodigoPostal$") Then
                    strEmailSubject = strEmailSubject.Replace("$CodigoPostal$", lstCertificate.PostalCode)
                End If

                If strEmailSubject.Contains("$Localide$") Then
                    strEmailSubject = strEmailSubject.Replace("$Localide$", lstCertificate.dbLocalide)
                End If

                If strEmailSubject.Contains("$SendDate$") Then
                    ' ToShortDateString formats with the current thread culture, so the date
                    ' layout depends on the server's culture settings.
                    strEmailSubject = strEmailSubject.Replace("$SendDate$", GetCurrentDateTime(Date.MinValue, 0).ToShortDateString)
                End If

                If strEmailSubject.Contains("$ScheduleCode$") Then
                    ' The subject takes the project code for $ScheduleCode$, while the body tag
                    ' below uses dbScheduleNumber, so the two can differ.
                    strEmailSubject = strEmailSubject.Replace("$ScheduleCode$", lstCertificate.dbProjectCode)
                End If

                If strEmailSubject.Contains("$AssetNumber$") Then
                    strEmailSubject = strEmailSubject.Replace("$AssetNumber$", establishmentAssetNumber)
                End If
            End If

            Dim strClientCode As String = String.Empty

            ' Only a positive ClientId triggers the lookup; otherwise $ClientCode$ becomes an
            ' empty string.
            If ClientId > 0 Then
                strClientCode = (From a In db.DormeVelClientBasics
                                 Where a.ClientID = ClientId
                                 Select a.ClientCode).FirstOrDefault
            End If

            ' The body placeholders go to ReplaceTextValue as one ordered list. An empty body is
            ' replaced by the raw file path.
            If (Not String.IsNullOrEmpty(strEmailText)) Then
                Dim tags As New List(Of KeyValuePair(Of String, String))

                tags.Add(New KeyValuePair(Of String, String)("$EntityName$", If(lstCertificate.dbEntityName, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$ScheduleDate$", If(lstCertificate.dbScheduleDate, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$InspectionDate$", If(lstCertificate.dbInspectionDate, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$NotificationLink$", If(NotificationLink, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$InspectionAddress$", If(lstCertificate.dbObjectAddress, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$CodigoPostal$", If(lstCertificate.PostalCode, String.Empty)))

                '02/11/2016
                tags.Add(New KeyValuePair(Of String, String)("$Localide$", If(lstCertificate.dbLocalide, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$SendDate$", If(GetCurrentDateTime(Date.MinValue, 0).ToShortDateString, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$ScheduleCode$", If(lstCertificate.dbScheduleNumber, String.Empty)))

                tags.Add(New KeyValuePair(Of String, String)("$AssetNumber$", If(establishmentAssetNumber, String.Empty)))
                tags.Add(New KeyValuePair(Of String, String)("$ClientCode$", If(strClientCode, String.Empty).Trim))
                tags.Add(New KeyValuePair(Of String, String)("$LanguageId$", If(id_ClientLanguage, String.Empty)))

                strEmailText = ReplaceTextValue(tags, strEmailText)
            Else
                strEmailText = strFilePath
            End If

            Dim ToAddress As String = String.Empty
            Dim ccAddress As String = String.Empty
            ' One-slot array; the slot stays Nothing unless the template asks for the file to be
            ' attached.
            Dim strAttachmentFiles(0) As String

            If If(mailTemplate IsNot Nothing, mailTemplate.FileAttachment, False) Then
                strAttachmentFiles(0) = strFilePath
            End If

            ToAddress = lstCertificate.dbToEmailId
            ' Subject choice: with no template, the fixed text "Pending Notification"; with a
            ' template, the filled subject, or MAIL_SUBJECT if that came out empty. No CC is set.
            Dim emailId = MailSender.SendMailWithLog(lstCertificate.dbFromEmailId, ToAddress, ccAddress, "", If(mailTemplate IsNot Nothing, If(String.IsNullOrEmpty(strEmailSubject), mailTemplate.MAIL_SUBJECT, strEmailSubject), "Pending Notification"), strEmailText, lstCertificate.dbScheduleID, strAttachmentFiles, "", 0, "", Nothing)

            '7DEC2016
            Dim BLNotificationLog As New BLNotificationLog
            ' The send is logged under type "PEN" against the schedule, using whatever id
            ' SendMailWithLog returned.
            BLNotificationLog.SaveNotificationLog(emailId, lstCertificate.dbScheduleID, "PEN", 0, True)
            Return True

        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business EmailBusiness Class in PendingNotificationSendMail() " & ex.Message, "")
            Return False

        Finally
            db.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Sends a failed-inspection notice for one checklist execution to its distributor, with the
    ''' PDF URL as a tag and optionally as an attachment. An explicit DistributorMailID replaces the
    ''' address lookup. It returns False when there is no template, no distributor, a failed send or
    ''' an exception.
    ''' </summary>
    Function SendFailedInspectionInfoToDistributor(ByVal ExecutionId As Long, ByVal strPDFURL As String, Optional DistributorMailID As String = "", Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0) As Boolean
        Dim ClientID As Integer = 0
        Dim db As New BrareVio

        Try

            Dim _BLDistributorNotification As New BLDistributorNotification
            Dim BLDistributorNotification1 As New BLDistributorNotification

            ' The first instance is replaced by this result, which supplies every placeholder
            ' value and the schedule id used for the template and the mail log.
            _BLDistributorNotification = BLDistributorNotification1.GetDataSourceForSendDistributorEmail(ExecutionId)
            Dim _BLReportGeneration As New BLReportGeneration
            ' A separate EmailBusiness instance provides the template lookup, the site path and
            ' the tag replacement.
            Dim _EmailBusiness As New EmailBusiness
            Dim _BLEmailTemplate As New BLEmailTemplate
            Dim CultureSetting As String = CONFIG_CULTURE_INFO
            Dim _CONFIG_SITE_PATH As String = _EmailBusiness.CONFIG_SITE_PATH
            Dim SupportEmailId
            Dim _BLClients As New BLClients
            Dim _SendMailSource As New SANS
            Dim strClientCode = String.Empty
            Dim strEmailSub As String
            Dim strEmailText As String
            Dim strClientLanguageId = languageId.ToString()

            Dim mailTemplate As PI_EmailTemplate = _EmailBusiness.GetMailTemplate(CultureSetting, _DistributorInspetionFailed, _BLDistributorNotification.AgendamentorID, Client_Id, 0, "EML")

            ' The sender address depends on the client returned by GetClientID, not on the
            ' Client_Id argument. With no positive id, the configured default sender is used.
            ClientID = New BLClients().GetClientID()
            If ClientID > 0 Then

                ' If no client in the list matches, SupportEmailId stays Nothing and is used as
                ' the sender.
                SupportEmailId = _BLClients.GetAllClients.Where(Function(a) a.dbClientId = ClientID).Select(Function(a) a.dbEmailId).FirstOrDefault
            Else
                SupportEmailId = CONFIG_MAIL_FROM
            End If


            ' Without a template nothing is sent and no distributor lookup happens.
            If mailTemplate IsNot Nothing Then
                strEmailSub = mailTemplate.MAIL_SUBJECT.ToString
                strEmailText = mailTemplate.MAIL_MESSAGE.ToString
            Else
                Return False
            End If

            Dim idls = 0L
            Dim iEntity As Long


            Logger.TraceLog("GetDistributorId() ID_Ditributor" & Convert.ToString(idls), "")
            ' A distributor id of 0 or less ends the method with False after a trace entry.
            iEntity = BLDistributorNotification1.GetDistributorId(ExecutionId)
            Logger.TraceLog("GetDistributorId() ExecutionId" & Convert.ToString(ExecutionId) & " :  ID_Ditributor :" & Convert.ToString(iEntity), "")

            If iEntity > 0 Then
                Dim fromMail As String
                Dim strDistributorName = String.Empty
                Dim _MailID As String
                Logger.TraceLog("DistributorEmailId() Called", "")

                _MailID = DistributorMailID
                ' When the caller supplies the address, DistributorEmailId is not called.
                ' strDistributorName then stays empty, and so does $DistributorName$ in the body.
                If DistributorMailID = String.Empty Then
                    _MailID = BLDistributorNotification1.DistributorEmailId(iEntity, strDistributorName)
                End If
                Logger.TraceLog("ToDistributorMail()   :" & _MailID, "")

                ' $AssetNumber$ is the only placeholder replaced in the subject; every other tag
                ' below applies to the body only.
                If Not String.IsNullOrEmpty(strEmailSub) AndAlso strEmailSub.Contains("$AssetNumber$") Then
                    strEmailSub = strEmailSub.Replace("$AssetNumber$", If(_BLDistributorNotification.AssetNumber, String.Empty))
                End If

                If Client_Id > 0 Then
                    strClientCode = (From a In db.DormeVelClientBasics
                                     Where a.ClientID = Client_Id
                                     Select a.ClientCode).FirstOrDefault
                End If

                Dim ReplaceText As New List(Of KeyValuePair(Of String, String))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$EstablishmentName$", If(_BLDistributorNotification.EstablishmentName, String.Empty)))
                ' Convert.ToString already returns an empty string for Nothing, so dates with no
                ' value become empty text.
                ReplaceText.Add(New KeyValuePair(Of String, String)("$ScheduleDate$", If(Convert.ToString(_BLDistributorNotification.ScheduleDate), String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$InspectionDate$", If(Convert.ToString(_BLDistributorNotification.InspectionDate), String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$EstablishmentAddress$", If(_BLDistributorNotification.EstablishmentAddress, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$EstablishmentDoor$", If(_BLDistributorNotification.EstablishmentDoor, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$EstablishmentFloor$", If(_BLDistributorNotification.EstablishmentFloor, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$SendDate$", If(Convert.ToString(_BLDistributorNotification.SendDate), String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$CodigoPostal$", If(_BLDistributorNotification.CodigoPostal, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$DistributorName$", If(strDistributorName, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$InspectionResult$", If(_BLDistributorNotification.InspectionResult, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$ScheduleCode$", If(_BLDistributorNotification.ScheduleCode, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$TechnicoName$", If(_BLDistributorNotification.Techniconame, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$EstablishmentBlock$", If(_BLDistributorNotification.EstablishmentBlock, String.Empty)))

                ReplaceText.Add(New KeyValuePair(Of String, String)("$ClientName$", If(_BLDistributorNotification.ClientName, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$ClientAddress$", If(_BLDistributorNotification.ClientAddress, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$Localide$", If(_BLDistributorNotification.Localide, String.Empty)))
                ReplaceText.Add(New KeyValuePair(Of String, String)("$PdfURL$", If(strPDFURL, String.Empty)))
                '25/10/2016
                ReplaceText.Add(New KeyValuePair(Of String, String)("$AssetNumber$", If(_BLDistributorNotification.AssetNumber, String.Empty)))
                '10/11/2016
                ReplaceText.Add(New KeyValuePair(Of String, String)("$ClientCode$", If(strClientCode, String.Empty).Trim))
                '01/04/2017
                ReplaceText.Add(New KeyValuePair(Of String, String)("$LanguageId$", If(strClientLanguageId, String.Empty)))

                strEmailText = _EmailBusiness.ReplaceTextValue(ReplaceText, strEmailText).ToString

                Dim chekmail As Boolean = IsValidEmail(_MailID)

                Dim strAttachmentFiles(0) As String
                ' Attaching needs both a non-empty PDF URL and the template's FileAttachment flag.
                ' The lowercased URL is passed to GetFilePath to get the attachment path.
                If strPDFURL <> String.Empty Then
                    If mailTemplate.FileAttachment Then
                        strAttachmentFiles(0) = _BLReportGeneration.GetFilePath(strPDFURL.ToLower)
                    End If
                End If

                If chekmail Then

                    ' Only an id greater than 0 counts as sent. Only then is the execution's
                    ' distributor pending notified date updated.
                    If _SendMailSource.SendMailWithLog(SupportEmailId, _MailID, _
                        "", "", strEmailSub, strEmailText, _BLDistributorNotification.AgendamentorID, strAttachmentFiles, "", 0, "", Nothing) > 0 Then
                        Logger.TraceLog("SendMailSANS() Mail Sent" & _MailID, "")
                        Dim _BLCheckListExecution As New BLCheckListExecution
                        _BLCheckListExecution.UpdateDistributorPendingNotifiedDate(ExecutionId)
                        Return True
                    Else
                        Logger.TraceLog("SendMailSANS() Mail UnSent" & _MailID, "")
                        Return False
                    End If
                Else
                    ' An invalid address is only traced. Control then reaches the final Return
                    ' True without sending.
                    Logger.TraceLog("Please check the EmailId EmailBusiness Class in SendPendingMailToDistributor() ID_Entity" & Convert.ToString(_BLDistributorNotification.Distributor_ID), "")
                    '11-dec-2015
                End If
            Else
                Logger.TraceLog("Please check the EmailId EmailBusiness Class in SendPendingMailToDistributor() ID_Entity is empty Excecution id " & Convert.ToString(ExecutionId), "")
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Exceptions, including database errors in the client code lookup, are logged and
            ' reported as False.
            Logger.ErrorLog(ex)
            Return False
        Finally
            db.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Resends a stored inspection mail exactly as recorded and, after a successful send, saves a
    ''' copy of its communication record pointing at the new mail id.
    ''' </summary>
    Public Function ResendInspectionMail(ByVal loMail As BLInspectionMails) As Boolean
        Try
            Dim Message As New WELMERIA.Notifications.Message
            Dim Mail As New WELMERIA.Notifications.Mail


            Dim _SendMailSource As New SANS
            ' Only the single stored attachment value is forwarded.
            Dim attachments(0) As String
            attachments(0) = loMail.dbAttachmentFiles
            Dim emailId = _SendMailSource.SendMailWithLog(loMail.dbMail_From, loMail.dbMail_To, loMail.dbMail_Cc, loMail.dbMail_Bcc, loMail.dbMail_Subject, loMail.dbMail_Message, loMail.dbAgendamentorId_DormeVelAgendamentor, attachments, "", 0, "", Nothing)
            ' An id of 0 or less returns False and leaves the communication records unchanged.
            If emailId > 0 Then
                Dim objInspectionCommunication As New BLInspectionCommunication
                Dim loInspectionCommunication As BLInspectionCommunication
                ' The existing record is loaded by the mail's dbID. Its own id is set to 0 and its
                ' mail id and creating user are replaced before the save.
                loInspectionCommunication = objInspectionCommunication.GetInspectionCommunicationById(loMail.dbID)
                loInspectionCommunication.dbID = 0
                loInspectionCommunication.dbMAIL_ID_tblMail = emailId
                loInspectionCommunication.dbCreatedUserId = loMail.dbCreatedUserId
                loInspectionCommunication.SaveInspectionCommunication(loInspectionCommunication)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Errors are not turned into False here; they propagate to the caller.
            Throw ex
        End Try
    End Function

End Class
