Imports System.Runtime.Remoting
Imports System.ServiceModel
Imports System.ServiceModel.Web

Imports IxteVex
Imports IxteVex.Translation
Imports PI.Business

Imports PI.TranslationLayer
Imports PI.TranslationLayer.DataLayer.Tables
Imports PI.Entity
Imports System.ServiceModel.Channels

Namespace CH.ServiceContract
    ''' <summary>
    ''' WCF exposes each member of this interface that carries OperationContract. WebInvoke decides
    ''' the HTTP verb and path for an operation. In a UriTemplate, each {name} variable binds to the
    ''' parameter of that name, matched without regard to case, so the order of parameters in a
    ''' signature never matters to web callers. Responses are JSON with Wrapped body style, so the
    ''' result appears under a member named after the operation plus "Result", and every ByRef
    ''' parameter appears beside it under its own name.
    ''' </summary>
    <ServiceContract()>
    Public Interface IProInspectorJson


#Region "GET Requests"


        ''' <summary>
        ''' All six query values bind as strings, so no query value can fail type conversion before
        ''' the implementation runs. errorCode is ByVal here, unlike the many ByRef errorCode
        ''' parameters later in this contract. Whatever the service assigns to it therefore never
        ''' reaches the caller. The reply is {"GetValidEmployeeDetailResult":[...]}.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetValidEmployeeDetail?uName={uName}&password={password}&deviceId={deviceId}&deviceFamily={deviceFamily}&appVersion={appVersion}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetValidEmployeeDetail(ByVal uname As String, ByVal password As String, ByVal deviceId As String, ByVal deviceFamily As String, ByVal appVersion As String, ByVal errorCode As String) As List(Of BLEmployeeBasics)

        ''' <summary>
        ''' dateFrom and dateTo are DateTime and are parsed from the query text, for example an ISO
        ''' 8601 value of the form yyyy-MM-ddTHH:mm:ss. If a value cannot be converted, the request
        ''' is rejected before the operation runs. RecordCount is ByRef: the query supplies its
        ''' starting value, and the number the service leaves in it is returned as "RecordCount"
        ''' next to the list.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetScheduledProjectsWithPaging?technicianID={technicianID}&entityName={entityName}&dateFrom={dateFrom}&dateTo={dateTo}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}&searchText={searchText}&productId={productId}&AllInspection={AllInspection}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                             ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer,
                                             ByVal searchText As String, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects)

        ''' <summary>
        ''' Uses the same paging pair as GetScheduledProjectsWithPaging, startIndex plus PageSize,
        ''' and the same ByRef RecordCount. The projects are selected by a free-text code and a
        ''' numeric statusId instead of a technician and entity. The two dates still go through
        ''' DateTime conversion, so an empty dateFrom= value fails binding instead of meaning "no
        ''' limit".
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetScheduledProjectsUsingObjectCode?userId={userId}&code={code}&statusId={statusId}&searchText={searchText}&dateFrom={dateFrom}&dateTo={dateTo}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}&AllInspection={AllInspection}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetScheduledProjectsUsingObjectCode(ByVal userId As Integer, ByVal code As String, ByVal statusId As Integer, ByVal searchText As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects)


        ''' <summary>
        ''' Returns String instead of a typed list, so the JSON reply carries the payload as one
        ''' quoted string value and the client must parse that text again. userId is Long while the
        ''' other ids are Integer. The key isShowCancledInspection must be sent with exactly that
        ''' spelling, because case-insensitive matching does not correct letters. recordCount comes
        ''' back beside the string.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectListPagingData?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&strCommonFilter={strCommonFilter}&fromDate={fromDate}&toDate={toDate}&statusFieldId={statusFieldId}&productId={productId}&isShowClosedInspection={isShowClosedInspection}&isShowCancledInspection={isShowCancledInspection}&pageIndex={pageIndex}&pageSize={pageSize}&recordCount={recordCount}",
                   Method:="GET",
                   ResponseFormat:=WebMessageFormat.Json,
                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectListPagingData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal strCommonFilter As String, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal statusFieldId As Integer,
                                      ByVal productId As Integer, ByVal isShowClosedInspection As Integer, ByVal isShowCancledInspection As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As String


        ''' <summary>
        ''' IsShowClosedInspection is Int16, so only -32768 to 32767 bind, and a value such as 40000
        ''' fails conversion. Compared with GetScheduledProjectsWithPaging, it adds a status filter
        ''' (ID_status) and a projectId. Example:
        ''' ...&amp;IsShowClosedInspection=1&amp;ID_status=3&amp;projectId=0&amp;RecordCount=0
        ''' returns the list plus the RecordCount the service sets.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetScheduledProjectsWithPagingOnStatus?technicianID={technicianID}&entityName={entityName}&dateFrom={dateFrom}&dateTo={dateTo}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}&searchText={searchText}&IsShowClosedInspection={IsShowClosedInspection}&ID_status={ID_status}&productId={productId}&AllInspection={AllInspection}&projectId={projectId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetScheduledProjectsWithPagingOnStatus(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                             ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer,
                                             ByVal searchText As String, ByVal IsShowClosedInspection As Int16, ByVal ID_status As Integer, ByVal productId As Integer, ByVal AllInspection As Integer, ByVal projectId As Integer) As List(Of ScheduledProjects)

        ''' <summary>
        ''' RecordCount sits in the middle of the signature, after filterTechnicianId. Because
        ''' binding is by name, its position in the query string or the parameter list has no
        ''' effect. technicianId and filterTechnicianId are separate inputs, so a caller can
        ''' identify itself with one and narrow the group list with the other, for example
        ''' filterTechnicianId=0 beside technicianId=12.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetGroupUsersScheduledListWithPaging?technicianId={technicianId}&entityName={entityName}&dateFrom={dateFrom}&dateTo={dateTo}&startIndex={startIndex}&PageSize={PageSize}&searchText={searchText}&IsShowClosedInspection={IsShowClosedInspection}&inspectionStatusId={inspectionStatusId}&filterTechnicianId={filterTechnicianId}&RecordCount={RecordCount}&productId={productId}&AllInspection={AllInspection}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetGroupUsersScheduledListWithPaging(ByVal technicianId As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                             ByVal startIndex As Integer, ByVal PageSize As Integer,
                                             ByVal searchText As String, ByVal IsShowClosedInspection As Int16, ByVal inspectionStatusId As Integer, ByVal filterTechnicianId As Integer, ByRef RecordCount As Integer, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects)

        ''' <summary>
        ''' Narrower than the scheduled-list operations: it has no productId, AllInspection or
        ''' status filter. It keeps the DateTime range, startIndex/PageSize paging and the ByRef
        ''' RecordCount that comes back in the wrapped reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUnScheduledProjectsWithPaging?technicianID={technicianID}&entityName={entityName}&dateFrom={dateFrom}&dateTo={dateTo}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}&searchText={searchText}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUnScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                             ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer,
                                             ByVal searchText As String) As List(Of ScheduledProjects)


        ''' <summary>
        ''' Paging here is by existingRecordCount, the number of rows the client already holds, plus
        ''' pageSize, rather than by a start index. The parameters have no modifier and are ByVal by
        ''' VB default, so only dataCount, which is ByRef, returns a value beside the postal code
        ''' list.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllPostalCode?searchText={searchText}&existingRecordCount={existingRecordCount}&pageSize={pageSize}&dataCount={dataCount}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)

        ''' <summary>
        ''' recordCount is Long (Int64), unlike the Integer counts of most paging operations, so a
        ''' client must read it as a 64-bit number. The checklist and schedule ids are both Integer,
        ''' so an id above 2147483647 fails query conversion.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetChecklistConfigurations?checklistId={checklistId}&pAgendaMendorId={pAgendaMendorId}&pageSize={pageSize}&startIndex={startIndex}&recordCount={recordCount}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetChecklistConfigurations(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer,
                                               ByVal pageSize As Integer,
                                               ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        ''' <summary>
        ''' Has exactly the parameters and return type of GetChecklistConfigurations, so a client
        ''' can switch between the two calls by changing only the path segment. The JSON shapes it
        ''' reads back, {"...Result":[...],"recordCount":n}, stay the same apart from the result
        ''' member's name.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetChecklistConfigurationsLite?checklistId={checklistId}&pAgendaMendorId={pAgendaMendorId}&pageSize={pageSize}&startIndex={startIndex}&recordCount={recordCount}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetChecklistConfigurationsLite(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer,
                                             ByVal pageSize As Integer,
                                             ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)

        ''' <summary>
        ''' pCheckListID is Int64 while pAgendamentoId is Integer, so only the checklist id accepts
        ''' values above the 32-bit range. No count is returned: a client paging with pStartIndex
        ''' and pageSize must detect the end itself, for example from a page shorter than pageSize.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetQuestionAnswers_Paging?pCheckListID={pCheckListID}&pAgendamentoId={pAgendamentoId}&pageSize={pageSize}&pStartIndex={pStartIndex}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetQuestionAnswers_Paging(ByVal pCheckListID As Int64, ByVal pAgendamentoId As Integer,
                                               ByVal pageSize As Integer,
                                               ByVal pStartIndex As Integer) As List(Of BLSimpleExecution)
        ''' <summary>
        ''' Returns one BLCheckListExecutionDetails rather than a list, under
        ''' "GetExecutionDetailsdataResult". executionDetailsId is Int64, so ids beyond 2147483647
        ''' still bind. The parameter has no ByVal keyword, which in VB is still ByVal.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetExecutionDetailsdata?executionDetailsId={executionDetailsId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetExecutionDetailsdata(executionDetailsId As Int64) As BLCheckListExecutionDetails

     
        ''' <summary>
        ''' Takes the same Int64 execution-detail id as GetExecutionDetailsdata but returns a
        ''' String. The cascading values therefore arrive as a single JSON string that the client
        ''' has to interpret itself.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCascadingValuesByExecutionID?executionDetailsId={executionDetailsId}", Method:="GET", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCascadingValuesByExecutionID(executionDetailsId As Int64) As String
        ''' <summary>
        ''' Seven ids with mixed widths: the first four are Int64, while p_intAgendamentorId,
        ''' p_intProjectID and p_intProjectServiceID are Int32. An id above 2147483647 in one of the
        ''' last three fails conversion even though the same number would bind in the first four.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetExecutionDetailsList?p_intCheckListConfiqId={p_intCheckListConfiqId}&m_intCheckListID={m_intCheckListID}&p_intExecutionDetailsId={p_intExecutionDetailsId}&p_intExecutionId={p_intExecutionId}&p_intAgendamentorId={p_intAgendamentorId}&p_intProjectID={p_intProjectID}&p_intProjectServiceID={p_intProjectServiceID}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetExecutionDetailsList(ByVal p_intCheckListConfiqId As Int64,
                                    ByVal m_intCheckListID As Int64,
                                    ByVal p_intExecutionDetailsId As Int64,
                                    ByVal p_intExecutionId As Int64,
                                    ByVal p_intAgendamentorId As Int32,
                                    ByVal p_intProjectID As Int32,
                                    ByVal p_intProjectServiceID As Int32) As List(Of BLCheckListExecutionDetails)
        ''' <summary>
        ''' serviceID and scheduleId are Double, so "12" and "12.0" both bind. Conversion uses
        ''' culture-invariant parsing, so a decimal comma as in "12,5" is rejected.
        ''' configurationScale and executionScale are ByRef Int64 and come back beside the string
        ''' result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetScaleValues?serviceID={serviceID}&scheduleId={scheduleId}&configurationScale={configurationScale}&executionScale={executionScale}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetScaleValues(ByVal serviceID As Double, ByVal scheduleId As Double, ByRef configurationScale As Int64, ByRef executionScale As Int64) As String

        ''' <summary>
        ''' POST with a wrapped request: the JSON body must be an object whose members are named
        ''' after the parameters, for example {"listTableData":[{...},{...}],"executionDetailId":5}.
        ''' A member the body leaves out keeps its type's default, which means Nothing for the list
        ''' and 0 for the id.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InsertTableData",
                                   Method:="POST",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InsertTableData(ByVal listTableData As List(Of BLCheckListExeObservation), ByVal executionDetailId As Int64) As Boolean


        ''' <summary>
        ''' Identical parameter list to DeleteTableDataByRow: an execution-detail id and a row
        ''' number, both Int64. Because it is a GET operation, an ordinary request to
        ''' DeleteTableData_row?executionDetailsId=5&amp;rowNumber=2 is enough to invoke it.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteTableData_row?executionDetailsId={executionDetailsId}&rowNumber={rowNumber}", Method:="GET", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteTableData_row(executionDetailsId As Int64, rowNumber As Int64) As Boolean
        ''' <summary>
        ''' Same signature as DeleteTableData_row under a different path. A caller picks one path or
        ''' the other, and the Boolean comes back under DeleteTableDataByRowResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteTableDataByRow?executionDetailsId={executionDetailsId}&rowNumber={rowNumber}", Method:="GET", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteTableDataByRow(executionDetailsId As Int64, rowNumber As Int64) As Boolean


        ''' <summary>
        ''' Looks up inspection data by an Int64 schedule id and returns a list of BLInspectionData.
        ''' SaveInspectionDetails accepts that same type as its POST body.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionDetails?pScheduleID={pScheduleID}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionDetails(ByVal pScheduleID As Int64) As List(Of BLInspectionData)


        ''' <summary>
        ''' The query key is p_AgendamentorID, with that exact underscore and spelling. The list
        ''' type, BLCheckListExecutionDetails, is shared with GetExecutionDetailsList and
        ''' GetRiskFactorForRelavantScale, so one client model can read all three replies.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetExecutionDetailsByScheduleID?p_AgendamentorID={p_AgendamentorID}",
                     Method:="GET",
                     ResponseFormat:=WebMessageFormat.Json,
                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Int64) As List(Of BLCheckListExecutionDetails)


        ''' <summary>
        ''' Takes its ids in a POST body, {"lst_AgendamentorID":[101,102,103]}, instead of the query
        ''' string. An arbitrarily long id list is therefore not bounded by URL length. The reply is
        ''' one ProjectsExecutionDetailsList per element the service builds.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetExecutionDetails",
                                Method:="POST",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetExecutionDetails(ByVal lst_AgendamentorID As List(Of Int64)) As List(Of ProjectsExecutionDetailsList)


        ''' <summary>
        ''' Two outputs besides the Boolean: strReturnMessage and scheduleIds are ByRef and are
        ''' written into the reply, for example
        ''' {"CreateQuickScheduleResult":true,"strReturnMessage":"...","scheduleIds":["4","5"]}.
        ''' scheduleIds is a list of strings, not numbers.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CreateQuickSchedule",
                                Method:="POST",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CreateQuickSchedule(ByVal lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean

        ''' <summary>
        ''' The query key is Scaleid, which matches the parameter Scaleid. The path keeps the
        ''' spelling "Relavant", which callers must reproduce exactly.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetRiskFactorForRelavantScale?Scaleid={Scaleid}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetRiskFactorForRelavantScale(Scaleid As Integer) As List(Of BLCheckListExecutionDetails)


        ''' <summary>
        ''' POST with a wrapped body whose members are named after the parameters. The Optional
        ''' defaults, such as Scale = 0 and RepeatQuestionId = "", are compile-time values used only
        ''' by .NET callers built against this interface. A JSON body that omits a member leaves
        ''' that parameter at its type's default (0, Nothing or False). checklistExecutionId and
        ''' ErrorCode are ByRef and return beside the Int64 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveExecution",
                                Method:="POST",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveExecution(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Int64, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Int64,
                                                     ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Int64, ByVal Longitude As String, ByVal Lattitude As String, isOnline As Integer,
                                                     ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional isDisagree As Boolean = False, Optional Scale As Decimal = 0,
                                                     Optional ByVal NumericStepper As Boolean = Nothing,
                                                     Optional ByVal RepeatQuestionId As String = "",
                                                     Optional ByVal RepeatOrder As Int32 = 0,
                                                     Optional alternateText As String = "",
                                                     Optional ID_InternalTable As Int64 = 0,
                                                     Optional FreeText As String = "", Optional RepeatLevelId As String = "", Optional RepeatLevelOrder As Int32 = 0, Optional FormulaResultData As FormulaResultHeader = Nothing) As Int64
        ''' <summary>
        ''' Takes a userID and a list of ExecutionDetailsList and returns a list of the same type. A
        ''' client can therefore read back the same item shape it sent. Body example:
        ''' {"userID":7,"lstEXEDList":[{...}]}.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveExecutionList",
                                Method:="POST",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveExecutionList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)

        ''' <summary>
        ''' Has the same parameters and return type as SaveExecutionList and
        ''' DeleteExecutionDetailsList. The three differ only in path, so a client choosing among
        ''' them changes only the path segment of the POST.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveExecutionDetailsList",
                                Method:="POST",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveExecutionDetailsList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)



        ''' <summary>
        ''' A GET version of SaveExecution in which free text such as Observations and
        ''' CorrectiveAction travels in the query string. Text containing &amp; or # must be
        ''' percent-encoded, otherwise "a&amp;b" splits into a second key. TagReferenceCount,
        ''' checklistExecutionId and ErrorCode are ByRef and come back beside the Int64 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveExecutionV3?scheduleID={scheduleID}&userID={userID}&ID_PI_ChecklistConfiguration={ID_PI_ChecklistConfiguration}&Observations={Observations}&ID_PI_tblMastRiskFactor={ID_PI_tblMastRiskFactor}&CorrectiveAction={CorrectiveAction}&ID_PI_FormulaResultsHeader={ID_PI_FormulaResultsHeader}&Longitude={Longitude}&Lattitude={Lattitude}&TagReferenceCount={TagReferenceCount}&checklistExecutionId={checklistExecutionId}&ErrorCode={ErrorCode}&ID_PI_ObjectSubCategory={ID_PI_ObjectSubCategory}&ID_RepeatQuestionsGroup={ID_RepeatQuestionsGroup}&ID_CascadingDropDownValues={ID_CascadingDropDownValues}&ID_PI_InspectionAssets={ID_PI_InspectionAssets}&RepeatQuestionId={RepeatQuestionId}&RepeatOrder={RepeatOrder}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveExecutionV3(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Int64, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Int64,
                                                               ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Int64, ByVal Longitude As String, ByVal Lattitude As String,
                                                               ByRef TagReferenceCount As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional ID_PI_ObjectSubCategory As Int64 = 0, Optional ID_RepeatQuestionsGroup As Int64 = 0, Optional ID_CascadingDropDownValues As String = "", Optional ID_PI_InspectionAssets As Int64 = 0, Optional ByVal RepeatQuestionId As String = "", Optional ByVal RepeatOrder As Int32 = 0) As Int64


        ''' <summary>
        ''' Three ids, userID as Integer and the two checklist ids as Int64, bind from the query. A
        ''' single Int64 is returned under SaveReportAndDocumentDetailsResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveReportAndDocumentDetails?userID={userID}&ID_PI_ChecklistConfiguration={ID_PI_ChecklistConfiguration}&ID_PI_CHECKLISTEXECUTIONDETAILS={ID_PI_CHECKLISTEXECUTIONDETAILS}",
                    Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveReportAndDocumentDetails(ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Int64, ByVal ID_PI_CHECKLISTEXECUTIONDETAILS As Int64) As Int64

        ''' <summary>
        ''' Takes one Int64 execution-detail id and returns a Boolean. It pairs by parameter name
        ''' with GetExecutionDetailsdata and DeleteExecutionDetails, which also key on an
        ''' execution-detail id.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteReportAndDocumentDetails?pExecutionDetailsId={pExecutionDetailsId}",
Method:="GET",
ResponseFormat:=WebMessageFormat.Json,
BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteReportAndDocumentDetails(ByVal pExecutionDetailsId As Int64) As Boolean

        ''' <summary>
        ''' Four Integers. updateType selects what kind of record pId refers to, so the same pId can
        ''' mean different records for different updateType values. The interface defines no list of
        ''' valid updateType numbers.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateStatusInformation?pId={pId}&pStatusId={pStatusId}&updateType={updateType}&clientId={clientId}",
                    Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateStatusInformation(ByVal pId As Integer, ByVal pStatusId As Integer, ByVal updateType As Integer, ByVal clientId As Integer) As Boolean

        ''' <summary>
        ''' reportURL is itself a URL carried as a query value, so its own ? and &amp; must be
        ''' percent-encoded. Otherwise a report link such as x?a=1&amp;b=2 would be cut at the first
        ''' &amp;. errorCode is ByRef and is returned with the Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="EmailReport?userId={userId}&pUser={pUser}&pToAddress={pToAddress}&pSubject={pSubject}&reportURL={reportURL}&executionID={executionID}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function EmailReport(ByVal userId As Integer,
                                    ByVal pUser As String,
                                    ByVal pToAddress As String,
                                    ByVal pSubject As String, ByVal reportURL As String, ByVal executionID As Integer, ByRef errorCode As String) As Boolean

        ''' <summary>
        ''' client_ID, verticalID and languageID are Optional with 0. A web request that omits them
        ''' is bound by WCF, which does not apply VB Optional defaults, so they arrive as the
        ''' Integer default. That is also 0, which keeps both paths consistent. executionId is Int64
        ''' and errorCode comes back ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="EmailPreview?userId={userId}&templateCode={templateCode}&executionId={executionId}&pdfUrl={pdfUrl}&errorCode={errorCode}&client_ID={client_ID}&verticalID={verticalID}&languageID={languageID}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function EmailPreview(ByVal userId As Int32, ByVal templateCode As String, ByVal executionId As Int64, ByVal pdfUrl As String, ByRef errorCode As String, Optional ByVal client_ID As Int32 = 0, Optional verticalID As Int32 = 0, Optional languageID As Int32 = 0) As EmailDataSource
        ''' <summary>
        ''' Compared with EmailPreview, it adds a project id and a login user id, spelled loginUseId
        ''' in both the key and the parameter, and every value is required. It returns the same
        ''' EmailDataSource type, with errorCode returned ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ProjectReportEmailPreview?clientId={clientId}&executionId={executionId}&verticalId={verticalId}&languageId={languageId}&loginUseId={loginUseId}&projectId={projectId}&templateCode={templateCode}&pdfUrl={pdfUrl}&errorCode={errorCode}",
                Method:="GET",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ProjectReportEmailPreview(ByVal clientId As Int32, ByVal executionId As Int64, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal loginUseId As Int32, ByVal projectId As Int32, ByVal templateCode As String, ByVal pdfUrl As String, ByRef errorCode As String) As EmailDataSource


        ''' <summary>
        ''' mailFrom, mailTo, mailCC and mailSubject are plain strings in the query. An address
        ''' containing + must be percent-encoded as %2B, because an unencoded + in a query value
        ''' decodes to a space. errorCode comes back ByRef with the Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SendMailReport?userId={userId}&templateCode={templateCode}&executionId={executionId}&mailFrom={mailFrom}&mailTo={mailTo}&mailCC={mailCC}&mailSubject={mailSubject}&pdfUrl={pdfUrl}&errorCode={errorCode}&client_ID={client_ID}&verticalID={verticalID}&languageID={languageID}",
                    Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SendMailReport(ByVal userId As Int32,
                                     ByVal templateCode As String,
                                     ByVal executionId As Int64,
                                     ByVal mailFrom As String,
                                     ByVal mailTo As String,
                                     ByVal mailCC As String,
                                     ByVal mailSubject As String, ByVal pdfUrl As String, ByRef errorCode As String, Optional ByVal client_ID As Int32 = 0, Optional verticalID As Int32 = 0, Optional languageID As Int32 = 0) As Boolean


        ''' <summary>
        ''' scheduleId is a String here, although schedule ids are numeric in most other operations.
        ''' The whole mail body, strmailbody, is a query value, so it must be percent-encoded and
        ''' its length is bounded by how long a URL the host accepts.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SendEmail?scheduleId={scheduleId}&mailTo={mailTo}&mailCC={mailCC}&mailSubject={mailSubject}&strmailbody={strmailbody}&errorCode={errorCode}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SendEmail(ByVal scheduleId As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal strmailbody As String, ByRef errorCode As String) As Boolean

        ''' <summary>
        ''' Sends with project-level identifiers instead of a schedule id and takes the mail body as
        ''' query text like SendEmail. errorCode is ByRef and comes back in the reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ProjectReportSendEmail?clientId={clientId}&executionId={executionId}&verticalId={verticalId}&languageId={languageId}&loginUseId={loginUseId}&projectId={projectId}&mailTo={mailTo}&mailCC={mailCC}&mailSubject={mailSubject}&strmailbody={strmailbody}&errorCode={errorCode}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ProjectReportSendEmail(ByVal clientId As Int32, ByVal executionId As Int64, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal loginUseId As Int32, ByVal projectId As Int32, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal strmailbody As String, ByRef errorCode As String) As Boolean

        ''' <summary>
        ''' Both ids are Int64. The Boolean reply lets a client test an object before using it,
        ''' without a separate lookup call.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ObjectAlreadyInUse?projectObjectId={projectObjectId}&establishmentId={establishmentId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ObjectAlreadyInUse(ByVal projectObjectId As Int64, ByVal establishmentId As Int64) As Boolean

        ''' <summary>
        ''' Returns LookupData items, the same item type returned by InspectionComplete,
        ''' ValidateDefaultAnswers and the report-template lookups.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUserEntities?userId={userId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUserEntities(ByVal userId As Integer) As List(Of LookupData)

        ''' <summary>
        ''' Returns BLProjectDefaultValues for one user. GetDefaultValuesV3 takes client, vertical,
        ''' language and component as well and returns a different type, PI.Entity.DefaultSettings,
        ''' so the two replies are not interchangeable.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDefaultValues?userId={userId}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDefaultValues(ByVal userId As Integer) As BLProjectDefaultValues

        ''' <summary>
        ''' verticalId is Long and ComponentId is Integer. Parameters without a modifier are ByVal,
        ''' so nothing but the DefaultSettings result returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDefaultValuesV3?clientId={clientId}&userId={userId}&verticalId={verticalId}&languageId={languageId}&ComponentId={ComponentId}",
                                      Method:="GET",
                                      ResponseFormat:=WebMessageFormat.Json,
                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDefaultValuesV3(ByVal clientId As Integer, ByVal userId As Integer, verticalId As Long, ByVal languageId As Integer, ComponentId As Integer) As PI.Entity.DefaultSettings

        ''' <summary>
        ''' Takes the record id and the login user id as Integers. errorCode is ByRef, so a message
        ''' set by the service comes back beside the Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteAgendamentorBasedOnCreatedId?AgendamentorId={AgendamentorId}&LoginUserid={LoginUserid}&errorCode={errorCode}",
           Method:="GET",
            ResponseFormat:=WebMessageFormat.Json,
            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteAgendamentorBasedOnCreatedId(ByVal AgendamentorId As Integer, ByVal LoginUserid As Integer, ByRef errorCode As String) As Boolean


        ''' <summary>
        ''' formatType is an Integer code, and the generated report comes back as a String.
        ''' errorCode is ByRef and is returned next to it.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GenerateReport?scheduleId={scheduleId}&reportTemplateId={reportTemplateId}&templateVersionId={templateVersionId}&formatType={formatType}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GenerateReport(ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByVal templateVersionId As Integer, ByVal formatType As Integer, ByRef errorCode As String) As String


        ''' <summary>
        ''' clientID and userID have no modifier, which in VB means ByVal. pdfURL must be
        ''' percent-encoded when it contains its own query string, and errorCode returns ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SendReportToERP?clientID={clientID}&userID={userID}&scheduleId={scheduleId}&pdfURL={pdfURL}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SendReportToERP(clientID As Integer, userID As Integer, ByVal scheduleId As Integer, ByVal pdfURL As String, ByRef errorCode As String) As Boolean


        ''' <summary>
        ''' Seven ByRef outputs come back beside the CriticalQuestion list: three counts, price,
        ''' observation, systemResult and inspectionDate. Example reply:
        ''' {"GetInspectionResultResult":[...],"ExecutedQuestionCount":10,"price":25.5,...}. The
        ''' query values only supply their starting values, and inspectionDate must still be a
        ''' parsable DateTime even when used only as an output.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionResult?scheduleId={scheduleId}&ExecutedQuestionCount={ExecutedQuestionCount}&ExecutedCriticalNegativeCount={ExecutedCriticalNegativeCount}&ExecutedNonCriticalNegativeCount={ExecutedNonCriticalNegativeCount}&price={price}&observation={observation}&systemResult={systemResult}&inspectionDate={inspectionDate}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionResult(ByVal scheduleId As Int64, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As DateTime) As List(Of CriticalQuestion)

        ''' <summary>
        ''' newPrice is Decimal and is parsed culture-invariantly, so "12.50" binds and "12,50" does
        ''' not. result is an Integer code. message is ByRef and returned with the Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateInspectionResult?technicianId={technicianId}&scheduleId={scheduleId}&result={result}&observation={observation}&newPrice={newPrice}&message={message}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal, ByRef message As String) As Boolean


        ''' <summary>
        ''' Both ids are Int64. Unlike GetTransaction, which returns a list filtered by type and
        ''' dates, it returns one BLTransaction.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTransactionByEmployee?scheduleId={scheduleId}&employeeId={employeeId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTransactionByEmployee(ByVal scheduleId As Int64, ByVal employeeId As Int64) As BLTransaction


        ''' <summary>
        ''' The template key is FilterCondition={filterCondition}, and the parameter is
        ''' FilterCondition. They match because variable names ignore case. employeeBalanceValue is
        ''' ByRef Decimal and returns beside the list. PIServiceTypeID is a String, not a number.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTransaction?employeeId={employeeId}&tranactionTypeId={tranactionTypeId}&TransactionFromDate={TransactionFromDate}&TransactionToDate={TransactionToDate}&PIServiceTypeID={PIServiceTypeID}&FilterCondition={filterCondition}&employeeBalanceValue={employeeBalanceValue}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTransaction(ByVal employeeId As Int64, ByVal tranactionTypeId As Int64, ByVal TransactionFromDate As DateTime, ByVal TransactionToDate As DateTime, ByVal PIServiceTypeID As String, ByVal FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction)

        ''' <summary>
        ''' Takes an Integer checklist id and returns a String, so the result types come back as one
        ''' JSON string, not a structured list.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionResultType?checklistId={checklistId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionResultType(ByVal checklistId As Integer) As String

        ''' <summary>
        ''' Has no parameters, so the path carries no query string: a bare GetContact request
        ''' returns the full BLContacts list the service provides.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetContact",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetContact() As List(Of BLContacts)

        ''' <summary>
        ''' Parameterless GET returning a list of BLClientReportsConfiguration under
        ''' GetDataClientReportsResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDataClientReports",
                                        Method:="GET",
                                        ResponseFormat:=WebMessageFormat.Json,
                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDataClientReports() As List(Of BLClientReportsConfiguration)

        ''' <summary>
        ''' Parameterless GET returning a list of EmailDataSource, the same type that EmailPreview
        ''' and ProjectReportEmailPreview return for a single template.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ReportEmailTemplateList",
                                        Method:="GET",
                                        ResponseFormat:=WebMessageFormat.Json,
                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ReportEmailTemplateList() As List(Of EmailDataSource)

        ''' <summary>
        ''' Returns BLCheckListExeObservation items, the same type that GetTableData returns and
        ''' InsertTableData accepts. One client model covers column metadata, reading rows and
        ''' writing rows.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTableColumns?checklistConfigurationId={checklistConfigurationId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTableColumns(ByVal checklistConfigurationId As Int64) As List(Of BLCheckListExeObservation)

        ''' <summary>
        ''' Longitude and Lattitude are Strings, so coordinates are never rejected for format at
        ''' binding and arrive exactly as sent. LogText and inspectionCode are free text that needs
        ''' percent-encoding. errorCode comes back ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="TrackDevice?UDID={UDID}&UserId={UserId}&Longitude={Longitude}&Lattitude={Lattitude}&LogText={LogText}&appVersion={appVersion}&inspectionCode={inspectionCode}&errorCode={errorCode}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function TrackDevice(UDID As String, UserId As Int32, Longitude As String, Lattitude As String, LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean

        ''' <summary>
        ''' Takes the same ByRef result outputs as GetInspectionResult plus errorCode, but
        ''' scheduleId is Integer here instead of Int64, so ids above 2147483647 fail binding. The
        ''' reply is a list of LookupData, not CriticalQuestion.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InspectionComplete?scheduleId={scheduleId}&ExecutedQuestionCount={ExecutedQuestionCount}&ExecutedCriticalNegativeCount={ExecutedCriticalNegativeCount}&ExecutedNonCriticalNegativeCount={ExecutedNonCriticalNegativeCount}&price={price}&observation={observation}&systemResult={systemResult}&inspectionDate={inspectionDate}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InspectionComplete(ByVal scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As DateTime, ByRef errorCode As String) As List(Of LookupData)

        ''' <summary>
        ''' The optional values are statusCode = "IN", activityStatus = 1, ActivityType = "" and
        ''' others. They are .NET compile-time defaults, and a web caller that omits statusCode or
        ''' activityStatus receives Nothing and 0 instead. Web callers should therefore send these
        ''' explicitly. startTime and endTime must parse as DateTime.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InspectionCompleted?technicianId={technicianId}&scheduleId={scheduleId}&startTime={startTime}&endTime={endTime}&errorCode={errorCode}&ClientID={ClientID}&activityID={activityID}&statusCode={statusCode}&activityStatus={activityStatus}&reviewall={reviewall}&ReviewAllActivity={ReviewAllActivity}&ActivityType={ActivityType}&PinColorCode={PinColorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InspectionCompleted(ByVal technicianId As Integer, ByVal scheduleId As Int32, startTime As DateTime, endTime As DateTime, ByRef errorCode As String, Optional ByVal ActivityType As String = "", Optional ByVal ClientID As Int32 = 0, Optional ByVal activityID As Int64 = 0, Optional statusCode As String = "IN",
                                    Optional ByVal activityStatus As Int32 = 1, Optional ByVal reviewall As Boolean = False, Optional ByVal ReviewAllActivity As Int64 = 0, Optional ByVal PinColorCode As String = "") As InspectionCompleteInfo

        ''' <summary>
        ''' inspectionDate is required and must parse as DateTime, while statusCode and the review
        ''' flags are Optional. The same caveat applies: omitted Optional values reach the service
        ''' as type defaults, for example False for IsAuditReInsert. newPrice parses
        ''' culture-invariantly, and errorCode is ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CommitInspectionResult?technicianId={technicianId}&scheduleId={scheduleId}&result={result}&observation={observation}&newPrice={newPrice}&inspectionDate={inspectionDate}&errorCode={errorCode}&statusCode={statusCode}&activityID={activityID}&ReviewAll={ReviewAll}&ReviewAllactivityID={ReviewAllactivityID}&InActiveReviewAll={InActiveReviewAll}&IsAuditReInsert={IsAuditReInsert}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CommitInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal, inspectionDate As DateTime, ByRef errorCode As String, Optional ByVal statusCode As String = Nothing, Optional ByVal activityID As Int64 = 0, Optional ByVal ReviewAll As Boolean = False, Optional ByVal ReviewAllactivityID As Int64 = 0, Optional ByVal InActiveReviewAll As Int64 = 0, Optional ByVal IsAuditReInsert As Boolean = False) As Boolean


        ''' <summary>
        ''' closeInspectionLifeCycle is an Integer code, and userId has no modifier and is therefore
        ''' ByVal. Only the Boolean result returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CloseInspection?userId={userId}&scheduleId={scheduleId}&closeInspectionLifeCycle={closeInspectionLifeCycle}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CloseInspection(userId As Integer, ByVal scheduleId As Integer, ByVal closeInspectionLifeCycle As Integer) As Boolean


        ''' <summary>
        ''' Returns the documents for one Integer product id. No paging parameters exist, so the
        ''' whole list arrives in one reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDocuments?productId={productId}",
                                      Method:="GET",
                                      ResponseFormat:=WebMessageFormat.Json,
                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDocuments(ByVal productId As Integer) As List(Of BLDocumentsList)


        ''' <summary>
        ''' isBackUpImage is Optional False. A web caller that omits it also gets False, because
        ''' that is Boolean's default, so .NET and web callers agree. fileName must be
        ''' percent-encoded if it contains spaces or reserved characters. errorCode comes back
        ''' ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="RemoveMediaFile?technicianID={technicianID}&fileName={fileName}&errorCode={errorCode}&isBackUpImage={isBackUpImage}",
                                      Method:="GET",
                                      ResponseFormat:=WebMessageFormat.Json,
                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function RemoveMediaFile(ByVal technicianID As Integer, ByVal fileName As String, ByRef errorCode As String, Optional ByVal isBackUpImage As Boolean = False) As Boolean

        ''' <summary>
        ''' Returns Dictionary(Of String, String), which WCF's JSON serializer writes as an array of
        ''' key/value objects rather than a JSON object. For example, the reply is
        ''' {"InspectionStatisticsResult":[{"Key":"Total","Value":"12"}]}, so clients must read Key
        ''' and Value pairs.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InspectionStatistics?technicianID={technicianID}&dateFrom={dateFrom}&dateTo={dateTo}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InspectionStatistics(technicianID As Integer, dateFrom As DateTime, dateTo As DateTime) As Dictionary(Of String, String)


        ''' <summary>
        ''' Takes an Integer schedule id and returns LookupData items. errorCode is ByRef, so a
        ''' validation message can come back beside the list.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ValidateDefaultAnswers?scheduleId={scheduleId}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData)


        ''' <summary>
        ''' Wrapped POST: the list must be nested under its parameter name, as in
        ''' {"lstDefaultAnswers":[{...}]}. A bare JSON array without that wrapper leaves the
        ''' parameter Nothing.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveDefaultAnswers",
                                     Method:="POST",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveDefaultAnswers(lstDefaultAnswers As List(Of DefaultAnswers)) As Boolean


        ''' <summary>
        ''' projectObjectId is Int64, and the reply is a single BLCustomerInfo under
        ''' GetCustomerInfoResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCustomerInfo?projectObjectId={projectObjectId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCustomerInfo(ByVal projectObjectId As Int64) As BLCustomerInfo

        ''' <summary>
        ''' Returns BLInspectionInfo for an Int64 schedule id. GetInspectionInfoByScheduleId takes
        ''' an Integer id and returns a different type, InspectionInfo.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionInfo?scheduleId={scheduleId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionInfo(ByVal scheduleId As Int64) As BLInspectionInfo

        ''' <summary>
        ''' scheduleId is Integer while questionId is Int64, and the reply is one
        ''' InspectionInformation object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetQuestionResponse?scheduleId={scheduleId}&questionId={questionId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetQuestionResponse(ByVal scheduleId As Integer, ByVal questionId As Int64) As InspectionInformation

        ''' <summary>
        ''' POST whose body carries two lists, a Save flag and a userId. formulaResultValue
        ''' (Decimal) and checklistExecutionId are ByRef and are returned. checklistExecutionId is a
        ''' nullable Int64, so JSON null is a valid value in both directions. Example:
        ''' {"formulaParameters":[...],"formulaParameterValues":[...],"Save":false,"userId":3,"formulaResultValue":0,"checklistExecutionId":null}.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDynamicAnswer",
                                     Method:="POST",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDynamicAnswer(ByVal formulaParameters As List(Of BLFormulaParameters), ByVal formulaParameterValues As List(Of FormulaParameterValues), ByVal Save As Boolean, ByVal userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Int64?) As BLCheckListConfig


        ''' <summary>
        ''' UserId is Int32 and the reply is a single BLLicenseInfo.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUserLicenseInfo?UserId={UserId}",
                              Method:="GET",
                              ResponseFormat:=WebMessageFormat.Json,
                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUserLicenseInfo(ByVal UserId As Int32) As BLLicenseInfo


        ''' <summary>
        ''' Returns all equipment entries for a user as a typed list. GetUserEquipmentsList pages
        ''' the data and returns it as one string instead.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUserEquipmentsInfo?userId={userId}",
                               Method:="GET",
                               ResponseFormat:=WebMessageFormat.Json,
                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUserEquipmentsInfo(ByVal userId As Integer) As List(Of UserEquipmentsData)

        ''' <summary>
        ''' Returns a String holding the page, with recordCount as a ByRef Int64 beside it. pageSize
        ''' and pageIndex select the page, for example pageSize=20&amp;pageIndex=2.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUserEquipmentsList?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&commonFilter={commonFilter}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                      Method:="GET",
                      ResponseFormat:=WebMessageFormat.Json,
                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUserEquipmentsList(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal commonFilter As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' pParentID is Optional 0. Omitting it on the web also yields 0, the Int64 default, so
        ''' both kinds of caller see the same value. lookupType is an Integer code.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLookUpDataItems?lookupType={lookupType}&pParentID={pParentID}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLookUpDataItems(ByVal lookupType As Integer, Optional ByVal pParentID As Int64 = 0) As List(Of BLLookupItems)


        ''' <summary>
        ''' Keyed by an Int64 execution-detail id, and returns rows of the same
        ''' BLCheckListExeObservation type that InsertTableData writes.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTableData?IDCheckListExecutionDetails={IDCheckListExecutionDetails}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTableData(ByVal IDCheckListExecutionDetails As Int64) As List(Of BLCheckListExeObservation)


        ''' <summary>
        ''' Takes three Integers, with the key spelled recomendationID, and returns an Integer.
        ''' GetExecutionRecommendation and DeleteExecutionRecommendation work with the same
        ''' recommendation records.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="AddRecommendationForInspection?userId={userId}&executionID={executionID}&recomendationID={recomendationID}",
                      Method:="GET",
                      ResponseFormat:=WebMessageFormat.Json,
                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function AddRecommendationForInspection(ByVal userId As Integer, ByVal executionID As Integer, ByVal recomendationID As Integer) As Integer

#End Region

#Region "POST Requests"


        ''' <summary>
        ''' Even a single object parameter is wrapped, so the body is {"pTransaction":{...}} rather
        ''' than the transaction object on its own. The Int64 result comes back under
        ''' SaveOrUpdateTransacrionsResult, spelled as the operation is named.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveOrUpdateTransacrions",
                                     Method:="POST",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveOrUpdateTransacrions(ByVal pTransaction As BLTransaction) As Int64

        ''' <summary>
        ''' The body is {"pData":{...}} carrying a BLInspectionData. The reply is a Dictionary(Of
        ''' String, String), serialized as an array of {"Key":...,"Value":...} objects.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveInspectionDetails",
                                      Method:="POST",
                                      ResponseFormat:=WebMessageFormat.Json,
                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveInspectionDetails(ByVal pData As BLInspectionData) As Dictionary(Of String, String)

        ''' <summary>
        ''' A GET whose four ByRef strings, mailTo, mailCC, documentId and errorCode, act as
        ''' outputs. A client can pass them empty (mailTo=&amp;mailCC=...) and read the values the
        ''' service fills in from the wrapped reply beside the BLTransaction.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCompleteInspectionParameter?technicianId={technicianId}&scheduleId={scheduleId}&templateCode={templateCode}&mailTo={mailTo}&mailCC={mailCC}&documentId={documentId}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCompleteInspectionParameter(technicianId As Int32, scheduleId As Int64, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String) As BLTransaction


        ''' <summary>
        ''' Extends GetCompleteInspectionParameter with four more ByRef outputs. IsValidDistributor
        ''' and IsDistributorPresent are Booleans, so their query values must be true/false or 1/0.
        ''' DistributorEmail and IsDistributorEmailedDate are Strings, the latter holding a date as
        ''' text.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCompleteInspectionParameterWithDistributor?technicianId={technicianId}&scheduleId={scheduleId}&templateCode={templateCode}&mailTo={mailTo}&mailCC={mailCC}&documentId={documentId}&errorCode={errorCode}&IsValidDistributor={IsValidDistributor}&IsDistributorPresent={IsDistributorPresent}&DistributorEmail={DistributorEmail}&IsDistributorEmailedDate={IsDistributorEmailedDate}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCompleteInspectionParameterWithDistributor(technicianId As Int32, scheduleId As Int64, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String,
                                                               ByRef IsValidDistributor As Boolean, ByRef IsDistributorPresent As Boolean, ByRef DistributorEmail As String, ByRef IsDistributorEmailedDate As String) As BLTransaction

        ''' <summary>
        ''' The printing and email flags (isTicketPrinting, isInvoicePrinting, isPDFReportEmail,
        ''' isDistributorEmail) are Int32, so they take numbers such as 1 or 0, not true/false.
        ''' price is a culture-invariant Decimal. mailTo and mailCC are input-only here. messageKey
        ''' and errorCode come back ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="PublishInspection?technicianId={technicianId}&scheduleId={scheduleId}&transactionId={transactionId}&idEntity={idEntity}&idEstablishment_InvoiceAddress={idEstablishment_InvoiceAddress}&transactionCode={transactionCode}&transactionDesc={transactionDesc}&price={price}&idPaymentMethod={idPaymentMethod}&paymentMethodReference={paymentMethodReference}&deviceUDID={deviceUDID}&isTicketPrinting={isTicketPrinting}&isInvoicePrinting={isInvoicePrinting}&isPDFReportEmail={isPDFReportEmail}&isDistributorEmail={isDistributorEmail}&templateCode={templateCode}&mailTo={mailTo}&mailCC={mailCC}&messageKey={messageKey}&errorCode={errorCode}",
                               Method:="GET",
                               ResponseFormat:=WebMessageFormat.Json,
                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function PublishInspection(technicianId As Int32, scheduleId As Int64, ByVal transactionId As Int64, ByVal idEntity As Int64, ByVal idEstablishment_InvoiceAddress As Int64, transactionCode As String, transactionDesc As String,
                                                    price As Decimal, idPaymentMethod As Int64, paymentMethodReference As String, ByVal deviceUDID As String, isTicketPrinting As Int32, isInvoicePrinting As Int32, isPDFReportEmail As Int32, isDistributorEmail As Int32, templateCode As String,
                                                    mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection

        ''' <summary>
        ''' Same inputs as PublishInspection plus isDistributorpresent (Int32) and
        ''' DistributorMailID. Both are required, so a caller moving from PublishInspection must add
        ''' both keys to the query.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="PublishInspectionWithDistributor?technicianId={technicianId}&scheduleId={scheduleId}&transactionId={transactionId}&idEntity={idEntity}&idEstablishment_InvoiceAddress={idEstablishment_InvoiceAddress}&transactionCode={transactionCode}&transactionDesc={transactionDesc}&price={price}&idPaymentMethod={idPaymentMethod}&paymentMethodReference={paymentMethodReference}&deviceUDID={deviceUDID}&isTicketPrinting={isTicketPrinting}&isInvoicePrinting={isInvoicePrinting}&isPDFReportEmail={isPDFReportEmail}&isDistributorEmail={isDistributorEmail}&templateCode={templateCode}&mailTo={mailTo}&mailCC={mailCC}&messageKey={messageKey}&errorCode={errorCode}&isDistributorpresent={isDistributorpresent}&DistributorMailID={DistributorMailID}",
                               Method:="GET",
                               ResponseFormat:=WebMessageFormat.Json,
                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function PublishInspectionWithDistributor(technicianId As Int32, scheduleId As Int64, ByVal transactionId As Int64, ByVal idEntity As Int64, ByVal idEstablishment_InvoiceAddress As Int64, transactionCode As String, transactionDesc As String,
                                                    price As Decimal, idPaymentMethod As Int64, paymentMethodReference As String, ByVal deviceUDID As String, isTicketPrinting As Int32, isInvoicePrinting As Int32, isPDFReportEmail As Int32, isDistributorEmail As Int32, templateCode As String,
                                                    mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String, isDistributorpresent As Int32, DistributorMailID As String) As BLCompleteInspection


        ''' <summary>
        ''' Leaves out the transaction, payment and price values of PublishInspection and adds
        ''' invoice receipt mailing (isInvoiceReceiptEmail, invoiceMailTo, invoiceMailCC). All flags
        ''' are Int32, and messageKey and errorCode return ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="PublishInspectionResult?technicianId={technicianId}&scheduleId={scheduleId}&isTicketPrinting={isTicketPrinting}&isPDFReportEmail={isPDFReportEmail}&isDistributorEmail={isDistributorEmail}&templateCode={templateCode}&mailTo={mailTo}&mailCC={mailCC}&isDistributorpresent={isDistributorpresent}&distributorMailID={distributorMailID}&isInvoiceReceiptEmail={isInvoiceReceiptEmail}&invoiceMailTo={invoiceMailTo}&invoiceMailCC={invoiceMailCC}&messageKey={messageKey}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function PublishInspectionResult(technicianId As Int32, scheduleId As Int64, isTicketPrinting As Int32,
                                          isPDFReportEmail As Int32, isDistributorEmail As Int32, templateCode As String,
                                          mailTo As String, mailCC As String, isDistributorpresent As Int32, distributorMailID As String, isInvoiceReceiptEmail As Int32,
                                          invoiceMailTo As String, invoiceMailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection

        ''' <summary>
        ''' Takes the technician id as Int32 and the schedule id as Int64 and returns only a
        ''' Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="RefreshInvoice?technicianId={technicianId}&scheduleId={scheduleId}",
                 Method:="GET",
                 ResponseFormat:=WebMessageFormat.Json,
                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function RefreshInvoice(ByVal technicianId As Int32, ByVal scheduleId As Int64) As Boolean

        ''' <summary>
        ''' Takes the transaction and payment values of PublishInspection without the email flags,
        ''' plus isOnlineInvoice as Int32. messageKey and errorCode are ByRef and returned beside
        ''' the BLCompleteInspection.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GenerateInvoice?technicianId={technicianId}&scheduleId={scheduleId}&transactionId={transactionId}&idEntity={idEntity}&idEstablishment_InvoiceAddress={idEstablishment_InvoiceAddress}&transactionCode={transactionCode}&transactionDesc={transactionDesc}&price={price}&idPaymentMethod={idPaymentMethod}&paymentMethodReference={paymentMethodReference}&deviceUDID={deviceUDID}&isInvoicePrinting={isInvoicePrinting}&isOnlineInvoice={isOnlineInvoice}&messageKey={messageKey}&errorCode={errorCode}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GenerateInvoice(technicianId As Int32, scheduleId As Int64, ByVal transactionId As Int64, ByVal idEntity As Int64, ByVal idEstablishment_InvoiceAddress As Int64, transactionCode As String, transactionDesc As String,
                                                    price As Decimal, idPaymentMethod As Int64, paymentMethodReference As String, ByVal deviceUDID As String, isInvoicePrinting As Int32, ByVal isOnlineInvoice As Int32, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection


#End Region

#Region "Translation Sync"

        ''' <summary>
        ''' verticalId and languageId are Int64, while the paging values are Int32. RecordCount is
        ''' ByRef Int32 and returns beside the list, so a client can loop startIndex += PageSize
        ''' until it reaches RecordCount.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTranslations?verticalId={verticalId}&languageId={languageId}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTranslations(ByVal verticalId As Int64, ByVal languageId As Int64, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation)

        ''' <summary>
        ''' Adds clientId and a free-text ui_Type filter to GetTranslations, with the same Int32
        ''' paging and ByRef RecordCount.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTranslationsByType?clientId={clientId}&verticalId={verticalId}&languageId={languageId}&ui_Type={ui_Type}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}",
                      Method:="GET",
                      ResponseFormat:=WebMessageFormat.Json,
                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTranslationsByType(ByVal clientId As Integer, ByVal verticalId As Int64, ByVal languageId As Int64, ByVal ui_Type As String, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation)

#End Region

        ''' <summary>
        ''' isCredit is Boolean and is parsed culture-invariantly, so true, false, 1 and 0 bind and
        ''' yes does not. recordCount is ByRef Integer. filterCondition and filterDescription are
        ''' free text that needs percent-encoding.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLookUpWindowInfo?lookupType={lookupType}&pageIndex={pageIndex}&pageSize={pageSize}&recordCount={recordCount}&filterCondition={filterCondition}&filterDescription={filterDescription}&parentId={parentId}&isCredit={isCredit}&objectTypeId={objectTypeId}",
                    Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLookUpWindowInfo(ByVal lookupType As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal filterDescription As String, ByVal parentId As Int64, ByVal isCredit As Boolean, ByVal objectTypeId As Int64) As List(Of LookupWindow)

        ''' <summary>
        ''' A parameterless GET that returns every Language the service supplies in one reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLanguages",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLanguages() As List(Of Language)

        ''' <summary>
        ''' A parameterless GET returning the Vertical list, with no paging or filtering.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetVerticals",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetVerticals() As List(Of Vertical)

        ''' <summary>
        ''' The query key is ClientID, but the template variable is {pClientID}, so the value in
        ''' ClientID=5 binds to the parameter pClientID. The culture comes back as a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCurrentCulture?ClientID={pClientID}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCurrentCulture(ByVal pClientID As Integer) As String

        ''' <summary>
        ''' Uses the same ClientID={pClientID} mapping as GetCurrentCulture, here with an Int32
        ''' parameter, and returns one Enterprise.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEnterpriseInfo?ClientID={pClientID}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEnterpriseInfo(ByVal pClientID As Int32) As Enterprise

        ''' <summary>
        ''' Takes five Integers (client, language, vertical, user and component) and returns one
        ''' EnterpriseSettings object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEnterpriseSettings?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&ComponentId={ComponentId}",
                            Method:="GET",
                            ResponseFormat:=WebMessageFormat.Json,
                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEnterpriseSettings(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal ComponentId As Integer) As EnterpriseSettings


        ''' <summary>
        ''' Returns a BLEstablishment for an Int64 schedule id. This differs from GetInvoiceAddress,
        ''' which returns BLInvoiceAddress.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDocumentInvoiceAddress?scheduleId={scheduleId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDocumentInvoiceAddress(ByVal scheduleId As Int64) As BLEstablishment


        ''' <summary>
        ''' Returns the BLInvoiceAddress type that SaveInvoiceAddress accepts, so a client can read,
        ''' edit and post back the same object. errorCode is ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInvoiceAddress?technicianId={technicianId}&scheduleId={scheduleId}&errorCode={errorCode}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInvoiceAddress(ByVal technicianId As Integer, ByVal scheduleId As Int64, ByRef errorCode As String) As BLInvoiceAddress


        ''' <summary>
        ''' The body is {"technicianID":1,"scheduleId":9,"loInvoice":{...},"errorCode":""}. The
        ''' errorCode the service sets is returned beside the Int64 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveInvoiceAddress",
                                     Method:="POST",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveInvoiceAddress(ByVal technicianID As Int32, ByVal scheduleId As Int64, ByVal loInvoice As BLInvoiceAddress, ByRef errorCode As String) As Int64

        ''' <summary>
        ''' ScheduleDate and starttime are separate DateTime values and each must parse. price and
        ''' vatPercent are culture-invariant Decimals. message is ByRef, and the new Int64 result
        ''' comes back as ScheduleReInspectionResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ScheduleReInspection?pScheduleId={pScheduleId}&CreatorUserId={CreatorUserId}&TechnicoId={TechnicoId}&ScheduleDate={ScheduleDate}&starttime={starttime}&price={price}&vatPercent={vatPercent}&message={message}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ScheduleReInspection(ByVal pScheduleId As Int64, ByVal CreatorUserId As Int64, ByVal TechnicoId As Int64, ByVal ScheduleDate As DateTime, ByVal starttime As DateTime, ByVal price As Decimal, ByVal vatPercent As Decimal, ByRef message As String) As Int64

        ''' <summary>
        ''' The template key is RecordCount, while the parameter is recordCount, and the two bind
        ''' because variable names ignore case. InspectionFromDate and InspectionToDate must parse
        ''' as DateTime, while result is a free String filter.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionPendingList?technicianId={technicianId}&pageIndex={pageIndex}&pageSize={pageSize}&InspectionFromDate={InspectionFromDate}&InspectionToDate={InspectionToDate}&searchString={searchString}&result={result}&RecordCount={RecordCount}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionPendingList(ByVal technicianId As Integer, pageIndex As Integer, pageSize As Integer, InspectionFromDate As DateTime, InspectionToDate As DateTime, searchString As String, result As String, ByRef recordCount As Integer) As List(Of BLInspectionPendingList)


        ''' <summary>
        ''' UserID is Int64. The BL_WELMERIA_UI_AccessLevels list type is also returned by
        ''' PI_AccessLevel, which selects by client, technician and UI type instead.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMobileAccessLevelBasedOnUserId?UserID={UserID}",
                                      Method:="GET",
                                      ResponseFormat:=WebMessageFormat.Json,
                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMobileAccessLevelBasedOnUserId(ByVal UserID As Int64) As List(Of BL_WELMERIA_UI_AccessLevels)


        ''' <summary>
        ''' m_intImageId is Optional 0 and Type is Optional Nothing. A web caller that omits them
        ''' gets the same values (0 and Nothing), since those are also the type defaults.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetImageData?m_intChecklistExeDetailsId={m_intChecklistExeDetailsId}&m_intImageId={m_intImageId}&Type={Type}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetImageData(ByVal m_intChecklistExeDetailsId As Int64, Optional ByVal m_intImageId As Int64 = 0, Optional ByVal Type As String = Nothing) As List(Of BLCheckListExeImages)

        ''' <summary>
        ''' Returns BLCheckListExeImages for an Int64 execution-detail id, the same item type as
        ''' GetImageData.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetObservationImageData?m_intChecklistExeDetailsId={m_intChecklistExeDetailsId}",
                                          Method:="GET",
                                          ResponseFormat:=WebMessageFormat.Json,
                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetObservationImageData(ByVal m_intChecklistExeDetailsId As Int64) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' Selects observation images by technician and Integer schedule id rather than by
        ''' execution detail, so one call can cover a whole schedule.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetObservationImageDataByScheduleId?technicianId={technicianId}&scheduleId={scheduleId}",
                                         Method:="GET",
                                         ResponseFormat:=WebMessageFormat.Json,
                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetObservationImageDataByScheduleId(ByVal technicianId As Integer, ByVal scheduleId As Integer) As List(Of BLCheckListExeImages)

        ''' <summary>
        ''' The image travels as base64 text in the JSON body, which is 4/3 the size of the raw
        ''' bytes: a 3,000,000-byte photo becomes 4,000,000 characters. That text must fit the
        ''' endpoint's message size limit. pImageReferenceNo is a nullable Integer, so JSON null is
        ''' accepted. Omitted Optional values arrive as type defaults.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadInspectionImages",
                                         Method:="POST",
                                         ResponseFormat:=WebMessageFormat.Json,
                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadInspectionImages(ByVal pChecklistExecutionDetails As Int64, ByVal pImageName As String, ByVal pObservationText As String, imageBase64String As String, ByVal pLongitude As String, ByVal pLattitude As String,
                                        ByVal pImageReferenceNo As Integer?, Optional documentName As String = "", Optional pUploadDocTo As String = Nothing, Optional isResponseImage As Boolean = False) As String


        ''' <summary>
        ''' Like UploadInspectionImages but tied to an observation: ObservationID is Int32 and RowNo
        ''' is Int64. It has no optional document or upload-target values, and it returns a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadObservationImages",
                                         Method:="POST",
                                         ResponseFormat:=WebMessageFormat.Json,
                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadObservationImages(ByVal pChecklistExecutionDetails As Int64, ByVal pImageName As String, ByVal pObservationText As String, imageBase64String As String, ByVal pLongitude As String, ByVal pLattitude As String,
                                        ByVal ObservationID As Int32, ByVal RowNo As Int64) As String

        ''' <summary>
        ''' The body is
        ''' {"AgendamentorId_DormeVelAgendamentor":5,"signatureFor":"...","imageBase64String":"..."}.
        ''' The member names must match the parameter names exactly, including case.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadSignatureImage",
                                         Method:="POST",
                                         ResponseFormat:=WebMessageFormat.Json,
                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadSignatureImage(ByVal AgendamentorId_DormeVelAgendamentor As Int64, ByVal signatureFor As String, imageBase64String As String) As Boolean

        ''' <summary>
        ''' Sends a list of BLCheckListExeImages and receives a list of the same type, so the client
        ''' can match returned items to the ones it sent. errorCode is ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadExecutionAttachments",
                                         Method:="POST",
                                         ResponseFormat:=WebMessageFormat.Json,
                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadExecutionAttachments(lstDocuments As List(Of BLCheckListExeImages), ByRef errorCode As String) As List(Of BLCheckListExeImages)

        ''' <summary>
        ''' SMSMode is an enum, EmailDataSource.EmailMode, converted from the query by enum parsing,
        ''' which accepts a member name or its number. strMessage and strTelephoneNo are ByRef, so
        ''' the values the service leaves in them come back in the reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SendSMS?ScheduleId={ScheduleId}&strMessage={strMessage}&strTelephoneNo={strTelephoneNo}&SMSMode={SMSMode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SendSMS(ByVal ScheduleId As Int64, ByRef strMessage As String, ByRef strTelephoneNo As String, ByVal SMSMode As EmailDataSource.EmailMode) As Boolean

        ''' <summary>
        ''' UserID is Int64 and Deviceid is a String. Only the Int64 count returns, so no list is
        ''' transferred.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetNotificationCount?UserID={UserID}&Deviceid={Deviceid}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetNotificationCount(ByVal UserID As Int64, ByVal Deviceid As String) As Int64

        ''' <summary>
        ''' Uses the same keys as GetNotificationCount and returns the SendNotification items
        ''' themselves, in one unpaged reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetNotificationList?UserID={UserID}&Deviceid={Deviceid}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetNotificationList(ByVal UserID As Int64, ByVal Deviceid As String) As List(Of SendNotification)

        ''' <summary>
        ''' dateFrom and dateTo are DateTime here, while GetAllNotificationListV3 takes them as
        ''' Strings. NotificationID and Status are Strings. recordCount is ByRef Int32 for paging
        ''' with startIndex and pageSize.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllNotificationList?UserID={UserID}&NotificationID={NotificationID}&dateFrom={dateFrom}&dateTo={dateTo}&Status={Status}&startIndex={startIndex}&pageSize={pageSize}&recordCount={recordCount}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllNotificationList(ByVal UserID As Int64, ByVal NotificationID As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime,
                                                      ByVal Status As String, ByVal startIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32) As List(Of SendNotification)

        ''' <summary>
        ''' Both ids are Int64, and the Boolean reply reports the service's outcome for that user
        ''' and notification.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateNotificationStatus?UserID={UserID}&ID_Notification={ID_Notification}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateNotificationStatus(ByVal UserID As Int64, ByVal ID_Notification As Int64) As Boolean

        ''' <summary>
        ''' Deletes by a single Int64 Id through GET, so a plain request to DeleteNotification?Id=5
        ''' invokes it.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteNotification?Id={Id}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteNotification(ByVal Id As Int64) As Boolean
        ''' <summary>
        ''' DeviceId is a free String, and the reply is an Int64 rather than a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="LogOutDevice?DeviceId={DeviceId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function LogOutDevice(ByVal DeviceId As String) As Int64

        ''' <summary>
        ''' reason is free text in the query and must be percent-encoded. clientId is Int32 and has
        ''' no modifier, which keeps it ByVal.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CancelInspection?userID={userID}&scheduleId={scheduleId}&reason={reason}&clientId={clientId}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CancelInspection(ByVal userID As Int64, ByVal scheduleId As Int64, ByVal reason As String, clientId As Int32) As Boolean


        ''' <summary>
        ''' Same shape as CancelInspection, but the last value is technicoID instead of clientId, so
        ''' the two paths are not interchangeable.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CancelInspectionV3?userID={userID}&scheduleId={scheduleId}&reason={reason}&technicoID={technicoID}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CancelInspectionV3(ByVal userID As Int64, ByVal scheduleId As Int64, ByVal reason As String, technicoID As Int32) As Boolean


        ''' <summary>
        ''' Both dates are DateTime and must parse. The ids are Integers, so scheduleId is limited
        ''' to the 32-bit range.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateInspectionDate?technicianId={technicianId}&scheduleId={scheduleId}&inspectionStartDate={inspectionStartDate}&inspectionEndDate={inspectionEndDate}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateInspectionDate(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal inspectionStartDate As DateTime, ByVal inspectionEndDate As DateTime) As Boolean


        ''' <summary>
        ''' Returns a Decimal, which arrives as a JSON number such as 23 or 23.0. No ByRef values
        ''' accompany it.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetVatPercent?technicianId={technicianId}&scheduleId={scheduleId}&productId={productId}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetVatPercent(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal productId As Integer) As Decimal


        ''' <summary>
        ''' Takes inspectionPrice, vatPercentage and inspectionPriceWithVAT as three independent
        ''' culture-invariant Decimals. Nothing in the contract derives one from the others, so the
        ''' caller supplies all three.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveInspectionPrice?technicianId={technicianId}&scheduleId={scheduleId}&inspectionPrice={inspectionPrice}&vatPercentage={vatPercentage}&inspectionPriceWithVAT={inspectionPriceWithVAT}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveInspectionPrice(technicianId As Int32, ByVal scheduleId As Integer, ByVal inspectionPrice As Decimal, ByVal vatPercentage As Decimal, ByVal inspectionPriceWithVAT As Decimal) As Boolean


        ''' <summary>
        ''' Both values are free Strings. The Boolean reply tells whether the service accepts that
        ''' appVersion for that appType.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ValidateVersion?appVersion={appVersion}&appType={appType}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ValidateVersion(ByVal appVersion As String, ByVal appType As String) As Boolean


        ''' <summary>
        ''' Uses the same two String inputs as ValidateVersion but named deviceType, and returns a
        ''' BLVersionManagement object instead of a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetNewVersion?appVersion={appVersion}&deviceType={deviceType}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetNewVersion(ByVal appVersion As String, ByVal deviceType As String) As BLVersionManagement

        ''' <summary>
        ''' DynamicOnly is an Integer flag. formulaText is ByRef and comes back beside the list.
        ''' executionDetailID is Optional 0, which is also the web default when omitted.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetFormulaConfigDetailsForHeaderId?FormulaHeaderId={FormulaHeaderId}&DynamicOnly={DynamicOnly}&formulaText={formulaText}&executionDetailID={executionDetailID}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Int64, DynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Int64 = 0) As List(Of BLFormulaConfigDetails)

        ''' <summary>
        ''' isScheduleDate is Boolean (true/false or 1/0), and workshopId is Int64. The parameters
        ''' have no modifier, so they are ByVal.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPanelManagementData?technicianId={technicianId}&workshopId={workshopId}&isScheduleDate={isScheduleDate}&fromDate={fromDate}&toDate={toDate}&productId={productId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPanelManagementData(technicianId As Integer, workshopId As Int64, isScheduleDate As Boolean, fromDate As DateTime, toDate As DateTime, productId As Integer) As BLPanelManagement

        ''' <summary>
        ''' Takes only a technician id and returns one BLChecklistManagement object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetChecklistManagementInfo?technicianId={technicianId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetChecklistManagementInfo(ByVal technicianId As Integer) As BLChecklistManagement

        ''' <summary>
        ''' ID_Schedule is Int64 and has no modifier, so it is ByVal. The Boolean is the only
        ''' output.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateDocumentPrintCount?ID_Schedule={ID_Schedule}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateDocumentPrintCount(ID_Schedule As Int64) As Boolean


        ''' <summary>
        ''' A parameterless GET returning LookupWindow items, the same type as GetLookUpWindowInfo,
        ''' but unpaged.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetOfflineEntities", Method:="GET", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetOfflineEntities() As List(Of LookupWindow)

        ''' <summary>
        ''' Has the same signature and return type as SaveExecutionList. The body is
        ''' {"userID":1,"lstEXEDList":[...]}, and the reply lists ExecutionDetailsList items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteExecutionDetailsList",
                               Method:="POST",
                               ResponseFormat:=WebMessageFormat.Json,
                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteExecutionDetailsList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)

        ''' <summary>
        ''' Takes one Int64 execution-detail id through GET and returns a Boolean, like
        ''' DeleteReportAndDocumentDetails.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteExecutionDetails?pExecutionDetailsId={pExecutionDetailsId}",
                           Method:="GET",
                           ResponseFormat:=WebMessageFormat.Json,
                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteExecutionDetails(ByVal pExecutionDetailsId As Int64) As Boolean


        ''' <summary>
        ''' Returns the status as a bare Int32 code. The contract does not name the codes.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionStatus?scheduleId={scheduleId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionStatus(ByVal scheduleId As Int64) As Int32


        ''' <summary>
        ''' userId is Integer and scheduleId is Int64, and the Boolean answers whether that schedule
        ''' counts as closed for that user.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionClosedStatus?userId={userId}&scheduleId={scheduleId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionClosedStatus(ByVal userId As Integer, ByVal scheduleId As Int64) As Boolean

        ''' <summary>
        ''' pParentID and pChecklistID are Int64 while pAgendaMendorId is Integer. The path keeps
        ''' the spelling "Confiquration", which callers must reproduce.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetConfiqurationParentSetWithExecutionSet?pParentID={pParentID}&pChecklistID={pChecklistID}&pAgendaMendorId={pAgendaMendorId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetConfiqurationParentSetWithExecutionSet(ByVal pParentID As Int64,
                                              ByVal pChecklistID As Int64, ByVal pAgendaMendorId As Integer) As List(Of BLCheckListConfig)

        ''' <summary>
        ''' scheduleId is Integer and the reply is a list of BLInspectionCompleteSettings, unpaged.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InspectionCompleteSettings?scheduleId={scheduleId}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InspectionCompleteSettings(ByVal scheduleId As Integer) As List(Of BLInspectionCompleteSettings)

        ''' <summary>
        ''' uiType is Integer here, but GetMobileDynamicMenus takes its uiType as a String. The
        ''' return type matches GetMobileAccessLevelBasedOnUserId.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="PI_AccessLevel?clientId={clientId}&technicianId={technicianId}&uiType={uiType}",
                          Method:="GET",
                          ResponseFormat:=WebMessageFormat.Json,
                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function PI_AccessLevel(ByVal clientId As Integer, ByVal technicianId As Integer, ByVal uiType As Integer) As List(Of BL_WELMERIA_UI_AccessLevels)

        ''' <summary>
        ''' Takes only a technician id and returns every BLModules entry in one reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllModules?technicianId={technicianId}",
                            Method:="GET",
                            ResponseFormat:=WebMessageFormat.Json,
                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllModules(ByVal technicianId As Integer) As List(Of BLModules)

        ''' <summary>
        ''' moduleCode is the enum BaseBusiness.Modules, parsed from the query by member name or
        ''' number. A value that is neither fails binding.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="IsEnabledModules?moduleCode={moduleCode}",
                    Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function IsEnabledModules(ByVal moduleCode As BaseBusiness.Modules) As Boolean

        ''' <summary>
        ''' Adds clientId to IsEnabledModules, using the same enum parsing for moduleCode.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="IsEnabledModulesV3?clientId={clientId}&moduleCode={moduleCode}",
                    Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function IsEnabledModulesV3(ByVal clientId As Integer, ByVal moduleCode As BaseBusiness.Modules) As Boolean

        ''' <summary>
        ''' objectId is Int64 and the login id comes back as a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetExternalUserLoginIdByObjectId?objectId={objectId}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetExternalUserLoginIdByObjectId(ByVal objectId As Int64) As String

        ''' <summary>
        ''' EmployeeID is Integer and the reply is a list of BLEmployeeDetails.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUsers?EmployeeID={EmployeeID}",
                         Method:="GET",
                         ResponseFormat:=WebMessageFormat.Json,
                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUsers(ByVal EmployeeID As Integer) As List(Of BLEmployeeDetails)

        ''' <summary>
        ''' The body is {"userId":4,"lstScheduleId":[11,12]}. The ids are Integers, so each must fit
        ''' 32 bits.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="RemoveReInspection",
                                    Method:="POST",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function RemoveReInspection(ByVal userId As Integer, ByVal lstScheduleId As List(Of Integer)) As Boolean


        ''' <summary>
        ''' Selects by technician and product, both Integers, and returns BLServiceTypes.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetChecklistByProductId?technicianId={technicianId}&productId={productId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetChecklistByProductId(ByVal technicianId As Integer, ByVal productId As Integer) As List(Of BLServiceTypes)

        ''' <summary>
        ''' The three keys (technicianId, checklistExecutionId, checklistExecutionDetId) identify a
        ''' set of critical combinations. The Save, Delete and DeleteByRow operations below use the
        ''' same three keys, so a client can read, replace or trim the same set.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllCheckListExecutionDetailsCriticalCombination?technicianId={technicianId}&checklistExecutionId={checklistExecutionId}&checklistExecutionDetId={checklistExecutionDetId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64) As List(Of BLCED_CriticalCombination)

        ''' <summary>
        ''' POST with the three identifying keys plus the list:
        ''' {"technicianId":1,"checklistExecutionId":9,"checklistExecutionDetId":90,"lstCriticalCombination":[...]}.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveCheckListExecutionDetailsCriticalCombination",
                                    Method:="POST",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64, ByVal lstCriticalCombination As List(Of BLCED_CriticalCombination)) As Boolean

        ''' <summary>
        ''' Removes by the three identifying keys alone, through GET, and returns a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteCheckListExecutionDetailsCriticalCombination?technicianId={technicianId}&checklistExecutionId={checklistExecutionId}&checklistExecutionDetId={checklistExecutionDetId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64) As Boolean

        ''' <summary>
        ''' Narrows DeleteCheckListExecutionDetailsCriticalCombination to one row by adding
        ''' passCutoffConfigurationId (Int64) and two Integer corrective-action ids. All six values
        ''' are required.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteCheckListExecutionDetailsCriticalCombinationByRow?technicianId={technicianId}&checklistExecutionId={checklistExecutionId}&checklistExecutionDetId={checklistExecutionDetId}&passCutoffConfigurationId={passCutoffConfigurationId}&correctiveActionsGroupId={correctiveActionsGroupId}&CorrectiveActionId={CorrectiveActionId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteCheckListExecutionDetailsCriticalCombinationByRow(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64,
                                                                         ByVal passCutoffConfigurationId As Int64, ByVal correctiveActionsGroupId As Integer, ByVal CorrectiveActionId As Integer) As Boolean

        ''' <summary>
        ''' executionId is Int64, and the reply is RiskFactorCustomTable items. The path keeps the
        ''' spelling "Recomandations".
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCriticalCombinationRecomandations?technicianId={technicianId}&executionId={executionId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCriticalCombinationRecomandations(ByVal technicianId As Integer, ByVal executionId As Int64) As List(Of RiskFactorCustomTable)

        ''' <summary>
        ''' Scheduledate is a String, so binding never rejects its format. IsNeedScheduleDate is
        ''' Optional False, which is also what an omitting web caller gets. ReferenceNo is free
        ''' text.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAgendamentorFilterList?p_projectid={p_projectid}&p_projectobjectid={p_projectobjectid}&ReferenceNo={ReferenceNo}&ChecklistId={ChecklistId}&Scheduledate={Scheduledate}&p_TechnicoID={p_TechnicoID}&IsNeedScheduleDate={IsNeedScheduleDate}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAgendamentorFilterList(ByVal p_projectid As Integer, ByVal p_projectobjectid As Integer, ByVal ReferenceNo As String, ByVal ChecklistId As Int64, ByVal Scheduledate As String, p_TechnicoID As Integer, Optional ByVal IsNeedScheduleDate As Boolean = False) As List(Of BLAgendamentor)

        ''' <summary>
        ''' A parameterless GET returning every BLRiskFactor in one reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllRiskFactorScale", Method:="GET", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllRiskFactorScale() As List(Of BLRiskFactor)

        ''' <summary>
        ''' The file travels as base64 text in the body, 4 characters per 3 bytes, so a 600,000-byte
        ''' file is sent as 800,000 characters. The reply is an Int32.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadIpadDBFile", Method:="POST", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadIpadDBFile(fileBase64String As String, fileName As String) As Int32


        ''' <summary>
        ''' Takes four Integers and returns one BLConfigurationParameters object.
        ''' GetConfigurationParameterList returns the list without product and checklist narrowing.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetConfigurationParameters?clientId={clientId}&technicianId={technicianId}&productId={productId}&checklistId={checklistId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetConfigurationParameters(ByVal clientId As Integer, ByVal technicianId As Integer, ByVal productId As Integer, ByVal checklistId As Integer) As BLConfigurationParameters

        ''' <summary>
        ''' Takes client and technician only and returns a list of BLConfigurationParameters.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetConfigurationParameterList?clientId={clientId}&technicianId={technicianId}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetConfigurationParameterList(ByVal clientId As Integer, ByVal technicianId As Integer) As List(Of BLConfigurationParameters)

        ''' <summary>
        ''' The return type is qualified as IxteVex.BLPIServiceTypes because PI.Entity, also
        ''' imported, has a BLPIServiceTypes used by GetPagingPIServiceType. Without the qualifier
        ''' the name would be ambiguous.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProductDetails?technicianId={technicianId}&productId={productId}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProductDetails(ByVal technicianId As Integer, ByVal productId As Int64) As IxteVex.BLPIServiceTypes

        ''' <summary>
        ''' The path spells "Servcie", which callers must reproduce. It returns a list of the
        ''' IxteVex variant of BLPIServiceTypes.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPIServcieType?PIServiceTypeId={PIServiceTypeId}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPIServcieType(PIServiceTypeId As Int64) As List(Of IxteVex.BLPIServiceTypes)

        ''' <summary>
        ''' Uses the same three-key identity as the critical-combination operations and returns
        ''' BLCED_Signatures items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllChecklistExecutionSignatures?technicianId={technicianId}&checklistExecutionId={checklistExecutionId}&checklistExecutionDetId={checklistExecutionDetId}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllChecklistExecutionSignatures(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64) As List(Of BLCED_Signatures)

        ''' <summary>
        ''' The body is {"technicianId":1,"lstData":[...]}. Each BLCED_Signatures item carries its
        ''' own keys, because no execution id parameter is present.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveAllChecklistExecutionSignatures",
                                 Method:="POST",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveAllChecklistExecutionSignatures(ByVal technicianId As Integer, ByVal lstData As List(Of BLCED_Signatures)) As Boolean

        ''' <summary>
        ''' executionID is Integer and the reply is a list of BLExecutionRecommendation.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetExecutionRecommendation?executionID={executionID}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetExecutionRecommendation(ByVal executionID As Integer) As List(Of BLExecutionRecommendation)

        ''' <summary>
        ''' Deletes one recommendation by an Int64 id through GET and returns a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteExecutionRecommendation?Id_ExecutionRecommendation={Id_ExecutionRecommendation}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteExecutionRecommendation(ByVal Id_ExecutionRecommendation As Int64) As Boolean

        ''' <summary>
        ''' projectDocumentID is Int64 and the reply is a list of BLProjectDocuments, even though it
        ''' is selected by a single id.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectDocument?technicianId={technicianId}&projectDocumentID={projectDocumentID}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectDocument(ByVal technicianId As Integer, ByVal projectDocumentID As Int64) As List(Of BLProjectDocuments)

        ''' <summary>
        ''' Returns BLProjectDocuments for a whole schedule, with the schedule id as Integer, and no
        ''' paging.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllProjectDocumentsByScheduleID?technicianId={technicianId}&ScheduleId={ScheduleId}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProjectDocumentsByScheduleID(ByVal technicianId As Integer, ByVal ScheduleId As Integer) As List(Of BLProjectDocuments)

        ''' <summary>
        ''' recordCount is ByRef Integer, placed before filterCondition in the signature, which
        ''' makes no difference to binding. pageIndex and pageSize select the page.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPagingPassCutoffConfiguration?technicianId={technicianId}&pageIndex={pageIndex}&pageSize={pageSize}&recordCount={recordCount}&filterCondition={filterCondition}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPagingPassCutoffConfiguration(ByVal technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration)

        ''' <summary>
        ''' Has the same paging inputs as GetPagingPassCutoffConfiguration but returns the detail
        ''' type BLPassCutoffConfigurationDetails.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllPagingPassCutoffConfigurationDetails?technicianId={technicianId}&pageIndex={pageIndex}&pageSize={pageSize}&recordCount={recordCount}&filterCondition={filterCondition}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllPagingPassCutoffConfigurationDetails(ByVal technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfigurationDetails)

        ''' <summary>
        ''' The body is {"pEntityDetails":{...},"messageKey":"","fieldKey":""}. messageKey and
        ''' fieldKey come back beside the Int64 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InsertPIEntity",
                                     Method:="POST",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InsertPIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Int64

        ''' <summary>
        ''' Same shape and outputs as InsertPIEntity, under its own path.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdatePIEntity",
                                     Method:="POST",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdatePIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Int64

        ''' <summary>
        ''' Returns the same BLEntity type that InsertPIEntity and UpdatePIEntity accept, so a
        ''' client can fetch, edit and post back one object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPIEntity?pEntityId={pEntityId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPIEntity(ByVal pEntityId As Int64) As BLEntity


        ''' <summary>
        ''' scheduledate is a String, and the result is a single Int32 checklist id. productId is
        ''' Int32, while BrandId, ModelId and inspectorId are Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetChecklistIdFromChecklistManagement?productId={productId}&BrandId={BrandId}&ModelId={ModelId}&inspectorId={inspectorId}&scheduledate={scheduledate}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetChecklistIdFromChecklistManagement(ByVal productId As Int32, ByVal BrandId As Int64, ByVal ModelId As Int64, ByVal inspectorId As Int64, ByVal scheduledate As String) As Int32

        ''' <summary>
        ''' Takes one Integer user id and returns a list of BLPIResultDescription.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllResultDescriptionbyUserId?userId={userId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllResultDescriptionbyUserId(ByVal userId As Integer) As List(Of BLPIResultDescription)
        ''' <summary>
        ''' projectId has no modifier and is ByVal. The path keeps the spelling "Inforamtion".
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionBlockedInforamtion?inspectorId={inspectorId}&scheduleId={scheduleId}&projectId={projectId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionBlockedInforamtion(ByVal inspectorId As Integer, ByVal scheduleId As Integer, projectId As Integer) As InspectionBlockedInforamtion

        ''' <summary>
        ''' Takes an Integer user id and returns a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="IsActiveUser?userId={userId}",
                            Method:="GET",
                            ResponseFormat:=WebMessageFormat.Json,
                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function IsActiveUser(ByVal userId As Integer) As Boolean

        ''' <summary>
        ''' Takes an Integer schedule id and returns InspectionInfo, a different type from the
        ''' BLInspectionInfo returned by GetInspectionInfo.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionInfoByScheduleId?scheduleId={scheduleId}",
                           Method:="GET",
                           ResponseFormat:=WebMessageFormat.Json,
                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionInfoByScheduleId(ByVal scheduleId As Integer) As InspectionInfo

        ''' <summary>
        ''' agendamentorIds is a single String carrying several ids. The contract fixes no separator
        ''' for them. onHold is an Integer flag.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateHoldCloneInspection?userId={userId}&agendamentorIds={agendamentorIds}&onHold={onHold}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateHoldCloneInspection(ByVal userId As Integer, ByVal agendamentorIds As String, ByVal onHold As Integer) As Boolean

        ''' <summary>
        ''' deviceTypeId is Optional 2 only for .NET callers built against this interface. A web
        ''' request that omits deviceTypeId is bound without that default and reaches the service as
        ''' 0. The credentials travel as query values and must be percent-encoded.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ValidateLogin?username={username}&password={password}&deviceTypeId={deviceTypeId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ValidateLogin(username As String, password As String, Optional deviceTypeId As Int32 = 2) As PI.Entity.UserDetails

        ''' <summary>
        ''' uid is Int32 while pin, deviceId and licenseKey are Strings, so a pin with leading zeros
        ''' such as 0042 keeps them. The reply is PI.Entity.SSORegisterMPINResponse.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="RegisterMPIN?uid={uid}&pin={pin}&deviceId={deviceId}&licenseKey={licenseKey}",
          Method:="GET",
                  ResponseFormat:=WebMessageFormat.Json,
                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function RegisterMPIN(uid As Int32, pin As String, deviceId As String, licenseKey As String) As PI.Entity.SSORegisterMPINResponse

        ''' <summary>
        ''' Uses the same keys as RegisterMPIN plus ip, all as Strings except uid. The reply is an
        ''' SSOGetMPINDetailsResponse.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMPINUserDetails?uid={uid}&pin={pin}&deviceId={deviceId}&ip={ip}&licenseKey={licenseKey}",
                 Method:="GET",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMPINUserDetails(uid As Int32, pin As String, deviceId As String, ip As String, licenseKey As String) As PI.Entity.SSOGetMPINDetailsResponse

        ''' <summary>
        ''' deviceTypeId (Optional 2) and licenseKey (Optional "") fall back to 0 and Nothing when a
        ''' web request omits them, not to the declared values. The reply is PI.Entity.UserDetails,
        ''' as in ValidateLogin.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ValidateLoginToken?username={username}&password={password}&deviceTypeId={deviceTypeId}&licenseKey={licenseKey}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ValidateLoginToken(username As String, password As String, Optional deviceTypeId As Int32 = 2, Optional licenseKey As String = "") As PI.Entity.UserDetails


        ''' <summary>
        ''' Has no WebInvoke, so the web behaviour's defaults apply: POST to a path named after the
        ''' operation, with the endpoint's default body style and format. The Json and Wrapped
        ''' settings used elsewhere in this contract do not apply to it.
        ''' </summary>
        <OperationContract>
        Function IsForceChangedPassword(userId As Int64) As Boolean


        ''' <summary>
        ''' Like IsForceChangedPassword, it lacks WebInvoke and uses the default verb, path and
        ''' formats. It takes a contact id instead of a user id.
        ''' </summary>
        <OperationContract>
        Function IsForceChangePasswordContact(contactId As Int64) As Boolean

        ''' <summary>
        ''' adminLogin is a Boolean and must be sent as true/false or 1/0. userName and emailId are
        ''' Optional "", but an omitting web caller gets Nothing. newPassword travels in the query
        ''' and needs percent-encoding for characters such as &amp; or +.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GeneratePassword?userId={userId}&clientId={clientId}&VerticalId={VerticalId}&newPassword={newPassword}&languageId={languageId}&adminLogin={adminLogin}&userName={userName}&emailId={emailId}",
                        Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GeneratePassword(userId As Int32, clientId As Int32, VerticalId As Int64, newPassword As String, ByVal languageId As Int32,
                        adminLogin As Boolean, Optional userName As String = "", Optional emailId As String = "") As String

        ''' <summary>
        ''' The same inputs as GeneratePassword without adminLogin, with the same Optional caveat
        ''' for userName and emailId. The reply is a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ReGeneratePassword?userId={userId}&clientId={clientId}&VerticalId={VerticalId}&newPassword={newPassword}&languageId={languageId}&userName={userName}&emailId={emailId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ReGeneratePassword(userId As Int32, clientId As Int32, VerticalId As Int64, newPassword As String, languageId As Int32,
                                    Optional userName As String = "", Optional emailId As String = "") As String


        ''' <summary>
        ''' Takes pUserId as Int32 and returns Lookup items. GetVertical returns the same item type
        ''' for a given enterprise id.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEnterprise?pUserId={pUserId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEnterprise(pUserId As Int32) As List(Of Lookup)

        ''' <summary>
        ''' Returns a Boolean for an Int32 user id, with no ByRef outputs.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPasswordExpiry?pUserId={pUserId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPasswordExpiry(pUserId As Int32) As Boolean


        ''' <summary>
        ''' pEnterpriseId is Int32. The Lookup list it returns has the same type as GetEnterprise,
        ''' so one model reads both.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetVertical?pEnterpriseId={pEnterpriseId}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetVertical(pEnterpriseId As Int32) As List(Of Lookup)

        ''' <summary>
        ''' Takes an Int32 lookUpId and returns a list of Lookup items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLookUpDataItem?lookUpId={lookUpId}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLookUpDataItem(ByVal lookUpId As Int32) As List(Of Lookup)

        ''' <summary>
        ''' recordCount is ByRef Long (Int64). filterWhere is free text that needs percent-encoding.
        ''' parentId is Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLookUpDataItemsPaging?technicianId={technicianId}&lookupType={lookupType}&parentId={parentId}&filterWhere={filterWhere}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLookUpDataItemsPaging(ByVal technicianId As Integer, ByVal lookupType As Integer, ByVal parentId As Int64, ByVal filterWhere As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems)

        ''' <summary>
        ''' userId is Int32, and the reply is a list of UserSettings.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUsersDefaultProductChecklist?userId={userId}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUsersDefaultProductChecklist(ByVal userId As Int32) As List(Of UserSettings)

        ''' <summary>
        ''' ResponseFormat is written with its full namespace, which is the same Json value used
        ''' elsewhere. VerticalID is Int64 here. attributesFamilyId and objectGroupID are Optional
        ''' 0, matching the web default when omitted.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAttributeFamily?ClientID={ClientID}&languageId={languageId}&VerticalID={VerticalID}&attFamily={attFamily}&attributesFamilyId={attributesFamilyId}&objectGroupID={objectGroupID}",
                                        Method:="GET",
                                        ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json,
                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAttributeFamily(ByVal ClientID As Int32, ByVal languageId As Int32, ByVal VerticalID As Int64, ByVal attFamily As Int32, Optional ByVal attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As AttributeFamily

        ''' <summary>
        ''' VerticalId is Int32 here, while GetAttributeFamily takes Int64, so a vertical id above
        ''' 2147483647 binds there but not here. AttColumntype is an Int32 code.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAttributeList?ClientId={ClientId}&languageid={languageid}&VerticalId={VerticalId}&AttFamily={AttFamily}&AttColumntype={AttColumntype}&attributesFamilyId={attributesFamilyId}&objectGroupID={objectGroupID}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAttributeList(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal AttFamily As Int32, ByVal AttColumntype As Int32, Optional ByVal attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As AttributeList


        ''' <summary>
        ''' Like GetAttributeList but selected by taskType and productId. It has no optional family
        ''' or group values.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTaskAttributeList?ClientId={ClientId}&languageid={languageid}&VerticalId={VerticalId}&taskType={taskType}&productId={productId}&AttFamily={AttFamily}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTaskAttributeList(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal taskType As Int32, ByVal productId As Int32, ByVal AttFamily As Int32) As AttributeList

        ''' <summary>
        ''' All three ids are Int64, and the reply lists TaskWorkFlowDetailsAttributesStatus items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAttributesStateByStatusId?userId={userId}&taskWorkFlowDetailsId={taskWorkFlowDetailsId}&statusId={statusId}",
                            Method:="GET",
                            ResponseFormat:=WebMessageFormat.Json,
                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAttributesStateByStatusId(ByVal userId As Int64, ByVal taskWorkFlowDetailsId As Int64, ByVal statusId As Int64) As List(Of TaskWorkFlowDetailsAttributesStatus)

        ''' <summary>
        ''' Has the same inputs as GetAttributeList except objectGroupID, and returns a list of
        ''' PI.Entity.Attribute.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAttributeDetails?ClientId={ClientId}&languageid={languageid}&VerticalId={VerticalId}&AttFamily={AttFamily}&AttColumntype={AttColumntype}&attributesFamilyId={attributesFamilyId}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAttributeDetails(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal AttFamily As Int32, ByVal AttColumntype As Int32, Optional ByVal attributesFamilyId As Int64 = 0) As List(Of PI.Entity.Attribute)

        ''' <summary>
        ''' The body carries the attribute values as a list of CustomDictionary:
        ''' {"clientId":1,...,"lstAttributeValues":[...]}. Optional attributesFamilyId and
        ''' objectGroupID default to 0 when omitted from the body.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveAttributeValues",
                                       Method:="POST",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveAttributeValues(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal attFamily As Int32, ByVal lstAttributeValues As List(Of CustomDictionary), Optional attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As Int64

        ''' <summary>
        ''' Returns an Int32 rather than a Boolean. attributesFamilyId is Optional 0, also the web
        ''' default.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteAttributeValue?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&id={id}&attributesFamilyId={attributesFamilyId}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteAttributeValue(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal attFamily As Int32, ByVal id As Int64, Optional attributesFamilyId As Int64 = 0) As Int32

        ''' <summary>
        ''' The page comes back as a String, with recordCount as a ByRef Int64 beside it. attFamily
        ''' sits between filterWhere and pageSize, which has no effect on binding.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAttributeValuesPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&filterWhere={filterWhere}&attFamily={attFamily}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAttributeValuesPaging(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterWhere As String, ByVal attFamily As Int32, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' Returns a String for one id. attributesFamilyId and objectGroupID fall back to 0 when
        ''' omitted, on both the web and .NET side.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAttributeValuesbyId?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&id={id}&attributesFamilyId={attributesFamilyId}&objectGroupID={objectGroupID}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAttributeValuesbyId(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal attFamily As Int32, ByVal id As Int64, Optional attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As String

        ''' <summary>
        ''' parentId is Int64, and recordCount is ByRef Int64. The reply is a typed list of
        ''' InternalTables, not a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllInternalTablesByMasterID?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&parentId={parentId}&recordCount={recordCount}",
                                  Method:="GET",
                                  ResponseFormat:=WebMessageFormat.Json,
                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllInternalTablesByMasterID(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal parentId As Int64, ByRef recordCount As Int64) As List(Of InternalTables)


        ''' <summary>
        ''' Takes one Int64 ID and returns a single InternalTables object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInternalTableValuebyId?ID={ID}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInternalTableValuebyId(ByVal ID As Int64) As InternalTables

        ''' <summary>
        ''' Pages by pageSize and pageIndex with a ByRef Int64 recordCount. Both parentId and ID are
        ''' Int64 inputs, and the reply is Lookup items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllDynamicInternalTableValues?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserId={UserId}&parentId={parentId}&ID={ID}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllDynamicInternalTableValues(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal parentId As Int64, ByVal ID As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of Lookup)


        ''' <summary>
        ''' Has the same inputs as GetAttributeDetails except attributesFamilyId, and returns an
        ''' AttributeList like GetAttributeList.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMassUpdateAttributeList?ClientId={ClientId}&languageid={languageid}&VerticalId={VerticalId}&AttFamily={AttFamily}&AttColumntype={AttColumntype}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMassUpdateAttributeList(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal AttFamily As Int32, ByVal AttColumntype As Int32) As AttributeList

        ''' <summary>
        ''' uiType is a String here. entityID is Optional 0, which equals the web default when
        ''' omitted. businessverticalsId is Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMobileDynamicMenus?technicianId={technicianId}&uiType={uiType}&businessverticalsId={businessverticalsId}&entityID={entityID}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMobileDynamicMenus(ByVal technicianId As Integer, ByVal uiType As String, ByVal businessverticalsId As Int64, Optional ByVal entityID As Int64 = 0) As List(Of BLMobileDynamicMenus)

        ''' <summary>
        ''' listCode is a String, and attributesFamilyId is Optional 0, which keeps the same value
        ''' for web callers that leave it out.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetListSettings?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&listCode={listCode}&attributesFamilyId={attributesFamilyId}",
                                       Method:="GET",
                                       ResponseFormat:=WebMessageFormat.Json,
                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetListSettings(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal listCode As String, Optional attributesFamilyId As Int64 = 0) As List(Of ListSettings)

        '------------------------------------ENTITY API-------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEntitybyId?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&id={id}",
                                                              Method:="GET",
                                                              ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEntitybyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal attFamily As Int32, ByVal id As Int64) As Dictionary(Of String, Object)


        ''' <summary>
        ''' The page is returned as a String, with recordCount ByRef Int64. UserID is Int64 while
        ''' the other ids are Int32.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllEntity?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                   Method:="GET",
                                                   ResponseFormat:=WebMessageFormat.Json,
                                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllEntity(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' Adds IsUserEntity (Int32) and an Optional orgHierarchyId to GetAllEntity. The optional
        ''' value falls back to 0 for web callers as well.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllEntityNew?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&IsUserEntity={IsUserEntity}&UserID={UserID}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&orgHierarchyId={orgHierarchyId}",
                                               Method:="GET",
                                               ResponseFormat:=WebMessageFormat.Json,
                                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllEntityNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal IsUserEntity As Int32, ByVal UserID As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional ByVal orgHierarchyId As Int64 = 0) As String

   
        ''' <summary>
        ''' The body carries the attribute values as a CustomDictionary list together with the
        ''' numeric ids, and the Int64 result comes back as SaveEntityResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveEntity",
                                                 Method:="POST",
                                                 ResponseFormat:=WebMessageFormat.Json,
                                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveEntity(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal AttFamily As Int32, lstAttributeValues As List(Of CustomDictionary)) As Int64

        ''' <summary>
        ''' Takes client and vertical as Int32 and the entity id as Int64, through GET, and returns
        ''' a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteEntity?clientId={clientId}&verticalId={verticalId}&id={id}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteEntity(ByVal clientId As Int32, ByVal verticalId As Int32, ByVal id As Int64) As Boolean


        ''' <summary>
        ''' recordCount is ByRef Int32 here, not Int64 as in most paging operations, so its value
        ''' must fit 32 bits.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllLookupEntity?clientId={clientId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&recordCount={recordCount}",
                                                         Method:="GET",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllLookupEntity(clientId As Int32, filterCondition As String, pageIndex As Int32, pageSize As Int32, ByRef recordCount As Int32) As List(Of Lookup)

        '------------------------------------MASTER / OBJECT API-------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetObjectbyId?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&id={id}&scheduleId={scheduleId}",
                                                                     Method:="GET",
                                                                     ResponseFormat:=WebMessageFormat.Json,
                                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetObjectbyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal attFamily As Int32, ByVal id As Int64, ByVal scheduleId As Int32) As Dictionary(Of String, Object)

        ''' <summary>
        ''' organisationId is a required Int64. StartDate and EndDate are Strings, so their format
        ''' is not checked at binding. recordCount returns ByRef beside the DataTable result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllObject?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&IsUserEstablishment={IsUserEstablishment}&UserID={UserID}&entityId={entityId}&ObjectId={ObjectId}&StartDate={StartDate}&EndDate={EndDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&organisationId={organisationId}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal IsUserEstablishment As Int32, ByVal UserID As Int64, ByVal entityId As Int64, ByVal ObjectId As Int64, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, ByVal organisationId As Int64) As DataTable

        ''' <summary>
        ''' Obsolete produces a compiler warning only for .NET code built against this interface,
        ''' pointing it to GetAllObjectStaticDynamic. Web callers get no warning and the path still
        ''' responds.
        ''' </summary>
        <Obsolete("Dont Use this Method Instead Use GetAllObjectStaticDynamic Method")>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllObjectNew?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&entityId={entityId}&ObjectId={ObjectId}&StartDate={StartDate}&EndDate={EndDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllObjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int64, ByVal entityId As Int64, ByVal ObjectId As Int64, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' ObjectTypeId comes after ObjectId in the signature but before it in the template.
        ''' Binding is by name, so this does not matter. The reply is one Tuple: a String, two lists
        ''' of dictionaries, a Contacts list and a Transfers list. recordCount is ByRef Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllObjectStaticDynamic?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&entityId={entityId}&ObjectTypeId={ObjectTypeId}&ObjectId={ObjectId}&StartDate={StartDate}&EndDate={EndDate}&objectGroupCode={objectGroupCode}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                           Method:="GET",
                                                           ResponseFormat:=WebMessageFormat.Json,
                                                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllObjectStaticDynamic(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int64, ByVal entityId As Int64, ByVal ObjectId As Int64, ByVal ObjectTypeId As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal objectGroupCode As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of Contacts), List(Of Transfers))


        ''' <summary>
        ''' AttFamily comes after the value list in this signature, unlike SaveEntity. In a wrapped
        ''' JSON body only member names count, not their order. objectGroupID is Optional 0.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveObject",
                                                     Method:="POST",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal lstAttributeValues As List(Of CustomDictionary), ByVal AttFamily As Int32, Optional ByVal objectGroupID As Int32 = 0) As Int64


        ''' <summary>
        ''' entityId is Int64, and recordCount is ByRef Int32. The reply is Lookup items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllLookupObject?entityId={entityId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&recordCount={recordCount}",
                         Method:="GET",
                         ResponseFormat:=WebMessageFormat.Json,
                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllLookupObject(ByVal entityId As Int64, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32) As List(Of Lookup)

        '------------------------------------MASTERBASICS API-------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectNewbyId?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&id={id}&attributesFamilyId={attributesFamilyId}",
                                                               Method:="GET",
                                                               ResponseFormat:=WebMessageFormat.Json,
                                                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectNewbyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal attFamily As Int32, ByVal id As Int64, Optional attributesFamilyId As Int64 = 0) As Dictionary(Of String, Object)

        ''' <summary>
        ''' Returns ProjectBasics, the same type SaveProject accepts and GetBulkProjectbyIds
        ''' returns, so a fetched project can be edited and posted back as it is.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectbyId?id={id}&clientId={clientId}",
                                                                         Method:="GET",
                                                                         ResponseFormat:=WebMessageFormat.Json,
                                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectbyId(ByVal id As Int64, clientId As Int32) As ProjectBasics

        ''' <summary>
        ''' Returns the page as a String with recordCount ByRef Int64. It has no user or date
        ''' filters, unlike GetAllProjectNew.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllProject?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                   Method:="GET",
                                                   ResponseFormat:=WebMessageFormat.Json,
                                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' StartDate and EndDate are Strings, and attributesFamilyId is Optional 0. UserID and
        ''' ScheduleID are Int32 here.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllProjectNew?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&ScheduleID={ScheduleID}&StartDate={StartDate}&EndDate={EndDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&attributesFamilyId={attributesFamilyId}",
                                                        Method:="GET",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal ScheduleID As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional attributesFamilyId As Int64 = 0) As String


        ''' <summary>
        ''' code is ByRef, so the body can send "code":"" and read back the code the service assigns
        ''' beside the Int32 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveProject",
                                                     Method:="POST",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveProject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal loData As ProjectBasics, ByRef code As String) As Int32

        ''' <summary>
        ''' Takes attribute values as a CustomDictionary list in place of a ProjectBasics object.
        ''' code is returned ByRef, and attributesFamilyId is Optional 0.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveProjectNew",
                                                     Method:="POST",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveProjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, lstAttributeValues As List(Of CustomDictionary), ByRef code As String, Optional attributesFamilyId As Int64 = 0) As Int32


        ''' <summary>
        ''' projectId is Int64, while the other ids are Int32. The reply is a list of
        ''' CancelProjectDetails.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCancelProjectDetailsbyId?projectId={projectId}&clientId={clientId}&verticalId={verticalId}&languageId={languageId}&userId={userId}",
                                                         Method:="GET",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCancelProjectDetailsbyId(ByVal projectId As Int64, ByVal clientId As Int32, ByVal verticalId As Int32, languageId As Int32, ByVal userId As Int32) As List(Of CancelProjectDetails)


        ''' <summary>
        ''' objectID is Int32 and the reply lists ProjectObjectDetails.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectObjectDetails?objectID={objectID}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectObjectDetails(ByVal objectID As Int32) As List(Of ProjectObjectDetails)

        ''' <summary>
        ''' Both ids are Int32. The reply uses LookupData, the same item type as the report template
        ''' lookups.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectObjectSchedules?projectServiceID={projectServiceID}&currentScheduleId={currentScheduleId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectObjectSchedules(ByVal projectServiceID As Int32, ByVal currentScheduleId As Int32) As List(Of LookupData)
        '------------------------------------MASTERSERVICE API-------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllProjectObject?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&projectId={projectId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProjectObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal projectId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' ChecklistId and attributesFamilyId are Optional 0, matching the web default when
        ''' omitted. StartDate and EndDate are Strings, and recordCount is ByRef Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllProjectObjectNew?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&projectId={projectId}&ScheduleID={ScheduleID}&StartDate={StartDate}&EndDate={EndDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&ChecklistId={ChecklistId}&attributesFamilyId={attributesFamilyId}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProjectObjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal projectId As Int32, ByVal ScheduleID As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional ByVal ChecklistId As Int32 = 0, Optional attributesFamilyId As Int64 = 0) As String


        ''' <summary>
        ''' The body is {"clientId":1,"languageId":1,"verticalId":1,"loData":{...}}. The Int32
        ''' result comes back under SaveProjectObjectResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveProjectObject",
                                                     Method:="POST",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveProjectObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal loData As ProjectObjects) As Int32

     
        ''' <summary>
        ''' Takes one Int64 id through GET and returns a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteProjectObject?id={id}",
                                                              Method:="GET",
                                                              ResponseFormat:=WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteProjectObject(ByVal id As Int64) As Boolean


        ''' <summary>
        ''' The path is SaveClone, not the method name. Callers request SaveClone?..., while the
        ''' reply member is still named after the operation: SaveCloneProjectObjectResult.
        ''' LoginUserId is Int64 and the project ids are Int32.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveClone?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&OldProjectid={OldProjectid}&NewProjectid={NewProjectid}&LoginUserId={LoginUserId}",
                                                       Method:="GET",
                                                       ResponseFormat:=WebMessageFormat.Json,
                                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveCloneProjectObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal OldProjectid As Int32, ByVal NewProjectid As Int32, ByVal LoginUserId As Int64) As Boolean


        ''' <summary>
        ''' DateTime members in a WCF JSON body use the "\/Date(milliseconds since the Unix
        ''' epoch)\/" form. ISO text in scheduleDate, startTime or endTime fails deserialization.
        ''' errorCode is ByRef, and the reply is a list of Int32.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveMultipleProjectObject",
                    Method:="POST",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveMultipleProjectObject(ByVal userId As Int32, ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal projectID As Int32, ByVal checklistID As Int32, ByVal ID_PI_RequestType As Int32, ByVal scheduleDate As DateTime, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal loPOData As List(Of ProjectObjects), ByRef errorCode As String) As List(Of Int32)

     
        ''' <summary>
        ''' The body wraps a ProjectServices object under loData, and the Int32 result comes back as
        ''' SaveProjectServiceResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveProjectService",
                                                           Method:="POST",
                                                           ResponseFormat:=WebMessageFormat.Json,
                                                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveProjectService(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal loData As ProjectServices) As Int32

        '------------------------------------SCHEDULE APi-------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetSchedulebyId?id={id}&clientId={clientId}",
                                                         Method:="GET",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetSchedulebyId(ByVal id As Int64, ByVal clientId As Int32) As Schedule


        ''' <summary>
        ''' Accepts the Schedule type that GetSchedulebyId returns. code is ByRef and comes back
        ''' beside the Int32 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveSchedule",
                                                           Method:="POST",
                                                           ResponseFormat:=WebMessageFormat.Json,
                                                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveSchedule(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal loData As Schedule, ByRef code As String) As Int32

        ''' <summary>
        ''' technicoId and loginUserId are Optional 0, which is also what a web caller gets when it
        ''' omits them. startTime and endTime must parse as DateTime.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateScheduleTime?scheduleId={scheduleId}&startTime={startTime}&endTime={endTime}&technicoId={technicoId}&loginUserId={loginUserId}",
                               Method:="GET",
                               ResponseFormat:=WebMessageFormat.Json,
                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateScheduleTime(ByVal scheduleId As Int32, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional technicoId As Int32 = 0, Optional loginUserId As Int32 = 0) As Boolean


        ''' <summary>
        ''' IsShowClosedInspection is Int16, so values are limited to -32768 to 32767.
        ''' EstablishmentID has no modifier and is ByVal. recordCount is ByRef Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllInspectionsList?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&filterCondition={filterCondition}&IsShowClosedInspection={IsShowClosedInspection}&pageSize={pageSize}&pageIndex={pageIndex}&EstablishmentID={EstablishmentID}&recordCount={recordCount}",
                                                  Method:="GET",
                                                  ResponseFormat:=WebMessageFormat.Json,
                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllInspectionsList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal IsShowClosedInspection As Int16, ByVal pageSize As Integer, ByVal pageIndex As Integer, EstablishmentID As Int64, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' IsShowClosedInspection is Int16, and StartDate and EndDate are Strings.
        ''' attributesFamilyId is Optional 0. EstablishmentID has no modifier and is passed ByVal.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllInspectionsListNew?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&InspectorID={InspectorID}&EstablishmentID={EstablishmentID}&productId={productId}&ChecklistID={ChecklistID}&objectTypeId={objectTypeId}&StartDate={StartDate}&EndDate={EndDate}&IsShowClosedInspection={IsShowClosedInspection}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&attributesFamilyId={attributesFamilyId}",
                                                      Method:="GET",
                                                      ResponseFormat:=WebMessageFormat.Json,
                                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllInspectionsListNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal InspectorID As Int32, EstablishmentID As Int64, ByVal productId As Int32, ByVal ChecklistID As Int32, ByVal objectTypeId As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal IsShowClosedInspection As Int16, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional attributesFamilyId As Int64 = 0) As String


        ''' <summary>
        ''' Takes an InspectionDetails object and returns the same type, so the caller can replace
        ''' its copy with the object the service sends back.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveInspectionDetailsV3",
                                                         Method:="POST",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveInspectionDetailsV3(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal loData As InspectionDetails) As InspectionDetails

        ''' <summary>
        ''' ValidityDate must parse as DateTime. ValidityIntervalType is free text and
        ''' ValidityInterval an Integer. The Int64 result returns under
        ''' UpdateEstablishmentValidityDateResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateEstablishmentValidityDate?userId={userId}&scheduleId={scheduleId}&ValidityDate={ValidityDate}&ValidityIntervalType={ValidityIntervalType}&ValidityInterval={ValidityInterval}",
                       Method:="GET",
                       ResponseFormat:=WebMessageFormat.Json,
                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateEstablishmentValidityDate(ByVal userId As Integer, ByVal scheduleId As Int64, ByVal ValidityDate As DateTime, ByVal ValidityIntervalType As String, ByVal ValidityInterval As Integer) As Int64
        '-----------------------------CONTACT BASE API----------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllLookUpItems?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&lookUpType={lookUpType}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&entityIds={entityIds}&ProductID={ProductID}",
                                                        Method:="GET",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllLookUpItems(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, lookUpType As Lookup.LookupTypes, ByVal parentId As Int64, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional entityIds As String = "", Optional ProductID As String = "") As List(Of Lookup)

        ''' <summary>
        ''' userId is Int32 and productId Int64. The task types come back as Lookup items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProductTaskTypes?userId={userId}&productId={productId}",
                                                        Method:="GET",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProductTaskTypes(ByVal userId As Int32, productId As Int64) As List(Of Lookup)

        ''' <summary>
        ''' lookUpType is the enum Lookup.LookupTypes, parsed by member name or number. isActive is
        ''' ByRef Int32 and comes back beside the String description.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLookUpItemDescription?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&lookUpType={lookUpType}&Id={Id}&isActive={isActive}",
                                                        Method:="GET",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLookUpItemDescription(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal lookUpType As Lookup.LookupTypes, ByVal Id As Int64, ByRef isActive As Int32) As String


        ''' <summary>
        ''' ProjectID and parentId are Int64. objectTypeId is Optional 0, and recordCount is ByRef
        ''' Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetLookUpObjects?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&ProjectID={ProjectID}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&objectTypeId={objectTypeId}",
                                                    Method:="GET",
                                                    ResponseFormat:=WebMessageFormat.Json,
                                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetLookUpObjects(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal ProjectID As Int64, ByVal parentId As Int64, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional ByVal objectTypeId As Int32 = 0) As List(Of ObjectLookup)


        ''' <summary>
        ''' isShowParentObject is an Integer flag. ProductId is Optional "" but reaches the service
        ''' as Nothing when a web caller omits it. ObjectId and ObjectTypeId are Optional 0.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetParentObject?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&EntityId={EntityId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&isShowParentObject={isShowParentObject}&recordCount={recordCount}&ObjectId={ObjectId}&ObjectTypeId={ObjectTypeId}&ProductId={ProductId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetParentObject(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, EntityId As Int64, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, isShowParentObject As Integer, ByRef recordCount As Int64, Optional ByVal ObjectId As Int64 = 0, Optional ByVal ObjectTypeId As Int32 = 0, Optional ByVal ProductId As String = "") As List(Of Establishment)


        ''' <summary>
        ''' Takes four Int64 ids and returns a single BLContacts, the type InsertContact and
        ''' UpdateContact accept.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetContactForInspection?projectId={projectId}&objectId={objectId}&entityId={entityId}&projectObjectId={projectObjectId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetContactForInspection(ByVal projectId As Int64, ByVal objectId As Int64, ByVal entityId As Int64, ByVal projectObjectId As Int64) As BLContacts


        ''' <summary>
        ''' The body is {"pEntityContactDetails":{...}}, and the new Int64 result comes back under
        ''' InsertContactResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="InsertContact",
                                 Method:="POST",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function InsertContact(ByVal pEntityContactDetails As BLContacts) As Int64


        ''' <summary>
        ''' Same body member and Int64 result as InsertContact, under the UpdateContact path.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateContact",
                                 Method:="POST",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateContact(ByVal pEntityContactDetails As BLContacts) As Int64

        ''' <summary>
        ''' Returns one Contacts object for a parent id and a String contactType.
        ''' GetContactListByParentId takes the same keys and returns all matches.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetContactbyParentId?parentId={parentId}&contactType={contactType}",
                                                     Method:="GET",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetContactbyParentId(ByVal parentId As Int64, ByVal contactType As String) As Contacts

        ''' <summary>
        ''' Takes the same keys as GetContactbyParentId and returns a list of Contacts, so zero
        ''' matches yield an empty list instead of a single object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetContactListByParentId?parentId={parentId}&contactType={contactType}",
                                                   Method:="GET",
                                                   ResponseFormat:=WebMessageFormat.Json,
                                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetContactListByParentId(ByVal parentId As Int64, ByVal contactType As String) As List(Of Contacts)


        ''' <summary>
        ''' The path spells "Worflow", which callers must reproduce. It takes Int32 TaskTypeId,
        ''' ProductId, clientId and verticalId and Int64 EntityId and ScheduleId.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTaskWorflowExecution?TaskTypeId={TaskTypeId}&ProductId={ProductId}&EntityId={EntityId}&ScheduleId={ScheduleId}&clientId={clientId}&verticalId={verticalId}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTaskWorflowExecution(ByVal TaskTypeId As Int32, ProductId As Int32, ByVal EntityId As Int64, ByVal ScheduleId As Int64, clientId As Int32, verticalId As Int32) As TaskWorkflowExecution


        ''' <summary>
        ''' TaskId is Int64, and the reply lists TaskWorkflowExecutionDetails items, the same type
        ''' as GetTaskWorflowExecutionWorkflowID.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTaskWorflowExecutionByUserId?TaskId={TaskId}&LoggedInUserId={LoggedInUserId}",
                                                         Method:="GET",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTaskWorflowExecutionByUserId(ByVal TaskId As Int64, ByVal LoggedInUserId As Int32) As List(Of TaskWorkflowExecutionDetails)

        ''' <summary>
        ''' The path is GetInspectionUsers with a trailing s while the method is GetInspectionUser.
        ''' Callers use the path, and the reply member is GetInspectionUserResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionUsers?scheduleId={scheduleId}",
                                                           Method:="GET",
                                                           ResponseFormat:=WebMessageFormat.Json,
                                                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionUser(ByVal scheduleId As Int64) As List(Of EntityProductUsersList)

        ''' <summary>
        ''' isDefault is Boolean (true/false or 1/0), and workflowId and taskId are Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTaskWorflowExecutionWorkflowID?workflowId={workflowId}&taskId={taskId}&isDefault={isDefault}",
                                                              Method:="GET",
                                                              ResponseFormat:=WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTaskWorflowExecutionWorkflowID(ByVal workflowId As Int64, ByVal taskId As Int64, ByVal isDefault As Boolean) As List(Of TaskWorkflowExecutionDetails)

 
        ''' <summary>
        ''' entityId is Int64 and productId Int32. The reply type EntityProductUsersList is the same
        ''' one GetInspectionUser returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEntityProductUsersList?entityId={entityId}&productId={productId}",
                                            Method:="GET",
                                            ResponseFormat:=WebMessageFormat.Json,
                                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEntityProductUsersList(entityId As Int64, productId As Int32) As List(Of EntityProductUsersList)
        '-----------------------------CONTACT BASE API----------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveContacts",
                                                        Method:="POST",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveContacts(ByVal objData As Contacts) As Int64
        '------------------------------------ENTERPRISE PRODUCT USER API-------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllEnterpriceProduct?clientId={clientId}",
                                 Method:="GET",
                                 ResponseFormat:=WebMessageFormat.Json,
                                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllEnterpriceProduct(clientId As Int32) As List(Of Lookup)

 
        ''' <summary>
        ''' The template key clientId binds to the parameter clientID, since names ignore case.
        ''' jtSorting is free text, and recordCount is ByRef Integer. The return type is the
        ''' PI.Entity variant of BLPIServiceTypes.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPagingPIServiceType?clientId={clientId}&loginUserId={loginUserId}&pageIndex={pageIndex}&pageSize={pageSize}&jtSorting={jtSorting}&recordCount={recordCount}&filterCondition={filterCondition}",
                                                     Method:="GET",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPagingPIServiceType(clientID As Integer, loginUserId As Integer, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Entity.BLPIServiceTypes)


        ''' <summary>
        ''' recordCount is ByRef Int64, and filterWhere is free text that needs percent-encoding. It
        ''' returns the PI.Entity variant of BLPIServiceTypes.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProductDataPaging?technicianId={technicianId}&filterWhere={filterWhere}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                  Method:="GET",
                                                  ResponseFormat:=WebMessageFormat.Json,
                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProductDataPaging(ByVal technicianId As Integer, ByVal filterWhere As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of PI.Entity.BLPIServiceTypes)

        ''' <summary>
        ''' Adds clientId to GetProductDataPaging's inputs, with the same ByRef Int64 recordCount
        ''' and return type.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllProductByUserPaging?clientId={clientId}&technicianId={technicianId}&filterWhere={filterWhere}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                          Method:="GET",
                                          ResponseFormat:=WebMessageFormat.Json,
                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProductByUserPaging(ByVal clientId As Integer, ByVal technicianId As Integer, ByVal filterWhere As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of PI.Entity.BLPIServiceTypes)

        '------------------------------------TRANSFER API-------------------------------------

 
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCurrentLocation?EstablishmentID={EstablishmentID}",
                                                     Method:="GET",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCurrentLocation(ByVal EstablishmentID As Int32) As Transfers


        ''' <summary>
        ''' The body is {"objData":{...}} with a Transfers object, the type GetCurrentLocation
        ''' returns. The Int64 result comes back as SaveTransferResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveTransfer",
                                                        Method:="POST",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveTransfer(ByVal objData As Transfers) As Int64

        '------------------------------------Translation API-------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllTranslations?ClientID={ClientID}&verticalId={verticalId}&languageId={languageId}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllTranslations(ByVal ClientID As Int64, ByVal verticalId As Int64, ByVal languageId As Int64, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation)

        ''' <summary>
        ''' Has the same signature as GetAllTranslations, with a ClientID as Int64 and a ByRef Int32
        ''' RecordCount, under its own path.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllIPadTranslations?ClientID={ClientID}&verticalId={verticalId}&languageId={languageId}&startIndex={startIndex}&PageSize={PageSize}&RecordCount={RecordCount}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllIPadTranslations(ByVal ClientID As Int64, ByVal verticalId As Int64, ByVal languageId As Int64, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation)


        '------------------------------------Default Page-------------------------------------
 
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDefaultPage?ClientID={ClientID}&VerticalId={VerticalId}&EmployeeID={EmployeeID}&UI_Type={UI_Type}",
                                     Method:="GET",
                                     ResponseFormat:=WebMessageFormat.Json,
                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDefaultPage(ByVal ClientID As Long, ByVal VerticalId As Long, ByVal EmployeeID As Long, ByVal UI_Type As Long) As Welmeria_UI

        ''' <summary>
        ''' reportOutputFormat is Optional "PDF" and answerTypeIds is Optional "". Both reach the
        ''' service as Nothing when a web request omits them, so web callers should send
        ''' reportOutputFormat=PDF explicitly. errorCode is ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="V3GenerateReport?ClientID={ClientID}&LanguageID={LanguageID}&VerticalID={VerticalID}&scheduleId={scheduleId}&reportTemplateId={reportTemplateId}&errorCode={errorCode}&reportOutputFormat={reportOutputFormat}&answerTypeIds={answerTypeIds}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function V3GenerateReport(ByVal ClientID As Integer, ByVal LanguageID As Integer, ByVal VerticalID As Integer, ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByRef errorCode As String, Optional ByVal reportOutputFormat As String = "PDF", Optional answerTypeIds As String = "") As String
 
        ''' <summary>
        ''' reportOutputFormat (Optional "PDF") and Domain (Optional "FO") are .NET compile-time
        ''' defaults. A web request without those keys delivers Nothing for both. errorCode is ByRef
        ''' beside the String result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="V3GenerateProjectReport?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&projectId={projectId}&scheduleId={scheduleId}&reportTemplateId={reportTemplateId}&errorCode={errorCode}&reportOutputFormat={reportOutputFormat}&Domain={Domain}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function V3GenerateProjectReport(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal projectId As Int32, ByVal scheduleId As Int32, ByVal reportTemplateId As Int32, ByRef errorCode As String, Optional ByVal reportOutputFormat As String = "PDF", Optional Domain As String = "FO") As String

        ''' <summary>
        ''' entityId is Int64 and the other ids Int32. The report comes back as a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="EntityDailyReport?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}",
                              Method:="GET",
                              ResponseFormat:=WebMessageFormat.Json,
                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function EntityDailyReport(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64) As String

        ''' <summary>
        ''' Uses the same shape as EntityDailyReport, with an Int64 taskId in place of the entity
        ''' id, and returns a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="TaskNonConformityReport?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&taskId={taskId}",
                          Method:="GET",
                          ResponseFormat:=WebMessageFormat.Json,
                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function TaskNonConformityReport(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal taskId As Int64) As String

        '-----------------------------V3 GetAllWorkOrderList API----------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllWorkOrderList?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&EstablishmentID={EstablishmentID}&recordCount={recordCount}",
                                                    Method:="GET",
                                                    ResponseFormat:=WebMessageFormat.Json,
                                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllWorkOrderList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, EstablishmentID As Int64, ByRef recordCount As Int64) As String

        ''' <summary>
        ''' Has the same signature as GetAllWorkOrderList, with a ByRef Int64 recordCount and a
        ''' String result, under its own path.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllScheduledWorkOrderList?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&EstablishmentID={EstablishmentID}&recordCount={recordCount}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllScheduledWorkOrderList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, EstablishmentID As Int64, ByRef recordCount As Int64) As String

        ''' <summary>
        ''' ChecklistExecutionID is Int64, and the other ids are Integers. errorCode is ByRef beside
        ''' the String result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetACTReport?UserID={UserID}&ClientID={ClientID}&LanguageID={LanguageID}&VerticalID={VerticalID}&scheduleId={scheduleId}&ChecklistExecutionID={ChecklistExecutionID}&reportTemplateId={reportTemplateId}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetACTReport(ByVal UserID As Integer, ByVal ClientID As Integer, ByVal LanguageID As Integer, ByVal VerticalID As Integer, ByVal scheduleId As Integer, ByVal ChecklistExecutionID As Int64, ByVal reportTemplateId As Integer, ByRef errorCode As String) As String
        '------------------------------------ SPFT Report -------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GenerateSPFTReprot?executionId={executionId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GenerateSPFTReprot(ByVal executionId As Int64) As SPFTReportGeneration


        ''' <summary>
        ''' A parameterless GET returning every BLReportFormat in one reply.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetReportFormats",
                                      Method:="GET",
                                      ResponseFormat:=WebMessageFormat.Json,
                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetReportFormats() As List(Of BLReportFormat)

     
        ''' <summary>
        ''' Takes intProductID as Integer and returns the templates as LookupData items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetReportTemplates?intProductID={intProductID}",
                       Method:="GET",
                       ResponseFormat:=WebMessageFormat.Json,
                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetReportTemplates(ByVal intProductID As Integer) As List(Of LookupData)

  
        ''' <summary>
        ''' scheduleID is Int64 and the reply uses the same LookupData type as GetReportTemplates.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetReportTemplatesByScheduleID?scheduleID={scheduleID}",
                       Method:="GET",
                       ResponseFormat:=WebMessageFormat.Json,
                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetReportTemplatesByScheduleID(ByVal scheduleID As Int64) As List(Of LookupData)


        ''' <summary>
        ''' ReportTemplateId is Integer, and the versions come back as LookupData.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetTemplateVersions?ReportTemplateId={ReportTemplateId}",
                   Method:="GET",
                   ResponseFormat:=WebMessageFormat.Json,
                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTemplateVersions(ByVal ReportTemplateId As Integer) As List(Of LookupData)

 
        ''' <summary>
        ''' strurl is ByRef, so the certificate location the service sets comes back beside the
        ''' Boolean. All three ids are Integers.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GenerateSPFTCertificate?technicoId={technicoId}&pScheduleID={pScheduleID}&pExecutionid={pExecutionid}&strurl={strurl}",
                              Method:="GET",
                              ResponseFormat:=WebMessageFormat.Json,
                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GenerateSPFTCertificate(technicoId As Integer, pScheduleID As Integer, pExecutionid As Integer, ByRef strurl As String) As Boolean


        ''' <summary>
        ''' The return type is written as IxteVex.InspectionStatistics. This interface also has an
        ''' operation named InspectionStatistics, and that operation returns a Dictionary, not this
        ''' type.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionStatistics?inspectionID={inspectionID}",
                              Method:="GET",
                              ResponseFormat:=WebMessageFormat.Json,
                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionStatistics(inspectionID As Int64) As IxteVex.InspectionStatistics

  
        ''' <summary>
        ''' The template keys UserID, StartDate and EndDate bind to the parameters userId, startDate
        ''' and endDate, since names ignore case. The dates are Strings and recordCount is ByRef
        ''' Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUserGroupInspectionsList?clientId={clientId}&verticalId={verticalId}&UserID={UserID}&StartDate={StartDate}&EndDate={EndDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                       Method:="GET",
                                                       ResponseFormat:=WebMessageFormat.Json,
                                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUserGroupInspectionsList(ByVal clientId As Int32, verticalId As Int32, userId As Int32, startDate As String, endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String

        ''' <summary>
        ''' objectid is Int32 and recordCount ByRef Int64. The reply lists ObjectUsers.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetUsersByObjectId?clientId={clientId}&objectid={objectid}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                       Method:="GET",
                                                       ResponseFormat:=WebMessageFormat.Json,
                                                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetUsersByObjectId(ByVal clientId As Int32, objectid As Int32, filterCondition As String,
                                     ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of ObjectUsers)

        '--------------------------------Create Lookup Controls-----------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCustomEntityLookupPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&filtercondition={filtercondition}&pagesize={pagesize}&pageindex={pageindex}&recordCount={recordCount}",
                                                           Method:="GET",
                                                           ResponseFormat:=WebMessageFormat.Json,
                                                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCustomEntityLookupPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal filtercondition As String, ByVal pagesize As Int32, ByVal pageindex As Int32, ByRef recordCount As Int64) As List(Of EntityLookup)

        ''' <summary>
        ''' entityId and projectId are Int32 here. The template keys pagesize and pageindex are all
        ''' lower case and still bind. recordCount is ByRef Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCustomObjectLookupPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&projectId={projectId}&filtercondition={filtercondition}&pagesize={pagesize}&pageindex={pageindex}&recordCount={recordCount}",
                                                            Method:="GET",
                                                            ResponseFormat:=WebMessageFormat.Json,
                                                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCustomObjectLookupPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, entityId As Int32, projectId As Int32, ByVal filtercondition As String, ByVal pagesize As Int32, ByVal pageindex As Int32, ByRef recordCount As Int64) As List(Of ObjectLookup)
        ''' <summary>
        ''' isIncludeTemplate is Int16, and objectId is Int64. The reply is a list of Checklist, the
        ''' type GetProjectObjectsChecklists also returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllCustomChecklist?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}&isIncludeTemplate={isIncludeTemplate}&objectId={objectId}",
                                                          Method:="GET",
                                                          ResponseFormat:=WebMessageFormat.Json,
                                                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllCustomChecklist(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int32, ByVal isIncludeTemplate As Int16, objectId As Int64) As List(Of Checklist)

        ''' <summary>
        ''' parentId is Int32, and the reply uses the same Establishment type as GetParentObject.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetParentObjectBySubObject?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}",
                                   Method:="GET",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetParentObjectBySubObject(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal parentId As Int32) As List(Of Establishment)

        ''' <summary>
        ''' The template key ProjectId holds the variable {ProjectID}, which binds to the parameter
        ''' ProjectId because the comparison ignores case.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectObjectsChecklists?userId={userId}&clientId={clientId}&verticalId={verticalId}&ProjectId={ProjectID}",
                                                               Method:="GET",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectObjectsChecklists(ByVal userId As Int32, clientId As Int32, verticalId As Int32, ByVal ProjectId As Int64) As List(Of Checklist)

        '------------------------------------ PI - Mobility Domain API -------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionAssets?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&scheduleId={scheduleId}",
                                                               Method:="GET",
                                                               ResponseFormat:=WebMessageFormat.Json,
                                                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionAssets(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal scheduleId As Int32) As List(Of InspectionAssets)

        ''' <summary>
        ''' Shares its exact parameter list with the three asset paging operations that follow, so
        ''' only the path and the item type, AssetCategoryEntities here, differ.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllAssetCategoryEntitiesPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                             Method:="GET",
                                                             ResponseFormat:=WebMessageFormat.Json,
                                                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllAssetCategoryEntitiesPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of AssetCategoryEntities)

        ''' <summary>
        ''' Uses the same paging shape as GetAllAssetCategoryEntitiesPaging and returns
        ''' AssetCategory items, the type SaveAssetCategory accepts.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllAssetCategoryContractsPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                             Method:="GET",
                                                             ResponseFormat:=WebMessageFormat.Json,
                                                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllAssetCategoryContractsPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of AssetCategory)
        ''' <summary>
        ''' Uses the same paging shape and returns Brand items, the type SaveBrand accepts.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllAssetBrandContractsPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                             Method:="GET",
                                                             ResponseFormat:=WebMessageFormat.Json,
                                                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllAssetBrandContractsPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of Brand)

        ''' <summary>
        ''' Uses the same paging shape, with recordCount ByRef Int64, and returns AssetMaster items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllAssetMasterPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                             Method:="GET",
                                                             ResponseFormat:=WebMessageFormat.Json,
                                                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllAssetMasterPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of AssetMaster)

        ''' <summary>
        ''' Uses the same paging shape and returns ContractAssets items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllContractAssetsPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                             Method:="GET",
                                                             ResponseFormat:=WebMessageFormat.Json,
                                                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllContractAssetsPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of ContractAssets)

        ''' <summary>
        ''' The body wraps an InspectionAssets object under loData, the type GetInspectionAssets
        ''' returns. The Int64 result comes back under SaveInspectionAssetResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveInspectionAsset",
                                                                            Method:="POST",
                                                                            ResponseFormat:=WebMessageFormat.Json,
                                                                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveInspectionAsset(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal loData As InspectionAssets) As Int64

        ''' <summary>
        ''' verticalId is Int64 here while userId is Int32. The asset comes back as a Dictionary(Of
        ''' String, Object), serialized as key/value pairs.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAssetbyId?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&attFamily={attFamily}&id={id}",
                                                                Method:="GET",
                                                                ResponseFormat:=WebMessageFormat.Json,
                                                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAssetbyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal userId As Int32, ByVal attFamily As Int32, ByVal id As Int64) As Dictionary(Of String, Object)


        ''' <summary>
        ''' The body carries the asset's attribute values as a list of CustomDictionary, in the same
        ''' form SaveEntity uses.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveAssets",
                                                                  Method:="POST",
                                                                  ResponseFormat:=WebMessageFormat.Json,
                                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveAssets(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, lstAttributeValues As List(Of CustomDictionary)) As Int64

  
        ''' <summary>
        ''' The parameter is named langugaeId, so the JSON body member must use that exact spelling.
        ''' A body that sends "languageId" leaves it at 0.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveAssetCategory",
                                                              Method:="POST",
                                                              ResponseFormat:=WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveAssetCategory(ByVal clientId As Int32, ByVal langugaeId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, objData As AssetCategory) As Int32


        ''' <summary>
        ''' The body is {"clientId":1,"languageId":1,"verticalId":1,"userId":2,"objData":{...}}, and
        ''' the Int32 result comes back as SaveBrandResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveBrand",
                                                              Method:="POST",
                                                              ResponseFormat:=WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveBrand(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, objData As Brand) As Int32

  
        ''' <summary>
        ''' inspectionCompleteInfo and errorCode are ByRef, so the reply carries both beside the
        ''' AssetExecutionInfo list. The body may send "inspectionCompleteInfo":null as its starting
        ''' value.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CompleteAssetsInspection",
                                                              Method:="POST",
                                                              ResponseFormat:=WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CompleteAssetsInspection(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal scheduleId As Int64, ByVal lstInspectionAssetIds As List(Of Int64), ByRef inspectionCompleteInfo As InspectionCompleteInfo, ByRef errorCode As String) As List(Of AssetExecutionInfo)

         
        ''' <summary>
        ''' scheduleId is Int32 here, while CompleteAssetsInspection takes Int64. The asset ids are
        ''' an Int64 list, and errorCode is ByRef.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ValidateInspectionAssetDefaultAnswers",
                                                              Method:="POST",
                                                              ResponseFormat:=WebMessageFormat.Json,
                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ValidateInspectionAssetDefaultAnswers(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal scheduleId As Int32, ByVal lstInspectionAssetIds As List(Of Int64), ByRef errorCode As String) As List(Of AssetDefaultAnswersInfo)

        '--------------------------------Common for All Module -----------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="Delete?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&Level={Level}&ID={ID}&parentId={parentId}&attributesFamilyId={attributesFamilyId}",
                                                                   Method:="GET",
                                                                   ResponseFormat:=WebMessageFormat.Json,
                                                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function Delete(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal Level As Integer, ByVal ID As Integer, parentId As Integer, Optional ByVal attributesFamilyId As Int64 = 0) As Boolean

        ''' <summary>
        ''' IDs() is an Int64 array and is sent as a JSON array, {"IDs":[1,2,3]}. Each object comes
        ''' back as a dictionary, serialized as key/value pairs.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetBulkObjectbyIds",
                                                                         Method:="POST",
                                                                         ResponseFormat:=WebMessageFormat.Json,
                                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetBulkObjectbyIds(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal UserID As Int32, ByVal attFamily As Int32, ByVal IDs() As Int64) As List(Of Dictionary(Of String, Object))

 
        ''' <summary>
        ''' IDs() is an Integer array here, so each id must fit 32 bits. The reply uses the
        ''' ProjectBasics type of GetProjectbyId.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetBulkProjectbyIds",
                                                                Method:="POST",
                                                                ResponseFormat:=WebMessageFormat.Json,
                                                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetBulkProjectbyIds(ByVal UserId As Integer, ByVal IDs() As Integer) As List(Of ProjectBasics)


        ''' <summary>
        ''' ProductID narrows the list, StartDate and EndDate are Strings, and recordCount is ByRef
        ''' Int64 beside the String result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectListDetails?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&UserID={UserID}&ProductID={ProductID}&StartDate={StartDate}&EndDate={EndDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                   Method:="GET",
                                                   ResponseFormat:=WebMessageFormat.Json,
                                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectListDetails(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal ProductID As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String

        '---------------------------------------Secyure Checkout---------------------------------------

    
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveCardDetails",
                                                     Method:="POST",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveCardDetails(ByVal objCardDetails As PTCardDetails) As Boolean


        ''' <summary>
        ''' Pin and DeviceID are both Strings, so a PIN's leading zeros are kept.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveAddressPINDetails?Pin={Pin}&DeviceID={DeviceID}",
              Method:="GET",
              ResponseFormat:=WebMessageFormat.Json,
              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveAddressPINDetails(ByVal Pin As String, ByVal DeviceID As String) As Boolean

     
        ''' <summary>
        ''' Returns the PTCardDetails type that SaveCardDetails accepts, selected by DeviceID.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCardDetails?DeviceID={DeviceID}",
              Method:="GET",
              ResponseFormat:=WebMessageFormat.Json,
              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCardDetails(ByVal DeviceID As String) As PTCardDetails

    
        ''' <summary>
        ''' sendDate and periodicityLimitDate are Strings, so their format is not checked at
        ''' binding. MessageText needs percent-encoding.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SendSMSNotification?PhoneNo={PhoneNo}&MessageText={MessageText}&sendDate={sendDate}&periodicityLimitDate={periodicityLimitDate}",
                              Method:="GET",
                              ResponseFormat:=WebMessageFormat.Json,
                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SendSMSNotification(ByVal PhoneNo As String, ByVal MessageText As String, ByVal sendDate As String, ByVal periodicityLimitDate As String) As Boolean

      
        ''' <summary>
        ''' ProductCode is an Integer, and the reply is one PI_EmailTemplates object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetSMSContent?ProductCode={ProductCode}",
                          Method:="GET",
                          ResponseFormat:=WebMessageFormat.Json,
                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetSMSContent(ByVal ProductCode As Integer) As PI_EmailTemplates

        ''' <summary>
        ''' EntityID is Int64 while the other ids are Int32. The reply is a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCAEbyEntityID?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&EntityID={EntityID}",
                              Method:="GET",
                              ResponseFormat:=WebMessageFormat.Json,
                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCAEbyEntityID(clientId As Int32, languageId As Int32, verticalId As Int32, ByVal attFamily As Int32, EntityID As Int64) As String

        ''' <summary>
        ''' Takes nine values. The four ids are Int64 and Name, NIF, Address and PostalCode are free
        ''' Strings that must be percent-encoded.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SavePrintingDetails?EntityID={EntityID}&ProjectID={ProjectID}&TechnicianID={TechnicianID}&ScheduleID={ScheduleID}&Inspection_Code={Inspection_Code}&Name={Name}&NIF={NIF}&Address={Address}&PostalCode={PostalCode}",
                      Method:="GET",
                      ResponseFormat:=WebMessageFormat.Json,
                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SavePrintingDetails(ByVal EntityID As Int64, ByVal ProjectID As Int64, ByVal TechnicianID As Int64, ByVal ScheduleID As Int64, ByVal Inspection_Code As String, ByVal Name As String, ByVal NIF As String, ByVal Address As String, ByVal PostalCode As String) As Boolean

    
        ''' <summary>
        ''' Declared as a Sub with no result. Since the operation is not one-way, the caller still
        ''' waits for the request to complete but receives no value.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPrintingDetails?DeviceID={DeviceID}",
                          Method:="GET",
                          ResponseFormat:=WebMessageFormat.Json,
                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Sub GetPrintingDetails(ByVal DeviceID As String)

      
        ''' <summary>
        ''' Takes six Strings, including mailBcc and SMSText, all carried in the query and
        ''' percent-encoded.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SendSMSToDestination?mailFrom={mailFrom}&mailTo={mailTo}&mailCC={mailCC}&mailBcc={mailBcc}&subject={subject}&SMSText={SMSText}",
                             Method:="GET",
                             ResponseFormat:=WebMessageFormat.Json,
                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SendSMSToDestination(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBcc As String, ByVal subject As String, ByVal SMSText As String) As Boolean

    
        ''' <summary>
        ''' ScheduleDate, ScheduleStartTime and ScheduleEndTime are Strings, so their format is not
        ''' checked at binding. ScheduleID is Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CloneInspectionDetails?ScheduleID={ScheduleID}&ScheduleDate={ScheduleDate}&ScheduleStartTime={ScheduleStartTime}&ScheduleEndTime={ScheduleEndTime}",
                            Method:="GET",
                            ResponseFormat:=WebMessageFormat.Json,
                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CloneInspectionDetails(ByVal ScheduleID As Int64, ByVal ScheduleDate As String, ByVal ScheduleStartTime As String, ByVal ScheduleEndTime As String) As Boolean

        ''' <summary>
        ''' pMasterID is Int32, and the reply lists CascadingDropdown items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetCascadingDropdownValues?pMasterID={pMasterID}",
                          Method:="GET",
                          ResponseFormat:=WebMessageFormat.Json,
                          BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetCascadingDropdownValues(ByVal pMasterID As Int32) As List(Of CascadingDropdown)


        ''' <summary>
        ''' The template key searchText holds {SearchText}, which binds to the parameter searchText
        ''' because the comparison ignores case. searchType is an Int32, the same key type as the
        ''' dictionary GetMSCARClientSearchType returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMSCARClients?userId={userId}&searchText={SearchText}&searchType={searchType}&clientId={clientId}",
                         Method:="GET",
                         ResponseFormat:=WebMessageFormat.Json,
                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMSCARClients(userId As Int32, ByVal searchText As String, ByVal searchType As Int32, ByVal clientId As Int32) As List(Of BLEntity)

        ''' <summary>
        ''' accessType and clientId are Int32, and message is ByRef and returned beside the Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMivoMexIntegrationAccess?accessType={accessType}&clientId={clientId}&message={message}",
                Method:="GET",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMivoMexIntegrationAccess(ByVal accessType As Int32, ByVal clientId As Int32, ByRef message As String) As Boolean


        ''' <summary>
        ''' Returns Dictionary(Of Integer, String), serialized as [{"Key":1,"Value":"..."}] rather
        ''' than a JSON object keyed by number.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetMSCARClientSearchType",
             Method:="GET",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetMSCARClientSearchType() As Dictionary(Of Integer, String)

        ''' <summary>
        ''' fieldType is an Int32 code, and newValue is free text that needs percent-encoding.
        ''' scheduleId is Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ModifyClient?userId={userId}&fieldType={fieldType}&newValue={newValue}&clientId={clientId}&scheduleId={scheduleId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ModifyClient(ByVal userId As Int32, ByVal fieldType As Int32, ByVal newValue As String, ByVal clientId As Int32, ByVal scheduleId As Int64) As Boolean


        ''' <summary>
        ''' protocol, basePath, requestURl and queryString are all ByRef, so the body may send them
        ''' empty and read back the values the service sets. Only imageBase64String and fileName are
        ''' input-only.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadLPRImage",
                         Method:="POST",
                         ResponseFormat:=WebMessageFormat.Json,
                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadLPRImage(ByRef protocol As String, ByRef basePath As String, ByRef requestURl As String, ByRef queryString As String, imageBase64String As String, ByVal fileName As String) As Boolean

        '---------------------- Attributes -----------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetObjectAttributeValues?objectID={objectID}",
                         Method:="GET",
                         ResponseFormat:=WebMessageFormat.Json,
                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetObjectAttributeValues(ByVal objectID As Int64) As BLPIObjectAttributes


        ''' <summary>
        ''' Accepts the BLPIObjectAttributes type that GetObjectAttributeValues returns. messageKey
        ''' is ByRef beside the Int64 result.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveOrUpdateObjectAttributes",
             Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveOrUpdateObjectAttributes(ByVal objAttributes As BLPIObjectAttributes, ByVal userID As Int32, ByRef messageKey As String) As Int64

        ''' <summary>
        ''' password travels as a query value and needs percent-encoding. clientId is Int32, and the
        ''' reply is one ExternalUser object.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="ValidateExternalUserLogin?emailId={emailId}&password={password}&userType={userType}&clientId={clientId}",
                                Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function ValidateExternalUserLogin(ByVal emailId As String, password As String, userType As String, clientId As Int32) As ExternalUser

        '------------------------ Client Portal --------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetInspectionsListForClientPortal?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&objectId={objectId}&statusId={statusId}&startDate={startDate}&endDate={endDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                  Method:="GET",
                                                  ResponseFormat:=WebMessageFormat.Json,
                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetInspectionsListForClientPortal(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, entityId As Int32, objectId As Int64, statusId As Int32, startDate As String, endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String
        '------------------------------------------load data to local db when ipad called first---------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetSyncTablesbyTableCode?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&tableCode={tableCode}&referenceId={referenceId}",
                         Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetSyncTablesbyTableCode(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, tableCode As String, referenceId As Int64) As BLFOSyncTables
    
        ''' <summary>
        ''' Takes the same keys as GetSyncTablesbyTableCode without referenceId, and returns a list
        ''' of BLFOSyncTables instead of one.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetSyncTablesListByTableCode?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&tableCode={tableCode}",
            Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetSyncTablesListByTableCode(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, tableCode As String) As List(Of BLFOSyncTables)

        ''' <summary>
        ''' isDownloaded is Int32 here, while the bulk variant takes a Boolean, so this path expects
        ''' a number such as 1 or 0.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateofflineInspectionStatus?userId={userId}&scheduleId={scheduleId}&isDownloaded={isDownloaded}",
                         Method:="GET",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateofflineInspectionStatus(ByVal userId As Int32, scheduleId As Int32, isDownloaded As Int32) As Boolean


        ''' <summary>
        ''' The body is {"userId":1,"scheduleId":[4,5],"isDownloaded":true}. Here scheduleId is an
        ''' Int32 list and isDownloaded a JSON Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateBulkofflineInspectionStatus",
                         Method:="POST",
                                ResponseFormat:=WebMessageFormat.Json,
                                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateBulkofflineInspectionStatus(ByVal userId As Int32, scheduleId As List(Of Int32), isDownloaded As Boolean) As Boolean

        ''' <summary>
        ''' sorting is free text, and recordCount is ByRef Long (Int64). The reply uses the
        ''' Documents type of GetAllDocumentsList.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDocumentDetails?clientId={clientId}&filterCondition={filterCondition}&startIndex={startIndex}&pageSize={pageSize}&sorting={sorting}&recordCount={recordCount}",
                            Method:="GET",
                            ResponseFormat:=WebMessageFormat.Json,
                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDocumentDetails(ByVal clientId As Integer, ByVal filterCondition As String, ByVal startIndex As Integer, ByVal pageSize As Integer, ByVal sorting As String, ByRef recordCount As Long) As List(Of Documents)

        ''' <summary>
        ''' The parameter is spelled vertcalId, so the JSON body member must be "vertcalId". The
        ''' reply is a Long.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveIPadTheme",
                     Method:="POST",
                     ResponseFormat:=WebMessageFormat.Json,
                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveIPadTheme(ByVal clientId As Integer, ByVal vertcalId As Long, objData As MobilityThemeConfiguration) As Long
         
        ''' <summary>
        ''' The key is vertcalId, matching SaveIPadTheme's spelling. It returns the same
        ''' MobilityThemeConfiguration type that SaveIPadTheme accepts.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetIPadTheme?clientId={clientId}&vertcalId={vertcalId}&ComponentId={ComponentId}",
                        Method:="GET",
                        ResponseFormat:=WebMessageFormat.Json,
                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetIPadTheme(ByVal clientId As Int32, ByVal vertcalId As Int64, ComponentId As Int32) As MobilityThemeConfiguration

        '------------------------------------Pause /Break API-------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetActivityTrackerList?userId={userId}&startDate={startDate}&scheduleId={scheduleId}",
                   Method:="GET",
        ResponseFormat:=WebMessageFormat.Json,
         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetActivityTrackerList(ByVal userId As Int32, ByVal startDate As DateTime, scheduleId As Int32) As List(Of BLActivityTracker)
 
        ''' <summary>
        ''' breakTime and breakDescription are Strings, and lookupId is Int64. The reply lists
        ''' BLActivityTracker items, the type GetActivityTrackerList returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateActivityTrackerList",
                         Method:="POST",
                     ResponseFormat:=WebMessageFormat.Json,
                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateActivityTrackerList(scheduleId As Int32, breakTime As String, breakDescription As String, lookupId As Int64) As List(Of BLActivityTracker)


        ''' <summary>
        ''' code is free text, and the object comes back as a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetObjectByCode?userId={userId}&code={code}",
                        Method:="GET",
                    ResponseFormat:=WebMessageFormat.Json,
                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetObjectByCode(ByVal userId As Int32, ByVal code As String) As String

    
        ''' <summary>
        ''' objectId is Int64, startDate and endDate are Strings, and recordCount is ByRef Int64.
        ''' The history page comes back as a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllObjectInspectionHistory?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&objectId={objectId}&startDate={startDate}&endDate={endDate}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                       Method:="GET",
                       ResponseFormat:=WebMessageFormat.Json,
                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllObjectInspectionHistory(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, objectId As Int64, startDate As String, endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String


        ''' <summary>
        ''' executionId is Int64, and the page comes back as a String with recordCount ByRef Int64.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllInspectionNonConformitiesHistory?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&executionId={executionId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                       Method:="GET",
                       ResponseFormat:=WebMessageFormat.Json,
                       BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllInspectionNonConformitiesHistory(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, executionId As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String

        ''' <summary>
        ''' Uses the same shape as GetAllInspectionNonConformitiesHistory but keyed by objectId,
        ''' returning the contacts page as a String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllObjectContacts?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&objectId={objectId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                      Method:="GET",
                      ResponseFormat:=WebMessageFormat.Json,
                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllObjectContacts(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, objectId As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String
        '-------------------------Project Documents---------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectDocumentList?projectId={projectId}&projectObjectId={projectObjectId}&objectId={objectId}&entityId={entityId}&search={search}&jtStartIndex={jtStartIndex}&jtPageSize={jtPageSize}&jtSorting={jtSorting}&RecordCount={RecordCount}",
                                                                  Method:="GET",
                                                                  ResponseFormat:=WebMessageFormat.Json,
                                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectDocumentList(ByVal projectId As Int64, ByVal projectObjectId As Int64, ByVal objectId As Int64, ByVal entityId As Int64, ByVal search As String, ByVal jtStartIndex As Int32, jtPageSize As Int32, jtSorting As String, ByRef RecordCount As Int64) As List(Of ProjectDocuments)


        ''' <summary>
        ''' Takes one Int64 id and returns one ProjectDocuments, the type SaveProjectdocuments
        ''' accepts.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetProjectdocuments?id={id}",
                                                                  Method:="GET",
                                                                  ResponseFormat:=WebMessageFormat.Json,
                                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetProjectdocuments(ByVal id As Int64) As ProjectDocuments

        ''' <summary>
        ''' The body carries objProjectDocuments along with the ids, and the Int32 result comes back
        ''' as SaveProjectdocumentsResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveProjectdocuments",
                                                                    Method:="POST",
                                                                    ResponseFormat:=WebMessageFormat.Json,
                                                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveProjectdocuments(ByVal clientId As Int32, verticalId As Int32, ByVal languageId As Int32, objProjectDocuments As ProjectDocuments) As Int32


        ''' <summary>
        ''' A POST whose body is just {"id":5}. The id must still be wrapped under its parameter
        ''' name.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteProjectdocuments",
                                                                    Method:="POST",
                                                                   ResponseFormat:=WebMessageFormat.Json,
                                                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteProjectdocuments(ByVal id As Int64) As Boolean
     
        ''' <summary>
        ''' tableName is a free String, and the data comes back as one String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetPIData?clientId={clientId}&verticalId={verticalId}&tableName={tableName}",
                               Method:="GET",
                               ResponseFormat:=WebMessageFormat.Json,
                               BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetPIData(ByVal clientId As Int32, verticalId As Int32, ByVal tableName As String) As String


        ''' <summary>
        ''' UserGroupId and ProductId are Int64, and the users come back as Lookup items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllUsersinUserGroup?userId={userId}&UserGroupId={UserGroupId}&ProductId={ProductId}",
                                                           Method:="GET",
                                                         ResponseFormat:=WebMessageFormat.Json,
                                                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllUsersinUserGroup(userId As Int32, ByVal UserGroupId As Int64, ByVal ProductId As Int64) As List(Of Lookup)


        ''' <summary>
        ''' dateFrom and dateTo are Strings here, unlike GetAllNotificationList. recordCount and
        ''' unRead are both ByRef Int32 and return beside the list.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllNotificationListV3?ClientId={ClientId}&VerticalId={VerticalId}&UserID={UserID}&dateFrom={dateFrom}&dateTo={dateTo}&Status={Status}&startIndex={startIndex}&pageSize={pageSize}&recordCount={recordCount}&unRead={unRead}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllNotificationListV3(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal UserID As Int64, ByVal dateFrom As String, ByVal dateTo As String,
                                                      ByVal Status As String, ByVal startIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByRef unRead As Int32) As List(Of Notifications)


        ''' <summary>
        ''' The body is {"NotificationId":5}. The Int64 result comes back under
        ''' UpdateNotificationResult.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UpdateNotification",
                                                             Method:="POST",
                                                             ResponseFormat:=WebMessageFormat.Json,
                                                             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UpdateNotification(ByVal NotificationId As Int64) As Int64
        '-------------------------------------Checklist Setting---------------------------------------
 
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllObjectChecklistSettingV3?ClientId={ClientId}&VerticalId={VerticalId}&UserID={UserID}",
                                                            Method:="GET",
                                                            ResponseFormat:=WebMessageFormat.Json,
                                                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllObjectChecklistSettingV3(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal UserID As Int64) As List(Of ObjectChecklistSettings)

        '---------------------------------Business Vertical---------------------------------------
        <OperationContract>
        <WebInvoke(UriTemplate:="GetBusinessVerticalsByID?clientId={clientId}&verticalId={verticalId}",
                                                        Method:="GET",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetBusinessVerticalsByID(ByVal clientId As Int32, ByVal verticalId As Int32) As BusinessVerticals

        ''' <summary>
        ''' Has the same signature and return type as GetBusinessVerticalsByID, under a separate
        ''' path.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetBusinessVerticalsByIDFeedbackModule?clientId={clientId}&verticalId={verticalId}",
                                                      Method:="GET",
                                                      ResponseFormat:=WebMessageFormat.Json,
                                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetBusinessVerticalsByIDFeedbackModule(ByVal clientId As Int32, ByVal verticalId As Int32) As BusinessVerticals

        '---------------------------------- Dynamic Object Atrributes------------------------------------------

        <OperationContract>
        <WebInvoke(UriTemplate:="GetDynamicAttributesByObjectTypeId?ClientId={ClientId}&VerticalId={VerticalId}&languageId={languageId}&ObjectTypeId={ObjectTypeId}",
                                                            Method:="GET",
                                                            ResponseFormat:=WebMessageFormat.Json,
                                                            BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDynamicAttributesByObjectTypeId(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal languageId As Int32, ByVal ObjectTypeId As Int32) As List(Of DynamicAttributeConfig)

        ''' <summary>
        ''' ObjectId is Int64, and the values come back as one String.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetDynamicAttributesValuesByObjectId?ClientId={ClientId}&VerticalId={VerticalId}&languageId={languageId}&ObjectId={ObjectId}",
                                                           Method:="GET",
                                                           ResponseFormat:=WebMessageFormat.Json,
                                                           BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetDynamicAttributesValuesByObjectId(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal languageId As Int32, ByVal ObjectId As Int64) As String

        ''' <summary>
        ''' Takes the same keys as GetDynamicAttributesValuesByObjectId, deletes through GET and
        ''' returns a Boolean.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="DeleteDynamicAttributes?ClientId={ClientId}&VerticalId={VerticalId}&languageId={languageId}&ObjectId={ObjectId}",
                                                        Method:="GET",
                                                        ResponseFormat:=WebMessageFormat.Json,
                                                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function DeleteDynamicAttributes(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal languageId As Int32, ByVal ObjectId As Int64) As Boolean

        ''' <summary>
        ''' ObjectTypeId and LoginId are Int32, and the values travel as a CustomDictionary list in
        ''' the body.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveDynamicAttributes",
                                                      Method:="POST",
                                                      ResponseFormat:=WebMessageFormat.Json,
                                                      BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveDynamicAttributes(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal ObjectId As Int64, ByVal ObjectTypeId As Int32, ByVal LoginId As Int32, lstAttributeValues As List(Of CustomDictionary)) As Int64


        '---------------------------------Validity Settings---------------------------------------
 
        <OperationContract>
        <WebInvoke(UriTemplate:="CreateReInspection",
             Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CreateReInspection(ByVal ObjectValidity As ObjectValidity) As Boolean


        ''' <summary>
        ''' CheckListID is Int32, and the reply lists ValidityDateSetting items.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllValidityDateSetting?CheckListID={CheckListID}",
                         Method:="GET",
                         ResponseFormat:=WebMessageFormat.Json,
                         BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllValidityDateSetting(ByVal CheckListID As Int32) As List(Of ValidityDateSetting)


        ''' <summary>
        ''' Returns the ObjectValidity type that CreateReInspection takes as its body, under the
        ''' member ObjectValidity.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="GetObjectValidityDate?ScheduleID={ScheduleID}",
                   Method:="GET",
                   ResponseFormat:=WebMessageFormat.Json,
                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetObjectValidityDate(ByVal ScheduleID As Int32) As ObjectValidity


        '---------------------------------Quick Schedule data---------------------------------------
  
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveQuickSchedule",
                                                                              Method:="POST",
                                                                              ResponseFormat:=WebMessageFormat.Json,
                                                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveQuickSchedule(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal loData As ProjectBasics, quickSchedule As QuickProcess, ByRef scheduleIds As String, ByRef scheduleCode As String) As Boolean

        '---------------------------------Product Object Mapping-----------------------------------------

        <OperationContract>
         <WebInvoke(UriTemplate:="GetAllProductObjectMapping?clientId={clientId}&userId={userId}",
                                                  Method:="GET",
                                                  ResponseFormat:=WebMessageFormat.Json,
                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllProductObjectMapping(ByVal clientId As Int32, ByVal userId As Int32) As String

        '-----------------------------------Task Entity-------------------------------------------------

        <OperationContract>
            <WebInvoke(UriTemplate:="GetTaskByListingByExecutionDetailsID?userId={userId}&businessVerticalsId={businessVerticalsId}&executionDetailsId={executionDetailsId}&searchText={searchText}&verticalId={verticalId}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                                     Method:="GET",
                                                     ResponseFormat:=WebMessageFormat.Json,
                                                     BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetTaskByListingByExecutionDetailsID(userId As Int64, businessVerticalsId As Int64, executionDetailsId As Int64, searchText As String, verticalId As Int32, ByVal pageSize As Integer, ByVal pageIndex As Int32, ByRef recordCount As Int64) As String

        '------------------------------------V4 report-------------------------------------
 
        <OperationContract>
        <WebInvoke(UriTemplate:="GenerateV4Report?scheduleId={scheduleId}&errorCode={errorCode}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GenerateV4Report(ByVal scheduleId As Integer, ByRef errorCode As String) As String
 

        '------------------------------------validity Settings -------------------------------------
  
        <OperationContract>
        <WebInvoke(UriTemplate:="GetValiditySettingbySchedule?ScheduleId={ScheduleId}&CheckListId={CheckListId}&InspectionResult={InspectionResult}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetValiditySettingbySchedule(ScheduleId As Int32, CheckListId As Int32, InspectionResult As String) As ValidityDateSetting


        ''' <summary>
        ''' signatureFor is Optional "" but reaches the service as Nothing when the JSON body omits
        ''' it. The image is base64 text, so it is 4/3 the raw size.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="UploadSignatureImageFile",
                        Method:="POST",
                        ResponseFormat:=WebMessageFormat.Json,
                        BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function UploadSignatureImageFile(ByVal AgendamentorId_DormeVelAgendamentor As Int64, ByVal UserId As Int32, ByVal imageBase64String As String, ByVal Name As String, ByVal ActivityId As Int64, Optional signatureFor As String = "") As Boolean


        '------------------------------------Document Templates-------------------------------------

 
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllDocumentsList?ProductId={ProductId}&clientId={clientId}&search={search}&jtStartIndex={jtStartIndex}&jtPageSize={jtPageSize}&jtSorting={jtSorting}&recordCount={recordCount}",
                                                                  Method:="GET",
                                                                  ResponseFormat:=WebMessageFormat.Json,
                                                                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllDocumentsList(ByVal ProductId As Int32, ByVal clientId As Int32, ByVal search As String, ByVal jtStartIndex As Int32, jtPageSize As Int32, jtSorting As String, ByRef recordCount As Int64) As List(Of Documents)

        '------------------------------------Advance Schedule-------------------------------------
  
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAdvanceScheduleData?ClientId={ClientId}&VerticalId={VerticalId}&LanguageId={LanguageId}&UserId={UserId}&ScheduleId={ScheduleId}",
                                    Method:="GET",
                                    ResponseFormat:=WebMessageFormat.Json,
                                    BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAdvanceScheduleData(ByVal ClientId As Int32, ByVal VerticalId As Int32, ByVal LanguageId As Int32, ByVal UserId As Int32, ByVal ScheduleId As Int64) As AdvanceSchedule


        ''' <summary>
        ''' The parameter AdvanceSchedule has the same name as its type, so the body member is
        ''' "AdvanceSchedule". It carries the object that GetAdvanceScheduleData returns.
        ''' </summary>
        <OperationContract>
        <WebInvoke(UriTemplate:="CreateAdvanceSchedule",
                                   Method:="POST",
                                   ResponseFormat:=WebMessageFormat.Json,
                                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CreateAdvanceSchedule(ByVal AdvanceSchedule As AdvanceSchedule, ByVal ClientId As Int32, ByVal VerticalId As Int32, ByVal LanguageId As Int32, ByVal UserId As Int32) As Boolean

        '------------------------------------Invoice Object-------------------------------------
 
        <OperationContract>
        <WebInvoke(UriTemplate:="SaveInvoiceObjectAddress",
                  Method:="POST",
                  ResponseFormat:=WebMessageFormat.Json,
                  BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function SaveInvoiceObjectAddress(ByVal clientId As Int32, verticalId As Int32, ByVal languageId As Int32, ByVal userId As Int32, scheduleId As Int32, objectId As Int64, changeInvoiceAddress As Int32, lstInvoiceEntity As List(Of CustomDictionary), lstInvoiceObject As List(Of CustomDictionary), ByRef invoiceObjectId As Int64) As Boolean
        '------------------------------------Previous Audit Details-------------------------------------
 
        <OperationContract>
        <WebInvoke(UriTemplate:="GetAllPreviousInspectionsReport",
                Method:="POST",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetAllPreviousInspectionsReport(userId As Int32, scheduleId As Int32, productId As Int32, checklistId As Int32, isAllChecklist As Boolean, isAllInspector As Boolean, pageIndex As Int32, pageSize As Int32, ByRef recordCount As Int32) As String


        '------------------------------------Employee Balance-------------------------------------
     
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEmployeebalanceValue?EmployeeId={EmployeeId}",
                   Method:="GET",
                   ResponseFormat:=WebMessageFormat.Json,
                   BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEmployeebalanceValue(EmployeeId As Int32) As BLCurrentAccountAmounts


        '------------------------------------Object List-------------------------------------
    
        <OperationContract>
        <WebInvoke(UriTemplate:="GetEntityObjectsList?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&objectTypeId={objectTypeId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}",
                                              Method:="GET",
                                              ResponseFormat:=WebMessageFormat.Json,
                                              BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEntityObjectsList(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64, ByVal objectTypeId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As String



    End Interface

End Namespace
