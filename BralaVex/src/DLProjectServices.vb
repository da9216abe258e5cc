' LINQ to SQL data access for project service rows: inserting, looking up, updating and
' bulk-updating them. The insert and update methods and the duplication check use the inherited
' DataContext, while the other read methods each create a new BrareVio. Every read method returns
' an unexecuted IQueryable, so the SQL runs only when the caller enumerates the result. Inserts
' stamp CreationDate and single updates stamp ModifiedDate with GetCurrentDateTime.
Imports Microsoft.VisualBasic
Imports System
Imports System.Linq
Imports System.Web
Public Class DLProjectServices
    Inherits BaseData
    Public Shared Function InsertProjectServices(ByVal ProjectService As DormeVelProjectService) As Long
        Dim context As BrareVio = DataContext
        ' The id is read only after SubmitChanges, by which point LINQ to SQL has filled in any
        ' key the database generated.
        ProjectService.CreationDate = GetCurrentDateTime
        context.DormeVelProjectServices.InsertOnSubmit(ProjectService)
        context.SubmitChanges()
        Return ProjectService.ProjectServiceId
    End Function

    Public Shared Function CheckDuplicationForProjectServiceType(ByVal ServiceTypeId As Integer, ByVal ProjectObjectId As Integer) As IQueryable(Of DormeVelProjectService)
        Dim context As BrareVio = DataContext
        ' Callers can test this for any rows; an empty result means the object has no service of
        ' that type yet.
        Dim query = (From a In context.DormeVelProjectServices Where a.ServiceId = ServiceTypeId And a.ProjectObjectId = ProjectObjectId Select a)
        Return query
    End Function

    Public Shared Function GetProjectServices(ByVal ProjectObjectId As Integer) As IQueryable
        Dim context As BrareVio = New BrareVio()
        ' Rows come back sorted by ServiceType, so callers get a stable display order.
        Dim query = (From a In context.CH_dvProjectServices Where a.ProjectObjectId = ProjectObjectId Order By a.ServiceType Select a)
        Return query
    End Function


    Public Shared Function GetPIProjectService(ByVal ProjectObjectID As Integer) As IQueryable
        Dim context As BrareVio = New BrareVio()
        Dim query = (From a In context.CH_dvPIProjectServices Where a.ProjectObjectId = ProjectObjectID Order By a.ServiceType Select a)
        Return query
    End Function

    Public Shared Function GetProjectServicesTypePI() As IQueryable
        Dim context As BrareVio = New BrareVio()
        ' Only rows whose PIServiceTypeId equals their own ServiceTypeId are kept.
        Dim res = (From a In context.PI_dvProjectServiceTypePIs Where a.PIServiceTypeId = a.ServiceTypeId Order By a.ServiceType Select a)
        Return res
    End Function

    Public Shared Function GetAllProjectServices(ByVal ProjectIds As List(Of Integer)) As IQueryable
        Dim context As BrareVio = New BrareVio()
        ' Contains becomes a SQL IN over the given project ids, so an empty list yields no rows.
        ' The second condition keeps only services whose project's basic record has synchronous
        ' status 2.
        Dim query = (From a In context.DormeVelProjectServices Where ProjectIds.Contains(a.DormeVelProjectObject.ProjectId) AndAlso a.DormeVelProjectObject.DormeVelProjectBasic.ProjectSynchronousStatusId = 2 Select a)
        Return query
    End Function
    Public Shared Function GetTechnicoWiseService(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As IQueryable(Of DormeVelProjectService)
        Dim context As BrareVio = New BrareVio()
        Dim query As IQueryable(Of DormeVelProjectService)

        ' A technician id of 0 drops the technician filter and returns services for every
        ' technician on the project. Both branches exclude agendamentor status 8. Because this is
        ' a plain join without Distinct, a service linked to three matching agendamentor rows
        ' appears three times.
        If TechinicoId <> 0 Then
            query = (From Agendamentor In context.DormeVelAgendamentors Join ProjectService In context.DormeVelProjectServices On Agendamentor.ProjectServiceId Equals ProjectService.ProjectServiceId _
                     Where Agendamentor.TechnicoId = TechinicoId And Agendamentor.ProjectId = ProjectId And Agendamentor.AgendamentorStatusId <> 8 Select ProjectService)
        Else
            query = (From Agendamentor In context.DormeVelAgendamentors Join ProjectService In context.DormeVelProjectServices On Agendamentor.ProjectServiceId Equals ProjectService.ProjectServiceId _
                     Where Agendamentor.ProjectId = ProjectId And Agendamentor.AgendamentorStatusId <> 8 Select ProjectService)
        End If

        Return query
    End Function

    Public Shared Function GetProjectServiceDetails(ByVal ProjectServiceId As Integer) As IQueryable(Of DormeVelProjectService)
        Dim context As BrareVio = New BrareVio()
        Dim query = (From a In context.DormeVelProjectServices Where a.ProjectServiceId = ProjectServiceId Select a)
        Return query
    End Function

    Public Shared Function InsertAllProjectServices(ByVal ProjectService As List(Of DormeVelProjectService)) As Long
        Dim context As BrareVio = DataContext
        context.DormeVelProjectServices.InsertAllOnSubmit(ProjectService)
        context.SubmitChanges()
        ' Only the first item's id is returned; an empty list makes Item(0) throw
        ' ArgumentOutOfRangeException.
        Return ProjectService.Item(0).ProjectServiceId
    End Function

    Public Shared Function UpdateProjectServices(ByVal ProjectServiceId As Integer, ByVal CargaValue As Integer, ByVal Relatorio As Boolean, Optional ByVal ServiceId As Integer = 0) As Long
        Dim context As BrareVio = DataContext
        Dim ProjectServices As DormeVelProjectService

        'Changes for enable editing of service type updates
        ProjectServices = (From ProjectService In context.DormeVelProjectServices Where ProjectService.ProjectServiceId = ProjectServiceId Select ProjectService).FirstOrDefault
        ' With the default of 0 the service type is left as stored, so a caller can change Carga
        ' and IsRelatorio alone. If no row matches the id, FirstOrDefault gives Nothing and the
        ' assignments below throw NullReferenceException.
        If ServiceId <> 0 Then
            ProjectServices.ServiceId = ServiceId
        End If
        ProjectServices.Carga = CargaValue
        ProjectServices.IsRelatorio = Relatorio
        ProjectServices.ModifiedDate = GetCurrentDateTime()
        context.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, context.DormeVelProjectRelatorios)
        context.SubmitChanges()
        Return ProjectServiceId
    End Function


    Public Shared Function UpdateBulkProjecServices(ByVal entityProjectService As List(Of DormeVelProjectService)) As Boolean
        Dim context As BrareVio = DataContext
        Try
            ' The entities are attached as unmodified. Refresh with KeepCurrentValues then loads
            ' the database values as originals while keeping the list's values, so SubmitChanges
            ' finds the differences and writes them.
            context.DormeVelProjectServices.AttachAll(entityProjectService)
            context.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, entityProjectService)
            context.SubmitChanges()
            Return True

        Catch ex As Exception
            ' Any failure, from attaching, refreshing or saving, is reported only as False; the
            ' exception itself is discarded.
            Return False
        End Try
    End Function
End Class
