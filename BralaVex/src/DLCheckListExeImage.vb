' Data-access routines for checklist execution image rows built on LINQ to SQL. The query methods
' return deferred IQueryable results, most of them built on Getdata, so filters added by callers
' run in the database when enumerated. The insert and update methods each open a fresh BrareVio
' context. The delete methods use the DataContext inherited from BaseData and submit right after
' marking rows. Each write method returns an image ID, or 0 when nothing was deleted.
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Linq.Expressions

Public Class DLCheckListExeImage
    Inherits BaseData


    'functio to get all Check list Execution image data  
    Public Shared Function Getdata() As IQueryable(Of PI_CheckListExecutionImage)

        Dim d = New BrareVio()
        ' Builds a new context on every call and only composes the query, so nothing runs until a
        ' caller enumerates it.
        Dim ImageDatas = From a In d.PI_CheckListExecutionImages Order By a.ID

        Return ImageDatas

    End Function

    Public Shared Function GetImageData(ByVal m_intChecklistExeDetailsId As Long, Optional ByVal m_intImageId As Long = 0) As IQueryable(Of PI_CheckListExecutionImage)

        ' A positive details ID takes precedence over the image ID. For example, (5, 9) returns
        ' the images of detail 5 and ignores 9. (0, 9) returns image 9. (0, 0) returns every
        ' image.
        If m_intChecklistExeDetailsId > 0 Then

            ' Keeps only images with neither an observation nor a row number, which are the plain
            ' checklist images and the opposite of GetObservationImageData.
            Dim ImageDatas = From a In Getdata() Where a.ID_PI_ChecklistExecutionDetails = m_intChecklistExeDetailsId _
                             AndAlso a.ObserId_PI_TblMastObservation Is Nothing AndAlso a.RowNumber Is Nothing

            Return ImageDatas

        ElseIf m_intImageId <> 0 Then

            Dim ImageDatas = From a In Getdata() Where a.ID = m_intImageId
            Return ImageDatas

        Else
            Dim ImageDatas = Getdata()

            Return ImageDatas

        End If

    End Function

    '' Get observation Images data passing ChecklistDetailId
    Public Shared Function GetObservationImageData(ByVal m_intChecklistExeDetailsId As Long) As IQueryable(Of PI_CheckListExecutionImage)

        Try

            ' Requires both the observation and the row number to be set. Unlike Getdata, this
            ' query has no ordering.
            Dim ImageDatas = From a In (New BrareVio()).PI_CheckListExecutionImages Where a.ID_PI_ChecklistExecutionDetails = m_intChecklistExeDetailsId _
                AndAlso a.ObserId_PI_TblMastObservation IsNot Nothing AndAlso a.RowNumber IsNot Nothing Select a


            Return ImageDatas
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Get Checklist Execution Image by Checklist Exe master Id
    ''' </summary>
    ''' <param name="m_intChecklistExeDetailsId"></param>
    ''' <returns>PI_CheckListExecutionImage Object</returns>
    ''' <remarks></remarks>
    Public Shared Function GetImageData1(ByVal m_intChecklistExeDetailsId As Long) As IQueryable(Of PI_CheckListExecutionImage)


        ' Applies no observation or row filter, so plain and observation images of the detail are
        ' both returned.
        Dim ImageDatas = From a In Getdata() Where a.ID_PI_ChecklistExecutionDetails = m_intChecklistExeDetailsId
        Return ImageDatas

    End Function

    'function to insert Checklist execution image into database
    ''' <summary>
    ''' Insert Check List Execution Image
    ''' </summary>
    ''' <param name="pImageDetails"></param>
    ''' <returns>ID of Record Inserted</returns>
    ''' <remarks></remarks>
    Public Shared Function InsertCheckListImage(ByVal pImageDetails As PI_CheckListExecutionImage) As Long
        Dim context = New BrareVio()
        Dim ID As Long

        Try
            context.PI_CheckListExecutionImages.InsertOnSubmit(pImageDetails)
            context.SubmitChanges()
            ' The ID is read back from the entity after SubmitChanges, so a key generated by the
            ' database and written back to the entity is what gets returned.
            ID = pImageDetails.ID

        Catch ex As Exception
            Throw ex
        End Try

        Return ID
    End Function

    'function to update Check list Execution image 
    Public Shared Function UpdateCheckListImage(ByVal pImageDetails As PI_CheckListExecutionImage) As Long

        Dim context = New BrareVio()
        Dim ID As Long
        Dim getImageDetails As PI_CheckListExecutionImage

        ' Passing 0 as the details ID forces GetImageData into its image-ID branch, which loads
        ' the currently stored row.
        getImageDetails = DLCheckListExeImage.GetImageData(0, pImageDetails.ID).FirstOrDefault()

        ' Attaching with the stored row as the original lets the context compare the two and
        ' update only the columns that differ.
        context.PI_CheckListExecutionImages.Attach(pImageDetails, getImageDetails)
        context.SubmitChanges()

        Return pImageDetails.ID

    End Function

    Public Shared Function DeleteChecklistExeImage(ByVal ImageId As Long, Optional ByVal p_ExecutionDetailId As Long = 0) As Long

        Dim ID As Long

        Try
            Dim context = DataContext

            If p_ExecutionDetailId > 0 Then

                Dim ImageDataQuery = From a In context.PI_CheckListExecutionImages _
                             Where a.ID_PI_ChecklistExecutionDetails = p_ExecutionDetailId Select a

                ' Overwrites the ImageId argument with the first matching ID. No ordering is
                ' applied, so which image's ID comes back is not fixed. If the detail has no
                ' images, the result is 0.
                ImageId = (From a In ImageDataQuery Select ImgId = a.ID).FirstOrDefault

                ' Removes every image of the execution detail, not just the one whose ID is
                ' returned.
                context.PI_CheckListExecutionImages.DeleteAllOnSubmit(ImageDataQuery)

                context.SubmitChanges()

                ID = ImageId

            Else

                Dim ImageData = From a In context.PI_CheckListExecutionImages _
                             Where a.ID = ImageId Select a

                Dim imageDet = ImageData.FirstOrDefault

                ''Delete Image
                If imageDet IsNot Nothing Then
                    context.PI_CheckListExecutionImages.DeleteOnSubmit(imageDet)
                    context.SubmitChanges()

                    ' The ID is read from the deleted entity. If no row had that ID, nothing is
                    ' deleted and the method returns 0.
                    ID = imageDet.ID
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return ID

    End Function

    Public Function DeleteChecklistExeImageByFileName(ByVal fileName As String) As Long

        Dim ID As Long

        Try
            Dim context = DataContext
            ' Only the first row with this file name is deleted. Any other rows sharing the name
            ' are left in place.
            Dim imageDet = (From a In context.PI_CheckListExecutionImages _
                            Where a.ImageName = fileName Select a).FirstOrDefault

            ''Delete Image
            If imageDet IsNot Nothing Then
                context.PI_CheckListExecutionImages.DeleteOnSubmit(imageDet)
                context.SubmitChanges()

                ID = imageDet.ID
            End If


        Catch ex As Exception
            Throw ex
        End Try

        Return ID

    End Function

    ''' <summary>
    ''' The images of the checklist execution of one schedule, project and project service.
    ''' </summary>
    Public Function GetCheckListExeImage(ByVal p_AgendamentorId As Integer, ByVal p_ProjectId As Integer, ByVal p_ProjectServiceId As Integer) As IQueryable(Of PI_CheckListExecutionImage)
        ' Follows each image through its execution detail to the parent execution. A row is
        ' returned only if the schedule, project and project service all match.
        Return From a In Getdata()
               Where a.PI_ChecklistExecutionDetail.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_AgendamentorId AndAlso
                     a.PI_ChecklistExecutionDetail.PI_ChecklistExecution.ProjectID_DormeVelProjectBasics = p_ProjectId AndAlso
                     a.PI_ChecklistExecutionDetail.PI_ChecklistExecution.ProjectServiceID_DormeVelProjectServices = p_ProjectServiceId
    End Function

End Class
