Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports PI.WordReport.DataSource

Namespace PI.WordReport

    ''' <summary>
    ''' The ad hoc findings report of a schedule. The business layer loads
    ''' ReportDataSources.ReportGeneration_AdHoc first (GetAdhocExecutionProcessdatas).
    ''' </summary>
    Public Class AdHocReport

        ''' <summary>
        ''' Copies the template (none when templateName is empty: a blank document) to
        ''' "&lt;GeneratedReport folder&gt;adhoc/&lt;schedule&gt;/&lt;templateId&gt;_@&lt;name&gt;_&lt;version&gt;.docx", adds one
        ''' table row per finding (reference, observation, status, date of creation) and per image
        ''' observation of it, and returns the Word file's path.
        ''' </summary>
        Public Function AdHocPrintDoc(ByVal agendamentorId As Long, ByVal templateId As Integer, ByVal versionId As String, ByVal templateName As String) As String
            Dim template As String = If(String.IsNullOrEmpty(templateName), Nothing, Utilities.GetTemplate(templateId, versionId, templateName))
            Dim folder As String = Utilities.GetFileType(Utilities.GetFileType(Utilities.FileType.GeneratedReport) & "adhoc\" & agendamentorId.ToString() & "\")
            Dim name As String = templateId.ToString() & "_@" & If(templateName, String.Empty).Split("."c)(0) & "_" & versionId
            Dim docPath As String = Path.Combine(folder, name.ToLowerInvariant() & ".docx")
            WordWriter.CreateFromTemplate(template, docPath)

            Dim rows As New List(Of String())
            For Each finding In If(ReportDataSources.ReportGeneration_AdHoc, New List(Of BlAdHocExecution))
                If finding Is Nothing Then Continue For
                rows.Add(New String() {finding.dbReferenceNumber, finding.dbObservation, finding.dbStatus, finding.dbCreatedDate.ToString("dd/MM/yyyy")})
                For Each image In If(finding.dbImages, New List(Of BLAdHocExecutionImages))
                    If image IsNot Nothing AndAlso Not String.IsNullOrEmpty(image.dbObservationText) Then
                        rows.Add(New String() {String.Empty, image.dbObservationText, String.Empty, image.dbCreatedDate.ToString("dd/MM/yyyy")})
                    End If
                Next
            Next
            If rows.Count > 0 Then
                Using doc As WordprocessingDocument = WordprocessingDocument.Open(docPath, True)
                    WordWriter.Append(doc.MainDocumentPart.Document.Body, WordWriter.BuildTable(doc, Nothing, rows))
                    doc.MainDocumentPart.Document.Save()
                End Using
            End If
            Return docPath
        End Function

    End Class

End Namespace
