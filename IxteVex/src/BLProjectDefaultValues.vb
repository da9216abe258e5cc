' Builds one serializable object that merges a client's project defaults with that client's own
' settings, for return from a service. Each getter runs three steps in order: it gets a date range
' from BLDateRange, reads the client's PI_ProjectDefaultValues row for the request, nature and gas
' type ids, then projects the client's DormeVelClientBasics row into a new BLProjectDefaultValues
' that carries those ids and dates. The instance the methods are called on is never changed; it
' only serves as the entry point for the call. GetDefaultValues finds its client through the first
' DormeVelMastSetups row, while GetDefaultValuesV3 takes the client id as an argument.
Imports BralaVex
Imports System.Runtime.Serialization
Imports Connector.PIConnector
Imports System.Web
Imports Utilities
Imports PI
Imports PI.Connector.PIConnector


''' <summary>
''' Business object carrying a client's project defaults. The request, nature and gas type ids come
''' from PI_ProjectDefaultValues, while the option flags, ticket printing, tax-ID lookup and object
''' validity settings come from the client's DormeVelClientBasics row. Every property is a DataMember
''' so the whole set can travel in one service reply.
''' </summary>
Public Class BLProjectDefaultValues
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Holds the ID of the client's PI_ProjectDefaultValues row in returned objects, or 0 when that
    ''' client has no such row, because both getters turn a missing id into 0 before the final
    ''' projection.
    ''' </summary>
    Private _dbID As Long
    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' In returned objects this is the matched DormeVelClientBasics row's ClientID, so it always
    ''' equals the id the getter looked up.
    ''' </summary>
    Private _dbClientID_DormeVelClientBasic As Long
    <DataMember()> _
    Public Property dbClientID_DormeVelClientBasic() As Long
        Get
            Return _dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Long)
            _dbClientID_DormeVelClientBasic = value
        End Set
    End Property

    ''' <summary>
    ''' Copied unchanged from the ClientCode column of the same client row.
    ''' </summary>
    Private _dbClientCode As String
    <DataMember()> _
    Public Property dbClientCode() As String
        Get
            Return _dbClientCode
        End Get
        Set(ByVal value As String)
            _dbClientCode = value
        End Set
    End Property

    Private _CreateInspectionInOffline As Boolean?
    <DataMember()> _
    Public Property CreateInspectionInOffline() As Boolean?
        Get
            Return _CreateInspectionInOffline
        End Get
        Set(ByVal value As Boolean?)
            _CreateInspectionInOffline = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing whenever the client has no PI_ProjectDefaultValues row, since the local it is copied
    ''' from is only assigned when that row is found.
    ''' </summary>
    Private _dbID_PI_RequestType As Long?
    <DataMember()> _
    Public Property dbID_PI_RequestType() As Long?
        Get
            Return _dbID_PI_RequestType
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_RequestType = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Integer? while the getters carry it through a Long? local, so the value widens and
    ''' then narrows back and always fits in an Integer.
    ''' </summary>
    Private _dbNaturezaId_DormeVelMastNatureza As Integer?
    <DataMember()> _
    Public Property dbNaturezaId_DormeVelMastNatureza() As Integer?
        Get
            Return _dbNaturezaId_DormeVelMastNatureza
        End Get
        Set(ByVal value As Integer?)
            _dbNaturezaId_DormeVelMastNatureza = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as the request type id: it is Nothing when the client has no default
    ''' row.
    ''' </summary>
    Private _dbID_PI_GasType As Long?
    <DataMember()> _
    Public Property dbID_PI_GasType() As Long?
        Get
            Return _dbID_PI_GasType
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_GasType = value
        End Set
    End Property

    ''' <summary>
    ''' The creator and modifier fields and their dates are never assigned by either getter in this
    ''' class, so they are Nothing in every object those getters return.
    ''' </summary>
    Private _dbCreatorUserId As Integer?
    <DataMember()> _
    Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value
        End Set
    End Property

    Private _dbCreationDate As DateTime?
    <DataMember()> _
    Public Property dbCreationDate() As DateTime?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime?)
            _dbCreationDate = value
        End Set
    End Property

    Private _dbModifierUserId As Integer?
    <DataMember()> _
    Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property

    Private _dbModifiedDate As DateTime?
    <DataMember()> _
    Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' FromSearchDate and ToSearchDate come from the fromDate and toDate locals that were passed to
    ''' BLDateRange.GetFromToDateRange. No table supplies them, and no part of the getters makes
    ''' them depend on the client.
    ''' </summary>
    Private _fromSearchDate As DateTime?
    <DataMember()> _
    Public Property FromSearchDate() As DateTime?
        Get
            Return _fromSearchDate
        End Get
        Set(ByVal value As DateTime?)
            _fromSearchDate = value
        End Set
    End Property

    Private _toSearchDate As DateTime?
    <DataMember()> _
    Public Property ToSearchDate() As DateTime?
        Get
            Return _toSearchDate
        End Get
        Set(ByVal value As DateTime?)
            _toSearchDate = value
        End Set
    End Property

    Private _mobileTicketPrinting As Boolean?
    <DataMember()> _
    Public Property MobileTicketPrinting() As Boolean?
        Get
            Return _mobileTicketPrinting
        End Get
        Set(ByVal value As Boolean?)
            _mobileTicketPrinting = value
        End Set
    End Property

    Private _sendPDFReportEmail As Boolean?
    <DataMember()> _
    Public Property SendPDFReportEmail() As Boolean?
        Get
            Return _sendPDFReportEmail
        End Get
        Set(ByVal value As Boolean?)
            _sendPDFReportEmail = value
        End Set
    End Property

    Private _sendEmailDistributor As Boolean?
    <DataMember()> _
    Public Property SendEmailDistributor() As Boolean?
        Get
            Return _sendEmailDistributor
        End Get
        Set(ByVal value As Boolean?)
            _sendEmailDistributor = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the client's DistributorRequired column, whose name differs from this
    ''' property's.
    ''' </summary>
    Private _IsDistributorManadatory As Boolean?
    <DataMember()> _
    Public Property IsDistributorManadatory() As Boolean?
        Get
            Return _IsDistributorManadatory
        End Get
        Set(ByVal value As Boolean?)
            _IsDistributorManadatory = value
        End Set
    End Property

    ''' <summary>
    ''' The online and offline inspection flags, including quick inspections, are copied one to one
    ''' from the client columns of the same name without the db prefix.
    ''' </summary>
    Private _dbCreateInspectionInOnline As Boolean?
    <DataMember()> _
    Public Property dbCreateInspectionInOnline() As Boolean?
        Get
            Return _dbCreateInspectionInOnline
        End Get
        Set(ByVal value As Boolean?)
            _dbCreateInspectionInOnline = value
        End Set
    End Property

    Private _dbCreateQuickInspectionInOnline As Boolean?
    <DataMember()> _
    Public Property dbCreateQuickInspectionInOnline() As Boolean?
        Get
            Return _dbCreateQuickInspectionInOnline
        End Get
        Set(ByVal value As Boolean?)
            _dbCreateQuickInspectionInOnline = value
        End Set
    End Property

    Private _dbCreateQuickInspectionInOffline As Boolean?
    <DataMember()> _
    Public Property dbCreateQuickInspectionInOffline() As Boolean?
        Get
            Return _dbCreateQuickInspectionInOffline
        End Get
        Set(ByVal value As Boolean?)
            _dbCreateQuickInspectionInOffline = value
        End Set
    End Property

    Private _dbShowUnscheduledItems As Boolean?
    <DataMember()> _
    Public Property dbShowUnscheduledItems() As Boolean?
        Get
            Return _dbShowUnscheduledItems
        End Get
        Set(ByVal value As Boolean?)
            _dbShowUnscheduledItems = value
        End Set
    End Property

    Private _ApplyDefaultAnswers As Boolean?
    <DataMember()> _
    Public Property ApplyDefaultAnswers() As Boolean?
        Get
            Return _ApplyDefaultAnswers
        End Get
        Set(ByVal value As Boolean?)
            _ApplyDefaultAnswers = value
        End Set
    End Property

    ''' <summary>
    ''' The NIF country code and service URL are copied from the client row as they stand. No code
    ''' in this class calls that service or checks the URL.
    ''' </summary>
    Private _nifCountryCode As String
    <DataMember()> _
    Public Property NIFCountryCode() As String
        Get
            Return _nifCountryCode
        End Get
        Set(ByVal value As String)
            _nifCountryCode = value
        End Set
    End Property

    Private _nifService_Url As String
    <DataMember()> _
    Public Property NIFService_Url() As String
        Get
            Return _nifService_Url
        End Get
        Set(ByVal value As String)
            _nifService_Url = value
        End Set
    End Property

    ''' <summary>
    ''' Print_Ref1 to Print_Ref3 are copied unchanged from the matching client columns.
    ''' </summary>
    Private _print_Ref1 As String
    <DataMember()> _
    Public Property Print_Ref1() As String
        Get
            Return _print_Ref1
        End Get
        Set(ByVal value As String)
            _print_Ref1 = value
        End Set
    End Property

    Private _print_Ref2 As String
    <DataMember()> _
    Public Property Print_Ref2() As String
        Get
            Return _print_Ref2
        End Get
        Set(ByVal value As String)
            _print_Ref2 = value
        End Set
    End Property

    Private _print_Ref3 As String
    <DataMember()> _
    Public Property Print_Ref3() As String
        Get
            Return _print_Ref3
        End Get
        Set(ByVal value As String)
            _print_Ref3 = value
        End Set
    End Property

    ''' <summary>
    ''' Never Nothing in returned objects, because both getters apply GetValueOrDefault(1). For
    ''' example, a NULL column gives 1 and a stored 2 gives 2.
    ''' </summary>
    Private _TicketPrintingFormat As Integer?
    <DataMember()> _
    Public Property TicketPrintingFormat() As Integer?
        Get
            Return _TicketPrintingFormat
        End Get
        Set(ByVal value As Integer?)
            _TicketPrintingFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The object validity settings are passed through raw. ObjectValidityIntervals stays a string
    ''' that no code in this class parses, and the interval type stays a single nullable Char.
    ''' </summary>
    Private _enableObjectValidity As Boolean?
    <DataMember()> _
    Public Property EnableObjectValidity() As Boolean?
        Get
            Return _enableObjectValidity
        End Get
        Set(ByVal value As Boolean?)
            _enableObjectValidity = value
        End Set
    End Property

    Private _objectValidityIntervals As String
    <DataMember()> _
    Public Property ObjectValidityIntervals() As String
        Get
            Return _objectValidityIntervals
        End Get
        Set(ByVal value As String)
            _objectValidityIntervals = value
        End Set
    End Property

    Private _objectValidityIntervalType As Char?
    <DataMember()> _
    Public Property ObjectValidityIntervalType() As Char?
        Get
            Return _objectValidityIntervalType
        End Get
        Set(ByVal value As Char?)
            _objectValidityIntervalType = value
        End Set
    End Property

    Private _validityRemindDays As Integer?
    <DataMember()> _
    Public Property ValidityRemindDays() As Integer?
        Get
            Return _validityRemindDays
        End Get
        Set(ByVal value As Integer?)
            _validityRemindDays = value
        End Set
    End Property

    ''' <summary>
    ''' Only GetDefaultValues fills this property. GetDefaultValuesV3 leaves it Nothing, so callers
    ''' of V3 get no template.
    ''' </summary>
    Private _ticketTemplate As String
    <DataMember()> _
    Public Property TicketTemplate() As String
        Get
            Return _ticketTemplate
        End Get
        Set(ByVal value As String)
            _ticketTemplate = value
        End Set
    End Property

    Private _erpSearch As Boolean?
    <DataMember()> _
    Public Property ERPSearch() As Boolean?
        Get
            Return _erpSearch
        End Get
        Set(ByVal value As Boolean?)
            _erpSearch = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds the defaults for the client in the first DormeVelMastSetups row; userId is not read.
    ''' Returns Nothing when no DormeVelClientBasics row has that client id, so callers must check for
    ''' Nothing before reading any property.
    ''' </summary>
    Public Function GetDefaultValues(ByVal userId As Integer) As BLProjectDefaultValues

        ' Default values object
        Dim objDefaultValues As BLProjectDefaultValues
        ' Each call makes its own context. The setup, default and client queries all run through
        ' it, and none of it is kept on the instance.
        Dim dataContext As New BrareVio
        ' These locals stay Nothing unless GetFromToDateRange gives them values. Whatever they
        ' hold is copied as is into FromSearchDate and ToSearchDate.
        Dim fromDate As DateTime?
        Dim toDate As DateTime?
        ' Kept nullable so that a missing default row can be told apart until the check below
        ' collapses it to 0.
        Dim defaultID As Long?
        Dim requestTypeID As Long?
        Dim naturezaID As Long?
        Dim gasTypeID As Long?

        ' This is a plain Long, so an empty DormeVelMastSetups leaves it 0. The client lookup then
        ' returns Nothing unless a client row has id 0.
        Dim clientID_DormeVelClientBasic As Long

        ' The date range is fetched before any query runs, and no client value is passed to it, so
        ' the same range goes to whichever client is found.
        Dim dateRangeBL As New BLDateRange
        dateRangeBL.GetFromToDateRange(fromDate, toDate)

        ' Get clientID_DormeVelClientBasic
        clientID_DormeVelClientBasic = (From row In dataContext.DormeVelMastSetups Select setupClientID = row.ClientID_DormeVelClientBasic).FirstOrDefault

        ' Get first record from default value table for the client
        objDefaultValues = (From a In dataContext.PI_ProjectDefaultValues _
                        .Where(Function(a) a.ClientID_DormeVelClientBasic = clientID_DormeVelClientBasic) _
                        Select New BLProjectDefaultValues With {.dbID = a.ID, _
                                                               .dbID_PI_RequestType = a.ID_PI_RequestType, _
                                                    .dbNaturezaId_DormeVelMastNatureza = a.NaturezaId_DormeVelMastNatureza, _
                                                               .dbID_PI_GasType = a.ID_PI_GasType}).FirstOrDefault

        ' FirstOrDefault yields Nothing when the client has no PI_ProjectDefaultValues row, and
        ' the four locals then keep Nothing. The query has no ordering, so when one client has
        ' several rows, the query itself does not decide which one is used.
        If Not (objDefaultValues Is Nothing) Then
            defaultID = objDefaultValues.dbID
            requestTypeID = objDefaultValues.dbID_PI_RequestType
            naturezaID = objDefaultValues.dbNaturezaId_DormeVelMastNatureza
            gasTypeID = objDefaultValues.dbID_PI_GasType
        End If

        ' dbID is a plain Long, so defaultID is set to 0 first to keep the projection from ever
        ' converting a Nothing. Trace: with no default row, defaultID is Nothing, then becomes 0,
        ' and the returned dbID is 0.
        If defaultID Is Nothing Then
            defaultID = 0
        End If

        ' Wrong dafault values for UI, then default values are taken from Client modue using ClientId
        Return (From CL In dataContext.DormeVelClientBasics.Where(Function(CL) CL.ClientID = clientID_DormeVelClientBasic) _
                Select New BLProjectDefaultValues With {.dbID = defaultID, _
                                                        .dbClientID_DormeVelClientBasic = CL.ClientID, _
                                                        .dbClientCode = CL.ClientCode, _
                                                        .dbID_PI_RequestType = requestTypeID, _
                                                        .dbNaturezaId_DormeVelMastNatureza = naturezaID, _
                                                        .dbID_PI_GasType = gasTypeID, _
                                                        .CreateInspectionInOffline = CL.CreateInspectionInOffline, _
                                                        .FromSearchDate = fromDate, _
                                                        .ToSearchDate = toDate, _
                                                        .MobileTicketPrinting = CL.MobileTicketPrinting, _
                                                        .SendPDFReportEmail = CL.SendPDFReportEmail, _
                                                        .SendEmailDistributor = CL.SendPDFReportEmail, _
                                                        .IsDistributorManadatory = CL.DistributorRequired, _
                                                        .dbCreateInspectionInOnline = CL.CreateInspectionInOnline, _
                                                        .dbCreateQuickInspectionInOffline = CL.CreateQuickInspectionInOffline, _
                                                        .dbCreateQuickInspectionInOnline = CL.CreateQuickInspectionInOnline, _
                                                        .dbShowUnscheduledItems = CL.ShowUnscheduledItems, _
                                                        .ApplyDefaultAnswers = CL.ApplyDefaultAnswers, _
                                                        .NIFCountryCode = CL.NIFCountryCode, _
                                                        .NIFService_Url = CL.NIFService_Url, _
                                                        .Print_Ref1 = CL.Print_Ref1, _
                                                        .Print_Ref2 = CL.Print_Ref2, _
                                                        .Print_Ref3 = CL.Print_Ref3, _
                                                        .TicketPrintingFormat = CL.TicketPrintingFormat.GetValueOrDefault(1), _
                                                        .ERPSearch = CL.ERPSearch, _
                                                        .EnableObjectValidity = CL.EnableObjectValidity, _
                                                        .ObjectValidityIntervals = CL.ObjectValidityIntervals, _
                                                        .ObjectValidityIntervalType = CL.ObjectValidityIntervalType, _
                                                        .ValidityRemindDays = CL.ValidityRemindDays, _
                                                        .TicketTemplate = CL.TicketTemplate}).FirstOrDefault
    End Function

    ''' <summary>
    ''' Same result as GetDefaultValues, but for the client id passed in rather than the first setup
    ''' row, and without TicketTemplate. userId is not read. Returns Nothing when clientId matches
    ''' no DormeVelClientBasics row. A client with no default row still gets a result, with dbID 0 and
    ''' Nothing type ids.
    ''' </summary>
    Public Function GetDefaultValuesV3(ByVal clientId As Integer, ByVal userId As Integer) As BLProjectDefaultValues

        ' Default values object
        Dim objDefaultValues As BLProjectDefaultValues
        ' As in GetDefaultValues, each call opens a fresh context that serves both queries below.
        Dim dataContext As New BrareVio
        Dim fromDate As DateTime?
        Dim toDate As DateTime?
        Dim defaultID As Long?
        ' naturezaID is Long? while its source and target are Integer?. The round trip keeps the
        ' value unchanged.
        Dim requestTypeID As Long?
        Dim naturezaID As Long?
        Dim gasTypeID As Long?

        ' Get ClientID
        Dim clientID_DormeVelClientBasic As Integer = clientId

        ' The range is computed without the clientId argument, so two clients asked for at the
        ' same moment get the same FromSearchDate and ToSearchDate.
        Dim dateRangeBL As New BLDateRange
        dateRangeBL.GetFromToDateRange(fromDate, toDate)

        ' Get first record from default value table for the client
        objDefaultValues = (From a In dataContext.PI_ProjectDefaultValues _
                        .Where(Function(a) a.ClientID_DormeVelClientBasic = clientID_DormeVelClientBasic) _
                        Select New BLProjectDefaultValues With {.dbID = a.ID, _
                                                               .dbID_PI_RequestType = a.ID_PI_RequestType, _
                                                    .dbNaturezaId_DormeVelMastNatureza = a.NaturezaId_DormeVelMastNatureza, _
                                                               .dbID_PI_GasType = a.ID_PI_GasType}).FirstOrDefault

        ' The lookup uses the clientId argument directly, with no setup table involved. A client
        ' with no default row leaves the ids Nothing here, but it can still produce a result
        ' below.
        If Not (objDefaultValues Is Nothing) Then
            defaultID = objDefaultValues.dbID
            requestTypeID = objDefaultValues.dbID_PI_RequestType
            naturezaID = objDefaultValues.dbNaturezaId_DormeVelMastNatureza
            gasTypeID = objDefaultValues.dbID_PI_GasType
        End If

        ' Same collapse as in GetDefaultValues. For example, clientId 7 with no default row but an
        ' existing client row returns dbID 0 and Nothing request, nature and gas ids, with
        ' TicketPrintingFormat at least 1.
        If defaultID Is Nothing Then
            defaultID = 0
        End If

        ' Wrong dafault values for UI, then default values are taken from Client modue using ClientId
        Return (From CL In dataContext.DormeVelClientBasics.Where(Function(CL) CL.ClientID = clientID_DormeVelClientBasic) _
                Select New BLProjectDefaultValues With {.dbID = defaultID, _
                                                        .dbClientID_DormeVelClientBasic = CL.ClientID, _
                                                        .dbClientCode = CL.ClientCode, _
                                                        .dbID_PI_RequestType = requestTypeID, _
                                                        .dbNaturezaId_DormeVelMastNatureza = naturezaID, _
                                                        .dbID_PI_GasType = gasTypeID, _
                                                        .CreateInspectionInOffline = CL.CreateInspectionInOffline, _
                                                        .FromSearchDate = fromDate, _
                                                        .ToSearchDate = toDate, _
                                                        .MobileTicketPrinting = CL.MobileTicketPrinting, _
                                                        .SendPDFReportEmail = CL.SendPDFReportEmail, _
                                                        .SendEmailDistributor = CL.SendPDFReportEmail, _
                                                        .IsDistributorManadatory = CL.DistributorRequired, _
                                                        .dbCreateInspectionInOnline = CL.CreateInspectionInOnline, _
                                                        .dbCreateQuickInspectionInOffline = CL.CreateQuickInspectionInOffline, _
                                                        .dbCreateQuickInspectionInOnline = CL.CreateQuickInspectionInOnline, _
                                                        .dbShowUnscheduledItems = CL.ShowUnscheduledItems, _
                                                        .ApplyDefaultAnswers = CL.ApplyDefaultAnswers, _
                                                        .NIFCountryCode = CL.NIFCountryCode, _
                                                        .NIFService_Url = CL.NIFService_Url, _
                                                        .Print_Ref1 = CL.Print_Ref1, _
                                                        .Print_Ref2 = CL.Print_Ref2, _
                                                        .Print_Ref3 = CL.Print_Ref3, _
                                                        .TicketPrintingFormat = CL.TicketPrintingFormat.GetValueOrDefault(1), _
                                                        .ERPSearch = CL.ERPSearch, _
                                                        .EnableObjectValidity = CL.EnableObjectValidity, _
                                                        .ObjectValidityIntervals = CL.ObjectValidityIntervals, _
                                                        .ObjectValidityIntervalType = CL.ObjectValidityIntervalType, _
                                                        .ValidityRemindDays = CL.ValidityRemindDays}).FirstOrDefault
    End Function

End Class
