' Stand-in for the EU VAT number check service (VIES checkVat, SOAP 1.1 document/literal), which
' cannot be reached here. It listens on 127.0.0.1 and answers each checkVat from the country code
' and number it is sent: a number held as registered in the data file answers valid with its name
' and address, any other answers not valid. Malformed input gets a SOAP fault as VIES gives one.
Imports System.IO
Imports System.Net
Imports System.Text

Namespace EuVat

    Public Class VatServer
        Implements IDisposable

        Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Private Shared ReadOnly Types As XNamespace = "urn:ec.europa.eu:taxud:vies:services:checkVat:types"

        Private ReadOnly _listener As New HttpListener
        Private ReadOnly _dataFile As String

        ''' <summary>Starts answering on http://127.0.0.1:port/ from the registrations in dataFile.</summary>
        Public Sub New(port As Integer, dataFile As String)
            _dataFile = dataFile
            _listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            _listener.Start()
            Dim worker As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
            worker.Start()
        End Sub

        Private Sub Serve()
            While _listener.IsListening
                Dim context As HttpListenerContext
                Try
                    context = _listener.GetContext()
                Catch ex As Exception
                    Return
                End Try
                Try
                    Answer(context)
                Catch ex As Exception
                    Console.Error.WriteLine("EuVat: " & ex.Message)
                    context.Response.Abort()
                End Try
            End While
        End Sub

        Private Sub Answer(context As HttpListenerContext)
            Dim reply As XElement
            Dim status = HttpStatusCode.OK
            If context.Request.HttpMethod <> "POST" Then
                Write(context, status, "text/plain", "checkVat service: POST a SOAP request.")
                Return
            End If
            Try
                Dim request = XDocument.Load(context.Request.InputStream).Descendants(Types + "checkVat").FirstOrDefault()
                If request Is Nothing Then Throw New InvalidDataException("INVALID_INPUT")
                reply = CheckVat(CStr(request.Element(Types + "countryCode")), CStr(request.Element(Types + "vatNumber")))
            Catch ex As Exception When TypeOf ex Is InvalidDataException OrElse TypeOf ex Is Xml.XmlException
                status = HttpStatusCode.InternalServerError
                reply = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", If(TypeOf ex Is InvalidDataException, ex.Message, "INVALID_INPUT")))
            End Try
            Dim envelope = New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName), New XElement(Soap + "Body", reply))
            Write(context, status, "text/xml; charset=utf-8", "<?xml version=""1.0"" encoding=""UTF-8""?>" & envelope.ToString(SaveOptions.DisableFormatting))
        End Sub

        ''' <summary>The checkVatResponse for one number, from the registrations held now.</summary>
        Private Function CheckVat(countryCode As String, vatNumber As String) As XElement
            countryCode = If(countryCode, "").Trim().ToUpperInvariant()
            vatNumber = If(vatNumber, "").Replace(" ", "").ToUpperInvariant()
            If countryCode.Length <> 2 OrElse Not countryCode.All(AddressOf Char.IsLetter) OrElse vatNumber = "" OrElse Not vatNumber.All(AddressOf Char.IsLetterOrDigit) Then
                Throw New InvalidDataException("INVALID_INPUT")
            End If
            ' Unlike VIES, which asks the member state's own register, validity here comes only
            ' from the data file. The file is read again on every request, so edits apply without
            ' a restart, and a missing file makes every number not valid.
            Dim registered = Registrations().FirstOrDefault(Function(r) CStr(r.Attribute("countryCode")).ToUpperInvariant() = countryCode AndAlso CStr(r.Attribute("vatNumber")) = vatNumber)
            Return New XElement(Types + "checkVatResponse",
                                New XElement(Types + "countryCode", countryCode),
                                New XElement(Types + "vatNumber", vatNumber),
                                New XElement(Types + "requestDate", Date.Today.ToString("yyyy-MM-dd")),
                                New XElement(Types + "valid", If(registered IsNot Nothing, "true", "false")),
                                New XElement(Types + "name", If(registered Is Nothing, "---", CStr(registered.Attribute("name")))),
                                New XElement(Types + "address", If(registered Is Nothing, "---", registered.Value.Trim())))
        End Function

        Private Function Registrations() As IEnumerable(Of XElement)
            If Not File.Exists(_dataFile) Then Return Enumerable.Empty(Of XElement)()
            Return XDocument.Load(_dataFile).Root.Elements("vat")
        End Function

        Private Shared Sub Write(context As HttpListenerContext, status As HttpStatusCode, contentType As String, text As String)
            Dim bytes = Encoding.UTF8.GetBytes(text)
            context.Response.StatusCode = status
            context.Response.ContentType = contentType
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _listener.Close()
        End Sub

    End Class

End Namespace
