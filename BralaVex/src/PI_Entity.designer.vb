<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Entity")>  _
Public Class PI_Entity
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Code As String
	
	Private _Name As String
	
	Private _NIF As String
	
	Private _EconomicGroup As String
	
	Private _OtherCompanies As String
	
	Private _Telephone As String
	
	Private _Fax As String
	
	Private _Email As String
	
	Private _URL As String
	
	Private _Observations As String
	
	Private _ID_PI_EconomicActivity_CAEPrincipal As System.Nullable(Of Long)
	
	Private _ID_PI_EconomicActivity_CAESecondary As System.Nullable(Of Long)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Address As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _ID_PI_EntityType As Long
	
	Private _ID_PI_Title As System.Nullable(Of Long)
	
	Private _Contact As String
	
	Private _DoorNo As String
	
	Private _Floor As String
	
	Private _Block As String
	
	Private _PostalCode As String
	
	Private _Location As String
	
	Private _ID_PI_PostalCode As System.Nullable(Of Long)
	
	Private _RegionId_DormeVelMastRegions As System.Nullable(Of Integer)
	
	Private _CountryId_DormeVelMastCountry As System.Nullable(Of Integer)
	
	Private _Country As String
	
	Private _Latitude As String
	
	Private _Longitude As String
	
	Private _EmployeeId_DormeVelEmployeeBasics_Technico As System.Nullable(Of Integer)
	
	Private _OfflineAccess As System.Nullable(Of Boolean)
	
	Private _ID_PI_ExternalUsers As System.Nullable(Of Long)
	
	Private _AllowCredit As System.Nullable(Of Boolean)
	
	Private _Erp_ClientCode As String
	
	Private _IsDeleted As Boolean
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _GEOLocation As String
	
	Private _CreatedFrom As String
	
	Private _PI_ProjectEntities As System.Data.Linq.EntitySet(Of PI_ProjectEntity)
	
	Private _PI_INSP_IMPORTs As System.Data.Linq.EntitySet(Of PI_INSP_IMPORT)
	
	Private _PI_ExternalUsers As System.Data.Linq.EntitySet(Of PI_ExternalUser)
	
	Private _PI_Transactions As System.Data.Linq.EntitySet(Of PI_Transaction)
	
	Private _PI_EntityProducts As System.Data.Linq.EntitySet(Of PI_EntityProduct)
	
	Private _DormeVelEmployeeBasics As System.Data.Linq.EntitySet(Of DormeVelEmployeeBasic)
	
	Private _PI_Establishments As System.Data.Linq.EntitySet(Of PI_Establishment)
	
	Private _DormeVelProjectObjects As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
	
	Private _PI_Jobs_Completeds As System.Data.Linq.EntitySet(Of PI_Jobs_Completed)
	
	Private _DormeVelClientAddresses As System.Data.Linq.EntitySet(Of DormeVelClientAddress)
	
	Private _DormeVelProjectBasics As System.Data.Linq.EntitySet(Of DormeVelProjectBasic)
	
	Private _DormeVelAgendamentors As System.Data.Linq.EntitySet(Of DormeVelAgendamentor)
	
	Private _PI_EconomicActivity As System.Data.Linq.EntityRef(Of PI_EconomicActivity)
	
	Private _PI_EconomicActivity1 As System.Data.Linq.EntityRef(Of PI_EconomicActivity)
	
	Private _DormeVelMastCountry As System.Data.Linq.EntityRef(Of DormeVelMastCountry)
	
	Private _PI_EntityType As System.Data.Linq.EntityRef(Of PI_EntityType)
	
	Private _PI_ExternalUser As System.Data.Linq.EntityRef(Of PI_ExternalUser)
	
	Private _PI_PostalCode As System.Data.Linq.EntityRef(Of PI_PostalCode)
	
	Private _PI_Title As System.Data.Linq.EntityRef(Of PI_Title)
	
	Private _DormeVelMastRegion As System.Data.Linq.EntityRef(Of DormeVelMastRegion)
	
	Private _DormeVelEmployeeBasic As System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
    Public Sub New()
        MyBase.New()
        Me._PI_ProjectEntities = New System.Data.Linq.EntitySet(Of PI_ProjectEntity)(AddressOf Me.attach_PI_ProjectEntities, AddressOf Me.detach_PI_ProjectEntities)
        Me._PI_INSP_IMPORTs = New System.Data.Linq.EntitySet(Of PI_INSP_IMPORT)(AddressOf Me.attach_PI_INSP_IMPORTs, AddressOf Me.detach_PI_INSP_IMPORTs)
        Me._PI_ExternalUsers = New System.Data.Linq.EntitySet(Of PI_ExternalUser)(AddressOf Me.attach_PI_ExternalUsers, AddressOf Me.detach_PI_ExternalUsers)
        Me._PI_Transactions = New System.Data.Linq.EntitySet(Of PI_Transaction)(AddressOf Me.attach_PI_Transactions, AddressOf Me.detach_PI_Transactions)
        Me._PI_EntityProducts = New System.Data.Linq.EntitySet(Of PI_EntityProduct)(AddressOf Me.attach_PI_EntityProducts, AddressOf Me.detach_PI_EntityProducts)
        Me._DormeVelEmployeeBasics = New System.Data.Linq.EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
        Me._PI_Establishments = New System.Data.Linq.EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        Me._DormeVelProjectObjects = New System.Data.Linq.EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
        Me._PI_Jobs_Completeds = New System.Data.Linq.EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
        Me._DormeVelClientAddresses = New System.Data.Linq.EntitySet(Of DormeVelClientAddress)(AddressOf Me.attach_DormeVelClientAddresses, AddressOf Me.detach_DormeVelClientAddresses)
        Me._DormeVelProjectBasics = New System.Data.Linq.EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
        Me._DormeVelAgendamentors = New System.Data.Linq.EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
        Me._PI_EconomicActivity = New System.Data.Linq.EntityRef(Of PI_EconomicActivity)()
        Me._PI_EconomicActivity1 = New System.Data.Linq.EntityRef(Of PI_EconomicActivity)()
        Me._DormeVelMastCountry = New System.Data.Linq.EntityRef(Of DormeVelMastCountry)()
        Me._PI_EntityType = New System.Data.Linq.EntityRef(Of PI_EntityType)()
        Me._PI_ExternalUser = New System.Data.Linq.EntityRef(Of PI_ExternalUser)()
        Me._PI_PostalCode = New System.Data.Linq.EntityRef(Of PI_PostalCode)()
        Me._PI_Title = New System.Data.Linq.EntityRef(Of PI_Title)()
        Me._DormeVelMastRegion = New System.Data.Linq.EntityRef(Of DormeVelMastRegion)()
        Me._DormeVelEmployeeBasic = New System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)()
    End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If (Me._ID <> value) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Name", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
	Public Property Name() As String
		Get
			Return Me._Name
		End Get
		Set
			If (String.Equals(Me._Name, value) = false) Then
				Me.SendPropertyChanging
				Me._Name = value
				Me.SendPropertyChanged("Name")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIF", DbType:="VarChar(50)")>  _
	Public Property NIF() As String
		Get
			Return Me._NIF
		End Get
		Set
			If (String.Equals(Me._NIF, value) = false) Then
				Me.SendPropertyChanging
				Me._NIF = value
				Me.SendPropertyChanged("NIF")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EconomicGroup", DbType:="VarChar(50)")>  _
	Public Property EconomicGroup() As String
		Get
			Return Me._EconomicGroup
		End Get
		Set
			If (String.Equals(Me._EconomicGroup, value) = false) Then
				Me.SendPropertyChanging
				Me._EconomicGroup = value
				Me.SendPropertyChanged("EconomicGroup")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OtherCompanies", DbType:="VarChar(50)")>  _
	Public Property OtherCompanies() As String
		Get
			Return Me._OtherCompanies
		End Get
		Set
			If (String.Equals(Me._OtherCompanies, value) = false) Then
				Me.SendPropertyChanging
				Me._OtherCompanies = value
				Me.SendPropertyChanged("OtherCompanies")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Telephone", DbType:="VarChar(20)")>  _
	Public Property Telephone() As String
		Get
			Return Me._Telephone
		End Get
		Set
			If (String.Equals(Me._Telephone, value) = false) Then
				Me.SendPropertyChanging
				Me._Telephone = value
				Me.SendPropertyChanged("Telephone")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Fax", DbType:="VarChar(20)")>  _
	Public Property Fax() As String
		Get
			Return Me._Fax
		End Get
		Set
			If (String.Equals(Me._Fax, value) = false) Then
				Me.SendPropertyChanging
				Me._Fax = value
				Me.SendPropertyChanged("Fax")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Email", DbType:="VarChar(50)")>  _
	Public Property Email() As String
		Get
			Return Me._Email
		End Get
		Set
			If (String.Equals(Me._Email, value) = false) Then
				Me.SendPropertyChanging
				Me._Email = value
				Me.SendPropertyChanged("Email")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_URL", DbType:="VarChar(50)")>  _
	Public Property URL() As String
		Get
			Return Me._URL
		End Get
		Set
			If (String.Equals(Me._URL, value) = false) Then
				Me.SendPropertyChanging
				Me._URL = value
				Me.SendPropertyChanged("URL")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="VarChar(400)")>  _
	Public Property Observations() As String
		Get
			Return Me._Observations
		End Get
		Set
			If (String.Equals(Me._Observations, value) = false) Then
				Me.SendPropertyChanging
				Me._Observations = value
				Me.SendPropertyChanged("Observations")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EconomicActivity_CAEPrincipal", DbType:="BigInt")>  _
	Public Property ID_PI_EconomicActivity_CAEPrincipal() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EconomicActivity_CAEPrincipal
		End Get
		Set
			If (Me._ID_PI_EconomicActivity_CAEPrincipal.Equals(value) = false) Then
				If Me._PI_EconomicActivity.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EconomicActivity_CAEPrincipal = value
				Me.SendPropertyChanged("ID_PI_EconomicActivity_CAEPrincipal")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EconomicActivity_CAESecondary", DbType:="BigInt")>  _
	Public Property ID_PI_EconomicActivity_CAESecondary() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EconomicActivity_CAESecondary
		End Get
		Set
			If (Me._ID_PI_EconomicActivity_CAESecondary.Equals(value) = false) Then
				If Me._PI_EconomicActivity1.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EconomicActivity_CAESecondary = value
				Me.SendPropertyChanged("ID_PI_EconomicActivity_CAESecondary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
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
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(250)")>  _
	Public Property Address() As String
		Get
			Return Me._Address
		End Get
		Set
			If (String.Equals(Me._Address, value) = false) Then
				Me.SendPropertyChanging
				Me._Address = value
				Me.SendPropertyChanged("Address")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EntityType", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_EntityType() As Long
		Get
			Return Me._ID_PI_EntityType
		End Get
		Set
			If ((Me._ID_PI_EntityType = value)  _
						= false) Then
				If Me._PI_EntityType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EntityType = value
				Me.SendPropertyChanged("ID_PI_EntityType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Title", DbType:="BigInt")>  _
	Public Property ID_PI_Title() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Title
		End Get
		Set
			If (Me._ID_PI_Title.Equals(value) = false) Then
				If Me._PI_Title.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Title = value
				Me.SendPropertyChanged("ID_PI_Title")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Contact", DbType:="VarChar(50)")>  _
	Public Property Contact() As String
		Get
			Return Me._Contact
		End Get
		Set
			If (String.Equals(Me._Contact, value) = false) Then
				Me.SendPropertyChanging
				Me._Contact = value
				Me.SendPropertyChanged("Contact")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DoorNo", DbType:="NVarChar(10)")>  _
	Public Property DoorNo() As String
		Get
			Return Me._DoorNo
		End Get
		Set
			If (String.Equals(Me._DoorNo, value) = false) Then
				Me.SendPropertyChanging
				Me._DoorNo = value
				Me.SendPropertyChanged("DoorNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Floor", DbType:="NVarChar(10)")>  _
	Public Property Floor() As String
		Get
			Return Me._Floor
		End Get
		Set
			If (String.Equals(Me._Floor, value) = false) Then
				Me.SendPropertyChanging
				Me._Floor = value
				Me.SendPropertyChanged("Floor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Block", DbType:="NVarChar(10)")>  _
	Public Property Block() As String
		Get
			Return Me._Block
		End Get
		Set
			If (String.Equals(Me._Block, value) = false) Then
				Me.SendPropertyChanging
				Me._Block = value
				Me.SendPropertyChanged("Block")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PostalCode", DbType:="NVarChar(20)")>  _
	Public Property PostalCode() As String
		Get
			Return Me._PostalCode
		End Get
		Set
			If (String.Equals(Me._PostalCode, value) = false) Then
				Me.SendPropertyChanging
				Me._PostalCode = value
				Me.SendPropertyChanged("PostalCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Location", DbType:="NVarChar(50)")>  _
	Public Property Location() As String
		Get
			Return Me._Location
		End Get
		Set
			If (String.Equals(Me._Location, value) = false) Then
				Me.SendPropertyChanging
				Me._Location = value
				Me.SendPropertyChanged("Location")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_PostalCode", DbType:="BigInt")>  _
	Public Property ID_PI_PostalCode() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_PostalCode
		End Get
		Set
			If (Me._ID_PI_PostalCode.Equals(value) = false) Then
				If Me._PI_PostalCode.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_PostalCode = value
				Me.SendPropertyChanged("ID_PI_PostalCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RegionId_DormeVelMastRegions", DbType:="Int")>  _
	Public Property RegionId_DormeVelMastRegions() As System.Nullable(Of Integer)
		Get
			Return Me._RegionId_DormeVelMastRegions
		End Get
		Set
			If (Me._RegionId_DormeVelMastRegions.Equals(value) = false) Then
				If Me._DormeVelMastRegion.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._RegionId_DormeVelMastRegions = value
				Me.SendPropertyChanged("RegionId_DormeVelMastRegions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryId_DormeVelMastCountry", DbType:="Int")>  _
	Public Property CountryId_DormeVelMastCountry() As System.Nullable(Of Integer)
		Get
			Return Me._CountryId_DormeVelMastCountry
		End Get
		Set
			If (Me._CountryId_DormeVelMastCountry.Equals(value) = false) Then
				If Me._DormeVelMastCountry.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._CountryId_DormeVelMastCountry = value
				Me.SendPropertyChanged("CountryId_DormeVelMastCountry")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Country", DbType:="VarChar(50)")>  _
	Public Property Country() As String
		Get
			Return Me._Country
		End Get
		Set
			If (String.Equals(Me._Country, value) = false) Then
				Me.SendPropertyChanging
				Me._Country = value
				Me.SendPropertyChanged("Country")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Latitude", DbType:="VarChar(30)")>  _
	Public Property Latitude() As String
		Get
			Return Me._Latitude
		End Get
		Set
			If (String.Equals(Me._Latitude, value) = false) Then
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
			If (String.Equals(Me._Longitude, value) = false) Then
				Me.SendPropertyChanging
				Me._Longitude = value
				Me.SendPropertyChanged("Longitude")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics_Technico", DbType:="Int")>  _
	Public Property EmployeeId_DormeVelEmployeeBasics_Technico() As System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics_Technico
		End Get
		Set
			If (Me._EmployeeId_DormeVelEmployeeBasics_Technico.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics_Technico = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics_Technico")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OfflineAccess", DbType:="Bit")>  _
	Public Property OfflineAccess() As System.Nullable(Of Boolean)
		Get
			Return Me._OfflineAccess
		End Get
		Set
			If (Me._OfflineAccess.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._OfflineAccess = value
				Me.SendPropertyChanged("OfflineAccess")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ExternalUsers", DbType:="BigInt")>  _
	Public Property ID_PI_ExternalUsers() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ExternalUsers
		End Get
		Set
			If (Me._ID_PI_ExternalUsers.Equals(value) = false) Then
				If Me._PI_ExternalUser.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ExternalUsers = value
				Me.SendPropertyChanged("ID_PI_ExternalUsers")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllowCredit", DbType:="Bit")>  _
	Public Property AllowCredit() As System.Nullable(Of Boolean)
		Get
			Return Me._AllowCredit
		End Get
		Set
			If (Me._AllowCredit.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AllowCredit = value
				Me.SendPropertyChanged("AllowCredit")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Erp_ClientCode", DbType:="VarChar(30)")>  _
	Public Property Erp_ClientCode() As String
		Get
			Return Me._Erp_ClientCode
		End Get
		Set
			If (String.Equals(Me._Erp_ClientCode, value) = false) Then
				Me.SendPropertyChanging
				Me._Erp_ClientCode = value
				Me.SendPropertyChanged("Erp_ClientCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit NOT NULL")>  _
	Public Property IsDeleted() As Boolean
		Get
			Return Me._IsDeleted
		End Get
		Set
			If ((Me._IsDeleted = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsDeleted = value
				Me.SendPropertyChanged("IsDeleted")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GEOLocation", DbType:="VarChar(100)")>  _
	Public Property GEOLocation() As String
		Get
			Return Me._GEOLocation
		End Get
		Set
			If (String.Equals(Me._GEOLocation, value) = false) Then
				Me.SendPropertyChanging
				Me._GEOLocation = value
				Me.SendPropertyChanged("GEOLocation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedFrom", DbType:="VarChar(10)")>  _
	Public Property CreatedFrom() As String
		Get
			Return Me._CreatedFrom
		End Get
		Set
			If (String.Equals(Me._CreatedFrom, value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedFrom = value
				Me.SendPropertyChanged("CreatedFrom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_ProjectEntity", Storage:="_PI_ProjectEntities", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_ProjectEntities() As System.Data.Linq.EntitySet(Of PI_ProjectEntity)
		Get
			Return Me._PI_ProjectEntities
		End Get
		Set
			Me._PI_ProjectEntities.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_INSP_IMPORT", Storage:="_PI_INSP_IMPORTs", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_INSP_IMPORTs() As System.Data.Linq.EntitySet(Of PI_INSP_IMPORT)
		Get
			Return Me._PI_INSP_IMPORTs
		End Get
		Set
			Me._PI_INSP_IMPORTs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_ExternalUser", Storage:="_PI_ExternalUsers", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_ExternalUsers() As System.Data.Linq.EntitySet(Of PI_ExternalUser)
		Get
			Return Me._PI_ExternalUsers
		End Get
		Set
			Me._PI_ExternalUsers.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_Transaction", Storage:="_PI_Transactions", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_Transactions() As System.Data.Linq.EntitySet(Of PI_Transaction)
		Get
			Return Me._PI_Transactions
		End Get
		Set
			Me._PI_Transactions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_EntityProduct", Storage:="_PI_EntityProducts", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_EntityProducts() As System.Data.Linq.EntitySet(Of PI_EntityProduct)
		Get
			Return Me._PI_EntityProducts
		End Get
		Set
			Me._PI_EntityProducts.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property DormeVelEmployeeBasics() As System.Data.Linq.EntitySet(Of DormeVelEmployeeBasic)
		Get
			Return Me._DormeVelEmployeeBasics
		End Get
		Set
			Me._DormeVelEmployeeBasics.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_Establishments() As System.Data.Linq.EntitySet(Of PI_Establishment)
		Get
			Return Me._PI_Establishments
		End Get
		Set
			Me._PI_Establishments.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_Entity_Comercializadora")>  _
	Public Property DormeVelProjectObjects() As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property PI_Jobs_Completeds() As System.Data.Linq.EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelClientAddress", Storage:="_DormeVelClientAddresses", ThisKey:="ID", OtherKey:="ID_PI_Entity")>  _
	Public Property DormeVelClientAddresses() As System.Data.Linq.EntitySet(Of DormeVelClientAddress)
		Get
			Return Me._DormeVelClientAddresses
		End Get
		Set
			Me._DormeVelClientAddresses.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="ID", OtherKey:="EntityId_PI_Entity")>  _
	Public Property DormeVelProjectBasics() As System.Data.Linq.EntitySet(Of DormeVelProjectBasic)
		Get
			Return Me._DormeVelProjectBasics
		End Get
		Set
			Me._DormeVelProjectBasics.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="ID", OtherKey:="ID_PI_Entity_Distributor")>  _
	Public Property DormeVelAgendamentors() As System.Data.Linq.EntitySet(Of DormeVelAgendamentor)
		Get
			Return Me._DormeVelAgendamentors
		End Get
		Set
			Me._DormeVelAgendamentors.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EconomicActivity_PI_Entity", Storage:="_PI_EconomicActivity", ThisKey:="ID_PI_EconomicActivity_CAEPrincipal", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EconomicActivity() As PI_EconomicActivity
		Get
			Return Me._PI_EconomicActivity.Entity
		End Get
		Set
			Dim previousValue As PI_EconomicActivity = Me._PI_EconomicActivity.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EconomicActivity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_EconomicActivity.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._PI_EconomicActivity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._ID_PI_EconomicActivity_CAEPrincipal = value.ID
				Else
					Me._ID_PI_EconomicActivity_CAEPrincipal = CType(Nothing, Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_EconomicActivity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EconomicActivity_PI_Entity1", Storage:="_PI_EconomicActivity1", ThisKey:="ID_PI_EconomicActivity_CAESecondary", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EconomicActivity1() As PI_EconomicActivity
		Get
			Return Me._PI_EconomicActivity1.Entity
		End Get
		Set
			Dim previousValue As PI_EconomicActivity = Me._PI_EconomicActivity1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EconomicActivity1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_EconomicActivity1.Entity = Nothing
					previousValue.PI_Entities1.Remove(Me)
				End If
				Me._PI_EconomicActivity1.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities1.Add(Me)
					Me._ID_PI_EconomicActivity_CAESecondary = value.ID
				Else
					Me._ID_PI_EconomicActivity_CAESecondary = CType(Nothing, Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_EconomicActivity1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_PI_Entity", Storage:="_DormeVelMastCountry", ThisKey:="CountryId_DormeVelMastCountry", OtherKey:="CountryId", IsForeignKey:=true)>  _
	Public Property DormeVelMastCountry() As DormeVelMastCountry
		Get
			Return Me._DormeVelMastCountry.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastCountry = Me._DormeVelMastCountry.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastCountry.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastCountry.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._DormeVelMastCountry.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._CountryId_DormeVelMastCountry = value.CountryId
				Else
					Me._CountryId_DormeVelMastCountry = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastCountry")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EntityType_PI_Entity", Storage:="_PI_EntityType", ThisKey:="ID_PI_EntityType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EntityType() As PI_EntityType
		Get
			Return Me._PI_EntityType.Entity
		End Get
		Set
			Dim previousValue As PI_EntityType = Me._PI_EntityType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EntityType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_EntityType.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._PI_EntityType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._ID_PI_EntityType = value.ID
				Else
					Me._ID_PI_EntityType = CType(Nothing, Long)
				End If
				Me.SendPropertyChanged("PI_EntityType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_PI_Entity", Storage:="_PI_ExternalUser", ThisKey:="ID_PI_ExternalUsers", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property PI_ExternalUser() As PI_ExternalUser
		Get
			Return Me._PI_ExternalUser.Entity
		End Get
		Set
			Dim previousValue As PI_ExternalUser = Me._PI_ExternalUser.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ExternalUser.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ExternalUser.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._PI_ExternalUser.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._ID_PI_ExternalUsers = value.Id
				Else
					Me._ID_PI_ExternalUsers = CType(Nothing, Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ExternalUser")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PostalCode_PI_Entity", Storage:="_PI_PostalCode", ThisKey:="ID_PI_PostalCode", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_PostalCode() As PI_PostalCode
		Get
			Return Me._PI_PostalCode.Entity
		End Get
		Set
			Dim previousValue As PI_PostalCode = Me._PI_PostalCode.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_PostalCode.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_PostalCode.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._PI_PostalCode.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._ID_PI_PostalCode = value.ID
				Else
					Me._ID_PI_PostalCode = CType(Nothing, Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_PostalCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Title_PI_Entity", Storage:="_PI_Title", ThisKey:="ID_PI_Title", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Title() As PI_Title
		Get
			Return Me._PI_Title.Entity
		End Get
		Set
			Dim previousValue As PI_Title = Me._PI_Title.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Title.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Title.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._PI_Title.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._ID_PI_Title = value.ID
				Else
					Me._ID_PI_Title = CType(Nothing, Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Title")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRegion_PI_Entity", Storage:="_DormeVelMastRegion", ThisKey:="RegionId_DormeVelMastRegions", OtherKey:="RegionId", IsForeignKey:=true)>  _
	Public Property DormeVelMastRegion() As DormeVelMastRegion
		Get
			Return Me._DormeVelMastRegion.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastRegion = Me._DormeVelMastRegion.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastRegion.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastRegion.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._DormeVelMastRegion.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._RegionId_DormeVelMastRegions = value.RegionId
				Else
					Me._RegionId_DormeVelMastRegions = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastRegion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_Entity", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics_Technico", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_Entities.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Entities.Add(Me)
					Me._EmployeeId_DormeVelEmployeeBasics_Technico = value.EmployeeId
				Else
					Me._EmployeeId_DormeVelEmployeeBasics_Technico = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_ProjectEntities(ByVal entity As PI_ProjectEntity)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_ProjectEntities(ByVal entity As PI_ProjectEntity)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_PI_ExternalUsers(ByVal entity As PI_ExternalUser)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_ExternalUsers(ByVal entity As PI_ExternalUser)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_PI_Transactions(ByVal entity As PI_Transaction)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_Transactions(ByVal entity As PI_Transaction)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_PI_EntityProducts(ByVal entity As PI_EntityProduct)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_EntityProducts(ByVal entity As PI_EntityProduct)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
	
	Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.PI_Entity = Me
	End Sub
	
	Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.PI_Entity = Nothing
	End Sub
End Class
