' Wraps the parse-text table for callers: data-layer PI_ParseTable rows are projected into
' BLParseText objects for lists, single lookups and paged grids, and BLParseText objects are
' mapped back for insert or update. Each method makes its own DLParseText, so no query state is
' shared between calls. Paging either skips and takes over the raw rows or, when a filter string
' is given, projects first so the dynamic filter runs against the db* properties. GetMaxSortNo
' builds on GetAllParseText to suggest the next sort number for a placeholder.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.Linq
Imports System.Linq.Dynamic.Core

Public Class BLParseText
    Inherits BaseBusiness

    ''' <summary>
    ''' Backing fields for the DataMember properties; the read projections below fill only ID,
    ''' description, used-in, placeholder, active and sort number, so the created and modified
    ''' fields stay at their defaults on loaded objects.
    ''' </summary>
    Dim _dbID As Long
    Dim _dbPlaceHolderText As String
    Dim _dbUsedIn As String
    Dim _dbDescription As String
    Dim _dbCreatedUserId As Integer
    Dim _dbCreatedDate As Date
    Dim _dbModifiedUserId As Integer?
    Dim _dbModifiedDate As Date?
    Dim _dbActive As Boolean
    Dim _dbSortNo As Integer

    <DataMember()> _
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbUsedIn() As String
        Get
            Return _dbUsedIn
        End Get
        Set(ByVal value As String)
            _dbUsedIn = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPlaceHolderText() As String
        Get
            Return _dbPlaceHolderText
        End Get
        Set(ByVal value As String)
            _dbPlaceHolderText = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatedUserId() As Integer
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreatedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatedDate() As Date
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Date)
            _dbCreatedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedUserId() As Integer?
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Date?)
            _dbModifiedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbActive() As Boolean
        Get
            Return _dbActive
        End Get
        Set(ByVal value As Boolean)
            _dbActive = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbSortNo() As Integer
        Get
            Return _dbSortNo
        End Get
        Set(ByVal value As Integer)
            _dbSortNo = value
        End Set
    End Property
    ''' <summary>
    ''' Loads every row through the data layer and projects the same six columns as the other
    ''' readers, with no filtering or ordering applied here.
    ''' </summary>
    Public Function GetAllParseText() As List(Of BLParseText)
        Dim dlparse As New DLParseText
        Return (From a As PI_ParseTable In dlparse.GetAllParsetext()
                Select New BLParseText With {
                    .dbID = a.ID,
                    .dbDescription = a.Description,
                    .dbUsedIn = a.UsedIn,
                    .dbPlaceHolderText = a.PlaceholderName,
                    .dbActive = a.Active,
                    .dbSortNo = a.SortNo
                }).ToList()
    End Function
    ''' <summary>
    ''' Materialises an already paged PI_ParseTable query, used by the unfiltered paging branch
    ''' after Skip and Take have been applied to the raw rows.
    ''' </summary>
    Private Function Getdata(p_IqryParseText As IQueryable(Of PI_ParseTable)) As List(Of BLParseText)
        Return (From a In p_IqryParseText
                Select New BLParseText With {
                    .dbDescription = a.Description,
                    .dbPlaceHolderText = a.PlaceholderName,
                    .dbUsedIn = a.UsedIn,
                    .dbID = a.ID,
                    .dbActive = a.Active,
                    .dbSortNo = a.SortNo
                }).ToList()
    End Function
    Public Function SaveParseText(entity As BLParseText, ByRef messageKey As String) As Long
        Dim lReturnCode As Long
        Dim dlParseText As New DLParseText()
        Dim lParseText As New PI_ParseTable

        ' MapToLinqEntity runs first, and the assignments after it then set the placeholder,
        ' active flag and sort number explicitly on both paths.
        MapToLinqEntity(entity, lParseText)
        ' An ID of zero marks a new record: only inserts stamp the creator and creation date, and
        ' only updates stamp the modifier and modified date, each time taken from Now.
        If entity.dbID = 0 Then
            messageKey = "Added"
            lParseText.CreatorUserId = entity.dbCreatedUserId
            lParseText.CreationDate = Now
            lParseText.PlaceholderName = entity.dbPlaceHolderText
            lParseText.Active = entity.dbActive
            lParseText.SortNo = entity.dbSortNo
            lReturnCode = dlParseText.InsertParsetext(lParseText)
        Else
            messageKey = "Updated"
            lParseText.ModifierUserId = entity.dbModifiedUserId
            lParseText.ModifiedDate = Now
            lParseText.PlaceholderName = entity.dbPlaceHolderText
            lParseText.Active = entity.dbActive
            lParseText.SortNo = entity.dbSortNo
            lReturnCode = dlParseText.UpdateParsetext(lParseText)
        End If

        ' Passes back whatever the data layer's insert or update call returned, while messageKey
        ' tells the caller which of the two paths ran.
        Return lReturnCode
    End Function
    Public Function GetParseText(p_ParseId As Long) As BLParseText
        Dim dlParseText As New DLParseText
        ' FirstOrDefault yields Nothing when no row matches the given ID, so callers must check
        ' before using the result.
        Return (From a In dlParseText.GetParsetext(p_ParseId)
                 Select New BLParseText With {
                     .dbID = a.ID,
                      .dbDescription = a.Description,
                      .dbUsedIn = a.UsedIn,
                      .dbPlaceHolderText = a.PlaceholderName,
                      .dbActive = a.Active,
                      .dbSortNo = a.SortNo
                 }).FirstOrDefault()
    End Function
    Public Function DeleteParse(p_ParseId As Long) As Long
        Dim dlparsetext As New DLParseText
        ' The delete result code comes straight from the data layer.
        Return dlparsetext.DeleteParsetext(p_ParseId)
    End Function
    Public Function GetParsePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLParseText)
        Dim dlparsetext As New DLParseText
        ' Turns the zero-based page number into a row offset, for example page 2 with size 10
        ' skips 20 rows and returns rows 21 to 30.
        pageIndex = pageIndex * pageSize
        If filterContition = String.Empty Then
            ' recordCount is the total number of rows before paging, so a grid can work out how
            ' many pages there are.
            recordCount = dlparsetext.GetAllParsetext().Count
            Return Getdata(dlparsetext.GetAllParsetext().Skip(pageIndex).Take(pageSize)).ToList()
        Else
            ' The filter string is parsed by System.Linq.Dynamic.Core against BLParseText, so it
            ' must use the db* property names rather than the table columns; the count and the
            ' page each run their own query.
            recordCount = GetReadOnlyData(dlparsetext.GetAllParsetext()).Where(filterContition).Count()
            Return GetReadOnlyData(dlparsetext.GetAllParsetext()).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
        End If
    End Function
    ''' <summary>
    ''' dbSortNo is mapped here, so rows returned from the filtered branch carry the stored value.
    ''' </summary>
    Private Function GetReadOnlyData(iqTitle As IQueryable(Of PI_ParseTable)) As IQueryable(Of BLParseText)
        ' The result stays an IQueryable so that the dynamic Where, Skip and Take calls can be
        ' composed onto the projection before anything is materialised.
        Dim lList As IQueryable(Of BLParseText) = (From a In iqTitle
                                                  Select New BLParseText With {
                                                     .dbID = a.ID,
                                                     .dbDescription = a.Description,
                                                     .dbUsedIn = a.UsedIn,
                                                     .dbPlaceHolderText = a.PlaceholderName,
                                                     .dbActive = a.Active,
                                                     .dbSortNo = a.SortNo}
                                    )
        Return lList
    End Function
    Function GetMaxSortNo(Id As Long, PlaceHolderText As String) As Long
        ' Only the stored placeholder is upper-cased, so the argument matches only when it is
        ' already upper case; DefaultIfEmpty gives 0 when nothing matches, making the result 1,
        ' and stored sort numbers 3 and 7 give 8.
        Return (From a In GetAllParseText()
                   Where a.dbPlaceHolderText.ToUpper() = PlaceHolderText).Select(Function(b) b.dbSortNo).DefaultIfEmpty().Max() + 1
    End Function
End Class
