' Maintains result view rows for checklist execution results, plus bookmark names on the result
' rows, through LINQ to SQL. Getdata gives an ID-ordered base query that GetExecutionResultView
' filters by result id. Insert and delete use the DataContext from BaseData with an explicit
' connection and transaction, opening and closing the connection themselves. The update methods
' each create a fresh BrareVio and submit without an explicit transaction.
Imports TELTATRA.Common
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic

Public Class DLCheckListExeResult
    Inherits BaseData
    Private Shared Function Getdata() As IQueryable(Of PI_CheckListExecutionResultView)
        Dim db = New BrareVio()
        Dim Qry = From a In db.PI_CheckListExecutionResultViews Select a Order By a.ID
        Return Qry

    End Function

#Region ":Checklist execution View Insert and Update Section:"

    ''' <summary>
    ''' Returns every view row belonging to one execution result, ordered by ID from Getdata.
    ''' </summary>
    Public Shared Function GetExecutionResultView(p_ExecutionResultId As Int64) As IQueryable(Of PI_CheckListExecutionResultView)
        Dim Qury = From a In Getdata() Where a.ID_PI_ChecklistExecutionResult = p_ExecutionResultId
        Return Qury

    End Function

    ''' <summary>
    ''' The list must hold at least one entity; when ID is mapped as database-generated,
    ''' SubmitChanges writes the new key back into the entities, so the first one's ID is returned
    ''' after commit.
    ''' </summary>
    Public Shared Function InsertCheckListExeResultView(ByVal p_LstResultView As List(Of PI_CheckListExecutionResultView)) As Int64
        Dim transaction As System.Data.Common.DbTransaction = Nothing

        Dim _db As BrareVio = DataContext

        _db.Connection.Open()
        Try
            ' transaction for inserting to PI_CheckListExecutionResultView table.
            transaction = _db.Connection.BeginTransaction()
            ' Assigning the transaction to the context makes SubmitChanges run inside it instead
            ' of starting its own.
            _db.Transaction = transaction

            ' insert Result View into PI_CheckListExecutionResultView table.
            _db.PI_CheckListExecutionResultViews.InsertAllOnSubmit(p_LstResultView)
            _db.SubmitChanges()

            transaction.Commit()

            'grab result view id that got inserted 
            Return p_LstResultView(0).ID
        Catch e As Exception
            ' Once a transaction exists the error is rolled back and rethrown, so 0 is returned
            ' only for failures before BeginTransaction.
            If Not (transaction Is Nothing) And Not (transaction Is "") Then
                transaction.Rollback()
                Throw e
            End If
            Return 0
        Finally
            ' Runs on every path, so the shared context's connection is closed after success,
            ' rollback or rethrow.
            _db.Connection.Close()

        End Try
    End Function

    ''' <summary>
    ''' Only Description is copied from the argument; its other fields are ignored, and its own ID
    ''' is returned.
    ''' </summary>
    Public Shared Function UpdateResultview(ByVal p_LstResultView As PI_CheckListExecutionResultView) As Int64
        Dim _db As New BrareVio()

        Dim result = (From a In _db.PI_CheckListExecutionResultViews Where a.ID = p_LstResultView.ID).FirstOrDefault()
        result.Description = p_LstResultView.Description

        ' submit changes into table.
        _db.SubmitChanges()
        Return p_LstResultView.ID
    End Function

    ''' <summary>
    ''' booUpdCmpHis picks the column written: False sets BookMarkName, True sets
    ''' CmpHisBookMarkName, and the other column keeps its stored value.
    ''' </summary>
    Public Shared Function UpdateBookmarkInCheckListResult(ByVal p_LstResultView As PI_ChecklistExecutionResult, Optional ByVal booUpdCmpHis As Boolean = False) As Boolean
        Dim _db As New BrareVio()

        Dim result = (From a In _db.PI_ChecklistExecutionresults Where a.Id = p_LstResultView.Id).FirstOrDefault()

        If booUpdCmpHis = False Then
            result.BookMarkName = p_LstResultView.BookMarkName
        Else
            result.CmpHisBookMarkName = p_LstResultView.CmpHisBookMarkName
        End If

        ' submit changes into table.
        _db.SubmitChanges()
        Return True
    End Function

    Public Shared Function DeleteCheckListExeResultView(ByVal p_ExecutionResultId As Int64, Optional ByVal p_ExeResultViewId As Int64 = 0, Optional ByVal p_CheckListExeDetailsID As Int64 = 0) As Boolean
        Dim transaction As System.Data.Common.DbTransaction = Nothing

        Dim _db As BrareVio = DataContext

        _db.Connection.Open()
        Try
            ' transaction for deleting from PI_CheckListExecutionResultView table.
            transaction = _db.Connection.BeginTransaction()
            _db.Transaction = transaction
            Dim Qury As IQueryable(Of PI_CheckListExecutionResultView)

            ' Precedence is view id, then detail id, then result id; for example (5, 0, 9) deletes
            ' all rows of detail 9 and ignores result 5.
            If p_ExeResultViewId > 0 Then
                Qury = From a In _db.PI_CheckListExecutionResultViews Where a.ID = p_ExeResultViewId Select a
            ElseIf p_CheckListExeDetailsID > 0 Then
                Qury = From a In _db.PI_CheckListExecutionResultViews Where a.ID_PI_ChecklistExecutionDetails = p_CheckListExeDetailsID Select a

            Else
                Qury = From a In _db.PI_CheckListExecutionResultViews Where a.ID_PI_ChecklistExecutionResult = p_ExecutionResultId Select a

            End If
            ' Enumerating the query inside the transaction loads the matching rows so they can be
            ' marked for deletion; no match deletes nothing and still commits.
            _db.PI_CheckListExecutionResultViews.DeleteAllOnSubmit(Qury)
            _db.SubmitChanges()

            ' commit the transaction.
            transaction.Commit()

            Return True
        Catch e As Exception
            ' As in the insert, a started transaction is rolled back and the error rethrown, so
            ' False means the failure came before BeginTransaction.
            If Not (transaction Is Nothing) And Not (transaction Is "") Then
                transaction.Rollback()
                Throw e
            End If
            Return False

        Finally
            _db.Connection.Close()

        End Try
    End Function

    Public Shared Function UpdateCheckListExeResultView(ByVal p_QryResultView As IQueryable(Of PI_CheckListExecutionResultView)) As Boolean

        Dim _db As New BrareVio()

        ' Entities are attached as unchanged; Refresh with KeepCurrentValues then loads the
        ' database values as originals while keeping the entities' values, so any differing column
        ' becomes a pending update for SubmitChanges.
        _db.PI_CheckListExecutionResultViews.AttachAll(p_QryResultView)
        _db.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, _db.PI_CheckListExecutionResultViews)

        ' submit changes into table.
        _db.SubmitChanges()
        Return True

    End Function

#End Region

End Class
