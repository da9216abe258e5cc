' Builds notification texts for task escalations, inspections, document escalations, complaints
' and task workflows by filling $Name$-style placeholders in a PI_EmailTemplate with values from
' the call. Most of the mail methods pick a sender: the client's EmailId when clientId is
' positive, otherwise the MAIL_FROM app setting. They then fill the body and subject and hand both
' to SANS.SendMailWithLog, returning whatever it returns. The array-returning methods send
' nothing; they give back the filled body and subject, or two Nothing slots when no template is
' available. Templates either come from the caller or are fetched by GetMailTemplate, keyed by one
' of the class's Object fields, and null values are substituted as empty strings.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Linq
Imports BralaVex
Imports System.Web
Imports PI.WordReport
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.Utilities
Imports PI.Connector
Imports PI.Logging
Imports SHLOK.Notifications
Imports SHLOK.Utilities
Imports SHLOK.Web.Libraries
Imports System.ServiceModel.Web

Partial Public Class EmailBusiness
    Inherits BaseBusiness

    ''' <summary>
    ''' Template selector handed to GetMailTemplate by returnMailOnSuccess, together with the code
    ''' "EML" and zero checklist and product IDs.
    ''' </summary>
    Private _ThankyouOnSuccess As Object
    ''' <summary>
    ''' Template selector handed to GetMailTemplate by SendTaskWorkflowCreationNotification,
    ''' together with the code "PSH".
    ''' </summary>
    Private _SendTaskWorkflowCreation As Object
    ''' <summary>
    ''' Template selector handed to GetMailTemplate by SendTaskWorkflowStatusNotification, together
    ''' with the code "PSH".
    ''' </summary>
    Private _SendNotificationForTaskWorkflowStaus As Object

    ''' <summary>
    ''' Fills a caller-supplied template with project and task values and mails it. Returns
    ''' SendMailWithLog's result, or 0 after logging any exception that is not a
    ''' WebFaultException(Of ExceptionContainer). ProjectStatus, ChecklistId and ProductID are not
    ''' placed into any token here.
    ''' </summary>
    Public Function SendEscalationNotificationMail(ByVal clientId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ProjectCode As String, ProjectStatus As String, ChecklistId As Integer, ProductID As Integer, lqEmailTemplate As PI_EmailTemplate, ByVal UserName As String, ByVal DueDate As String, ByVal TaskName As String, ByVal isEscalation As Boolean, ByVal AllocatorUserName As String, ByVal CreatedDate As String) As Long
        Dim sendSuccess As Long = 0

        Try
            Dim linqContext As BrareVio = New BrareVio()
            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim MailSubject As String = Nothing
            Dim EmailBody As String = Nothing
            Dim MailFrom As Object
            Dim MailTo As String = EmailTo
            Dim MailCC As String = EmailCC
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            Dim strMessage As String
            ' A positive clientId takes the sender from that client's row; zero or a negative
            ' value falls back to the MAIL_FROM app setting.
            If clientId > 0 Then
                MailFrom = (From Client In linqContext.DormeVelClientBasics
                    Where Client.ClientID = clientId
                    Select Client.ClientCode.Trim).FirstOrDefault
                ' This second query leaves MailFrom holding the client's EmailId; when no row has
                ' that ClientID, FirstOrDefault gives Nothing, and Nothing is passed on as the
                ' sender.
                MailFrom = (From Client In linqContext.DormeVelClientBasics
                    Where Client.ClientID = clientId
                    Select Client.EmailId).FirstOrDefault
            Else
                MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            End If

            ' MAIL_SUBJECT and MAIL_MESSAGE are read through ToString, so a template with either
            ' field null fails here and ends in the general handler below.
            If lqEmailTemplate IsNot Nothing Then
                MailSubject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate",
                        "Please contact support team to configure email template for complaint"),
                    "SendComplaintMail")
            End If

            ' Each token pairs a literal placeholder with its value; a null value is sent as an
            ' empty string, so TaskName Nothing still yields a $TaskName$ entry with empty text.
            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            tokens.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$DueDate$", If(DueDate, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$TaskName$", If(TaskName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            ' The allocator and creation-date placeholders are only in the list for escalations;
            ' when isEscalation is False they are not passed to ReplaceTextValue at all.
            If isEscalation Then
                tokens.Add(New KeyValuePair(Of String, String)("$AllocatorUserName$", If(AllocatorUserName, String.Empty)))
                tokens.Add(New KeyValuePair(Of String, String)("$CreatedDate$", If(CreatedDate, String.Empty)))
            End If

            ' Subject and body go through the same ReplaceTextValue call with the same list,
            ' unlike the array-returning builders below, which fill the subject with
            ' String.Replace.
            Dim templateBody = Me.ReplaceTextValue(tokens, EmailBody)
            MailSubject = Me.ReplaceTextValue(tokens, MailSubject)
            strMessage = templateBody.ToString()
            sendSuccess = objSantz.SendMailWithLog(MailFrom, MailTo, MailCC, String.Empty, MailSubject, strMessage, 0, Nothing, "", 0, "", Nothing)
        Catch wex As WebFaultException(Of ExceptionContainer)
            ' Rethrown as is so that this fault type reaches the caller rather than becoming a
            ' logged 0.
            Throw wex
        Catch ex As Exception
            ' Any other failure is logged and reported as 0. The caller cannot tell a failed
            ' lookup from a failed send.
            Logger.ErrorLog(ex)
            sendSuccess = 0
        End Try

        Return sendSuccess
    End Function

    ''' <summary>
    ''' Fills a caller-supplied template with document values and mails it. Unlike the task and
    ''' inspection mail methods, any failure is rethrown instead of logged, so callers must handle
    ''' exceptions themselves.
    ''' </summary>
    Public Function SendDocumentEscalationMail(ByVal clientId As Integer, ByVal Name As String, ByVal Descrption As String, ByVal FileName As String, ByVal DueDate As String, ByVal UserName As String, ByVal EmailTo As String, ByVal EmailCC As String, lqEmailTemplate As PI_EmailTemplate) As Long
        Dim sendSuccess As Long = 0

        Try
            Dim linqContext As BrareVio = New BrareVio()
            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim MailSubject As String = Nothing
            Dim EmailBody As String = Nothing
            Dim MailFrom As Object
            Dim MailTo As String = EmailTo
            Dim MailCC As String = EmailCC
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            Dim strMessage As String
            ' Only the client's EmailId is looked up here; with no matching row the sender is
            ' Nothing.
            If clientId > 0 Then
                MailFrom = (From Client In linqContext.DormeVelClientBasics
                    Where Client.ClientID = clientId
                    Select Client.EmailId).FirstOrDefault
            Else
                MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            End If

            If lqEmailTemplate IsNot Nothing Then
                MailSubject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate",
                        "Please contact support team to configure email template for complaint"),
                    "SendComplaintMail")
            End If
            ' The subject is filled by String.Replace, which is case-sensitive and replaces every
            ' occurrence; for example "$DocumentName$ due $DueDate$" with Name "Plan A" and
            ' DueDate Nothing becomes "Plan A due ".
            MailSubject = MailSubject.Replace("$DueDate$", If(DueDate, String.Empty))
            MailSubject = MailSubject.Replace("$DocumentName$", If(Name, String.Empty))
            MailSubject = MailSubject.Replace("$DocumentDetails$", If(Descrption, String.Empty))
            MailSubject = MailSubject.Replace("$FileName$", If(FileName, String.Empty))
            MailSubject = MailSubject.Replace("$UserName$", If(UserName, String.Empty))

            ' The body gets the same five values through ReplaceTextValue; keep this list and the
            ' subject replacements above in step when adding a placeholder.
            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            tokens.Add(New KeyValuePair(Of String, String)("$DueDate$", If(DueDate, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$DocumentName$", If(Name, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$DocumentDetails$", If(Descrption, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$FileName$", If(FileName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            strMessage = Me.ReplaceTextValue(tokens, EmailBody)
            sendSuccess = objSantz.SendMailWithLog(MailFrom, MailTo, MailCC, String.Empty, MailSubject, strMessage, 0, Nothing, "", 0, "", Nothing)
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            ' Any other exception also propagates, so this method never returns 0 because of a
            ' caught failure.
            Throw ex
        End Try

        Return sendSuccess
    End Function

    ''' <summary>
    ''' Builds, but does not send, an inspection notification, returning a two-element array with
    ''' the filled body at index 0 and the filled subject at index 1. When the template is Nothing
    ''' both slots stay Nothing, so callers must check before use. clientId, ChecklistId, ProductID
    ''' and isEscalation do not change the output.
    ''' </summary>
    Public Function SendInspectionPushNotification(ByVal clientId As Integer, ProjectCode As String, ChecklistId As Integer, ProductID As Integer, ByVal DueDate As String, ByVal InspectionName As String, ByVal StatusType As String, lqEmailTemplate As PI_EmailTemplate, ByVal isEscalation As Boolean, ByVal UserName As String, ByVal CreatedDate As String) As String()
        Try
            Dim linqContext As BrareVio = New BrareVio()
            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim MailSubject As String = Nothing
            Dim EmailBody As String = Nothing
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            Dim strMessage As String
            ' Declared with upper bound 1, so it holds exactly two strings, both Nothing until
            ' filled.
            Dim arrString(1) As String

            If lqEmailTemplate IsNot Nothing Then
                MailSubject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                ' A missing template is not an error here: the unfilled array is returned instead
                ' of throwing.
                Return arrString
            End If
            ' $InspectionCode$ is filled from ProjectCode and $Status$ from StatusType; $UserName$
            ' and $CreatedDate$ are filled regardless of isEscalation.
            MailSubject = MailSubject.Replace("$InspectionCode$", If(ProjectCode, String.Empty))
            MailSubject = MailSubject.Replace("$DueDate$", If(DueDate, String.Empty))
            MailSubject = MailSubject.Replace("$InspectionName$", If(InspectionName, String.Empty))
            MailSubject = MailSubject.Replace("$Status$", If(StatusType, String.Empty))
            MailSubject = MailSubject.Replace("$UserName$", If(UserName, String.Empty))
            MailSubject = MailSubject.Replace("$CreatedDate$", If(CreatedDate, String.Empty))

            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            tokens.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$DueDate$", If(DueDate, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$InspectionName$", If(InspectionName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$Status$", If(StatusType, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$CreatedDate$", If(CreatedDate, String.Empty)))

            ' The body uses ReplaceTextValue with the same six values that were applied to the
            ' subject.
            strMessage = Me.ReplaceTextValue(tokens, EmailBody)
            arrString(0) = strMessage
            arrString(1) = MailSubject
            Return arrString
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Mails an inspection notification from a caller-supplied template, following the same sender,
    ''' token and error rules as SendEscalationNotificationMail but with inspection placeholders.
    ''' Returns SendMailWithLog's result, or 0 after a logged failure.
    ''' </summary>
    Public Function SendInspectionMailNotification(ByVal clientId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ProjectCode As String, ProjectStatus As String, ChecklistId As Integer, ProductID As Integer, lqEmailTemplate As PI_EmailTemplate, ByVal UserName As String, ByVal DueDate As String, ByVal InspectionName As String, ByVal isEscalation As Boolean, ByVal AllocatorUserName As String, ByVal CreatedDate As String) As Long
        Dim sendSuccess As Long = 0

        Try
            Dim linqContext As BrareVio = New BrareVio()
            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim MailSubject As String = Nothing
            Dim EmailBody As String = Nothing
            Dim MailFrom As Object
            Dim MailTo As String = EmailTo
            Dim MailCC As String = EmailCC
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            Dim strMessage As String
            If clientId > 0 Then
                MailFrom = (From Client In linqContext.DormeVelClientBasics
                    Where Client.ClientID = clientId
                    Select Client.ClientCode.Trim).FirstOrDefault
                ' MailFrom ends as the client's EmailId, or Nothing if no client row matches.
                MailFrom = (From Client In linqContext.DormeVelClientBasics
                    Where Client.ClientID = clientId
                    Select Client.EmailId).FirstOrDefault
            Else
                MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")
            End If

            If lqEmailTemplate IsNot Nothing Then
                MailSubject = lqEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = lqEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate",
                        "Please contact support team to configure email template for complaint"),
                    "SendComplaintMail")
            End If

            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            ' $InspectionCode$ takes ProjectCode and $Status$ takes ProjectStatus, so callers pass
            ' inspection values through the project-named parameters.
            tokens.Add(New KeyValuePair(Of String, String)("$InspectionCode$", If(ProjectCode, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$DueDate$", If(DueDate, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$InspectionName$", If(InspectionName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$Status$", If(ProjectStatus, String.Empty)))
            ' As in the task escalation mail, these two placeholders are only added for
            ' escalations.
            If isEscalation Then
                tokens.Add(New KeyValuePair(Of String, String)("$AllocatorUserName$", If(AllocatorUserName, String.Empty)))
                tokens.Add(New KeyValuePair(Of String, String)("$CreatedDate$", If(CreatedDate, String.Empty)))
            End If
            Dim templateBody = Me.ReplaceTextValue(tokens, EmailBody)
            MailSubject = Me.ReplaceTextValue(tokens, MailSubject)
            strMessage = templateBody.ToString()
            sendSuccess = objSantz.SendMailWithLog(MailFrom, MailTo, MailCC, String.Empty,
                        MailSubject, strMessage, 0, Nothing, "", 0, "", Nothing)
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            ' Exceptions other than the fault type are logged and turned into a 0 result, matching
            ' SendEscalationNotificationMail.
            Logger.ErrorLog(ex)
            sendSuccess = 0
        End Try

        Return sendSuccess
    End Function

    ''' <summary>
    ''' Mails a complaint confirmation to strReceiverId using the template selected by
    ''' _ThankyouOnSuccess, with no CC. The sender is always the MAIL_FROM app setting whatever
    ''' clientId is; clientId only feeds the template lookup.
    ''' </summary>
    Public Function returnMailOnSuccess(ByVal clientId As Integer, ByVal ComplaintId As Long, ByVal ComplaintName As String, ByVal strReceiverId As String, ByVal Description As String) As Long
        Dim result As Long
        Try
            Dim MailFrom As Object
            Dim MailTo As String = strReceiverId
            Dim MailCC As String = String.Empty
            Dim MailSubject As String
            Dim EmailBody As String
            Dim strMessage As String


            Dim objpiEmailTemplate As PI_EmailTemplate

            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")

            ' Checklist and product IDs are passed as 0 and the code as "EML"; how those values
            ' narrow the choice is decided inside GetMailTemplate.
            objpiEmailTemplate = GetMailTemplate(CultureType, _ThankyouOnSuccess, 0, clientId, 0, "EML")
            MailFrom = ConfigurationManager.AppSettings("MAIL_FROM")

            If Not objpiEmailTemplate Is Nothing Then
                ' Only the body is filled below; the subject is sent exactly as stored in the
                ' template.
                MailSubject = objpiEmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = objpiEmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If
            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()

            tokens.Add(New KeyValuePair(Of String, String)("$Name$", If(ComplaintName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$Description$", If(Description, String.Empty)))
            ' ComplaintId is a Long, so ToString always yields text and the empty-string fallback
            ' is never taken; for example 1042 becomes "1042".
            tokens.Add(New KeyValuePair(Of String, String)("$ComplaintID$", If(ComplaintId.ToString, String.Empty)))

            strMessage = Me.ReplaceTextValue(tokens, EmailBody)
            result = objSantz.SendMailWithLog(MailFrom, MailTo, MailCC, String.Empty, MailSubject, strMessage, 0, Nothing, "", 0, "", Nothing)
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            ' Logged and reported as 0, the same contract as the task escalation mail.
            Logger.ErrorLog(ex)
            result = 0
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds, but does not send, a task-workflow creation notification from the template
    ''' GetMailTemplate selects by checklist, client and product. Returns the body at index 0 and
    ''' the subject at index 1, or two Nothing slots when no template is found; other exceptions
    ''' propagate.
    ''' </summary>
    Public Function SendTaskWorkflowCreationNotification(ByVal clientId As Integer, ProjectCode As String, ChecklistId As Integer, ProductID As Integer, ChecklistName As String, ByVal UserName As String, ByVal TaskName As String, ByVal DueDate As String, ByVal WBS As String, ByVal Initiator As String, ByVal Responsible As String) As String()
        Try
            Dim linqContext As BrareVio = New BrareVio()
            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim MailSubject As String = Nothing
            Dim EmailBody As String = Nothing
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            Dim strMessage As String
            Dim arrString(1) As String
            Dim objPI_EmailTemplate As PI_EmailTemplate

            ' The template is looked up here rather than passed in, keyed by
            ' _SendTaskWorkflowCreation and the code "PSH".
            objPI_EmailTemplate = GetMailTemplate(CultureType, _SendTaskWorkflowCreation, ChecklistId, clientId, ProductID, "PSH")


            If objPI_EmailTemplate IsNot Nothing Then
                MailSubject = objPI_EmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = objPI_EmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Return arrString
            End If
            ' Seven placeholders are filled in the subject by String.Replace, and the same seven
            ' go into the body token list below, so a new placeholder must be added in both
            ' places.
            MailSubject = MailSubject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            MailSubject = MailSubject.Replace("$WBS$", If(WBS, String.Empty))
            MailSubject = MailSubject.Replace("$UserName$", If(UserName, String.Empty))
            MailSubject = MailSubject.Replace("$DueDate$", If(DueDate, String.Empty))
            MailSubject = MailSubject.Replace("$TaskName$", If(TaskName, String.Empty))
            MailSubject = MailSubject.Replace("$Initiator$", If(Initiator, String.Empty))
            MailSubject = MailSubject.Replace("$Responsible$", If(Responsible, String.Empty))

            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            tokens.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$DueDate$", If(DueDate, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$TaskName$", If(TaskName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$Initiator$", If(Initiator, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$Responsible$", If(Responsible, String.Empty)))
            ' Body substitution goes through ReplaceTextValue, while the subject above was filled
            ' directly.
            strMessage = Me.ReplaceTextValue(tokens, EmailBody)
            arrString(0) = strMessage
            arrString(1) = MailSubject
            Return arrString
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds, but does not send, a task-workflow status notification; it has the same array
    ''' contract and lookup pattern as the creation builder, keyed by
    ''' _SendNotificationForTaskWorkflowStaus.
    ''' </summary>
    Public Function SendTaskWorkflowStatusNotification(ByVal clientId As Integer, ProjectCode As String, ChecklistId As Integer, ProductID As Integer, ByVal TaskName As String, ByVal CompletedDate As String, ByVal WBS As String, ByVal Status As String) As String()
        Try
            Dim linqContext As BrareVio = New BrareVio()
            Dim CultureType As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim objBLClient As New BLClients
            Dim MailSubject As String = Nothing
            Dim EmailBody As String = Nothing
            Dim objSantz As New SANS()
            Dim strSiteUrl As String = ConfigurationManager.AppSettings("SiteURL")
            Dim strMessage As String
            Dim arrString(1) As String
            Dim objPI_EmailTemplate As PI_EmailTemplate

            objPI_EmailTemplate = GetMailTemplate(CultureType, _SendNotificationForTaskWorkflowStaus, ChecklistId, clientId, ProductID, "PSH")


            If objPI_EmailTemplate IsNot Nothing Then
                MailSubject = objPI_EmailTemplate.MAIL_SUBJECT.ToString()
                EmailBody = objPI_EmailTemplate.MAIL_MESSAGE.ToString()
            Else
                Return arrString
            End If
            ' Only these five placeholders are replaced; any other placeholder in the stored
            ' subject, such as $DueDate$, stays as literal text.
            MailSubject = MailSubject.Replace("$ProjectCode$", If(ProjectCode, String.Empty))
            MailSubject = MailSubject.Replace("$WBS$", If(WBS, String.Empty))
            MailSubject = MailSubject.Replace("$CompletedDate$", If(CompletedDate, String.Empty))
            MailSubject = MailSubject.Replace("$TaskName$", If(TaskName, String.Empty))
            MailSubject = MailSubject.Replace("$Status$", If(Status, String.Empty))

            Dim tokens As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))()
            tokens.Add(New KeyValuePair(Of String, String)("$ProjectCode$", If(ProjectCode, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$WBS$", If(WBS, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$CompletedDate$", If(CompletedDate, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$TaskName$", If(TaskName, String.Empty)))
            tokens.Add(New KeyValuePair(Of String, String)("$Status$", If(Status, String.Empty)))
            ' The body gets the same five values through ReplaceTextValue.
            strMessage = Me.ReplaceTextValue(tokens, EmailBody)
            arrString(0) = strMessage
            arrString(1) = MailSubject
            Return arrString
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            ' Exceptions other than the fault type also propagate; nothing is logged here.
            Throw ex
        End Try
    End Function
End Class
