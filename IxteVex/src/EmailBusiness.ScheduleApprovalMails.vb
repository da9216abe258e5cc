' Builds notification text for checklist (BPM) creation, status changes, schedule approval,
' approval comments, rejection comments and workflow escalation from stored email templates, then
' either returns it or hands it to the mail sender. Most methods call GetMailTemplate with the
' culture from configuration, a template selector field and a channel code ("PSH" or "EML"); the
' escalation builder instead takes a template from its caller. Each method then fills $Name$
' placeholders in the subject with String.Replace and in the body with ReplaceTextValue. The
' builders return a two-slot array of {body, subject}. The mail methods pass the same text to
' SANS.SendMailWithLog and return its Long result. Most builder/sender pairs share a selector
' field and differ only in channel code and in what they do when no template is found.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Collections.Generic
Imports BralaVex
Imports PI.Connector
Imports PI.TranslationLayer
Imports System.Resources
Imports WELMERIA.Utilities
Imports System.Configuration

Partial Public Class EmailBusiness
    Inherits BaseBusiness

    ''' <summary>
    ''' Template selector objects passed as the second argument of GetMailTemplate; the creation
    ''' field is used only by SendBPMCreationEmail, the status field by both
    ''' SendBPMStatusNotification and SendBPMStatusMail.
    ''' </summary>
    Private _SendMailForBPMCreation As Object
    Private _SendMailForBPMStatus As Object
    ''' <summary>
    ''' Shared by SendScheduleApprovalBPM ("PSH") and SendScheduleApprovalBPMMail ("EML"), so both
    ''' channels resolve templates through the same selector.
    ''' </summary>
    Private _SendNotificationScheduleApprovalCreation As Object
    ''' <summary>
    ''' Shared by the approval-comments builder and sender, which fill the same four placeholders.
    ''' </summary>
    Private _SendNotificationScheduleApprovalComments As Object
    ''' <summary>
    ''' Shared by the rejection-comments builder and sender; the sender fills two extra body
    ''' placeholders that the builder does not.
    ''' </summary>
    Private _SendNotificationScheduleRejectComments As Object


