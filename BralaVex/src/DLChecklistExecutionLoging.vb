''' <summary>
''' Inserts execution log entries through the shared BaseData.DataContext. The single-entry overload
''' returns the entry's ID after submitting and lets exceptions propagate. The list overload catches
''' any exception and returns False instead.
''' </summary>
Public Class DLChecklistExecutionLoging
    Inherits BaseData

    Public Shared Function InsertChecklistExecutionLoging(ByVal checklistExecutionLoging As PI_ChecklistExecutionLoging) As Long
        Dim dataContext As BrareVio = BaseData.DataContext
        dataContext.PI_ChecklistExecutionLogings.InsertOnSubmit(checklistExecutionLoging)
        dataContext.SubmitChanges()
        Return checklistExecutionLoging.ID
    End Function

    Public Shared Function InsertChecklistExecutionLoging(ByVal lstChecklistExecutionLoging As List(Of PI_ChecklistExecutionLoging)) As Boolean
        Try
            Dim dataContext As BrareVio = BaseData.DataContext
            dataContext.PI_ChecklistExecutionLogings.InsertAllOnSubmit(lstChecklistExecutionLoging)
            dataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
