' Stores a single LiteLog entry through the inherited data context, submits it at once and returns
' the LLogID the saved row receives.
Imports System.Transactions
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq.Mapping

Public Class DLLiteError
    Inherits BaseData

    Public Shared Function InsertLiteLog(ByVal entityLog As LiteLog) As Long
        With DataContext
            .LiteLogs.InsertOnSubmit(entityLog)
            .SubmitChanges()
        End With
        Return entityLog.LLogID
    End Function
End Class
