Option Explicit On
Option Infer On

Imports Ionic.Zip

Imports BralaVex

Imports WELMERIA.Utilities
Imports PI.WordReport

Imports PI.Utilities

Imports System.Configuration
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLBackupHistory
    Inherits BaseBusiness

#Region " Properties "

    ''' <summary>
    ''' Primary key of the history row; 0 marks a row not yet stored, which
    ''' BackupHistorySaveOrUpdate reports as "Added" and uses with the history ID to name the backup
    ''' folder and the working database.
    ''' </summary>
    <DataMember()>
    Public Property dbID As Long
    <DataMember()>
    Public Property dbID_PI_BackupTypes As Nullable(Of Long)
    <DataMember()>
    Public Property dbDateString As String
    <DataMember()>
    Public Property dbProductId As Nullable(Of Integer)
    <DataMember()>
    Public Property dbBackupDocuments As Nullable(Of Boolean)
    ''' <summary>
    ''' Holds one of the BackupHistoryStatus names as a one-letter string; it is stored as a single
    ''' character and read back as a string in GetData.
    ''' </summary>
    <DataMember()>
    Public Property dbBackupStatus As String
    <DataMember()>
    Public Property dbFilePath As String
    <DataMember()>
    Public Property dbCreatedUserId As Nullable(Of Integer)
    <DataMember()>
    Public Property dbCreatedDate As Nullable(Of DateTime)
    <DataMember()>
    Public Property dbCompletedOn As Nullable(Of DateTime)
    <DataMember()>
    Public Property dbEmailId As String
    <DataMember()>
    Public Property dbMAIL_ID_tblMail As Nullable(Of Long)

    ''' <summary>
    ''' Per history ID, how many completion signals that run must receive before it is zipped and
    ''' mailed: the number of asynchronous contents plus one for the background pass over all
    ''' contents.
    ''' </summary>
    Private iAsynCallCount As IDictionary(Of Long, Integer)
    ''' <summary>
    ''' Per history ID, how many of those completion signals have arrived so far; it is guarded by
    ''' locking on this dictionary in IncrementAsynCallBackCount.
    ''' </summary>
    Private iAsynCallBackCount As IDictionary(Of Long, Integer)

#End Region


#Region " Enumerations "

    ''' <summary>
    ''' Statuses are stored by member name. GetAllNewBackup picks rows in N, ExecuteBackup moves
    ''' them to I, and FileOperations sets C. DeleteBackupHistory refuses to delete a row in I.
    ''' </summary>
    Enum BackupHistoryStatus
        [N] = 1
        [I] = 2
        [C] = 3
    End Enum

#End Region

