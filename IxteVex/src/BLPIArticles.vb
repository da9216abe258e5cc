Imports System.Data.Linq
Imports System.Linq.Dynamic.Core

Imports BralaVex
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Runtime.Serialization


Imports System.Web.Security
''' <summary>
''' Maps article rows between the data layer (DLPIArticles, PI_Article) and the serializable
''' BLPIArticles objects that callers exchange. Every read projects only ID and Description into new
''' BLPIArticles objects, so dates and user IDs come back at their defaults. Insert and update each
''' build a fresh PI_Article from the passed object, stamp its dates through GetCurrentDateTime, and
''' return whatever the data layer returns. Paging and dynamic filtering run on IQueryable sources,
''' so skipping, taking and counting are composed before ToList enumerates the results.
''' </summary>
<DataContract> _
Public Class BLPIArticles
    Inherits BaseBusiness

#Region " Class Member Declarations "
	''' <summary>
	''' These fields back the DataMember properties; the nullable modified fields stay Nothing until
	''' an update sets them.
	''' </summary>
	Private _dbID, _dbCreatedUserID As Long
	Private _dbDescription As String
	Private _dbModifiedUserID As Long?
	Private _dbCreatedDate As DateTime
	Private _dbModifedDate As DateTime?


#End Region

#Region " Public Properties "
''' <summary>
''' The backing field is Long but the property is Integer, so a stored ID outside Integer range
''' throws OverflowException when read.
''' </summary>
<DataMember()> _
		Public Property dbID() As Integer
    Get
		Return _dbID
    End Get
    Set(value As Integer)
        _dbID = value
    End Set
End Property

<DataMember()> _
		Public Property dbDescription() As String
    Get
		Return _dbDescription
    End Get
    Set(value As String)
        _dbDescription = value
    End Set
End Property

<DataMember()> _
		Public Property dbCreatedUserID() As Long
    Get
		Return _dbCreatedUserID
    End Get
    Set(value As Long)
        _dbCreatedUserID = value
    End Set
End Property
<DataMember()> _
		Public Property dbModifedDate() As DateTime?
    Get
		Return _dbModifedDate
    End Get
    Set(value As DateTime?)
        _dbModifedDate = value
    End Set
End Property

<DataMember()> _
		Public Property dbCreatedDate() As DateTime
    Get
		Return _dbCreatedDate
    End Get
    Set(value As DateTime)
        _dbCreatedDate = value
    End Set
End Property
<DataMember()> _
		Public Property dbModifiedUserID() As Long?
    Get
		Return _dbModifiedUserID
    End Get
    Set(value As Long?)
        _dbModifiedUserID = value
    End Set
End Property

#End Region


#Region " Get "

    ''' <summary>
    ''' Only ID and Description are copied, so CreatedDate and the user IDs of each result keep
    ''' their default values.
    ''' </summary>
    Public Shared Function GetAllPIPIArticles() As List(Of BLPIArticles)
        Dim lstPIArticless = From a In DLPIArticles.GetAllPI_Article()
                            Select New BLPIArticles With {.dbID = a.ID, .dbDescription = a.Description}
        Return lstPIArticless.ToList()

    End Function

#End Region

#Region " Insert "
    ''' <summary>
    ''' The parameter is the article to insert, not an address; the modified fields are set to
    ''' Nothing because a new row has no modification yet.
    ''' </summary>
    Public Shared Function InsertPiPIArticles(Address As BLPIArticles) As Long
        Dim pPIArticles As New PI_Article
        With pPIArticles
			.ID = CType(Address.dbID, Long)
			.Description = Address.dbDescription
			.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
			' The Integer cast throws OverflowException for a user ID beyond Integer range.
			.CreatedUserId = CType(Address.dbCreatedUserID, Integer)
			.ModifiedDate = Nothing
			.ModifiedUserId = Nothing
		End With
		Return DLPIArticles.InsertPI_Article(pPIArticles)
    End Function
#End Region

