Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelRelatorioSubTemplate")>  _
Public Class DormeVelRelatorioSubTemplate
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = new PropertyChangingEventArgs(String.Empty)
	
	Private _RelatorioSubTemplateId As Integer
	
	Private _RelatorioSubTemplate As String
	
	Private _Observation As String
	
	Private _RelatorioTypeId As System.Nullable(Of Integer)
	
	Private _Description As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ServiceTypeId As Integer
	
	Private _NaturezaId As System.Nullable(Of Integer)
	
	Private _DormeVelRelatorioSubTemplateVersions As EntitySet(Of DormeVelRelatorioSubTemplateVersion)
	
	Private _DormeVelMastTemplateMergeDetails As EntitySet(Of DormeVelMastTemplateMergeDetail)
	
	Private _DormeVelRelatorioSubTemplateServices As EntitySet(Of DormeVelRelatorioSubTemplateService)
	
	Private _DormeVelSubTemplateMapingItems As EntitySet(Of DormeVelSubTemplateMapingItem)
	
	Private _DormeVelProjectSubReports As EntitySet(Of DormeVelProjectSubReport)
	
	Private _DormeVelMastRelatorioType As EntityRef(Of DormeVelMastRelatorioType)
	
	Private _DormeVelMastNatureza As EntityRef(Of DormeVelMastNatureza)
	
	Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelRelatorioSubTemplateVersions = New EntitySet(Of DormeVelRelatorioSubTemplateVersion)(AddressOf Me.attach_DormeVelRelatorioSubTemplateVersions, AddressOf Me.detach_DormeVelRelatorioSubTemplateVersions)
		Me._DormeVelMastTemplateMergeDetails = New EntitySet(Of DormeVelMastTemplateMergeDetail)(AddressOf Me.attach_DormeVelMastTemplateMergeDetails, AddressOf Me.detach_DormeVelMastTemplateMergeDetails)
		Me._DormeVelRelatorioSubTemplateServices = New EntitySet(Of DormeVelRelatorioSubTemplateService)(AddressOf Me.attach_DormeVelRelatorioSubTemplateServices, AddressOf Me.detach_DormeVelRelatorioSubTemplateServices)
		Me._DormeVelSubTemplateMapingItems = New EntitySet(Of DormeVelSubTemplateMapingItem)(AddressOf Me.attach_DormeVelSubTemplateMapingItems, AddressOf Me.detach_DormeVelSubTemplateMapingItems)
		Me._DormeVelProjectSubReports = New EntitySet(Of DormeVelProjectSubReport)(AddressOf Me.attach_DormeVelProjectSubReports, AddressOf Me.detach_DormeVelProjectSubReports)
		Me._DormeVelMastRelatorioType = Nothing
		Me._DormeVelMastNatureza = Nothing
		Me._DormeVelMastserviceType = Nothing
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioSubTemplateId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property RelatorioSubTemplateId() As Integer
		Get
			Return Me._RelatorioSubTemplateId
		End Get
		Set
			If ((Me._RelatorioSubTemplateId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._RelatorioSubTemplateId = value
				Me.SendPropertyChanged("RelatorioSubTemplateId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioSubTemplate", DbType:="VarChar(500) NOT NULL", CanBeNull:=false)>  _
	Public Property RelatorioSubTemplate() As String
		Get
			Return Me._RelatorioSubTemplate
		End Get
		Set
			If (String.Equals(Me._RelatorioSubTemplate, value) = false) Then
				Me.SendPropertyChanging
				Me._RelatorioSubTemplate = value
				Me.SendPropertyChanged("RelatorioSubTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="VarChar(2000)")>  _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set
			If (String.Equals(Me._Observation, value) = false) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTypeId", DbType:="Int")>  _
	Public Property RelatorioTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTypeId
		End Get
		Set
			If (Me._RelatorioTypeId.Equals(value) = false) Then
				If Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTypeId = value
				Me.SendPropertyChanged("RelatorioTypeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeId", DbType:="Int NOT NULL")>  _
	Public Property ServiceTypeId() As Integer
		Get
			Return Me._ServiceTypeId
		End Get
		Set
			If ((Me._ServiceTypeId = value)  _
						= false) Then
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceTypeId = value
				Me.SendPropertyChanged("ServiceTypeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId", DbType:="Int")>  _
	Public Property NaturezaId() As System.Nullable(Of Integer)
		Get
			Return Me._NaturezaId
		End Get
		Set
			If (Me._NaturezaId.Equals(value) = false) Then
				If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._NaturezaId = value
				Me.SendPropertyChanged("NaturezaId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelRelatorioSubTemplateVersion", Storage:="_DormeVelRelatorioSubTemplateVersions", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId")>  _
	Public Property DormeVelRelatorioSubTemplateVersions() As EntitySet(Of DormeVelRelatorioSubTemplateVersion)
		Get
			Return Me._DormeVelRelatorioSubTemplateVersions
		End Get
		Set
			Me._DormeVelRelatorioSubTemplateVersions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelMastTemplateMergeDetail", Storage:="_DormeVelMastTemplateMergeDetails", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId")>  _
	Public Property DormeVelMastTemplateMergeDetails() As EntitySet(Of DormeVelMastTemplateMergeDetail)
		Get
			Return Me._DormeVelMastTemplateMergeDetails
		End Get
		Set
			Me._DormeVelMastTemplateMergeDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelRelatorioSubTemplateService", Storage:="_DormeVelRelatorioSubTemplateServices", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId")>  _
	Public Property DormeVelRelatorioSubTemplateServices() As EntitySet(Of DormeVelRelatorioSubTemplateService)
		Get
			Return Me._DormeVelRelatorioSubTemplateServices
		End Get
		Set
			Me._DormeVelRelatorioSubTemplateServices.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelSubTemplateMapingItem", Storage:="_DormeVelSubTemplateMapingItems", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId")>  _
	Public Property DormeVelSubTemplateMapingItems() As EntitySet(Of DormeVelSubTemplateMapingItem)
		Get
			Return Me._DormeVelSubTemplateMapingItems
		End Get
		Set
			Me._DormeVelSubTemplateMapingItems.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelProjectSubReport", Storage:="_DormeVelProjectSubReports", ThisKey:="RelatorioSubTemplateId", OtherKey:="TemplateId")>  _
	Public Property DormeVelProjectSubReports() As EntitySet(Of DormeVelProjectSubReport)
		Get
			Return Me._DormeVelProjectSubReports
		End Get
		Set
			Me._DormeVelProjectSubReports.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelRelatorioSubTemplate", Storage:="_DormeVelMastRelatorioType", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastRelatorioType() As DormeVelMastRelatorioType
		Get
			Return Me._DormeVelMastRelatorioType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastRelatorioType = Me._DormeVelMastRelatorioType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastRelatorioType.Entity = Nothing
					previousValue.DormeVelRelatorioSubTemplates.Remove(Me)
				End If
				Me._DormeVelMastRelatorioType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioSubTemplates.Add(Me)
					Me._RelatorioTypeId = value.RelatorioTypeId
				Else
					Me._RelatorioTypeId = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastRelatorioType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastNatureza_DormeVelRelatorioSubTemplate", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId", OtherKey:="NaturezaId", IsForeignKey:=true)>  _
	Public Property DormeVelMastNatureza() As DormeVelMastNatureza
		Get
			Return Me._DormeVelMastNatureza.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastNatureza = Me._DormeVelMastNatureza.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastNatureza.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastNatureza.Entity = Nothing
					previousValue.DormeVelRelatorioSubTemplates.Remove(Me)
				End If
				Me._DormeVelMastNatureza.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioSubTemplates.Add(Me)
					Me._NaturezaId = value.NaturezaId
				Else
					Me._NaturezaId = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioSubTemplate", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastserviceType() As DormeVelMastserviceType
		Get
			Return Me._DormeVelMastserviceType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType.Entity = Nothing
					previousValue.DormeVelRelatorioSubTemplates.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioSubTemplates.Add(Me)
					Me._ServiceTypeId = value.ServiceTypeId
				Else
					Me._ServiceTypeId = 0
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelRelatorioSubTemplateVersions(ByVal entity As DormeVelRelatorioSubTemplateVersion)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelRelatorioSubTemplateVersions(ByVal entity As DormeVelRelatorioSubTemplateVersion)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Nothing
	End Sub
	
	Private Sub attach_DormeVelMastTemplateMergeDetails(ByVal entity As DormeVelMastTemplateMergeDetail)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelMastTemplateMergeDetails(ByVal entity As DormeVelMastTemplateMergeDetail)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Nothing
	End Sub
	
	Private Sub attach_DormeVelRelatorioSubTemplateServices(ByVal entity As DormeVelRelatorioSubTemplateService)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelRelatorioSubTemplateServices(ByVal entity As DormeVelRelatorioSubTemplateService)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Nothing
	End Sub
	
	Private Sub attach_DormeVelSubTemplateMapingItems(ByVal entity As DormeVelSubTemplateMapingItem)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelSubTemplateMapingItems(ByVal entity As DormeVelSubTemplateMapingItem)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioSubTemplate = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.ch_dvSysDatabases")>  _
