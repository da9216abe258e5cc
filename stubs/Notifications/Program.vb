' Stand-in for the two outside servers WELMERIA.Notifications talks to: the SMS gateway
' (POST <prefix>sms with form fields from, to, subject, text) and the push service (POST
' <prefix>push with from, to, title, body, badge). It listens on 127.0.0.1 only, checks each
' message, answers "OK <id>" (HTTP 200) or the reason it refuses it (HTTP 400), and appends every
' accepted message as one JSON line {"id","channel","received",fields...} to the outbox file,
' where tests read what was sent.
' Usage: mono NotificationsStandIn.exe [prefix] [outbox file]; defaults come from App.config
' (ListenPrefix http://127.0.0.1:8087/, OutboxFile .run/notifications-outbox.jsonl).
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Web.Script.Serialization

Module Program

    Private ReadOnly outboxLock As New Object()
    Private lastId As Long = 0

    Sub Main(ByVal args As String())
        Dim prefix As String = If(args.Length > 0, args(0), If(ConfigurationManager.AppSettings("ListenPrefix"), "http://127.0.0.1:8087/"))
        Dim outbox As String = If(args.Length > 1, args(1), If(ConfigurationManager.AppSettings("OutboxFile"), ".run/notifications-outbox.jsonl"))
        If Not prefix.EndsWith("/") Then prefix &= "/"
        Dim host As String = New Uri(prefix).Host
        If host <> "127.0.0.1" AndAlso host <> "localhost" Then
            Console.Error.WriteLine("The stand-in listens on this machine only (127.0.0.1).")
            Environment.Exit(2)
        End If

        If File.Exists(outbox) Then lastId = File.ReadAllLines(outbox).LongLength

        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("Notifications stand-in listening on " & prefix & ", outbox " & Path.GetFullPath(outbox))
        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(context, outbox))
        End While
    End Sub

    Private Sub Handle(ByVal context As HttpListenerContext, ByVal outbox As String)
        Dim status As Integer = 200
        Dim answer As String
        Try
            Dim channel As String = context.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant()
            If context.Request.HttpMethod <> "POST" Then
                status = 405 : answer = "POST only"
            ElseIf channel <> "sms" AndAlso channel <> "push" Then
                status = 404 : answer = "unknown service " & channel
            Else
                Dim body As String
                Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                    body = reader.ReadToEnd()
                End Using
                Dim fields As NameValueCollection = HttpUtility.ParseQueryString(body, Encoding.UTF8)
                Dim refusal As String = Check(channel, fields)
                If refusal IsNot Nothing Then
                    status = 400 : answer = refusal
                Else
                    answer = "OK " & Record(outbox, channel, fields)
                End If
            End If
        Catch ex As Exception
            status = 500 : answer = ex.Message
        End Try
        Try
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(answer)
            context.Response.StatusCode = status
            context.Response.ContentType = "text/plain; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Catch
        End Try
    End Sub

    ''' <summary>Why a message is refused, or Nothing when it is acceptable.</summary>
    Private Function Check(ByVal channel As String, ByVal fields As NameValueCollection) As String
        If String.IsNullOrWhiteSpace(fields("to")) Then Return "missing recipient (to)"
        If channel = "sms" Then
            If String.IsNullOrEmpty(fields("text")) Then Return "missing text"
            For Each number In fields("to").Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim digits As String = number.Trim().TrimStart("+"c).Replace(" ", "")
                If digits.Length = 0 OrElse Not digits.All(AddressOf Char.IsDigit) Then Return "invalid phone number " & number.Trim()
            Next
        ElseIf String.IsNullOrEmpty(fields("title")) AndAlso String.IsNullOrEmpty(fields("body")) Then
            Return "missing title and body"
        End If
        If fields("badge") IsNot Nothing Then
            Dim badge As Integer
            If Not Integer.TryParse(fields("badge"), badge) OrElse badge < 0 Then Return "invalid badge " & fields("badge")
        End If
        Return Nothing
    End Function

    Private Function Record(ByVal outbox As String, ByVal channel As String, ByVal fields As NameValueCollection) As Long
        SyncLock outboxLock
            lastId += 1
            Dim entry As New Dictionary(Of String, Object) From {
                {"id", lastId}, {"channel", channel}, {"received", Date.Now.ToString("o")}}
            For Each key As String In fields.Keys
                If key IsNot Nothing Then entry(key) = fields(key)
            Next
            File.AppendAllText(outbox, New JavaScriptSerializer().Serialize(entry) & vbLf, New UTF8Encoding(False))
            Return lastId
        End SyncLock
    End Function

End Module
