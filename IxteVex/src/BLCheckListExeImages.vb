Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports PI.Utilities
Imports WELMERIA.Utilities

''' <summary>
''' Reads, pages, uploads and deletes the image and document attachments of checklist execution
''' details, and doubles as the serialisable data contract returned to callers. Every read starts
''' from a query in BralaVex.DLCheckListExeImage and projects PI_CheckListExecutionImage rows into
''' this type, filling only the fields each caller needs. A Type of Nothing selects plain images,
''' while a non-null Type such as "D" selects documents. Stored files are named "{ID}_{ImageName}",
''' so a record must be inserted before its file can be written, and deleting by name returns the ID
''' needed to find the file.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class BLCheckListExeImages
    Inherits BaseBusiness

    ''' <summary>
    ''' Defaults to Long.MaxValue rather than 0, so an object whose ID was never assigned is not
    ''' read as zero; UploadExecutionAttachments sets 0 explicitly before inserting.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property dbID As Long = Long.MaxValue
    <Runtime.Serialization.DataMember()>
    Public Property dbID_PI_ChecklistExecutionDetails As Long = Integer.MaxValue
    <Runtime.Serialization.DataMember()>
    Public Property dbObservationText As String = String.Empty
    <Runtime.Serialization.DataMember()>
    Public Property dbImageName As String = String.Empty
    <Runtime.Serialization.DataMember()>
    Public Property dbLongitude As String = String.Empty
    <Runtime.Serialization.DataMember()>
    Public Property dbLattitude As String = String.Empty
    <Runtime.Serialization.DataMember()>
    Public Property dbImagePath As String = String.Empty
    <Runtime.Serialization.DataMember()>
    Public Property dbFileBytes As String
    <Runtime.Serialization.DataMember()>
    Public Property dbObserId_PI_TblMastObservation As Integer?
    <Runtime.Serialization.DataMember()>
    Public Property dbRowNumber As Long?
    <Runtime.Serialization.DataMember()>
    Public Property dbType As String = String.Empty
    ''' <summary>
    ''' Holds the file content as Base64 text; UploadExecutionAttachments decodes it and writes the
    ''' bytes to storage.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property Base64String As String = String.Empty

    ''' <summary>
    ''' When True, UploadExecutionAttachments deletes documents of type "D" by name instead of
    ''' inserting them; Nothing counts as not deleted.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property IsDeleted As Boolean? 'used temporary to indicate image is deleted but not uploaded for execution case

    <Runtime.Serialization.DataMember()>
    Public Property dbImageReferenceNo As Integer?

    <Runtime.Serialization.DataMember()>
    Public Property dbDocumentName As String = String.Empty

    <Runtime.Serialization.DataMember()>
    Public Property dbUploadDocumentTo As String

    <Runtime.Serialization.DataMember()>
    Public Property dbIsResponseImage As Boolean? = False

    ''' <summary>
    ''' Fills only ID, detail ID, image name and observation text, so every other field keeps its
    ''' declared default.
    ''' </summary>
    Private Shared Function Getdata(QryImagedata As IQueryable(Of PI_CheckListExecutionImage)) As List(Of BLCheckListExeImages)
        Return (From a In QryImagedata Select New BLCheckListExeImages With
                        {
                            .dbID = a.ID,
                            .dbID_PI_ChecklistExecutionDetails = a.PI_ChecklistExecutionDetail.ID,
                            .dbImageName = a.ImageName,
                            .dbObservationText = a.ObservationText
                        }).ToList()
    End Function

    ''' <summary>
    ''' Only an attachmentType of "D", in any case, takes the document branch; any other value,
    ''' including an unknown type, returns untyped images. Both branches leave out response images,
    ''' which GetImageData_Signature returns instead.
    ''' </summary>
    Public Function GetImageData_Ipad(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0, Optional attachmentType As String = Nothing) As List(Of BLCheckListExeImages)
        Dim QryImagedata As IQueryable(Of PI_CheckListExecutionImage) = BralaVex.DLCheckListExeImage.GetImageData(m_intChecklistExeDetailsId, m_intImageId)
        Dim blImages As New List(Of BLCheckListExeImages)
        ' The case-insensitive check lets "d" in, but the Where below compares Type with
        ' attachmentType as passed, so it matches rows stored as "d".
        If Not String.IsNullOrEmpty(attachmentType) AndAlso attachmentType.ToUpper = "D" Then
            ' IsResponseImage is nullable, so both Nothing and False count as not a response
            ' image.
            QryImagedata = QryImagedata.Where(Function(Img) Img.Type = attachmentType AndAlso (Img.IsResponseImage Is Nothing OrElse Img.IsResponseImage = False))
            blImages = (From a In QryImagedata Select New BLCheckListExeImages With
                        {
                            .dbID = a.ID,
                            .dbID_PI_ChecklistExecutionDetails = a.PI_ChecklistExecutionDetail.ID,
                            .dbImageName = a.ImageName,
                            .dbObservationText = a.ObservationText,
                            .dbType = a.Type,
                            .dbDocumentName = a.DocumentName,
                            .dbImagePath = New BLReportGeneration().GetFileURL(BLFile.GetFilePath(String.Format("{0}_{1}", a.ID, a.ImageName), BLFile.FileType.ExecutionDocuments))
                        }).ToList()
        Else
            ' Reached for Nothing and for any non-"D" type, so a call with "X" returns the same
            ' untyped images as a call without a type.
            QryImagedata = QryImagedata.Where(Function(Img) Img.Type = Nothing AndAlso (Img.IsResponseImage Is Nothing OrElse Img.IsResponseImage = False))
            blImages = (From a In QryImagedata Select New BLCheckListExeImages With
                        {
                            .dbID = a.ID,
                            .dbID_PI_ChecklistExecutionDetails = a.PI_ChecklistExecutionDetail.ID,
                            .dbImageName = a.ImageName,
                            .dbObservationText = a.ObservationText,
                            .dbType = a.Type,
                            .dbDocumentName = a.DocumentName,
                            .dbImagePath = New BLReportGeneration().GetFileURL(BLFile.GetFilePath(String.Format("{0}_{1}", a.ID, a.ImageName), BLFile.FileType.ExecutionImages))
                        }).ToList()
        End If
        Return blImages
    End Function

    ''' <summary>
    ''' Rows of every Type are returned, but the URL is always built in the ExecutionImages folder.
    ''' The observation master ID and row number are also filled so callers can place each image
    ''' against its observation.
    ''' </summary>
    Public Function GetObservationImageData_Ipad(m_intChecklistExeDetailsId As Long) As List(Of BLCheckListExeImages)

        Dim LstData = BralaVex.DLCheckListExeImage.GetObservationImageData(m_intChecklistExeDetailsId)

        Dim bl_imageObject = (From a In LstData Select New BLCheckListExeImages With
                              {
                               .dbID = a.ID,
                               .dbID_PI_ChecklistExecutionDetails = a.PI_ChecklistExecutionDetail.ID,
                               .dbImageName = a.ImageName,
                               .dbObservationText = a.ObservationText,
                               .dbImagePath = New BLReportGeneration().GetFileURL(BLFile.GetFilePath(String.Format("{0}_{1}", a.ID, a.ImageName), BLFile.FileType.ExecutionImages)),
                               .dbObserId_PI_TblMastObservation = a.ObserId_PI_TblMastObservation,
                               .dbRowNumber = a.RowNumber,
                               .dbType = a.Type}).ToList()
        Return bl_imageObject
    End Function


    ''' <summary>
    ''' Unlike GetImageData_Ipad, any non-Nothing attachmentType is matched exactly, and response
    ''' images are not excluded.
    ''' </summary>
    Public Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0, Optional attachmentType As String = Nothing) As List(Of BLCheckListExeImages)
        Dim QryImagedata = BralaVex.DLCheckListExeImage.GetImageData(m_intChecklistExeDetailsId, m_intImageId)
        If Not IsNothing(attachmentType) Then
            QryImagedata = QryImagedata.Where(Function(Img) Img.Type = attachmentType)
        Else
            QryImagedata = QryImagedata.Where(Function(Img) Img.Type = Nothing)
        End If
        Return Getdata(QryImagedata)
    End Function


    ''' <summary>
    ''' pageIndex is zero-based, and recordCount is set through ByRef to the total number of matches
    ''' before paging. filterContition is a System.Linq.Dynamic.Core expression applied after
    ''' projection, so it must name properties of this class, such as dbImageName, not entity
    ''' columns.
    ''' </summary>
    Public Function GetCheckListImagePagingData(CheckListExeID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, Optional attachmentType As String = Nothing) As List(Of BLCheckListExeImages)
        ' Turns the page number into a row offset: page 2 of size 10 skips 20 rows.
        pageIndex = pageIndex * pageSize
        Dim QryImageData = BralaVex.DLCheckListExeImage.GetImageData(CheckListExeID, 0)
        If Not IsNothing(attachmentType) Then
            QryImageData = QryImageData.Where(Function(Img) Img.Type = attachmentType)
        Else
            QryImageData = QryImageData.Where(Function(Img) Img.Type = Nothing)
        End If
        Dim finalData As List(Of BLCheckListExeImages)
        ' VB string equality treats Nothing as equal to String.Empty, so a Nothing filter also
        ' takes the unfiltered branch.
        If filterContition = String.Empty Then
            recordCount = QryImageData.Count()
            ' Skip and Take are composed into the IQueryable before ToList, so only the requested
            ' page is materialised.
            finalData = GetFilterData(QryImageData.Skip(pageIndex).Take(pageSize)).ToList()
        Else
            'Filteration
            recordCount = GetFilterData(QryImageData).Where(filterContition).Count
            ' The filtered query is built twice, once for the count above and once for the page,
            ' and each runs separately.
            finalData = GetFilterData(QryImageData).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
        End If
        Return finalData
    End Function

    ''' <summary>
    ''' Uses GetImageData1, which takes only the execution ID. Observation text comes back shortened
    ''' by GetFilterData.
    ''' </summary>
    Public Shared Function GetAttachmentsForCheckList(CheckListExeID As Long, Optional attachmentType As String = Nothing) As List(Of BLCheckListExeImages)
        Dim QryImageData = BralaVex.DLCheckListExeImage.GetImageData1(CheckListExeID)
        If Not IsNothing(attachmentType) Then
            QryImageData = QryImageData.Where(Function(Img) Img.Type = attachmentType)
        Else
            QryImageData = QryImageData.Where(Function(Img) Img.Type = Nothing)
        End If
        Dim finalData As List(Of BLCheckListExeImages) = GetFilterData(QryImageData).ToList()
        Return finalData
    End Function

    ''' <summary>
    ''' Same selection as GetAttachmentsForCheckList, but keeps the full observation text.
    ''' </summary>
    Public Shared Function GetAttachmentsForCheckListWithObservation(CheckListExeID As Long, Optional attachmentType As String = Nothing) As List(Of BLCheckListExeImages)
        Dim QryImageData = BralaVex.DLCheckListExeImage.GetImageData1(CheckListExeID)
        If Not IsNothing(attachmentType) Then
            QryImageData = QryImageData.Where(Function(Img) Img.Type = attachmentType)
        Else
            QryImageData = QryImageData.Where(Function(Img) Img.Type = Nothing)
        End If
        Dim finalData As List(Of BLCheckListExeImages) = GetFilterDataWithObservation(QryImageData).ToList()
        Return finalData
    End Function

    ''' <summary>
    ''' Returns an IQueryable, not a list, so callers can still add Where, Skip and Take before the
    ''' query runs. The observation text keeps only its first 50 characters.
    ''' </summary>
    Private Shared Function GetFilterData(iqImg As IQueryable(Of PI_CheckListExecutionImage)) As IQueryable(Of BLCheckListExeImages)
        Dim fData = (From a In iqImg Select New BLCheckListExeImages With
                        {
                            .dbID = a.ID,
                            .dbImageName = a.ImageName,
                            .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails,
                            .dbObservationText = a.ObservationText.Substring(0, 50)
                        })
        Return fData
    End Function

    Private Shared Function GetFilterDataWithObservation(iqImg As IQueryable(Of PI_CheckListExecutionImage)) As IQueryable(Of BLCheckListExeImages)
        Dim fData = (From a In iqImg Select New BLCheckListExeImages With
                        {
                            .dbID = a.ID,
                            .dbImageName = a.ImageName,
                            .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails,
                            .dbObservationText = a.ObservationText
                        })
        Return fData
    End Function

    ''' <summary>
    ''' Returns the new record ID from the data layer. If anything throws, it logs the image name
    ''' and error and falls through without a Return, so the Long result is 0; callers treat a value
    ''' of 0 or less as failure.
    ''' </summary>
    Public Function InsertChecklistImages(pImageDetails As BLCheckListExeImages) As Long
        Try
            Dim qryImgDetails As New PI_CheckListExecutionImage

            MapToLinqEntity(pImageDetails, qryImgDetails)
            Logger.TraceLog("Before Insert image: " & qryImgDetails.ImageName, "InsertChecklistImages")
            Dim imageId = BralaVex.DLCheckListExeImage.InsertCheckListImage(qryImgDetails)
            Logger.TraceLog("After Insert image Id: " & imageId.ToString & " Name: " & qryImgDetails.ImageName, "InsertChecklistImages")
            Return imageId
        Catch ex As Exception
            Logger.TraceLog("ERROR " & pImageDetails.dbImageName, "InsertChecklistImages")
            Logger.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Has no exception handling, so data-layer errors reach the caller.
    ''' </summary>
    Public Function UpdateCheckListImage(pImageDetails As BLCheckListExeImages) As Long
        Dim qryImgDetails As New PI_CheckListExecutionImage

        MapToLinqEntity(pImageDetails, qryImgDetails)
        Return BralaVex.DLCheckListExeImage.UpdateCheckListImage(qryImgDetails)
    End Function

    ''' <summary>
    ''' With p_ExecutionDetailId above 0, the image is deleted only if it belongs to that execution
    ''' detail; otherwise the method returns 0 and nothing is removed. The default of 0 skips this
    ''' check.
    ''' </summary>
    Public Function DeleteChecklistExeImage(ImageId As Long, Optional p_ExecutionDetailId As Long = 0) As Long
        If p_ExecutionDetailId > 0 AndAlso Not BralaVex.DLCheckListExeImage.GetImageData1(p_ExecutionDetailId).Any(Function(a) a.ID = ImageId) Then Return 0
        Return BralaVex.DLCheckListExeImage.DeleteChecklistExeImage(ImageId, 0)
    End Function

    ''' <summary>
    ''' Removes the record first and uses the ID it returns to rebuild the stored name
    ''' "{ID}_{fileName}". When isBackUpImage is True, only the record is deleted and the file
    ''' stays. Returns True on success; on any exception it logs and returns the Boolean default,
    ''' False.
    ''' </summary>
    Public Function DeleteChecklistExeImageByFileName(fileName As String, ByRef errorCode As String, isBackUpImage As Boolean) As Boolean
        Dim fileErrorCode As Integer
        Try
            ' GetInvalidFileNameChars includes directory separators, so a name carrying a
            ' directory part is rejected before it reaches file deletion.
            If Not IsPlainFileName(fileName) Then
                Throw New ArgumentException("Invalid file name: " & fileName)
            End If
            fileName = (New BralaVex.DLCheckListExeImage()).DeleteChecklistExeImageByFileName(fileName).ToString & "_" & fileName 'appending imageId in begining of image
            If Not isBackUpImage Then
                Dim blFile As New BLFile()
                blFile.DeleteFile(fileName, fileErrorCode, BLFile.FileType.ExecutionImages)
            End If
            Return True
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLCheckListExeImages Class in DeleteChecklistExeImageByFileName()" & ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Same flow as DeleteChecklistExeImageByFileName, but the file is always deleted and is looked
    ''' up in the ExecutionDocuments folder.
    ''' </summary>
    Public Function DeleteChecklistExeDocumentsByFileName(fileName As String, ByRef errorCode As String) As Boolean
        Dim fileErrorCode As Integer
        Try
            If Not IsPlainFileName(fileName) Then
                Throw New ArgumentException("Invalid file name: " & fileName)
            End If
            Dim imageId As Long = (New BralaVex.DLCheckListExeImage()).DeleteChecklistExeImageByFileName(fileName)
            fileName = imageId.ToString & "_" & fileName
            'appending imageId in begining of image
            Dim blFile As New BLFile()
            blFile.DeleteFile(fileName, fileErrorCode, BLFile.FileType.ExecutionDocuments)
            Return True
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLCheckListExeImages Class in DeleteChecklistExeDocumentsByFileName()" & ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Each document is handled inside its own Try, so one failure does not stop the rest.
    ''' errorCode ends up holding the message of the last failure. The returned list holds only the
    ''' items that were inserted, each with its new ID; an error outside the loop returns Nothing.
    ''' </summary>
    Public Function UploadExecutionAttachments(lstDocuments As List(Of BLCheckListExeImages), ByRef errorCode As String) As List(Of BLCheckListExeImages)

        Try
            Dim blImages As BLCheckListExeImages
            Dim lstReturnImages As New List(Of BLCheckListExeImages)
            Dim blFile As New BLFile()
            For Each document As BLCheckListExeImages In lstDocuments
                Try

                    blImages = New BLCheckListExeImages()
                    ' A Nothing Boolean? evaluates as False in VB's If, so items without IsDeleted
                    ' take the upload branch. Deleted items whose type is not "D" are skipped
                    ' without any action.
                    If document.IsDeleted Then 'image is deleted but was not uploaded
                        If document.dbType = "D" Then
                            DeleteChecklistExeDocumentsByFileName(document.dbImageName, errorCode)
                        End If
                    Else
                        If Not IsPlainFileName(document.dbImageName) Then
                            Throw New ArgumentException("Invalid file name: " & document.dbImageName)
                        End If
                        ' 0 marks a new record; the real ID comes back from the insert.
                        blImages.dbID = 0
                        blImages.dbID_PI_ChecklistExecutionDetails = document.dbID_PI_ChecklistExecutionDetails
                        blImages.dbImageName = document.dbImageName
                        blImages.dbObservationText = (document.dbObservationText)
                        blImages.dbLongitude = document.dbLongitude
                        blImages.dbLattitude = document.dbLattitude
                        blImages.dbObserId_PI_TblMastObservation = document.dbObserId_PI_TblMastObservation
                        blImages.dbRowNumber = document.dbRowNumber
                        ' A Nothing type is stored as an empty string.
                        blImages.dbType = If(document.dbType, "")
                        blImages.dbImageReferenceNo = document.dbImageReferenceNo
                        'Insert record in databse
                        Dim imageID As Long = blImages.InsertChecklistImages(blImages)
                        ' InsertChecklistImages returns 0 when it swallows an error, so this check
                        ' turns that into a failure for this item alone.
                        If imageID <= 0 Then Throw New Exception("Image not saved: " & document.dbImageName)
                        Dim binaryData As Byte() = Base64Decode(document.Base64String)
                        ' The file name needs the new ID, which is why this write follows the
                        ' insert: ID 7 with "site.jpg" is written as "7_site.jpg" in
                        ' ExecutionDocuments.
                        blFile.UploadFile(binaryData, imageID & "_" & document.dbImageName, BLFile.FileType.ExecutionDocuments)
                        ' A fresh object is used so the returned item carries only its new ID,
                        ' name and detail ID.
                        blImages = New BLCheckListExeImages()
                        blImages.dbID = imageID
                        blImages.dbImageName = document.dbImageName
                        blImages.dbID_PI_ChecklistExecutionDetails = document.dbID_PI_ChecklistExecutionDetails
                        lstReturnImages.Add(blImages)
                    End If

                Catch ex As Exception
                    errorCode = ex.Message
                    Logger.ErrorLog(ex)
                End Try
            Next
            Return lstReturnImages
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Shared Function IsPlainFileName(name As String) As Boolean
        ' Nothing counts as plain and returns True; otherwise the name must contain no character
        ' that is invalid in a file name.
        Return name Is Nothing OrElse name.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
    End Function

    Private Function Base64Decode(data As String) As Byte()
        Try
            Dim encoder As New System.Text.UTF8Encoding()
            Dim utf8Decode As System.Text.Decoder = encoder.GetDecoder()
            ' Malformed or Nothing input makes Convert.FromBase64String throw, and the catch below
            ' rethrows it with the prefix "Error in base64Decode" on the message.
            Return Convert.FromBase64String(data)
        Catch e As Exception
            Throw New Exception("Error in base64Decode" & e.Message)
        End Try
    End Function

    ''' <summary>
    ''' The opposite of GetImageData_Ipad's filter: only rows with IsResponseImage True are
    ''' returned, whatever their Type. The URL is built in the ExecutionImages folder from
    ''' "{ID}_{ImageName}".
    ''' </summary>
    Public Function GetImageData_Signature(m_intChecklistExeDetailsId As Long) As List(Of BLCheckListExeImages)
        Dim QryImagedata = BralaVex.DLCheckListExeImage.GetImageData(m_intChecklistExeDetailsId, 0)
        Dim blImages As New List(Of BLCheckListExeImages)
        blImages = (From a In QryImagedata Where a.IsResponseImage = True Select New BLCheckListExeImages With
                        {
                            .dbID = a.ID,
                            .dbID_PI_ChecklistExecutionDetails = a.PI_ChecklistExecutionDetail.ID,
                            .dbImageName = a.ImageName,
                            .dbObservationText = a.ObservationText,
                            .dbType = a.Type,
                            .dbDocumentName = a.DocumentName,
                            .dbImagePath = New BLReportGeneration().GetFileURL(BLFile.GetFilePath(String.Format("{0}_{1}", a.ID, a.ImageName), BLFile.FileType.ExecutionImages))
                        }).ToList()
        Return blImages
    End Function

End Class
