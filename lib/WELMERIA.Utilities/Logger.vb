Imports System.Configuration
Imports System.IO
Imports System.Text

Namespace WELMERIA.Utilities

    ''' <summary>
    ''' Error and trace log. Each call appends one entry to a daily file (Error_yyyyMMdd.log or
    ''' Trace_yyyyMMdd.log) in the folder named by the appSettings key "LogFolder" (default: a Logs
    ''' folder beside the program). Logging never throws: a failure to write is swallowed so that
    ''' it cannot hide the error being logged.
    ''' </summary>
    Public NotInheritable Class Logger

        Private Shared ReadOnly fileLock As New Object()

        Private Sub New()
        End Sub

        Public Shared Sub ErrorLog(ByVal ex As Exception)
            If ex Is Nothing Then Return
            Dim text As New StringBuilder()
            Dim current As Exception = ex
            While current IsNot Nothing
                text.AppendLine(current.GetType().FullName & ": " & current.Message)
                If current.StackTrace IsNot Nothing Then text.AppendLine(current.StackTrace)
                current = current.InnerException
            End While
            Write("Error", text.ToString().TrimEnd())
        End Sub

        Public Shared Sub ErrorLog(ByVal message As String, Optional ByVal detail As String = "")
            Write("Error", Join(message, detail))
        End Sub

        Public Shared Sub TraceLog(ByVal message As String, Optional ByVal detail As String = "")
            Write("Trace", Join(message, detail))
        End Sub

        ''' <summary>The folder the log files go to.</summary>
        Public Shared ReadOnly Property LogFolder As String
            Get
                Dim folder As String = Nothing
                Try
                    folder = ConfigurationManager.AppSettings("LogFolder")
                Catch
                End Try
                If String.IsNullOrWhiteSpace(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs")
                Return folder
            End Get
        End Property

        Private Shared Function Join(ByVal message As String, ByVal detail As String) As String
            If String.IsNullOrEmpty(detail) Then Return message
            Return message & " | " & detail
        End Function

        Private Shared Sub Write(ByVal kind As String, ByVal text As String)
            Try
                Dim now As Date = Date.Now
                Dim folder As String = LogFolder
                Dim file As String = Path.Combine(folder, kind & "_" & now.ToString("yyyyMMdd") & ".log")
                SyncLock fileLock
                    Directory.CreateDirectory(folder)
                    System.IO.File.AppendAllText(file, now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " [" & kind & "] " & text & Environment.NewLine, New UTF8Encoding(False))
                End SyncLock
            Catch
                ' Logging must never break the caller.
            End Try
        End Sub

    End Class

End Namespace
