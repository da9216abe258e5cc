' Adds one checklist configuration log row through the inherited data context, submits it
' immediately and returns the key the row receives.
Imports System.Transactions
Imports System.Data.Linq

Public Class DLChecklistConfigLog
    Inherits BaseData

    Public Shared Function InsertLog(ByVal objLog As PI_ChecklistConfigLog) As Long
        With DataContext
            .PI_ChecklistConfigLogs.InsertOnSubmit(objLog)
            .SubmitChanges()
        End With

        Return objLog.ID
    End Function

End Class
