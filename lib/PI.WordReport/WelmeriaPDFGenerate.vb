Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace PI.WordReport

    ''' <summary>
    ''' Merges PDF files into one (PDFsharp), and makes the client-details PDF. Input paths may be
    ''' written with "\" and in another case than on disk (the business layer lower-cases paths): a
    ''' file is looked up case-insensitively in its folder when the exact name is not there.
    ''' </summary>
    Public Class WelmeriaPDFGenerate

        ''' <summary>
        ''' Merges the files, in order, into a new file with a unique name in folder and returns its
        ''' path. With printWithDuplicate each file is put in twice in a row (original and duplicate).
        ''' </summary>
        Public Function CombineMultiplePDFsToTemp(ByVal files As String(), ByVal folder As String, ByVal printWithDuplicate As Boolean) As String
            Dim target As String = Path.Combine(Utilities.GetFileType(folder), Guid.NewGuid().ToString() & ".pdf")
            Merge(files, target, If(printWithDuplicate, 2, 1))
            Return target
        End Function

        ''' <summary>Merges the files into target (a new file in the temp folder when target is empty) and returns its path.</summary>
        Public Function CombineMultiplePDFs(ByVal files As String(), ByVal target As String) As String
            If String.IsNullOrEmpty(target) Then target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
            target = Utilities.NormalizePath(target)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(target)))
            Merge(files, target, 1)
            Return target
        End Function

        ''' <summary>
        ''' A PDF with one heading per client (its inspection code), in the generated-report folder;
        ''' returns its path.
        ''' </summary>
        Public Function PDFGenerate(ByVal clients As List(Of ClientDetails)) As String
            Dim folder As String = Utilities.GetFileType(Utilities.GetFileType(Utilities.FileType.GeneratedReport) & "pdf\")
            Dim docPath As String = Path.Combine(folder, Guid.NewGuid().ToString() & ".docx")
            WordWriter.CreateBlank(docPath)
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(docPath, True)
                For Each client In If(clients, New List(Of ClientDetails)).Where(Function(c) c IsNot Nothing)
                    WordWriter.Append(doc.MainDocumentPart.Document.Body, WordWriter.Heading(doc, client.InspectionCode, 1, False))
                Next
                doc.MainDocumentPart.Document.Save()
            End Using
            Dim pdfPath As String = GeneratePDF.GeneratePDF.PrintFile(docPath)
            File.Delete(docPath)
            Return pdfPath
        End Function

        Private Shared Sub Merge(ByVal files As String(), ByVal target As String, ByVal copies As Integer)
            If files Is Nothing OrElse files.Length = 0 Then Throw New ArgumentException("No PDF files to merge.", "files")
            Using output As New PdfDocument()
                For Each file As String In files
                    Using input As PdfDocument = PdfReader.Open(Resolve(file), PdfDocumentOpenMode.Import)
                        For copy As Integer = 1 To copies
                            For Each page As PdfPage In input.Pages
                                output.AddPage(page)
                            Next
                        Next
                    End Using
                Next
                output.Save(target)
            End Using
        End Sub

        Private Shared Function Resolve(ByVal file As String) As String
            Dim candidate As String = Utilities.NormalizePath(file)
            If System.IO.File.Exists(candidate) Then Return candidate
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(candidate))
            If Directory.Exists(folder) Then
                Dim match As String = Directory.GetFiles(folder).FirstOrDefault(Function(f) String.Equals(Path.GetFileName(f), Path.GetFileName(candidate), StringComparison.OrdinalIgnoreCase))
                If match IsNot Nothing Then Return match
            End If
            Throw New FileNotFoundException("A PDF to merge does not exist.", candidate)
        End Function

    End Class

    ''' <summary>The same merger under its other brand name.</summary>
    Public Class ShlokPDFGenerate
        Inherits WelmeriaPDFGenerate
    End Class

End Namespace
