Partial Public Class DLAgendamentor
    Inherits BaseData

    Public Shared Function getAgendamentorTimingDateProjectIdWise(ByVal technicoId As Integer?, ByVal ScheduleDate As Date, ByVal p_Projectid As Integer, ByVal p_ProjectObjectId As Long, ByVal p_ChecklistId As Long, Optional ByVal p_AgendamentorID As Integer = 0) As System.Linq.IQueryable(Of DormeVelAgendamentorTiming)

        Dim _list As IQueryable(Of DormeVelAgendamentorTiming)

        With New BrareVio

            ' A positive p_AgendamentorID selects that one appointment and ignores ScheduleDate;
            ' zero or negative filters by ScheduleDate instead.
            If p_AgendamentorID > 0 Then
                ' The explicit Is Nothing test keeps projects whose Cancelled flag is null, since
                ' a null never satisfies <> True.
                _list = From a In .DormeVelAgendamentors Join b In .DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId
                        Where a.TechnicoId = technicoId And
                            (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And
                            a.ProjectId = p_Projectid And
                            a.ProjectObjectId = p_ProjectObjectId And
                            a.ProjectServiceId = p_ChecklistId And
                            a.AgendamentorId = p_AgendamentorID And
                            b.StartTime IsNot Nothing And
                            b.EndTime IsNot Nothing
                        Select b

            Else
                ' ScheduleDate is compared by exact equality, so any time part must match as well.
                _list = From a In .DormeVelAgendamentors Join b In .DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId
                      Where a.TechnicoId = technicoId And
                        (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And
                        a.ProjectId = p_Projectid And
                        a.ProjectObjectId = p_ProjectObjectId And
                        a.ProjectServiceId = p_ChecklistId And
                        b.ScheduleDate = ScheduleDate And
                        b.StartTime IsNot Nothing And
                        b.EndTime IsNot Nothing
                      Select b


            End If

        End With
        ' The query is deferred: it runs against the context created above only when the caller
        ' enumerates it.
        Return _list


    End Function
End Class
