' Saves PI_Certificate rows, stamping the creation date on insert and the modification date on
' update. On update it keeps the stored creator and creation date. The private GetData reads
' through the shared DataContext, ordered by ID, and supplies the stored row that SaveOrUpdate
' copies those fields from and then attaches as the original.
Imports System
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Linq.Expressions
Imports CH.Entities
Public Class DLCertificates

    Inherits BaseData

    Public Function SaveOrUpdate(ByVal pData As PI_Certificate) As Long
        Using db As New BrareVio
            db.Connection.Open()
            ' An ID of 0 selects the insert path; any other ID is expected to match a stored row.
            If pData.ID = 0 Then
                pData.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                db.PI_Certificates.InsertOnSubmit(pData)
            Else
                Dim existingData = GetData.Where(Function(currentData) currentData.ID = pData.ID).FirstOrDefault
                pData.CreatedUserId = existingData.CreatedUserId
                pData.CreatedDate = existingData.CreatedDate

                pData.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                db.PI_Certificates.Attach(pData, existingData)
            End If
            db.SubmitChanges()
        End Using
        Return pData.ID
    End Function

    Private Function GetData() As IQueryable(Of PI_Certificate)
        Return (From a In DataContext.PI_Certificates Select a).OrderBy(Function(a) a.ID)
    End Function

End Class
