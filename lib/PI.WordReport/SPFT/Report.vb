Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports WELMERIA.MSWord

Namespace PI.WordReport.SPFT

    ''' <summary>
    ''' Fills the placeholders of a Word document in place. ReportFilePath is the document (the
    ''' caller has already copied the template there); each PlaceholdersParam replaces the text of its
    ''' Name with its Text, or, when IsTable is set and Table holds data, the placeholder's paragraph
    ''' with a table of that data. With PDF set, the filled document is also converted to PDF
    ''' beside it (same name, lower case, .pdf).
    ''' </summary>
    Public Class Report

        ''' <summary>A placeholder as the templates write them: "[#Name#]".</summary>
        Private Shared ReadOnly PlaceholderPattern As New Regex("\[#.*?#\]")

        Private ReadOnly _placeholders As List(Of PlaceholdersParam)

        Public Property ReportFilePath As String
        Public Property PDF As Boolean

        Public Sub New(ByVal placeholders As List(Of PlaceholdersParam))
            _placeholders = If(placeholders, New List(Of PlaceholdersParam))
        End Sub

        ''' <summary>
        ''' Fills the document and, with PDF, writes the PDF. defaultBookMarkValue is the template's
        ''' default bookmark value: every "[#...#]" placeholder the list did not fill is replaced by
        ''' it; Nothing leaves such placeholders as they are. Returns False when the document does
        ''' not exist.
        ''' </summary>
        Public Function Generate(ByVal defaultBookMarkValue As String) As Boolean
            If String.IsNullOrEmpty(ReportFilePath) OrElse Not File.Exists(ReportFilePath) Then Return False

            Using doc As WordprocessingDocument = WordprocessingDocument.Open(ReportFilePath, True)
                Fill(doc, _placeholders, defaultBookMarkValue)
                doc.MainDocumentPart.Document.Save()
            End Using

            If PDF Then
                Dim pdfPath As String = GeneratePDF.GeneratePDF.PrintFile(ReportFilePath)
                Return File.Exists(pdfPath)
            End If
            Return True
        End Function

        ''' <summary>The filling itself, shared by the report generators.</summary>
        Friend Shared Sub Fill(ByVal doc As WordprocessingDocument, ByVal placeholders As IEnumerable(Of PlaceholdersParam), ByVal defaultBookMarkValue As String)
            For Each param As PlaceholdersParam In placeholders
                If param Is Nothing OrElse String.IsNullOrEmpty(param.Name) Then Continue For
                If param.IsTable AndAlso param.Table IsNot Nothing Then
                    PlaceTable(doc, param)
                Else
                    Dim style As String = If(WordWriter.HasStyle(doc, param.StyleName), param.StyleName, Nothing)
                    For Each p As Paragraph In TextReplacer.AllParagraphs(doc)
                        TextReplacer.ReplaceInParagraph(p, param.Name, param.Text, True, style)
                    Next
                End If
            Next

            If defaultBookMarkValue IsNot Nothing Then
                For Each p As Paragraph In TextReplacer.AllParagraphs(doc)
                    Dim full As String = String.Concat(TextReplacer.OwnTexts(p).Select(Function(t) t.Text))
                    For Each token As String In PlaceholderPattern.Matches(full).Cast(Of Match)().Select(Function(m) m.Value).Distinct().ToList()
                        TextReplacer.ReplaceInParagraph(p, token, defaultBookMarkValue, True)
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Puts the table where the placeholder stands: before its paragraph, which then loses the
        ''' placeholder text and is removed when nothing else is left in it (a table cell keeps its
        ''' last paragraph, as Word requires one).
        ''' </summary>
        Private Shared Sub PlaceTable(ByVal doc As WordprocessingDocument, ByVal param As PlaceholdersParam)
            For Each p As Paragraph In TextReplacer.AllParagraphs(doc)
                Dim full As String = String.Concat(TextReplacer.OwnTexts(p).Select(Function(t) t.Text))
                If full.IndexOf(param.Name, StringComparison.Ordinal) < 0 Then Continue For
                p.InsertBeforeSelf(WordWriter.BuildTable(doc, param.Table, param.StyleName))
                TextReplacer.ReplaceInParagraph(p, param.Name, param.Text, True)
                Dim rest As String = String.Concat(TextReplacer.OwnTexts(p).Select(Function(t) t.Text))
                Dim isLastInCell As Boolean = TypeOf p.Parent Is TableCell AndAlso p.Parent.Elements(Of Paragraph)().Count() = 1
                If rest.Trim().Length = 0 AndAlso Not isLastInCell AndAlso Not p.Descendants(Of Drawing)().Any() Then p.Remove()
            Next
        End Sub

    End Class

End Namespace
