#Region "Imports"

Imports System.Configuration
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Web
Imports BralaVex
Imports PI.Utilities
Imports System.Data.SqlClient
Imports System.Math
Imports PI.Connector
Imports PI.TranslationLayer
Imports PI.Utilities.TextReplace.TextReplace
Imports WELMERIA.Notifications
Imports WELMERIA.Notifications.SANS.SANS
Imports WELMERIA.Web.Library.PagingInfo
Imports WELMERIA.Web.Library.PagingInfo.PagingOutput

#End Region


Partial Public Class EmailBusiness
    Inherits BaseBusiness

#Region " General email functions "

    ' ReSharper disable InconsistentNaming
    Private _passwordEmailTemplateCode, _VerificationEmailTemplateCode, _VerificationSuccessEmailTemplateCode, _externalUsePasswordEmailTemplateCode, _dataBackupEmailTemplateCode As Object

    ' ReSharper restore InconsistentNaming

    '''-----------------------------------------------------------------------
    ''' <summary>
    ''' Send a mail to user with his new password
    ''' </summary>
    '''-----------------------------------------------------------------------------------
    Public Function SendUserPassword(ByVal NewPassword As String, ByVal pStrUserName As String, ByVal sLoginId As String, ByVal pStrEmailId As String, Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0) As Boolean
        ' Builds the password mail from the stored template or the built-in fallback, fills its
        ' placeholders and sends it. Any exception is logged and turns into False, including one
        ' from a template whose subject or message is Nothing.
        Try

            Using db As New BrareVio()
                Dim objEmailBusiness As New EmailBusiness()

                Dim emailTemplateBusiness As New BLEmailTemplate()
                Dim subject As String, messageBody As String
                Dim templateData As PI_EmailTemplate
                Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
                Dim siteURL = objEmailBusiness.CONFIG_SITE_PATH
                Dim fromEMail As Object
                Dim objClientBusiness As New BLClients
                Dim objMail = New SANS

                Dim clientName As String = String.Empty
                ' With the default languageId of 0, the $LanguageId$ placeholder becomes "0", not
                ' an empty string.
                Dim languageVersion As String = languageId.ToString()
                ' The client from GetClientID decides the template lookup and the sender. The
                ' Client_Id argument only feeds $ClientCode$, so the two can refer to different
                ' clients.
                Dim mailClientID As Integer? = New BLClients().GetClientID()
                ' GetMailTemplate can return Nothing, which the fallback branch below handles.
                templateData = GetMailTemplate(cultureSetting, _passwordEmailTemplateCode, 0, mailClientID, 0, "EML")
                ' A Nothing client id makes this comparison Nothing, which If treats as False. So
                ' both Nothing and 0 fall back to the MAIL_FROM setting.
                If mailClientID > 0 Then
                    ' The sender is the matching client's e-mail. With no matching client,
                    ' FirstOrDefault gives Nothing and $FromEmailAddress$ becomes empty.
                    fromEMail = (From c In objClientBusiness.GetAllClients() Where c.dbClientId = mailClientID Select c.dbEmailId).FirstOrDefault
                Else
                    fromEMail = ConfigurationManager.AppSettings("MAIL_FROM")
                End If
                ' Subject and body are taken together, either both from the template or both from
                ' the fallback. Either way a subject is set before sending.
                If templateData IsNot Nothing Then
                    subject = templateData.MAIL_SUBJECT.ToString()
                    messageBody = templateData.MAIL_MESSAGE.ToString()
                Else
                    'MailTemplate is nothing, Hardcoding mail content
                    messageBody = PasswordDefaultTemplate
                    subject = "Password"
                End If
                ' $ClientCode$ stays empty unless a positive Client_Id matches a client row.
                If Client_Id > 0 Then
                    clientName = (From a In db.DormeVelClientBasics
                                  Where a.ClientID = Client_Id
                                  Select a.ClientCode).FirstOrDefault()
                End If

                ' Each pair maps a $Token$ of the body to its value. If(x, String.Empty) turns a
                ' Nothing argument into an empty replacement. In this method $UserName$ receives
                ' the login id and $EmployeeName$ the person's name.
                Dim values As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
                values.Add(New KeyValuePair(Of String, String)("$EmployeeName$", If(pStrUserName, String.Empty)))
                values.Add(New KeyValuePair(Of String, String)("$UserName$", If(sLoginId, String.Empty)))
                values.Add(New KeyValuePair(Of String, String)("$Password$", If(NewPassword, String.Empty)))
                values.Add(New KeyValuePair(Of String, String)("$FromEmailAddress$", If(fromEMail, String.Empty)))
                ' If supplies an empty string before Trim, so a missing client code cannot throw
                ' here.
                values.Add(New KeyValuePair(Of String, String)("$ClientCode$", If(clientName, String.Empty).Trim()))
                values.Add(New KeyValuePair(Of String, String)("$LanguageId$", If(languageVersion, String.Empty)))
                ' Only the body goes through the replacement; the subject is passed on unchanged.
                messageBody = ReplaceTextValue(values, messageBody).ToString

                ' The two empty strings fill the third and fourth arguments. The Boolean from
                ' SendMailSANS is passed straight back.
                If (objMail.SendMailSANS(fromEMail, pStrEmailId, "", "", subject, messageBody)) Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            ' Errors are logged before returning False, so a failed send and an exception look the
            ' same to the caller.
            Logger.ErrorLog(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Send Email Verification Link
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function SendEmailVerification(ByVal VerificationLink As String, ByVal pStrFullName As String, ByVal pStrEmailId As String, ByVal pstrPassword As String) As Boolean
        ' Follows the same steps as SendUserPassword, using the verification template code and its
        ' own set of placeholders. Unlike that method, an exception here returns False without
        ' being logged.
        Try

                Dim db As New BrareVio()
                Dim objEmailBusiness As New EmailBusiness()

                Dim emailTemplateBusiness As New BLEmailTemplate()
                Dim subject As String, messageBody As String
                Dim templateData As PI_EmailTemplate
                Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
                Dim siteURL = objEmailBusiness.CONFIG_SITE_PATH
                Dim fromEMail As Object
                Dim objClientBusiness As New BLClients
                Dim objMail = New SANS

                Dim clientName As String = String.Empty
                ' The template and sender follow the client from GetClientID. A Nothing or 0 id
                ' uses the MAIL_FROM setting.
                Dim mailClientID As Integer? = New BLClients().GetClientID()
                templateData = GetMailTemplate(cultureSetting, _VerificationEmailTemplateCode, 0, mailClientID, 0, "EML")
                If mailClientID > 0 Then
                    fromEMail = (From c In objClientBusiness.GetAllClients() Where c.dbClientId = mailClientID Select c.dbEmailId).FirstOrDefault
                Else
                    fromEMail = ConfigurationManager.AppSettings("MAIL_FROM")
                End If
                If templateData IsNot Nothing Then
                    subject = templateData.MAIL_SUBJECT.ToString()
                    messageBody = templateData.MAIL_MESSAGE.ToString()
                Else
                    'MailTemplate is nothing, Hardcoding mail content
                    messageBody = PasswordDefaultTemplate
                    subject = "Verification Mail"
                End If


                ' Here $UserName$ is the recipient's e-mail address, and $VerificationLink$
                ' carries the link exactly as the caller built it.
                Dim values As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
                values.Add(New KeyValuePair(Of String, String)("$FullName$", If(pStrFullName, String.Empty)))
                values.Add(New KeyValuePair(Of String, String)("$VerificationLink$", If(VerificationLink, String.Empty)))
                values.Add(New KeyValuePair(Of String, String)("$UserName$", If(pStrEmailId, String.Empty)))
                values.Add(New KeyValuePair(Of String, String)("$Password$", If(pstrPassword, String.Empty)))
                messageBody = ReplaceTextValue(values, messageBody).ToString
            ' The mail goes to the same address that fills $UserName$.
            If (objMail.SendMailSANS(fromEMail, pStrEmailId, "", "", subject, messageBody)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Send Email Verification SuccessFull
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function SendEmailVerificationSuccess(ByVal pStrFullName As String, ByVal pStrEmailId As String, ByVal pstrPassword As String) As Boolean
        ' Follows the same steps as SendEmailVerification, using the success template code and no
        ' link placeholder. Exceptions return False without logging.
        Try

            Dim db As New BrareVio()
            Dim objEmailBusiness As New EmailBusiness()

            Dim emailTemplateBusiness As New BLEmailTemplate()
            Dim subject As String, messageBody As String
            Dim templateData As PI_EmailTemplate
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim siteURL = objEmailBusiness.CONFIG_SITE_PATH
            Dim fromEMail As Object
            Dim objClientBusiness As New BLClients
            Dim objMail = New SANS

            Dim clientName As String = String.Empty
            Dim mailClientID As Integer? = New BLClients().GetClientID()
            templateData = GetMailTemplate(cultureSetting, _VerificationSuccessEmailTemplateCode, 0, mailClientID, 0, "EML")
            If mailClientID > 0 Then
                fromEMail = (From c In objClientBusiness.GetAllClients() Where c.dbClientId = mailClientID Select c.dbEmailId).FirstOrDefault
            Else
                fromEMail = ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            If templateData IsNot Nothing Then
                subject = templateData.MAIL_SUBJECT.ToString()
                messageBody = templateData.MAIL_MESSAGE.ToString()
            Else
                'MailTemplate is nothing, Hardcoding mail content
                messageBody = PasswordDefaultTemplate
                subject = "Verification Success"
            End If


            ' $FullName$, $UserName$ (the e-mail address) and $Password$ are the only tokens
            ' filled.
            Dim values As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
            values.Add(New KeyValuePair(Of String, String)("$FullName$", If(pStrFullName, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$UserName$", If(pStrEmailId, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$Password$", If(pstrPassword, String.Empty)))
            messageBody = ReplaceTextValue(values, messageBody).ToString
            If (objMail.SendMailSANS(fromEMail, pStrEmailId, "", "", subject, messageBody)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the Long from SendMailWithLog rather than a Boolean. The report builders in
    ''' EmailDataSource treat a value at or below 0 from that call as a failed send, and an
    ''' exception here returns 0 as well.
    ''' </summary>
    Public Function SendDataBackupZipFilePassword(ByVal productId As Integer, ByVal toEmailId As String, ByVal backupFileName As String, ByVal password As String) As Long
        Try

            Dim db As New BrareVio()
            Dim objEmailBusiness As New EmailBusiness()

            Dim emailTemplateBusiness As New BLEmailTemplate()
            Dim subject As String, messageBody As String
            Dim templateData As PI_EmailTemplate
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim siteURL = objEmailBusiness.CONFIG_SITE_PATH
            Dim fromEMail As Object
            Dim objClientBusiness As New BLClients
            Dim objMail = New SANS

            Dim clientName As String = String.Empty
            Dim mailClientID As Integer? = New BLClients().GetClientID()
            ' productId goes into the template lookup; the other senders in this class pass 0 in
            ' that position.
            templateData = GetMailTemplate(cultureSetting, _dataBackupEmailTemplateCode, 0, mailClientID, productId, "EML")
            If mailClientID > 0 Then
                ' With a client set, the sender comes from GetFromEmailId for the product rather
                ' than from the client list the other methods query.
                fromEMail = GetFromEmailId(0, productId, 0)
            Else
                fromEMail = ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            If templateData IsNot Nothing Then
                subject = templateData.MAIL_SUBJECT.ToString()
                messageBody = templateData.MAIL_MESSAGE.ToString()
            Else
                'MailTemplate is nothing, Hardcoding mail content
                messageBody = PasswordDefaultTemplate
                subject = "Data Backup Password"
            End If


            ' Only $BackupFileName$ and $Password$ are filled for this mail.
            Dim values As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
            values.Add(New KeyValuePair(Of String, String)("$BackupFileName$", If(backupFileName, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$Password$", If(password, String.Empty)))
            messageBody = ReplaceTextValue(values, messageBody).ToString
            ' The positional arguments after the body are passed as 0, Nothing or empty strings,
            ' and the resulting mail id is the return value.
            Return objMail.SendMailWithLog(fromEMail, toEmailId, "", "", subject, messageBody, 0, Nothing, "", 0, "", Nothing) 'Send the email
        Catch ex As Exception
            Return 0
        End Try
    End Function

#End Region

#Region " External functionality "
    ''' <summary>
    ''' Returns the SendMailWithLog result like SendDataBackupZipFilePassword, and 0 after a logged
    ''' exception. The template and sender follow the ClientId argument rather than GetClientID.
    ''' </summary>
    Public Function SendExternalUserPassword(ByVal NewPassword As String, ByVal pStrUserName As String, ByVal sLoginId As String, ByVal pStrEmailId As String, Optional ByVal entityId As Long = 0, Optional ByVal ClientId As Integer = 0, Optional ByVal emailTemplateCode As String = "", Optional ByVal languageId As Integer = 0, Optional ByVal ContactId As Long = 0) As Long
        Try

            Dim emailTemplateBusiness As New BLEmailTemplate()
            Dim objClientBusiness As New BLClients
            Dim fromEMail As Object
            Dim subject As String, messageBody As String
            Dim templateData As PI_EmailTemplate
            Dim cultureSetting As String = ConfigurationManager.AppSettings("CultureSetting")
            Dim siteURL = ConfigurationManager.AppSettings("SiteURL")
            Dim contactName As String = String.Empty
            Dim clientName As String = String.Empty
            Dim languageVersion = languageId.ToString()
            Dim objMail = New SANS

            ' A non-empty emailTemplateCode replaces the default external template code. It is
            ' looked up with the same culture, ClientId and "EML" type.
            If String.IsNullOrEmpty(emailTemplateCode) Then
                templateData = GetMailTemplate(cultureSetting, _externalUsePasswordEmailTemplateCode, 0, ClientId, 0, "EML")
            Else
                templateData = GetMailTemplate(cultureSetting, emailTemplateCode, 0, ClientId, 0, "EML")
            End If

            ' ClientId is a plain Integer, so only its value matters. The default of 0 uses the
            ' MAIL_FROM setting.
            If ClientId > 0 Then
                fromEMail = (From c In objClientBusiness.GetAllClients() Where c.dbClientId = ClientId Select c.dbEmailId).FirstOrDefault
            Else
                fromEMail = ConfigurationManager.AppSettings("MAIL_FROM")
            End If

            If templateData IsNot Nothing Then
                subject = templateData.MAIL_SUBJECT.ToString()
                messageBody = templateData.MAIL_MESSAGE.ToString()
            Else
                'MailTemplate is nothing, Hardcoding mail content
                messageBody = ExternalUserPasswordDefaultTemplate
                subject = "Portal Password"
            End If

            ' The context lives only for the name lookups and is disposed before the replacement
            ' and the send.
            Using db As New BrareVio
                ' A ContactId above 0 is tried first. If it is 0, finds no row, or yields an empty
                ' name, the main contact whose ParentID is entityId is used instead. For example,
                ' ContactId 0 and entityId 42 give the main contact of 42, and with both left at 0
                ' the lookup runs for ParentID 0.
                If ContactId > 0 Then
                    contactName = (From a In db.PI_Contacts
                                   Where a.ID = ContactId
                                   Select cn = a.ContactName).FirstOrDefault()
                End If
                If String.IsNullOrEmpty(contactName) Then
                    contactName = (From a In db.PI_Contacts
                                    Where (a.ParentID = entityId AndAlso a.IsMainContact = True)
                                    Select cn = a.ContactName).FirstOrDefault()
                End If
                ' As in SendUserPassword, the client code is looked up only for a positive
                ' ClientId.
                If ClientId > 0 Then
                    clientName = (From a In db.DormeVelClientBasics
                                  Where a.ClientID = ClientId
                                  Select a.ClientCode).FirstOrDefault()
                End If
            End Using

            ' The token names differ from SendUserPassword. Here $UserName$ is the person's name
            ' and $LoginName$ the login id, so one template does not fill correctly for both
            ' methods.
            Dim values As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
            values.Add(New KeyValuePair(Of String, String)("$UserName$", If(pStrUserName, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$LoginName$", If(sLoginId, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$Password$", If(NewPassword, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$ContactName$", If(contactName, String.Empty)))
            values.Add(New KeyValuePair(Of String, String)("$FromEmailAddress$", If(fromEMail, String.Empty)))
            ' If supplies an empty string before Trim, so a client without a code cannot throw
            ' here.
            values.Add(New KeyValuePair(Of String, String)("$ClientCode$", If(clientName, String.Empty).Trim()))
            values.Add(New KeyValuePair(Of String, String)("$LanguageId$", If(languageVersion, String.Empty)))
            messageBody = ReplaceTextValue(values, messageBody).ToString
            ' The mail is sent to pStrEmailId, and the id from the logged send is returned to the
            ' caller.
            Return objMail.SendMailWithLog(fromEMail, pStrEmailId, "", "", subject, messageBody, 0, Nothing, "", 0, "", Nothing) 'Send the email

        Catch ex As Exception
            ' Logged, then 0 is returned, the same value the EmailDataSource builders treat as a
            ' failed send.
            Logger.ErrorLog(ex)
            Return 0
        End Try
    End Function


#End Region

End Class
