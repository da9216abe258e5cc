''' <summary>
''' Lists the agendamentor status rows by id and changes one row's description, both through the
''' shared DataContext.
''' </summary>
Public Class DLAgendamentorStatus : Inherits BaseData

    'Get All Agendamentor Status for Message
    Public Shared Function GetAllAgendamentorStaus() As IQueryable(Of DormeVelMastAgendamentorStatus)
        Return From a In DataContext.DormeVelMastAgendamentorStatus
               Order By a.AgendamentorStatusId
               Select a
    End Function

    'Save Agendamentor Status
    Public Shared Function SaveAgendamentorStatus(ByVal AgendamentorStatusId As Integer, ByVal Description As String) As Integer
        ' SingleOrDefault throws when two rows share the id; when none matches, the With target is
        ' Nothing and the assignment below fails.
        With DataContext.DormeVelMastAgendamentorStatus.SingleOrDefault(Function(AgendamentorStatus) AgendamentorStatus.AgendamentorStatusId = AgendamentorStatusId)
            .Description = Description
            DataContext.SubmitChanges()
        End With
    End Function

End Class
