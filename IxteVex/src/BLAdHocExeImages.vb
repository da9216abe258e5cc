' Keeps the images attached to an ad hoc execution as database rows plus PNG files. Reads go
' through DLAdHocExeImage and are projected into this class by GetData. An insert saves the row
' first to get its ID, then uploads the file named from that ID and the execution ID. When the
' upload returns nonzero, it calls the update path to record the ID and modified date. A delete
' reads the image rows first, removes them from the database, and deletes the matching files only
' if that succeeds.
Imports System.IO
Imports BralaVex
Imports WELMERIA.Utilities

''' <summary>
''' Serialized as a data contract, so every DataMember property below travels with it, including the
''' raw file bytes that only insert and update use.
''' </summary>
<System.Runtime.Serialization.DataContract()> 
Public Class BLAdHocExeImages
    Inherits BaseBusiness

    ''' <summary>
    ''' Projects entity rows into new business objects and runs the query with ToList. Only ID,
    ''' execution ID, image name and observation text are filled; dates, user IDs and dbFileBytes
    ''' stay at their defaults, so results never carry image content.
    ''' </summary>
    Private Shared Function GetData(ByVal qryImageData As IQueryable(Of PI_AdHocExecutionImage)) As List(Of BLAdHocExeImages)
        Return (From a In qryImageData Select New BLAdHocExeImages() With _
            {.dbID = a.ID, .dbID_PI_AdHocExecution = a.ID_PI_AdHocExecution, _
             .dbImageName = a.ImageName, .dbObservationText = a.ObservationText
            }).ToList()
    End Function
    ''' <summary>
    ''' Returns a list, not one item: whatever rows the data layer matches for intImageId, or an
    ''' empty list when none match.
    ''' </summary>
    Public Shared Function GetImageData(ByVal intImageId As Long) As List(Of BLAdHocExeImages)
        Dim qryImageData As IQueryable(Of PI_AdHocExecutionImage)

        qryImageData = DLAdHocExeImage.GetImageData(intImageId)
        Return GetData(qryImageData)

    End Function
    Public Shared Function GetAllImageData(ByVal adHocExecutionId As Long) As List(Of BLAdHocExeImages)
        Dim qryImageData As IQueryable(Of PI_AdHocExecutionImage)

        qryImageData = DLAdHocExeImage.GetImageDataByAdHocExecutionId(adHocExecutionId)
        Return GetData(qryImageData)

    End Function
    ''' <summary>
    ''' Returns the new row ID. The row is saved before the file because the file name needs the ID
    ''' the database assigns.
    ''' </summary>
    Public Shared Function InsertAdHocExecutionImages(ByVal pImageDetails As BLAdHocExeImages) As Long

        Dim qryImageDetails As New PI_AdHocExecutionImage
        Dim InsertedID As Long, strFileName As String
        pImageDetails.dbCreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        MapToLinqEntity(pImageDetails, qryImageDetails)
        InsertedID = DLAdHocExeImage.InsertAdHocExecutionImage(qryImageDetails)

        'Insert file in folder
        Dim objFile As New BLFile
        ' For image 12 of execution 5 the file is 12_5.png.
        strFileName = String.Format("{0}_{1}.png", InsertedID, pImageDetails.dbID_PI_AdHocExecution)
        ' Only a nonzero upload result triggers the follow-up update. Clearing dbFileBytes first
        ' stops UpdateAdHocExecutionImage from uploading the same file a second time, so that call
        ' only writes the row with its ID and modified date.
        If objFile.UploadFile(pImageDetails.dbFileBytes, strFileName, BLFile.FileType.ExecutionImages) <> 0 Then
            pImageDetails.dbID = InsertedID
            pImageDetails.dbFileBytes = Nothing
            UpdateAdHocExecutionImage(pImageDetails)
        End If
        ' The inserted ID is returned whether or not the upload succeeded.
        Return InsertedID
    End Function
    ''' <summary>
    ''' Maps the object onto a new entity, hands it to the data layer, then uploads dbFileBytes when
    ''' present. Any exception is logged and turned into a return value of 0; otherwise the caller
    ''' gets dbID back.
    ''' </summary>
    Public Shared Function UpdateAdHocExecutionImage(ByVal pImageDetails As BLAdHocExeImages) As Long
        Dim qryImageDetails As New PI_AdHocExecutionImage
        pImageDetails.dbModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)

        Try
            MapToLinqEntity(pImageDetails, qryImageDetails)
            Dim intFileID As Long
            DLAdHocExeImage.UpdateAdHocExecutionImage(qryImageDetails, intFileID)
            Dim objFile As New BLFile

            ' The second part of this name is intFileID as it stands after the data-layer call.
            Dim strFileName As String = String.Format("{0}_{1}.png", pImageDetails.dbID, intFileID)
            If pImageDetails.dbFileBytes IsNot Nothing Then
                objFile.UploadFile(pImageDetails.dbFileBytes, strFileName, BLFile.FileType.ExecutionImages)

            End If
            Return pImageDetails.dbID

        Catch ex As Exception
            Logger.ErrorLog("Error in UpdateAdHocExecutionImage:" + ex.Message, "")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' adHocExecutionId defaults to 0 and is passed to the data layer together with imageId.
    ''' </summary>
    Public Shared Function DeleteAdHocExecutionImage(ByVal imageId As Long, Optional ByVal adHocExecutionId As Long = 0) As Long

        Dim objFile As New BLFile
        Dim lstAdHocExecutionImage As New List(Of BLAdHocExeImages)(), bDeleted As Boolean

        ' Read before deleting because these rows are needed to rebuild the file names afterwards.
        lstAdHocExecutionImage = GetData(DLAdHocExeImage.GetImageData(imageId))
        bDeleted = DLAdHocExeImage.DeleteAdHocExecutionImage(imageId, adHocExecutionId)

        ' Files are removed only after the database delete reports success; a failed delete leaves
        ' both rows and files.
        If bDeleted Then

            For Each objImage As BLAdHocExeImages In lstAdHocExecutionImage
                Call objFile.DeleteFile(String.Format("{0}_{1}.png", objImage.dbID, objImage.dbID_PI_AdHocExecution), 0, BLFile.FileType.ExecutionImages)
            Next
        End If

        ' VB converts True to -1 and False to 0, so a successful delete returns -1.
        Return CInt(bDeleted)
    End Function
#Region "Properties"

    <System.Runtime.Serialization.DataMember()>
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property
    Dim _dbID As Long

    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_AdHocExecution() As Long
        Get
            Return _dbID_PI_AdHocExecution
        End Get
        Set(ByVal value As Long)
            _dbID_PI_AdHocExecution = value
        End Set

    End Property
    Dim _dbID_PI_AdHocExecution As Long

    <System.Runtime.Serialization.DataMember()>
    Public Property dbObservationText() As String
        Get
            Return _dbObservationText
        End Get
        Set(ByVal value As String)
            _dbObservationText = value
        End Set
    End Property
    Dim _dbObservationText As String

    <System.Runtime.Serialization.DataMember()>
    Public Property dbImageName() As String
        Get
            Return _dbImageName
        End Get
        Set(ByVal value As String)
            _dbImageName = value
        End Set
    End Property
    Private _dbImageName As String

    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatedUserId() As Integer
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreatedUserId = value
        End Set
    End Property
    Private _dbCreatedUserId As Integer

    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatedDate() As Date
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Date)
            _dbCreatedDate = value
        End Set
    End Property
    Private _dbCreatedDate As Date

    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property
    Private _dbModifiedUserId As Nullable(Of Integer)

    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    Private _dbModifiedDate As Nullable(Of DateTime)

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFileBytes() As Byte()
        Get
            Return _fileBytes
        End Get
        Set(ByVal value As Byte())
            _fileBytes = value
        End Set
    End Property
    Dim _fileBytes As Byte()

#End Region

End Class
