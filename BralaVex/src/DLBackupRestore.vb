''' <summary>
''' Runs the data context's backup-or-restore procedure with the first character of Type and the
''' path, returning True or rethrowing.
''' </summary>
Public Class DLBackupRestore
    Inherits BaseData
    Public Shared Function BackupRestoreData(ByVal Type As String, ByVal Path As String) As Boolean
        Dim db As New BrareVio
        Try
            db.prcBackupAndRestore(CChar(Type), Path)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
