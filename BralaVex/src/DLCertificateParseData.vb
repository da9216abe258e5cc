' Reads, saves and deletes PI_CertificateParseData rows. GetData orders rows by their
' ID_PI_CertificateData link. SaveOrUpdate inserts when ID is 0; otherwise it attaches the
' incoming object against the stored row fetched through GetData, and it stamps no dates.
' DeleteCertificateParseData removes one row by its ID.
Imports System
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Linq.Expressions
Imports CH.Entities
Public Class DLCertificateParseData

    Inherits BaseData


    Public Function GetData() As IQueryable(Of PI_CertificateParseData)
        Return (From a In DataContext.PI_CertificateParseDatas Select a).OrderBy(Function(a) a.ID_PI_CertificateData)
    End Function

    Public Function SaveOrUpdate(ByVal pData As PI_CertificateParseData) As Long
        Using db As New BrareVio
            db.Connection.Open()
            If pData.ID = 0 Then
                db.PI_CertificateParseDatas.InsertOnSubmit(pData)
            Else
                ' The stored row serves as the original for Attach, so SubmitChanges writes pData
                ' as an update of it.
                Dim existingData = GetData.Where(Function(currentData) currentData.ID = pData.ID).FirstOrDefault
                db.PI_CertificateParseDatas.Attach(pData, existingData)
            End If
            db.SubmitChanges()
        End Using
        Return pData.ID

    End Function

    ''' <summary>
    ''' Returns the deleted row's ID, or 0 when no row has this Id; exceptions from the lookup or
    ''' the submit are rethrown.
    ''' </summary>
    Public Function DeleteCertificateParseData(ByVal Id As Long) As Long
        Try
            Dim l_PICertificateParse As PI_CertificateParseData
            Using db As BrareVio = DataContext
                l_PICertificateParse = (From a In db.PI_CertificateParseDatas Where a.ID = Id Select a).FirstOrDefault
                If l_PICertificateParse IsNot Nothing Then
                    db.PI_CertificateParseDatas.DeleteOnSubmit(l_PICertificateParse)
                    db.SubmitChanges()
                End If
            End Using
            If l_PICertificateParse IsNot Nothing Then
                Return l_PICertificateParse.ID
            End If
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
