Imports BralaVex
Imports PI.Utilities
Imports System.Transactions

Namespace CHReports
''' <summary>
''' Pure data holder: nothing here checks or defaults a field, so any field not set stays zero,
''' Nothing or False.
''' </summary>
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
    ''' <summary>
    ''' Nullable, so an unset template version stays distinct from version zero.
    ''' </summary>
    Public Property TemplateVersionId As Long?
    Public Property ReportOutputType As String
    Public Property AttachReport As Boolean
    Public Property FileID As String
    Public Property ReportFile As String
    Public Property VersionNumber As String

End Class
End Namespace
