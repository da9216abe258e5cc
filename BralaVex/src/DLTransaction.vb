' Two data classes for transactions and their detail rows, each exposing a deferred, ordered query
' plus save and delete by ID. SaveOrUpdate inserts when ID is 0, otherwise reads the stored row
' through GetData and attaches the caller's object with that row as its original values, so
' SubmitChanges updates only changed columns. On update, creation fields are taken from the stored
' row, and timestamps come from GetCurrentDateTime.
Imports System.Linq

Public Class DLTransaction
    Inherits BaseData

    Public Function GetTransactionById(ByVal transactionId As Long) As IQueryable(Of PI_Transaction)
        Dim _DataContext As New BrareVio()
        Dim data = From a In _DataContext.PI_Transactions
                   Where a.ID = transactionId
                    Select a Order By a.TransactionDate
        Return data
    End Function

    Public Function GetData() As IQueryable(Of PI_Transaction)
        Dim data = From a In Me.DataContext.PI_Transactions
                    Select a Order By a.TransactionDate
        Return data
    End Function

    Public Function SaveOrUpdate(ByVal pData As PI_Transaction) As Long
        Using _dataContext As New BrareVio()
            _dataContext.Connection.Open()
            ' Set on every save, but on update it is replaced below by the stored value, so only
            ' inserts keep this new transaction date.
            pData.TransactionDate = GetCurrentDateTime(DateTime.MinValue, 0)
            If pData.ID = 0 Then
                pData.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _dataContext.PI_Transactions.InsertOnSubmit(pData)
            Else
                Dim existingData = (From currentData In Me.GetData
                                 Where currentData.ID = pData.ID).FirstOrDefault()
                pData.CreatedUserId = existingData.CreatedUserId
                pData.CreatedDeviceId = existingData.CreatedDeviceId
                pData.CreatedDate = existingData.CreatedDate
                pData.TransactionDate = existingData.TransactionDate
                pData.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                ' Attaching with an original lets the context compare the two objects and issue an
                ' update for each differing column.
                _dataContext.PI_Transactions.Attach(pData, existingData)
            End If
            _dataContext.SubmitChanges()
        End Using
        Return pData.ID
    End Function

    Public Function DeletesTransaction(ByVal transactionId As Long) As Long
        Try

            Dim _dataContext = DataContext
            Dim data = (From a In _dataContext.PI_Transactions
                    Where (a.ID = transactionId)
                   Select a).FirstOrDefault()
            _dataContext.PI_Transactions.DeleteOnSubmit(data)
            _dataContext.SubmitChanges()
            ' Returns the ID of the deleted row; errors from the query or submit are rethrown to
            ' the caller.
            Return data.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class

Public Class DLTransactionDetails
    Inherits BaseData

    Public Function GetData() As IQueryable(Of PI_TransactionDetail)
        Dim data = From a In Me.DataContext.PI_TransactionDetails
                    Select a Order By If(a.ModifiedDate IsNot Nothing, a.ModifiedDate.Value, a.CreatedDate) Descending
        Return data
    End Function

    Public Function SaveOrUpdate(ByVal pData As PI_TransactionDetail) As Long
        Using _dataContext As New BrareVio()
            _dataContext.Connection.Open()
            If pData.ID = 0 Then
                pData.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _dataContext.PI_TransactionDetails.InsertOnSubmit(pData)
            Else
                Dim existingData = (From currentData In Me.GetData
                                 Where currentData.ID = pData.ID).FirstOrDefault()
                ' Unlike transactions, details keep the caller's other values on update; only the
                ' creator and creation date are restored from the stored row.
                pData.CreatedUserId = existingData.CreatedUserId
                pData.CreatedDate = existingData.CreatedDate
                pData.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _dataContext.PI_TransactionDetails.Attach(pData, existingData)
            End If
            _dataContext.SubmitChanges()
        End Using
        Return pData.ID
    End Function

    Public Function DeletesTransactionDetails(ByVal transactionId As Long) As Long
        Try

            Dim _dataContext = DataContext
            ' The argument is compared with the detail row's own ID column.
            Dim data = (From a In _dataContext.PI_TransactionDetails
                   Where (a.ID = transactionId)
                   Select a).FirstOrDefault()

            _dataContext.PI_TransactionDetails.DeleteOnSubmit(data)
            _dataContext.SubmitChanges()
            Return data.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
