Imports BralaVex
Imports System.Linq.Dynamic.Core

''' <summary>
''' Business-layer image record that is serialized by its DataMember properties and maps to and from
''' PI_TblImageMaster rows through DLImageMaster. Only the ID, type ID, type description,
''' description and file name are filled from the database; GUID, stored file name and file path are
''' set only by callers.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLImageMaster
    Inherits BaseBusiness

    ''' <summary>
    ''' Stored as Long but written only through the Integer setter, so the CInt in the getter always
    ''' receives a value within Integer range.
    ''' </summary>
    Private _dbImageId As Long
    Private _dbImageTypeId As Integer
    Private _dbGUid As String
    Private _dbImageFilename As String
    Private _dbImageFilePathname As String
    Private _dbStoredFilename As String
    Private _dbDescription As String
    Private _dbTypeDescription As String

    ''' <summary>
    ''' Only the four file and GUID strings start empty; both description fields stay Nothing until
    ''' they are set.
    ''' </summary>
    Public Sub New()
        _dbImageFilename = String.Empty
        _dbImageFilePathname = String.Empty
        _dbStoredFilename = String.Empty
        _dbGUid = String.Empty
    End Sub

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbImageId() As Integer
        Get
            Return CInt(_dbImageId)
        End Get
        Set(ByVal Value As Integer)
            _dbImageId = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property DbImageTypeId() As Integer
        Get
            Return _dbImageTypeId
        End Get
        Set(ByVal Value As Integer)
            _dbImageTypeId = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal Value As String)
            _dbDescription = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbStoredFilename() As String
        Get
            Return _dbStoredFilename
        End Get
        Set(ByVal Value As String)
            _dbStoredFilename = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
        Public Property dbImageFilePathname() As String
        Get
            Return _dbImageFilePathname
        End Get
        Set(ByVal Value As String)
            _dbImageFilePathname = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbImageFilename() As String
        Get
            Return _dbImageFilename
        End Get
        Set(ByVal Value As String)
            _dbImageFilename = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbGUid() As String
        Get
            Return _dbGUid
        End Get
        Set(ByVal Value As String)
            _dbGUid = Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTypeDescription() As String
        Get
            Return _dbTypeDescription
        End Get
        Set(ByVal Value As String)
            _dbTypeDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns the zero-based page number into a row offset: page 2 with size 10 skips 20 rows and
    ''' takes the next 10. recordCount is filled from a separate count query before the page is
    ''' fetched.
    ''' </summary>
    Public Function GetImageMasterPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLImageMaster)
        pageIndex = pageIndex * pageSize
        ' In VB, comparing Nothing to String.Empty gives True, so a null filter also takes the
        ' unfiltered branch.
        If filterContition = String.Empty Then
            recordCount = DLImageMaster.GetAllImage().Count
            Return GetData(DLImageMaster.GetAllImage().Skip(pageIndex).Take(pageSize)).ToList
        Else
            ' The Dynamic LINQ filter runs after GetData's projection, so it must name
            ' BLImageMaster properties such as dbDescription rather than table columns.
            recordCount = GetData(DLImageMaster.GetAllImage()).Where(filterContition).Count
            Return GetData(DLImageMaster.GetAllImage()).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList
        End If
    End Function

    ''' <summary>
    ''' The type description comes through the PI_TblImageTypeMaster navigation. The GUID, stored
    ''' file name and path keep their empty defaults from the constructor.
    ''' </summary>
    Public Function GetAllImage() As List(Of BLImageMaster)
        Return (From a In DLImageMaster.GetAllImage() _
                Select New BLImageMaster() With _
                {
                    .dbImageId = a.ImageId, .DbImageTypeId = a.ImageTypeId, .dbTypeDescription = a.PI_TblImageTypeMaster.Description, _
                    .dbDescription = a.Description, .dbImageFilename = a.ImageFileName
                }).ToList()
    End Function

    ''' <summary>
    ''' Inserts each image in list order and returns the insert result of the last item. An empty
    ''' list returns 0 and leaves messageKey unchanged.
    ''' </summary>
    Public Function InsertImage(ByVal ImgImageList As List(Of BLImageMaster), ByRef messageKey As String) As Long
        Dim retVal As Long = 0
        Dim tempFileName As String
        For Each Image In ImgImageList
            Dim objItem As New PI_TblImageMaster With {.ImageId = Image.dbImageId, _
                                                        .ImageTypeId = CType(Image.DbImageTypeId, System.Nullable(Of Integer)), _
                                                        .Description = Image.dbDescription, _
                                                        .ImageFileName = Image.dbImageFilename
                                                    }
            ' A result of 0 from the duplication check is treated as no conflict on this
            ' description and ID.
            If CheckDuplicationForImage(objItem.Description, objItem.ImageId) = 0 Then
                tempFileName = Image.dbImageFilePathname
                retVal = DLImageMaster.InsertImage(objItem)
                ' After a successful insert, the uploaded file at dbImageFilePathname is removed
                ' from disk. It is checked for Nothing or empty first, then for existence.
                If (Not (tempFileName Is Nothing)) AndAlso (tempFileName <> String.Empty) Then
                    If IO.File.Exists(Image.dbImageFilePathname) Then
                        IO.File.Delete(Image.dbImageFilePathname)
                    End If
                End If
                messageKey = "Added"
            Else
                ' The loop stops at the first duplicate. Items already inserted in this call stay
                ' inserted, yet the caller sees 0 and "Duplication".
                messageKey = "Duplication"
                Return 0
            End If
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Deletes every non-empty dbImageFilePathname without touching the database. A null list does
    ''' nothing. The function never assigns a result, so it returns 0.
    ''' </summary>
    Public Function ClearImageInServerPath(ByVal ImgImageList As List(Of BLImageMaster)) As Long
        If Not (ImgImageList Is Nothing) Then
            For Each Image In ImgImageList
                If Not String.IsNullOrEmpty(Image.dbImageFilePathname) Then
                    IO.File.Delete(Image.dbImageFilePathname)
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Copies the four mapped fields into a new table entity and writes them only if the same
    ''' duplication check as InsertImage returns 0. Otherwise it returns 0 with "Duplication".
    ''' </summary>
    Public Function UpdateImage(ByVal entity As BLImageMaster, ByRef messageKey As String) As Long
        Dim objItem As New PI_TblImageMaster
        Dim retVal As Long = 0
        objItem.ImageId = entity.dbImageId
        objItem.ImageTypeId = CType(entity.DbImageTypeId, System.Nullable(Of Integer))
        objItem.Description = entity.dbDescription
        objItem.ImageFileName = entity.dbImageFilename

        If CheckDuplicationForImage(objItem.Description, objItem.ImageId) = 0 Then
            retVal = DLImageMaster.UpdateImage(objItem)
            messageKey = "Updated"
        Else
            messageKey = "Duplication"
            Return 0
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Uses the same projection as GetAllImage but over whatever rows DLImageMaster.GetImage
    ''' returns for the ID, so the list may be empty.
    ''' </summary>
    Public Function GetImage(ByVal ImageId As Long) As List(Of BLImageMaster)

        Return (From a In DLImageMaster.GetImage(ImageId) _
                Select New BLImageMaster() With _
                {
                    .dbImageId = a.ImageId, .DbImageTypeId = a.ImageTypeId, .dbTypeDescription = a.PI_TblImageTypeMaster.Description, _
                    .dbDescription = a.Description, .dbImageFilename = a.ImageFileName
                }).ToList()
    End Function

    ''' <summary>
    ''' Passes the data layer's string result straight back to the caller.
    ''' </summary>
    Public Function DeleteImage(ByVal ImageId As Long) As String
        Return DLImageMaster.DeleteImage(ImageId)
    End Function

    ''' <summary>
    ''' Applies the same projection to the rows DLImageMaster.FilterImage returns for the
    ''' description.
    ''' </summary>
    Public Function FilterImage(ByVal description As String) As List(Of BLImageMaster)
        Return (From a In DLImageMaster.FilterImage(description) _
                Select New BLImageMaster() With _
                {
                    .dbImageId = a.ImageId, .DbImageTypeId = a.ImageTypeId, .dbTypeDescription = a.PI_TblImageTypeMaster.Description, _
                    .dbDescription = a.Description, .dbImageFilename = a.ImageFileName
                }).ToList()

    End Function
    ''' <summary>
    ''' Both InsertImage and UpdateImage treat a non-zero result as a duplicate.
    ''' </summary>
    Public Function CheckDuplicationForImage(ByVal description As String, ByVal ImageId As Integer) As Integer
        Return DLImageMaster.CheckDuplicationForImage(description, ImageId)
    End Function
    ''' <summary>
    ''' Returns an unexecuted query, so the Where, Skip, Take and Count calls in
    ''' GetImageMasterPagingData are composed onto it before it runs.
    ''' </summary>
    Private Function GetData(ByVal iqImg As IQueryable(Of PI_TblImageMaster)) As IQueryable(Of BLImageMaster)
        Return From a In iqImg _
                Select New BLImageMaster() With _
                {
                    .dbImageId = a.ImageId, .DbImageTypeId = a.ImageTypeId, .dbTypeDescription = a.PI_TblImageTypeMaster.Description, _
                    .dbDescription = a.Description, .dbImageFilename = a.ImageFileName
                }
    End Function
End Class
