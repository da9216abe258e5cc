' Moves scheduling rows to a new status code by loading matching rows through a LINQ to SQL
' context, building fresh copies that carry the new values, and writing them back. All three
' routines follow the same steps: a query joined with project objects, a projection into new
' instances, attach, refresh with KeepCurrentValues, then submit. Exceptions are rethrown to the
' caller.
Partial Public Class DLAgendamentor
    Inherits BaseData


#Region "  UpdateServiceComplete  "
#If Not SILVERLIGHT Then
    ''' <summary>
    ''' Completes the row only while its status is ExecutionStarted. A row in any other status, or
    ''' one with no matching project object, is skipped and the call does nothing.
    ''' </summary>
    Public Shared Sub UpdateServiceComplete(ByVal pAgendamentorId As Integer)
        Dim dc As BrareVio = BaseData.DataContext
        Dim lstAgendamentor As New List(Of DormeVelAgendamentor)
        Dim objToBeUpdated As New List(Of DormeVelAgendamentor)
        Try
            ' Because of the inner join, a row is selected only if a project object exists with
            ' the same ProjectObjectId.
            objToBeUpdated = (From a In dc.DormeVelAgendamentors
                               Join b In dc.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId
                               Where a.AgendamentorId = pAgendamentorId And a.AgendamentorStatusId = AgendamentoStatus.ExecutionStarted
                               Select a).ToList()

            ' The loaded rows are not edited. New untracked instances are built instead, and only
            ' the properties listed here are set on them. For example, a started row with
            ' TechnicoId 12 becomes status 7, with ServiceComletedInLITE True, ModifiedUserId 12
            ' and a new completion date.
            lstAgendamentor = (From a In objToBeUpdated
                                Select New DormeVelAgendamentor With {
                                  .AgendamentorId = a.AgendamentorId,
                                  .TechnicoId = a.TechnicoId,
                                  .ProjectObjectId = a.ProjectObjectId,
                                  .ProjectServiceId = a.ProjectServiceId,
                                  .ScheduleDate = a.ScheduleDate,
                                  .ServiceComletedInLITE = True,
                                  .AgendamentorStatusId = 7,
                                  .ModifiedUserId = a.TechnicoId,
                                  .ServiceCompletionDate = BaseData.GetCurrentDateTime(Date.MinValue, 0),
                                  .ProjectId = a.ProjectId
                              }).ToList

            dc = BaseData.DataContext
            ' Attaching registers the copies as existing rows, so SubmitChanges sends updates
            ' rather than inserts.
            dc.DormeVelAgendamentors.AttachAll(lstAgendamentor)
            ' Attached copies have no original values to compare against. KeepCurrentValues loads
            ' the database values as originals but keeps the new values as current, so the changed
            ' columns are detected as updates.
            dc.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dc.DormeVelAgendamentors)
            dc.SubmitChanges()

            lstAgendamentor = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End If
#End Region

#Region "  UpdateServiceInitialize  "
#If Not SILVERLIGHT Then
    ''' <summary>
    ''' Date : 9 Nov 10
    ''' </summary>
    Public Shared Function UpdateServiceInitialize(ByVal pAgendamentorId As Integer)
        Dim dc As BrareVio = BaseData.DataContext
        Dim lstAgendamentor As New List(Of DormeVelAgendamentor)
        Dim objToBeUpdated As New List(Of DormeVelAgendamentor)
        Try

            ' There is no status filter here, so a row with a matching project object is reset to
            ' status 4 whatever its current status.
            objToBeUpdated = (From a In dc.DormeVelAgendamentors
                               Join b In dc.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId
                               Where a.AgendamentorId = pAgendamentorId
                               Select a).ToList()

            ' These values reverse what UpdateServiceComplete writes, so a completed row loses its
            ' completion date and flag.
            lstAgendamentor = (From a In objToBeUpdated
                                Select New DormeVelAgendamentor With {
                                  .AgendamentorId = a.AgendamentorId,
                                  .TechnicoId = a.TechnicoId,
                                  .ProjectObjectId = a.ProjectObjectId,
                                  .ProjectServiceId = a.ProjectServiceId,
                                  .ScheduleDate = a.ScheduleDate,
                                  .ServiceComletedInLITE = False,
                                  .AgendamentorStatusId = 4, 'atendimento inicializado
                                  .ModifiedUserId = a.TechnicoId,
                                  .ServiceCompletionDate = Nothing,
                                  .ProjectId = a.ProjectId
                              }).ToList

            dc = BaseData.DataContext
            dc.DormeVelAgendamentors.AttachAll(lstAgendamentor)
            dc.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dc.DormeVelAgendamentors)
            dc.SubmitChanges()

            lstAgendamentor = Nothing

            ' Returns 0 on success whether or not any row matched.
            Return 0

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End If
#End Region

#Region "  CloseProject  "
#If Not SILVERLIGHT Then
    ''' <summary>
    ''' Date : 9 Nov 10
    ''' </summary>
    Public Shared Function CloseProject(ByVal pProjectId As Long?, ByVal pTechnicoId As Long?) As Integer
        Dim dc As BrareVio = BaseData.DataContext
        Dim lstAgendamentor As New List(Of DormeVelAgendamentor)
        Dim objToBeUpdated As New List(Of DormeVelAgendamentor)
        Try

            ' Selects every started row for the technician in the project. The project is taken
            ' from the joined project object, not from the row's own ProjectId.
            objToBeUpdated = (From a In dc.DormeVelAgendamentors
                              Join b In dc.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId
                              Where b.ProjectId = pProjectId And a.TechnicoId = pTechnicoId And a.AgendamentorStatusId = AgendamentoStatus.ExecutionStarted
                              Select a).ToList()

            ' Only the status changes, to 8. The completion flag and date are copied from the
            ' loaded row, so closing keeps earlier completion data.
            lstAgendamentor = (From a In objToBeUpdated
                               Select New DormeVelAgendamentor With {
                                 .AgendamentorId = a.AgendamentorId,
                                 .TechnicoId = a.TechnicoId,
                                 .ProjectObjectId = a.ProjectObjectId,
                                 .ProjectServiceId = a.ProjectServiceId,
                                 .ScheduleDate = a.ScheduleDate,
                                 .ServiceComletedInLITE = a.ServiceComletedInLITE,
                                 .AgendamentorStatusId = 8,
                                 .ModifiedUserId = a.TechnicoId,
                                 .ServiceCompletionDate = a.ServiceCompletionDate,
                                 .ProjectId = a.ProjectId
                             }).ToList

            dc = BaseData.DataContext
            dc.DormeVelAgendamentors.AttachAll(lstAgendamentor)
            dc.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dc.DormeVelAgendamentors)
            dc.SubmitChanges()

            ' Returns the number of matched rows. For example, three started rows return 3, and no
            ' rows return 0.
            Return objToBeUpdated.Count

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End If
#End Region

End Class
