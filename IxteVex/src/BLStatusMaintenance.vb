' Moves inspection work through its hierarchy of project, project object, project service and
' schedule (Agendamentor), writing the new status at each level and adding a status history row
' for each change. Completing an execution stamps end dates on the object and then the project
' once all of their children are closed, and reopening clears those dates again. The UpdateStatus
' overloads, UpdateScheduleStatus and UpdateStatusInformation differ in which of the service,
' schedule, object and project tables they write. The cancellation methods pass a cancellation
' reason from a project down to its objects and their schedules, and cancelling a schedule also
' removes its timings and marks it cancelled. Each method opens its own BrareVio context or calls
' shared BralaVex DL methods, and the class has no fields, so no state carries over between calls.
Imports BralaVex
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities

<DataContract()>
Public Class BLStatusMaintenance
    Inherits BaseBusiness
    Public Sub New()

    End Sub


#Region "Execution Completion/Reopen"
    ''' <summary>
    ''' Completes the execution of one schedule. The steps run in a fixed order: close the
    ''' schedule's PI, stamp the object end date if every service of the schedule is closed, stamp
    ''' the project end date if every object is closed, and then write the service status and its
    ''' history.
    ''' </summary>
    Public Shared Function CompleteExecution(ByVal p_AgendamentorID As Integer?, ByVal ProjServiceId As Long, ByVal ProjectId As Long, ByVal ProjectObjectId As Long, ByVal TechnicoId As Long, ByRef strMsg As String) As Boolean
        BLAgendamentor.CloseProjectPI(p_AgendamentorID, TechnicoId)

        ' The result is ignored. When the services are not all closed, the object simply keeps its
        ' current end date.
        UpdateEstablishmentoEnddate(p_AgendamentorID, ProjectObjectId, ProjectId)

        UpdateProjectEnddate(ProjectId)

        ' The service status is set to the literal id 13 and a history row is written for the
        ' schedule and technician.
        UpdateStatus(p_AgendamentorID, ProjectId, ProjectObjectId, ProjServiceId, 13, Nothing, TechnicoId)

        ' Callers get True whenever no exception escapes. The Boolean results of the steps above
        ' are not checked.
        Return True
    End Function

    ''' <summary>
    ''' Returns False without writing anything unless AllServicesClosedForEstablishment is True for
    ''' the schedule. Only then is the end date of ProjectObjectId set.
    ''' </summary>
    Private Shared Function UpdateEstablishmentoEnddate(ByVal p_AgendamentorID As Integer?, ByVal ProjectObjectId As Long, ByVal ProjectId As Long) As Boolean
        If BralaVex.DLStatusMaintenance.AllServicesClosedForEstablishment(p_AgendamentorID) = True Then
            Return BralaVex.DLStatusMaintenance.UpdateEstablishmentoEnddate(ProjectObjectId)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Once all of the project's objects are closed, a ProjectCompleted history row is written,
    ''' with 0 for the object and service ids and no schedule or technician, and then the project
    ''' end date is set.
    ''' </summary>
    Private Shared Function UpdateProjectEnddate(ByVal ProjectId As Long) As Boolean
        If BralaVex.DLStatusMaintenance.AllEstablismentsClosedForProject(ProjectId) = True Then
            ' The 7-argument UpdateStatus also calls UpdateServierStatus with service id 0 before
            ' writing the history row.
            UpdateStatus(Nothing, ProjectId, 0, 0, BLStatusInformation.StatusInformation.ProjectCompleted, Nothing, Nothing)
            Return BralaVex.DLStatusMaintenance.UpdateProjectEnddate(ProjectId)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reverses CompleteExecution. The schedule is reopened, both end dates are cleared and the
    ''' service status is set to the literal id 14.
    ''' </summary>
    Public Shared Function ReopenExecution(ByVal p_AgendamentorID As Integer?, ByVal ProjServiceId As Long, ByVal ProjectId As Long, ByVal ProjectObjectId As Long, ByVal TechnicoId As Long, ByRef strMsg As String) As Boolean
        BralaVex.DLStatusMaintenance.ReOpenAgendamentor(p_AgendamentorID, TechnicoId)

        ' Unlike completion, no all-closed check runs here, so the object and project end dates
        ' are always cleared, even when other schedules are still closed.
        ResetEstablishmentoEnddate(ProjectObjectId)

        ResetProjectEnddate(ProjectId)

        UpdateStatus(p_AgendamentorID, ProjectId, ProjectObjectId, ProjServiceId, 14, Nothing, TechnicoId)

        Return True
    End Function

    Private Shared Function ResetEstablishmentoEnddate(ByVal ProjectObjectId As Long) As Boolean
        Return BralaVex.DLStatusMaintenance.ResetEstablishmentoEnddate(ProjectObjectId)
    End Function

    ''' <summary>
    ''' The ProjectCompletion history row written by UpdateProjectEnddate is deleted first, so that
    ''' history and the project end date stay in step.
    ''' </summary>
    Private Shared Function ResetProjectEnddate(ByVal ProjectId As Long) As Boolean
        BralaVex.DLStatusMaintenance.DeleteProjectCompletionInStatusHistory(ProjectId)
        Return BralaVex.DLStatusMaintenance.ResetProjectEnddate(ProjectId)
    End Function
    ''' <summary>
    ''' Records report generation for one checklist execution. The schedule, project, object and
    ''' service ids are read from that execution's related rows, and the status is written through
    ''' the 7-argument UpdateStatus.
    ''' </summary>
    Public Shared Function UpdateReportGeneratedStatus(ByVal ID_PI_ChecklistExecution As Long) As Boolean
        Dim objCheckListExecution As New BralaVex.PI_ChecklistExecution
        Dim checkCheckListExecution = BralaVex.DLCheckListExecution.GetExecutiondata(0, ID_PI_ChecklistExecution, 0, 0, 0)
        ' If no execution matches, objCheckListExecution becomes Nothing and the property reads
        ' below throw. There is no Catch, so the exception reaches the caller.
        objCheckListExecution = checkCheckListExecution.FirstOrDefault

        Dim p_AgendamentorId = objCheckListExecution.AgendamentorId_DormeVelAgendamentor
        Dim ProjectId = objCheckListExecution.DormeVelProjectBasic.ProjectId
        Dim ProjectObjectId = objCheckListExecution.DormeVelProjectService.DormeVelProjectObject.ProjectObjectId
        Dim ProjServiceId = objCheckListExecution.DormeVelProjectService.ProjectServiceId
        ' The execution's CreatorUserId is passed in the technician slot, so the history row
        ' carries the report creator.
        UpdateStatus(p_AgendamentorId, ProjectId, ProjectObjectId, ProjServiceId, BLStatusInformation.StatusInformation.ReportGenerationCreated, Nothing, objCheckListExecution.CreatorUserId)
        Return True
    End Function
