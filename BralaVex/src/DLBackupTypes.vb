' Exposes every PI_BackupType row as a deferred query over a new context.
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLBackupTypes : Inherits BaseData

    Public Function GetAllBackupTypes() As IQueryable(Of PI_BackupType)
        Return From a In DataContext.PI_BackupTypes
    End Function

End Class
