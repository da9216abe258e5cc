' Stands in for the fault WCF's dispatcher (ErrorBehavior) writes on .NET for a SOAP endpoint
' (basicHttpBinding). Mono's own fault carries an <Action s:mustUnderstand="1"> header in the addressing/none
' namespace, which .NET clients reject ("Addressing Version 'AddressingNone' does not support adding
' WS-Addressing headers"), and its fault code is the SOAP 1.2 name (Sender, Receiver) unqualified, without the
' sub code. This handler writes the fault as .NET does (faultcode a:Accepted, s:Client, a:InternalServiceFault):
' - a FaultException (WebFaultException and WebFaultException(Of T) among them) with its own code and
'   reason; its detail is not sent, as no operation declares a FaultContract;
' - any other exception as InternalServiceFault with .NET's generic reason, or, when the service includes
'   exception details in faults, with the exception's message and an ExceptionDetail.
' Use: host.Description.Behaviors.Add(New MonoWcf.SoapFaultHandler()).
Imports System.Collections.ObjectModel
Imports System.Net
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Xml

Namespace MonoWcf

    Public Class SoapFaultHandler
        Implements IErrorHandler, IServiceBehavior

        Private Const Soap11Namespace As String = "http://schemas.xmlsoap.org/soap/envelope/"
        Private Const DispatcherNamespace As String = "http://schemas.microsoft.com/net/2005/12/windowscommunicationfoundation/dispatcher"
        Private Const InternalErrorReason As String = "The server was unable to process the request due to an internal error.  For more information about the error, either turn on IncludeExceptionDetailInFaults (either from ServiceBehaviorAttribute or from the <serviceDebug> configuration behavior) on the server in order to send the exception information back to the client, or turn on tracing as per the Microsoft .NET Framework SDK documentation and inspect the server trace logs."

        Public Function HandleError(ByVal [error] As Exception) As Boolean Implements IErrorHandler.HandleError
            Return False ' Mono sends no reply at all when a handler returns True
        End Function

        Public Sub ProvideFault(ByVal [error] As Exception, ByVal version As MessageVersion, ByRef fault As Message) Implements IErrorHandler.ProvideFault
            While TypeOf [error] Is Reflection.TargetInvocationException AndAlso [error].InnerException IsNot Nothing
                [error] = [error].InnerException
            End While
            Dim code As FaultCode
            Dim reason As FaultReason
            Dim detail As ExceptionDetail = Nothing
            Dim fe = TryCast([error], FaultException)
            If fe IsNot Nothing Then
                code = fe.Code
                reason = fe.Reason
            Else
                Console.Error.WriteLine("request failed: " & [error].ToString())
                code = FaultCode.CreateReceiverFaultCode("InternalServiceFault", DispatcherNamespace)
                reason = New FaultReason(InternalErrorReason)
                Dim oc = OperationContext.Current
                If oc IsNot Nothing AndAlso oc.EndpointDispatcher IsNot Nothing AndAlso oc.EndpointDispatcher.ChannelDispatcher.IncludeExceptionDetailInFaults Then
                    reason = New FaultReason([error].Message)
                    detail = New ExceptionDetail([error])
                End If
            End If
            fault = Message.CreateMessage(version, Nothing, New Soap11FaultWriter(code, reason.Translations(0), detail))
            Dim hp As New HttpResponseMessageProperty()
            hp.StatusCode = HttpStatusCode.InternalServerError
            hp.StatusDescription = "Internal Server Error"
            fault.Properties.Add(HttpResponseMessageProperty.Name, hp)
        End Sub

        ' <s:Fault> as .NET's MessageFault writes it for SOAP 1.1 (Mono writes the SOAP 1.2 code names,
        ' unqualified, and drops the sub code).
        Private Class Soap11FaultWriter
            Inherits BodyWriter
            Private ReadOnly _code As FaultCode
            Private ReadOnly _reason As FaultReasonText
            Private ReadOnly _detail As ExceptionDetail

            Public Sub New(ByVal code As FaultCode, ByVal reason As FaultReasonText, ByVal detail As ExceptionDetail)
                MyBase.New(True)
                _code = If(code.SubCode, code)
                _reason = reason
                _detail = detail
            End Sub

            Protected Overrides Sub OnWriteBodyContents(ByVal writer As XmlDictionaryWriter)
                writer.WriteStartElement("s", "Fault", Soap11Namespace)
                writer.WriteStartElement("faultcode", "")
                Dim name = If(_code.IsSenderFault, "Client", If(_code.IsReceiverFault, "Server", _code.Name))
                Dim ns = If(_code.IsPredefinedFault, Soap11Namespace, _code.Namespace)
                If writer.LookupPrefix(ns) Is Nothing Then writer.WriteAttributeString("xmlns", "a", "http://www.w3.org/2000/xmlns/", ns)
                writer.WriteQualifiedName(name, ns)
                writer.WriteEndElement()
                writer.WriteStartElement("faultstring", "")
                If _reason.XmlLang.Length > 0 Then writer.WriteAttributeString("xml", "lang", "http://www.w3.org/XML/1998/namespace", _reason.XmlLang)
                writer.WriteString(_reason.Text)
                writer.WriteEndElement()
                If _detail IsNot Nothing Then
                    writer.WriteStartElement("detail", "")
                    Call New DataContractSerializer(GetType(ExceptionDetail)).WriteObject(writer, _detail)
                    writer.WriteEndElement()
                End If
                writer.WriteEndElement()
            End Sub
        End Class

        Public Sub AddBindingParameters(ByVal serviceDescription As ServiceDescription, ByVal serviceHostBase As ServiceHostBase, ByVal endpoints As Collection(Of ServiceEndpoint), ByVal bindingParameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyDispatchBehavior(ByVal serviceDescription As ServiceDescription, ByVal serviceHostBase As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
            For Each cd As ChannelDispatcher In serviceHostBase.ChannelDispatchers
                cd.ErrorHandlers.Add(Me)
            Next
        End Sub

        Public Sub Validate(ByVal serviceDescription As ServiceDescription, ByVal serviceHostBase As ServiceHostBase) Implements IServiceBehavior.Validate
        End Sub
    End Class
End Namespace
