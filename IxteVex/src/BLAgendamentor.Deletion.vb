' Removes schedule records through three entry points and passes one project reassignment straight
' to the data layer. DeleteAgendamentorBasedOnCreatedId lets only the creating user delete a
' schedule, reports the outcome as an error code and hands the removal to DeleteInspections.
' DeleteAgendamentor finds a schedule by object and date, runs a SANS deletion when the Format
' setting is FORMAT2, deletes it, then swaps its allocated status history for a deleted entry.
' DeleteAgendamentorService refuses schedules blocked by a checklist execution or a sent
' re-schedule letter, and deletes timings before the schedule row.
#Region "Namespaces"

Imports BralaVex
Imports BralaVex.DLAgendamentor
Imports BralaVex.DLStatus
Imports BralaVex.DLTRAInfo
Imports BralaVex.DLInspection
Imports System.Transactions
Imports IxteVex.WSSchedulingWindowsService
Imports PI.TranslationLayer
Imports PI.Connector
Imports IxteVex.BLBudgetTimings
Imports System.Configuration
Imports System.Web
Imports IxteVex.BLSharePoint
Imports SHLOK.Notifications
Imports BralaVex.DLCHAgendamentorTimingsDetail
Imports PI.SchemaService
Imports PI.WordReport
Imports IxteVex.WSInspectionSchedulingService
Imports System.Linq
Imports SHLOK.Utilities
Imports System.ServiceModel
Imports PI.Utilities

#End Region

