' Stands in for the concurrent dispatch of WCF under IIS, where each call to a service runs on its own thread.
' Mono 6.8's HTTP channel listener hands out one reply channel at a time (the next only once the last is
' closed), and its dispatcher takes the next request from a channel only after answering the one before: one
' slow call holds up every later call to that service. This behavior lets the listener hand out another
' channel as soon as a channel has taken a request, so calls to one service run side by side, up to the
' limits of its ServiceThrottle (MaxConcurrentSessions, MaxConcurrentCalls).
' Use: host.Description.Behaviors.Add(New MonoWcf.ConcurrentDispatch()).
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Threading

Namespace MonoWcf

    Public Class ConcurrentDispatch
        Implements IServiceBehavior

        Public Sub ApplyDispatchBehavior(ByVal description As ServiceDescription, ByVal host As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
            For Each cd As ChannelDispatcher In host.ChannelDispatchers
                ' the event Mono's HttpChannelListener waits on before it creates the next channel
                Dim field As FieldInfo = Nothing
                Dim t = cd.Listener.GetType()
                While field Is Nothing AndAlso t IsNot Nothing
                    field = t.GetField("accept_channel_handle", BindingFlags.NonPublic Or BindingFlags.Instance)
                    t = t.BaseType
                End While
                If field Is Nothing Then Continue For
                Dim inspector As New NextChannel(CType(field.GetValue(cd.Listener), ManualResetEvent))
                For Each ed In cd.Endpoints
                    ed.DispatchRuntime.MessageInspectors.Add(inspector)
                Next
            Next
        End Sub

        Public Sub AddBindingParameters(ByVal description As ServiceDescription, ByVal host As ServiceHostBase, ByVal endpoints As Collection(Of ServiceEndpoint), ByVal parameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
        End Sub

        Public Sub Validate(ByVal description As ServiceDescription, ByVal host As ServiceHostBase) Implements IServiceBehavior.Validate
        End Sub

        ''' <summary>A request has been taken by its channel: the listener may hand out the next channel.</summary>
        Private Class NextChannel
            Implements IDispatchMessageInspector
            Private ReadOnly _accept As ManualResetEvent

            Public Sub New(ByVal accept As ManualResetEvent)
                _accept = accept
            End Sub

            Public Function AfterReceiveRequest(ByRef request As Message, ByVal channel As IClientChannel, ByVal instanceContext As InstanceContext) As Object Implements IDispatchMessageInspector.AfterReceiveRequest
                _accept.Set()
                Return Nothing
            End Function

            Public Sub BeforeSendReply(ByRef reply As Message, ByVal correlationState As Object) Implements IDispatchMessageInspector.BeforeSendReply
            End Sub
        End Class
    End Class
End Namespace
