Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Text
Imports Xunit

Namespace WcfTest
    ' Contracts and services of the same shapes as App's, found and hosted by the start (CH.Program).

    <DataContract()>
    Public Class Establishment
        ''' <summary>
        ''' The JSON answers list these members in alphabetical order, ClientId before Id, as the
        ''' GET test expects.
        ''' </summary>
        <DataMember> Public Property Id As Long
        <DataMember> Public Property ClientId As Integer
    End Class

    <ServiceContract()>
    Public Interface IJson
        ''' <summary>
        ''' Wrapped body style makes the request's JSON members bind to parameters by name. The
        ''' answer wraps the return as "&lt;operation&gt;Result" beside each ByRef parameter.
        ''' </summary>
        <OperationContract()>
        <WebInvoke(Method:="POST", UriTemplate:="CreateFeedback", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function CreateFeedback(agendamentorCode As String, userId As Integer, clientId As Integer, ByRef checklistId As Integer) As Boolean

        ''' <summary>
        ''' The UriTemplate binds the query string to the parameters. establishmentId is Int64 so
        ''' 12345678901, beyond Int32, fits.
        ''' </summary>
        <OperationContract()>
        <WebInvoke(UriTemplate:="GetEstablishment?establishmentId={establishmentId}&clientId={clientId}", Method:="GET", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function GetEstablishment(ByVal establishmentId As Int64, ByVal clientId As Int32) As Establishment

        <OperationContract()>
        <WebInvoke(Method:="POST", UriTemplate:="Save", ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Wrapped)>
        Function Save(name As String) As Long
    End Interface

    ''' <summary>
    ''' With no WebInvoke, these operations are plain SOAP in WCF's default tempuri.org namespace.
    ''' SoapCall builds its envelope and SOAPAction from that namespace.
    ''' </summary>
    <ServiceContract()>
    Public Interface ISoap
        <OperationContract()>
        Function GetPaging(pageIndex As Integer, ByRef recordCount As Integer) As List(Of String)

        <OperationContract()>
        Function Save(name As String) As Long

        <OperationContract()>
        Function Wait() As Boolean
    End Interface

    Public Module Business
        ' A business error as the business layer raises it.
        Public Function Save(name As String) As Long
            ' An empty name goes to ExceptionContainer.PIException. The tests expect it back as a
            ' 202 with the container over JSON and as an Accepted fault over SOAP.
            If String.IsNullOrEmpty(name) Then
                IxteVex.ExceptionContainer.PIException("name is required", "Save")
            End If
            ' "crash" raises an ordinary exception; the error tests check that its message never
            ' reaches the client.
            If name = "crash" Then Throw New InvalidOperationException("secret detail")
            ' Otherwise the result is the name's length, e.g. "ok" gives 2.
            Return name.Length
        End Function
    End Module

    Public Class Json
        Implements IJson
        Public Function CreateFeedback(agendamentorCode As String, userId As Integer, clientId As Integer, ByRef checklistId As Integer) As Boolean Implements IJson.CreateFeedback
            ' 3 + 100 * 10 + 7 = 1010 in the first JSON test. With only userId 2 sent, 0 + 20 + 0
            ' = 20.
            checklistId = checklistId + userId * 10 + clientId
            ' Only "ABC" gives True; an omitted code stays Nothing and gives False.
            Return agendamentorCode = "ABC"
        End Function
        Public Function GetEstablishment(establishmentId As Long, clientId As Integer) As Establishment Implements IJson.GetEstablishment
            Return New Establishment With {.Id = establishmentId, .ClientId = clientId}
        End Function
        Public Function Save(name As String) As Long Implements IJson.Save
            Return Business.Save(name)
        End Function
    End Class

    Public Class Soap
        Implements ISoap
        Public Function GetPaging(pageIndex As Integer, ByRef recordCount As Integer) As List(Of String) Implements ISoap.GetPaging
            ' Adds 40 to the incoming value, so 1 comes back as 41.
            recordCount = recordCount + 40
            Return New List(Of String) From {"page" & pageIndex}
        End Function
        Public Function Save(name As String) As Long Implements ISoap.Save
            Return Business.Save(name)
        End Function
        ' A slow call: waits until the test lets it go.
        Public Shared ReadOnly Entered As New Threading.ManualResetEvent(False), Release As New Threading.ManualResetEvent(False)
        Public Function Wait() As Boolean Implements ISoap.Wait
            Entered.Set()
            ' WaitOne returns False after 30 seconds without a release, so a stalled test cannot
            ' hold the call open indefinitely.
            Return Release.WaitOne(30000)
        End Function
    End Class

    ' Opens every service class of this namespace through the start's own code, on a free port.
    Public Class Hosts
        Implements IDisposable
        Public ReadOnly BaseAddress As Uri
        Private ReadOnly _hosts As New List(Of ServiceHost)

        Public Sub New()
            ' Port 0 lets the system pick a free loopback port. The listener is stopped at once so
            ' the hosts can bind that port.
            Dim l As New TcpListener(IPAddress.Loopback, 0)
            l.Start()
            BaseAddress = New Uri("http://" & IPAddress.Loopback.ToString() & ":" & CType(l.LocalEndpoint, IPEndPoint).Port & "/")
            l.Stop()
            ' Only this namespace's service classes are opened, so other service classes in the
            ' test assembly stay unhosted.
            For Each t In CH.Program.ServiceTypes(GetType(Hosts).Assembly).Where(Function(x) x.Namespace = GetType(Hosts).Namespace)
                Dim h = CH.Program.OpenHost(t, BaseAddress)
                _hosts.Add(h)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each h In _hosts
                ' Abort closes each host at once without waiting for calls in progress.
                h.Abort()
            Next
        End Sub
    End Class
End Namespace

''' <summary>
''' WCF on Mono (stubs/MonoWcf and the start in CH/src): wrapped JSON and SOAP answer as .NET would.
''' </summary>
' In the Database collection so that its fixture reads the configuration first: Mono's configuration, first
' read on two threads at once (a test and an HttpListener's), can come up empty.
<Collection("Database")>
Public Class WcfHostTests
    Implements IClassFixture(Of WcfTest.Hosts)

    Private ReadOnly _base As Uri
    ''' <summary>
    ''' Dots in the namespace become slashes to form the path prefix; Send puts each service's
    ''' "&lt;class&gt;.svc" after it.
    ''' </summary>
    Private ReadOnly _ns As String = GetType(WcfTest.Hosts).Namespace.Replace(".", "/")

    Public Sub New(hosts As WcfTest.Hosts)
        _base = hosts.BaseAddress
    End Sub

    ''' <summary>
    ''' Returns the status and body for any answer. Error statuses arrive as a WebException carrying
    ''' the response, which is caught so its status and body can be asserted. A WebException with no
    ''' response is rethrown.
    ''' </summary>
    Private Function Send(method As String, path As String, contentType As String, body As String, Optional soapAction As String = Nothing) As Tuple(Of HttpStatusCode, String)
        Dim req = CType(WebRequest.Create(New Uri(_base, _ns & "/" & path)), HttpWebRequest)
        req.Method = method
        ' The SOAPAction value is sent in double quotes, as SOAP 1.1 expects.
        If soapAction IsNot Nothing Then req.Headers("SOAPAction") = """" & soapAction & """"
        If body IsNot Nothing Then
            ' The content type is set only when given, so a test can send a body without one and
            ' expect 415.
            If contentType IsNot Nothing Then req.ContentType = contentType
            Dim bytes = Encoding.UTF8.GetBytes(body)
            Using s = req.GetRequestStream()
                s.Write(bytes, 0, bytes.Length)
            End Using
        End If
        Dim resp As HttpWebResponse
        Try
            resp = CType(req.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            resp = CType(ex.Response, HttpWebResponse)
        End Try
        Using r As New StreamReader(resp.GetResponseStream())
            Return Tuple.Create(resp.StatusCode, r.ReadToEnd())
        End Using
    End Function

    Private Function SoapCall(op As String, args As String) As Tuple(Of HttpStatusCode, XDocument)
        ' The operation element declares tempuri.org as its default namespace. Argument elements
        ' like <pageIndex> inherit that namespace, so args must be well-formed XML without a
        ' prefix.
        Dim envelope = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><" & op & " xmlns=""http://tempuri.org/"">" & args & "</" & op & "></s:Body></s:Envelope>"
        Dim r = Send("POST", "Soap.svc", "text/xml; charset=utf-8", envelope, "http://tempuri.org/ISoap/" & op)
        Return Tuple.Create(r.Item1, XDocument.Parse(r.Item2))
    End Function

    Private Shared ReadOnly S As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly T As XNamespace = "http://tempuri.org/"

    <Fact>
    Public Sub JsonPost_ReadsWrappedMembersByNameAndAnswersResultAndByRef()
        ' Members are sent out of parameter order to show that binding goes by name.
        Dim r = Send("POST", "Json.svc/CreateFeedback", "application/json", "{""checklistId"":3,""clientId"":7,""userId"":100,""agendamentorCode"":""ABC""}")
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        Assert.Equal("{""CreateFeedbackResult"":true,""checklistId"":1010}", r.Item2)
    End Sub

    <Fact>
    Public Sub JsonPost_LeavesOmittedMembersAtTheirDefaults()
        ' Members left out keep their defaults: no code, clientId 0 and checklistId 0.
        Dim r = Send("POST", "Json.svc/CreateFeedback", "application/json", "{""userId"":2}")
        Assert.Equal("{""CreateFeedbackResult"":false,""checklistId"":20}", r.Item2)
    End Sub

    <Fact>
    Public Sub JsonGet_BindsTheQueryString()
        Dim r = Send("GET", "Json.svc/GetEstablishment?establishmentId=12345678901&clientId=3", Nothing, Nothing)
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        Assert.Equal("{""GetEstablishmentResult"":{""ClientId"":3,""Id"":12345678901}}", r.Item2)
    End Sub

    <Fact>
    Public Sub JsonBusinessError_Answers202WithTheExceptionContainer()
        ' An empty name raises the business error. Its container comes back serialized with
        ' members in alphabetical order.
        Dim r = Send("POST", "Json.svc/Save", "application/json", "{""name"":""""}")
        Assert.Equal(HttpStatusCode.Accepted, r.Item1)
        Assert.Equal("{""Description"":""Validation Save"",""ErrorCode"":0,""IsCustomException"":true,""Message"":""name is required"",""ReferenceValue1"":0,""ReferenceValue2"":0}", r.Item2)
    End Sub

    <Fact>
    Public Sub JsonErrors_AnswerTheirStatusAndKeepTheServerUp()
        ' The unexpected exception answers 400 with its message kept out of the body.
        Dim crash = Send("POST", "Json.svc/Save", "application/json", "{""name"":""crash""}")
        Assert.Equal(HttpStatusCode.BadRequest, crash.Item1)
        Assert.False(crash.Item2.Contains("secret detail"))
        ' A body with no content type gets 415. A GET on a POST operation gets 405, and an unknown
        ' operation gets 404.
        Assert.Equal(HttpStatusCode.UnsupportedMediaType, Send("POST", "Json.svc/Save", Nothing, "{""name"":""x""}").Item1)
        Assert.Equal(HttpStatusCode.UnsupportedMediaType, Send("POST", "Soap.svc", Nothing, "<x/>").Item1)
        Assert.Equal(HttpStatusCode.MethodNotAllowed, Send("GET", "Json.svc/Save", Nothing, Nothing).Item1)
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "Json.svc/Nowhere", Nothing, Nothing).Item1)
        ' An empty JSON body binds like one with every member omitted.
        Assert.Equal("{""CreateFeedbackResult"":false,""checklistId"":0}", Send("POST", "Json.svc/CreateFeedback", "application/json", "").Item2)
        ' A normal call after all these errors shows the host still answers.
        Assert.Equal("{""SaveResult"":2}", Send("POST", "Json.svc/Save", "application/json", "{""name"":""ok""}").Item2)
    End Sub

    <Fact>
    Public Sub SoapCall_AnswersResultAndByRef()
        Dim r = SoapCall("GetPaging", "<pageIndex>2</pageIndex><recordCount>1</recordCount>")
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        ' The answer element is the operation name plus "Response" in tempuri.org. Inside, the
        ' result is "<operation>Result" and the ByRef recordCount has its own element: 1 + 40 =
        ' 41.
        Dim resp = r.Item2.Root.Element(S + "Body").Element(T + "GetPagingResponse")
        ' The one-item list is written as a single child element holding "page2".
        Assert.Equal("page2", resp.Element(T + "GetPagingResult").Elements().Single().Value)
        Assert.Equal("41", resp.Element(T + "recordCount").Value)
    End Sub

    <Fact>
    Public Sub SoapBusinessError_IsANetShapedFault()
        Dim r = SoapCall("Save", "<name></name>")
        Assert.Equal(HttpStatusCode.InternalServerError, r.Item1)
        Assert.Null(r.Item2.Root.Element(S + "Header"))
        Dim fault = r.Item2.Root.Element(S + "Body").Element(S + "Fault")
        ' faultcode holds a "prefix:Accepted" name. The prefix is resolved through the element's
        ' in-scope namespaces to check that the code sits in the WebFault namespace.
        Dim code = fault.Element("faultcode")
        Assert.Equal(XName.Get("Accepted", "http://schemas.microsoft.com/2009/WebFault"), XName.Get(code.Value.Split(":"c).Last(), code.GetNamespaceOfPrefix(code.Value.Split(":"c).First()).NamespaceName))
        Assert.Equal("Accepted", fault.Element("faultstring").Value)
    End Sub

    <Fact>
    Public Sub SoapUnexpectedError_IsAnInternalServiceFaultWithoutDetail()
        Dim r = SoapCall("Save", "<name>crash</name>")
        Dim fault = r.Item2.Root.Element(S + "Body").Element(S + "Fault")
        ' Only the end of faultcode is checked, since its prefix can vary.
        Assert.EndsWith(":InternalServiceFault", fault.Element("faultcode").Value)
        Assert.False(r.Item2.ToString().Contains("secret detail"))
    End Sub

    <Fact>
    Public Sub SoapCalls_RunSideBySide_SoASlowCallDelaysNoOther()
        ' The Wait call runs on another thread and blocks there until Release is set.
        Dim slow = Threading.Tasks.Task.Run(Function() SoapCall("Wait", ""))
        Try
            ' The second call is sent only once the service is inside Wait, so both calls are in
            ' progress together.
            Assert.True(WcfTest.Soap.Entered.WaitOne(10000))
            Dim r = SoapCall("Save", "<name>ok</name>")
            Assert.Equal("2", r.Item2.Root.Element(S + "Body").Element(T + "SaveResponse").Element(T + "SaveResult").Value)
            ' Save has already answered while Wait is still blocked, so the calls are not
            ' processed one after another.
            Assert.False(slow.IsCompleted)
        Finally
            ' Release is set in Finally so a failed assert does not leave the slow call blocked in
            ' the host.
            WcfTest.Soap.Release.Set()
        End Try
        ' Result waits for the released call, which must still answer 200.
        Assert.Equal(HttpStatusCode.OK, slow.Result.Item1)
    End Sub
End Class
