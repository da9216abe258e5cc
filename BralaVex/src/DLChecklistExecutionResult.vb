Imports System.Linq
Imports System.Linq.Expressions
Imports System.Data.Common


Public Class DLChecklistExecutionResult
    Inherits BaseData
    ''' <summary>
    ''' Each call builds a new BrareVio context and returns its table as a deferred query, so the
    ''' filters added by callers below run in the database only when the result is enumerated.
    ''' </summary>
    Public Shared Function Getdata() As IQueryable(Of PI_ChecklistExecutionResult)

        Dim DbContext As New BrareVio

        Return DbContext.PI_ChecklistExecutionResults

    End Function

    Public Shared Function GetChecklistExecutionResultBasedOnID(ByVal resultId As Long) As IQueryable(Of PI_ChecklistExecutionResult)
        Return Getdata.Where(Function(a) a.Id = resultId)
    End Function

    Public Shared Function GetChecklistExecutionResult(ByVal p_intChecklistExecutionid As Long) As IQueryable(Of PI_ChecklistExecutionResult)
        Return Getdata.Where(Function(a) a.ID_PI_ChecklistExecution = p_intChecklistExecutionid)
    End Function

    ''' <summary>
    ''' Both conditions must match, so this narrows the one-argument overload to a single pass
    ''' cutoff configuration.
    ''' </summary>
    Public Shared Function GetChecklistExecutionResult(ByVal checklistExecutionid As Long, passCutoffConfigurationId As Long) As IQueryable(Of PI_ChecklistExecutionResult)
        Return Getdata.Where(Function(a) a.ID_PI_ChecklistExecution = checklistExecutionid And a.ID_PI_PassCutoffConfiguration = passCutoffConfigurationId)
    End Function

    ''' <summary>
    ''' Only the first row found for the execution is deleted, and True is returned whether or not
    ''' any row existed.
    ''' </summary>
    Public Shared Function DeleteChecklistExecutionResult(ByVal p_intChecklistExecutionid As Long) As Boolean
       
        Dim executionResult As PI_ChecklistExecutionResult

        Dim _Context As New BrareVio
        If p_intChecklistExecutionid > 0 Then
            executionResult = (From a In _Context.PI_ChecklistExecutionResults
                      Where a.ID_PI_ChecklistExecution = p_intChecklistExecutionid
                      Select a).FirstOrDefault
        Else
            executionResult = (From a In _Context.PI_ChecklistExecutionResults
                     Where a.ID_PI_ChecklistExecution = p_intChecklistExecutionid
                     Select a).FirstOrDefault
        End If
        If executionResult IsNot Nothing Then
            _Context.PI_ChecklistExecutionResults.DeleteOnSubmit(executionResult)
            _Context.SubmitChanges()
        End If

        Return True
    End Function

    ''' <summary>
    ''' The Id is read only after SubmitChanges, because the row is written to the database at that
    ''' point.
    ''' </summary>
    Public Shared Function InsertChecklistExecutionResult(ByVal lstChecklistExecutionResult As PI_ChecklistExecutionResult) As Long
        Dim _Context As New BrareVio
        _Context.PI_ChecklistExecutionResults.InsertOnSubmit(lstChecklistExecutionResult)
        _Context.SubmitChanges()
        Return lstChecklistExecutionResult.Id
    End Function

    ''' <summary>
    ''' An Id of 0 means a new row, so it is inserted, and any other Id updates the stored row. Both
    ''' cases run in one transaction on the shared BaseData.DataContext, and the connection is
    ''' closed in Finally whatever the outcome.
    ''' </summary>
    Public Shared Function UpdateChecklistExecutionResult(ByVal entityResult As PI_ChecklistExecutionResult) As Long
        Dim transaction As DbTransaction = Nothing
        Dim _Context As BrareVio = BaseData.DataContext
        _Context.Connection.Open()
        Try
            transaction = _Context.Connection.BeginTransaction()
            _Context.Transaction = transaction
            If entityResult.Id = 0 Then
                _Context.PI_ChecklistExecutionResults.InsertOnSubmit(entityResult)
            Else

                Dim original As PI_ChecklistExecutionResult
                ' The stored row is looked up by result Id. Its bookmark names are copied over the
                ' caller's values so an update never changes them.
                original = GetChecklistExecutionResultBasedOnID(entityResult.Id).FirstOrDefault
                entityResult.BookMarkName = original.BookMarkName
                entityResult.CmpHisBookMarkName = original.CmpHisBookMarkName
                ' The stored row comes from a separate context built by Getdata. Attach compares
                ' it with entityResult, so SubmitChanges writes only the columns whose values
                ' differ.
                _Context.PI_ChecklistExecutionResults.Attach(entityResult, original)


            End If
            _Context.SubmitChanges()
            transaction.Commit()
            Return entityResult.Id
        Catch ex As Exception
            ' If BeginTransaction was reached, the transaction is rolled back and the error is
            ' rethrown. A failure before that, such as at BeginTransaction itself, returns 0
            ' instead of throwing.
            If (Not transaction Is Nothing) AndAlso Not transaction Is "" Then
                transaction.Rollback()
                Throw ex
            Else
                Return 0
            End If
        Finally
            _Context.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' This uses the same attach-and-compare update, but without a transaction and without copying
    ''' the bookmark names back, so the caller's values for them are saved.
    ''' </summary>
    Public Shared Function UpdateChecklistExecutionResultBasedOnId(ByVal entityResult As PI_ChecklistExecutionResult) As Long
        Dim _Context As BrareVio = BaseData.DataContext
        Dim original As PI_ChecklistExecutionResult
        original = GetChecklistExecutionResultBasedOnID(entityResult.Id).FirstOrDefault
        _Context.PI_ChecklistExecutionResults.Attach(entityResult, original)
        _Context.SubmitChanges()
        Return entityResult.Id
    End Function


End Class
