Imports DocumentFormat.OpenXml.Packaging
Imports PI.WordReport.DataSource
Imports WELMERIA.MSWord

Namespace PI.WordReport

    ''' <summary>
    ''' The template report of a checklist execution. The business layer loads ReportDataSources
    ''' first (GetCheckListExecutionProcessdatas); this copies the template into the execution's
    ''' report file, fills the mapped header fields, the fixed texts and the execution's placeholder
    ''' values, and adds the answers, the selected colour results with their observations, and the
    ''' risk count per scale. It returns the Word file's path; the caller fills the rest and converts
    ''' it (SPFTReportGeneration.GenerateTicket), so placeholders this does not know are left as they
    ''' are.
    ''' </summary>
    Public Class RptGeneration

        Public Function GenerateDocumentFileForTemplateCheckListExecution(ByVal projectId As Integer, ByVal templateId As Integer, ByVal templateName As String, ByVal mainReport As Boolean,
                                                                       ByVal executionId As Long, ByVal version As String, ByVal placeholders As List(Of PlaceholdersParam), ByVal dataSource As Object,
                                                                       ByVal reportType As String, ByVal reportNumber As String, ByVal reportCreationYear As String,
                                                                       ByVal reportFileName As String, ByVal docVersion As String) As String
            Dim template As String = Utilities.GetTemplate(templateId, version, templateName)
            Dim reportPath As String = Utilities.GetReport(projectId, executionId, templateId, If(String.IsNullOrEmpty(reportFileName), templateName, reportFileName), version, docVersion)
            WordWriter.CreateFromTemplate(template, reportPath)

            Dim values As List(Of PlaceholdersParam) = SourcePlaceholders()
            If placeholders IsNot Nothing Then values.AddRange(placeholders)

            Using doc As WordprocessingDocument = WordprocessingDocument.Open(reportPath, True)
                SPFT.Report.Fill(doc, values, Nothing)
                Dim body = doc.MainDocumentPart.Document.Body
                Dim answers = WordWriter.ObjectTable(doc, ReportDataSources.ReportGenration_CheckListExecutionData, "dbDescription", "dbDisplayText", "dbFreetext", "dbScaleDisplayText")
                If answers IsNot Nothing Then WordWriter.Append(body, answers)
                Dim colours = WordWriter.ObjectTable(doc, ReportDataSources.ReportGenration_CheckListResultView, "dbColorDescription")
                If colours IsNot Nothing Then WordWriter.Append(body, colours)
                Dim observations = WordWriter.ObjectTable(doc, ReportDataSources.ReportGenration_CheckListResultViewObservations, "dbObserDescription", "dbObservation")
                If observations IsNot Nothing Then WordWriter.Append(body, observations)
                Dim risks = WordWriter.ObjectTable(doc, ReportDataSources.ReportGenration_CheckListExecutionCalculateRiskFactor_ScaleWise, "dbScaleDisplayText", "dbRiskCount")
                If risks IsNot Nothing Then WordWriter.Append(body, risks)
                doc.MainDocumentPart.Document.Save()
            End Using
            Return reportPath
        End Function

        ''' <summary>
        ''' The placeholder values from ReportDataSources: each mapping's control takes the header
        ''' field it names (or its free text when the header has no such field), each fixed text its
        ''' content under its heading, each execution placeholder its typed value.
        ''' </summary>
        Friend Shared Function SourcePlaceholders() As List(Of PlaceholdersParam)
            Dim result As New List(Of PlaceholdersParam)
            Dim header As BLReportFormFields = If(ReportDataSources.ReportGeneration_CommonFormfields, New List(Of BLReportFormFields)).FirstOrDefault()
            For Each mapping In If(ReportDataSources.ReportGeneration_Mappingfields, New List(Of BLProjectRelatorio))
                If mapping Is Nothing OrElse String.IsNullOrEmpty(mapping.dbControlName) Then Continue For
                Dim field As Reflection.PropertyInfo = If(header Is Nothing OrElse String.IsNullOrEmpty(mapping.dbFieldName), Nothing,
                    GetType(BLReportFormFields).GetProperty(mapping.dbFieldName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase))
                Dim value As String = If(field IsNot Nothing, If(Convert.ToString(field.GetValue(header, Nothing)), String.Empty), mapping.dbFreeText)
                If value IsNot Nothing Then result.Add(New PlaceholdersParam With {.Name = mapping.dbControlName, .Text = value})
            Next
            For Each mark In If(ReportDataSources.ReportGeneration_BookMark, New List(Of BLBoookMark))
                If mark Is Nothing OrElse String.IsNullOrEmpty(mark.BookMark) Then Continue For
                Dim text As String = If(String.IsNullOrEmpty(mark.BookMarkHeading), mark.BookMarkContent, mark.BookMarkHeading & vbLf & mark.BookMarkContent)
                result.Add(New PlaceholdersParam With {.Name = mark.BookMark, .Text = text})
            Next
            For Each answer In If(ReportDataSources.ReportGeneration_BookMarkAnswers, New List(Of BlBookMarkAnswers))
                If answer Is Nothing OrElse String.IsNullOrEmpty(answer.dbPholderName) Then Continue For
                result.Add(New PlaceholdersParam With {.Name = answer.dbPholderName, .Text = answer.dbPholderValue})
            Next
            Return result
        End Function

    End Class

    ''' <summary>The template report without images (the engine writes no images).</summary>
    Public Class RptGenerationDefault
        Inherits RptGeneration

        ''' <summary>versionDetails is the version text of the report, given as the placeholder "[#VersionDetails#]".</summary>
        Public Overloads Function GenerateDocumentFileForTemplateCheckListExecution(ByVal projectId As Integer, ByVal templateId As Integer, ByVal templateName As String, ByVal mainReport As Boolean,
                                                                                 ByVal executionId As Long, ByVal version As String, ByVal placeholders As List(Of PlaceholdersParam), ByVal dataSource As Object,
                                                                                 ByVal reportType As String, ByVal reportNumber As String, ByVal reportCreationYear As String, ByVal versionDetails As String,
                                                                                 ByVal reportFileName As String, ByVal docVersion As String) As String
            Dim values As New List(Of PlaceholdersParam)
            If placeholders IsNot Nothing Then values.AddRange(placeholders)
            values.Add(New PlaceholdersParam With {.Name = "[#VersionDetails#]", .Text = versionDetails})
            Return GenerateDocumentFileForTemplateCheckListExecution(projectId, templateId, templateName, mainReport, executionId, version, values, dataSource, reportType, reportNumber, reportCreationYear, reportFileName, docVersion)
        End Function
    End Class

    ''' <summary>The EAPS template report.</summary>
    Public Class RptGenerationEaps
        Inherits RptGenerationDefault
    End Class

    ''' <summary>The quality template report.</summary>
    Public Class RptGenerationQuali
        Inherits RptGenerationDefault
    End Class

    ''' <summary>The elevator template report.</summary>
    Public Class RptGenerationElevator
        Inherits RptGeneration
    End Class

    ''' <summary>The Central Med template report.</summary>
    Public Class RptGenerationCM
        Inherits RptGeneration
    End Class

End Namespace
