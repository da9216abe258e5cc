' Carries a project object's location, classification, contact and service details across a WCF
' data contract, and builds lists of them from the data layer. The single shared method,
' GetParentAddress, asks DLProjectObjects for rows by project-object id, copies most columns into
' new instances through an object initializer, and materialises them with ToList. The fields it
' does not copy keep the defaults set on their declarations, so those properties on its results
' hold declaration defaults rather than data.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports BralaVex

''' <summary>
''' Deserialization through DataContractSerializer does not run the field initializers below, so
''' omitted members arrive as 0, False or Nothing instead of Int32.MaxValue.
''' </summary>
<DataContract()> _
Public Class BLProjectObjectParent
Inherits BaseBusiness


#Region " Private Variables "
''' <summary>
''' Non-nullable ids start at Int32.MaxValue, so on an instance created with New an unset id can be
''' told apart from a stored 0.
''' </summary>
Private _dbProjectObjectId As Int32 = Int32.MaxValue
Private _dbProjectId As Int32 = Int32.MaxValue
Private _dbObjectName As String
''' <summary>
''' Although nullable, this field, _dbNaturezaId and _dbTypologiaId start at Int32.MaxValue rather
''' than Nothing, so HasValue is True on a fresh instance; GetParentAddress overwrites NaturezaId
''' and TypologiaId but never ParentId.
''' </summary>
Private _dbParentId As Int32? = Int32.MaxValue

Private _dbGoObjectType As String
''' <summary>
''' Boolean flags default to False; GetParentAddress copies IsAddressInherited and
''' IsRelatorioapplicable but not IsRelatorioServices.
''' </summary>
Private _dbIsAddressInherited As Boolean
Private _dbAddress As String
Private _dbLocalidade As String
''' <summary>
''' Coordinates are kept as text, so no numeric range or format is checked here.
''' </summary>
Private _dbLattitude As String
Private _dbLongitude As String
Private _dbConselho As String
Private _dbDistrito As String
Private _dbCodigoPostal As String
Private _dbCountryId As Int32 = Int32.MaxValue
Private _dbIsRelatorioapplicable As Boolean
Private _dbObservations As String
Private _dbNaturezaId As Int32? = Int32.MaxValue

Private _dbIdade As String
Private _dbArea As String
Private _dbTypologiaId As Int32? = Int32.MaxValue
Private _dbEmailId As String
Private _dbPhone As String
Private _dbIsRelatorioServices As Boolean
''' <summary>
''' GetParentAddress never sets _dbServiceType or _dbServiceId, so its results keep Nothing and the
''' Int32.MaxValue start value for them.
''' </summary>
Private _dbServiceType As String
Private _dbServiceId As Int32 = Int32.MaxValue


#End Region
#Region " Properties "
<DataMember()> _
    Public Property dbProjectObjectId() As Int32
   Get
      Return _dbProjectObjectId
   End Get
   Set(ByVal value As Int32)
      _dbProjectObjectId = value
   End Set
End Property
<DataMember()> _
Public Property dbProjectId() As Int32
   Get
      Return _dbProjectId
   End Get
   Set(ByVal value As Int32)
      _dbProjectId = value
   End Set
End Property
<DataMember()> _
Public Property dbObjectName() As String
   Get
      Return _dbObjectName
   End Get
   Set(ByVal value As String)
      _dbObjectName = value
   End Set
End Property
<DataMember()> _
Public Property dbParentId() As Int32?
   Get
      Return _dbParentId
   End Get
   Set(ByVal value As Int32?)
      _dbParentId = value
   End Set
End Property

<DataMember()> _
Public Property dbGoObjectType() As String
   Get
      Return _dbGoObjectType
   End Get
   Set(ByVal value As String)
      _dbGoObjectType = value
   End Set
End Property
<DataMember()> _
Public Property dbIsAddressInherited() As Boolean
   Get
      Return _dbIsAddressInherited
   End Get
   Set(ByVal value As Boolean)
      _dbIsAddressInherited = value
   End Set
End Property
<DataMember()> _
Public Property dbAddress() As String
   Get
      Return _dbAddress
   End Get
   Set(ByVal value As String)
      _dbAddress = value
   End Set
End Property
<DataMember()> _
Public Property dbLocalidade() As String
   Get
      Return _dbLocalidade
   End Get
   Set(ByVal value As String)
      _dbLocalidade = value
   End Set
End Property
<DataMember()> _
Public Property dbLattitude() As String
   Get
      Return _dbLattitude
   End Get
   Set(ByVal value As String)
      _dbLattitude = value
   End Set
End Property
<DataMember()> _
Public Property dbLongitude() As String
   Get
      Return _dbLongitude
   End Get
   Set(ByVal value As String)
      _dbLongitude = value
   End Set
End Property
<DataMember()> _
Public Property dbConselho() As String
   Get
      Return _dbConselho
   End Get
   Set(ByVal value As String)
      _dbConselho = value
   End Set
