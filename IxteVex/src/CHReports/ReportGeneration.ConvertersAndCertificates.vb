' Converts business-layer checklist execution data (answers, coverages, observations, corrective
' actions, images and result headers) into PI.WordReport.DataSource objects, resolves conditional
' bookmark text, and generates certificates in batches. GetAnswersLevelList is the top-level
' converter and calls the coverage, observation, header, corrective-action and image converters
' for each answer. Every converter returns Nothing for a Nothing input, so a missing child list
' stays Nothing rather than becoming empty. SPFTCertificates calls SPFTCertificate once per
' execution, collects log rows for the successes, writes them in one batch and builds a translated
' summary message.
Imports BralaVex
Imports BralaVex.CHEnum
Imports BralaVex.Common
Imports System.Data.SqlClient
Imports System.Data
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications
Imports Ionic.Zip
Imports IxteVex.NoteBookReference
Imports IxteVex.Calculations
Imports IxteVex.Common
Imports PI.TranslationLayer
Imports DocumentFormat.OpenXml.Packaging
Imports PI.WordReport
Imports PI.WordReport.Formatting
Imports DocumentFormat.OpenXml
Imports PI.WordReport.Converters
Imports PI.Utilities
Imports WELMERIA.Web.Libraries
Imports TaskManager.WebService
Imports PI.Logging
Imports IxteVex.CHReports.DataSourceBCBL
Imports IxteVex.DataSources
Imports IxteVex.CHReports
Imports IxteVex.ReportGeneration
Imports System.IO.Compression
Imports System.ServiceModel
Imports IxteVex.CHReports.DataSources
Imports PI.WordReport.DataSource
Imports WELMERIA.Web.Libraries.Support
Imports IxteVex.WordReport
Imports System.Text
Imports System.Net.Mail
Imports System.Web
Imports BralaVex.BX
Imports IxteVex.feesInvoices
Imports System.Web.Script.Serialization
Imports TELTATRA.BL.DataObject
Imports TELTATRA.BL.FunctionsBL
Imports WELMERIA.ExcelProcessor
Imports EPPlus.FormulaParser.Logging
Imports System.Web.WebPages
Imports System.Runtime.Caching

