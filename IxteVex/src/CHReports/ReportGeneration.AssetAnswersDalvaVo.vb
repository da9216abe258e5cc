' Builds the data that a Word report is filled from for one checklist execution.
' GetAssetAnswerDetails reads the answer-level children of a question and, for each one, attaches
' the recorded execution through GetAnswerExecutionData. That method in turn reshapes any dynamic
' observations into a DataTable with ConvertDynamicObservationToDatatable. AddItemToList wraps a
' configuration item and its answers in a ReportDatasource and appends it to
' _ReportDatasourceList. The shared GetDataForDalvaVo runs on its own: it loads answers,
' configuration, observations, bookmark answers, form fields and template mappings, and stores
' each in a ReportDataSources property for later report code to read.
Imports BralaVex
Imports PI.WordReport.DataSource
Imports WELMERIA.Utilities
Imports System.Data.Linq.SqlClient
Imports System.ServiceModel.Web

Namespace CHReports

    Partial Public Class ReportGeneration
        Inherits BaseBusiness

#Region " Variable "

#End Region

        ''' <summary>
        ''' Returns one entry per answer configured under questionID, in SortOrder. Each answer
        ''' appears whether or not it was executed; executionID only decides which recorded details,
        ''' if any, are merged in.
        ''' </summary>
        Public Function GetAssetAnswerDetails(dbContext As BrareVio, questionID As Long, executionID As Long, Optional ByVal lstAnswerType As List(Of Integer) = Nothing) As List(Of ReportDatasourceAnswers)
            Dim listQuestionSet As New List(Of ReportDatasourceAnswers)
            Dim ReportDatasourceAnswers As ReportDatasourceAnswers
            ' Only configuration rows of type "A" whose ParentId is the question are taken. The
            ' list is materialized here, so the optional filter below runs in memory.
            Dim listChecklistSubLevel = (From a In dbContext.PI_ChecklistConfigurations
                                         Where a.ParentId = questionID AndAlso a.Type = "A"
                                         Order By a.SortOrder
                                         Select a).ToList()
            ' A Nothing or empty lstAnswerType means no filtering. Otherwise only answers whose
            ' AnswerType appears in the list are kept; for example, passing {2} drops every answer
            ' of any other type.
            If (lstAnswerType IsNot Nothing AndAlso lstAnswerType.Count > 0) Then
                listChecklistSubLevel = listChecklistSubLevel.Where(Function(p) lstAnswerType.Contains(p.AnswerType)).ToList()
            End If
            For Each answer In listChecklistSubLevel
                ' One database query runs per answer, matching both the execution and the answer's
                ' configuration ID.
                Dim ChecklistAnswerSetexecution As List(Of PI_ChecklistExecutionDetail) = (From a In dbContext.PI_ChecklistExecutionDetails
                                                                                           Where a.ID_PI_ChecklistExecution = executionID AndAlso a.ID_PI_ChecklistConfiguration = answer.ID
                                                                                           Select a).ToList()

                ReportDatasourceAnswers = New ReportDatasourceAnswers
                ReportDatasourceAnswers.dbAnswerID = answer.ID
                ReportDatasourceAnswers.dbDescription = answer.Description
                ' IsFreeText must hold a value here, because .Value on an empty Nullable throws
                ' InvalidOperationException.
                ReportDatasourceAnswers.dbIsFreeText = answer.IsFreeText.Value
                ReportDatasourceAnswers.dbBookMarkConfiq = answer.BookMarkName
                ' The scale colour is copied only when a scale is linked and it has a colour code;
                ' otherwise dbScaleColorCode keeps its default.
                If (answer IsNot Nothing AndAlso answer.PI_TblMastScale IsNot Nothing) Then
                    If (answer.PI_TblMastScale.ColorCode IsNot Nothing) Then
                        ReportDatasourceAnswers.dbScaleColorCode = answer.PI_TblMastScale.ColorCode
                    End If
                End If
                ' Only the first matching execution detail is used, even if several rows match. An
                ' answer with no detail keeps dbIsexecuted at its default and is still added
                ' below.
                If (Not IsNothing(ChecklistAnswerSetexecution) AndAlso ChecklistAnswerSetexecution.Count > 0) Then
                    GetAnswerExecutionData(ChecklistAnswerSetexecution.FirstOrDefault(), ReportDatasourceAnswers)
                End If
                listQuestionSet.Add(ReportDatasourceAnswers)
            Next
            Return listQuestionSet

        End Function

        ''' <summary>
        ''' Fills the execution-side fields of poBLAnswerSet in place. A Nothing detail, or one
        ''' whose ID is 0, leaves the target untouched.
        ''' </summary>
        Private Sub GetAnswerExecutionData(answer As PI_ChecklistExecutionDetail, ByRef poBLAnswerSet As ReportDatasourceAnswers)
            If (Not IsNothing(answer) AndAlso answer.ID <> 0) Then
                poBLAnswerSet.dbIsexecuted = True
                poBLAnswerSet.dbAnswerDescription = answer.Observations
                poBLAnswerSet.dbFormulaDescription = answer.FormulaDescription
                poBLAnswerSet.dbScale = answer.Scale
                ' A missing inspection-asset link is stored as 0 rather than Nothing.
                poBLAnswerSet.dbID_PI_InspectionAssets = answer.ID_PI_InspectionAssets.GetValueOrDefault(0)
                poBLAnswerSet.dbFormulaResultValue = answer.FormulaResultValue
                Dim ImgBL As BLCheckListExeImages
                Dim observationBL As BLCheckListExeObservation
                ' Image data is loaded only when the detail has images, so answers without images
                ' keep LstExecutionImage at its default.
                If (answer.PI_CheckListExecutionImages.Count > 0) Then
                    ImgBL = New BLCheckListExeImages()
                    poBLAnswerSet.LstExecutionImage = ImgBL.GetImageData(answer.ID, 0, Nothing)
                End If
                ' The observation columns come from the answer's configuration, ordered by
                ' RowOrderId, so the DataTable columns follow that order. The executed values come
                ' from BLCheckListExeObservation for this detail ID.
                If (answer.PI_ChecklistExecutionObservations.Count > 0) Then
                    observationBL = New BLCheckListExeObservation()
                    poBLAnswerSet.LstExecutionObservation = observationBL.GetCheckListExecutionObservationData(answer.ID, 0)
                    Dim observationlist As List(Of PI_CheckListObservation) = (From a In answer.PI_ChecklistConfiguration.PI_CheckListObservations
                                                                               Order By a.RowOrderId
                                                                               Select a).ToList()
                    poBLAnswerSet.DynamicData = ConvertDynamicObservationToDatatable(poBLAnswerSet.LstExecutionObservation, observationlist)
                End If

            End If
        End Sub

        ''' <summary>
        ''' Pivots flat observation records into a table: one column per configured observation and
        ''' one row per distinct dbRowNumber. Each record's dbObservationHead must equal a column
        ''' name, because the DataRow string indexer throws ArgumentException for an unknown column.
        ''' </summary>
        Private Function ConvertDynamicObservationToDatatable(data As List(Of BLCheckListExeObservation), columns As List(Of PI_CheckListObservation)) As DataTable
            Dim dt As New DataTable()
            Dim column As DataColumn
            Dim row As DataRow
            For Each col In columns
                ' The column name is the master observation's Description, and the row fill below
                ' looks columns up by that same name.
                column = New DataColumn(col.PI_TblMastObservation.Description)
                dt.Columns.Add(column)
            Next

            data = data.OrderBy(Function(a) a.dbRowNumber).ToList()
            ' The highest row number sets how many row numbers are visited, starting from 1.
            Dim maxrow As Int32? = data.Select(Function(a) a.dbRowNumber).Max()
            ' Row numbers are walked from 1 up to the maximum, so records numbered below 1 are
            ' never placed. For example, records numbered 1 and 3 give maxrow 3; number 2 has no
            ' records and is skipped, so the table gets two rows.
            For i As Int32? = 1 To maxrow Step 1
                Dim rowList As List(Of BLCheckListExeObservation) = data.Where(Function(a) a.dbRowNumber = i).ToList()
                ' Row numbers with no records add no row, so table rows do not line up one-to-one
                ' with dbRowNumber values.
                If rowList.Count > 0 Then
                    row = dt.NewRow()
                    For Each obsItem In rowList
                        ' If two records in one row share a head, the later one in the list
                        ' overwrites the earlier cell.
                        row(obsItem.dbObservationHead) = obsItem.dbObservationText
                    Next
                    dt.Rows.Add(row)

                End If
            Next
            Return dt
        End Function

        ''' <summary>
        ''' Copies one configuration item and its already-built answer list into a ReportDatasource,
        ''' then appends it to _ReportDatasourceList, so items appear in the order this method is
        ''' called.
        ''' </summary>
        Private Sub AddItemToList(ByVal item As PI_ChecklistConfiguration, ByVal listAnswerSet As List(Of ReportDatasourceAnswers), ByVal levelCount As Integer)
            Dim itemData As New ReportDatasource()
            itemData.dbLevelDescription = item.Description
            itemData.dbLevelType = item.Type
            itemData.dbOrderId = item.SortOrder
            itemData.dbParentId = item.ParentId
            itemData.dbParentIDs = item.ParentIDs
            ' A missing HideInReportGen flag counts as False, so the item is shown.
            itemData.dbHideInReportGen = item.HideInReportGen.GetValueOrDefault(False)
            ' dbOrderId ends up as levelCount, because this assignment replaces the SortOrder
            ' value set a few lines above.
            itemData.dbOrderId = levelCount
            itemData.dbAltDescription = item.AlternateText
            itemData.dbID = item.ID
            itemData.dbIs_Critical = item.Is_Critical
            itemData.Answers = listAnswerSet
            itemData.dbMultipleAnswers = item.MultipleAnswers
            _ReportDatasourceList.Add(itemData)
        End Sub

        ''' <summary>
        ''' Fills shared ReportDataSources properties one after another: answers, checklist
        ''' configuration, execution observations, bookmark answers, form fields, then template
        ''' mappings. Each assignment replaces the earlier contents, so a failure partway through
        ''' leaves the earlier properties already holding the new data.
        ''' </summary>
        Public Shared Sub GetDataForDalvaVo(CheckListExecutionId As Long, TemplateId As Integer, p_ProjectServiceId As Long, p_ReportGenerationID As Long)
            Dim checklistbl As BLCheckListExecutionDetails
            Try
                checklistbl = New BLCheckListExecutionDetails()
                Dim checklisCon As List(Of BlCheckListConfiguration)
                Dim checklistans As List(Of BlAnswers)
                Dim checklistobs As List(Of BLObservation)
                Dim checklistbookmarkanswers As List(Of BlBookMarkAnswers)
                Dim bl As New BLReportMappingNew
                checklistans = New List(Of BlAnswers)
                ' Answers are read for this execution and service. Configuration and observations
                ' are read by service only, and bookmark answers by execution only.
                checklistans = checklistbl.GetExecutionAnswerDetails(CheckListExecutionId, p_ProjectServiceId)
                ReportDataSources.ReportGeneration_Answers = checklistans
                checklisCon = New List(Of BlCheckListConfiguration)
                checklisCon = checklistbl.GetChecklistConfigurationDetails(p_ProjectServiceId)
                ReportDataSources.ReportGeneration_CheckList = checklisCon
                checklistobs = New List(Of BLObservation)
                checklistobs = checklistbl.GetExecutionObservationDetails(p_ProjectServiceId)
                ReportDataSources.ReportGeneration_ExecObservations = checklistobs
                checklistbookmarkanswers = New List(Of BlBookMarkAnswers)
                checklistbookmarkanswers = checklistbl.GetBookMarkAnswers(CheckListExecutionId)
                ReportDataSources.ReportGeneration_BookMarkAnswers = checklistbookmarkanswers
                ' Rows that are Nothing are dropped before projection. Most text fields turn
                ' Nothing into an empty string, so template code gets "" rather than Nothing; the
                ' fields that are not wrapped pass through as they are.
                Dim ReportGeneration_ReportformFields As List(Of BLReportFormFields) = (From a In bl.PIGetRelatorioInfo(p_ReportGenerationID).Where(Function(a) a IsNot Nothing)
                                                                                        Select New BLReportFormFields With {
                        .ProjectShortName = a.ProjectShortName,
                        .ProjectCode = a.ProjectCode,
                        .ClientName = a.ClientName,
                        .InspectionResultText = a.InspectionResultText,
                        .EstabelecimentoName = a.EstabelecimentoName,
                        .EntityName = a.Entityname,
                        .ProjectRequestedDate = a.ProjectRequestedDate,
                        .ProjectRegisteredDate = a.ProjectRegisteredDate,
                        .ProjectEndDate = a.ProjectEndDate,
                        .EstabelecimentoRegisteredDate = a.EstabelecimentoRegisteredDate,
                        .EstabelecimentoEndDate = a.EstabelecimentoEndDate,
                        .PrincipalCAE = a.principalcae,
                        .CheckListName = a.CheckListname,
                       .TechnicoName = a.TechnicoName,
                       .LocaldeTecnico = a.LocaldeTecnico,
                       .LocaldeEstabelecimento = a.LocaldeEstabelecimento,
                       .CurrentDate = IIf(String.IsNullOrEmpty(a.CurrentDate), String.Empty, a.CurrentDate),
                       .ProductName = a.ProductName,
                       .ExecutionStartdate = a.ExecutionStartdate,
                       .ExecutionStarttime = a.ExecutionStarttime,
                       .ExecutionEnddate = a.ExecutionEnddate,
                       .ExecutionEndtime = a.ExecutionEndtime,
                       .ReportNumber = a.ReportNumber,
                       .ReportGeneratedDateandTime = If(String.IsNullOrEmpty(a.ReportGenerateddateandTime), String.Empty, String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(a.ReportGenerateddateandTime))),
                       .EstabelecimentoContactName = IIf(a.EstabelecimentoContactName = Nothing, "", a.EstabelecimentoContactName),
                       .EstabelecimentoRole = IIf(a.EstabelecimentoRole = Nothing, "", a.EstabelecimentoRole),
                       .ClientAddress = IIf(a.ClientAddress = Nothing, "", a.ClientAddress),
                       .Establishment = a.Establishment,
                       .EstablishmentAddress = IIf(a.EstablishmentAddress = Nothing, "", a.EstablishmentAddress),
                       .EstablishmentPostalCode = IIf(a.EstablishmentPostalCode = Nothing, "", a.EstablishmentPostalCode),
                       .EstablishmentLocation = IIf(a.EstablishmentLocation = Nothing, "", a.EstablishmentLocation),
                       .EntityTelephone = IIf(a.EntityTelephone = Nothing, "", a.EntityTelephone),
                       .EntityFax = IIf(a.EntityFax = Nothing, "", a.EntityFax),
                       .EntityEMail = IIf(a.EntityEMail = Nothing, "", a.EntityEMail),
                       .EntityURL = IIf(a.EntityURL = Nothing, "", a.EntityURL),
                       .EntityNIF = IIf(a.EntityNIF = Nothing, "", a.EntityNIF),
                       .EntityOtherCompany = IIf(a.EntityOtherCompany = Nothing, "", a.EntityOtherCompany),
                       .ObjectSeniority = IIf(a.ObjectSeniority = Nothing, "", a.ObjectSeniority),
                       .NoOfEmployees = a.NoOfEmployees,
                       .DateOfPolicy = a.DateOfPolicy,
                       .AgendamentorData = a.AgendamentorData,
                       .AgendamentorTecnico = a.AgendamentorTecnico,
                       .CodTRICEA = IIf(a.CodTRICEA = Nothing, "", a.CodTRICEA),
                       .CodCAEPrincipal = IIf(a.CodCAEPrincipal = Nothing, "", a.CodCAEPrincipal),
                       .EntityAddress = IIf(String.IsNullOrEmpty(a.EntityAddress), "", a.EntityAddress),
                       .TechnicoWorkProfile = IIf(String.IsNullOrEmpty(a.TechnicoWorkProfile), "", a.TechnicoWorkProfile),
                       .ReferenceNumber = IIf(String.IsNullOrEmpty(a.ReferenceNumber), "", a.ReferenceNumber),
                       .ScheduleCode = a.ScheduleCode,
                       .InspectionDate = a.InspectionDate,
                       .InspectionTime = a.InspectionTime,
                       .Latitude = IIf(String.IsNullOrEmpty(a.Latitude), "", a.Latitude),
                       .Longitude = IIf(String.IsNullOrEmpty(a.Longitude), "", a.Longitude),
                       .InspectionType = a.InspectionType,
                       .InstallationType = a.InstallationType
                    }).ToList()


                ReportDataSources.ReportGeneration_CommonFormfields = ReportGeneration_ReportformFields
                ' Traces how many form-field rows were produced, which is normally one per report
                ' generation unless the source returns more.
                Logger.TraceLog(ReportDataSources.ReportGeneration_CommonFormfields.Count.ToString, "")
                ' Mapping items for the template are copied field by field into new
                ' PI.WordReport.DataSource.BLProjectRelatorio objects. Only the six fields listed
                ' are kept.
                Dim blProjectmappingList As List(Of BLProjectRelatorio) = BLProjectRelatorio.GetTemplateMappingItemforRelatorio(TemplateId)
                ReportDataSources.ReportGeneration_Mappingfields = (From a In blProjectmappingList
                                                                    Select New PI.WordReport.DataSource.BLProjectRelatorio With {
                        .dbTemplateId = a.dbTemplateId,
                        .dbControlName = a.dbControlName,
                        .dbControlType = a.dbControlType,
                        .dbViewName = a.dbViewName,
                        .dbFreeText = a.dbFreeText,
                        .dbFieldName = a.dbFieldName
                    }).ToList()
            Catch ex As WebFaultException(Of ExceptionContainer)
                ' Web faults are passed on without logging, so the fault the caller receives is
                ' unchanged.
                Throw ex
            Catch ex As Exception
                ' Any other exception is logged and passed on, so the caller does not build a
                ' report from data sources that were only partly replaced.
                Logger.ErrorLog(ex.Message, String.Empty)
                Throw ex
            End Try

        End Sub

    End Class
End Namespace
