' Gives shared data access to WELMERIA_UI rows keyed by ID: deferred queries for all rows or one,
' and insert, update and delete methods that each submit immediately and return the affected ID.
' The update path loads the stored row through GetWELMERIA_UI to attach against.
Imports Microsoft
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq

''' <summary>
''' This data layer class handles the WELMERIA_UI records, looked up by their ID.
''' </summary>
Public Class DLSHLOK_UI
    Inherits BaseData
    'This data layer function will return all of the WELMERIA_UI
    Public Shared Function GetAllWELMERIA_UI() As IQueryable(Of WELMERIA_UI)
        Return (From a In DataContext.WELMERIA_UIs
                Select a)
    End Function

    'This data layer function will return the matching WELMERIA_UI record
    Public Shared Function GetWELMERIA_UI(ByVal WELMERIA_UIid As Long) As IQueryable(Of WELMERIA_UI)
        Try
            Return (From a In DataContext.WELMERIA_UIs
                    Where a.ID = WELMERIA_UIid
                    Select a)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function InsertWELMERIA_UI(ByVal pEntity As WELMERIA_UI) As Long
        Dim context As BrareVio = DataContext
        context.WELMERIA_UIs.InsertOnSubmit(pEntity)
        context.SubmitChanges()
        ' Read after SubmitChanges, so the returned ID is the one the entity holds once saved.
        Return pEntity.ID
    End Function

    Public Shared Function UpdateWELMERIA_UI(ByVal pEntity As WELMERIA_UI) As Long
        Dim context As BrareVio = DataContext
        Dim original As WELMERIA_UI = (From a In GetWELMERIA_UI(pEntity.ID) Select a).FirstOrDefault
        ' Attach compares pEntity with the stored row and writes only the columns that differ.
        context.WELMERIA_UIs.Attach(pEntity, original)
        context.SubmitChanges()
        Return pEntity.ID
    End Function

    Public Shared Function DeleteWELMERIA_UI(ByVal pId As Long) As Long
        Dim context As BrareVio = DataContext
        Try
            ' Queried through the same context that deletes it, since DeleteOnSubmit needs an
            ' entity that context tracks.
            Dim original As WELMERIA_UI = (From a In context.WELMERIA_UIs Where a.ID = pId Select a).FirstOrDefault
            context.WELMERIA_UIs.DeleteOnSubmit(original)
            context.SubmitChanges()
            Return original.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
