' Declares the WCF request-reply contract that a service class implements and that clients call
' through an endpoint; the interface holds no logic. Every method carries OperationContract, so
' each one is published as a separate operation under its own method name. Arguments and results
' travel as serialized messages, and ByRef parameters come back to the caller in the reply. The
' contract sets no session mode and no initiating or terminating operations, so any call order or
' shared state must be enforced by the implementing class.
Imports System.ServiceModel
Imports IxteVex
Namespace TELTATRA.ServiceContract

''' <summary>
''' No Name or Namespace is given here, so the wire contract takes the interface name and WCF's
''' default namespace, whatever the VB Namespace above says. Endpoint configuration refers to the
''' contract by its namespace-qualified CLR name, so moving or renaming the interface also means
''' updating that configuration.
''' </summary>
<ServiceContract()> _
Public Interface IChecklistProcess

    ''' <summary>
    ''' Takes and returns nothing, but it is not marked IsOneWay, so the caller still blocks for the
    ''' reply and any fault raised by the implementation reaches the client.
    ''' </summary>
    <OperationContract()> _
    Sub DoWork()
    ''' <summary>
    ''' Operation names and actions come from the method names as written, including spellings such
    ''' as Confiquration. Renaming a method changes its action and breaks existing clients, so the
    ''' names must stay as they are.
    ''' </summary>
    <OperationContract()>
    Function DeleteConfiqurationList(pintEntid As Long, strUserName As String) As Boolean
    <OperationContract()>
    Function GetAlert(p_intChecklistConfiqID As Int64) As String
    ''' <summary>
    ''' Every BL*, CHLite* and LiteSchedule type used in these signatures must be serializable by
    ''' WCF. If one is not, the service fails when its description or metadata is built, not only
    ''' when that operation is called.
    ''' </summary>
    <OperationContract()>
    Function GetAllBookMark_WithDescriptionfromConfiquration(p_Description As String, p_CheckListid As Int64) As List(Of IxteVex.BLBookMarkMaster)
    <OperationContract()>
    Function GetAllChildsForParent(pParentid As Long) As List(Of BLCheckListConfig)
    <OperationContract()>
    Function CheckReportTemplate(ByVal pCheckListID As Long, ByVal pQuestionID As Long) As String
    <OperationContract()>
    Function CheckTemplateisExists(ByVal pQuestionID As Long) As Long
    <OperationContract()>
    Function GetConfiqurationParentSet(pParentId As Long, pChecklistID As Integer) As List(Of BLCheckListConfig)
    ''' <summary>
    ''' Long and Int64 are the same type, and Integer and Int32 are the same type. Mixing the
    ''' spellings in one signature does not change the message schema.
    ''' </summary>
    <OperationContract()>
    Function GetConfiqurationInitialSetWithExecutionSet(PChecklistId As Long, pCurrentId As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
    <OperationContract()> _
    Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
    <OperationContract()> _
    Function GetConfiqurationCurrentSetWithExecution(pCurrentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
    <OperationContract()>
    Function GetConfiqurationList(pintCheckListId As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig)
    ''' <summary>
    ''' Unlike most lookups here, this one takes Integer ids, so callers holding Long ids must
    ''' narrow them first. A value above Int32.MaxValue overflows on conversion.
    ''' </summary>
    <OperationContract()>
    Function GetMoveToConfigureationList(checklistID As Integer, movetoID As Integer) As List(Of BLCheckListConfig)
    <OperationContract()>
    Function UpdateChecklistConfigAlterImage(ByVal pPropList As BLCheckListConfig) As Boolean
    <OperationContract()>
    Function UpdateChecklistConfigPreAttachedImage(ByVal pPropList As BLCheckListConfig) As Boolean
    <OperationContract()>
    Function GetConfiqurationListExist(pintCheckListId As Long, pintCheckListConfiqid As Long) As Boolean
    <OperationContract()>
    Function GetServiceConfiqObsColumns(pServConfigID As Integer) As List(Of BLCheckListConfiqObser)
    <OperationContract()>
    Function InsertConfiqurationList(pPropList As BLCheckListConfig) As Int64
    ''' <summary>
    ''' A list argument is serialized as a whole. A Nothing list arrives as Nothing rather than as
    ''' an empty list, so the implementation has to accept both cases.
    ''' </summary>
    <OperationContract()>
    Function InsertNewServiceCheckListNodes(pServiceSourceCheckListId As Int64, pServiceCheckListId As Int64, pSelectMode As Boolean, plstSelectedServiceConfiqNodes As List(Of BLCheckListConfig)) As Boolean
    <OperationContract()>
    Function UpdateCheckListFromTemplateChecklist(userId As Integer, checklistId As Long, ids As List(Of Long)) As Boolean
    <OperationContract()>
    Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes
    <OperationContract()>
    Function InsertServiceConfiqObsColumns(pServConfiqId As Int32, plstServConfiq As List(Of BLCheckListConfiqObser)) As Int64
    <OperationContract()>
    Function UpdateConfiqurationList(ByVal pPropList As BLCheckListConfig) As Boolean
    <OperationContract()>
    Function UpdateSortOrder(p_checkListId As Int64, sourceid As Int64, destId As Int64, dropPosition As String) As Boolean
    ''' <summary>
    ''' The level limit and the list are two independent arguments. The contract itself does not
    ''' require the list to be consistent with intMaxLevel.
    ''' </summary>
    <OperationContract()>
    Function ImportChecklistConfiguration(ByVal intMaxLevel As Integer, lstChecklistConfig As List(Of BLCheckListConfig)) As Boolean
    <OperationContract()>
    Function CheckFormulaConfigured(ID_PI_FormulaHeader As Int64) As Boolean
    <OperationContract()>
    Function GetConfiqurationListForExcelExport(pintCheckListId As Long) As List(Of BLCheckListConfig)
    <OperationContract()>
    Function GetTypesPositiveORNegativeAnswer(ChecklistId As Long, pType As Boolean, DecimalOrNumeric As Boolean) As List(Of BLCheckListConfig)
    <OperationContract()>
    Function GetQuestionConfigForId(p_Configid As Long) As BLCheckListConfig
    <OperationContract()> _
    Function DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId As Int64) As Boolean
    <OperationContract()>
    Function GetExecutionChildList(p_CheckListExeID As Int64, p_CheckListExeDetID As Int64, p_ChecklistParentid As Long) As List(Of BLCheckListExecutionDetails)
    <OperationContract()> _
    Function GetExecutionCount(p_CheckListExeId As Int64, p_CheckListId As Long) As String
    <OperationContract()> _
    Function GetExecutionData(p_intCheckListConfiqId As Int64, m_intCheckListID As Int64, p_intExecutionId As Int64, p_intProjectID As Integer, p_intProjectServiceID As Integer, ByVal p_intAgendamentorId As Integer) As List(Of BLCheckListExecution)
    <OperationContract()>
    Function GetExecutionDetailsdata(p_intCheckListConfiqId As Int64, m_intCheckListID As Int64, p_intExecutionDetailsId As Int64, p_intExecutionId As Int64, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
    <OperationContract()>
    Function GetLastExecutedData(p_CheckListExeId As Int64) As String
    <OperationContract()>
    Function GetRiskFactorForRelavantScale(ByVal Scaleid As Integer) As List(Of BLCheckListExecutionDetails)
    ''' <summary>
    ''' The nullable Int32? lets a caller send no id at all, which a plain Int32 cannot express. The
    ''' implementation receives Nothing and must handle it.
    ''' </summary>
    <OperationContract()>
    Function ReopenAgendamentorStatusForPI(p_AgendamentorID As Int32?, pPrjServiceId As Int64, pProjectId As Int64, pProjectObjectID As Int32, pTechnicoId As Int64, ByVal p_ChecklistId As Long) As Int32
    <OperationContract()>
    Function UpdateAgendamentorStatusForPI(p_AgendmentorID As Int32?, pPrjServiceId As Int64, pProjectId As Int64, pProjectObjectID As Int32, pTechnicoId As Int64) As Int32
    <OperationContract()>
    Function GetProjectNameForPI(technicoid As Int64) As List(Of CHLiteProjects)
    <OperationContract()> _
    Function GetProjectNameBasedTipo(pTechnicoId As Int64?, pTipo As Integer) As List(Of CHLiteProjects)
    <OperationContract()>
    Function GetClientProjForPi(TechnicoId As Int64, pProjectId As Integer) As List(Of CHLiteProjects)
    ''' <summary>
    ''' recordCount is ByRef, so WCF sends its current value in the request and returns the value
    ''' set by the service in the reply. One call yields both a page of rows and a count. The paging
    ''' and filter values pass through unchecked by the contract.
    ''' </summary>
    <OperationContract()>
    Function GetClientProjForPiFilter(TechnicoId As Int64, pProjectId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Int32, filterContition As String) As List(Of CHLiteProjects)
    <OperationContract()> _
    Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId As Int64, pProjectId As Integer) As List(Of CHLiteProjects)
    <OperationContract()>
    Function UpdateFormulaResult(ByVal p_ChecklistExecutionDetailId As Int64, ByVal FormulaResultHeaderId As Int64) As Boolean
    <OperationContract()>
    Function GetprojectServiceId(p_ProjectObjectId As Integer, p_Checklistid As Integer) As Integer
    <OperationContract()>
    Function DeleteAllExecutions(pAgendamentorId As Int64, pProjectServiceId As Int64, pProjectId As Int64, pServiceTypeId As Int64) As Int32
    ''' <summary>
    ''' Optional defaults are not part of the published contract. Clients generated from metadata
    ''' therefore see p_ExecutionDetailId as an ordinary parameter and must supply it; the default
    ''' applies only to callers bound directly to this interface.
    ''' </summary>
    <OperationContract()>
    Function DeleteChecklistExeImage(ImageId As Long, Optional p_ExecutionDetailId As Int64 = 0) As Long
    ''' <summary>
    ''' Follows the same paging shape as GetClientProjForPiFilter, with recordCount returned through
    ''' the reply.
    ''' </summary>
    <OperationContract()>
    Function GetCheckListImagePagingData(CheckListExeID As Int64, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Int32, filterContition As String) As List(Of BLCheckListExeImages)
    ''' <summary>
    ''' m_intImageId is optional only for callers compiled against this interface. For
    ''' metadata-based clients it is a required argument.
    ''' </summary>
    <OperationContract()>
    Function GetImageData(m_intChecklistExeDetailsId As Int64, Optional m_intImageId As Int64 = 0) As List(Of BLCheckListExeImages)
    <OperationContract()>
    Function InsertChecklistImages(ByVal pImageDetails As BLCheckListExeImages) As Int64
    <OperationContract()> _
    Function UpdateCheckListImage(ByVal pImageDetails As BLCheckListExeImages) As Int64
    ''' <summary>
    ''' The two ids travel as separate values. The contract does not say which one takes precedence
    ''' when both are given.
    ''' </summary>
    <OperationContract()> _
    Function DeleteChecklistExecutionCompanyHistory(p_intChecklistExecutionid As Int64, p_intCmpHistoryId As Int64) As Boolean

    <OperationContract()> _
    Function GetCompanyhistoryInfo(p_intChecklistExecutionid As Int64, p_intCmpHistoryId As Int64) As List(Of BLCheckListExeCmpHistory)
    <OperationContract()> _
    Function InsertChecklistExecutionCompanyHistory(ByVal p_LstComapanyHistory As List(Of BLCheckListExeCmpHistory)) As Boolean
    <OperationContract()> _
    Function DeleteCheckListExecutionObservation(m_intCheckListExecution As Int64, m_intObservationID As Int64) As Boolean
    <OperationContract()>
    Function DeleteCheckListResultObservation(p_ObserId As Long) As Boolean
    <OperationContract()> _
    Function GetCheckListExecutionObservationData(p_intCheckListExecution As Int64, p_intObservationID As Int64) As List(Of BLCheckListExeObservation)
    <OperationContract()>
    Function GetExecutionResultObservation(p_ExeResultId As Int64) As List(Of BLCheckListExeResultObser)
    <OperationContract()>
    Function GetObservationColumnsForExecution(m_intChecklistConfiqId As Integer, p_ExistingColumns As List(Of BLCheckListExeObservation)) As List(Of BLCheckListExeObservation)
    <OperationContract()>
    Function GetObservations(ProductID As Int32) As List(Of BLObservation)
    ''' <summary>
    ''' The execution id is optional here but becomes required for proxy clients. An omitted element
    ''' deserializes to 0, which matches the declared default.
    ''' </summary>
    <OperationContract()> _
    Function InsertCheckListExecutionObservationDetails(p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional ByVal m_intChecklistExecutionId As Int64 = 0) As Boolean
    <OperationContract()>
    Function InsertDefectsEntry(entityDefects As BLDefects) As Int64
    <OperationContract()>
    Function UpdateDefectsEntry(entityDefects As BLDefects) As Int64
    <OperationContract()>
    Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLDefects)
    <OperationContract()>
    Function DeleteDefects(pDefectId As Int64) As Int64
    <OperationContract()>
    Function InsertDefectsImages(entityDefectsImgs As BLDefectsImages) As Int64
    <OperationContract()>
    Function GetDefectsImagesPagingData(DefectsId As Int64) As List(Of BLDefectsImages)
    ''' <summary>
    ''' Like the other optional ids, pDefectId gets its default only for direct interface callers.
    ''' </summary>
    <OperationContract()>
    Function DeleteDefectsImages(pDefectImgId As Int64, Optional pDefectId As Int64 = 0) As Int64
    <OperationContract()>
    Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult)
    <OperationContract()>
    Function DeleteChecklistExecutionResult(ByVal p_intCheckListExecutionID As Long) As Boolean
    <OperationContract()>
    Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Int64
    <OperationContract()>
    Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Int64
    <OperationContract()>
    Function UpdateResultview(ByVal p_LstExeResultView As BLCheckListExeResult) As Long
    ''' <summary>
    ''' Returns a whole result object rather than a status flag, so any change to that type's
    ''' serializable members changes this operation's reply.
    ''' </summary>
    <OperationContract()>
    Function ReCalculateChecklistValues(checklistExecutionID As Long) As BLChecklistExecutionResult
    ''' <summary>
    ''' A third paged operation. It uses the same ByRef recordCount pattern, so the count comes back
    ''' in the reply along with the page.
    ''' </summary>
    <OperationContract()>
    Function CheckListDAQExecutionDetailsReportGeneration(ByVal m_intCheckListExeId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Int32, filterContition As String) As List(Of BLCheckListExecutionResultView)
    <OperationContract()>
    Function GetExecutionResultId(ByVal p_intCheckListExeId As Long) As Long
    <OperationContract()>
    Function InsertAndUpdateResultview(ByVal p_LstExeResultView As List(Of BLCheckListExeResult)) As Long
    <OperationContract()>
    Function SaveCheckListResultObservation(ProjectServicesTypeExecution As BLCheckListExeResultObser) As Int64
    <OperationContract()>
    Function UpdateBookmarkInCheckListResult(ByVal p_LstExeResultView As BLCheckListExeResult) As Boolean
    <OperationContract()>
    Function GetSpecificationList(ChecklistId As Long) As List(Of BLSpecificationManagement)
    <OperationContract()>
    Function GetSynchronizationList(ChecklistId As Long) As List(Of BLSynchronizationManagement)
    ''' <summary>
    ''' ProjectObjectID and p_Checklistid are Integer here, while other operations take checklist
    ''' ids as Long. Callers must convert between the two.
    ''' </summary>
    <OperationContract()>
    Function GetAgendamentorChecklistExecution(ProjectObjectID As Integer, p_Checklistid As Integer) As List(Of BLCheckListExecution)
    <OperationContract()>
    Function UpdateChecklistExecutionEndDate(p_intAgendamentorId As Int32) As Boolean
    <OperationContract()>
    Function GetAttachmentsForCheckList(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages)
    <OperationContract()>
    Function GetAttachmentsForCheckListWithObservation(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages)
    <OperationContract()>
    Function GenerateDuplicateRecords(p_SelectedID As Int64, pChecklistID As Integer, isDuplicateBookMark As Boolean) As Boolean
    <OperationContract()>
    Function GetChecklistConfiquration(pintCheckListid As Int64, pintCheckListConfiqid As Int64) As List(Of BLCheckListConfig)
    <OperationContract()>
    Function GetSchedule(p_projectid As Int32, p_projectobjectid As Int32, pChecklistId As Int32, p_AgendamentorId As Int32, ReferenceNumber As String) As List(Of LiteSchedule)
    <OperationContract()>
    Function LITE_CheckAllowMultipleAnswer(p_CheckListExeID As Int64, p_CheckListExeDetID As Int64, p_ChecklistParentid As Long) As Boolean
    ''' <summary>
    ''' The declaration spans two lines through the explicit continuation character. ErrorCode is
    ''' ByRef, so it returns to the caller in the reply alongside the Long result. NonConfirmation's
    ''' default is not published in metadata, so proxy clients must pass it explicitly.
    ''' </summary>
    <OperationContract()>
    Function SaveExecution(ByVal AgendamentorID_DormeVelAgendamentor As Integer, ByVal UserID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, _
                                                          ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, Optional ByVal NonConfirmation As String = "") As Long
End Interface

End Namespace
