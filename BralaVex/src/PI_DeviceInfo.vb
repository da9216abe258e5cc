' Maps one row of dbo.PI_DeviceInfo to an object for LINQ to SQL, binding each public property to
' a column through its private backing field. Every setter compares the new value with the stored
' one. Only when they differ does it raise PropertyChanging, store the value, then raise
' PropertyChanged, so change tracking sees the old state before the write. EmployeeId and the
' DormeVelEmployeeBasic reference describe the same link and are kept in step: the reference
' setter rewrites the key, and the key setter refuses to change once the reference holds a value.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_DeviceInfo")> _
Public Class PI_DeviceInfo
	Implements INotifyPropertyChanging, INotifyPropertyChanged

	''' <summary>
	''' One shared argument object with an empty property name serves every PropertyChanging event
	''' of every instance, so no allocation is made per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ID As Long
	Private _DeviceID As String
	Private _Active As Boolean
	Private _DeviceFamily As String
	Private _CreatedDate As Date
	Private _Version As String
	Private _ModifiedDate As System.Nullable(Of DateTime)
	Private _EmployeeId As System.Nullable(Of Integer)
	Private _NotificationID As String
	''' <summary>
	''' Parent row matched on EmployeeId; its HasLoadedOrAssignedValue flag decides whether
	''' EmployeeId may still be set directly.
	''' </summary>
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

	Public Sub New()
		' The default structure holds no entity and reports no loaded or assigned value, so
		' EmployeeId stays writable until the reference is used.
		Me._DormeVelEmployeeBasic = CType(Nothing, EntityRef(Of DormeVelEmployeeBasic))
	End Sub


	''' <summary>
	''' The database identity generates the key, and AutoSync.OnInsert copies it back into _ID after
	''' an insert, so a new object reads 0 until then.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get

		Set(ByVal value As Long)
			If ((Me._ID = value) _
						= False) Then
				Me.SendPropertyChanging()
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeviceID", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
	Public Property DeviceID() As String
		Get
			Return Me._DeviceID
		End Get

		Set(ByVal value As String)
			' String.Equals compares ordinally and treats two Nothing values as equal, so "abc" to
			' "ABC" counts as a change while Nothing to Nothing does not.
			If (String.Equals(Me._DeviceID, value) = False) Then
				Me.SendPropertyChanging()
				Me._DeviceID = value
				Me.SendPropertyChanged("DeviceID")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit NOT NULL")> _
	Public Property Active() As Boolean
		Get
			Return Me._Active
		End Get

		Set(ByVal value As Boolean)

			If ((Me._Active = value) _
						= False) Then
				Me.SendPropertyChanging()
				Me._Active = value
				Me.SendPropertyChanged("Active")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeviceFamily", DbType:="VarChar(20)")> _
	Public Property DeviceFamily() As String
		Get
			Return Me._DeviceFamily
		End Get

		Set(ByVal value As String)
			If (String.Equals(Me._DeviceFamily, value) = False) Then
				Me.SendPropertyChanging()
				Me._DeviceFamily = value
				Me.SendPropertyChanged("DeviceFamily")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")> _
	Public Property CreatedDate() As Date
		Get
			Return Me._CreatedDate
		End Get

		Set(ByVal value As Date)
			If ((Me._CreatedDate = value) _
						= False) Then
				Me.SendPropertyChanging()
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Version", DbType:="VarChar(20)")> _
	Public Property Version() As String
		Get
			Return Me._Version
		End Get

		Set(ByVal value As String)
			If (String.Equals(Me._Version, value) = False) Then
				Me.SendPropertyChanging()
				Me._Version = value
				Me.SendPropertyChanged("Version")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
	Public Property ModifiedDate() As System.Nullable(Of DateTime)
		Get
			Return Me._ModifiedDate
		End Get

		Set(ByVal value As System.Nullable(Of DateTime))
			' Nullable Equals treats two empty values as equal, so clearing an already empty
			' ModifiedDate raises no events.
			If (Me._ModifiedDate.Equals(value) = False) Then
				Me.SendPropertyChanging()
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId", DbType:="Int")> _
	Public Property EmployeeId() As System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId
		End Get

		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._EmployeeId.Equals(value) = False) Then
				' Once the employee reference is loaded or assigned, the key can only change
				' through DormeVelEmployeeBasic. Changing it here would leave the key and the
				' reference disagreeing, so it throws.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._EmployeeId = value
				Me.SendPropertyChanged("EmployeeId")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NotificationID", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
	Public Property NotificationID() As String
		Get
			Return Me._NotificationID
		End Get

		Set(ByVal value As String)
			If (String.Equals(Me._NotificationID, value) = False) Then
				Me.SendPropertyChanging()
				Me._NotificationID = value
				Me.SendPropertyChanged("NotificationID")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_DeviceInfo", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId", OtherKey:="EmployeeId", IsForeignKey:=True)> _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get

		Set(ByVal value As DormeVelEmployeeBasic)
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' The second test lets a first assignment through even when it equals the current
			' entity, so assigning Nothing to a never-loaded reference still marks it assigned and
			' clears the key.
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging()
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the old parent's collection is updated, so
					' this object already has no parent while that collection changes.
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_DeviceInfos.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_DeviceInfos.Add(Me)
					' Writes the backing field because the EmployeeId setter would throw now that
					' the reference is assigned. For example, moving a device from employee 7 to
					' employee 12 removes it from the first list, adds it to the second and leaves
					' _EmployeeId at 12.
					Me._EmployeeId = value.EmployeeId
				Else
					Me._EmployeeId = CType(Nothing, Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Fires only when a handler is attached, and before the write, so listeners can capture the
	''' unchanged object.
	''' </summary>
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
End Class
