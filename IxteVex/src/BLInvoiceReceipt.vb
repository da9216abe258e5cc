' Builds an invoice receipt file for a schedule and returns its path. GenerateInvoiceReport finds
' the invoice template and its parameters, then hands them to GenerateInvoiceReceipt. That method
' copies the template to a working .docx, fills its placeholders from the first row that
' PIGetInvoiceMappingViews reads from the usp_GenerateInvoiceReceipt stored procedure, and
' generates the report with PDF output. On success it deletes the working copy and returns a path
' ending in .pdf. JOB_PreparePendingInvoiceReceipt is a separate entry point that runs the pending
' pass and then the error pass of PendingInvoiceReceiptsAddToJobProcess.
Imports System
Imports System.Runtime.Serialization
Imports BralaVex
Imports IxteVex.Constants
Imports PI.Utilities
Imports System.IO
Imports TemplateConverter
Imports PI.WordReport.Utilities
Imports System.Data.SqlClient
Imports SHLOK.Utilities
Imports IxteVex.CHReports
Imports SHLOK.MSWord
Imports PI.WordReport.SPFT

<DataContract()> _
Partial Public Class BLInvoiceReceipt
    Inherits BaseBusiness

    ''' <summary>
    ''' Callers can get three results: Nothing when GetInvoiceTemplateId gives no positive id, an
    ''' empty string when the template has no parameters, and otherwise whatever
    ''' GenerateInvoiceReceipt returns. errorCode is passed on ByRef to the template lookup.
    ''' </summary>
    Public Function GenerateInvoiceReport(scheduleId As Integer, ByRef errorCode As String) As String
        Try
            Dim templateId As Integer = 0
            Dim reportPath As String = String.Empty
            ' The context is only used to read the template parameters, and it is disposed when
            ' either Return leaves the block.
            Using context As New BrareVio()
            templateId = GetInvoiceTemplateId(scheduleId, errorCode)
            If (templateId > 0) Then
                Try
                    Dim templateParameters As BLReportGenerateParameters = ReportGeneration.GetTemplateParameters(context, templateId)
                    If (templateParameters IsNot Nothing) Then
                        Return GenerateInvoiceReceipt(scheduleId, templateParameters)
                    Else
                        Return String.Empty
                    End If

                Catch ex As Exception
                    Throw ex
                End Try
            Else
                Return Nothing
            End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GenerateInvoiceReceipt(scheduleId As Integer?, templateParameter As BLReportGenerateParameters) As String
        Try
            Dim ctxt As String = String.Empty

            Dim InternalFileStorepath As String = ""
            Dim FileExtension As String = ".docx"
            Dim InternalFileStorefilePath As String = ""
            Dim filename As String
            Dim Pdffilename As String = ""
            Dim reportGeneration As New SPFTReportGeneration()
            Dim uId As String = scheduleId.ToString()
            ' The template is located by its id, version and name, and the returned path is the
            ' source for the conversion below.
            Dim newFilePath As String = PI.WordReport.Utilities.GetTemplate(templateParameter.TemplateId, templateParameter.TemplateVersionId.ToString(), templateParameter.TemplateName)
            Dim extractedfolder As String = ""
            filename = templateParameter.TemplateName
            'Fetching the Folder Path for Storing
            ctxt = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.PDFfileWithProcessId, False)
            ' The backslash is appended so that the generated file name can be joined straight
            ' onto the folder path.
            ctxt = ctxt & "\"
            ctxt = PI.WordReport.Utilities.GetFileType(ctxt)

            Dim fileName1() = templateParameter.TemplateName.Split(".")
            ' For example, TemplateId 12, TemplateName "Invoice.dotx", version 3 and schedule 45
            ' give "12_@Invoice_3_45". Only the text before the first dot of the name is kept.
            Dim newFileName As String = templateParameter.TemplateId.ToString() + "_@" + fileName1(0) + "_" + templateParameter.TemplateVersionId.ToString() + "_" + uId
            filename = ctxt & (newFileName) & FileExtension


            ' Every later step edits and renders this converted .docx copy, so the stored template
            ' itself is never changed.
            TemplateConverter.ConvertDOTXtoDOCX.Convert(newFilePath, filename)
            Dim placeholders As New List(Of SHLOK.MSWord.PlaceholdersParam)

            If Not (templateParameter.TemplateId <= 0) Then
                Dim dtRecord As New DataTable()
                Dim param As New SHLOK.MSWord.PlaceholdersParam()
                ' Each mapping item pairs a template control name with a result column. Items
                ' whose column is missing are skipped, so those controls get no placeholder value.
                Dim mapItems As List(Of DormeVelTemplateMapingItem) = DLProjectRelatorio.GetTemplateMappingItemforRelatorio(templateParameter.TemplateId).ToList()
                Dim columns As DataColumnCollection = Nothing
                dtRecord = PIGetInvoiceMappingViews(scheduleId)
                columns = dtRecord.Columns
                For Each _MapItem As DormeVelTemplateMapingItem In mapItems
                    ' Only the first row is used. When the procedure returns no rows, the
                    ' placeholder list stays empty.
                    If (dtRecord.Rows.Count > 0) Then
                        If (columns.Contains(_MapItem.FieldName)) Then
                            param = New SHLOK.MSWord.PlaceholdersParam()
                            param.Name = _MapItem.ControlName
                            ' Convert.ToString turns DBNull into an empty string, so null fields
                            ' become empty text instead of failing the assignment.
                            If (String.IsNullOrEmpty(Convert.ToString(dtRecord(0)(_MapItem.FieldName)))) Then
                                param.Text = String.Empty
                            Else
                                param.Text = dtRecord(0)(_MapItem.FieldName)
                            End If
                            placeholders.Add(param)
                        End If
                    End If

                Next

            End If

            Dim report As New PI.WordReport.SPFT.Report(placeholders)
            report.ReportFilePath = filename
            report.PDF = True


            Dim defaultBookMarkValue As String = ""

            If templateParameter.TemplateId <> 0 OrElse templateParameter.TemplateId = "" Then
                Using _objContext As New BrareVio
                    ' FirstOrDefault gives Nothing when no template row matches, and Generate then
                    ' receives Nothing as the default.
                    defaultBookMarkValue = (From RT In _objContext.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = templateParameter.TemplateId Select bookMarkValue = RT.DefaultBookMarkValue).FirstOrDefault()
                End Using
            End If

            If report.Generate(defaultBookMarkValue) = True Then
                filename = filename.ToLower().Replace(FileExtension, ".pdf")
                Dim fileNameOrg As String = filename.ToLower().Replace(".pdf", FileExtension)

                If (File.Exists(fileNameOrg)) Then
                    File.Delete(fileNameOrg)
                End If
                SHLOK.Utilities.Logger.TraceLog("File Path - GenerateInvoiceReceipt " & filename, "")
                Return filename
            End If
            ' When Generate reports failure, the working .docx is left in place and the caller
            ' gets an empty string.
            Return String.Empty
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Method to access the DB procedure for retrieving the mapped values of the invoice receipt template
    ''' </summary>
    ''' <param name="scheduleID"></param>
    ''' <remarks></remarks>
    Public Function PIGetInvoiceMappingViews(scheduleID As Long) As DataTable
        Dim objConnection As New DLADOConnection()
        Dim ds As New DataSet

        If (objConnection.OpenConnection()) Then
            ' The procedure's parameter is typed Int, so the Long schedule id must fit in 32 bits.
            ' Only the first result table is returned.
            Dim cmd As New SqlCommand("usp_GenerateInvoiceReceipt", objConnection.m_dbConnection)
            cmd.CommandType = CommandType.StoredProcedure
            '--Pass the parameters for the procedure
            cmd.Parameters.Add("@scheduleId", SqlDbType.Int).Value = scheduleID
            ds = objConnection.ExecuteCommands(cmd)

        End If
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The pending pass (True) runs before the error pass (False). The end trace is written only
    ''' when both passes finish, and any exception is logged and then rethrown.
    ''' </summary>
    Public Sub JOB_PreparePendingInvoiceReceipt()
        Try
            'PENDING = Generated and stored in temp folder
            PendingInvoiceReceiptsAddToJobProcess(True)

            'ERROR = encountered error. 
            PendingInvoiceReceiptsAddToJobProcess(False)
            SHLOK.Utilities.Logger.TraceLog("JOB_PreparePendingInvoiceReceipt() - End", "")
        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog("JOB_PreparePendingInvoiceReceipt() : " & ex.Message, "")
            Throw ex
        End Try
    End Sub

End Class
