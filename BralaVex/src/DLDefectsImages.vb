' Reads, inserts and deletes defect image rows through LINQ to SQL. The read methods build
' deferred queries on the inherited DataContext, so GetDefectsImage adds its filter to
' GetAllDefectsImages and nothing runs until a caller enumerates the result. Inserts use a fresh
' BrareVio whose connection is opened and closed around the submit, while deletes go through the
' shared BaseData.DataContext.
Imports System.Data.Linq
Imports System.Data.Sql

Public Class DLDefectsImages
    Inherits BaseData

    Public Shared Function GetAllDefectsImages() As IQueryable(Of PI_DefectsImage)

        Return (From a In DataContext.PI_DefectsImages Select a)

    End Function

    Public Shared Function GetDefectsImage(pDefectsId As Int64) As IQueryable(Of PI_DefectsImage)

        Return GetAllDefectsImages().Where(Function(a) a.ID_PI_Defects = pDefectsId)

    End Function


    ''' <summary>
    ''' The connection is opened before InsertOnSubmit and closed in Finally, so it is released
    ''' whether SubmitChanges succeeds or throws. The returned value is the entity's ID as read
    ''' after the submit.
    ''' </summary>
    Public Shared Function InsertDefectsImages(pDefectsImgs As PI_DefectsImage) As Long
        Dim DataContext As New BrareVio
        DataContext.Connection.Open()
        Try
            DataContext.PI_DefectsImages.InsertOnSubmit(pDefectsImgs)
            DataContext.SubmitChanges()
            Return (pDefectsImgs.ID)

        Catch ex As Exception
            Throw (ex)
        Finally
            DataContext.Connection.Close()
        End Try


    End Function

    ''' <summary>
    ''' A positive pDefectId takes precedence: DeleteDefectImage(5, 12) removes every image of
    ''' defect 12, ignores 5 and returns 0.
    ''' </summary>
    Public Shared Function DeleteDefectImage(pDefectImgId As Int64, Optional ByVal pDefectId As Int64 = 0) As Long

        Dim DataContext As BrareVio = BaseData.DataContext

        Try
            If pDefectId > 0 Then ' Si el parámetro pDefectId tiene valor entra acá y borra todas las imágenes relacionadas al defecto
                Dim stmt = (From a In DataContext.PI_DefectsImages Where a.ID_PI_Defects = pDefectId Select a)

                DataContext.PI_DefectsImages.DeleteAllOnSubmit(stmt)
                DataContext.SubmitChanges()

                Return 0
            Else ' Si pDefectId No tiene valor (ó su valor es 0), borra la imágen con el ID_PI_DefectImages pasado por parámetro 
                Dim stmt = DataContext.PI_DefectsImages.Where(Function(a) a.ID = pDefectImgId).Select(Function(a) a).FirstOrDefault()

                DataContext.PI_DefectsImages.DeleteOnSubmit(stmt)
                DataContext.SubmitChanges()

                Return stmt.ID
            End If

        Catch ex As Exception
            Throw (ex)
        End Try


    End Function

End Class
