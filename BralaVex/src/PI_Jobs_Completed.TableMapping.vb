' Maps one row of the dbo.PI_Jobs_Completed table for LINQ to SQL and reports every change so a
' DataContext can track it. Scalar properties follow one setter sequence: compare with the current
' value, call the OnXChanging partial hook, raise PropertyChanging, store the value, raise
' PropertyChanged with the property name, then call OnXChanged. Foreign-key ID properties refuse a
' new value once their matching EntityRef has been loaded or assigned. Reference setters instead
' move this entity between the parents' collections and copy the parent's key into the backing
' field. The three child EntitySets call back into this entity when children are added or removed,
' and the callbacks point each child's back-reference here.
Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Jobs_Completed")>  _
Partial Public Class PI_Jobs_Completed
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Built once with an empty property name and shared by every instance, so SendPropertyChanging
	''' raises PropertyChanging without allocating new args per change. Listeners therefore cannot
	''' tell from these args which property is about to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Backing field for the identity primary key. The database generates it, and AutoSync on the
	''' ID column writes it back after an insert.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' The nullable foreign-key fields each pair with an EntityRef field further down, matched by
	''' the ThisKey of an Association attribute; for example, this one pairs with _PI_Jobs_Schedule.
	''' The reference setters write these fields directly, so changing a reference never passes
	''' through the guarded ID property setter.
	''' </summary>
	Private _ID_PI_Jobs_Schedule As Global.System.Nullable(Of Long)
	
	Private _ScheduleName As String
	
	Private _PIServiceTypeId_PI_tblMasterServiceType As Global.System.Nullable(Of Integer)
	
	Private _ID_PI_County As Global.System.Nullable(Of Long)
	
	''' <summary>
	''' Nullable(Of Char) holds a Char(1) column: Nothing stands for a database NULL and any other
	''' value is a single character.
	''' </summary>
	Private _CommunicationType As Global.System.Nullable(Of Char)
	
	Private _EntityType As String
	
	Private _ID_PI_MailType As Global.System.Nullable(Of Integer)
	
	Private _InspectionResult As String
	
	''' <summary>
	''' Pairs with _DormeVelRelatorioTemplate through that type's RelatorioTemplateId key rather
	''' than an ID column.
	''' </summary>
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As Global.System.Nullable(Of Integer)
	
	Private _JobType As String
	
	Private _ScheduleStatrtTime As Global.System.Nullable(Of Date)
	
	Private _ScheduleStartDate As Global.System.Nullable(Of Date)
	
	Private _ScheduleEndDate As Global.System.Nullable(Of Date)
	
	Private _MergeByDestination As Global.System.Nullable(Of Boolean)
	
	Private _InspectionCount As Global.System.Nullable(Of Integer)
	
	Private _JobStartDateTime As Global.System.Nullable(Of Date)
	
	Private _JobEndDateTime As Global.System.Nullable(Of Date)
	
	Private _JobStatus As Global.System.Nullable(Of Char)
	
	Private _SuccessCount As Global.System.Nullable(Of Integer)
	
	Private _DownloadPrintedFilePath As String
	
	Private _CreatedUserId As Global.System.Nullable(Of Integer)
	
	Private _CreatedDate As Global.System.Nullable(Of Date)
	
	Private _ID_PI_ProductEntity As Global.System.Nullable(Of Long)
	
	Private _IsDownloaded As Global.System.Nullable(Of Boolean)
	
	Private _ID_PI_EmailTemplates As Global.System.Nullable(Of Long)
	
	Private _DurationDays As Global.System.Nullable(Of Integer)
	
	''' <summary>
	''' Has no EntityRef partner in this class, so its setter does not throw
	''' ForeignKeyReferenceAlreadyHasValueException.
	''' </summary>
	Private _ID_PI_ServiceCommunicationTemplate As Global.System.Nullable(Of Long)
	
	Private _ConditionField As Global.System.Nullable(Of Integer)
	
	Private _IntervalDays As Global.System.Nullable(Of Integer)
	
	Private _ID_PI_Entitytype As Global.System.Nullable(Of Long)
	
	Private _IsResend As Global.System.Nullable(Of Boolean)
	
	Private _ReportListCode As String
	
	Private _ID_PI_Entity As Global.System.Nullable(Of Long)
	
	Private _ID_PI_Establishment As Global.System.Nullable(Of Long)
	
	Private _AssetNumber As String
	
	Private _PrintWithDuplicate As Global.System.Nullable(Of Boolean)
	
	''' <summary>
	''' The constructor creates each child collection with attach and detach callbacks. No shown
	''' code replaces the field after that, because the property setter only calls Assign on the
	''' existing set.
	''' </summary>
	Private _PI_JObS_Completed_Logs As Global.System.Data.Linq.EntitySet(Of PI_JObS_Completed_Log)
	
	Private _PI_InspectionCommunication_Logs As Global.System.Data.Linq.EntitySet(Of PI_InspectionCommunication_Log)
	
	Private _PI_InspectionCommunications As Global.System.Data.Linq.EntitySet(Of PI_InspectionCommunication)
	
	''' <summary>
	''' EntityRef is a structure. Its default value has no loaded or assigned entity, and the
	''' foreign-key setters test exactly that state before they accept a new key.
	''' </summary>
	Private _PI_County As Global.System.Data.Linq.EntityRef(Of PI_County)
	
	Private _PI_EmailTemplate As Global.System.Data.Linq.EntityRef(Of PI_EmailTemplate)
	
	Private _PI_Entity As Global.System.Data.Linq.EntityRef(Of PI_Entity)
	
	Private _PI_EntityType As Global.System.Data.Linq.EntityRef(Of PI_EntityType)
	
	Private _PI_Establishment As Global.System.Data.Linq.EntityRef(Of PI_Establishment)
	
	Private _PI_Jobs_Schedule As Global.System.Data.Linq.EntityRef(Of PI_Jobs_Schedule)
	
	Private _PI_MailType As Global.System.Data.Linq.EntityRef(Of PI_MailType)
	
	Private _PI_ProductEntity As Global.System.Data.Linq.EntityRef(Of PI_ProductEntity)
	
	Private _DormeVelRelatorioTemplate As Global.System.Data.Linq.EntityRef(Of DormeVelRelatorioTemplate)
	
	Private _PI_TblMasterServiceType As Global.System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As Global.System.Data.Linq.ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnID_PI_Jobs_ScheduleChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_Jobs_ScheduleChanged()
	End Sub
	Partial Private Sub OnScheduleNameChanging(value As String)
	End Sub
	Partial Private Sub OnScheduleNameChanged()
	End Sub
	Partial Private Sub OnPIServiceTypeId_PI_tblMasterServiceTypeChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnPIServiceTypeId_PI_tblMasterServiceTypeChanged()
	End Sub
	Partial Private Sub OnID_PI_CountyChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_CountyChanged()
	End Sub
	Partial Private Sub OnCommunicationTypeChanging(value As Global.System.Nullable(Of Char))
	End Sub
	Partial Private Sub OnCommunicationTypeChanged()
	End Sub
	Partial Private Sub OnEntityTypeChanging(value As String)
	End Sub
	Partial Private Sub OnEntityTypeChanged()
	End Sub
	Partial Private Sub OnID_PI_MailTypeChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnID_PI_MailTypeChanged()
	End Sub
	Partial Private Sub OnInspectionResultChanging(value As String)
	End Sub
	Partial Private Sub OnInspectionResultChanged()
	End Sub
	Partial Private Sub OnRelatorioTemplateId_DormeVelRelatorioTemplateChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnRelatorioTemplateId_DormeVelRelatorioTemplateChanged()
	End Sub
	Partial Private Sub OnJobTypeChanging(value As String)
	End Sub
	Partial Private Sub OnJobTypeChanged()
	End Sub
	Partial Private Sub OnScheduleStatrtTimeChanging(value As Global.System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnScheduleStatrtTimeChanged()
	End Sub
	Partial Private Sub OnScheduleStartDateChanging(value As Global.System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnScheduleStartDateChanged()
	End Sub
	Partial Private Sub OnScheduleEndDateChanging(value As Global.System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnScheduleEndDateChanged()
	End Sub
	Partial Private Sub OnMergeByDestinationChanging(value As Global.System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnMergeByDestinationChanged()
	End Sub
	Partial Private Sub OnInspectionCountChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnInspectionCountChanged()
	End Sub
	Partial Private Sub OnJobStartDateTimeChanging(value As Global.System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnJobStartDateTimeChanged()
	End Sub
	Partial Private Sub OnJobEndDateTimeChanging(value As Global.System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnJobEndDateTimeChanged()
	End Sub
	Partial Private Sub OnJobStatusChanging(value As Global.System.Nullable(Of Char))
	End Sub
	Partial Private Sub OnJobStatusChanged()
	End Sub
	Partial Private Sub OnSuccessCountChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnSuccessCountChanged()
	End Sub
	Partial Private Sub OnDownloadPrintedFilePathChanging(value As String)
	End Sub
	Partial Private Sub OnDownloadPrintedFilePathChanged()
	End Sub
	Partial Private Sub OnCreatedUserIdChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnCreatedUserIdChanged()
	End Sub
	Partial Private Sub OnCreatedDateChanging(value As Global.System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnCreatedDateChanged()
	End Sub
	Partial Private Sub OnID_PI_ProductEntityChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_ProductEntityChanged()
	End Sub
	Partial Private Sub OnIsDownloadedChanging(value As Global.System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnIsDownloadedChanged()
	End Sub
	Partial Private Sub OnID_PI_EmailTemplatesChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_EmailTemplatesChanged()
	End Sub
	Partial Private Sub OnDurationDaysChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnDurationDaysChanged()
	End Sub
	Partial Private Sub OnID_PI_ServiceCommunicationTemplateChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_ServiceCommunicationTemplateChanged()
	End Sub
	Partial Private Sub OnConditionFieldChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnConditionFieldChanged()
	End Sub
	Partial Private Sub OnIntervalDaysChanging(value As Global.System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnIntervalDaysChanged()
	End Sub
	Partial Private Sub OnID_PI_EntitytypeChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_EntitytypeChanged()
	End Sub
	Partial Private Sub OnIsResendChanging(value As Global.System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnIsResendChanged()
	End Sub
	Partial Private Sub OnReportListCodeChanging(value As String)
	End Sub
	Partial Private Sub OnReportListCodeChanged()
	End Sub
	Partial Private Sub OnID_PI_EntityChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_EntityChanged()
	End Sub
	Partial Private Sub OnID_PI_EstablishmentChanging(value As Global.System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_PI_EstablishmentChanged()
	End Sub
	Partial Private Sub OnAssetNumberChanging(value As String)
	End Sub
	Partial Private Sub OnAssetNumberChanged()
	End Sub
	Partial Private Sub OnPrintWithDuplicateChanging(value As Global.System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnPrintWithDuplicateChanged()
	End Sub
	#End Region
	
	''' <summary>
	''' Every path that builds an entity through New ends with the collections wired and the
	''' references empty before OnCreated runs.
	''' </summary>
	Public Sub New()
		MyBase.New
		' Passing attach_/detach_ here means any Add or Remove on the collection, including one
		' made by an ORM load or by Assign, calls back into this entity to set or clear the
		' child's PI_Jobs_Completed reference.
		Me._PI_JObS_Completed_Logs = New Global.System.Data.Linq.EntitySet(Of PI_JObS_Completed_Log)(AddressOf Me.attach_PI_JObS_Completed_Logs, AddressOf Me.detach_PI_JObS_Completed_Logs)
		Me._PI_InspectionCommunication_Logs = New Global.System.Data.Linq.EntitySet(Of PI_InspectionCommunication_Log)(AddressOf Me.attach_PI_InspectionCommunication_Logs, AddressOf Me.detach_PI_InspectionCommunication_Logs)
		Me._PI_InspectionCommunications = New Global.System.Data.Linq.EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
		' Resets each reference to the default structure value, leaving HasLoadedOrAssignedValue
		' False until a load or an assignment through the matching property.
		Me._PI_County = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_County))
		Me._PI_EmailTemplate = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_EmailTemplate))
		Me._PI_Entity = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_Entity))
		Me._PI_EntityType = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_EntityType))
		Me._PI_Establishment = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_Establishment))
		Me._PI_Jobs_Schedule = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_Jobs_Schedule))
		Me._PI_MailType = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_MailType))
		Me._PI_ProductEntity = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_ProductEntity))
		Me._DormeVelRelatorioTemplate = CType(Nothing, Global.System.Data.Linq.EntityRef(Of DormeVelRelatorioTemplate))
		Me._PI_TblMasterServiceType = CType(Nothing, Global.System.Data.Linq.EntityRef(Of PI_TblMasterServiceType))
		' Called last so an implementation of the partial hook can already use the collections. If
		' no implementation exists, Visual Basic removes the call.
		OnCreated
	End Sub
	
	''' <summary>
	''' AutoSync.OnInsert copies the generated identity into _ID after SubmitChanges inserts the
	''' row. Before that, a new entity reports the Long default of 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Plain Long equality is enough here because ID is not nullable. Assigning the value
			' it already holds raises no events and calls no hooks.
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				' Raised before the field changes so a change tracker listening to
				' PropertyChanging can capture the entity while it still holds its old values.
				Me.SendPropertyChanging
				Me._ID = value
				' Raised after the store and before OnIDChanged, so listeners and the hook both
				' see the new value.
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Jobs_Schedule", DbType:="BigInt")>  _
	Public Property ID_PI_Jobs_Schedule() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Jobs_Schedule
		End Get
		Set
			' Nullable(Of Long).Equals treats two Nothing values as equal and Nothing against 5 as
			' unequal. For example, setting Nothing over Nothing is a no-op, while setting 5 over
			' Nothing continues to the guard.
			If (Me._ID_PI_Jobs_Schedule.Equals(value) = false) Then
				' Once the PI_Jobs_Schedule reference has been loaded or assigned, a raw key
				' change would disagree with the referenced object, so the setter throws before
				' any hook or event runs. To change the link, set the PI_Jobs_Schedule property
				' instead, which updates this field itself.
				If Me._PI_Jobs_Schedule.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				' The Changing hook runs before PropertyChanging, so an implementation that throws
				' leaves the field unchanged and no events raised.
				Me.OnID_PI_Jobs_ScheduleChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_Jobs_Schedule = value
				Me.SendPropertyChanged("ID_PI_Jobs_Schedule")
				Me.OnID_PI_Jobs_ScheduleChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleName", DbType:="VarChar(100)")>  _
	Public Property ScheduleName() As String
		Get
			Return Me._ScheduleName
		End Get
		Set
			' The shared String.Equals compares ordinally and accepts Nothing on either side.
			' Nothing against Nothing counts as equal, Nothing against "" does not, and "abc"
			' against "ABC" does not, so each of those last two assignments raises both events.
			If (String.Equals(Me._ScheduleName, value) = false) Then
				Me.OnScheduleNameChanging(value)
				Me.SendPropertyChanging
				Me._ScheduleName = value
				Me.SendPropertyChanged("ScheduleName")
				Me.OnScheduleNameChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The matching reference is _PI_TblMasterServiceType, whose key is PIServiceTypeId, so a value
	''' here is only meaningful as one of that table's PIServiceTypeId values.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_tblMasterServiceType", DbType:="Int")>  _
	Public Property PIServiceTypeId_PI_tblMasterServiceType() As Global.System.Nullable(Of Integer)
		Get
			Return Me._PIServiceTypeId_PI_tblMasterServiceType
		End Get
		Set
			If (Me._PIServiceTypeId_PI_tblMasterServiceType.Equals(value) = false) Then
				' The guard is the same as for the other foreign keys: it checks
				' _PI_TblMasterServiceType, not the ID value, so the setter throws even when the
				' loaded reference is Nothing.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnPIServiceTypeId_PI_tblMasterServiceTypeChanging(value)
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_tblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_tblMasterServiceType")
				Me.OnPIServiceTypeId_PI_tblMasterServiceTypeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_County", DbType:="BigInt")>  _
	Public Property ID_PI_County() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_County
		End Get
		Set
			If (Me._ID_PI_County.Equals(value) = false) Then
				If Me._PI_County.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_CountyChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_County = value
				Me.SendPropertyChanged("ID_PI_County")
				Me.OnID_PI_CountyChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Compared through Nullable(Of Char).Equals, so "A"c against "a"c counts as a change and
	''' Nothing against Nothing does not.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CommunicationType", DbType:="Char(1)")>  _
	Public Property CommunicationType() As Global.System.Nullable(Of Char)
		Get
			Return Me._CommunicationType
		End Get
		Set
			If (Me._CommunicationType.Equals(value) = false) Then
				Me.OnCommunicationTypeChanging(value)
				Me.SendPropertyChanging
				Me._CommunicationType = value
				Me.SendPropertyChanged("CommunicationType")
				Me.OnCommunicationTypeChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter neither checks nor pads the string. The Char(2) limit and fixed width apply only
	''' at the database, so a value read back may carry padding that String.Equals treats as
	''' different.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityType", DbType:="Char(2)")>  _
	Public Property EntityType() As String
		Get
			Return Me._EntityType
		End Get
		Set
			If (String.Equals(Me._EntityType, value) = false) Then
				Me.OnEntityTypeChanging(value)
				Me.SendPropertyChanging
				Me._EntityType = value
				Me.SendPropertyChanged("EntityType")
				Me.OnEntityTypeChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Integer-keyed, unlike most of the Long foreign keys here, and guarded by _PI_MailType in the
	''' same way.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_MailType", DbType:="Int")>  _
	Public Property ID_PI_MailType() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ID_PI_MailType
		End Get
		Set
			If (Me._ID_PI_MailType.Equals(value) = false) Then
				If Me._PI_MailType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_MailTypeChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_MailType = value
				Me.SendPropertyChanged("ID_PI_MailType")
				Me.OnID_PI_MailTypeChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar keeps Unicode text. Length is checked only by the database, not by this setter.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionResult", DbType:="NVarChar(200)")>  _
	Public Property InspectionResult() As String
		Get
			Return Me._InspectionResult
		End Get
		Set
			If (String.Equals(Me._InspectionResult, value) = false) Then
				Me.OnInspectionResultChanging(value)
				Me.SendPropertyChanging
				Me._InspectionResult = value
				Me.SendPropertyChanged("InspectionResult")
				Me.OnInspectionResultChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Guarded by _DormeVelRelatorioTemplate. Once that reference has been loaded or assigned, only
	''' the DormeVelRelatorioTemplate property can change this value.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int")>  _
	Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As Global.System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
		End Get
		Set
			If (Me._RelatorioTemplateId_DormeVelRelatorioTemplate.Equals(value) = false) Then
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnRelatorioTemplateId_DormeVelRelatorioTemplateChanging(value)
				Me.SendPropertyChanging
				Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
				Me.OnRelatorioTemplateId_DormeVelRelatorioTemplateChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter does not check length. Char(3) is fixed-width, so the database may return shorter
	''' values padded.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobType", DbType:="Char(3)")>  _
	Public Property JobType() As String
		Get
			Return Me._JobType
		End Get
		Set
			If (String.Equals(Me._JobType, value) = false) Then
				Me.OnJobTypeChanging(value)
				Me.SendPropertyChanging
				Me._JobType = value
				Me.SendPropertyChanged("JobType")
				Me.OnJobTypeChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The property name is used as it stands. It is a separate column from ScheduleStartDate, and
	''' the setter applies no rule between the two.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleStatrtTime", DbType:="DateTime")>  _
	Public Property ScheduleStatrtTime() As Global.System.Nullable(Of Date)
		Get
			Return Me._ScheduleStatrtTime
		End Get
		Set
			If (Me._ScheduleStatrtTime.Equals(value) = false) Then
				Me.OnScheduleStatrtTimeChanging(value)
				Me.SendPropertyChanging
				Me._ScheduleStatrtTime = value
				Me.SendPropertyChanged("ScheduleStatrtTime")
				Me.OnScheduleStatrtTimeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleStartDate", DbType:="DateTime")>  _
	Public Property ScheduleStartDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._ScheduleStartDate
		End Get
		Set
			If (Me._ScheduleStartDate.Equals(value) = false) Then
				Me.OnScheduleStartDateChanging(value)
				Me.SendPropertyChanging
				Me._ScheduleStartDate = value
				Me.SendPropertyChanged("ScheduleStartDate")
				Me.OnScheduleStartDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleEndDate", DbType:="DateTime")>  _
	Public Property ScheduleEndDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._ScheduleEndDate
		End Get
		Set
			If (Me._ScheduleEndDate.Equals(value) = false) Then
				Me.OnScheduleEndDateChanging(value)
				Me.SendPropertyChanging
				Me._ScheduleEndDate = value
				Me.SendPropertyChanged("ScheduleEndDate")
				Me.OnScheduleEndDateChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' A nullable Bit has three states, Nothing, False and True, and Equals treats each as distinct
	''' from the other two.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MergeByDestination", DbType:="Bit")>  _
	Public Property MergeByDestination() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._MergeByDestination
		End Get
		Set
			If (Me._MergeByDestination.Equals(value) = false) Then
				Me.OnMergeByDestinationChanging(value)
				Me.SendPropertyChanging
				Me._MergeByDestination = value
				Me.SendPropertyChanged("MergeByDestination")
				Me.OnMergeByDestinationChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionCount", DbType:="Int")>  _
	Public Property InspectionCount() As Global.System.Nullable(Of Integer)
		Get
			Return Me._InspectionCount
		End Get
		Set
			If (Me._InspectionCount.Equals(value) = false) Then
				Me.OnInspectionCountChanging(value)
				Me.SendPropertyChanging
				Me._InspectionCount = value
				Me.SendPropertyChanged("InspectionCount")
				Me.OnInspectionCountChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter does not compare this value with JobEndDateTime, so any order of start and end is
	''' accepted here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobStartDateTime", DbType:="DateTime")>  _
	Public Property JobStartDateTime() As Global.System.Nullable(Of Date)
		Get
			Return Me._JobStartDateTime
		End Get
		Set
			If (Me._JobStartDateTime.Equals(value) = false) Then
				Me.OnJobStartDateTimeChanging(value)
				Me.SendPropertyChanging
				Me._JobStartDateTime = value
				Me.SendPropertyChanged("JobStartDateTime")
				Me.OnJobStartDateTimeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobEndDateTime", DbType:="DateTime")>  _
	Public Property JobEndDateTime() As Global.System.Nullable(Of Date)
		Get
			Return Me._JobEndDateTime
		End Get
		Set
			If (Me._JobEndDateTime.Equals(value) = false) Then
				Me.OnJobEndDateTimeChanging(value)
				Me.SendPropertyChanging
				Me._JobEndDateTime = value
				Me.SendPropertyChanged("JobEndDateTime")
				Me.OnJobEndDateTimeChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same single-character handling as CommunicationType. No set of allowed characters is checked
	''' in this class.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobStatus", DbType:="Char(1)")>  _
	Public Property JobStatus() As Global.System.Nullable(Of Char)
		Get
			Return Me._JobStatus
		End Get
		Set
			If (Me._JobStatus.Equals(value) = false) Then
				Me.OnJobStatusChanging(value)
				Me.SendPropertyChanging
				Me._JobStatus = value
				Me.SendPropertyChanged("JobStatus")
				Me.OnJobStatusChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SuccessCount", DbType:="Int")>  _
	Public Property SuccessCount() As Global.System.Nullable(Of Integer)
		Get
			Return Me._SuccessCount
		End Get
		Set
			If (Me._SuccessCount.Equals(value) = false) Then
				Me.OnSuccessCountChanging(value)
				Me.SendPropertyChanging
				Me._SuccessCount = value
				Me.SendPropertyChanged("SuccessCount")
				Me.OnSuccessCountChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The path is stored as given. The setter does not check that the file exists, and only the
	''' database applies the 1000-character limit.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DownloadPrintedFilePath", DbType:="VarChar(1000)")>  _
	Public Property DownloadPrintedFilePath() As String
		Get
			Return Me._DownloadPrintedFilePath
		End Get
		Set
			If (String.Equals(Me._DownloadPrintedFilePath, value) = false) Then
				Me.OnDownloadPrintedFilePathChanging(value)
				Me.SendPropertyChanging
				Me._DownloadPrintedFilePath = value
				Me.SendPropertyChanged("DownloadPrintedFilePath")
				Me.OnDownloadPrintedFilePathChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If (Me._CreatedUserId.Equals(value) = false) Then
				Me.OnCreatedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
				Me.OnCreatedUserIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.OnCreatedDateChanging(value)
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
				Me.OnCreatedDateChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Guarded by _PI_ProductEntity. The PI_ProductEntity reference setter changes this field
	''' directly, so it raises PropertyChanged for PI_ProductEntity rather than for this property.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ProductEntity", DbType:="BigInt")>  _
	Public Property ID_PI_ProductEntity() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ProductEntity
		End Get
		Set
			If (Me._ID_PI_ProductEntity.Equals(value) = false) Then
				If Me._PI_ProductEntity.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_ProductEntityChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_ProductEntity = value
				Me.SendPropertyChanged("ID_PI_ProductEntity")
				Me.OnID_PI_ProductEntityChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDownloaded", DbType:="Bit")>  _
	Public Property IsDownloaded() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._IsDownloaded
		End Get
		Set
			If (Me._IsDownloaded.Equals(value) = false) Then
				Me.OnIsDownloadedChanging(value)
				Me.SendPropertyChanging
				Me._IsDownloaded = value
				Me.SendPropertyChanged("IsDownloaded")
				Me.OnIsDownloadedChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The plural field name pairs with the singular _PI_EmailTemplate reference through ThisKey on
	''' the PI_EmailTemplate association.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EmailTemplates", DbType:="BigInt")>  _
	Public Property ID_PI_EmailTemplates() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EmailTemplates
		End Get
		Set
			If (Me._ID_PI_EmailTemplates.Equals(value) = false) Then
				If Me._PI_EmailTemplate.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_EmailTemplatesChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_EmailTemplates = value
				Me.SendPropertyChanged("ID_PI_EmailTemplates")
				Me.OnID_PI_EmailTemplatesChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DurationDays", DbType:="Int")>  _
	Public Property DurationDays() As Global.System.Nullable(Of Integer)
		Get
			Return Me._DurationDays
		End Get
		Set
			If (Me._DurationDays.Equals(value) = false) Then
				Me.OnDurationDaysChanging(value)
				Me.SendPropertyChanging
				Me._DurationDays = value
				Me.SendPropertyChanged("DurationDays")
				Me.OnDurationDaysChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' With no reference to conflict with, any value is accepted at any time. No check here links
	''' it to a template row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ServiceCommunicationTemplate", DbType:="BigInt")>  _
	Public Property ID_PI_ServiceCommunicationTemplate() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ServiceCommunicationTemplate
		End Get
		Set
			If (Me._ID_PI_ServiceCommunicationTemplate.Equals(value) = false) Then
				Me.OnID_PI_ServiceCommunicationTemplateChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_ServiceCommunicationTemplate = value
				Me.SendPropertyChanged("ID_PI_ServiceCommunicationTemplate")
				Me.OnID_PI_ServiceCommunicationTemplateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ConditionField", DbType:="Int")>  _
	Public Property ConditionField() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ConditionField
		End Get
		Set
			If (Me._ConditionField.Equals(value) = false) Then
				Me.OnConditionFieldChanging(value)
				Me.SendPropertyChanging
				Me._ConditionField = value
				Me.SendPropertyChanged("ConditionField")
				Me.OnConditionFieldChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IntervalDays", DbType:="Int")>  _
	Public Property IntervalDays() As Global.System.Nullable(Of Integer)
		Get
			Return Me._IntervalDays
		End Get
		Set
			If (Me._IntervalDays.Equals(value) = false) Then
				Me.OnIntervalDaysChanging(value)
				Me.SendPropertyChanging
				Me._IntervalDays = value
				Me.SendPropertyChanged("IntervalDays")
				Me.OnIntervalDaysChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The lower-case "type" in this name pairs with _PI_EntityType. The separate EntityType string
	''' column is not tied to this key anywhere in the class.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entitytype", DbType:="BigInt")>  _
	Public Property ID_PI_Entitytype() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Entitytype
		End Get
		Set
			If (Me._ID_PI_Entitytype.Equals(value) = false) Then
				If Me._PI_EntityType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_EntitytypeChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_Entitytype = value
				Me.SendPropertyChanged("ID_PI_Entitytype")
				Me.OnID_PI_EntitytypeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsResend", DbType:="Bit")>  _
	Public Property IsResend() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._IsResend
		End Get
		Set
			If (Me._IsResend.Equals(value) = false) Then
				Me.OnIsResendChanging(value)
				Me.SendPropertyChanging
				Me._IsResend = value
				Me.SendPropertyChanged("IsResend")
				Me.OnIsResendChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportListCode", DbType:="VarChar(150)")>  _
	Public Property ReportListCode() As String
		Get
			Return Me._ReportListCode
		End Get
		Set
			If (String.Equals(Me._ReportListCode, value) = false) Then
				Me.OnReportListCodeChanging(value)
				Me.SendPropertyChanging
				Me._ReportListCode = value
				Me.SendPropertyChanged("ReportListCode")
				Me.OnReportListCodeChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Guarded by _PI_Entity. After PI_Entity is assigned, even setting Nothing here throws,
	''' because the reference counts as assigned.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt")>  _
	Public Property ID_PI_Entity() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Entity
		End Get
		Set
			If (Me._ID_PI_Entity.Equals(value) = false) Then
				If Me._PI_Entity.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_EntityChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_Entity = value
				Me.SendPropertyChanged("ID_PI_Entity")
				Me.OnID_PI_EntityChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The same guard rule applies, with _PI_Establishment as the reference.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Establishment", DbType:="BigInt")>  _
	Public Property ID_PI_Establishment() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Establishment
		End Get
		Set
			If (Me._ID_PI_Establishment.Equals(value) = false) Then
				If Me._PI_Establishment.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_EstablishmentChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_Establishment = value
				Me.SendPropertyChanged("ID_PI_Establishment")
				Me.OnID_PI_EstablishmentChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Length is not enforced here. A value longer than 20 characters passes this setter and is
	''' limited only by the database.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AssetNumber", DbType:="VarChar(20)")>  _
	Public Property AssetNumber() As String
		Get
			Return Me._AssetNumber
		End Get
		Set
			If (String.Equals(Me._AssetNumber, value) = false) Then
				Me.OnAssetNumberChanging(value)
				Me.SendPropertyChanging
				Me._AssetNumber = value
				Me.SendPropertyChanged("AssetNumber")
				Me.OnAssetNumberChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Shares the nullable Bit handling of MergeByDestination and the other Bit columns.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrintWithDuplicate", DbType:="Bit")>  _
	Public Property PrintWithDuplicate() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._PrintWithDuplicate
		End Get
		Set
			If (Me._PrintWithDuplicate.Equals(value) = false) Then
				Me.OnPrintWithDuplicateChanging(value)
				Me.SendPropertyChanging
				Me._PrintWithDuplicate = value
				Me.SendPropertyChanged("PrintWithDuplicate")
				Me.OnPrintWithDuplicateChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' A one-to-many link: a child belongs here when its ID_PI_Jobs_Completed equals this entity's
	''' ID. The getter always returns the set built in the constructor, never Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Jobs_Completed_PI_JObS_Completed_Log", Storage:="_PI_JObS_Completed_Logs", ThisKey:="ID", OtherKey:="ID_PI_Jobs_Completed")>  _
	Public Property PI_JObS_Completed_Logs() As Global.System.Data.Linq.EntitySet(Of PI_JObS_Completed_Log)
		Get
			Return Me._PI_JObS_Completed_Logs
		End Get
		Set
			' Assign replaces the set's contents in place rather than swapping the field, so the
			' attach and detach callbacks wired in the constructor stay in effect.
			Me._PI_JObS_Completed_Logs.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Keyed in the same way, ID to the child's ID_PI_Jobs_Completed, with its own pair of
	''' callbacks.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Jobs_Completed_PI_InspectionCommunication_Log", Storage:="_PI_InspectionCommunication_Logs", ThisKey:="ID", OtherKey:="ID_PI_Jobs_Completed")>  _
	Public Property PI_InspectionCommunication_Logs() As Global.System.Data.Linq.EntitySet(Of PI_InspectionCommunication_Log)
		Get
			Return Me._PI_InspectionCommunication_Logs
		End Get
		Set
			Me._PI_InspectionCommunication_Logs.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The third child set uses the same key pair. Its callbacks are
	''' attach_PI_InspectionCommunications and detach_PI_InspectionCommunications.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Jobs_Completed_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="ID", OtherKey:="ID_PI_Jobs_Completed")>  _
	Public Property PI_InspectionCommunications() As Global.System.Data.Linq.EntitySet(Of PI_InspectionCommunication)
		Get
			Return Me._PI_InspectionCommunications
		End Get
		Set
			Me._PI_InspectionCommunications.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The many-to-one side: ID_PI_County holds the key, and this property exposes the referenced
	''' PI_County object. IsForeignKey marks this class as the side that stores the key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_Jobs_Completed", Storage:="_PI_County", ThisKey:="ID_PI_County", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_County() As PI_County
		Get
			Return Me._PI_County.Entity
		End Get
		Set
			' Reading Entity may load the reference if a source is attached, so the later
			' HasLoadedOrAssignedValue check reflects that load.
			Dim previousValue As PI_County = Me._PI_County.Entity
			' The setter runs when the object differs or when the reference was never loaded or
			' assigned. Example: on a new entity with ID_PI_County set to 7, assigning Nothing
			' compares Nothing with Nothing, but HasLoadedOrAssignedValue is False, so the body
			' runs and clears the key to Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_County.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is cleared before leaving the old parent's collection. If that
				' removal sets this property back to Nothing, the re-entrant call finds Nothing
				' already assigned and falls through the check.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_County.Entity = Nothing
					' Removing from the old parent's PI_Jobs_Completeds keeps both sides
					' consistent in memory before the new parent is linked.
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				' The new entity is stored before the Add, so a re-entrant set triggered by the
				' Add sees the same value and does nothing.
				Me._PI_County.Entity = value
				If (Not (value) Is Nothing) Then
					' Adding to the new parent's collection makes the link visible from the parent
					' side as well.
					value.PI_Jobs_Completeds.Add(Me)
					' The key is copied straight into the field, bypassing the ID_PI_County setter
					' and its guard. Example: assigning a county whose ID is 12 sets the key to 12
					' and raises only PropertyChanged("PI_County").
					Me._ID_PI_County = value.ID
				Else
					' Assigning Nothing clears the stored key, so the column becomes NULL and the
					' reference counts as assigned.
					Me._ID_PI_County = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				' Raised only for the reference name. Listeners bound to ID_PI_County receive no
				' PropertyChanged for the key change that just happened.
				Me.SendPropertyChanged("PI_County")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Follows the same unlink, relink and key-copy sequence as PI_County, using
	''' ID_PI_EmailTemplates as the key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EmailTemplate_PI_Jobs_Completed", Storage:="_PI_EmailTemplate", ThisKey:="ID_PI_EmailTemplates", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_EmailTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					Me._ID_PI_EmailTemplates = value.ID
				Else
					Me._ID_PI_EmailTemplates = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_EmailTemplate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence, with the ID_PI_Entity key set from the new parent's ID or cleared to Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_Jobs_Completed", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Entity() As PI_Entity
		Get
			Return Me._PI_Entity.Entity
		End Get
		Set
			Dim previousValue As PI_Entity = Me._PI_Entity.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Entity.Entity = Nothing
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_Entity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					Me._ID_PI_Entity = value.ID
				Else
					Me._ID_PI_Entity = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Entity")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence. The key field is _ID_PI_Entitytype, spelled with a lower-case "type".
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EntityType_PI_Jobs_Completed", Storage:="_PI_EntityType", ThisKey:="ID_PI_Entitytype", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_EntityType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					Me._ID_PI_Entitytype = value.ID
				Else
					Me._ID_PI_Entitytype = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_EntityType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence for PI_Establishment, with the ID_PI_Establishment key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_PI_Jobs_Completed", Storage:="_PI_Establishment", ThisKey:="ID_PI_Establishment", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Establishment() As PI_Establishment
		Get
			Return Me._PI_Establishment.Entity
		End Get
		Set
			Dim previousValue As PI_Establishment = Me._PI_Establishment.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Establishment.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Establishment.Entity = Nothing
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_Establishment.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					Me._ID_PI_Establishment = value.ID
				Else
					Me._ID_PI_Establishment = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Establishment")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence. Assigning a schedule fills ID_PI_Jobs_Schedule, which then makes that ID
	''' property's setter throw on any different value.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Jobs_Schedule_PI_Jobs_Completed", Storage:="_PI_Jobs_Schedule", ThisKey:="ID_PI_Jobs_Schedule", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Jobs_Schedule() As PI_Jobs_Schedule
		Get
			Return Me._PI_Jobs_Schedule.Entity
		End Get
		Set
			Dim previousValue As PI_Jobs_Schedule = Me._PI_Jobs_Schedule.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Jobs_Schedule.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Jobs_Schedule.Entity = Nothing
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_Jobs_Schedule.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					Me._ID_PI_Jobs_Schedule = value.ID
				Else
					Me._ID_PI_Jobs_Schedule = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Jobs_Schedule")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence, but the key is an Integer, so clearing it uses Nullable(Of Integer).
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_MailType_PI_Jobs_Completed", Storage:="_PI_MailType", ThisKey:="ID_PI_MailType", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_MailType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					' Copies the MailType parent's ID into the Integer key field.
					Me._ID_PI_MailType = value.ID
				Else
					Me._ID_PI_MailType = CType(Nothing, Global.System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_MailType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence for PI_ProductEntity, with the ID_PI_ProductEntity key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ProductEntity_PI_Jobs_Completed", Storage:="_PI_ProductEntity", ThisKey:="ID_PI_ProductEntity", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_ProductEntity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					Me._ID_PI_ProductEntity = value.ID
				Else
					Me._ID_PI_ProductEntity = CType(Nothing, Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ProductEntity")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The foreign key matches the parent's RelatorioTemplateId, not an ID column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_Jobs_Completed", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					' The key is taken from RelatorioTemplateId, matching OtherKey in the
					' attribute above.
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = CType(Nothing, Global.System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The parent key is PIServiceTypeId, and the local field keeps its long mapped name.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Jobs_Completed", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_Jobs_Completeds.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Jobs_Completeds.Add(Me)
					' Copies PIServiceTypeId into the local key. This is the only way the key
					' changes once the reference is assigned.
					Me._PIServiceTypeId_PI_tblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_tblMasterServiceType = CType(Nothing, Global.System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Raised before each change. The change tracker and bound listeners subscribe through
	''' INotifyPropertyChanging.
	''' </summary>
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	''' <summary>
	''' Raised after each change with the property's name, or with the reference property's name
	''' when a navigation setter changed a key.
	''' </summary>
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Every setter and collection callback goes through this method. Overriding it changes
	''' pre-change notification for the whole entity.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			' Uses the shared empty-name args, so handlers learn only that this entity is about to
			' change, not which property.
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Overridable like SendPropertyChanging. It builds fresh args on each call because the
	''' property name varies.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' The EntitySet calls this when a log is added. PropertyChanging is raised first, then the
	''' child's back-reference is pointed here, which relinks the child's side of the association.
	''' </summary>
	Private Sub attach_PI_JObS_Completed_Logs(ByVal entity As PI_JObS_Completed_Log)
		Me.SendPropertyChanging
		' Assigning the child's reference lets that child's own setter update its key to this
		' entity.
		entity.PI_Jobs_Completed = Me
	End Sub
	
	''' <summary>
	''' Called on removal. It clears the child's back-reference rather than deleting the child.
	''' </summary>
	Private Sub detach_PI_JObS_Completed_Logs(ByVal entity As PI_JObS_Completed_Log)
		Me.SendPropertyChanging
		entity.PI_Jobs_Completed = Nothing
	End Sub
	
	''' <summary>
	''' The same attach pattern for inspection communication logs. The child's PI_Jobs_Completed is
	''' set to this entity.
	''' </summary>
	Private Sub attach_PI_InspectionCommunication_Logs(ByVal entity As PI_InspectionCommunication_Log)
		Me.SendPropertyChanging
		entity.PI_Jobs_Completed = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunication_Logs(ByVal entity As PI_InspectionCommunication_Log)
		Me.SendPropertyChanging
		entity.PI_Jobs_Completed = Nothing
	End Sub
	
	''' <summary>
	''' Attaches an inspection communication by setting its PI_Jobs_Completed to this entity.
	''' </summary>
	Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.PI_Jobs_Completed = Me
	End Sub
	
	''' <summary>
	''' Detaches an inspection communication by clearing its PI_Jobs_Completed to Nothing.
	''' </summary>
	Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.PI_Jobs_Completed = Nothing
	End Sub
End Class
