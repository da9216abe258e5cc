Imports IxteVex

Namespace CH
    ' The job runner nothing else starts: BLJobProcess.GetJobSchedule (001_IxteVex/src/BLJobProcess.vb)
    ' queues the schedules that are due and processes the queued jobs. It runs at start and then once a
    ' minute, the time its schedule cache lasts; a pass still running makes the next tick skip.
    Partial Module Program

        Private _jobTimer As Threading.Timer
        Private _jobRunning As Integer

        Private Sub StartJobs()
            _jobTimer = New Threading.Timer(AddressOf RunJobs, Nothing, TimeSpan.Zero, TimeSpan.FromMinutes(1))
            Console.WriteLine("jobs: BLJobProcess.GetJobSchedule once a minute")
        End Sub

        Private Sub RunJobs(ByVal state As Object)
            If Threading.Interlocked.Exchange(_jobRunning, 1) = 1 Then Return
            Try
                Call New BLJobProcess().GetJobSchedule()
            Catch ex As Exception
                Console.Error.WriteLine("jobs: " & ex.ToString())
            Finally
                Threading.Interlocked.Exchange(_jobRunning, 0)
            End Try
        End Sub
    End Module
End Namespace
