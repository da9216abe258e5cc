Imports BralaVex

Partial Public Class BLPhotoManagement

    ''' <summary>
    ''' Photos with their project, object and service, narrowed by the schedule's technician, the
    ''' zone, the project service and the schedule; 0 for any of these means all.
    ''' </summary>
    Private Shared Function GetData(ByVal TechnicoId As Integer, ByVal ZonaId As Integer, ByVal ProjectSreviceId As Integer, ByVal AgendamentorId As Integer) As List(Of BLPhotoManagement)
        ' The context is disposed when the Using block ends, so the rows are read into memory
        ' before returning: the inner ToList runs inside the block.
        Using db As New BrareVio
            ' The inner joins keep only photos whose project service and whose service's project
            ' object both exist. Each row carries the photo entity plus the service, object and
            ' project values that the result copies.
            Dim photos = From PM In db.DormeVelPhotoManagements
                         Join PS In db.DormeVelProjectServices On PM.ProjectServiceId Equals PS.ProjectServiceId
                         Join PO In db.DormeVelProjectObjects On PS.ProjectObjectId Equals PO.ProjectObjectId
                         Select PM, PS.ServiceId, ServiceName = PS.DormeVelMastserviceType.ServiceType, PO.ProjectId, PO.ProjectObjectId, PO.ObjectName,
                                PO.DormeVelProjectBasic.ProjectName
            ' Each filter below is added only for a positive id, so 0 or a negative value means
            ' all. The filters that are added combine with AND.
            If TechnicoId > 0 Then
                ' The technician is not on the photo row. A photo passes when some schedule row
                ' with the photo's AgendamentorId has this TechnicoId.
                photos = photos.Where(Function(a) db.DormeVelAgendamentors.Any(Function(AG) AG.AgendamentorId = a.PM.AgendamentorId AndAlso AG.TechnicoId = TechnicoId))
            End If
            If ZonaId > 0 Then
                photos = photos.Where(Function(a) a.PM.ZonaId = ZonaId)
            End If
            If ProjectSreviceId > 0 Then
                photos = photos.Where(Function(a) a.PM.ProjectServiceId = ProjectSreviceId)
            End If
            If AgendamentorId > 0 Then
                photos = photos.Where(Function(a) a.PM.AgendamentorId = AgendamentorId)
            End If
            ' ToList runs the filtered query first, ordered by PhotoManagementId ascending. The
            ' projection, including ImagesSplit on each attachment path, then runs in memory on
            ' the loaded rows.
            Return (From a In photos.OrderBy(Function(p) p.PM.PhotoManagementId).ToList()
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
                        .dbServiceName = a.ServiceName,
                        .dbProjectId = a.ProjectId,
                        .dbProjectName = a.ProjectName,
                        .dbProjectObjectId = a.ProjectObjectId,
                        .dbObjectName = a.ObjectName}).ToList()
        End Using
    End Function

End Class
