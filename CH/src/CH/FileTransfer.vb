Imports IxteVex

Namespace CH
    ''' <summary>
    ''' Files to and from the folder of appSetting FileTransferLocation (CH.ServiceContract.IFileTransfer), served at
    ''' /CH/FileTransfer.svc: each operation is BLFile's.
    ''' </summary>
    Public Class FileTransfer
        Implements CH.ServiceContract.IFileTransfer

        ''' <summary>
        ''' Each operation creates a new BLFile, or returns an empty BLFileProperty or BLFileInfo,
        ''' and hands back the result unchanged, so the folder used, file formats, counts and error
        ''' handling are all those of BLFile.
        ''' </summary>
        Public Function DownloadFile(fileName As String, fileType As BLFile.FileType, filesProperty As List(Of BLFileProperty)) As Byte() Implements CH.ServiceContract.IFileTransfer.DownloadFile
            Return New BLFile().DownloadFile(fileName, fileType, filesProperty)
        End Function

        Public Function UploadFile(fileBytes As Byte(), fileName As String) As Integer Implements CH.ServiceContract.IFileTransfer.UploadFile
            Return New BLFile().UploadFile(fileBytes, fileName)
        End Function

        ' Prop and PropFileInfo do no work: they put BLFileProperty and BLFileInfo into the contract's metadata.
        Public Function Prop() As BLFileProperty Implements CH.ServiceContract.IFileTransfer.Prop
            Return New BLFileProperty()
        End Function

        Public Function PropFileInfo() As BLFileInfo Implements CH.ServiceContract.IFileTransfer.PropFileInfo
            Return New BLFileInfo()
        End Function

        ''' <summary>
        ''' strMsg is passed through by reference, so whatever message BLFile.SynchronizeFile writes
        ''' reaches the caller, whether the result is True or False.
        ''' </summary>
        Public Function SynchronizeFile(fileInfo As List(Of BLFileInfo), IsOverWrite As Boolean, ByRef strMsg As String) As Boolean Implements CH.ServiceContract.IFileTransfer.SynchronizeFile
            Return New BLFile().SynchronizeFile(fileInfo, IsOverWrite, strMsg)
        End Function

        ''' <summary>
        ''' The caller's list is passed on as it is, and the list BLFile returns comes back
        ''' unchanged; no comparison is done here.
        ''' </summary>
        Public Function CompareFileToSynchronize(fileDetail As List(Of BLFileProperty)) As List(Of BLFileProperty) Implements CH.ServiceContract.IFileTransfer.CompareFileToSynchronize
            Return New BLFile().CompareFileToSynchronize(fileDetail)
        End Function

        ''' <summary>
        ''' The three ids go to BLFile in the same order. A schedule, project or ordered product
        ''' that has no images gives whatever BLFile returns in that case.
        ''' </summary>
        Public Function GetCheckListExecutionImage(p_AgendamentorId As Integer, p_ProjectId As Integer, p_ProjectServiceId As Integer) As List(Of BLCheckListExeImages) Implements CH.ServiceContract.IFileTransfer.GetCheckListExecutionImage
            Return New BLFile().GetCheckListExecutionImage(p_AgendamentorId, p_ProjectId, p_ProjectServiceId)
        End Function

    End Class
End Namespace
