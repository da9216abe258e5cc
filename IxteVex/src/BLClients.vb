Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports System.Collections.Generic

Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization

''' <summary>
''' Business-layer client entity, serialized as a data contract, that also carries the operations to
''' read, search, page, insert, update and delete client rows. Reads start from the row query
''' returned by GetQuery and are narrowed with LINQ filters while still row queries. They are then
''' turned into BLClients objects by the GetData projection, or by GetDataByClientid for one full
''' record. Writes go the other way: a BLClients is copied into a new DormeVelClientBasic row and
''' handed to DLClients. Partial updates first load the stored record with GetDataByClientid,
''' overwrite the chosen fields and save the whole record through UpdateClientsParams, so fields the
''' caller did not send keep their stored values.
''' </summary>
<DataContract> _
Public Class BLClients
    Inherits BLClientParameters
#Region " Properties "

    ''' <summary>
    ''' Exposed as Integer but kept in a Long field, so the getter narrows back to Integer and a
    ''' stored value beyond Integer range would raise an overflow on read.
    ''' </summary>
    <DataMember> _
    Public Property dbClientId() As Integer
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer)
            _dbClientId = CType(value, Long)
        End Set
    End Property
    <DataMember> _
    Public Property dbClientCode() As String
        Get
            Return _dbClientCode
        End Get
        Set(ByVal value As String)
            _dbClientCode = value
        End Set
    End Property
    <DataMember> _
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property
    <DataMember> _
    Public Property dbGestorCommercialId() As Nullable(Of Integer)
        Get
            Return _dbGestorCommercialId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbGestorCommercialId = value
        End Set
    End Property
    <DataMember> _
    Public Property dbNIF() As String
        Get
            Return _dbNIF
        End Get
        Set(ByVal value As String)
            _dbNIF = value
        End Set
    End Property
    <DataMember> _
    Public Property dbEnableSSO() As Nullable(Of Boolean)
        Get
            Return _dbEnableSSO
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbEnableSSO = value
        End Set
    End Property
    <DataMember> _
    Public Property dbAPIIntegrationRequired() As Nullable(Of Boolean)
        Get
            Return _dbAPIIntegrationRequired
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbAPIIntegrationRequired = value
        End Set
    End Property
    <DataMember> _
    Public Property dbMobile() As String
        Get
            Return _dbMobile
        End Get
        Set(ByVal value As String)
            _dbMobile = value
        End Set
    End Property
    <DataMember> _
    Public Property dbPhone() As String
        Get
            Return _dbPhone
        End Get
        Set(ByVal value As String)
            _dbPhone = value
        End Set
    End Property
    <DataMember> _
    Public Property dbFax() As String
        Get
            Return _dbFax
        End Get
        Set(ByVal value As String)
            _dbFax = value
        End Set
    End Property
    <DataMember> _
    Public Property dbEmailId() As String
        Get
            Return _dbEmailId
        End Get
        Set(ByVal value As String)
            _dbEmailId = value
        End Set
    End Property
    <DataMember> _
    Public Property dbID_Languages() As Nullable(Of Long)
        Get
            Return _dbID_Languages
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_Languages = value
        End Set
    End Property
    <DataMember> _
    Public Property dbClientTypeId() As Nullable(Of Integer)
        Get
            Return _dbClientTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbClientTypeId = value
        End Set
    End Property
    <DataMember> _
    Public Property dbClientProfileId() As Nullable(Of Integer)
        Get
            Return _dbClientProfileId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbClientProfileId = value
        End Set
    End Property
    <DataMember> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember> _
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatorUserId = value
        End Set
    End Property
    <DataMember> _
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property
    <DataMember> _
    Public Property dbModifierUserId() As Nullable(Of Integer)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifierUserId = value
        End Set
    End Property
    <DataMember> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    <DataMember> _
    Public Property dbObservations() As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property
    <DataMember> _
    Public Property dbURL() As String
        Get
            Return _dbURL
        End Get
        Set(ByVal value As String)
            _dbURL = value
        End Set
    End Property
    <DataMember> _
    Public Property dbID_PI_Currency() As Nullable(Of Long)
        Get
            Return _dbID_PI_Currency
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_Currency = value
        End Set
    End Property

#End Region

