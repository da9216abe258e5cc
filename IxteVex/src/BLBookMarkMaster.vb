' Business object for bookmark master records, serialized as a data contract with an ID and a
' description, whose methods translate between it and the Data.PI_BookMarkMaster rows that
' Data.DLBookMarkMaster returns. Reads project rows into lists of this class. Writes build a fresh
' row from an instance with its description trimmed. Deleting first resolves the bookmark's name
' from its ID, then passes the checklist and bookmark configuration mappings that use that name to
' their update calls, and only then removes the row. Two list methods can append an unsaved
' placeholder entry for a description not yet present.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLBookMarkMaster
    Inherits BaseBusiness

    ''' <summary>
    ''' Stored as Int64 but read and written through the Int32 dbID property, so every access
    ''' converts between the two widths.
    ''' </summary>
    Private _dbID As Int64
    <DataMember()> _
    Public Property dbID As Int32
        Get
            Return _dbID
        End Get
        Set(value As Int32)
            _dbID = value
        End Set
    End Property

    Private _dbDescription As String
    <DataMember()> _
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property


#Region "Method(s)"
    ''' <summary>
    ''' Copies only Description and ID from each row; ToList runs the query here, so callers get a
    ''' materialized list rather than a deferred query.
    ''' </summary>
    Private Shared Function Getdata(p_IqryBookMarkMas As IQueryable(Of Data.PI_BookMarkMaster)) As List(Of BLBookMarkMaster)
        Dim lstBLBookMark As List(Of BLBookMarkMaster) = (From a In p_IqryBookMarkMas
                                                         Select New BLBookMarkMaster With {
                                    .dbDescription = a.Description,
                                    .dbID = a.ID
                             }).ToList()
        Return lstBLBookMark
    End Function
    Public Function GetAllBookMark() As List(Of BLBookMarkMaster)
        Return Getdata(Data.DLBookMarkMaster.GetAllBookMarks())
    End Function
    Public Function InsertBookMark(ByVal entity As BLBookMarkMaster) As Int64
        ' dbDescription is trimmed before saving, so a Nothing description throws here; the ID is
        ' left unset and the data layer's return value is passed back unchanged.
        Return Data.DLBookMarkMaster.InsertBookMarkMaster(New Data.PI_BookMarkMaster With {
                                          .[Description] = entity.dbDescription.Trim()
                                          })
    End Function
    Public Function UpdateBookMark(ByVal entity As BLBookMarkMaster) As Int64
        ' Builds a new row carrying the instance's ID and trimmed description rather than loading
        ' the stored row; as with insert, the description must not be Nothing.
        Return Data.DLBookMarkMaster.UpdateBookMarkMaster(New Data.PI_BookMarkMaster With {
                                          .ID = entity.dbID,
                                          .[Description] = entity.dbDescription.Trim()
                                          })
    End Function
    Public Function GetBookMark(ByVal p_BookMarkId As Long) As List(Of BLBookMarkMaster)
        Dim lstBlBookMark As List(Of BLBookMarkMaster) = (From a In Data.DLBookMarkMaster.GetBookMarkMaster(p_BookMarkId)
                                                         Select New BLBookMarkMaster With {
                                                         .dbID = a.ID,
                                                         .dbDescription = a.Description
                                                         }).ToList()
        Return lstBlBookMark

    End Function
    Public Function DeleteBookMark(ByVal p_BookMarkId As Long) As String
        ' The name must be read before the row is deleted, because GetMappedBookmarkName looks it
        ' up by ID; the mappings using that name are then handed to UpdateMappedBookmark before
        ' the master row is removed.
        Dim BookmarkName As String = GetMappedBookmarkName(p_BookMarkId)
        UpdateMappedBookmark(BookmarkName)
        Return Data.DLBookMarkMaster.DeleteBookMarkMaster(p_BookMarkId)
    End Function
    Public Function FilterBookMark(ByVal p_description As String) As List(Of BLBookMarkMaster)
        Dim lstBlBookMark As List(Of BLBookMarkMaster) = (From a In Data.DLBookMarkMaster.FilterBookMarkMaster(p_description)
                                                         Select New BLBookMarkMaster With {
                                                         .dbID = a.ID,
                                                         .dbDescription = a.Description
                                                         }).ToList()
        Return lstBlBookMark
    End Function
    Public Function CheckDuplicationForBookMark(ByVal p_description As String, ByVal p_BookMarkId As Int32) As Int32
        Return Data.DLBookMarkMaster.CheckDuplicationForBookMarkMaster(p_description, p_BookMarkId)
    End Function
    Public Function GetBookMarkMasterPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                          ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLBookMarkMaster)
        Dim Description_ = Description
        Dim QryReturnStatusMaster As IQueryable(Of Data.PI_BookMarkMaster) = Data.DLBookMarkMaster.GetAllBookMarks()
        Dim lstReturnStatus As New List(Of BLBookMarkMaster)
        ' This first count covers every bookmark and is overwritten below by the filtered count,
        ' so the caller receives the number of matches before paging.
        recordCount = QryReturnStatusMaster.Count()
        ' In VB a Nothing string equals String.Empty, so Nothing also skips the filter; the stored
        ' description is lowercased but the search text is used as given.
        If Description_ <> String.Empty Then
            QryReturnStatusMaster = (From a In QryReturnStatusMaster
                                     Where a.Description.ToLower().Contains(Description_)
                                     Select a)
            lstReturnStatus = (QryGetData(QryReturnStatusMaster)).ToList()
        Else
            lstReturnStatus = (QryGetData(QryReturnStatusMaster)).ToList()
        End If
        recordCount = lstReturnStatus.Count()
        ' Sorting happens in memory on the materialized list; only the exact text "dbDescription
        ' DESC" sorts descending, and any other value, including Nothing, sorts ascending by
        ' description.
        Select Case Sorting
            Case "dbDescription DESC"
                lstReturnStatus = lstReturnStatus.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
                Exit Select

            Case "dbDescription ASC"
                lstReturnStatus = lstReturnStatus.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
                Exit Select
            Case Else
                lstReturnStatus = lstReturnStatus.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
                Exit Select
        End Select
        ' pageIndex is used as a row offset, not a page number: pageIndex 20 with pageSize 10
        ' skips 20 rows and returns rows 21 to 30, or fewer near the end.
        lstReturnStatus = lstReturnStatus.Skip(pageIndex).Take(pageSize).ToList()
        Return lstReturnStatus
    End Function
    ''' <summary>
    ''' Unlike Getdata, the projection stays deferred, so the caller can still filter or count
    ''' before ToList runs it.
    ''' </summary>
    Private Shared Function QryGetData(ByVal iqImg As IQueryable(Of Data.PI_BookMarkMaster)) As IQueryable(Of BLBookMarkMaster)


        Dim lstImgMaster As IQueryable(Of BLBookMarkMaster) = (From a In iqImg
                                                             Select New BLBookMarkMaster With {
                                        .dbDescription = a.Description,
                                        .dbID = a.ID
                                 })


        Return lstImgMaster

    End Function
    ''' <summary>
    ''' Returns all bookmarks plus, when the trimmed description matches none of the trimmed stored
    ''' descriptions, an unsaved entry with that description and the next ID; the comparison is
    ''' case-sensitive, and a Nothing description throws at the Trim calls.
    ''' </summary>
    Public Function GetAllBookMark_WithDescription(ByVal p_Description As String) As List(Of BLBookMarkMaster)
        Dim lstBookMark As New List(Of BLBookMarkMaster)
        lstBookMark = Getdata(Data.DLBookMarkMaster.GetAllBookMarks())
        Dim _dbResult = lstBookMark.Where(Function(a) a.dbDescription.Trim() = p_Description.Trim()).Count()
        If _dbResult = 0 AndAlso p_Description.Trim().Length > 0 Then
            Dim NextID As Int64
            If lstBookMark.Count > 0 Then
                ' The next ID is one above the current maximum: stored IDs 3 and 7 give 8, and an
                ' empty list starts at 1.
                NextID = lstBookMark.Select(Function(a) a.dbID).Max() + 1
            Else
                NextID = 1
            End If
            ' The appended entry keeps p_Description untrimmed and exists only in the returned
            ' list; nothing is saved.
            lstBookMark.Add(New BLBookMarkMaster() With {.dbDescription = p_Description, .dbID = NextID})
            Return lstBookMark
        Else
            Return lstBookMark
        End If
    End Function
    ''' <summary>
    ''' Same placeholder logic as GetAllBookMark_WithDescription, but the source is the bookmarks of
    ''' one checklist configuration, with BookMarkName as the description, and a Nothing description
    ''' returns the list untouched instead of throwing.
    ''' </summary>
    Public Function GetAllBookMark_WithDescriptionfromConfiquration(ByVal p_Description As String, ByVal p_CheckListConfiqId As Int64) As List(Of BLBookMarkMaster)
        Dim lstBookMark As New List(Of BLBookMarkMaster)
        lstBookMark = (From a In Data.DLBookMarkMaster.GetAllBookMarksfromConfiquration(p_CheckListConfiqId)
                                                         Select New BLBookMarkMaster With {
                                                         .dbDescription = a.BookMarkName,
                                                         .dbID = a.ID
                                                         }).ToList()
        If p_Description IsNot Nothing Then
            Dim _dbResult = lstBookMark.Where(Function(a) a.dbDescription.Trim() = p_Description.Trim()).Count()
            If _dbResult = 0 AndAlso p_Description.Trim().Length > 0 Then
                Dim NextID As Int64
                If lstBookMark.Count > 0 Then
                    NextID = lstBookMark.Select(Function(a) a.dbID).Max() + 1
                Else
                    NextID = 1
                End If
                lstBookMark.Add(New BLBookMarkMaster() With {.dbDescription = p_Description, .dbID = NextID})
                Return lstBookMark
            Else
                Return lstBookMark
            End If
        Else

            Return lstBookMark
        End If

    End Function
