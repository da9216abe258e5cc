' Maps one row of dbo.PI_ProductEntity for LINQ to SQL. The row belongs to one entity type and one
' master service type through foreign keys. It is also the parent of four child sets (inspection
' mails, job schedules, inspection communications and completed jobs), each matched on the child's
' ID_PI_ProductEntity. Setters raise PropertyChanging and PropertyChanged only around real changes
' so a DataContext can track edits. The two parent references keep their key fields and the
' parents' PI_ProductEntities collections in step, and the four sets call back into attach and
' detach handlers that set or clear each child's PI_ProductEntity.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table([Name]:="dbo.PI_ProductEntity")> _
Public Class PI_ProductEntity
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' A single shared changing argument with an empty name is reused for every notification, so no
	''' allocation happens per edit.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _PIServiceTypeId_PI_tblMasterServiceType As Integer
	
	Private _ID_PI_EntityType As Long
	
	Private _Mandatory As System.Nullable(Of Boolean)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Child rows whose ID_PI_ProductEntity equals this row's ID; the set is created once in the
	''' constructor and later only its contents are replaced, never the field itself.
	''' </summary>
	Private _PI_InspectionMails As EntitySet(Of PI_InspectionMail)
	
	Private _PI_Jobs_Schedules As EntitySet(Of PI_Jobs_Schedule)
	
	Private _PI_InspectionCommunications As EntitySet(Of PI_InspectionCommunication)
	
	Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)
	
	''' <summary>
	''' Parent reference kept in step with _ID_PI_EntityType; HasLoadedOrAssignedValue tells an
	''' untouched reference from one set to Nothing.
	''' </summary>
	Private _PI_EntityType As EntityRef(Of PI_EntityType)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
	Public Sub New()
		MyBase.New
		' Each EntitySet receives two callbacks: the first runs when an item is added, the second
		' when it is removed, so changes made through the collection reach the child's back
		' reference.
		Me._PI_InspectionMails = New EntitySet(Of PI_InspectionMail)(AddressOf Me.attach_PI_InspectionMails, AddressOf Me.detach_PI_InspectionMails)
		Me._PI_Jobs_Schedules = New EntitySet(Of PI_Jobs_Schedule)(AddressOf Me.attach_PI_Jobs_Schedules, AddressOf Me.detach_PI_Jobs_Schedules)
		Me._PI_InspectionCommunications = New EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
		Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
		Me._PI_EntityType = New EntityRef(Of PI_EntityType)
		Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)
	End Sub
	
	''' <summary>
	''' BigInt identity generated by the database and held as Long; AutoSync.OnInsert writes the new
	''' value back after insert, so an unsaved object reads 0.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' An unchanged value raises no events and leaves the tracker untouched.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_PIServiceTypeId_PI_tblMasterServiceType", DbType:="Int NOT NULL")>  _
	Public Property PIServiceTypeId_PI_tblMasterServiceType() As Integer
		Get
			Return Me._PIServiceTypeId_PI_tblMasterServiceType
		End Get
		Set
			If ((Me._PIServiceTypeId_PI_tblMasterServiceType = value)  _
						= false) Then
				' Once the service type reference is loaded or assigned it owns this key, so a
				' direct change would split key and reference; the setter throws and the change
				' must go through PI_TblMasterServiceType, which writes the key itself.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_tblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_tblMasterServiceType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_EntityType", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_EntityType() As Long
		Get
			Return Me._ID_PI_EntityType
		End Get
		Set
			If ((Me._ID_PI_EntityType = value)  _
						= false) Then
				' Same guard for the entity type: change ID_PI_EntityType through the
				' PI_EntityType property once that reference is set.
				If Me._PI_EntityType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EntityType = value
				Me.SendPropertyChanged("ID_PI_EntityType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Mandatory", DbType:="Bit")>  _
	Public Property Mandatory() As System.Nullable(Of Boolean)
		Get
			Return Me._Mandatory
		End Get
		Set
			' The column allows three states, Nothing, True and False; Equals treats Nothing and
			' False as different, so setting False on a null value raises both events.
			If (Me._Mandatory.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Mandatory = value
				Me.SendPropertyChanged("Mandatory")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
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
	
	<Column(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Column(Storage:="_ModifierUserId", DbType:="Int")>  _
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
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	''' One-to-many link where this row's ID matches the child's ID_PI_ProductEntity; without
	''' IsForeignKey this side is the parent.
	''' </summary>
	<Association(Name:="PI_ProductEntity_PI_InspectionMail", Storage:="_PI_InspectionMails", ThisKey:="ID", OtherKey:="ID_PI_ProductEntity")>  _
	Public Property PI_InspectionMails() As EntitySet(Of PI_InspectionMail)
		Get
			Return Me._PI_InspectionMails
		End Get
		Set
			' Assign replaces the contents of the existing set instead of swapping the field, so
			' the attach and detach callbacks wired in the constructor stay in place.
			Me._PI_InspectionMails.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_ProductEntity_PI_Jobs_Schedule", Storage:="_PI_Jobs_Schedules", ThisKey:="ID", OtherKey:="ID_PI_ProductEntity")>  _
	Public Property PI_Jobs_Schedules() As EntitySet(Of PI_Jobs_Schedule)
		Get
			Return Me._PI_Jobs_Schedules
		End Get
		Set
			Me._PI_Jobs_Schedules.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_ProductEntity_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="ID", OtherKey:="ID_PI_ProductEntity")>  _
	Public Property PI_InspectionCommunications() As EntitySet(Of PI_InspectionCommunication)
		Get
			Return Me._PI_InspectionCommunications
		End Get
		Set
			Me._PI_InspectionCommunications.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_ProductEntity_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_ProductEntity")>  _
	Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_EntityType_PI_ProductEntity", Storage:="_PI_EntityType", ThisKey:="ID_PI_EntityType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EntityType() As PI_EntityType
		Get
			Return Me._PI_EntityType.Entity
		End Get
		Set
			Dim previousValue As PI_EntityType = Me._PI_EntityType.Entity
			' Proceeds when the new entity differs or the reference was never loaded or assigned,
			' so assigning Nothing to an untouched reference still takes effect and zeroes the
			' key.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EntityType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' This reference is set to Nothing before leaving the old type's collection, so if
				' that removal calls back into this setter it sees no change and stops.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_EntityType.Entity = Nothing
					previousValue.PI_ProductEntities.Remove(Me)
				End If
				Me._PI_EntityType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ProductEntities.Add(Me)
					' Key copied from the parent: a type whose ID is 7 sets _ID_PI_EntityType to
					' 7, written to the field to skip the key setter's guard.
					Me._ID_PI_EntityType = value.ID
				Else
					' CType(Nothing, Long) is 0, so clearing the reference leaves key 0.
					Me._ID_PI_EntityType = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_EntityType")
			End If
		End Set
	End Property
	
	<Association(Name:="PI_TblMasterServiceType_PI_ProductEntity", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_ProductEntities.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ProductEntities.Add(Me)
					' Same key copy as for the entity type, taken from PIServiceTypeId; clearing
					' the reference sets the key to 0.
					Me._PIServiceTypeId_PI_tblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_tblMasterServiceType = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the changing notice, each call builds a fresh argument carrying the property name, so
	''' listeners know which value changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Runs when a mail is added to PI_InspectionMails: this row announces a change, then the
	''' mail's PI_ProductEntity is pointed here.
	''' </summary>
	Private Sub attach_PI_InspectionMails(ByVal entity As PI_InspectionMail)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Me
	End Sub
	
	''' <summary>
	''' Runs when a mail leaves the set and clears its PI_ProductEntity; the three handler pairs
	''' below follow the same pattern for their own sets.
	''' </summary>
	Private Sub detach_PI_InspectionMails(ByVal entity As PI_InspectionMail)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_ProductEntity = Nothing
	End Sub
End Class
