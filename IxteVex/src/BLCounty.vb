' Serves county records over service data contracts by converting between the data-layer county
' rows returned by DLCounty and instances of this class. The read methods query DLCounty, filter
' the rows, and project them into BLCounty objects. SaveCounty goes the other way: it builds a
' PI_County from a BLCounty and inserts or updates it depending on the ID. GetPagingCounty
' filters, counts, sorts and slices the list in memory for a pager. Each method creates its own
' DLCounty, so no data-layer state carries over from one call to the next.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Linq.Dynamic.Core
Imports System.Linq

''' <summary>
''' DataContract, together with DataMember on each of the seven properties, makes those properties
''' the serialized shape of a county in service messages.
''' </summary>
<DataContract()> _
Public Class BLCounty
    Inherits BaseBusiness

#Region "Constructor"
    Public Sub New()
    End Sub
#End Region

    <DataMember()>
Public Property dbCountyID() As Int32
        Get
            Return _dbCountyID
        End Get
        Set(ByVal Value As Int32)
            _dbCountyID = Value
        End Set
    End Property
    Dim _dbCountyID As Int64

    <DataMember()>
Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal Value As String)
            _dbDescription = Value
        End Set
    End Property
    Dim _dbDescription As String

    <DataMember()>
Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal Value As DateTime)
            _dbCreationDate = Value
        End Set
    End Property
    Dim _dbCreationDate As DateTime

    <DataMember()>
Public Property dbCreatorUserID() As Int32
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal Value As Int32)
            _dbCreatorUserID = Value
        End Set
    End Property
    Dim _dbCreatorUserID As Int64

    <DataMember()>
    Public Property dbModifiedDate() As DateTime
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal Value As DateTime)
            _dbModifiedDate = Value
        End Set
    End Property
    Dim _dbModifiedDate As DateTime

    <DataMember()>
    Public Property dbModifiedUserID() As Int32
        Get
            Return _dbModifiedUserID
        End Get
        Set(ByVal Value As Int32)
            _dbModifiedUserID = Value
        End Set
    End Property
    Dim _dbModifiedUserID As Int64

    <DataMember()>
Public Property dbDistrictID() As Int32
        Get
            Return _dbDistrictID
        End Get
        Set(ByVal Value As Int32)
            _dbDistrictID = Value
        End Set
    End Property
    Dim _dbDistrictID As Int64

