Imports BralaVex

Partial Public Class BlProjectSummery

    ''' <summary>
    ''' Adds the summary rows of one project object: a row with the object's name, then one row
    ''' per service of the object with its technicians (those of its schedules), its load, and the
    ''' report on that service with its responsible and status when there is one.
    ''' </summary>
    Private Shared Sub GetProjectsObjectServices(ByVal ProjectObjectId As Integer)
        Dim db As New BrareVio()

        ProjectSummery.Add(New BlProjectSummery With {
                           .dbObjectName = (From a In db.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId Select a.ObjectName).FirstOrDefault()})

        Dim services = (From PS In db.DormeVelProjectServices
                        Where PS.ProjectObjectId = ProjectObjectId
                        Order By PS.DormeVelMastserviceType.ServiceType
                        Select PS.ProjectServiceId, PS.DormeVelMastserviceType.ServiceType, PS.Carga).ToList()

        For Each service In services
            Dim serviceId As Integer = service.ProjectServiceId
            Dim technicians = (From AG In db.DormeVelAgendamentors
                               Where AG.ProjectServiceId = serviceId AndAlso AG.TechnicoId IsNot Nothing
                               Select AG.DormeVelEmployeeBasic2.EmployeeName).Distinct().ToList()
            Dim report = (From PR In db.DormeVelProjectRelatorios
                          Where PR.ProjectServiceId = serviceId
                          Order By PR.ProjectRelatorioId Descending
                          Select PR.ProjectRelatorioId, Responsible = PR.DormeVelEmployeeBasic.EmployeeName,
                                 Status = PR.DormeVelMastReportStatus.StatusDescription).FirstOrDefault()

            Dim row As New BlProjectSummery With {
                .dbServiceName = service.ServiceType,
                .dbTechnicoName = String.Join(", ", technicians),
                .dbTechnicoCarga = If(service.Carga.HasValue, service.Carga.Value.ToString(), String.Empty)}
            If report IsNot Nothing Then
                row.dbRelatorio = report.ProjectRelatorioId
                row.dbRelatorioResponsible = report.Responsible
                row.dbReportStatus = report.Status
            End If
            ProjectSummery.Add(row)
        Next
    End Sub

End Class