#Region " Update "
    ''' <summary>
    ''' A new PI_Article is built rather than an existing one loaded, so every column sent to the
    ''' data layer comes from this object or the current time.
    ''' </summary>
    Public Shared Function UpdatePIPIArticles(Address As BLPIArticles) As Long
        Dim pPIArticles As New PI_Article

      With pPIArticles
			.ID = CType(Address.dbID, Long)
			.Description = Address.dbDescription
			.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
			.CreatedUserId = CType(Address.dbCreatedUserID, Integer)
			.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
			' Casting to Integer? keeps Nothing as Nothing, so a missing modifying user is passed
			' on as null.
			.ModifiedUserId = CType(Address.dbModifiedUserID, Integer?)
		End With
        Return DLPIArticles.UpdatePI_Article(pPIArticles)
    End Function

#End Region

#Region " Get By ID "
	 ''' <summary>
	 ''' The result is a list built from whatever rows the data layer returns for pID, not a single
	 ''' object.
	 ''' </summary>
	 Public Shared Function GetPIPIArticles(pID As Long) As List(Of BLPIArticles)
        Dim pPIArticless = From a In DLPIArticles.GetPI_Article(pID)
                            Select New BLPIArticles With {.dbID = a.ID, .dbDescription = a.Description}

        Return pPIArticless.ToList()
    End Function
#End Region

#Region " Delete "
    Public Shared Function DeletePIPIArticles(pId As Long) As String
        Dim strValue As String
        strValue = DLPIArticles.DeletePI_Article(pId)
        Return strValue
    End Function
#End Region

#Region " Filter PI_Article "
    Public Shared Function FilterPIPIArticles(pDescription As String) As List(Of BLPIArticles)
        Dim pPIArticles = From a In DLPIArticles.FilterPI_Article(pDescription)
                            Select New BLPIArticles With {.dbID = a.ID, .dbDescription = a.Description}
        Return pPIArticles.ToList()
    End Function
#End Region

#Region " Check Duplicate in Create Mode "
    ''' <summary>
    ''' The count from the data layer is returned unchanged; the caller decides what a nonzero count
    ''' means.
    ''' </summary>
    Public Shared Function CheckDuplicationPIPIArticles(pDescription As String, pId As Integer) As Integer
        Dim iCount As Integer
        iCount = DLPIArticles.CheckDuplicationPI_Article(pDescription, pId)
        Return iCount
    End Function
#End Region

#Region " GetPagingPIArticless "
    ''' <summary>
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 gives SkipSize 20, returning rows 21
    ''' to 30. recordCount is an output and ends up as the total count, or as the count matching the
    ''' filter.
    ''' </summary>
    Function GetPagingPI_Article(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLPIArticles)
		recordCount = DLPIArticles.GetAllPI_Article().Count()
        Dim lsPIArticless As List(Of BLPIArticles)
        Dim SkipSize As Integer = pageIndex * pageSize

        ' Without a filter, paging runs on raw rows before projection. With one, projection comes
        ' first, so System.Linq.Dynamic.Core parses the filter string at runtime against
        ' BLPIArticles property names such as dbDescription. An invalid expression throws.
        If filterCondition = String.Empty Then
            lsPIArticless = GetReadOnlyData(DLPIArticles.GetAllPI_Article().Skip(SkipSize).Take(pageSize)).ToList()
            recordCount = DLPIArticles.GetAllPI_Article().Count()
            Return lsPIArticless
        Else
            lsPIArticless = GetReadOnlyData(DLPIArticles.GetAllPI_Article()).Where(filterCondition).Skip(SkipSize).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLPIArticles.GetAllPI_Article()).Where(filterCondition).Count()
            Return lsPIArticless
        End If

    End Function

    ''' <summary>
    ''' The projection stays IQueryable, so Where, Skip, Take and Count compose onto the query
    ''' rather than running on a materialized list.
    ''' </summary>
    Private Shared Function GetReadOnlyData(iqPIArticless As IQueryable(Of PI_Article)) As IQueryable(Of BLPIArticles)

        Dim lstPIArticless = From a In iqPIArticless
                            Select New BLPIArticles With {.dbID = a.ID, .dbDescription = a.Description}
        Return lstPIArticless
    End Function

#End Region

End Class