#Region "SendBPMCreationEmail"
    ''' <summary>
    ''' Sends the checklist creation mail: loads the template for the caller-chosen
    ''' NotificationType, fills subject and body, and returns SendMailWithLog's Long result; a
    ''' missing template raises a PIException instead of sending.
    ''' </summary>
    Public Function SendBPMCreationEmail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ActivityName As String, ByVal InspectionDetails As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String, ByVal NotificationType As String) As Long
        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            ' Read from appSettings on every call; if the key is absent this is Nothing and is
            ' still passed to GetMailTemplate as the culture.
            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim MailFrom As Object
            Dim MailToo As String = MailTo
            Dim MailCCC As String = MailCC
            Dim objBLClient As New BLClients
            Dim ToEmails As String()
            ' ReDim with upper bound 0 gives a one-element array whose only element is Nothing;
            ' this is what is passed as the recipient array argument.
            ReDim ToEmails(0)

            Dim objSans As New SANS

            ' Sender address comes straight from the MAIL_FROM appSetting as an Object, so a
            ' missing key passes Nothing to SendMailWithLog.
            MailFrom = ConfigurationManager.AppSettings.Item("MAIL_FROM")

            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")

            ' The template is chosen by culture, selector, checklist, client, product and channel;
            ' here the channel is whatever NotificationType the caller gives.
            templatec = GetMailTemplate(CultureSetting, _SendMailForBPMCreation, ChecklistId, clientId, ProductID, NotificationType)
            ' Two slots: index 0 for the filled body, index 1 for the subject.
            Dim MessagaeArray As String() = New String(1) {}
            If templatec IsNot Nothing Then
                ' If the template's MAIL_SUBJECT or MAIL_MESSAGE is Nothing, this ToString call
                ' raises an exception, which the Catch blocks pass on to the caller.
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                'throw exception
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If

            ' Replacements run in order on the growing result, so a value can feed a later step:
            ' ChecklistName "A $WBS$" with WBS "7" gives "A 7" after the next line. Each If(x,
            ' String.Empty) turns a Nothing argument into an empty string, so the placeholder is
            ' removed; e.g. "Checklist $ChecklistName$ / $WBS$" with "Fire" and Nothing becomes
            ' "Checklist Fire / ".
            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$WBS$", If(WBS, String.Empty))
            _subject = _subject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$StartDate$", If(StartDate, String.Empty))
            Dim _mailBobyContent As String


            ' The body list carries $InspectionDetails$ as well, which the subject steps above
            ' never replace; a subject template using that token keeps it as typed.
            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$StartDate$", If(StartDate, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionDetails$", If(InspectionDetails, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            ' Only subject, body, sender, To and CC vary between calls; the remaining arguments
            ' are the same fixed empty strings, zeros and Nothing in every sender in this class.
            ' The return value is passed back unchanged.
            Return objSans.SendMailWithLog(MailFrom, MailToo, MailCCC, String.Empty, _subject, _mailBobyContent, 0, ToEmails, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds, but does not send, the schedule-approval text for the "PSH" channel. It returns
    ''' {body, subject}; when no template exists it returns the array with both slots still Nothing
    ''' rather than throwing.
    ''' </summary>
    Public Function SendScheduleApprovalBPM(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ProductName As String, ByVal EmployeeName As String) As String()

        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")


            Dim objBLClient As New BLClients

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing



            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            ' Same selector as SendScheduleApprovalBPMMail; only the channel code differs, so the
            ' two can resolve to different templates.
            templatec = GetMailTemplate(CultureSetting, _SendNotificationScheduleApprovalCreation, ChecklistId, clientId, ProductID, "PSH")
            Dim MessagaeArray As String() = New String(1) {}

            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                ' Callers receive a length-2 array of Nothing here, so checking element 0 for
                ' Nothing is how they can tell that no template was found.
                Return MessagaeArray
            End If
            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ProductName$", If(ProductName, String.Empty))
            ' The placeholder contains a space, "$Created By$", and must match the template
            ' exactly; EmployeeName fills it.
            _subject = _subject.Replace("$Created By$", If(EmployeeName, String.Empty))


            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProductName$", If(ProductName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Created By$", If(EmployeeName, String.Empty)))

            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()


            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            ' The element order is body first, then subject, matching every other builder in this
            ' class.
            Return MessagaeArray
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Mail counterpart of SendScheduleApprovalBPM: it uses the same selector and placeholders with
    ''' channel "EML", throws a PIException when the template is missing, and otherwise returns
    ''' SendMailWithLog's result.
    ''' </summary>
    Public Function SendScheduleApprovalBPMMail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ProductName As String, ByVal EmployeeName As String) As Long
        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim MailFrom As Object
            Dim MailToo As String = MailTo
            Dim MailCCC As String = MailCC
            Dim objBLClient As New BLClients
            Dim ToEmails As String()
            ReDim ToEmails(0)

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing

            Dim objDocument As DormeVelProjectDocument

            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            MailFrom = ConfigurationManager.AppSettings.Item("MAIL_FROM")

            ' "EML" is hard-coded here, unlike SendBPMCreationEmail and SendBPMStatusMail, which
            ' take the channel from their caller.
            templatec = GetMailTemplate(CultureSetting, _SendNotificationScheduleApprovalCreation, ChecklistId, clientId, ProductID, "EML")
            Dim MessagaeArray As String() = New String(1) {}
            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                'throw exception
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If
            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ProductName$", If(ProductName, String.Empty))
            _subject = _subject.Replace("$Created By$", If(EmployeeName, String.Empty))

            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProductName$", If(ProductName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Created By$", If(EmployeeName, String.Empty)))

            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            ' Subject and body were filled from the same three argument values, so both parts of
            ' the mail agree.
            Return objSans.SendMailWithLog(MailFrom, MailToo, MailCCC, String.Empty, _subject, _mailBobyContent, 0, ToEmails, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Builds "PSH" text for approval comments, adding Status to the approval placeholders; a
    ''' missing template yields an array of two Nothing values.
    ''' </summary>
    Public Function SendScheduleApprovalcommentsBPM(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ProductName As String, ByVal EmployeeName As String, ByVal Status As String) As String()

        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim objBLClient As New BLClients

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing


            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            ' Uses the approval-comments selector; SendScheduleApprovalcommentsBPMMail uses the
            ' same one with "EML".
            templatec = GetMailTemplate(CultureSetting, _SendNotificationScheduleApprovalComments, ChecklistId, clientId, ProductID, "PSH")
            Dim MessagaeArray As String() = New String(1) {}
            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                Return MessagaeArray
            End If

            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ProductName$", If(ProductName, String.Empty))
            ' EmployeeName fills $UserName$ here, whereas the approval builders put it into
            ' "$Created By$"; templates must use the token that matches their method.
            _subject = _subject.Replace("$UserName$", If(EmployeeName, String.Empty))
            _subject = _subject.Replace("$Status$", If(Status, String.Empty))
            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProductName$", If(ProductName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$UserName$", If(EmployeeName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()

            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            Return MessagaeArray
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Builds "PSH" text for rejection comments with job site, audit type and audit date; auditor
    ''' and supervisor lists are not parameters, so their tokens are not filled here.
    ''' </summary>
    Public Function SendScheduleRejectcommentsBPM(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ProductName As String, ByVal EmployeeName As String, ByVal Status As String, ByVal EntityName As String, ByVal AuditType As String, ByVal AuditDate As String) As String()

        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim objBLClient As New BLClients

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing


            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            ' Same selector as SendScheduleRejectioncommentsBPMMail; a missing template returns
            ' the two-Nothing array instead of logging.
            templatec = GetMailTemplate(CultureSetting, _SendNotificationScheduleRejectComments, ChecklistId, clientId, ProductID, "PSH")
            Dim MessagaeArray As String() = New String(1) {}
            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                Return MessagaeArray
            End If

            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ProductName$", If(ProductName, String.Empty))
            _subject = _subject.Replace("$UserName$", If(EmployeeName, String.Empty))
            _subject = _subject.Replace("$Status$", If(Status, String.Empty))
            ' The EntityName argument is what fills the $JobSite$ token.
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            _subject = _subject.Replace("$AuditType$", If(AuditType, String.Empty))
            _subject = _subject.Replace("$AuditDate$", If(AuditDate, String.Empty))

            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProductName$", If(ProductName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$UserName$", If(EmployeeName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$AuditType$", If(AuditType, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$AuditDate$", If(AuditDate, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()

            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            Return MessagaeArray
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Mail counterpart of SendScheduleApprovalcommentsBPM with the same four placeholders; a
    ''' missing "EML" template raises the PIException labelled "SendComplaintMail", like the other
    ''' throwing senders.
    ''' </summary>
    Public Function SendScheduleApprovalcommentsBPMMail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ProductName As String, ByVal EmployeeName As String, ByVal Status As String) As Long
        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim MailFrom As Object
            Dim MailToo As String = MailTo
            Dim MailCCC As String = MailCC
            Dim objBLClient As New BLClients
            Dim ToEmails As String()
            ReDim ToEmails(0)

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing

            Dim objDocument As DormeVelProjectDocument

            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            MailFrom = ConfigurationManager.AppSettings.Item("MAIL_FROM")
            ' Channel "EML" with the approval-comments selector, paired with the builder's "PSH".
            templatec = GetMailTemplate(CultureSetting, _SendNotificationScheduleApprovalComments, ChecklistId, clientId, ProductID, "EML")
            Dim MessagaeArray As String() = New String(1) {}

            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                'throw exception
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If


            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ProductName$", If(ProductName, String.Empty))
            _subject = _subject.Replace("$UserName$", If(EmployeeName, String.Empty))
            _subject = _subject.Replace("$Status$", If(Status, String.Empty))
            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProductName$", If(ProductName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$UserName$", If(EmployeeName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            Return objSans.SendMailWithLog(MailFrom, MailToo, MailCCC, String.Empty, _subject, _mailBobyContent, 0, ToEmails, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Sends the rejection-comments mail. Unlike the other senders, a missing template is logged
    ''' and the method returns 1 without throwing or sending. The body also receives the auditor and
    ''' supervisor lists.
    ''' </summary>
    Public Function SendScheduleRejectioncommentsBPMMail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ProductName As String, ByVal EmployeeName As String, ByVal Status As String, ByVal EntityName As String, ByVal Auditors As String, ByVal Supervisor As String, ByVal AuditType As String, ByVal AuditDate As String) As Long
        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate
            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim MailFrom As Object
            Dim MailToo As String = MailTo
            Dim MailCCC As String = MailCC
            Dim objBLClient As New BLClients
            Dim ToEmails As String()
            ReDim ToEmails(0)
            Dim objSans As New SANS
            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")
            MailFrom = ConfigurationManager.AppSettings.Item("MAIL_FROM")

            ' Looks up the "EML" variant under the rejection selector shared with
            ' SendScheduleRejectcommentsBPM.
            templatec = GetMailTemplate(CultureSetting, _SendNotificationScheduleRejectComments, ChecklistId, clientId, ProductID, "EML")
            Dim MessagaeArray As String() = New String(1) {}

            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString
            Else
                ' ProjectCode is appended to the log text so the unsent mail can be identified;
                ' the returned 1 is a fixed value, not a result from SendMailWithLog.
                Logger.ErrorLog("Email Template not Configured for Audit Status Mail - " & ProjectCode, "")
                Return 1
            End If

            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ProductName$", If(ProductName, String.Empty))
            _subject = _subject.Replace("$UserName$", If(EmployeeName, String.Empty))
            _subject = _subject.Replace("$Status$", If(Status, String.Empty))
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            _subject = _subject.Replace("$AuditType$", If(AuditType, String.Empty))
            _subject = _subject.Replace("$AuditDate$", If(AuditDate, String.Empty))

            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProductName$", If(ProductName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$UserName$", If(EmployeeName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))
            ' Auditors and Supervisor fill body tokens only; the subject steps above have no
            ' equivalent, so these lists cannot appear in the subject.
            messageContent.Add(New KeyValuePair(Of String, String)("$AuditorList$", If(Auditors, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ImmediatesupervisorList$", If(Supervisor, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$AuditType$", If(AuditType, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$AuditDate$", If(AuditDate, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            ' Reached only when a template was found; the return value is whatever SendMailWithLog
            ' reports.
            Return objSans.SendMailWithLog(MailFrom, MailToo, MailCCC, String.Empty, _subject, _mailBobyContent, 0, ToEmails, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds "PSH" text for a checklist status change with checklist, activity, status, completion
    ''' date and WBS; a missing template returns an array of two Nothing values.
    ''' </summary>
    Public Function SendBPMStatusNotification(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ChecklistName As String, ByVal ActivityName As String, ByVal Status As String, ByVal CompletedDate As String, ByVal WBS As String) As String()

        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim objBLClient As New BLClients

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing


            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            ' Uses the status selector also used by SendBPMStatusMail; there the channel comes
            ' from its NotificationType argument.
            templatec = GetMailTemplate(CultureSetting, _SendMailForBPMStatus, ChecklistId, clientId, ProductID, "PSH")
            Dim MessagaeArray As String() = New String(1) {}
            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                Return MessagaeArray
            End If

            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$WBS$", If(WBS, String.Empty))
            ' ProjectCode fills $InspectionCode$ here, while SendBPMCreationEmail puts the same
            ' kind of argument into $ProjectCode$, so status and creation templates use different
            ' tokens.
            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$CompletedDate$", If(CompletedDate, String.Empty))
            _subject = _subject.Replace("$Status$", If(Status, String.Empty))
            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$CompletedDate$", If(CompletedDate, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()


            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject

            Return MessagaeArray
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Sends the status-change mail on the caller-given channel, with the same six placeholders as
    ''' SendBPMStatusNotification; a missing template raises the PIException.
    ''' </summary>
    Public Function SendBPMStatusMail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ChecklistName As String, ByVal ActivityName As String, ByVal Status As String, ByVal CompletedDate As String, ByVal WBS As String, ByVal NotificationType As String) As Long
        Try

            Dim db As New BrareVio

            Dim _subject, _body As String
            Dim templatec As PI_EmailTemplate

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim MailFrom As Object
            Dim MailToo As String = MailTo
            Dim MailCCC As String = MailCC
            Dim objBLClient As New BLClients
            Dim ToEmails As String()
            ReDim ToEmails(0)

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing

            Dim objDocument As DormeVelProjectDocument

            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            MailFrom = ConfigurationManager.AppSettings.Item("MAIL_FROM")
            ' Passing "PSH" here would select the same template as SendBPMStatusNotification; the
            ' channel code alone separates them.
            templatec = GetMailTemplate(CultureSetting, _SendMailForBPMStatus, ChecklistId, clientId, ProductID, NotificationType)
            Dim MessagaeArray As String() = New String(1) {}
            If templatec IsNot Nothing Then
                _subject = templatec.MAIL_SUBJECT.ToString
                _body = templatec.MAIL_MESSAGE.ToString

            Else
                'throw exception
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If


            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$WBS$", If(WBS, String.Empty))
            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$CompletedDate$", If(CompletedDate, String.Empty))
            _subject = _subject.Replace("$Status$", If(Status, String.Empty))
            Dim _mailBobyContent As String


            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$CompletedDate$", If(CompletedDate, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            _mailBobyContent = ReplaceTextValue(messageContent, (_body)).ToString()
            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            ' The array filled just above is not part of the result; only SendMailWithLog's Long
            ' value is returned.
            Return objSans.SendMailWithLog(MailFrom, MailToo, MailCCC, String.Empty, _subject, _mailBobyContent, 0, ToEmails, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds workflow or escalation text from a template the caller has already loaded;
    ''' ChecklistId, clientId and ProductID play no part in the text. It returns {body, subject}, or
    ''' two Nothing values when lqEmailTemplate is Nothing.
    ''' </summary>
    Public Function SendEscalationWorkflowStatusNotification(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal TaskName As String, ByVal DueDate As String, ByVal Responsible As String, ByVal Initiator As String, ByVal lqEmailTemplate As PI_EmailTemplate, ByVal isEscalation As Boolean, ByVal AllocatorUserName As String, ByVal CreatedDate As String, ByVal UserName As String) As String()

        Try

            Dim db As New BrareVio

            Dim _subject, _body As String

            Dim CultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")

            Dim objBLClient As New BLClients

            Dim objSans As New SANS
            Dim objUsers As DormeVelEmployeeBasic = Nothing


            Dim _siteURL As String = ConfigurationManager.AppSettings.Item("SiteURL")


            Dim MessagaeArray As String() = New String(1) {}
            ' No lookup happens here, so culture and channel selection are the caller's
            ' responsibility.
            If lqEmailTemplate IsNot Nothing Then
                _subject = lqEmailTemplate.MAIL_SUBJECT.ToString
                _body = lqEmailTemplate.MAIL_MESSAGE.ToString

            Else
                Return MessagaeArray
            End If

            Dim messageContent As New List(Of KeyValuePair(Of String, String))
            messageContent.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$DueDate$", If(DueDate, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$TaskName$", If(TaskName, String.Empty)))
            messageContent.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            ' Only escalations get the allocator and created-date tokens. For other calls,
            ' $AllocatorUserName$ and $CreatedDate$ are not in the list given to ReplaceTextValue.
            If isEscalation Then
                messageContent.Add(New KeyValuePair(Of String, String)("$AllocatorUserName$", If(AllocatorUserName, String.Empty)))
                messageContent.Add(New KeyValuePair(Of String, String)("$CreatedDate$", If(CreatedDate, String.Empty)))
            End If
            Dim _mailBobyContent As String = ReplaceTextValue(messageContent, (_body))
            ' Unlike the other methods, the subject goes through the same ReplaceTextValue list as
            ' the body, so both use one placeholder set; e.g. $TaskName$ is filled in either part.
            _subject = ReplaceTextValue(messageContent, (_subject))
            MessagaeArray(0) = _mailBobyContent
            MessagaeArray(1) = _subject
            ' Same {body, subject} layout as the other builders, so callers can handle all builder
            ' results the same way.
            Return MessagaeArray
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

End Class
