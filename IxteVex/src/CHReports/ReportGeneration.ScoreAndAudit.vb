' Builds checklist reports for one execution in three variants. Two Word flows turn a template
' into a report file, fill it, and then issue a ticket through SPFTReportGeneration. A
' property-audit flow returns the path its writer creates. All three follow the same path: reset
' the class-level _ReportDatasourceList, find the execution's service type, walk that type's
' top-level checklist configurations through AddItemToList and GetNextLevel, then read
' ReportDatasourceList, drop hidden entries and map the rest to ReportData for the writer. Because
' the list lives on the instance, it holds whatever the latest call on that instance built.
Imports System.ServiceModel.Web
Imports BralaVex
Imports PI.WordReport
Imports TemplateConverter
Imports SHLOK.MSWord

Namespace CHReports
Partial Public Class ReportGeneration
    Inherits BaseBusiness

#Region "Generate Report Methods"

    ''' <summary>
    ''' This method is used to generate a Report and create a Word Document.
    ''' </summary>
    ''' <param name="projectId">ID of the Project for which the report is being generated.</param>
    ''' <param name="templateId">ID of the template which will be used to generate the report.</param>
    ''' <param name="templateName">Name of the template which will be used to generate the report.</param>
    ''' <param name="executionId">ID of the Execution, for which the report is required.</param>
    ''' <returns>Returns the result of generating the ticket for the report.</returns>
    Public Function GenerateReportWithScore(projectId As Integer, templateId As Integer, templateName As String, executionId As Long, ByVal reportGenerationId As Long, version As String, Optional ByVal filename As String = "", Optional ByVal docVersion As String = "", Optional ByVal dataSource As List(Of PlaceholdersParam) = Nothing, Optional ByVal reportOutputType As String = "PDF", Optional ByVal VerticalID As Integer = 0, Optional ByVal LanguageId As Integer = 0) As String
        ' Receives the text returned by GenerateTicket, which becomes the method's result.
        Dim operationMsg As String

        Try
            Dim objCheckListDB As New BrareVio
            Dim cntrGrandChild As Integer
            Dim reportfilename, reportfilecomplete As String
            Dim srvcTypeID As Integer
            Dim lstReportDatasource = New List(Of ReportDatasource)
            ' Starting from a fresh list keeps entries built by an earlier call on the same
            ' instance out of this report.
            _ReportDatasourceList = New List(Of ReportDatasource)
            Dim reportGeneration = New SPFTReportGeneration

            ' The template file is located from its ID, version and name, and serves only as the
            ' source for the conversion below.
            Dim templatefilecomplete = PI.WordReport.Utilities.GetTemplate(templateId, version, templateName)

            ' An empty or missing filename keeps the template name. For example, filename "" with
            ' templateName "Audit" names the report "Audit", while filename "Site1" replaces it.
            reportfilename = templateName
            If Not String.IsNullOrEmpty(filename) Then
                reportfilename = filename
            End If
            ' The report path depends on the project, execution, template, chosen file name,
            ' version and docVersion, so the same inputs point to the same file.
            reportfilecomplete = PI.WordReport.Utilities.GetReport(projectId, executionId, templateId, reportfilename, version, docVersion)

            ' Must run before the writer is created, because the writer is handed
            ' reportfilecomplete as its file to fill.
            ConvertDOTXtoDOCX.Convert(templatefilecomplete, reportfilecomplete)

            ' If no execution has this ID, FirstOrDefault yields the default and srvcTypeID
            ' becomes 0, so only configurations with service type 0 are picked up.
            srvcTypeID = (From a In objCheckListDB.PI_ChecklistExecutions Where a.ID = executionId Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault

            ' Only root configurations (ParentId Nothing) are fetched, ordered by SortOrder.
            ' Deeper levels are left to GetNextLevel, which receives each root's ID.
            Dim allConfigs = objCheckListDB.PI_ChecklistConfigurations.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = srvcTypeID AndAlso a.ParentId Is Nothing).OrderBy(Function(a) a.SortOrder).ToList()

            ' The counter is set once before the loop, not per root.
            cntrGrandChild = 1
            For Each objchecklistConfg In allConfigs

                ' Each root is added with an empty answer list before GetNextLevel is called for
                ' its ID, so roots are processed in SortOrder.
                AddItemToList(objchecklistConfg, New List(Of ReportDatasourceAnswers), cntrGrandChild)

                'Call again the procedure to generate the_ReportDatasource New List
                GetNextLevel(objCheckListDB, executionId, objchecklistConfg.ID, cntrGrandChild)
            Next


            'Generate the Report by passing _Report_details as parameter to the report generator function
            Dim wr As PI.WordReport.WordReportRework = New PI.WordReport.WordReportRework() With {.ReportFile = reportfilecomplete, .PrintScore = True}
            ' Hidden entries are dropped first, so HideInReport is always False here. Every
            ' visible entry must have dbOrderId and dbMultipleAnswers set, because .Value throws
            ' InvalidOperationException on an empty Nullable. dbIs_Critical falls back to False.
            wr.ReportDatasource = ReportDatasourceList.Where(Function(a) a.dbHideInReportGen = False).[Select](Function(a) New ReportData With {
                                                                                                                   .Description = a.dbLevelDescription,
                                                                                                                   .AlternateDescription = a.dbAltDescription,
                                                                                                                   .HeadingLevel = Convert.ToInt32(a.dbOrderId.Value),
                                                                                                                   .HideInReport = a.dbHideInReportGen,
                                                                                                                   .IsCritical = a.dbIs_Critical.GetValueOrDefault(False),
                                                                                                                   .LevelType = a.dbLevelType,
                                                                                                                   .Answers = CopyAnswerToReportDatasource(a.Answers),
                                                                                                                   .isMultipleAnswers = a.dbMultipleAnswers.Value}).ToList()
            ' Document-level details travel with the checklist rows to the same writer.
            wr.DocumentPresentDetails = DocumentDetailsDatasourceList
            ' Both generation steps run in this order on the same file before the ticket is issued
            ' for that file path.
            wr.GenerateReport()
            wr.GenerateDocumentReport()
            'now call the code to format link
            operationMsg = reportGeneration.GenerateTicket(executionId, reportGenerationId, reportfilecomplete, templateId, dataSource, reportOutputType, VerticalID, LanguageId)
        Catch webFex As WebFaultException
            Throw webFex
        Catch ex As Exception
            Throw ex

        End Try

        Return operationMsg
    End Function

    ''' <summary>
    ''' Follows the same flow as GenerateReportWithScore but writes through NewReportFormat.
    ''' ClientID, VerticalID and LanguageID are also passed into GenerateReport, and ClientID is
    ''' used only there.
    ''' </summary>
    Public Function GenerateReportNewFormat(projectId As Integer, templateId As Integer, templateName As String, executionId As Long, ByVal reportGenerationId As Long, version As String, Optional ByVal filename As String = "", Optional ByVal docVersion As String = "", Optional ByVal dataSource As List(Of PlaceholdersParam) = Nothing, Optional ByVal reportOutputType As String = "PDF", Optional ByVal VerticalID As Integer = 0, Optional ByVal LanguageID As Integer = 0, Optional ByVal ClientID As Integer = 0) As String
        Dim operationMsg As String

        Try
            Dim objCheckListDB As New BrareVio
            Dim cntrGrandChild As Integer
            Dim reportfilename, reportfilecomplete As String
            Dim srvcTypeID As Integer
            Dim lstReportDatasource = New List(Of ReportDatasource)
            ' Resetting here keeps rows from any earlier run on this instance out of the new
            ' report.
            _ReportDatasourceList = New List(Of ReportDatasource)
            Dim reportGeneration = New SPFTReportGeneration

            Dim templatefilecomplete = PI.WordReport.Utilities.GetTemplate(templateId, version, templateName)

            reportfilename = templateName
            If Not String.IsNullOrEmpty(filename) Then
                reportfilename = filename
            End If
            reportfilecomplete = PI.WordReport.Utilities.GetReport(projectId, executionId, templateId, reportfilename, version, docVersion)

            ConvertDOTXtoDOCX.Convert(templatefilecomplete, reportfilecomplete)

            ' A missing execution leaves srvcTypeID at 0, which selects configurations with
            ' service type 0.
            srvcTypeID = (From a In objCheckListDB.PI_ChecklistExecutions Where a.ID = executionId Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault

            ' Only roots are queried here. GetNextLevel receives each root's ID in SortOrder.
            Dim allConfigs = objCheckListDB.PI_ChecklistConfigurations.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = srvcTypeID AndAlso a.ParentId Is Nothing).OrderBy(Function(a) a.SortOrder).ToList()

            cntrGrandChild = 1
            For Each objchecklistConfg In allConfigs

                ' Each root starts with no answers of its own.
                AddItemToList(objchecklistConfg, New List(Of ReportDatasourceAnswers), cntrGrandChild)

                'Call again the procedure to generate the_ReportDatasource New List
                GetNextLevel(objCheckListDB, executionId, objchecklistConfg.ID, cntrGrandChild)
            Next


            'Generate the Report by passing _Report_details as parameter to the report generator function
            Dim wr As PI.WordReport.NewReportFormat = New PI.WordReport.NewReportFormat() With {.ReportFile = reportfilecomplete, .PrintScore = True}
            ' Same mapping as the scored report: only visible rows are kept, and a row with an
            ' empty dbOrderId or dbMultipleAnswers throws.
            wr.ReportDatasource = ReportDatasourceList.Where(Function(a) a.dbHideInReportGen = False).[Select](Function(a) New ReportData With {
                                                                                                                   .Description = a.dbLevelDescription,
                                                                                                                   .AlternateDescription = a.dbAltDescription,
                                                                                                                   .HeadingLevel = Convert.ToInt32(a.dbOrderId.Value),
                                                                                                                   .HideInReport = a.dbHideInReportGen,
                                                                                                                   .IsCritical = a.dbIs_Critical.GetValueOrDefault(False),
                                                                                                                   .LevelType = a.dbLevelType,
                                                                                                                   .Answers = CopyAnswerToReportDatasource(a.Answers), .isMultipleAnswers = a.dbMultipleAnswers.Value}).ToList()
            wr.DocumentPresentDetails = DocumentDetailsDatasourceList
            ' Unlike the scored report, generation here takes client, vertical and language IDs.
            wr.GenerateReport(ClientID, VerticalID, LanguageID)
            wr.GenerateDocumentReport()
            'now call the code to format link
            operationMsg = reportGeneration.GenerateTicket(executionId, reportGenerationId, reportfilecomplete, templateId, dataSource, reportOutputType, VerticalID, LanguageID)
        Catch webFex As WebFaultException
            Throw webFex
        Catch ex As Exception
            Throw ex

        End Try

        Return operationMsg
    End Function

#End Region

#Region "Generate PDF Report Methods"
    ''' <summary>
    ''' Unlike the two Word flows, no template or report file is prepared and no ticket is issued.
    ''' The path returned by the writer's Create is the result. The execution ID is an Integer here,
    ''' while the other flows take a Long.
    ''' </summary>
    Public Function GeneratePDFPropertyAudit(ByVal executionID As Integer, ByVal clientInfo As PI.WordReport.ClientDetails) As String
        Dim sReportPath As String

        Try
            Dim objCheckListDB As New BrareVio
            Dim cntrGrandChild As Integer
            Dim srvcTypeID As Integer
            Dim lstReportDatasource = New List(Of ReportDatasource)
            ' The shared list is cleared so only this execution's rows are read back after the
            ' loop.
            _ReportDatasourceList = New List(Of ReportDatasource)

            ' If no execution matches, srvcTypeID falls back to 0.
            srvcTypeID = (From a In objCheckListDB.PI_ChecklistExecutions Where a.ID = executionID Select a.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault

            ' Roots for the service type are fetched in SortOrder, and GetNextLevel receives each
            ' root's ID.
            Dim allConfigs = objCheckListDB.PI_ChecklistConfigurations.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = srvcTypeID AndAlso a.ParentId Is Nothing).OrderBy(Function(a) a.SortOrder).ToList()

            ' The counter starts at 1 and is not reset between roots.
            cntrGrandChild = 1
            For Each objchecklistConfg In allConfigs

                AddItemToList(objchecklistConfg, New List(Of ReportDatasourceAnswers), cntrGrandChild)

                'Call again the procedure to generate the_ReportDatasource New List
                GetNextLevel(objCheckListDB, executionID, objchecklistConfg.ID, cntrGrandChild)
            Next

            'Generate the Report by passing _Report_details as parameter to the report generator function
            Dim wr As PI.WordReport.PropertyAudit = New PI.WordReport.PropertyAudit(clientInfo)
            ' isMultipleAnswers is not set in this mapping, so each ReportData keeps that
            ' property's default. dbOrderId must still hold a value for every visible row, or
            ' .Value throws.
            wr.ReportDatasource = ReportDatasourceList.Where(Function(a) a.dbHideInReportGen = False).[Select](Function(a) New ReportData With {
                                                                                                                   .Description = a.dbLevelDescription,
                                                                                                                   .AlternateDescription = a.dbAltDescription,
                                                                                                                   .HeadingLevel = Convert.ToInt32(a.dbOrderId.Value),
                                                                                                                   .HideInReport = a.dbHideInReportGen,
                                                                                                                   .IsCritical = a.dbIs_Critical.GetValueOrDefault(False),
                                                                                                                   .LevelType = a.dbLevelType,
                                                                                                                   .Answers = CopyAnswerToReportDatasource(a.Answers)}).ToList()
            ' The client details given to the writer's constructor and the mapped rows are all it
            ' receives before Create produces the file and its path.
            sReportPath = wr.Create()
        Catch webFex As WebFaultException
            Throw webFex
        Catch ex As Exception
            Throw ex

        End Try
        ' Holds the path set by Create, since any exception leaves the method before this line.
        Return sReportPath
    End Function
#End Region


End Class
End Namespace
