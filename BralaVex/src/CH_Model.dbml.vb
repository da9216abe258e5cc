' Maps six SQL Server tables to LINQ to SQL entity classes, and attributes bind each property to a
' column through its private storage field. Only DormeVelPhotoManagement takes part in change
' tracking. Its setters raise PropertyChanging before a change and PropertyChanged after it, and
' it holds an EntityRef to a parent DormeVelServiceExecution. The reference setter copies the
' parent's five key values into the photo's composite key and keeps the parent's
' DormeVelPhotoManagements collection in step. The other five classes declare no primary key and
' raise no events, so a DataContext can query them but cannot insert, update or delete them. Each
' column setter compares the incoming value with the stored one and does nothing when they match.
Option Strict On
Option Explicit On


''' <summary>
''' Implementing both notification interfaces lets a DataContext track changes through these events.
''' Without them it would have to keep a copy of each loaded row and compare the copies at
''' SubmitChanges.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelPhotoManagement")>  _
Public Class DormeVelPhotoManagement
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared argument object is reused for every PropertyChanging raise on every instance. Its
	''' empty property name tells listeners that some property is about to change, not which one.
	''' That is enough for a change tracker to snapshot the row's original values before the first
	''' edit.
	''' </summary>
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' One of six fields marked IsPrimaryKey: this field plus the five foreign key fields. A row is
	''' identified only by the combination of all six, so two photos may share this value if any of
	''' the other five differ.
	''' </summary>
	Private _PhotoManagementId As Integer
	
	Private _ServiceExecutionId As Integer
	
	Private _AgendamentorId As Integer
	
	Private _ProjectServiceId As Integer
	
	Private _ZonaId As Integer
	
	Private _ElementId As Integer
	
	Private _PhotoAttachmentPath As String
	
	''' <summary>
	''' EntityRef is a structure that records whether its parent has been loaded or assigned. Until
	''' then, the five key setters below accept new values. Afterwards they throw, and the keys can
	''' change only through the DormeVelServiceExecution property.
	''' </summary>
	Private _DormeVelServiceExecution As Global.System.Data.Linq.EntityRef(Of DormeVelServiceExecution)
	
	Public Sub New()
		MyBase.New
		' Resets the reference to the structure's default, which has neither a loaded nor an
		' assigned value. This is what lets a new photo have its key columns set one by one before
		' any parent is attached. Option Strict requires the explicit CType for the Nothing
		' conversion.
		Me._DormeVelServiceExecution = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelServiceExecution))
	End Sub
	
	''' <summary>
	''' Not a foreign key column, so it has no guard, unlike the five key properties that follow. It
	''' can be changed whether or not a parent is attached, and DormeVelServiceExecution never
	''' touches it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PhotoManagementId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property PhotoManagementId() As Integer
		Get
			Return Me._PhotoManagementId
		End Get
		Set
			If ((Me._PhotoManagementId = value)  _
						= false) Then
				' Raised before the store so that a tracking DataContext records the old value as
				' the original. If it came after the assignment, the new value would be taken as
				' the original, and the edit would not show up as a change at SubmitChanges.
				Me.SendPropertyChanging
				Me._PhotoManagementId = value
				' The string must match the property name exactly, because listeners such as data
				' binding use it to find the property to refresh.
				Me.SendPropertyChanged("PhotoManagementId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceExecutionId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ServiceExecutionId() As Integer
		Get
			Return Me._ServiceExecutionId
		End Get
		Set
			' Assigning the current value returns at once, before the guard. For example, with
			' _ServiceExecutionId at 7, setting 7 raises nothing and does not throw, even with a
			' parent attached. Only a real change of a key is refused.
			If ((Me._ServiceExecutionId = value)  _
						= false) Then
				' Once a parent has been loaded or assigned, the key columns cannot be changed on
				' their own. Assign DormeVelServiceExecution instead, so the keys and the reference
				' stay consistent. The same guard applies to the other four foreign key columns.
				If Me._DormeVelServiceExecution.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceExecutionId = value
				Me.SendPropertyChanged("ServiceExecutionId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property AgendamentorId() As Integer
		Get
			Return Me._AgendamentorId
		End Get
		Set
			' Same pattern as ServiceExecutionId: equality check, parent guard, then changing
			' event, store and changed event, in that order.
			If ((Me._AgendamentorId = value)  _
						= false) Then
				If Me._DormeVelServiceExecution.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._AgendamentorId = value
				Me.SendPropertyChanged("AgendamentorId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ProjectServiceId() As Integer
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If ((Me._ProjectServiceId = value)  _
						= false) Then
				If Me._DormeVelServiceExecution.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectServiceId = value
				Me.SendPropertyChanged("ProjectServiceId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ZonaId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ZonaId() As Integer
		Get
			Return Me._ZonaId
		End Get
		Set
			If ((Me._ZonaId = value)  _
						= false) Then
				If Me._DormeVelServiceExecution.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ZonaId = value
				Me.SendPropertyChanged("ZonaId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ElementId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ElementId() As Integer
		Get
			Return Me._ElementId
		End Get
		Set
			If ((Me._ElementId = value)  _
						= false) Then
				If Me._DormeVelServiceExecution.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ElementId = value
				Me.SendPropertyChanged("ElementId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Not part of the key and not tied to the parent, so it can be edited freely on attached and
	''' detached photos alike.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PhotoAttachmentPath", DbType:="VarChar(255)")>  _
	Public Property PhotoAttachmentPath() As String
		Get
			Return Me._PhotoAttachmentPath
		End Get
		Set
			' The shared String.Equals compares ordinally and case-sensitively, and it accepts
			' Nothing on either side. Nothing to Nothing is skipped. Changing "A" to "a", or
			' Nothing to "A", counts as a change and raises both events.
			If (String.Equals(Me._PhotoAttachmentPath, value) = false) Then
				Me.SendPropertyChanging
				Me._PhotoAttachmentPath = value
				Me.SendPropertyChanged("PhotoAttachmentPath")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The five foreign key columns in ThisKey pair by position with OtherKey, so
	''' ServiceExecutionId matches the parent's ProjectExecutionID. ZonaId is paired with the
	''' parent's ZonaId and ElementId with the parent's ElementId. DeleteOnNull means that setting
	''' this reference to Nothing on a tracked photo deletes the photo row on SubmitChanges, instead
	''' of leaving an orphan.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelServiceExecution_DormeVelPhotoManagement", Storage:="_DormeVelServiceExecution", ThisKey:="ServiceExecutionId,AgendamentorId,ProjectServiceId,ZonaId,ElementId", OtherKey:="ProjectExecutionID,AgendamentorId,ProjectServiceId,ZonaId,ElementId", IsForeignKey:=true, DeleteOnNull:=true, DeleteRule:="CASCADE")>  _
	Public Property DormeVelServiceExecution() As DormeVelServiceExecution
		Get
			' Reading Entity on a reference that has a deferred source loads the parent on first
			' access. Later reads return the same object, or Nothing when no parent exists or one
			' was cleared.
			Return Me._DormeVelServiceExecution.Entity
		End Get
		Set
			' Reading the current parent here also completes any pending deferred load. The old
			' parent is then known and can be detached from its collection below.
			Dim previousValue As DormeVelServiceExecution = Me._DormeVelServiceExecution.Entity
			' The second clause lets the body run even when the value equals the current one, as
			' long as nothing was loaded or assigned yet. Example: on a new photo, setting Nothing
			' compares Nothing with Nothing, but HasLoadedOrAssignedValue is False. The body runs,
			' marks the reference as assigned and zeroes the five keys, and from then on the key
			' setters throw.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelServiceExecution.HasLoadedOrAssignedValue = false)) Then
				' One changing event covers both the reference and the five key fields rewritten
				' below, so the tracker snapshots every one of them before any is altered.
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before Remove runs. If the collection's removal
					' logic sets this property to Nothing, the re-entered setter finds Nothing
					' equal to Nothing with a value already assigned and exits, so the update does
					' not recurse.
					Me._DormeVelServiceExecution.Entity = Nothing
					previousValue.DormeVelPhotoManagements.Remove(Me)
				End If
				' Assigned before Add for the same reason. If the add logic reads or sets this
				' property, it already sees the new parent, and the re-entered setter exits on
				' equality.
				Me._DormeVelServiceExecution.Entity = value
				If (Not (value) Is Nothing) Then
					' Only the new parent's collection gains this photo. Duplicates are not
					' checked here, so the collection must not already hold it; the equality test
					' above stops repeat assignments of the same parent.
					value.DormeVelPhotoManagements.Add(Me)
					' Keys are written to the fields, not through the properties. The properties
					' would throw, because the reference now has an assigned value, and they would
					' raise events for each key. Example: a parent with ProjectExecutionID 12 and
					' AgendamentorId 4 gives the photo ServiceExecutionId 12 and AgendamentorId 4.
					Me._ServiceExecutionId = value.ProjectExecutionID
					Me._AgendamentorId = value.AgendamentorId
					Me._ProjectServiceId = value.ProjectServiceId
					' Following the positional pairing in the association, ZonaId takes the
					' parent's ZonaId and the next line gives ElementId the parent's ElementId.
					' These two lines and the ThisKey/OtherKey order must change together.
					Me._ZonaId = value.ZonaId
					Me._ElementId = value.ElementId
				Else
					' Detaching sets all five foreign key fields to 0 while PhotoManagementId
					' keeps its value. A photo with keys 12, 4, 9, 2 and 5 ends with 0 in each of
					' them.
					Me._ServiceExecutionId = 0
					Me._AgendamentorId = 0
					Me._ProjectServiceId = 0
					Me._ZonaId = 0
					Me._ElementId = 0
				End If
				' Only one changed event is raised for the whole reassignment, under the reference
				' property's name. No separate PropertyChanged fires for the key fields that
				' changed with it.
				Me.SendPropertyChanged("DormeVelServiceExecution")
			End If
		End Set
	End Property
	
	''' <summary>
	''' VB backs this event with a hidden delegate field named PropertyChangingEvent. It stays
	''' Nothing until a handler is attached, and SendPropertyChanging checks it.
	''' </summary>
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Overridable so that a derived class can act before each change. It takes no property name
	''' and sends the shared empty-named arguments on every call.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Builds a new argument object on each call because the name differs per property, unlike the
	''' shared arguments used for PropertyChanging.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

''' <summary>
''' No member is marked IsPrimaryKey, so LINQ to SQL treats this table as read-only: rows can be
''' queried, but inserting, updating or deleting them through a DataContext throws. No events are
''' raised, and the setters only store values.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvEmployeeDetails")>  _
Public Class CH_dvEmployeeDetail
	
	Private _EmployeeCode As String
	
	Private _EmployeeName As String
	
	Private _Address As String
	
	Private _Localidade As String
	
	Private _CodigoPostal As String
	
	Private _IsTecnico As Boolean
	
	Private _UserName As String
	
	Private _DesignationId As Global.System.Nullable(Of Integer)
	
	Private _Sex As String
	
	Private _RegionId As Global.System.Nullable(Of Integer)
	
	Private _ServiceId As Global.System.Nullable(Of Integer)
	
	Private _EmployeeId As Integer
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeCode", DbType:="VarChar(50)")>  _
	Public Property EmployeeCode() As String
		Get
			Return Me._EmployeeCode
		End Get
		Set
			If (String.Equals(Me._EmployeeCode, value) = false) Then
				Me._EmployeeCode = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeName", DbType:="VarChar(50)")>  _
	Public Property EmployeeName() As String
		Get
			Return Me._EmployeeName
		End Get
		Set
			If (String.Equals(Me._EmployeeName, value) = false) Then
				Me._EmployeeName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(50)")>  _
	Public Property Address() As String
		Get
			Return Me._Address
		End Get
		Set
			If (String.Equals(Me._Address, value) = false) Then
				Me._Address = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' CanBeNull:=false tells LINQ to SQL that the column never holds NULL, consistent with NOT
	''' NULL in its DbType.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Localidade", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Localidade() As String
		Get
			Return Me._Localidade
		End Get
		Set
			If (String.Equals(Me._Localidade, value) = false) Then
				Me._Localidade = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodigoPostal", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property CodigoPostal() As String
		Get
			Return Me._CodigoPostal
		End Get
		Set
			If (String.Equals(Me._CodigoPostal, value) = false) Then
				Me._CodigoPostal = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' A Bit NOT NULL column maps to a plain Boolean, so a new instance starts at False until a
	''' value is loaded or set.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTecnico", DbType:="Bit NOT NULL")>  _
	Public Property IsTecnico() As Boolean
		Get
			Return Me._IsTecnico
		End Get
		Set
			If ((Me._IsTecnico = value)  _
						= false) Then
				Me._IsTecnico = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserName", DbType:="VarChar(50)")>  _
	Public Property UserName() As String
		Get
			Return Me._UserName
		End Get
		Set
			If (String.Equals(Me._UserName, value) = false) Then
				Me._UserName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DesignationId", DbType:="Int")>  _
	Public Property DesignationId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._DesignationId
		End Get
		Set
			' Nullable(Of Integer).Equals treats two empty values as equal, so setting Nothing
			' over Nothing is skipped. Going from 3 to Nothing, or from Nothing to 3, is a change
			' and is stored.
			If (Me._DesignationId.Equals(value) = false) Then
				Me._DesignationId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Sex", DbType:="VarChar(10)")>  _
	Public Property Sex() As String
		Get
			Return Me._Sex
		End Get
		Set
			If (String.Equals(Me._Sex, value) = false) Then
				Me._Sex = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RegionId", DbType:="Int")>  _
	Public Property RegionId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._RegionId
		End Get
		Set
			If (Me._RegionId.Equals(value) = false) Then
				Me._RegionId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceId", DbType:="Int")>  _
	Public Property ServiceId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ServiceId
		End Get
		Set
			If (Me._ServiceId.Equals(value) = false) Then
				Me._ServiceId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Although NOT NULL, this column is not marked as a key, so it gives rows no identity inside a
	''' DataContext. Two loaded rows with the same EmployeeId remain separate objects.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId", DbType:="Int NOT NULL")>  _
	Public Property EmployeeId() As Integer
		Get
			Return Me._EmployeeId
		End Get
		Set
			If ((Me._EmployeeId = value)  _
						= false) Then
				Me._EmployeeId = value
			End If
		End Set
	End Property
End Class

''' <summary>
''' Read-only for the same reason as CH_dvEmployeeDetail: no member is a primary key, and setters
''' raise no events.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvProjectObjectAttributes")>  _
Public Class CH_dvProjectObjectAttribute
	
	Private _ProjectObjectAttributeId As Integer
	
	Private _ProjectId As Integer
	
	Private _ProjectObjectId As Integer
	
	Private _Project_Go_ObjectType As String
	
	Private _ProjectAttributeId As Integer
	
	Private _GoAttributeId As Integer
	
	Private _ObjectAttributeId As Integer
	
	Private _AttributeValue As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' IsDbGenerated on an IDENTITY column means the database, not the client, supplies the value.
	''' AutoSync.Always asks LINQ to SQL to read the column back after each write it submits. The
	''' column is still not a primary key in this mapping.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectAttributeId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property ProjectObjectAttributeId() As Integer
		Get
			Return Me._ProjectObjectAttributeId
		End Get
		Set
			If ((Me._ProjectObjectAttributeId = value)  _
						= false) Then
				Me._ProjectObjectAttributeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				Me._ProjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectObjectId() As Integer
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If ((Me._ProjectObjectId = value)  _
						= false) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' VarChar(2) limits the stored value to two characters, and CanBeNull:=false marks it as never
	''' NULL.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Project_Go_ObjectType", DbType:="VarChar(2) NOT NULL", CanBeNull:=false)>  _
	Public Property Project_Go_ObjectType() As String
		Get
			Return Me._Project_Go_ObjectType
		End Get
		Set
			If (String.Equals(Me._Project_Go_ObjectType, value) = false) Then
				Me._Project_Go_ObjectType = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectAttributeId", DbType:="Int NOT NULL")>  _
	Public Property ProjectAttributeId() As Integer
		Get
			Return Me._ProjectAttributeId
		End Get
		Set
			If ((Me._ProjectAttributeId = value)  _
						= false) Then
				Me._ProjectAttributeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GoAttributeId", DbType:="Int NOT NULL")>  _
	Public Property GoAttributeId() As Integer
		Get
			Return Me._GoAttributeId
		End Get
		Set
			If ((Me._GoAttributeId = value)  _
						= false) Then
				Me._GoAttributeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectAttributeId", DbType:="Int NOT NULL")>  _
	Public Property ObjectAttributeId() As Integer
		Get
			Return Me._ObjectAttributeId
		End Get
		Set
			If ((Me._ObjectAttributeId = value)  _
						= false) Then
				Me._ObjectAttributeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AttributeValue", DbType:="VarChar(50)")>  _
	Public Property AttributeValue() As String
		Get
			Return Me._AttributeValue
		End Get
		Set
			If (String.Equals(Me._AttributeValue, value) = false) Then
				Me._AttributeValue = value
			End If
		End Set
	End Property
End Class

''' <summary>
''' Mapped with no primary key and no events, like the classes around it, so it serves for queries
''' only.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvProjectRastrabilidadeforgrid")>  _
Public Class CH_dvProjectRastrabilidadeforgrid
	
	Private _ProjectId As Integer
	
	Private _EquipmentTypeId As Integer
	
	Private _EquipmentSerialNumberId As Integer
	
	Private _EquipmentDescription As String
	
	Private _SerialNumber As String
	
	Private _Marca As String
	
	Private _Modelo As String
	
	Private _Code As String
	
	Private _CreatorUserId As Global.System.Nullable(Of Integer)
	
	''' <summary>
	''' Nullable(Of Date) carries the nullable DateTime column. An empty value stands for NULL, and
	''' HasValue tells the two apart.
	''' </summary>
	Private _CreationDate As Global.System.Nullable(Of Date)
	
	Private _ModifierUserId As Global.System.Nullable(Of Integer)
	
	Private _ModifiedDate As Global.System.Nullable(Of Date)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				Me._ProjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EquipmentTypeId", DbType:="Int NOT NULL")>  _
	Public Property EquipmentTypeId() As Integer
		Get
			Return Me._EquipmentTypeId
		End Get
		Set
			If ((Me._EquipmentTypeId = value)  _
						= false) Then
				Me._EquipmentTypeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EquipmentSerialNumberId", DbType:="Int NOT NULL")>  _
	Public Property EquipmentSerialNumberId() As Integer
		Get
			Return Me._EquipmentSerialNumberId
		End Get
		Set
			If ((Me._EquipmentSerialNumberId = value)  _
						= false) Then
				Me._EquipmentSerialNumberId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EquipmentDescription", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property EquipmentDescription() As String
		Get
			Return Me._EquipmentDescription
		End Get
		Set
			If (String.Equals(Me._EquipmentDescription, value) = false) Then
				Me._EquipmentDescription = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SerialNumber", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property SerialNumber() As String
		Get
			Return Me._SerialNumber
		End Get
		Set
			If (String.Equals(Me._SerialNumber, value) = false) Then
				Me._SerialNumber = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Marca", DbType:="VarChar(100)")>  _
	Public Property Marca() As String
		Get
			Return Me._Marca
		End Get
		Set
			If (String.Equals(Me._Marca, value) = false) Then
				Me._Marca = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Modelo", DbType:="VarChar(100)")>  _
	Public Property Modelo() As String
		Get
			Return Me._Modelo
		End Get
		Set
			If (String.Equals(Me._Modelo, value) = false) Then
				Me._Modelo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(100)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me._Code = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me._CreatorUserId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			' Two empty dates compare equal and are skipped, as are two dates equal to the tick.
			' Any difference in ticks is stored.
			If (Me._CreationDate.Equals(value) = false) Then
				Me._CreationDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me._ModifierUserId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me._ModifiedDate = value
			End If
		End Set
	End Property
End Class

''' <summary>
''' Another read-only mapping: no key member and no change notification.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvprojectRastrabilidade")>  _
Public Class CH_dvprojectRastrabilidade
	
	Private _Level As String
	
	Private _ProjectRastrabilidadeId As Integer
	
	Private _ProjectId As Integer
	
	Private _ProjectObjectId As Global.System.Nullable(Of Integer)
	
	Private _ProjectServiceId As Global.System.Nullable(Of Integer)
	
	Private _EquipmentTypeId As Integer
	
	Private _SerialNumberId As Integer
	
	Private _Marca As String
	
	Private _Modelo As String
	
	Private _Code As String
	
	Private _CreatorUserId As Global.System.Nullable(Of Integer)
	
	Private _CreationDate As Global.System.Nullable(Of Date)
	
	Private _ModifierUserId As Global.System.Nullable(Of Integer)
	
	Private _ModifiedDate As Global.System.Nullable(Of Date)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' The bracketed Name quotes the column identifier in the SQL that LINQ to SQL generates, while
	''' the property keeps the plain name Level.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="[Level]", Storage:="_Level", DbType:="VarChar(1000)")>  _
	Public Property Level() As String
		Get
			Return Me._Level
		End Get
		Set
			If (String.Equals(Me._Level, value) = false) Then
				Me._Level = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Database-generated like ProjectObjectAttributeId: the IDENTITY column supplies the value,
	''' and AutoSync.Always refreshes it after submitted writes.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectRastrabilidadeId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property ProjectRastrabilidadeId() As Integer
		Get
			Return Me._ProjectRastrabilidadeId
		End Get
		Set
			If ((Me._ProjectRastrabilidadeId = value)  _
						= false) Then
				Me._ProjectRastrabilidadeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				Me._ProjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int")>  _
	Public Property ProjectObjectId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			' Nothing over Nothing is skipped, and Nothing over 5 is stored; unlike in the grid
			' class above, this ProjectObjectId may be NULL.
			If (Me._ProjectObjectId.Equals(value) = false) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int")>  _
	Public Property ProjectServiceId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If (Me._ProjectServiceId.Equals(value) = false) Then
				Me._ProjectServiceId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EquipmentTypeId", DbType:="Int NOT NULL")>  _
	Public Property EquipmentTypeId() As Integer
		Get
			Return Me._EquipmentTypeId
		End Get
		Set
			If ((Me._EquipmentTypeId = value)  _
						= false) Then
				Me._EquipmentTypeId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SerialNumberId", DbType:="Int NOT NULL")>  _
	Public Property SerialNumberId() As Integer
		Get
			Return Me._SerialNumberId
		End Get
		Set
			If ((Me._SerialNumberId = value)  _
						= false) Then
				Me._SerialNumberId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Marca", DbType:="VarChar(100)")>  _
	Public Property Marca() As String
		Get
			Return Me._Marca
		End Get
		Set
			If (String.Equals(Me._Marca, value) = false) Then
				Me._Marca = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Modelo", DbType:="VarChar(100)")>  _
	Public Property Modelo() As String
		Get
			Return Me._Modelo
		End Get
		Set
			If (String.Equals(Me._Modelo, value) = false) Then
				Me._Modelo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(100)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me._Code = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me._CreatorUserId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
				Me._CreationDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me._ModifierUserId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me._ModifiedDate = value
			End If
		End Set
	End Property
End Class

''' <summary>
''' Read-only mapping as well: no member is a primary key, so rows can be loaded but not written
''' through a DataContext.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvSentMessage")>  _
Public Class CH_dvSentMessage
	
	Private _MessageID As Integer
	
	Private _GroupId As Global.System.Nullable(Of Integer)
	
	Private _ClientId As Integer
	
	Private _ProjectId As Global.System.Nullable(Of Integer)
	
	Private _Subject As String
	
	Private _Message As String
	
	Private _MessageTime As Global.System.Nullable(Of Date)
	
	Private _SenderId As Global.System.Nullable(Of Integer)
	
	Private _IsSenderDelete As Boolean
	
	Private _ClientName As String
	
	Private _ProjectName As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' A plain NOT NULL Int: neither database-generated nor a key, so nothing in this mapping makes
	''' values unique.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MessageID", DbType:="Int NOT NULL")>  _
	Public Property MessageID() As Integer
		Get
			Return Me._MessageID
		End Get
		Set
			If ((Me._MessageID = value)  _
						= false) Then
				Me._MessageID = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GroupId", DbType:="Int")>  _
	Public Property GroupId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._GroupId
		End Get
		Set
			If (Me._GroupId.Equals(value) = false) Then
				Me._GroupId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientId", DbType:="Int NOT NULL")>  _
	Public Property ClientId() As Integer
		Get
			Return Me._ClientId
		End Get
		Set
			If ((Me._ClientId = value)  _
						= false) Then
				Me._ClientId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int")>  _
	Public Property ProjectId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ProjectId
		End Get
		Set
			If (Me._ProjectId.Equals(value) = false) Then
				Me._ProjectId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Subject", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Subject() As String
		Get
			Return Me._Subject
		End Get
		Set
			If (String.Equals(Me._Subject, value) = false) Then
				Me._Subject = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' VarChar(2000) NOT NULL, the largest text column in these mappings; CanBeNull:=false matches
	''' the NOT NULL.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Message", DbType:="VarChar(2000) NOT NULL", CanBeNull:=false)>  _
	Public Property Message() As String
		Get
			Return Me._Message
		End Get
		Set
			If (String.Equals(Me._Message, value) = false) Then
				Me._Message = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MessageTime", DbType:="DateTime")>  _
	Public Property MessageTime() As Global.System.Nullable(Of Date)
		Get
			Return Me._MessageTime
		End Get
		Set
			If (Me._MessageTime.Equals(value) = false) Then
				Me._MessageTime = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SenderId", DbType:="Int")>  _
	Public Property SenderId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._SenderId
		End Get
		Set
			If (Me._SenderId.Equals(value) = false) Then
				Me._SenderId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsSenderDelete", DbType:="Bit NOT NULL")>  _
	Public Property IsSenderDelete() As Boolean
		Get
			Return Me._IsSenderDelete
		End Get
		Set
			' A Boolean setter stores only a real flip. Setting False over False does nothing, and
			' setting True over False stores True.
			If ((Me._IsSenderDelete = value)  _
						= false) Then
				Me._IsSenderDelete = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientName", DbType:="VarChar(50)")>  _
	Public Property ClientName() As String
		Get
			Return Me._ClientName
		End Get
		Set
			If (String.Equals(Me._ClientName, value) = false) Then
				Me._ClientName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectName", DbType:="VarChar(50)")>  _
	Public Property ProjectName() As String
		Get
			Return Me._ProjectName
		End Get
		Set
			If (String.Equals(Me._ProjectName, value) = false) Then
				Me._ProjectName = value
			End If
		End Set
	End Property
End Class
