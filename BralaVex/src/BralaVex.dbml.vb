'''<summary>
'''There are no comments for BralaVex.PI_ExecutionRecommendation in the schema.
'''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ExecutionRecommendation")>  _
Public Class PI_ExecutionRecommendation
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

	''' <summary>
	''' Shared by every PropertyChanging raise in this class, so no arguments object is allocated
	''' per change. Because the property name is empty, listeners cannot tell from this event which
	''' property is about to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

	''' <summary>
	''' Primary key filled by the database identity column. A new row keeps 0 here until
	''' SubmitChanges inserts it and AutoSync.OnInsert copies the generated value back.
	''' </summary>
	Private _ID As Long

	''' <summary>
	''' Raw foreign key to the checklist execution row. It is kept in step with
	''' _PI_ChecklistExecution by that association's setter, and is Long to match the BigInt column.
	''' </summary>
	Private _ID_PI_ChecklistExecution As Long

	''' <summary>
	''' Raw foreign key to the corrective-actions row. It is Integer because the column is Int,
	''' unlike the BigInt checklist key.
	''' </summary>
	Private _ID_PI_tblCorrectiveActions As Integer

	Private _CorrectiveAction As String

	Private _CreatorUserId As Integer

	Private _CreationDate As Date

	''' <summary>
	''' The modifier pair is nullable and stays Nothing until a change is recorded. Only the creator
	''' pair is declared NOT NULL.
	''' </summary>
	Private _ModifierUserId As System.Nullable(Of Integer)

	Private _ModifiedDate As System.Nullable(Of Date)

	''' <summary>
	''' Holder for the related corrective-action entity. Its HasLoadedOrAssignedValue flag decides
	''' whether the raw ID_PI_tblCorrectiveActions key may still be set directly.
	''' </summary>
	Private _PI_TblCorrectiveActions As System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)

	Private _PI_ChecklistExecution As System.Data.Linq.EntityRef(Of PI_ChecklistExecution)

	''' <summary>
	''' Both reference holders start empty, so neither related entity counts as loaded or assigned
	''' until its association property is set or the reference is fetched.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_TblCorrectiveActions = CType(Nothing,System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions))
		Me._PI_ChecklistExecution = CType(Nothing,System.Data.Linq.EntityRef(Of PI_ChecklistExecution))
	End Sub

	''' <summary>
	''' Every scalar setter follows one rule: compare first, then on a real change raise
	''' PropertyChanging, store, and raise PropertyChanged. The changing event fires before the
	''' field is overwritten, so a change tracker can record the old state. Writing the same value
	''' raises nothing.
	''' </summary>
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecution() As Long
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecution = value)  _
						= false) Then
				' Once the related execution entity is loaded or assigned, the key may only change
				' through the PI_ChecklistExecution property, so this throws. Before that, the key
				' can be set freely.
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_tblCorrectiveActions", DbType:="Int NOT NULL")>  _
	Public Property ID_PI_tblCorrectiveActions() As Integer
		Get
			Return Me._ID_PI_tblCorrectiveActions
		End Get
		Set
			If ((Me._ID_PI_tblCorrectiveActions = value)  _
						= false) Then
				' Same guard as the checklist key. After the corrective-action entity is loaded or
				' assigned, the key must change through PI_TblCorrectiveActions so the reference
				' and the key cannot disagree.
				If Me._PI_TblCorrectiveActions.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_tblCorrectiveActions = value
				Me.SendPropertyChanged("ID_PI_tblCorrectiveActions")
			End If
		End Set
	End Property

	''' <summary>
	''' NVarChar(2000) without NOT NULL, so Nothing is a storable value here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CorrectiveAction", DbType:="NVarChar(2000)")>  _
	Public Property CorrectiveAction() As String
		Get
			Return Me._CorrectiveAction
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side. Nothing against Nothing is
			' equal and raises nothing, while Nothing against "" counts as a change and raises
			' both events.
			If (String.Equals(Me._CorrectiveAction, value) = false) Then
				Me.SendPropertyChanging
				Me._CorrectiveAction = value
				Me.SendPropertyChanged("CorrectiveAction")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserId() As Integer
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If ((Me._CreatorUserId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreationDate() As Date
		Get
			Return Me._CreationDate
		End Get
		Set
			If ((Me._CreationDate = value)  _
						= false) Then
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
			' Nullable Equals treats two Nothing values as equal. Nothing against 0 is a change,
			' so clearing the value to Nothing still raises both events.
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

	''' <summary>
	''' Many-to-one link: this row's ID_PI_tblCorrectiveActions matches Id on the corrective-actions
	''' row. IsForeignKey marks this side as the one holding the key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ExecutionRecommendation", Storage:="_PI_TblCorrectiveActions", ThisKey:="ID_PI_tblCorrectiveActions", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property PI_TblCorrectiveActions() As PI_TblCorrectiveActions
		Get
			Return Me._PI_TblCorrectiveActions.Entity
		End Get
		Set
			Dim previousValue As PI_TblCorrectiveActions = Me._PI_TblCorrectiveActions.Entity
			' The body runs when the entity differs, or when the reference was never loaded or
			' assigned. So assigning Nothing to an untouched reference still runs and resets the
			' key.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblCorrectiveActions.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The old parent is detached first. Entity is cleared before Remove, so if the
				' parent's removal callback sets this property back to Nothing, that nested call
				' sees Nothing equal to Nothing on a loaded reference and returns at once.
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._PI_TblCorrectiveActions.Entity = Nothing
					previousValue.PI_ExecutionRecommendations.Remove(Me)
				End If
				Me._PI_TblCorrectiveActions.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					' Adding to the new parent's collection keeps both sides of the relation
					' consistent. The key is then copied from whatever value.Id holds at this
					' moment.
					value.PI_ExecutionRecommendations.Add(Me)
					Me._ID_PI_tblCorrectiveActions = value.Id
				Else
					' Clearing the reference resets the key to 0, the Integer default.
					Me._ID_PI_tblCorrectiveActions = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblCorrectiveActions")
			End If
		End Set
	End Property

	''' <summary>
	''' Many-to-one link: ID_PI_ChecklistExecution matches ID on the checklist execution row. The
	''' setter below follows the same steps as PI_TblCorrectiveActions.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ExecutionRecommendation", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			' The body runs on a different entity or an untouched reference. Re-assigning the same
			' already-loaded execution is a no-op.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					' Entity is cleared before removing this row from the old execution's
					' collection. A callback that sets this property to Nothing then finds no
					' change and stops instead of recursing.
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_ExecutionRecommendations.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					' Registers this row in the new execution's collection, then copies its ID
					' into the raw key so both stay in agreement.
					value.PI_ExecutionRecommendations.Add(Me)
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					' With no execution assigned, the key falls back to 0L.
					Me._ID_PI_ChecklistExecution = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property

	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Overridable so a subclass can extend change notification. When no handler is subscribed,
	''' nothing is raised.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' Unlike the shared changing arguments, each call builds new arguments that carry the property
	''' name, so listeners know which property changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

'''<summary>
'''There are no comments for BralaVex.PI_GasType in the schema.
'''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_GasType")>  _
Public Class PI_GasType
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

	''' <summary>
	''' Same shared empty-name arguments as in PI_ExecutionRecommendation, reused for every
	''' PropertyChanging raise of this class.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

	''' <summary>
	''' Identity primary key. It stays 0 until insert, and dependent rows copy it into their
	''' ID_PI_GasType key.
	''' </summary>
	Private _ID As Long

	Private _Description As String

	Private _CreatorUserId As Integer

	Private _CreationDate As Date

	Private _ModifierUserId As System.Nullable(Of Integer)

	Private _ModifiedDate As System.Nullable(Of Date)

	''' <summary>
	''' One-to-many collection of default-value rows whose ID_PI_GasType points at this gas type.
	''' </summary>
	Private _PI_ProjectDefaultValues As System.Data.Linq.EntitySet(Of PI_ProjectDefaultValue)

	''' <summary>
	''' One-to-many collection of project basic rows that reference this gas type through
	''' ID_PI_GasType.
	''' </summary>
	Private _DormeVelProjectBasics As System.Data.Linq.EntitySet(Of DormeVelProjectBasic)

	Public Sub New()
		MyBase.New
		' Each collection gets attach and detach callbacks, so adding a child to or removing it
		' from the set also updates the child's PI_GasType back reference.
		Me._PI_ProjectDefaultValues = New System.Data.Linq.EntitySet(Of PI_ProjectDefaultValue)(AddressOf Me.attach_PI_ProjectDefaultValues, AddressOf Me.detach_PI_ProjectDefaultValues)
		Me._DormeVelProjectBasics = New System.Data.Linq.EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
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

	''' <summary>
	''' Declared NOT NULL with CanBeNull false, so the mapping treats Nothing as invalid for this
	''' column. The setter itself only compares and stores.
	''' </summary>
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserId() As Integer
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If ((Me._CreatorUserId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreationDate() As Date
		Get
			Return Me._CreationDate
		End Get
		Set
			If ((Me._CreationDate = value)  _
						= false) Then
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

	''' <summary>
	''' Parent side of the relation: this ID matches ID_PI_GasType on each default-value row. There
	''' is no IsForeignKey, because the key lives on the child.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_GasType_PI_ProjectDefaultValue", Storage:="_PI_ProjectDefaultValues", ThisKey:="ID", OtherKey:="ID_PI_GasType")>  _
	Public Property PI_ProjectDefaultValues() As System.Data.Linq.EntitySet(Of PI_ProjectDefaultValue)
		Get
			Return Me._PI_ProjectDefaultValues
		End Get
		Set
			' Assign replaces the contents of the existing set instead of swapping the instance.
			' The callbacks wired in the constructor therefore stay attached.
			Me._PI_ProjectDefaultValues.Assign(value)
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_GasType_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="ID", OtherKey:="ID_PI_GasType")>  _
	Public Property DormeVelProjectBasics() As System.Data.Linq.EntitySet(Of DormeVelProjectBasic)
		Get
			Return Me._DormeVelProjectBasics
		End Get
		Set
			' As with PI_ProjectDefaultValues, the set instance is kept and only its contents are
			' replaced.
			Me._DormeVelProjectBasics.Assign(value)
		End Set
	End Property

	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Raises the shared empty-name PropertyChanging arguments when a handler is subscribed. The
	''' attach and detach callbacks also call this.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub

	''' <summary>
	''' Called by the set when a default-value row is added. It signals a pending change on this
	''' parent, then points the child's PI_GasType reference here so both sides agree.
	''' </summary>
	Private Sub attach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue)
		Me.SendPropertyChanging
		entity.PI_GasType = Me
	End Sub

	''' <summary>
	''' Called by the set when a default-value row is removed. It clears the child's PI_GasType
	''' reference, which detaches the child from this parent.
	''' </summary>
	Private Sub detach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue)
		Me.SendPropertyChanging
		entity.PI_GasType = Nothing
	End Sub

	''' <summary>
	''' Attach callback for the project basic collection, mirroring attach_PI_ProjectDefaultValues.
	''' </summary>
	Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.PI_GasType = Me
	End Sub

	''' <summary>
	''' Detach callback for the project basic collection. It clears the child's reference to this
	''' gas type.
	''' </summary>
	Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.PI_GasType = Nothing
	End Sub
End Class

'''<summary>
'''There are no comments for BralaVex.PI_ParseTable in the schema.
'''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ParseTable")>  _
Public Class PI_ParseTable
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

	''' <summary>
	''' Shared empty-name arguments, reused for each PropertyChanging raise of this class.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

	''' <summary>
	''' Identity primary key, copied back on insert. Mapping rows use it as their ID_PI_ParseTable
	''' value.
	''' </summary>
	Private _ID As Long

	''' <summary>
	''' VarChar(50) is non-Unicode and nullable. Characters outside the database code page may not
	''' round-trip.
	''' </summary>
	Private _PlaceholderName As String

	Private _UsedIn As String

	Private _Description As String

	Private _CreatorUserId As Integer

	Private _CreationDate As Date

	Private _ModifierUserId As System.Nullable(Of Integer)

	Private _ModifiedDate As System.Nullable(Of Date)

	''' <summary>
	''' Bit NOT NULL, so it defaults to False on a new instance until set.
	''' </summary>
	Private _Active As Boolean

	''' <summary>
	''' Int NOT NULL, which defaults to 0 on a new instance. The class itself applies no ordering.
	''' </summary>
	Private _SortNo As Integer

	''' <summary>
	''' One-to-many collection of phrase text style mappings whose ID_PI_ParseTable points at this
	''' row.
	''' </summary>
	Private _PI_PhraseTextStyleMappings As System.Data.Linq.EntitySet(Of PI_PhraseTextStyleMapping)

	Public Sub New()
		MyBase.New
		' Wires the attach and detach callbacks, so collection edits keep each mapping's
		' PI_ParseTable reference in step.
		Me._PI_PhraseTextStyleMappings = New System.Data.Linq.EntitySet(Of PI_PhraseTextStyleMapping)(AddressOf Me.attach_PI_PhraseTextStyleMappings, AddressOf Me.detach_PI_PhraseTextStyleMappings)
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PlaceholderName", DbType:="VarChar(50)")>  _
	Public Property PlaceholderName() As String
		Get
			Return Me._PlaceholderName
		End Get
		Set
			' String.Equals treats Nothing and "" as different, so switching between them raises
			' both events.
			If (String.Equals(Me._PlaceholderName, value) = false) Then
				Me.SendPropertyChanging
				Me._PlaceholderName = value
				Me.SendPropertyChanged("PlaceholderName")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UsedIn", DbType:="VarChar(50)")>  _
	Public Property UsedIn() As String
		Get
			Return Me._UsedIn
		End Get
		Set
			If (String.Equals(Me._UsedIn, value) = false) Then
				Me.SendPropertyChanging
				Me._UsedIn = value
				Me.SendPropertyChanged("UsedIn")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(2000)")>  _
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserId() As Integer
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If ((Me._CreatorUserId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreationDate() As Date
		Get
			Return Me._CreationDate
		End Get
		Set
			If ((Me._CreationDate = value)  _
						= false) Then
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit NOT NULL")>  _
	Public Property Active() As Boolean
		Get
			Return Me._Active
		End Get
		Set
			If ((Me._Active = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Active = value
				Me.SendPropertyChanged("Active")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SortNo", DbType:="Int NOT NULL")>  _
	Public Property SortNo() As Integer
		Get
			Return Me._SortNo
		End Get
		Set
			If ((Me._SortNo = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SortNo = value
				Me.SendPropertyChanged("SortNo")
			End If
		End Set
	End Property

	''' <summary>
	''' Parent side of the relation: this ID matches ID_PI_PhraseTextStyleMapping.ID_PI_ParseTable,
	''' and the key lives on the mapping.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ParseTable_PI_PhraseTextStyleMapping", Storage:="_PI_PhraseTextStyleMappings", ThisKey:="ID", OtherKey:="ID_PI_ParseTable")>  _
	Public Property PI_PhraseTextStyleMappings() As System.Data.Linq.EntitySet(Of PI_PhraseTextStyleMapping)
		Get
			Return Me._PI_PhraseTextStyleMappings
		End Get
		Set
			' Replaces the set's contents in place, keeping the constructor's callbacks attached.
			Me._PI_PhraseTextStyleMappings.Assign(value)
		End Set
	End Property

	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Raises the shared empty-name arguments only when a handler is subscribed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' Builds new arguments per call so handlers receive the changed property's name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub

	''' <summary>
	''' Called when a mapping is added to the set. It signals a pending change here, then sets the
	''' mapping's PI_ParseTable to this row.
	''' </summary>
	Private Sub attach_PI_PhraseTextStyleMappings(ByVal entity As PI_PhraseTextStyleMapping)
		Me.SendPropertyChanging
		entity.PI_ParseTable = Me
	End Sub

	''' <summary>
	''' Called when a mapping is removed from the set. It clears the mapping's PI_ParseTable
	''' reference so it no longer points at this row.
	''' </summary>
	Private Sub detach_PI_PhraseTextStyleMappings(ByVal entity As PI_PhraseTextStyleMapping)
		Me.SendPropertyChanging
		entity.PI_ParseTable = Nothing
	End Sub
End Class
