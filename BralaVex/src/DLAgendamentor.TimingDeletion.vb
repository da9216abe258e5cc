' Deletes and reads scheduling rows (Agendamentors and their timings) through a BrareVio context
' that each method creates for itself, so calls share no state. DeleteAgendamentor removes the
' chosen timings, then removes any parent left with none, committing in two steps. The other
' delete methods remove all timings of one parent, or one parent by id. The read methods skip
' parents whose project basic is cancelled and return deferred queries.
Partial Public Class DLAgendamentor
    Inherits BaseData

    ''' <summary>
    ''' Deletes Agendamentor timings and the Agendamentors left without timings.
    ''' </summary>
    ''' <returns>True if deleted; otherwise False.</returns>
    Public Shared Function DeleteAgendamentor(DeletedIds As List(Of Integer))
        ' Returns True only after both commits succeed. An exception from either commit yields
        ' False, so the timing deletion may already be saved when False comes back.
        Dim lret
        Dim db As New BrareVio()
        Dim DeletedAgendamentorIds As New List(Of Integer)
        Try
            ' Parent ids are read before the delete so they are still known afterwards. A parent
            ' with several deleted timings appears more than once, which only repeats its check
            ' below.
            Dim lisAgendamentorIds = db.DormeVelAgendamentorTimings.Where(Function(a) DeletedIds.Contains(a.AgendamentorTimingsId)).Select(Function(b) b.AgendamentorId).ToList
            Dim lisAgendamentorTimings = db.DormeVelAgendamentorTimings.Where(Function(a) DeletedIds.Contains(a.AgendamentorTimingsId)).ToList
            db.DormeVelAgendamentorTimings.DeleteAllOnSubmit(lisAgendamentorTimings)
            ' Committing here lets the count below see only the timings still stored.
            db.SubmitChanges()
            For Each agendamentorId In lisAgendamentorIds
                Dim lisSubAgendamentors = From a In db.DormeVelAgendamentorTimings
                                           Where a.AgendamentorId = agendamentorId
                ' For example, if parent 7 has timings 1 and 2 and only 1 is deleted, 7 keeps a
                ' timing and stays; if both are deleted, 7 is queued for removal.
                If lisSubAgendamentors.Select(Function(a) a).Count() = 0 Then
                    DeletedAgendamentorIds.Add(agendamentorId)
                End If
            Next
            ' Skipped when every affected parent still has timings, so no second commit runs.
            If DeletedAgendamentorIds.Count > 0 Then
                Dim lisAgendamentors = (From a In db.DormeVelAgendamentors
                                        Where DeletedAgendamentorIds.Contains(a.AgendamentorId)).ToList
                db.DormeVelAgendamentors.DeleteAllOnSubmit(lisAgendamentors)
                db.SubmitChanges()
            End If
            lret = True
        Catch ex As Exception
            lret = False
        End Try
        Return lret
    End Function

    ''' <summary>
    ''' Deletes technicos deleted from Agendamentor list
    ''' </summary>
    Public Shared Sub DeleteTecnicoRemovedAgendamentorTiming(AgendamentorIds As List(Of Integer))
        Dim db As New BrareVio()
        ' Keeps only timings whose own date differs from their parent's date. For example, a
        ' parent scheduled on day 10 keeps its timing on day 10 and loses its timing on day 12.
        Dim lstAgendamentorTimings As List(Of DormeVelAgendamentorTiming) = (From a In db.DormeVelAgendamentorTimings
                                            Where a.ScheduleDate <> a.DormeVelAgendamentor.ScheduleDate AndAlso
                                            AgendamentorIds.Contains(a.AgendamentorId)
                                            Select a).ToList()

        db.DormeVelAgendamentorTimings.DeleteAllOnSubmit(lstAgendamentorTimings)
        db.SubmitChanges()

    End Sub

    ''' <summary>
    ''' Delete AgendamentorTimings by AgendamentorId
    ''' </summary>
    ''' <param name="pAgendamentorId">Agendamentor Id</param>
    Public Shared Function DeleteAgendamentorTimingsNew(ByVal pAgendamentorId As Integer) As Boolean
        Dim db As New BrareVio()
        Dim lstAgendamentorTimings As List(Of DormeVelAgendamentorTiming)
        lstAgendamentorTimings = (From a In db.DormeVelAgendamentorTimings
                                  Where a.AgendamentorId = pAgendamentorId
                                  Select a).ToList()

        ' Returns True even when the parent had no timings; database errors are not caught and
        ' reach the caller.
        db.DormeVelAgendamentorTimings.DeleteAllOnSubmit(lstAgendamentorTimings)
        db.SubmitChanges()
        Return True
    End Function

    ''' <summary>
    ''' Delete Agendamentor by Id
    ''' </summary>
    ''' <param name="pAgendamentorId">Agendamentor Id</param>
    Public Shared Function DeleteAgendamentorNew(ByVal pAgendamentorId As Integer) As Boolean
        Dim db As New BrareVio()
        Dim lstAgendamentors As DormeVelAgendamentor
        lstAgendamentors = (From a In db.DormeVelAgendamentors
                            Where a.AgendamentorId = pAgendamentorId
                            Select a).FirstOrDefault()

        ' A missing id deletes nothing and still returns True.
        If Not lstAgendamentors Is Nothing Then
            db.DormeVelAgendamentors.DeleteOnSubmit(lstAgendamentors)
            db.SubmitChanges()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Get List of Agendamentors
    ''' </summary>
    ''' <returns>List of Agendamentors</returns>
    Public Shared Function GetAgendamentors() As IQueryable(Of DormeVelAgendamentor)
        Dim db = New BrareVio()
        Try
            ' The inner joins also drop parents with no matching project service or employee row.
            ' Cancelled is tested for Nothing separately because comparing a null with True gives
            ' Nothing, which Where treats as not matching. The query is deferred and runs only
            ' when the caller enumerates it.
            Return (From a In db.DormeVelAgendamentors
                    Where (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
                          Join b In db.DormeVelProjectServices
                          On a.ProjectServiceId Equals b.ProjectServiceId
                          Join c In db.DormeVelEmployeeBasics
                          On a.TechnicoId Equals c.EmployeeId
                          Select a)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get ProjectId from agendamentor by AgendamentorId
    ''' </summary>
    ''' <param name="p_AgendamentorId">AgendamentorId Id</param>
    ''' <returns>Agendamentor object.</returns>
    Public Shared Function GetProjectIdAgendamentor(p_AgendamentorId As Integer) As DormeVelAgendamentor
        Dim db As New BrareVio()

        ' Returns the whole entity, or Nothing when no row has that id.
        Return db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = p_AgendamentorId).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Get Agendamentor Objects
    ''' </summary>
    ''' <returns>Agendamentor Objects</returns>
    Public Shared Function GetAgendamentorObjects()
        Dim db = New BrareVio()
        Try
            ' Distinct compares object id, name and schedule date together, so two parents for the
            ' same object on the same date yield one row.
            Return (From a In db.DormeVelAgendamentors
                    Where (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
                          Join b In db.DormeVelProjectObjects
                          On a.ProjectObjectId Equals b.ProjectObjectId
                          Select a.ProjectObjectId, a.DormeVelProjectObject.ObjectName, a.ScheduleDate).Distinct()
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
