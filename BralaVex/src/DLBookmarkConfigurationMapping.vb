''' <summary>
''' Reads and updates bookmark configuration mapping rows through LINQ to SQL. The shared reader
''' queries the inherited DataContext, while both update methods build their own BrareVio context
''' and save right away.
''' </summary>
Public Class DLBookmarkConfigurationMapping : Inherits BaseData

#Region "Get Bookmark Configuration Mapping"
    ''' <summary>
    ''' The query is deferred, so no rows are read until the caller enumerates it.
    ''' </summary>
    Public Shared Function GetBookmarkMapping() As IQueryable(Of PI_BookmarkConfigurationMapping)
        Return From a In DataContext.PI_BookmarkConfigurationMappings Select a
    End Function
    Public Shared Function UpdateBookmarkMapping(ByVal entityBookmarkMappingItem As List(Of PI_BookmarkConfigurationMapping)) As Boolean
        Dim output As Boolean
        Dim _context As BrareVio = New BrareVio()
        Try
            _context.PI_BookmarkConfigurationMappings.AttachAll(entityBookmarkMappingItem)
            ' The rows are attached as they arrived from outside the context. KeepCurrentValues
            ' loads the stored values as originals but keeps the caller's values, so SubmitChanges
            ' writes only the columns that differ.
            _context.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, entityBookmarkMappingItem)
            _context.SubmitChanges()
            output = True
        Catch ex As Exception
            Throw ex
        End Try
        Return output
    End Function
    ''' <summary>
    ''' Clears BookmarkName on the row with the given ID, leaving the row itself in place, and
    ''' returns True once the change is saved.
    ''' </summary>
    Public Function UpdateBookmarkMapping(ByVal intBookmarkID As Integer) As Boolean
        Dim result As Boolean
        Dim context As BrareVio = New BrareVio
        Dim DBBookmark As PI_BookmarkConfigurationMapping
        DBBookmark = (From a In context.PI_BookmarkConfigurationMappings Where a.ID = intBookmarkID).FirstOrDefault
        DBBookmark.BookmarkName = Nothing
        context.SubmitChanges()
        result = True
        Return result
    End Function
#End Region
End Class
