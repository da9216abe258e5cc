' Reads, inserts, updates and deletes PI_AdHocExecutionImages rows through LINQ to SQL. Getdata is
' the base query that the two lookups filter, so each lookup becomes one ordered SQL query that
' runs only when enumerated. Insert and update each use a fresh BrareVio context, while the delete
' uses BaseData.DataContext. The update reads the stored row first, so the creation fields and
' parent execution come from the database rather than the caller.
Imports System.Data.Linq

Public Class DLAdHocExeImage
    Inherits BaseData
    Sub New()

    End Sub

    ''' <summary>
    ''' The new context is kept alive by the returned query, which needs it when the caller
    ''' enumerates.
    ''' </summary>
    Public Shared Function Getdata() As IQueryable(Of PI_AdHocExecutionImage)
        Dim m_dataContext As New BrareVio()
        Return From c In m_dataContext.PI_AdHocExecutionImages Order By c.ID
    End Function
    Public Shared Function GetImageData(ByVal m_intImageId As Long) As IQueryable(Of PI_AdHocExecutionImage)
        Return From a In Getdata() Where a.ID = m_intImageId
    End Function

    Public Shared Function GetImageDataByAdHocExecutionId(ByVal m_intAdHocExecutionId As Long) As IQueryable(Of PI_AdHocExecutionImage)
        Return From a In Getdata() Where a.ID_PI_AdHocExecution = m_intAdHocExecutionId
    End Function

    ''' <summary>
    ''' Returns the ID held by the entity after SubmitChanges, or 0 when anything fails, so 0 marks
    ''' failure to the caller.
    ''' </summary>
    Public Shared Function InsertAdHocExecutionImage(ByVal pImageDetails As PI_AdHocExecutionImage) As Long
        Dim m_dataContext As New BrareVio()
        Try
            m_dataContext.PI_AdHocExecutionImages.InsertOnSubmit(pImageDetails)
            m_dataContext.SubmitChanges()
            Return pImageDetails.ID
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Shared Function UpdateAdHocExecutionImage(ByVal pImageDetails As PI_AdHocExecutionImage, ByRef ID_PI_AdHoc As Long) As Long
        Dim m_dataContext As New BrareVio()
        Try
            ' Loaded through Getdata, so this original row comes from a different context than the
            ' one it is attached to below.
            Dim objPiAdHocExecutionImage = GetImageData(pImageDetails.ID).FirstOrDefault()
            pImageDetails.CreatedDate = objPiAdHocExecutionImage.CreatedDate
            pImageDetails.CreatedUserId = objPiAdHocExecutionImage.CreatedUserId
            ID_PI_AdHoc = objPiAdHocExecutionImage.ID_PI_AdHocExecution
            ' The name is rebuilt from the stored parent, e.g. image 42 under execution 7 becomes
            ' 42_7.png.
            pImageDetails.ImageName = String.Format("{0}_{1}.png", pImageDetails.ID, objPiAdHocExecutionImage.ID_PI_AdHocExecution)
            pImageDetails.ID_PI_AdHocExecution = ID_PI_AdHoc
            ' Attaching with the original row lets LINQ to SQL compare values and write only the
            ' columns that differ.
            m_dataContext.PI_AdHocExecutionImages.Attach(pImageDetails, objPiAdHocExecutionImage)
            m_dataContext.SubmitChanges()
            Return pImageDetails.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes Ad hoc execution images from table. if p_AdHocExecutionId is 0 then delete with image id else delete with PI_AdHocExecutionId.
    ''' </summary>
    ''' <param name="ImageId"></param>
    ''' <param name="p_AdHocExecutionId"></param>
    ''' <returns></returns>
    Public Shared Function DeleteAdHocExecutionImage(ByVal ImageId As Long, Optional ByVal p_AdHocExecutionId As Long = 0) As Long
        Try
            Dim m_DataContext = BaseData.DataContext
            ' With an execution ID, all of its images are deleted in one submit, and the returned
            ' ID is read from that set before deletion, or 0 when the set is empty.
            If p_AdHocExecutionId > 0 Then
                Dim oImage = From a In m_DataContext.PI_AdHocExecutionImages Where a.ID_PI_AdHocExecution = p_AdHocExecutionId Select a
                ImageId = oImage.Select(Function(a) a.ID).FirstOrDefault()
                m_DataContext.PI_AdHocExecutionImages.DeleteAllOnSubmit(oImage)
                m_DataContext.SubmitChanges()
                Return ImageId
            Else
                ' With both arguments 0 nothing is deleted and the function ends without a Return,
                ' yielding 0.
                If ImageId <> 0 Then
                    Dim oImage = (From a In m_DataContext.PI_AdHocExecutionImages Where a.ID = ImageId Select a).FirstOrDefault()
                    m_DataContext.PI_AdHocExecutionImages.DeleteOnSubmit(oImage)
                    m_DataContext.SubmitChanges()
                    Return oImage.ID
                End If

            End If

        Catch ex As Exception
            Throw ex

        End Try

    End Function

End Class
