' Business rules for scheduling slots (agendamentor rows): deallocating a slot, finding a slot's
' id, and opening, reopening, closing and querying a slot's execution status. Some methods query a
' fresh BrareVio context with LINQ. Others hand the work to DLAgendamentor and, for the PI status
' changes, then record the new state through BLStatusMaintenance. Each method creates its own
' context, so no state is shared between calls.
Imports BralaVex

Partial Public Class BLAgendamentor
    Inherits BaseBusiness

#Region " Methods "

#Region " DeAllocateScheduleInformation "

    ''' <summary>
    ''' Returns True after the slot's timings and allocation are removed. Returns False, with
    ''' nothing deleted, when an execution row exists and either the status is not 7 or the
    ''' inspection data delete fails. For example, a slot with execution ID 42 and status 3 keeps
    ''' executionId at 42 and returns False.
    ''' </summary>
    Public Shared Function DeAllocateScheduleInformation(ByVal pAgendamentorid As Integer) As Boolean

        Try

            Dim _BrareVio As BrareVio = New BrareVio()
            Dim executionId As Integer = 0

            ' Only the first matching execution row is read, and with no ordering. If the slot
            ' has no execution rows, SCE is Nothing, executionId stays 0 and deallocation goes
            ' ahead.
            Dim SCE = (From CE In _BrareVio.PI_ChecklistExecutions _
               Join SC In _BrareVio.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId _
               Where SC.AgendamentorId = pAgendamentorid _
               Select New With {.ID = CE.ID, .StatusID_PI_StatusInformation = SC.StatusID_PI_StatusInformation}).FirstOrDefault

            If SCE IsNot Nothing Then
                executionId = SCE.ID
                ' A nonzero ID means an execution exists for this slot. executionId returns to 0
                ' only if the slot has status 7 and its inspection data was deleted, so a slot
                ' still in execution makes the method return False.
                If executionId > 0 Then
                    ' User is trying to delete project which is in execution. Check whether project has been completed.
                    If SCE.StatusID_PI_StatusInformation = 7 Then
                        ' Project has been completed. Delete all inspection data:
                        If (New Inspection).DeleteChecklistExecutiondInspectionData(_BrareVio, pAgendamentorid) Then
                            executionId = 0
                        End If
                    End If

                End If
            End If

            ' The letter check runs only on the deallocation path. A completed slot whose
            ' inspection data was just deleted can still end in the exception below.
            If executionId = 0 Then

                'Check if Re schedule letter sent to customer
                If (From a In _BrareVio.PI_InspectionCommunications _
                    Where a.AgendamentorId_CH_tblagendamentor = pAgendamentorid _
                    AndAlso a.EntityType = "T").Count > 0 Then
                    ' This exception is raised inside the Try, so the Catch rethrows it to the
                    ' caller. Neither the timings delete nor the deallocation has run at that
                    ' point.
                    Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ReScheduleInspectionLetterSent", "Already re - schedule letter sent to customer.So not posdible to delete project"), "DeleteAgendamentorService")
                End If

                ' Timings are deleted before the slot is deallocated in the data layer. These are
                ' two separate calls.
                BLAgendamentorSchedule.DeleteAgendamentorTimingsNew(pAgendamentorid)
                DLAgendamentor.DeAllocateScheudleInfo(pAgendamentorid)

                Return True
            Else

                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region " GetAgendamentorId "

    ''' <summary>
    ''' Get agendamentor id.
    ''' </summary>
    ''' <param name="TecnicoId">Technico Id.</param>
    ''' <param name="ProjectObjectId">Project object id.</param>
    ''' <param name="ProjectServiceId">project service id.</param>
    ''' <returns>agendamentor id.</returns>
    Public Shared Function GetAgendamentorId(ByVal TecnicoId As Long, ByVal ProjectObjectId As Long,
                                                  ByVal ProjectServiceId As Integer) As Integer
        ' FirstOrDefault returns 0 when no slot matches the technician, object and service. The
        ' query has no ordering, so with several matches the order of rows is not fixed.
        Dim _BrareVio As BrareVio = New BrareVio()

        Return (From a In _BrareVio.DormeVelAgendamentors
                Where a.TechnicoId = TecnicoId _
                    And a.ProjectObjectId = ProjectObjectId _
                    And a.ProjectServiceId = ProjectServiceId Select a.AgendamentorId).FirstOrDefault()

    End Function
#End Region


#Region " UpdateStatus "

    ''' <summary>
    ''' Passes both nullable ids to the data layer and returns its count unchanged.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal pProjectId As Nullable(Of Long), ByVal pTechnicoId As Nullable(Of Long)) As Integer
        Try
            Return DLAgendamentor.UpdateStatus(pProjectId, pTechnicoId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " FilterProjects "

    ''' <summary>
    ''' Returns the slot ids chosen by the data layer, which owns the matching rules for client
    ''' name, project name and commercial manager.
    ''' </summary>
    Public Shared Function FilterProjects(ByVal ClientName As String, ByVal ProjectName As String,
                                   ByVal GestorDeCommercialId As Integer) As List(Of Integer)
        Return DLAgendamentor.FilterProjects(ClientName, ProjectName, GestorDeCommercialId)
    End Function

#End Region

#Region " UpdateServiceComplete "

    ''' <summary>
    ''' Marks the service complete for the slot in the data layer and returns nothing.
    ''' </summary>
    Public Shared Sub UpdateServiceComplete(ByVal pAgendamentorId As Integer)
        Call DLAgendamentor.UpdateServiceComplete(pAgendamentorId)
    End Sub
