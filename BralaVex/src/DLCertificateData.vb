' Reads and writes PI_CertificateData rows through LINQ to SQL. GetData queries the shared
' DataContext, sorted by creation date. SaveOrUpdate works in its own BrareVio context. For an
' update, it calls GetData to fetch the stored row, copies that row's creator and creation date
' onto the incoming object, and attaches the object against it.
Imports System
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Linq.Expressions
Imports CH.Entities
Public Class DLCertificateData

    Inherits BaseData


    Public Function GetData() As IQueryable(Of PI_CertificateData)
        Return (From a In DataContext.PI_CertificateDatas Select a).OrderBy(Function(a) a.CreatedDate)
    End Function

    Public Function SaveOrUpdate(ByVal pData As PI_CertificateData) As Long
        Using db As New BrareVio
            db.Connection.Open()
            If pData.ID = 0 Then
                pData.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                db.PI_CertificateDatas.InsertOnSubmit(pData)
            Else
                Dim existingData = GetData.Where(Function(currentData) currentData.ID = pData.ID).FirstOrDefault
                pData.CreatedUserId = existingData.CreatedUserId
                pData.CreatedDate = existingData.CreatedDate

                pData.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                ' Attaching with the stored row as the original lets SubmitChanges treat pData as
                ' a modified copy of that row.
                db.PI_CertificateDatas.Attach(pData, existingData)
            End If
            db.SubmitChanges()
        End Using
        Return pData.ID
    End Function

End Class
