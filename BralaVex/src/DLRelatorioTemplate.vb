Imports System.Data.Linq

''' <summary>
''' Data access for the report templates (DormeVelRelatorioTemplate). TemplateType is "R" for a
''' report, "C" for a certificate, "I" for an invoice and "N" for a notification letter; a
''' custom template is one made for a single client (ClientID_DormeVelClientBasic set).
''' </summary>
Public Class DLRelatorioTemplate
    Inherits BaseData

    Public Shared Function GetAllRelatorioTemplates() As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Select a
    End Function

    Public Shared Function GetAllRelatorioCustomTemplate() As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.ClientID_DormeVelClientBasic IsNot Nothing
               Select a
    End Function

    ''' <summary>
    ''' Templates made for one client.
    ''' </summary>
    Public Shared Function GetAllRelatorioTemplate(ByVal clientId As Long) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.ClientID_DormeVelClientBasic = clientId
               Select a
    End Function

    ''' <summary>
    ''' 1 when the template is a custom (client) template, otherwise 0.
    ''' </summary>
    Public Shared Function CheckIsCustomTemplate(ByVal templateId As Integer) As Integer
        Return (From a In DataContext.DormeVelRelatorioTemplates
                Where a.RelatorioTemplateId = templateId AndAlso a.ClientID_DormeVelClientBasic IsNot Nothing).Count()
    End Function

    Public Shared Function GetRelatorioTemplate(ByVal relatorioTemplateId As Long) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.RelatorioTemplateId = relatorioTemplateId
               Select a
    End Function

    ''' <summary>
    ''' The template, unless its main report is the "Resumo ANC" summary.
    ''' </summary>
    Public Shared Function GetRelatorioTemplateWithoutResumo(ByVal relatorioTemplateId As Long) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.RelatorioTemplateId = relatorioTemplateId AndAlso
                     (a.DormeVelMastRelatorioType Is Nothing OrElse a.DormeVelMastRelatorioType.DormeVelMastMainRelatorio Is Nothing OrElse
                      a.DormeVelMastRelatorioType.DormeVelMastMainRelatorio.ReportName <> "Resumo ANC")
               Select a
    End Function

    ''' <summary>
    ''' The templates of one product; with onlyDefault only those marked as default.
    ''' </summary>
    Public Shared Function GetRelatorioTemplateByPIServiceTypeId(ByVal piServiceTypeId As Long, ByVal onlyDefault As Boolean) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.PIServiceTypeId = piServiceTypeId AndAlso (Not onlyDefault OrElse a.IsDefault = True)
               Select a
    End Function

    Public Shared Function GetAllRelatorioTemplatesByType(ByVal type As String) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where CType(a.TemplateType, String) = type
               Select a
               Order By a.Description
    End Function

    ''' <summary>
    ''' Like GetAllRelatorioTemplatesByType, but an empty type gives the templates of every type.
    ''' </summary>
    Public Shared Function GetAllRelatorioTemplatesByTemplateType(ByVal type As String) As IQueryable(Of DormeVelRelatorioTemplate)
        If String.IsNullOrEmpty(type) Then
            Return From a In DataContext.DormeVelRelatorioTemplates
                   Select a
                   Order By a.Description
        End If
        Return GetAllRelatorioTemplatesByType(type)
    End Function

    ''' <summary>
    ''' The templates of one product and template type.
    ''' </summary>
    Public Shared Function GetAllRelatorio(ByVal productId As Long, ByVal type As String) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.PIServiceTypeId = productId AndAlso CType(a.TemplateType, String) = type
               Select a
    End Function

    ''' <summary>
    ''' The templates of the reports (DormeVelProjectRelatorio) of one project.
    ''' </summary>
    Public Shared Function GetAllProjectRelatorioTemplates(ByVal projectId As Integer) As IQueryable(Of DormeVelRelatorioTemplate)
        Return From a In DataContext.DormeVelRelatorioTemplates
               Where a.DormeVelProjectRelatorios.Any(Function(r) r.ProjectId = projectId)
               Select a
    End Function

    ''' <summary>
    ''' The service types of a project object's services that take a report (IsRelatorio).
    ''' </summary>
    Public Shared Function GetProjectServicesForRelatorio(ByVal projectId As Integer, ByVal projectObjectId As Integer) As IQueryable(Of DormeVelMastserviceType)
        Return From ps In DataContext.DormeVelProjectServices
               Where ps.ProjectObjectId = projectObjectId AndAlso ps.DormeVelProjectObject.ProjectId = projectId AndAlso ps.IsRelatorio = True
               Select ps.DormeVelMastserviceType
    End Function

    ''' <summary>
    ''' Service type of a sub-template, or 0 when there is no such sub-template.
    ''' </summary>
    Public Shared Function GetServiceId(ByVal subTemplateId As Integer) As Integer
        Return (From a In DataContext.DormeVelRelatorioSubTemplates
                Where a.RelatorioSubTemplateId = subTemplateId
                Select a.ServiceTypeId).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Natureza of a sub-template, or 0 when it has none.
    ''' </summary>
    Public Shared Function StrGetNaturezaId(ByVal subTemplateId As Integer) As Integer
        Return (From a In DataContext.DormeVelRelatorioSubTemplates
                Where a.RelatorioSubTemplateId = subTemplateId
                Select a.NaturezaId).FirstOrDefault().GetValueOrDefault(0)
    End Function

    Public Shared Function InsertRelatorioTemplate(ByVal entityRelatorioTemplate As DormeVelRelatorioTemplate) As Long
        With DataContext
            .DormeVelRelatorioTemplates.InsertOnSubmit(entityRelatorioTemplate)
            .SubmitChanges()
        End With
        Return entityRelatorioTemplate.RelatorioTemplateId
    End Function

    Public Shared Function UpdateRelatorioTemplate(ByVal entityRelatorioTemplate As DormeVelRelatorioTemplate) As String
        With DataContext
            ' The id must exist. Creator and creation date keep their stored values.
            Dim original As DormeVelRelatorioTemplate = GetRelatorioTemplate(entityRelatorioTemplate.RelatorioTemplateId).FirstOrDefault
            entityRelatorioTemplate.CreatorUserId = original.CreatorUserId
            entityRelatorioTemplate.CreationDate = original.CreationDate
            .DormeVelRelatorioTemplates.Attach(entityRelatorioTemplate, original)
            .SubmitChanges()
        End With
        Return entityRelatorioTemplate.RelatorioTemplateId
    End Function

    ''' <summary>
    ''' Clears the default flag of one template.
    ''' </summary>
    Public Shared Function UpdateRelatorioTemplateDefault(ByVal relatorioTemplateId As Integer) As Boolean
        Return SetDefault(relatorioTemplateId, False)
    End Function

    ''' <summary>
    ''' Makes one template the default of its product.
    ''' </summary>
    Public Shared Function UpdateRelatorioTemplateAsDefaultforProduct(ByVal relatorioTemplateId As Integer) As Boolean
        Return SetDefault(relatorioTemplateId, True)
    End Function

    Private Shared Function SetDefault(ByVal relatorioTemplateId As Integer, ByVal isDefault As Boolean) As Boolean
        Using dtx As New BrareVio
            Dim entity = (From a In dtx.DormeVelRelatorioTemplates Where a.RelatorioTemplateId = relatorioTemplateId).FirstOrDefault
            If entity Is Nothing Then
                Return False
            End If
            entity.IsDefault = isDefault
            dtx.SubmitChanges()
            Return True
        End Using
    End Function

    Public Shared Function DeleteRelatorioTemplate(ByVal relatorioTemplateId As Long) As String
        With DataContext
            ' The id must exist; DeleteOnSubmit does not accept Nothing.
            Dim entity = (From a In .DormeVelRelatorioTemplates Where a.RelatorioTemplateId = relatorioTemplateId).FirstOrDefault
            .DormeVelRelatorioTemplates.DeleteOnSubmit(entity)
            .SubmitChanges()
            Return entity.RelatorioTemplateId
        End With
    End Function

    ''' <summary>
    ''' True when reports, generated reports, jobs, letters, communications, checklists or
    ''' products use the template.
    ''' </summary>
    Public Shared Function CheckReportTemplateDependencyRecords(ByVal relatorioTemplateId As Integer) As Boolean
        Return (From a In DataContext.DormeVelRelatorioTemplates
                Where a.RelatorioTemplateId = relatorioTemplateId AndAlso
                      (a.DormeVelProjectRelatorios.Any() OrElse a.PI_ReportGenerations.Any() OrElse a.PI_AdHocReportGenerations.Any() OrElse
                       a.PI_Jobs_Schedules.Any() OrElse a.PI_Jobs_Completeds.Any() OrElse a.PI_InspectionLetters.Any() OrElse
                       a.PI_InspectionCommunications.Any() OrElse a.PI_ChecklistConfigurations.Any() OrElse a.PI_TblMasterServiceTypes.Any())).Any()
    End Function

    ''' <summary>
    ''' Deletes the template with its own rows (versions, mapping items, users, conditional
    ''' bookmarks) in one transaction. Returns False, deleting nothing, when other records use it.
    ''' </summary>
    Public Shared Function DeleteRelatorioTemplateWithDependency(ByVal relatorioTemplateId As Long) As Boolean
        If CheckReportTemplateDependencyRecords(CInt(relatorioTemplateId)) Then
            Return False
        End If
        Using dtx As New BrareVio
            dtx.Connection.Open()
            dtx.Transaction = dtx.Connection.BeginTransaction()
            Try
                dtx.DormeVelRelatorioTemplateVersions.DeleteAllOnSubmit(From a In dtx.DormeVelRelatorioTemplateVersions Where a.RelatorioTemplateId = relatorioTemplateId)
                dtx.DormeVelTemplateMapingItems.DeleteAllOnSubmit(From a In dtx.DormeVelTemplateMapingItems Where a.RelatorioTemplateId = relatorioTemplateId)
                dtx.PI_tblRelatorioTemplateUsers.DeleteAllOnSubmit(From a In dtx.PI_tblRelatorioTemplateUsers Where a.RelatorioTemplateId_DormeVelRelatorioTemplate = relatorioTemplateId)
                dtx.ConditionalBookMarks.DeleteAllOnSubmit(From a In dtx.ConditionalBookMarks Where a.RelatorioTemplateId_DormeVelRelatorioTemplate = relatorioTemplateId)
                dtx.DormeVelRelatorioTemplates.DeleteAllOnSubmit(From a In dtx.DormeVelRelatorioTemplates Where a.RelatorioTemplateId = relatorioTemplateId)
                dtx.SubmitChanges()
                dtx.Transaction.Commit()
                Return True
            Catch ex As Exception
                dtx.Transaction.Rollback()
                Throw ex
            Finally
                dtx.Connection.Close()
            End Try
        End Using
    End Function

End Class
