' Maps one row of the details table onto an object that LINQ to SQL can load, track and save. Each
' column sits in a private field behind a property. Its setter ignores an unchanged value;
' otherwise it runs the On...Changing hook, raises PropertyChanging, stores the value, raises
' PropertyChanged and runs the On...Changed hook. The three foreign-key columns each pair with an
' EntityRef. Once a reference is loaded or assigned, its key setter throws, and the key then
' changes only through the reference setter, which also moves this row between the parents'
' PI_INSP_IMPORT_DETAILs collections.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_INSP_IMPORT_DETAILS")>  _
Partial Public Class PI_INSP_IMPORT_DETAIL
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One row of dbo.PI_INSP_IMPORT_DETAILS. It is tied to its import batch and, optionally,
	''' to a project object and a DormeVelAgendamentor row. Every setter reports its change so the
	''' data layer can track and save it.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Primary key generated by the database and copied back after insert, so a new row holds 0
	''' here until it is saved.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' Key of the owning batch, kept in step with _PI_INSP_IMPORT by the PI_INSP_IMPORT setter,
	''' which writes this field directly.
	''' </summary>
	Private _ID_PI_INSP_IMPORT As Long
	
	''' <summary>
	''' Nullable key, so Nothing means the row has no DormeVelAgendamentor link; the matching
	''' reference setter overwrites it.
	''' </summary>
	Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
	
	Private _ProjectObjectId_DormeVelProjectObjects As System.Nullable(Of Integer)
	
	Private _RecordStatus As String
	
	Private _PI_INSP_IMPORT As EntityRef(Of PI_INSP_IMPORT)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
	Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
	
   #Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnID_PI_INSP_IMPORTChanging(value As Long)
	End Sub
	Partial Private Sub OnID_PI_INSP_IMPORTChanged()
	End Sub
	Partial Private Sub OnAgendamentorId_DormeVelAgendamentorChanging(value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnAgendamentorId_DormeVelAgendamentorChanged()
	End Sub
	Partial Private Sub OnProjectObjectId_DormeVelProjectObjectsChanging(value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnProjectObjectId_DormeVelProjectObjectsChanged()
	End Sub
	Partial Private Sub OnRecordStatusChanging(value As String)
	End Sub
	Partial Private Sub OnRecordStatusChanged()
	End Sub
   #End Region
	
	''' <summary>
	''' The references are created empty so the association getters return Nothing instead of
	''' failing, and OnCreated runs last so any hook body sees them ready.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_INSP_IMPORT = New EntityRef(Of PI_INSP_IMPORT)()
		Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)()
		Me._DormeVelAgendamentor = New EntityRef(Of DormeVelAgendamentor)()
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' An unchanged value returns here with no hooks and no events, so change tracking is
			' not told of a write that changed nothing.
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				' Raised before the field is written so a listener can record the old state first;
				' PropertyChanged follows only after the new value is stored.
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_INSP_IMPORT", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_INSP_IMPORT() As Long
		Get
			Return Me._ID_PI_INSP_IMPORT
		End Get
		Set
			If ((Me._ID_PI_INSP_IMPORT = value)  _
						= false) Then
				' Once the batch reference is loaded or assigned, this key may change only through
				' PI_INSP_IMPORT. Example: with the batch loaded and the key at 5, setting 6
				' throws, while setting 5 returns early at the equality check above and never
				' reaches this guard.
				If Me._PI_INSP_IMPORT.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_PI_INSP_IMPORTChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_INSP_IMPORT = value
				Me.SendPropertyChanged("ID_PI_INSP_IMPORT")
				Me.OnID_PI_INSP_IMPORTChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal but Nothing and 0 as different,
			' so moving from 0 to Nothing still raises the events.
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnAgendamentorId_DormeVelAgendamentorChanging(value)
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
				Me.OnAgendamentorId_DormeVelAgendamentorChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId_DormeVelProjectObjects", DbType:="Int")>  _
	Public Property ProjectObjectId_DormeVelProjectObjects() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId_DormeVelProjectObjects
		End Get
		Set
			If (Me._ProjectObjectId_DormeVelProjectObjects.Equals(value) = false) Then
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnProjectObjectId_DormeVelProjectObjectsChanging(value)
				Me.SendPropertyChanging
				Me._ProjectObjectId_DormeVelProjectObjects = value
				Me.SendPropertyChanged("ProjectObjectId_DormeVelProjectObjects")
				Me.OnProjectObjectId_DormeVelProjectObjectsChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RecordStatus", DbType:="VarChar(10)")>  _
	Public Property RecordStatus() As String
		Get
			Return Me._RecordStatus
		End Get
		Set
			' String.Equals is ordinal and case-sensitive, and Nothing differs from an empty
			' string, so switching between those two counts as a change.
			If (String.Equals(Me._RecordStatus, value) = false) Then
				Me.OnRecordStatusChanging(value)
				Me.SendPropertyChanging
				Me._RecordStatus = value
				Me.SendPropertyChanged("RecordStatus")
				Me.OnRecordStatusChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_INSP_IMPORT_PI_INSP_IMPORT_DETAIL", Storage:="_PI_INSP_IMPORT", ThisKey:="ID_PI_INSP_IMPORT", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_INSP_IMPORT() As PI_INSP_IMPORT
		Get
			Return Me._PI_INSP_IMPORT.Entity
		End Get
		Set
			Dim previousValue As PI_INSP_IMPORT = Me._PI_INSP_IMPORT.Entity
			' Proceeds when the parent differs or when the reference has never been loaded or
			' assigned. In that second case even assigning Nothing goes through and marks the
			' reference as assigned, which from then on locks the ID_PI_INSP_IMPORT setter.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_INSP_IMPORT.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The old batch is detached first, so its collection stops listing this row before
				' the new parent is set.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_INSP_IMPORT.Entity = Nothing
					previousValue.PI_INSP_IMPORT_DETAILs.Remove(Me)
				End If
				Me._PI_INSP_IMPORT.Entity = value
				If (Not (value) Is Nothing) Then
					' Example: moving from a batch with ID 10 to one with ID 12 removes this row
					' from the first batch's collection, adds it to the second's and leaves the
					' key at 12.
					value.PI_INSP_IMPORT_DETAILs.Add(Me)
					' Writing the field instead of the property skips the foreign-key guard and
					' raises no ID_PI_INSP_IMPORT events; only the PI_INSP_IMPORT change is
					' announced.
					Me._ID_PI_INSP_IMPORT = value.ID
				Else
					' The key is not nullable, so clearing the batch leaves it at 0.
					Me._ID_PI_INSP_IMPORT = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_INSP_IMPORT")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_INSP_IMPORT_DETAIL", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId_DormeVelProjectObjects", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectObject() As DormeVelProjectObject
		Get
			Return Me._DormeVelProjectObject.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
			' Same flow as PI_INSP_IMPORT, except that clearing the reference sets the nullable
			' key to Nothing rather than 0.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectObject.Entity = Nothing
					previousValue.PI_INSP_IMPORT_DETAILs.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_INSP_IMPORT_DETAILs.Add(Me)
					' The parent's ProjectObjectId is copied into the key so both sides agree
					' before any save.
					Me._ProjectObjectId_DormeVelProjectObjects = value.ProjectObjectId
				Else
					Me._ProjectObjectId_DormeVelProjectObjects = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_INSP_IMPORT_DETAIL", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			' Same flow again; the key follows the parent's AgendamentorId, or becomes Nothing
			' when the reference is cleared.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.PI_INSP_IMPORT_DETAILs.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_INSP_IMPORT_DETAILs.Add(Me)
					Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
				Else
					Me._AgendamentorId_DormeVelAgendamentor = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' Nothing is raised when no handler is attached. The shared argument carries an empty
		' property name, so listeners learn only that something on this row is about to change.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' Each call builds a new argument holding the property's name, for both column and
		' reference properties.
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