Namespace CHReports
Partial Public Class ReportGeneration
    Inherits BaseBusiness

    ''' <summary>
    ''' A coverage with no value is given 0, so a Nothing value becomes 0 and 125.5 stays 125.5; the
    ''' description is copied unchanged.
    ''' </summary>
    Private Shared Function GetCapitalCoverings(LstgetList As List(Of BLCoverageValues)) As List(Of PI.WordReport.DataSource.BLCoverageValues)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(e) New PI.WordReport.DataSource.BLCoverageValues With _
                                     {.dbCoverageDescription = e.dbDescription_PI_Coverage, _
               .dbCoverageValue = IIf(Not e.dbCoverageValue.HasValue, 0, e.dbCoverageValue)}).ToList()
    End Function
    ''' <summary>
    ''' Each observation must have a row number, because dbRowNumber.Value throws on an empty one
    ''' and that fails the whole Select.
    ''' </summary>
    Private Shared Function GetObservationList(LstgetList As List(Of BLCheckListExeObservation)) As List(Of PI.WordReport.DataSource.BlExeObservation)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(b) New PI.WordReport.DataSource.BlExeObservation With _
                   {.dbID = b.dbID, .dbID_PI_ChecklistExecutionDetails = b.dbID_PI_ChecklistExecutionDetails, .dbObserId_PI_TblMastObservation = b.dbObserId_PI_TblMastObservation, .dbObservationHead = b.dbObservationHead _
            , .dbObservationText = b.dbObservationText, .dbRowNumber = b.dbRowNumber.Value}).ToList()
    End Function
    ''' <summary>
    ''' Header rows put the observation text into dbObservationHead and leave the execution detail
    ''' ID and the observation text unset; the row number must be present, as above.
    ''' </summary>
    Private Shared Function GetObservationHeaderList(LstgetList As List(Of BLCheckListExeObservation)) As List(Of PI.WordReport.DataSource.BlExeObservation)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(b) New PI.WordReport.DataSource.BlExeObservation With _
                   {.dbID = b.dbID, .dbObserId_PI_TblMastObservation = b.dbObserId_PI_TblMastObservation, .dbObservationHead = b.dbObservationText, .dbRowNumber = b.dbRowNumber.Value}).ToList()
    End Function
    ''' <summary>
    ''' The corrective-actions configuration ID becomes the serial number (dbSno) of the report row.
    ''' </summary>
    Private Shared Function GetExecutionCorrectiveList(LstgetList As List(Of BLCorrectiveActions)) As List(Of PI.WordReport.DataSource.BLCorrectiveActions)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(c) New PI.WordReport.DataSource.BLCorrectiveActions With _
                                     {.dbSno = c.dbCorrectiveActionsConfiqId _
                                          , .dbCorrectiveActionsGroupDescription = c.dbDescription_PI_CorrectiveActionsGroup, .dbCorrectiveDescription = c.dbDescription}).ToList()
    End Function
    Private Shared Function GetExecutionImageList(LstgetList As List(Of BLCheckListExeImages)) As List(Of PI.WordReport.DataSource.BlExeImages)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(c) New PI.WordReport.DataSource.BlExeImages With _
                                     {.dbID = c.dbID, _
           .dbID_PI_ChecklistExecutionDetails = c.dbID_PI_ChecklistExecutionDetails, .dbObservationText = c.dbObservationText, _
           .dbImageName = c.dbImageName}).ToList()
    End Function

    ''' <summary>
    ''' Converts each answer and its nested child lists by calling the converters above. dbOrderId
    ''' must have a value, since .Value is read before the Int64 conversion, and dbBookMarkConfiq
    ''' and dbPrincipalCAE are copied into dbBookMarkName and dbCAEprinciple.
    ''' </summary>
    Private Shared Function GetAnswersLevelList(LstgetList As List(Of BLAnswerSet)) As List(Of PI.WordReport.DataSource.BLAnswerSet)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(b) New PI.WordReport.DataSource.BLAnswerSet With _
                                      {.dbAnswerID = b.dbAnswerID, .dbAnswerDescription = b.dbAnswerDescription, .dbDescription = b.dbDescription _
                                         , .dbIsexecuted = b.dbIsexecuted, .dbLstCoverings = GetCapitalCoverings(b.dbLstCapitalandCoverings), _
                                          .dbCAEprinciple = b.dbPrincipalCAE, .dbBookMarkName = b.dbBookMarkConfiq, .dbOrderId = Convert.ToInt64(b.dbOrderId.Value), _
                                          .dbAlternateDescription = b.dbAlternateDescription,
                                                               .dbIsfreeText = b.dbIsFreeText, .LstObservationSet = GetObservationList(b.LstExecutionObservation), _
                                          .LstObservationHeader = GetObservationHeaderList(b.LstExecutionObservationHeader), .LstCorrectiveActions = GetExecutionCorrectiveList(b.LstCorrectiveActions),
                                                              .dbQuestionCaption = b.dbQuestionCaption,
                                                                .LstImages = GetExecutionImageList(b.LstExecutionImage), .dbParentID = b.dbParentID}).ToList()
    End Function
    ''' <summary>
    ''' Copies each result description one-to-one into a report header row: description, selected
    ''' flag, range and serial number.
    ''' </summary>
    Private Shared Function GetResultDescriptionHeader(LstgetList As List(Of BLClientHistoryCalculation.BLResultDescription)) As List(Of PI.WordReport.DataSource.BLExecutionResultHeader)
        If LstgetList Is Nothing Then Return Nothing
        Return LstgetList.Select(Function(b) New PI.WordReport.DataSource.BLExecutionResultHeader With _
                                        {.dbDescription = b.dbDescription, .dbIsSelected = b.dbIsSelected, .dbRange = b.dbRange, .dbSno = b.dbSno}).ToList()
    End Function
    ''' <summary>
    ''' Uses the first rule whose BookMark matches bookMarkText. With no rule, the raw value is
    ''' returned. With a "!=" rule, an empty value gives an empty string and a non-empty value is
    ''' formatted into the rule's Result. Any other condition gives an empty string.
    ''' </summary>
    Private Function GetConditionalBookMarkValue(lstConditionalBookMark As List(Of ConditionalBookMark), bookMarkText As String, bookMarkValue As String) As String
        Try
            Dim conditionalBookMarkFrmLst As ConditionalBookMark = (From conditionalBookMarkInput As ConditionalBookMark In lstConditionalBookMark Where conditionalBookMarkInput.BookMark = bookMarkText Select conditionalBookMarkInput).FirstOrDefault
            If conditionalBookMarkFrmLst IsNot Nothing AndAlso conditionalBookMarkFrmLst.Conditon = "!=" Then
                If Not String.IsNullOrEmpty(bookMarkValue) Then
                    ' The text before the first "{" is treated as a translation key. A Result with
                    ' no "{" yields one element, skips formatting and ends with an empty string.
                    Dim dyFormat As String() = conditionalBookMarkFrmLst.Result.Split("{")
                    If dyFormat.Length > 1 Then
                        ' The key is replaced by its GetDBString translation on the rule object
                        ' itself, so the stored Result in lstConditionalBookMark is changed for
                        ' any later lookup.
                        conditionalBookMarkFrmLst.Result = conditionalBookMarkFrmLst.Result.Replace(dyFormat(0).Trim(), GetDBString(dyFormat(0).Trim, ""))
                        ' Bookmarks whose name contains "LD_" and whose value parses as a date
                        ' insert part of the long date. Under en-US formatting, "Monday, January
                        ' 5, 2015" splits on commas, and element 1, " January 5", fills {0}.
                        If bookMarkText.Contains("LD_") AndAlso IsDate(bookMarkValue) Then
                            Dim getYear = Convert.ToDateTime(bookMarkValue).ToLongDateString.Split(",")
                            If getYear.Length > 1 Then
                                Return String.Format(conditionalBookMarkFrmLst.Result, getYear(1))
                            Else
                                ' If the long date has no comma, the whole long date string is
                                ' used instead.
                                Return String.Format(conditionalBookMarkFrmLst.Result, Convert.ToDateTime(bookMarkValue).ToLongDateString)
                            End If
                        Else
                            Return String.Format(conditionalBookMarkFrmLst.Result, bookMarkValue)
                        End If

                    End If
                Else
                    Return String.Empty
                End If
            ElseIf conditionalBookMarkFrmLst Is Nothing Then
                Return bookMarkValue
            End If
            Return String.Empty
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True whenever no exception escapes, including when every certificate fails. The
    ''' per-certificate outcome is reported only through strMessage, and lstCertificates must not be
    ''' Nothing.
    ''' </summary>
    Public Function SPFTCertificates(lstCertificates As List(Of BLCertificateGeneration), ByRef filePath As String, ByRef strMessage As String, Optional loginUserId As Integer? = Nothing) As Boolean
        Try
            Dim intSucess As Integer = 0
            Dim FailedCount As Integer = 0
            Dim strFailedMessage As String = String.Empty
            Dim objBLChecklistExecutionLoging As New BLChecklistExecutionLoging
            Dim submitLogData As New List(Of BLChecklistExecutionLoging)
            Dim sbFailedCertificate As StringBuilder = Nothing
            sbFailedCertificate = New StringBuilder()
            For Each certificate In lstCertificates
                ' filePath and strFailedMessage are passed by reference and shared across
                ' iterations, so each call sees the values left by earlier calls.
                If SPFTCertificate(certificate.dbChecklistExecutionID, filePath, strFailedMessage, loginUserId) Then
                    intSucess = intSucess + 1 'Sucessful generated
                    ' A new log object is created for each success. The variable keeps the last
                    ' one created, which is later used to call the batch insert.
                    objBLChecklistExecutionLoging = New BLChecklistExecutionLoging
                    objBLChecklistExecutionLoging.dbID_PI_ChecklistExecution = certificate.dbChecklistExecutionID
                    objBLChecklistExecutionLoging.dbLogingType = "Generate"
                    ' The creator is set only when loginUserId is supplied; otherwise the log
                    ' entry keeps its default creator value.
                    If loginUserId.HasValue Then objBLChecklistExecutionLoging.dbCreatedUserId = loginUserId.Value
                    submitLogData.Add(objBLChecklistExecutionLoging)
                Else
                    ' Each failure adds a line made of a line break, the schedule number, " : "
                    ' and the translated failure message, when there is one.
                    sbFailedCertificate.Append(vbCrLf)
                    sbFailedCertificate.Append(certificate.dbScheduleNumber)
                    sbFailedCertificate.Append(" : ")
                    If strFailedMessage <> String.Empty Then
                        sbFailedCertificate.Append(GetDBString(strFailedMessage, ""))
                    End If
                    FailedCount = FailedCount + 1
                End If
            Next

            ' The insert runs once, after the loop. If SPFTCertificate throws, this line is
            ' skipped and none of the earlier successes are logged. With no successes, it is
            ' called on the initial object with an empty list.
            objBLChecklistExecutionLoging.InsertChecklistExecutionLoging(submitLogData)

            Dim strBuilder As StringBuilder
            strBuilder = New StringBuilder()
            ' For example, 3 successes and 1 failure give a generated-count line of 3, a
            ' failed-count line of 1, and then the failed schedule numbers.
            If intSucess > 0 Then
                strBuilder.Append(GetDBString("msg_CertificateGeneratedCount", "Contagem de certificados gerados:") + " " + intSucess.ToString() + vbCrLf)
            End If
            If FailedCount > 0 Then
                strBuilder.Append(GetDBString("msg_CertificateFailedCount", "Contagem de certificados falhados:") + " " + FailedCount.ToString() + " " + vbCrLf)
            End If
            ' The failure list is non-empty exactly when at least one certificate failed, because
            ' every failure appends a line break.
            If sbFailedCertificate.Length > 0 Then
                strBuilder.Append(GetDBString("msg_CertificateGenerationFailed", "Os números de marcação seguintes falharam") + " " + Convert.ToString(sbFailedCertificate) + "")
            End If
            strMessage = strBuilder.ToString()
            Return True
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
