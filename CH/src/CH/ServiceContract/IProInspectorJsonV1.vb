' Declares, with no logic of its own, the HTTP operations that a WCF web endpoint exposes for
' inspections, schedules, activities, notifications, lookups, registration and bill-of-materials
' records. Each operation pairs OperationContract with WebInvoke, and WebInvoke fixes the verb,
' the route in UriTemplate, wrapped bodies and JSON responses. GET operations bind their arguments
' by name to query-string variables in the template. POST operations read their arguments as
' members of a single JSON object in the body. ByRef parameters are written back into the wrapped
' response next to the result, so paged calls return recordCount that way and several writes
' return errorCode, errorMessage or similar text.
Imports PI.Entity
Imports IxteVex
Imports PI.Business
Imports System.Collections.Generic

Namespace CH.ServiceContract
    ''' <summary>
    ''' ServiceContract makes the interface the WCF contract, and the WebInvoke settings below only
    ''' decide routing when the endpoint uses the web HTTP behavior. Under a SOAP binding those
    ''' settings are ignored, and the operations are dispatched by contract action instead.
    ''' </summary>
    <System.ServiceModel.ServiceContract()>
    Public Interface IProInspectorJsonV1

#Region "Inspection Service Details"
        ''' <summary>
        ''' Wrapped body style is required here because there are several body parameters: the
        ''' client posts one object such as {"clientId":1,...,"inspectionFilters":{...}}. The String
        ''' result is serialized as a JSON string value, so any structure inside it reaches the
        ''' client escaped and must be parsed a second time. Over HTTP the VB default of
        ''' attributesFamilyId is not applied, but an omitted member still arrives as 0, which
        ''' happens to match that default.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetInspections", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetInspections(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters, Optional attributesFamilyId As Long = 0) As String

        ''' <summary>
        ''' Takes the same body members as GetInspections except attributesFamilyId. recordCount is
        ''' ByRef, so whatever value it holds after the call comes back as its own member beside
        ''' GetMyInspectionsListResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetMyInspectionsList", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetMyInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters) As String

        ''' <summary>
        ''' Every parameter, including the ByRef recordCount, is bound to a query variable, so the
        ''' caller supplies recordCount in the URL and receives the updated value in the response
        ''' wrapper. A query variable left out of the URL arrives as its type's default, for example
        ''' 0 for projectID.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetInspectionDetails?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&projectID={projectID}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ByVal projectID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String

        ''' <summary>
        ''' Optional As Long = Nothing means 0 in VB. A URL without bpmActivityID also produces 0,
        ''' so the operation cannot tell an omitted activity from an explicit 0.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetInspectionDetailsById?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userID={userID}&inspectionID={inspectionID}&bpmActivityID={bpmActivityID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetInspectionDetailsById(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectionID As Long, Optional bpmActivityID As Long = Nothing) As String

        ''' <summary>
        ''' Returns a typed BPMcommentslist rather than a string, so the JSON serializer writes that
        ''' object's data members directly inside the GetWorkflowActivityCommentsResult wrapper,
        ''' with no second parse needed on the client.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetWorkflowActivityComments?projectID={projectID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetWorkflowActivityComments(projectID As Long) As BPMcommentslist

        ''' <summary>
        ''' userId is Long here, while most other operations take an Integer. An omitted
        ''' taskWorkFlowId arrives as 0. The List result becomes a JSON array, where an empty list
        ''' gives [] and Nothing gives null.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetTaskWorkflowDetailsByUserId?userId={userId}&taskWorkFlowId={taskWorkFlowId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetTaskWorkflowDetailsByUserId(userId As Long, Optional taskWorkFlowId As Long = Nothing) As List(Of TaskWorkFlow)

        ''' <summary>
        ''' Same query shape as GetTaskWorkflowDetailsByUserId, but the template spells the variable
        ''' taskWorkflowId with a lower-case f. Template variables bind to parameter names without
        ''' regard to case, so either spelling in the template would bind.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetWorkFlowDetailsAttributesStatus?userId={userId}&taskWorkflowId={taskWorkflowId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetWorkFlowDetailsAttributesStatus(userId As Long, Optional taskWorkflowId As Long = Nothing) As List(Of TaskWorkFlowDetailsAttributesStatus)

        ''' <summary>
        ''' Returns a bare Long under GetMyInspectionsListCountResult. entityID is Integer here but
        ''' Long in the list operations, so a value beyond the Int32 range is rejected during
        ''' deserialization of this body.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetMyInspectionsListCount", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetMyInspectionsListCount(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, entityID As Integer) As Long

        ''' <summary>
        ''' Pages notifications for one userID. pageSize, pageIndex and recordCount all travel as
        ''' query variables, and recordCount also comes back as a separate response member.
        ''' NotificationList is serialized through its own data contract.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetNotificationDetails?userID={userID}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetNotificationDetails(ByVal userID As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As NotificationList

        ''' <summary>
        ''' The ByRef parameters here (recordCount, enableflag, status, commonFilter, taskstatus and
        ''' IsHold) are read from the query and also returned in the wrapped response after the
        ''' call. The empty-string and zero defaults only apply to direct VB callers: over HTTP an
        ''' omitted commonFilter or taskstatus arrives as Nothing, and an omitted IsHold arrives as
        ''' 0. enableflag must parse as a Boolean such as true, or the request fails before reaching
        ''' the implementation.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetScheduleDetails?clientId={clientId}&userID={userID}&parentSchduleId={parentSchduleId}&activityId={activityId}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&enableflag={enableflag}&status={status}&commonFilter={commonFilter}&taskstatus={taskstatus}&IsHold={IsHold}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetScheduleDetails(clientId As Integer, userID As Integer, parentSchduleId As Integer, activityId As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, ByRef enableflag As Boolean, ByRef status As String, Optional ByRef commonFilter As String = "", Optional ByRef taskstatus As String = "", Optional ByRef IsHold As Integer = 0) As String

        ''' <summary>
        ''' ProductIds travels as one String query value, and this contract sets no format for it.
        ''' Any characters inside it that have meaning in a URL, such as &amp; or =, must be
        ''' percent-encoded by the caller, or the query string splits at the wrong place.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetDocumentDetails?userID={userID}&pageSize={pageSize}&pageIndex={pageIndex}&ProductIds={ProductIds}&recordCount={recordCount}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetDocumentDetails(ByVal userID As Integer, pageSize As Integer, pageIndex As Integer, ProductIds As String, ByRef recordCount As Long) As Documentlist

        ''' <summary>
        ''' Takes exactly the same parameter list as GetInspections, including the optional
        ''' attributesFamilyId, but on its own route. A client can therefore build either request
        ''' body from the same object, and only the URL differs.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetDashboardDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters, Optional attributesFamilyId As Long = 0) As String

        ''' <summary>
        ''' Shares its parameter list with GetMyInspectionsList and returns a String. The body must
        ''' carry inspectionFilters as a nested object matching the BaseFilters data contract.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetActivityDashboardDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetActivityDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters) As String

        ''' <summary>
        ''' A single query variable in and a Long out, returned under
        ''' GetNotificationBadgeCountResult. The response carries no ByRef members.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetNotificationBadgeCount?userID={userID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetNotificationBadgeCount(ByVal userID As Integer) As Long

        ''' <summary>
        ''' verticalId is declared first here, unlike most operations. Over HTTP the order makes no
        ''' difference because query variables bind by name, but it matters to VB code that calls
        ''' the interface with positional arguments.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetProjectReviewLevel?verticalId={verticalId}&clientId={clientId}&projectId={projectId}&activityID={activityID}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetProjectReviewLevel(verticalId As Integer, clientId As Integer, projectId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String

        ''' <summary>
        ''' The three optional parameters default to Nothing, which is 0 for both Long and Integer,
        ''' and an omitted query variable also yields 0. IsAudit is an Integer, not a Boolean, so
        ''' the query must carry a number such as IsAudit=1 rather than true.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetActivities?userID={userID}&entityId={entityId}&checklistID={checklistID}&activityId={activityId}&ProjectId={ProjectId}&IsAudit={IsAudit}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetActivities(userID As Integer, entityId As Long, checklistID As Integer, Optional activityId As Long = Nothing, Optional ProjectId As Integer = Nothing, Optional IsAudit As Integer = Nothing) As GetActivitiesResult

        ''' <summary>
        ''' The query key is literally id_BPMDefinition, underscore included, because the template
        ''' variable copies the parameter name. The result type is the same GetActivitiesResult that
        ''' GetActivities returns.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetBPMDefinitionByID?userID={userID}&id_BPMDefinition={id_BPMDefinition}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetBPMDefinitionByID(userID As Integer, id_BPMDefinition As Long) As GetActivitiesResult

        ''' <summary>
        ''' Posts four members and returns a Long. IMEINumber is the only value it shares with
        ''' DeleteUserDeviceToken, which takes that value alone.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveUserToken", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveUserToken(employeeId As Integer, userDeviceToken As String, deviceFamily As String, IMEINumber As String) As Long

        ''' <summary>
        ''' A single IMEINumber member in the POST body. Because the body style is Wrapped, even
        ''' this one value must be sent as {"IMEINumber":"..."} and not as a bare JSON string.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DeleteUserDeviceToken", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DeleteUserDeviceToken(IMEINumber As String) As Long

        ''' <summary>
        ''' RescheduleDate is Nullable(Of DateTime), so a JSON null or a missing member gives
        ''' Nothing. When a value is present, the WCF JSON serializer expects its date form
        ''' "\/Date(milliseconds)\/", counted from the Unix epoch, and not an ISO text. status is
        ''' free text with no values fixed by this contract.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="ScheduleApprovalAudit", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function ScheduleApprovalAudit(projectId As Integer, userId As Integer, observation As String, status As String, clientID As Integer, Optional ByVal RescheduleDate As Nullable(Of DateTime) = Nothing) As Long

        ''' <summary>
        ''' The whole BPMActivitiesExecution object is one body member, which must be nested under
        ''' the name activityDetails as in {"activityDetails":{...}} because of the Wrapped style.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveUserActivity", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveUserActivity(activityDetails As BPMActivitiesExecution) As Long

        ''' <summary>
        ''' Returns an Integer, while most neighbouring write operations return Long or Boolean, so
        ''' a client must read UpdateProjectStatusResult as a 32-bit number.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UpdateProjectStatus", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UpdateProjectStatus(projectId As Integer, userId As Integer) As Integer

        ''' <summary>
        ''' The route and the method name share the same spelling, so clients post to DeleteSchdule
        ''' with a single agendamentorId member and receive a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DeleteSchdule", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DeleteSchdule(agendamentorId As Integer) As Boolean

        ''' <summary>
        ''' IsChecklistExecuted and ErrorMessage are ByRef, so the response wrapper holds both of
        ''' them beside the Boolean result. A client may also send starting values for them in the
        ''' body.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UpdateSubAgendamentorStatus", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UpdateSubAgendamentorStatus(agendamentorId As Integer, clientId As Integer, VerticalId As Integer, LanguageId As Integer, ByRef IsChecklistExecuted As Boolean, ByRef ErrorMessage As String) As Boolean

        ''' <summary>
        ''' ActivityExecutionID is Long, while UserID and ClientID are Integer. A number beyond the
        ''' Int32 range in either of the latter two fails deserialization before the call runs.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="CancelActivity", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function CancelActivity(ActivityExecutionID As Long, UserID As Integer, ClientID As Integer) As Long

        ''' <summary>
        ''' status is a free-form String here, and the Long returned appears as
        ''' SaveNotificationStatusResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveNotificationStatus", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveNotificationStatus(notificationID As Long, status As String, userID As Integer) As Long

        ''' <summary>
        ''' Longitude_X and Lattitude_Y carry coordinates as text, not numbers, so the client
        ''' chooses their formatting. Their empty-string defaults, and that of PinColorCode, apply
        ''' only to VB callers; a POST body without those members gives Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SavesubAgendamentor", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SavesubAgendamentor(clientId As Integer, parentAgendamentorId As Integer, activityID As Long, userID As Integer, description As String, AgendamentorId As Integer, Optional ByVal Longitude_X As String = "", Optional ByVal Lattitude_Y As String = "", Optional PinColorCode As String = "") As Integer

        ''' <summary>
        ''' A single complex member, scheduleDetails, typed BPMScheduleDetails. Under the Wrapped
        ''' style it must still be nested under its name, for example {"scheduleDetails":{...}}.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveInspections", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveInspections(scheduleDetails As BPMScheduleDetails) As Integer

        ''' <summary>
        ''' The scheduleDetails parameter here is a ReviewList, not the BPMScheduleDetails used by
        ''' SaveInspections, so a body built for one operation will not deserialize into the other
        ''' despite the shared name.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="AcceptAllActivities", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function AcceptAllActivities(scheduleDetails As ReviewList, UserID As Integer) As Integer

        ''' <summary>
        ''' Three scalar members, two of them Long identifiers and UserID an Integer. The result is
        ''' returned as a Long.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="InsertReviewAll", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function InsertReviewAll(ReviewAllActivityID As Long, UserID As Integer, ActivityID As Long) As Long

        ''' <summary>
        ''' The image travels as Base64 text inside the JSON body, which grows the payload by a
        ''' third: every 3 bytes become 4 characters, so a 300 KB image is sent as about 400 KB and
        ''' can reach the binding's message-size limits.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UploadBPMActivitySignatureImages", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UploadBPMActivitySignatureImages(userId As Integer, activityExecutionId As Long, imageBase64String As String) As Boolean

        ''' <summary>
        ''' A GET in which projectID and checklistID are Integer while executionID is Long. The
        ''' history comes back as a JSON array of ExecutionDetailsLog objects.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetExecutionDetailsHistory?projectID={projectID}&executionID={executionID}&checklistID={checklistID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetExecutionDetailsHistory(projectID As Integer, executionID As Long, checklistID As Integer) As List(Of ExecutionDetailsLog)

#End Region

#Region "Entity Service Details"
        ''' <summary>
        ''' filterCondition is free text carried in the query string, so spaces and operators inside
        ''' it must be percent-encoded by the caller. entityId is passed ByVal as a Long.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetEntityListPaging?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetEntityListPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ByVal entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String

#End Region

#Region "Lookup Service Details"

        ''' <summary>
        ''' tableCode is a plain string query value with no set of values fixed here. The result is
        ''' a JSON array of FOSyncTable records.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetSyncListByTableCode?clientId={clientId}&verticalId={verticalId}&userId={userId}&tableCode={tableCode}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetSyncListByTableCode(clientId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of FOSyncTable)

        ''' <summary>
        ''' Needs only clientId and userId, and returns a String that the client must parse again if
        ''' it holds structured data.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetUserChecklistLookUp?clientId={clientId}&userId={userId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetUserChecklistLookUp(clientId As Integer, userId As Integer) As String

        ''' <summary>
        ''' Keyed by clientId alone, with no user or language parameter, so every caller passing the
        ''' same client gets the same request.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetUserEntityProductLookUp?clientId={clientId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetUserEntityProductLookUp(clientId As Integer) As String

        ''' <summary>
        ''' lookUpType is an enum bound from the query string, so its text must parse to a
        ''' Lookup.LookupTypes member. parentId is a String, unlike the numeric identifiers
        ''' elsewhere. The result is returned as a typed list rather than a string.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetAllLookUpItemsForMultipleParent?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&lookUpType={lookUpType}&parentId={parentId}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetAllLookUpItemsForMultipleParent(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, ByVal parentId As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.Lookup)

#End Region

#Region "Fo Service Details"
        ''' <summary>
        ''' Posts the project and a free-text reason, and returns a Boolean under
        ''' SaveCancelProjectResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveCancelProject", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveCancelProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, reason As String) As Boolean

        ''' <summary>
        ''' Query-bound read for one projectID, returning a JSON array of CancelProjectDetails
        ''' items.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetCancelInspectionDetails?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&projectID={projectID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetCancelInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ByVal projectID As Long) As List(Of CancelProjectDetails)


#End Region

        ''' <summary>
        ''' The template variable is projectID while the parameter is projectId. The binding ignores
        ''' case, so both refer to the same value, and it is an Integer here, unlike the Long
        ''' projectID used elsewhere.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetAuditScheduleDetails?projectID={projectID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetAuditScheduleDetails(ByVal projectId As Integer) As ProjectBasics


        ''' <summary>
        ''' Four body members go in and an Integer comes out, returned as UserRegistrationResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UserRegistration", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UserRegistration(userName As String, mobileNumber As String, emailId As String, LanguageId As Integer) As Integer


        ''' <summary>
        ''' errorCode is ByRef, so the text it holds after the call returns in the response wrapper
        ''' next to the Long result. password is sent as a plain member of the JSON body.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveRegistrationUsers", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveRegistrationUsers(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, password As String, ByRef errorCode As String) As Long

        ''' <summary>
        ''' Email and GUID are both query strings, and GUID is a String here rather than a Guid, so
        ''' no format is checked before the call. Any @ or + in the email must be percent-encoded.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetUserRegistrationDetails?Email={Email}&GUID={GUID}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetUserRegistrationDetails(Email As String, GUID As String) As UserRegistration

        ''' <summary>
        ''' UniqueGuid is typed Guid, so the body must carry a string in standard Guid form, or
        ''' deserialization fails. password is ByRef, so the value it holds after the call is
        ''' written into the response wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="ResendMailVerification", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function ResendMailVerification(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, UniqueGuid As Guid, ByRef password As String) As Boolean

        ''' <summary>
        ''' UniqueGuid is a String here, while ResendMailVerification takes a Guid, so this route
        ''' accepts any text without format checking at the contract level.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="AccountActivation", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function AccountActivation(UniqueGuid As String) As Long

        ''' <summary>
        ''' profileImage is a string member of the body, and the updated ProfileDetails object is
        ''' returned under SaveUserProfileResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SaveUserProfile", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SaveUserProfile(employeeId As Long, userName As String, companyName As String, profileImage As String, ClientId As Integer) As ProfileDetails

        ''' <summary>
        ''' employeeId is Integer here but Long in SaveUserProfile, so the largest identifiers
        ''' accepted by the save cannot be read back through this GET.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetUserProfile?employeeId={employeeId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetUserProfile(employeeId As Integer) As ProfileDetails

        ''' <summary>
        ''' The email value goes in; errorCode is ByRef and returns in the wrapper alongside the
        ''' Integer result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="CheckRegistrationMailExists", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function CheckRegistrationMailExists(ByVal email As String, ByRef errorCode As String) As Integer

        ''' <summary>
        ''' Same shape as CheckRegistrationMailExists, with the email in and a ByRef errorCode plus
        ''' an Integer result out, but on its own route.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="CheckRegistrationMailVerified", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function CheckRegistrationMailVerified(ByVal email As String, ByRef errorCode As String) As Integer

        ''' <summary>
        ''' Two Integer query variables and a Boolean result, so the client gets true or false under
        ''' IsDisagreeInspectionResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="IsDisagreeInspection?clientId={clientId}&parentScheduleId={parentScheduleId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function IsDisagreeInspection(clientId As Integer, parentScheduleId As Integer) As Boolean

        ''' <summary>
        ''' activityDetails is a JSON array of BPMscheduleIDs objects. inspectionDate is a
        ''' non-nullable Date, so it must be present in the WCF "\/Date(...)\/" form. signature is
        ''' optional only for VB callers, and a body without it yields Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="AcceptRejectBulkApproval", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function AcceptRejectBulkApproval(userId As Integer, activityDetails As List(Of PI.Entity.BPMscheduleIDs), inspectionDate As Date, observation As String, statusCode As String, Optional signature As String = "") As Boolean


        ''' <summary>
        ''' inspectionFilters comes before the paging parameters here, unlike GetInspections. Body
        ''' members bind by name, so JSON order does not matter, but positional VB callers must
        ''' follow this order.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetInspectionDetailsBulkApproval", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetInspectionDetailsBulkApproval(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String

        ''' <summary>
        ''' Like the bulk-approval query but without establishmentID. recordCount is returned as a
        ''' ByRef member after the call.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetAllInspectionActivityList", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetAllInspectionActivityList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String

        ''' <summary>
        ''' The route keeps the method's spelling, GetAdditonalSignatures. Two Integer and two Long
        ''' identifiers are bound from the query, and a String is returned.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetAdditonalSignatures?UserId={UserId}&ServiceTypeId={ServiceTypeId}&ExecutionId={ExecutionId}&ActivityExecutionId={ActivityExecutionId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetAdditonalSignatures(UserId As Integer, ServiceTypeId As Integer, ExecutionId As Long, ActivityExecutionId As Long) As String

        ''' <summary>
        ''' StartDate and EndDate are Strings, not DateTime, so their format is not checked by the
        ''' serializer. entityId is a String here, though other operations take it as a number.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetGenericReportExportToPDFFO", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetGenericReportExportToPDFFO(ClientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, productId As Long, entityId As String, checklistId As Long, StartDate As String, EndDate As String) As String

        ''' <summary>
        ''' rescheduleDate is Nullable(Of DateTime) and not optional, so the parameter is declared
        ''' without a default and a JSON null gives Nothing. errorMessage is ByRef and returns in
        ''' the wrapper beside the Boolean result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SendForScheduleAcceptance", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SendForScheduleAcceptance(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, acceptanceState As Integer, observation As String, rescheduleDate As Nullable(Of DateTime), ByRef errorMessage As String) As Boolean

        ''' <summary>
        ''' Six query variables in PascalCase. ScheduleId and ActivityId are Long, while the other
        ''' four are Integer.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetCompleteScreenParameters?UserId={UserId}&ClientId={ClientId}&VerticalId={VerticalId}&LanguageId={LanguageId}&ScheduleId={ScheduleId}&ActivityId={ActivityId}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetCompleteScreenParameters(UserId As Integer, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, ScheduleId As Long, ActivityId As Long) As String

        ''' <summary>
        ''' ProductId and EntityId are nullable, so the body may send null for either and the call
        ''' receives Nothing instead of failing deserialization.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="InsertEntityProduct", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function InsertEntityProduct(UserId As Integer, ProductId As Nullable(Of Integer), EntityId As Nullable(Of Long)) As Long

        ''' <summary>
        ''' ActivityId is optional with a default of 0, and an omitted member also yields 0. The
        ''' result is a LayoutActivitesList object, not a string.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetLayoutActivityUserDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetLayoutActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, Optional ActivityId As Integer = 0) As LayoutActivitesList

        ''' <summary>
        ''' VerticalId is Long and EntityId is Integer here, the reverse of most other operations.
        ''' RecordCount is ByRef, and Domain is a plain string member.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetInspectionLayoutActivityDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetInspectionLayoutActivityDetails(ClientId As Integer, VerticalId As Long, UserId As Integer, ProjectId As Long, EntityId As Integer, ChecklistId As Integer, FilterCondition As String, PageSize As Integer, PageIndex As Integer, Domain As String, ByRef RecordCount As Long) As ProjectLayoutScheduleList

        ''' <summary>
        ''' Base64 image text again travels in the JSON body, paired with a Long BPMExecutionId and
        ''' an Integer UserId.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UploadBPMActvityLayoutImage", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UploadBPMActvityLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean

        ''' <summary>
        ''' Takes two pairs of execution id and sort order, SBPMExecutionId with SSortOrder and
        ''' DBPMExecutionId with DSortOrder, all as Long, in one POST, and returns a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UpdateBPMActivityExecutionSortOrder", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UpdateBPMActivityExecutionSortOrder(UserId As Integer, SBPMExecutionId As Long, SSortOrder As Long, DBPMExecutionId As Long, DSortOrder As Long) As Boolean

        ''' <summary>
        ''' A single Long member in the POST body and a Boolean result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DeleteCloneActivity", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DeleteCloneActivity(BPMExecutionId As Long) As Boolean

        ''' <summary>
        ''' BPMExecutionId is an Integer here, while the other BPM execution operations use Long, so
        ''' larger identifiers fail deserialization on this route.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetLayoutCloneActivityUserDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetLayoutCloneActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, ActivityId As Integer, BPMExecutionId As Integer) As LayoutActivitesList

        ''' <summary>
        ''' Takes UserId and BPMExecutionId and returns a Boolean under DeleteLayoutResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DeleteLayout", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DeleteLayout(UserId As Integer, BPMExecutionId As Long) As Boolean

        ''' <summary>
        ''' Paging is done over POST, and RecordCount is ByRef, so it comes back as a separate
        ''' response member beside the String result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetBPMActivitiesExecutionBOM", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetBPMActivitiesExecutionBOM(BPMExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As String

        ''' <summary>
        ''' The parameter is spelled BPMexecutionId, so the JSON body member must use that name
        ''' rather than the BPMExecutionId used by other operations.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DeleteBPMActivitiesExecutionBOM", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DeleteBPMActivitiesExecutionBOM(BPMexecutionId As Long) As Boolean

        ''' <summary>
        ''' The list parameter has the same name as its element type, so the body carries
        ''' {"ChecklistExecutionDetailsBOM":[...]} next to UserId.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="InsertChecklistExecutionDetailsBOM", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function InsertChecklistExecutionDetailsBOM(UserId As Integer, ChecklistExecutionDetailsBOM As List(Of PI.Entity.ChecklistExecutionDetailsBOM)) As Boolean

        ''' <summary>
        ''' A single Long Id member in the body and a Boolean result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DeleteChecklistExecutionDetailsBOM", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DeleteChecklistExecutionDetailsBOM(Id As Long) As Boolean

        ''' <summary>
        ''' Posts EntityId and free-text FilterCondition, and returns a JSON array of
        ''' EntityProductUsers.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetEntityUserDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetEntityUserDetails(EntityId As Long, FilterCondition As String) As List(Of EntityProductUsers)

        ''' <summary>
        ''' Takes three identifiers in the body, EntityId as Long and the other two as Integer, and
        ''' returns a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UpdateEntityUserDetails", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UpdateEntityUserDetails(EntityId As Long, EmployeeId As Integer, UserId As Integer) As Boolean

        ''' <summary>
        ''' FilePath and SourceFile are plain strings. MsgUpload is ByRef, so its text after the
        ''' call returns in the response beside the Boolean result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="ImportActivityExecutionBOM", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function ImportActivityExecutionBOM(UserId As Integer, BPMExecutionId As Long, FilePath As String, SourceFile As String, ByRef MsgUpload As String) As Boolean

        ''' <summary>
        ''' Paged over POST, with RecordCount returned as a ByRef member. The rows come back as a
        ''' typed list, not as a string.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetChecklistExecutionDetailsBOM", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetChecklistExecutionDetailsBOM(ScheduleId As Long, ChecklistExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.ChecklistExecutionDetailsBOM)

        ''' <summary>
        ''' Takes UserId, BPMExecutionId and SourceFile as body members and returns a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UpdateBPMActivityExecutionBOMFile", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UpdateBPMActivityExecutionBOMFile(UserId As Integer, BPMExecutionId As Long, SourceFile As String) As Boolean

        ''' <summary>
        ''' Takes ProjectId as Long and ClientId as Integer, and returns a String under
        ''' DownloadBOMFileResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="DownloadBOMFile", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function DownloadBOMFile(ProjectId As Long, ClientId As Integer) As String

        ''' <summary>
        ''' strMessage is ByRef and is also a query variable, so its incoming value comes from the
        ''' URL and its outgoing value appears in the response. The result is an
        ''' EstablishmentService from the IxteVex namespace, and userId is Long here.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="GET", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetObjectAddressNIFService?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&pCountryCode={pCountryCode}&pNIFNumber={pNIFNumber}&pEstablishmentId={pEstablishmentId}&pTitleId={pTitleId}&strMessage={strMessage}", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetObjectAddressNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As IxteVex.EstablishmentService

        ''' <summary>
        ''' The route is UpdateProjectReportStatus while the method is UpdateProjectPublishStatus.
        ''' Clients post to the route name, and the response member is still named after the method,
        ''' as UpdateProjectPublishStatusResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UpdateProjectReportStatus", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UpdateProjectPublishStatus(UserId As Integer, ProjectId As Long, Status As String, Comments As String) As Boolean

        ''' <summary>
        ''' Takes one ProjectId member and returns a JSON array of PI_ProjectPublishStatusLog
        ''' entries.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetProjectPublishComments", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetProjectPublishComments(ProjectId As Long) As List(Of PI_ProjectPublishStatusLog)

        ''' <summary>
        ''' The same body shape as UploadBPMActvityLayoutImage, but on a separate route, so the two
        ''' image kinds reach different operations.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="UploadBPMActvityOutputLayoutImage", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function UploadBPMActvityOutputLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean

        ''' <summary>
        ''' Bookmark is a plain string member, and the result is a JSON array of LayoutFile objects.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="GetAttachmentforBookmark", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function GetAttachmentforBookmark(ProjectId As Long, Bookmark As String) As List(Of LayoutFile)

        ''' <summary>
        ''' Takes ProjectId as Long and UserId as Integer, and returns a String under
        ''' SendEmailNotifyProjectCreateResult.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        <System.ServiceModel.Web.WebInvoke(Method:="POST", BodyStyle:=System.ServiceModel.Web.WebMessageBodyStyle.Wrapped, UriTemplate:="SendEmailNotifyProjectCreate", ResponseFormat:=System.ServiceModel.Web.WebMessageFormat.Json)>
        Function SendEmailNotifyProjectCreate(ProjectId As Long, UserId As Integer) As String

    End Interface

End Namespace
