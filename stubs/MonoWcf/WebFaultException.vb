' Stands in for System.ServiceModel.Web.WebFaultException and WebFaultException(Of T) of .NET's
' System.ServiceModel.Web.dll: Mono's runtime System.ServiceModel.Web.dll has neither (only its reference
' assemblies do), so any method naming them fails with TypeLoadException. Same full names and hierarchy as
' on .NET (WebFaultException(Of T) is a FaultException(Of T), not a WebFaultException); the fault code and
' reason are .NET's (Sender, or Receiver from 500 on, with the status name as sub code; the HTTP reason
' phrase). The REST behaviour (WrappedJsonBehavior) answers them with their status and, for (Of T), the
' detail as the JSON body.
Imports System.Net
Imports System.ServiceModel

Namespace Global.System.ServiceModel.Web

    <Serializable()>
    Public Class WebFaultException
        Inherits FaultException
        Implements MonoWcf.IWebFaultException

        Friend Const FaultCodeNamespace As String = "http://schemas.microsoft.com/2009/WebFault"

        Public Sub New(ByVal statusCode As HttpStatusCode)
            MyBase.New(GetDefaultReason(statusCode), GetFaultCode(statusCode))
            _StatusCode = statusCode
        End Sub

        Public ReadOnly Property StatusCode As HttpStatusCode Implements MonoWcf.IWebFaultException.StatusCode

        Private ReadOnly Property DetailObject As Object Implements MonoWcf.IWebFaultException.DetailObject
            Get
                Return Nothing
            End Get
        End Property

        Private ReadOnly Property DetailType As Type Implements MonoWcf.IWebFaultException.DetailType
            Get
                Return Nothing
            End Get
        End Property

        Friend Shared Function GetFaultCode(ByVal statusCode As HttpStatusCode) As FaultCode
            If statusCode >= HttpStatusCode.InternalServerError Then
                Return FaultCode.CreateReceiverFaultCode(statusCode.ToString(), FaultCodeNamespace)
            End If
            Return FaultCode.CreateSenderFaultCode(statusCode.ToString(), FaultCodeNamespace)
        End Function

        Friend Shared Function GetDefaultReason(ByVal statusCode As HttpStatusCode) As String
            Return Global.System.Web.HttpWorkerRequest.GetStatusDescription(statusCode)
        End Function
    End Class

    <Serializable()>
    Public Class WebFaultException(Of T)
        Inherits FaultException(Of T)
        Implements MonoWcf.IWebFaultException

        Public Sub New(ByVal detail As T, ByVal statusCode As HttpStatusCode)
            MyBase.New(detail, WebFaultException.GetDefaultReason(statusCode), WebFaultException.GetFaultCode(statusCode))
            _StatusCode = statusCode
        End Sub

        Public ReadOnly Property StatusCode As HttpStatusCode Implements MonoWcf.IWebFaultException.StatusCode

        Private ReadOnly Property DetailObject As Object Implements MonoWcf.IWebFaultException.DetailObject
            Get
                Return Detail
            End Get
        End Property

        Private ReadOnly Property DetailType As Type Implements MonoWcf.IWebFaultException.DetailType
            Get
                Return GetType(T)
            End Get
        End Property
    End Class
End Namespace

Namespace MonoWcf
    ' What the JSON error path reads from either type.
    Friend Interface IWebFaultException
        ReadOnly Property StatusCode As HttpStatusCode
        ReadOnly Property DetailObject As Object
        ReadOnly Property DetailType As Type
    End Interface
End Namespace
