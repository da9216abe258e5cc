
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistManagement")>  _
Public Class PI_ChecklistManagement
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _PIServiceTypeId_PI_tblMasterServiceType As Integer
	
	Private _ID_PI_RequestType As System.Nullable(Of Long)
	
	Private _NaturezaId_DormeVelMastNatureza As System.Nullable(Of Integer)
	
	Private _NewInspection As Boolean
	
	Private _ReInspection As Boolean
	
	Private _ServiceTypeId_DormeVelMastServiceType As Integer
	
	Private _BrandID_PI_EconomicActivities As System.Nullable(Of Long)
	
	Private _Employeeid_DormeVelEmployeeBasics As System.Nullable(Of Integer)
	
	Private _StartDate As System.Nullable(Of Date)
	
	Private _EndDate As System.Nullable(Of Date)
	
	Private _ID_Verticals As System.Nullable(Of Long)
	
	Private _IsDeleted As Boolean
	
	Private _PI_EconomicActivity As Global.System.Data.Linq.EntityRef(Of PI_EconomicActivity)
	
	Private _PI_RequestType As Global.System.Data.Linq.EntityRef(Of PI_RequestType)
	
	Private _DormeVelMastNatureza As Global.System.Data.Linq.EntityRef(Of DormeVelMastNatureza)
	
	Private _DormeVelEmployeeBasic As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelMastserviceType As Global.System.Data.Linq.EntityRef(Of DormeVelMastserviceType)
	
	Private _PI_TblMasterServiceType As Global.System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._PI_EconomicActivity = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_EconomicActivity))
		Me._PI_RequestType = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_RequestType))
		Me._DormeVelMastNatureza = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelMastNatureza))
		Me._DormeVelEmployeeBasic = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelMastserviceType = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelMastserviceType))
		Me._PI_TblMasterServiceType = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_TblMasterServiceType))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_tblMasterServiceType", DbType:="Int NOT NULL")>  _
	Public Property PIServiceTypeId_PI_tblMasterServiceType() As Integer
		Get
			Return Me._PIServiceTypeId_PI_tblMasterServiceType
		End Get
		Set
			If ((Me._PIServiceTypeId_PI_tblMasterServiceType = value)  _
						= false) Then
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_tblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_tblMasterServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_RequestType", DbType:="BigInt")>  _
	Public Property ID_PI_RequestType() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_RequestType
		End Get
		Set
			If (Me._ID_PI_RequestType.Equals(value) = false) Then
				If Me._PI_RequestType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_RequestType = value
				Me.SendPropertyChanged("ID_PI_RequestType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId_DormeVelMastNatureza", DbType:="Int")>  _
	Public Property NaturezaId_DormeVelMastNatureza() As System.Nullable(Of Integer)
		Get
			Return Me._NaturezaId_DormeVelMastNatureza
		End Get
		Set
			If (Me._NaturezaId_DormeVelMastNatureza.Equals(value) = false) Then
				If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._NaturezaId_DormeVelMastNatureza = value
				Me.SendPropertyChanged("NaturezaId_DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewInspection", DbType:="Bit NOT NULL")>  _
	Public Property NewInspection() As Boolean
		Get
			Return Me._NewInspection
		End Get
		Set
			If ((Me._NewInspection = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._NewInspection = value
				Me.SendPropertyChanged("NewInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReInspection", DbType:="Bit NOT NULL")>  _
	Public Property ReInspection() As Boolean
		Get
			Return Me._ReInspection
		End Get
		Set
			If ((Me._ReInspection = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ReInspection = value
				Me.SendPropertyChanged("ReInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeId_DormeVelMastServiceType", DbType:="Int NOT NULL")>  _
	Public Property ServiceTypeId_DormeVelMastServiceType() As Integer
		Get
			Return Me._ServiceTypeId_DormeVelMastServiceType
		End Get
		Set
			If ((Me._ServiceTypeId_DormeVelMastServiceType = value)  _
						= false) Then
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ServiceTypeId_DormeVelMastServiceType = value
				Me.SendPropertyChanged("ServiceTypeId_DormeVelMastServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BrandID_PI_EconomicActivities", DbType:="BigInt")>  _
	Public Property BrandID_PI_EconomicActivities() As System.Nullable(Of Long)
		Get
			Return Me._BrandID_PI_EconomicActivities
		End Get
		Set
			If (Me._BrandID_PI_EconomicActivities.Equals(value) = false) Then
				If Me._PI_EconomicActivity.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._BrandID_PI_EconomicActivities = value
				Me.SendPropertyChanged("BrandID_PI_EconomicActivities")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Employeeid_DormeVelEmployeeBasics", DbType:="Int")>  _
	Public Property Employeeid_DormeVelEmployeeBasics() As System.Nullable(Of Integer)
		Get
			Return Me._Employeeid_DormeVelEmployeeBasics
		End Get
		Set
			If (Me._Employeeid_DormeVelEmployeeBasics.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._Employeeid_DormeVelEmployeeBasics = value
				Me.SendPropertyChanged("Employeeid_DormeVelEmployeeBasics")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="Date")>  _
	Public Property StartDate() As System.Nullable(Of Date)
		Get
			Return Me._StartDate
		End Get
		Set
			If (Me._StartDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StartDate = value
				Me.SendPropertyChanged("StartDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndDate", DbType:="Date")>  _
	Public Property EndDate() As System.Nullable(Of Date)
		Get
			Return Me._EndDate
		End Get
		Set
			If (Me._EndDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EndDate = value
				Me.SendPropertyChanged("EndDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Verticals", DbType:="BigInt")>  _
	Public Property ID_Verticals() As System.Nullable(Of Long)
		Get
			Return Me._ID_Verticals
		End Get
		Set
			If (Me._ID_Verticals.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_Verticals = value
				Me.SendPropertyChanged("ID_Verticals")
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EconomicActivity_PI_ChecklistManagement", Storage:="_PI_EconomicActivity", ThisKey:="BrandID_PI_EconomicActivities", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistManagements.Remove(Me)
				End If
				Me._PI_EconomicActivity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistManagements.Add(Me)
					Me._BrandID_PI_EconomicActivities = value.ID
				Else
					Me._BrandID_PI_EconomicActivities = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_EconomicActivity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_PI_ChecklistManagement", Storage:="_PI_RequestType", ThisKey:="ID_PI_RequestType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_RequestType() As PI_RequestType
		Get
			Return Me._PI_RequestType.Entity
		End Get
		Set
			Dim previousValue As PI_RequestType = Me._PI_RequestType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_RequestType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_RequestType.Entity = Nothing
					previousValue.PI_ChecklistManagements.Remove(Me)
				End If
				Me._PI_RequestType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistManagements.Add(Me)
					Me._ID_PI_RequestType = value.ID
				Else
					Me._ID_PI_RequestType = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_RequestType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastNatureza_PI_ChecklistManagement", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId_DormeVelMastNatureza", OtherKey:="NaturezaId", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistManagements.Remove(Me)
				End If
				Me._DormeVelMastNatureza.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistManagements.Add(Me)
					Me._NaturezaId_DormeVelMastNatureza = value.NaturezaId
				Else
					Me._NaturezaId_DormeVelMastNatureza = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_ChecklistManagement", Storage:="_DormeVelEmployeeBasic", ThisKey:="Employeeid_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistManagements.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistManagements.Add(Me)
					Me._Employeeid_DormeVelEmployeeBasics = value.EmployeeId
				Else
					Me._Employeeid_DormeVelEmployeeBasics = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistManagement", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastServiceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistManagements.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistManagements.Add(Me)
					Me._ServiceTypeId_DormeVelMastServiceType = value.ServiceTypeId
				Else
					Me._ServiceTypeId_DormeVelMastServiceType = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ChecklistManagement", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.PI_ChecklistManagements.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistManagements.Add(Me)
					Me._PIServiceTypeId_PI_tblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_tblMasterServiceType = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_InspectionMails")>  _
Public Class PI_InspectionMail
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _AgendamentorId_DormeVelAgendamentor As Integer
	
	Private _MAIL_ID_tblMail As System.Nullable(Of Long)
	
	Private _NotificationType As System.Nullable(Of Char)
	
	Private _ID_PI_ProductEntity As System.Nullable(Of Long)
	
	Private _LastSentDate As System.Nullable(Of Date)
	
	Private _EntityType As String
	
	Private _PI_ProductEntity As Global.System.Data.Linq.EntityRef(Of PI_ProductEntity)
	
	Private _tblMail As Global.System.Data.Linq.EntityRef(Of tblMail)
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._PI_ProductEntity = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_ProductEntity))
		Me._tblMail = CType(Nothing,Global.System.Data.Linq.EntityRef(Of tblMail))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int NOT NULL")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As Integer
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If ((Me._AgendamentorId_DormeVelAgendamentor = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MAIL_ID_tblMail", DbType:="BigInt")>  _
	Public Property MAIL_ID_tblMail() As System.Nullable(Of Long)
		Get
			Return Me._MAIL_ID_tblMail
		End Get
		Set
			If (Me._MAIL_ID_tblMail.Equals(value) = false) Then
				If Me._tblMail.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._MAIL_ID_tblMail = value
				Me.SendPropertyChanged("MAIL_ID_tblMail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NotificationType", DbType:="Char(1)")>  _
	Public Property NotificationType() As System.Nullable(Of Char)
		Get
			Return Me._NotificationType
		End Get
		Set
			If (Me._NotificationType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NotificationType = value
				Me.SendPropertyChanged("NotificationType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ProductEntity", DbType:="BigInt")>  _
	Public Property ID_PI_ProductEntity() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ProductEntity
		End Get
		Set
			If (Me._ID_PI_ProductEntity.Equals(value) = false) Then
				If Me._PI_ProductEntity.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ProductEntity = value
				Me.SendPropertyChanged("ID_PI_ProductEntity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastSentDate", DbType:="DateTime")>  _
	Public Property LastSentDate() As System.Nullable(Of Date)
		Get
			Return Me._LastSentDate
		End Get
		Set
			If (Me._LastSentDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LastSentDate = value
				Me.SendPropertyChanged("LastSentDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityType", DbType:="Char(3)")>  _
	Public Property EntityType() As String
		Get
			Return Me._EntityType
		End Get
		Set
			If (String.Equals(Me._EntityType, value) = false) Then
				Me.SendPropertyChanging
				Me._EntityType = value
				Me.SendPropertyChanged("EntityType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ProductEntity_PI_InspectionMail", Storage:="_PI_ProductEntity", ThisKey:="ID_PI_ProductEntity", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ProductEntity() As PI_ProductEntity
		Get
			Return Me._PI_ProductEntity.Entity
		End Get
		Set
			Dim previousValue As PI_ProductEntity = Me._PI_ProductEntity.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ProductEntity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ProductEntity.Entity = Nothing
					previousValue.PI_InspectionMails.Remove(Me)
				End If
				Me._PI_ProductEntity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_InspectionMails.Add(Me)
					Me._ID_PI_ProductEntity = value.ID
				Else
					Me._ID_PI_ProductEntity = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ProductEntity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="tblMail_PI_InspectionMail", Storage:="_tblMail", ThisKey:="MAIL_ID_tblMail", OtherKey:="MAIL_ID", IsForeignKey:=true)>  _
	Public Property tblMail() As tblMail
		Get
			Return Me._tblMail.Entity
		End Get
		Set
			Dim previousValue As tblMail = Me._tblMail.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._tblMail.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._tblMail.Entity = Nothing
					previousValue.PI_InspectionMails.Remove(Me)
				End If
				Me._tblMail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_InspectionMails.Add(Me)
					Me._MAIL_ID_tblMail = value.MAIL_ID
				Else
					Me._MAIL_ID_tblMail = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("tblMail")
			End If
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
