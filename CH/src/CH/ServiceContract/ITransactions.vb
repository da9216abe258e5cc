' Declares a second REST contract that posts invoice data, issues a token from a username and
' password, saves entities, objects and quick inspections, and reads an entity, object or schedule
' by id. It follows the same webHttp conventions: POST bodies wrapped and keyed by parameter name,
' and GET arguments bound from the query string.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxteVex
Imports PI.Business
Imports PI.Entity.Transactions


Namespace CH.ServiceContract
''' <summary>
''' The contract name defaults to ITransactions, and each operation below carries both
''' OperationContract and WebInvoke.
''' </summary>
<ServiceContract()>
Public Interface ITransactions
    ''' <summary>
    ''' The route is InvoiceData while the method is named UpdateInvoiceData, so callers post to the
    ''' template path.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="InvoiceData", Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function UpdateInvoiceData(ByVal lstInvoiceData As List(Of InvoiceData)) As InvoiceDataResponse

    ''' <summary>
    ''' The username and password arrive as two String members of the POST body, and the result is
    ''' returned as a plain String.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="UserLoginGenerateToken", Method:="POST",
             ResponseFormat:=WebMessageFormat.Json,
             BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function UserLoginGenerateToken(ByVal username As String, ByVal password As String) As String

    ''' <summary>
    ''' SaveEntity, SaveObject and SaveQuickInspection share the userId, clientId, verticalId and
    ''' languageId header and return a ServiceResult. listEntity takes one Entity, not a list.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveEntity", Method:="POST",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveEntity(ByVal userId As Int32, ByVal clientId As Int32, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal listEntity As Entity) As ServiceResult

    ''' <summary>
    ''' listObject is a single Establishment, sent in the POST body together with the same four ids.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveObject", Method:="POST",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveObject(ByVal userId As Int32, ByVal clientId As Int32, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal listObject As Establishment) As ServiceResult

    ''' <summary>
    ''' The fully qualified InspectionDetails points to the type in PI.Entity.Transactions.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="SaveQuickInspection", Method:="POST",
           ResponseFormat:=WebMessageFormat.Json,
           BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveQuickInspection(ByVal userId As Int32, ByVal clientId As Int32, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal listData As PI.Entity.Transactions.InspectionDetails) As ServiceResult

    ''' <summary>
    ''' entityId is Int64 and bound from the query string. Unlike the other reads here, this one has
    ''' no clientId.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetEntityDetailsById?entityId={entityId}",
                 Method:="GET",
                 ResponseFormat:=WebMessageFormat.Json,
                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetEntityDetailsById(ByVal entityId As Int64) As PI.Entity.Transactions.Entity

    ''' <summary>
    ''' Reads one Establishment by establishmentId, scoped by clientId.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetObjectDetailsById?establishmentId={establishmentId}&clientId={clientId}",
                 Method:="GET",
                 ResponseFormat:=WebMessageFormat.Json,
                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetObjectDetailsById(ByVal establishmentId As Int64, ByVal clientId As Int32) As PI.Entity.Transactions.Establishment

    ''' <summary>
    ''' scheduleId is Int64 here, while ITaskManager takes scheduleId as Int32.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(UriTemplate:="GetScheduleDetailsById?scheduleId={scheduleId}&clientId={clientId}",
                 Method:="GET",
                 ResponseFormat:=WebMessageFormat.Json,
                 BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GetScheduleDetailsById(ByVal scheduleId As Int64, ByVal clientId As Int32) As PI.Entity.Transactions.Schedule


End Interface
End Namespace
