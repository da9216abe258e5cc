Imports BralaVex

Partial Public Class BLPhotoManagement

    ''' <summary>
    ''' Photos taken on the services of one project object of the project, with the service id
    ''' of each (dbServiceId), for the report's photo pages.
    ''' </summary>
    Public Shared Function GetPhotosForRelatorio(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer) As List(Of BLPhotoManagement)
        Return GetRelatorioPhotos(ProjectId, New List(Of Integer) From {ProjectObjectId}, Nothing)
    End Function

    ''' <summary>
    ''' Photos of the project taken on the given project objects and services (ServiceId).
    ''' </summary>
    Public Shared Function GetPhotosForRelatorioAncWise(ByVal ProjectId As Integer, ByVal objectId As List(Of Integer), ByVal serviceId As List(Of Integer)) As List(Of BLPhotoManagement)
        Return GetRelatorioPhotos(ProjectId, objectId, serviceId)
    End Function

    ''' <summary>
    ''' serviceIds Nothing means every service of the objects.
    ''' </summary>
    Private Shared Function GetRelatorioPhotos(ByVal projectId As Integer, ByVal objectIds As List(Of Integer), ByVal serviceIds As List(Of Integer)) As List(Of BLPhotoManagement)
        Using db As New BrareVio
            Dim photos = From PM In db.DormeVelPhotoManagements
                         Join PS In db.DormeVelProjectServices On PM.ProjectServiceId Equals PS.ProjectServiceId
                         Join PO In db.DormeVelProjectObjects On PS.ProjectObjectId Equals PO.ProjectObjectId
                         Where PO.ProjectId = projectId AndAlso objectIds.Contains(PO.ProjectObjectId)
                         Select PM, PS.ServiceId, PO.ProjectObjectId, PO.ObjectName
            If serviceIds IsNot Nothing Then
                photos = photos.Where(Function(a) serviceIds.Contains(a.ServiceId))
            End If
            Return (From a In photos.ToList()
                    Select New BLPhotoManagement() With {
                        .dbPhotoManagementId = a.PM.PhotoManagementId,
                        .dbProjectExecutionID = a.PM.ServiceExecutionId,
                        .dbAgendamentorId = a.PM.AgendamentorId,
                        .dbProjectServiceId = a.PM.ProjectServiceId,
                        .dbZonaId = a.PM.ZonaId,
                        .dbElementId = a.PM.ElementId,
                        .dbPhotoAttachmentPath = a.PM.PhotoAttachmentPath,
                        .dbPhotos = ImagesSplit(a.PM.PhotoAttachmentPath),
                        .dbServiceId = a.ServiceId,
                        .dbProjectId = projectId,
                        .dbProjectObjectId = a.ProjectObjectId,
                        .dbObjectName = a.ObjectName}).ToList()
        End Using
    End Function

End Class
