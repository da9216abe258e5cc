' A LINQ to SQL entity mapped to the dbo.PI_Notifications table, with one attribute-mapped
' property per column and a foreign-key link to a DormeVelEmployeeBasic row. Every setter follows
' the same steps: compare, raise PropertyChanging, write the field, then raise PropertyChanged
' with the property name. Change tracking in a DataContext listens to these events. EmployeeId and
' the DormeVelEmployeeBasic reference share the employee key, so the association setter keeps the
' key, the reference and the parent's PI_Notifications collection in step.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic

<Table(Name:="dbo.PI_Notifications")>  _
Public Class PI_Notification
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' A single shared instance with an empty property name is reused for every PropertyChanging
	''' event, rather than allocating new args per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _EmployeeId As System.Nullable(Of Integer)
	
	Private _NotificationID As String
	
	Private _Message As String
	
	Private _Status As System.Nullable(Of Char)
	
	Private _NotificationCode As String
	
	Private _ReferenceValue As String

	Private _CreatorUserId As Integer
	
	Private _CreationDate As Date
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _IsDelete As System.Nullable(Of Boolean)
	
	Private _IsSystemNotification As System.Nullable(Of Boolean)
	
	Private _NotficationMessage As String
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Public Sub New()
		MyBase.New
		' The default EntityRef holds no entity and reports HasLoadedOrAssignedValue as False,
		' which the EmployeeId setter relies on.
		Me._DormeVelEmployeeBasic = CType(Nothing,EntityRef(Of DormeVelEmployeeBasic))
	End Sub
	
	''' <summary>
	''' The database generates ID, and AutoSync.OnInsert reads it back after insert, so a new
	''' unsaved object still holds 0.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Assigning the value already held raises no events, so the entity is not marked as
			' changed.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EmployeeId", DbType:="Int")>  _
	Public Property EmployeeId() As System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal, so Nothing to Nothing is not a
			' change.
			If (Me._EmployeeId.Equals(value) = false) Then
				' Once the employee reference is loaded or assigned, the key must change through
				' DormeVelEmployeeBasic, or the key and the reference would disagree.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EmployeeId = value
				Me.SendPropertyChanged("EmployeeId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_NotificationID", DbType:="NVarChar(100)")>  _
	Public Property NotificationID() As String
		Get
			Return Me._NotificationID
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side, and Nothing versus an empty
			' string counts as a change.
			If (String.Equals(Me._NotificationID, value) = false) Then
				Me.SendPropertyChanging
				Me._NotificationID = value
				Me.SendPropertyChanged("NotificationID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Message", DbType:="NVarChar(500)")>  _
	Public Property Message() As String
		Get
			Return Me._Message
		End Get
		Set
			If (String.Equals(Me._Message, value) = false) Then
				Me.SendPropertyChanging
				Me._Message = value
				Me.SendPropertyChanged("Message")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Status", DbType:="Char(1)")>  _
	Public Property Status() As System.Nullable(Of Char)
		Get
			Return Me._Status
		End Get
		Set
			If (Me._Status.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Status = value
				Me.SendPropertyChanged("Status")
			End If
		End Set
	End Property
	
	<Column(Storage:="_NotificationCode", DbType:="NVarChar(10)")>  _
	Public Property NotificationCode() As String
		Get
			Return Me._NotificationCode
		End Get
		Set
			If (String.Equals(Me._NotificationCode, value) = false) Then
				Me.SendPropertyChanging
				Me._NotificationCode = value
				Me.SendPropertyChanged("NotificationCode")
			End If
		End Set
	End Property
    ''' <summary>
    ''' This column is VarChar, not the NVarChar used by the other text columns.
    ''' </summary>
    <Column(Storage:="_ReferenceValue", DbType:="VarChar(300)")>
    Public Property ReferenceValue() As String
        Get
            Return Me._ReferenceValue
        End Get
        Set
            If (String.Equals(Me._ReferenceValue, value) = False) Then
                Me.SendPropertyChanging
                Me._ReferenceValue = value
                Me.SendPropertyChanged("ReferenceValue")
            End If
        End Set
    End Property
	
	''' <summary>
	''' This column is NOT NULL but the field is a plain Integer, so a value never set is stored as
	''' 0.
	''' </summary>
	<Column(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>  _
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
	
	''' <summary>
	''' A CreationDate never set stays Date.MinValue, which is earlier than SQL Server's DateTime
	''' can store, so it has to be set before insert.
	''' </summary>
	<Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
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
	
	<Column(Storage:="_IsDelete", DbType:="Bit")>  _
	Public Property IsDelete() As System.Nullable(Of Boolean)
		Get
			Return Me._IsDelete
		End Get
		Set
			If (Me._IsDelete.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsDelete = value
				Me.SendPropertyChanged("IsDelete")
			End If
		End Set
	End Property
    <Column(Storage:="_IsSystemNotification", DbType:="Bit")>
    Public Property IsSystemNotification() As System.Nullable(Of Boolean)
        Get
            Return Me._IsSystemNotification
        End Get
        Set
            If (Me._IsSystemNotification.Equals(value) = False) Then
                Me.SendPropertyChanging
                Me._IsSystemNotification = value
                Me.SendPropertyChanged("IsSystemNotification")
            End If
        End Set
    End Property
	
	''' <summary>
	''' UpdateCheck.Never leaves this NText column out of the optimistic concurrency comparison on
	''' update.
	''' </summary>
	<Column(Storage:="_NotficationMessage", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>  _
	Public Property NotficationMessage() As String
		Get
			Return Me._NotficationMessage
		End Get
		Set
			If (String.Equals(Me._NotficationMessage, value) = false) Then
				Me.SendPropertyChanging
				Me._NotficationMessage = value
				Me.SendPropertyChanged("NotficationMessage")
			End If
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as holding the key, and this EmployeeId is matched to the
	''' employee's EmployeeId.
	''' </summary>
	<Association(Name:="DormeVelEmployeeBasic_PI_Notification", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' The second test lets the setter run the first time even when the value equals the
			' empty Entity, for example when Nothing is assigned, so the reference becomes marked
			' as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The notification is taken out of the old employee's collection first, so it is
				' never listed under two employees at once.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_Notifications.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Notifications.Add(Me)
					' The field is written directly because the EmployeeId property would throw
					' here: Entity was just assigned, so HasLoadedOrAssignedValue is now True.
					Me._EmployeeId = value.EmployeeId
				Else
					' Clearing the employee also clears the key, so EmployeeId becomes Nothing.
					Me._EmployeeId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the backing field Visual Basic creates for the event, and it is
		' Nothing when there are no subscribers.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, PI_Notification.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			' Unlike the changing event, new args are built on each call so that they carry the
			' property name.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
