' Builds report content from the checklist configuration tree of one checklist execution and
' passes it to one of several outputs: a PDF report, a Word report handed on through a ticket
' call, an assets Word report, or a plain list returned to the caller. Each entry point runs in
' the same order: reset the instance field _ReportDatasourceList, look up the execution's service
' type, walk that type's root configurations in SortOrder through the level traversal helpers,
' then read ReportDatasourceList. Because each call resets the same instance field, calls on one
' instance must not overlap. The Word variants first copy a template to a .docx file that the
' report writer then fills.
Imports System.IO
Imports BralaVex
Imports PI.WordReport
Imports WELMERIA.Notifications
Imports WELMERIA.MSWord

Namespace CHReports
    Partial Public Class ReportGeneration
        Inherits BaseBusiness

        ''' <summary>
        ''' Produces the PDF variant. The visible entries become ReportData, and the string from
        ''' PDFReport.Create is returned. isMivoMexExists is written onto clientInfo before the
        ''' PDFReport is constructed from it.
        ''' </summary>
        Public Function GenerateDefaultReport(ByVal executionID As Integer, ByVal clientInfo As PI.WordReport.ClientDetails, Optional ByVal isMivoMexExists As Boolean = False) As String
            Try
                Dim dc As New BrareVio()
                Dim datasourceList As New List(Of ReportDatasource)()
                ' Cleared on every call so this report starts from an empty list before the
                ' traversal below.
                _ReportDatasourceList = New List(Of ReportDatasource)()

                ' If no execution has this ID, FirstOrDefault yields the default and serviceTypeId
                ' becomes 0. Only configurations stored with service type 0 would then be picked
                ' up.
                Dim serviceTypeId As Integer = (From a In dc.PI_ChecklistExecutions
                                                 Where a.ID = executionID
                                                   Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault()

                ' Only root configurations, those with no ParentId, are fetched here; their
                ' children are reached from each root ID through the traversal, and SortOrder
                ' fixes the order of the roots.
                Dim configurations As List(Of BralaVex.PI_ChecklistConfiguration) = (From a In dc.PI_ChecklistConfigurations
                                                                Where a.ServiceTypeID_DormeVelMastServiceType = serviceTypeId _
                                                                AndAlso a.ParentId Is Nothing
                                                                Order By a.SortOrder).ToList()


                Dim ord_lvl As Integer = 1

                For Each config In configurations
                    ' Each root is added with an empty answer list, and only then are its
                    ' descendants walked from its ID.
                    AddItemToList(config, New List(Of ReportDatasourceAnswers)(), ord_lvl)
                    GetNextLevel(dc, executionID, config.ID, ord_lvl)
                Next

                clientInfo.isMivoMexExists = isMivoMexExists
                ''[Generate Report] Using ReportDatasource
                Dim report As New PDFReport(clientInfo)
                ' Entries flagged dbHideInReportGen are dropped, so HideInReport is False in every
                ' result. dbOrderId.Value throws InvalidOperationException for a visible entry
                ' without an order value, and a missing dbIs_Critical counts as not critical.
                report.ReportDatasource = (From a In ReportDatasourceList
                                           Where a.dbHideInReportGen = False
                                           Select New ReportData With
                                                  {
                                                   .Description = a.dbLevelDescription,
                                                   .AlternateDescription = a.dbAltDescription,
                                                   .HeadingLevel = Convert.ToInt32(a.dbOrderId.Value),
                                                   .HideInReport = a.dbHideInReportGen,
                                                   .IsCritical = a.dbIs_Critical.GetValueOrDefault(False),
                                                   .LevelType = a.dbLevelType,
                                                   .Answers = CopyAnswerToReportDatasource(a.Answers)
                                                  }).ToList()

                Return report.Create()

            Catch fex As ServiceModel.Web.WebFaultException
                Throw fex
            Catch ex As Exception
                Throw ex
            End Try
        End Function

#Region "Generate Report based on Answer Types - For MIVOMEX Clients"
        ''' <summary>
        ''' Word variant that can restrict answers by type. It writes to a per-project,
        ''' per-execution folder, fills the file through WordReportRework and returns the string
        ''' from the ticket call.
        ''' </summary>
        Public Function GenerateReportRework(ByVal projectId As Integer,
                                     ByVal templateId As Integer, ByVal templateName As String,
                                     ByVal executionId As Long,
                                     ByVal reportGenerationId As Long,
                                     ByVal version As String,
                                     Optional ByVal filename As String = "", Optional ByVal docVersion As String = "",
                                     Optional ByVal dataSource As List(Of WELMERIA.MSWord.PlaceholdersParam) = Nothing,
                                         Optional ByVal reportOutputType As String = "PDF",
                                         Optional ByVal answerTypeIds As String = "", Optional ByVal VerticalID As Integer = 0, Optional ByVal LanguageID As Integer = 0) As String
            Try
                Dim dc As New BrareVio()
                Dim datasourceList As New List(Of ReportDatasource)()
                _ReportDatasourceList = New List(Of ReportDatasource)()

                Dim reportfile As String
                Dim answerTypeList As List(Of Integer) = Nothing
                Dim docReport As New SPFTReportGeneration

                Dim Template As String = PI.WordReport.Utilities.GetTemplate(templateId, version, templateName)

                ' answerTypeIds is a comma list whose empty items are skipped, so "3,,7" gives {3,
                ' 7}. Integer.Parse accepts surrounding spaces but throws FormatException on any
                ' other non-number. When the string is empty, the list stays Nothing and is passed
                ' on that way.
                If Not String.IsNullOrEmpty(answerTypeIds) Then
                    answerTypeList = (From n In New List(Of String)(answerTypeIds.Split(",")) _
                                            Where n <> "" _
                                            Select Integer.Parse(n)).ToList()
                End If

                ''Assumption -> Template name should be same as report names
                reportfile = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.GeneratedReport, False) & projectId.ToString & "\" & executionId.ToString() & "\"
                ' The projectId\executionId\ path is resolved again through GetFileType and kept
                ' as reportFolder, the base for the containment check below.
                reportfile = PI.WordReport.Utilities.GetFileType(reportfile)
                Dim reportFolder As String = reportfile
                ' The name comes from filename when given. Otherwise it is the template name up to
                ' its first dot, so "Inspection.v2.dotx" gives "Inspection.docx".
                If Not String.IsNullOrEmpty(filename) Then
                    reportfile += filename & ".docx"
                Else
                    Dim rnames() As String = templateName.Split(".")
                    reportfile += rnames(0) & ".docx"
                End If
                ' This check runs before the template is copied. A filename such as "..\other"
                ' that resolves outside reportFolder raises ArgumentException, and nothing is
                ' written.
                If Not IsWithinFolder(reportFolder, reportfile) Then
                    Throw New ArgumentException("The report file name is not valid.", "filename")
                End If

                ''''''[Generating Report after Interpretation]''''''

                TemplateConverter.ConvertDOTXtoDOCX.Convert(Template, reportfile)


                Dim serviceTypeId As Integer = (From a In dc.PI_ChecklistExecutions
                                                 Where a.ID = executionId
                                                   Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault()

                Dim configurations As List(Of BralaVex.PI_ChecklistConfiguration) = (From a In dc.PI_ChecklistConfigurations
                                                                Where a.ServiceTypeID_DormeVelMastServiceType = serviceTypeId _
                                                                AndAlso a.ParentId Is Nothing
                                                                Order By a.SortOrder).ToList()


                Dim ord_lvl As Integer = 1

                ' Unlike the other entry points, roots are not added with AddItemToList here.
                ' GetNewNextLevel receives each root ID together with the parsed answer types, or
                ' Nothing.
                For Each config In configurations
                    GetNewNextLevel(dc, executionId, config.ID, ord_lvl, answerTypeList)
                Next


                Dim report As New WordReportRework()

                report.ReportFile = reportfile
                ' Same visibility filter and mapping as in GenerateDefaultReport, so a visible
                ' entry without dbOrderId throws here too.
                report.ReportDatasource = (From a In ReportDatasourceList
                                           Where a.dbHideInReportGen = False
                                           Select New ReportData With
                                                  {
                                                   .Description = a.dbLevelDescription,
                                                   .AlternateDescription = a.dbAltDescription,
                                                   .HeadingLevel = Convert.ToInt32(a.dbOrderId.Value),
                                                   .HideInReport = a.dbHideInReportGen,
                                                   .IsCritical = a.dbIs_Critical.GetValueOrDefault(False),
                                                   .LevelType = a.dbLevelType,
                                                   .Answers = CopyAnswerToReportDatasource(a.Answers)
                                                  }).ToList()
                report.DocumentPresentDetails = DocumentDetailsDatasourceList

                ' Both generation calls run only after ReportFile, ReportDatasource and
                ' DocumentPresentDetails are set. GenerateReport runs before
                ' GenerateDocumentReport.
                report.GenerateReport()
                report.GenerateDocumentReport()

                'call utility to create report copy for CA-End
                Dim response As String = docReport.GenerateTicket(executionId, reportGenerationId, reportfile, templateId, dataSource, reportOutputType, VerticalID, LanguageID)
                ' The result is the string from GenerateTicket, which received the filled report
                ' path, the output type and the vertical and language IDs.
                Return response
            Catch fex As ServiceModel.Web.WebFaultException
                Throw fex
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region

#Region "Assests Report"

        ''' <summary>
        ''' Assets variant. The output path comes from PI.WordReport.Utilities.GetReport, the
        ''' template is copied there, and AssetsReport fills it before the same ticket call, made
        ''' with vertical and language IDs of 0.
        ''' </summary>
        Public Function GenerateReportAssets(ByVal projectId As Integer,
                                     ByVal templateId As Integer, ByVal templateName As String,
                                     ByVal executionId As Long,
                                     ByVal reportGenerationId As Long,
                                     ByVal version As String,
                                     Optional ByVal filename As String = "", Optional ByVal docVersion As String = "",
                                     Optional ByVal dataSource As List(Of WELMERIA.MSWord.PlaceholdersParam) = Nothing,
                                         Optional ByVal reportOutputType As String = "PDF") As String
            Try
                Dim dc As New BrareVio()
                Dim datasourceList As New List(Of ReportDatasource)()
                _ReportDatasourceList = New List(Of ReportDatasource)()

                Dim reportfile As String
                Dim docReport As New SPFTReportGeneration

                ''Assumption -> Template name should be same as report names
                Dim Template As String = PI.WordReport.Utilities.GetTemplate(templateId, version, templateName)
                ' GetReport is given the full templateName unless filename is supplied. Unlike
                ' GenerateReportRework, nothing is cut at the first dot.
                Dim rnames As String = templateName
                If Not String.IsNullOrEmpty(filename) Then
                    rnames = filename
                End If
                reportfile = PI.WordReport.Utilities.GetReport(projectId, executionId, templateId, rnames, version, docVersion)

                ''''''[Generating Report after Completion Scope]''''''

                TemplateConverter.ConvertDOTXtoDOCX.Convert(Template, reportfile)


                Dim serviceTypeId As Integer = (From a In dc.PI_ChecklistExecutions
                                                 Where a.ID = executionId
                                                   Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault()

                Dim configurations As List(Of BralaVex.PI_ChecklistConfiguration) = (From a In dc.PI_ChecklistConfigurations
                                                                Where a.ServiceTypeID_DormeVelMastServiceType = serviceTypeId _
                                                                AndAlso a.ParentId Is Nothing
                                                                Order By a.SortOrder).ToList()


                Dim ord_lvl As Integer = 1

                ' The tree is walked as in GenerateDefaultReport: each root is added with an empty
                ' answer list, then traversed from its ID.
                For Each config In configurations
                    AddItemToList(config, New List(Of ReportDatasourceAnswers)(), ord_lvl)
                    GetNextLevel(dc, executionId, config.ID, ord_lvl)
                Next


                ' AssetsReport receives the output file and DocumentDetailsDatasourceList. Its two
                ' generation calls follow in the same order as in GenerateReportRework.
                Dim report As New AssetsReport()

                report.ReportFile = reportfile

                report.DocumentPresentDetails = DocumentDetailsDatasourceList

                report.GenerateReport()
                report.GenerateDocumentReport()


                'call utility to create report copy for CA-End
                Dim response As String = docReport.GenerateTicket(executionId, reportGenerationId, reportfile, templateId, dataSource, reportOutputType, 0, 0)
                Return response
            Catch fex As ServiceModel.Web.WebFaultException
                Throw fex
            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

        ''' <summary>
        ''' Resolves both paths with GetFullPath, which also collapses ".." segments, then checks
        ''' that the file lies under the base without regard to case. An empty baseFolder means the
        ''' current directory. A separator is appended to the base first so that "C:\Reports\1" does
        ''' not match "C:\Reports\10\a.docx".
        ''' </summary>
        Private Shared Function IsWithinFolder(ByVal baseFolder As String, ByVal filePath As String) As Boolean
            Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
            If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                basePath &= Path.DirectorySeparatorChar
            End If
            Return Path.GetFullPath(filePath).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Returns the mapped ReportData list instead of producing a file, using the caller's data
        ''' context. It resets the instance list and walks the tree just as GenerateDefaultReport
        ''' does.
        ''' </summary>
        Public Function GartetoReportInspectionDatasource(ByVal dc As BrareVio, ByVal executionId As Long) As List(Of ReportData)
            Try

                _ReportDatasourceList = New List(Of ReportDatasource)()

                Dim serviceTypeId As Integer = (From a In dc.PI_ChecklistExecutions
                                                 Where a.ID = executionId
                                                   Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault()

                Dim configurations As List(Of BralaVex.PI_ChecklistConfiguration) = (From a In dc.PI_ChecklistConfigurations
                                                                Where a.ServiceTypeID_DormeVelMastServiceType = serviceTypeId _
                                                                AndAlso a.ParentId Is Nothing
                                                                Order By a.SortOrder).ToList()


                Dim ord_lvl As Integer = 1

                For Each config In configurations
                    AddItemToList(config, New List(Of ReportDatasourceAnswers)(), ord_lvl)
                    GetNextLevel(dc, executionId, config.ID, ord_lvl)
                Next

                Dim MainReportDataSource As New List(Of ReportData)()
                ''[Generate Report] Using ReportDatasource
                MainReportDataSource = (From a In ReportDatasourceList
                                           Where a.dbHideInReportGen = False
                                           Select New ReportData With
                                                  {
                                                   .Description = a.dbLevelDescription,
                                                   .AlternateDescription = a.dbAltDescription,
                                                   .HeadingLevel = Convert.ToInt32(a.dbOrderId.Value),
                                                   .HideInReport = a.dbHideInReportGen,
                                                   .IsCritical = a.dbIs_Critical.GetValueOrDefault(False),
                                                   .LevelType = a.dbLevelType,
                                                   .Answers = CopyAnswerToReportDatasource(a.Answers)
                                                  }).ToList()

                Return MainReportDataSource

            Catch fex As ServiceModel.Web.WebFaultException
                Throw fex
            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class
End Namespace
