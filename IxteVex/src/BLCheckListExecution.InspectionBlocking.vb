' Builds a set of flags describing how far a project and one of its schedules have progressed,
' which is used to decide whether an inspection can move from blocked to unblocked. The single
' function opens one data context and runs independent queries against checklist executions,
' schedules, document headers and transactions. Each condition that is met sets one property on
' the result. Project-wide flags filter by the project id, and schedule flags filter by the
' schedule id. Any failure is logged and yields Nothing, so callers must handle a null result.
Imports BralaVex, System.Linq.Dynamic.Core
Imports PI.Framework.Utility.TimeZoneHelper
Imports System.Xml
Imports System.Web
Imports SHLOK.Utilities
Imports SHLOK.Web.Libraries

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness

#Region "Public Functions"



    ''' <summary>
    ''' Purpose decide whether inspection can be changed from blocked to unblocked
    ''' </summary>
    ''' <param name="inspectorId"></param>
    ''' <param name="scheduleId"></param>
    ''' <param name="Idproject"></param>
    ''' <returns></returns>
    Public Function GetInspectionBlockedInforamtion(ByVal inspectorId As Integer, ByVal scheduleId As Integer, ByVal Idproject As Integer) As InspectionBlockedInforamtion
        ' Flags whose condition is not met are never assigned here, so they keep whatever value
        ' the new object starts with.
        Try
            Dim objInspectionBlockedInforamtion As New InspectionBlockedInforamtion
            Using objBrareVio As New BrareVio()
                ' Stores the number of project objects of type "O" for this project; zero means
                ' the project has none.
                objInspectionBlockedInforamtion.MultipleObjectCount = (From PO In objBrareVio.DormeVelProjectObjects Where PO.GoObjectType = "O" AndAlso PO.ProjectId = Idproject).Count
                ' A project counts as executed when any of its checklist executions is joined to a
                ' schedule that is completed, has a certificate generated, has any ClosedDate, or
                ' is cancelled at the process, project or schedule level. Executions without a
                ' matching schedule drop out of the join.
                Dim QueryExce = From CE In objBrareVio.PI_ChecklistExecutions Join SC In objBrareVio.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId Where CE.ProjectID_DormeVelProjectBasics = Idproject AndAlso (SC.StatusID_PI_StatusInformation = CInt(BLStatusInformation.StatusInformation.ExecutionCompleted) OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.CertificateGenerate OrElse SC.ClosedDate IsNot Nothing OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProcessosCancelled OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProjectCancelled OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ScheduleCancelled) Select CE
                If QueryExce.Count > 0 Then
                    objInspectionBlockedInforamtion.MultipleInspectionExecuted = True
                End If
                ' The invoice is checked in two steps: first, any document header on a schedule of
                ' the project is looked for. Only if that gives a null or empty id does the code
                ' fall back to a paid "IC" transaction.
                Dim QueryInvoice = From DH In objBrareVio.PI_DocumentHeaders Join SC In objBrareVio.DormeVelAgendamentors On DH.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId Where SC.ProjectId = Idproject Select DH.DocumentId
                Dim InvoiceId As String = QueryInvoice.FirstOrDefault
                If String.IsNullOrEmpty(InvoiceId) Then
                    Dim QueryPaidChargeDocument = From TC In objBrareVio.PI_Transactions Join SC In objBrareVio.DormeVelAgendamentors On TC.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId Where SC.ProjectId = Idproject AndAlso TC.Code = "IC" AndAlso TC.PaidValue > 0 Select TC.DocumentNumber
                    InvoiceId = QueryPaidChargeDocument.FirstOrDefault
                End If

                ' Either source sets the flag. For example, with no header but one IC transaction
                ' with PaidValue 10, the document number is found and InvoiceGenerated becomes
                ' True.
                If Not String.IsNullOrEmpty(InvoiceId) Then
                    objInspectionBlockedInforamtion.InvoiceGenerated = True
                End If
                ' Unlike the executed check above, only the ExecutionStarted status counts here,
                ' across the whole project.
                Dim QueryMultipleInspectionStarted = From CE In objBrareVio.PI_ChecklistExecutions Join SC In objBrareVio.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId Where CE.ProjectID_DormeVelProjectBasics = Idproject AndAlso (SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ExecutionStarted) Select CE
                If QueryMultipleInspectionStarted.Count > 0 Then
                    objInspectionBlockedInforamtion.MultipleInspectionStarted = True
                End If
                'Conditions to check the block status of the scheduled inspection
                Dim QueryScheduleExce = From CE In objBrareVio.PI_ChecklistExecutions Join SC In objBrareVio.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId Where SC.AgendamentorId = scheduleId AndAlso (SC.StatusID_PI_StatusInformation = CInt(BLStatusInformation.StatusInformation.ExecutionCompleted) OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.CertificateGenerate OrElse SC.ClosedDate IsNot Nothing OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProcessosCancelled OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProjectCancelled OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ScheduleCancelled) Select CE
                ' Uses the same status set as the project-wide executed check, limited to the
                ' given schedule.
                If QueryScheduleExce.Count > 0 Then
                    objInspectionBlockedInforamtion.ScheduleInspectionExecuted = True
                End If
                ' For the schedule, a terminated inspection also counts as started. Filtering on
                ' the execution's schedule key is equivalent to filtering on SC.AgendamentorId
                ' because of the join.
                Dim QueryScheduleStarted = From CE In objBrareVio.PI_ChecklistExecutions Join SC In objBrareVio.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso (SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ExecutionStarted OrElse SC.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.InspectionTerminated) Select CE
                If QueryScheduleStarted.Count > 0 Then
                    objInspectionBlockedInforamtion.ScheduleInspectionStarted = True
                End If
                ' A schedule that has a parent schedule id is treated as a re-inspection; no
                ' checklist execution is needed for this flag.
                Dim QueryExistReInspection = From AG In objBrareVio.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId AndAlso AG.Parent_ScheduleId.HasValue Select AG
                If QueryExistReInspection.Count > 0 Then
                    objInspectionBlockedInforamtion.ReInspection = True
                End If


            End Using

            ' Reached only when every query has succeeded.
            Return objInspectionBlockedInforamtion

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return Nothing
        End Try

    End Function

#End Region

End Class
