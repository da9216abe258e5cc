Imports System.Data.SqlClient
Imports WELMERIA.Utilities

Namespace WELMERIA.Notifications

    ''' <summary>
    ''' Queues mails as rows of tblMail in the database whose server, name, user and password the
    ''' caller passes; the mail sender sends the rows that are Waiting.
    ''' </summary>
    Public Class Mail

        ''' <summary>
        ''' Each public call opens its own connection from the server, database and credentials the
        ''' caller passes; no state is kept between calls. AddNewMail goes through
        ''' AddRecordInTblMail, which fills this parameterized INSERT through DbValue, JoinFiles and
        ''' TypeCode and reads back the new MAIL_ID. UpdateStatus later writes the result of a send
        ''' onto that row by MAIL_ID. Both methods log database errors and swallow them: the insert
        ''' reports 0, and the update gives the caller no sign of failure.
        ''' </summary>
        Private Const InsertSql As String =
            "INSERT INTO [dbo].[tblMail]([MAIL_FROM], [MAIL_TO], [MAIL_CC], [MAIL_BCC], [MAIL_MESSAGE], [MAIL_SUBJECT], [MAIL_STATUS], [MAIL_NO_OF_RETRY], [MAIL_CREATED_DATE], [AttachmentFiles], [MailType], [BadgeCount], [AttachmentFilesName])" & vbCrLf &
            "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)" & vbCrLf &
            "SELECT CONVERT(BigInt,SCOPE_IDENTITY()) AS [value]"

        ''' <summary>Queues the mail (status Waiting). False when it could not be stored.</summary>
        Public Function AddNewMail(ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String, ByVal message As Message) As Boolean
            ' AddRecordInTblMail returns 0 on any failure and the new identity otherwise, so "> 0"
            ' turns it into a success flag.
            Return AddRecordInTblMail(server, database, userName, password, message, MailStatus.Waiting) > 0
        End Function

        ''' <summary>
        ''' Stores the message as a row of tblMail with the given MAIL_STATUS and returns its
        ''' MAIL_ID, or 0 when it could not be stored (the error is logged).
        ''' </summary>
        Public Function AddRecordInTblMail(ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String, ByVal message As Message, ByVal mailStatus As Integer) As Long
            Try
                Using connection As New SqlConnection(ConnectionString(server, database, userName, password))
                    Using command As New SqlCommand(InsertSql, connection)
                        With command.Parameters
                            .Add("@p0", SqlDbType.NVarChar, 200).Value = DbValue(message.FromAddress)
                            ' Size -1 declares the parameter as nvarchar(max), so address lists
                            ' and the message body are not cut to a fixed length.
                            .Add("@p1", SqlDbType.NVarChar, -1).Value = DbValue(message.ToAddress)
                            .Add("@p2", SqlDbType.NVarChar, -1).Value = DbValue(message.CCAddress)
                            .Add("@p3", SqlDbType.NVarChar, -1).Value = DbValue(message.BCCAddress)
                            .Add("@p4", SqlDbType.NVarChar, -1).Value = DbValue(message.Content)
                            .Add("@p5", SqlDbType.NVarChar, 200).Value = DbValue(message.Subject)
                            ' CByte throws for a status outside 0–255. That happens inside the
                            ' Try, so the error is logged and 0 is returned.
                            .Add("@p6", SqlDbType.TinyInt).Value = CByte(mailStatus)
                            ' A new row always starts with a retry count of zero.
                            .Add("@p7", SqlDbType.Int).Value = 0
                            .Add("@p8", SqlDbType.DateTime).Value = Date.Now
                            ' JoinFiles gives Nothing when no file name is left, so the column
                            ' gets NULL.
                            .Add("@p9", SqlDbType.VarChar, -1).Value = DbValue(JoinFiles(message.AttachmentFiles))
                            ' Any type other than SMS or PUSH is stored as "EML".
                            .Add("@p10", SqlDbType.VarChar, 10).Value = TypeCode(message.MailType)
                            .Add("@p11", SqlDbType.Int).Value = message.BadgeCount
                            .Add("@p12", SqlDbType.VarChar, -1).Value = DbValue(JoinFiles(message.AttachmentFilesName))
                        End With
                        connection.Open()
                        ' ExecuteScalar returns the trailing SELECT's SCOPE_IDENTITY value, which
                        ' is already converted to bigint. That value is the MAIL_ID of the row
                        ' this command inserted.
                        Return Convert.ToInt64(command.ExecuteScalar())
                    End Using
                End Using
            Catch ex As Exception
                Logger.ErrorLog(ex)
                Return 0
            End Try
        End Function

        ''' <summary>Sets the status of a stored row after a send, with the service's answer.</summary>
        Public Sub UpdateStatus(ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String, ByVal mailId As Long, ByVal mailStatus As Integer, ByVal apiStatus As String)
            Try
                Using connection As New SqlConnection(ConnectionString(server, database, userName, password))
                    Using command As New SqlCommand("UPDATE [dbo].[tblMail] SET [MAIL_STATUS] = @p0, [API_Status] = @p1, [MAIL_UPDATE_DATE] = @p2, [LastProcessedDate] = @p2 WHERE [MAIL_ID] = @p3", connection)
                        command.Parameters.Add("@p0", SqlDbType.TinyInt).Value = CByte(mailStatus)
                        ' The parameter is limited to 50 characters, so a longer service answer
                        ' keeps only its first 50 (60 characters become 50). A null answer is
                        ' stored as NULL.
                        command.Parameters.Add("@p1", SqlDbType.NVarChar, 50).Value = DbValue(If(apiStatus IsNot Nothing AndAlso apiStatus.Length > 50, apiStatus.Substring(0, 50), apiStatus))
                        ' The one @p2 value sets both MAIL_UPDATE_DATE and LastProcessedDate, so
                        ' the two columns always match after an update.
                        command.Parameters.Add("@p2", SqlDbType.DateTime).Value = Date.Now
                        command.Parameters.Add("@p3", SqlDbType.BigInt).Value = mailId
                        connection.Open()
                        command.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                ' A failed update is only logged, and the row keeps its previous status.
                Logger.ErrorLog(ex)
            End Try
        End Sub

        Friend Shared Function ConnectionString(ByVal server As String, ByVal database As String, ByVal userName As String, ByVal password As String) As String
            Dim builder As New SqlConnectionStringBuilder()
            builder.DataSource = server
            builder.InitialCatalog = database
            ' An empty or null user name selects Windows integrated security and ignores the
            ' password. Otherwise a SQL login is used, and a null password becomes empty.
            If String.IsNullOrEmpty(userName) Then
                builder.IntegratedSecurity = True
            Else
                builder.UserID = userName
                builder.Password = If(password, String.Empty)
            End If
            Return builder.ConnectionString
        End Function

        ''' <summary>The code tblMail.MailType holds (the codes the mail templates use).</summary>
        Private Shared Function TypeCode(ByVal type As NotificationType) As String
            Select Case type
                Case NotificationType.SMS
                    Return "SMS"
                Case NotificationType.PUSH
                    Return "PSH"
                Case Else
                    Return "EML"
            End Select
        End Function

        Private Shared Function JoinFiles(ByVal files As String()) As String
            If files Is Nothing Then Return Nothing
            ' Empty entries are dropped before joining: {"a.pdf", "", "b.pdf"} becomes
            ' "a.pdf;b.pdf", and a list of only empty entries yields Nothing.
            Dim names = files.Where(Function(f) Not String.IsNullOrEmpty(f)).ToArray()
            If names.Length = 0 Then Return Nothing
            Return String.Join(";", names)
        End Function

        Private Shared Function DbValue(ByVal value As String) As Object
            ' ADO.NET needs DBNull.Value, not Nothing, to send SQL NULL, so null strings are
            ' mapped here.
            If value Is Nothing Then Return DBNull.Value
            Return value
        End Function

    End Class

End Namespace
