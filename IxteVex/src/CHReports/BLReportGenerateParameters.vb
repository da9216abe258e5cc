' Gathers what one report generation needs into a single object, reading through one BrareVio
' context in a fixed order: the generation row, then its checklist execution joined to the project
' service, then the template, then the template's versions. Later reads fill in or override
' earlier values: the execution's project id is used only when the row has none, the template's
' output type replaces formatType only when it is non-empty, and a chosen version's document path
' replaces the template's file name. Rows that are not found leave their fields at defaults.
Imports BralaVex
Imports PI.Utilities
Imports System.Transactions

Namespace CHReports
Public Class BLReportGenerateParameters
    Inherits BaseBusiness

    Public Property CheckListExecutionId As Long
    Public Property ProjectId As Long
    Public Property ProjectServiceId As Long
    Public Property TemplateId As Long
    Public Property ProjectObjectId As Long
    Public Property ReportNumber As String
    Public Property TemplateName As String
    Public Property TemplateType As String
    Public Property ReportCreationYear As String
    Public Property TemplateVersionId As Long?
    Public Property ReportOutputType As String
    Public Property AttachReport As Boolean
    Public Property FileID As String
    Public Property ReportFile As String
    Public Property VersionNumber As String

    ''' <summary>
    ''' What a report generation needs, read from its PI_ReportGenerations row, the checklist
    ''' execution and the report template. The template file (TemplateName) is the one of the
    ''' row's template version, else of the template's version numbered pVersion, else of its
    ''' latest version. formatType is kept as the output type when the template names none.
    ''' Nothing when the row does not exist.
    ''' </summary>
    Public Function GetParameters(ByVal reportGenerationId As Long, ByVal pVersion As String, ByVal formatType As Integer) As BLReportGenerateParameters
        Using dc As New BrareVio
            Dim reportGeneration = (From a In dc.PI_ReportGenerations Where a.ID = reportGenerationId).FirstOrDefault()
            If reportGeneration Is Nothing Then
                Return Nothing
            End If
            ' Null foreign keys become 0, so later lookups by 0 find nothing. When CreationDate is
            ' null, the year comes from the current date instead.
            Dim result As New BLReportGenerateParameters With {
                .CheckListExecutionId = reportGeneration.ID_PI_ChecklistExecution.GetValueOrDefault(0),
                .ProjectId = reportGeneration.ProjectId_DormeVelProjectBasics.GetValueOrDefault(0),
                .TemplateId = reportGeneration.RelatorioTemplateId_DormeVelRelatorioTemplate.GetValueOrDefault(0),
                .TemplateVersionId = reportGeneration.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion,
                .ReportNumber = reportGeneration.ReportNumber,
                .ReportCreationYear = reportGeneration.CreationDate.GetValueOrDefault(GetCurrentDateTime()).Year.ToString(),
                .FileID = reportGeneration.FileID,
                .ReportFile = reportGeneration.ReportFile,
                .VersionNumber = reportGeneration.VersionNumber,
                .ReportOutputType = formatType.ToString()}

            ' This is an inner join, so an execution without a matching DormeVelProjectServices
            ' row yields nothing. In that case ProjectServiceId and ProjectObjectId stay 0.
            Dim execution = (From a In dc.PI_ChecklistExecutions Where a.ID = result.CheckListExecutionId
                             Join b In dc.DormeVelProjectServices On a.ProjectServiceID_DormeVelProjectServices Equals b.ProjectServiceId
                             Select a.ProjectID_DormeVelProjectBasics, a.ProjectServiceID_DormeVelProjectServices, b.ProjectObjectId).FirstOrDefault()
            If execution IsNot Nothing Then
                ' The generation row's project id takes precedence. The execution's id is used
                ' only when the row had none, for example a null key that became 0.
                If result.ProjectId = 0 Then result.ProjectId = execution.ProjectID_DormeVelProjectBasics
                result.ProjectServiceId = execution.ProjectServiceID_DormeVelProjectServices
                result.ProjectObjectId = execution.ProjectObjectId
            End If

            Dim template = (From a In dc.DormeVelRelatorioTemplates Where a.RelatorioTemplateId = result.TemplateId).FirstOrDefault()
            If template IsNot Nothing Then
                result.TemplateType = template.TemplateType
                result.AttachReport = template.AttachReport.GetValueOrDefault(False)
                ' The formatType string set earlier survives only when OutputType is null or
                ' empty.
                If Not String.IsNullOrEmpty(template.OutputType) Then result.ReportOutputType = template.OutputType
                result.TemplateName = template.RelatorioTemplate
            End If

            ' This query is deferred, so each Where below runs as its own database query,
            ' restricted to this template.
            Dim versions = From a In dc.DormeVelRelatorioTemplateVersions Where a.RelatorioTemplateId = result.TemplateId
            ' A stored version id that belongs to another template is not found here. For example,
            ' a row with version 12 of template 5 but TemplateId 3 falls through to the pVersion
            ' lookup.
            Dim version = If(result.TemplateVersionId.HasValue, versions.Where(Function(a) a.RelatorioTemplateVersionId = result.TemplateVersionId.Value).FirstOrDefault(), Nothing)
            If version Is Nothing AndAlso Not String.IsNullOrEmpty(pVersion) Then version = versions.Where(Function(a) a.VersionId = pVersion).FirstOrDefault()
            ' The highest RelatorioTemplateVersionId is taken as the latest version.
            If version Is Nothing Then version = versions.OrderByDescending(Function(a) a.RelatorioTemplateVersionId).FirstOrDefault()
            If version IsNot Nothing Then
                ' This overwrites the row's version id with the one actually chosen. When the
                ' template has no versions, the row's value, possibly Nothing, is kept.
                result.TemplateVersionId = version.RelatorioTemplateVersionId
                If Not String.IsNullOrEmpty(version.DocumentTemplatePath) Then result.TemplateName = version.DocumentTemplatePath
            End If
            Return result
        End Using
    End Function

End Class
End Namespace
