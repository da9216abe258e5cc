' Closes inspections for a schedule, either on request or automatically in a batch, and passes
' schedule status changes on to the data layer. A requested close changes the checklist execution
' only after the status update reports success. The batch path picks failed or pending inspections
' that are more than a day old. It stamps each one's closed date and logs a history entry, then
' saves all the dates in one submit.
Imports System.Data
Imports System.Collections.Generic
Imports System.Web
Imports BralaVex
Imports WELMERIA.Utilities

Imports System.Linq.Dynamic.Core
Imports System.Linq
Imports System.Linq.Expressions

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness
    Public Delegate Sub dlcSaveTagValues(ByVal technicianId As Integer, ByVal projectId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long, ByVal levelId As Long, ByVal tagId As Long, ByVal tagValue As String)

    Public Delegate Sub dlcUpdateCascadingDropdownBookmarkDetails(ByVal checklistExecutionId As Long, ByVal checklistExecutionDetailID As Long, ByVal cascadingDropdownValues As String)


    Public Delegate Sub dlcUpdateBookmarkDetails(ByVal p_ChecklistDetailsProperty As PI_ChecklistExecutionDetail)
    Public Delegate Function dlcUpdateStatusPI_IPad(ByVal p_AgendamentorID As Integer) As Integer

    Public Enum InspectionResult
        Fail = 1
        Pending = 2
        Approved = 3
    End Enum

    Public Enum EmailPrintResult
        Email = 1
        Print = 2
    End Enum


    ''' <summary>
    ''' Returns False and leaves the checklist execution untouched when the status update fails.
    ''' Otherwise the same lifecycle integer is stored on the first checklist execution found for
    ''' the schedule.
    ''' </summary>
    Public Function CloseInspection(ByVal userId As Integer, ByVal scheduleId As Integer, ByVal closeInspectionLifeCycle As Integer) As Boolean
        If (New BLStatusMaintenance()).UpdateInspectionClosedStatus(userId, scheduleId, CType(closeInspectionLifeCycle, IxteVex.BLClients.ClosedInspectionLifecycle)) Then

            Using _dbContext As New BralaVex.BrareVio

                _dbContext.PI_ChecklistExecutions.Where(Function(p) p.AgendamentorId_DormeVelAgendamentor = scheduleId).Select(Function(p) p).FirstOrDefault.CloseInspectionLifecycle = closeInspectionLifeCycle

                ' Without this call the assigned lifecycle would be discarded when the context is
                ' disposed.
                _dbContext.SubmitChanges()
            End Using

            Return True
        Else
            Return False
        End If
    End Function

    Public Sub InspectionClosedForPendingFaildInspections()
        Dim schedules As List(Of DormeVelAgendamentor)
        Using _dbContext As New BralaVex.BrareVio
            ' Eligible rows have no closed date, a result of "F" or "P", and none of the three
            ' cancelled statuses. The inspection date plus one day must also be no later than now.
            ' For example, an inspection at 10:00 becomes eligible at 10:00 the next day.
            schedules = (From AG In _dbContext.DormeVelAgendamentors Join CE In _dbContext.PI_ChecklistExecutions On AG.AgendamentorId Equals CE.AgendamentorId_DormeVelAgendamentor
                        Where AG.ClosedDate Is Nothing AndAlso (CE.Result = "F" Or CE.Result = "P") AndAlso AG.StatusID_PI_StatusInformation <> BLStatusInformation.StatusInformation.ProjectCancelled AndAlso _
                                                                                                        AG.StatusID_PI_StatusInformation <> BLStatusInformation.StatusInformation.ProcessosCancelled AndAlso AG.StatusID_PI_StatusInformation <> BLStatusInformation.StatusInformation.ScheduleCancelled AndAlso _
                                                                                                        CE.InspectionDate.Value.AddDays(1) <= Me.GetCurrentDateTime(DateTime.MinValue, 0)
                        Select AG).ToList()

            ' The join returns a schedule once per matching execution, so a schedule with two such
            ' executions gets two history entries.
            For Each _agendamento As DormeVelAgendamentor In schedules
                _agendamento.ClosedDate = Me.GetCurrentDateTime(DateTime.MinValue, 0)
                ' Creating Log for Closure of Inspection
                BLObjectInspectionHistory.InsertObjectInspectionHistory(_agendamento.AgendamentorId, BaseBusiness.GetDBString("lbl_InspectionClosedByAutomatically", "Inspection Closed automatically"), 0, False)
            Next
            ' One submit saves every closed date set in the loop.
            _dbContext.SubmitChanges()
        End Using
    End Sub


    ''' <summary>
    ''' Returns True whatever the data layer call does.
    ''' </summary>
    Public Function UpdateStatusInAgendamento(ByVal scheduleId As Integer, ByVal pStatus As Integer) As Boolean
        DLAgendamentor.UpdateStatusInAgendamento(scheduleId, pStatus)
        Return True
    End Function

End Class
