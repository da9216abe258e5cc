' Builds the output file for one report-generation record and writes the result back to that
' record. The main function reads the record's stored file name and version number, loads the
' report parameters, and prepares checklist data for most format types. It then sends the work to
' a Word generator or to a client-details PDF path, depending on IsWordReport. For most Word
' formats it passes the resulting .docx through GenerateTicket. Finally it saves the path, with
' the configured document folder stripped off, and a file ID onto the same record.
' ChecklistBookmark fills a Word report from a checklist execution's placeholder rows.
Imports System.Data.SqlClient
Imports System.Configuration
Imports BralaVex
Imports WELMERIA.Utilities
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.IO
Imports System.Text.RegularExpressions
Imports PI.Connector
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.WordReport.SPFT
Imports PI.WordReport
Imports WELMERIA.MSWord
Imports System.Web
Imports WELMERIA.Web.Libraries
Imports BralaVex.PIModel
Imports System.Linq.Expressions
Imports BralaVex.PIModel.CHHelper


Namespace CHReports

	Partial Public Class ReportGeneration
		Inherits BaseBusiness


#Region "DocumentGeneration"
		''' <summary>
		''' Returns the full path of the generated file. It throws when no parameters exist for the
		''' ID. The path can be empty when the format type matches none of the generator branches.
		''' scheduleId, VerticalID and LanguageID default to 0 because they are Integers declared
		''' with Nothing.
		''' </summary>
		Public Shared Function GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID As Long, MainReport As Boolean, p_strReportType As String, isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String, Optional strReportFilePath As String = "", Optional reportOutputFormat As String = "PDF", Optional scheduleId As Integer = Nothing, Optional entityType As String = "", Optional VerticalID As Integer = Nothing, Optional LanguageID As Integer = Nothing) As String
			Dim strFilePath As String = String.Empty
			Try
				Logger.TraceLog("GenerateDocumentFileForTemplateCheckListExecution ", "")
				Logger.TraceLog("Report generation start time :" & CStr(GetCurrentDateTime()), "")
				Dim parameters As Object = Nothing
				Dim bl As New BLReportGenerateParameters
				Logger.TraceLog("GenerateDocumentFileForTemplateCheckListExecution: " & p_ReportGenerationID.ToString(), "")
				Logger.TraceLog("pVersion: " & pVersion.ToString(), "")
				Dim strFilePath_PDF As String = String.Empty
				Dim RptGen As New PI.WordReport.RptGenerationEaps()
				Dim rpt As New PI.WordReport.RptGeneration()
				Dim RptGenQuali As New PI.WordReport.RptGenerationQuali()
				Dim RptGenEle As New PI.WordReport.RptGenerationElevator()
				Dim rptGenWithoutImg As New PI.WordReport.RptGenerationDefault()
				Dim rptImg As New PI.WordReport.WelmeriaPDFGenerate()
				Dim spftReportGenerate As New SPFTReportGeneration()
				Dim WordFilePath As String = String.Empty
				Dim pdfPropertyAuditResult As List(Of ClientDetails)
				Dim objReportGeneration As New ReportGeneration()
				Dim objBrareVio As New BralaVex.BrareVio()
				Dim objBL As New BLICarIntegration()
				Dim IsMivomexIntegartionAccess As Boolean = False
				Dim FileID As String = ""
				Dim intputFormat As String = String.Empty
				Dim DocumentFileLocation As String = String.Empty
				' Lowercased so it matches the lowercased Word path built before conversion,
				' although the Replace that strips this prefix from the stored path ignores case.
				DocumentFileLocation = ConfigurationManager.AppSettings("DocumentFileLocation").ToString().ToLower()
				' When the record exists, its VersionNumber becomes the input format given to
				' every generator. Its stored file name replaces the caller's strReportFilePath,
				' even when that stored name is empty. When no record exists, the caller's value
				' is kept.
				Dim pGenerateDocumentData = (From a In objBrareVio.PI_ReportGenerations Where a.ID = p_ReportGenerationID Select a).FirstOrDefault()
				If pGenerateDocumentData IsNot Nothing Then
					intputFormat = pGenerateDocumentData.VersionNumber

					If Not String.IsNullOrEmpty(pGenerateDocumentData.ReportFile) Then
						' Only the base name survives. For example, location "c:\docs\" plus
						' "Reports\R1.docx" becomes "c:\docs\reports\r1.docx", which reduces to
						' "r1".
						strReportFilePath = System.IO.Path.GetFileNameWithoutExtension(DocumentFileLocation + pGenerateDocumentData.ReportFile.ToLower())
					Else
						strReportFilePath = String.Empty
					End If
				End If

				' Generators always receive a non-empty base name; a new GUID is used when neither
				' the record nor the caller supplied one.
				If String.IsNullOrEmpty(strReportFilePath) Then
					strReportFilePath = System.Guid.NewGuid().ToString()
				End If
				parameters = bl.GetParameters(p_ReportGenerationID, pVersion, pFormatType)
				If Not parameters Is Nothing Then
					' Scheduled runs get a FileID from the schedule's pattern, formatted with the
					' version number. For example, a pattern "INS-{0}" with version "2" gives
					' "INS-2". An empty version counts as "1".
					If scheduleId > 0 Then
						FileID = GetFileFormat(scheduleId, parameters.TemplateType)
						If intputFormat Is Nothing OrElse String.IsNullOrEmpty(intputFormat) Then
							intputFormat = "1"
						End If
						FileID = String.Format(FileID, intputFormat)
					End If
					Dim processData As Boolean = False
					' Prepares data before generation. Central-med uses its own loader.
					' Word-default, property-audit and the new format load nothing here. Every
					' other format loads the checklist execution process data.
					If pFormatType <> REPORT_FORMAT_CENTRAL_MED AndAlso pFormatType <> REPORT_FORMAT_WORD_DEAFULT AndAlso pFormatType <> REPORT_FORMAT_PDF_PROPERTYAUDIT AndAlso pFormatType <> REPORT_FORMAT_NEW Then
						GetCheckListExecutionProcessdatas(parameters.CheckListExecutionId, parameters.TemplateId, parameters.ProjectServiceId, p_ReportGenerationID, p_strReportType, isDetailReport)
					ElseIf pFormatType = REPORT_FORMAT_CENTRAL_MED Then
						GetDataForCentralMed(parameters.CheckListExecutionId, parameters.TemplateId, parameters.ProjectServiceId, p_ReportGenerationID)
					End If
					' ReportNumber is passed to every Word generator below, so Nothing becomes an
					' empty string.
					If parameters.ReportNumber Is Nothing Then
						parameters.ReportNumber = String.Empty
					End If
					Logger.TraceLog("Report Format Type=" & pFormatType.ToString(), "")
					Logger.TraceLog("parameters.ProjectId=" & parameters.ProjectId.ToString(), "")
					Logger.TraceLog("parameters.TemplateId=" & parameters.TemplateId.ToString(), "")
					Logger.TraceLog("parameters.TemplateName=" & parameters.TemplateName.ToString(), "")
					Logger.TraceLog("MainReport=" & MainReport.ToString(), "")
					Logger.TraceLog("parameters.ProjectObjectId=" & parameters.ProjectObjectId.ToString(), "")
					Logger.TraceLog("pVersion=" & pVersion.ToString(), "")

					' Only the EAPS, Quali and default-Word generators take pVersionDetails. The
					' new format goes to GenerateReportRework with the output format, vertical and
					' language. A Word-classified format that matches no branch leaves
					' WordFilePath empty.
					If objReportGeneration.IsWordReport(pFormatType) Then
						If pFormatType = REPORT_FORMAT_WORD Then
							WordFilePath = rpt.GenerateDocumentFileForTemplateCheckListExecution(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, MainReport, parameters.CheckListExecutionId, pVersion, Nothing, Nothing, p_strReportType, parameters.ReportNumber, parameters.ReportCreationYear, strReportFilePath, intputFormat)
						ElseIf pFormatType = REPORT_FORMAT_EAPS_WORD Then
							WordFilePath = RptGen.GenerateDocumentFileForTemplateCheckListExecution(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, MainReport, parameters.CheckListExecutionId, pVersion, Nothing, Nothing, p_strReportType, parameters.ReportNumber, parameters.ReportCreationYear, pVersionDetails, strReportFilePath, intputFormat)
						ElseIf pFormatType = REPORT_FORMAT_QUALI Then
							WordFilePath = RptGenQuali.GenerateDocumentFileForTemplateCheckListExecution(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, MainReport, parameters.CheckListExecutionId, pVersion, Nothing, Nothing, p_strReportType, parameters.ReportNumber, parameters.ReportCreationYear, pVersionDetails, strReportFilePath, intputFormat)
						ElseIf pFormatType = REPORT_FORMAT_ELE Then
							WordFilePath = RptGenEle.GenerateDocumentFileForTemplateCheckListExecution(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, MainReport, parameters.CheckListExecutionId, pVersion, Nothing, Nothing, p_strReportType, parameters.ReportNumber, parameters.ReportCreationYear, strReportFilePath, intputFormat)
						ElseIf pFormatType = REPORT_FORMAT_DEAFULT_WORD Then
							WordFilePath = rptGenWithoutImg.GenerateDocumentFileForTemplateCheckListExecution(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, MainReport, parameters.CheckListExecutionId, pVersion, Nothing, Nothing, p_strReportType, parameters.ReportNumber, parameters.ReportCreationYear, pVersionDetails, strReportFilePath, intputFormat)
						ElseIf pFormatType = REPORT_FORMAT_CENTRAL_MED Then
							Dim objRptGeneration As New PI.WordReport.RptGenerationCM()
							WordFilePath = objRptGeneration.GenerateDocumentFileForTemplateCheckListExecution(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, MainReport, parameters.CheckListExecutionId, pVersion, Nothing, Nothing, p_strReportType, parameters.ReportNumber, parameters.ReportCreationYear, strReportFilePath, intputFormat)
						ElseIf pFormatType = REPORT_FORMAT_NEW Then
							Dim objReportRework As New ReportGeneration()
							WordFilePath = objReportRework.GenerateReportRework(parameters.ProjectId, parameters.TemplateId, parameters.TemplateName, parameters.CheckListExecutionId, p_ReportGenerationID, pVersion, strReportFilePath, intputFormat, Nothing, reportOutputFormat, String.Empty, VerticalID, LanguageID)
						End If
					Else
						' For the non-Word formats, the first client-details row supplies the
						' FileID, which overrides any schedule-derived value. It also supplies the
						' client ID used to look up the integration access flag.
						pdfPropertyAuditResult = GetPDfClientdetails(p_ReportGenerationID, pFormatType, strReportFilePath)
						If pdfPropertyAuditResult.Count > 0 Then
							FileID = pdfPropertyAuditResult(0).InspectionCode
						End If
						If pdfPropertyAuditResult.Count > 0 Then
							IsMivomexIntegartionAccess = objBL.GetMivoMexIntegrationAccess(BLICarIntegration.CarIntegartionSettings.CarIntegartion, pdfPropertyAuditResult(0).ClientId, String.Empty)
						End If
						' These two formats need at least one row. The word-default and
						' property-audit branches pass FirstOrDefault, which is Nothing for an
						' empty list.
						If pFormatType = REPORT_FORMAT_PDF_CLIENTDETAILS OrElse pFormatType = REPORT_FORMAT_QUALI_PDF Then
							If pdfPropertyAuditResult.Count > 0 Then
								WordFilePath = rptImg.PDFGenerate(pdfPropertyAuditResult)
								Logger.TraceLog("Pdf generation using Itextsharp (FilePath)" & WordFilePath, "")
							Else
								Logger.TraceLog("Data source is empty for the report genertion 'clientdetails' ", "")
							End If
						ElseIf pFormatType = REPORT_FORMAT_WORD_DEAFULT Then
							If IsNothing(pdfPropertyAuditResult) = False Then
								WordFilePath = objReportGeneration.GenerateDefaultReport(parameters.CheckListExecutionId, pdfPropertyAuditResult.FirstOrDefault(), IsMivomexIntegartionAccess)
								Logger.TraceLog("Pdf generation using Itextsharp (FilePath)" & WordFilePath, "")
							Else
								Logger.TraceLog("Data source is empty for the report genertion 'clientdetails' FormatType>" & pFormatType.ToString(), "")
							End If
						ElseIf pFormatType = REPORT_FORMAT_PDF_PROPERTYAUDIT Then
							If IsNothing(pdfPropertyAuditResult) = False Then
								WordFilePath = objReportGeneration.GeneratePDFPropertyAudit(parameters.CheckListExecutionId, pdfPropertyAuditResult.FirstOrDefault())
								Logger.TraceLog("Pdf generation using Itextsharp (FilePath)" & WordFilePath, "")
							Else
								Logger.TraceLog("Data source is empty for the report genertion 'clientdetails' FormatType>" & pFormatType.ToString(), "")
							End If
						End If

					End If
					Try
						' Central-med and the new format skip this step and keep their own output.
						' For the other Word formats, the path is lowercased and ".pdf" is swapped
						' for ".docx", so GenerateTicket always gets the Word file. For example,
						' "C:\Out\R1.PDF" becomes "c:\out\r1.docx". The value GenerateTicket
						' returns becomes the final path.
						If objReportGeneration.IsWordReport(pFormatType) AndAlso pFormatType <> REPORT_FORMAT_CENTRAL_MED AndAlso pFormatType <> REPORT_FORMAT_NEW Then
							strFilePath_PDF = WordFilePath.ToLower().Replace(".pdf", ".docx")
							If Not String.IsNullOrEmpty(strFilePath_PDF) Then
								WordFilePath = spftReportGenerate.GenerateTicket(parameters.CheckListExecutionId, p_ReportGenerationID, strFilePath_PDF, parameters.TemplateId, Nothing, reportOutputFormat, VerticalID, LanguageID)
							End If
						End If
					Catch ex As Exception
						Throw ex
					End Try
				Else
					Logger.TraceLog("Parameters are Nothing  " & Convert.ToString(pFormatType), "")
					' The message is looked up by key, with the literal text as the fallback.
					Throw ExceptionContainer.PIException(GetDBString("lblReportParametersError", "Parameters are Nothing "), "GenerateDocumentFileForTemplateCheckListExecution")
				End If

				Logger.TraceLog("Report generation end time :" & CStr(GetCurrentDateTime()), "")
				' The record is loaded again after generation and updated only if it still exists.
				' The path is returned either way.
				Dim pGenerateDocumentDataForFileId = (From a In objBrareVio.PI_ReportGenerations Where a.ID = p_ReportGenerationID Select a).FirstOrDefault()
				If pGenerateDocumentDataForFileId IsNot Nothing Then
					' Regex.Escape makes the backslashes and dots in the location match literally,
					' and IgnoreCase lets the lowercased location match a path in any case. For
					' example, location "c:\docs\" and path "C:\Docs\r1.pdf" store "r1.pdf".
					pGenerateDocumentDataForFileId.ReportFile = Regex.Replace(WordFilePath, Regex.Escape(DocumentFileLocation), "", RegexOptions.IgnoreCase)
					' The file ID gets the output file's extension appended. For example, "INS-2"
					' with "r1.pdf" gives "INS-2.pdf". An empty FileID stores just ".pdf".
					pGenerateDocumentDataForFileId.FileID = FileID & Path.GetExtension(WordFilePath)
					objBrareVio.SubmitChanges()
				End If
				strFilePath = WordFilePath

			Catch ex As WebFaultException
				Throw ex
			Catch ex As Exception
				Logger.ErrorLog(ex)
				Throw ex
			End Try
			Return strFilePath
		End Function

		''' <summary>
		''' Turns each stored placeholder row of the checklist execution into a name, text and style
		''' entry. It then has the SPFT Report generate into strReportFilePath.
		''' </summary>
		Private Sub ChecklistBookmark(executionId As Long, ByVal strReportFilePath As String)

			Dim objPIPLEntity As New BrareVio
			Dim lstPLHolderParam As New List(Of WELMERIA.MSWord.PlaceholdersParam)
			Dim placeHParam As New PlaceholdersParam

			Dim lstChkExacPlaceH = (From a In objPIPLEntity.PI_CHEX_PLTEXTs
					  Where
					  a.ID_PI_ChecklistExecution = executionId
					  Select a).ToList()

			For Each objPart In lstChkExacPlaceH

				' A fresh instance each pass keeps the list entries distinct. The instance created
				' at declaration is never added.
				placeHParam = New PlaceholdersParam

				placeHParam.Name = objPart.PlaceholderName
				placeHParam.Text = objPart.PlaceholderValue
				placeHParam.StyleName = objPart.StyleName

				lstPLHolderParam.Add(placeHParam)

			Next

			' The file to fill is set through ReportFilePath; Generate itself gets an empty
			' string.
			Dim objReportGen As New PI.WordReport.SPFT.Report(lstPLHolderParam) With {.ReportFilePath = strReportFilePath}

			objReportGen.Generate("")
		End Sub


		''' <summary>
		''' Returns False for the two client-details PDF formats, the word-default format and the
		''' property-audit format. Every other value returns True, including unknown ones, so the
		''' caller treats them as Word reports.
		''' </summary>
		Public Function IsWordReport(formatType As Integer) As Boolean

			Dim isWordReport1 As Boolean = True

			If formatType = REPORT_FORMAT_PDF_CLIENTDETAILS OrElse formatType = REPORT_FORMAT_QUALI_PDF OrElse formatType = REPORT_FORMAT_WORD_DEAFULT OrElse formatType = REPORT_FORMAT_PDF_PROPERTYAUDIT Then
				isWordReport1 = False
			Else
				isWordReport1 = True
			End If

			Return isWordReport1

		End Function

#End Region
	End Class
End Namespace
