Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace PI.WordReport

    ''' <summary>
    ''' The Word building blocks every generator shares: a document from a template or from
    ''' nothing, headings, paragraphs, tables from a DataTable, and the placement of those at the end
    ''' of the body.
    ''' </summary>
    Friend Module WordWriter

        ''' <summary>
        ''' Copies a template (.dotx or .docx) to reportPath as a Word document. With no template
        ''' file (empty name or missing file) an empty document is created instead.
        ''' </summary>
        Public Sub CreateFromTemplate(ByVal templatePath As String, ByVal reportPath As String)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(reportPath)))
            If String.IsNullOrEmpty(templatePath) OrElse Not File.Exists(templatePath) Then
                CreateBlank(reportPath)
                Return
            End If
            File.Copy(templatePath, reportPath, True)
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(reportPath, True)
                doc.ChangeDocumentType(WordprocessingDocumentType.Document)
            End Using
        End Sub

        Public Sub CreateBlank(ByVal reportPath As String)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(reportPath)))
            Using doc As WordprocessingDocument = WordprocessingDocument.Create(reportPath, WordprocessingDocumentType.Document)
                Dim main As MainDocumentPart = doc.AddMainDocumentPart()
                main.Document = New Document(New Body())
                main.Document.Save()
            End Using
        End Sub

        ''' <summary>Adds an element at the end of the body, before the closing section properties.</summary>
        Public Sub Append(ByVal body As Body, ByVal element As OpenXmlElement)
            Dim sect As SectionProperties = body.Elements(Of SectionProperties)().LastOrDefault()
            If sect IsNot Nothing Then
                sect.InsertBeforeSelf(element)
            Else
                body.AppendChild(element)
            End If
        End Sub

        Public Function TextParagraph(ByVal text As String, Optional ByVal bold As Boolean = False, Optional ByVal color As String = Nothing, Optional ByVal fontSizeHalfPoints As Integer = 0, Optional ByVal styleId As String = Nothing) As Paragraph
            Dim runProps As New RunProperties()
            If bold Then runProps.AppendChild(New Bold())
            If Not String.IsNullOrEmpty(color) Then runProps.AppendChild(New Color() With {.Val = color})
            If fontSizeHalfPoints > 0 Then runProps.AppendChild(New FontSize() With {.Val = fontSizeHalfPoints.ToString()})
            Dim run As New Run(runProps, New Text(If(text, String.Empty)) With {.Space = SpaceProcessingModeValues.Preserve})
            Dim p As New Paragraph()
            If Not String.IsNullOrEmpty(styleId) Then p.AppendChild(New ParagraphProperties(New ParagraphStyleId() With {.Val = styleId}))
            p.AppendChild(run)
            Return p
        End Function

        ''' <summary>
        ''' A heading of the given level (1 is the top). The template's "HeadingN" style is used when
        ''' it has one; otherwise the heading is bold, larger for the upper levels. Critical items are
        ''' written in red.
        ''' </summary>
        Public Function Heading(ByVal doc As WordprocessingDocument, ByVal text As String, ByVal level As Integer, ByVal critical As Boolean) As Paragraph
            level = System.Math.Max(1, System.Math.Min(level, 9))
            Dim styleId As String = "Heading" & level.ToString()
            Dim color As String = If(critical, "C00000", Nothing)
            If HasStyle(doc, styleId) Then Return TextParagraph(text, False, color, 0, styleId)
            Return TextParagraph(text, True, color, System.Math.Max(22, 32 - 4 * (level - 1)))
        End Function

        Public Function HasStyle(ByVal doc As WordprocessingDocument, ByVal styleId As String) As Boolean
            If String.IsNullOrEmpty(styleId) Then Return False
            Dim stylesPart As StyleDefinitionsPart = doc.MainDocumentPart.StyleDefinitionsPart
            If stylesPart Is Nothing OrElse stylesPart.Styles Is Nothing Then Return False
            Return stylesPart.Styles.Elements(Of Style)().Any(Function(s) String.Equals(s.StyleId?.Value, styleId, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' A table with a bold header row of the column names and one row per data row. The named
        ''' table style is used when the document has it; otherwise the table gets single borders.
        ''' </summary>
        Public Function BuildTable(ByVal doc As WordprocessingDocument, ByVal data As DataTable, Optional ByVal styleName As String = Nothing) As Table
            Dim headers As New List(Of String)
            For Each column As DataColumn In data.Columns
                headers.Add(column.ColumnName)
            Next
            Dim rows As New List(Of String())
            For Each row As DataRow In data.Rows
                rows.Add(row.ItemArray.Select(Function(v) Convert.ToString(v)).ToArray())
            Next
            Return BuildTable(doc, headers.ToArray(), rows, styleName)
        End Function

        Public Function BuildTable(ByVal doc As WordprocessingDocument, ByVal headers As String(), ByVal rows As IEnumerable(Of String()), Optional ByVal styleName As String = Nothing) As Table
            Dim props As New TableProperties()
            If HasStyle(doc, styleName) Then
                props.AppendChild(New TableStyle() With {.Val = styleName})
            Else
                Dim line As Func(Of BorderType, BorderType) = Function(b)
                                                                   b.Val = BorderValues.Single
                                                                   b.Size = 4UI
                                                                   Return b
                                                               End Function
                props.AppendChild(New TableBorders(line(New TopBorder()), line(New LeftBorder()), line(New BottomBorder()), line(New RightBorder()), line(New InsideHorizontalBorder()), line(New InsideVerticalBorder())))
            End If
            props.AppendChild(New TableWidth() With {.Width = "5000", .Type = TableWidthUnitValues.Pct})
            Dim table As New Table(props)
            If headers IsNot Nothing AndAlso headers.Length > 0 Then table.AppendChild(TableRow(headers, True))
            For Each cells As String() In rows
                table.AppendChild(TableRow(cells, False))
            Next
            Return table
        End Function

        Private Function TableRow(ByVal cells As String(), ByVal bold As Boolean) As TableRow
            Dim row As New TableRow()
            For Each value As String In cells
                row.AppendChild(New TableCell(TextParagraph(value, bold)))
            Next
            Return row
        End Function

        ''' <summary>
        ''' Writes the checklist at the end of the body, in list order: each level as a heading of its
        ''' HeadingLevel (the alternate description when it has one), then the answers. Only executed
        ''' answers are written (all answers when onlyExecuted is False, each marked [X] or [ ]): the
        ''' answer, its observation, its formula description, its scale when printScore is set, and
        ''' its observation table. Hidden levels are skipped.
        ''' </summary>
        Public Sub AppendChecklist(ByVal doc As WordprocessingDocument, ByVal data As IEnumerable(Of ReportData), ByVal printScore As Boolean, ByVal onlyExecuted As Boolean)
            If data Is Nothing Then Return
            Dim body As Body = doc.MainDocumentPart.Document.Body
            For Each level As ReportData In data
                If level Is Nothing OrElse level.HideInReport Then Continue For
                Dim title As String = If(String.IsNullOrEmpty(level.AlternateDescription), level.Description, level.AlternateDescription)
                Append(body, Heading(doc, title, level.HeadingLevel, level.IsCritical))
                If level.Answers Is Nothing Then Continue For
                For Each answer As ReportDataAnswers In level.Answers
                    If answer Is Nothing OrElse (onlyExecuted AndAlso Not answer.IsExecuted) Then Continue For
                    Dim line As String = If(answer.Description, String.Empty)
                    If Not onlyExecuted Then line = If(answer.IsExecuted, "[X] ", "[ ] ") & line
                    If answer.IsExecuted AndAlso Not String.IsNullOrEmpty(answer.Observation) Then line &= ": " & answer.Observation
                    If answer.IsExecuted AndAlso Not String.IsNullOrEmpty(answer.FormulaDescription) Then line &= " (" & answer.FormulaDescription & ")"
                    If printScore AndAlso answer.Scale.HasValue Then line &= " [" & answer.Scale.Value.ToString("0.##", Globalization.CultureInfo.InvariantCulture) & "]"
                    Append(body, TextParagraph(line))
                    If answer.DynamicDescription IsNot Nothing AndAlso answer.DynamicDescription.Rows.Count > 0 Then
                        Append(body, BuildTable(doc, answer.DynamicDescription))
                        Append(body, New Paragraph())
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' A table of objects of any type, one row each, one column per named property (read by
        ''' name); rows whose cells are all empty are left out. Nothing when no row is left.
        ''' </summary>
        Public Function ObjectTable(ByVal doc As WordprocessingDocument, ByVal items As IEnumerable, ByVal ParamArray propertyNames As String()) As Table
            If items Is Nothing Then Return Nothing
            Dim rows As New List(Of String())
            For Each item As Object In items
                Dim cells As String() = propertyNames.Select(Function(n) If(ValueOf(item, n), String.Empty)).ToArray()
                If cells.Any(Function(c) c.Length > 0) Then rows.Add(cells)
            Next
            If rows.Count = 0 Then Return Nothing
            Return BuildTable(doc, Nothing, rows)
        End Function

        ''' <summary>
        ''' Reads a property by name from any object (case-insensitive), as text; Nothing when the
        ''' object has no such property. Lets the generators read the business layer's objects.
        ''' </summary>
        Public Function ValueOf(ByVal item As Object, ByVal propertyName As String) As String
            If item Is Nothing OrElse String.IsNullOrEmpty(propertyName) Then Return Nothing
            Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(propertyName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If prop Is Nothing OrElse prop.GetIndexParameters().Length > 0 Then Return Nothing
            Return Convert.ToString(prop.GetValue(item, Nothing))
        End Function

        ''' <summary>The first of the named properties that holds a non-empty text.</summary>
        Public Function FirstValueOf(ByVal item As Object, ByVal ParamArray propertyNames As String()) As String
            For Each name As String In propertyNames
                Dim value As String = ValueOf(item, name)
                If Not String.IsNullOrEmpty(value) Then Return value
            Next
            Return String.Empty
        End Function

    End Module

End Namespace
