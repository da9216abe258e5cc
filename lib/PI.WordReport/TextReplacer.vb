Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace PI.WordReport

    ''' <summary>
    ''' Finds and replaces text in a Word document: the body, every header and every footer. Word
    ''' often splits a typed placeholder over several runs; the search runs over a paragraph's
    ''' whole text, so such a placeholder is still found. The replacement goes into the run where
    ''' the match starts (keeping that run's formatting) and the matched characters are taken out of
    ''' the runs after it. Line breaks in the replacement become Word line breaks.
    ''' </summary>
    Public Class TextReplacer

        ''' <summary>Replaces every occurrence; returns how many were replaced.</summary>
        Public Shared Function SearchAndReplace(ByVal document As WordprocessingDocument, ByVal search As String, ByVal replace As String, ByVal matchCase As Boolean) As Integer
            Dim count As Integer = 0
            For Each p As Paragraph In AllParagraphs(document)
                count += ReplaceInParagraph(p, search, replace, matchCase)
            Next
            Return count
        End Function

        ''' <summary>The paragraphs of the body, the headers and the footers.</summary>
        Friend Shared Function AllParagraphs(ByVal document As WordprocessingDocument) As List(Of Paragraph)
            Dim main As MainDocumentPart = document.MainDocumentPart
            Dim result As New List(Of Paragraph)(main.Document.Descendants(Of Paragraph)())
            For Each part As HeaderPart In main.HeaderParts
                result.AddRange(part.Header.Descendants(Of Paragraph)())
            Next
            For Each part As FooterPart In main.FooterParts
                result.AddRange(part.Footer.Descendants(Of Paragraph)())
            Next
            Return result
        End Function

        ''' <summary>The text elements that belong to this paragraph itself (not to a nested one in a text box).</summary>
        Friend Shared Function OwnTexts(ByVal p As Paragraph) As List(Of Text)
            Return p.Descendants(Of Text)().Where(Function(t) t.Ancestors(Of Paragraph)().FirstOrDefault() Is p).ToList()
        End Function

        Friend Shared Function ReplaceInParagraph(ByVal p As Paragraph, ByVal search As String, ByVal replace As String, ByVal matchCase As Boolean, Optional ByVal runStyle As String = Nothing) As Integer
            If String.IsNullOrEmpty(search) Then Return 0
            Dim comparison As StringComparison = If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            replace = If(replace, String.Empty)
            Dim count As Integer = 0
            Dim from As Integer = 0
            Do
                Dim texts As List(Of Text) = OwnTexts(p)
                Dim full As String = String.Concat(texts.Select(Function(t) t.Text))
                Dim index As Integer = If(from <= full.Length, full.IndexOf(search, from, comparison), -1)
                If index < 0 Then Exit Do
                ReplaceRange(texts, index, search.Length, replace, runStyle)
                count += 1
                from = index + replace.Length
            Loop
            Return count
        End Function

        ''' <summary>Replaces the characters [start, start+length) of the joined texts.</summary>
        Private Shared Sub ReplaceRange(ByVal texts As List(Of Text), ByVal start As Integer, ByVal length As Integer, ByVal replace As String, ByVal runStyle As String)
            Dim position As Integer = 0
            Dim remaining As Integer = length
            Dim placed As Boolean = False
            For Each t As Text In texts
                Dim value As String = t.Text
                Dim endPos As Integer = position + value.Length
                If remaining > 0 AndAlso start < endPos AndAlso start + length > position Then
                    Dim cutFrom As Integer = System.Math.Max(start - position, 0)
                    Dim cutLength As Integer = System.Math.Min(value.Length - cutFrom, remaining)
                    Dim before As String = value.Substring(0, cutFrom)
                    Dim after As String = value.Substring(cutFrom + cutLength)
                    remaining -= cutLength
                    If Not placed Then
                        SetText(t, before, replace, after)
                        If Not String.IsNullOrEmpty(runStyle) Then SetRunStyle(t, runStyle)
                        placed = True
                    Else
                        t.Text = before & after
                        t.Space = SpaceProcessingModeValues.Preserve
                    End If
                End If
                position = endPos
                If remaining = 0 AndAlso placed Then Exit For
            Next
        End Sub

        ''' <summary>Writes before+replace+after into t; each line break of replace becomes a w:br.</summary>
        Private Shared Sub SetText(ByVal t As Text, ByVal before As String, ByVal replace As String, ByVal after As String)
            Dim lines As String() = replace.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
            t.Space = SpaceProcessingModeValues.Preserve
            If lines.Length = 1 Then
                t.Text = before & replace & after
                Return
            End If
            t.Text = before & lines(0)
            Dim last As OpenXmlElement = t
            For i As Integer = 1 To lines.Length - 1
                Dim br As New Break()
                last.InsertAfterSelf(br)
                Dim line As New Text(lines(i) & If(i = lines.Length - 1, after, String.Empty)) With {.Space = SpaceProcessingModeValues.Preserve}
                br.InsertAfterSelf(line)
                last = line
            Next
        End Sub

        Private Shared Sub SetRunStyle(ByVal t As Text, ByVal styleId As String)
            Dim run As Run = t.Ancestors(Of Run)().FirstOrDefault()
            If run Is Nothing Then Return
            Dim props As RunProperties = run.RunProperties
            If props Is Nothing Then
                props = New RunProperties()
                run.PrependChild(props)
            End If
            props.RunStyle = New RunStyle() With {.Val = styleId}
        End Sub

    End Class

End Namespace
