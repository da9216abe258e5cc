' Reads, inserts, updates, deletes and searches economic activity master rows through DataContext.
' The select and filter methods return deferred IQueryable results, so their filtering and
' ordering run in SQL only when the caller enumerates them. The update method reuses the Id lookup
' to load the stored row before attaching the edited one. The duplicate check lets callers reject
' a description that another row already uses.
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Web.HttpContext
Public Class DLEconomicActivity
    Inherits BaseData

#Region " Select Query "
    Public Shared Function GetAllEconomicActivity() As IQueryable(Of PI_TblMastEconomicActivity)
        Dim dcContext As BrareVio = DataContext
        Dim Results = (From a In dcContext.PI_TblMastEconomicActivities
                       Select a
                       Order By a.Description)
        Return Results
    End Function

    Public Shared Function GetEconomicActivity(ByVal pId As Integer) As IQueryable(Of PI_TblMastEconomicActivity)
        Dim dcContext As BrareVio = DataContext
        Dim Results = (From a In dcContext.PI_TblMastEconomicActivities Where a.Id = pId Select a)
        Return Results
    End Function
#End Region

#Region " Insert/Update "
    Public Shared Function InsertEconomicActivity(ByVal pEntity As PI_TblMastEconomicActivity) As Long
        Dim dcContext As BrareVio = DataContext
        dcContext.PI_TblMastEconomicActivities.InsertOnSubmit(pEntity)
        dcContext.SubmitChanges()
        Return pEntity.Id
    End Function

    Public Shared Function UpdateEconomicActivity(ByVal pEntity As PI_TblMastEconomicActivity) As Long
        Dim dcContext As BrareVio = DataContext
        ' The stored row is loaded first and passed to Attach as the original state, so
        ' SubmitChanges writes only the columns that differ from it.
        Dim results As PI_TblMastEconomicActivity = GetEconomicActivity(pEntity.Id).FirstOrDefault()
        dcContext.PI_TblMastEconomicActivities.Attach(pEntity, results)
        dcContext.SubmitChanges()
        Return pEntity.Id
    End Function
#End Region

#Region " Delete "
    Public Shared Function DeleteEconomicActivity(ByVal pId As Integer) As Long
        Dim dcContext As BrareVio = DataContext
        Try
            Dim entity As PI_TblMastEconomicActivity = (From a In dcContext.PI_TblMastEconomicActivities Where a.Id = pId Select a).FirstOrDefault
            dcContext.PI_TblMastEconomicActivities.DeleteOnSubmit(entity)
            dcContext.SubmitChanges()
            ' The Id comes from the entity object, which still holds it after its row is deleted.
            Return entity.Id
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region " Filter (Cross table)"

    Public Shared Function FilterEconomicActivity(ByVal pDescription As String) As IQueryable(Of PI_TblMastEconomicActivity)
        Dim dcContext As BrareVio = DataContext

        ' The text is wrapped in % wildcards so SqlMethods.Like matches it anywhere in the
        ' description; for example "farm" matches "Dairy farming".
        Dim results = (From a In dcContext.PI_TblMastEconomicActivities
                     Where SqlMethods.Like(a.Description, "%" + pDescription + "%")
                     Select a Order By a.Description)
        Return results
    End Function
#End Region

    ''' <summary>
    ''' Returns how many rows already use the description, so zero means it is free. pId 0 marks a
    ''' new row and counts every match. A nonzero pId leaves out that row, so an unchanged
    ''' description does not count against itself. For example, re-saving row 5 with its own
    ''' description returns 0.
    ''' </summary>
    Public Shared Function CheckDuplicationEconomic(ByVal pId As Integer, ByVal pDescription As String) As Long

        Dim flg As Integer
        Dim dcContext As BrareVio = DataContext

        If pId = 0 Then
            Dim results = (From a In dcContext.PI_TblMastEconomicActivities Where a.Description = pDescription
                           Select a).Count

            flg = results
        Else
            Dim results = (From a In dcContext.PI_TblMastEconomicActivities Where (a.Description = pDescription) And (a.Id <> pId)
                            Select a).Count
            flg = results
        End If
        Return flg

    End Function

End Class