#Region "Methods"

    ''' <summary>
    ''' Keeps only the rows whose ID_District equals DistrictID, then copies four fields into each
    ''' result, so the modified fields and dbDistrictID stay at their default values.
    ''' </summary>
    Public Function GetAllCounties(ByVal DistrictID As Int64) As List(Of BLCounty)
        Dim lst = (From a In (New DLCounty).GetAllCounties().Where(Function(c) c.ID_District = DistrictID) Select New BLCounty With {.dbCountyID = a.ID, _
                                      .dbDescription = a.Description, _
                                      .dbCreationDate = a.CreationDate, _
                                      .dbCreatorUserID = a.CreatorUserID}).ToList()

        Return lst
    End Function
    ''' <summary>
    ''' Applies the same district filter plus a substring match on Description; an empty Description
    ''' matches every county in the district, because every string contains the empty string.
    ''' </summary>
    Public Function GetAllSearchCounties(ByVal DistrictID As Int64, ByVal Description As String) As List(Of BLCounty)
        Dim lst = (From a In (New DLCounty).GetAllCounties().Where(Function(c) c.ID_District = DistrictID) _
                   Where a.Description.Contains(Description) _
                   Select New BLCounty With {.dbCountyID = a.ID, _
                                      .dbDescription = a.Description, _
                                      .dbCreationDate = a.CreationDate, _
                                      .dbCreatorUserID = a.CreatorUserID}).ToList()

        Return lst
    End Function


    ''' <summary>
    ''' Returns whatever the data layer's insert or update returns, and reports "Added" or "Updated"
    ''' through the ByRef messageKey so the caller can choose a message.
    ''' </summary>
    Public Function SaveCounty(ByVal entity As BLCounty, ByRef messageKey As String) As Int64
        Dim _dl As New DLCounty

        Dim County As New PI_County
        ' The explicit assignments below run after this general mapping, so they override whatever
        ' it copied for those fields.
        MapToLinqEntity(entity, County)

        Dim RetValue As Int64

        ' A dbCountyID of 0 marks a new county: with 0 the insert branch runs, CreationDate is
        ' stamped with the current time and messageKey becomes "Added".
        If entity.dbCountyID = 0 Then
            'insert
            messageKey = "Added"
            County.ID_District = entity.dbDistrictID
            County.CreatorUserID = entity.dbCreatorUserID
            County.CreationDate = Now
            County.Description = entity.dbDescription

            ' A new row starts with no modification stamp; only the update branch sets
            ' ModifiedDate.
            County.ModifiedDate = Nothing

            RetValue = _dl.InsertCounty(County)
        Else
            'update

            messageKey = "Updated"
            County.ID = entity.dbCountyID
            ' The update keeps the creation date the caller sent instead of restamping it, so the
            ' original creation time survives edits.
            County.CreationDate = entity.dbCreationDate
            County.ModifiedUserID = entity.dbModifiedUserID
            County.ModifiedDate = Now
            County.Description = entity.dbDescription

            RetValue = _dl.UpdateCounty(County)
        End If

        Return RetValue
    End Function

    Public Function GetCounty(ByVal CountyID As Int64) As BLCounty

        Dim _dl As New DLCounty
        ' FirstOrDefault yields Nothing when no row matches CountyID, so callers must check the
        ' result; unlike the list methods, it also fills dbDistrictID.
        Return (From a In _dl.GetCounty(CountyID) Select New BLCounty With {.dbCountyID = a.ID, _
                                      .dbDescription = a.Description, _
                                      .dbCreationDate = a.CreationDate, _
                                      .dbCreatorUserID = a.CreatorUserID, _
                                      .dbDistrictID = a.ID_District}).FirstOrDefault()

    End Function

    Public Function DeleteCounty(ByVal CountyID As Int64) As String
        Dim _dl As New DLCounty
        ' Passes the data layer's result string back unchanged.
        Return _dl.DeleteCounty(CountyID)
    End Function
    Public Function CheckDuplicationForCounty(ByVal description As String, ByVal CountyID As Int32) As Int32
        Dim _dl As New DLCounty
        Return _dl.CheckDuplicationForCounty(description, CountyID)
    End Function

    ''' <summary>
    ''' Projects only the ID and the description, and stays IQueryable so the projection composes
    ''' with the source query until ToList runs.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCounty As IQueryable(Of PI_County)) As IQueryable(Of BLCounty)
        Dim _dl As New DLCounty
        Return (From a In iqCounty Select New BLCounty With {.dbCountyID = a.ID, _
                                      .dbDescription = a.Description})
    End Function


    ''' <summary>
    ''' pageIndex is zero-based: with pageIndex 2 and pageSize 10, StartRowIndex is 20, so records
    ''' 21 to 30 come back.
    ''' </summary>
    Public Function GetPagingCounty(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLCounty)

        Dim _dlCounty As New DLCounty
        Dim lstFilteredCounties As List(Of BLCounty)
        Dim lst As List(Of BLCounty)

        'call function that gets all counties
        recordCount = _dlCounty.GetAllCounties().Count()

        'get only page size data
        Dim StartRowIndex As Int32 = (pageIndex * pageSize)

        'apply filtering
        If Description = String.Empty Then
            lstFilteredCounties = GetReadOnlyData(_dlCounty.GetAllCounties()).ToList()
        Else
            lstFilteredCounties = GetReadOnlyData(_dlCounty.GetAllSearchCounties(Description)).ToList()
        End If

        ' The value left in recordCount is the number of filtered matches, which is the total the
        ' pager needs.
        recordCount = lstFilteredCounties.Count()

        ' Only the exact text "dbDescription DESC" sorts descending; every other value, including
        ' an empty one, sorts ascending by description.
        Select Case Sorting
            Case "dbDescription DESC"
                lst = lstFilteredCounties.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                lst = lstFilteredCounties.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case Else
                lst = lstFilteredCounties.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select

        ' Skip past the end of the list yields an empty list rather than an error.
        Return lst.Skip(StartRowIndex).Take(pageSize).ToList()
    End Function

#End Region

End Class
