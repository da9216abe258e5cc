Imports System.IO
Imports System.Configuration
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities
Imports BralaVex
Imports System.Text
''' <summary>
''' Exposes file operations under the folder named by the FileTransferLocation app setting. Paths
''' are built by plain string concatenation with that setting, so whether it ends in a directory
''' separator decides where files actually land.
''' </summary>
<DataContract()> _
Public Class BLFile
    Inherits BaseBusiness

    ''' <summary>
    ''' Members take the default values 0 to 9 in declared order. The Integer fileType parameters of
    ''' UploadFile and DeleteFile are cast to this enum, so -1 or any other undeclared number falls
    ''' into the root-folder branch of GetFilePath.
    ''' </summary>
    Public Enum FileType
        DocumentManagement
        Reports
        AgendamentorImages
        ExecutionImages
        Signature
        TaskManagerImages
        V3IpadDBBackup
        LPRImages
        ExecutionDocuments
        EmployeeImages
    End Enum

    ''' <summary>
    ''' Two files count as equal only when both name and length match; write time is ignored. A
    ''' Nothing second argument gives False. LoadBLFileProperty never returns Nothing, so in
    ''' practice a missing server file is caught by its blank name instead.
    ''' </summary>
    Private Function Compare(ByVal file1 As BLFileProperty, ByVal file2 As BLFileProperty) As Boolean
        Dim isFileEqual As Boolean = False
        If file2 Is Nothing Then Return isFileEqual
        If file1.dbFileName = file2.dbFileName AndAlso file1.dbFileLength = file2.dbFileLength Then isFileEqual = True
        Return isFileEqual
    End Function

    Private Shared Function IsInsideFolder(ByVal baseFolder As String, ByVal filePath As String) As Boolean
        ' An empty or null base resolves to the current directory. Both sides are made absolute
        ' before an ordinal, case-insensitive prefix test. For example, base "C:\Files\" with
        ' "C:\Files\..\x.txt" resolves to "C:\x.txt" and returns False.
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        Return Path.GetFullPath(filePath).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' For a missing file this returns a blank BLFileProperty rather than Nothing, so Compare sees
    ''' a Nothing name and reports a difference.
    ''' </summary>
    Private Function LoadBLFileProperty(ByVal file As String)
        Dim _BLFileProperty As BLFileProperty = New BLFileProperty

        If System.IO.File.Exists(file) Then
            Dim _FileInfo As FileInfo = New FileInfo(file)
            _BLFileProperty.dbFileName = _FileInfo.Name
            _BLFileProperty.dbLastWriteTime = _FileInfo.LastWriteTime
            _BLFileProperty.dbFileLength = _FileInfo.Length
            _BLFileProperty.dbServerFilePath = _FileInfo.DirectoryName
            Return _BLFileProperty
        End If
        Return _BLFileProperty
    End Function

    'Returns returns the list of files that has to be downloaded from server location
    Public Function GetListOfFilesToUpdate(ByVal filesProperty As List(Of BLFileProperty), ByVal efileType As BLFile.FileType) As List(Of BLFileProperty)
        Dim fileLocation = ConfigurationManager.AppSettings("FileTransferLocation")
        Dim listOfFilesToUpdate As List(Of BLFileProperty) = New List(Of BLFileProperty)
        ' Only DocumentManagement gets a subfolder here. Every other type compares against the
        ' root location, unlike GetFilePath.
        If efileType = FileType.DocumentManagement Then
            fileLocation += "Documents\DocumentManagement\"
        End If
        For Each file As BLFileProperty In filesProperty
            ' This mutates the caller's object: an empty server path is filled in with the default
            ' location, and that value stays on the input list.
            If String.IsNullOrEmpty(file.dbServerFilePath) Then file.dbServerFilePath = fileLocation
            Dim serverFileProperty As BLFileProperty = LoadBLFileProperty(Path.Combine(file.dbServerFilePath, file.dbFileName))
            ' A client entry is kept when the server file is missing or differs in name or length.
            ' For example, client "a.pdf" of 100 bytes against a server copy of 120 bytes is
            ' returned.
            If Not Compare(file, serverFileProperty) Then
                listOfFilesToUpdate.Add(file)
            End If
        Next
        Return listOfFilesToUpdate
    End Function

    Public Function CompareFileToSynchronize(ByVal fileDetail As List(Of BLFileProperty)) As List(Of BLFileProperty)
        Dim lstSyncFiles As List(Of BLFileProperty) = New List(Of BLFileProperty)
        Dim fileLocation = ConfigurationManager.AppSettings("FileTransferLocation")
        Try
            For Each file As BLFileProperty In fileDetail
                Dim sPath As String = fileLocation + file.dbFileName
                ' Names that resolve outside the transfer folder are silently skipped rather than
                ' reported.
                If Not IsInsideFolder(fileLocation, sPath) Then Continue For
                Dim strFile As FileInfo = New FileInfo(sPath)
                Dim serverFile As BLFileProperty = New BLFileProperty
                If (strFile.Exists) Then
                    ' The file is opened only to read its length. The result copies the client's
                    ' name, path and write time but not its length.
                    Using fileStream As FileStream = New FileStream(strFile.FullName, FileMode.Open, FileAccess.Read)
                        If fileStream.Length <> file.dbFileLength Then
                            serverFile.dbFileName = file.dbFileName
                            serverFile.dbServerFilePath = file.dbServerFilePath
                            serverFile.dbLastWriteTime = file.dbLastWriteTime
                            lstSyncFiles.Add(serverFile)
                        End If
                    End Using
                Else
                    ' Missing server files are returned without a write time, so dbLastWriteTime
                    ' keeps the DateTime default.
                    serverFile.dbFileName = file.dbFileName
                    serverFile.dbServerFilePath = file.dbServerFilePath
                    lstSyncFiles.Add(serverFile)
                End If
            Next
            Return lstSyncFiles
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function SynchronizeFile(ByVal fileInfo As List(Of BLFileInfo), ByVal IsOverWrite As Boolean, ByRef strMsg As String) As Boolean
        Try
            Dim fileLocation As String
            ' Every file is written into Images\Execution\ regardless of the incoming
            ' dbDirectoryPath. That path is overwritten on the caller's object.
            For Each file As BLFileInfo In fileInfo
                fileLocation = ConfigurationManager.AppSettings("FileTransferLocation")
                file.dbDirectoryPath = fileLocation + "Images\Execution\"
                Dim strPath As String = Path.Combine(file.dbDirectoryPath, file.dbFileName)
                ' This exception is caught below, so an escaping name ends the loop with False and
                ' strMsg set. Files written earlier in the loop stay on disk.
                If Not IsInsideFolder(file.dbDirectoryPath, strPath) Then Throw New UnauthorizedAccessException("File name is outside the file location.")
                Dim newFile As FileInfo = New FileInfo(strPath)
                If Not newFile.Directory.Exists Then newFile.Directory.Create()
                ' An existing file with IsOverWrite False is left untouched and still counts
                ' toward a True result.
                If newFile.Exists Then
                    If (IsOverWrite) Then
                        newFile.Delete()
                        Using newFileStream As FileStream = New FileStream(newFile.FullName, FileMode.Create, FileAccess.Write)
                            newFileStream.Write(file.dbFileByte, 0, file.dbFileByte.Length)
                        End Using
                        Dim newFileInfo As FileInfo = New FileInfo(newFile.FullName)
                        ' The write time is set after the stream is disposed, so closing the
                        ' stream cannot replace it with the current time.
                        newFileInfo.LastWriteTime = file.dbLastWriteTime
                    End If
                Else
                    'create new file here
                    Using newFileStream As FileStream = New FileStream(newFile.FullName, FileMode.Create, FileAccess.Write)
                        ' A Nothing dbFileByte throws here, which the catch turns into False with
                        ' the exception message.
                        newFileStream.Write(file.dbFileByte, 0, file.dbFileByte.Length)
                    End Using
                    Dim newFileInfo As FileInfo = New FileInfo(newFile.FullName)
                    newFileInfo.LastWriteTime = file.dbLastWriteTime
                End If
            Next
            Return True
        Catch ex As Exception
            strMsg = ex.Message
            Return False
        End Try
    End Function

    'Returns file path based on the applications file location
    'Specific folder has to be created within app, new case in this location
    Public Shared Function GetFilePath(ByVal fileName As String, ByVal eFileType As FileType) As String
        Dim fileLocation = ConfigurationManager.AppSettings("FileTransferLocation")
        If eFileType = FileType.DocumentManagement Then
            fileLocation += "Documents\DocumentManagement\"
        ElseIf eFileType = FileType.AgendamentorImages Then
            fileLocation += "Images\AgendamentorImages\"
        ElseIf eFileType = FileType.ExecutionImages Then
            fileLocation += "Images\Execution\"
        ElseIf eFileType = FileType.Signature Then
            fileLocation += "Images\Signature\"
        ElseIf eFileType = FileType.EmployeeImages Then
            fileLocation += "Images\EmployeeImage\"
        ElseIf eFileType = FileType.TaskManagerImages Then
            fileLocation += "Images\TaskManager\"
        ElseIf eFileType = FileType.V3IpadDBBackup Then
            fileLocation += "Backup\IPad_DB\"
        ElseIf eFileType = FileType.LPRImages Then
            fileLocation += "Images\LPRImages\"
        ElseIf eFileType = FileType.ExecutionDocuments Then
            fileLocation += "Images\ExecutionDocuments\"
        Else
            fileLocation += ""
        End If

        If Not Directory.Exists(fileLocation) Then Directory.CreateDirectory(fileLocation)
        Dim filePath As String = fileLocation + fileName
        ' The check runs after the directory is created, so a rejected name still leaves that
        ' folder in place.
        If Not IsInsideFolder(fileLocation, filePath) Then Throw New UnauthorizedAccessException("File name is outside the file location.")
        Return filePath
    End Function

    'Returns file byte
    Public Function DownloadFile(ByVal fileName As String, ByVal efileType As FileType, ByVal filesProperty As List(Of BLFileProperty)) As Byte()
        Try
            Dim listOfFilesToUpdate As List(Of BLFileProperty) = New List(Of BLFileProperty)
            ' With a non-empty list, bytes are returned only if at least one listed file differs
            ' from the server. The file read is always fileName, not the differing entry.
            If Not filesProperty Is Nothing AndAlso filesProperty.Count > 0 Then
                listOfFilesToUpdate = GetListOfFilesToUpdate(filesProperty, efileType)
                If (listOfFilesToUpdate.Count > 0) Then
                    Dim _filePath As String = GetFilePath(fileName, efileType)
                    If File.Exists(_filePath) Then Return File.ReadAllBytes(_filePath)
                End If
            Else
                Dim _filePath As String = GetFilePath(fileName, efileType)
                If File.Exists(_filePath) Then Return File.ReadAllBytes(_filePath)
            End If
            ' Nothing means either that nothing needed updating or that the requested file does
            ' not exist.
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function UploadFile(ByVal fileBytes As Byte(), ByVal fileName As String, Optional ByVal fileType As Integer = -1) As Integer
        Try
            ' The default of -1 is not a declared FileType, so uploads without a type go to the
            ' root folder. FileMode.Create truncates any existing file of that name.
            Dim _filePath As String = GetFilePath(fileName, CType(fileType, FileType))
            Logger.TraceLog(_filePath)
            Using _fileStream = System.IO.File.Open(_filePath, System.IO.FileMode.Create)
                Dim _binaryWriter = New BinaryWriter(_fileStream)
                _binaryWriter.Write(fileBytes)
                _binaryWriter.Close()
            End Using
            ' The result is 1 on success and 0 after any exception, which is logged rather than
            ' rethrown.
            Return 1
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return 0
        End Try
    End Function

    Public Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte()
        Try
            ' Error codes: 0 for success, -2 when the file is missing, and -1 for any exception,
            ' including a name outside the transfer folder.
            ErrorCode = 0
            Dim _fileLocation = ConfigurationManager.AppSettings("FileTransferLocation")
            Dim _filePath = String.Format("{0}{1}", _fileLocation, fileName)
            Logger.TraceLog(_fileLocation)
            If Not IsInsideFolder(_fileLocation, _filePath) Then Throw New UnauthorizedAccessException("File name is outside the file location.")


            If File.Exists(_filePath) Then

                ' The UTF32Encoding affects only character reads. ReadBytes returns the raw bytes.
                ' Files longer than Int32.MaxValue make Convert.ToInt32 throw, which gives -1.
                Dim _binaryReader As BinaryReader = New BinaryReader(File.OpenRead(_filePath), New UTF32Encoding())
                Dim _FileBytes As Byte() = _binaryReader.ReadBytes(Convert.ToInt32(_binaryReader.BaseStream.Length()))
                _binaryReader.Close()
                Return _FileBytes
            Else
                ErrorCode = -2
                Return Nothing
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            ErrorCode = -1
            Return Nothing
        End Try
    End Function

    Public Function DeleteFile(ByVal fileName As String, ByRef ErrorCode As Integer, Optional ByVal fileType As Integer = -1) As Boolean
        Try
            ErrorCode = 0
            ' Error codes follow DownloadFile_Ipad: -2 when the file is missing, -1 on exception.
            ' On exception the function falls through and returns the Boolean default, False.
            Dim _filePath As String = GetFilePath(fileName, CType(fileType, FileType))
            If File.Exists(_filePath) Then
                File.Delete(_filePath)
                Return True
            Else
                ErrorCode = -2
                Return False
            End If
        Catch ex As Exception
            ErrorCode = -1
        End Try
    End Function

    Public Function GetCheckListExecutionImage(ByVal p_AgendamentorId As Integer, ByVal p_ProjectId As Integer, ByVal p_ProjectServiceId As Integer) As List(Of BLCheckListExeImages)
        Try
            Dim lstImages = New List(Of BLCheckListExeImages)
            Dim dlObj = New DLCheckListExeImage()
            Dim images = dlObj.GetCheckListExeImage(p_AgendamentorId, p_ProjectId, p_ProjectServiceId)
            ' Projects each data-layer row into a business object carrying its ID, checklist
            ' execution detail ID, image name and observation text.
            Return (From imglst In images Select New BLCheckListExeImages With {.dbID = imglst.ID, .dbID_PI_ChecklistExecutionDetails = imglst.ID_PI_ChecklistExecutionDetails, .dbImageName = imglst.ImageName, .dbObservationText = imglst.ObservationText}).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function UploadLPRImage(ByVal fileBytes As Byte(), ByVal fileName As String, ByRef filePath As String) As Integer
        Try
            ' filePath is handed back to the caller and stays set even if the write below fails.
            filePath = GetFilePath(fileName, FileType.LPRImages)
            Logger.TraceLog(filePath)
            ' The existing file is removed before the new one is created, so a failure while
            ' writing leaves no file at that name.
            If File.Exists(filePath) Then
                File.Delete(filePath)
            End If
            Using _fileStream = System.IO.File.Open(filePath, System.IO.FileMode.Create)
                Dim _binaryWriter = New BinaryWriter(_fileStream)
                _binaryWriter.Write(fileBytes)
                _binaryWriter.Close()
            End Using
            Return 1
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return 0
        End Try
    End Function

End Class
