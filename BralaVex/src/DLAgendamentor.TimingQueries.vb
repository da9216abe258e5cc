' Builds deferred LINQ queries over agendamentors, their timing rows and service types, each
' leaving out rows whose project is marked cancelled; nothing runs until the caller enumerates.
Partial Public Class DLAgendamentor
    Inherits BaseData


    'FUNCTION TO GET SERVICE LIST
    Public Shared Function getServiceDetails(ByVal ProjectObjectId As Integer, ByVal TechnicoId As Integer) As IQueryable(Of DormeVelMastserviceType)
        ' A null Cancelled counts as not cancelled; the second Where narrows to the technico and
        ' project, and the join yields one service type per matching agendamentor, so repeats can
        ' appear.
        Return (From a In DataContext.DormeVelAgendamentors Where a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing Join b In DataContext.DormeVelMastserviceTypes On a.DormeVelProjectService.ServiceId Equals b.ServiceTypeId Where a.TechnicoId = TechnicoId And a.ProjectObjectId = ProjectObjectId Select b)
    End Function

    Public Shared Function getAgendamentorTimingQuery() As IQueryable(Of DormeVelAgendamentorTiming)
        Return (From a In DataContext.DormeVelAgendamentorTimings Where a.DormeVelAgendamentor.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelAgendamentor.DormeVelProjectBasic.Cancelled Is Nothing)
    End Function

    Public Function getAgendamentorTimingQuery(ByVal AgendamentorId As Integer) As IQueryable(Of DormeVelAgendamentorTiming)
        ' The parentheses keep the cancellation Or inside the AndAlso, so a null Cancelled never
        ' admits other agendamentors' timings.
        Return (From a In DataContext.DormeVelAgendamentorTimings Where a.AgendamentorId = AgendamentorId AndAlso (a.DormeVelAgendamentor.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelAgendamentor.DormeVelProjectBasic.Cancelled Is Nothing))
    End Function

    Public Shared Function getAgendamentorQuery() As IQueryable(Of DormeVelAgendamentor)
        Return (From a In DataContext.DormeVelAgendamentors Where a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
    End Function

    Public Shared Function getAgendamentorTimingDate(ByVal technicoId As Integer, ByVal ScheduleDate As Date) As IQueryable(Of DormeVelAgendamentorTiming)
        ' The returned query stays bound to this new context, not the shared DataContext, and runs
        ' against it when enumerated.
        Dim context As New BrareVio

        ' ScheduleDate is an inclusive lower bound; timings missing a start or end time are
        ' excluded.
        Return (From a In context.DormeVelAgendamentors Join b In context.DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId Where a.TechnicoId = technicoId And (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And b.ScheduleDate >= ScheduleDate And b.StartTime IsNot Nothing And b.EndTime IsNot Nothing Select b)
    End Function

End Class
