' Moves current-account rows between callers and the PI_Erp_CurrentAccountDatas table through LINQ
' to SQL. One method inserts a batch, one reads rows for a sub account and creation date, one
' attaches edited rows and writes their changes, and one removes every row flagged as committed.
' Each method works inside its own Using block, and each write is submitted as one batch.
Imports System.Collections.Generic
Imports System.Linq

Public Class DLCurrentAccountSynch
    Inherits BaseData

#Region "Insert, commit and delete"

    Public Function InsertCurrentAccountData(ByVal lstData As List(Of PI_Erp_CurrentAccountData)) As Boolean
        Try
            'Insert into the DB
            Using _dataContext As BrareVio = BaseData.DataContext
                ' An empty list skips the database entirely but still returns True.
                If (lstData.Count > 0) Then
                    _dataContext.PI_Erp_CurrentAccountDatas.InsertAllOnSubmit(lstData)
                    _dataContext.SubmitChanges()
                End If
            End Using

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetCurrentAccountData(ByVal inspectorINTCode As String, ByVal createdDate As Date) As List(Of PI_Erp_CurrentAccountData)
        Dim lstData As List(Of PI_Erp_CurrentAccountData)

        Using _dataContext As New BrareVio()
            ' ToList runs inside the Using block, so the rows are loaded before the context is
            ' disposed; CreatedDate is compared for exact equality, time part included.
            lstData = (From CA In _dataContext.PI_Erp_CurrentAccountDatas
                           Where CA.Sub_Account = inspectorINTCode AndAlso CA.CreatedDate = createdDate).ToList()
        End Using

        Return lstData
    End Function

    Public Function CommitCurrentAccountData(ByVal lstData As List(Of PI_Erp_CurrentAccountData)) As Boolean
        Try
            'Commit the changes in the DB
            Using _dataContext As BrareVio = BaseData.DataContext
                If (lstData.Count > 0) Then
                    ' The rows are attached as unchanged and then refreshed with
                    ' KeepCurrentValues, which loads the stored values as originals while keeping
                    ' the attached objects' values, so SubmitChanges writes only the columns that
                    ' differ.
                    _dataContext.PI_Erp_CurrentAccountDatas.AttachAll(lstData)
                    'Refresh the object to keep them updated
                    _dataContext.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, _dataContext.PI_Erp_CurrentAccountDatas)
                    _dataContext.SubmitChanges()
                End If
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DeleteCommittedCurrentAccountData() As Boolean
        Try
            'Delete the current list committed
            Using _dataContext As BrareVio = BaseData.DataContext
                Dim lstCommitted = (From a In _dataContext.PI_Erp_CurrentAccountDatas
                                    Where a.IsCommitted = True).ToList()
                _dataContext.PI_Erp_CurrentAccountDatas.DeleteAllOnSubmit(lstCommitted)
                _dataContext.SubmitChanges()
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
