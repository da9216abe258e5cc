' Holds one tag's fields as flat properties and moves them between callers and DLTag's PI_Tag
' records. Insert and update copy a BLTag onto a new BralaVex.PI_Tag before handing it to DLTag.
' Reads turn DLTag queries into BLTag objects through one shared projection that also fills the
' group and type code texts. Paging comes in two forms: one pushes a Dynamic LINQ filter string
' into the query, and the other loads every row, searches text in memory and sorts by a fixed set
' of keys. UpdateTag calls GetTag first so that the stored creation fields are kept.
Imports BralaVex
Imports System.Linq.Dynamic.Core

Public Class BLTag
    Inherits BaseBusiness

    ''' <summary>
    ''' Key of the PI_Tag row; UpdateTag and GetTag use it to find the record.
    ''' </summary>
    Private _dbID As Long
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    Private _dbID_PI_TagGroup As Long
    Public Property dbID_PI_TagGroup() As Long
        Get
            Return _dbID_PI_TagGroup
        End Get
        Set(ByVal value As Long)
            _dbID_PI_TagGroup = value
        End Set
    End Property

    Private _dbID_PI_TagType As Long
    Public Property dbID_PI_TagType() As Long
        Get
            Return _dbID_PI_TagType
        End Get
        Set(ByVal value As Long)
            _dbID_PI_TagType = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only display text, filled from PI_TagGroup.Code by the projections; InsertTag and
    ''' UpdateTag never write it back.
    ''' </summary>
    Private _dbtxt_PI_TagGroup As String
    Public Property dbtxt_PI_TagGroup() As String
        Get
            Return _dbtxt_PI_TagGroup
        End Get
        Set(ByVal value As String)
            _dbtxt_PI_TagGroup = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only display text, filled from PI_TagType.TagTypeCode; like the group text, it is only
    ''' read and never saved.
    ''' </summary>
    Private _dbtxt_PI_TagType As String
    Public Property dbtxt_PI_TagType() As String
        Get
            Return _dbtxt_PI_TagType
        End Get
        Set(ByVal value As String)
            _dbtxt_PI_TagType = value
        End Set
    End Property

    Private _dbDescription As String
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    Private _dbObservation As String
    Public Property dbObservation() As String
        Get
            Return _dbObservation
        End Get
        Set(ByVal value As String)
            _dbObservation = value
        End Set
    End Property

    Private _dbBookMark As String
    Public Property dbBookMark() As String
        Get
            Return _dbBookMark
        End Get
        Set(ByVal value As String)
            _dbBookMark = value
        End Set
    End Property

    Private _dbTagGroupBy As Boolean
    Public Property dbTagGroupBy() As Boolean
        Get
            Return _dbTagGroupBy
        End Get
        Set(ByVal value As Boolean)
            _dbTagGroupBy = value
        End Set
    End Property

    ''' <summary>
    ''' On update, this and dbCreatedDate come from the stored row and not from the caller's object.
    ''' </summary>
    Private _dbCreatedUserId As Nullable(Of Integer)
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    Private _dbCreatedDate As Nullable(Of Date)
    Public Property dbCreatedDate() As Nullable(Of Date)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbCreatedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Modified user and date are taken from the caller on both insert and update.
    ''' </summary>
    Private _dbModifiedUserId As Nullable(Of Integer)
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of Date)
    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property

    Public Function InsertTag(entity As BLTag) As Long
        ' ID and the two dbtxt display fields are not copied, so only the stored columns reach
        ' DLTag; the result is whatever DLTag.InsertTag returns.
        Dim Tag As BralaVex.PI_Tag = New BralaVex.PI_Tag() With {.ID_PI_TagGroup = entity.dbID_PI_TagGroup, .ID_PI_TagType = entity.dbID_PI_TagType, _
                            .Description = entity.dbDescription, .Observation = entity.dbObservation, .BookMark = entity.dbBookMark, _
                            .TagGroupBy = entity.dbTagGroupBy, .CreatedUserId = entity.dbCreatedUserId, .CreatedDate = entity.dbCreatedDate, _
                            .ModifiedUserId = entity.dbModifiedUserId, .ModifiedDate = entity.dbModifiedDate}

        Return DLTag.InsertTag(Tag)
    End Function

    Public Function UpdateTag(entity As BLTag) As Long
        Dim Tag As BralaVex.PI_Tag = New BralaVex.PI_Tag()
        Dim TagForCreatedInfo As BLTag = New BLTag()
        ' Reloads the stored tag so its created date and user can be carried over, because the
        ' incoming entity's creation values are ignored.
        TagForCreatedInfo = GetTag(entity.dbID)
        Tag.ID = entity.dbID
        Tag.ID_PI_TagGroup = entity.dbID_PI_TagGroup
        Tag.ID_PI_TagType = entity.dbID_PI_TagType
        Tag.Description = entity.dbDescription
        Tag.Observation = entity.dbObservation
        Tag.BookMark = entity.dbBookMark
        Tag.TagGroupBy = entity.dbTagGroupBy
        Tag.CreatedDate = TagForCreatedInfo.dbCreatedDate
        Tag.CreatedUserId = TagForCreatedInfo.dbCreatedUserId
        Tag.ModifiedUserId = entity.dbModifiedUserId
        Tag.ModifiedDate = entity.dbModifiedDate

        Return DLTag.UpdateTag(Tag)
    End Function

    Public Function DeleteTag(ByVal TagId As Long) As String
        Return DLTag.DeleteTag(TagId)
    End Function

    Public Function GetPagingTag(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTag)
        ' pageIndex is zero-based, so pageIndex 2 with pageSize 10 gives startIndex 20 and skips
        ' the first two pages.
        Dim startIndex As Integer = pageIndex * pageSize

        ' With no filter, Skip and Take run on the raw PI_Tag query before projection, and a
        ' second GetAllTag call counts every row.
        If (filterCondition = String.Empty) Then
            Dim list = DLTag.GetAllTag().Skip(startIndex) _
                                       .Take(pageSize)

            recordCount = DLTag.GetAllTag().Count()
            Return GetReadOnlyData(list).ToList()
        Else
            ' The filter is a System.Linq.Dynamic.Core expression parsed against BLTag, so it must
            ' use the db-prefixed property names, for example "dbTagGroupBy == true".
            Dim list = GetReadOnlyData(DLTag.GetAllTag()).Where(filterCondition).Skip(startIndex).Take(pageSize)
            ' The same filter runs again on a fresh query without paging, so recordCount is the
            ' full number of matches rather than the page size.
            recordCount = GetReadOnlyData(DLTag.GetAllTag()).Where(filterCondition).Count()
            Return list.ToList()
        End If

    End Function

    Public Function GetPagingTag(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTag)
        ' Unlike the other overload, this one loads every tag into memory before filtering,
        ' sorting and paging.
        Dim list = GetReadOnlyData(DLTag.GetAllTag()).ToList()

        If filterCondition <> String.Empty Then
            ' Lowercases the filter and the joined text "description group type observation".
            ' Filter "lab" matches description "Label", and because the parts are joined with
            ' spaces, a filter such as "x a1" can match across the end of one field and the start
            ' of the next.
            list = list.Where(Function(a) (a.dbDescription.ToLower() + " " + a.dbtxt_PI_TagGroup.ToLower() + " " + a.dbtxt_PI_TagType.ToLower() + " " + a.dbObservation.ToLower()).Contains(filterCondition.ToLower())).Select(Function(a) a).ToList()
        End If

        ' Counted after filtering but before paging, so callers get the total number of matches.
        recordCount = list.Count
        ' Sorting must match one of these strings exactly, such as "dbBookMark DESC". Any other
        ' value, including different letter case, falls to ascending description.
        Select Case Sorting

            Case "dbDescription DESC"
                list = list.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                list = list.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case "dbtxt_PI_TagGroup DESC"
                list = list.Select(Function(a) a).OrderByDescending(Function(a) a.dbtxt_PI_TagGroup).ToList()
            Case "dbtxt_PI_TagGroup ASC"
                list = list.Select(Function(a) a).OrderBy(Function(a) a.dbtxt_PI_TagGroup).ToList()
            Case "dbtxt_PI_TagType DESC"
                list = list.Select(Function(a) a).OrderByDescending(Function(a) a.dbtxt_PI_TagType).ToList()
            Case "dbtxt_PI_TagType ASC"
                list = list.Select(Function(a) a).OrderBy(Function(a) a.dbtxt_PI_TagType).ToList()
            Case "dbObservation DESC"
                list = list.Select(Function(a) a).OrderByDescending(Function(a) a.dbObservation).ToList()
            Case "dbObservation ASC"
                list = list.Select(Function(a) a).OrderBy(Function(a) a.dbObservation).ToList()
            Case "dbBookMark DESC"
                list = list.Select(Function(a) a).OrderByDescending(Function(a) a.dbBookMark).ToList()
            Case "dbBookMark ASC"
                list = list.Select(Function(a) a).OrderBy(Function(a) a.dbBookMark).ToList()

            Case Else
                list = list.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()

        End Select

        ' Paging is applied last, so the sort order covers the whole filtered set before the page
        ' is cut.
        Return list.Skip(pageIndex).Take(pageSize).ToList()
    End Function

    ''' <summary>
    ''' Returns an IQueryable so that callers' Where, Skip and Take build on the same query. It
    ''' reads the PI_TagGroup and PI_TagType navigations to fill the code texts.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCountry As IQueryable(Of BralaVex.PI_Tag)) As IQueryable(Of BLTag)
        Return From a In iqCountry
               Select New BLTag With { _
                   .dbID = a.ID, .dbID_PI_TagGroup = a.ID_PI_TagGroup, .dbtxt_PI_TagGroup = a.PI_TagGroup.Code, .dbtxt_PI_TagType = a.PI_TagType.TagTypeCode, _
                   .dbID_PI_TagType = a.ID_PI_TagType, .dbDescription = a.Description, _
                   .dbObservation = a.Observation, .dbBookMark = a.BookMark, _
                   .dbTagGroupBy = a.TagGroupBy, .dbCreatedUserId = a.CreatedUserId, _
                   .dbCreatedDate = a.CreatedDate, .dbModifiedUserId = a.ModifiedUserId, _
                   .dbModifiedDate = a.ModifiedDate}
    End Function

    Public Function GetTag(ByVal TagId As Long) As BLTag
        ' Uses the same field mapping as GetReadOnlyData; FirstOrDefault gives Nothing when DLTag
        ' finds no row for TagId.
        Return (From a In DLTag.GetTag(TagId)
              Select New BLTag With { _
                   .dbID = a.ID, .dbID_PI_TagGroup = a.ID_PI_TagGroup, .dbtxt_PI_TagGroup = a.PI_TagGroup.Code, .dbtxt_PI_TagType = a.PI_TagType.TagTypeCode, _
                   .dbID_PI_TagType = a.ID_PI_TagType, .dbDescription = a.Description, _
                   .dbObservation = a.Observation, .dbBookMark = a.BookMark, _
                   .dbTagGroupBy = a.TagGroupBy, .dbCreatedUserId = a.CreatedUserId, _
                   .dbCreatedDate = a.CreatedDate, .dbModifiedUserId = a.ModifiedUserId, _
                   .dbModifiedDate = a.ModifiedDate}).FirstOrDefault()
    End Function

    Public Function CheckDuplicationForTag(ByVal Code As String, ByVal TagId As Integer) As Integer
        ' The meaning of the returned integer comes entirely from DLTag.CheckDuplicationForTag;
        ' the code and ID are passed through unchanged.
        Return DLTag.CheckDuplicationForTag(Code, TagId)
    End Function

End Class
