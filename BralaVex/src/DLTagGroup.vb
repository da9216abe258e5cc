' Manages PI_TagGroup rows through the inherited DataContext with shared list, fetch, insert,
' update and delete methods, plus a Code clash check and a check for linked tags. The queries stay
' deferred until enumerated. UpdateTagGroup loads the stored row through GetTagGroup before
' attaching the edited one, and CheckDepdencyRecords looks into PI_Tags so callers can see whether
' a group is still in use.
Imports System.Linq
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Data

Public Class DLTagGroup
    Inherits BaseData

#Region "TAGGROUPLIST"
    Public Shared Function GetAllTagGroup() As IQueryable(Of PI_TagGroup)
        Dim cn = DataContext
        Return cn.PI_TagGroups.Select(Function(a) a).OrderBy(Function(a) a.Description)
    End Function

    Public Shared Function InsertTagGroup(ByVal entityClient As PI_TagGroup) As Long
        Dim cn = DataContext
        cn.PI_TagGroups.InsertOnSubmit(entityClient)
        cn.SubmitChanges()
        Return entityClient.ID
    End Function

    Public Shared Function UpdateTagGroup(ByVal entityClient As PI_TagGroup) As Long
        Dim cn = DataContext
        Dim original = GetTagGroup(entityClient.ID).FirstOrDefault
        ' With the stored row as the original, SubmitChanges sends only the changed columns of the
        ' edited group.
        cn.PI_TagGroups.Attach(entityClient, original)
        cn.SubmitChanges()
        Return original.ID
    End Function

    Public Shared Function DeleteTagGroup(ByVal TagGroupID As Long) As String
        Try
            Dim cn = DataContext
            Dim entityReference = cn.PI_TagGroups.Where(Function(a) a.ID = TagGroupID).Select(Function(a) a).FirstOrDefault
            cn.PI_TagGroups.DeleteOnSubmit(entityReference)
            cn.SubmitChanges()
            Return CStr(entityReference.ID)
        Catch e As Exception
            Throw e
        End Try
    End Function

    Public Shared Function GetTagGroup(ByVal TagGroupID As Long) As IQueryable(Of PI_TagGroup)
        Dim cn = DataContext
        Return cn.PI_TagGroups.Where(Function(a) a.ID = TagGroupID).Select(Function(a) a)
    End Function

    Public Shared Function CheckDuplicationForTagGroup(ByVal Code As String, ByVal TagGroupID As Integer) As Integer
        Dim cn1 = DataContext
        ' An ID of 0 equals Nothing for Integer, so a new group counts all rows with that Code. An
        ' edit excludes its own row, so keeping group 4's Code while editing group 4 gives 0.
        If TagGroupID = Nothing Then
            Return cn1.PI_TagGroups.Where(Function(a) a.Code = Code).Select(Function(a) a).Count()
        Else
            Return cn1.PI_TagGroups.Where(Function(a) a.Code = Code And a.ID <> TagGroupID).Select(Function(a) a).Count()
        End If
    End Function

    ''' <summary>
    ''' Counts the tags whose ID_PI_TagGroup matches the given ID and returns True if at least one
    ''' exists.
    ''' </summary>
    Public Shared Function CheckDepdencyRecords(ByVal TagGroupID As Integer) As Boolean
        Dim cn = DataContext
        Dim counter = cn.PI_Tags.Where(Function(a) a.ID_PI_TagGroup = TagGroupID).Select(Function(a) a).Count()
        Return counter <> 0
    End Function
#End Region
End Class
