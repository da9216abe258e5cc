' Helpers for sending mail and filling HTML mail templates, all in one part of EmailBusiness.
' Stored templates come from EmailDataSource, and fallback templates are HTML strings with
' case-sensitive $Name$ placeholders. Placeholders are filled by plain string replacement, either
' from a list of pairs or one at a time. The letter-mail methods collect a sender and recipients,
' from the MAIL_FROM app setting or from the database, and pass them to EmailDataSource build
' methods. Those methods return the Long that these functions hand back for the mail log.
' Exceptions from the send paths go on to the caller.
Imports System.Text.RegularExpressions
Imports BralaVex
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications

Partial Public Class EmailBusiness
    Inherits BaseBusiness

    ''' <summary>
    ''' Copies the sender, To, CC, subject and body from the given EmailDataSource into
    ''' SANS.SendMailWithLog and returns the Long that call gives. Every other argument is a fixed
    ''' empty string, zero or Nothing, so the only data that varies is what loMail carries.
    ''' </summary>
    Public Function SendContractDetailMail(ByVal loMail As EmailDataSource) As Long
        Try
            Dim messageSender As New WELMERIA.Notifications.Message
            Dim mailSender As New WELMERIA.Notifications.Mail
            Dim ChSans As SANS = New SANS()
            Return ChSans.SendMailWithLog(loMail.MailFrom, loMail.MailTo, loMail.MailCC, "", loMail.MailSubject, loMail.MailBody, 0, Nothing, "", 0, "", Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function GetEmailTemplatebyId(ByVal emailTemplateId As Long) As String
        Dim template As String

        Return template
    End Function

    ''' <summary>
    ''' Passes all six arguments straight to EmailDataSource.GetReportEmailTemplate. When the
    ''' optional arguments are left out, clientID and productId are 0 and NotificationType is "EML".
    ''' </summary>
    Public Function GetMailTemplate(ByVal culture As String, ByVal templateCode As String, ByVal scheduleId As Integer, Optional ByVal clientID As Integer = 0, Optional ByVal productId As Integer = 0, Optional ByVal NotificationType As String = "EML") As PI_EmailTemplate


        Dim objEmailDataSource As New EmailDataSource
        Dim objPIEmailTemplate As PI_EmailTemplate = objEmailDataSource.GetReportEmailTemplate(culture, templateCode, scheduleId, clientID, productId, NotificationType)

        ' Both branches give the caller exactly what the lookup returned, so a template that is
        ' not found reaches the caller as Nothing.
        If (objPIEmailTemplate IsNot Nothing) Then
            Return objPIEmailTemplate
        Else
            Return Nothing
        End If


    End Function


    ''' <summary>
    ''' Applies each pair in list order with String.Replace, which is ordinal and case-sensitive and
    ''' replaces every occurrence. Order matters because later pairs also scan text that earlier
    ''' pairs inserted. For example, ("$A$","$B$") followed by ("$B$","x") turns "$A$" into "x".
    ''' With duplicate keys, only the first pair has any effect. An empty list returns the template
    ''' unchanged. An empty key makes String.Replace throw ArgumentException, and a value of Nothing
    ''' removes the key.
    ''' </summary>
    Public Function ReplaceTextValue(ByVal keyValuePairList As List(Of KeyValuePair(Of String, String)), ByVal mailTemplate As String) As String

        For Each keyValue In keyValuePairList
            ' The result is reassigned on each pass, so every pair works on the output of the pair
            ' before it.
            mailTemplate = mailTemplate.Replace(keyValue.Key, keyValue.Value)
        Next

        Return mailTemplate

    End Function

    ''' <summary>
    ''' Fills a single placeholder, with every occurrence replaced just as in ReplaceTextValue. This
    ''' method never throws to the caller.
    ''' </summary>
    Private Function ReplaceText(ByVal MailTemplate As String, ByVal PlaceHolderText As String, ByVal ReplaceWord As String) As String
        ' Any failure returns MailTemplate as it stood before the failed Replace. An empty
        ' PlaceHolderText makes Replace throw, and the template comes back unchanged. A
        ' MailTemplate of Nothing comes back as Nothing.
        Try
            ' A Nothing value and the literal "&nbsp;" both remove the placeholder rather than
            ' leaving that text in the HTML.
            If ReplaceWord Is Nothing Or ReplaceWord = "&nbsp;" Then
                ReplaceWord = ""
            End If
            MailTemplate = MailTemplate.Replace(PlaceHolderText, ReplaceWord)
            Return MailTemplate
        Catch ex As Exception
            Return MailTemplate
        End Try
    End Function

    ''' <summary>
    ''' Accepts a local part of word characters and the listed symbols, in dot-separated runs,
    ''' so a leading, trailing or doubled dot fails. The domain is either dotted labels ending
    ''' in a top label of 2 or more letters, or four dot-separated groups of 1 to 3 digits. \z anchors
    ''' at the very end of the string, so a trailing newline also fails.
    ''' </summary>
    Private Function IsEmailAddressValid(ByVal email As String) As Boolean
        Dim rx As New Regex("^[\w!#$%&'*+\-/=?\^_`{|}~]+(\.[\w!#$%&'*+\-/=?\^_`{|}~]+)*@((([\-\w]+\.)+[a-zA-Z]{2,})|(([0-9]{1,3}\.){3}[0-9]{1,3}))\z")
        ' Match throws ArgumentNullException when email is Nothing, so callers must pass a string.
        Return rx.Match(email).Success
    End Function
#Region "DefaultTemplate"

    ''' <summary>
    ''' Shared fallback for certificate mail. It carries $EmployeeName$ in two places,
    ''' $CERTFICATENAME$ spelled exactly this way, and $CertificateLink$ inside the href. One
    ''' replacement pair fills both name slots, because Replace changes every occurrence.
    ''' </summary>
    Public Shared ReadOnly Property CertificateDefaultTemplate() As String
        Get
            Return "<!DOCTYPE html PUBLIC '-//W3C//DTD XHTML 1.0 Transitional//EN' 'http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd'><html xmlns='http://www.w3.org/1999/xhtml'><head><title>Gas Inspector</title><meta http-equiv='Content-Type' content='text/html; charset=utf-8'/></head><body><table style='margin: 5px 0px 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr><tr></tr></tbody></table><table style='margin: 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr></tbody></table><table width='95%' style='margin: 20px auto 20px 30px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr><tr><td></td><td><table width='90%' align='center' style='background-color: #ffffff; margin: 20px 0px; border-collapse: collapse; font-family: arial, helvetica, sans-serif; color: #333333; font-size: 12px;border: #92a7cc 1px solid;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Dear <label style='font-style: normal; color: black; font-weight: bold;'>$EmployeeName$,</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Please find the certificate information below.</td></tr><tr style='background-color: #c6d5ef;'><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>User Name</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><label style='font-style: normal; color: black; font-weight: bold;'><strong>$EmployeeName$</strong></label></td></tr><tr style='background-color: #c6d5ef;'><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>Certificate Name</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><strong>$CERTFICATENAME$</strong></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>You can download your Certificate by <a href='$CertificateLink$'>clicking here</a>. </td></tr></tbody></table></td><td></td></tr><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr></tbody></table></body></html>"
        End Get
    End Property
    ''' <summary>
    ''' Shared fallback for password mail. Its placeholders are $EmployeeName$ for the greeting,
    ''' $UserName$ and $Password$ for the two value cells, and $FromEmailAddress$ for the contact
    ''' line.
    ''' </summary>
    Private Shared ReadOnly Property PasswordDefaultTemplate() As String
        Get
            Return "<!DOCTYPE html PUBLIC '-//W3C//DTD XHTML 1.0 Transitional//EN' 'http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd'><html xmlns='http://www.w3.org/1999/xhtml'><head><title>Gas Inspector</title><meta http-equiv='Content-Type' content='text/html; charset=utf-8' /></head><body><table style='margin: 5px 0px 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr><tr></tr></tbody></table><table style='margin: 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr></tbody></table><table width='95%' style='margin: 20px auto 20px 30px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr><tr><td></td><td><table width='90%' align='center' style='background-color: #ffffff; margin: 20px 0px; border-collapse: collapse; font-family: arial, helvetica, sans-serif; color: #333333; font-size: 12px;border: #92a7cc 1px solid;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Dear <label style='font-style: normal; color: black; font-weight: bold;'>$EmployeeName$,</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Please find the login information below.</td></tr><tr style='background-color: #c6d5ef;'><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>User Name</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><label style='font-style: normal; color: black; font-weight: bold;'>$UserName$</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>Password</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><label style='font-style: normal; color: black; font-weight: bold;'>$Password$</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Please make a note of it next time you login to the system. If there are any problems regarding this please contact :&nbsp;&nbsp;<label style='font-style: normal; color: black; font-weight: bold;'>$FromEmailAddress$</label></td></tr></tbody></table></td><td></td></tr><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr></tbody></table></body></html>"
        End Get
    End Property
    ''' <summary>
    ''' Same layout as PasswordDefaultTemplate, but $UserName$ here sits in the greeting and
    ''' $LoginName$ fills the user-name cell. A pair list built for one template therefore puts
    ''' different text in the other.
    ''' </summary>
    Private Shared ReadOnly Property ExternalUserPasswordDefaultTemplate() As String
        Get
            Return "<!DOCTYPE html PUBLIC '-//W3C//DTD XHTML 1.0 Transitional//EN' 'http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd'><html xmlns='http://www.w3.org/1999/xhtml'><head><title>Gas Inspector</title><meta http-equiv='Content-Type' content='text/html; charset=utf-8' /></head><body><table style='margin: 5px 0px 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr><tr></tr></tbody></table><table style='margin: 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr></tbody></table><table width='95%' style='margin: 20px auto 20px 30px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr><tr><td></td><td><table width='90%' align='center' style='background-color: #ffffff; margin: 20px 0px; border-collapse: collapse; font-family: arial, helvetica, sans-serif; color: #333333; font-size: 12px;border: #92a7cc 1px solid;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Dear <label style='font-style: normal; color: black; font-weight: bold;'>$UserName$,</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Please find the login information below.</td></tr><tr style='background-color: #c6d5ef;'><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>User Name</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><label style='font-style: normal; color: black; font-weight: bold;'>$LoginName$</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>Password</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><label style='font-style: normal; color: black; font-weight: bold;'>$Password$</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Please make a note of it next time you login to the system. If there are any problems regarding this please contact :&nbsp;&nbsp;<label style='font-style: normal; color: black; font-weight: bold;'>$FromEmailAddress$</label></td></tr></tbody></table></td><td></td></tr><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr></tbody></table></body></html>"
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other defaults this property is not Shared, so it needs an EmailBusiness
    ''' instance. It has the $EmployeeName$, $UserName$, $Password$ and $CERTFICATENAME$
    ''' placeholders, and its link target is fixed text rather than a placeholder.
    ''' </summary>
    Private ReadOnly Property CertificateDefaultClientPortalTemplate() As String
        Get
            Return "<!DOCTYPE html PUBLIC '-//W3C//DTD XHTML 1.0 Transitional//EN' 'http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd'><html xmlns='http://www.w3.org/1999/xhtml'><head><title>Gas Inspector</title><meta http-equiv='Content-Type' content='text/html; charset=utf-8'/></head><body><table style='margin: 5px 0px 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr><tr></tr></tbody></table><table style='margin: 0px 20px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr></tr></tbody></table><table width='95%' style='margin: 20px auto 20px 30px;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr><tr><td></td><td><table width='90%' align='center' style='background-color: #ffffff; margin: 20px 0px; border-collapse: collapse; font-family: arial, helvetica, sans-serif; color: #333333; font-size: 12px;border: #92a7cc 1px solid;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Dear <label style='font-style: normal; color: black; font-weight: bold;'>$EmployeeName$,</label></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>Please find the certificate information below.</td></tr><tr><td style='border-bottom: transparent 1px solid; border-left: #92a7cc 1px solid; padding-bottom: 5px; padding-left: 10px; padding-right: 0px; border-top: #92a7cc 1px solid; border-right: #92a7cc 1px solid; padding-top: 5px;' colspan='2'><label style='font-style: normal; color: black; font-weight: bold;'><label style='font-style: normal; color: black; font-weight: bold;'>$UserName$</label></label></td></tr><tr><td style='border-bottom: #92a7cc 1px solid; border-left: #92a7cc 1px solid; padding-bottom: 5px; padding-left: 10px; padding-right: 0px; border-top: transparent; border-right: #92a7cc 1px solid; padding-top: 5px;' colspan='2'><label style='font-style: normal; color: black; font-weight: bold;'><label style='font-style: normal; color: black; font-weight: bold;'>$Password$</label></label></td></tr><tr style='background-color: #c6d5ef;'><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'>Certificate Name</td><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;'><strong>$CERTFICATENAME$</strong></td></tr><tr><td style='padding-bottom: 5px; padding-left: 10px; padding-right: 0px;   padding-top: 5px;border: #92a7cc 1px solid;' colspan='2'>You can view your Certificate in Clientportal <a href='http://www.clientportal.example'>clicking here</a>. </td></tr></tbody></table></td><td></td></tr><tr><td style='width: 16px; height: 13px;'></td><td></td><td style='width: 16px; height: 13px;'></td></tr></tbody></table></body></html>"
        End Get
    End Property
#End Region


    ''' <summary>
    ''' method return is for mail log
    ''' </summary>
    Public Shared Function SendLetterMailsForPrint(ByVal pTechnicoId As Integer, ByVal strToMailIds As String, ByVal pLoginUserid As Integer, ByVal templateCode As String, ByVal pdfURL As String) As Long
        ' Gets its value only from the buildMailContent call. If that call fails, the exception is
        ' rethrown and no value is returned.
        Dim pLong As Long
        Try
            Dim objEmailDataSource As EmailDataSource = New EmailDataSource
            Dim pEmailFrom As String = String.Empty
            ' Reads the sender from the MAIL_FROM app setting. A missing key gives Nothing, and
            ' that is what is passed on as the sender.
            pEmailFrom = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
            ' Hands buildMailContent an empty EmailDataSource list, so no per-record data goes in
            ' from here. Apart from templateCode, the sender, strToMailIds and pdfURL, every
            ' argument is a fixed empty string, zero or Nothing.
            pLong = objEmailDataSource.buildMailContent(templateCode, New List(Of EmailDataSource), pEmailFrom, strToMailIds, "", 0, 0, pdfURL, Nothing, "", 0, "", "")
        Catch ex As Exception
            Throw ex
        End Try
        Return pLong
    End Function
    ''' <summary>
    ''' Finds the establishment for ObjectId and picks recipients by entityType. It builds the
    ''' data-source list inside one BrareVio context and only then calls the build-and-send method,
    ''' after that context has been disposed. The send step therefore uses only the strings and list
    ''' gathered while the context was open.
    ''' </summary>
    Public Shared Function SendLetterMailsForObjectValidity(ByVal ObjectId As Long, ByVal pTechnicoId As Integer, ByVal pLoginUserid As Integer, ByVal templateCode As String, ByVal pdfURL As String, entityType As String, productEntityId As Long, _
        isAttachedReport As Boolean, productId As Integer?, displayFileName As String) As Long
        Dim pLong As Long
        Try
            Dim pEmailFrom1 As String = String.Empty
            Dim pEmailCC1 As String = String.Empty
            Dim pEmailTo1 As String = String.Empty
            Dim lsEmailDataSource As List(Of EmailDataSource) = New List(Of EmailDataSource)
            Dim objEmailDataSource As EmailDataSource = New EmailDataSource
            Dim objEmailBusiness As EmailBusiness = New EmailBusiness
            Dim assetNumber As String = String.Empty
            ' The Using block disposes the context before the send call at the end of the method.
            ' Anything that needs db must stay inside the block.
            Using db As New BrareVio
                ' The inner join means an establishment whose ID_PI_Entity has no matching entity
                ' row is treated as not found. FirstOrDefault then gives Nothing, and reading
                ' estId later throws NullReferenceException, which goes on to the caller.
                Dim estId = (From ES In db.PI_Establishments Join EN In db.PI_Entities On ES.ID_PI_Entity Equals EN.ID Where ES.ID = ObjectId Select ID_PI_Entity = ES.ID_PI_Entity, ID = ES.ID, EstAssetNumber = ES.AssetNumber).FirstOrDefault()
                ' "C" looks up contacts by the entity ID with the "EN" code, and "CO" by the
                ' establishment ID with the "E" code. Any other entityType skips the lookup, so CC
                ' and To keep their String.Empty start values.
                If entityType = "C" Then
                    objEmailBusiness.GetEntity_ContactEmail(estId.ID_PI_Entity, 0, pEmailCC1, pEmailTo1, "EN", False, True, True)
                ElseIf entityType = "CO" Then
                    objEmailBusiness.GetEntity_ContactEmail(estId.ID, 0, pEmailCC1, pEmailTo1, "E", False, True, True)
                End If
                ' Builds the list while db is still open, and receives pEmailFrom1, which is the
                ' sender string later passed to the send call. This path does not read the
                ' MAIL_FROM setting.
                lsEmailDataSource = objEmailDataSource.BuildEmailDataSourceForObjectValidity(db, ObjectId, pLoginUserid, pEmailFrom1)
                ' The asset number is copied out before the context closes, so the send call below
                ' does not need the query result.
                assetNumber = estId.EstAssetNumber
            End Using
            ' Passes the CC string ahead of the To string and forwards productId as a nullable
            ' value. Every other argument after pdfURL is a fixed Nothing, empty string or zero,
            ' except displayFileName.
            pLong = objEmailDataSource.buildMailContentForObjectValididty(templateCode, lsEmailDataSource, pEmailFrom1, pEmailCC1, pEmailTo1, assetNumber, productId, pdfURL, Nothing, "", 0, "", displayFileName)
        Catch ex As Exception
            Throw ex
        End Try
        Return pLong
    End Function


End Class
