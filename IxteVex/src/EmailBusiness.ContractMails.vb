' Builds and sends notification mails for object validity, contracts, entity registration,
' complaints, support requests and process tasks. Most send methods look up a mail template by a
' code held in one of the Object fields, then pick a sender address: the client's stored address
' when a client id is positive, otherwise the MAIL_FROM app setting. They fill $Name$ style
' placeholders through ReplaceTextValue and send through SANS.SendMailWithLog, returning its Long
' result. Recipient lists come from GetEntity_ContactEmail, the caller, or configuration. Most
' methods turn unexpected failures into a return of 0, while WebFaultException(Of
' ExceptionContainer) is rethrown to the caller.
Imports BralaVex
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications
Imports System.Configuration
Imports System.Web.Services
Imports WELMERIA.Web.Libraries
Imports System.ServiceModel.Web
Imports IxteVex.ResultArgs
Imports System.Resources.ResourceManager
Imports LORLARIA.TranslationLayer
Partial Public Class EmailBusiness
    Inherits BaseBusiness

    ''' <summary>
    ''' Each of these Object fields is the template code that one send method passes to
    ''' GetMailTemplate: registration, complaint, contract status, support, contract detail and
    ''' process mails respectively, so changing a field changes which stored template that mail
    ''' uses.
    ''' </summary>
    Private _activationLinkForEntity As Object
    Private _complaints As Object
    Private _contractStatusEmailTemplateCode As Object
    Private _SendMailForSupport As Object
    Private _contractDetailEmailTemplateCode As Object
    Private _SendMailForBPM As Object

    ''' <summary>
    ''' Shared, so it needs no instance; it makes its own EmailBusiness only to resolve contact
    ''' addresses and returns whatever the object validity mail builder returns.
    ''' </summary>
    Public Shared Function SendGroupLetterMailsForObjectValidity(ByVal objectId As Long, ByVal pLoginUserid As Integer, ByVal templateCode As String, ByVal pdfURL As String, ByVal entityType As String, ByVal productEntityId As Long, ByVal isAttachedReport As Boolean, ByVal strAssetNumber As String, ByVal productId As Integer?, ByVal strDisplayFileName As String) As Long
        Dim strMailTo As String = String.Empty
        Dim strMailCC As String = String.Empty
        Dim strMailBCC As String = String.Empty
        Dim lstMailData As New List(Of EmailDataSource)
        Dim objEmailDataSource As New EmailDataSource
        Dim objEmailBusiness As New EmailBusiness
        Try
            Using dbEmail As New BrareVio
                ' Joins the establishment to its entity to get the owning entity id, the
                ' establishment id and the asset number for objectId; if no establishment matches,
                ' entityDetails is Nothing and the member access below throws.
                Dim entityDetails = (From ES In dbEmail.PI_Establishments Join EN In dbEmail.PI_Entities On ES.ID_PI_Entity Equals EN.ID Where ES.ID = objectId Select ES.ID_PI_Entity, ES.ID, ES.AssetNumber).FirstOrDefault()
                ' "C" resolves contacts of the owning entity with type "EN", "CO" resolves
                ' contacts of the establishment itself with type "E"; any other entityType skips
                ' the lookup, so strMailTo and strMailBCC stay empty.
                If entityType = "C" Then

                    objEmailBusiness.GetEntity_ContactEmail(entityDetails.ID_PI_Entity, 0, strMailTo, strMailBCC, "EN", False, True, True)
                ElseIf entityType = "CO" Then

                    objEmailBusiness.GetEntity_ContactEmail(entityDetails.ID, 0, strMailTo, strMailBCC, "E", False, True, True)
                End If
                ' The data source list is built inside the Using block because it queries dbEmail,
                ' which is disposed when the block ends.
                lstMailData = objEmailDataSource.BuildEmailDataSourceForObjectValidity(dbEmail, objectId, pLoginUserid, strMailCC)
            End Using
            ' strMailTo and strMailBCC start empty, so any addresses they carry here come only
            ' from the contact lookup above.
            Return objEmailDataSource.buildMailContentForObjectValididty(templateCode, lstMailData, strMailCC, strMailTo, strMailBCC, strAssetNumber, productId, pdfURL, Nothing, String.Empty, 0, "", strDisplayFileName)
        Catch ex As Exception
            ' Rethrows every failure, including a missing establishment or a failed lookup, so
            ' callers of this method must handle exceptions themselves.
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Sends contract notifications for a producer; the producer's contacts are resolved into
    ''' strMailCC rather than strMailTo, and strMailTo is passed on still empty.
    ''' </summary>
    Public Function SendContractNotificationsMails(ByVal clientId As Integer, ByVal producerId As Long, ByVal emailTemplateId As Long, lstMailData As List(Of EmailDataSource), ByVal fileUrl As String) As Long
        Dim strMailTo As String = String.Empty
        Dim strMailCC As String = String.Empty
        Dim strMailBCC As String = String.Empty
        Dim LanguageCode As String = String.Empty
        Dim objEmailDataSource As New EmailDataSource
        Dim objEmailBusiness As New EmailBusiness
        Try
            objEmailBusiness.GetEntity_ContactEmail(producerId, 0, strMailCC, strMailBCC, "EN", False, True, True)
            Return objEmailDataSource.buildContractNotificationsMailContent(clientId, lstMailData, strMailTo, strMailCC, strMailBCC, fileUrl, emailTemplateId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Sends a contract status mail to pStrEmailId, filling $ClientName$ plus one placeholder per
    ''' entry in lstMailData; it returns the SANS send result, or 0 after any exception.
    ''' </summary>
    Public Function MailSendForContractStatusChange(ByVal clientName As String, ByVal pStrEmailId As String, ByVal lstMailData As List(Of EmailDataSource)) As Long

        Try
            Dim i As Integer
            Dim cultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim strText As String = String.Empty

            Dim objEmailDataSource As New EmailDataSource
            Dim objClients As New BLClients
            Dim objEmailBusiness As New EmailBusiness
            Dim sans As New SANS
            Dim siteURL As String = System.Configuration.ConfigurationManager.AppSettings("SiteURL")
            Dim clientId As Integer = New BLClients().GetClientID()
            ' Looks up the "EML" template for the configured culture and current client, using the
            ' contract status template code field.
            Dim mailTemplate = GetMailTemplate(cultureSetting, _contractStatusEmailTemplateCode, 0, clientId, 0, "EML")
            Dim mailFromAddress As String
            ' A positive client id takes that client's stored address from the full client list,
            ' which is Nothing if no client matches; zero or a negative id falls back to the
            ' MAIL_FROM app setting.
            If clientId > 0 Then
                mailFromAddress = objClients.GetAllClients().Where(Function(a) a.dbClientId = clientId).Select(Function(a) a.dbEmailId).FirstOrDefault()
            Else
                mailFromAddress = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            Dim mailSubject As String
            Dim mailMessage As String
            ' Without a stored template the body falls back to PasswordDefaultTemplate and the
            ' subject to a fixed text, so the mail is still sent.
            If mailTemplate IsNot Nothing Then
                mailSubject = mailTemplate.MAIL_SUBJECT.ToString()
                mailMessage = mailTemplate.MAIL_MESSAGE.ToString()
            Else
                mailMessage = PasswordDefaultTemplate
                mailSubject = "Contract Status Details"
            End If
            Dim newlst As New List(Of KeyValuePair(Of String, String))
            ' $ClientName$ is always the first pair, so it is replaced in every pass of the loop
            ' below.
            newlst.Add(New KeyValuePair(Of String, String)("$ClientName$", If(clientName, String.Empty)))
            ' The replacement runs once per field against the unchanged template, with the pair
            ' list grown each time. Only the last result is kept, and it carries every pair. With
            ' three fields it runs with 2, 3 and 4 pairs. With no fields it runs once after the
            ' loop. If the template message is empty, strText stays empty and the body is empty.
            For i = 0 To lstMailData.Count - 1
                If Not [String].IsNullOrEmpty(mailMessage) Then
                    ' For a field named ContractNo with value 42 this adds the pair
                    ' ("$ContractNo$", "42"); a Nothing value becomes an empty string, so the
                    ' placeholder is removed rather than left in the text.
                    newlst.Add(New KeyValuePair(Of String, String)("$" + lstMailData(i).FieldName + "$", If(lstMailData(i).FieldValue, String.Empty)))
                    strText = objEmailBusiness.ReplaceTextValue(newlst, mailMessage)
                End If
            Next
            If lstMailData.Count = 0 AndAlso Not [String].IsNullOrEmpty(mailMessage) Then strText = objEmailBusiness.ReplaceTextValue(newlst, mailMessage)
            Dim mailBody As String = strText.ToString()
            ' The result of SendMailWithLog becomes this method's return value.
            Return sans.SendMailWithLog(mailFromAddress, pStrEmailId, "", "", mailSubject, mailBody, 0, Nothing, "", 0, "", Nothing)

        Catch ex As Exception
            ' Every failure, from template lookup through sending, ends here as 0, so a caller
            ' cannot tell a missing sender from a failed send.
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' Builds the same kind of mail as the status method, but with the contract detail template and
    ''' its own fallback subject, and returns it as an EmailDataSource instead of sending it.
    ''' </summary>
    Public Function GetContractDetailMailContent(ByVal clientName As String, ByVal pStrEmailId As String, ByVal lstMailData As List(Of EmailDataSource)) As EmailDataSource

        Try
            Dim i As Integer
            Dim cultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim strText As String = String.Empty

            Dim objEmail As New EmailDataSource
            Dim objClients As New BLClients
            Dim objEmailBusiness As New EmailBusiness
            Dim sans As New SANS
            Dim siteURL As String = System.Configuration.ConfigurationManager.AppSettings("SiteURL")
            Dim clientId As Integer = New BLClients().GetClientID()
            ' Uses the contract detail template code field; the rest of the template and sender
            ' handling matches the status method.
            Dim mailTemplate = GetMailTemplate(cultureSetting, _contractDetailEmailTemplateCode, 0, clientId, 0, "EML")
            Dim mailFromAddress As String
            If clientId > 0 Then
                mailFromAddress = objClients.GetAllClients().Where(Function(a) a.dbClientId = clientId).Select(Function(a) a.dbEmailId).FirstOrDefault()
            Else
                mailFromAddress = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            Dim mailSubject As String
            Dim mailMessage As String
            If mailTemplate IsNot Nothing Then
                mailSubject = mailTemplate.MAIL_SUBJECT.ToString()
                mailMessage = mailTemplate.MAIL_MESSAGE.ToString()
            Else
                mailMessage = PasswordDefaultTemplate
                mailSubject = "Contract Details"
            End If
            Dim newlst As New List(Of KeyValuePair(Of String, String))
            newlst.Add(New KeyValuePair(Of String, String)("$ClientName$", If(clientName, String.Empty)))
            ' The replacement runs once per field against the unchanged template, and only the
            ' last pass is kept. With no fields it runs once after the loop. With an empty
            ' template message, MailBody ends up empty.
            For i = 0 To lstMailData.Count - 1
                If Not [String].IsNullOrEmpty(mailMessage) Then
                    newlst.Add(New KeyValuePair(Of String, String)("$" + lstMailData(i).FieldName + "$", If(lstMailData(i).FieldValue, String.Empty)))
                    strText = objEmailBusiness.ReplaceTextValue(newlst, mailMessage)
                End If
            Next
            If lstMailData.Count = 0 AndAlso Not [String].IsNullOrEmpty(mailMessage) Then strText = objEmailBusiness.ReplaceTextValue(newlst, mailMessage)
            Dim mailBody As String = strText.ToString()
            ' The returned object carries the resolved sender, the given recipient, an empty CC,
            ' and the subject and body, ready for a caller to send.
            objEmail.MailFrom = mailFromAddress
            objEmail.MailTo = pStrEmailId
            objEmail.MailCC = String.Empty
            objEmail.MailSubject = mailSubject
            objEmail.MailBody = mailBody
            Return objEmail
        Catch ex As Exception
            ' Any failure yields a new EmailDataSource with none of these mail fields set, instead
            ' of an exception.
            Return New EmailDataSource
        End Try
    End Function


    ''' <summary>
    ''' Sends an activation mail for an entity; randomId is put into $ActivateLink$ unchanged, so
    ''' the caller must pass the full link text the template expects.
    ''' </summary>
    Public Function SendRegistrationMailForEntity(ByVal pStrUserName As String, ByVal pStrEmailId As String, ByVal randomId As String) As Long
        Try
            Dim UserName As Object = pStrUserName
            Dim ActivateLink As Object = randomId
            Dim objEmailBusiness As New BLEmailTemplate()
            Dim cultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim objClients As New BLClients
            Dim sans As New SANS
            Dim siteURL As String = System.Configuration.ConfigurationManager.AppSettings("SiteURL")

            Dim clientId As Integer = New BLClients().GetClientID()
            ' Looks up the registration template through the activation link template code field
            ' for the configured culture and current client.
            Dim mailTemplate = GetMailTemplate(cultureSetting, _activationLinkForEntity, 0, clientId, 0, "EML")
            Dim mailFromAddress As String
            If clientId > 0 Then
                mailFromAddress = objClients.GetAllClients().Where(Function(a) a.dbClientId = clientId).Select(Function(a) a.dbEmailId).FirstOrDefault()
            Else
                mailFromAddress = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            Dim mailSubject As String
            Dim mailMessage As String
            If mailTemplate IsNot Nothing Then
                mailSubject = mailTemplate.MAIL_SUBJECT.ToString()
                mailMessage = mailTemplate.MAIL_MESSAGE.ToString()
            Else
                ' Unlike the contract methods there is no fallback template; the exception from
                ' ExceptionContainer.PIException reaches the caller only if it is a
                ' WebFaultException(Of ExceptionContainer), since any other exception becomes a
                ' return of 0.
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureRegistrationEmailTemplate", "Please contact support team to configure email template for Registration"), "SendRegistrationMailForEntity")
            End If

            Dim newlst As New List(Of KeyValuePair(Of String, String))
            newlst.Add(New KeyValuePair(Of String, String)("$UserName$", If(UserName, String.Empty)))
            ' $FromEmailAddress$ takes the sender address resolved above, so the text shows the
            ' client's stored address or the MAIL_FROM setting.
            newlst.Add(New KeyValuePair(Of String, String)("$FromEmailAddress$", If(mailFromAddress, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$ActivateLink$", If(ActivateLink, String.Empty)))
            ' Uses this instance's ReplaceTextValue with the three pairs; placeholders not in the
            ' list stay in the text.
            Dim mailBody As String = ReplaceTextValue(newlst, mailMessage).ToString()
            Return sans.SendMailWithLog(mailFromAddress, pStrEmailId, "", "", mailSubject, mailBody, 0, Nothing, "", 0, "", Nothing)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Complaint Mail
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendComplaintMail(ByVal clientId As Integer, ByVal ComplaintName As String, ByVal FromMailId As String, ByVal Description As String, ByVal Address As String, ByVal location As String, ByVal Telephone As String, ByVal factsCreatedDateTime As String) As Long
        ' Sends a complaint as if from the complainant: FromMailId becomes the sender and the
        ' complaint fields fill the template placeholders.
        Try
            Dim ComplaintName1 As Object = ComplaintName
            Dim Description1 As Object = Description
            Dim Address1 As Object = Address
            Dim Telephone1 As Object = Telephone
            Dim cultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim objClients As New BLClients
            Dim mailFrom As Object = FromMailId

            Dim mailCC As String = String.Empty
            Dim mailBcc As String = String.Empty
            Dim sans As New SANS
            Dim siteURL As String = System.Configuration.ConfigurationManager.AppSettings("SiteURL")
            ' The template is looked up for the clientId argument, not the client id that the
            ' other methods read from BLClients.
            Dim mailTemplate = GetMailTemplate(cultureSetting, _complaints, 0, clientId, 0, "EML")

            ' For a positive client id, the client's contacts of type "C" are resolved into mailCC
            ' and mailBcc; otherwise mailCC is set to the MAIL_FROM app setting.
            If clientId > 0 Then

                Dim objEmail As New EmailBusiness
                objEmail.GetEntity_ContactEmail(clientId, 0, mailCC, mailBcc, "C", False, True, True)
            Else
                mailCC = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
            End If

            Dim mailSubject As String
            Dim mailMessage As String

            Dim mailMsg As String
            If mailTemplate IsNot Nothing Then
                mailSubject = mailTemplate.MAIL_SUBJECT.ToString()
                mailMessage = mailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If

            Dim newlst As New List(Of KeyValuePair(Of String, String))
            newlst.Add(New KeyValuePair(Of String, String)("$ComplaintName$", If(ComplaintName1, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$Address$", If(Address1, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$Description$", If(Description1, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$Telephone$", If(Telephone1, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$Location$", If(location, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$FactDateTime$", If(factsCreatedDateTime, String.Empty)))
            ' $Email$ repeats the complainant's address, which is also the sender of the mail.
            newlst.Add(New KeyValuePair(Of String, String)("$Email$", If(FromMailId, String.Empty)))

            mailMsg = ReplaceTextValue(newlst, mailMessage).ToString()
            ' mailCC and mailBcc fill the second and third address positions, so the complaint
            ' goes to the client's contacts or to the MAIL_FROM address.
            Return sans.SendMailWithLog(mailFrom, mailCC, mailBcc, String.Empty, mailSubject, mailMsg, 0, Nothing, "", 0, "", Nothing)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Return 0

        End Try


    End Function
    ''' <summary>
    ''' Sends a support notification from FromMailId with $Name$, $Description$ and $Subject$
    ''' filled; the recipient is resolved from clientId, not only from the EmailTo argument.
    ''' </summary>
    Public Function SendBMNotificationsMail(ByVal clientId As Integer, ByVal Name As String, ByVal FromMailId As String, ByVal Description As String, ByVal Subject As String, ByVal EmailTo As String) As Long
        Try


            Dim Name1 As Object = Name
            Dim Description1 As Object = Description
            Dim subject1 As String = Subject
            Dim cultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim objClients As New BLClients
            Dim mailFrom As Object = FromMailId

            Dim mailBcc As String = String.Empty


            Dim sans As New SANS
            Dim siteURL As String = System.Configuration.ConfigurationManager.AppSettings("SiteURL")
            Dim mailTemplate = GetMailTemplate(cultureSetting, _SendMailForSupport, 0, clientId, 0, "EML")
            ' A positive client id passes EmailTo into the contact lookup of type "C"; any other
            ' id replaces the caller's EmailTo with the MAIL_FROM app setting.
            If clientId > 0 Then

                Dim objEmail As New EmailBusiness
                objEmail.GetEntity_ContactEmail(clientId, 0, EmailTo, mailBcc, "C", False, True, True)
            Else
                EmailTo = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
            End If

            Dim mailMessage As String

            Dim mailMsg As String
            If mailTemplate IsNot Nothing Then
                ' subject1 takes the template subject only when the caller passes none, so
                ' $Subject$ and the mail otherwise carry the Subject argument.
                If [String].IsNullOrEmpty(subject1) Then subject1 = mailTemplate.MAIL_SUBJECT.ToString()
                mailMessage = mailTemplate.MAIL_MESSAGE.ToString()
            Else
                ' A missing template throws the same exception as the complaint mail, with the
                ' same message key and method name.
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If

            Dim newlst As New List(Of KeyValuePair(Of String, String))
            newlst.Add(New KeyValuePair(Of String, String)("$Name$", If(Name1, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$Description$", If(Description1, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$Subject$", If(subject1, String.Empty)))
            mailMsg = ReplaceTextValue(newlst, mailMessage).ToString()
            ' subject1 is used both for the $Subject$ placeholder and as the mail subject, so the
            ' two always match.
            Return sans.SendMailWithLog(mailFrom, EmailTo, mailBcc, String.Empty, subject1, mailMsg, 0, Nothing, "", 0, "", Nothing)


        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Return 0

        End Try


    End Function
    ''' <summary>
    ''' Sends a process task notification from the MAIL_FROM address to EmailTo with EmailCC; the
    ''' sender never depends on the client.
    ''' </summary>
    Public Function SendBPMMail(ByVal clientId As Integer, ByVal LanguageId As Integer, ByVal EmailTo As String, ByVal EmailCC As String, ByVal ProjectName As String, ByVal completedTaskName As String, ByVal NextTaskName As String, ByVal ProcessName As String, ByVal EntityName As String) As Long
        Try


            Dim obj As New BrareVio
            Dim cultureSetting As String = System.Configuration.ConfigurationManager.AppSettings("CultureSetting")
            Dim objClients As New BLClients
            Dim mailFrom As Object

            Dim mailCC As String = EmailCC


            Dim sans As New SANS
            Dim siteURL As String = System.Configuration.ConfigurationManager.AppSettings("SiteURL")

            ' Uses the process mail template code field for clientId and the configured culture.
            Dim mailTemplate = GetMailTemplate(cultureSetting, _SendMailForBPM, 0, clientId, 0, "EML")
            mailFrom = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")


            Dim mailSubject As String
            Dim mailMessage As String

            Dim mailMsg As String
            ' Reads the trimmed client code for clientId; with no matching client the code is
            ' Nothing and $ClientCode$ becomes an empty string.
            Dim ClientCode As String = (From Client In obj.DormeVelClientBasics Where Client.ClientID = clientId Select Client.ClientCode.Trim()).FirstOrDefault()
            If mailTemplate IsNot Nothing Then
                mailSubject = mailTemplate.MAIL_SUBJECT.ToString()
                mailMessage = mailTemplate.MAIL_MESSAGE.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ConfigureComplaintEmailTemplate", "Please contact support team to configure email template for complaint"), "SendComplaintMail")
            End If
            Dim newlst As New List(Of KeyValuePair(Of String, String))
            newlst.Add(New KeyValuePair(Of String, String)("$ProjectName$", If(ProjectName, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$CompletedTaskName$", If(completedTaskName, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$NextTaskName$", If(NextTaskName, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$ProcessName$", If(ProcessName, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$EntityName$", If(EntityName, String.Empty)))
            newlst.Add(New KeyValuePair(Of String, String)("$ClientCode$", If(ClientCode, String.Empty)))
            ' LanguageId is an Integer converted to text for the pair, so a value of 2 fills
            ' $LanguageId$ with "2".
            newlst.Add(New KeyValuePair(Of String, String)("$LanguageId$", LanguageId))
            mailMsg = ReplaceTextValue(newlst, mailMessage).ToString()
            ' EmailCC from the caller is passed unchanged in the third address position.
            Return sans.SendMailWithLog(mailFrom, EmailTo, mailCC, String.Empty, mailSubject, mailMsg, 0, Nothing, "", 0, "", Nothing)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Return 0

        End Try


    End Function
End Class
