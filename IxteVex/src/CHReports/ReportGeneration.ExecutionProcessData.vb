' Gathers the data for one checklist execution report and stores it in the shared
' ReportDataSources properties instead of returning it. A single shared method runs a fixed
' sequence of loads: the execution's answers, the recalculated result, the company history, the
' result view and observations for G3 reports, the common form fields, the template mapping, the
' bookmarks and the per-scale risk counts. Each load is projected from a business type into the
' data source type that the WordReport side reads. Because the results live in shared properties,
' they hold only the most recent call's data. Any step that a condition skips or an error
' interrupts leaves its property as it was before.
Imports System.Net.Mail
Imports IxteVex.CHReports
Imports BralaVex.CHReports
Imports PI.Utilities
Imports System.Web

Imports Ionic.Zip
Imports PI.WordReport
Imports PI.WordReport.DataSource
Imports WELMERIA.Utilities
Imports IxteVex.Projects
Imports System.IO.Path

Namespace CHReports

    Partial Public Class ReportGeneration
        Inherits BaseBusiness


        ''' <summary>
        ''' Fills the ReportDataSources properties for one execution. TemplateId selects the mapping
        ''' items. p_ReportGenerationID selects the form fields and static bookmarks.
        ''' p_ProjectServiceId is used only by the risk factor count. p_ReportType decides whether
        ''' result view data is loaded. booDetailReport is passed to the process data query. Nothing
        ''' is returned, so a caller learns of a failure only through a service fault.
        ''' </summary>
        Public Shared Sub GetCheckListExecutionProcessdatas(ByVal CheckListExecutionId As Long, ByVal TemplateId As Integer, _
                                                ByVal p_ProjectServiceId As Long, ByVal p_ReportGenerationID As Long, _
                                                ByVal p_ReportType As String, ByVal booDetailReport As Boolean)

            ' One Try covers every step, so a failure stops the remaining steps. The properties
            ' already assigned in this call keep their new values, and the rest keep their old
            ' ones.
            Try
                ' These instances serve the instance-method calls below; the shared lookups such
                ' as GetExecutionDetailsdata are called on the type.
                Dim objDALExecutionDetails As New BLCheckListExecutionDetails
                Dim objRCH As New BLCheckListExeCmpHistory
                Dim objDALReportMappingNew As New BLReportMappingNew
                Dim objDALChecklistExecutionResult As New BLChecklistExecutionResult
                Dim objBLChecklistExecutionResult As BLChecklistExecutionResult
                Dim objDALChecklistExecutionResultview As New BLCheckListExecutionResultView()
                Dim objBLChecklistExeResultObser As New BLCheckListExeResultObser

                Dim obbChecklistConfiguration As New BLCheckListConfig()

                ' Get Max Scale value for current checklist execution to build multi lingual dynamic chart's.
                '***********************************************************************************************

                Dim objBLChecklistExeDetail = BLCheckListExecutionDetails.GetExecutionDetailsdata(0, 0, 0, CheckListExecutionId, 0, 0, 0)

                ' Takes the service type of the first detail row whose configuration id is set. If
                ' no row qualifies, FirstOrDefault gives the type's default value, and that value
                ' is what goes to GetMaxScaleValue.
                Dim iServiceTypeID = (From item In objBLChecklistExeDetail Where item.dbID_PI_ChecklistConfiguration IsNot Nothing Select item.dbServiceTypeID_DormeVelMastServiceType).FirstOrDefault()

                Dim dbMaxScaleValue As Decimal = BLCheckListConfig.GetMaxScaleValue(iServiceTypeID)

                '***********************************************************************************************

                ReportDataSources.ReportGenration_CheckListExecutionData = (From data In objDALExecutionDetails.GetCheckListExecutionReportProcessData(CheckListExecutionId, booDetailReport) Select New PI.WordReport.DataSource.BLCheckListExecution With {.dbAutofillValue = data.dbAutofillValue, .dbBlock = data.dbBlock, .dbCheckListExecutionId = data.dbID_PI_ChecklistExecution, .dbrecordstatus = data.dbrecordstatus, .dbControlType = data.dbcontrolType, .dbControlId = data.dbControlId, .dbCreatedBy = data.dbCreatorUserId, .dbCriticalValue = data.dbCriticalValue, .dbCurrentDate = data.dbCurrentDate, .dbCoordinates = data.dbcoordinates, .dbDateControl = data.dbDateControl, .dbDefineDate = data.dbdefineDate, .dbdefinetime = data.dbdefinetime, .dbDescription = data.dbLevelDescription, .dbDisplayText = data.dbdisplayText, .dbDoesExist = data.dbDoesExist, .dbdrugcomposition = data.dbdrugcomposition, .dbErrorMessage = data.dbErrormessage, .dbFreetext = data.dbFreeText, .dbFieldName = data.dbFieldName, .dbID_PI_CheckListGroup = data.dbID_PI_CheckListGroup, .dbID_PI_CheckListMet = data.dbID_PI_CheckListMet, .dbID_PI_CheckListQues = data.dbID_PI_CheckListQues, .dbInstruction = data.dbInstruction, .dbImplementationDate = data.dbImplementationDate, .dbIsEmail = data.dbIsEmail, .dbIsObservation = data.dbIsObservation, .dbIsKeyIndicator = data.dbIsKeyIndicator, .dbID_PI_MasterValueList = data.dbID_PI_MasterValueList, .dbLongDescription = data.dbLongDescription, .dbrefmethodname = data.dbrefmethodname, .dbrefsql = data.dbrefsql, .dbrefTable = data.dbrefTable, .dbrefValueField = data.dbrefValueField, .dbrefDisplayField = data.dbrefDisplayField, .dbRefernceValueId = data.dbrefernceValueId, .dboptionalTable = data.dboptionalTable, .dbo_PI_CheckListConfiguration = data.dbo_PI_CheckListConfiguration, .dboptionSQLQuery = data.dboptionSQLQuery, .dboptionValueField = data.dboptionValueField, .dboptionDisplayField = data.dboptionDisplayField, .dbo_PI_MasterSQLDefinition = data.dbo_PI_MasterSQLDefinition, .dbOValueList = data.dbOvaluelist, .dbselectionDate = data.dbSelectionDate, .dbButtonControlName = data.dbButtonControlName, .dbScreenName = data.dbScreenName, .dbDescriptionGroup = data.dbDescriptionGroup, .dbScale = data.dbScale, .dbScaleDescription = data.dbScaleDescription, .dbScaleDisplayText = data.dbScaleDisplayText, .dbScaleShortDisplayText = data.dbScaleShortDisplayText, .dbScaleColorCode = data.dbScaleColorCode, .dbVoiceNoteFileName = data.dbVoiceNoteFileName, .dbFileLength = data.dbFileLength, .dbState = data.dbState, .dbRiskFactorDescription = data.dbRiskFactorDescription, .dbVideoFileName = data.dbVideoFileName, .dbVideoFileLength = data.dbVideoFileLength, .dbVideoThumbnailName = data.dbVideoThumbnailName, .dbAttachmentFiles = data.dbAttachmentFiles, .dbRepeatableControlGUID = data.dbRepeatableControlGUID}).ToList()

                ' Logs how many process rows came back; an empty list still gets assigned and
                ' logged as "0".
                Logger.TraceLog("ReportGenration_CheckListExecutionData Count::" + ReportDataSources.ReportGenration_CheckListExecutionData.Count().ToString(), "")

                objBLChecklistExecutionResult = New BLChecklistExecutionResult()
                ' The recalculated result for this execution replaces the freshly constructed
                ' object; it can come back as Nothing, which the next check handles.
                objBLChecklistExecutionResult = objDALChecklistExecutionResult.ReCalculateChecklistValues(CheckListExecutionId)

                ' When no result comes back, the first-level calculation property is not assigned
                ' in this call.
                If (objBLChecklistExecutionResult IsNot Nothing) Then
                    Dim lstobjBLChecklistExecutionResult As New List(Of BLChecklistExecutionResult)
                    lstobjBLChecklistExecutionResult.Add(objBLChecklistExecutionResult)
                    ' The single result is wrapped in a list so the same LINQ projection style
                    ' gives a one-element list. The header description, formula and value
                    ' collections each go through GetResultDescriptionHeader, and the averages,
                    ' levels and result are copied as they stand.
                    ReportDataSources.ReportGenration_CheckListExecutionCalculationResultFirstLevel = (From objRes In lstobjBLChecklistExecutionResult
                    Select New PI.WordReport.DataSource.BLCheckListExecution With {.dbavgTf = objRes.dbavgTf, .dbavgTg = objRes.dbavgTg, .dbavgTIM = objRes.dbavgTim, .dbavgTIT = objRes.dbavgTit, .dbStrAccidentLevel = objRes.dbStrAccidentLevel, _
                                       .dbStrRiskLevel = objRes.dbStrRiskLevel, .dbAccidentLevel = objRes.dbAccidentLevel, .dbRiskLevel = objRes.dbRiskLevel, .dbLstResultHeader = GetResultDescriptionHeader(objRes.dbLstHeaderDescription), _
                           .dbLstResultFormula = GetResultDescriptionHeader(objRes.dbLstHeaderFormula), .dbLstResultValue = GetResultDescriptionHeader(objRes.dbLstHeaderValue), _
                                       .dbbavgTempDisablityDays = objRes.dbavgTempDisablityDays, .dbResult = objRes.dbResult
                    }).ToList()

                    ' Logs the element count, which is 1 whenever this branch runs.
                    Logger.TraceLog(ReportDataSources.ReportGenration_CheckListExecutionCalculationResultFirstLevel.Count.ToString(), "")
                End If

                ' Company history is keyed by the execution-details primary id, not by the
                ' execution id, so this lookup must come first.
                Dim dbCheckListExecutionDetailsId As Long = objRCH.GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(CheckListExecutionId)
                ' The second argument is passed as 0 for this lookup.
                Dim lstCompanyHistory As List(Of BLCheckListExeCmpHistory) = objRCH.GetCompanyhistorydetails(dbCheckListExecutionDetailsId, 0)

                ' Copies nine history figures (annuity, salary, workers, hours, claims, travel
                ' accidents, partial disability, deaths, temporary disability days) into the
                ' report's company type, one output row per history row.
                ReportDataSources.ReportGenration_CheckListExecutionCompanyHistory_AutoReport = (From a As BLCheckListExeCmpHistory In lstCompanyHistory Select New BlCompanyExecution With {.dbAnnuity = a.dbAnnuity, _
                                         .dbAnnualsalary = a.dbAnnualsalary, _
                                                                                                 .dbNoofworkers = a.dbNoofworkers, _
                                                                                                   .dbNoofhoursworked = a.dbNoofhoursworked, _
                                                                                                   .dbTotalClaims = a.dbTotalClaims, _
                                                                                                   .dbAccidentswhiletraveling = a.dbAccidentswhiletraveling, _
                                                                                                   .dbPermanentpartialdisabilityaccident = a.dbPermanentpartialdisabilityaccident, _
                                                                                                                                      .dbDeaths = a.dbDeaths, _
                                                                                                                                      .dbTemporarytotaldisabilitydays = a.dbTemporarytotaldisabilitydays _
                                                                                                  }).ToList()

                Logger.TraceLog(ReportDataSources.ReportGenration_CheckListExecutionCompanyHistory_AutoReport.Count.ToString(), "")

                ' Stays 0 unless the G3 branch finds a result id; 0 makes the result view block
                ' below skip.
                Dim exeResultId As Long = 0

                ' Compares the report type string with the enum member's name, for example "G3" =
                ' "G3". A Nothing p_ReportType makes ToString throw here, and the general Catch
                ' logs it, leaving every later property unset for this call.
                If p_ReportType.ToString = ServiceType.G3.ToString() Then
                    ' The result id found for this execution decides whether the result view and
                    ' observations are loaded.
                    exeResultId = objDALChecklistExecutionResultview.GetExecutionResultId(CheckListExecutionId)
                End If


                ' Only a positive id loads the result view and observations. For other report
                ' types, or when no result exists, both properties keep their earlier values.
                If exeResultId > 0 Then
                    ' Keeps only the items marked selected and copies each one's description into
                    ' dbColorDescription along with its colour type.
                    ReportDataSources.ReportGenration_CheckListResultView = (From item In objDALChecklistExecutionResultview.GetDQACheckListExecutionReportProcessData(CheckListExecutionId, 0, 0, 0, String.Empty) Where item.dbSelected = True Select New BLExecutionResultView With {.dbColorDescription = item.dbDescription, .dbColorType = item.dbColorType}).ToList()

                    Logger.TraceLog(ReportDataSources.ReportGenration_CheckListResultView.Count.ToString(), "")

                    ' Observations are fetched by the execution result id, not by the execution
                    ' id.
                    Dim lstobjBLChecklistExecuResultObser As List(Of BLCheckListExeResultObser) = objBLChecklistExeResultObser.GetExecutionResultObservation(exeResultId)

                    ' Each observation becomes a row holding its description and observation text.
                    ReportDataSources.ReportGenration_CheckListResultViewObservations = (From item As BLCheckListExeResultObser In lstobjBLChecklistExecuResultObser Select New BLExecutionResultView With {.dbObserDescription = item.dbDescription, .dbObservation = item.dbObservation}).ToList()
                    Logger.TraceLog(ReportDataSources.ReportGenration_CheckListResultViewObservations.Count.ToString(), "")
                End If

                ' Builds the common form fields for this report generation and skips Nothing rows.
                ' Many optional strings go through IIf so that a missing value becomes "". In VB a
                ' string compared with Nothing also matches "", so an empty EntityFax and a
                ' Nothing EntityFax both give "". IIf evaluates both arguments before choosing,
                ' and here both are plain values. Fields without IIf, such as ProjectCode or
                ' InspectionDate, are copied as they stand.
                ReportDataSources.ReportGeneration_CommonFormfields = (From a As BLReportMappingNew In objDALReportMappingNew.PIGetRelatorioInfo(p_ReportGenerationID) Where a IsNot Nothing Select New BLReportFormFields With {.ProjectShortName = a.ProjectShortName, .ProjectCode = a.ProjectCode, .ClientName = a.ClientName, _
                                                                                        .EstabelecimentoName = a.EstabelecimentoName, _
                                                                                        .EntityName = a.Entityname, _
                                                                                        .ProjectRequestedDate = a.ProjectRequestedDate, _
                                                                                            .ProjectRegisteredDate = a.ProjectRegisteredDate, _
                                                                                            .ProjectEndDate = a.ProjectEndDate, _
                                                                                            .EstabelecimentoRegisteredDate = a.EstabelecimentoRegisteredDate, _
                                                                                            .EstabelecimentoEndDate = a.EstabelecimentoEndDate, _
                                                                                            .PrincipalCAE = a.principalcae, _
                                                                                            .CheckListName = a.CheckListname, _
                                                                                            .TechnicoName = a.TechnicoName, _
                                                                                            .LocaldeTecnico = a.LocaldeTecnico, _
                                                                                            .LocaldeEstabelecimento = a.LocaldeEstabelecimento, _
                                                                                            .CurrentDate = IIf(String.IsNullOrEmpty(a.CurrentDate), String.Empty, a.CurrentDate), _
                                                                                            .ProductName = a.ProductName, _
                                                                                            .ExecutionStartdate = a.ExecutionStartdate, _
                                                                                            .ExecutionStarttime = a.ExecutionStarttime, _
                                                                                            .ExecutionEnddate = a.ExecutionEnddate, _
                                                                                            .ExecutionEndtime = a.ExecutionEndtime, _
                                                                                            .ReportNumber = a.ReportNumber, _
                                                                                            .ReportGeneratedDateandTime = IIf(String.IsNullOrEmpty(a.ReportGenerateddateandTime), String.Empty, a.ReportGenerateddateandTime), _
                                                                                            .EstabelecimentoContactName = IIf(a.EstabelecimentoContactName = Nothing, "", a.EstabelecimentoContactName), _
                                                                                            .EstabelecimentoRole = IIf(a.EstabelecimentoRole = Nothing, "", a.EstabelecimentoRole), _
                                                                                            .ClientAddress = IIf(a.ClientAddress = Nothing, "", a.ClientAddress), _
                                                                                            .Establishment = a.Establishment, _
                                                                                            .EstablishmentAddress = IIf(a.EstablishmentAddress = Nothing, "", a.EstablishmentAddress), _
                                                                                            .EstablishmentPostalCode = IIf(a.EstablishmentPostalCode = Nothing, "", a.EstablishmentPostalCode), _
                                                                                            .EstablishmentLocation = IIf(a.EstablishmentLocation = Nothing, "", a.EstablishmentLocation), _
                                                                                            .EntityTelephone = IIf(a.EntityTelephone = Nothing, "", a.EntityTelephone), _
                                                                                            .EntityFax = IIf(a.EntityFax = Nothing, "", a.EntityFax), _
                                                                                            .EntityEMail = IIf(a.EntityEMail = Nothing, "", a.EntityEMail), _
                                                                                            .EntityURL = IIf(a.EntityURL = Nothing, "", a.EntityURL), _
                                                                                            .EntityNIF = IIf(a.EntityNIF = Nothing, "", a.EntityNIF), _
                                                                                            .EntityOtherCompany = IIf(a.EntityOtherCompany = Nothing, "", a.EntityOtherCompany), _
                                                                                            .ObjectSeniority = IIf(a.ObjectSeniority = Nothing, "", a.ObjectSeniority), _
                                                                                            .NoOfEmployees = a.NoOfEmployees, _
                                                                                            .DateOfPolicy = a.DateOfPolicy, _
                                                                                            .AgendamentorData = a.AgendamentorData, _
                                                                                            .AgendamentorTecnico = a.AgendamentorTecnico, _
                                                                                            .CodTRICEA = IIf(a.CodTRICEA = Nothing, "", a.CodTRICEA), _
                                                                                            .CodCAEPrincipal = IIf(a.CodCAEPrincipal = Nothing, "", a.CodCAEPrincipal), _
                                                                                            .EntityAddress = IIf(String.IsNullOrEmpty(a.EntityAddress), "", a.EntityAddress), _
                                                                                            .TechnicoWorkProfile = IIf(String.IsNullOrEmpty(a.TechnicoWorkProfile), "", a.TechnicoWorkProfile), _
                                                                                            .ReferenceNumber = IIf(String.IsNullOrEmpty(a.ReferenceNumber), "", a.ReferenceNumber), _
                                                                                            .ScheduleCode = a.ScheduleCode,
                                                                                            .InspectionDate = a.InspectionDate,
                                                                                            .InspectionTime = a.InspectionTime,
                                                                                            .Latitude = IIf(String.IsNullOrEmpty(a.Latitude), "", a.Latitude),
                                                                                            .Longitude = IIf(String.IsNullOrEmpty(a.Longitude), "", a.Longitude),
                                                                                            .InspectionType = a.InspectionType,
                                                                                            .InstallationType = a.InstallationType,
                                                                                            .InspectionResultText = a.InspectionResultText}).ToList()
                ' Logs the form field row count, normally one per report generation record
                ' returned.
                Logger.TraceLog(ReportDataSources.ReportGeneration_CommonFormfields.Count.ToString(), "")

                ' Loads the template's mapping items, which pair control names and types with view
                ' names, field names and free text.
                Dim lstBLProjectRelatorio As List(Of BLProjectRelatorio) = BLProjectRelatorio.GetTemplateMappingItemforRelatorio(TemplateId)

                ' Copies the six mapping fields into the WordReport data source type, which shares
                ' the name BLProjectRelatorio but lives in PI.WordReport.DataSource.
                ReportDataSources.ReportGeneration_Mappingfields = (From a As BLProjectRelatorio In lstBLProjectRelatorio Select New PI.WordReport.DataSource.BLProjectRelatorio With {.dbTemplateId = a.dbTemplateId, _
                                                                          .dbControlName = a.dbControlName, _
                                                                          .dbControlType = a.dbControlType, _
                                                                          .dbViewName = a.dbViewName, _
                                                                          .dbFreeText = a.dbFreeText, _
                                                                          .dbFieldName = a.dbFieldName}).ToList()

                ' Static content is looked up by report generation id, not by template id.
                Dim lstStaticContent As List(Of BLStaticContent) = BLStaticContent.GetStaticReportGenData(p_ReportGenerationID)


                ' Each static content row becomes a bookmark with its name, content and heading.
                ReportDataSources.ReportGeneration_BookMark = (From a As BLStaticContent In lstStaticContent Select New BLBoookMark With {.BookMark = a.dbBookmark, _
                                                                          .BookMarkContent = a.dbStaticContent, _
                                                                          .BookMarkHeading = a.dbBookmarkHeading}).ToList()


                ' Counts risks per scale for this execution within the given project service.
                Dim objBLChecklistExeDetailsResult As List(Of BLCheckListExecutionDetails) = objDALExecutionDetails.CalculateRiskFactor_ScaleWise(CheckListExecutionId, p_ProjectServiceId)
                ' Converts the scale to Integer? and renames several fields on the way:
                ' dbScaleColorCode goes to dbScaleColor, dbScaleShortDisplayText to
                ' dbScaleShortText, and dbRiskFactorDescription to dbID_RiskFactorDescription.
                ReportDataSources.ReportGenration_CheckListExecutionCalculateRiskFactor_ScaleWise = (From riskobj As BLCheckListExecutionDetails In objBLChecklistExeDetailsResult
                                                Select New PI.WordReport.DataSource.BLCheckListExecution With {.dbRiskCount = riskobj.dbRiskCount,
                                                                                     .dbScale = CType(riskobj.dbScale, Integer?),
                                                                                     .dbScaleDescription = riskobj.dbScaleDescription,
                                                                                     .dbScaleDisplayText = riskobj.dbScaleDisplayText,
                                                                                     .dbScaleColor = riskobj.dbScaleColorCode,
                                                                                     .dbScaleShortText = riskobj.dbScaleShortDisplayText,
                                                                                     .dbID_RiskFactorDescription = riskobj.dbRiskFactorDescription
                                                                                   }
                                              ).ToList()


            Catch icfex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
                ' A service fault is passed up so the caller receives it; this is the only
                ' exception type that leaves the method.
                Throw icfex
            Catch ex As System.Exception
                ' Any other exception is logged by message only and then swallowed. The caller
                ' continues with whatever mix of new and earlier ReportDataSources values the
                ' failed step left behind.
                Logger.ErrorLog(ex.Message, String.Empty)
            End Try
        End Sub

    End Class


End Namespace
