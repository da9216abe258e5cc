' Represents an equipment type as the parent end of three one-to-many links, each child table
' joined on EquipmentTypeId. The constructor gives each child set attach and detach callbacks, and
' these set the child's DormeVelEquipmentType reference when the child enters or leaves the set.
' For serial-number children, the reference setter in DormeVelEquipmentSerialNumber copies this
' type's current EquipmentTypeId into the child's key field. Clearing that reference resets the
' child's key to 0.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Linq.Expressions

''' <summary>
''' Maps one row of dbo.DormeVelEquipmentType. Each column setter raises PropertyChanging before
''' it writes its field and PropertyChanged after it. This is how a DataContext learns that the
''' row needs an UPDATE.
''' </summary>
<Table(Name:="dbo.DormeVelEquipmentType")>  _
Public Class DormeVelEquipmentType
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Shared so no args object is allocated per change; the empty name stands for the whole
	''' object.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Holds 0 until AutoSync.OnInsert copies the database identity back after insert; a serial
	''' number attached before then receives this 0 as its key.
	''' </summary>
	Private _EquipmentTypeId As Integer
	
	Private _EquipmentTypeCode As String
	
	Private _EquipmentDescription As String
	
	Private _EquipmentObservation As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _DormeVelEquipmentServices As EntitySet(Of DormeVelEquipmentService)
	
	Private _DormeVelEquipmentSerialNumbers As EntitySet(Of DormeVelEquipmentSerialNumber)
	
	Private _DormeVelProjectRastrabilidades As EntitySet(Of DormeVelProjectRastrabilidade)
	
	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes")>  _
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes")>  _
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Without these callbacks, adding a child to a set would not update the child's own reference.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._DormeVelEquipmentServices = New EntitySet(Of DormeVelEquipmentService)(AddressOf Me.attach_DormeVelEquipmentServices, AddressOf Me.detach_DormeVelEquipmentServices)
		Me._DormeVelEquipmentSerialNumbers = New EntitySet(Of DormeVelEquipmentSerialNumber)(AddressOf Me.attach_DormeVelEquipmentSerialNumbers, AddressOf Me.detach_DormeVelEquipmentSerialNumbers)
		Me._DormeVelProjectRastrabilidades = New EntitySet(Of DormeVelProjectRastrabilidade)(AddressOf Me.attach_DormeVelProjectRastrabilidades, AddressOf Me.detach_DormeVelProjectRastrabilidades)
	End Sub
	
	<Column(Storage:="_EquipmentTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property EquipmentTypeId() As Integer
		Get
			Return Me._EquipmentTypeId
		End Get
		Set
			' Changing the key here does not reach attached serial numbers; they keep the key
			' value copied when they were linked.
			If ((Me._EquipmentTypeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._EquipmentTypeId = value
				Me.SendPropertyChanged("EquipmentTypeId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter does not check length or Nothing; the VarChar(6) NOT NULL limits belong to the
	''' column mapping.
	''' </summary>
	<Column(Storage:="_EquipmentTypeCode", DbType:="VarChar(6) NOT NULL", CanBeNull:=false)>  _
	Public Property EquipmentTypeCode() As String
		Get
			Return Me._EquipmentTypeCode
		End Get
		Set
			If (String.Equals(Me._EquipmentTypeCode, value) = false) Then
				Me.SendPropertyChanging
				Me._EquipmentTypeCode = value
				Me.SendPropertyChanged("EquipmentTypeCode")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EquipmentDescription", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property EquipmentDescription() As String
		Get
			Return Me._EquipmentDescription
		End Get
		Set
			If (String.Equals(Me._EquipmentDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._EquipmentDescription = value
				Me.SendPropertyChanged("EquipmentDescription")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EquipmentObservation", DbType:="VarChar(200)")>  _
	Public Property EquipmentObservation() As String
		Get
			Return Me._EquipmentObservation
		End Get
		Set
			If (String.Equals(Me._EquipmentObservation, value) = false) Then
				Me.SendPropertyChanging
				Me._EquipmentObservation = value
				Me.SendPropertyChanged("EquipmentObservation")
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
	
	<Association(Name:="DormeVelEquipmentType_DormeVelEquipmentService", Storage:="_DormeVelEquipmentServices", ThisKey:="EquipmentTypeId", OtherKey:="EquipmentTypeId")>  _
	Public Property DormeVelEquipmentServices() As EntitySet(Of DormeVelEquipmentService)
		Get
			Return Me._DormeVelEquipmentServices
		End Get
		Set
			' Filling the existing set instead of swapping it lets the constructor's callbacks
			' handle each child it brings in.
			Me._DormeVelEquipmentServices.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Pairs with the IsForeignKey association of the same name on DormeVelEquipmentSerialNumber;
	''' both ends join on EquipmentTypeId.
	''' </summary>
	<Association(Name:="DormeVelEquipmentType_DormeVelEquipmentSerialNumber", Storage:="_DormeVelEquipmentSerialNumbers", ThisKey:="EquipmentTypeId", OtherKey:="EquipmentTypeId")>  _
	Public Property DormeVelEquipmentSerialNumbers() As EntitySet(Of DormeVelEquipmentSerialNumber)
		Get
			Return Me._DormeVelEquipmentSerialNumbers
		End Get
		Set
			Me._DormeVelEquipmentSerialNumbers.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelEquipmentType_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectRastrabilidades", ThisKey:="EquipmentTypeId", OtherKey:="EquipmentTypeId")>  _
	Public Property DormeVelProjectRastrabilidades() As EntitySet(Of DormeVelProjectRastrabilidade)
		Get
			Return Me._DormeVelProjectRastrabilidades
		End Get
		Set
			Me._DormeVelProjectRastrabilidades.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Runs before a field is written so a listener can keep the old values; skipped when no
	''' handler is attached.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the shared changing args, each call names the one property that changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Raises PropertyChanging on this type before pointing the service's reference at it, the
	''' order every callback below follows.
	''' </summary>
	Private Sub attach_DormeVelEquipmentServices(ByVal entity As DormeVelEquipmentService)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentType = Me
	End Sub
	
	Private Sub detach_DormeVelEquipmentServices(ByVal entity As DormeVelEquipmentService)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentType = Nothing
	End Sub
	
	''' <summary>
	''' Adding serial number S whose type is A: S's setter clears its reference, removes S from A's
	''' set, stores this type, calls Add on this set with S, and copies this EquipmentTypeId, say 7,
	''' into S's key field.
	''' </summary>
	Private Sub attach_DormeVelEquipmentSerialNumbers(ByVal entity As DormeVelEquipmentSerialNumber)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentType = Me
	End Sub
	
	''' <summary>
	''' Runs S's reference setter with Nothing, which clears the reference and resets S's
	''' EquipmentTypeId to 0.
	''' </summary>
	Private Sub detach_DormeVelEquipmentSerialNumbers(ByVal entity As DormeVelEquipmentSerialNumber)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentType = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentType = Me
	End Sub
	
	''' <summary>
	''' Removing a traceability child only sets its reference to Nothing here.
	''' </summary>
	Private Sub detach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentType = Nothing
	End Sub
End Class