#End Region

#Region " CloseProjectPI "

    ''' <summary>
    ''' First writes the slot's own status through the data layer, then records ExecutionStarted in
    ''' status maintenance for p_TechnicoId. If the second call throws, the first has already run.
    ''' The returned value is the data layer's result only.
    ''' </summary>
    Public Shared Function UpdateStatusPI(p_AgendamentorID As Nullable(Of Integer), ByVal pProjServId As Long, ByVal pProjectId As Long, ByVal pProjectObjectID As Integer, ByVal pTechnicoId As Long, p_Statusdate As Nullable(Of Date), p_TechnicoId As Nullable(Of Long)) As Integer
        Dim result As Integer

        Try
            result = DLAgendamentor.UpdateStatusPI(p_AgendamentorID, pTechnicoId, DLAgendamentor.AgendamentoStatus.CriadoManualmente) 'Status para Criado Manualmente
            BLStatusMaintenance.UpdateStatus(p_AgendamentorID, BLStatusInformation.StatusInformation.ExecutionStarted, p_TechnicoId)

        Catch ex As Exception
            Throw ex
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Loads the slot and starts it only when its status is not already ExecutionStarted, so
    ''' repeated calls do not record a second start. The slot's own TechnicoId fills both technician
    ''' parameters, and the status date is Nothing.
    ''' </summary>
    Public Shared Function UpdateStatusPI_IPad(p_AgendamentorID As Integer) As Integer
        Dim result As Integer

        Try
            Dim _Agendaentor As New DormeVelAgendamentor
            ' The object created on the line above is replaced by the slot returned from the data
            ' layer.
            _Agendaentor = DLAgendamentor.GetProjectIdAgendamentor(p_AgendamentorID)
            If _Agendaentor.StatusID_PI_StatusInformation <> BLStatusInformation.StatusInformation.ExecutionStarted Then
                UpdateStatusPI(p_AgendamentorID, _Agendaentor.ProjectServiceId, _Agendaentor.ProjectId, _Agendaentor.ProjectObjectId, _Agendaentor.TechnicoId, Nothing, _Agendaentor.TechnicoId)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reopens in three steps, in this order: the slot row in the data layer, the ExecutionReopened
    ''' status entry with its date and technician, and the checklist execution for p_ChecklistId.
    ''' Any exception stops the later steps.
    ''' </summary>
    Public Shared Function ReopenAgendamentorStatusForPI(p_AgendamentorID As Nullable(Of Integer), ByVal pProjServId As Long, ByVal pProjectId As Long, ByVal pProjectObjectID As Integer, ByVal pTechnicoId As Long, p_Statusdate As Nullable(Of Date), p_TechnicoId As Nullable(Of Long), p_ChecklistId As Long) As Integer
        Dim result As Integer

        Try
            result = DLAgendamentor.ReopenAgendamentorStatusForPI(pProjServId, pProjectId, pProjectObjectID, pTechnicoId)
            'update status
            BLStatusMaintenance.UpdateStatus(p_AgendamentorID, pProjectId, pProjectObjectID, pProjServId, BLStatusInformation.StatusInformation.ExecutionReopened, p_Statusdate, p_TechnicoId)
            'reopen in checklist
            BLCheckListExecution.ReopenExecution(pProjServId, pProjectId, p_ChecklistId, p_AgendamentorID)
            ' The data layer's return value is replaced, so the caller gets 1 whenever all three
            ' steps finish without an exception.
            result = 1

        Catch ex As Exception
            Throw ex
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Closes the slot for the given technician in the data layer and returns its result unchanged.
    ''' </summary>
    Public Shared Function CloseProjectPI(p_AgendamentorID As Nullable(Of Integer), pTechnicoId As Long) As Integer
        Dim result As Integer
        Try
            result = DLAgendamentor.CloseProjectPI(p_AgendamentorID, pTechnicoId)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

