Namespace PI.WordReport.DataSource

    ''' <summary>
    ''' The data sources of the template reports (RptGeneration and its variants, AdHocReport). The
    ''' business layer fills these shared lists (CHReports.ReportGeneration.GetCheckListExecutionProcessdatas,
    ''' GetDataForDalvaVo, GetAdhocExecutionProcessdatas) right before it calls the generator, which
    ''' reads them. A list never assigned is Nothing. The observations list holds the business layer's
    ''' own BLObservation objects, so it is typed IList.
    ''' </summary>
    Public Class ReportDataSources
        ''' <summary>
        ''' Being Shared, each of these lists outlives a single report: it keeps the value last
        ''' assigned to it until something assigns it again, so a list that one run does not fill
        ''' still holds whatever an earlier run left there.
        ''' </summary>
        Public Shared Property ReportGeneration_CommonFormfields As List(Of BLReportFormFields)
        Public Shared Property ReportGeneration_Mappingfields As List(Of BLProjectRelatorio)
        Public Shared Property ReportGeneration_BookMark As List(Of BLBoookMark)
        Public Shared Property ReportGeneration_BookMarkAnswers As List(Of BlBookMarkAnswers)
        Public Shared Property ReportGeneration_Answers As List(Of BlAnswers)
        Public Shared Property ReportGeneration_CheckList As List(Of BlCheckListConfiguration)
        Public Shared Property ReportGeneration_ExecObservations As IList
        ''' <summary>
        ''' AdHocReport.AdHocPrintDoc reads this list as an empty list when it is Nothing and then
        ''' adds no table at all. Otherwise it writes one row per finding plus one per image that
        ''' has observation text. For example, two findings where one has three images, one of them
        ''' with empty text, give 2 + 2 = 4 table rows.
        ''' </summary>
        Public Shared Property ReportGeneration_AdHoc As List(Of BlAdHocExecution)
        ''' <summary>
        ''' These three lists share the row type BLCheckListExecution. A row carries every field of
        ''' that class, and any field a list does not set stays at its default: Nothing for
        ''' reference and Nullable properties, 0 or False for the plain value types.
        ''' </summary>
        Public Shared Property ReportGenration_CheckListExecutionData As List(Of BLCheckListExecution)
        Public Shared Property ReportGenration_CheckListExecutionCalculationResultFirstLevel As List(Of BLCheckListExecution)
        Public Shared Property ReportGenration_CheckListExecutionCalculateRiskFactor_ScaleWise As List(Of BLCheckListExecution)
        Public Shared Property ReportGenration_CheckListExecutionCompanyHistory_AutoReport As List(Of BlCompanyExecution)
        Public Shared Property ReportGenration_CheckListResultView As List(Of BLExecutionResultView)
        Public Shared Property ReportGenration_CheckListResultViewObservations As List(Of BLExecutionResultView)
    End Class

    ''' <summary>
    ''' One row of the execution data: an answered checklist item (the first block), the recalculated
    ''' results of the execution (the second block, one row) or a risk count of a scale (the third).
    ''' </summary>
    Public Class BLCheckListExecution
        ''' <summary>
        ''' The properties from here to dbRepeatableControlGUID form the first block of the class,
        ''' the answered checklist item.
        ''' </summary>
        Public Property dbAutofillValue As String
        Public Property dbBlock As String
        ''' <summary>
        ''' This id is a plain Long, not Nullable, so a row that never sets it reads as 0 rather
        ''' than Nothing.
        ''' </summary>
        Public Property dbCheckListExecutionId As Long
        Public Property dbrecordstatus As String
        Public Property dbControlType As String
        Public Property dbControlId As String
        Public Property dbCreatedBy As Integer
        Public Property dbCriticalValue As String
        Public Property dbCurrentDate As String
        Public Property dbCoordinates As String
        Public Property dbDateControl As String
        Public Property dbDefineDate As String
        Public Property dbdefinetime As String
        Public Property dbDescription As String
        Public Property dbDisplayText As String
        Public Property dbDoesExist As String
        Public Property dbdrugcomposition As String
        Public Property dbErrorMessage As String
        Public Property dbFreetext As String
        Public Property dbFieldName As String
        ''' <summary>
        ''' These links are Nullable, so a row without a group, met or question holds Nothing here,
        ''' which callers must test with HasValue before using the value.
        ''' </summary>
        Public Property dbID_PI_CheckListGroup As Long?
        Public Property dbID_PI_CheckListMet As Long?
        Public Property dbID_PI_CheckListQues As Long?
        Public Property dbInstruction As String
        Public Property dbImplementationDate As String
        Public Property dbIsEmail As Boolean?
        Public Property dbIsObservation As Boolean?
        Public Property dbIsKeyIndicator As Boolean?
        Public Property dbID_PI_MasterValueList As Long?
        Public Property dbLongDescription As String
        Public Property dbrefmethodname As String
        Public Property dbrefsql As String
        Public Property dbrefTable As String
        Public Property dbrefValueField As String
        Public Property dbrefDisplayField As String
        Public Property dbRefernceValueId As String
        Public Property dboptionalTable As String
        Public Property dbo_PI_CheckListConfiguration As Long?
        Public Property dboptionSQLQuery As String
        Public Property dboptionValueField As String
        Public Property dboptionDisplayField As String
        Public Property dbo_PI_MasterSQLDefinition As Long?
        Public Property dbOValueList As String
        Public Property dbselectionDate As String
        Public Property dbButtonControlName As String
        Public Property dbScreenName As String
        Public Property dbDescriptionGroup As String
        ''' <summary>
        ''' The scale is a Nullable number, kept apart from its texts and colour code below; an
        ''' unscaled row holds Nothing here while the texts may still be set.
        ''' </summary>
        Public Property dbScale As Integer?
        Public Property dbScaleDescription As String
        Public Property dbScaleDisplayText As String
        Public Property dbScaleShortDisplayText As String
        Public Property dbScaleColorCode As String
        Public Property dbVoiceNoteFileName As String
        ''' <summary>
        ''' File lengths are Nullable Longs, so a missing voice note or video reads as Nothing
        ''' rather than as a zero length.
        ''' </summary>
        Public Property dbFileLength As Long?
        Public Property dbState As String
        Public Property dbRiskFactorDescription As String
        Public Property dbVideoFileName As String
        Public Property dbVideoFileLength As Long?
        Public Property dbVideoThumbnailName As String
        Public Property dbAttachmentFiles As String
        Public Property dbRepeatableControlGUID As String

        ''' <summary>
        ''' The second block, for the recalculated results, starts here; its averages are Nullable
        ''' Doubles, so an average that was not computed holds Nothing.
        ''' </summary>
        Public Property dbavgTf As Double?
        Public Property dbavgTg As Double?
        Public Property dbavgTIM As Double?
        Public Property dbavgTIT As Double?
        Public Property dbbavgTempDisablityDays As Double?
        Public Property dbStrAccidentLevel As String
        Public Property dbStrRiskLevel As String
        ''' <summary>
        ''' Each level is held twice, as a Byte? (0 to 255, or Nothing) and as the text in
        ''' dbStrAccidentLevel or dbStrRiskLevel. They are separate properties, so nothing here
        ''' keeps the two in step.
        ''' </summary>
        Public Property dbAccidentLevel As Byte?
        Public Property dbRiskLevel As Byte?
        ''' <summary>
        ''' These three lists share the item type BLExecutionResultHeader. Each item has a serial
        ''' number, a range text and a selected flag.
        ''' </summary>
        Public Property dbLstResultHeader As List(Of BLExecutionResultHeader)
        Public Property dbLstResultFormula As List(Of BLExecutionResultHeader)
        Public Property dbLstResultValue As List(Of BLExecutionResultHeader)
        Public Property dbResult As String

        ''' <summary>
        ''' The third block, the risk count of one scale, starts here; dbRiskCount is Nullable, so
        ''' an uncounted scale holds Nothing rather than 0.
        ''' </summary>
        Public Property dbRiskCount As Integer?
        Public Property dbScaleColor As String
        Public Property dbScaleShortText As String
        Public Property dbID_RiskFactorDescription As String
    End Class

    ''' <summary>The header fields of a report (one row per report generation).</summary>
    Public Class BLReportFormFields
        ''' <summary>
        ''' Every header field is a String except NoOfEmployees, so dates and times arrive as
        ''' already formatted text and are never reformatted by this class.
        ''' </summary>
        Public Property ProjectShortName As String
        Public Property ProjectCode As String
        Public Property ClientName As String
        Public Property InspectionResultText As String
        Public Property EstabelecimentoName As String
        Public Property EntityName As String
        Public Property ProjectRequestedDate As String
        Public Property ProjectRegisteredDate As String
        Public Property ProjectEndDate As String
        Public Property EstabelecimentoRegisteredDate As String
        Public Property EstabelecimentoEndDate As String
        Public Property PrincipalCAE As String
        Public Property CheckListName As String
        Public Property TechnicoName As String
        Public Property LocaldeTecnico As String
        Public Property LocaldeEstabelecimento As String
        Public Property CurrentDate As String
        Public Property ProductName As String
        Public Property ExecutionStartdate As String
        Public Property ExecutionStarttime As String
        Public Property ExecutionEnddate As String
        Public Property ExecutionEndtime As String
        Public Property ReportNumber As String
        Public Property ReportGeneratedDateandTime As String
        Public Property EstabelecimentoContactName As String
        Public Property EstabelecimentoRole As String
        Public Property ClientAddress As String
        Public Property Establishment As String
        Public Property EstablishmentAddress As String
        Public Property EstablishmentPostalCode As String
        Public Property EstablishmentLocation As String
        Public Property EntityTelephone As String
        Public Property EntityFax As String
        Public Property EntityEMail As String
        Public Property EntityURL As String
        Public Property EntityNIF As String
        Public Property EntityOtherCompany As String
        Public Property ObjectSeniority As String
        ''' <summary>
        ''' This is the only numeric header field; it is Nullable, so an unknown headcount is
        ''' Nothing rather than 0.
        ''' </summary>
        Public Property NoOfEmployees As Integer?
        Public Property DateOfPolicy As String
        Public Property AgendamentorData As String
        Public Property AgendamentorTecnico As String
        Public Property CodTRICEA As String
        Public Property CodCAEPrincipal As String
        Public Property EntityAddress As String
        Public Property TechnicoWorkProfile As String
        Public Property ReferenceNumber As String
        Public Property ScheduleCode As String
        Public Property InspectionDate As String
        Public Property InspectionTime As String
        Public Property Latitude As String
        Public Property Longitude As String
        Public Property InspectionType As String
        Public Property InstallationType As String
    End Class

    ''' <summary>
    ''' A field mapping of a template: the control (placeholder) dbControlName takes the value of the
    ''' field dbFieldName (of the view dbViewName); dbFreeText is the fixed text of a free-text control.
    ''' </summary>
    Public Class BLProjectRelatorio
        ''' <summary>
        ''' dbTemplateId ties the mapping to one template, so a template's mappings are the rows
        ''' with its id.
        ''' </summary>
        Public Property dbTemplateId As Integer
        Public Property dbControlName As String
        Public Property dbControlType As String
        Public Property dbViewName As String
        Public Property dbFreeText As String
        Public Property dbFieldName As String
    End Class

    ''' <summary>A fixed text of the report, placed at the placeholder BookMark.</summary>
    Public Class BLBoookMark
        ''' <summary>
        ''' BookMark names the placeholder; BookMarkContent is the text put there and
        ''' BookMarkHeading its heading.
        ''' </summary>
        Public Property BookMark As String
        Public Property BookMarkContent As String
        Public Property BookMarkHeading As String
    End Class

    ''' <summary>A placeholder value typed during the execution.</summary>
    Public Class BlBookMarkAnswers
        ''' <summary>
        ''' dbId_Exec links the typed value to an execution, and dbPholderName names the placeholder
        ''' that dbPholderValue fills.
        ''' </summary>
        Public Property dbId_Exec As Integer
        Public Property dbPholderName As String
        Public Property dbPholderValue As String
    End Class

    ''' <summary>A checklist level of the service (lists and questions).</summary>
    Public Class BlCheckListConfiguration
        Public Property dbChecklistId As Integer
        Public Property dbDescription As String
        Public Property dbChectlistType As String
        ''' <summary>
        ''' The parent is Nullable, so a level with no parent holds Nothing; the lists and questions
        ''' form a tree through this id and dbChecklistId.
        ''' </summary>
        Public Property dbParentId As Long?
    End Class

    ''' <summary>An answer of the execution, under the checklist level dbChecklistId.</summary>
    Public Class BlAnswers
        Public Property dbChecklistId As Integer
        Public Property dbDescription As String
        Public Property dbAnswerDescription As String
        ''' <summary>
        ''' dbIsexecuted is a plain Boolean, so an answer whose flag was never set reads as not
        ''' executed.
        ''' </summary>
        Public Property dbIsexecuted As Boolean
    End Class

    ''' <summary>
    ''' One row of the company history list
    ''' ReportGenration_CheckListExecutionCompanyHistory_AutoReport. Every count and amount is a
    ''' non-Nullable Long, so an unset figure reads as 0 and cannot be told apart from a true zero.
    ''' </summary>
    Public Class BlCompanyExecution
        Public Property dbAnnuity As Long
        Public Property dbAnnualsalary As Long
        Public Property dbNoofworkers As Long
        Public Property dbNoofhoursworked As Long
        Public Property dbTotalClaims As Long
        Public Property dbAccidentswhiletraveling As Long
        Public Property dbPermanentpartialdisabilityaccident As Long
        Public Property dbDeaths As Long
        Public Property dbTemporarytotaldisabilitydays As Long
    End Class

    ''' <summary>A colour result (dbColorDescription, dbColorType) or an observation of the result view.</summary>
    Public Class BLExecutionResultView
        Public Property dbColorDescription As String
        ''' <summary>
        ''' dbColorType is a Nullable Boolean, so it has three states: True, False and Nothing.
        ''' </summary>
        Public Property dbColorType As Boolean?
        Public Property dbObserDescription As String
        Public Property dbObservation As String
    End Class

    ''' <summary>
    ''' An item of the dbLstResultHeader, dbLstResultFormula and dbLstResultValue lists of
    ''' BLCheckListExecution. dbRange is text, not a number pair.
    ''' </summary>
    Public Class BLExecutionResultHeader
        Public Property dbDescription As String
        Public Property dbIsSelected As Boolean
        Public Property dbRange As String
        Public Property dbSno As Long
    End Class

    ''' <summary>
    ''' An answer together with what hangs under it: coverages, observations, corrective actions and
    ''' images, each in its own list that stays Nothing until assigned.
    ''' </summary>
    Public Class BLAnswerSet
        Public Property dbAnswerID As Long
        Public Property dbAnswerDescription As String
        Public Property dbDescription As String
        Public Property dbIsexecuted As Boolean
        Public Property dbLstCoverings As List(Of BLCoverageValues)
        Public Property dbCAEprinciple As String
        Public Property dbBookMarkName As String
        Public Property dbOrderId As Long
        Public Property dbAlternateDescription As String
        Public Property dbIsfreeText As Boolean
        ''' <summary>
        ''' LstObservationSet and LstObservationHeader hold the same type, BlExeObservation; only
        ''' the list a row is in tells the two uses apart.
        ''' </summary>
        Public Property LstObservationSet As List(Of BlExeObservation)
        Public Property LstObservationHeader As List(Of BlExeObservation)
        Public Property LstCorrectiveActions As List(Of BLCorrectiveActions)
        Public Property dbQuestionCaption As String
        Public Property LstImages As List(Of BlExeImages)
        ''' <summary>
        ''' Unlike BlCheckListConfiguration.dbParentId, this parent id is not Nullable, so an unset
        ''' parent reads as 0.
        ''' </summary>
        Public Property dbParentID As Long
    End Class

    ''' <summary>A capital/coverage amount; a missing amount is given as 0.</summary>
    Public Class BLCoverageValues
        Public Property dbCoverageDescription As String
        Public Property dbCoverageValue As Decimal
    End Class

    Public Class BlExeObservation
        Public Property dbID As Long
        Public Property dbID_PI_ChecklistExecutionDetails As Long
        ''' <summary>
        ''' This reference to a master observation is a String, while the other ids of the class are
        ''' Longs.
        ''' </summary>
        Public Property dbObserId_PI_TblMastObservation As String
        Public Property dbObservationHead As String
        Public Property dbObservationText As String
        ''' <summary>
        ''' dbRowNumber is a plain Integer, so an unnumbered observation reads as 0.
        ''' </summary>
        Public Property dbRowNumber As Integer
    End Class

    Public Class BLCorrectiveActions
        ''' <summary>
        ''' The serial number is Nullable here, unlike the Long dbSno of BLExecutionResultHeader.
        ''' </summary>
        Public Property dbSno As Long?
        Public Property dbCorrectiveActionsGroupDescription As String
        Public Property dbCorrectiveDescription As String
    End Class

    Public Class BlExeImages
        Public Property dbID As Long
        ''' <summary>
        ''' Like BlExeObservation, an image points to its execution detail row through
        ''' dbID_PI_ChecklistExecutionDetails.
        ''' </summary>
        Public Property dbID_PI_ChecklistExecutionDetails As Long
        Public Property dbObservationText As String
        Public Property dbImageName As String
    End Class

    ''' <summary>An ad hoc finding of a schedule, with its images.</summary>
    Public Class BlAdHocExecution
        Public Property ID As Long
        Public Property dbObservation As String
        Public Property dbStatusId As Long
        ''' <summary>
        ''' AdHocReport prints this status text, not dbStatusId.
        ''' </summary>
        Public Property dbStatus As String
        Public Property dbCreatedUserId As Integer
        ''' <summary>
        ''' AdHocReport formats this as day/month/year with slashes. As a non-Nullable Date, an
        ''' unset value prints as the minimum date rather than failing.
        ''' </summary>
        Public Property dbCreatedDate As Date
        Public Property dbModifiedDate As Date
        Public Property dbModifiedUserId As Integer
        Public Property dbReferenceNumber As String
        ''' <summary>
        ''' AdHocReport reads a finding's images only through this list, skipping Nothing entries
        ''' and images with empty observation text.
        ''' </summary>
        Public Property dbImages As List(Of BLAdHocExecutionImages)
    End Class

    Public Class BLAdHocExecutionImages
        Public Property ID As Long
        ''' <summary>
        ''' AdHocReport does not use this link; it reaches images through the finding's dbImages
        ''' list.
        ''' </summary>
        Public Property dbID_PI_AdHocExecution As Long
        Public Property dbObservationText As String
        Public Property dbCreatedUserId As Integer
        Public Property dbImageName As String
        ''' <summary>
        ''' AdHocReport prints this date in the image's row, with empty reference and status cells.
        ''' </summary>
        Public Property dbCreatedDate As Date
        Public Property dbModifiedUserId As Integer
        Public Property dbModifiedDate As Date
    End Class

End Namespace
