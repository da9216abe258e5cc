' Data access for photo records through a LINQ to SQL context: inserts with sequential IDs,
' updates of detached rows, deletes by path or by exclusion, and queries by schedule, element,
' zone and service keys. The insert methods use the shared DataContext from BaseData and call
' GetMaxId first. GetMaxId reads the current highest ID through a fresh context, and the next
' value goes to DLServiceConfig.GetRowNumber for each new row. Most delete and query methods build
' their own BrareVio context, and the queries they return run against it only when enumerated.
Imports System.Data.Linq
Public Class DLPhotoManagement
    Inherits BaseData
    ''' <summary>
    ''' Has no declared return type, so it returns Object, boxing True on success; any failure
    ''' during the build or submit is rethrown to the caller.
    ''' </summary>
    Public Shared Function InsertPhotoManagement(ByVal PhotoManagement As List(Of DormeVelPhotoManagement))
        Dim db As BrareVio = DataContext
        Try
            ' A table whose highest ID is 14 gives lMaxId 15, which is then passed to GetRowNumber
            ' for every copied row.
            Dim lMaxId = GetMaxId()
            lMaxId = lMaxId + 1
            ' New entity objects are built here, so the caller's own list items are never tracked
            ' or inserted by the context.
            PhotoManagement = (From a In PhotoManagement Select New DormeVelPhotoManagement With {.PhotoAttachmentPath = a.PhotoAttachmentPath, .ServiceExecutionId = a.ServiceExecutionId, .PhotoManagementId = DLServiceConfig.GetRowNumber(lMaxId), .ZonaId = a.ZonaId, .AgendamentorId = a.AgendamentorId, .ElementId = a.ElementId, .ProjectServiceId = a.ProjectServiceId}).ToList()
            ' All new rows are queued and written by the single SubmitChanges below.
            db.DormeVelPhotoManagements.InsertAllOnSubmit(PhotoManagement)
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Shared Function UpdatePhotoManagement(ByVal PhotoManagement As List(Of DormeVelPhotoManagement))
        Dim db As BrareVio = DataContext
        Try
            ' AttachAll registers the caller's detached rows as unchanged. The KeepCurrentValues
            ' refresh then compares them with the stored values, so SubmitChanges writes only the
            ' columns that differ.
            db.DormeVelPhotoManagements.AttachAll(PhotoManagement)
            db.Refresh(RefreshMode.KeepCurrentValues, db.DormeVelPhotoManagements)
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Shared Function GetMaxId() As Integer

        Dim db As New BrareVio
        Dim maxId As Integer
        ' Casting to Integer? makes Max return Nothing on an empty table instead of throwing;
        ' GetValueOrDefault turns that into 0.
        maxId = (From a In db.DormeVelPhotoManagements Select CType(a.PhotoManagementId, Integer?)).Max().GetValueOrDefault()
        maxId = IIf(IsDBNull(maxId) = True, 0, maxId)
        Return maxId

    End Function

    ''' <summary>
    ''' Adds one to the given value, e.g. 14 gives 15.
    ''' </summary>
    Public Shared Function GetId(ByVal maxId As Integer) As Integer
        maxId = maxId + 1
        Dim planId = maxId
        Return planId
    End Function
    ''' <summary>
    ''' Deletes only the first row whose path matches exactly, and returns True whether or not a row
    ''' was found.
    ''' </summary>
    Public Shared Function DeletePhoto(ByVal pAttachedFullPhotoName As String) As Boolean
        Dim db As New BrareVio()
        Dim photoObj As DormeVelPhotoManagement = (From a In db.DormeVelPhotoManagements Where a.PhotoAttachmentPath = pAttachedFullPhotoName).FirstOrDefault()
        If photoObj IsNot Nothing Then
            db.DormeVelPhotoManagements.DeleteOnSubmit(photoObj)
            db.SubmitChanges()
        End If

        Return True
    End Function
    Public Shared Function DeleteUnMappedPhotos(ByVal iPhotomanagementIds As List(Of Integer)) As Boolean
        Dim db As New BrareVio()
        ' Deletes every row whose ID is not in the list, so an empty list removes all photo rows.
        Dim photoObj As List(Of DormeVelPhotoManagement) = (From a In db.DormeVelPhotoManagements Where Not iPhotomanagementIds.Contains(a.PhotoManagementId)).ToList()
        db.DormeVelPhotoManagements.DeleteAllOnSubmit(photoObj)
        db.SubmitChanges()
        Return True
    End Function

    ''' <summary>
    ''' This overload deletes no rows: it clears PhotoAttachmentPath on every photo of the service
    ''' execution and keeps the records.
    ''' </summary>
    Public Shared Function DeleteUnMappedPhotos(ByVal iServiceExecutionId As Integer) As Boolean
        Dim db As New BrareVio()
        Dim photoObj As List(Of DormeVelPhotoManagement) = (From a In db.DormeVelPhotoManagements Where a.ServiceExecutionId = iServiceExecutionId).ToList()
        For Each photo As DormeVelPhotoManagement In photoObj
            photo.PhotoAttachmentPath = Nothing
        Next
        db.SubmitChanges()
        Return True
    End Function

    ''' <summary>
    ''' Returns a deferred query that needs all five keys to match; it runs when enumerated.
    ''' </summary>
    Public Shared Function GetPhotosServices(ByVal pServiceExecutionId As Integer, ByVal pAgendamentorId As Integer, ByVal pProjectServiceID As Integer, ByVal pElementId As Integer, ByVal pZonaID As Integer) As IQueryable(Of DormeVelPhotoManagement)
        Dim db As New BrareVio
        Return From a In db.DormeVelPhotoManagements _
               Where a.ServiceExecutionId = pServiceExecutionId And _
               a.AgendamentorId = pAgendamentorId And _
               a.ProjectServiceId = pProjectServiceID And _
               a.ElementId = pElementId And _
               a.ZonaId = pZonaID Select a
    End Function

    ''' <summary>
    ''' Queries service executions, not photos. The pServiceExecutionId argument is compared with
    ''' ProjectExecutionID, so any result means a matching execution already exists.
    ''' </summary>
    Public Shared Function CheckPhotosDuplicate(ByVal pServiceExecutionId As Integer, ByVal pAgendamentorId As Integer, ByVal pProjectServiceID As Integer, ByVal pElementId As Integer, ByVal pZonaID As Integer) As IQueryable(Of DormeVelServiceExecution)
        Dim db As New BrareVio
        Return From a In db.DormeVelServiceExecutions _
               Where a.ProjectExecutionID = pServiceExecutionId And _
               a.AgendamentorId = pAgendamentorId And _
               a.ProjectServiceId = pProjectServiceID And _
               a.ElementId = pElementId And _
               a.ZonaId = pZonaID

    End Function

    Public Shared Function DeletePhotoServiceweb(ByVal pPhotoAttacementPath As String) As Integer
        Dim pPhotoManagementId As Integer
        Dim db As New BrareVio()
        ' Like DeletePhoto, only the first row with an exactly equal path is removed.
        Dim photoObj As DormeVelPhotoManagement = (From a In db.DormeVelPhotoManagements Where a.PhotoAttachmentPath = pPhotoAttacementPath Select a).FirstOrDefault()
        If photoObj IsNot Nothing Then
            db.DormeVelPhotoManagements.DeleteOnSubmit(photoObj)
            db.SubmitChanges()
        End If
        Return pPhotoManagementId
    End Function

    ''' <summary>
    ''' Has no declared return type, so the first new row's ID comes back boxed as Object.
    ''' </summary>
    Public Shared Function InsertPhotoNamesWeb(ByVal PhotoManagement As List(Of DormeVelPhotoManagement))
        Dim db As BrareVio = DataContext
        Try
            Dim lMaxId = GetMaxId()
            lMaxId = lMaxId + 1
            ' Every inserted row gets its own ID and generated name, built from its own item:
            ' ID_Agendamentor_Element_ServiceExecution_ProjectService_Zona_originalPath, e.g. 15, 3,
            ' 7, 42, 9, 2, "a.jpg" gives "15_3_7_42_9_2_a.jpg". The first row's ID is returned, so an
            ' empty list throws.
            Dim lRows As New List(Of DormeVelPhotoManagement)
            For Each a As DormeVelPhotoManagement In PhotoManagement
                Dim lRowId As Integer = DLServiceConfig.GetRowNumber(lMaxId)
                ' If any item's PhotoAttachmentPath is Nothing, ToString throws, and nothing is
                ' submitted.
                Dim lPhotoGeneratedName As String = lRowId.ToString + "_" + a.AgendamentorId.ToString + "_" + a.ElementId.ToString + "_" + a.ServiceExecutionId.ToString + "_" + a.ProjectServiceId.ToString + "_" + a.ZonaId.ToString + "_" + a.PhotoAttachmentPath.ToString
                lRows.Add(New DormeVelPhotoManagement With {.PhotoAttachmentPath = lPhotoGeneratedName, .ServiceExecutionId = a.ServiceExecutionId, .PhotoManagementId = lRowId, .ZonaId = a.ZonaId, .AgendamentorId = a.AgendamentorId, .ElementId = a.ElementId, .ProjectServiceId = a.ProjectServiceId})
            Next
            PhotoManagement = lRows
            db.DormeVelPhotoManagements.InsertAllOnSubmit(PhotoManagement)
            db.SubmitChanges()
            Return lRows(0).PhotoManagementId
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The photos of every schedule of the project, as GetRestoreServiceExecutionAttachment does
    ''' for the attachments.
    ''' </summary>
    Public Shared Function GetRestorePhotos(ByVal pProjectID As Integer) As IQueryable(Of DormeVelPhotoManagement)
        Dim dbContext As BrareVio = BaseData.DataContext
        ' The inner join drops photos with no matching schedule row and repeats a photo once for
        ' each schedule row that shares its AgendamentorId.
        Return From S In dbContext.DormeVelAgendamentors
               Join P In dbContext.DormeVelPhotoManagements On S.AgendamentorId Equals P.AgendamentorId
               Where S.ProjectId = pProjectID
               Select P
    End Function

End Class
