' Converts between stored document file paths and site URLs, and queues a report-generation row
' for a schedule once a checklist execution exists for it. GetFileURL and GetFilePath mirror each
' other: each lower-cases the input, strips one configured root, flips the path separator,
' prefixes the other root and upper-cases the result. InsertIntoTblPI_ReportGeneration reads the
' schedule, picks a template and its newest version for Word formats, and passes the row to
' BLGerarRelatorio.InsertTblReportGeneration. Failures are reported through the ByRef errorcode
' rather than by exceptions, and the chosen version flows back through ByRef templateVersionId.
Imports Microsoft.VisualBasic
Imports System
Imports BralaVex
Imports System.Web
Imports IxteVex.CHReports
Imports SHLOK.Utilities

Public MustInherit Class BLReportGeneration_PRIVATE
    Inherits BaseBusiness


    ''' <summary>
    ''' Worked example: with file location "d:\docs\" and site path "/site/", input
    ''' "D:\Docs\A\b.pdf" becomes "a\b.pdf", then "a/b.pdf", then "/SITE/A/B.PDF". Lower-casing both
    ''' sides makes the root match ignore case, and the final ToUpper means the output never keeps
    ''' the input's casing.
    ''' </summary>
    Friend Function GetFileURL(ByVal filePath As String) As String

        Dim fileURL As String = String.Empty
        Dim internalfilePath As String = String.Empty
        Dim Dfile As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim dSitePath As String = CONFIG_SITE_PATH.ToString.ToLower
        ' Replace removes every occurrence of the root, not only a leading one; a path outside the
        ' root is kept whole and still gets the site path prefixed.
        internalfilePath = filePath.ToLower.Replace(Dfile.ToLower, "")
        fileURL = internalfilePath.Replace("\", "/")
        'This can be configurable
        Dim URLResult = (dSitePath & fileURL).ToUpper
        Logger.TraceLog(URLResult, String.Empty)
        Return URLResult
    End Function

    ''' <summary>
    ''' Reverses GetFileURL: "/SITE/A/B.PDF" loses the site path, becomes "a\b.pdf", and is returned
    ''' as "D:\DOCS\A\B.PDF".
    ''' </summary>
    Friend Function GetFilePath(ByVal filePath As String) As String

        Dim fileURL As String = String.Empty
        Dim internalfilePath As String = String.Empty
        Dim Dfile As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim dSitePath As String = CONFIG_SITE_PATH.ToString.ToLower
        internalfilePath = filePath.ToLower.Replace(dSitePath.ToLower, "")
        fileURL = internalfilePath.Replace("/", "\")
        'This can be configurable
        Dim URLResult = (Dfile & fileURL).ToUpper
        Logger.TraceLog(URLResult, String.Empty)
        Return URLResult
    End Function


    ''' <summary>
    ''' Returns the value from InsertTblReportGeneration, or 0 when no row is inserted: when no
    ''' execution exists, when no default template is found, or for a Word format with a negative
    ''' template id. Only the first two cases set errorcode.
    ''' </summary>
    Friend Function InsertIntoTblPI_ReportGeneration(ByVal pScheduleID As Long,
                                                     ByRef reportTemplateId As Integer,
                                                     ByRef templateVersionId As Integer,
                                                     ByRef FormatType As Integer,
                                                     ByRef errorcode As String) As Long

        Dim pSchedulingID As Long = pScheduleID


        Dim dataContext As New BrareVio
        Dim pTemplateid As Integer = reportTemplateId

        Dim businessBLInspectionData As New BLInspectionData
        Dim businessPFTReportGeneration As New SPFTReportGeneration

        Dim templatename As String = String.Empty
        Dim reportResult As Integer
        Dim reportDocId As String

        Dim cls_Reportgeneration As New IxteVex.CHReports.ReportGeneration

        Dim objBLGerarRelatorio As New BLGerarRelatorio

        ' FirstOrDefault gives 0 when no checklist execution references the schedule; that 0 gates
        ' every branch below.
        Dim isCheckListExecutionExists As Integer = (From CLE In dataContext.PI_ChecklistExecutions
                              Where CLE.AgendamentorId_DormeVelAgendamentor = pSchedulingID
                              Select CLE.ID).FirstOrDefault

        If isCheckListExecutionExists > 0 Then

            Dim tmpTechId As Integer = (From AG In dataContext.DormeVelAgendamentors
                             Where AG.AgendamentorId = pSchedulingID
                             Select AG.TechnicoId).FirstOrDefault

            reportDocId = (From AG In dataContext.DormeVelAgendamentors
                      Where AG.AgendamentorId = pSchedulingID
                      Select AG.Code).FirstOrDefault

            ' The document id joins the schedule Code and the schedule id, so Code "AB12" with id
            ' 345 gives "AB12_345". A missing Code gives "_345".
            reportDocId = reportDocId & "_" & Convert.ToString(pSchedulingID)

            ' A Word format with no caller-supplied template follows schedule, then project
            ' service, then service type, then PI type, to find that type's default template.
            If cls_Reportgeneration.IsWordReport(FormatType) = True AndAlso reportTemplateId = 0 Then

                Dim PI_ProjectServiceid As Integer = (From AGP In dataContext.DormeVelAgendamentors
                             Where AGP.AgendamentorId = pSchedulingID
                             Select AGP.ProjectServiceId).FirstOrDefault

                Dim PIServiceTypeId = (From PS In dataContext.DormeVelProjectServices
                             Where PS.ProjectServiceId = PI_ProjectServiceid
                             Select PS.ServiceId).FirstOrDefault

                Dim PITypeId As Integer = (From PI In dataContext.DormeVelMastserviceTypes
                             Where PI.ServiceTypeId = PIServiceTypeId
                             Select TypeId = PI.PIServiceTypeId).FirstOrDefault

                ' Overwrites the caller's template id. The result is 0 when the type has no
                ' default template.
                pTemplateid = (From RT In dataContext.DormeVelRelatorioTemplates
                             Where RT.PIServiceTypeId = PITypeId AndAlso RT.IsDefault = True
                             Select RT.RelatorioTemplateId).FirstOrDefault

                If pTemplateid > 0 Then

                    ' The highest version id is taken as the newest version and is written back to
                    ' the caller.
                    templateVersionId = (From RTV In dataContext.DormeVelRelatorioTemplateVersions
                          Where RTV.DormeVelRelatorioTemplate.RelatorioTemplateId = pTemplateid
                          Order By RTV.RelatorioTemplateVersionId Descending
                          Select RTV.RelatorioTemplateVersionId).FirstOrDefault

                    Dim pTemplateversionid As Integer = templateVersionId

                    templatename = (From RTV In dataContext.DormeVelRelatorioTemplateVersions
                          Where RTV.RelatorioTemplateVersionId = pTemplateversionid
                          Select RTV.VersionId).FirstOrDefault

                    reportResult = objBLGerarRelatorio.InsertTblReportGeneration(pSchedulingID, tmpTechId, pTemplateid, templateVersionId, reportDocId, 0, FormatType)

                Else

                    ' The enum value is stored as its numeric text, for example "5" rather than
                    ' the member name.
                    errorcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.DefaultTemplateMissing))

                End If

            ElseIf cls_Reportgeneration.IsWordReport(FormatType) And reportTemplateId > 0 Then

                'Case : If already report is generated that time we will have reporttemplateId but Template version id

                templateVersionId = (From RTV In dataContext.DormeVelRelatorioTemplateVersions
                           Where RTV.DormeVelRelatorioTemplate.RelatorioTemplateId = pTemplateid
                           Order By RTV.RelatorioTemplateVersionId Descending
                           Select RTV.RelatorioTemplateVersionId).FirstOrDefault

                Dim pTemplateversionid As Integer = templateVersionId

                templatename = (From RTV In dataContext.DormeVelRelatorioTemplateVersions
                      Where RTV.RelatorioTemplateVersionId = pTemplateversionid
                      Select RTV.VersionId).FirstOrDefault

                reportResult = objBLGerarRelatorio.InsertTblReportGeneration(pSchedulingID, tmpTechId, pTemplateid, templateVersionId, reportDocId, 0, FormatType)

            ElseIf cls_Reportgeneration.IsWordReport(FormatType) = False Then

                ' Non-Word formats carry no template, so 0 is passed for both the template id and
                ' the version id.
                reportResult = objBLGerarRelatorio.InsertTblReportGeneration(pSchedulingID, tmpTechId, 0, 0, reportDocId, 0, FormatType)

            End If

        Else

            ' No execution record exists for this schedule, so nothing is inserted and
            ' reportResult stays 0.
            errorcode = CStr(CInt(IxteVex.ErrorCode.ErrorType.ExecutionNotDone))

        End If

        Return reportResult

    End Function


End Class
