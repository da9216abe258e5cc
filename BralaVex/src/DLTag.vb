' Reads and writes PI_Tag rows through the LINQ to SQL context given by the inherited DataContext
' member. Its shared methods list, fetch by ID, insert, update, delete and check for clashing
' descriptions. The query methods return deferred IQueryable results, so their SQL runs only when
' the caller enumerates them. UpdateTag depends on GetTag to load the stored row it compares
' against.
Imports System.Linq
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Data


Public Class DLTag
    Inherits BaseData

#Region "TAGLIST"
    Public Shared Function GetAllTag() As IQueryable(Of PI_Tag)
        Dim cn = DataContext
        Return cn.PI_Tags.Select(Function(a) a).OrderBy(Function(a) a.Description)
    End Function

    Public Shared Function InsertTag(ByVal entityClient As PI_Tag) As Long
        Dim cn = DataContext
        cn.PI_Tags.InsertOnSubmit(entityClient)
        cn.SubmitChanges()
        Return entityClient.ID
    End Function

    Public Shared Function UpdateTag(ByVal entityClient As PI_Tag) As Long
        Dim cn = DataContext
        Dim original = GetTag(entityClient.ID).FirstOrDefault
        ' Attach treats the loaded row as the original state, so SubmitChanges writes only the
        ' columns whose values differ from it.
        cn.PI_Tags.Attach(entityClient, original)
        cn.SubmitChanges()
        Return original.ID
    End Function

    Public Shared Function DeleteTag(ByVal TagID As Long) As String
        Try
            Dim cn = DataContext
            Dim entityReference = cn.PI_Tags.Where(Function(a) a.ID = TagID).Select(Function(a) a).FirstOrDefault
            cn.PI_Tags.DeleteOnSubmit(entityReference)
            cn.SubmitChanges()
            Return CStr(entityReference.ID)
        Catch e As Exception
            Throw e
        End Try
    End Function

    Public Shared Function GetTag(ByVal TagID As Long) As IQueryable(Of PI_Tag)
        Dim cn = DataContext
        Return cn.PI_Tags.Where(Function(a) a.ID = TagID).Select(Function(a) a)
    End Function

    Public Shared Function CheckDuplicationForTag(ByVal Code As String, ByVal TagID As Integer) As Integer
        Dim cn1 = DataContext
        ' An Integer compared with Nothing is tested against 0, so ID 0 counts every row with that
        ' description, while ID 7 skips row 7 itself.
        If TagID = Nothing Then
            Return cn1.PI_Tags.Where(Function(a) a.Description = Code).Select(Function(a) a).Count()
        Else
            Return cn1.PI_Tags.Where(Function(a) a.Description = Code And a.ID <> TagID).Select(Function(a) a).Count()
        End If
    End Function

#End Region


End Class