#End Region

    ''' <summary>
    ''' True when the bookmark's name is used by at least one checklist configuration or bookmark
    ''' configuration mapping; an empty name gives False, and a name with no uses falls through to
    ''' the function's default of False.
    ''' </summary>
    Public Function CheckBookmarkMapping(ByVal p_BookMarkId As Long) As Boolean
        Dim lstBookMarkConfig As New BLBookmarkConfigurationMapping
        Dim lstCheckListConfig As New BLCheckListConfig
        Dim BookmarkName As String = GetMappedBookmarkName(p_BookMarkId)
        ' And evaluates both sides, which does not throw here, since comparing Nothing with "" in
        ' VB treats Nothing as an empty string.
        If BookmarkName IsNot Nothing And BookmarkName <> "" Then
            Dim cl = lstCheckListConfig.GetMappedBookmarks(BookmarkName)
            Dim bl = lstBookMarkConfig.GetMappingBookmarks(BookmarkName)
            If cl.Count > 0 Or bl.Count > 0 Then
                Return True
            End If
        Else
            Return False
        End If
    End Function
    Private Function GetMappedBookmarkName(ByVal p_BookMarkId As Long) As String
        Dim lstBookmark As List(Of BLBookMarkMaster)
        lstBookmark = GetBookMark(p_BookMarkId)
        ' Takes the first match without checking the count, so an ID with no stored row raises an
        ' ArgumentOutOfRangeException here.
        Return lstBookmark(0).dbDescription
    End Function

    ''' <summary>
    ''' Looks up both mapping sets by bookmark name and calls the matching update for each mapped
    ''' ID, bookmark configuration first and checklist configuration second; the result is always
    ''' True, so callers cannot learn from it whether anything changed.
    ''' </summary>
    Public Function UpdateMappedBookmark(ByVal strBookmark As String) As Boolean
        Dim lstBookMarkConfig As New BLBookmarkConfigurationMapping
        Dim lstCheckListConfig As New BLCheckListConfig
        Dim lstCLData = lstCheckListConfig.GetMappedBookmarks(strBookmark)
        Dim lstBLData = lstBookMarkConfig.GetMappingBookmarks(strBookmark)

        If lstBLData.Count > 0 Then
            For Each objBL In lstBLData
                lstBookMarkConfig.UpdateBookmark(objBL.dbID)
            Next
        End If
        If lstCLData.Count > 0 Then
            For Each objCL In lstCLData
                lstCheckListConfig.UpdateChecklistConfigBookmark(objCL.dbID)
            Next
        End If
        Return True


    End Function

End Class