#Region " Variable Declaration "

    ''' <summary>
    ''' Until set, a new instance holds Integer.MaxValue here and in the type, profile, creator and
    ''' modifier ids, and Date.MaxValue in both dates. Both query projections in this class
    ''' overwrite all of these from the row.
    ''' </summary>
    Private _dbClientId As Long = Integer.MaxValue
    Private _dbClientCode As String
    Private _dbClientName As String
    ''' <summary>
    ''' Starts as Nothing, unlike the other id fields; the strings, ID_Languages, ID_PI_Currency and
    ''' the two flags below also start as Nothing.
    ''' </summary>
    Private _dbGestorCommercialId As Nullable(Of Integer) = Nothing
    Private _dbNIF As String
    Private _dbMobile As String
    Private _dbPhone As String
    Private _dbFax As String
    Private _dbEmailId As String
    Private _dbClientTypeId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbClientProfileId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbDescription As String
    Private _dbID_Languages As Nullable(Of Long)
    Private _dbCreatorUserId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbCreationDate As Nullable(Of DateTime) = Date.MaxValue
    Private _dbModifierUserId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbModifiedDate As Nullable(Of DateTime) = Date.MaxValue
    Private _dbObservations As String
    Private _dbURL As String
    Private _dbID_PI_Currency As Nullable(Of Long)
    Private _dbEnableSSO As Nullable(Of Boolean)
    Private _dbAPIIntegrationRequired As Nullable(Of Boolean)

#End Region

    ''' <summary>
    ''' Values are fixed at 1, 2 and 3 in declared order, so code that stores or compares them as
    ''' integers depends on these numbers staying the same.
    ''' </summary>
    Public Enum ClosedInspectionLifecycle
        GenerateAndApprovedCertificate = 1
        SendingReport = 2
        ConfirmResultByTechnician = 3
    End Enum

    ''' <summary>
    ''' Gets the Clients data.
    ''' </summary>
    ''' <returns>Return the List of Clients from table DormeVelClientBasic.</returns>
    Public Function GetAllClients() As List(Of BLClients)
        ' Materializes every row the shared query yields, mapped through GetData, with no filter,
        ' ordering or paging applied.
        Return BLClients.GetData(BLClients.GetQuery()).ToList()
    End Function

    ''' <summary>
    ''' The prefix filter is composed on the row query before mapping, so it tests the row's
    ''' ClientName column. Both sides are upper-cased, making the match case-insensitive: "ab"
    ''' matches "Abbot" but not "Kabul". searchText must not be Nothing because ToUpper is called on
    ''' it.
    ''' </summary>
    Public Function GetClientsLookup(ByVal searchText As String) As List(Of BLClients)
        Return BLClients.GetData(BLClients.GetQuery().Where(Function(a) a.ClientName.ToUpper().StartsWith(searchText.ToUpper()))).ToList()
    End Function

    ''' <summary>
    ''' Returns every client, not just matches: names starting with searchText come first, then all
    ''' the rest, and each group is ordered by name.
    ''' </summary>
    Public Function GetClientsLookupSortBySearchResults(ByVal searchText As String) As List(Of LookupData)

        Dim clients As List(Of BLClients) = New List(Of BLClients)()
        Dim tempClients As List(Of BLClients) = New List(Of BLClients)()
        Dim query = BLClients.GetQuery()
        ' The whole client list is loaded into memory here, and the filtering and ordering below
        ' run as LINQ to Objects on that list.
        clients = BLClients.GetData(query).ToList()

        ' With searchText "ab" and clients Xab, Abd and Abc, this holds Abc, Abd. A client whose
        ' name is Nothing would make ToUpper fail here.
        tempClients = clients.Where(Function(client) client.dbClientName.ToUpper().StartsWith(searchText.ToUpper())).OrderBy(Function(client) client.dbClientName).ToList()
        ' Keeps only clients whose id is not already in tempClients, so each client appears once;
        ' in the example this leaves Xab. The Count scan runs once per client, so cost grows with
        ' the product of the two list sizes.
        clients = clients.Where(Function(a) Enumerable.Count(tempClients, Function(b) b.dbClientId = a.dbClientId) = 0).OrderBy(Function(a) a.dbClientName).ToList()
        tempClients.AddRange(clients)
        ' Only the id and the name reach the lookup items, and in the example the final order is
        ' Abc, Abd, Xab.
        Return tempClients.Select(Function(client) New LookupData With {.ID = client.dbClientId, .Description = client.dbClientName}).ToList()

    End Function
    ''' <summary>
    ''' pageIndex is zero-based, and recordCount is set to the total before paging so callers can
    ''' work out the number of pages.
    ''' </summary>
    Public Function GetClientsPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLClients)
        ' Turned into a row offset: page 2 of size 10 skips 20 rows and returns rows 21 to 30.
        pageIndex = pageIndex * pageSize
        Dim listOfClients As List(Of BLClients)
        Dim query = BLClients.GetQuery()

        ' In VB string comparison Nothing equals String.Empty, so a Nothing condition also takes
        ' this branch, which counts and pages the unfiltered row query.
        If filterContition = String.Empty Then
            recordCount = query.Count()
            listOfClients = BLClients.GetData(query.Skip(pageIndex).Take(pageSize)).ToList()
            Return listOfClients
        Else
            ' The condition is a System.Linq.Dynamic.Core string expression applied after GetData,
            ' so it names BLClients properties such as dbClientName rather than row columns.
            ' recordCount then counts only the matching clients.
            Dim GenericClientsList = BLClients.GetData(query).Where(filterContition)
            recordCount = GenericClientsList.Count()
            listOfClients = GenericClientsList.Skip(pageIndex).Take(pageSize).ToList()
            Return listOfClients
        End If
    End Function
    ''' <summary>
    ''' This method update the Clients
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns>ClientID</returns>
    ''' <remarks>It update the Clients defined in the BLClients</remarks>
    Public Function UpdateClients(ByVal entity As BLClients) As Long
        ' Builds a fresh row from entity rather than loading the stored one, so every column
        ' written comes from entity.
        Dim linqClients As New BralaVex.DormeVelClientBasic
        BaseBusiness.MapToLinqEntity(entity, linqClients)
        ' The explicit assignments that follow set these columns from entity regardless of what
        ' MapToLinqEntity did. Unlike UpdateClientsParams, this list sets ID_Languages and
        ' ID_PI_Currency but not ERPSearch, the object-validity columns, EnableSSO or
        ' APIIntegrationRequired.
        linqClients.ClientID = entity.dbClientId
        linqClients.CreateInspectionInOffline = entity.dbCreateOfflineInspection
        linqClients.ClientID = entity.dbClientId
        linqClients.CreateInspectionInOffline = entity.dbCreateOfflineInspection
        linqClients.SendPDFReportEmail = entity.dbSendPDFReport
        linqClients.MobileTicketPrinting = entity.dbMobileTicketPrinting
        linqClients.DistributorRequired = entity.dbIsDistributorManadatory
        linqClients.CreateInspectionInOnline = entity.dbCreateInspectionInOnline
        linqClients.CreateQuickInspectionInOnline = entity.dbCreateQuickInspectionInOnline
        linqClients.CreateQuickInspectionInOffline = entity.dbCreateQuickInspectionInOffline
        linqClients.ShowUnscheduledItems = entity.dbShowUnscheduledItems
        linqClients.ApplyDefaultAnswers = entity.dbApplyDefaultAnswers
        linqClients.ID_Languages = entity.dbID_Languages
        linqClients.NIFCountryCode = entity.dbNIFCountryCode
        linqClients.NIFService_Url = entity.dbNIFService_Url
        linqClients.Print_Ref1 = entity.dbPrint_Ref1
        linqClients.Print_Ref2 = entity.dbPrint_Ref2
        linqClients.Print_Ref3 = entity.dbPrint_Ref3
        linqClients.InspectionCustomer = entity.dbInspectionCustomer
        linqClients.InvoicingCustomer = entity.dbInvoicingCustomer
        linqClients.TicketPrintingFormat = entity.dbTicketPrintingFormat
        linqClients.ManageDelegations = entity.dbManageDelegations
        linqClients.ValidityRemindDays = entity.dbValidityRemindDays
        linqClients.TimeZone = entity.dbTimeZone
        linqClients.TicketTemplate = entity.dbTicketTemplate
        linqClients.ID_PI_Currency = entity.dbID_PI_Currency
        ' Returns whatever Long DLClients.UpdateClients reports.
        Return DLClients.UpdateClients(linqClients)
    End Function

    ''' <summary>
    ''' Changes only the modified date, the modifier, the API-integration flag and the SSO flag.
    ''' Everything else is reloaded from the stored record, so the save through UpdateClientsParams
    ''' does not overwrite it.
    ''' </summary>
    Public Function UpdateClientBasics(ClientBasics As BLClients) As String
        Dim clientupdatestr As String
        ' Nothing when no row has this id.
        Dim clientdet = GetDataByClientid(ClientBasics.dbClientId)
        If Not clientdet Is Nothing Then

            clientdet.dbModifiedDate = ClientBasics.dbModifiedDate
            clientdet.dbModifierUserId = ClientBasics.dbModifierUserId
            clientdet.dbAPIIntegrationRequired = ClientBasics.dbAPIIntegrationRequired
            clientdet.dbEnableSSO = ClientBasics.dbEnableSSO
            ' The Long result of UpdateClientsParams is converted to its string form.
            clientupdatestr = UpdateClientsParams(clientdet)
        Else

            ' When the client is not found, the integer 0 is converted, so callers receive "0".
            clientupdatestr = 0
        End If
        Return clientupdatestr

    End Function

    ''' <summary>
    ''' Sets messageKey to "Duplication" and returns the client id unchanged when the name or code
    ''' is already used; otherwise it returns the result of UpdateClients. messageKey is left
    ''' untouched on success.
    ''' </summary>
    Public Function UpdateClientData(ByVal client As BLClients, ByRef messageKey As String) As Long
        Dim clientBasic As BLClients
        ' Not x <= 0 is the same test as the x > 0 used in InsertClientData: any positive count
        ' stops the update before anything is saved. The name is checked before the code, so a
        ' client that clashes on both only reaches the first check.
        If Not CheckDuplicateForClientName(client.dbClientName, client.dbClientId) <= 0 Then
            messageKey = "Duplication"
            Return (client.dbClientId)
        End If
        If Not CheckDuplicationForClientCode(client.dbClientCode, client.dbClientId) <= 0 Then
            messageKey = "Duplication"
            Return (client.dbClientId)
        End If
        ' The parameter-type settings below are restored from the stored record. This method
        ' therefore updates basic details and keeps those settings as stored;
        ' updateClientParameteres is the path that changes them.
        clientBasic = GetDataByClientid(client.dbClientId)
        ' If the record is missing, client goes to UpdateClients as received, with its own
        ' parameter values.
        If Not clientBasic Is Nothing Then

            client.dbMobileTicketPrinting = clientBasic.dbMobileTicketPrinting
            client.dbSendPDFReport = clientBasic.dbSendPDFReport
            client.dbIsDistributorManadatory = clientBasic.dbIsDistributorManadatory
            client.dbCreateOfflineInspection = clientBasic.dbCreateOfflineInspection
            client.dbCreateInspectionInOnline = clientBasic.dbCreateInspectionInOnline
            client.dbCreateQuickInspectionInOnline = clientBasic.dbCreateQuickInspectionInOnline
            client.dbCreateQuickInspectionInOffline = clientBasic.dbCreateQuickInspectionInOffline
            client.dbShowUnscheduledItems = clientBasic.dbShowUnscheduledItems
            client.dbApplyDefaultAnswers = clientBasic.dbApplyDefaultAnswers
            client.dbERPSearch = clientBasic.dbERPSearch
            client.dbNIFCountryCode = clientBasic.dbNIFCountryCode
            client.dbNIFService_Url = clientBasic.dbNIFService_Url
            client.dbPrint_Ref1 = clientBasic.dbPrint_Ref1
            client.dbPrint_Ref2 = clientBasic.dbPrint_Ref2
            client.dbPrint_Ref3 = clientBasic.dbPrint_Ref3
            client.dbImportData = clientBasic.dbImportData
            client.dbUpdateClientInfoTo_Erp = clientBasic.dbUpdateClientInfoTo_Erp
            client.dbInspectionCustomer = clientBasic.dbInspectionCustomer
            client.dbInvoicingCustomer = clientBasic.dbInvoicingCustomer
            client.dbTicketPrintingFormat = clientBasic.dbTicketPrintingFormat
            client.dbManageDelegations = clientBasic.dbManageDelegations
            client.dbObjectValidityIntervals = clientBasic.dbObjectValidityIntervals
            client.dbObjectValidityIntervalType = clientBasic.dbObjectValidityIntervalType
            client.dbEnableObjectValidity = clientBasic.dbEnableObjectValidity
            client.dbValidityRemindDays = clientBasic.dbValidityRemindDays
            client.dbTimeZone = clientBasic.dbTimeZone
            client.dbTicketTemplate = clientBasic.dbTicketTemplate
            client.dbIsEnableERPTransactionProcess = clientBasic.dbIsEnableERPTransactionProcess
        End If

        Return UpdateClients(client)
    End Function
    ''' <summary>
    ''' Returns a list of zero or one clients with a matching id, mapped by GetData. The
    ''' Select(Function(a) a) leaves the query unchanged.
    ''' </summary>
    Public Function GetClient(ByVal clientId As Long) As List(Of BLClients)
        Dim listOfClients As New List(Of BLClients)()
        Dim query = BLClients.GetQuery().Where(Function(a) a.ClientID = clientId).Select(Function(a) a)
        listOfClients = BLClients.GetData(query).ToList()
        Return listOfClients
    End Function
    ''' <summary>
    ''' Each non-zero id narrows the query, and 0 means no filter on that column. The text search
    ''' applies only when Searchtext is non-empty and at least one column flag is set, so text sent
    ''' with every flag False is ignored.
    ''' </summary>
    Public Function FilteredClients(ByVal ClientCode As Boolean, ByVal ClientName As Boolean, ByVal Mobile As Boolean, ByVal Phone As Boolean, ByVal NIF As Boolean, ByVal Fax As Boolean, ByVal Email As Boolean, ByVal EmployeeId As Integer, ByVal ClientTypeId As Integer, ByVal PerfilOfClientId As Integer, ByVal Searchtext As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLClients)
        Dim listOfClients As List(Of BLClients)
        Dim query = BLClients.GetQuery()
        If ClientTypeId <> 0 Then
            query = query.Where(Function(a) a.ClientTypeId = ClientTypeId)
        End If
        If PerfilOfClientId <> 0 Then
            query = query.Where(Function(a) a.ClientProfileId = PerfilOfClientId)
        End If
        If EmployeeId <> 0 Then
            query = query.Where(Function(a) a.GestorCommercialId = EmployeeId)
        End If
        If Not String.IsNullOrEmpty(Searchtext) Then
            If ClientCode Or ClientName Or Mobile Or Phone Or NIF Or Fax Or Email Then
                ' Wrapped for SQL LIKE so it matches anywhere in the column: "ab" becomes "%ab%",
                ' which matches "Kabul".
                Searchtext = "%" & Searchtext & "%"
                ' Each flag gates its column, because a False flag turns its term into False and
                ' only the chosen columns are ORed. With ClientName and Email set, a row matches
                ' if either column is LIKE the pattern. SqlMethods.Like only works inside a
                ' LINQ-to-SQL query, which is why this filter is applied to the row query before
                ' GetData.
                query = query.Where(Function(a) If(ClientCode = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.ClientCode, Searchtext), False) Or
                                                If(ClientName = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.ClientName, Searchtext), False) Or
                                                If(Mobile = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.Mobile, Searchtext), False) Or
                                                If(Phone = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.Phone, Searchtext), False) Or
                                                If(NIF = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.NIF, Searchtext), False) Or
                                                If(Fax = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.Fax, Searchtext), False) Or
                                                If(Email = True, System.Data.Linq.SqlClient.SqlMethods.Like(a.EmailId, Searchtext), False))
            End If
        End If


        ' Unlike GetClientsPagingData, pageIndex is multiplied here at the Skip, with the same
        ' result: page 1 of size 25 skips 25 rows. The query runs twice, once to count and once
        ' for the page, and the count reflects the dynamic condition.
        If filterContition <> String.Empty Then
            recordCount = BLClients.GetData(query).Where(filterContition).Count()
            listOfClients = BLClients.GetData(query).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        Else
            recordCount = BLClients.GetData(query).Count()
            listOfClients = BLClients.GetData(query).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
        Return listOfClients
    End Function
#Region " Private Methods "

    ' This method maps a Clients to a business entity.

    ''' <summary>
    ''' Maps a collection of 'DormeVelClientBasic' objects to a collection of Clients business
    ''' entities.
    ''' </summary>
    ''' <param name="pqClients">A query instance that can be used to retrieve 
    '''                 'Clients' objects from the database.</param>
    ''' <returns>An <see cref="IQueryable" /> of Clients business entities.</returns>
    ''' <remarks> This method uses the .NET expression trees feature to perform
    '''           the mapping instead of a traditional method.
    '''           This is necessary in order for LINQ-to-SQL 
    '''           to generate the correct select statement, 
    '''           i.e. only select the columns needed for populating 
    '''           the business entity - and not all columns in the database.</remarks>
    Public Shared Function GetData(ByVal pqClients As IQueryable(Of BralaVex.DormeVelClientBasic)) As IQueryable(Of BLClients)

        ' The projection stays an IQueryable, so filters, counts and paging added by callers
        ' become part of the same database query. It fills the general columns and some inspection
        ' flags, but not MobileTicketPrinting, SendPDFReport, ApplyDefaultAnswers, the NIF service
        ' settings, the print references or the validity settings. GetDataByClientid is the full
        ' mapping. dbDescription comes from the related DormeVelMastClientType row.
        Return From a In pqClients
        Select New BLClients With {
            .dbClientId = a.ClientID,
            .dbClientCode = a.ClientCode,
            .dbClientName = a.ClientName,
            .dbGestorCommercialId = a.GestorCommercialId,
            .dbNIF = a.NIF,
            .dbMobile = a.Mobile,
            .dbPhone = a.Phone,
            .dbFax = a.Fax,
            .dbEmailId = a.EmailId,
            .dbClientTypeId = a.ClientTypeId,
            .dbClientProfileId = a.ClientProfileId,
            .dbDescription = a.DormeVelMastClientType.Description,
            .dbObservations = a.Observations,
            .dbURL = a.URL,
            .dbCreatorUserId = a.CreatorUserId,
            .dbCreationDate = a.CreationDate,
            .dbModifierUserId = a.ModifierUserId,
            .dbModifiedDate = a.ModifiedDate,
            .dbCreateOfflineInspection = a.CreateInspectionInOffline,
            .dbIsDistributorManadatory = a.DistributorRequired,
            .dbCreateInspectionInOnline = a.CreateInspectionInOnline,
            .dbCreateQuickInspectionInOnline = a.CreateQuickInspectionInOnline,
            .dbCreateQuickInspectionInOffline = a.CreateQuickInspectionInOffline,
            .dbShowUnscheduledItems = a.ShowUnscheduledItems,
            .dbTimeZone = a.TimeZone,
            .dbTicketTemplate = a.TicketTemplate,
            .dbID_Languages = a.ID_Languages,
            .dbID_PI_Currency = a.ID_PI_Currency,
            .dbEnableSSO = a.EnableSSO,
            .dbAPIIntegrationRequired = a.APIIntegrationRequired
        }
    End Function

    ''' <summary>
    ''' Passes through to DLClients. Callers treat a result above zero as a clash, and they pass the
    ''' client's own id along with the code.
    ''' </summary>
    Public Function CheckDuplicationForClientCode(ByVal desclientcode As String, ByVal clientId As Integer) As Integer
        Return DLClients.CheckDuplicationForClientCode(desclientcode, clientId)

    End Function
    Public Function CheckDuplicateForClientName(ByVal desclientname As String, ByVal clientId As Integer) As Integer
        Return DLClients.CheckDuplicateForClientName(desclientname, clientId)

    End Function
    ''' <summary>
    ''' Both objects are mapped into new rows and handed to one DLClients call, which returns the
    ''' generated id as a string. CreateInspectionInOffline is the only client column set explicitly
    ''' after mapping.
    ''' </summary>
    Public Function InsertClientDetailsandAddress(ByVal entityclient As BLClients, _
                                  ByVal entityclientaddress As BLClientAddress) As String
        Dim linqClient As BralaVex.DormeVelClientBasic
        linqClient = New BralaVex.DormeVelClientBasic

        Dim linqClientadress As BralaVex.DormeVelClientAddress
        linqClientadress = New BralaVex.DormeVelClientAddress

        BaseBusiness.MapToLinqEntity(entityclient, linqClient)
        BaseBusiness.MapToLinqEntity(entityclientaddress, linqClientadress)
        linqClient.CreateInspectionInOffline = entityclient.dbCreateOfflineInspection

        Dim generatedid As String = DLClients.InsertClientDetailsandAddress(linqClient, linqClientadress)
        Return generatedid

    End Function
    ''' <summary>
    ''' On success, returns the Integer form of the generated-id string. On a name or code clash, it
    ''' sets messageKey to "Duplication" and returns client.dbClientId without inserting anything.
    ''' </summary>
    Public Function InsertClientData(ByVal client As BLClients, ByVal clientAddress As BLClientAddress, ByRef messageKey As String) As Integer
        If CheckDuplicateForClientName(client.dbClientName, client.dbClientId) > 0 Then
            messageKey = "Duplication"
            Return (client.dbClientId)
        End If
        If CheckDuplicationForClientCode(client.dbClientCode, client.dbClientId) > 0 Then
            messageKey = "Duplication"
            Return (client.dbClientId)
        End If
        ' The creation date is stamped here, only after both checks pass, and it overrides any
        ' value the caller supplied.
        client.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
        Return (InsertClientDetailsandAddress(client, clientAddress))

    End Function
    ''' <summary>
    ''' Passes through, returning whatever string DLClients.DeleteClientDetailsandAddress reports.
    ''' </summary>
    Public Function DeleteClientDetailsandAddress(ByVal clientId As Long) As String
        Dim deletetrailsucc As String
        deletetrailsucc = DLClients.DeleteClientDetailsandAddress(clientId)
        Return deletetrailsucc
    End Function

    ''' <summary>
    ''' Returns only ClientCode from DormeVelClientBasic Table
    ''' </summary>
    ''' <returns>ClientCode</returns>
    Public Function GetCLientCode(ByVal clientId As Integer) As String
        Dim clientcode As String
        ' A new BrareVio instance is created for each call and queried directly, without going
        ' through GetQuery.
        Dim DC As BrareVio = New BrareVio()
        clientcode = String.Empty
        ' clientId 0 selects the code of the client linked from the first DormeVelMastSetups row.
        ' A missing row gives Nothing in either branch.
        If clientId = 0 Then
            clientcode = (From a In DC.DormeVelMastSetups Select code = a.DormeVelClientBasic.ClientCode).FirstOrDefault
        Else
            clientcode = (From a In DC.DormeVelClientBasics Where a.ClientID = clientId Select code = a.ClientCode).FirstOrDefault
        End If
        Return clientcode
    End Function
    Public Function GetTimeZone(ByVal clientId As Integer) As String
        Dim timezone As String
        Dim DC As BrareVio = New BrareVio()
        ' Same rule as GetCLientCode: 0 means the client linked from the first setup row, and no
        ' match returns Nothing.
        If clientId = 0 Then
            timezone = (From a In DC.DormeVelMastSetups Select tz = a.DormeVelClientBasic.TimeZone).FirstOrDefault
        Else
            timezone = (From a In DC.DormeVelClientBasics Where a.ClientID = clientId Select tz = a.TimeZone).FirstOrDefault
        End If
        Return timezone
    End Function