''' <summary>
''' This part of class inludes all business class functions
''' </summary>
Partial Public Class BLAgendamentor : Inherits BaseBusiness

#Region "Variables"

#End Region

    ''' <summary>
    ''' Returns True with errorCode "0" on success. "-00006" means the schedule is missing or was
    ''' created by another user, and "-00016" means the project lookup or DeleteInspections failed.
    ''' object_end_success starts False and is only checked after being passed to DeleteInspections.
    ''' </summary>
    Public Function DeleteAgendamentorBasedOnCreatedId(ByVal AgendamentorId As Integer, ByVal LoginUserid As Integer, ByRef errorCode As String) As Boolean
        Dim object_end_success As Boolean
        Try
            Dim objDataContext As New BrareVio()
            ' Ownership check: the count of distinct ids matching both the schedule id and the
            ' creator is 0 or 1, and 0 covers both a missing schedule and one owned by someone
            ' else.
            Dim ownScheduleCount = (From a In objDataContext.DormeVelAgendamentors _
                                Where a.AgendamentorId = AgendamentorId And a.CreatedUserId = LoginUserid _
                                Select AgId = a.AgendamentorId).Distinct.Count

            If ownScheduleCount > 0 Then
                ' This lookup does not filter by creator, because the ownership check above
                ' already guarded that.
                Dim ProjectSearch = (From AG In objDataContext.DormeVelAgendamentors
                             Where AG.AgendamentorId = AgendamentorId
                             Select New With {AG.ProjectId, AG.ProjectObjectId}).FirstOrDefault

                If ProjectSearch IsNot Nothing Then
                    Dim ProjectId As Long? = ProjectSearch.ProjectId
                    Dim ProjectObjectId As Long? = ProjectSearch.ProjectObjectId
                    Call New BLAgendamentor().DeleteInspections(LoginUserid, ProjectId, ProjectObjectId, AgendamentorId, object_end_success)

                    If object_end_success Then
                        errorCode = "0"
                        Return True
                    Else
                        errorCode = "-00016"
                        Return False
                    End If
                Else
                    errorCode = "-00016"
                    Return False
                End If
            Else
                errorCode = "-00006"
                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Assign projects to new tecnico
    ''' </summary>
    ''' <param name="projectId">tecnico projectId</param>
    ''' <param name="technicoId">tecnico technicoId</param>
    ''' <returns>True if updated succesfully</returns>
    Public Function AssignProjectsToNewUser(ByVal projectId As Integer, ByVal technicoId As Integer) As Boolean
        Return New BralaVex.DLAgendamentor().AssignProjectsToNewUser(projectId, technicoId)
    End Function

    ''' <summary>
    ''' Delete Agendamentor based on the ProjectObjectId and ScheduleDate
    ''' </summary>
    Public Shared Function DeleteAgendamentor(ByVal ProjectObjectId As Integer, ByVal ScheduleDate As Date, ByVal LoginUser As Integer) As Boolean
        Try
            Dim AgendamentorId As Long
            Dim objBrareVio As New BrareVio
            Dim formatSetting As String = ConfigurationManager.AppSettings("Format")
            ' FirstOrDefault gives 0 when no schedule matches the object on that date, with the
            ' time part ignored. The later lookups then find nothing, so the SANS and
            ' status-history steps are skipped, but the data-layer delete below still runs.
            AgendamentorId = (From a In objBrareVio.DormeVelAgendamentors Where a.ProjectObjectId = ProjectObjectId And Convert.ToDateTime(a.ScheduleDate).Date = ScheduleDate Select AgId = a.AgendamentorId).FirstOrDefault
            'Passing Agendamentor id for getting the timings 

            'Checking the Format setting is wf/sans and delete the sans
            Dim objAg = (From a In objBrareVio.DormeVelAgendamentors Where CLng(a.AgendamentorId) = AgendamentorId Select a).FirstOrDefault
            ' Timings are captured before deletion so the SANS step still has them.
            Dim objAgtimings As List(Of BLAgendamentorTimings) = BLAgendamentorTimings.GetAgendamentorTimingsReport(AgendamentorId).ToList
            Dim objAgA As New DormeVelAgendamentor

            objAgA = (From a In objBrareVio.DormeVelAgendamentors Where CLng(a.AgendamentorId) = AgendamentorId Select a).FirstOrDefault

            ' The SANS step runs only when the Format app setting equals FORMAT2, compared
            ' case-insensitively, and the schedule row was found.
            If Not String.IsNullOrEmpty(formatSetting) Then
                If formatSetting.ToUpper = "FORMAT2" Then
                    If objAg IsNot Nothing Then
                        AgendamentorDeleteViaSANS(AgendamentorId, LoginUser, objAg, objAgtimings)
                    End If
                End If
            End If
            DLAgendamentor.DeleteAgendamentor(ProjectObjectId, ScheduleDate)
            ' Status history is rebuilt from the copy loaded earlier. The allocated entry for this
            ' schedule is removed and a deleted entry is added, keyed on the same project, object
            ' and service ids.
            If objAgA IsNot Nothing Then
                BLStatusHistory.DeleteInStatusHistoryForObjects(objAg.ProjectId, objAg.ProjectObjectId, objAg.ProjectServiceId, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated, AgendamentorId) 'deleting the status history for schedule
                BLStatusHistory.InsertStatusHistory(objAg.AgendamentorId, objAg.ProjectId, objAg.ProjectObjectId, objAg.ProjectServiceId, BLStatusInformation.StatusInformation.AgendamentorScheduleDeleted, Nothing, Nothing)
            End If
            ' Returns True whenever no exception occurs, even when no schedule matched.
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Function to Delete the Agendamentor Details based on the Object passed
    ''' </summary>
    Public Shared Function DeleteAgendamentorService(ByVal pAgendamentorid As Integer) As Boolean
        Try
            Dim objBrareVio As New BrareVio
            Dim executionId As Integer = 0
            ' Only the first checklist execution joined to the schedule is considered, and
            ' executionId stays 0 when there is none.
            Dim objExecution = (From CE In objBrareVio.PI_ChecklistExecutions Join SC In objBrareVio.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId
                     Where SC.AgendamentorId = pAgendamentorid Select CE.ID, SC.StatusID_PI_StatusInformation).FirstOrDefault

            If objExecution IsNot Nothing Then
                executionId = objExecution.ID
                If executionId > 0 Then
                    ' A schedule that already has a checklist execution can only be deleted
                    ' when its status is 7 and its checklist data is deleted. Resetting executionId
                    ' to 0 is what lets the deletion continue. Otherwise the function returns
                    ' False and nothing is removed.
                    If objExecution.StatusID_PI_StatusInformation = 7 AndAlso (New IxteVex.Inspection()).DeleteChecklistExecutiondInspectionData(objBrareVio, pAgendamentorid) Then executionId = 0
                End If
            End If

            ' executionId is 0 here either because no execution existed or because it was cleared
            ' above after the checklist data was deleted.
            If executionId = 0 Then
                ' Below script is to check inspections re-schedule letter already sent to the customer or not. If sent, project is not allowed to delete.
                If (From ric In objBrareVio.PI_InspectionCommunications Where ric.AgendamentorId_CH_tblagendamentor = pAgendamentorid _
                    AndAlso ric.EntityType <> "T").Count > 0 Then
                    Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ReScheduleInspectionLetterSent", "Already re-schedule letter sent to customer. So not possible to delete project"), "DeleteAgendamentorService")
                End If

                ' Timings are removed before the schedule row itself.
                BLAgendamentorSchedule.DeleteAgendamentorTimingsNew(pAgendamentorid)

                Dim objAg As New DormeVelAgendamentor
                ' The row is loaded and added to lsttAgendamentor before the data-layer delete
                ' removes it. If no row exists, Nothing is added to the list.
                objAg = (From a In objBrareVio.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentorid Select a).FirstOrDefault
                lsttAgendamentor.Add(objAg)

                BralaVex.DLAgendamentor.DeleteAgendamentorService(pAgendamentorid)

                Return True
            Else
                ' Reached only when an execution exists and either its status is not 7 or deleting
                ' its checklist data returned False. Nothing is removed in that case.
                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
