Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.WordReport
Imports WELMERIA.MSWord
Imports Xunit

''' <summary>The report engine (lib/PI.WordReport): Word templates filled, PDFs written and merged.</summary>
Public Class WordReportTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own temp folder, which
    ''' Dispose deletes with its contents.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "wordreport-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>A document whose paragraphs hold the given texts; a text given as several parts is split over runs.</summary>
    Private Function MakeDocument(name As String, ParamArray paragraphs As String()()) As String
        ' Each inner array is one paragraph and each string its own run. Spaces are preserved so
        ' text like "Cliente: " keeps its trailing space.
        Dim file As String = Path.Combine(_folder, name)
        Using doc = WordprocessingDocument.Create(file, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Dim main = doc.AddMainDocumentPart()
            main.Document = New Document(New Body())
            For Each parts In paragraphs
                main.Document.Body.AppendChild(New Paragraph(parts.Select(Function(t) New Run(New Text(t) With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve})).ToArray()))
            Next
            main.Document.Save()
        End Using
        Return file
    End Function

    Private Shared Function BodyText(file As String) As String
        Using doc = WordprocessingDocument.Open(file, False)
            ' Only top-level body paragraphs are joined, one per line, so text inside tables is
            ' left out.
            Return String.Join(vbLf, doc.MainDocumentPart.Document.Body.Elements(Of Paragraph)().Select(Function(p) p.InnerText))
        End Using
    End Function

    <Fact>
    Public Sub Report_FillsPlaceholdersAndTable_AndWritesPdf()
        ' "[#Customer" and "Name#]" sit in separate runs, so the placeholder is found only if run
        ' texts are read together. [#Unmapped#] has no value given.
        Dim file = MakeDocument("Letter_A.docx", {"Cliente: [#Customer", "Name#]"}, {"Morada: [#CustomerAddress#]"}, {"[#SB_Objects#]"}, {"Obs: [#Unmapped#]"})
        Dim objects As New DataTable()
        objects.Columns.Add("Code")
        objects.Columns.Add("Description")
        objects.Rows.Add("OBJ-1", "Caldeira")
        objects.Rows.Add("OBJ-2", "Esquentador")
        Dim values As New List(Of PlaceholdersParam) From {
            New PlaceholdersParam With {.Name = "[#CustomerName#]", .Text = "Maria Silva"},
            New PlaceholdersParam With {.Name = "[#CustomerAddress#]", .Text = "Rua A, 1"},
            New PlaceholdersParam With {.Name = "[#SB_Objects#]", .Text = "", .IsTable = True, .Table = objects, .StyleName = "Custom1"}}

        Dim report As New PI.WordReport.SPFT.Report(values) With {.ReportFilePath = file, .PDF = True}

        ' "-" is the text put in for placeholders with no value, which turns "[#Unmapped#]" into
        ' "Obs: -".
        Assert.True(report.Generate("-"))
        Dim text = BodyText(file)
        Assert.True(text.Contains("Cliente: Maria Silva"), text)
        Assert.True(text.Contains("Morada: Rua A, 1"), text)
        Assert.True(text.Contains("Obs: -"), text)
        ' No "[#" is left, including the table placeholder, whose paragraph gives way to the
        ' table.
        Assert.False(text.Contains("[#"), text)
        Using doc = WordprocessingDocument.Open(file, False)
            Dim table = doc.MainDocumentPart.Document.Body.Elements(Of Table)().Single()
            ' Each row becomes its cells' texts. Row 0 holds the column names and row 2 the second
            ' data row.
            Dim rows = table.Elements(Of TableRow)().Select(Function(r) r.Elements(Of TableCell)().Select(Function(c) c.InnerText).ToArray()).ToList()
            Assert.Equal({"Code", "Description"}, rows(0))
            Assert.Equal({"OBJ-2", "Esquentador"}, rows(2))
        End Using
        ' The PDF is written beside the document, its name in lower case, as the callers expect.
        Dim pdf = Path.Combine(_folder, "letter_a.pdf")
        Assert.True(IO.File.Exists(pdf))
        Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(pdf), 0, 4))
    End Sub

    <Fact>
    Public Sub Report_WithoutDefaultValue_LeavesUnfilledPlaceholders_AndMissingFileFails()
        Dim file = MakeDocument("plain.docx", {"[#Known#] [#Other#]"})
        Dim report As New PI.WordReport.SPFT.Report(New List(Of PlaceholdersParam) From {New PlaceholdersParam With {.Name = "[#Known#]", .Text = "A" & vbCrLf & "B"}}) With {.ReportFilePath = file}

        Assert.True(report.Generate(Nothing))
        ' "A" CRLF "B" becomes A, a break and B: the paragraph text reads "AB" and one Break
        ' element appears. With no default value, [#Other#] stays as written.
        Assert.Equal("AB [#Other#]", BodyText(file))
        Using doc = WordprocessingDocument.Open(file, False)
            Assert.Single(doc.MainDocumentPart.Document.Body.Descendants(Of Break)())
        End Using
        ' PDF was not set, so no PDF is written.
        Assert.False(IO.File.Exists(Path.Combine(_folder, "plain.pdf")))

        report.ReportFilePath = Path.Combine(_folder, "missing.docx")
        ' A missing template makes Generate return False.
        Assert.False(report.Generate(""))
    End Sub

    <Fact>
    Public Sub Checklist_WritesExecutedAnswers_NewFormatMarksEveryAnswer()
        ' A heading, a hidden heading, and a question whose answers are one executed and one not.
        Dim data As New List(Of ReportData) From {
            New ReportData With {.Description = "Ventilação", .HeadingLevel = 1, .LevelType = "L"},
            New ReportData With {.Description = "Hidden", .HeadingLevel = 1, .HideInReport = True},
            New ReportData With {.Description = "Q1", .AlternateDescription = "Grelha livre?", .HeadingLevel = 2, .LevelType = "Q", .Answers = New List(Of ReportDataAnswers) From {
                New ReportDataAnswers With {.Description = "Sim", .IsExecuted = True, .Observation = "ok", .Scale = 3D},
                New ReportDataAnswers With {.Description = "Não", .IsExecuted = False}}}}
        Dim rework = MakeDocument("rework.docx", {"Relatório"})
        Dim newFormat = MakeDocument("new.docx", {"Relatório"})

        Dim wr As New WordReportRework With {.ReportFile = rework, .PrintScore = True, .ReportDatasource = data}
        wr.GenerateReport()
        Dim nf As New NewReportFormat With {.ReportFile = newFormat, .ReportDatasource = data}
        nf.GenerateReport(1, 1, 1)

        ' The rework format writes the question's alternate description and only executed answers,
        ' with observation and, since PrintScore is set, the scale in brackets. The hidden heading
        ' and "Q1" do not appear.
        Assert.Equal("Relatório" & vbLf & "Ventilação" & vbLf & "Grelha livre?" & vbLf & "Sim: ok [3]", BodyText(rework))
        ' The new format lists every answer, [X] for executed and [ ] otherwise. "Não" has no
        ' observation, so it has no colon.
        Assert.Equal("Relatório" & vbLf & "Ventilação" & vbLf & "Grelha livre?" & vbLf & "[X] Sim: ok" & vbLf & "[ ] Não", BodyText(newFormat))
    End Sub

    <Fact>
    Public Sub Merge_PutsFilesInOrder_TwiceWithDuplicate_FindingNamesInAnyCase()
        Dim one = Path.Combine(_folder, "One.pdf")
        Dim two = Path.Combine(_folder, "two.pdf")
        ' One.pdf gets one page and two.pdf two.
        For Each item In {Tuple.Create(one, 1), Tuple.Create(two, 2)}
            Using pdf As New PdfSharp.Pdf.PdfDocument()
                For i = 1 To item.Item2
                    pdf.AddPage()
                Next
                pdf.Save(item.Item1)
            End Using
        Next

        ' The business layer lower-cases the paths it passes and writes them with "\".
        Dim merged = New ShlokPDFGenerate().CombineMultiplePDFsToTemp({one.ToLowerInvariant(), two.Replace("/", "\")}, _folder & "\out\", True)

        Assert.StartsWith(Path.Combine(_folder, "out"), merged)
        ' Import mode is enough to count the merged pages.
        Using result = PdfSharp.Pdf.IO.PdfReader.Open(merged, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(6, result.PageCount)
        End Using
    End Sub

End Class
