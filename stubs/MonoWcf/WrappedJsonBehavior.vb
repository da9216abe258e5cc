' Stands in for System.ServiceModel.Description.WebHttpBehavior (webHttpBinding endpoints, wrapped JSON) as
' .NET's System.ServiceModel.Web does it. Mono 6.8's WebMessageFormatter reads one body member only (a
' wrapped POST with more is never called and gets an empty 200), crashes the process on members out of
' order, an omitted member or a body that is not JSON, never writes ByRef values into the reply,
' ignores the HTTP verb and answers errors as XML. This behaviour keeps Mono's operation selection and
' replaces the rest:
' - request: query variables through the UriTemplate, body members read by name in any order, missing
'   ones left at their type's default; a body is read only as JSON (Content-Type application/json);
' - reply: {"<Op>Result": ..., "<each ByRef parameter>": ...} as .NET writes a wrapped JSON reply;
' - errors: WebFaultException(Of T) answers with its status and its detail as the JSON body (business
'   errors: 202 with the ExceptionContainer), WebFaultException with its status and no body, anything else
'   400 as .NET does (body {"Message":...}, the exception's own message only when the service includes
'   exception details in faults); unknown address 404, wrong verb 405, unreadable request 400.
' Use: endpoint.Behaviors.Add(New MonoWcf.WrappedJsonBehavior()) on a ServiceHost endpoint with
' ContentTypeGuard.Apply(New WebHttpBinding()) (never WebServiceHost, which adds Mono's own WebHttpBehavior).
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.ServiceModel.Web
Imports System.Xml

