' SOAP client for a remote VAT-number check service with two operations, checkVat and
' checkVatApprox, each offered in three calling styles: a blocking call that copies the response
' back into ByRef arguments, a Begin/End pair built around an IAsyncResult, and an event-based
' Async method whose completion is raised through checkVatCompleted or checkVatApproxCompleted.
' The service address is read from application settings when the client is constructed.
' GetNIFAddress runs a local nine-digit check-digit test (ValidNIF) before a checkVat call, so
' numbers that fail the test never reach the network. Responses travel as object arrays whose slot
' 0 is the request date and whose later slots follow the response fields in a fixed order. The two
' event-args classes read those same slots and rethrow any call error when a property is read.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports Utilities = WELMERIA.Utilities

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Web.Services.WebServiceBinding(Name:="checkVatBinding", [Namespace]:="urn:ec.europa.eu:taxud:vies:services:checkVat")> _
Public Class BLNIFService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Completion delegate for checkVatAsync, created on the first async call and reused for every
    ''' later one, so one instance serves all pending calls.
    ''' </summary>
    Private checkVatOperationCompleted As System.Threading.SendOrPostCallback

    ''' <summary>
    ''' Completion delegate for checkVatApproxAsync, created lazily and reused on the same terms as
    ''' the checkVat one.
    ''' </summary>
    Private checkVatApproxOperationCompleted As System.Threading.SendOrPostCallback

    '''<remarks/>
    Public Sub New()
        ' The base constructor runs first so that the settings value read below can overwrite the
        ' Url it initialises.
        MyBase.New()
        ' The service address comes from appSettings NIFServiceUrl; a client parameter set later overrides it.
        Dim settingUrl As String = System.Configuration.ConfigurationManager.AppSettings("NIFServiceUrl")
        ' When the key is missing or blank, Url keeps whatever value the base class gave it.
        If Not String.IsNullOrEmpty(settingUrl) Then Me.Url = settingUrl
    End Sub

    '''<remarks/>
    Public Event checkVatCompleted As checkVatCompletedEventHandler

    '''<remarks/>
    Public Event checkVatApproxCompleted As checkVatApproxCompletedEventHandler

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", ResponseNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetNIFAddress(ByRef countryCode As String, ByRef vatNumber As String) As Object
        ' Every failure inside this method, including network and SOAP faults, is logged and
        ' turned into Nothing, so a Nothing result means either a rejected number or a failed
        ' call.
        Try
            ' Only vatNumber is checked locally; countryCode is passed to the service unchecked.
            If ValidNIF(vatNumber) = True Then
                ' Invoke returns the raw response array, with the request date in slot 0 and then
                ' countryCode, vatNumber, valid, name and address as checkVat unpacks them. It is
                ' returned as is, and the ByRef arguments are left unchanged.
                Dim Reasult As Object = MyBase.Invoke("checkVat", New Object() {countryCode, vatNumber})
                Return Reasult
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Utilities.Logger.ErrorLog("Error in Business BLNIFService Class in GetNIFAddress() " & ex.Message, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Accepts exactly nine decimal digits whose ninth digit equals a mod-11 check digit computed
    ''' from the first eight, with weights from 9 down to 2.
    ''' </summary>
    Public Function ValidNIF(ByVal NIFNumber As String) As Boolean
        Try
            ' Any length other than nine, including an empty string, falls through to the False at
            ' the end. A Nothing argument throws here and ends in the Catch, which also returns
            ' False.
            If NIFNumber.Length = 9 Then
                Dim NIFNo = (From nifchar In NIFNumber Select nifchar).ToArray()
                ' Leading digits 0, 3 and 4 are rejected before any arithmetic is done.
                If NIFNo(0).ToString <> "1" And NIFNo(0) <> "2" And NIFNo(0) <> "5" And NIFNo(0) <> "6" And NIFNo(0) <> "7" And NIFNo(0) <> "8" And NIFNo(0) <> "9" Then
                    Return False
                End If
                ' The first digit carries weight 9.
                Dim TotalNo As Integer = CInt(NIFNo(0).ToString) * 9
                Dim i As Integer
                ' Digits two to eight, at array indexes 1 to 7, carry weights 8 down to 2. Any
                ' non-digit character makes CInt throw, so the Catch returns False.
                For i = 2 To 8
                    TotalNo += CInt(NIFNo(i - 1).ToString) * (10 - i)
                Next
                ' Example: for 123456789 the weighted sum is 9+16+21+24+25+24+21+16 = 156, and 156
                ' Mod 11 = 2, so the check digit is 11 - 2 = 9.
                TotalNo = 11 - (TotalNo Mod 11)
                ' Remainders 0 and 1 would give 11 and 10, which cannot be a single digit, so both
                ' map to check digit 0.
                If TotalNo > 9 Then
                    TotalNo = 0
                End If
                ' The ninth character must equal the computed digit. In the example above the last
                ' digit 9 matches, so 123456789 passes.
                If CInt(NIFNo(8).ToString) = TotalNo Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return False
        Catch ex As Exception
            ' Exceptions are logged and reported as an invalid number rather than rethrown, so
            ' callers never see a parse or null error.
            Utilities.Logger.ErrorLog("Error in Business BLNIFService Class in ISValidNIF() " & ex.Message, "")
            Return False
        End Try
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", ResponseNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function checkVat(ByRef countryCode As String, ByRef vatNumber As String, ByRef valid As Boolean, <System.Xml.Serialization.XmlElementAttribute(isnullable:=True)> ByRef name As String, <System.Xml.Serialization.XmlElementAttribute(isnullable:=True)> ByRef address As String) As <System.Xml.Serialization.XmlElementAttribute("requestDate", DataType:="date")> Date
        ' results(0) holds the method's return value (requestDate), and slots 1 to 5 hold the
        ' response fields in order. The ByRef inputs are overwritten with the values the service
        ' echoes back.
        Dim results() As Object = Me.Invoke("checkVat", New Object() {countryCode, vatNumber})
        countryCode = CType(results(1), String)
        vatNumber = CType(results(2), String)
        valid = CType(results(3), Boolean)
        name = CType(results(4), String)
        address = CType(results(5), String)
        Return CType(results(0), Date)
    End Function

    '''<remarks/>
    Public Function BegincheckVat(ByVal countryCode As String, ByVal vatNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The returned IAsyncResult must later be passed to EndcheckVat, which is where results
        ' arrive and where any call error is thrown.
        Return Me.BeginInvoke("checkVat", New Object() {countryCode, vatNumber}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndcheckVat(ByVal asyncResult As System.IAsyncResult, ByRef countryCode As String, ByRef vatNumber As String, ByRef valid As Boolean, ByRef name As String, ByRef address As String) As Date
        ' EndInvoke blocks until the call has finished, then unpacks the same slot layout as the
        ' blocking checkVat.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        countryCode = CType(results(1), String)
        vatNumber = CType(results(2), String)
        valid = CType(results(3), Boolean)
        name = CType(results(4), String)
        address = CType(results(5), String)
        Return CType(results(0), Date)
    End Function

    '''<remarks/>
    Public Overloads Sub checkVatAsync(ByVal countryCode As String, ByVal vatNumber As String)
        ' Passes a Nothing userState. Such a call can still be cancelled by passing Nothing to
        ' CancelAsync.
        Me.checkVatAsync(countryCode, vatNumber, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub checkVatAsync(ByVal countryCode As String, ByVal vatNumber As String, ByVal userState As Object)
        ' The delegate is bound once and cached in the field, so repeated calls do not allocate a
        ' new callback each time.
        If (Me.checkVatOperationCompleted Is Nothing) Then
            Me.checkVatOperationCompleted = AddressOf Me.OncheckVatOperationCompleted
        End If
        ' InvokeAsync sends the request in the background and calls the cached delegate when the
        ' call finishes, fails or is cancelled, passing along userState so the caller can match
        ' results to requests.
        Me.InvokeAsync("checkVat", New Object() {countryCode, vatNumber}, Me.checkVatOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Receives the completion from InvokeAsync and repackages it as checkVatCompletedEventArgs for
    ''' subscribers.
    ''' </summary>
    Private Sub OncheckVatOperationCompleted(ByVal arg As Object)
        ' checkVatCompletedEvent is the event's hidden backing delegate. When nothing is
        ' subscribed, the completion is dropped without building event args.
        If (Not (Me.checkVatCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Error and Cancelled are carried into the args, so a failed call surfaces only when a
            ' subscriber reads a result property.
            RaiseEvent checkVatCompleted(Me, New checkVatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", ResponseNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function checkVatApprox(ByRef countryCode As String, ByRef vatNumber As String, ByRef traderName As String, ByRef traderCompanyType As String, ByRef traderStreet As String, ByRef traderPostcode As String, ByRef traderCity As String, ByVal requesterCountryCode As String, ByVal requesterVatNumber As String, ByRef valid As Boolean, ByRef traderAddress As String, ByRef traderNameMatch As matchCode, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderNameMatchSpecified As Boolean, ByRef traderCompanyTypeMatch As matchCode, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderCompanyTypeMatchSpecified As Boolean, ByRef traderStreetMatch As matchCode, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderStreetMatchSpecified As Boolean, ByRef traderPostcodeMatch As matchCode, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderPostcodeMatchSpecified As Boolean, ByRef traderCityMatch As matchCode, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderCityMatchSpecified As Boolean, ByRef requestIdentifier As String) As <System.Xml.Serialization.XmlElementAttribute("requestDate", DataType:="date")> Date
        ' Nine values are sent. The two requester values are ByVal because the response does not
        ' echo them back, while the other seven ByRef inputs are overwritten from the response.
        Dim results() As Object = Me.Invoke("checkVatApprox", New Object() {countryCode, vatNumber, traderName, traderCompanyType, traderStreet, traderPostcode, traderCity, requesterCountryCode, requesterVatNumber})
        countryCode = CType(results(1), String)
        vatNumber = CType(results(2), String)
        traderName = CType(results(3), String)
        traderCompanyType = CType(results(4), String)
        traderStreet = CType(results(5), String)
        traderPostcode = CType(results(6), String)
        traderCity = CType(results(7), String)
        ' Slot 8 holds the validity flag. It comes after the seven echoed trader fields, unlike
        ' checkVat, where it sits in slot 3.
        valid = CType(results(8), Boolean)
        traderAddress = CType(results(9), String)
        ' Each matchCode slot is followed by its Specified flag. The flag is False when the
        ' response left out that match element, in which case the matchCode value should not be
        ' relied on.
        traderNameMatch = CType(results(10), matchCode)
        traderNameMatchSpecified = CType(results(11), Boolean)
        traderCompanyTypeMatch = CType(results(12), matchCode)
        traderCompanyTypeMatchSpecified = CType(results(13), Boolean)
        traderStreetMatch = CType(results(14), matchCode)
        traderStreetMatchSpecified = CType(results(15), Boolean)
        traderPostcodeMatch = CType(results(16), matchCode)
        traderPostcodeMatchSpecified = CType(results(17), Boolean)
        traderCityMatch = CType(results(18), matchCode)
        traderCityMatchSpecified = CType(results(19), Boolean)
        ' Slot 20 is the last one, so the response array has 21 entries and any change to the
        ' response fields shifts every index after it.
        requestIdentifier = CType(results(20), String)
        Return CType(results(0), Date)
    End Function

    '''<remarks/>
    Public Function BegincheckVatApprox(ByVal countryCode As String, ByVal vatNumber As String, ByVal traderName As String, ByVal traderCompanyType As String, ByVal traderStreet As String, ByVal traderPostcode As String, ByVal traderCity As String, ByVal requesterCountryCode As String, ByVal requesterVatNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Sends the same nine values in the same order as the blocking checkVatApprox, so the
        ' service sees one request layout for both calling styles.
        Return Me.BeginInvoke("checkVatApprox", New Object() {countryCode, vatNumber, traderName, traderCompanyType, traderStreet, traderPostcode, traderCity, requesterCountryCode, requesterVatNumber}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndcheckVatApprox(ByVal asyncResult As System.IAsyncResult, ByRef countryCode As String, ByRef vatNumber As String, ByRef traderName As String, ByRef traderCompanyType As String, ByRef traderStreet As String, ByRef traderPostcode As String, ByRef traderCity As String, ByRef valid As Boolean, ByRef traderAddress As String, ByRef traderNameMatch As matchCode, ByRef traderNameMatchSpecified As Boolean, ByRef traderCompanyTypeMatch As matchCode, ByRef traderCompanyTypeMatchSpecified As Boolean, ByRef traderStreetMatch As matchCode, ByRef traderStreetMatchSpecified As Boolean, ByRef traderPostcodeMatch As matchCode, ByRef traderPostcodeMatchSpecified As Boolean, ByRef traderCityMatch As matchCode, ByRef traderCityMatchSpecified As Boolean, ByRef requestIdentifier As String) As Date
        ' Uses the same 21-slot layout as checkVatApprox. The requester values are not among the
        ' outputs because they are not echoed back.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        countryCode = CType(results(1), String)
        vatNumber = CType(results(2), String)
        traderName = CType(results(3), String)
        traderCompanyType = CType(results(4), String)
        traderStreet = CType(results(5), String)
        traderPostcode = CType(results(6), String)
        traderCity = CType(results(7), String)
        valid = CType(results(8), Boolean)
        traderAddress = CType(results(9), String)
        traderNameMatch = CType(results(10), matchCode)
        traderNameMatchSpecified = CType(results(11), Boolean)
        traderCompanyTypeMatch = CType(results(12), matchCode)
        traderCompanyTypeMatchSpecified = CType(results(13), Boolean)
        traderStreetMatch = CType(results(14), matchCode)
        traderStreetMatchSpecified = CType(results(15), Boolean)
        traderPostcodeMatch = CType(results(16), matchCode)
        traderPostcodeMatchSpecified = CType(results(17), Boolean)
        traderCityMatch = CType(results(18), matchCode)
        traderCityMatchSpecified = CType(results(19), Boolean)
        requestIdentifier = CType(results(20), String)
        Return CType(results(0), Date)
    End Function

    '''<remarks/>
    Public Overloads Sub checkVatApproxAsync(ByVal countryCode As String, ByVal vatNumber As String, ByVal traderName As String, ByVal traderCompanyType As String, ByVal traderStreet As String, ByVal traderPostcode As String, ByVal traderCity As String, ByVal requesterCountryCode As String, ByVal requesterVatNumber As String)
        ' Uses a Nothing userState, matching the shorter checkVatAsync overload.
        Me.checkVatApproxAsync(countryCode, vatNumber, traderName, traderCompanyType, traderStreet, traderPostcode, traderCity, requesterCountryCode, requesterVatNumber, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub checkVatApproxAsync(ByVal countryCode As String, ByVal vatNumber As String, ByVal traderName As String, ByVal traderCompanyType As String, ByVal traderStreet As String, ByVal traderPostcode As String, ByVal traderCity As String, ByVal requesterCountryCode As String, ByVal requesterVatNumber As String, ByVal userState As Object)
        ' The delegate is bound on first use and then reused for all later checkVatApprox async
        ' calls.
        If (Me.checkVatApproxOperationCompleted Is Nothing) Then
            Me.checkVatApproxOperationCompleted = AddressOf Me.OncheckVatApproxOperationCompleted
        End If
        ' The argument order must match BegincheckVatApprox and checkVatApprox, because the
        ' service maps values by position onto the request elements.
        Me.InvokeAsync("checkVatApprox", New Object() {countryCode, vatNumber, traderName, traderCompanyType, traderStreet, traderPostcode, traderCity, requesterCountryCode, requesterVatNumber}, Me.checkVatApproxOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Turns the InvokeAsync completion into checkVatApproxCompletedEventArgs when anyone is
    ''' subscribed.
    ''' </summary>
    Private Sub OncheckVatApproxOperationCompleted(ByVal arg As Object)
        If (Not (Me.checkVatApproxCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The results array is handed over as is; it may be empty or incomplete when Error or
            ' Cancelled is set, which is why each property checks first.
            RaiseEvent checkVatApproxCompleted(Me, New checkVatApproxCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    Public Overloads Sub CancelAsync(ByVal userState As Object)
        ' Cancels pending async calls started with this userState. Their completion events still
        ' fire with Cancelled set to True.
        MyBase.CancelAsync(userState)
    End Sub

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class checkVatCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    ''' <summary>
    ''' Raw response array from InvokeAsync, laid out exactly as checkVat unpacks it.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend so that only code in this assembly, such as OncheckVatOperationCompleted, can build
    ''' these args.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Date
        Get
            ' Throws when the call failed or was cancelled, so the cast below only runs on a
            ' completed response.
            Me.RaiseExceptionIfNecessary()
            ' Slot 0 is the request date returned by the service.
            Return CType(Me.results(0), Date)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property countryCode() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(1), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property vatNumber() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(2), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property valid() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            ' Slot 3 holds the validity flag, matching checkVat's unpacking.
            Return CType(Me.results(3), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property name() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(4), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property address() As String
        Get
            Me.RaiseExceptionIfNecessary()
            ' Slot 5 is the last checkVat slot.
            Return CType(Me.results(5), String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class checkVatApproxCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    ''' <summary>
    ''' Raw 21-slot response array, in the same layout that checkVatApprox unpacks.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Built only by OncheckVatApproxOperationCompleted, from the InvokeCompletedEventArgs of that
    ''' call.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Date
        Get
            ' Every property here repeats this check, so reading any field of a failed call
            ' rethrows its error.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), Date)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property countryCode() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(1), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property vatNumber() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(2), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderName() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(3), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderCompanyType() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(4), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderStreet() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(5), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderPostcode() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(6), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderCity() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(7), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property valid() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            ' The validity flag sits in slot 8 here, after the seven echoed trader fields.
            Return CType(Me.results(8), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderAddress() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(9), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderNameMatch() As matchCode
        Get
            Me.RaiseExceptionIfNecessary()
            ' Read this only when traderNameMatchSpecified is True; otherwise the element was
            ' absent from the response.
            Return CType(Me.results(10), matchCode)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderNameMatchSpecified() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            ' Tells whether slot 10 came from the response or is just the enum's default.
            Return CType(Me.results(11), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderCompanyTypeMatch() As matchCode
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(12), matchCode)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderCompanyTypeMatchSpecified() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(13), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderStreetMatch() As matchCode
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(14), matchCode)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderStreetMatchSpecified() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(15), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderPostcodeMatch() As matchCode
        Get
            Me.RaiseExceptionIfNecessary()
            ' Postcode match result, paired with the Specified flag in slot 17.
            Return CType(Me.results(16), matchCode)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderPostcodeMatchSpecified() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(17), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderCityMatch() As matchCode
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(18), matchCode)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property traderCityMatchSpecified() As Boolean
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(19), Boolean)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property requestIdentifier() As String
        Get
            Me.RaiseExceptionIfNecessary()
            ' Slot 20 is the final entry of the response array.
            Return CType(Me.results(20), String)
        End Get
    End Property
End Class
