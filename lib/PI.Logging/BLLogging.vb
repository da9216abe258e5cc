Imports System.Configuration
Imports System.Data.SqlClient
Imports WELMERIA.Utilities

Namespace PI.Logging

    ''' <summary>
    ''' Audit log of user actions: each entry is a row of dbo.[Log] in the program's database
    ''' (connection string "BralaVex.My.MySettings.ConnectionString"): Title = the action,
    ''' Message = its details, EventID = the user, Timestamp = when, Severity "Audit", and a
    ''' FormattedMessage that also names the device. Writing the entry never breaks the caller.
    ''' </summary>
    Public Class BLLogging

        ''' <summary>Where the user did it.</summary>
        Public Enum DeviceType
            ''' <summary>
            ''' The numeric value is written to the Priority column, while FormattedMessage shows
            ''' the member's name. Renumbering a member changes what stored rows mean, and renaming
            ''' one changes the text.
            ''' </summary>
            Desktop = 1
            DesktopPortal = 2
            Browser = 3
        End Enum

        ''' <summary>
        ''' If no connection string has this name, the lookup yields Nothing, and reading
        ''' ConnectionString then throws. The Catch in InsertLogging takes that, so no row is
        ''' written.
        ''' </summary>
        Private Const ConnectionName As String = "BralaVex.My.MySettings.ConnectionString"

        Private Const InsertSql As String =
            "INSERT INTO [dbo].[Log]([EventID], [Priority], [Severity], [Title], [Timestamp], [MachineName], [AppDomainName], [ProcessID], [ProcessName], [ThreadName], [Win32ThreadId], [Message], [FormattedMessage])" & vbCrLf &
            "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)"

        Public Shared Sub InsertLogging(ByVal userId As Long, ByVal actionDate As Date, ByVal device As DeviceType, ByVal action As String, ByVal details As String)
            Try
                Dim process As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
                Dim thread As Threading.Thread = Threading.Thread.CurrentThread
                ' Example: userId 7, device Browser, action "Login" and details "ok" give "…;
                ' User: 7; Device: Browser; Action: Login; Details: ok". Details are not shortened
                ' here, since @p12 is NVarChar(max).
                Dim formatted As String = String.Format("Timestamp: {0:yyyy-MM-dd HH:mm:ss}; User: {1}; Device: {2}; Action: {3}; Details: {4}", actionDate, userId, device, action, details)
                Using connection As New SqlConnection(ConfigurationManager.ConnectionStrings(ConnectionName).ConnectionString)
                    Using command As New SqlCommand(InsertSql, connection)
                        With command.Parameters
                            ' CInt throws OverflowException for an id beyond the Integer range,
                            ' and the Catch drops the entry.
                            .Add("@p0", SqlDbType.Int).Value = CInt(userId)
                            .Add("@p1", SqlDbType.Int).Value = CInt(device)
                            .Add("@p2", SqlDbType.NVarChar, 32).Value = "Audit"
                            ' A Nothing action is stored as an empty Title, but Nothing details
                            ' become NULL through @p11.
                            .Add("@p3", SqlDbType.NVarChar, 256).Value = Cut(If(action, String.Empty), 256)
                            ' SqlDbType.DateTime cannot hold dates before 1753, so Date.MinValue
                            ' fails at ExecuteNonQuery and is caught.
                            .Add("@p4", SqlDbType.DateTime).Value = actionDate
                            .Add("@p5", SqlDbType.NVarChar, 32).Value = Cut(Environment.MachineName, 32)
                            .Add("@p6", SqlDbType.NVarChar, 512).Value = Cut(AppDomain.CurrentDomain.FriendlyName, 512)
                            .Add("@p7", SqlDbType.NVarChar, 256).Value = process.Id.ToString()
                            .Add("@p8", SqlDbType.NVarChar, 512).Value = Cut(process.ProcessName, 512)
                            ' Threads often have no name, and then the column gets NULL.
                            .Add("@p9", SqlDbType.NVarChar, 512).Value = If(CObj(thread.Name), DBNull.Value)
                            .Add("@p10", SqlDbType.NVarChar, 128).Value = thread.ManagedThreadId.ToString()
                            .Add("@p11", SqlDbType.NVarChar, 1500).Value = If(CObj(Cut(details, 1500)), DBNull.Value)
                            .Add("@p12", SqlDbType.NVarChar, -1).Value = formatted
                        End With
                        ' The connection opens only after every parameter is built, and the Using
                        ' blocks close it even when the insert throws.
                        connection.Open()
                        command.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                ' Every failure, from configuration, conversion or SQL, ends here. It is passed to
                ' Logger.ErrorLog and not rethrown.
                Logger.ErrorLog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Returns Nothing for Nothing and the same string when it already fits. Otherwise it keeps
        ''' the first length characters, so Cut("abcdef", 4) gives "abcd".
        ''' </summary>
        Private Shared Function Cut(ByVal text As String, ByVal length As Integer) As String
            If text Is Nothing OrElse text.Length <= length Then Return text
            Return text.Substring(0, length)
        End Function

    End Class

End Namespace
