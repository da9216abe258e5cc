' Builds the subject and body of audit and checklist-creation notifications from stored templates,
' and sends some of them as email. Every method reads the culture from the CultureSetting app
' setting and fetches a template through GetMailTemplate with a template code, checklist, client,
' product and a channel code ("PSH" or "EML"). Subject placeholders written as $Name$ are filled
' with String.Replace, while body placeholders go to ReplaceTextValue as a list of key/value
' pairs. The three methods using "PSH" return a two-element array of body and subject. The "EML"
' methods send through SANS.SendMailWithLog and return its Long result, and most of them return 1
' when no template is found.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Hosting


Imports BralaVex
Imports System.Linq.Dynamic.Core

Imports PI.Connector
Imports PI.DataAccess
Imports System.Configuration
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports WELMERIA.Web.Libraries
Imports Ionic.Zip
Imports DocumentFormat.OpenXml.Office2010.ExcelAc
Imports System.Security.Cryptography
Imports DocumentFormat.OpenXml.Vml.Office
Imports System.ServiceModel.Web
Imports TaskManager

Partial Public Class EmailBusiness
    Inherits BaseBusiness
#Region "Constants for Email"

#End Region

#Region "ReassignmentBusiness"
    ''' <summary>
    ''' Late-bound template code, since it is declared without a type. Both audit-creation builders
    ''' read it: SendAuditCreationNotification with "PSH" and SendAuditCreationEmail with "EML".
    ''' Changing it changes which template both of them load.
    ''' </summary>
    Private _SendAuditCreation
#End Region

#Region "Email Notification Content Preperation"


    ''' <summary>
    ''' Returns the "PSH" texts for a checklist-creation notice without sending anything. Index 0
    ''' holds the filled body and index 1 the filled subject. If no template is found, both slots
    ''' stay Nothing, so callers must check for that before using the texts.
    ''' </summary>
    Public Function SendBPMCreationNotification(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer,
                                             ByVal ActivityName As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String, ByVal EntityName As String) As String()
        Try
            Dim db As BrareVio = New BrareVio()
            Dim _subject As String, _body As String
            Dim template As PI_EmailTemplate
            ' The culture key read here is passed straight to GetMailTemplate, so the template's
            ' language follows the app setting and not the request.
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim IBlclients As BLClients = New BLClients()
            Dim _connector As SANS = New SANS()
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            ' The channel code "PSH" sets this template apart from the "EML" one that
            ' SendBPMCreationMail fetches with the same template code.
            template = GetMailTemplate(_cultureInfo, _SendMailForBPMCreation, ChecklistId, clientId, ProductID, "PSH")

            ' VB array bounds are inclusive, so (1) gives two slots, 0 and 1. The early return
            ' below hands back this array with both slots set to Nothing.
            Dim SendCreationEmail(1) As String
            If Not template Is Nothing Then
                ' A found template must have a non-null subject and message. ToString on Nothing
                ' would throw, and the handlers below pass that exception on to the caller.
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                Return SendCreationEmail
            End If
            ' Replacements run in order on the growing result. For example, if ChecklistName is
            ' "Stage $WBS$" and WBS is "1.2", the next line turns the subject into "Stage 1.2". A
            ' placeholder inside a value can therefore be filled by a later step. Null arguments
            ' become empty strings, so their placeholder simply disappears.
            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$WBS$", If(WBS, String.Empty))
            ' In this subject the project code fills $InspectionCode$, but the body list below
            ' uses $ProjectCode$. The subject and body templates must use the matching token.
            _subject = _subject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$StartDate$", If(StartDate, String.Empty))
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            Dim MailBody As String

            ' The pairs are built in a fixed order and passed as a whole to ReplaceTextValue.
            ' Adding a body placeholder means adding a pair here, separately from the subject
            ' Replace calls above.
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()


            MailString.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$StartDate$", If(StartDate, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))

            ' ToString is applied to whatever ReplaceTextValue returns, so that the array slot
            ' always holds a String.
            MailBody = ReplaceTextValue(MailString, _body).ToString()
            SendCreationEmail(0) = MailBody
            SendCreationEmail(1) = _subject
            Return SendCreationEmail

        Catch ex As WebFaultException(Of ExceptionContainer)
            ' Both clauses rethrow, so nothing is swallowed here. The typed WebFaultException
            ' clause has to stay ahead of the general one, because Catch clauses are tried from
            ' top to bottom.
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like the BPM builder, but for audit creation. It adds AuditType and Assignee to both texts
    ''' and uses $ProjectCode$ rather than $InspectionCode$ in the subject. It returns the same
    ''' body/subject array, with both slots set to Nothing when no "PSH" template exists.
    ''' </summary>
    Public Function SendAuditCreationNotification(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer,
                                              ByVal ActivityName As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String,
                                              ByVal EntityName As String, ByVal AuditType As String, ByVal Assignee As String) As String()
        Try
            Dim db As BrareVio = New BrareVio()
            Dim _subject As String, _body As String
            Dim template As PI_EmailTemplate
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim IBlclients As BLClients = New BLClients()
            Dim _connector As SANS = New SANS()
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            ' The template code comes from the shared _SendAuditCreation field, not from a
            ' parameter.
            template = GetMailTemplate(_cultureInfo, _SendAuditCreation, ChecklistId, clientId, ProductID, "PSH")

            Dim SendCreationEmail(1) As String
            If Not template Is Nothing Then
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                Return SendCreationEmail
            End If
            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$WBS$", If(WBS, String.Empty))
            _subject = _subject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$StartDate$", If(StartDate, String.Empty))
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            ' These two placeholders are what this method adds over the BPM builder. A template
            ' written for that builder still works here, except that its $InspectionCode$ would be
            ' left as it is.
            _subject = _subject.Replace("$AuditType$", If(AuditType, String.Empty))
            _subject = _subject.Replace("$Assignee$", If(Assignee, String.Empty))

            Dim MailBody As String
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            MailString.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$StartDate$", If(StartDate, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$AuditType$", If(AuditType, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$Assignee$", If(Assignee, String.Empty)))

            MailBody = ReplaceTextValue(MailString, _body).ToString()
            SendCreationEmail(0) = MailBody
            SendCreationEmail(1) = _subject
            Return SendCreationEmail

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same texts as the audit-creation builder plus $Status$. Here the caller picks the template
    ''' through templateCode, so one method serves every status template on the "PSH" channel.
    ''' </summary>
    Public Function SendAuditStatusNotification(ByVal templateCode As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer,
                                              ByVal ActivityName As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String,
                                              ByVal EntityName As String, ByVal AuditType As String, ByVal Assignee As String, ByVal ProjectStatus As String) As String()

        Try
            Dim db As BrareVio = New BrareVio()

            Dim _subject As String, _body As String
            Dim template As PI_EmailTemplate
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim IBlclients As BLClients = New BLClients()
            Dim _connector As SANS = New SANS()
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            ' The template code passed in goes straight to GetMailTemplate. An unknown code leads
            ' to the early return of an array whose two slots are Nothing.
            template = GetMailTemplate(_cultureInfo, templateCode, ChecklistId, clientId, ProductID, "PSH")

            Dim SendCreationEmail(1) As String
            If Not template Is Nothing Then
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                Return SendCreationEmail
            End If
            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$WBS$", If(WBS, String.Empty))
            _subject = _subject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$StartDate$", If(StartDate, String.Empty))
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            _subject = _subject.Replace("$AuditType$", If(AuditType, String.Empty))
            _subject = _subject.Replace("$Assignee$", If(Assignee, String.Empty))
            ' ProjectStatus fills $Status$ in both the subject and the body list below.
            _subject = _subject.Replace("$Status$", If(ProjectStatus, String.Empty))


            Dim MailBody As String
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            MailString.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$StartDate$", If(StartDate, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$AuditType$", If(AuditType, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$Assignee$", If(Assignee, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$Status$", If(ProjectStatus, String.Empty)))

            MailBody = ReplaceTextValue(MailString, _body).ToString()
            SendCreationEmail(0) = MailBody
            SendCreationEmail(1) = _subject
            Return SendCreationEmail
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Email version of the status notice. It fills the template, then sends the mail from the
    ''' MAIL_FROM setting to MailTo and MailCC, and returns the Long result of SendMailWithLog. If
    ''' no "EML" template is found, it logs the project code and returns 1 without sending.
    ''' </summary>
    Public Function SendAuditStatusEmail(ByVal templateCode As String, ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer,
                                              ByVal ActivityName As String, ByVal InspectionDetails As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String,
                                              ByVal EntityName As String, ByVal Url As String, ByVal AuditType As String, ByVal Assignee As String, ByVal NCDetails As String, ByVal ProjectStatus As String) As Long
        Try
            Dim db As BrareVio = New BrareVio()
            Dim _subject As String, _body As String
            Dim template As PI_EmailTemplate
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            ' Declared without a type, so it is an Object that gets the MAIL_FROM app setting a
            ' few lines below.
            Dim _mailfrom
            Dim _mailto As String = MailTo
            Dim _mailcc As String = MailCC
            Dim IBlclients As BLClients = New BLClients()
            Dim _connector As SANS = New SANS()
            ' A one-element array whose single slot is Nothing. It is passed to SendMailWithLog as
            ' is.
            Dim attachments(0) As String
            _mailfrom = ConfigurationManager.AppSettings("MAIL_FROM")
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")

            ' The "EML" channel code picks the email form of the template for the same template
            ' code that the "PSH" builders use.
            template = GetMailTemplate(_cultureInfo, templateCode, ChecklistId, clientId, ProductID, "EML")

            Dim SendCreationEmail(1) As String
            If Not template Is Nothing Then
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                ' A missing template is logged with the project code and signalled by returning 1,
                ' without any exception. The log text says "Audit Create" even though this method
                ' sends status mails.
                Logger.ErrorLog("Email Template not Configured for Audit Create Mail - " & ProjectCode, "")
                Return 1
            End If
            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$StartDate$", If(StartDate, String.Empty))
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            _subject = _subject.Replace("$AuditType$", If(AuditType, String.Empty))
            _subject = _subject.Replace("$Assignee$", If(Assignee, String.Empty))
            _subject = _subject.Replace("$Status$", If(ProjectStatus, String.Empty))
            Dim MailBody As String
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            MailString.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$StartDate$", If(StartDate, String.Empty)))
            ' $UrlLink$, $InspectionDetails$ and $NCDetails$ go into the body only. The subject
            ' Replace calls above do not touch them, so a subject containing them would keep the
            ' raw tokens.
            MailString.Add(New KeyValuePair(Of String, String)("$UrlLink$", If(Url, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$InspectionDetails$", If(InspectionDetails, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$AuditType$", If(AuditType, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$Assignee$", If(Assignee, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$Status$", If(ProjectStatus, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$NCDetails$", If(NCDetails, String.Empty)))

            MailBody = ReplaceTextValue(MailString, _body).ToString()
            SendCreationEmail(0) = MailBody
            SendCreationEmail(1) = _subject

            ' The Long returned here comes straight from SendMailWithLog. The constant arguments
            ' and the empty fourth argument are passed exactly as shown.
            Return _connector.SendMailWithLog(_mailfrom, _mailto, _mailcc, String.Empty, _subject, MailBody, 0, attachments, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Sends a generic templated mail. A template ID is resolved to its mail type's template code,
    ''' which is then loaded for the "EML" channel with checklist and product set to 0. The method
    ''' fills four placeholders and returns the SendMailWithLog result, or 1 when no template is
    ''' found.
    ''' </summary>
    Public Function EmailNotification(ByVal templateId As Long, ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer,
                                 ByVal EntityName As String, ByVal ParentObjectName As String, ByVal mailData As String, ByVal Url As String, ByVal ScheduleName As String) As Long
        Try
            Dim db As BrareVio = New BrareVio()

            Dim _subject As String, _body As String
            Dim template As PI_EmailTemplate
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim _mailfrom
            Dim _mailto As String = MailTo
            Dim _mailcc As String = MailCC
            Dim IBlclients As BLClients = New BLClients()
            Dim _connector As SANS = New SANS()
            Dim attachments(0) As String
            _mailfrom = ConfigurationManager.AppSettings("MAIL_FROM")
            ' Joins the template row to its mail type and takes that type's EmailTemplateCode. If
            ' no row has this ID, FirstOrDefault yields Nothing, and that Nothing is passed on as
            ' the code.
            Dim _sendtemplate As String = (From a In db.PI_EmailTemplates
                                           Join b In db.PI_MailTypes On a.ID_PI_MailType Equals b.ID
                                           Where a.ID = templateId
                                           Select b.EmailTemplateCode).FirstOrDefault()
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")

            ' Passing 0 for both the checklist and the product means that only the code, client
            ' and culture can set this lookup apart.
            template = GetMailTemplate(_cultureInfo, _sendtemplate, 0, clientId, 0, "EML")

            Dim SendCreationEmail(1) As String
            If Not template Is Nothing Then
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                ' ScheduleName is used only in this log line, to tell which mail process had no
                ' template.
                Logger.ErrorLog("Email Template not Configured for Mail Process " & ScheduleName, "")
                Return 1
            End If
            ' Only EntityName and ParentObjectName are filled in the subject. Other tokens in a
            ' subject template stay as written.
            _subject = _subject.Replace("$EntityName$", If(EntityName, String.Empty))
            _subject = _subject.Replace("$ParentObjectName$", If(ParentObjectName, String.Empty))
            Dim MailBody As String
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            MailString.Add(New KeyValuePair(Of String, String)("$EntityName$", If(EntityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ParentObjectName$", If(ParentObjectName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("MailData", If(mailData, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$UrlLink$", If(Url, String.Empty)))
            MailBody = ReplaceTextValue(MailString, _body).ToString()

            SendCreationEmail(0) = MailBody
            SendCreationEmail(1) = _subject
            ' The result is returned unchanged, just as in the other senders.
            Return _connector.SendMailWithLog(_mailfrom, _mailto, _mailcc, String.Empty, _subject, MailBody, 0, attachments, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Email Sending With Attachment"

    ''' <summary>
    ''' Sends the checklist-creation mail with the "EML" template for _SendMailForBPMCreation. It
    ''' fills ProjectCode and UserName into the body only and returns the SendMailWithLog result.
    ''' When no template is found it throws, as described below.
    ''' </summary>
    Public Function SendBPMCreationMail(ByVal clientId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ByVal ProjectCode As String, ByVal UserName As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer) As Long
        Try
            Dim db As BrareVio = New BrareVio()
            Dim _subject As String
            Dim _body As String
            Dim template As PI_EmailTemplate
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim IBlclients As BLClients = New BLClients()
            Dim _mailfrom
            Dim _mailto As String = EmailTo
            Dim _mailcc As String = EmailCC
            Dim _connector As SANS = New SANS()
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            template = GetMailTemplate(_cultureInfo, _SendMailForBPMCreation, ChecklistId, clientId, ProductID, "EML")
            _mailfrom = ConfigurationManager.AppSettings("MAIL_FROM")
            Dim _clientCode As String = (From Client In db.DormeVelClientBasics
                                         Where Client.ClientID = clientId
                                         Select Client.ClientCode.Trim()).FirstOrDefault()

            ' The subject goes out exactly as stored, because no Replace calls run on it in this
            ' method.
            If Not template Is Nothing Then
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                ' Unlike the other senders, a missing template raises an exception instead of
                ' returning 1. The message comes from GetDBString, with the given default text. It
                ' is rethrown to the caller by the handlers below, whatever its exception type.
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If
            Dim MailBody As String
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            MailString.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            ' The body gets only $ProjectCode$ and $UserName$. Any other token in this template is
            ' left to whatever ReplaceTextValue does with keys it does not have.
            MailBody = ReplaceTextValue(MailString, _body).ToString()
            ' This sender passes Nothing for the attachments, while the other senders pass a
            ' one-element array.
            Return _connector.SendMailWithLog(_mailfrom, _mailto, _mailcc, String.Empty, _subject, MailBody, 0, Nothing, "", 0, "", Nothing)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any other failure is rethrown as well, so it reaches the caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Email version of the audit-creation notice. It uses the same template code as
    ''' SendAuditCreationNotification on the "EML" channel and adds $UrlLink$ and
    ''' $InspectionDetails$ to the body. It logs and returns 1 when no template is found; otherwise
    ''' it returns the SendMailWithLog result.
    ''' </summary>
    Public Function SendAuditCreationEmail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer,
                                              ByVal ActivityName As String, ByVal InspectionDetails As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String,
                                              ByVal EntityName As String, ByVal Url As String, ByVal AuditType As String, ByVal Assignee As String) As Long
        Try
            Dim db As BrareVio = New BrareVio()
            Dim _subject As String, _body As String
            Dim template As PI_EmailTemplate
            Dim _cultureInfo As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim _mailfrom
            Dim _mailto As String = MailTo
            Dim _mailcc As String = MailCC
            Dim IBlclients As BLClients = New BLClients()
            Dim attachments(0) As String
            Dim _connector As SANS = New SANS()
            _mailfrom = ConfigurationManager.AppSettings("MAIL_FROM")
            Dim SiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            ' The code comes from the shared _SendAuditCreation field. Only the "EML" channel code
            ' sets this lookup apart from the one in SendAuditCreationNotification.
            template = GetMailTemplate(_cultureInfo, _SendAuditCreation, ChecklistId, clientId, ProductID, "EML")

            Dim SendCreationEmail(1) As String
            If Not template Is Nothing Then
                _subject = template.MAIL_SUBJECT.ToString()
                _body = template.MAIL_MESSAGE.ToString()
            Else
                ' As in SendAuditStatusEmail, the caller has to tell the value 1 apart from a send
                ' result, because the same Long return value carries both.
                Logger.ErrorLog("Email Template not Configured for Audit Create Mail - " & ProjectCode, "")
                Return 1
            End If
            _subject = _subject.Replace("$ChecklistName$", If(ChecklistName, String.Empty))
            _subject = _subject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            _subject = _subject.Replace("$ActivityName$", If(ActivityName, String.Empty))
            _subject = _subject.Replace("$StartDate$", If(StartDate, String.Empty))
            _subject = _subject.Replace("$JobSite$", If(EntityName, String.Empty))
            _subject = _subject.Replace("$AuditType$", If(AuditType, String.Empty))
            _subject = _subject.Replace("$Assignee$", If(Assignee, String.Empty))
            Dim MailBody As String
            Dim MailString As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            MailString.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ActivityName$", If(ActivityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$ChecklistName$", If(ChecklistName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$StartDate$", If(StartDate, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$UrlLink$", If(Url, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$JobSite$", If(EntityName, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$InspectionDetails$", If(InspectionDetails, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$AuditType$", If(AuditType, String.Empty)))
            MailString.Add(New KeyValuePair(Of String, String)("$Assignee$", If(Assignee, String.Empty)))
            MailBody = ReplaceTextValue(MailString, _body).ToString()

            SendCreationEmail(0) = MailBody
            SendCreationEmail(1) = _subject

            ' The mail is sent from the MAIL_FROM setting to the given To and CC lists, with the
            ' one-slot attachments array built above.
            Return _connector.SendMailWithLog(_mailfrom, _mailto, _mailcc, String.Empty, _subject, MailBody, 0, attachments, "", 0, "", Nothing)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
