''' <summary>
''' Reads and writes PI_ExecutionRecommendation rows that link a checklist execution to corrective
''' actions. The insert, delete and duplicate check use BaseData.DataContext, opening its connection
''' before the work and closing it in Finally, whether or not an exception is thrown. The listing
''' query instead builds its own BrareVio and returns a deferred query.
''' </summary>
Public Class DLExecutionRecommendation
    Inherits BaseData

    Public Shared Function InsertChecklistExecutionRecommendation(ByVal lstExecutionRecommendation As List(Of PI_ExecutionRecommendation)) As Long
        Dim dc As BrareVio = BaseData.DataContext
        dc.Connection.Open()
        Try
            dc.PI_ExecutionRecommendations.InsertAllOnSubmit(lstExecutionRecommendation)
            dc.SubmitChanges()
            ' Only the first element's ID is returned, read after SubmitChanges; an empty list
            ' throws here, and Finally still closes the connection.
            Return lstExecutionRecommendation(0).ID
        Catch ex As Exception
            Throw ex
        Finally
            dc.Connection.Close()
        End Try
    End Function
    Public Shared Function DeleteChecklistExecutionRecommendations(ByVal Id_ExecutionRecommendation As Long) As Boolean
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            Dim lstExecutionRecommendations As PI_ExecutionRecommendation = (From a In dc.PI_ExecutionRecommendations Where a.ID = Id_ExecutionRecommendation Select a).FirstOrDefault
            If Not lstExecutionRecommendations Is Nothing Then
                dc.PI_ExecutionRecommendations.DeleteOnSubmit(lstExecutionRecommendations)
                dc.SubmitChanges()
            End If
            ' True comes back whether or not a row with that ID existed.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            dc.Connection.Close()
        End Try
    End Function
    Public Shared Function GetAddReccomendationData(ByVal ID_Execution As Integer) As IQueryable(Of PI_ExecutionRecommendation)
        Dim dc As New BrareVio
        Return (From a In dc.PI_ExecutionRecommendations Where a.ID_PI_ChecklistExecution = ID_Execution Select a Distinct).AsQueryable()
    End Function
    Public Shared Function CheckDuplicate(ByVal executionID As Integer, ByVal recomendationID As Integer) As Boolean
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Try
            ' Any row pairing this execution with this corrective action counts as a duplicate,
            ' however many such rows exist.
            Dim executionRecomendation As PI_ExecutionRecommendation = (From a In dc.PI_ExecutionRecommendations Where a.ID_PI_ChecklistExecution = executionID And a.ID_PI_tblCorrectiveActions = recomendationID Select a).FirstOrDefault
            If Not executionRecomendation Is Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        Finally
            dc.Connection.Close()
        End Try
    End Function
End Class
