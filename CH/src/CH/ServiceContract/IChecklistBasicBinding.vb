Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxteVex

Namespace CH.ServiceContract
    ''' <summary>
    ''' Declares the WCF service contract through which clients reach the checklist and inspection
    ''' back end. It covers logins, checklist configuration and executions, schedules, lookups,
    ''' uploads, report and certificate generation, and payments. Every member is a plain
    ''' request-reply operation. The interface holds no state and sets no call order, so any
    ''' sequence a client must follow is kept by the implementing service. Many operations return
    ''' values both as the function result and through ByRef parameters, and WCF carries all of
    ''' these back in a single reply message. Only one operation also has a REST mapping.
    ''' </summary>
    <ServiceContract()> _
    Public Interface IChecklistBasicBinding
        ''' <summary>
        ''' The Sub returns nothing, but without IsOneWay it is still request-reply. The caller
        ''' waits for an empty reply, and a fault raised by the service reaches the caller as an
        ''' exception. Because the contract sets no Name or Action, each operation's wire action is
        ''' built from the interface name and the method name. Renaming either one breaks clients
        ''' that were built against the current contract.
        ''' </summary>
        <OperationContract()> _
        Sub DoWork()

        ''' <summary>
        ''' The WebInvoke mapping only takes effect on an endpoint that uses webHttp. SOAP endpoints
        ''' ignore it and call the operation by its action as usual. On a web endpoint, uName and
        ''' password are bound by name from the query string. enterpriseId has no place in the
        ''' template. Wrapped XML puts the list inside a response element named after the operation,
        ''' not as a bare root element.
        ''' </summary>
        <OperationContract()> _
    <WebInvoke(UriTemplate:="GetValidEmployeeDetail?uName={uName}&password={password}", Method:="GET", ResponseFormat:=WebMessageFormat.Xml, _
    BodyStyle:=WebMessageBodyStyle.Wrapped)> _
        Function GetValidEmployeeDetail(ByVal uName As String, ByVal password As String, ByVal enterpriseId As Integer) As List(Of BLEmployeeBasics)

        ''' <summary>
        ''' A ByRef parameter travels in both directions. The caller's AccessLevel is serialized
        ''' into the request, and after the call it is replaced by whatever the service assigned.
        ''' The same pattern applies to every other ByRef parameter in this contract.
        ''' </summary>
        <OperationContract()>
        Function GetValidEmployeeDetailAccessLevel(uname As String, password As String, ByVal enterpriseId As Integer, ByRef AccessLevel As BL_WELMERIA_UI_AccessLevels) As BLEmployeeBasics

        ''' <summary>
        ''' WSDL does not describe a VB Optional default. Clients that use a proxy generated from
        ''' metadata must therefore pass executionDetailID explicitly, and only callers that share
        ''' this interface get the 0 default. formulaText comes back alongside the returned list.
        ''' </summary>
        <OperationContract()>
        Function GetFormulaConfigDetailsForHeaderId(ByVal FormulaHeaderId As Long, ByVal DynamicOnly As Boolean, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)

        ''' <summary>
        ''' A Nothing checklistExecutionId is serialized as a nil element rather than dropped. This
        ''' lets the service tell "no execution yet" apart from an id of 0. Its returned value, like
        ''' formulaResultValue, arrives in the same reply as the config object.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicAnswer(ByVal formulaParameters As List(Of IxteVex.BLFormulaParameters), ByVal formulaParameterValues As List(Of IxteVex.FormulaParameterValues), ByVal Save As Boolean, ByVal userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig

        ''' <summary>
        ''' Takes a Long id and returns a list. An empty list and Nothing are different on the wire:
        ''' the first is an empty element and the second is a nil element.
        ''' </summary>
        <OperationContract()>
        Function GetProjectNameForPI(ByVal technicoid As Long) As List(Of CHLiteProjects)

        <OperationContract()>
        Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(ByVal TechnicoId As Long, ByVal pProjectId As Integer) As List(Of CHLiteProjects)

        ''' <summary>
        ''' Operation names go onto the wire exactly as spelled, including forms such as
        ''' Confiquration. Correcting the spelling here changes the contract that existing clients
        ''' call.
        ''' </summary>
        <OperationContract()>
        Function GetConfiqurationInitialSetWithExecutionSet(ByVal PChecklistId As Long, ByVal pCurrentId As Long, ByVal pAgendaMendorId As Integer) As List(Of IxteVex.BLCheckListConfig)

        <OperationContract()>
        Function GetConfiqurationParentSetWithExecutionSet(ByVal pParentID As Long, ByVal pChecklistID As Long, ByVal pAgendaMendorId As Integer) As List(Of IxteVex.BLCheckListConfig)

        ''' <summary>
        ''' The parameters mix Long and Integer ids. The declared types fix the schema types clients
        ''' must send, so widening an Integer here to Long changes the generated proxy signature.
        ''' </summary>
        <OperationContract()>
        Function GetExecutionData(ByVal p_intCheckListConfiqId As Long, ByVal m_intCheckListID As Long, ByVal p_intExecutionId As Long, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer, ByVal p_intAgendamentorId As Integer) As List(Of IxteVex.BLCheckListExecution)

        ''' <summary>
        ''' In VB, a parameter with no ByVal or ByRef keyword is ByVal. So p_TechnicoID is only
        ''' sent, never returned, just like ReferenceNo.
        ''' </summary>
        <OperationContract()>
        Function GeAdHocSchedules(ByVal ReferenceNo As String, p_TechnicoID As Integer) As List(Of IxteVex.BLAgendamentor)

        <OperationContract()>
        Function GetExecutionDetailsdata(ByVal p_intCheckListConfiqId As Long, ByVal m_intCheckListID As Long, ByVal p_intExecutionDetailsId As Long, ByVal p_intExecutionId As Long, ByVal p_intAgendamentorId As Integer, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer) As List(Of IxteVex.BLCheckListExecutionDetails)

        ''' <summary>
        ''' Scheduledate is declared as a String, unlike the Date parameters elsewhere. Its format
        ''' is whatever the implementation parses, because the contract adds no constraint.
        ''' IsNeedScheduleDate falls back to False only for callers that share this interface.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorFilterList(ByVal p_projectid As Integer, ByVal p_projectobjectid As Integer, ByVal ReferenceNo As String, ByVal ChecklistId As Long, ByVal Scheduledate As String, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of IxteVex.BLAgendamentor)

        ''' <summary>
        ''' Both message and ProjectServiceId are ByRef. They appear in the request and again in the
        ''' response, so the caller sees any id or text the service assigns during the insert. The
        ''' Integer result is returned separately from them.
        ''' </summary>
        <OperationContract()>
        Function InsertAgendamentorNew(ByRef message As String, ByVal ProjectID As Integer, ByVal ProjectObjectID As Integer, ByRef ProjectServiceId As Integer, ByVal ScheduleDate As String, ByVal ReferenceNumber As String, UserId As Integer) As Integer

        <OperationContract()>
        Function GetCheckListConfigurationQuestionForIPad(ByVal pCheckListId As Long, ByVal pAgendaMendorId As Integer) As List(Of IxteVex.BLSimpleExecution)

        ''' <summary>
        ''' Questions are fetched by checklist id alone. Answers come from the next operation, which
        ''' also needs a schedule id.
        ''' </summary>
        <OperationContract()>
        Function GetQuestions(ByVal pChecklistId As Long) As List(Of ChecklistQuestions)

        <OperationContract()>
        Function GetAnswers(ByVal pScheduleId As Long, ByVal pQuestionId As Long) As List(Of ChecklistAnswers)

        <OperationContract()>
        Function GetAgendamentorChecklistExecution(ByVal ProjectObjectID As Integer, ByVal p_Checklistid As Integer) As List(Of BLCheckListExecution)

        <OperationContract()>
        Function UpdateChecklistExecutionEndDate(ByVal p_intAgendamentorId As Integer) As Boolean

        ''' <summary>
        ''' ErrorCode is the only ByRef value here. The Long result and the error code come back
        ''' together, so callers must read both to interpret the outcome.
        ''' </summary>
        <OperationContract()>
        Function SaveExecution(ByVal AgendamentorID_DormeVelAgendamentor As Integer, ByVal UserID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long) As Long

        ''' <summary>
        ''' Extends the SaveExecution parameter list. Longitude and latitude are passed as strings,
        ''' and the execution id is returned through ByRef checklistExecutionId in addition to the
        ''' Long result.
        ''' </summary>
        <OperationContract()>
        Function SaveExecutionWithCoordinates(ByVal AgendamentorID_DormeVelAgendamentor As Integer, ByVal UserID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, ByVal Longitude As String, ByVal Lattitude As String, ByRef checklistExecutionId As Long) As Long

        ''' <summary>
        ''' Every id is sent as a Long here, even where related operations use Integer for the same
        ''' kind of value. The wire schema follows these declarations.
        ''' </summary>
        <OperationContract()>
        Function LITE_DeleteExecutionDetailsIPad(ByVal pProjectServiceID As Long, ByVal pProjectID As Long, ByVal pChecklistId As Long, ByVal pUserId As Long, ByVal pAgendamentorID As Long, ByVal pPI_ChecklistConfiguration As Long, ByVal pProjectObjectID As Long, ByVal pParentId As Long) As Long

        <OperationContract()>
        Function DeleteExecutionDetails(ByVal pExecutionDetailsId As Long) As Boolean

        ''' <summary>
        ''' The default of 0 for m_intImageId applies only to callers that share this interface.
        ''' Callers using a metadata proxy must supply a value.
        ''' </summary>
        <OperationContract()>
        Function GetImageData(ByVal m_intChecklistExeDetailsId As Long, Optional ByVal m_intImageId As Long = 0) As List(Of BLCheckListExeImages)

        ''' <summary>
        ''' Returns a String built by the service from eight inputs. Every parameter is ByVal, so
        ''' nothing else comes back to the caller.
        ''' </summary>
        <OperationContract()>
        Function GenerateDocumentFileForTemplateCheckListExecution(ByVal p_ReportGenerationID As Long, ByVal MainReport As Boolean, ByVal p_strReportType As String, ByVal isDetailReport As Boolean, ByVal pVersion As String, ByVal pGeneratePDF As Boolean, ByVal pFormatType As Integer, ByVal pVersionDetails As String) As String

        ''' <summary>
        ''' Three counts come back through ByRef parameters next to the Integer result. Their
        ''' incoming values are serialized too, so callers can send zeros.
        ''' </summary>
        <OperationContract()>
        Function GetPositiveNegativeCount(ByVal pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer

        ''' <summary>
        ''' The service and schedule ids are declared Double even though they are ids. Clients must
        ''' send floating-point values, and the two Long scales return through ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetScaleValues(ByVal pServiceID As Double, ByVal pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String

        <OperationContract()>
        Function InsertTblReportGeneration(ByVal pAgendamentorId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pFileName As String, ByRef ErrorCode As Integer) As Integer

        ''' <summary>
        ''' Covers the InsertTblReportGeneration inputs plus a template version and the report
        ''' options used by GenerateDocumentFileForTemplateCheckListExecution. ErrorCode returns by
        ''' reference alongside the String result.
        ''' </summary>
        <OperationContract()>
        Function ReportGeneration(ByVal pAgendamentorId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer, ByVal pFileName As String, ByRef ErrorCode As Integer, ByVal MainReport As Boolean, ByVal p_strReportType As String, ByVal isDetailReport As Boolean, ByVal pVersion As String, ByVal pGeneratePDF As Boolean, ByVal pFormatType As Integer, ByVal pVersionDetails As String) As String

        ''' <summary>
        ''' A Byte() is serialized as base64 in text encodings, which makes it about a third larger
        ''' than the raw file. Under WCF's default reader quotas, arrays longer than 16384 bytes and
        ''' messages larger than 65536 bytes are rejected unless the binding raises those limits.
        ''' This applies to every byte-array operation in this contract.
        ''' </summary>
        <OperationContract()>
        Function InsertChecklistImages_Ipad(ByVal pChecklistExecutionDetails As Long, ByVal pImageName As String, ByVal pObservationText As String, ByVal fileBytes As Byte(), ByVal pLongitude As String, ByVal pLattitude As String) As String

        <OperationContract()>
        Function UploadSignature(ByVal AgendamentorId_DormeVelAgendamentor As Long, ByVal signatureImage As Byte()) As Boolean

        ''' <summary>
        ''' Adds signatureFor to the parameters of UploadSignature. The Boolean result is the only
        ''' value that comes back.
        ''' </summary>
        <OperationContract()>
        Function UploadSignatureImage(ByVal AgendamentorId_DormeVelAgendamentor As Long, ByVal signatureImage As Byte(), ByVal signatureFor As String) As Boolean

        ''' <summary>
        ''' FromDate and ToDate are strings, while ErrorCode returns by reference. The nested
        ''' CHReports.ReportSchedule type must be serializable for the list to cross the wire.
        ''' </summary>
        <OperationContract()>
        Function GetScheduleReport(ByVal pProjectBasicsId As Long, ByVal pProjectObjectId As Long, pCheckListId As Long, ByVal pType As Integer, ByVal FromDate As String, ByVal ToDate As String, ByRef ErrorCode As Integer) As List(Of CHReports.ReportSchedule)

        <OperationContract()>
        Function GetRiskFactorForRelavantScale(ByVal Scaleid As Integer) As List(Of BLCheckListExecutionDetails)

        <OperationContract()>
        Function GetCheckListExecutionObservationData(ByVal p_ID_CheckListExecutionDetails As Long, ByVal p_intObservationID As Long) As List(Of BLCheckListExeObservation)

        <OperationContract()>
        Function GetObservationColumnsForExecution(ByVal m_intChecklistConfiqId As Integer) As List(Of BLCheckListExeObservation)

        <OperationContract()>
        Function DeleteCheckListExecutionObservation(ByVal m_intCheckListExecution As Long, ByVal m_intObservationID As Long) As Boolean

        ''' <summary>
        ''' The whole observation list is serialized into one request, so its size counts against
        ''' the same message quotas as the byte arrays. The execution id defaults to 0 only for
        ''' callers that share this interface.
        ''' </summary>
        <OperationContract()>
        Function InsertCheckListExecutionObservationDetails(ByVal p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional ByVal m_intChecklistExecutionId As Long = 0) As Boolean

        ''' <summary>
        ''' Coordinates are Double here but String in the execution and image operations. Callers
        ''' must convert between the two forms.
        ''' </summary>
        <OperationContract()>
        Function UpdateObjectLocation(pObjectId As Long, pLattitude As Double, pLongitude As Double) As Integer

        <OperationContract()>
        Function GetCommentsFromExecutionForQuestion(ByVal pProjectBasicsId As Long, ByVal pProjectObjectId As Long, pCheckListId As Long, ByVal pQuestionId As Long) As List(Of CHReports.ReportSchedule)

        ''' <summary>
        ''' UploadFile takes the file's bytes, name and a numeric type and returns an Integer. It is
        ''' subject to the byte-array size limits described above.
        ''' </summary>
        <OperationContract()>
         Function UploadFile(ByVal fileBytes As Byte(), ByVal fileName As String, ByVal fileType As Integer) As Integer

        ''' <summary>
        ''' fileName is ByRef. The caller's value is sent as input, and the variable then holds
        ''' whatever name the service sets, alongside ErrorCode and the returned bytes. Large
        ''' downloads are bounded by the client binding's own receive quotas.
        ''' </summary>
        <OperationContract()>
        Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte()

        <OperationContract()>
        Function GetClientsLookup(ByVal searchText As String) As List(Of LookupData)

        <OperationContract()>
        Function GetCheckListLookup(ByVal projectId As Integer) As List(Of LookupData)

        <OperationContract()>
        Function GetTechniciansLookup(ByVal checklistID As Integer) As List(Of LookupData)

        ''' <summary>
        ''' strMsg carries the service's message back to the caller. The Long result is returned
        ''' separately from it.
        ''' </summary>
        <OperationContract()>
        Function CreateClient(ByVal ClientName As String, ByVal loginUserId As Integer, ByRef strMsg As String) As Long

        ''' <summary>
        ''' productId and strMsg are both ByRef, so the caller's productId can be replaced by the
        ''' service's value after the call.
        ''' </summary>
        <OperationContract()>
        Function CreateProject(ByVal ProjectName As String, ByVal ClientId As Integer, ByVal loginUserId As Integer, ByVal EntityId As Integer, ByRef productId As Integer, ByRef strMsg As String) As Long

        <OperationContract()>
        Function CreateEstablishment(ByVal EstablishmentName As String, ByVal PostalCode As String, ByVal Address As String, ByVal Concelho As String, ByVal EntityId As Integer, ByVal ProjectId As Integer, ByVal loginUserId As Integer, ByRef strMsg As String) As Long

        ''' <summary>
        ''' Msg and Field both return by reference next to the Long result.
        ''' </summary>
        <OperationContract()>
        Function CreateEntity(ByVal EntityName As String, ByVal NIF As String, ByRef Msg As String, ByRef Field As String, ByVal userId As Integer) As Long

        <OperationContract()>
        Function GetEntityLookup(ByVal searchText As String) As List(Of LookupData)

        <OperationContract()>
        Function GetEstablishmentLookup(ByVal entityId As Integer) As List(Of LookupData)

        ''' <summary>
        ''' DateTime values keep their Kind when serialized. A Local value carries an offset, a Utc
        ''' value carries Z, and an Unspecified value carries neither. pScheduleDate and pStartTime
        ''' should be built with a consistent Kind. This applies to every Date parameter below.
        ''' </summary>
        <OperationContract()>
        Function CheckScheduleExist(ByVal ProjectId As Long, ByVal EstablishmentId As Integer, ByVal ChecklistId As Integer, ByVal pScheduleDate As Date, ByVal pStartTime As Date, ByVal TechnicoId As Integer, ByVal Carga As Double, ByRef strMsg As String) As Boolean

        ''' <summary>
        ''' The ByRef scheduleIds list is serialized in the request as well as the reply. A caller
        ''' can pass an empty list, and it comes back holding whatever ids the service added.
        ''' </summary>
        <OperationContract()>
        Function CreateQuickSchedule(ByVal lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean

        ''' <summary>
        ''' Handles a single QuickProcess, where CreateQuickSchedule handles a list. The schedule id
        ''' returns as one ByRef Long.
        ''' </summary>
        <OperationContract()>
        Function CreateQuickScheduleForFeedback(ByVal quickSchedule As QuickProcess, ByRef strReturnMessage As String, ByRef scheduleId As Long) As Boolean

        <OperationContract()>
        Function GetReportTemplates(ByVal intProductID As Integer, ChecklistID As Integer) As List(Of LookupData)

        <OperationContract()>
        Function GetTechnicianProjectsLookup(ByVal technicianID As Integer) As List(Of LookupData)

        <OperationContract()>
        Function GetProjectsLookup(ByVal clientId As Integer, ByVal entityId As Long, ByVal searchText As String) As List(Of LookupData)

        <OperationContract()>
        Function GetEntitiesForTechnician(ByVal technicianID As Long) As List(Of LookupData)

        <OperationContract()>
        Function GetProjectDetails(ByVal projectID As Integer) As List(Of ProjectDetails)

        ''' <summary>
        ''' Returns one page of results, chosen by startIndex and PageSize. RecordCount returns by
        ''' reference in the same reply, so no separate call is needed to read it. AllInspection has
        ''' no modifier and is ByVal.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsByPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, AllInspection As Integer) As List(Of ScheduledProjects)

        ''' <summary>
        ''' Takes the same inputs as GetScheduledProjectsByPaging plus searchText and
        ''' IsShowClosedInspection. Both of these are ByVal because they have no modifier.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, searchText As String, IsShowClosedInspection As Boolean, AllInspection As Integer) As List(Of ScheduledProjects)

        ''' <summary>
        ''' Takes the same filters as the paging variants but has no paging parameters, so the whole
        ''' result set comes back in one reply.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjects(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date) As List(Of ScheduledProjects)

        <OperationContract()>
        Function GetProjectObjectDetails(ByVal objectID As Integer) As List(Of ProjectObjectDetails)

        <OperationContract()>
        Function GetTemplateVersions(ByVal ReportTemplateId As Integer) As List(Of LookupData)

        <OperationContract()>
        Function GetProjectObjectSchedules(ByVal projectServiceID As Integer, ByVal currentScheduleId As Integer) As List(Of LookupData)

        ''' <summary>
        ''' Returns a single InspectionInformation object rather than a list, so a missing result
        ''' reaches the caller as Nothing.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionInfo(ByVal scheduleId As Integer, ByVal questionId As Long) As InspectionInformation

        <OperationContract()>
        Function GetInspectionStatistics(ByVal inspectionID As Long) As InspectionStatistics

        ''' <summary>
        ''' pPositiveAnswers is a nullable Boolean. It can arrive as True, False or nil, and the nil
        ''' case is sent as an empty nil element.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionAnswersWithCount(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pPositiveAnswers As Boolean?, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of QuestionAnswers)

        <OperationContract()>
        Function ExecutionCounts(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As BLStatistics

        ''' <summary>
        ''' Uses the same five filters as ExecutionCounts and GetComments, but returns only a list
        ''' of Long ids.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionIDs(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of Long)

        <OperationContract()>
        Function GetComments(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of Comments)

        <OperationContract()>
        Function GetQuestionAnswers(pCheckListID As Long, pAgendamentoId As Integer) As List(Of BLSimpleExecution)

        ''' <summary>
        ''' Takes the same inputs as GetQuestionAnswers plus pageSize and pStartIndex. No count is
        ''' returned, so GetCheckListConfigQuestion_Count is the operation that reports the total
        ''' question count for a checklist.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionAnswers_Paging(pCheckListID As Long, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)

        <OperationContract()>
        Function GetCheckListConfigQuestion_Count(pChecklistID As Long) As Integer

        <OperationContract()>
        Function GetProductsLookupData() As List(Of LookupData)

        <OperationContract()>
        Function GetReportFormats() As List(Of BLReportFormat)

        ''' <summary>
        ''' The whole BLAdHocExecution object is sent by value. The service's changes to it do not
        ''' come back; only the Long result does.
        ''' </summary>
        <OperationContract()>
        Function Insert_AdHocExecution(ByVal objBLAdHocExecution As BLAdHocExecution) As Long

        <OperationContract()>
        Function Update_AdHocExecution(ByVal objBLAdHocExecution As BLAdHocExecution) As Long

        ''' <summary>
        ''' Sends the image bytes together with the execution and user ids, and is subject to the
        ''' byte-array quotas above. UpdateAdHocExecutionImages differs only in taking an image id
        ''' instead of an execution id.
        ''' </summary>
        <OperationContract()>
        Function InsertAdHocExecutionImages(ByVal ID_AdhocExecution As Long, ByVal ID_User As Long, ByVal fileBytes As Byte()) As Long

        <OperationContract()>
        Function UpdateAdHocExecutionImages(ByVal ID_AdhocImage As Long, ByVal ID_User As Long, ByVal fileBytes As Byte()) As Long

        <OperationContract()>
        Function GetAdHocExecution(ByVal AdHocExecutionId As Long) As AdHocExecution

        <OperationContract()>
        Function Get_AdHocStatus() As List(Of AdHocStatus)

        <OperationContract()>
        Function GetAdHocExeIdList(ByVal AgendamentorId As Long) As List(Of Long)

        ''' <summary>
        ''' UserId and the template ids are Long here, while other report operations declare them as
        ''' Integer.
        ''' </summary>
        <OperationContract()>
        Function GenerateAdhocReport(ByVal AgendamentorId As Long, ByVal TemplateId As Long, ByVal TemplateVersionId As Long, ByVal UserId As Long, ByVal pGeneratePDF As Boolean) As String

        <OperationContract()>
        Function DeleteAdHocExecution(ByVal AdHocExecutionId As Long) As Boolean

        <OperationContract()>
        Function DeleteAdHocExecutionImage(ByVal ImageId As Long) As Boolean

        ''' <summary>
        ''' Takes a device id string and returns a string. Signup and ForgotPassword return their
        ''' text through ByRef messageKey together with a Boolean result.
        ''' </summary>
        <OperationContract()>
        Function LoginDevice(ByVal pDeviceId As String) As String
        <OperationContract()>
        Function Signup(ByVal userName As String, ByVal emailId As String, ByVal deviceId As String, ByRef messageKey As String) As Boolean
        <OperationContract()>
        Function ForgotPassword(ByVal userName As String, ByRef messageKey As String) As Boolean
        <OperationContract()>
        Function CheckCommonIdsForDeviceUser(ByVal pDeviceId As String, ByVal pUserId As Integer) As QuickInspection
        <OperationContract()>
        Function GetAdvertisementURL() As String
        <OperationContract()>
        Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetAllRiskFactorScale() As List(Of BLRiskFactor)

        <OperationContract()>
        Function GetUserLicenseInfo(ByVal userId As Integer) As BLLicenseInfo

        <OperationContract()>
        Function GetUserEquipmentsInfo(ByVal userId As Integer) As List(Of UserEquipmentsData)

        <OperationContract()>
        Function GetAllServiceTypes() As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetPublicServiceTypes() As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllPIEntities() As List(Of BLEntity)

        ''' <summary>
        ''' The DataContractSerializer writes a Char as its numeric code. Clients whose proxies lack
        ''' the Char mapping see pType as an integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllPIEntitiesByType(pType As Char) As List(Of BLEntity)

        <OperationContract()>
        Function GetLoggedinUserClients(ByVal userId As Integer) As List(Of BLEntity)

        ''' <summary>
        ''' scheduleId returns by reference alongside the Long result. pMsg is ByVal, so it only
        ''' travels to the service.
        ''' </summary>
        <OperationContract()>
        Function CreateScheduleFromMobile(ByVal pEntityId As Integer, ByVal pEntityName As String, ByVal pLoginUserId As Integer, ByVal pCheckListId As Integer, ByVal pScheduleDate As Date, ByVal ReferenceNumber As String, ByRef scheduleId As Long, ByVal pMsg As String) As Long

        <OperationContract()>
        Function GetEstablishmentByEntity(ByVal pEntityId As Integer) As List(Of BLEstablishment)

        ''' <summary>
        ''' pData is ByRef, so the whole BLInspectionData is serialized into the request and again
        ''' into the reply. The object the caller holds is then replaced by the service's copy. The
        ''' list form in SaveInspectionDetails does the same for every item.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long
        <OperationContract()>
        Function SaveInspectionDetails(ByRef pData As List(Of BLInspectionData), ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long

        <OperationContract()>
        Function GetAgendamentorByScheduleFilter(ByVal pScheduleFilterId As Integer, ByVal ScheduleFilter As Integer, ByVal dateFrom As Date, ByVal dateTo As Date) As List(Of BLAgendamentor)

        <OperationContract()>
        Function SaveInspectionData(ByVal data As List(Of ProjectDetails), ByVal userId As Integer, ByRef messageKey As String) As Long

        <OperationContract()>
        Function SaveClientData(ByVal data As List(Of ProjectObjectDetails), ByVal userId As Integer, ByRef messageKey As String) As Boolean

        ''' <summary>
        ''' The employee list is sent to the service as input along with search and paging values.
        ''' dataCount returns by reference next to the result list.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeesBySelection(ByVal data As List(Of BLEmployeeBasics), ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEmployeeBasics)

        <OperationContract()>
        Function GetRegionsBySelection(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLRegions)


        ''' <summary>
        ''' Takes many ids and codes by value and returns one EstablishmentService object. Its
        ''' message comes back through ByRef strMessage.
        ''' </summary>
        <OperationContract()>
        Function GetEstablishmentFromNIFService(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal pCountryCode As String, ByVal pNIFNumber As String, ByVal pEstablishmentId As Long, ByVal pTitleId As Long, ByRef strMessage As String) As EstablishmentService

        <OperationContract()>
        Function CompleteInspection(ByVal scheduleId As Integer, ByRef message As String) As List(Of LookupData)

        <OperationContract()>
        Function UpdateInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal, ByRef message As String) As Boolean

        <OperationContract()>
        Function GetProjectIDByProjectObjectID(ByVal pProjectObjectID As Long) As Long

        <OperationContract()>
        Function GetScheduleByScheduleID(ByVal pScheduleID As Long) As BLAgendamentor

        ''' <summary>
        ''' Nine ByRef values come back in the same reply as the result list, including two lists of
        ''' strings. The caller's current values for all of them are also serialized into the
        ''' request.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionResult(ByVal scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef criticalQuestions As List(Of String), ByRef nonCriticalQuestions As List(Of String)) As List(Of BLChecklistExecutionResult)

        ''' <summary>
        ''' technicoId and loginUserId default to 0 only for callers that share this interface.
        ''' Metadata proxies must send both.
        ''' </summary>
        <OperationContract()>
        Function UpdateScheduleTime(ByVal scheduleId As Integer, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean


        <OperationContract()>
        Function ExecutionRecommendation(ByVal userId As Integer, ByVal executionID As Integer, ByVal recomendationID As Integer) As Integer

        <OperationContract()>
        Function GetExecutionRecommendation(ByVal executionID As Integer) As List(Of BLExecutionRecommendation)

        <OperationContract()>
        Function DeleteExecutionRecommendation(ByVal Id_ExecutionRecommendation As Long) As Boolean

        ''' <summary>
        ''' pParentID defaults to 0 for callers that share this interface. GetDeActiveCheckList uses
        ''' the same kind of optional parent id.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpDataItems(ByVal lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems)

        <OperationContract()>
        Function GetPagingEntidadesInspection(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal pProjectID As Long) As List(Of BLEntidadesInspection)

        <OperationContract()>
        Function DeleteEntidadesInspection(ByVal projectEntityId As Long) As Boolean

        <OperationContract()>
        Function GetAllPostalCode(Code As String) As List(Of BLPostalCode)

        ''' <summary>
        ''' The employee list travels in the request together with two Date values. The Date values
        ''' follow the Kind rules above.
        ''' </summary>
        <OperationContract()>
        Function GetScheduleByChecklistID(ByVal pChecklistID As Long, ByVal lstEmployee As List(Of BLEmployeeBasics), ByVal pPreferenceDate As Date, ByVal pPreferenceTime As Date) As List(Of BLAgendamentor)
        <OperationContract()>
        Function GetPIEntity(pEntityId As Long) As List(Of BLEntity)

        <OperationContract()>
        Function GetAssociatedEntities(ByVal objectId As Long, ByVal productId As Integer) As BLAssociatedEntities

        <OperationContract()>
        Function GetEstablishmentByProjectObjectID(pProjectObjectID As Long) As List(Of BLEstablishment)

        <OperationContract()>
        Function GetContacts(p_intPatentId As Long, p_strType As String, p_intContactId As Long) As List(Of BLContacts)

        <OperationContract()>
        Function GetContactForInspection(ByVal projectId As Long, ByVal objectId As Long, ByVal entityId As Long, ByVal projectObjectId As Long) As BLContacts
        <OperationContract()>
        Function GetProjects(ProjectsID As Long) As List(Of BLProjects)

        <OperationContract()>
        Function GetSchedulesByScheduleID(ByVal pScheduleID As Long) As List(Of BLAgendamentor)

        ''' <summary>
        ''' recordCount is a Long here, while most other paging operations use Integer counts.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistConfigurations(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)

        <OperationContract()>
        Function GetProjectObjectForEdit(ByVal ProjectObjectId As Integer) As List(Of BLProjectObjects)

        <OperationContract()>
        Function GetPIProjectService(ByVal ProjectObjectId As Integer) As List(Of BLProjectServices)

        <OperationContract()>
        Function GetInspectionDetails(ByVal pScheduleID As Long) As List(Of BLInspectionData)
        <OperationContract()>
        Function GetAllPIEntitiesNameAndNIF(ByVal searchText As String) As List(Of BLEntity)
        <OperationContract()>
        Function GetNIFValid(ByVal NIF As String) As Boolean
        <OperationContract()>
        Function GetAllPIServiceTypes(ByVal enterpriseId As Integer) As List(Of BLPIServiceTypes)

        <OperationContract()>
        Function GetAllTitle() As List(Of BLTitle)

        <OperationContract()>
        Function GetInspectionProjectObjectEntities(pProjectObjectID As Long) As List(Of BLInspectionData)
        <OperationContract()>
        Function SPFTCertificate(ByVal executionId As Long, ByRef filePath As String) As Boolean

        ''' <summary>
        ''' A nullable Integer whose Optional default is Nothing is sent as nil when omitted.
        ''' filePath and strMessage come back by reference.
        ''' </summary>
        <OperationContract()>
        Function SPFTCertificatesGeneration(ByVal lstCertificates As List(Of BLCertificateGeneration), ByRef filePath As String, ByRef strMessage As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean

        <OperationContract()>
        Function SPFTCertificateGeneration(ByVal executionId As Long, ByRef filePath As String, ByRef messageKey As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean

        ''' <summary>
        ''' Returns a Long result, with messageKey and signatureFailedCertificates returned through
        ''' ByRef strings.
        ''' </summary>
        <OperationContract()>
        Function CertificateSignatureApprove(ByVal lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, ByVal isEnabledSignature As Boolean) As Long

        <OperationContract()>
        Function SPFTCertificateApprove(ByVal scheduleId As Long, ByVal employeeId As Integer, ByRef messageKey As String, ByVal isEnabledSignature As Boolean) As Boolean

        ''' <summary>
        ''' Client_Id and languageId default to 0 only for callers that share this interface.
        ''' </summary>
        <OperationContract()>
        Function SendCertificateEmail(ByVal lstCertificate As List(Of BLCertificateGeneration), Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0) As Boolean

        <OperationContract()>
        Function GetReportGeneratedUrl(ByVal pProjectObjectID As Long, ByVal pScheduleID As Long, ByRef ErrorCode As String) As String

        <OperationContract()>
        Function GetDeActiveCheckList(pServiceTypeId As Long, Optional ByVal pParentID As Long = 0) As BLLookupItems

        <OperationContract()>
        Function GenerateSPFTReprot(ByVal executionId As Long) As SPFTReportGeneration

        <OperationContract()>
        Function GenerateTicket(ByVal executionId As Long, ByVal strfilepath As String) As String

        <OperationContract()>
        Function GetAllEstablishmentByNameAndNIF(ByVal searchText As String) As List(Of BLEstablishment)

        <OperationContract()>
        Function IsExecutionApproved(ByVal ExecutionId As Integer) As Boolean

        <OperationContract()>
        Function GenerateSPFTCertificate(ByVal technicoId As Integer, ByVal pScheduleID As Integer, ByVal pExecutionid As Integer, ByRef strurl As String) As Boolean

        <OperationContract()>
        Function GetPIServcieType(ByVal PIServiceTypeId As Long) As List(Of IxteVex.BLPIServiceTypes)

        <OperationContract()>
        Function GetDefaultProduct() As BLPIServiceTypes

        ''' <summary>
        ''' A String() array is serialized element by element. Very long arrays count against the
        ''' same reader quotas as byte arrays.
        ''' </summary>
        <OperationContract()>
        Function CertificatePrintingDownload(ByVal strFiles As String(), ByVal printwithDuplicate As Boolean) As String

        <OperationContract()>
        Function GetProjectDefaultValues() As List(Of BLProjectDefaultValues)

        ''' <summary>
        ''' lookupType is ByRef, so it is both the request's lookup kind and a value that may be
        ''' changed in the reply. recordCount also returns, and countryId and entityId default to 0
        ''' only for callers that share this interface.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpWindowData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByRef lookupType As Integer, ByVal filterDescription As String, Optional countryId As Long = 0, Optional ByVal entityId As Long = 0) As List(Of LookupWindow)

        <OperationContract()>
        Function GetOfflineEntities() As List(Of LookupWindow)

        ''' <summary>
        ''' The id list and the transaction object are sent by value. Only messageKey and the Long
        ''' result come back.
        ''' </summary>
        <OperationContract()>
        Function UpdateInspectorCashPayment(ByVal transactionData As BLTransaction, ByVal lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long

        <OperationContract()>
        Function AllocateInspectorExcessPayment(ByVal employeeId As Integer, ByVal lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean

        <OperationContract()>
        Function UpdateInspectorCreditPayment(ByVal lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean

        <OperationContract()>
        Function UpdateCreditInvoicePayment(ByVal loginuserId As Integer, ByVal technicianId As Long, ByVal lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean

        <OperationContract()>
        Function GetInspectorPayment(ByVal TransactionId As Integer) As BLTransaction

        <OperationContract()>
        Function DeleteInspectorPayment(ByVal TransactionId As Integer, ByRef messageKey As String) As Boolean

        <OperationContract()>
        Function GetInsectionBalance(ByVal scheduleId As Long, ByVal entityId As Long) As Decimal

        <OperationContract()>
        Function GetInspectorCashBalance(ByVal employeeId As Long, ByVal transactionId As Long) As Decimal

        <OperationContract()>
        Function GetScheduleIdByScheduleCode(ByVal scheduleCode As String, ByVal employeeId As Long) As Long

        <OperationContract()>
        Function GetEmployeeDefaultId(ByVal UserId As Integer) As Integer

        <OperationContract()>
        Function GetDocumentHeaderByInspectionId(ByVal scheduleId As Long) As BLDocumentHeader

        <OperationContract()>
        Function GetTemplateUsers(ByVal templateId As Long, ByVal productId As Integer) As List(Of BLLookupItems)

        ''' <summary>
        ''' Returns a page selected by pageIndex and pageSize. recordCount comes back by reference
        ''' with it.
        ''' </summary>
        <OperationContract()>
        Function GetPortalUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal userType As Integer, ByVal searchText As String) As List(Of BLExternalUser)

        <OperationContract()>
        Function CertificateGenerationBatch(ByVal loginUserId As Integer, ByVal lstCertificates As List(Of BLCertificateGeneration), ByRef strMessage As String) As Boolean

        <OperationContract()>
        Function CertificateSignatureApprovedBatch(ByVal loginUserId As Integer, ByVal lstCertificate As List(Of BLCertificateGeneration), ByVal isEnabledSignature As Boolean, ByRef messageKey As String) As Boolean

        ''' <summary>
        ''' None of these parameters has a modifier, so all are ByVal and scheduleIDs is only sent.
        ''' New operations added after this one leave existing clients working, whereas removing or
        ''' renaming any of the operations above does not.
        ''' </summary>
        <OperationContract()>
        Function CertificatePrintOrEmailByJobProcess(userID As Integer, productId As Integer, scheduleIDs As String(), isEmail As Boolean, printWithDuplicate As Boolean) As String
    End Interface
End Namespace
