' Declares a WCF contract for moving whole files as byte arrays, comparing and synchronizing file
' lists described by BLFileProperty and BLFileInfo, and fetching checklist execution images.
Imports System.ServiceModel
Imports IxteVex

Namespace CH.ServiceContract
<ServiceContract()>
Public Interface IFileTransfer

    ''' <summary>
    ''' The whole file comes back as one Byte array in a single message, so its size is bounded by
    ''' the binding's message and array quotas.
    ''' </summary>
    <OperationContract()> _
    Function DownloadFile(fileName As String, fileType As BLFile.FileType, filesProperty As List(Of BLFileProperty)) As Byte()

    <OperationContract()> _
    Function UploadFile(fileBytes As Byte(), fileName As String) As Integer

    <OperationContract()> _
    Function Prop() As BLFileProperty

    <OperationContract()> _
    Function PropFileInfo() As BLFileInfo

    <OperationContract()> _
    Function SynchronizeFile(fileInfo As List(Of BLFileInfo), IsOverWrite As Boolean, ByRef strMsg As String) As Boolean

    <OperationContract()> _
    Function CompareFileToSynchronize(fileDetail As List(Of BLFileProperty)) As List(Of BLFileProperty)

    <OperationContract()> _
    Function GetCheckListExecutionImage(p_AgendamentorId As Integer, p_ProjectId As Integer, p_ProjectServiceId As Integer) As List(Of BLCheckListExeImages)

End Interface
End Namespace
