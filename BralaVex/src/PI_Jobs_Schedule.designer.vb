Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Jobs_Schedule")>  _
Public Class PI_Jobs_Schedule
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ScheduleName As String
	
	Private _PIServiceTypeId_PI_tblMasterServiceType As System.Nullable(Of Integer)
	
	Private _ID_PI_County As System.Nullable(Of Long)
	
	Private _CommunicationType As System.Nullable(Of Char)
	
	Private _EntityType As String
	
	Private _ID_PI_MailType As System.Nullable(Of Integer)
	
	Private _InspectionResult As String
	
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As System.Nullable(Of Integer)
	
	Private _ScheduleStatrtTime As System.Nullable(Of Date)
	
	Private _ScheduleStartDate As System.Nullable(Of Date)
	
	Private _ScheduleEndDate As System.Nullable(Of Date)
	
	Private _ScheduleDays As System.Nullable(Of Integer)
	
	Private _MergeByDestination As System.Nullable(Of Boolean)
	
	Private _Active As System.Nullable(Of Boolean)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ID_PI_ProductEntity As System.Nullable(Of Long)
	
	Private _InspectionStartFrom As System.Nullable(Of Date)
	
	Private _NextActionDate As System.Nullable(Of Date)
	
	Private _ID_PI_EmailTemplates As System.Nullable(Of Long)
	
	Private _DurationDays As System.Nullable(Of Integer)
	
	Private _PI_Jobs_Completeds As System.Data.Linq.EntitySet(Of PI_Jobs_Completed)
	
	Private _PI_ProductEntity As System.Data.Linq.EntityRef(Of PI_ProductEntity)
	
	Private _PI_County As System.Data.Linq.EntityRef(Of PI_County)
	
	Private _PI_MailType As System.Data.Linq.EntityRef(Of PI_MailType)
	
	Private _PI_EmailTemplate As System.Data.Linq.EntityRef(Of PI_EmailTemplate)
	
	Private _DormeVelRelatorioTemplate As System.Data.Linq.EntityRef(Of DormeVelRelatorioTemplate)
	
	Private _PI_TblMasterServiceType As System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
	
	Public Sub New()
		MyBase.New
		Me._PI_Jobs_Completeds = New System.Data.Linq.EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
		Me._PI_ProductEntity = CType(Nothing,System.Data.Linq.EntityRef(Of PI_ProductEntity))
		Me._PI_County = CType(Nothing,System.Data.Linq.EntityRef(Of PI_County))
		Me._PI_MailType = CType(Nothing,System.Data.Linq.EntityRef(Of PI_MailType))
		Me._PI_EmailTemplate = CType(Nothing,System.Data.Linq.EntityRef(Of PI_EmailTemplate))
		Me._DormeVelRelatorioTemplate = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelRelatorioTemplate))
		Me._PI_TblMasterServiceType = CType(Nothing,System.Data.Linq.EntityRef(Of PI_TblMasterServiceType))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleName", DbType:="VarChar(100)")>  _
	Public Property ScheduleName() As String
		Get
			Return Me._ScheduleName
		End Get
		Set
			If (String.Equals(Me._ScheduleName, value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleName = value
				Me.SendPropertyChanged("ScheduleName")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_County", DbType:="BigInt")>  _
	Public Property ID_PI_County() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_County
		End Get
		Set
			If (Me._ID_PI_County.Equals(value) = false) Then
				If Me._PI_County.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_County = value
				Me.SendPropertyChanged("ID_PI_County")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CommunicationType", DbType:="Char(1)")>  _
	Public Property CommunicationType() As System.Nullable(Of Char)
		Get
			Return Me._CommunicationType
		End Get
		Set
			If (Me._CommunicationType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CommunicationType = value
				Me.SendPropertyChanged("CommunicationType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityType", DbType:="Char(2)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_MailType", DbType:="Int")>  _
	Public Property ID_PI_MailType() As System.Nullable(Of Integer)
		Get
			Return Me._ID_PI_MailType
		End Get
		Set
			If (Me._ID_PI_MailType.Equals(value) = false) Then
				If Me._PI_MailType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_MailType = value
				Me.SendPropertyChanged("ID_PI_MailType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionResult", DbType:="NVarChar(200)")>  _
	Public Property InspectionResult() As String
		Get
			Return Me._InspectionResult
		End Get
		Set
			If (String.Equals(Me._InspectionResult, value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionResult = value
				Me.SendPropertyChanged("InspectionResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int")>  _
	Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
		End Get
		Set
			If (Me._RelatorioTemplateId_DormeVelRelatorioTemplate.Equals(value) = false) Then
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleStatrtTime", DbType:="DateTime")>  _
	Public Property ScheduleStatrtTime() As System.Nullable(Of Date)
		Get
			Return Me._ScheduleStatrtTime
		End Get
		Set
			If (Me._ScheduleStatrtTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleStatrtTime = value
				Me.SendPropertyChanged("ScheduleStatrtTime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleStartDate", DbType:="DateTime")>  _
	Public Property ScheduleStartDate() As System.Nullable(Of Date)
		Get
			Return Me._ScheduleStartDate
		End Get
		Set
			If (Me._ScheduleStartDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleStartDate = value
				Me.SendPropertyChanged("ScheduleStartDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleEndDate", DbType:="DateTime")>  _
	Public Property ScheduleEndDate() As System.Nullable(Of Date)
		Get
			Return Me._ScheduleEndDate
		End Get
		Set
			If (Me._ScheduleEndDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleEndDate = value
				Me.SendPropertyChanged("ScheduleEndDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleDays", DbType:="Int")>  _
	Public Property ScheduleDays() As System.Nullable(Of Integer)
		Get
			Return Me._ScheduleDays
		End Get
		Set
			If (Me._ScheduleDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleDays = value
				Me.SendPropertyChanged("ScheduleDays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MergeByDestination", DbType:="Bit")>  _
	Public Property MergeByDestination() As System.Nullable(Of Boolean)
		Get
			Return Me._MergeByDestination
		End Get
		Set
			If (Me._MergeByDestination.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MergeByDestination = value
				Me.SendPropertyChanged("MergeByDestination")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")>  _
	Public Property Active() As System.Nullable(Of Boolean)
		Get
			Return Me._Active
		End Get
		Set
			If (Me._Active.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Active = value
				Me.SendPropertyChanged("Active")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If (Me._CreatedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ProductEntity", DbType:="BigInt")>  _
	Public Property ID_PI_ProductEntity() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ProductEntity
		End Get
		Set
			If (Me._ID_PI_ProductEntity.Equals(value) = false) Then
				If Me._PI_ProductEntity.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ProductEntity = value
				Me.SendPropertyChanged("ID_PI_ProductEntity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionStartFrom", DbType:="DateTime")>  _
	Public Property InspectionStartFrom() As System.Nullable(Of Date)
		Get
			Return Me._InspectionStartFrom
		End Get
		Set
			If (Me._InspectionStartFrom.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionStartFrom = value
				Me.SendPropertyChanged("InspectionStartFrom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NextActionDate", DbType:="DateTime")>  _
	Public Property NextActionDate() As System.Nullable(Of Date)
		Get
			Return Me._NextActionDate
		End Get
		Set
			If (Me._NextActionDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NextActionDate = value
				Me.SendPropertyChanged("NextActionDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EmailTemplates", DbType:="BigInt")>  _
	Public Property ID_PI_EmailTemplates() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EmailTemplates
		End Get
		Set
			If (Me._ID_PI_EmailTemplates.Equals(value) = false) Then
				If Me._PI_EmailTemplate.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EmailTemplates = value
				Me.SendPropertyChanged("ID_PI_EmailTemplates")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DurationDays", DbType:="Int")>  _
	Public Property DurationDays() As System.Nullable(Of Integer)
		Get
			Return Me._DurationDays
		End Get
		Set
			If (Me._DurationDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DurationDays = value
				Me.SendPropertyChanged("DurationDays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Jobs_Schedule_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_Jobs_Schedule")>  _
	Public Property PI_Jobs_Completeds() As System.Data.Linq.EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ProductEntity_PI_Jobs_Schedule", Storage:="_PI_ProductEntity", ThisKey:="ID_PI_ProductEntity", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Schedules.Remove(Me)
				End If
				Me._PI_ProductEntity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Schedules.Add(Me)
					Me._ID_PI_ProductEntity = value.ID
				Else
					Me._ID_PI_ProductEntity = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ProductEntity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_Jobs_Schedule", Storage:="_PI_County", ThisKey:="ID_PI_County", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_County() As PI_County
		Get
			Return Me._PI_County.Entity
		End Get
		Set
			Dim previousValue As PI_County = Me._PI_County.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_County.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_County.Entity = Nothing
					previousValue.PI_Jobs_Schedules.Remove(Me)
				End If
				Me._PI_County.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Schedules.Add(Me)
					Me._ID_PI_County = value.ID
				Else
					Me._ID_PI_County = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_County")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_MailType_PI_Jobs_Schedule", Storage:="_PI_MailType", ThisKey:="ID_PI_MailType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_MailType() As PI_MailType
		Get
			Return Me._PI_MailType.Entity
		End Get
		Set
			Dim previousValue As PI_MailType = Me._PI_MailType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_MailType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_MailType.Entity = Nothing
					previousValue.PI_Jobs_Schedules.Remove(Me)
				End If
				Me._PI_MailType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Schedules.Add(Me)
					Me._ID_PI_MailType = value.ID
				Else
					Me._ID_PI_MailType = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_MailType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EmailTemplate_PI_Jobs_Schedule", Storage:="_PI_EmailTemplate", ThisKey:="ID_PI_EmailTemplates", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EmailTemplate() As PI_EmailTemplate
		Get
			Return Me._PI_EmailTemplate.Entity
		End Get
		Set
			Dim previousValue As PI_EmailTemplate = Me._PI_EmailTemplate.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EmailTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_EmailTemplate.Entity = Nothing
					previousValue.PI_Jobs_Schedules.Remove(Me)
				End If
				Me._PI_EmailTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Schedules.Add(Me)
					Me._ID_PI_EmailTemplates = value.ID
				Else
					Me._ID_PI_EmailTemplates = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_EmailTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_Jobs_Schedule", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
	Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
		Get
			Return Me._DormeVelRelatorioTemplate.Entity
		End Get
		Set
			Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelRelatorioTemplate.Entity = Nothing
					previousValue.PI_Jobs_Schedules.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Schedules.Add(Me)
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Jobs_Schedule", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Schedules.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Schedules.Add(Me)
					Me._PIServiceTypeId_PI_tblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_tblMasterServiceType = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, PI_Jobs_Schedule.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_Jobs_Schedule = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_Jobs_Schedule = Nothing
	End Sub
End Class