#End Region

#Region "Status Updation on the object level and agendamentor level"

    ''' <summary>
    ''' Public entry point for status changes at service level. It always returns True, whatever
    ''' UpdateServiceStatus reports.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal p_Agendamentor As Integer?, ByVal ProjectId As Long, ByVal ProjectObjectId As Long, ByVal ServiceId As Long, ByVal StatusId As Integer, ByVal p_Statusdate As Date?, ByVal p_TechnicoId As Long?) As Boolean
        UpdateServiceStatus(p_Agendamentor, ProjectId, ProjectObjectId, ServiceId, StatusId, p_Statusdate, p_TechnicoId)
        Return True
    End Function

    ''' <summary>
    ''' Writes the service status, then always adds a history row with the caller's date and
    ''' technician. It returns only the result of the service write.
    ''' </summary>
    Private Shared Function UpdateServiceStatus(ByVal p_Agendamentor As Integer?, ByVal ProjectId As Long, ByVal ProjectObjectId As Long, ByVal pProjectServiceId As Long, ByVal StatusId As Integer, ByVal p_Statusdate As Date?, ByVal p_TechnicoId As Long?) As Boolean
        Dim result = BralaVex.DLStatusMaintenance.UpdateServierStatus(pProjectServiceId, StatusId)
        BLStatusHistory.InsertStatusHistory(p_Agendamentor, ProjectId, ProjectObjectId, pProjectServiceId, StatusId, p_Statusdate, p_TechnicoId, Nothing, Nothing)
        Return result
    End Function
    ''' <summary>
    ''' Overload keyed on the schedule id alone. The project, object, service and technician ids are
    ''' read from the schedule row, and then the service, schedule and object statuses are all set
    ''' to pStatusId.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal pAgendamentorID As Integer, ByVal pStatusId As BLStatusInformation.StatusInformation) As Boolean
        Dim dbContext As New BrareVio
        ' If no schedule matches, ret is Nothing. The first access inside the Try then throws, and
        ' the Catch returns False.
        Dim ret = (From AG In dbContext.DormeVelAgendamentors Where AG.AgendamentorId = pAgendamentorID _
             Select AG.ProjectId, AG.ProjectObjectId, AG.ProjectServiceId, AG.TechnicoId).FirstOrDefault
        Try
            ' ProjectServiceId is nullable on the schedule, so .Value throws when the schedule has
            ' no service. That case also ends in the Catch.
            BralaVex.DLStatusMaintenance.UpdateServierStatus(ret.ProjectServiceId.Value, pStatusId)
            BralaVex.DLAgendamentor.UpdateStatusInAgendamento(pAgendamentorID, pStatusId)
            BralaVex.DLStatusMaintenance.UpdateProjectObjectStatus(ret.ProjectObjectId, pStatusId)
            ' The history row is stamped with GetCurrentDateTime and with the technician stored on
            ' the schedule.
            BLStatusHistory.InsertStatusHistory(pAgendamentorID, ret.ProjectId, ret.ProjectObjectId, ret.ProjectServiceId, pStatusId, GetCurrentDateTime, ret.TechnicoId, Nothing, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates Agendamentor status, for PI info pages
    ''' </summary>
    ''' <param name="pAgendamentorID">Agendamentor Id for whihc status is to be updated</param>
    ''' <param name="pStatusId">Status to set</param>
    ''' <param name="pTechnicoId">Tecnico</param>
    ''' <returns>True if updated</returns>
    Friend Shared Function UpdateStatus(ByVal pAgendamentorID As Integer, ByVal pStatusId As Integer, ByVal pTechnicoId As Integer) As Boolean
        ' Differs from the public overload in two ways: the project object status is left
        ' untouched, and the history row uses the technician the caller passes in rather than the
        ' one on the schedule.
        Dim dbContext As New BrareVio
        Dim ret = (From AG In dbContext.DormeVelAgendamentors Where AG.AgendamentorId = pAgendamentorID _
             Select AG.ProjectId, AG.ProjectObjectId, AG.ProjectServiceId, AG.TechnicoId).FirstOrDefault
        Try
            BralaVex.DLStatusMaintenance.UpdateServierStatus(ret.ProjectServiceId.Value, pStatusId)
            BralaVex.DLAgendamentor.UpdateStatusInAgendamento(pAgendamentorID, pStatusId)
            BLStatusHistory.InsertStatusHistory(pAgendamentorID, ret.ProjectId, ret.ProjectObjectId, ret.ProjectServiceId, pStatusId, GetCurrentDateTime, pTechnicoId, Nothing, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Agendamentor Scheduling"
    ' Starting date 6th May '2013
    ''' <summary>
    ''' Closes the inspection when it reaches the step of its life cycle at which the client's
    ''' configuration for the product closes inspections (dbCloseInspectionLifecycle). A
    ''' configuration without that step closes at any step. Closing stamps the schedule's closed
    ''' date and writes the "Inspection Closed" history. Returns True when the inspection was
    ''' closed.
    ''' </summary>
    Public Function UpdateInspectionClosedStatus(ByVal userId As Integer, ByVal scheduleId As Integer, ByVal lifecycle As BLClients.ClosedInspectionLifecycle) As Boolean
        ' A fresh context is created inline to read only the client and PI service type of the
        ' schedule's project.
        Dim project = (From AG In New BrareVio().DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                       Select AG.DormeVelProjectBasic.ClientId, AG.DormeVelProjectBasic.PIServiceTypeID).FirstOrDefault()
        ' An unknown schedule is neither closed nor recorded.
        If project Is Nothing Then
            Return False
        End If
        ' Null client or service type ids are passed as 0 to the configuration lookup.
        Dim configuration As BLConfigurationParameters = New BLConfigurationParameters().GetConfigurationParameters(project.ClientId.GetValueOrDefault(0), 0, project.PIServiceTypeID.GetValueOrDefault(0), 0)
        ' For example, with dbCloseInspectionLifecycle = 3 and lifecycle = 2 the method returns
        ' False and nothing is written. With lifecycle = 3, or when the value is 0 or no
        ' configuration is found, the method goes on to close the inspection.
        If configuration IsNot Nothing AndAlso configuration.dbCloseInspectionLifecycle > 0 AndAlso configuration.dbCloseInspectionLifecycle <> lifecycle Then
            Return False
        End If
        ' The schedule is closed first and only then recorded in the object inspection history,
        ' under the localized "Inspection Closed" label.
        DLAgendamentor.InspectionClosed(scheduleId, userId)
        BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, GetDBString("lbl_InspectionClosed", "Inspection Closed"), userId, False)
        Return True
    End Function

    ''' <summary>
    ''' Changes only the schedule's own status and adds a history row. The service and object
    ''' statuses are left as they are. An unknown schedule makes ret Nothing, which ends in the
    ''' Catch as False.
    ''' </summary>
    Public Function UpdateScheduleStatus(ByVal pAgendamentorID As Integer, ByVal pStatusId As Integer) As Boolean
        Dim dbContext As New BrareVio
        Dim ret = (From AG In dbContext.DormeVelAgendamentors Where AG.AgendamentorId = pAgendamentorID _
             Select AG.ProjectId, AG.ProjectObjectId, AG.ProjectServiceId, AG.TechnicoId).FirstOrDefault
        Try
            BralaVex.DLAgendamentor.UpdateStatusInAgendamento(pAgendamentorID, pStatusId)
            BLStatusHistory.InsertStatusHistory(pAgendamentorID, ret.ProjectId, ret.ProjectObjectId, ret.ProjectServiceId, pStatusId, GetCurrentDateTime, ret.TechnicoId, Nothing, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' UPDATES AGENDAMENTOR STATUS, eg FROM DESIGNADO TO EXECUÇÃO, PROJECT LEVEL, OBJECT LEVEL
    ''' </summary>
    Public Function UpdateStatusInformation(ByVal pId As Long, ByVal pStatusId As Integer, ByVal updateType As Integer) As Boolean
        Try
            ' updateType = 1 for Project level, =2 for project-object level, =3 for agendamentor level
            Dim agendamentorId As Long?, projectId As Long, projectObjectId As Long, projectServiceId As Long, technicoId As Long?
            ' agendamentors_Project is a deferred join of every project with its objects and their
            ' services. Each branch below filters it, so each resulting row is one project, object
            ' and service combination.
            Dim _DBContext As New BrareVio
            Dim agendamentors_Project = (From PB In _DBContext.DormeVelProjectBasics Join PO In _DBContext.DormeVelProjectObjects On _
                                         PB.ProjectId Equals PO.ProjectId Join PS In _DBContext.DormeVelProjectServices On PO.ProjectObjectId Equals _
                                         PS.ProjectObjectId).AsQueryable
            Dim agendamentors As List(Of BralaVex.DormeVelAgendamentor)
            ' At project level, the project status is written once, with the project's ClientId
            ' looked up from the same context.
            If updateType = BLStatusInformation.UpdateLevelType.Project Then
                ' update Project Status
                projectId = pId
                Dim statusMaintenance = New BralaVex.DLStatusMaintenance()
                statusMaintenance.UpdateProjectStatus(projectId, pStatusId, (From PB In _DBContext.DormeVelProjectBasics Where PB.ProjectId = projectId Select PB.ClientId).FirstOrDefault())
                ' get project details
                Dim projectList = (From a In agendamentors_Project Where a.PB.ProjectId = projectId).ToList
                ' Runs once for each service under the project. An object with several services
                ' therefore has its object status written once per service.
                For Each aProject In projectList
                    ' project is avaible
                    projectObjectId = aProject.PO.ProjectObjectId
                    projectServiceId = aProject.PS.ProjectServiceId
                    ' UPDATE Seerivce Status 
                    BralaVex.DLStatusMaintenance.UpdateServierStatus(projectServiceId, pStatusId)
                    ' update object status
                    BralaVex.DLStatusMaintenance.UpdateProjectObjectStatus(projectObjectId, pStatusId)
                    ' get all agendamentor in project hierarchy
                    agendamentors = (From AG In _DBContext.DormeVelAgendamentors Where AG.ProjectServiceId = projectServiceId).ToList
                    If agendamentors.Count > 0 Then
                        For Each aReg In agendamentors
                            agendamentorId = CLng(aReg.AgendamentorId)
                            technicoId = aReg.TechnicoId
                            BralaVex.DLAgendamentor.UpdateStatusInAgendamento(agendamentorId, pStatusId)
                            BLStatusHistory.InsertStatusHistory(agendamentorId, projectId, projectObjectId, projectServiceId, pStatusId, GetCurrentDateTime, technicoId, Nothing, Nothing)
                        Next
                    Else
                        ' A service with no schedules still gets one history row, with no schedule
                        ' and no technician, so every service leaves a trace in history.
                        agendamentorId = Nothing
                        technicoId = Nothing
                        BLStatusHistory.InsertStatusHistory(agendamentorId, projectId, projectObjectId, projectServiceId, pStatusId, GetCurrentDateTime, technicoId, Nothing, Nothing)
                    End If
                Next
            ElseIf updateType = BLStatusInformation.UpdateLevelType.ProjectObject Then
                'update Object Level
                projectObjectId = pId
                ' get project details
                Dim objectlist = (From a In agendamentors_Project Where a.PO.ProjectObjectId = projectObjectId).ToList
                ' At object level the project status is not touched. The project id for the
                ' history rows comes from each joined row.
                For Each aProjectObject In objectlist
                    projectId = aProjectObject.PO.ProjectId
                    projectServiceId = aProjectObject.PS.ProjectServiceId
                    ' UPDATE Seerivce Status 
                    BralaVex.DLStatusMaintenance.UpdateServierStatus(projectServiceId, pStatusId)
                    ' update object status
                    BralaVex.DLStatusMaintenance.UpdateProjectObjectStatus(projectObjectId, pStatusId)
                    ' get all agendamentor in project hierarchy
                    agendamentors = (From AG In _DBContext.DormeVelAgendamentors Where AG.ProjectServiceId = projectServiceId).ToList
                    If agendamentors.Count > 0 Then
                        For Each aReg In agendamentors
                            agendamentorId = CLng(aReg.AgendamentorId)
                            technicoId = aReg.TechnicoId
                            BralaVex.DLAgendamentor.UpdateStatusInAgendamento(agendamentorId, pStatusId)
                            BLStatusHistory.InsertStatusHistory(agendamentorId, projectId, projectObjectId, projectServiceId, pStatusId, GetCurrentDateTime, technicoId, Nothing, Nothing)
                        Next
                    Else
                        agendamentorId = Nothing
                        technicoId = Nothing
                        BLStatusHistory.InsertStatusHistory(agendamentorId, projectId, projectObjectId, projectServiceId, pStatusId, GetCurrentDateTime, technicoId, Nothing, Nothing)
                    End If
                Next
            ElseIf updateType = BLStatusInformation.UpdateLevelType.Schedule Then
                'Update Agendamentor level
                agendamentorId = pId
                ' At schedule level, every row with that schedule id is updated and recorded.
                Dim schdeuleAgendam = (From AG In _DBContext.DormeVelAgendamentors Where AG.AgendamentorId = agendamentorId).ToList
                ' Besides the status history, an object inspection history entry labelled
                ' "Inspection Cancelled" is written for each row, whatever pStatusId is.
                ' UpdateCancelledAgendamentors relies on this path.
                For Each aReg In schdeuleAgendam
                    projectId = aReg.ProjectId
                    projectObjectId = aReg.ProjectObjectId
                    projectServiceId = aReg.ProjectServiceId
                    technicoId = aReg.TechnicoId
                    BralaVex.DLAgendamentor.UpdateStatusInAgendamento(agendamentorId, pStatusId)
                    BLStatusHistory.InsertStatusHistory(agendamentorId, projectId, projectObjectId, projectServiceId, pStatusId, GetCurrentDateTime, technicoId, Nothing, Nothing)
                    ' 14 August 2012
                    ' for history in each objects
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(agendamentorId, GetDBString("lbl_InspectionCancelled", "Inspection Cancelled"), technicoId, Nothing)
                Next
            End If
            ' An updateType that matches none of the three levels changes nothing and still
            ' returns True.
            Return True
        Catch ex As Exception
            ' Any failure is logged and reported as False. Writes made before the failure are not
            ' undone here.
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reopens a cancelled or closed inspection. For a cancelled project, the status before the
    ''' cancellation is recovered from history and restored at every level. Otherwise only the
    ''' schedule is reopened and the reopening is recorded.
    ''' </summary>
    Public Function UpdateReopenProjectStatus(ByVal loginUserId As Integer, ByVal cancelledProject As Boolean, ByVal idAgendamentor As Integer?, ByVal idProjectService As Integer, ByVal idProjectObject As Integer, ByVal idProject As Integer) As Boolean
        Dim agendamentorId As Integer?, projectId As Integer, projectObjectId As Integer, projectServiceId As Integer, statusID As Integer, technicoId As Integer?
        agendamentorId = idAgendamentor
        projectObjectId = idProjectObject
        Try
            ' Identify the last status before the cancelled 
            Dim _DBContext As New BrareVio
            ' Only the cancelled path changes any status. The other path leaves all statuses as
            ' they are.
            If cancelledProject Then
                ' Starts from the whole status history table with the three cancellation statuses
                ' removed. The filter on schedule or object comes afterwards, so the restored
                ' status is the one before the cancellation.
                Dim lastStatus = (From SH In _DBContext.PI_StatusHistories _
                                  Where (SH.StatusID <> CInt(BLStatusInformation.StatusInformation.ProjectCancelled) _
                                  AndAlso SH.StatusID <> CInt(BLStatusInformation.StatusInformation.ProcessosCancelled)) _
                                  AndAlso SH.StatusID <> CInt(BLStatusInformation.StatusInformation.ScheduleCancelled))

                ' Keeps only the six life-cycle statuses that can be restored. For example, if
                ' schedule 7 has ProjectCreated at t1, ExecutionStarted at t2 and
                ' ScheduleCancelled at t3, then ExecutionStarted is the status restored.
                Dim lastStatushis = (From a In lastStatus _
                                    Where (a.StatusID = CInt(BLStatusInformation.StatusInformation.ProjectCreated) OrElse _
                                           a.StatusID = CInt(BLStatusInformation.StatusInformation.ObjectCreated) OrElse _
                                           a.StatusID = CInt(BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated) OrElse _
                                           a.StatusID = CInt(BLStatusInformation.StatusInformation.ExecutionStarted) OrElse _
                                           a.StatusID = CInt(BLStatusInformation.StatusInformation.ExecutionCompleted) OrElse _
                                           a.StatusID = CInt(BLStatusInformation.StatusInformation.CertificateGenerate)))
                If agendamentorId.HasValue Then
                    If (agendamentorId > 0) Then
                        ' The technician is read only when there is a positive schedule id.
                        ' Otherwise technicoId stays Nothing in the history row written at the
                        ' end.
                        technicoId = (From AG In _DBContext.DormeVelAgendamentors Where AG.AgendamentorId = agendamentorId _
                                      Select AgTechnicoId = AG.TechnicoId).FirstOrDefault()
                        If technicoId.HasValue Then
                            ' A stored technician id of 0 is treated as no technician.
                            If technicoId = 0 Then
                                technicoId = Nothing
                            End If
                        End If
                        ' With a positive schedule id, the history is narrowed to that schedule.
                        lastStatushis = From a In lastStatushis _
                                        Where a.AgendamentorId_DormeVelAgendamentor = agendamentorId
                    Else
                        lastStatushis = From a In lastStatushis _
                                        Where a.ProjectObjectId_DormeVelProjectObjects = projectObjectId

                    End If
                Else

                    ' Without a schedule id (or with one that is 0 or less), the object's history
                    ' is used instead. The latest remaining row by StatusDate is then taken with
                    ' First, which throws when no row is left, and the Catch turns that into
                    ' False.
                    lastStatushis = From a In lastStatushis _
                                    Where a.ProjectObjectId_DormeVelProjectObjects = projectObjectId
                End If
                ' Lastes history for this service 
                statusID = lastStatushis.OrderByDescending(Function(a) a.StatusDate).Select(Function(a) a.StatusID).First
                ' Status Updated Service level
                BralaVex.DLStatusMaintenance.UpdateServierStatus(idProjectService, statusID)
                ' object level update
                If agendamentorId.HasValue Then
                    ' The schedule status is written only for a real positive schedule id. The
                    ' service, object and project statuses are always written.
                    If (agendamentorId > 0) Then
                        BralaVex.DLAgendamentor.UpdateStatusInAgendamento(agendamentorId, statusID)
                    End If
                End If
                BralaVex.DLStatusMaintenance.UpdateProjectObjectStatus(projectObjectId, statusID)
                ' Status Updated project level
                Dim statusMaintenance = New BralaVex.DLStatusMaintenance()
                ' The project status write needs the project's ClientId, read from the same
                ' context.
                statusMaintenance.UpdateProjectStatus(idProject, statusID, (From PB In _DBContext.DormeVelProjectBasics Where PB.ProjectId = idProject Select PB.ClientId).FirstOrDefault())

                ' for history in each objects
                BLObjectInspectionHistory.InsertObjectInspectionHistory(agendamentorId, GetDBString("lbl_Re_open", "Re-Opened"), loginUserId, Nothing)
                ' UPDATE Status History
                BLStatusHistory.InsertStatusHistory(agendamentorId, idProject, projectObjectId, idProjectService, statusID, GetCurrentDateTime, technicoId, Nothing, Nothing)
            Else
                ' A closed but not cancelled inspection is reopened by the login user, and its
                ' statuses are kept.
                BralaVex.DLAgendamentor.InspectionReOpen(agendamentorId, loginUserId)
                ' for history in each objects
                BLObjectInspectionHistory.InsertObjectInspectionHistory(agendamentorId, GetDBString("lbl_Re_open", "Re-Opened"), loginUserId, Nothing)

            End If
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function
#End Region


#Region "Projects,Objects and their respective Agendamentor Cancellations - Code"

    ''' <summary>
    ''' Saves the cancellation reason on the project, then passes it down to each of the project's
    ''' objects whose GoObjectType is "O". Objects of any other type are not touched. Only the
    ''' reason text is written here, not a status.
    ''' </summary>
    Public Function UpdateCancelledProjects(ByVal pProjectId As Long, ByVal CancelledReason As String) As Boolean
        Dim Projects As List(Of BralaVex.DormeVelProjectObject)
        Dim project As BralaVex.DormeVelProjectBasic
        Dim DBContext As New BrareVio
        Try
            project = (From a In DBContext.DormeVelProjectBasics Where a.ProjectId = pProjectId Select a).FirstOrDefault()
            ' The objects are loaded before the project change is submitted. Both reads use the
            ' same context.
            Projects = (From a In DBContext.DormeVelProjectObjects Where a.ProjectId = pProjectId AndAlso a.GoObjectType = "O" Select a).ToList

            If Not project Is Nothing Then
                project.CancelledReason = CancelledReason
                DBContext.SubmitChanges()
            End If

            ' Each object is handled by UpdateCancelledProjectobjects, which opens its own context
            ' and goes on to update the object's schedules.
            For Each Project1 In Projects
                If Not Project1 Is Nothing Then
                    UpdateCancelledProjectobjects(Project1.ProjectObjectId, CancelledReason)
                End If
            Next
            Return True
        Catch ex As Exception
            ' Failures are rethrown rather than reported as False.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Saves the reason on one object and then on every schedule of that object. If the object is
    ''' not found, the schedules are still updated.
    ''' </summary>
    Public Function UpdateCancelledProjectobjects(ByVal pProjectObjectId As Long, ByVal CancelledReason As String) As Boolean
        Dim DBContext As New BrareVio
        Try
            Dim projectObject As BralaVex.DormeVelProjectObject
            projectObject = (From a In DBContext.DormeVelProjectObjects Where a.ProjectObjectId = pProjectObjectId Select a).FirstOrDefault()
            If Not projectObject Is Nothing Then
                projectObject.CancelledReason = CancelledReason
                DBContext.SubmitChanges()
            End If

            ' Errors inside this call are only logged, so this method still returns True when the
            ' schedule update fails.
            UpdateAllAgendamentorStatus(pProjectObjectId, CancelledReason)

            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Despite its name, this method writes only CancelledReason on the schedules. Schedule
    ''' statuses are not changed.
    ''' </summary>
    Public Sub UpdateAllAgendamentorStatus(ByVal pProjectObjectId As Long, ByVal CancelledReason As String)
        Try
            ' The Using block disposes the context once all the schedules are saved.
            Using DBContext As New BrareVio
                Dim result As System.Linq.IQueryable(Of BralaVex.DormeVelAgendamentor)
                result = From a In DBContext.DormeVelAgendamentors Where a.ProjectObjectId = pProjectObjectId Select a
                For Each agendamentor In result
                    agendamentor.CancelledReason = CancelledReason
                Next
                ' A single SubmitChanges saves the reason on all of the object's schedules
                ' together.
                DBContext.SubmitChanges()
            End Using
        Catch ex As Exception
            ' Exceptions are logged and swallowed, and the method returns no result.
            Logger.ErrorLog(ex)
        End Try
    End Sub
    ''<param name="pAgendamentorId">Agendamentor Id for whihc status is to be updated</param>
    Public Function UpdateCancelledAgendamentors(ByVal pAgendamentorId As Integer, ByVal CancelledReason As String, ByVal LoginUserId As Long, Optional opt As Boolean = True) As Boolean
        ' Cancels one schedule. The reason is saved first. Then, only if its timings are deleted,
        ' notice may be sent by email and through AgendamentorDeleteViaSANS, and the schedule is
        ' marked ScheduleCancelled.
        Dim Agendamentor As BralaVex.DormeVelAgendamentor
        Dim DBContext As New BrareVio
        Dim format As String = System.Configuration.ConfigurationManager.AppSettings("Format")
        Try
            Agendamentor = (From a In DBContext.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentorId Select a).FirstOrDefault()
            ' The reason is saved even when the timing deletion below fails and the method returns
            ' False.
            If Not Agendamentor Is Nothing Then
                Agendamentor.CancelledReason = CancelledReason
                DBContext.SubmitChanges()
            End If


            ' remove Agendamentor timing 26 Nov 2013
            If DLAgendamentor.DeleteAgendamentorTimingsNew(pAgendamentorId) = True Then
                Dim agendamentor1 As BralaVex.DormeVelAgendamentor
                ' The schedule is read again from the same context to get the TechnicoId for the
                ' notification.
                agendamentor1 = (From a In DBContext.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentorId).FirstOrDefault()

                ' The timings report is passed along to AgendamentorDeleteViaSANS.
                Dim listAgTimings = IxteVex.BLAgendamentorTimings.GetAgendamentorTimingsReport(pAgendamentorId).ToList
                ' send mail to SCRM , SANS and Perito
                If BLAgendamentor.SendEmail(pAgendamentorId, "SCRM") = True Then
                    ' AgendamentorDeleteViaSANS is called only when the SCRM email succeeds, the
                    ' schedule exists, it has a technician and opt is True. Passing opt as False
                    ' skips that call and keeps everything else.
                    If Not agendamentor1 Is Nothing Then
                        ' we need to know the following 
                        ' email is being send from SCRM to SANS/PERITO 
                        ' Only Tecnico is not sending for the cancelled service
                        If agendamentor1.TechnicoId.HasValue Then
                            If opt = True Then
                                BLAgendamentor.AgendamentorDeleteViaSANS(pAgendamentorId, agendamentor1.TechnicoId, agendamentor1, listAgTimings)
                            End If
                        End If
                    End If
                End If
                ' The cancelled status is applied at schedule level. That path also writes the
                ' "Inspection Cancelled" object history, and its Boolean result is not checked.
                UpdateStatusInformation(pAgendamentorId, BLStatusInformation.StatusInformation.ScheduleCancelled, BLStatusInformation.UpdateLevelType.Schedule)
                Return True
            End If
            ' False means DeleteAgendamentorTimingsNew did not report success, so no status change
            ' or notification took place.
            Return False
        Catch ex As Exception
            ' Failures are rethrown to the caller instead of being turned into False.
            Throw ex
        End Try
    End Function
#End Region
End Class