End Property
<DataMember()> _
Public Property dbDistrito() As String
   Get
      Return _dbDistrito
   End Get
   Set(ByVal value As String)
      _dbDistrito = value
   End Set
End Property
<DataMember()> _
Public Property dbCodigoPostal() As String
   Get
      Return _dbCodigoPostal
   End Get
   Set(ByVal value As String)
      _dbCodigoPostal = value
   End Set
End Property
<DataMember()> _
Public Property dbCountryId() As Int32
   Get
      Return _dbCountryId
   End Get
   Set(ByVal value As Int32)
      _dbCountryId = value
   End Set
End Property
<DataMember()> _
Public Property dbIsRelatorioapplicable() As Boolean
   Get
      Return _dbIsRelatorioapplicable
   End Get
   Set(ByVal value As Boolean)
      _dbIsRelatorioapplicable = value
   End Set
End Property
<DataMember()> _
Public Property dbObservations() As String
   Get
      Return _dbObservations
   End Get
   Set(ByVal value As String)
      _dbObservations = value
   End Set
End Property
''' <summary>
''' The setter accepts Nothing, which replaces the Int32.MaxValue start value and makes HasValue
''' False.
''' </summary>
<DataMember()> _
Public Property dbNaturezaId() As Int32?
   Get
      Return _dbNaturezaId
   End Get
   Set(ByVal value As Int32?)
      _dbNaturezaId = value
   End Set
End Property

<DataMember()> _
Public Property dbIdade() As String
   Get
      Return _dbIdade
   End Get
   Set(ByVal value As String)
      _dbIdade = value
   End Set
End Property
<DataMember()> _
Public Property dbArea() As String
   Get
      Return _dbArea
   End Get
   Set(ByVal value As String)
      _dbArea = value
   End Set
End Property
<DataMember()> _
Public Property dbTypologiaId() As Int32?
   Get
      Return _dbTypologiaId
   End Get
   Set(ByVal value As Int32?)
      _dbTypologiaId = value
   End Set
End Property
<DataMember()> _
Public Property dbIsRelatorioServices() As Boolean
   Get
      Return _dbIsRelatorioServices
   End Get
   Set(ByVal value As Boolean)
      _dbIsRelatorioServices = value
   End Set
End Property
<DataMember()> _
Public Property dbServiceType() As String
   Get
      Return _dbServiceType
   End Get
   Set(ByVal value As String)
      _dbServiceType = value
   End Set
End Property
<DataMember()> _
Public Property dbServiceId() As String
   Get
      Return _dbServiceId
   End Get
   Set(ByVal value As String)
      _dbServiceId = value
   End Set
End Property

''' <summary>
''' Email and phone are free text; GetParentAddress copies them as they stand, with no format check.
''' </summary>
<DataMember()> _
Public Property dbEmailId() As String
   Get
      Return _dbEmailId
   End Get
   Set(ByVal value As String)
      _dbEmailId = value
   End Set
End Property
<DataMember()> _
Public Property dbPhone() As String
   Get
      Return _dbPhone
   End Get
   Set(ByVal value As String)
      _dbPhone = value
   End Set
End Property
#End Region

''' <summary>
''' Returns one instance per row the data layer gives for ProjectObjectId, so the list can be empty
''' or hold several entries. dbParentId, dbServiceId, dbServiceType and dbIsRelatorioServices are
''' not copied and keep their field defaults. ToList runs the query before returning.
''' </summary>
Public Shared Function GetParentAddress(ByVal ProjectObjectId As Int32) As List(Of BLProjectObjectParent)
   Return DLProjectObjects.GetParentAddress(ProjectObjectId) _
   .Select(Function(a) New BLProjectObjectParent() With _
            {
               .dbAddress = a.Address _
               , .dbLocalidade = a.Localidade _
               , .dbConselho = a.Conselho _
               , .dbDistrito = a.Distrito _
               , .dbCodigoPostal = a.CodigoPostal _
               , .dbCountryId = a.CountryId _
               , .dbLongitude = a.Longitude _
               , .dbLattitude = a.Lattitude _
               , .dbArea = a.Area _
               , .dbGoObjectType = a.GoObjectType _
               , .dbIdade = a.Idade _
               , .dbIsAddressInherited = a.IsAddressInherited _
               , .dbIsRelatorioapplicable = a.IsRelatorioapplicable _
               , .dbNaturezaId = a.NaturezaId _
               , .dbObjectName = a.ObjectName _
               , .dbObservations = a.Observations _
               , .dbProjectId = a.ProjectId _
               , .dbProjectObjectId = a.ProjectObjectId _
               , .dbTypologiaId = a.TypologiaId _
               , .dbEmailId = a.EmailId _
               , .dbPhone = a.Phone _
            }).ToList()
End Function

End Class
