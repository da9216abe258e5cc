' Exposes every PI_BackupContent row as a deferred query over a new context.
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLBackupContent : Inherits BaseData

    Public Function GetAllBackupContent() As IQueryable(Of PI_BackupContent)
        Return From a In DataContext.PI_BackupContents
    End Function

End Class
