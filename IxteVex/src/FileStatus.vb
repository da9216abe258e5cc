''' <summary>
''' The status of an imported inspection file, stored in PI_INSP_IMPORT.FileStatus (at most ten
''' characters). The stored code is also the translation key of the message shown for the file
''' (BLInspectionImport, ScheduleImportLog: GetDBString(FileStatus, FileStatus)).
''' </summary>
Public NotInheritable Class FileStatus
    Public Const ImportFileAlreadyUploaded As String = "Duplicated"
    Public Const ImportFileFormatInvalid As String = "Invalid"
    Public Const Processing As String = "Processing"
    Public Const ImportSuccess As String = "Success"
    Public Const ImportWarning As String = "Warning"
End Class
