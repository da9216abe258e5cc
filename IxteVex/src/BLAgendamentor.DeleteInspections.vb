Imports BralaVex

Partial Public Class BLAgendamentor

    ''' <summary>
    ''' Deletes an inspection schedule through DeleteAgendamentorNew (which also rewrites its
    ''' status history and notifies as configured). The schedule's project and project object
    ''' are kept. success tells whether the schedule is gone afterwards.
    ''' </summary>
    Public Sub DeleteInspections(ByVal loginUserId As Integer, ByVal projectId As Long?, ByVal projectObjectId As Long?, ByVal agendamentorId As Integer, ByRef success As Boolean)
        BLAgendamentorSchedule.DeleteAgendamentorNew(agendamentorId, loginUserId)
        Using dc As New BrareVio
            success = Not dc.DormeVelAgendamentors.Any(Function(a) a.AgendamentorId = agendamentorId)
        End Using
    End Sub

End Class
