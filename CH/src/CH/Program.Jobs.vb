Imports IxteVex

Namespace CH
    ' The job runner nothing else starts: BLJobProcess.GetJobSchedule (IxteVex/src/BLJobProcess.vb)
    ' queues the schedules that are due and processes the queued jobs; BLBackupHistory.ExecuteBackup makes
    ' the requested backups; BLCurrentAccountSynch.ERPCurrentAccountSynch (technician 0: all) syncs the ERP
    ' current accounts. Each runs at start and then once a minute, the time the schedule cache lasts; one
    ' failing does not stop the others; a pass still running makes the next tick skip.
    Partial Module Program

        Private _jobTimer As Threading.Timer
        Private _jobRunning As Integer

        Private Sub StartJobs()
            _jobTimer = New Threading.Timer(AddressOf RunJobs, Nothing, TimeSpan.Zero, TimeSpan.FromMinutes(1))
            Console.WriteLine("jobs: GetJobSchedule, ExecuteBackup, ERPCurrentAccountSynch once a minute")
        End Sub

        Private Sub RunJobs(ByVal state As Object)
            If Threading.Interlocked.Exchange(_jobRunning, 1) = 1 Then Return
            Try
                For Each job As Action In {Sub() Call New BLJobProcess().GetJobSchedule(), Sub() Call New BLBackupHistory().ExecuteBackup(),
                                           Sub() Call New BLCurrentAccountSynch().ERPCurrentAccountSynch(0, 0)}
                    Try
                        job()
                    Catch ex As Exception
                        Console.Error.WriteLine("jobs: " & ex.ToString())
                    End Try
                Next
            Finally
                Threading.Interlocked.Exchange(_jobRunning, 0)
            End Try
        End Sub
    End Module
End Namespace
