' Serves image type master records as serializable BLImageTypeMaster objects, converting between
' them and the PI_TblImageTypeMaster rows that DLImageTypeMaster reads and writes. Each read
' builds a new BLImageTypeMaster with the id and description, and insert and update copy those two
' values onto a fresh row before passing it to the data layer. The paging method loads the whole
' table, then filters, sorts and cuts out one page in memory, and reports the count before paging
' through its ByRef argument. The methods are instance members, so callers create an object just
' to call them.
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
<DataContract()> _
Public Class BLImageTypeMaster
    Inherits BaseBusiness

#Region "Variables"
    Dim _dbImageTypeId As Int64
    Dim _dbDescription As String

#End Region
#Region "Properties"
    <DataMember()> _
    Public Property dbImageTypeId() As Int32
        Get
            Return _dbImageTypeId
        End Get
        Set(ByVal value As Int32)
            _dbImageTypeId = value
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

#End Region
#Region "Methods"
    Public Function GetAllImageType() As List(Of BLImageTypeMaster)
        Return (From a In DLImageTypeMaster.GetAllImageType()
                Select New BLImageTypeMaster With {.dbImageTypeId = a.ImageTypeId, .dbDescription = a.Description}).ToList()
    End Function
    Public Function InsertImageType(ByVal entity As BLImageTypeMaster) As Int64
        Dim oImg As New PI_TblImageTypeMaster
        With oImg
            .ImageTypeId = entity.dbImageTypeId
            .Description = entity.dbDescription
        End With
        ' Returns the data layer's Int64 result unchanged; this layer does not validate the
        ' entity.
        Return DLImageTypeMaster.InsertImageType(oImg)

    End Function
    Public Function UpdateImageType(ByVal entity As BLImageTypeMaster) As Int64
        Dim oImg As New PI_TblImageTypeMaster
        With oImg
            .ImageTypeId = entity.dbImageTypeId
            .Description = entity.dbDescription
        End With
        Return DLImageTypeMaster.UpdateImageType(oImg)

    End Function
    Public Function GetImageType(ByVal ImageTypeId As Int64) As List(Of BLImageTypeMaster)
        Return (From a In DLImageTypeMaster.GetImageType(ImageTypeId)
                Select New BLImageTypeMaster With {.dbImageTypeId = a.ImageTypeId, .dbDescription = a.Description}).ToList()
    End Function
    Public Function DeleteImageType(ByVal ImageTypeId As Int64) As String
        ' Passes the id straight through and returns the data layer's message string as it is.
        Return DLImageTypeMaster.DeleteImageType(ImageTypeId)
    End Function
    Public Function FilterImageType(ByVal description As String) As List(Of BLImageTypeMaster)
        Dim oitems = (From a In DLImageTypeMaster.FilterImageType(description) Select New BLImageTypeMaster() With {.dbImageTypeId = a.ImageTypeId, .dbDescription = a.Description}).ToList()
        Return oitems
    End Function
    Public Function CheckDuplicationForImageType(ByVal description As String, ByVal ImageTypeId As Int32) As Integer
        Return DLImageTypeMaster.CheckDuplicationForImageType(description, ImageTypeId)
    End Function
    Public Function GetImageTypeMasterPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal Sorting As String) As List(Of BLImageTypeMaster)
        ' The page number becomes a count of rows to skip, for example pageIndex 2 with pageSize
        ' 10 gives 20, so rows 21 to 30 are returned.
        pageIndex = pageIndex * pageSize
        Dim oitems As List(Of BLImageTypeMaster)
        If filterContition = String.Empty Then
            ' Both branches read every row and materialize it before any filtering.
            oitems = GetData(DLImageTypeMaster.GetAllImageType()).ToList()

        Else
            oitems = GetData(DLImageTypeMaster.GetAllImageType()).ToList()

            ' String.Contains runs in memory and is ordinal and case-sensitive, so "Logo" does not
            ' match "logo".
            Dim oFiltered = oitems.Where(Function(a) a.dbDescription.Contains(filterContition))
            oitems = (From a In oFiltered Select a).ToList()

        End If
        ' Taken after filtering but before Skip and Take, so the caller gets the total number of
        ' matches for the pager.
        recordCount = oitems.Count
        Select Case Sorting

            Case "dbDescription DESC"
                oitems = (From a In oitems Select a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                oitems = (From a In oitems Select a).OrderBy(Function(a) a.dbDescription).ToList()
            ' Any unrecognized sort expression, including an empty one, falls back to ascending
            ' description.
            Case Else
                oitems = (From a In oitems Select a).OrderBy(Function(a) a.dbDescription).ToList()

        End Select
        ' An offset past the end gives an empty list, not an error.
        oitems = oitems.Skip(pageIndex).Take(pageSize).ToList()

        Return oitems
    End Function
    ''' <summary>
    ''' Only builds a projection over the query; nothing runs until the caller enumerates it, here
    ''' through ToList.
    ''' </summary>
    Private Function GetData(ByVal iqImg As IQueryable(Of PI_TblImageTypeMaster)) As IQueryable(Of BLImageTypeMaster)

        Return From a In iqImg Select New BLImageTypeMaster With {.dbDescription = a.Description, .dbImageTypeId = a.ImageTypeId}

    End Function
#End Region
End Class
