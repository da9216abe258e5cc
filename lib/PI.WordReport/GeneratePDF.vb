Imports System.Configuration
Imports System.IO

Namespace PI.WordReport.GeneratePDF

    ''' <summary>
    ''' Turns a Word document into PDF with LibreOffice headless ("soffice --headless --convert-to
    ''' pdf"). The program is "soffice" on the PATH unless the appSetting "LibreOfficePath" names
    ''' another. Conversions run one at a time, each process with this process's own LibreOffice
    ''' profile folder, so two services on one machine do not share a profile.
    ''' </summary>
    Public Class GeneratePDF

        Public Const PROGRAM_SETTING As String = "LibreOfficePath"
        Private Const TIMEOUT_MS As Integer = 180000
        Private Shared ReadOnly ConvertLock As New Object()

        ''' <summary>
        ''' Writes the PDF of documentPath beside it and returns its path. The PDF's file name is the
        ''' document's in lower case ("Letter_A.docx" gives "letter_a.pdf"), because callers lower-case
        ''' the path they get back before they use it.
        ''' </summary>
        Public Shared Function PrintFile(ByVal documentPath As String) As String
            Dim source As String = Path.GetFullPath(documentPath)
            If Not File.Exists(source) Then Throw New FileNotFoundException("The document to convert to PDF does not exist.", source)
            Dim folder As String = Path.GetDirectoryName(source)
            Dim written As String = Path.Combine(folder, Path.GetFileNameWithoutExtension(source) & ".pdf")
            Dim target As String = Path.Combine(folder, Path.GetFileNameWithoutExtension(source).ToLowerInvariant() & ".pdf")

            SyncLock ConvertLock
                If File.Exists(written) Then File.Delete(written)
                RunSoffice(source, folder)
                If Not File.Exists(written) Then Throw New IOException("LibreOffice wrote no PDF for " & source)
                If Not String.Equals(written, target, StringComparison.Ordinal) Then
                    If File.Exists(target) Then File.Delete(target)
                    File.Move(written, target)
                End If
            End SyncLock
            Return target
        End Function

        Private Shared Sub RunSoffice(ByVal source As String, ByVal outFolder As String)
            Dim program As String = ConfigurationManager.AppSettings(PROGRAM_SETTING)
            If String.IsNullOrEmpty(program) Then program = "soffice"
            Dim profile As String = Path.Combine(Path.GetTempPath(), "pi-wordreport-lo-" & Process.GetCurrentProcess().Id.ToString())
            Dim info As New ProcessStartInfo(program) With {
                .Arguments = String.Format("-env:UserInstallation={0} --headless --norestore --nologo --convert-to pdf --outdir {1} {2}",
                                           Quote(New Uri(profile).AbsoluteUri), Quote(outFolder), Quote(source)),
                .UseShellExecute = False,
                .RedirectStandardOutput = True,
                .RedirectStandardError = True,
                .CreateNoWindow = True
            }
            Using proc As Process = Process.Start(info)
                Dim output = proc.StandardOutput.ReadToEndAsync()
                Dim errors = proc.StandardError.ReadToEndAsync()
                If Not proc.WaitForExit(TIMEOUT_MS) Then
                    Try
                        proc.Kill()
                    Catch
                    End Try
                    Throw New TimeoutException("LibreOffice did not convert " & source & " within " & (TIMEOUT_MS \ 1000).ToString() & " s.")
                End If
                proc.WaitForExit()
                If proc.ExitCode <> 0 Then
                    Throw New IOException("LibreOffice failed (exit " & proc.ExitCode.ToString() & ") on " & source & ": " & errors.Result & output.Result)
                End If
            End Using
        End Sub

        Private Shared Function Quote(ByVal value As String) As String
            Return """" & value.Replace("""", "\""") & """"
        End Function

    End Class

End Namespace
