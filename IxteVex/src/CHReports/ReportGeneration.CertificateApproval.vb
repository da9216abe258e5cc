Imports BralaVex

Namespace CHReports

    Partial Public Class ReportGeneration

        ''' <summary>
        ''' Approves the certificate of an execution by generating it again (SPFTCertificate) for
        ''' the approver. With the digital signature on, the approver must have a signature
        ''' image; otherwise messageKey is "msg_SignatureNotFound" and nothing is generated. An
        ''' approver that is not an employee gives "msg_ApproverNotFound". Returns True when the
        ''' certificate was generated; a failing generation leaves its message in messageKey.
        ''' </summary>
        Public Function SPFTCertificateApprove(ByVal executionId As Long, ByVal approverId As Long?, ByRef messageKey As String,
                                               ByVal isEnabledSignature As Boolean, ByVal modifierUserId As Integer?) As Boolean
            Dim signature As String
            Using dc As New BrareVio
                Dim approver = (From EB In dc.DormeVelEmployeeBasics Where EB.EmployeeId = approverId.GetValueOrDefault(0) Select EB.Sign_Image_Url).ToList()
                If approver.Count = 0 Then
                    messageKey = "msg_ApproverNotFound"
                    Return False
                End If
                signature = approver(0)
            End Using
            If isEnabledSignature AndAlso String.IsNullOrEmpty(signature) Then
                messageKey = "msg_SignatureNotFound"
                Return False
            End If
            Dim filePath As String = String.Empty
            Return SPFTCertificate(executionId, filePath, messageKey, modifierUserId)
        End Function

    End Class

End Namespace
