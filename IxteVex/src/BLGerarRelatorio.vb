Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' A generated report (table PI_ReportGeneration): of a checklist execution, or of a whole project
''' when it has no execution. A row with IsDefault False is the report in progress, reused by the
''' next generation; a row with a VersionNumber is a versioned report.
''' </summary>
Public Class BLGerarRelatorio
    Inherits BaseBusiness

#Region "Public Properties"

    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbID_PI_ChecklistExecution As Nullable(Of Long)
    <DataMember()> Public Property dbProjectId_DormeVelProjectBasics As Nullable(Of Integer)
    <DataMember()> Public Property dbRelatorioTemplateId_DormeVelRelatorioTemplate As Nullable(Of Integer)
    <DataMember()> Public Property dbRelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion As Nullable(Of Integer)
    <DataMember()> Public Property dbReportFile As String
    <DataMember()> Public Property dbReportDescription As String
    <DataMember()> Public Property dbReportNumber As String
    <DataMember()> Public Property dbFormatType As Nullable(Of Integer)
    <DataMember()> Public Property dbVersionNumber As String
    <DataMember()> Public Property dbIsDefault As Nullable(Of Boolean)
    <DataMember()> Public Property dbMailSentDate As Nullable(Of Date)
    <DataMember()> Public Property dbCreationDate As Nullable(Of Date)

#End Region

#Region "Functions"

    ''' <summary>
    ''' The versioned reports of a checklist execution, newest first.
    ''' </summary>
    Public Shared Function GetGerarRelatorioByCheckListExecutionId(ByVal checkListExecutionId As Long) As List(Of BLGerarRelatorio)
        Return (From a In DLGerarRelatorio.GetData()
                Where a.ID_PI_ChecklistExecution = checkListExecutionId
                Select New BLGerarRelatorio With {.dbID = a.ID, .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution,
                                                  .dbProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics,
                                                  .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate,
                                                  .dbRelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = a.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion,
                                                  .dbReportFile = a.ReportFile, .dbReportDescription = a.ReportDescription,
                                                  .dbReportNumber = a.ReportNumber, .dbFormatType = a.FormatType,
                                                  .dbVersionNumber = a.VersionNumber, .dbIsDefault = a.IsDefault,
                                                  .dbMailSentDate = a.MailSentDate, .dbCreationDate = a.CreationDate}).ToList()
    End Function

    ''' <summary>
    ''' Records the report in progress of a schedule's checklist execution (DLGerarRelatorio.
    ''' InsertTblReportGeneration) and returns its ID. A schedule without an execution records
    ''' nothing: ErrorCode becomes -10005 and 0 is returned.
    ''' </summary>
    Public Function InsertTblReportGeneration(ByVal pAgendamentorId As Long, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer, ByVal pFileName As String, ByRef ErrorCode As Integer, Optional ByVal FormatType As Integer = 0) As Integer
        Dim checkListExecId As Long
        Using db As New BrareVio
            checkListExecId = (From CLE In db.PI_ChecklistExecutions
                               Where CLE.AgendamentorId_DormeVelAgendamentor = pAgendamentorId
                               Order By CLE.ID Descending
                               Select CLE.ID).FirstOrDefault()
        End Using
        If checkListExecId = 0 Then
            ErrorCode = CInt(IxteVex.ErrorCode.ErrorType.ExecutionNotDone)
            Return 0
        End If
        Return DLGerarRelatorio.InsertTblReportGeneration(CInt(checkListExecId), pTechniqId, pRelatorioTemplateId, pRelatorioTemplateVersionId, pFileName, FormatType, pFileName)
    End Function

    ''' <summary>
    ''' The project-level counterpart of InsertTblReportGeneration: reuses the project's report in
    ''' progress (a row without checklist execution and IsDefault False) or adds one, and returns
    ''' its ID. A report that is not made from a template stores no template.
    ''' </summary>
    Public Function GetProjectReportGenerationId(ByVal userId As Integer, ByVal projectId As Integer, ByVal isTemplateReport As Boolean, ByVal formatType As Integer, ByVal templateId As Integer, ByVal templateVersionId As Integer, ByVal reportName As String, ByRef errorCode As Integer) As Integer
        Using db As New BrareVio
            Dim report As PI_ReportGeneration = (From RG In db.PI_ReportGenerations
                                                 Where RG.ProjectId_DormeVelProjectBasics = projectId AndAlso RG.ID_PI_ChecklistExecution Is Nothing AndAlso RG.IsDefault = False
                                                 Select RG).FirstOrDefault()
            If report Is Nothing Then
                report = New PI_ReportGeneration With {.ProjectId_DormeVelProjectBasics = projectId, .IsDefault = False,
                                                       .CreatorUserId = userId, .CreationDate = GetCurrentDateTime()}
                db.PI_ReportGenerations.InsertOnSubmit(report)
            Else
                report.ModifierUserId = userId
            End If
            If isTemplateReport AndAlso templateId > 0 Then
                report.RelatorioTemplateId_DormeVelRelatorioTemplate = templateId
                report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = If(templateVersionId > 0, CType(templateVersionId, Integer?), Nothing)
            Else
                report.RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
                report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = Nothing
            End If
            report.FormatType = formatType
            report.ReportDescription = reportName
            report.ModifiedDate = GetCurrentDateTime()
            db.SubmitChanges()
            Return CInt(report.ID)
        End Using
    End Function

#End Region

End Class
