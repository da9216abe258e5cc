Imports BralaVex

Partial Public Class BLCertificates

    ''' <summary>
    ''' Records the first print of an execution's certificate as the latest printed ("P") certificate
    ''' communication ("C") of its schedule to the client, from the back office's certificate
    ''' routine, with the certificate file as reference. Nothing is recorded for an execution
    ''' without schedule.
    ''' </summary>
    Private Sub UpdateCommunicationLog(ByVal dc As BrareVio, ByVal executionId As Long, ByVal loginUserId As Integer, ByVal certificateFile As String)
        Dim scheduleId As Integer? = (From CE In dc.PI_ChecklistExecutions Where CE.ID = executionId Select CE.AgendamentorId_DormeVelAgendamentor).FirstOrDefault()
        If Not scheduleId.HasValue Then
            Return
        End If
        Dim communication As New BLInspectionCommunication
        communication.SaveInspectionCommunicationFromOthers(loginUserId, scheduleId.Value, certificateFile, Nothing, "C", String.Empty, 0, String.Empty,
                                                            BLInspectionCommunication.NotificationType.C.ToString(), Nothing,
                                                            BLInspectionCommunication.NotificationFrom.BO_CERTIFICATE.ToString(), "P")
    End Sub

End Class
