Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_RequestType")>  _
Public Class PI_RequestType
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _RowNo As System.Nullable(Of Integer)
	
	Private _Category As String
	
	Private _ClientID As System.Nullable(Of Integer)
	
	Private _PIServiceTypeId_PI_tblMasterServiceType As System.Nullable(Of Integer)
	
	Private _PI_PhraseTextStyleMappings As System.Data.Linq.EntitySet(Of PI_PhraseTextStyleMapping)
	
	Private _PI_ProjectDefaultValues As System.Data.Linq.EntitySet(Of PI_ProjectDefaultValue)
	
	Private _PI_ChecklistManagements As System.Data.Linq.EntitySet(Of PI_ChecklistManagement)
	
	Private _DormeVelProjectObjects As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
	
	Private _DormeVelAgendamentors As System.Data.Linq.EntitySet(Of DormeVelAgendamentor)
	
	Private _DormeVelClientBasic As System.Data.Linq.EntityRef(Of DormeVelClientBasic)
	
	Private _PI_TblMasterServiceType As System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
	
	Public Sub New()
		MyBase.New
		Me._PI_PhraseTextStyleMappings = New System.Data.Linq.EntitySet(Of PI_PhraseTextStyleMapping)(AddressOf Me.attach_PI_PhraseTextStyleMappings, AddressOf Me.detach_PI_PhraseTextStyleMappings)
		Me._PI_ProjectDefaultValues = New System.Data.Linq.EntitySet(Of PI_ProjectDefaultValue)(AddressOf Me.attach_PI_ProjectDefaultValues, AddressOf Me.detach_PI_ProjectDefaultValues)
		Me._PI_ChecklistManagements = New System.Data.Linq.EntitySet(Of PI_ChecklistManagement)(AddressOf Me.attach_PI_ChecklistManagements, AddressOf Me.detach_PI_ChecklistManagements)
		Me._DormeVelProjectObjects = New System.Data.Linq.EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
		Me._DormeVelAgendamentors = New System.Data.Linq.EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
		Me._DormeVelClientBasic = New System.Data.Linq.EntityRef(Of DormeVelClientBasic)
		Me._PI_TblMasterServiceType = New System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RowNo", DbType:="Int")>  _
	Public Property RowNo() As System.Nullable(Of Integer)
		Get
			Return Me._RowNo
		End Get
		Set
			If (Me._RowNo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RowNo = value
				Me.SendPropertyChanged("RowNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Category", DbType:="NVarChar(100)")>  _
	Public Property Category() As String
		Get
			Return Me._Category
		End Get
		Set
			If (String.Equals(Me._Category, value) = false) Then
				Me.SendPropertyChanging
				Me._Category = value
				Me.SendPropertyChanged("Category")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID", DbType:="Int")>  _
	Public Property ClientID() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID
		End Get
		Set
			If (Me._ClientID.Equals(value) = false) Then
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ClientID = value
				Me.SendPropertyChanged("ClientID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_tblMasterServiceType", DbType:="Int")>  _
	Public Property PIServiceTypeId_PI_tblMasterServiceType() As System.Nullable(Of Integer)
		Get
			Return Me._PIServiceTypeId_PI_tblMasterServiceType
		End Get
		Set
			If (Me._PIServiceTypeId_PI_tblMasterServiceType.Equals(value) = false) Then
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_tblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_tblMasterServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_PI_PhraseTextStyleMapping", Storage:="_PI_PhraseTextStyleMappings", ThisKey:="ID", OtherKey:="ID_PI_RequestType")>  _
	Public Property PI_PhraseTextStyleMappings() As System.Data.Linq.EntitySet(Of PI_PhraseTextStyleMapping)
		Get
			Return Me._PI_PhraseTextStyleMappings
		End Get
		Set
			Me._PI_PhraseTextStyleMappings.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_PI_ProjectDefaultValue", Storage:="_PI_ProjectDefaultValues", ThisKey:="ID", OtherKey:="ID_PI_RequestType")>  _
	Public Property PI_ProjectDefaultValues() As System.Data.Linq.EntitySet(Of PI_ProjectDefaultValue)
		Get
			Return Me._PI_ProjectDefaultValues
		End Get
		Set
			Me._PI_ProjectDefaultValues.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_PI_ChecklistManagement", Storage:="_PI_ChecklistManagements", ThisKey:="ID", OtherKey:="ID_PI_RequestType")>  _
	Public Property PI_ChecklistManagements() As System.Data.Linq.EntitySet(Of PI_ChecklistManagement)
		Get
			Return Me._PI_ChecklistManagements
		End Get
		Set
			Me._PI_ChecklistManagements.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_RequestType")>  _
	Public Property DormeVelProjectObjects() As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="ID", OtherKey:="ID_PI_RequestType")>  _
	Public Property DormeVelAgendamentors() As System.Data.Linq.EntitySet(Of DormeVelAgendamentor)
		Get
			Return Me._DormeVelAgendamentors
		End Get
		Set
			Me._DormeVelAgendamentors.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_RequestType", Storage:="_DormeVelClientBasic", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue Is Nothing) = false Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.PI_RequestTypes.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (value Is Nothing) = false Then
					value.PI_RequestTypes.Add(Me)
					Me._ClientID = value.ClientID
				Else
					Me._ClientID = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_RequestType", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue Is Nothing) = false Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.PI_RequestTypes.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (value Is Nothing) = false Then
					value.PI_RequestTypes.Add(Me)
					Me._PIServiceTypeId_PI_tblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_tblMasterServiceType = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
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
	
	Private Sub attach_PI_PhraseTextStyleMappings(ByVal entity As PI_PhraseTextStyleMapping)
		Me.SendPropertyChanging
		entity.PI_RequestType = Me
	End Sub
	
	Private Sub detach_PI_PhraseTextStyleMappings(ByVal entity As PI_PhraseTextStyleMapping)
		Me.SendPropertyChanging
		entity.PI_RequestType = Nothing
	End Sub
	
	Private Sub attach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue)
		Me.SendPropertyChanging
		entity.PI_RequestType = Me
	End Sub
	
	Private Sub detach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue)
		Me.SendPropertyChanging
		entity.PI_RequestType = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
		Me.SendPropertyChanging
		entity.PI_RequestType = Me
	End Sub
	
	Private Sub detach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
		Me.SendPropertyChanging
		entity.PI_RequestType = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_RequestType = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_RequestType = Nothing
	End Sub
	
	Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.PI_RequestType = Me
	End Sub
	
	Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.PI_RequestType = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CCCascadingDropdown")>  _
