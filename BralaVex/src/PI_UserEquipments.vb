' Gives LINQ to SQL a typed view of dbo.PI_UserEquipments, where each row links one employee to
' one equipment serial number and carries a comment, audit columns and a Removed flag. Both links
' are required Integer foreign keys, and each is paired with an EntityRef. A key can be set
' directly only until its reference is loaded or assigned. Assigning a reference moves the row
' between the parents' PI_UserEquipments collections and copies the parent's key. Every column
' setter calls its partial Changing hook, raises PropertyChanging, writes the field, raises
' PropertyChanged with the property name, then calls its Changed hook.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.PI_UserEquipments")>  _
Partial Public Class PI_UserEquipment
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Shared by every PropertyChanging raised from any instance. Its name is empty, so the event
	''' says only that something on the row will change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' BigInt identity primary key held as Long. AutoSync.OnInsert reads the generated number back
	''' after an insert, so a new row holds 0 until submitted.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' Int NOT NULL held as a plain Integer, so it can never be Nothing, and an unset key reads 0.
	''' </summary>
	Private _EmployeeId_DormeVelEmployeeBasics As Integer
	
	Private _ID_DormeVelEquipmentSerialNumbers As Integer
	
	Private _Comments As String
	
	Private _CreateUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Removed As System.Nullable(Of Boolean)
	
	Private _DormeVelEquipmentSerialNumber As EntityRef(Of DormeVelEquipmentSerialNumber)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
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
    Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanging(value As Integer)
    End Sub
    Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanged()
    End Sub
    Partial Private Sub OnID_DormeVelEquipmentSerialNumbersChanging(value As Integer)
    End Sub
    Partial Private Sub OnID_DormeVelEquipmentSerialNumbersChanged()
    End Sub
    Partial Private Sub OnCommentsChanging(value As String)
    End Sub
    Partial Private Sub OnCommentsChanged()
    End Sub
    Partial Private Sub OnCreateUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCreateUserIdChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
    Partial Private Sub OnModifiedUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnModifiedUserIdChanged()
    End Sub
    Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnModifiedDateChanged()
    End Sub
    Partial Private Sub OnRemovedChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnRemovedChanged()
    End Sub
    #End Region
	
	Public Sub New()
		MyBase.New
		' Both EntityRefs are created before OnCreated and before any setter can run, since the
		' key setters and association setters all read them.
		Me._DormeVelEquipmentSerialNumber = New EntityRef(Of DormeVelEquipmentSerialNumber)
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)
		OnCreated
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						=  false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int NOT NULL")>  _
	Public Property EmployeeId_DormeVelEmployeeBasics() As Integer
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics
		End Get
		Set
			' Equal values return before the reference check, so re-assigning the current employee
			' key never throws.
			If ((Me._EmployeeId_DormeVelEmployeeBasics = value)  _
						=  false) Then
				' Throws once DormeVelEmployeeBasic has been loaded or assigned. In that case assign
				' the employee through that property instead.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnEmployeeId_DormeVelEmployeeBasicsChanging(value)
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
				Me.OnEmployeeId_DormeVelEmployeeBasicsChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_DormeVelEquipmentSerialNumbers", DbType:="Int NOT NULL")>  _
	Public Property ID_DormeVelEquipmentSerialNumbers() As Integer
		Get
			Return Me._ID_DormeVelEquipmentSerialNumbers
		End Get
		Set
			If ((Me._ID_DormeVelEquipmentSerialNumbers = value)  _
						=  false) Then
				' Same rule for the serial number: once DormeVelEquipmentSerialNumber is loaded or
				' assigned, change the reference instead of this key.
				If Me._DormeVelEquipmentSerialNumber.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_DormeVelEquipmentSerialNumbersChanging(value)
				Me.SendPropertyChanging
				Me._ID_DormeVelEquipmentSerialNumbers = value
				Me.SendPropertyChanged("ID_DormeVelEquipmentSerialNumbers")
				Me.OnID_DormeVelEquipmentSerialNumbersChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Comments", DbType:="VarChar(1000)")>  _
	Public Property Comments() As String
		Get
			Return Me._Comments
		End Get
		Set
			' String.Equals returns True for two Nothings but False for Nothing against an empty
			' string. Setting "" on a row whose Comments is Nothing therefore raises both events
			' and marks the column changed.
			If (String.Equals(Me._Comments, value) = false) Then
				Me.OnCommentsChanging(value)
				Me.SendPropertyChanging
				Me._Comments = value
				Me.SendPropertyChanged("Comments")
				Me.OnCommentsChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreateUserId", DbType:="Int")>  _
	Public Property CreateUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreateUserId
		End Get
		Set
			If (Me._CreateUserId.Equals(value) = false) Then
				Me.OnCreateUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreateUserId = value
				Me.SendPropertyChanged("CreateUserId")
				Me.OnCreateUserIdChanged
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
				Me.OnCreationDateChanging(value)
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
				Me.OnCreationDateChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.OnModifiedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
				Me.OnModifiedUserIdChanged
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
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable Bit flag: Nothing, False and True are distinct. Setting it changes only this
	''' column, and the row stays in both parents' collections.
	''' </summary>
	<Column(Storage:="_Removed", DbType:="Bit")>  _
	Public Property Removed() As System.Nullable(Of Boolean)
		Get
			Return Me._Removed
		End Get
		Set
			If (Me._Removed.Equals(value) = false) Then
				Me.OnRemovedChanging(value)
				Me.SendPropertyChanging
				Me._Removed = value
				Me.SendPropertyChanged("Removed")
				Me.OnRemovedChanged
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelEquipmentSerialNumber_PI_UserEquipment", Storage:="_DormeVelEquipmentSerialNumber", ThisKey:="ID_DormeVelEquipmentSerialNumbers", OtherKey:="EquipmentSerialNumberId", IsForeignKey:=true)>  _
	Public Property DormeVelEquipmentSerialNumber() As DormeVelEquipmentSerialNumber
		Get
			Return Me._DormeVelEquipmentSerialNumber.Entity
		End Get
		Set
			Dim previousValue As DormeVelEquipmentSerialNumber = Me._DormeVelEquipmentSerialNumber.Entity
			' Goes ahead when the serial number differs, or when the reference has never been
			' loaded or assigned. The first assignment therefore always runs, and afterwards
			' ID_DormeVelEquipmentSerialNumbers rejects direct changes.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEquipmentSerialNumber.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the row leaves the old serial number's
					' PI_UserEquipments. Code running during that removal sees no serial number,
					' and a call back into this setter with Nothing finds nothing to do.
					Me._DormeVelEquipmentSerialNumber.Entity = Nothing
					previousValue.PI_UserEquipments.Remove(Me)
				End If
				Me._DormeVelEquipmentSerialNumber.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_UserEquipments.Add(Me)
					' Copies EquipmentSerialNumberId straight into the key field. The key setter's
					' check and its partial hooks do not run, and only
					' DormeVelEquipmentSerialNumber is named in PropertyChanged.
					Me._ID_DormeVelEquipmentSerialNumbers = value.EquipmentSerialNumberId
				Else
					' The key is a plain Integer, so assigning Nothing stores 0. Detaching the
					' serial number leaves the key at 0 rather than empty.
					Me._ID_DormeVelEquipmentSerialNumbers = Nothing
				End If
				Me.SendPropertyChanged("DormeVelEquipmentSerialNumber")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelEmployeeBasic_PI_UserEquipment", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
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
					previousValue.PI_UserEquipments.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_UserEquipments.Add(Me)
					' For example, assigning an employee whose EmployeeId is 12 removes the row
					' from the previous employee's PI_UserEquipments, adds it to this one's and
					' sets the key to 12.
					Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
				Else
					' Clearing the employee likewise leaves this Integer key at 0.
					Me._EmployeeId_DormeVelEmployeeBasics = Nothing
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is VB's hidden delegate for the event. The Nothing check skips
		' raising when no handler is attached.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' Builds new arguments on each call, so PropertyChanged names the exact property, such as
		' "Removed" or "DormeVelEmployeeBasic".
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
End Class