#Region "Delegate "

    ''' <summary>
    ''' Matches ProcessBackupContentAsynch so ExecuteBackup can start that method on another thread
    ''' with BeginInvoke.
    ''' </summary>
    Delegate Sub dlcBackupContentAsynch(ByVal lstBackupContent As List(Of BLBackupContent), ByVal loHistory As BLBackupHistory, ByVal backupPath As String, ByVal databaseName As String)

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Returns Nothing when no row has the given ID, because FirstOrDefault runs over the projected
    ''' query.
    ''' </summary>
    Public Function GetBackupHistoryById(ByVal id As Long) As BLBackupHistory
        Dim loDLBackupHistory As New DLBackupHistory
        Return GetData(From x In loDLBackupHistory.GetAllBackupHistory() Where x.ID = id).FirstOrDefault
    End Function

    ''' <summary>
    ''' Copies every business field except dbCreatedDate onto the data-layer entity and hands it to
    ''' the data layer; messageKey tells the caller whether the row was new (ID 0) or existing.
    ''' </summary>
    Public Function BackupHistorySaveOrUpdate(ByVal loBackup As BLBackupHistory, ByRef messageKey As String) As Long
        Try
            Dim loDLBackupHistory As New DLBackupHistory
            Dim loPIBackup As New PI_BackupHistory

            loPIBackup.ID = loBackup.dbID
            loPIBackup.ID_PI_BackupTypes = loBackup.dbID_PI_BackupTypes
            loPIBackup.DateString = loBackup.dbDateString
            loPIBackup.ProductId = loBackup.dbProductId
            loPIBackup.BackupDocuments = loBackup.dbBackupDocuments
            ' The status string converts to a single character, which fits because every status
            ' value is a one-letter enum name.
            loPIBackup.BackupStatus = CType(loBackup.dbBackupStatus, Nullable(Of Char))
            loPIBackup.FilePath = loBackup.dbFilePath
            loPIBackup.CompletedOn = loBackup.dbCompletedOn
            loPIBackup.CreatedUserId = loBackup.dbCreatedUserId
            loPIBackup.EmailId = loBackup.dbEmailId
            loPIBackup.MAIL_ID_tblMail = loBackup.dbMAIL_ID_tblMail

            If loBackup.dbID = 0 Then
                messageKey = "Added"
            Else
                messageKey = "Updated"
            End If

            BackupHistorySaveOrUpdate = loDLBackupHistory.SaveOrUpdate(loPIBackup)

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Function DeleteBackupHistory(ByVal loginUserId As Integer, ByVal backupHistoryId As Long) As Boolean
        Try
            Dim loDLBackupHistory As New DLBackupHistory

            Dim loBackupHistory As New BLBackupHistory
            ' Looks only for this ID in status I, so a running backup blocks deletion and any
            ' other status lets it go ahead.
            loBackupHistory = GetData(From n In loDLBackupHistory.GetAllBackupHistory() Where n.ID = backupHistoryId AndAlso CType(n.BackupStatus, String) = BackupHistoryStatus.I.ToString).FirstOrDefault

            If loBackupHistory IsNot Nothing Then
                Throw ExceptionContainer.PIException(GetDBString("msg_BackupHistoryDelete_InProcess", "Couldn't delete. Backup is in progress"), "DeleteBackupHistory")
            End If

            Dim backupPath As String = String.Empty
            Dim loCommonDataService As New DLBackupHistory

            ' Same folder ExecuteBackup writes to: the Backup root followed by the history ID, for
            ' example ID 42 gives the root plus "42".
            backupPath = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Backup) & backupHistoryId.ToString
            If System.IO.Directory.Exists(backupPath) Then
                System.IO.Directory.Delete(backupPath, True)
            End If

            ' Checks the folder again after the recursive delete; if it is still there, the method
            ' returns False and leaves the database row in place.
            If System.IO.Directory.Exists(backupPath) Then
                Return False
            End If
            Return loCommonDataService.DeleteBackupHistory(backupHistoryId)
        Catch exp As Exception
            Throw exp
        End Try
    End Function

    ''' <summary>
    ''' Processes every history row in status N. Each row is marked I, gets its own working database
    ''' name and folder, then runs its backup contents. It runs them synchronously and zips at once,
    ''' or hands them to a background thread when any content is asynchronous.
    ''' </summary>
    Public Sub ExecuteBackup()
        Try

            Dim loBackupContentBusiness As New BLBackupContent
            Dim lstBackupContent As List(Of BLBackupContent)
            Dim backupPath As String = String.Empty
            Dim databaseName As String
            Dim messageKey As String = String.Empty

            Dim lstBackupHistories As List(Of BLBackupHistory) = GetAllNewBackup()

            ' Both counters are rebuilt per call, one zero entry per pending history, before any
            ' asynchronous work starts. The callbacks index them by history ID, so the entries
            ' must exist first.
            Me.iAsynCallCount = lstBackupHistories.ToDictionary(Function(p) p.dbID, Function(p) 0)
            Me.iAsynCallBackCount = lstBackupHistories.ToDictionary(Function(p) p.dbID, Function(p) 0)

            For Each loHistory As BLBackupHistory In lstBackupHistories

                loHistory.dbBackupStatus = BackupHistoryStatus.I.ToString()
                loHistory.BackupHistorySaveOrUpdate(loHistory, messageKey)

                databaseName = ConfigurationManager.AppSettings("BackupDatabaseName")
                ' A missing or empty setting falls back to "BackupDB". The ID is then appended, so
                ' history 42 gives "BackupDB_42", and each run gets its own database, which
                ' DropDatabase removes afterwards.
                If databaseName Is Nothing OrElse String.IsNullOrEmpty(databaseName) Then
                    databaseName = "BackupDB"
                End If
                databaseName = databaseName & "_" & loHistory.dbID.ToString
                ' The trailing backslash lets file names be appended directly, as in filePath &
                ' "ErrorLog.txt" and filePath & zipName.
                backupPath = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Backup) & loHistory.dbID.ToString() & "\"
                backupPath = PI.WordReport.Utilities.GetFileType(backupPath)

                lstBackupContent = loBackupContentBusiness.GetAllBackupContentByBackupTypeId(loHistory.dbID_PI_BackupTypes.Value)

                ' Example: three contents with two flagged asynchronous give 2 here, raised to 3
                ' below. Two SQL callbacks plus the end of the background pass make three signals,
                ' and only the third triggers FileOperations.
                Me.iAsynCallCount(loHistory.dbID) = lstBackupContent.Where(Function(a) CBool(a.dbIsAsynchronous)).Count()

                If Me.iAsynCallCount(loHistory.dbID) > 0 Then
                    ' The background run over all contents is counted as one more call to wait for
                    Me.iAsynCallCount(loHistory.dbID) = Me.iAsynCallCount(loHistory.dbID) + 1

                    Dim delProcSP As BLBackupHistory.dlcBackupContentAsynch = New dlcBackupContentAsynch(AddressOf ProcessBackupContentAsynch)
                    ' Runs the whole content tree on a thread-pool thread and returns at once, so
                    ' the loop moves on to the next history while this one completes through
                    ' callbacks.
                    Dim asynch As IAsyncResult = delProcSP.BeginInvoke(lstBackupContent, loHistory, backupPath, databaseName, Nothing, Nothing)

                Else
                    ' Contents without a parent are the roots. Each root is processed in list
                    ' order with its descendants, depth first.
                    Dim lstContent = (From c In lstBackupContent Where c.dbParent_ID_PI_BackupTypes Is Nothing).ToList()

                    For Each loParentContent As BLBackupContent In lstContent
                        ProcessBackupContent(loParentContent, lstBackupContent, loHistory, backupPath, databaseName)
                    Next

                    ' With no asynchronous contents, every stored procedure has finished by this
                    ' point, so the folder can be zipped straight away.
                    FileOperations(loHistory.dbID, loHistory.dbProductId.Value, loHistory.dbEmailId, backupPath, databaseName)

                End If

            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Builds the projection into business objects on the query itself, so the filter and
    ''' projection stay a single IQueryable until the caller materialises it.
    ''' </summary>
    Private Function GetData(ByVal query As IQueryable(Of PI_BackupHistory)) As IQueryable(Of BLBackupHistory)
        Return From a In query
                       Select New BLBackupHistory() With
                       {
                        .dbID = a.ID,
                        .dbID_PI_BackupTypes = a.ID_PI_BackupTypes,
                        .dbDateString = a.DateString,
                        .dbProductId = a.ProductId,
                        .dbBackupDocuments = a.BackupDocuments,
                        .dbBackupStatus = CType(a.BackupStatus, String),
                        .dbFilePath = a.FilePath,
                        .dbCreatedUserId = a.CreatedUserId,
                        .dbCompletedOn = a.CompletedOn,
                        .dbEmailId = a.EmailId,
                        .dbMAIL_ID_tblMail = a.MAIL_ID_tblMail
                       }

    End Function

#End Region

#Region "  Common Functions & Properties "
    Private Function GetAllNewBackup() As List(Of BLBackupHistory)
        Dim loDLBackupHistory As New DLBackupHistory

        Return GetData(From x In loDLBackupHistory.GetAllBackupHistory() Where CType(x.BackupStatus, String) = BackupHistoryStatus.N.ToString()).ToList()
    End Function

    ''' <summary>
    ''' Zips the backup folder with a random 8-character password and AES-256 and mails the
    ''' password. It then marks the history C with the zip path, completion time and mail ID, drops
    ''' the working database and removes everything but .zip files. Any failure is only traced, so a
    ''' failure before the save leaves the row in status I.
    ''' </summary>
    Private Sub FileOperations(ByVal historyId As Long, ByVal productId As Integer, ByVal toEmailId As String, ByVal filePath As String, ByVal databaseName As String)
        Try
            Dim loDLBackupHistory As New BLBackupHistory
            Dim backupzipPath As String = String.Empty
            Dim zipName As String = String.Empty
            Dim messageKey As String = String.Empty

            'create Encrypted Zip file 
            Dim zipfilepassword As String = GenericUtilities.GeneratePassword(8)

            ' A GUID name keeps each zip unique and avoids clashing with files the stored
            ' procedures wrote into the same folder.
            zipName = Guid.NewGuid().ToString() & ".zip"

            Using zip1 As ZipFile = New ZipFile
                backupzipPath = filePath & zipName

                zip1.Password = zipfilepassword
                zip1.Encryption = EncryptionAlgorithm.WinZipAes256
                ' The zip is saved inside the folder it archives; the folder is read by
                ' AddDirectory before Save writes the new file.
                zip1.AddDirectory(filePath)
                zip1.Save(backupzipPath)
            End Using

            Dim loEmailBusiness As New EmailBusiness
            Dim mailId As Long = loEmailBusiness.SendDataBackupZipFilePassword(productId, toEmailId, zipName, zipfilepassword)

            ' Re-reads the row by ID rather than using the caller's object, because on the
            ' asynchronous path only the ID, product and email reach this method.
            loDLBackupHistory = loDLBackupHistory.GetBackupHistoryById(historyId)
            If loDLBackupHistory IsNot Nothing Then
                loDLBackupHistory.dbBackupStatus = BackupHistoryStatus.C.ToString()
                loDLBackupHistory.dbCompletedOn = GetCurrentDateTime()
                loDLBackupHistory.dbFilePath = backupzipPath

                loDLBackupHistory.dbMAIL_ID_tblMail = mailId
                loDLBackupHistory.BackupHistorySaveOrUpdate(loDLBackupHistory, messageKey)
            End If

            DropDatabase(databaseName)

            ' Passing the folder as both root and path clears its files and subfolders but keeps
            ' the folder itself, which still holds the zip.
            DeleteDirectory(filePath, filePath)

        Catch ex As Exception
            Logger.TraceLog(ex.Message, "PrepareZIPFile")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth first. Files not ending in ".zip" are deleted in every folder, and
    ''' every folder except Rootpath is then removed. Directory.Delete is not recursive, so a
    ''' subfolder still holding a .zip throws to the caller.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal Rootpath As String, ByVal path As String)
        If IO.Directory.Exists(path) Then
            Dim files() As String = IO.Directory.GetFiles(path)

            For Each Filename As String In files
                If Not (Filename.EndsWith(".zip")) Then
                    IO.File.Delete(Filename)
                End If
            Next

            ' (2) Recurse into subdirectories
            Dim dirs() As String = IO.Directory.GetDirectories(path)
            For Each Dirname As String In dirs
                DeleteDirectory(Rootpath, Dirname)
            Next

            If Not Rootpath = path Then
                IO.Directory.Delete(path)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the background thread. Content failures are traced rather than rethrown so this pass
    ''' always reaches the counter below and can still count as one of the expected signals.
    ''' </summary>
    Private Sub ProcessBackupContentAsynch(ByVal lstBackupContent As List(Of BLBackupContent), ByVal loHistory As BLBackupHistory, ByVal backupPath As String, ByVal databaseName As String)
        Try
            Dim lstContent = (From c In lstBackupContent Where c.dbParent_ID_PI_BackupTypes Is Nothing).ToList()

            For Each loParentContent As BLBackupContent In lstContent
                ProcessBackupContent(loParentContent, lstBackupContent, loHistory, backupPath, databaseName)
            Next
        Catch ex As Exception
            Logger.TraceLog(ex.Message, "ProcessBackupContentAsynch")
        End Try

        ' This pass is one of the signals counted in iAsynCallCount; whichever signal arrives
        ' last, this one or a SQL callback, starts FileOperations.
        If IncrementAsynCallBackCount(loHistory.dbID) Then
            FileOperations(loHistory.dbID, loHistory.dbProductId.Value, loHistory.dbEmailId, backupPath, databaseName)
        End If

    End Sub

    ''' <summary>
    ''' Adds one signal for the history and returns True only when the total reaches the expected
    ''' count. Counts only grow, so True is returned once per history and FileOperations runs once.
    ''' </summary>
    Private Function IncrementAsynCallBackCount(ByVal keyId As Long) As Boolean
        SyncLock Me.iAsynCallBackCount
            Me.iAsynCallBackCount(keyId) = Me.iAsynCallBackCount(keyId) + 1
            Return Me.iAsynCallBackCount(keyId) = Me.iAsynCallCount(keyId)
        End SyncLock
    End Function

    ''' <summary>
    ''' Runs the content itself first, then every content whose parent ID equals this content's ID,
    ''' recursively. A parent's procedure is always started before its children's.
    ''' </summary>
    Private Sub ProcessBackupContent(ByVal parentContent As BLBackupContent, ByVal lstContent As List(Of BLBackupContent), ByVal loHistory As BLBackupHistory, ByVal backupPath As String, ByVal databaseName As String)
        Try
            ExecuteContent(parentContent, loHistory, backupPath, databaseName)

            Dim lstChildBackupContent As List(Of BLBackupContent) = (From child In lstContent Where child.dbParent_ID_PI_BackupTypes IsNot Nothing AndAlso child.dbParent_ID_PI_BackupTypes = parentContent.dbID).ToList()

            For Each loChildContent As BLBackupContent In lstChildBackupContent
                ProcessBackupContent(loChildContent, lstContent, loHistory, backupPath, databaseName)
            Next

        Catch ex As Exception
            Logger.TraceLog(ex.Message, "ProcessBackupContent")

        End Try

    End Sub

    ''' <summary>
    ''' Calls the content's stored procedure with the history's parameters. Synchronous contents are
    ''' run and their output checked here. Asynchronous ones are started with BeginExecuteNonQuery
    ''' and finished in HandleCallback. Returns False only when an exception is caught; a connection
    ''' that fails to open still returns True.
    ''' </summary>
    Private Function ExecuteContent(ByVal loContent As BLBackupContent, ByVal loHistory As BLBackupHistory, ByVal filePath As String, ByVal databaseName As String) As Boolean
        Try

            Dim objAdoConnection As New DLADOConnection
            Dim sql As String = ""
            Dim loSQLCommand As SqlClient.SqlCommand


            Dim errMessage As String
            Dim timeOut As String = Convert.ToString(ConfigurationManager.AppSettings("SQLCOMMANDTIMEOUT"))

            ' A missing setting becomes 0, which SqlCommand treats as no time limit.
            If String.IsNullOrEmpty(timeOut) Then
                timeOut = "0"
            End If

            Dim mainDocPath As String = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.Documents)

            sql = loContent.dbStoredProcedure

            If objAdoConnection.OpenConnection = True Then

                loSQLCommand = New SqlClient.SqlCommand(sql, objAdoConnection.m_dbConnection)
                loSQLCommand.CommandTimeout = CInt(timeOut)
                loSQLCommand.CommandType = CommandType.StoredProcedure

                loSQLCommand.Parameters.Add("@dateString", SqlDbType.NVarChar, 2000).Value = loHistory.dbDateString
                loSQLCommand.Parameters.Add("@productId", SqlDbType.Int, 10).Value = loHistory.dbProductId
                loSQLCommand.Parameters.Add("@primaryKey", SqlDbType.NVarChar, 2000).Value = loContent.dbPrimaryKey
                loSQLCommand.Parameters.Add("@databaseName", SqlDbType.NVarChar, 2000).Value = databaseName
                loSQLCommand.Parameters.Add("@outputName", SqlDbType.NVarChar, 2000).Value = loContent.dbOutputName
                loSQLCommand.Parameters.Add("@backupPath", SqlDbType.NVarChar, 2000).Value = filePath
                loSQLCommand.Parameters.Add("@documentSourcePath", SqlDbType.NVarChar, 2000).Value = mainDocPath
                ' The nullable Boolean is sent as a bit, True as 1 and False as 0.
                loSQLCommand.Parameters.Add("@backupDocument", SqlDbType.Bit).Value = Convert.ToByte(loHistory.dbBackupDocuments)

                ' The procedure reports through @success, where 0 means failure, and @strMessage,
                ' which holds the error text or an informational message.
                Dim param2 As New SqlClient.SqlParameter()
                param2.ParameterName = "@success"
                param2.Direction = ParameterDirection.Output
                param2.DbType = DbType.Int16
                loSQLCommand.Parameters.Add(param2)

                Dim param As New SqlClient.SqlParameter()
                param.ParameterName = "@strMessage"
                param.Direction = ParameterDirection.Output
                param.DbType = DbType.String
                param.Size = 3000
                loSQLCommand.Parameters.Add(param)

                If (loContent.dbIsAsynchronous) Then
                    Dim asyncCallback As New AsyncCallback(AddressOf HandleCallback)
                    ' Carries the command itself to the callback so it can call EndExecuteNonQuery
                    ' and read the output parameters. The history ID, product and email let it run
                    ' FileOperations if it is the last signal.
                    Dim oCallbackResult As New CallbackResult
                    oCallbackResult.KeyId = CType(loHistory.dbID, Integer)
                    oCallbackResult.ProductId = loHistory.dbProductId.Value
                    oCallbackResult.EmailId = loHistory.dbEmailId
                    oCallbackResult.SQLCommand = loSQLCommand

                    loSQLCommand.BeginExecuteNonQuery(asyncCallback, oCallbackResult)

                Else

                    objAdoConnection.ExecuteStoredProcedure(loSQLCommand)

                    Dim successResult As Int16 = Convert.ToInt16(param2.Value)
                    errMessage = Convert.ToString(param.Value)
                    ' A failure is always logged; it goes to ErrorLog.txt in the backup folder
                    ' only when a message came back. A success with a message goes to
                    ' InformationLog.txt.
                    If successResult = CType(0, Int16) Then
                        Logger.ErrorLog(errMessage, "ExecuteContent")
                        If Not String.IsNullOrEmpty(errMessage) Then
                            My.Computer.FileSystem.WriteAllText(filePath & "ErrorLog.txt", GetCurrentDateTime.ToString & "  Backup Documents - ExecuteContent()" & vbCrLf, True)
                            My.Computer.FileSystem.WriteAllText(filePath & "ErrorLog.txt", "Stored Procedure Name: " & loContent.dbStoredProcedure & vbCrLf, True)
                            My.Computer.FileSystem.WriteAllText(filePath & "ErrorLog.txt", errMessage & vbCrLf, True)
                        End If
                    Else
                        If Not String.IsNullOrEmpty(errMessage) Then
                            My.Computer.FileSystem.WriteAllText(filePath & "InformationLog.txt", GetCurrentDateTime.ToString & "  " & errMessage & vbCrLf, True)
                        End If
                    End If

                End If

            End If

            Return True
        Catch ex As Exception
            Logger.TraceLog(ex.Message, "ExecuteContent")
            ' The error log is written into the backup folder, so it ends up in the zip
            ' FileOperations builds.
            My.Computer.FileSystem.WriteAllText(filePath & "ErrorLog.txt", GetCurrentDateTime.ToString & "  Backup Documents - ExecuteContent()" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(filePath & "ErrorLog.txt", "Stored Procedure Name: " & loContent.dbStoredProcedure & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(filePath & "ErrorLog.txt", ex.Message & vbCrLf, True)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Completes one asynchronous stored procedure, records its outcome in the backup folder's
    ''' logs, and counts it toward its history's expected signals.
    ''' </summary>
    Private Sub HandleCallback(ByVal result As IAsyncResult)
        Try
            Dim errMessage As String
            Dim backupPath As String = String.Empty
            Dim databaseName As String = String.Empty

            Dim oResult As CallbackResult = New CallbackResult()
            oResult = CType(result.AsyncState, CallbackResult)

            Dim loSQLCommand As SqlClient.SqlCommand
            If oResult IsNot Nothing Then

                loSQLCommand = oResult.SQLCommand
                Dim endError As String = Nothing
                Try
                    ' A failure here is kept instead of thrown, so the signal is still counted and
                    ' the error is logged as a failed result.
                    loSQLCommand.EndExecuteNonQuery(result)
                Catch exEnd As Exception
                    endError = exEnd.Message
                End Try

                ' Counted before the logs are written, but FileOperations is only called after
                ' them, so the last procedure's log is inside the zip.
                Dim bLastCallBack As Boolean = IncrementAsynCallBackCount(oResult.KeyId)

                If loSQLCommand.Parameters.Count > 0 Then

                    Dim successResult As Int16 = If(endError Is Nothing, Convert.ToInt16(loSQLCommand.Parameters("@success").Value), CType(0, Int16))
                    errMessage = If(endError Is Nothing, Convert.ToString(loSQLCommand.Parameters("@strMessage").Value), endError)
                    ' The folder and database name are read back from the command's own input
                    ' parameters, because the callback state does not carry them.
                    backupPath = Convert.ToString(loSQLCommand.Parameters("@backupPath").Value)
                    databaseName = Convert.ToString(loSQLCommand.Parameters("@databaseName").Value)

                    If successResult = CType(0, Int16) Then
                        Logger.ErrorLog(errMessage, "ExecuteContent")
                        If Not String.IsNullOrEmpty(errMessage) Then
                            My.Computer.FileSystem.WriteAllText(backupPath & "ErrorLog.txt", GetCurrentDateTime.ToString & "  Backup Documents - ExecuteContent()" & vbCrLf, True)
                            My.Computer.FileSystem.WriteAllText(backupPath & "ErrorLog.txt", "Stored Procedure Name: " & loSQLCommand.CommandText & vbCrLf, True)
                            My.Computer.FileSystem.WriteAllText(backupPath & "ErrorLog.txt", errMessage & vbCrLf, True)
                        End If
                    Else
                        If Not String.IsNullOrEmpty(errMessage) Then
                            My.Computer.FileSystem.WriteAllText(backupPath & "InformationLog.txt", GetCurrentDateTime.ToString & "  " & errMessage & vbCrLf, True)
                        End If
                    End If

                    If bLastCallBack Then
                        FileOperations(oResult.KeyId, oResult.ProductId, oResult.EmailId, backupPath, databaseName)
                    End If

                End If

            End If

        Catch ex As Exception
            Logger.TraceLog(ex.Message, "HandleCallback")
        End Try

    End Sub

    Private Sub DropDatabase(ByVal databaseName As String)
        Try
            Dim objAdoConnection As New DLADOConnection
            ' Doubling "]" inside the bracketed name follows SQL Server's identifier quoting, so
            ' "BackupDB_42" is sent as [BackupDB_42].
            Dim sql As String = "Drop Database [" & databaseName.Replace("]", "]]") & "]"
            Dim loSQLCommand As SqlClient.SqlCommand

            If objAdoConnection.OpenConnection = True Then
                loSQLCommand = New SqlClient.SqlCommand(sql, objAdoConnection.m_dbConnection)
                loSQLCommand.ExecuteNonQuery()
            End If

        Catch ex As Exception
            Logger.TraceLog(ex.Message, "DropDatabase")
        End Try
    End Sub

#End Region

End Class
