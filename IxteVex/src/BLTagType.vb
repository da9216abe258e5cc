' Business object for tag types that is also the row type returned to callers. Each PI_TagType
' record from DLTagType is projected into a BLTagType carrying the same fields under db-prefixed
' names. Writes run the other way: a BLTagType's properties are copied onto a new PI_TagType,
' which is passed to DLTagType. Reads share one projection, GetReadOnlyData, which stays an
' IQueryable, so filtering, paging and counting build on the query until ToList or Count runs it.
' UpdateTagType reads the stored row through GetTagType first, so the record must exist before an
' update.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports BralaVex
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Linq.Dynamic.Core

Public Class BLTagType
    Inherits BaseBusiness
#Region "Properties"


    Private _dbID As Long

    ''' <summary>
    ''' The db-prefixed property names are what the filter expressions and Sorting keys in the
    ''' paging methods refer to, so renaming one changes which filters and sort values work.
    ''' </summary>
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    Private _dbTagTypeCode As String

    Public Property dbTagTypeCode() As String
        Get
            Return _dbTagTypeCode
        End Get
        Set(ByVal value As String)
            _dbTagTypeCode = value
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

    Private _dbCreatedUserId As Nullable(Of Integer)

    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    Private _dbCreatedDate As Nullable(Of DateTime)

    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Integer)

    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime)

    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Inserts the Tagtype Details
    ''' </summary>
    Public Function InsertTagType(ByVal entity As BLTagType) As Int64

        ' ID is left at its default value. The returned Int64 is whatever DLTagType.InsertTagType
        ' yields, and the audit fields are taken from the caller's entity as given.
        Dim dae As PI_TagType
        dae = New PI_TagType
        dae.TagTypeCode = entity.dbTagTypeCode
        dae.Description = entity.dbDescription
        dae.CreatedUserId = entity.dbCreatedUserId
        dae.CreatedDate = entity.dbCreatedDate
        dae.ModifiedUserId = entity.dbModifiedUserId
        dae.ModifiedDate = entity.dbModifiedDate
        Return DLTagType.InsertTagType(dae)

    End Function

    ''' <summary>
    ''' Updates the Tag for Particular Tag Type Id
    ''' </summary>
    Public Function UpdateTagType(ByVal entity As BLTagType) As Int64

        Dim dae As PI_TagType

        dae = New PI_TagType

        Dim existingTagType As New BLTagType
        ' The stored row supplies the created user and date, so an update cannot overwrite them.
        ' GetTagType yields Nothing for an unknown ID, so the row must already exist.
        existingTagType = GetTagType(entity.dbID)
        dae.ID = entity.dbID
        dae.TagTypeCode = entity.dbTagTypeCode
        dae.Description = entity.dbDescription
        dae.CreatedDate = existingTagType.dbCreatedDate
        dae.CreatedUserId = existingTagType.dbCreatedUserId
        ' Only the modified pair comes from the caller, so the caller sets dbModifiedUserId and
        ' dbModifiedDate before calling.
        dae.ModifiedUserId = entity.dbModifiedUserId
        dae.ModifiedDate = entity.dbModifiedDate
        Return DLTagType.UpdateTagType(dae)
    End Function

    ''' <summary>
    ''' Checks for dependent records and deletes the Tag Type if there are none
    ''' </summary>
    Public Function DeleteTagType(ByVal TagTypeId As Long) As String

        Dim dr As Boolean
        Dim strStatus As String
        Try

            ' CInt narrows the Long ID. A value outside the Integer range throws
            ' OverflowException, which the Catch turns into its message like any other failure.
            dr = DLTagType.CheckDepdencyRecords(CInt(TagTypeId))

            ' False means no dependent records, so the delete runs and the literal SUCCESS is
            ' returned. Every other path returns message text, so callers tell success from
            ' failure by comparing with that exact string.
            If dr = False Then
                DLTagType.DeleteTagType(TagTypeId)
                Return "SUCCESS"
            Else
                strStatus = GetDBString("msg_DependencyRecords", "Dependency Records found.. Unable to Delete")
            End If

        Catch ex As Exception
            strStatus = ex.Message
        End Try
        Return strStatus

    End Function

    ''' <summary>
    ''' Checking of Duplication of data
    ''' </summary>
    Public Function CheckDuplicationForTagType(ByVal Code As String, ByVal TagTypeId As Integer) As Integer
        Return DLTagType.CheckDuplicationForTagType(Code, TagTypeId)
    End Function


    ''' <summary>
    ''' Paging of the Tag Type
    ''' </summary>
    Public Function GetPagingTagType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLTagType)

        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21
        ' to 30.
        Dim startRowIndex As Integer = pageIndex * pageSize
        Dim result As List(Of BLTagType)

        If filterCondition = String.Empty Then
            ' Without a filter, Skip and Take apply to the PI_TagType query before projection, and
            ' recordCount is a separate count of all rows.
            result = GetReadOnlyData(DLTagType.GetAllTagType().Skip(startRowIndex).Take(pageSize)).ToList()
            recordCount = DLTagType.GetAllTagType().Count()
        Else
            ' With a filter, projection comes first because filterCondition is a
            ' System.Linq.Dynamic.Core expression parsed against BLTagType and must use the
            ' db-prefixed names, for example dbTagTypeCode == "X". The count repeats the filter
            ' without paging, giving total matches rather than page size.
            result = GetReadOnlyData(DLTagType.GetAllTagType()).Where(filterCondition).Skip(startRowIndex).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLTagType.GetAllTagType()).Where(filterCondition).Count()
        End If
        Return result
    End Function


    ''' <summary>
    ''' Sorting of the Tag Type
    ''' </summary>
    Public Function GetPagingTagType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLTagType)

        ' Unlike the other overload, this one loads every tag type into memory and then filters,
        ' sorts and pages with LINQ to Objects.
        Dim TagList As List(Of BLTagType) = GetReadOnlyData(DLTagType.GetAllTagType()).ToList()

        If filterCondition <> String.Empty Then

            ' Here filterCondition is plain search text, not an expression. It is matched
            ' case-insensitively as a substring of the description, a space, then the code.
            ' Description Pallet with code PL gives pallet pl, so the filter LET P matches across
            ' the boundary.
            TagList = TagList.Where(Function(item) (item.dbDescription.ToLower + " " + item.dbTagTypeCode.ToLower).Contains(filterCondition.ToLower())).Select(Function(item) item).ToList()

        End If

        ' The count is taken after filtering but before paging, so it covers the matches on all
        ' pages.
        recordCount = TagList.Count

        ' Sorting must be exactly a property name, one space, then ASC or DESC in upper case. Any
        ' other value, including an empty one, falls back to ascending description.
        Select Case Sorting
            Case "dbDescription" + " " + "DESC"
                TagList = TagList.Select(Function(item) item).OrderByDescending(Function(item) item.dbDescription).ToList()
            Case "dbDescription" + " " + "ASC"
                TagList = TagList.Select(Function(item) item).OrderBy(Function(item) item.dbDescription).ToList()
            Case "dbTagTypeCode" + " " + "DESC"
                TagList = TagList.Select(Function(item) item).OrderByDescending(Function(item) item.dbTagTypeCode).ToList()
            Case "dbTagTypeCode" + " " + "ASC"
                TagList = TagList.Select(Function(item) item).OrderBy(Function(item) item.dbTagTypeCode).ToList()
            Case Else
                TagList = TagList.Select(Function(item) item).OrderBy(Function(item) item.dbDescription).ToList()
        End Select

        ' Paging uses the same zero-based scheme and comes after sorting, so the pages follow the
        ' chosen order.
        Return TagList.Skip(pageIndex * pageSize).Take(pageSize).ToList()
    End Function


    ''' <summary>
    ''' Reading all Availiable tag type
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCountry As IQueryable(Of PI_TagType)) As IQueryable(Of BLTagType)
        ' Selecting into BLTagType keeps the result an IQueryable, so no data is read here and the
        ' caller decides when the query runs.
        Dim query =
            iqCountry.Select(Function(item) New BLTagType With {.dbID = item.ID, _
                                                             .dbTagTypeCode = item.TagTypeCode, _
                                                             .dbDescription = item.Description, _
                                                             .dbCreatedUserId = item.CreatedUserId, _
                                                             .dbCreatedDate = item.CreatedDate, _
                                                             .dbModifiedUserId = item.ModifiedUserId, _
                                                             .dbModifiedDate = item.ModifiedDate _
                                                             })
        Return query
    End Function

    ''' <summary>
    ''' Get the Tagtype from particular Id
    ''' </summary>
    Public Function GetTagType(ByVal TagTypeId As Long) As BLTagType

        ' FirstOrDefault takes the first matching row and yields Nothing when none exists.
        Dim TagType = DLTagType.GetTagType(TagTypeId) _
        .Select(Function(item) New BLTagType With {.dbID = item.ID, _
                                                 .dbTagTypeCode = item.TagTypeCode, _
                                                 .dbDescription = item.Description, _
                                                 .dbCreatedDate = item.CreatedDate, _
                                                 .dbCreatedUserId = item.CreatedUserId, _
                                                 .dbModifiedDate = item.ModifiedDate, _
                                                 .dbModifiedUserId = item.ModifiedUserId _
                                               }).FirstOrDefault()
        Return TagType

    End Function

    ''' <summary>
    ''' Tagtype Collection
    ''' </summary>
    Public Function GetAllTagType() As List(Of BLTagType)
        ' Returns all tag types, unfiltered and unsorted, in the order DLTagType's query returns
        ' them.
        Return GetReadOnlyData(DLTagType.GetAllTagType()).ToList()
    End Function

End Class
