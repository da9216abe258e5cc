' Declares a WCF contract whose four operations are exposed as HTTP POST endpoints returning JSON,
' for creating, saving, reading and generating feedback. Each UriTemplate is a fixed path with no
' variables, so every argument travels in the request body. Several operations hand values back
' through ByRef arguments, which the wrapped response returns beside the result.
Imports System.ServiceModel

Imports System.ServiceModel.Web

Namespace CH.ServiceContract
<ServiceContract()>
Public Interface IFeedback

    ''' <summary>
    ''' The Wrapped body style is what lets several parameters share one POST body. Each parameter
    ''' is read from a member named after it, so renaming a parameter breaks existing callers.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(Method:="POST",
                UriTemplate:="CreateFeedback",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function CreateFeedback(agendamentorCode As String, userId As Integer, clientId As Integer, ByRef agendamentorGuid As String, ByRef checklistId As Integer, ByRef checklistName As String, ByRef FeedbackURL As String) As Boolean

    ''' <summary>
    ''' The Nullable(Of Long) result can come back as a JSON null.
    ''' </summary>
    <OperationContract()>
    <WebInvoke(Method:="POST",
                UriTemplate:="SaveFeedback",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function SaveFeedback(agendamentorGuid As String, questionId As Long, answerId As Long, userId As Integer, checklistId As Integer, freeTextValue As String) As Nullable(Of Long)

    <OperationContract()>
    <WebInvoke(Method:="POST",
                UriTemplate:="FeedbackDetails",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function FeedbackDetails(projectCode As String) As String

    <OperationContract()>
    <WebInvoke(Method:="POST",
                UriTemplate:="GenerateFeedback",
                ResponseFormat:=WebMessageFormat.Json,
                BodyStyle:=WebMessageBodyStyle.Wrapped)>
    Function GenerateFeedback(publicAgendamentorGuid As String, userId As Integer, ByRef privateAgendamentorGuid As String, ByRef checklistId As Integer, ByRef UserToken As String, ByRef checklistName As String, ByRef imageURL As String) As String

End Interface
End Namespace
