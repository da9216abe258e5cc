' Holds one client address as a serializable data contract and reads and writes it through the
' DLClientAddress data layer. For inserts and updates, the argument and a new
' DormeVelClientAddress are handed to MapToLinqEntity, and that row object is passed to the data
' layer. For reads, a DormeVelClientAddress query is narrowed by client or address id, or paged,
' and GetData turns each row into a new BLClientAddress inside that same query. The paging methods
' turn a page number into a row offset, can apply a text filter through System.Linq.Dynamic.Core
' to the projected objects, and report the matching count through a ByRef argument. None of the
' query methods read the instance's own properties.
Imports BralaVex
Imports PI.Logging
Imports PI.Utilities
Imports PI.TranslationLayer
Imports System.Linq.Dynamic.Core
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.Web.UI.WebControls


<Serializable()>
<Runtime.Serialization.DataContract()>
Partial Public Class BLClientAddress
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Every property below is a plain backing field with a DataMember attribute, so each one
    ''' travels in the data contract, and no setter validates its value.
    ''' </summary>
    Private _dbClientAddressId As Integer
    <DataMember()> Public Property dbClientAddressId() As Integer
        Get
            Return _dbClientAddressId
        End Get
        Set(ByVal value As Integer)
            _dbClientAddressId = value
        End Set
    End Property
    Private _dbClientId As Integer
    <DataMember()> Public Property dbClientId() As Integer
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer)
            _dbClientId = value
        End Set
    End Property
    Private _dbIsMainAddress As Boolean
    <DataMember()> Public Property dbIsMainAddress() As Boolean
        Get
            Return _dbIsMainAddress
        End Get
        Set(ByVal value As Boolean)
            _dbIsMainAddress = value
        End Set
    End Property
    Private _dbAddress As String
    <DataMember()> Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(ByVal value As String)
            _dbAddress = value
        End Set
    End Property
    Private _dbLattitude As String
    <DataMember()> Public Property dbLattitude() As String
        Get
            Return _dbLattitude
        End Get
        Set(ByVal value As String)
            _dbLattitude = value
        End Set
    End Property
    Private _dbLongitude As String
    <DataMember()> Public Property dbLongitude() As String
        Get
            Return _dbLongitude
        End Get
        Set(ByVal value As String)
            _dbLongitude = value
        End Set
    End Property
    Private _dbLocalidade As String
    <DataMember()> Public Property dbLocalidade() As String
        Get
            Return _dbLocalidade
        End Get
        Set(ByVal value As String)
            _dbLocalidade = value
        End Set
    End Property
    Private _dbConselho As String
    <DataMember()> Public Property dbConselho() As String
        Get
            Return _dbConselho
        End Get
        Set(ByVal value As String)
            _dbConselho = value
        End Set
    End Property
    Private _dbDistrito As String
    <DataMember()> Public Property dbDistrito() As String
        Get
            Return _dbDistrito
        End Get
        Set(ByVal value As String)
            _dbDistrito = value
        End Set
    End Property
    Private _dbCodigpoPostal As String
    <DataMember()> Public Property dbCodigpoPostal() As String
        Get
            Return _dbCodigpoPostal
        End Get
        Set(ByVal value As String)
            _dbCodigpoPostal = value
        End Set
    End Property
    Private _dbCountryId As Integer
    <DataMember()> Public Property dbCountryId() As Integer
        Get
            Return _dbCountryId
        End Get
        Set(ByVal value As Integer)
            _dbCountryId = value
        End Set
    End Property
    Private _dbCountryDescription As String
    <DataMember()> Public Property dbCountryDescription() As String
        Get
            Return _dbCountryDescription
        End Get
        Set(ByVal value As String)
            _dbCountryDescription = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at Integer.MaxValue, not Nothing, so an instance that was never filled reports that
    ''' value rather than null; GetData overwrites it from the CreatorUserId column.
    ''' </summary>
    Private _dbCreatorUserId As Integer? = Integer.MaxValue
    <DataMember()> Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value
        End Set
    End Property

    ''' <summary>
    ''' Likewise starts at Date.MaxValue; the same holds for the modifier id and modified date
    ''' below, and GetData replaces all four with the stored values.
    ''' </summary>
    Private _dbCreationDate As DateTime? = Date.MaxValue
    <DataMember()> Public Property dbCreationDate() As DateTime?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime?)
            _dbCreationDate = value
        End Set
    End Property

    Private _dbModifierUserId As Integer? = Integer.MaxValue
    <DataMember()> Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property
    Private _dbModifiedDate As DateTime? = Date.MaxValue
    <DataMember()> Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property
    ''' <summary>
    ''' These nullable ids start as Nothing explicitly, unlike the audit fields above.
    ''' </summary>
    Private _dbID_PI_Entity As Long? = Nothing
    <DataMember()> Public Property dbID_PI_Entity() As Long?
        Get
            Return _dbID_PI_Entity
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_Entity = value
        End Set
    End Property
    Private _dbID_PI_AddressType As Long? = Nothing
    <DataMember()> Public Property dbID_PI_AddressType() As Long?
        Get
            Return _dbID_PI_AddressType
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_AddressType = value
        End Set
    End Property
    ''' <summary>
    ''' Starts False rather than Nothing, so a new instance reads as inactive; the objects returned
    ''' by CheckDependencyForClientaddress keep this default.
    ''' </summary>
    Private _dbActive As Boolean? = False
    Private _dbObservations As String
    <DataMember()> Public Property dbActive() As Boolean?
        Get
            Return _dbActive
        End Get
        Set(ByVal value As Boolean?)
            _dbActive = value
        End Set
    End Property
    <DataMember()> Public Property dbObservations() As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property
    Private _companyUsersAddress As Boolean? = False
    <DataMember()> Public Property CompanyUsersAddress() As Boolean?
        Get
            Return _companyUsersAddress
        End Get
        Set(ByVal value As Boolean?)
            _companyUsersAddress = value
        End Set
    End Property
    Private _dbSectionId As String
    <DataMember()> Public Property dbSectionId() As String
        Get
            Return _dbSectionId
        End Get
        Set(ByVal value As String)
            _dbSectionId = value
        End Set
    End Property
    Private _dbSectionDesc As String
    <DataMember()> Public Property dbSectionDesc() As String
        Get
            Return _dbSectionDesc
        End Get
        Set(ByVal value As String)
            _dbSectionDesc = value
        End Set
    End Property
    Private _dbERP_Code As String
    <DataMember()> Public Property dbERP_Code() As String
        Get
            Return _dbERP_Code
        End Get
        Set(ByVal value As String)
            _dbERP_Code = value
        End Set
    End Property
    Private _dbContractRefNo As String
    <DataMember()> Public Property dbContractRefNo() As String
        Get
            Return _dbContractRefNo
        End Get
        Set(ByVal value As String)
            _dbContractRefNo = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The argument and a new DormeVelClientAddress are handed to MapToLinqEntity, and that row
    ''' object is what the data layer receives; its Long result is returned unchanged.
    ''' </summary>
    Public Function InsertClientAddress(ByVal entity As BLClientAddress) As Long
        Dim entityData As New DormeVelClientAddress
        Me.MapToLinqEntity(entity, entityData)
        Return DLClientAddress.InsertClientAddress(entityData)
    End Function

    ''' <summary>
    ''' A fresh DormeVelClientAddress is built rather than a stored row being loaded. The values
    ''' sent are only those mapped from the argument.
    ''' </summary>
    Public Function UpdateClientAddress(ByVal entity As BLClientAddress) As Long
        Dim entityData As New DormeVelClientAddress
        Me.MapToLinqEntity(entity, entityData)
        ' The Long returned is the data layer's result, passed through unchanged.
        Return DLClientAddress.UpdateClientAddress(entityData)
    End Function

    Public Function GetAllClientAddress(ByVal clientId As Integer) As List(Of BLClientAddress)
        ' The base query from GetQuery is narrowed by ClientId before GetData projects it, so the
        ' filter runs on the row column; a client with no addresses yields an empty list.
        Dim qClientAddress = GetQuery()
        Return GetData(From a In qClientAddress Where a.ClientId = clientId Select a).ToList()
    End Function

    Public Function GetClientAddress(ByVal clientaddressid As Long) As List(Of BLClientAddress)
        Dim qClientAddress = GetQuery()
        ' Returns a list even for a single id: empty when no row matches, otherwise the matching
        ' rows.
        Return GetData(From a In qClientAddress Where a.ClientAddressId = clientaddressid Select a).ToList()
    End Function

    ''' <summary>
    ''' The optional clientid defaults to 0 and, like the returned String, is passed straight
    ''' through to the data layer.
    ''' </summary>
    Public Function DeleteClientAddress(ByVal clientAddressId As Long, Optional ByVal clientid As Long = 0) As String
        Return DLClientAddress.DeleteClientAddress(clientAddressId, clientid)
    End Function

    Public Function CheckDependencyForClientaddress(ByVal clientaddressId As Long) As List(Of BLClientAddress)
        ' Only dbIsMainAddress is copied from each returned row; every other property of these
        ' objects keeps its initial value, such as dbCreatorUserId at Integer.MaxValue.
        Return (From qclientaddress In DLClientAddress.CheckDependencyForClientAddress(clientaddressId) Select New BLClientAddress() With {.dbIsMainAddress = qclientaddress.IsMainAddress}).ToList()
    End Function
    Public Function UpdateClientAddressforMainAddress(ByVal clientaddresId As Integer, ByVal ismainaddress As Boolean) As Long
        Return DLClientAddress.UpdateClientAddressforMainAddress(clientaddresId, ismainaddress)
    End Function

    Public Function GetClientsAddressPagingData(ByVal ClientId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                                ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLClientAddress)

        ' The page number becomes a zero-based row offset: pageIndex 2 with pageSize 10 gives 20,
        ' so Skip(20).Take(10) returns rows 21 to 30.
        pageIndex = pageIndex * pageSize
        Dim clientAddress = DLClientAddress.GetAllClientAddress(ClientId)
        Dim data As List(Of BLClientAddress)
        ' In Visual Basic a Nothing string also compares equal to String.Empty, so an unset filter
        ' takes this branch too, where recordCount is the client's full address count.
        If filterContition = String.Empty Then
            recordCount = clientAddress.Count
            data = GetData(clientAddress.Skip(pageIndex).Take(pageSize)).ToList()
        Else
            ' The filter string is parsed by System.Linq.Dynamic.Core against the projected
            ' BLClientAddress, so it must use its property names such as dbAddress, not row
            ' columns; recordCount is taken from the filtered set before paging.
            Dim _data = GetData(clientAddress).Where(filterContition)
            recordCount = _data.Count
            data = _data.Skip(pageIndex).Take(pageSize).ToList()
        End If
        Return data
    End Function

    Public Function GetDelegationAdressPagingData(ByVal ClientId As Integer, ByVal employeeId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                                ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLClientAddress)

        ' Same offset arithmetic as in GetClientsAddressPagingData; the offset and the ByRef
        ' recordCount are passed on, but PrepareDelegationAdress does not read them, so all
        ' counting, filtering and paging happen below.
        pageIndex = pageIndex * pageSize
        Dim dataDelegationAdress = PrepareDelegationAdress(ClientId, employeeId, pageIndex, pageSize, recordCount, filterContition)
        Dim data As List(Of BLClientAddress)
        If filterContition = String.Empty Then
            recordCount = dataDelegationAdress.Count
            data = dataDelegationAdress.Skip(pageIndex).Take(pageSize).ToList()
        Else
            ' The dynamic Where runs on BLClientAddress objects from the projection, under the
            ' same property-name rule as the client paging method; recordCount counts matches
            ' before Skip and Take.
            Dim _data = CType(dataDelegationAdress.Where(filterContition), IQueryable(Of BLClientAddress))
            recordCount = _data.Count
            data = _data.Skip(pageIndex).Take(pageSize).ToList()
        End If
        Return data
    End Function

    ''' <summary>
    ''' The client's addresses (delegations); for an employee, only those he is a branch user of.
    ''' The caller filters and pages the result.
    ''' </summary>
    Private Function PrepareDelegationAdress(ByVal ClientId As Integer, ByVal employeeId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                             ByRef recordCount As Integer, ByVal filterContition As String) As IQueryable(Of BLClientAddress)
        Dim clientAddress = DLClientAddress.GetAllClientAddress(ClientId)
        ' An employeeId of 0 or below leaves the client's full address list unfiltered; a positive
        ' id keeps addresses with at least one CompanyBranchUsers row carrying that
        ' EmployeeId_DormeVelEmployeeBasics.
        If employeeId > 0 Then clientAddress = clientAddress.Where(Function(a) a.CompanyBranchUsers.Any(Function(b) b.EmployeeId_DormeVelEmployeeBasics = employeeId))
        Return GetData(clientAddress)
    End Function

    Private Shared Function GetQuery() As IQueryable(Of DormeVelClientAddress)
        ' The 0 argument is passed as is; GetAllClientAddress and GetClientAddress add their own
        ' Where on this query, while the paging methods call DLClientAddress.GetAllClientAddress
        ' with the real client id instead.
        Return DLClientAddress.GetAllClientAddress(0)
    End Function
    ''' <summary>
    ''' The projection stays inside the IQueryable, so LINQ to SQL builds it into the SQL.
    ''' dbCountryDescription is read through the DormeVelMastCountry association in that same
    ''' query.
    ''' </summary>
    Private Shared Function GetData(ByVal pqClientAddress As IQueryable(Of DormeVelClientAddress)) As IQueryable(Of BLClientAddress)
        ' Because each property here is assigned explicitly, a null in a nullable column such as
        ' CreatorUserId or Active replaces the MaxValue or False initial value with Nothing.
        Return From a In pqClientAddress
               Select New BLClientAddress() With {.dbAddress = a.Address, .dbClientAddressId = a.ClientAddressId, .dbLocalidade = a.Localidade _
                                                  , .dbConselho = a.Conselho, .dbDistrito = a.Distrito, .dbCodigpoPostal = a.CodigpoPostal _
                                                  , .dbCountryId = a.CountryId, .dbIsMainAddress = a.IsMainAddress, .dbLattitude = a.Lattitude _
                                                  , .dbLongitude = a.Longitude, .dbCountryDescription = a.DormeVelMastCountry.Description _
                                                  , .dbCreatorUserId = a.CreatorUserId, .dbCreationDate = a.CreationDate, .dbModifierUserId = a.ModifierUserId, .dbID_PI_AddressType = a.ID_PI_AddressType _
                                                  , .dbID_PI_Entity = a.ID_PI_Entity, .dbObservations = a.Observations, .dbActive = a.Active _
                                                  , .dbERP_Code = a.ERP_Code, .dbContractRefNo = a.ContractRefNo, .dbModifiedDate = a.ModifiedDate}
    End Function


End Class
