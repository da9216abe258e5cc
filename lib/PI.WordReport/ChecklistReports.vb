Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace PI.WordReport

    ''' <summary>
    ''' Writes a checklist execution into a report file the caller has already made from the
    ''' template (ReportFile): GenerateReport adds the checklist (ReportDatasource) at the end of the
    ''' document, GenerateDocumentReport the list of the documents present. The placeholders are
    ''' filled afterwards by the business layer (SPFTReportGeneration.GenerateTicket).
    ''' </summary>
    Public Class WordReportRework
        Public Property ReportFile As String
        Public Property ReportDatasource As List(Of ReportData)
        Public Property DocumentPresentDetails As List(Of DOCUMENTPRESENT)
        ''' <summary>Writes each answer's scale beside it.</summary>
        Public Property PrintScore As Boolean

        ''' <summary>Only executed answers are written.</summary>
        Protected Overridable ReadOnly Property OnlyExecutedAnswers As Boolean
            Get
                Return True
            End Get
        End Property

        Public Sub GenerateReport()
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(ReportFile, True)
                WordWriter.AppendChecklist(doc, ReportDatasource, PrintScore, OnlyExecutedAnswers)
                doc.MainDocumentPart.Document.Save()
            End Using
        End Sub

        ''' <summary>A two-column table: document, and [X] when present. Nothing is written for no documents.</summary>
        Public Sub GenerateDocumentReport()
            If DocumentPresentDetails Is Nothing OrElse DocumentPresentDetails.Count = 0 Then Return
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(ReportFile, True)
                Dim rows = DocumentPresentDetails.Where(Function(d) d IsNot Nothing).Select(Function(d) New String() {d.Description, If(d.IsPresent, "X", String.Empty)})
                WordWriter.Append(doc.MainDocumentPart.Document.Body, WordWriter.BuildTable(doc, Nothing, rows))
                doc.MainDocumentPart.Document.Save()
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' The newer layout: every answer of a question is listed, each marked as chosen or not.
    ''' </summary>
    Public Class NewReportFormat
        Inherits WordReportRework

        Protected Overrides ReadOnly Property OnlyExecutedAnswers As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>The client, vertical and language the caller works for; the layout is the same for all.</summary>
        Public Overloads Sub GenerateReport(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer)
            GenerateReport()
        End Sub
    End Class

    ''' <summary>The asset report: the same writer, fed with the asset checklist.</summary>
    Public Class AssetsReport
        Inherits WordReportRework
    End Class

    ''' <summary>
    ''' A report made without a template: Create writes the client heading and the checklist into a
    ''' new document under the generated-report folder, converts it to PDF, removes the Word file
    ''' and returns the PDF's path.
    ''' </summary>
    Public Class PDFReport
        Private ReadOnly _client As ClientDetails

        Public Property ReportDatasource As List(Of ReportData)

        Public Sub New(ByVal clientInfo As ClientDetails)
            _client = clientInfo
        End Sub

        Public Function Create() As String
            Dim folder As String = Utilities.GetFileType(Utilities.GetFileType(Utilities.FileType.GeneratedReport) & "pdf\")
            Dim docPath As String = Path.Combine(folder, Guid.NewGuid().ToString() & ".docx")
            WordWriter.CreateBlank(docPath)
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(docPath, True)
                WriteHeading(doc, doc.MainDocumentPart.Document.Body)
                WordWriter.AppendChecklist(doc, ReportDatasource, True, True)
                doc.MainDocumentPart.Document.Save()
            End Using
            Dim pdfPath As String = GeneratePDF.GeneratePDF.PrintFile(docPath)
            File.Delete(docPath)
            Return pdfPath
        End Function

        ''' <summary>The lines above the checklist: the inspection code.</summary>
        Protected Overridable Sub WriteHeading(ByVal doc As WordprocessingDocument, ByVal body As Body)
            If _client IsNot Nothing AndAlso Not String.IsNullOrEmpty(_client.InspectionCode) Then
                WordWriter.Append(body, WordWriter.TextParagraph(_client.InspectionCode, True, Nothing, 32))
            End If
        End Sub
    End Class

    ''' <summary>The property audit PDF: the PDF report of the audit checklist.</summary>
    Public Class PropertyAudit
        Inherits PDFReport

        Public Sub New(ByVal clientInfo As ClientDetails)
            MyBase.New(clientInfo)
        End Sub
    End Class

    ''' <summary>The gas inspection PDF: its heading is the data source's title and fields.</summary>
    Public Class GasPDFReport
        Inherits PDFReport

        Private ReadOnly _source As DataSourceforGasReport

        Public Sub New(ByVal source As DataSourceforGasReport)
            MyBase.New(Nothing)
            _source = source
        End Sub

        Protected Overrides Sub WriteHeading(ByVal doc As WordprocessingDocument, ByVal body As Body)
            If _source Is Nothing Then Return
            If Not String.IsNullOrEmpty(_source.Title) Then WordWriter.Append(body, WordWriter.TextParagraph(_source.Title, True, Nothing, 32))
            If _source.Fields Is Nothing Then Return
            Dim rows As New List(Of String())
            For Each field In _source.Fields.Where(Function(f) f IsNot Nothing)
                If field.IsTable AndAlso field.Table IsNot Nothing Then
                    If rows.Count > 0 Then WordWriter.Append(body, WordWriter.BuildTable(doc, Nothing, rows))
                    rows = New List(Of String())
                    WordWriter.Append(body, WordWriter.TextParagraph(field.Name, True))
                    WordWriter.Append(body, WordWriter.BuildTable(doc, field.Table, field.StyleName))
                Else
                    rows.Add(New String() {field.Name, field.Text})
                End If
            Next
            If rows.Count > 0 Then WordWriter.Append(body, WordWriter.BuildTable(doc, Nothing, rows))
        End Sub
    End Class

End Namespace