Public Class PI_CCCascadingDropdown
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_CCCascadingDropdownMaster As Integer
	
	Private _Level As String
	
	Private _Description As String
	
	Private _ParentID As System.Nullable(Of Long)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _BookmarkName As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_CCCascadingDropdownMaster", DbType:="Int NOT NULL")>  _
	Public Property ID_PI_CCCascadingDropdownMaster() As Integer
		Get
			Return Me._ID_PI_CCCascadingDropdownMaster
		End Get
		Set
			If ((Me._ID_PI_CCCascadingDropdownMaster = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_CCCascadingDropdownMaster = value
				Me.SendPropertyChanged("ID_PI_CCCascadingDropdownMaster")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="[Level]", Storage:="_Level", DbType:="VarChar(100)")>  _
	Public Property Level() As String
		Get
			Return Me._Level
		End Get
		Set
			If (String.Equals(Me._Level, value) = false) Then
				Me.SendPropertyChanging
				Me._Level = value
				Me.SendPropertyChanged("Level")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(200)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentID", DbType:="BigInt")>  _
	Public Property ParentID() As System.Nullable(Of Long)
		Get
			Return Me._ParentID
		End Get
		Set
			If (Me._ParentID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ParentID = value
				Me.SendPropertyChanged("ParentID")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookmarkName", DbType:="VarChar(30)")>  _
	Public Property BookmarkName() As String
		Get
			Return Me._BookmarkName
		End Get
		Set
			If (String.Equals(Me._BookmarkName, value) = false) Then
				Me.SendPropertyChanging
				Me._BookmarkName = value
				Me.SendPropertyChanged("BookmarkName")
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
End Class
