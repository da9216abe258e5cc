' Declares the WCF REST contract for tasks and their detail rows. Every operation uses WebInvoke
' with JSON responses and wrapped bodies. Operations whose arguments are all scalars, the deletes
' included, use GET and bind each argument by name from the UriTemplate query string. Operations
' that take entities, lists or BaseFilters use POST, and their JSON body is one object keyed by
' parameter name. Most list queries share a paging shape: filterCondition, pageIndex, pageSize,
' sortingOrder and a ByRef recordCount. The interface holds no state; an implementing service
' class supplies the behavior.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports PI.Entity

Namespace CH.ServiceContract
''' <summary>
''' With no Name or Namespace given, the contract takes the interface name. Only members marked
''' OperationContract are exposed, so a new member needs that attribute as well as WebInvoke.
''' </summary>
<ServiceContract()>
Public Interface ITaskManager
    ''' <summary>
    ''' The POST body is a JSON object with the keys technicianId, task, taskDetails and imageData,
    ''' plus the Optional ids. Because the response is wrapped, the returned Task arrives under a
    ''' member named SaveTaskManagerResult. imageData is a plain String, so any image content
    ''' travels as text inside the JSON.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTaskManager", Method:="POST",
              ResponseFormat:=WebMessageFormat.Json,
              BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTaskManager(ByVal technicianId As Int32, task As TaskManager.Task, taskDetails As TaskManager.TaskDetails, ByVal imageData As String, Optional clientID As Int32 = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As TaskManager.Task

   '.......Save Task by Mobile..........
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTaskManagerList", Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTaskManagerList(clientId As Int32, languageId As Int32, verticalId As Int32, technicianId As Int32, ID_PI_ChecklistExecutionDetails As Int64, AgendamentorId_DormeVelAgendamentor As Int64, lstTask As List(Of CustomDictionary), taskDetails As List(Of TaskManager.TaskDetails), ByRef ErrorMessage As String, Optional EntityId As Int64 = 0, Optional ProductId As Int32 = 0, Optional latitude As Double = 0.0, Optional longitude As Double = 0.0) As TaskManager.Task

    ''' <summary>
    ''' Takes the same header-only form as SaveTaskManager but has no taskDetails or imageData, so
    ''' only the Task object and the ids make up the body.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTask", Method:="POST",
              ResponseFormat:=WebMessageFormat.Json,
              BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTask(ByVal technicianId As Int32, task As TaskManager.Task, Optional clientID As Int32 = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As TaskManager.Task


    ''' <summary>
    ''' Each {name} in the template must match a parameter name, or WCF refuses to open the service.
    ''' Renaming a parameter therefore changes the URL callers use. This returns
    ''' PI.Entity.Task.Task, which is a different type from the TaskManager.Task used by the save
    ''' operations. isIPAD is parsed from true or false text.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskInfoByID?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&attFamily={attFamily}&taskId={taskId}&executionDetailsID={executionDetailsID}&businessVerticalId={businessVerticalId}&userId={userId}&activityId={activityId}&entityId={entityId}&isIPAD={isIPAD}",
             Method:="GET",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskInfoByID(ByVal clientId As Int32, ByVal languageId As Integer, verticalId As Int64, attFamily As Int32, taskId As Int64, executionDetailsID As Int64, businessVerticalId As Int32, userId As Int32, Optional activityId As Int64 = 0, Optional entityId As Int64 = 0, Optional isIPAD As Boolean = False) As PI.Entity.Task.Task

    ''' <summary>
    ''' filterCondition is free text carried in the query string, so callers must URL-encode it.
    ''' recordCount is ByRef, which lets the operation pass a value back next to the returned list.
    ''' Here pageSize comes before pageIndex in the signature.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskListByScheduleId?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&scheduleId={scheduleId}&attFamily={attFamily}&filterCondition={filterCondition}&pageSize={pageSize}&pageIndex={pageIndex}&recordCount={recordCount}&userId={userId}",
             Method:="GET",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskListByScheduleId(ByVal clientId As Int32, ByVal languageId As Integer, verticalId As Int64, scheduleId As Int32, attFamily As Int32, filterCondition As String, pageSize As Int32, pageIndex As Int32, ByRef recordCount As Int32, Optional userId As Int64 = 0) As List(Of PI.Entity.Task.Task)

    ''' <summary>
    ''' Sends one task header and a whole list of TaskDetails in a single POST, where
    ''' SaveTaskManager sends one detail at a time.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTaskList", Method:="POST",
              ResponseFormat:=WebMessageFormat.Json,
              BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTaskList(ByVal technicianId As Int32, task As TaskManager.Task, taskDetails As List(Of TaskManager.TaskDetails), Optional clientID As Int32 = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As TaskManager.Task

    ''' <summary>
    ''' Saves one detail row and returns an Int64 instead of a Task. imageData travels in the body
    ''' as a String, as it does in SaveTaskManager.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTaskDetail", Method:="POST",
              ResponseFormat:=WebMessageFormat.Json,
              BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTaskDetail(ByVal technicianId As Int32, taskDetails As TaskManager.TaskDetails, ByVal imageData As String, Optional clientID As Int32 = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Int64

    ''' <summary>
    ''' Only a Boolean comes back, so callers get no per-item ids or errors for the list they
    ''' posted.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTaskDetailList", Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTaskDetailList(ByVal technicianId As Int32, lstTaskDetails As List(Of TaskManager.TaskDetails), Optional clientID As Int32 = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Boolean

    ''' <summary>
    ''' The parameter name checklistExecutionDetatisId is spelled the same way in the template and
    ''' in the signature. Both must stay identical for the query value to bind.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="DeleteTaskManager?technicianId={technicianId}&checklistExecutionDetatisId={checklistExecutionDetatisId}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function DeleteTaskManager(ByVal technicianId As Int32, ByVal checklistExecutionDetatisId As Int64) As Boolean

    ''' <summary>
    ''' Returns a single Task looked up by client, vertical and execution-details id. It has no
    ''' language or user argument.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskManager?clientId={clientId}&verticalId={verticalId}&executionDetailsId={executionDetailsId}",
             Method:="GET",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskManager(ByVal clientId As Int32, verticalId As Int32, executionDetailsId As Int64) As TaskManager.Task

    ''' <summary>
    ''' Returns a list of TaskHeader rather than full tasks. It also takes businessVerticalsId,
    ''' which GetTaskManager does not.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskManagerHeader?clientId={clientId}&verticalId={verticalId}&businessVerticalsId={businessVerticalsId}&executionDetailsId={executionDetailsId}",
             Method:="GET",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskManagerHeader(ByVal clientId As Int32, verticalId As Int32, businessVerticalsId As Int64, executionDetailsId As Int64) As List(Of TaskManager.TaskHeader)

    ''' <summary>
    ''' Returns the tasks for one ScheduleId with no paging or record count, so the whole result
    ''' comes back in one response.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetListTaskManager?clientId={clientId}&verticalId={verticalId}&ScheduleId={ScheduleId}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetListTaskManager(ByVal clientId As Int32, verticalId As Int32, ScheduleId As Int64) As List(Of TaskManager.Task)

    ''' <summary>
    ''' Here pageIndex comes before pageSize, which is the reverse of GetTaskListByScheduleId.
    ''' Binding is by name, so the order only matters to .NET callers who pass arguments by
    ''' position.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerListPaging?ClientId={ClientId}&VerticalId={VerticalId}&scheduleId={scheduleId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerListPaging(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal scheduleId As Int32, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As List(Of TaskManager.Task)

    ''' <summary>
    ''' Uses the same paging shape as GetAllTaskManagerListPaging, but rows are selected by a parent
    ''' taskId instead of a scheduleId.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllSubTasksListPaging?ClientId={ClientId}&VerticalId={VerticalId}&taskId={taskId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllSubTasksListPaging(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal taskId As Int64, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As List(Of TaskManager.Task)

    ''' <summary>
    ''' Has the same inputs as GetAllSubTasksListPaging but returns a String. That string becomes a
    ''' single JSON value in the response, and its inner layout comes from the implementation.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllSubTasksListPagingFO?ClientId={ClientId}&VerticalId={VerticalId}&taskId={taskId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllSubTasksListPagingFO(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal taskId As Int64, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As String


    ''' <summary>
    ''' Works like the paging list by schedule but returns a String. userId is Optional with a
    ''' default of 0L, the same value an absent number gets.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerListByScheduleId?ClientId={ClientId}&VerticalId={VerticalId}&scheduleId={scheduleId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}&userId={userId}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerListByScheduleId(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal scheduleId As Int32, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32, Optional userId As Int64 = 0L) As String

    ''' <summary>
    ''' Selects tasks by entityId and productId, both Int64. Unlike the schedule variants, userId
    ''' here is a required Int32.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetEntityTaskManagerList?ClientId={ClientId}&VerticalId={VerticalId}&entityId={entityId}&productId={productId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}&userId={userId}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetEntityTaskManagerList(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal entityId As Int64, ByVal productId As Int64, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32, ByVal userId As Int32) As String

    ''' <summary>
    ''' Takes exactly the same arguments as GetAllTaskManagerListPaging but returns a String rather
    ''' than a typed list.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerListPagingIPAD?ClientId={ClientId}&VerticalId={VerticalId}&scheduleId={scheduleId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerListPagingIPAD(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal scheduleId As Int32, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As String
    ''' <summary>
    ''' scheduleId is a List(Of Int32), which cannot be bound from a query string. So this read uses
    ''' POST, and every argument, recordCount included, goes in the JSON body.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllScheduleTaskManagerListPagingIPAD",
           Method:="POST",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllScheduleTaskManagerListPagingIPAD(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal scheduleId As List(Of Int32), ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As String


    ''' <summary>
    ''' StartDate and EndDate are Strings, so the contract does no date parsing or checking; the
    ''' implementation decides the accepted format. entityId and objectId are Int64.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerList?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&objectId={objectId}&scheduleId={scheduleId}&filterCondition={filterCondition}&StartDate={StartDate}&EndDate={EndDate}&pageSize={pageSize}&pageIndex={pageIndex}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64, ByVal objectId As Int64, ByVal scheduleId As Int32, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As String

    ''' <summary>
    ''' Replaces filterCondition and the date strings with a BaseFilters object. A complex object
    ''' like this needs a POST body rather than the query string.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerLists",
             Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerLists(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64, ByVal objectId As Int64, ByVal scheduleId As Int32, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32, ByVal taskFilters As PI.Business.BaseFilters) As String

    ''' <summary>
    ''' Uses the same filter-object form as GetAllTaskManagerLists, but narrows rows by checklistId,
    ''' objectId and productId instead of entity and schedule.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllOpenNCLists",
             Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllOpenNCLists(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal checklistId As Int64, ByVal objectId As Int64, ByVal productId As Int32, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32, ByVal taskFilters As PI.Business.BaseFilters) As String

    ''' <summary>
    ''' In this signature recordCount comes last, after taskFilters. A wrapped body binds by name,
    ''' so JSON callers are unaffected by that order.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskListbyProjectId",
             Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskListbyProjectId(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal projectId As Int64, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByVal taskFilters As PI.Business.BaseFilters, ByRef recordCount As Int32) As String


    ''' <summary>
    ''' The signature is identical to GetAllTaskManagerList; the two differ only in route and
    ''' operation name.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerListBO?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&objectId={objectId}&scheduleId={scheduleId}&filterCondition={filterCondition}&StartDate={StartDate}&EndDate={EndDate}&pageSize={pageSize}&pageIndex={pageIndex}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerListBO(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64, ByVal objectId As Int64, ByVal scheduleId As Int32, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As String

    ''' <summary>
    ''' Has the same shape as GetAllTaskManagerList except that entityId and objectId are Strings
    ''' instead of Int64. This lets non-numeric text through to the implementation.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskManagerListCP?clientId={clientId}&languageId={languageId}&verticalId={verticalId}&userId={userId}&entityId={entityId}&objectId={objectId}&scheduleId={scheduleId}&filterCondition={filterCondition}&StartDate={StartDate}&EndDate={EndDate}&pageSize={pageSize}&pageIndex={pageIndex}&sortingOrder={sortingOrder}&recordCount={recordCount}",
           Method:="GET",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskManagerListCP(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal entityId As String, ByVal objectId As String, ByVal scheduleId As Int32, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32) As String

    ''' <summary>
    ''' Looks up a task by executionDetailsID, taskId and businessVerticalId alone, with no client
    ''' or vertical scoping in the arguments.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskById?executionDetailsID={executionDetailsID}&taskId={taskId}&businessVerticalId={businessVerticalId}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskById(ByVal executionDetailsID As Int64, ByVal taskId As Int64, ByVal businessVerticalId As Int64) As TaskManager.Task

    ''' <summary>
    ''' Removes a task by id through a GET request and reports success as a Boolean.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="DeleteTaskById?taskId={taskId}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function DeleteTaskById(ByVal taskId As Int64) As Boolean


    ''' <summary>
    ''' This and DeleteTaskDetail have identical parameters and query shape; only the route and
    ''' operation name tell them apart.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="DeleteTaskDetailById?technicianId={technicianId}&taskId={taskId}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function DeleteTaskDetailById(ByVal technicianId As Int32, ByVal taskId As Int64) As Boolean

    ''' <summary>
    ''' Takes the same arguments as DeleteTaskDetailById, technicianId and taskId, both bound from
    ''' the query string.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="DeleteTaskDetail?technicianId={technicianId}&taskId={taskId}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function DeleteTaskDetail(ByVal technicianId As Int32, ByVal taskId As Int64) As Boolean

    ''' <summary>
    ''' Returns one TaskDetails by an Int64 Id. GetAllTaskDetails, by contrast, takes an Int32 Id
    ''' and returns a list.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetTaskDetailsById?Id={Id}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetTaskDetailsById(ByVal Id As Int64) As TaskManager.TaskDetails

    ''' <summary>
    ''' Takes only the detail and imageData, with no technician or client id. It returns an Int32,
    ''' where SaveTaskDetail returns an Int64.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveOrUpdateTaskManagerDetails",
                Method:="POST",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveOrUpdateTaskManagerDetails(ByVal task As TaskManager.TaskDetails, ByVal imageData As String) As Int32

    ''' <summary>
    ''' ProjectID is an Integer bound from the query string. The result is a list of
    ''' ProjectTaskDetails.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetProjectTaskDetailsById?ProjectID={ProjectID}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetProjectTaskDetailsById(ByVal ProjectID As Integer) As List(Of TaskManager.ProjectTaskDetails)

    ''' <summary>
    ''' Id here is an Int32 and the result is a list of TaskDetails, unlike the single-row
    ''' GetTaskDetailsById.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetAllTaskDetails?Id={Id}",
             Method:="GET",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetAllTaskDetails(ByVal Id As Int32) As List(Of TaskManager.TaskDetails)


    '.......Save Task Details by Mobile..........
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveTaskDetails",
        Method:="POST",
        ResponseFormat:=WebMessageFormat.Json,
        BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveTaskDetails(taskDetails As TaskManager.TaskDetails) As Boolean


    ''' <summary>
    ''' The route is GetEntityTaskManagerListB1 while the method is named
    ''' GetEntityTaskManagerListBO, so callers must use the template text. It takes the same
    ''' arguments as GetEntityTaskManagerList but returns a DataTable.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetEntityTaskManagerListB1?ClientId={ClientId}&VerticalId={VerticalId}&entityId={entityId}&productId={productId}&filterCondition={filterCondition}&pageIndex={pageIndex}&pageSize={pageSize}&sortingOrder={sortingOrder}&recordCount={recordCount}&userId={userId}",
               Method:="GET",
               ResponseFormat:=WebMessageFormat.Json,
               BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetEntityTaskManagerListBO(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal entityId As Int64, ByVal productId As Int64, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByVal sortingOrder As String, ByRef recordCount As Int32, ByVal userId As Int32) As DataTable

End Interface
End Namespace
