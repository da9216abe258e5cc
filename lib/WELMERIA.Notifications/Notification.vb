Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports WELMERIA.Utilities

Namespace WELMERIA.Notifications

    ''' <summary>
    ''' Sends SMS and push messages: each is logged as a row of tblMail (in the database the caller
    ''' names) and handed over HTTP to the SMS gateway (appSettings "SMSGatewayURL") or the push
    ''' service (appSettings "PushServiceURL"). The row ends as Success or Failed with the
    ''' service's answer in API_Status.
    ''' </summary>
    Public Class Notification

        ''' <summary>True when the SMS gateway accepted the message.</summary>
        Public Function SendSMS(ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String, ByVal message As Message) As Boolean
            ' The type is set on the caller's own Message object before Send hands it to
            ' AddRecordInTblMail, so the caller's object still shows SMS after the call.
            message.MailType = NotificationType.SMS
            ' The gateway gets the subject as "subject" and the content as "text", while SendPUSH
            ' below sends them as "title" and "body" and adds the badge count.
            Dim fields As New NameValueCollection From {
                {"from", message.FromAddress}, {"to", message.ToAddress}, {"subject", message.Subject}, {"text", message.Content}}
            Return Send("SMSGatewayURL", fields, server, database, userName, password, message)
        End Function

        ''' <summary>True when the push service accepted the message.</summary>
        Public Function SendPUSH(ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String, ByVal message As Message) As Boolean
            message.MailType = NotificationType.PUSH
            Dim fields As New NameValueCollection From {
                {"from", message.FromAddress}, {"to", message.ToAddress}, {"title", message.Subject}, {"body", message.Content},
                {"badge", message.BadgeCount.ToString()}}
            Return Send("PushServiceURL", fields, server, database, userName, password, message)
        End Function

        ''' <summary>
        ''' The row is written at Processing before anything is posted. Every failure, from a
        ''' missing URL setting to an HTTP error, is caught here and becomes a Failed row, so the
        ''' caller only ever sees False, never an exception.
        ''' </summary>
        Private Function Send(ByVal urlSetting As String, ByVal fields As NameValueCollection, ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String, ByVal message As Message) As Boolean
            Dim mail As New Mail()
            ' A mailId of zero or less counts as no row written. The message is still posted, but
            ' no status update follows.
            Dim mailId As Long = mail.AddRecordInTblMail(server, database, userName, password, message, MailStatus.Processing)
            Dim accepted As Boolean = False
            Dim answer As String
            Try
                Dim url As String = ConfigurationManager.AppSettings(urlSetting)
                ' The missing setting is thrown only so that the general Catch below records its
                ' text as the row's answer and in the error log.
                If String.IsNullOrEmpty(url) Then Throw New ConfigurationErrorsException("appSettings " & urlSetting & " is not set")
                answer = Post(url, fields)
                ' This line is reached only when GetResponse did not throw. HttpWebRequest throws
                ' WebException for 4xx and 5xx statuses, so any other answer counts as accepted,
                ' and its text is not inspected.
                accepted = True
            Catch ex As WebException
                ' For an HTTP error status, the service's own error body becomes the answer. A
                ' timeout or refused connection has no response, so ReadError falls back to the
                ' exception message.
                answer = ReadError(ex)
                Logger.ErrorLog(urlSetting & ": " & ex.Message, answer)
            Catch ex As Exception
                answer = ex.Message
                Logger.ErrorLog(ex)
            End Try
            If mailId > 0 Then
                mail.UpdateStatus(server, database, userName, password, mailId, If(accepted, MailStatus.Success, MailStatus.Failed), answer)
            End If
            Return accepted
        End Function

        ''' <summary>
        ''' The fields become a form body in insertion order. For example, to "+31 6" and text
        ''' "a&amp;b" give "to=%2B31%206&amp;text=a%26b", and a Nothing value gives an empty value
        ''' such as "from=".
        ''' </summary>
        Private Shared Function Post(ByVal url As String, ByVal fields As NameValueCollection) As String
            Dim body As New StringBuilder()
            For Each key As String In fields.Keys
                If body.Length > 0 Then body.Append("&"c)
                body.Append(Uri.EscapeDataString(key)).Append("="c).Append(Uri.EscapeDataString(If(fields(key), String.Empty)))
            Next
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(body.ToString())
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded; charset=utf-8"
            ' After 30 seconds the request fails with a WebException that carries no response, and
            ' Send records the message as Failed.
            request.Timeout = 30000
            ' The length is the UTF-8 byte count, not the character count, since a character
            ' outside ASCII takes more than one byte.
            request.ContentLength = bytes.Length
            Using stream = request.GetRequestStream()
                stream.Write(bytes, 0, bytes.Length)
            End Using
            Using response = request.GetResponse()
                Using reader As New StreamReader(response.GetResponseStream())
                    Return reader.ReadToEnd().Trim()
                End Using
            End Using
        End Function

        Private Shared Function ReadError(ByVal ex As WebException) As String
            ' The empty Catch keeps a failure while reading the error body inside Send's Catch
            ' block. Without it, that failure would escape Send before UpdateStatus runs and leave
            ' the row at Processing.
            Try
                If ex.Response IsNot Nothing Then
                    Using reader As New StreamReader(ex.Response.GetResponseStream())
                        Dim text As String = reader.ReadToEnd().Trim()
                        If text <> String.Empty Then Return text
                    End Using
                End If
            Catch
            End Try
            Return ex.Message
        End Function

    End Class

End Namespace
