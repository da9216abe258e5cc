' Keeps each of three nullable key columns in step with an object reference. Assigning the
' reference writes the key, and once a reference has been loaded or assigned, the raw key setter
' refuses changes. The message-group collection works the other way: its callbacks point each
' added group back at this message and each removed one at Nothing. Every mutation, including
' those callbacks, raises PropertyChanging before any state moves, so the change tracker can
' snapshot the row first.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' Maps dbo.DormeVelTranInternalMessages. Each setter raises change events so LINQ to SQL can track
''' edits. A message links to many message groups and to at most one sender, client and project.
''' </summary>
<Table(Name:="dbo.DormeVelTranInternalMessages")> _
Public Class DormeVelTranInternalMessage
	Implements INotifyPropertyChanging, INotifyPropertyChanged

	''' <summary>
	''' Shared by all instances; its empty name means PropertyChanging never says which member is
	''' changing.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _MessageID As Integer

	Private _GroupId As System.Nullable(Of Integer)

	Private _ClientId As System.Nullable(Of Integer)

	Private _ProjectId As System.Nullable(Of Integer)

	Private _Subject As String

	Private _Message As String

	Private _MessageTime As System.Nullable(Of Date)

	Private _SenderId As System.Nullable(Of Integer)

	Private _IsSenderDelete As Boolean

	''' <summary>
	''' Holds the groups whose MessageId matches this message's MessageID; the setter refills this
	''' one set instead of replacing it.
	''' </summary>
	Private _DormeVelTranMessageGroups As EntitySet(Of DormeVelTranMessageGroup)

	''' <summary>
	''' EntityRef is a structure holding the related object plus a flag for whether one was loaded
	''' or assigned, which the key setters check.
	''' </summary>
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)

	Public Sub New()
		MyBase.New()
		' The callbacks run whenever a group is added to or removed from the set, including
		' through Assign.
		Me._DormeVelTranMessageGroups = New EntitySet(Of DormeVelTranMessageGroup)(AddressOf attach_DormeVelTranMessageGroups, AddressOf detach_DormeVelTranMessageGroups)
		' Assigning Nothing gives each EntityRef its default, with no entity and
		' HasLoadedOrAssignedValue False, so the key setters accept changes until a reference is
		' set or loaded.
		Me._DormeVelEmployeeBasic = Nothing
		Me._DormeVelClientBasic = Nothing
		Me._DormeVelProjectBasic = Nothing
	End Sub

	<Column(Storage:="_MessageID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
	Public Property MessageID() As Integer
		Get
			Return Me._MessageID
		End Get
		Set(ByVal value As Integer)
			If ((Me._MessageID = value) <> True) Then
				Me.SendPropertyChanging()
				Me._MessageID = value
				Me.SendPropertyChanged("MessageID")
			End If
		End Set
	End Property

	''' <summary>
	''' No EntityRef is keyed on GroupId, so unlike the other key columns it can always be set
	''' directly; the group collection uses MessageID, not this column.
	''' </summary>
	<Column(Storage:="_GroupId", DbType:="Int")> _
	Public Property GroupId() As System.Nullable(Of Integer)
		Get
			Return Me._GroupId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._GroupId.Equals(value) <> True) Then
				Me.SendPropertyChanging()
				Me._GroupId = value
				Me.SendPropertyChanged("GroupId")
			End If
		End Set
	End Property

	<Column(Storage:="_ClientId", DbType:="Int")> _
	Public Property ClientId() As System.Nullable(Of Integer)
		Get
			Return Me._ClientId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._ClientId.Equals(value) <> True) Then
				' Once the client reference is loaded or assigned, changing the raw key throws.
				' Change DormeVelClientBasic instead, which updates ClientId as well.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._ClientId = value
				Me.SendPropertyChanged("ClientId")
			End If
		End Set
	End Property

	<Column(Storage:="_ProjectId", DbType:="Int")> _
	Public Property ProjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._ProjectId.Equals(value) <> True) Then
				' Same rule as ClientId: with a project reference loaded or assigned, change
				' DormeVelProjectBasic, not this key.
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._ProjectId = value
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property

	<Column(Storage:="_Subject", DbType:="VarChar(250)")> _
	Public Property [Subject]() As String
		Get
			Return Me._Subject
		End Get
		Set(ByVal value As String)
			If ((String.Equals(Me._Subject, value) = False) _
				) Then
				Me.SendPropertyChanging()
				Me._Subject = value
				Me.SendPropertyChanged("Subject")
			End If
		End Set
	End Property

	''' <summary>
	''' The setter accepts Nothing, but the NOT NULL column means the database rejects such a row
	''' when it is submitted.
	''' </summary>
	<Column(Storage:="_Message", DbType:="VarChar(2000) NOT NULL", CanBeNull:=False)> _
	Public Property Message() As String
		Get
			Return Me._Message
		End Get
		Set(ByVal value As String)
			If ((String.Equals(Me._Message, value) = False) _
				) Then
				Me.SendPropertyChanging()
				Me._Message = value
				Me.SendPropertyChanged("Message")
			End If
		End Set
	End Property

	<Column(Storage:="_MessageTime", DbType:="DateTime")> _
	Public Property MessageTime() As System.Nullable(Of Date)
		Get
			Return Me._MessageTime
		End Get
		Set(ByVal value As System.Nullable(Of Date))
			If (Me._MessageTime.Equals(value) <> True) Then
				Me.SendPropertyChanging()
				Me._MessageTime = value
				Me.SendPropertyChanged("MessageTime")
			End If
		End Set
	End Property

	<Column(Storage:="_SenderId", DbType:="Int")> _
	Public Property SenderId() As System.Nullable(Of Integer)
		Get
			Return Me._SenderId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._SenderId.Equals(value) <> True) Then
				' With the sender reference loaded or assigned, change DormeVelEmployeeBasic instead
				' of this key.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._SenderId = value
				Me.SendPropertyChanged("SenderId")
			End If
		End Set
	End Property

	''' <summary>
	''' Bit NOT NULL maps to a plain Boolean, so a new message starts with False.
	''' </summary>
	<Column(Storage:="_IsSenderDelete", DbType:="Bit NOT NULL")> _
	Public Property IsSenderDelete() As Boolean
		Get
			Return Me._IsSenderDelete
		End Get
		Set(ByVal value As Boolean)
			If ((Me._IsSenderDelete = value) <> True) Then
				Me.SendPropertyChanging()
				Me._IsSenderDelete = value
				Me.SendPropertyChanged("IsSenderDelete")
			End If
		End Set
	End Property

	<Association(Name:="DormeVelTranInternalMessage_DormeVelTranMessageGroup", Storage:="_DormeVelTranMessageGroups", ThisKey:="MessageID", OtherKey:="MessageId")> _
	Public Property DormeVelTranMessageGroups() As EntitySet(Of DormeVelTranMessageGroup)
		Get
			Return Me._DormeVelTranMessageGroups
		End Get
		Set(ByVal value As EntitySet(Of DormeVelTranMessageGroup))
			Me._DormeVelTranMessageGroups.Assign(value)
		End Set
	End Property

	<Association(Name:="DormeVelEmployeeBasic_DormeVelTranInternalMessage", Storage:="_DormeVelEmployeeBasic", ThisKey:="SenderId", OtherKey:="EmployeeId", IsForeignKey:=True)> _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set(ByVal value As DormeVelEmployeeBasic)
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' The OrElse lets an equal value through while no reference has been loaded or
			' assigned. For example, assigning Nothing to a detached message with SenderId 5 still
			' clears SenderId and marks the reference as assigned.
			If ((Object.Equals(previousValue, value) = False) _
				OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging()
				' The reference is cleared before the old employee's collection drops this
				' message. If that removal sets DormeVelEmployeeBasic back to Nothing, the
				' equality test above ends the nested call at once.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.DormeVelTranInternalMessages.Remove(Me)
				End If
				' Likewise the new employee is stored before Add, so a nested assignment of the
				' same employee from Add finds nothing to change.
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelTranInternalMessages.Add(Me)
					' The key is written to the field directly, which skips SenderId's guard and
					' events. Only the DormeVelEmployeeBasic change is announced.
					Me._SenderId = value.EmployeeId
				Else
					Me._SenderId = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property

	<Association(Name:="DormeVelClientBasic_DormeVelTranInternalMessage", Storage:="_DormeVelClientBasic", ThisKey:="ClientId", OtherKey:="ClientID", IsForeignKey:=True)> _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set(ByVal value As DormeVelClientBasic)
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			' Same flow as the sender. Assigning a client whose ClientID is 7 sets ClientId to 7
			' and raises PropertyChanged only for DormeVelClientBasic. From then on, setting
			' ClientId to another value throws.
			If ((Object.Equals(previousValue, value) = False) _
				OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging()
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.DormeVelTranInternalMessages.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelTranInternalMessages.Add(Me)
					Me._ClientId = value.ClientID
				Else
					Me._ClientId = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property

	<Association(Name:="DormeVelProjectBasic_DormeVelTranInternalMessage", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=True)> _
	Public Property DormeVelProjectBasic() As DormeVelProjectBasic
		Get
			Return Me._DormeVelProjectBasic.Entity
		End Get
		Set(ByVal value As DormeVelProjectBasic)
			Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
			' Follows the sender and client pattern; ThisKey and OtherKey both name ProjectId, one
			' on this message and one on the project.
			If ((Object.Equals(previousValue, value) = False) _
				OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging()
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectBasic.Entity = Nothing
					previousValue.DormeVelTranInternalMessages.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelTranInternalMessages.Add(Me)
					Me._ProjectId = value.ProjectId
				Else
					Me._ProjectId = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler _
		Implements INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler _
		Implements INotifyPropertyChanged.PropertyChanged

	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub

	''' <summary>
	''' Runs when a group joins DormeVelTranMessageGroups. Setting the group's reference ties it
	''' back to this message, and this message is marked as changing first.
	''' </summary>
	Private Sub attach_DormeVelTranMessageGroups(ByVal entity As DormeVelTranMessageGroup)
		Me.SendPropertyChanging()
		entity.DormeVelTranInternalMessage = Me
	End Sub

	''' <summary>
	''' Runs on removal; the group stays in existence and only its reference to this message becomes
	''' Nothing.
	''' </summary>
	Private Sub detach_DormeVelTranMessageGroups(ByVal entity As DormeVelTranMessageGroup)
		Me.SendPropertyChanging()
		entity.DormeVelTranInternalMessage = Nothing
	End Sub
End Class