Namespace MonoWcf

    Public Class WrappedJsonBehavior
        Inherits WebHttpBehavior

        Protected Overrides Function GetRequestDispatchFormatter(ByVal operationDescription As OperationDescription, ByVal endpoint As ServiceEndpoint) As IDispatchMessageFormatter
            Return New WrappedJsonFormatter(operationDescription, endpoint)
        End Function

        Protected Overrides Function GetReplyDispatchFormatter(ByVal operationDescription As OperationDescription, ByVal endpoint As ServiceEndpoint) As IDispatchMessageFormatter
            Return New WrappedJsonFormatter(operationDescription, endpoint)
        End Function

        Protected Overrides Sub AddServerErrorHandlers(ByVal endpoint As ServiceEndpoint, ByVal endpointDispatcher As EndpointDispatcher)
            endpointDispatcher.ChannelDispatcher.ErrorHandlers.Add(New JsonErrorHandler())
        End Sub

        Public Overrides Sub ApplyDispatchBehavior(ByVal endpoint As ServiceEndpoint, ByVal endpointDispatcher As EndpointDispatcher)
            MyBase.ApplyDispatchBehavior(endpoint, endpointDispatcher)
            For Each d As DispatchOperation In endpointDispatcher.DispatchRuntime.Operations
                Dim od = endpoint.Contract.Operations.Find(d.Name)
                Dim wi = od.Behaviors.Find(Of WebInvokeAttribute)()
                ' as on .NET: an operation with neither WebInvoke nor WebGet is a POST
                Dim verb As String = If(wi IsNot Nothing, If(wi.Method, "POST"), If(od.Behaviors.Find(Of WebGetAttribute)() IsNot Nothing, "GET", "POST"))
                Dim outMsg = od.Messages.FirstOrDefault(Function(m) m.Direction = MessageDirection.Output)
                d.Invoker = New GuardInvoker(d.Invoker, verb, If(outMsg Is Nothing, 0, outMsg.Body.Parts.Count))
            Next
            ' Mono's own unknown-address path throws and sends an empty 200.
            endpointDispatcher.DispatchRuntime.UnhandledDispatchOperation.Invoker = New NotFoundInvoker()
        End Sub
    End Class

    ' An error met before or around the service method. On Mono an exception leaving an invoker (other than
    ' one from the service method itself) reaches the error handlers but no reply is sent, so the invoker
    ' turns every error into an ErrorReply that the formatter writes.
    Friend Class HttpStatusException
        Inherits Exception
        Public ReadOnly Property Status As HttpStatusCode
        Public Sub New(ByVal status As HttpStatusCode, ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
            Me.Status = status
        End Sub
    End Class

    Friend Class GuardInvoker
        Implements IOperationInvoker

        Friend Const ErrorKey As String = "MonoWcf.RequestError"
        Private ReadOnly _inner As IOperationInvoker
        Private ReadOnly _verb As String
        Private ReadOnly _outCount As Integer

        Public Sub New(ByVal inner As IOperationInvoker, ByVal verb As String, ByVal outCount As Integer)
            _inner = inner
            _verb = verb
            _outCount = outCount
        End Sub

        Public ReadOnly Property IsSynchronous As Boolean Implements IOperationInvoker.IsSynchronous
            Get
                Return True
            End Get
        End Property

        Public Function AllocateInputs() As Object() Implements IOperationInvoker.AllocateInputs
            Return _inner.AllocateInputs()
        End Function

        Public Function Invoke(ByVal instance As Object, ByVal inputs() As Object, ByRef outputs() As Object) As Object Implements IOperationInvoker.Invoke
            Dim props = OperationContext.Current.IncomingMessageProperties
            Dim request As HttpRequestMessageProperty = Nothing
            If props.ContainsKey(HttpRequestMessageProperty.Name) Then request = TryCast(props(HttpRequestMessageProperty.Name), HttpRequestMessageProperty)
            outputs = New Object(_outCount - 1) {}
            If request IsNot Nothing AndAlso Not String.Equals(request.Method, _verb, StringComparison.OrdinalIgnoreCase) Then
                Return ErrorReply.From(New HttpStatusException(HttpStatusCode.MethodNotAllowed, "Method not allowed."))
            End If
            If props.ContainsKey(ErrorKey) Then Return ErrorReply.From(CType(props(ErrorKey), Exception))
            Try
                Return _inner.Invoke(instance, inputs, outputs)
            Catch ex As Exception
                outputs = New Object(_outCount - 1) {}
                Return ErrorReply.From(ex)
            End Try
        End Function

        Public Function InvokeBegin(ByVal instance As Object, ByVal inputs() As Object, ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult Implements IOperationInvoker.InvokeBegin
            Throw New NotSupportedException()
        End Function

        Public Function InvokeEnd(ByVal instance As Object, ByRef outputs() As Object, ByVal result As IAsyncResult) As Object Implements IOperationInvoker.InvokeEnd
            Throw New NotSupportedException()
        End Function
    End Class

    Friend Class NotFoundInvoker
        Implements IOperationInvoker

        Public ReadOnly Property IsSynchronous As Boolean Implements IOperationInvoker.IsSynchronous
            Get
                Return True
            End Get
        End Property

        Public Function AllocateInputs() As Object() Implements IOperationInvoker.AllocateInputs
            Return New Object(0) {}
        End Function

        Public Function Invoke(ByVal instance As Object, ByVal inputs() As Object, ByRef outputs() As Object) As Object Implements IOperationInvoker.Invoke
            outputs = New Object() {}
            Return ErrorReply.From(New HttpStatusException(HttpStatusCode.NotFound, "Endpoint not found.")).ToMessage()
        End Function

        Public Function InvokeBegin(ByVal instance As Object, ByVal inputs() As Object, ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult Implements IOperationInvoker.InvokeBegin
            Throw New NotSupportedException()
        End Function

        Public Function InvokeEnd(ByVal instance As Object, ByRef outputs() As Object, ByVal result As IAsyncResult) As Object Implements IOperationInvoker.InvokeEnd
            Throw New NotSupportedException()
        End Function
    End Class

    Friend Class WrappedJsonFormatter
        Implements IDispatchMessageFormatter

        Private ReadOnly _op As OperationDescription
        Private ReadOnly _inParts As List(Of MessagePartDescription)
        Private ReadOnly _outParts As List(Of MessagePartDescription)
        Private ReadOnly _ret As MessagePartDescription
        Private ReadOnly _template As UriTemplate
        Private ReadOnly _base As Uri
        Private ReadOnly _conv As New QueryStringConverter()

        Public Sub New(ByVal od As OperationDescription, ByVal ep As ServiceEndpoint)
            _op = od
            Dim wi = od.Behaviors.Find(Of WebInvokeAttribute)()
            Dim wg = od.Behaviors.Find(Of WebGetAttribute)()
            Dim tpl As String = If(wi IsNot Nothing, wi.UriTemplate, If(wg IsNot Nothing, wg.UriTemplate, Nothing))
            _template = New UriTemplate(If(tpl, od.Name))
            _base = ep.Address.Uri
            Dim inMsg = od.Messages.First(Function(m) m.Direction = MessageDirection.Input)
            _inParts = inMsg.Body.Parts.OrderBy(Function(p) p.Index).ToList()
            Dim outMsg = od.Messages.FirstOrDefault(Function(m) m.Direction = MessageDirection.Output)
            _outParts = If(outMsg Is Nothing, New List(Of MessagePartDescription), outMsg.Body.Parts.OrderBy(Function(p) p.Index).ToList())
            _ret = If(outMsg Is Nothing, Nothing, outMsg.Body.ReturnValue)
        End Sub

        Private Function Serializer(ByVal t As Type, ByVal name As String) As DataContractJsonSerializer
            Return New DataContractJsonSerializer(t, name, _op.KnownTypes)
        End Function

        Public Sub DeserializeRequest(ByVal message As Message, ByVal parameters() As Object) Implements IDispatchMessageFormatter.DeserializeRequest
            For i = 0 To _inParts.Count - 1
                parameters(i) = If(_inParts(i).Type.IsValueType, Activator.CreateInstance(_inParts(i).Type), Nothing)
            Next
            Try
                ReadQuery(message, parameters)
                ReadBody(message, parameters)
            Catch ex As Exception
                ' reported by GuardInvoker, which runs next
                OperationContext.Current.IncomingMessageProperties(GuardInvoker.ErrorKey) = If(TypeOf ex Is HttpStatusException, ex, New HttpStatusException(HttpStatusCode.BadRequest, ex.Message, ex))
            End Try
        End Sub

        Private Sub ReadQuery(ByVal message As Message, ByVal parameters() As Object)
            ' Mono's UriTemplate unescapes the query before it splits it at & and =, cutting a value such as
            ' dbModelo == "M2" at its first =: it gets each % escaped once more, and each value is unescaped here.
            Dim target = message.Headers.To
            Dim match = _template.Match(_base, New Uri(target.GetLeftPart(UriPartial.Path) & target.Query.Replace("%", "%25")))
            If match Is Nothing Then Return
            For i = 0 To _inParts.Count - 1
                Dim s = match.BoundVariables(_inParts(i).Name)
                If s IsNot Nothing Then
                    s = Uri.UnescapeDataString(s)
                    Try
                        parameters(i) = If(_inParts(i).Type Is GetType(Object), s, _conv.ConvertStringToValue(s, _inParts(i).Type))
                    Catch ex As Exception
                        Throw New HttpStatusException(HttpStatusCode.BadRequest, "bad value for " & _inParts(i).Name & ": " & ex.Message, ex)
                    End Try
                End If
            Next
        End Sub

        Private Sub ReadBody(ByVal message As Message, ByVal parameters() As Object)
            If message.IsEmpty Then Return
            Dim format As WebBodyFormatMessageProperty = Nothing
            If message.Properties.ContainsKey(WebBodyFormatMessageProperty.Name) Then format = TryCast(message.Properties(WebBodyFormatMessageProperty.Name), WebBodyFormatMessageProperty)
            If format Is Nothing OrElse format.Format <> WebContentFormat.Json Then
                Throw New HttpStatusException(HttpStatusCode.BadRequest, "The request body must be JSON (Content-Type: application/json).")
            End If
            Try
                Dim r As XmlDictionaryReader = message.GetReaderAtBodyContents()
                r.ReadStartElement("root", "")
                While r.MoveToContent() = XmlNodeType.Element
                    Dim name = r.LocalName
                    Dim idx = _inParts.FindIndex(Function(p) p.Name = name)
                    If idx < 0 Then
                        r.Skip()
                    Else
                        parameters(idx) = Serializer(_inParts(idx).Type, name).ReadObject(r, False)
                    End If
                End While
            Catch ex As XmlException
                Throw New HttpStatusException(HttpStatusCode.BadRequest, "malformed JSON body: " & ex.Message, ex)
            Catch ex As SerializationException
                Throw New HttpStatusException(HttpStatusCode.BadRequest, "cannot read JSON body: " & ex.Message, ex)
            End Try
        End Sub

        Public Function SerializeReply(ByVal messageVersion As MessageVersion, ByVal parameters() As Object, ByVal result As Object) As Message Implements IDispatchMessageFormatter.SerializeReply
            Dim er = TryCast(result, ErrorReply)
            If er IsNot Nothing Then Return er.ToMessage()
            Dim members As New List(Of Tuple(Of String, Type, Object))
            If _ret IsNot Nothing AndAlso _ret.Type IsNot GetType(Void) Then
                members.Add(Tuple.Create(_op.Name & "Result", _ret.Type, result))
            End If
            For i = 0 To _outParts.Count - 1
                members.Add(Tuple.Create(_outParts(i).Name, _outParts(i).Type, parameters(i)))
            Next
            Return JsonMessages.Create(New JsonObjectWriter(members, _op.KnownTypes), HttpStatusCode.OK)
        End Function
    End Class

    ' {"name": value, ...}, each value through DataContractJsonSerializer under its declared type.
    Friend Class JsonObjectWriter
        Inherits BodyWriter
        Private ReadOnly _members As List(Of Tuple(Of String, Type, Object))
        Private ReadOnly _knownTypes As IEnumerable(Of Type)
        Public Sub New(ByVal members As List(Of Tuple(Of String, Type, Object)), ByVal knownTypes As IEnumerable(Of Type))
            MyBase.New(True)
            _members = members
            _knownTypes = knownTypes
        End Sub
        Protected Overrides Sub OnWriteBodyContents(ByVal writer As XmlDictionaryWriter)
            writer.WriteStartElement("root")
            writer.WriteAttributeString("type", "object")
            For Each m In _members
                Dim ser As New DataContractJsonSerializer(m.Item2, m.Item1, _knownTypes)
                ser.WriteObject(writer, m.Item3)
            Next
            writer.WriteEndElement()
        End Sub
    End Class

    Friend Class JsonValueWriter
        Inherits BodyWriter
        Private ReadOnly _type As Type
        Private ReadOnly _value As Object
        Public Sub New(ByVal type As Type, ByVal value As Object)
            MyBase.New(True)
            _type = type
            _value = value
        End Sub
        Protected Overrides Sub OnWriteBodyContents(ByVal writer As XmlDictionaryWriter)
            Dim ser As New DataContractJsonSerializer(_type, "root")
            ser.WriteObject(writer, _value)
        End Sub
    End Class

    Friend Module JsonMessages
        ' A JSON reply with its status; body Nothing gives an empty body.
        Public Function Create(ByVal body As BodyWriter, ByVal status As HttpStatusCode) As Message
            Dim msg As Message
            If body Is Nothing Then
                msg = Message.CreateMessage(MessageVersion.None, CType(Nothing, String))
            Else
                msg = Message.CreateMessage(MessageVersion.None, Nothing, body)
                msg.Properties.Add(WebBodyFormatMessageProperty.Name, New WebBodyFormatMessageProperty(WebContentFormat.Json))
            End If
            Dim hp As New HttpResponseMessageProperty()
            hp.StatusCode = status
            hp.StatusDescription = Global.System.Web.HttpWorkerRequest.GetStatusDescription(status)
            If body Is Nothing Then
                hp.SuppressEntityBody = True
            Else
                hp.Headers(HttpResponseHeader.ContentType) = "application/json; charset=utf-8"
            End If
            msg.Properties.Add(HttpResponseMessageProperty.Name, hp)
            Return msg
        End Function
    End Module

    <DataContract(Namespace:="")>
    Public Class ErrorBody
        <DataMember()> Public Property Message As String
        <DataMember(EmitDefaultValue:=False)> Public Property Type As String
    End Class

    ' The answer to a failed request, as .NET's WebHttpBehavior gives it (in JSON where .NET gives HTML).
    Friend Class ErrorReply
        Public Property Status As HttpStatusCode
        Public Property BodyType As Type
        Public Property Body As Object

        Public Function ToMessage() As Message
            Return JsonMessages.Create(If(Body Is Nothing, Nothing, New JsonValueWriter(BodyType, Body)), Status)
        End Function

        Public Shared Function From(ByVal ex As Exception) As ErrorReply
            While TypeOf ex Is Reflection.TargetInvocationException AndAlso ex.InnerException IsNot Nothing
                ex = ex.InnerException
            End While
            Dim wf = TryCast(ex, IWebFaultException)
            If wf IsNot Nothing Then
                Return New ErrorReply With {.Status = wf.StatusCode, .BodyType = wf.DetailType, .Body = wf.DetailObject}
            End If
            Dim hs = TryCast(ex, HttpStatusException)
            If hs IsNot Nothing Then
                Return New ErrorReply With {.Status = hs.Status, .BodyType = GetType(ErrorBody), .Body = New ErrorBody With {.Message = hs.Message}}
            End If
            Console.Error.WriteLine("request failed: " & ex.ToString())
            Dim body As New ErrorBody With {.Message = "The server encountered an error processing the request. See server logs for more details."}
            Dim oc = OperationContext.Current
            If oc IsNot Nothing AndAlso oc.EndpointDispatcher IsNot Nothing AndAlso oc.EndpointDispatcher.ChannelDispatcher.IncludeExceptionDetailInFaults Then
                body.Message = ex.Message
                body.Type = ex.GetType().FullName
            End If
            Return New ErrorReply With {.Status = HttpStatusCode.BadRequest, .BodyType = GetType(ErrorBody), .Body = body}
        End Function
    End Class

    ' For errors that do not pass through GuardInvoker (e.g. the service's constructor throws).
    Friend Class JsonErrorHandler
        Implements IErrorHandler

        Public Function HandleError(ByVal [error] As Exception) As Boolean Implements IErrorHandler.HandleError
            Return False ' Mono sends no reply at all when a handler returns True
        End Function

        Public Sub ProvideFault(ByVal [error] As Exception, ByVal version As MessageVersion, ByRef fault As Message) Implements IErrorHandler.ProvideFault
            fault = ErrorReply.From([error]).ToMessage()
        End Sub
    End Class
End Namespace
