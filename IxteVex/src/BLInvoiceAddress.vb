Imports BralaVex
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities
Imports System.Data.Linq.SqlClient

''' <summary>
''' Marks the class for DataContractSerializer, which only writes members tagged DataMember, so a
''' property added later stays out of the serialized form unless it gets the attribute too.
''' </summary>
<DataContract()>
Public Class BLInvoiceAddress
    Inherits BaseBusiness

    ''' <summary>
    ''' As an Int64 this defaults to 0 on a new instance, and the property only stores what it is
    ''' given, so 0 is what readers see until Id is assigned.
    ''' </summary>
    Private _id As Int64
<DataMember()>
Public Property Id() As Int64
Get
Return _id
End Get
Set(value As System.Int64)
_id = value
End Set
End Property

''' <summary>
''' Unlike the title, postal-code and country references, this id is not nullable, so every instance
''' carries a number, 0 when never set.
''' </summary>
Private _id_PI_Entity As Int64
<DataMember()>
Public Property Id_PI_Entity() As Int64
Get
Return _id_PI_Entity
End Get
Set(value As System.Int64)
_id_PI_Entity = value
End Set
End Property

''' <summary>
''' Nullable so an absent title reference can stay Nothing instead of 0; the Title string below is
''' stored separately and nothing here keeps the two consistent.
''' </summary>
Private _id_PI_Title As Nullable(Of Int64)
<DataMember()>
Public Property Id_PI_Title() As Nullable(Of Int64)
Get
Return _id_PI_Title
End Get
Set(value As System.Nullable(Of Int64))
_id_PI_Title = value
End Set
End Property

Private _title As String
<DataMember()>
Public Property Title() As String
Get
Return _title
End Get
Set(value As String)
_title = value
End Set
End Property

''' <summary>
''' Like every setter in this class, this stores the value as given, with no trimming, format check
''' or null check.
''' </summary>
Private _nif As String
<DataMember()>
Public Property NIF() As String
Get
Return _nif
End Get
Set(value As System.String)
_nif = value
End Set
End Property

Private _nameofEstablishment As String
<DataMember()>
Public Property NameofEstablishment() As String
Get
Return _nameofEstablishment
End Get
Set(value As System.String)
_nameofEstablishment = value
End Set
End Property

Private _county As String
<DataMember()>
Public Property County() As String
Get
Return _county
End Get
Set(value As System.String)
_county = value
End Set
End Property

''' <summary>
''' Typed Nullable(Of Int32), narrower than the Int64 ids above, so copying an Int64 value into it
''' needs a conversion that can overflow.
''' </summary>
Private _countryId_DormeVelMastCountry As Nullable(Of Int32)
<DataMember()>
Public Property CountryId_DormeVelMastCountry() As Nullable(Of Int32)
Get
Return _countryId_DormeVelMastCountry
End Get
Set(value As System.Nullable(Of Int32))
_countryId_DormeVelMastCountry = value
End Set
End Property

''' <summary>
''' Independent of Id_PI_PostalCode: assigning either one leaves the other unchanged.
''' </summary>
Private _postalCode As String
<DataMember()>
Public Property PostalCode() As String
Get
Return _postalCode
End Get
Set(value As System.String)
_postalCode = value
End Set
End Property

Private _id_PI_PostalCode As Nullable(Of Int64)
<DataMember()>
Public Property Id_PI_PostalCode() As Nullable(Of Int64)
Get
Return _id_PI_PostalCode
End Get
Set(value As System.Nullable(Of Int64))
_id_PI_PostalCode = value
End Set
End Property

Private _address As String
<DataMember()>
Public Property [Address]() As String
Get
Return _address
End Get
Set(value As System.String)
_address = value
End Set
End Property

Private _doorNo As String
<DataMember()>
Public Property DoorNo() As String
Get
Return _doorNo
End Get
Set(value As System.String)
_doorNo = value
End Set
End Property

Private _floor As String
<DataMember()>
Public Property Floor() As String
Get
Return _floor
End Get
Set(value As System.String)
_floor = value
End Set
End Property

Private _block As String
<DataMember()>
Public Property Block() As String
Get
Return _block
End Get
Set(value As System.String)
_block = value
End Set
End Property

Private _location As String
<DataMember()>
Public Property Location() As String
Get
Return _location
End Get
Set(value As System.String)
_location = value
End Set
End Property

Private _telephone As String
<DataMember()>
Public Property Telephone() As String
Get
Return _telephone
End Get
Set(value As System.String)
_telephone = value
End Set
End Property

Private _email As String
<DataMember()>
Public Property Email() As String
Get
Return _email
End Get
Set(value As System.String)
_email = value
End Set
End Property

Private _observation As String
<DataMember()>
Public Property Observation() As String
Get
Return _observation
End Get
Set(value As System.String)
_observation = value
End Set
End Property

''' <summary>
''' A Boolean, so it is False unless set and is always serialized with a value.
''' </summary>
Private _allowCredit As Boolean
<DataMember()>
Public Property AllowCredit() As Boolean
Get
Return _allowCredit
End Get
Set(value As System.Boolean)
_allowCredit = value
End Set
End Property

''' <summary>
''' A stored flag only; the address setters do not touch it, so it stays False after Address, DoorNo
''' or the other fields change unless a caller sets it.
''' </summary>
Private _isAddressChanged As Boolean
<DataMember()>
Public Property IsAddressChanged() As Boolean
Get
Return _isAddressChanged
End Get
Set(value As System.Boolean)
_isAddressChanged = value
End Set
End Property


    ''' <summary>
    ''' Nullable(Of Integer) is Int32, so an Int64 id copied in here must fit that range; Nothing
    ''' marks no client.
    ''' </summary>
    Private _clientId As Nullable(Of Integer)
<DataMember()>
    Public Property ClientID() As Nullable(Of Integer)
Get
Return _clientId
End Get
        Set(value As Nullable(Of Integer))
_clientId = value
End Set
End Property

    ''' <summary>
    ''' Same Int32 nullable form as ClientID, with Nothing meaning no product type.
    ''' </summary>
    Private _productTypeId As Nullable(Of Integer)
    <DataMember()>
    Public Property ProductTypeId() As Nullable(Of Integer)
        Get
            Return _productTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _productTypeId = value
        End Set
    End Property
End Class