#End Region

#Region " Advanced seach "
    Public Function GetDefaultClientId() As Integer
        Dim defaultClientID As Integer
        Dim DC As BrareVio = New BrareVio()
        ' With no setup row, FirstOrDefault yields 0.
        defaultClientID = (From a In DC.DormeVelMastSetups Select a.DormeVelClientBasic.ClientID).FirstOrDefault()
        Return defaultClientID
    End Function
#End Region

    ''' <summary>
    ''' Changes only the parameter-type settings: the stored record is loaded, these fields are
    ''' overwritten from objClients, and the whole record is saved through UpdateClientsParams. The
    ''' other fields come from the stored record. Returns 0 when no client has
    ''' objClients.dbClientId.
    ''' </summary>
    Public Function updateClientParameteres(ByVal objClients As BLClients) As Long
        Dim clientdet = GetDataByClientid(objClients.dbClientId)
        If Not clientdet Is Nothing Then

            clientdet.dbMobileTicketPrinting = objClients.dbMobileTicketPrinting
            clientdet.dbSendPDFReport = objClients.dbSendPDFReport
            clientdet.dbIsDistributorManadatory = objClients.dbIsDistributorManadatory
            clientdet.dbCreateOfflineInspection = objClients.dbCreateOfflineInspection
            clientdet.dbCreateInspectionInOnline = objClients.dbCreateInspectionInOnline
            clientdet.dbCreateQuickInspectionInOnline = objClients.dbCreateQuickInspectionInOnline
            clientdet.dbCreateQuickInspectionInOffline = objClients.dbCreateQuickInspectionInOffline
            clientdet.dbShowUnscheduledItems = objClients.dbShowUnscheduledItems
            clientdet.dbApplyDefaultAnswers = objClients.dbApplyDefaultAnswers
            clientdet.dbNIFCountryCode = objClients.dbNIFCountryCode
            clientdet.dbNIFService_Url = objClients.dbNIFService_Url
            clientdet.dbPrint_Ref1 = objClients.dbPrint_Ref1
            clientdet.dbPrint_Ref2 = objClients.dbPrint_Ref2
            clientdet.dbPrint_Ref3 = objClients.dbPrint_Ref3
            clientdet.dbInspectionCustomer = objClients.dbInspectionCustomer
            clientdet.dbInvoicingCustomer = objClients.dbInvoicingCustomer
            clientdet.dbTicketPrintingFormat = objClients.dbTicketPrintingFormat
            clientdet.dbERPSearch = objClients.dbERPSearch
            clientdet.dbManageDelegations = objClients.dbManageDelegations
            clientdet.dbObjectValidityIntervals = objClients.dbObjectValidityIntervals
            clientdet.dbObjectValidityIntervalType = objClients.dbObjectValidityIntervalType
            clientdet.dbEnableObjectValidity = objClients.dbEnableObjectValidity
            clientdet.dbValidityRemindDays = objClients.dbValidityRemindDays
            clientdet.dbTimeZone = objClients.dbTimeZone
            clientdet.dbTicketTemplate = objClients.dbTicketTemplate
            clientdet.dbIsEnableERPTransactionProcess = objClients.dbIsEnableERPTransactionProcess
            ' Assigning to the function name sets the return value, since neither branch has an
            ' explicit Return.
            updateClientParameteres = UpdateClientsParams(clientdet)
        Else

            updateClientParameteres = 0
        End If

    End Function

    ''' <summary>
    ''' Like UpdateClients, it builds a fresh row. Its explicit list adds ERPSearch, the
    ''' object-validity columns, APIIntegrationRequired and EnableSSO, and leaves out ID_Languages
    ''' and ID_PI_Currency. Callers pass a record loaded by GetDataByClientid, so unchanged fields
    ''' carry their stored values.
    ''' </summary>
    Public Function UpdateClientsParams(ByVal entity As BLClients) As Long
        Dim linqClients As New BralaVex.DormeVelClientBasic
        BaseBusiness.MapToLinqEntity(entity, linqClients)
        linqClients.ClientID = entity.dbClientId
        linqClients.CreateInspectionInOffline = entity.dbCreateOfflineInspection
        linqClients.SendPDFReportEmail = entity.dbSendPDFReport
        linqClients.MobileTicketPrinting = entity.dbMobileTicketPrinting
        linqClients.DistributorRequired = entity.dbIsDistributorManadatory
        linqClients.CreateInspectionInOnline = entity.dbCreateInspectionInOnline
        linqClients.CreateQuickInspectionInOnline = entity.dbCreateQuickInspectionInOnline
        linqClients.CreateQuickInspectionInOffline = entity.dbCreateQuickInspectionInOffline
        linqClients.ShowUnscheduledItems = entity.dbShowUnscheduledItems
        linqClients.ApplyDefaultAnswers = entity.dbApplyDefaultAnswers
        linqClients.NIFCountryCode = entity.dbNIFCountryCode
        linqClients.NIFService_Url = entity.dbNIFService_Url
        linqClients.Print_Ref1 = entity.dbPrint_Ref1
        linqClients.Print_Ref2 = entity.dbPrint_Ref2
        linqClients.Print_Ref3 = entity.dbPrint_Ref3
        linqClients.InspectionCustomer = entity.dbInspectionCustomer
        linqClients.InvoicingCustomer = entity.dbInvoicingCustomer
        linqClients.TicketPrintingFormat = entity.dbTicketPrintingFormat
        linqClients.ERPSearch = entity.dbERPSearch
        linqClients.ManageDelegations = entity.dbManageDelegations
        linqClients.ObjectValidityIntervals = entity.dbObjectValidityIntervals
        linqClients.ObjectValidityIntervalType = entity.dbObjectValidityIntervalType
        linqClients.EnableObjectValidity = entity.dbEnableObjectValidity
        linqClients.ValidityRemindDays = entity.dbValidityRemindDays
        linqClients.TimeZone = entity.dbTimeZone
        linqClients.TicketTemplate = entity.dbTicketTemplate
        linqClients.APIIntegrationRequired = entity.dbAPIIntegrationRequired
        linqClients.EnableSSO = entity.dbEnableSSO
        Return DLClients.UpdateClients(linqClients)
    End Function


    ''' <summary>
    ''' The complete mapping, including every parameter-type field that GetData omits, and the load
    ''' step for the partial-update methods. Returns Nothing when no row matches.
    ''' </summary>
    Public Function GetDataByClientid(ByVal ClientId As Long) As BLClients
        Dim DC As New BrareVio()
        Dim dataPresent As IQueryable(Of BralaVex.DormeVelClientBasic)
        dataPresent = From a In DC.DormeVelClientBasics
                      Where a.ClientID = ClientId
        ' A null ValidityRemindDays column arrives as 0, so a record read here and saved back
        ' through UpdateClientsParams stores 0 rather than null.
        Return (From a In dataPresent
                Select New BLClients With {
            .dbClientId = a.ClientID,
            .dbClientCode = a.ClientCode,
            .dbClientName = a.ClientName,
            .dbGestorCommercialId = a.GestorCommercialId,
            .dbNIF = a.NIF,
            .dbMobile = a.Mobile,
            .dbPhone = a.Phone,
            .dbFax = a.Fax,
            .dbEmailId = a.EmailId,
            .dbClientTypeId = a.ClientTypeId,
            .dbClientProfileId = a.ClientProfileId,
            .dbDescription = a.DormeVelMastClientType.Description,
            .dbObservations = a.Observations,
            .dbURL = a.URL,
            .dbCreatorUserId = a.CreatorUserId,
            .dbCreationDate = a.CreationDate,
            .dbModifierUserId = a.ModifierUserId,
            .dbModifiedDate = a.ModifiedDate,
            .dbMobileTicketPrinting = a.MobileTicketPrinting,
            .dbSendPDFReport = a.SendPDFReportEmail,
            .dbCreateOfflineInspection = a.CreateInspectionInOffline,
            .dbIsDistributorManadatory = a.DistributorRequired,
            .dbCreateInspectionInOnline = a.CreateInspectionInOnline,
            .dbCreateQuickInspectionInOnline = a.CreateQuickInspectionInOnline,
            .dbCreateQuickInspectionInOffline = a.CreateQuickInspectionInOffline,
            .dbShowUnscheduledItems = a.ShowUnscheduledItems,
            .dbApplyDefaultAnswers = a.ApplyDefaultAnswers,
            .dbNIFCountryCode = a.NIFCountryCode,
            .dbNIFService_Url = a.NIFService_Url,
            .dbPrint_Ref1 = a.Print_Ref1,
            .dbPrint_Ref2 = a.Print_Ref2,
            .dbPrint_Ref3 = a.Print_Ref3,
            .dbImportData = a.ImportData,
            .dbUpdateClientInfoTo_Erp = a.UpdateClientInfoTo_Erp,
            .dbInspectionCustomer = a.InspectionCustomer,
            .dbInvoicingCustomer = a.InvoicingCustomer,
            .dbTicketPrintingFormat = a.TicketPrintingFormat,
            .dbERPSearch = a.ERPSearch,
            .dbManageDelegations = a.ManageDelegations,
            .dbObjectValidityIntervals = a.ObjectValidityIntervals,
            .dbObjectValidityIntervalType = a.ObjectValidityIntervalType,
            .dbEnableObjectValidity = a.EnableObjectValidity,
            .dbValidityRemindDays = a.ValidityRemindDays.GetValueOrDefault(0),
            .dbTimeZone = a.TimeZone,
            .dbTicketTemplate = a.TicketTemplate,
            .dbID_Languages = a.ID_Languages,
            .dbID_PI_Currency = a.ID_PI_Currency,
            .dbAPIIntegrationRequired = a.APIIntegrationRequired,
            .dbEnableSSO = a.EnableSSO,
            .dbIsEnableERPTransactionProcess = a.IsEnableERPTransactionProcess
    }).FirstOrDefault

    End Function
    ''' <summary>
    ''' Reads dbClientID_DormeVelClientBasic from the first BLSetup.GetSetupData entry. clientId is
    ''' set to 0 just before the test, so the lookup always runs.
    ''' </summary>
    Public Function GetClientID() As Integer
        Try
            Dim clientId As Integer?
            clientId = 0
            If clientId = 0 Then
                clientId = (From a In BLSetup.GetSetupData Select a.dbClientID_DormeVelClientBasic).FirstOrDefault
            End If
            Return clientId
        Catch ex As Exception
            Dim clientId As Integer?
            clientId = (From a In BLSetup.GetSetupData Select a.dbClientID_DormeVelClientBasic).FirstOrDefault
            Return clientId
        End Try
    End Function
#Region "Private Methods For Testing"
    ''' <summary>
    ''' The single source of the row query for every list method here. Being Shared and Private, it
    ''' is composed on only inside this class.
    ''' </summary>
    Private Shared Function GetQuery() As IQueryable(Of BralaVex.DormeVelClientBasic)
        Return DLClients.GetAllClients()
    End Function
#End Region
End Class
