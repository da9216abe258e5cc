''' <summary>
''' Returns the history rows for one PE id, newest status date first, as a deferred query that runs
''' only when it is enumerated.
''' </summary>
Public Class DLPEhistory
    Inherits BaseData


    Public Shared Function getPEHistory(ByVal PEid As Integer) As IQueryable(Of DormeVelPedidodoEsclarecimentoHistory)
        Dim values As IQueryable(Of DormeVelPedidodoEsclarecimentoHistory)

        values = (From a In DataContext.DormeVelPedidodoEsclarecimentoHistories Where a.PEId = PEid Select a Order By a.PEStatusDate Descending)

        Return values
    End Function
End Class
