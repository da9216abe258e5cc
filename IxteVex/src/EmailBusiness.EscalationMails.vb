' Builds escalation, BPM and non-conformance messages from stored email templates. Each method
' gets a PI_EmailTemplate, either looked up by culture (from AppSettings), template selector,
' checklist, client, product and channel ("EML" for mail, "PSH" for push text) or passed in by the
' caller. It then fills $Token$ placeholders in the subject and body. Mail methods hand the result
' to SANS.SendMailWithLog and return its Long result; the two "PSH" builders send nothing and
' return a two-slot array of body and subject. Methods differ on failure: some turn non-web-fault
' exceptions into 0, others rethrow them.
Imports BralaVex
Imports System.ServiceModel.Web
Imports System.Data.Linq.SqlClient
Imports PI.Logging
Imports SHLOK.Utilities
Imports System.Configuration
Imports System.Linq
Imports PI.TranslationLayer
Partial Public Class EmailBusiness
    Inherits BaseBusiness

#Region "Vairables Partial BusinessComponents"

    ''' <summary>
    ''' Template selector passed to GetEmailTemplateEscalation by the inspection and escalation
    ''' methods below. It has no As clause, so it is typed Object.
    ''' </summary>
    Private _SendInsEscalation

#End Region

#Region "Partial Methods BusinessComponents"

    ''' <summary>
    ''' Sends a BPM status mail from the "EML" template for _SendMailForBPMStatus. Only the body is
    ''' filled: $ProjectCode$ takes ProjectCode and $UserName$ takes ProjectStatus; the subject is
    ''' sent exactly as stored. Returns the SendMailWithLog result, or 0 when the general catch
    ''' below handles an exception.
    ''' </summary>
    Public Function SendBPMCreationStatus(ByVal clientId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ByVal ProjectCode As String, ByVal ProjectStatus As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer) As Long
        Try
            Dim lObjDc As New BrareVio
            Dim Subject As String, Message As String, lqEmailTemplate As PI_EmailTemplate
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim ClientBusiness As New BLClients
            Dim MailFrom
            Dim MailTo As String = EmailTo
            Dim MailCC As String = EmailCC
            Dim objsans As New SANS


            Dim SiteURL As String = ConfigurationManager.AppSettings("SiteURL")
            'Get Mail Template As Per Cultures and Client Then Replace Mail Details with Parameters

            lqEmailTemplate = GetMailTemplate(cultureSetting, _SendMailForBPMStatus, ChecklistId, clientId, ProductID, "EML")

            MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            lObjDc.DormeVelClientBasics.Where(Function(Client) Client.ClientID = clientId).Select(Function(Client) Client.ClientCode.Trim()).FirstOrDefault()

            ' MAIL_SUBJECT and MAIL_MESSAGE are read only after this null check, so a missing
            ' template never causes a null dereference here.
            If Not lqEmailTemplate Is Nothing Then
                Subject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                Message = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                ' This exception reaches the caller only if it is a WebFaultException(Of
                ' ExceptionContainer). Otherwise the general catch in this method turns it into a
                ' return value of 0.
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")

            End If

            Dim lstParameters As New List(Of KeyValuePair(Of String, String))

            lstParameters.Add(New KeyValuePair(Of String, String)("$ProjectCode$", ProjectCode))
            lstParameters.Add(New KeyValuePair(Of String, String)("$UserName$", ProjectStatus))
            ' ReplaceTextValue applies every pair in the list to the template message to produce
            ' the final body.
            Dim body As String = ReplaceTextValue(lstParameters, Message).ToString()

            Return objsans.SendMailWithLog(MailFrom, MailTo, MailCC, "", Subject, body, 0)

        Catch wex As WebFaultException(Of ExceptionContainer)
            ' Web faults propagate so the service layer can report them. Any other exception
            ' becomes 0 below, so callers cannot tell a caught error apart from a send that itself
            ' returned 0.
            Throw wex

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Sends an inspection escalation mail. The template is picked by EmailTemplateId with
    ''' checklist 0. The subject gets $ProjectCode$, and the body gets $ProjectCode$ and
    ''' $InspectionDetails$. Unlike SendBPMCreationStatus, every exception is rethrown rather than
    ''' turned into 0.
    ''' </summary>
    Public Function SendInspectionEscalationEmail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ProductID As Integer, ByVal InspectionDetails As String, ByVal EmailTemplateId As Int64) As Long
        Try
            Dim lObjDc As New BrareVio

            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim MailFrom
            Dim MailTo_ As String = MailTo
            Dim MailCC_ As String = MailCC
            Dim clientBusiness As New BLClients
            ' New String(0) {} gives one element, index 0, because a VB array size is its upper
            ' bound; for example, String(1) would give two.
            Dim AttachmentFiles() As String = New String(0) {}
            Dim objsans As New SANS
            Dim EmailBody As String
            Dim EmailSubject As String
            MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")

            'Get Mail Template As Per Cultures and Client Then Replace Mail Details with Parameters
            Dim lqEmailTemplate As PI_EmailTemplate = GetEmailTemplateEscalation(cultureSetting, _SendInsEscalation, 0, clientId, ProductID, "EML", EmailTemplateId)
            Dim EmailData(1) As String


            If Not lqEmailTemplate Is Nothing Then
                EmailSubject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If
            ' String.Replace is an ordinal, case-sensitive match. A subject holding
            ' "$projectcode$" in different case is therefore left unchanged.
            EmailSubject = EmailSubject.Replace("$ProjectCode$", ProjectCode)

            Dim lstParameters As New List(Of KeyValuePair(Of String, String))()

            lstParameters.Add(New KeyValuePair(Of String, String)("$ProjectCode$", ProjectCode))
            lstParameters.Add(New KeyValuePair(Of String, String)("$InspectionDetails$", InspectionDetails))

            Dim body As String = ReplaceTextValue(lstParameters, EmailBody).ToString()

            EmailData(0) = body
            EmailData(1) = EmailSubject
            ' The one-slot attachment array is passed to the eight-argument overload of
            ' SendMailWithLog.
            Return objsans.SendMailWithLog(MailFrom, MailTo_, MailCC_, "", EmailSubject, body, 0, AttachmentFiles)
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex

        Catch ex As Exception
            ' All exceptions reach the caller here, including a missing template. This differs
            ' from the 0-returning methods in the same class.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds push-notification text ("PSH" channel) for an escalation without sending it. It
    ''' returns Data(0) = body and Data(1) = subject. EntityName fills $JobSite$ in both.
    ''' </summary>
    Public Function SendEscalationNotification(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ActivityName As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String, ByVal EntityName As String, ByVal EmailTemplateId As Int64) As String()
        Try
            Dim lObjDc As New BrareVio
            Dim Subject As String, Message As String
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")

            Dim ClientBusiness As New BLClients
            Dim objsans As New SANS
            Dim SiteURL As String = ConfigurationManager.AppSettings("SiteURL")

            'Get Mail Template As Per Cultures and Client Then Replace Mail Details with Parameters
            Dim lqEmailTemplate As PI_EmailTemplate = GetEmailTemplateEscalation(cultureSetting, _SendInsEscalation, ChecklistId, clientId, ProductID, "PSH", EmailTemplateId)
            ' Two slots, indexes 0 and 1. Callers read the body from 0 and the subject from 1.
            Dim Data(1) As String

            If Not lqEmailTemplate Is Nothing Then
                Subject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                Message = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                ' A missing template does not raise an error. The caller gets a two-element array
                ' whose entries are both Nothing, so it must check the entries before use.
                Return Data
            End If
            Subject = Subject.Replace("$ChecklistName$", ChecklistName)
            Subject = Subject.Replace("$WBS$", WBS)
            Subject = Subject.Replace("$ProjectCode$", ProjectCode)
            Subject = Subject.Replace("$ActivityName$", ActivityName)
            Subject = Subject.Replace("$StartDate$", StartDate)
            Subject = Subject.Replace("$JobSite$", EntityName)
            Dim lstParameters As New List(Of KeyValuePair(Of String, String))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ProjectCode$", ProjectCode))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ActivityName$", ActivityName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ChecklistName$", ChecklistName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$StartDate$", StartDate))
            lstParameters.Add(New KeyValuePair(Of String, String)("$WBS$", WBS))
            lstParameters.Add(New KeyValuePair(Of String, String)("$JobSite$", EntityName))
            Dim body As String = ReplaceTextValue(lstParameters, Message).ToString()
            Data(0) = body
            Data(1) = Subject
            Return Data
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Sends the full escalation mail. The project's stored report is linked through $PDFUrl$ and
    ''' attached as a file. Url fills $UrlLink$, EntityName fills $JobSite$, and InspectionDetails
    ''' fills $InspectionDetails$ in the body only.
    ''' </summary>
    Public Function SendEscalationMail(ByVal MailTo As String, ByVal MailCC As String, ByVal clientId As Integer, ByVal ProjectId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ActivityName As String, ByVal InspectionDetails As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String, ByVal EntityName As String, ByVal Url As String, ByVal EmailTemplateId As Int64) As Long
        Try
            Dim lObjDc As New BrareVio

            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim MailFrom
            Dim MailTo_ As String = MailTo
            Dim MailCC_ As String = MailCC
            Dim clientBusiness As New BLClients
            Dim AttachmentFiles() As String = New String(0) {}
            Dim objsans As New SANS
            Dim PDFUrl As String = ""
            Dim obj As New BLReportGeneration
            Dim EmailBody As String
            Dim EmailSubject As String
            MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            Dim SiteURL As String = ConfigurationManager.AppSettings("SiteURL")
            ' No OrderBy is applied, so when a project has several PI_ReportGenerations rows, the
            ' database decides which ReportFile comes first. With no row, FirstOrDefault passes
            ' Nothing to GetFileURL.
            PDFUrl = obj.GetFileURL(lObjDc.PI_ReportGenerations.Where(Function(report) report.ProjectId_DormeVelProjectBasics = ProjectId).Select(Function(report) (report.ReportFile)).FirstOrDefault())

            'Get Mail Template As Per Cultures and Client Then Replace Mail Details with Parameters
            Dim lqEmailTemplate As PI_EmailTemplate = GetEmailTemplateEscalation(cultureSetting, _SendInsEscalation, ChecklistId, clientId, ProductID, "EML", EmailTemplateId)
            Dim EmailData(1) As String


            If Not lqEmailTemplate Is Nothing Then
                EmailSubject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If
            ' The subject gets six tokens. $UrlLink$, $PDFUrl$ and $InspectionDetails$ are filled
            ' only in the body list below.
            EmailSubject = EmailSubject.Replace("$ChecklistName$", ChecklistName)
            EmailSubject = EmailSubject.Replace("$WBS$", WBS)
            EmailSubject = EmailSubject.Replace("$ProjectCode$", ProjectCode)
            EmailSubject = EmailSubject.Replace("$ActivityName$", ActivityName)
            EmailSubject = EmailSubject.Replace("$StartDate$", StartDate)
            EmailSubject = EmailSubject.Replace("$JobSite$", EntityName)
            Dim lstParameters As New List(Of KeyValuePair(Of String, String))()

            lstParameters.Add(New KeyValuePair(Of String, String)("$ProjectCode$", ProjectCode))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ActivityName$", ActivityName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ChecklistName$", ChecklistName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$StartDate$", StartDate))
            lstParameters.Add(New KeyValuePair(Of String, String)("$WBS$", WBS))
            lstParameters.Add(New KeyValuePair(Of String, String)("$UrlLink$", Url))
            lstParameters.Add(New KeyValuePair(Of String, String)("$PDFUrl$", PDFUrl))
            lstParameters.Add(New KeyValuePair(Of String, String)("$JobSite$", EntityName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$InspectionDetails$", InspectionDetails))

            Dim body As String = ReplaceTextValue(lstParameters, EmailBody).ToString()
            EmailData(0) = body
            EmailData(1) = EmailSubject
            ' The attachment path comes from the same PDFUrl placed in the body, so the link and
            ' the attached file point at the same report.
            AttachmentFiles(0) = obj.GetFilePath(PDFUrl)
            Return objsans.SendMailWithLog(MailFrom, MailTo_, MailCC_, "", EmailSubject, body, 0, AttachmentFiles)
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Sends a caller-supplied template with a single attachment and its display name. The sender
    ''' is the client's own EmailId when clientId is positive; otherwise it is the configured
    ''' MAIL_FROM.
    ''' </summary>
    Public Function SendSummarizedEscalationmail(ByVal clientId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ByVal lqEmailTemplate As PI_EmailTemplate, ByVal attachmentFile As String, ByVal attachmentFileName As String) As Long
        Try
            Dim lObjDc As New BrareVio
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim Subject As String, Message As String
            Dim MailFrom
            Dim MailTo As String = EmailTo
            Dim MailCC As String = EmailCC
            Dim AttachmentFiles() As String = New String(0) {}
            Dim AttachmentFileNames() As String = New String(0) {}
            Dim objsans As New SANS

            Dim SiteURL As String = ConfigurationManager.AppSettings("SiteURL")
            ' A clientId of 0 or below uses the configured sender. For a positive id with no
            ' matching client row, FirstOrDefault yields Nothing as MailFrom.
            If clientId > 0 Then
                lObjDc.DormeVelClientBasics.Where(Function(Client) Client.ClientID = clientId).Select(Function(Client) Client.ClientCode.Trim()).FirstOrDefault()
                MailFrom = lObjDc.DormeVelClientBasics.Where(Function(Client) Client.ClientID = clientId).Select(Function(Client) Client.EmailId).FirstOrDefault()
            Else
                MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            If Not lqEmailTemplate Is Nothing Then
                Subject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                Message = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")

            End If
            ' The parameter list is left empty, so no caller values are substituted into the body
            ' or subject in this method.
            Dim lstParameters As New List(Of KeyValuePair(Of String, String))()
            Dim body As String = ReplaceTextValue(lstParameters, Message)
            Subject = ReplaceTextValue(lstParameters, Subject)
            AttachmentFiles(0) = attachmentFile
            AttachmentFileNames(0) = attachmentFileName
            ' The three skipped optional arguments put AttachmentFileNames in the twelfth
            ' position, pairing name 0 with file 0.
            Return objsans.SendMailWithLog(MailFrom, MailTo, MailCC, "", Subject, body.ToString(), 0, AttachmentFiles, , , , AttachmentFileNames)

        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sends a non-conformance or task notification built from a caller-supplied template. Its
    ''' sender is chosen the same way as in SendSummarizedEscalationmail. Only ProjectCode,
    ''' TaskName, NCNumber, DueDate, UserName, NCdetail and CreatedDate reach the text.
    ''' </summary>
    Public Function SendEscalationNotificationMail(ByVal clientId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ByVal ProjectCode As String, ByVal ProjectStatus As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal lqEmailTemplate As PI_EmailTemplate, ByVal UserName As String, ByVal DueDate As String, ByVal TaskName As String, ByVal isEscalation As Boolean, ByVal AllocatorUserName As String, ByVal CreatedDate As String, ByVal NCdetail As String, ByVal NCNumber As Int64) As Long
        Try
            Dim lObjDc As New BrareVio
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim ClientBusiness As New BLClients
            Dim Subject As String, Message As String
            Dim MailFrom
            Dim MailTo As String = EmailTo
            Dim MailCC As String = EmailCC
            Dim objsans As New SANS
            Dim SiteURL As String = ConfigurationManager.AppSettings("SiteURL")
            If clientId > 0 Then
                lObjDc.DormeVelClientBasics.Where(Function(Client) Client.ClientID = clientId).Select(Function(Client) Client.ClientCode.Trim()).FirstOrDefault()
                MailFrom = lObjDc.DormeVelClientBasics.Where(Function(Client) Client.ClientID = clientId).Select(Function(Client) Client.EmailId).FirstOrDefault()
            Else
                MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            If Not lqEmailTemplate Is Nothing Then
                Subject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                Message = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")

            End If
            ' TaskName fills both $Description$ and $TaskName$ in the subject. In the body only
            ' $Description$ gets it, because the list below has no $TaskName$ pair.
            Subject = Subject.Replace("$ProjectCode$", ProjectCode)
            Subject = Subject.Replace("$Description$", TaskName)
            ' NCNumber is an Int64 turned to text with ToString; for example, 42 becomes "42".
            Subject = Subject.Replace("$NCNumber$", NCNumber.ToString())
            ' DueDate and UserName are already strings. If either is Nothing, ToString throws a
            ' NullReferenceException, which the general catch turns into a return of 0.
            Subject = Subject.Replace("$DueDate$", DueDate.ToString())
            Subject = Subject.Replace("$UserName$", UserName.ToString())
            Subject = Subject.Replace("$TaskName$", TaskName.ToString())

            Dim lstParameters As New List(Of KeyValuePair(Of String, String))()

            lstParameters.Add(New KeyValuePair(Of String, String)("$NCNumber$", NCNumber.ToString()))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ProjectCode$", ProjectCode))
            lstParameters.Add(New KeyValuePair(Of String, String)("$DueDate$", DueDate))
            lstParameters.Add(New KeyValuePair(Of String, String)("$Description$", TaskName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$UserName$", UserName))
            ' NCdetail fills $TaskDetails$, not a token named after the parameter.
            lstParameters.Add(New KeyValuePair(Of String, String)("$TaskDetails$", NCdetail))
            lstParameters.Add(New KeyValuePair(Of String, String)("$CreatedDate$", CreatedDate))

            Dim body As String = ReplaceTextValue(lstParameters, Message)
            ' The subject gets a second pass through the same pairs. This also fills $TaskDetails$
            ' and $CreatedDate$ if the subject template uses them, although the direct replaces
            ' above do not cover them.
            Subject = ReplaceTextValue(lstParameters, Subject)
            Return objsans.SendMailWithLog(MailFrom, MailTo, MailCC, "", Subject, body.ToString(), 0)

        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds push text for a BPM creation event from the _SendMailForBPMCreation template through
    ''' GetMailTemplate, without sending it. It returns body then subject, or an array of two
    ''' Nothing entries when no template exists.
    ''' </summary>
    Public Function SendBPMCreationNotification(ByVal clientId As Integer, ByVal ProjectCode As String, ByVal ChecklistId As Integer, ByVal ProductID As Integer, ByVal ActivityName As String, ByVal ChecklistName As String, ByVal StartDate As String, ByVal WBS As String) As String()
        Try
            Dim lObjDc As New BrareVio
            Dim Subject As String, Message As String
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")

            Dim ClientBusiness As New BLClients
            Dim objsans As New SANS
            Dim SiteURL As String = ConfigurationManager.AppSettings("SiteURL")

            'Get Mail Template As Per Cultures and Client Then Replace Mail Details with Parameters
            Dim lqEmailTemplate As PI_EmailTemplate = GetMailTemplate(cultureSetting, _SendMailForBPMCreation, ChecklistId, clientId, ProductID, "PSH")
            Dim Data(1) As String

            If Not lqEmailTemplate Is Nothing Then
                Subject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                Message = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Return Data
            End If
            Subject = Subject.Replace("$ChecklistName$", ChecklistName)
            Subject = Subject.Replace("$WBS$", WBS)
            ' In the subject, ProjectCode fills $InspectionCode$. In the body, the same value
            ' fills $ProjectCode$. A subject written with $ProjectCode$ keeps the literal token.
            Subject = Subject.Replace("$InspectionCode$", ProjectCode)
            Subject = Subject.Replace("$ActivityName$", ActivityName)
            Subject = Subject.Replace("$StartDate$", StartDate)
            Dim lstParameters As New List(Of KeyValuePair(Of String, String))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ProjectCode$", ProjectCode))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ActivityName$", ActivityName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$ChecklistName$", ChecklistName))
            lstParameters.Add(New KeyValuePair(Of String, String)("$StartDate$", StartDate))
            lstParameters.Add(New KeyValuePair(Of String, String)("$WBS$", WBS))

            Dim body As String = ReplaceTextValue(lstParameters, Message).ToString()
            Data(0) = body
            Data(1) = Subject
            ' No $JobSite$ pair is added, unlike SendEscalationNotification, so that token stays
            ' literal in both subject and body.
            Return Data
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
