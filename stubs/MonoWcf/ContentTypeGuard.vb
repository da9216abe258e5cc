' Stands in for the null check on a request's Content-Type that .NET's HTTP transport makes (and later
' Mono makes in HttpReplyChannel): Mono 6.8 hands a POST without Content-Type to the encoder's
' IsContentTypeSupported(Nothing), which throws on a thread-pool thread and ends the whole process.
' ContentTypeGuard.Apply(binding) gives the same binding with its encoder wrapped so that a missing
' Content-Type is merely unsupported: the client gets 415 Unsupported Media Type, as on .NET. A POST with an
' empty body, which Mono's encoders also throw on there, becomes a message without a body.
Imports System.IO
Imports System.ServiceModel.Channels

Namespace MonoWcf

    Public Module ContentTypeGuard

        ''' <summary>The binding's elements, its message encoding wrapped, as a CustomBinding of the same name.</summary>
        Public Function Apply(ByVal binding As Binding) As CustomBinding
            Dim elements = binding.CreateBindingElements()
            ' A binding without a MessageEncodingBindingElement makes Find return Nothing and
            ' IndexOf give -1, so the next line throws ArgumentOutOfRangeException instead of
            ' returning a binding.
            Dim i = elements.IndexOf(elements.Find(Of MessageEncodingBindingElement)())
            elements(i) = New GuardedEncodingElement(CType(elements(i), MessageEncodingBindingElement))
            Return New CustomBinding(elements) With {.Name = binding.Name, .Namespace = binding.Namespace}
        End Function

        Private Class GuardedEncodingElement
            Inherits MessageEncodingBindingElement
            Private ReadOnly _inner As MessageEncodingBindingElement

            Public Sub New(ByVal inner As MessageEncodingBindingElement)
                _inner = inner
            End Sub

            Public Overrides Property MessageVersion As MessageVersion
                Get
                    Return _inner.MessageVersion
                End Get
                Set(ByVal value As MessageVersion)
                    _inner.MessageVersion = value
                End Set
            End Property

            Public Overrides Function CreateMessageEncoderFactory() As MessageEncoderFactory
                Return New GuardedEncoderFactory(_inner.CreateMessageEncoderFactory())
            End Function

            Public Overrides Function Clone() As BindingElement
                Return New GuardedEncodingElement(CType(_inner.Clone(), MessageEncodingBindingElement))
            End Function

            Public Overrides Function GetProperty(Of T As Class)(ByVal context As BindingContext) As T
                Return _inner.GetProperty(Of T)(context)
            End Function
        End Class

        Private Class GuardedEncoderFactory
            Inherits MessageEncoderFactory
            Private ReadOnly _encoder As MessageEncoder
            Private ReadOnly _version As MessageVersion

            Public Sub New(ByVal inner As MessageEncoderFactory)
                _encoder = New GuardedEncoder(inner.Encoder)
                _version = inner.MessageVersion
            End Sub

            Public Overrides ReadOnly Property Encoder As MessageEncoder
                Get
                    Return _encoder
                End Get
            End Property

            Public Overrides ReadOnly Property MessageVersion As MessageVersion
                Get
                    Return _version
                End Get
            End Property
        End Class

        Private Class GuardedEncoder
            Inherits MessageEncoder
            Private ReadOnly _inner As MessageEncoder

            Public Sub New(ByVal inner As MessageEncoder)
                _inner = inner
            End Sub

            Public Overrides Function IsContentTypeSupported(ByVal contentType As String) As Boolean
                Return contentType IsNot Nothing AndAlso _inner.IsContentTypeSupported(contentType)
            End Function

            Public Overrides ReadOnly Property ContentType As String
                Get
                    Return _inner.ContentType
                End Get
            End Property

            Public Overrides ReadOnly Property MediaType As String
                Get
                    Return _inner.MediaType
                End Get
            End Property

            Public Overrides ReadOnly Property MessageVersion As MessageVersion
                Get
                    Return _inner.MessageVersion
                End Get
            End Property

            Public Overrides Function GetProperty(Of T As Class)() As T
                Return _inner.GetProperty(Of T)()
            End Function

            Public Overrides Function ReadMessage(ByVal buffer As ArraySegment(Of Byte), ByVal bufferManager As BufferManager, ByVal contentType As String) As Message
                Return _inner.ReadMessage(buffer, bufferManager, contentType)
            End Function

            Public Overrides Function ReadMessage(ByVal stream As Stream, ByVal maxSizeOfHeaders As Integer, ByVal contentType As String) As Message
                ' The whole request body is copied into memory before the inner encoder reads it,
                ' so the body is buffered in full rather than streamed. A copy of length zero is
                ' the only test for an empty body here.
                Dim body As New MemoryStream()
                stream.CopyTo(body)
                If body.Length = 0 Then Return Message.CreateMessage(MessageVersion, CStr(Nothing))
                body.Position = 0
                Return _inner.ReadMessage(body, maxSizeOfHeaders, contentType)
            End Function

            Public Overrides Sub WriteMessage(ByVal message As Message, ByVal stream As Stream)
                _inner.WriteMessage(message, stream)
            End Sub

            Public Overrides Function WriteMessage(ByVal message As Message, ByVal maxMessageSize As Integer, ByVal bufferManager As BufferManager, ByVal messageOffset As Integer) As ArraySegment(Of Byte)
                Return _inner.WriteMessage(message, maxMessageSize, bufferManager, messageOffset)
            End Function
        End Class
    End Module
End Namespace
