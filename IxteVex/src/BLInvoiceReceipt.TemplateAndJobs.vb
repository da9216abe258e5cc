Imports BralaVex
Imports IxteVex.CHReports

Partial Public Class BLInvoiceReceipt

    ''' <summary>
    ''' The invoice (type "I") Word template of the schedule's product and checklist (the
    ''' execution's checklist, else the schedule's service), else of the product alone. 0 with
    ''' errorCode set when none is configured.
    ''' </summary>
    Private Function GetInvoiceTemplateId(ByVal scheduleId As Integer, ByRef errorCode As String) As Integer
        Dim productId As Integer?
        Dim checklistId As Integer?
        Using dc As New BrareVio
            productId = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId Select AG.DormeVelProjectBasic.PIServiceTypeID).FirstOrDefault()
            checklistId = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId
                           Select CType(CE.ServiceTypeID_DormeVelMastServiceType, Integer?)).FirstOrDefault()
            If Not checklistId.HasValue Then
                checklistId = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                               Select CType(AG.DormeVelProjectService.ServiceId, Integer?)).FirstOrDefault()
            End If
        End Using
        Try
            Return New BLRelatorioTemplate().GetRelatorioTemplateId(productId.GetValueOrDefault(0), checklistId.GetValueOrDefault(0), "I")
        Catch ex As WebFaultException(Of ExceptionContainer)
            errorCode = GetDBString("msg_WordTemplateConfigurationMissing", "Word template not configured for the type : ") & GetDBString("lbl_Invoice", "Invoice")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Hands the invoice receipts waiting to be sent to the job process: the latest receipt
    ''' communications (mail type InvoiceReceipt) in status P (generated, in the temp folder) or,
    ''' with isPending False, in status E (failed before) go into a new immediate job per entity
    ''' and communication type, back in status N, for GetJobSchedule to send.
    ''' </summary>
    Private Sub PendingInvoiceReceiptsAddToJobProcess(ByVal isPending As Boolean)
        Dim status As String = If(isPending, BLJobProcess.enmJobStatus.P, BLJobProcess.enmJobStatus.E).ToString()
        Using dc As New BrareVio
            Dim receipts = (From IC In dc.PI_InspectionCommunications
                            Where IC.ID_PI_MailType = BLMailType.MailTypes.InvoiceReceipt AndAlso IC.JobStatus = status AndAlso IC.IsLatest = True).ToList()
            For Each group In receipts.GroupBy(Function(a) New With {Key .EntityType = a.EntityType, Key .CommunicationType = a.CommunicationType})
                Dim job As New PI_Jobs_Completed With {.ScheduleName = BLMailType.MailTypes.InvoiceReceipt.ToString(), .ID_PI_MailType = BLMailType.MailTypes.InvoiceReceipt,
                                                       .EntityType = group.Key.EntityType, .CommunicationType = group.Key.CommunicationType,
                                                       .JobType = BLJobs_Pending.enuJobType.IMS.ToString(), .MergeByDestination = False,
                                                       .JobStatus = BLJobProcess.enmJobStatus.N.ToString(), .InspectionCount = group.Count(),
                                                       .CreatedDate = GetCurrentDateTime()}
                dc.PI_Jobs_Completeds.InsertOnSubmit(job)
                dc.SubmitChanges()
                For Each receipt As PI_InspectionCommunication In group
                    receipt.ID_PI_Jobs_Completed = job.ID
                    receipt.JobStatus = BLJobProcess.enmJobStatus.N.ToString()
                Next
                dc.SubmitChanges()
            Next
            SHLOK.Utilities.Logger.TraceLog("PendingInvoiceReceiptsAddToJobProcess(" & status & "): " & receipts.Count & " receipts", "")
        End Using
    End Sub

End Class
