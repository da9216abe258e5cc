' Holds a tag group record (ID, code, description and who created or last changed it, and when) as
' a data-contract business object, and converts it to and from PI_TagGroup entities that
' DLTagGroup reads and writes. Inserts copy every field except the ID. Updates first re-read the
' stored row so that its creation fields are kept. The listing methods all run rows through
' GetReadOnlyData before they filter, count, sort and page them.
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex

<DataContract()>
Public Class BLTagGroup
    Inherits BaseBusiness

    Private _dbID As Int64
    Private _dbCode As String
    Private _dbDescription As String

    ''' <summary>
    ''' The audit fields are nullable, so a record can be saved without creation or change details.
    ''' </summary>
    Private _dbCreatedUserId As Nullable(Of Int32)
    Private _dbCreatedDate As Nullable(Of DateTime)
    '______________________________________________________________________________________
    ' END OF DECLARATIONS
    '______________________________________________________________________________________
#Region "Constructor"

    Public Sub New()
    End Sub

#End Region

#Region "Properties"
    Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal Value As Int64)
            _dbID = Value
        End Set
    End Property
    Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal Value As String)
            _dbCode = Value
        End Set
    End Property
    Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal Value As String)
            _dbDescription = Value
        End Set
    End Property

    Property dbCreatedUserId() As Nullable(Of Int32)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal Value As Nullable(Of Int32))
            _dbCreatedUserId = Value
        End Set
    End Property
    Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal Value As Nullable(Of DateTime))
            _dbCreatedDate = Value
        End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Int32)
    Property dbModifiedUserId() As Nullable(Of Int32)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal Value As Nullable(Of Int32))
            _dbModifiedUserId = Value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime)
    Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal Value As Nullable(Of DateTime))
            _dbModifiedDate = Value
        End Set
    End Property


#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Copies every field except dbID and returns the value that DLTagGroup.InsertTagGroup gives
    ''' back.
    ''' </summary>
    Public Function InsertTagGroup(ByVal entity As BLTagGroup) As Int64
        Dim dataTagGroup As New PI_TagGroup
        dataTagGroup.Code = entity.dbCode
        dataTagGroup.Description = entity.dbDescription
        dataTagGroup.CreatedUserId = entity.dbCreatedUserId
        dataTagGroup.CreatedDate = entity.dbCreatedDate
        dataTagGroup.ModifiedUserId = entity.dbModifiedUserId
        dataTagGroup.ModifiedDate = entity.dbModifiedDate
        Return DLTagGroup.InsertTagGroup(dataTagGroup)
    End Function

    ''' <summary>
    ''' Creation user and date come from the stored record rather than from the entity passed in. A
    ''' row with entity.dbID must therefore already exist, because its fields are read without a
    ''' null check.
    ''' </summary>
    Public Function UpdateTagGroup(ByVal entity As BLTagGroup) As Int64
        Dim dataTagGroup As New PI_TagGroup
        Dim bllTagGroup As New BLTagGroup
        bllTagGroup = GetTagGroup(entity.dbID)

        dataTagGroup.ID = entity.dbID
        dataTagGroup.Code = entity.dbCode
        dataTagGroup.Description = entity.dbDescription
        dataTagGroup.CreatedDate = bllTagGroup.dbCreatedDate
        dataTagGroup.CreatedUserId = bllTagGroup.dbCreatedUserId
        dataTagGroup.ModifiedUserId = entity.dbModifiedUserId
        dataTagGroup.ModifiedDate = entity.dbModifiedDate
        Return DLTagGroup.UpdateTagGroup(dataTagGroup)
    End Function

    ''' <summary>
    ''' Callers get one of three strings: "SUCCESS", a localized dependency message, or the message
    ''' of any exception raised. The CInt conversion throws OverflowException for IDs above
    ''' Int32.MaxValue, and that message is also returned as text.
    ''' </summary>
    Public Function DeleteTagGroup(ByVal TagGroupId As Int64) As String
        Try
            If DLTagGroup.CheckDepdencyRecords(CInt(TagGroupId)) = False Then
                DLTagGroup.DeleteTagGroup(TagGroupId)
                Return "SUCCESS"
            Else
                Return GetDBString("msg_DependencyRecords", "Dependency Records found.. Unable to Delete")
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Passes the code and the ID of the group being edited to the data layer, and returns its
    ''' Int32 result unchanged.
    ''' </summary>
    Public Function CheckDuplicationForTagGroup(ByVal Code As String, ByVal TagGroupId As Int32) As Int32
        Return DLTagGroup.CheckDuplicationForTagGroup(Code, TagGroupId)
    End Function

    Public Function GetPagingTagGroup(ByVal pageIndex As Integer, ByVal pageSize As Integer, _
           ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLTagGroup)

        ' pageIndex is zero-based, so pageIndex 2 with pageSize 10 skips 20 rows and returns rows
        ' 21 to 30.
        Dim index As Integer = pageIndex * pageSize
        If filterCondition = String.Empty Then
            ' Without a filter, the page is cut from the data query before projection, and the
            ' total comes from a second query over all rows.
            Dim result = GetReadOnlyData(DLTagGroup.GetAllTagGroup().Skip(index).Take(pageSize)).ToList()
            recordCount = DLTagGroup.GetAllTagGroup().Count()
            Return result
        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression applied after projection,
            ' so it must use the db-prefixed property names. The same filter is run twice: once
            ' for the page and once for recordCount.
            Dim result = GetReadOnlyData(DLTagGroup.GetAllTagGroup).Where(filterCondition).Skip(index).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLTagGroup.GetAllTagGroup).Where(filterCondition).Count()
            Return result
        End If

    End Function

    Public Function GetPagingTagGroup(ByVal pageIndex As Integer, ByVal pageSize As Integer, _
           ByRef recordCount As Integer, ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLTagGroup)

        Dim searchCondition As String = filterCondition
        ' Every row is loaded into memory first, so the search, sort and paging below run in LINQ
        ' to Objects.
        Dim oList As List(Of BLTagGroup) = GetReadOnlyData(DLTagGroup.GetAllTagGroup).ToList()

        If searchCondition <> String.Empty Then
            ' The search is a case-insensitive substring match on description and code joined by a
            ' space. For example, description "Red" and code "R1" give "red r1", which the search
            ' "d r" also matches.
            oList = oList.Where(Function(a) (a.dbDescription.ToLower() + " " + a.dbCode.ToLower()).Contains(searchCondition.ToLower())).Select(Function(a) a).ToList()
        End If

        ' recordCount is the total after filtering but before paging.
        recordCount = oList.Count
        ' Only these four exact strings select a sort. Any other value, including Nothing or
        ' different casing, sorts by description ascending.
        Select Case Sorting
            Case "dbDescription DESC"
                oList = oList.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                oList = oList.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case "dbCode DESC"
                oList = oList.Select(Function(a) a).OrderByDescending(Function(a) a.dbCode).ToList()
            Case "dbCode ASC"
                oList = oList.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList()
            Case Else
                oList = oList.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select
        ' Here pageIndex goes straight to Skip as the number of sorted records to pass over,
        ' whereas the other overload multiplies it by pageSize.
        Return oList.Skip(pageIndex).Take(pageSize).ToList()
    End Function
    ''' <summary>
    ''' Returns a composable query, so any Where, Skip or Take applied afterwards becomes part of
    ''' the same query.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCountry As IQueryable(Of PI_TagGroup)) As IQueryable(Of BLTagGroup)
        Return From a In iqCountry
               Select New BLTagGroup With {
                   .dbID = a.ID,
                   .dbCode = a.Code,
                   .dbDescription = a.Description,
                   .dbCreatedUserId = a.CreatedUserId,
                   .dbCreatedDate = a.CreatedDate,
                   .dbModifiedUserId = a.ModifiedUserId,
                   .dbModifiedDate = a.ModifiedDate
                   }
    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches, because of FirstOrDefault.
    ''' </summary>
    Public Function GetTagGroup(ByVal TagGroupId As Int64) As BLTagGroup
        Return (From a In DLTagGroup.GetTagGroup(TagGroupId) Select New BLTagGroup With {
                               .dbID = a.ID,
                               .dbCode = a.Code,
                               .dbDescription = a.Description,
                               .dbCreatedDate = a.CreatedDate,
                               .dbCreatedUserId = a.CreatedUserId,
                               .dbModifiedDate = a.ModifiedDate,
                               .dbModifiedUserId = a.ModifiedUserId
                               }).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Loads every tag group into a list without filtering, sorting or paging.
    ''' </summary>
    Public Function GetAllTagGroup() As List(Of BLTagGroup)
        Return GetReadOnlyData(DLTagGroup.GetAllTagGroup).ToList()
    End Function

#End Region

End Class
