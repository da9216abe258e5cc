' Manages image master rows through DataContext. Its queries are deferred and ordered by
' description. Inserts and deletes go through SubmitChanges. The update loads the stored row by
' ImageId before attaching the edited copy. The duplicate check counts matching descriptions,
' leaving out the row being edited.
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Web.HttpContext
Public Class DLImageMaster
    Inherits BaseData


    Public Shared Function GetAllImage() As IQueryable(Of PI_TblImageMaster)
        Dim dcContext As BrareVio = DataContext
        Dim results = (From a In dcContext.PI_TblImageMasters
                       Select a
                       Order By a.Description)
        Return results
    End Function

   
    Public Shared Function InsertImage(ByVal entityImage As PI_TblImageMaster) As Long
        Dim dcContext As BrareVio = DataContext
        dcContext.PI_TblImageMasters.InsertOnSubmit(entityImage)
        dcContext.SubmitChanges()
        ' Reading ImageId after SubmitChanges picks up any key that LINQ to SQL copied back from
        ' the database on insert.
        Return entityImage.ImageId
    End Function
    Public Shared Function UpdateImage(ByVal entityImage As PI_TblImageMaster) As Long
        Dim dcContext As BrareVio = DataContext
        ' The stored row supplies the original values for Attach, so only changed columns are
        ' written. The returned key comes from that stored row, which was found by the same
        ' ImageId.
        Dim results As PI_TblImageMaster = GetImage(entityImage.ImageId).FirstOrDefault()
        dcContext.PI_TblImageMasters.Attach(entityImage, results)
        dcContext.SubmitChanges()
        Return results.ImageId
    End Function
   
    Public Shared Function GetImage(ByVal ImageId As Long) As IQueryable(Of PI_TblImageMaster)
        Dim dcContext As BrareVio = DataContext
        Dim result = (From a In dcContext.PI_TblImageMasters Where a.ImageId = ImageId Select a Order By a.Description)
        Return result


    End Function

    Public Shared Function DeleteImage(ByVal ImageId As Long) As String
        Try
            Dim dcContext As BrareVio = DataContext
            Dim entity As PI_TblImageMaster = (From a In dcContext.PI_TblImageMasters Where a.ImageId = ImageId Select a).FirstOrDefault
            dcContext.PI_TblImageMasters.DeleteOnSubmit(entity)
            dcContext.SubmitChanges()
            ' The function returns String, so the Long key is converted to its decimal text; for
            ' example 42 becomes "42".
            Return entity.ImageId
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Public Shared Function FilterImage(ByVal description As String) As IQueryable(Of PI_TblImageMaster)
        Dim dcContext As BrareVio = DataContext
        Dim results = (From a In dcContext.PI_TblImageMasters
                     Where SqlMethods.Like(a.Description, "%" + description + "%")
                     Select a Order By a.Description)
        Return results

    End Function

    ''' <summary>
    ''' The parameters come in the reverse order from the economic activity check: description
    ''' first, then ImageId. ImageId 0 counts every row with this description. Any other ImageId
    ''' leaves that row out, so a result above zero means another image already uses the name.
    ''' </summary>
    Public Shared Function CheckDuplicationForImage(ByVal description As String, ByVal ImageId As Integer) As Integer

        Dim flg As Integer
        Dim db As BrareVio = DataContext

        If ImageId = 0 Then
            Dim results = (From a In db.PI_TblImageMasters Where a.Description = description
                           Select a).Count

            flg = results
        Else
            Dim results = (From a In db.PI_TblImageMasters Where (a.Description = description) And (a.ImageId <> ImageId)
                            Select a).Count
            flg = results
        End If
        Return flg

    End Function

End Class