Public Class ch_dvSysDatabase
	
	Private _dbid As System.Nullable(Of Short)
	
	Private _name As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dbid", DbType:="SmallInt")>  _
	Public Property dbid() As System.Nullable(Of Short)
		Get
			Return Me._dbid
		End Get
		Set
			If (Me._dbid.Equals(value) = false) Then
				Me._dbid = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_name", DbType:="NVarChar(128) NOT NULL", CanBeNull:=false)>  _
	Public Property name() As String
		Get
			Return Me._name
		End Get
		Set
			If (String.Equals(Me._name, value) = false) Then
				Me._name = value
			End If
		End Set
	End Property
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastLocals")>  _
Public Class DormeVelMastLocal
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = new PropertyChangingEventArgs(String.Empty)
	
	Private _LocalId As Integer
	
	Private _LocalName As String
	
	Private _LocalType As System.Nullable(Of Char)
	
	Private _DormeVelParameterZones As EntitySet(Of DormeVelParameterZone)
	
	Private _DormeVelZonas As EntitySet(Of DormeVelZona)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelParameterZones = New EntitySet(Of DormeVelParameterZone)(AddressOf Me.attach_DormeVelParameterZones, AddressOf Me.detach_DormeVelParameterZones)
		Me._DormeVelZonas = New EntitySet(Of DormeVelZona)(AddressOf Me.attach_DormeVelZonas, AddressOf Me.detach_DormeVelZonas)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocalId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property LocalId() As Integer
		Get
			Return Me._LocalId
		End Get
		Set
			If ((Me._LocalId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._LocalId = value
				Me.SendPropertyChanged("LocalId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocalName", DbType:="VarChar(100)")>  _
	Public Property LocalName() As String
		Get
			Return Me._LocalName
		End Get
		Set
			If (String.Equals(Me._LocalName, value) = false) Then
				Me.SendPropertyChanging
				Me._LocalName = value
				Me.SendPropertyChanged("LocalName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocalType", DbType:="Char(1)")>  _
	Public Property LocalType() As System.Nullable(Of Char)
		Get
			Return Me._LocalType
		End Get
		Set
			If (Me._LocalType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LocalType = value
				Me.SendPropertyChanged("LocalType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastLocal_DormeVelParameterZone", Storage:="_DormeVelParameterZones", ThisKey:="LocalId", OtherKey:="LocalId")>  _
	Public Property DormeVelParameterZones() As EntitySet(Of DormeVelParameterZone)
		Get
			Return Me._DormeVelParameterZones
		End Get
		Set
			Me._DormeVelParameterZones.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastLocal_DormeVelZona", Storage:="_DormeVelZonas", ThisKey:="LocalId", OtherKey:="LocalId")>  _
	Public Property DormeVelZonas() As EntitySet(Of DormeVelZona)
		Get
			Return Me._DormeVelZonas
		End Get
		Set
			Me._DormeVelZonas.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelParameterZones(ByVal entity As DormeVelParameterZone)
		Me.SendPropertyChanging
		entity.DormeVelMastLocal = Me
	End Sub
	
	Private Sub detach_DormeVelParameterZones(ByVal entity As DormeVelParameterZone)
		Me.SendPropertyChanging
		entity.DormeVelMastLocal = Nothing
	End Sub
	
	Private Sub attach_DormeVelZonas(ByVal entity As DormeVelZona)
		Me.SendPropertyChanging
		entity.DormeVelMastLocal = Me
	End Sub
	
	Private Sub detach_DormeVelZonas(ByVal entity As DormeVelZona)
		Me.SendPropertyChanging
		entity.DormeVelMastLocal = Nothing
	End Sub
End Class
