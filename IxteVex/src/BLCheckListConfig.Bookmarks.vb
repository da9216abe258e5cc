Imports BralaVex

Partial Public Class BLCheckListConfig

    ''' <summary>
    ''' Checklist items mapped to this bookmark name (dbID and dbBookMarkname only).
    ''' </summary>
    Public Function GetMappedBookmarks(ByVal strBookmark As String) As List(Of BLCheckListConfig)
        Return (From a In DLCheckListConfig.GetConfiguredBookmark(strBookmark)
                Select New BLCheckListConfig With {.dbID = CInt(a.ID), .dbBookMarkname = a.BookMarkName}).ToList()
    End Function

    ''' <summary>
    ''' Clears the bookmark of one checklist item, as when its bookmark is removed.
    ''' </summary>
    Public Function UpdateChecklistConfigBookmark(ByVal intCheckListId As Long) As Boolean
        Call New DLCheckListConfig().UpdateChecklistConfig(intCheckListId)
        Return True
    End Function

End Class
