' Reads, saves and deletes PI_BackupHistory rows. SaveOrUpdate finds the stored row through
' GetAllBackupHistory and then either attaches the incoming entity against it or inserts it. Each
' write uses its own context and submits at once.
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLBackupHistory : Inherits BaseData

    Public Function GetAllBackupHistory() As IQueryable(Of PI_BackupHistory)
        Return From a In DataContext.PI_BackupHistories
    End Function

    Public Function SaveOrUpdate(ByVal pData As PI_BackupHistory) As Int64
        Try
            Using db As New BrareVio
                db.Connection.Open()
                ' The lookup runs on a separate context from DataContext, not on db, so
                ' currentData is detached from db and can serve as the original in Attach.
                Dim currentData = GetAllBackupHistory.FirstOrDefault(Function(x) x.ID = pData.ID)
                If Not currentData Is Nothing Then
                    ' Creation fields and EmailId always come from the stored row. MAIL_ID_tblMail
                    ' is replaced only by a positive incoming value; for example, 0 keeps the
                    ' stored id.
                    pData.ID = currentData.ID
                    pData.CreatedUserId = currentData.CreatedUserId
                    pData.CreatedDate = currentData.CreatedDate
                    pData.EmailId = currentData.EmailId
                    If pData.MAIL_ID_tblMail > 0 Then
                        pData.MAIL_ID_tblMail = pData.MAIL_ID_tblMail
                    Else
                        pData.MAIL_ID_tblMail = currentData.MAIL_ID_tblMail
                    End If
                    db.PI_BackupHistories.Attach(pData, currentData)
                Else
                    ' The method returns whatever pData.ID holds after SubmitChanges.
                    pData.ID = 0
                    pData.CreatedDate = GetCurrentDateTime()
                    db.PI_BackupHistories.InsertOnSubmit(pData)
                End If
                db.SubmitChanges()
            End Using

            Return pData.ID

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function DeleteBackupHistory(ByVal id As Int64) As Boolean

        Try
            Using db As New BrareVio
                ' With no matching row, currentData is Nothing and DeleteOnSubmit throws, which is
                ' rethrown, so True is returned only after a delete has been submitted.
                Dim currentData = (From a In db.PI_BackupHistories Where a.ID = id).FirstOrDefault
                db.PI_BackupHistories.DeleteOnSubmit(currentData)
                db.SubmitChanges()
                DeleteBackupHistory = True
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
