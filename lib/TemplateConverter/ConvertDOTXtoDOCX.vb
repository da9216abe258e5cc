Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

Namespace TemplateConverter

    Public NotInheritable Class ConvertDOTXtoDOCX

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes the Word template (.dotx) at templatePath as a Word document (.docx) at docxPath,
        ''' replacing a file already there; the folder is created when missing. A template that
        ''' already is a document is copied as it is.
        ''' </summary>
        Public Shared Sub Convert(ByVal templatePath As String, ByVal docxPath As String)
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(docxPath))
            Directory.CreateDirectory(folder)
            Using buffer As New MemoryStream()
                Using source As FileStream = File.OpenRead(templatePath)
                    source.CopyTo(buffer)
                End Using
                Using document As WordprocessingDocument = WordprocessingDocument.Open(buffer, True)
                    If document.DocumentType <> WordprocessingDocumentType.Document Then
                        document.ChangeDocumentType(WordprocessingDocumentType.Document)
                    End If
                End Using
                File.WriteAllBytes(docxPath, buffer.ToArray())
            End Using
        End Sub

    End Class

End Namespace
