Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


   
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Establishment")>  _
Public Class PI_Establishment
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_Entity As Long
	
	Private _NameofEstablishment As String
	
	Private _Features As String
	
	Private _Addresses As String
	
	Private _PostalCode As String
	
	Private _Location As String
	
	Private _County As String
	
	Private _District As String
	
	Private _CountryId_DormeVelMastCountry As System.Nullable(Of Integer)
	
	Private _Latitude As String
	
	Private _Longitude As String
	
	Private _EMail As String
	
	Private _Telephone As String
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Radius As String
	
	Private _NaturezaId_DormeVelMastNatureza As System.Nullable(Of Integer)
	
	Private _RegionId_DormeVelMastRegions As System.Nullable(Of Integer)
	
	Private _DoorNo As String
	
	Private _Floor As String
	
	Private _Block As String
	
	Private _InvoiceAddress As Boolean
	
	Private _ID_PI_PostalCode As System.Nullable(Of Long)
	
	Private _Observation As String
	
	Private _NIF As String
	
	Private _ID_PI_Title As System.Nullable(Of Long)
	
	Private _ID_PI_ExternalUsers As System.Nullable(Of Long)
	
	Private _ID_PI_EconomicActivities As System.Nullable(Of Long)
	
	Private _Erp_AddressCode As String
	
	Private _Erp_ClientName As String
	
	Private _CUIId As String
	
	Private _IsDeleted As Boolean
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _AssetNumber As String
	
	Private _ValidityDate As System.Nullable(Of Date)
	
	Private _ValidityApplyDate As System.Nullable(Of Date)
	
	Private _ValidityIntervalType As System.Nullable(Of Char)
	
	Private _ValidityInterval As System.Nullable(Of Integer)
	
	Private _ID_PI_Cluster As System.Nullable(Of Long)
	
	Private _EmployeeId_DormeVelEmployeeBasics_Technico As System.Nullable(Of Integer)
	
	Private _IsDefault As System.Nullable(Of Boolean)
	
	Private _GEOLocation As String
	
	Private _ParentId As System.Nullable(Of Long)
	
	Private _CreatedFrom As String
	
	Private _ParentEstablishmentName As String
	
	Private _PI_ObjectAttributes As EntitySet(Of PI_ObjectAttribute)
	
	Private _DormeVelProjectDocuments As EntitySet(Of DormeVelProjectDocument)
	
	Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)
	
	Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
	
	Private _DormeVelProjectObjects1 As EntitySet(Of DormeVelProjectObject)
	
	Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)
	
	Private _DormeVelAgendamentors As EntitySet(Of DormeVelAgendamentor)
	
	Private _DormeVelMastCountry As EntityRef(Of DormeVelMastCountry)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _PI_EconomicActivity As EntityRef(Of PI_EconomicActivity)
	
	Private _PI_Entity As EntityRef(Of PI_Entity)
	
	Private _PI_ExternalUser As EntityRef(Of PI_ExternalUser)
	
	Private _PI_PostalCode As EntityRef(Of PI_PostalCode)
	
	Private _PI_Title As EntityRef(Of PI_Title)
	
	Private _DormeVelMastRegion As EntityRef(Of DormeVelMastRegion)
	
	Private _DormeVelMastNatureza As EntityRef(Of DormeVelMastNatureza)
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Public Sub New()
		MyBase.New
		Me._PI_ObjectAttributes = New EntitySet(Of PI_ObjectAttribute)(AddressOf Me.attach_PI_ObjectAttributes, AddressOf Me.detach_PI_ObjectAttributes)
		Me._DormeVelProjectDocuments = New EntitySet(Of DormeVelProjectDocument)(AddressOf Me.attach_DormeVelProjectDocuments, AddressOf Me.detach_DormeVelProjectDocuments)
		Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
		Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
		Me._DormeVelProjectObjects1 = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects1, AddressOf Me.detach_DormeVelProjectObjects1)
		Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
		Me._DormeVelAgendamentors = New EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
		Me._DormeVelMastCountry = CType(Nothing, EntityRef(Of DormeVelMastCountry))
		Me._DormeVelEmployeeBasic = CType(Nothing, EntityRef(Of DormeVelEmployeeBasic))
		Me._PI_EconomicActivity = CType(Nothing, EntityRef(Of PI_EconomicActivity))
		Me._PI_Entity = CType(Nothing, EntityRef(Of PI_Entity))
		Me._PI_ExternalUser = CType(Nothing, EntityRef(Of PI_ExternalUser))
		Me._PI_PostalCode = CType(Nothing, EntityRef(Of PI_PostalCode))
		Me._PI_Title = CType(Nothing, EntityRef(Of PI_Title))
		Me._DormeVelMastRegion = CType(Nothing, EntityRef(Of DormeVelMastRegion))
		Me._DormeVelMastNatureza = CType(Nothing, EntityRef(Of DormeVelMastNatureza))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value) = False) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_Entity() As Long
		Get
			Return Me._ID_PI_Entity
		End Get
		Set
			If ((Me._ID_PI_Entity = value) = False) Then
				If Me._PI_Entity.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Entity = value
				Me.SendPropertyChanged("ID_PI_Entity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NameofEstablishment", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)>  _
	Public Property NameofEstablishment() As String
		Get
			Return Me._NameofEstablishment
		End Get
		Set
			If (String.Equals(Me._NameofEstablishment, value) = False) Then
				Me.SendPropertyChanging
				Me._NameofEstablishment = value
				Me.SendPropertyChanged("NameofEstablishment")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Features", DbType:="VarChar(400)")>  _
	Public Property Features() As String
		Get
			Return Me._Features
		End Get
		Set
			If (String.Equals(Me._Features, value) = False) Then
				Me.SendPropertyChanging
				Me._Features = value
				Me.SendPropertyChanged("Features")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Addresses", DbType:="VarChar(100)")>  _
	Public Property Addresses() As String
		Get
			Return Me._Addresses
		End Get
		Set
			If (String.Equals(Me._Addresses, value) = False) Then
				Me.SendPropertyChanging
				Me._Addresses = value
				Me.SendPropertyChanged("Addresses")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PostalCode", DbType:="VarChar(20)")>  _
	Public Property PostalCode() As String
		Get
			Return Me._PostalCode
		End Get
		Set
			If (String.Equals(Me._PostalCode, value) = False) Then
				Me.SendPropertyChanging
				Me._PostalCode = value
				Me.SendPropertyChanged("PostalCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Location", DbType:="VarChar(50)")>  _
	Public Property Location() As String
		Get
			Return Me._Location
		End Get
		Set
			If (String.Equals(Me._Location, value) = False) Then
				Me.SendPropertyChanging
				Me._Location = value
				Me.SendPropertyChanged("Location")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_County", DbType:="VarChar(50)")>  _
	Public Property County() As String
		Get
			Return Me._County
		End Get
		Set
			If (String.Equals(Me._County, value) = False) Then
				Me.SendPropertyChanging
				Me._County = value
				Me.SendPropertyChanged("County")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_District", DbType:="VarChar(30)")>  _
	Public Property District() As String
		Get
			Return Me._District
		End Get
		Set
			If (String.Equals(Me._District, value) = False) Then
				Me.SendPropertyChanging
				Me._District = value
				Me.SendPropertyChanged("District")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryId_DormeVelMastCountry", DbType:="Int")>  _
	Public Property CountryId_DormeVelMastCountry() As System.Nullable(Of Integer)
		Get
			Return Me._CountryId_DormeVelMastCountry
		End Get
		Set
			If (Me._CountryId_DormeVelMastCountry.Equals(value) = False) Then
				If Me._DormeVelMastCountry.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._CountryId_DormeVelMastCountry = value
				Me.SendPropertyChanged("CountryId_DormeVelMastCountry")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Latitude", DbType:="VarChar(30)")>  _
	Public Property Latitude() As String
		Get
			Return Me._Latitude
		End Get
		Set
			If (String.Equals(Me._Latitude, value) = False) Then
				Me.SendPropertyChanging
				Me._Latitude = value
				Me.SendPropertyChanged("Latitude")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
	Public Property Longitude() As String
		Get
			Return Me._Longitude
		End Get
		Set
			If (String.Equals(Me._Longitude, value) = False) Then
				Me.SendPropertyChanging
				Me._Longitude = value
				Me.SendPropertyChanged("Longitude")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EMail", DbType:="VarChar(50)")>  _
	Public Property EMail() As String
		Get
			Return Me._EMail
		End Get
		Set
			If (String.Equals(Me._EMail, value) = False) Then
				Me.SendPropertyChanging
				Me._EMail = value
				Me.SendPropertyChanged("EMail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Telephone", DbType:="VarChar(20)")>  _
	Public Property Telephone() As String
		Get
			Return Me._Telephone
		End Get
		Set
			If (String.Equals(Me._Telephone, value) = False) Then
				Me.SendPropertyChanging
				Me._Telephone = value
				Me.SendPropertyChanged("Telephone")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Radius", DbType:="VarChar(30)")>  _
	Public Property Radius() As String
		Get
			Return Me._Radius
		End Get
		Set
			If (String.Equals(Me._Radius, value) = False) Then
				Me.SendPropertyChanging
				Me._Radius = value
				Me.SendPropertyChanged("Radius")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId_DormeVelMastNatureza", DbType:="Int")>  _
	Public Property NaturezaId_DormeVelMastNatureza() As System.Nullable(Of Integer)
		Get
			Return Me._NaturezaId_DormeVelMastNatureza
		End Get
		Set
			If (Me._NaturezaId_DormeVelMastNatureza.Equals(value) = False) Then
				If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._NaturezaId_DormeVelMastNatureza = value
				Me.SendPropertyChanged("NaturezaId_DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RegionId_DormeVelMastRegions", DbType:="Int")>  _
	Public Property RegionId_DormeVelMastRegions() As System.Nullable(Of Integer)
		Get
			Return Me._RegionId_DormeVelMastRegions
		End Get
		Set
			If (Me._RegionId_DormeVelMastRegions.Equals(value) = False) Then
				If Me._DormeVelMastRegion.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._RegionId_DormeVelMastRegions = value
				Me.SendPropertyChanged("RegionId_DormeVelMastRegions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DoorNo", DbType:="VarChar(10)")>  _
	Public Property DoorNo() As String
		Get
			Return Me._DoorNo
		End Get
		Set
			If (String.Equals(Me._DoorNo, value) = False) Then
				Me.SendPropertyChanging
				Me._DoorNo = value
				Me.SendPropertyChanged("DoorNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Floor", DbType:="VarChar(10)")>  _
	Public Property Floor() As String
		Get
			Return Me._Floor
		End Get
		Set
			If (String.Equals(Me._Floor, value) = False) Then
				Me.SendPropertyChanging
				Me._Floor = value
				Me.SendPropertyChanged("Floor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Block", DbType:="VarChar(10)")>  _
	Public Property Block() As String
		Get
			Return Me._Block
		End Get
		Set
			If (String.Equals(Me._Block, value) = False) Then
				Me.SendPropertyChanging
				Me._Block = value
				Me.SendPropertyChanged("Block")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceAddress", DbType:="Bit NOT NULL")>  _
	Public Property InvoiceAddress() As Boolean
		Get
			Return Me._InvoiceAddress
		End Get
		Set
			If ((Me._InvoiceAddress = value) = False) Then
				Me.SendPropertyChanging
				Me._InvoiceAddress = value
				Me.SendPropertyChanged("InvoiceAddress")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_PostalCode", DbType:="BigInt")>  _
	Public Property ID_PI_PostalCode() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_PostalCode
		End Get
		Set
			If (Me._ID_PI_PostalCode.Equals(value) = False) Then
				If Me._PI_PostalCode.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_PostalCode = value
				Me.SendPropertyChanged("ID_PI_PostalCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="VarChar(200)")>  _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set
			If (String.Equals(Me._Observation, value) = False) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIF", DbType:="VarChar(50)")>  _
	Public Property NIF() As String
		Get
			Return Me._NIF
		End Get
		Set
			If (String.Equals(Me._NIF, value) = False) Then
				Me.SendPropertyChanging
				Me._NIF = value
				Me.SendPropertyChanged("NIF")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Title", DbType:="BigInt")>  _
	Public Property ID_PI_Title() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Title
		End Get
		Set
			If (Me._ID_PI_Title.Equals(value) = False) Then
				If Me._PI_Title.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Title = value
				Me.SendPropertyChanged("ID_PI_Title")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ExternalUsers", DbType:="BigInt")>  _
	Public Property ID_PI_ExternalUsers() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ExternalUsers
		End Get
		Set
			If (Me._ID_PI_ExternalUsers.Equals(value) = False) Then
				If Me._PI_ExternalUser.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ExternalUsers = value
				Me.SendPropertyChanged("ID_PI_ExternalUsers")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EconomicActivities", DbType:="BigInt")>  _
	Public Property ID_PI_EconomicActivities() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EconomicActivities
		End Get
		Set
			If (Me._ID_PI_EconomicActivities.Equals(value) = False) Then
				If Me._PI_EconomicActivity.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EconomicActivities = value
				Me.SendPropertyChanged("ID_PI_EconomicActivities")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Erp_AddressCode", DbType:="VarChar(30)")>  _
	Public Property Erp_AddressCode() As String
		Get
			Return Me._Erp_AddressCode
		End Get
		Set
			If (String.Equals(Me._Erp_AddressCode, value) = False) Then
				Me.SendPropertyChanging
				Me._Erp_AddressCode = value
				Me.SendPropertyChanged("Erp_AddressCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Erp_ClientName", DbType:="VarChar(300)")>  _
	Public Property Erp_ClientName() As String
		Get
			Return Me._Erp_ClientName
		End Get
		Set
			If (String.Equals(Me._Erp_ClientName, value) = False) Then
				Me.SendPropertyChanging
				Me._Erp_ClientName = value
				Me.SendPropertyChanged("Erp_ClientName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CUIId", DbType:="VarChar(20)")>  _
	Public Property CUIId() As String
		Get
			Return Me._CUIId
		End Get
		Set
			If (String.Equals(Me._CUIId, value) = False) Then
				Me.SendPropertyChanging
				Me._CUIId = value
				Me.SendPropertyChanged("CUIId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit NOT NULL")>  _
	Public Property IsDeleted() As Boolean
		Get
			Return Me._IsDeleted
		End Get
		Set
			If ((Me._IsDeleted = value) = False) Then
				Me.SendPropertyChanging
				Me._IsDeleted = value
				Me.SendPropertyChanged("IsDeleted")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If (Me._CreatedUserId.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AssetNumber", DbType:="VarChar(100)")>  _
	Public Property AssetNumber() As String
		Get
			Return Me._AssetNumber
		End Get
		Set
			If (String.Equals(Me._AssetNumber, value) = False) Then
				Me.SendPropertyChanging
				Me._AssetNumber = value
				Me.SendPropertyChanged("AssetNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityDate", DbType:="DateTime")>  _
	Public Property ValidityDate() As System.Nullable(Of Date)
		Get
			Return Me._ValidityDate
		End Get
		Set
			If (Me._ValidityDate.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ValidityDate = value
				Me.SendPropertyChanged("ValidityDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityApplyDate", DbType:="DateTime")>  _
	Public Property ValidityApplyDate() As System.Nullable(Of Date)
		Get
			Return Me._ValidityApplyDate
		End Get
		Set
			If (Me._ValidityApplyDate.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ValidityApplyDate = value
				Me.SendPropertyChanged("ValidityApplyDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityIntervalType", DbType:="Char(1)")>  _
	Public Property ValidityIntervalType() As System.Nullable(Of Char)
		Get
			Return Me._ValidityIntervalType
		End Get
		Set
			If (Me._ValidityIntervalType.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ValidityIntervalType = value
				Me.SendPropertyChanged("ValidityIntervalType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityInterval", DbType:="Int")>  _
	Public Property ValidityInterval() As System.Nullable(Of Integer)
		Get
			Return Me._ValidityInterval
		End Get
		Set
			If (Me._ValidityInterval.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ValidityInterval = value
				Me.SendPropertyChanged("ValidityInterval")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Cluster", DbType:="BigInt")>  _
	Public Property ID_PI_Cluster() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Cluster
		End Get
		Set
			If (Me._ID_PI_Cluster.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ID_PI_Cluster = value
				Me.SendPropertyChanged("ID_PI_Cluster")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics_Technico", DbType:="Int")>  _
	Public Property EmployeeId_DormeVelEmployeeBasics_Technico() As System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics_Technico
		End Get
		Set
			If (Me._EmployeeId_DormeVelEmployeeBasics_Technico.Equals(value) = False) Then
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics_Technico = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics_Technico")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDefault", DbType:="Bit")>  _
	Public Property IsDefault() As System.Nullable(Of Boolean)
		Get
			Return Me._IsDefault
		End Get
		Set
			If (Me._IsDefault.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._IsDefault = value
				Me.SendPropertyChanged("IsDefault")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GEOLocation", DbType:="VarChar(100)")>  _
	Public Property GEOLocation() As String
		Get
			Return Me._GEOLocation
		End Get
		Set
			If (String.Equals(Me._GEOLocation, value) = False) Then
				Me.SendPropertyChanging
				Me._GEOLocation = value
				Me.SendPropertyChanged("GEOLocation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentId", DbType:="BigInt")>  _
	Public Property ParentId() As System.Nullable(Of Long)
		Get
			Return Me._ParentId
		End Get
		Set
			If (Me._ParentId.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._ParentId = value
				Me.SendPropertyChanged("ParentId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedFrom", DbType:="VarChar(10)")>  _
	Public Property CreatedFrom() As String
		Get
			Return Me._CreatedFrom
		End Get
		Set
			If (String.Equals(Me._CreatedFrom, value) = False) Then
				Me.SendPropertyChanging
				Me._CreatedFrom = value
				Me.SendPropertyChanged("CreatedFrom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentEstablishmentName", DbType:="VarChar(MAX)")>  _
	Public Property ParentEstablishmentName() As String
		Get
			Return Me._ParentEstablishmentName
		End Get
		Set
			If (String.Equals(Me._ParentEstablishmentName, value) = False) Then
				Me.SendPropertyChanging
				Me._ParentEstablishmentName = value
				Me.SendPropertyChanged("ParentEstablishmentName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_PI_ObjectAttribute", Storage:="_PI_ObjectAttributes", ThisKey:="ID", OtherKey:="ID_PI_Establishment")>  _
	Public Property PI_ObjectAttributes() As EntitySet(Of PI_ObjectAttribute)
		Get
			Return Me._PI_ObjectAttributes
		End Get
		Set
			Me._PI_ObjectAttributes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelProjectDocument", Storage:="_DormeVelProjectDocuments", ThisKey:="ID", OtherKey:="EstablishmentId_PI_Establishment")>  _
	Public Property DormeVelProjectDocuments() As EntitySet(Of DormeVelProjectDocument)
		Get
			Return Me._DormeVelProjectDocuments
		End Get
		Set
			Me._DormeVelProjectDocuments.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="ID", OtherKey:="ID_PI_Establishment")>  _
	Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
		Get
			Return Me._DormeVelEmployeeBasics
		End Get
		Set
			Me._DormeVelEmployeeBasics.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="EstablishmentID")>  _
	Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelProjectObject1", Storage:="_DormeVelProjectObjects1", ThisKey:="ID", OtherKey:="EstablishmentID")>  _
	Public Property DormeVelProjectObjects1() As EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects1
		End Get
		Set
			Me._DormeVelProjectObjects1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_Establishment")>  _
	Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="ID", OtherKey:="ID_Establishment_InvoiceAddress")>  _
	Public Property DormeVelAgendamentors() As EntitySet(Of DormeVelAgendamentor)
		Get
			Return Me._DormeVelAgendamentors
		End Get
		Set
			Me._DormeVelAgendamentors.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_PI_Establishment", Storage:="_DormeVelMastCountry", ThisKey:="CountryId_DormeVelMastCountry", OtherKey:="CountryId", IsForeignKey:=True)>  _
	Public Property DormeVelMastCountry() As DormeVelMastCountry
		Get
			Return Me._DormeVelMastCountry.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastCountry = Me._DormeVelMastCountry.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._DormeVelMastCountry.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._DormeVelMastCountry.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._DormeVelMastCountry.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._CountryId_DormeVelMastCountry = New Nullable(Of Integer)(value.CountryId)
				Else
					Me._CountryId_DormeVelMastCountry = New Nullable(Of Integer)()
				End If
				Me.SendPropertyChanged("DormeVelMastCountry")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_Establishment", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics_Technico", OtherKey:="EmployeeId", IsForeignKey:=True)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._EmployeeId_DormeVelEmployeeBasics_Technico = New Nullable(Of Integer)(value.EmployeeId)
				Else
					Me._EmployeeId_DormeVelEmployeeBasics_Technico = New Nullable(Of Integer)()
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EconomicActivity_PI_Establishment", Storage:="_PI_EconomicActivity", ThisKey:="ID_PI_EconomicActivities", OtherKey:="ID", IsForeignKey:=True)>  _
	Public Property PI_EconomicActivity() As PI_EconomicActivity
		Get
			Return Me._PI_EconomicActivity.Entity
		End Get
		Set
			Dim previousValue As PI_EconomicActivity = Me._PI_EconomicActivity.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._PI_EconomicActivity.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._PI_EconomicActivity.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._PI_EconomicActivity.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._ID_PI_EconomicActivities = New Nullable(Of Long)(value.ID)
				Else
					Me._ID_PI_EconomicActivities = New Nullable(Of Long)()
				End If
				Me.SendPropertyChanged("PI_EconomicActivity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_Establishment", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=True, DeleteOnNull:=True, DeleteRule:="CASCADE")>  _
	Public Property PI_Entity() As PI_Entity
		Get
			Return Me._PI_Entity.Entity
		End Get
		Set
			Dim previousValue As PI_Entity = Me._PI_Entity.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._PI_Entity.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._PI_Entity.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._ID_PI_Entity = value.ID
				Else
					Me._ID_PI_Entity = CType(Nothing, Long)
				End If
				Me.SendPropertyChanged("PI_Entity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_PI_Establishment", Storage:="_PI_ExternalUser", ThisKey:="ID_PI_ExternalUsers", OtherKey:="Id", IsForeignKey:=True)>  _
	Public Property PI_ExternalUser() As PI_ExternalUser
		Get
			Return Me._PI_ExternalUser.Entity
		End Get
		Set
			Dim previousValue As PI_ExternalUser = Me._PI_ExternalUser.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._PI_ExternalUser.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._PI_ExternalUser.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._PI_ExternalUser.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._ID_PI_ExternalUsers = New Nullable(Of Long)(value.Id)
				Else
					Me._ID_PI_ExternalUsers = New Nullable(Of Long)()
				End If
				Me.SendPropertyChanged("PI_ExternalUser")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PostalCode_PI_Establishment", Storage:="_PI_PostalCode", ThisKey:="ID_PI_PostalCode", OtherKey:="ID", IsForeignKey:=True)>  _
	Public Property PI_PostalCode() As PI_PostalCode
		Get
			Return Me._PI_PostalCode.Entity
		End Get
		Set
			Dim previousValue As PI_PostalCode = Me._PI_PostalCode.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._PI_PostalCode.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._PI_PostalCode.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._PI_PostalCode.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._ID_PI_PostalCode = New Nullable(Of Long)(value.ID)
				Else
					Me._ID_PI_PostalCode = New Nullable(Of Long)()
				End If
				Me.SendPropertyChanged("PI_PostalCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Title_PI_Establishment", Storage:="_PI_Title", ThisKey:="ID_PI_Title", OtherKey:="ID", IsForeignKey:=True)>  _
	Public Property PI_Title() As PI_Title
		Get
			Return Me._PI_Title.Entity
		End Get
		Set
			Dim previousValue As PI_Title = Me._PI_Title.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._PI_Title.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._PI_Title.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._PI_Title.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._ID_PI_Title = New Nullable(Of Long)(value.ID)
				Else
					Me._ID_PI_Title = New Nullable(Of Long)()
				End If
				Me.SendPropertyChanged("PI_Title")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRegion_PI_Establishment", Storage:="_DormeVelMastRegion", ThisKey:="RegionId_DormeVelMastRegions", OtherKey:="RegionId", IsForeignKey:=True)>  _
	Public Property DormeVelMastRegion() As DormeVelMastRegion
		Get
			Return Me._DormeVelMastRegion.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastRegion = Me._DormeVelMastRegion.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._DormeVelMastRegion.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._DormeVelMastRegion.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._DormeVelMastRegion.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._RegionId_DormeVelMastRegions = New Nullable(Of Integer)(value.RegionId)
				Else
					Me._RegionId_DormeVelMastRegions = New Nullable(Of Integer)()
				End If
				Me.SendPropertyChanged("DormeVelMastRegion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastNatureza_PI_Establishment", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId_DormeVelMastNatureza", OtherKey:="NaturezaId", IsForeignKey:=True)>  _
	Public Property DormeVelMastNatureza() As DormeVelMastNatureza
		Get
			Return Me._DormeVelMastNatureza.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastNatureza = Me._DormeVelMastNatureza.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._DormeVelMastNatureza.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing) = False) Then
					Me._DormeVelMastNatureza.Entity = Nothing
					previousValue.PI_Establishments.Remove(Me)
				End If
				Me._DormeVelMastNatureza.Entity = value
				If ((value Is Nothing) = False) Then
					value.PI_Establishments.Add(Me)
					Me._NaturezaId_DormeVelMastNatureza = New Nullable(Of Integer)(value.NaturezaId)
				Else
					Me._NaturezaId_DormeVelMastNatureza = New Nullable(Of Integer)()
				End If
				Me.SendPropertyChanged("DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing) = False) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Me.PropertyChangedEvent Is Nothing) = False) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_ObjectAttributes(ByVal entity As PI_ObjectAttribute)
		Me.SendPropertyChanging
		entity.PI_Establishment = Me
	End Sub
	
	Private Sub detach_PI_ObjectAttributes(ByVal entity As PI_ObjectAttribute)
		Me.SendPropertyChanging
		entity.PI_Establishment = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
		Me.SendPropertyChanging
		entity.PI_Establishment = Me
	End Sub
	
	Private Sub detach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
		Me.SendPropertyChanging
		entity.PI_Establishment = Nothing
	End Sub
	
	Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.PI_Establishment = Me
	End Sub
	
	Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.PI_Establishment = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_Establishment = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_Establishment = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects1(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_Establishment1 = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects1(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_Establishment1 = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_Establishment = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_Establishment = Nothing
	End Sub
	
	Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.PI_Establishment = Me
	End Sub
	
	Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.PI_Establishment = Nothing
	End Sub
	
End Class
