Imports Microsoft
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq

''' <summary>
''' This data layer class handles the SHLOK_UI records, looked up by their ID.
''' </summary>
Public Class DLSHLOK_UI
    Inherits BaseData
    'This data layer function will return all of the SHLOK_UI
    Public Shared Function GetAllSHLOK_UI() As IQueryable(Of SHLOK_UI)
        ' The query is deferred and has no ordering.
        Return (From a In DataContext.SHLOK_UIs
                Select a)
    End Function

    'This data layer function will return the matching SHLOK_UI record
    Public Shared Function GetSHLOK_UI(ByVal SHLOK_UIid As Long) As IQueryable(Of SHLOK_UI)
        Try
            Return (From a In DataContext.SHLOK_UIs
                    Where a.ID = SHLOK_UIid
                    Select a)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function InsertSHLOK_UI(ByVal pEntity As SHLOK_UI) As Long
        Dim context As BrareVio = DataContext
        context.SHLOK_UIs.InsertOnSubmit(pEntity)
        context.SubmitChanges()
        ' ID is read after SubmitChanges, so a key assigned on insert is the one returned.
        Return pEntity.ID
    End Function

    Public Shared Function UpdateSHLOK_UI(ByVal pEntity As SHLOK_UI) As Long
        Dim context As BrareVio = DataContext
        Dim original As SHLOK_UI = (From a In GetSHLOK_UI(pEntity.ID) Select a).FirstOrDefault
        ' Passing the stored row as the original lets SubmitChanges update the columns that
        ' differ.
        context.SHLOK_UIs.Attach(pEntity, original)
        context.SubmitChanges()
        Return pEntity.ID
    End Function

    Public Shared Function DeleteSHLOK_UI(ByVal pId As Long) As Long
        Dim context As BrareVio = DataContext
        Try
            Dim original As SHLOK_UI = (From a In context.SHLOK_UIs Where a.ID = pId Select a).FirstOrDefault
            ' A missing id leaves original as Nothing, and the delete then throws.
            context.SHLOK_UIs.DeleteOnSubmit(original)
            context.SubmitChanges()
            Return original.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
