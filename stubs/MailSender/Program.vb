' Stand-in for the maker's mail-sender program, which in the maker's installation runs beside the back end and
' delivers the mails the back end queues: WELMERIA.Notifications.Mail stores each mail (password, report,
' certificate, letter ...) as a row of tblMail at status Waiting. Every IntervalSeconds this program sends the
' Waiting rows, with their attachments (AttachmentFiles, named as AttachmentFilesName), through System.Net.Mail with
' the back end's SMTP settings (system.net/mailSettings: here a pickup folder, where each mail becomes an .eml file)
' and sets each row's status through WELMERIA.Notifications: Success, or Failed with the error in API_Status.
' The database and the SMTP settings are those of the back end's App.exe.config (AppConfig in App.config); it works
' in that program's folder, as the paths the back end stores are relative to it.
' Usage: mono MailSender.exe (until stopped)
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Configuration
Imports System.Net.Mail
Imports System.Text
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities

Module Program

    Sub Main()
        Dim appConfig As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("AppConfig")))
        Dim config = ConfigurationManager.OpenMappedExeConfiguration(New ExeConfigurationFileMap With {.ExeConfigFilename = appConfig}, ConfigurationUserLevel.None)
        Dim database As New SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings("BralaVex.My.MySettings.ConnectionString").ConnectionString)
        Dim smtp = CType(config.GetSection("system.net/mailSettings/smtp"), SmtpSection)
        Directory.SetCurrentDirectory(Path.GetDirectoryName(appConfig))
        Console.WriteLine("Mail sender: the Waiting mails of " & database.DataSource & " to " & smtp.SpecifiedPickupDirectory.PickupDirectoryLocation)
        Do
            SendWaiting(database, smtp)
            Threading.Thread.Sleep(CInt(ConfigurationManager.AppSettings("IntervalSeconds")) * 1000)
        Loop
    End Sub

    Private Sub SendWaiting(ByVal database As SqlConnectionStringBuilder, ByVal smtp As SmtpSection)
        Dim rows As New DataTable()
        Try
            Using adapter As New SqlDataAdapter("SELECT [MAIL_ID], [MAIL_FROM], [MAIL_TO], [MAIL_CC], [MAIL_BCC], [MAIL_SUBJECT], [MAIL_MESSAGE], [AttachmentFiles], [AttachmentFilesName] FROM [dbo].[tblMail] WHERE [MAIL_STATUS] = @status ORDER BY [MAIL_ID]", database.ConnectionString)
                adapter.SelectCommand.Parameters.Add("@status", SqlDbType.TinyInt).Value = CByte(MailStatus.Waiting)
                adapter.Fill(rows)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("Mail sender: " & ex.Message)
        End Try
        For Each row As DataRow In rows.Rows
            Dim status As MailStatus = MailStatus.Success
            Dim answer As String = Nothing
            Try
                Using message As MailMessage = ToMessage(row, smtp.From), client As New SmtpClient() With {.DeliveryMethod = smtp.DeliveryMethod, .PickupDirectoryLocation = smtp.SpecifiedPickupDirectory.PickupDirectoryLocation}
                    client.Send(message)
                End Using
            Catch ex As Exception
                status = MailStatus.Failed
                answer = ex.Message
            End Try
            Console.WriteLine("Mail " & row("MAIL_ID").ToString() & ": " & status.ToString() & " " & answer)
            Call New Mail().UpdateStatus(database.DataSource, database.InitialCatalog, database.UserID, database.Password, CLng(row("MAIL_ID")), status, answer)
        Next
    End Sub

    ''' <summary>The row as a mail: recipients separated by ";" or ",", the body HTML, the sender the default one when the row names none.</summary>
    Private Function ToMessage(ByVal row As DataRow, ByVal defaultFrom As String) As MailMessage
        Dim message As New MailMessage() With {.From = New MailAddress(If(String.IsNullOrEmpty(Field(row, "MAIL_FROM")), defaultFrom, Field(row, "MAIL_FROM"))),
            .Subject = Field(row, "MAIL_SUBJECT"), .Body = Field(row, "MAIL_MESSAGE"), .IsBodyHtml = True, .SubjectEncoding = Encoding.UTF8, .BodyEncoding = New UTF8Encoding(False)}
        Dim recipients As New Dictionary(Of String, MailAddressCollection) From {{"MAIL_TO", message.To}, {"MAIL_CC", message.CC}, {"MAIL_BCC", message.Bcc}}
        For Each column In recipients.Keys
            If Field(row, column) <> String.Empty Then recipients(column).Add(Field(row, column).Replace(";"c, ","c).Trim(","c))
        Next
        Dim files As String() = Field(row, "AttachmentFiles").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim names As String() = Field(row, "AttachmentFilesName").Split(";"c)
        For i = 0 To files.Length - 1
            Dim attachment As New Attachment(files(i))
            If i < names.Length AndAlso names(i) <> String.Empty Then attachment.Name = names(i)
            message.Attachments.Add(attachment)
        Next
        Return message
    End Function

    Private Function Field(ByVal row As DataRow, ByVal column As String) As String
        Return If(TypeOf row(column) Is DBNull, String.Empty, CStr(row(column)))
    End Function

End Module