#End Region

#Region " CloseProject "

    ''' <summary>
    ''' Closes by project and technician through the data layer. CloseProjectPI, by contrast, works
    ''' on a single slot id.
    ''' </summary>
    Public Shared Function CloseProject(ByVal pProjectId As Nullable(Of Long), ByVal pTechnicoId As Nullable(Of Long)) As Integer
        Dim result As Integer
        Try
            result = DLAgendamentor.CloseProject(pProjectId, pTechnicoId)
        Catch ex As Exception
            Throw ex
        End Try

        Return result

    End Function
#End Region

#Region " ProjectIsOpened "
    ''' <summary>
    ''' Counts slots for this project and technician whose AgendamentorStatusId equals the
    ''' ExecutionStarted value of AgendamentoStatus. Any count above zero gives True.
    ''' </summary>
    Public Shared Function ProjectIsOpened(ByVal pProjectId As Nullable(Of Long), ByVal pTechnicoId As Nullable(Of Long)) As Boolean
        Dim _BrareVio As BrareVio = New BrareVio()

        Dim _Count As Integer
        Try
            _Count = (From a In _BrareVio.DormeVelAgendamentors _
                Where a.ProjectId = pProjectId _
                And a.TechnicoId = pTechnicoId _
                And a.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ExecutionStarted _
                Select a.AgendamentorId).Count

            If _Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " ProjectIsOpenedForPI "
    ''' <summary>
    ''' Matches on project, object and service, so an open slot of any technician on that service
    ''' counts as open.
    ''' </summary>
    Public Shared Function ProjectIsOpenedForPI(ByVal pProjectId As Integer, ByVal PprojectObjectId As Integer, ByVal pTechnicoId As Integer, ByVal pProjServiceId As Integer) As Boolean
        Dim _BrareVio As BrareVio = New BrareVio()

        Dim _Count As Integer
        Try
            _Count = (From a In _BrareVio.DormeVelAgendamentors _
                Where a.ProjectId = pProjectId _
                And a.ProjectObjectId = PprojectObjectId _
                And a.ProjectServiceId = pProjServiceId _
                And a.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ExecutionStarted _
                Select a.AgendamentorId).Count

            If _Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#End Region

End Class
