' Maps one row of dbo.DormeVelEquipmentSerialNumbers for LINQ to SQL, holding a serial number's
' columns, a link to its equipment type and three sets of child rows. Each column setter compares
' the new value with its field. Only when they differ does it raise PropertyChanging, write the
' field and raise PropertyChanged, so a listening DataContext can keep the original values and
' mark the row dirty. The constructor builds the child sets with attach and detach callbacks that
' re-point each child's back-reference. The DormeVelEquipmentType reference and the
' EquipmentTypeId key share state: the reference setter rewrites the key field and keeps the
' type's set in step.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Linq.Expressions

<Table(Name:="dbo.DormeVelEquipmentSerialNumbers")>  _
Public Class DormeVelEquipmentSerialNumber
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every PropertyChanging raise, so nothing is allocated per change;
	''' its empty name reports the object as a whole rather than one column.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Identity key; it stays 0 on a new object until the database supplies a value on insert.
	''' </summary>
	Private _EquipmentSerialNumberId As Integer
	
	Private _EquipmentTypeId As Integer
	
	Private _SerialNumber As String
	
	Private _Marca As String
	
	Private _Modelo As String
	
	Private _Code As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ValidFrom As Date
	
	Private _ValidThru As Date
	
	Private _DormeVelProjectRastrabilidades As EntitySet(Of DormeVelProjectRastrabilidade)
	
	Private _PI_UserEquipments As EntitySet(Of PI_UserEquipment)
	
	Private _PI_EquipmentsHistories As EntitySet(Of PI_EquipmentsHistory)
	
	''' <summary>
	''' Its HasLoadedOrAssignedValue flag is tested by both the EquipmentTypeId setter and the
	''' DormeVelEquipmentType setter.
	''' </summary>
	Private _DormeVelEquipmentType As EntityRef(Of DormeVelEquipmentType)
	
	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes")>  _
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes")>  _
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' The association getters return these fields directly and never create them, so they must
	''' exist here; each set calls its attach callback when a child is added and its detach callback
	''' when one is removed.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._DormeVelProjectRastrabilidades = New EntitySet(Of DormeVelProjectRastrabilidade)(AddressOf Me.attach_DormeVelProjectRastrabilidades, AddressOf Me.detach_DormeVelProjectRastrabilidades)
		Me._PI_UserEquipments = New EntitySet(Of PI_UserEquipment)(AddressOf Me.attach_PI_UserEquipments, AddressOf Me.detach_PI_UserEquipments)
		Me._PI_EquipmentsHistories = New EntitySet(Of PI_EquipmentsHistory)(AddressOf Me.attach_PI_EquipmentsHistories, AddressOf Me.detach_PI_EquipmentsHistories)
		Me._DormeVelEquipmentType = New EntityRef(Of DormeVelEquipmentType)
	End Sub
	
	''' <summary>
	''' IsDbGenerated keeps this column out of INSERT statements, and AutoSync.OnInsert reads the
	''' new identity back into _EquipmentSerialNumberId after the insert.
	''' </summary>
	<Column(Storage:="_EquipmentSerialNumberId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property EquipmentSerialNumberId() As Integer
		Get
			Return Me._EquipmentSerialNumberId
		End Get
		Set
			' Equal values raise no events, so assigning the same key again does not mark the row
			' as changed.
			If ((Me._EquipmentSerialNumberId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._EquipmentSerialNumberId = value
				Me.SendPropertyChanged("EquipmentSerialNumberId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EquipmentTypeId", DbType:="Int NOT NULL")>  _
	Public Property EquipmentTypeId() As Integer
		Get
			Return Me._EquipmentTypeId
		End Get
		Set
			If ((Me._EquipmentTypeId = value)  _
						= false) Then
				' Once the type reference is loaded or assigned, the key may change only
				' through DormeVelEquipmentType, which keeps key and reference in agreement.
				' Setting a different raw key at that point throws, while setting an equal
				' value does not.
				If Me._DormeVelEquipmentType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._EquipmentTypeId = value
				Me.SendPropertyChanged("EquipmentTypeId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_SerialNumber", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property SerialNumber() As String
		Get
			Return Me._SerialNumber
		End Get
		Set
			' Shared String.Equals treats two Nothing values as equal but Nothing and an empty
			' string as different, so changing Nothing to "" raises both events.
			If (String.Equals(Me._SerialNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._SerialNumber = value
				Me.SendPropertyChanged("SerialNumber")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Marca", DbType:="VarChar(100)")>  _
	Public Property Marca() As String
		Get
			Return Me._Marca
		End Get
		Set
			If (String.Equals(Me._Marca, value) = false) Then
				Me.SendPropertyChanging
				Me._Marca = value
				Me.SendPropertyChanged("Marca")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Modelo", DbType:="VarChar(100)")>  _
	Public Property Modelo() As String
		Get
			Return Me._Modelo
		End Get
		Set
			If (String.Equals(Me._Modelo, value) = false) Then
				Me.SendPropertyChanging
				Me._Modelo = value
				Me.SendPropertyChanged("Modelo")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Code", DbType:="VarChar(100)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			' Nullable Equals is True when both sides are Nothing, so clearing an empty
			' CreatorUserId raises nothing, while Nothing versus 5 counts as a change.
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
	
	<Column(Storage:="_ValidFrom", DbType:="Datetime")>  _
	Public Property ValidFrom() As Date
		Get
			Return Me._ValidFrom
		End Get
		Set
			' Date equality compares ticks only, so two values with the same ticks but a different
			' Kind raise no events.
			If ((Me._ValidFrom = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ValidFrom = value
				Me.SendPropertyChanged("ValidFrom")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ValidThru", DbType:="Datetime")>  _
	Public Property ValidThru() As Date
		Get
			Return Me._ValidThru
		End Get
		Set
			If ((Me._ValidThru = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ValidThru = value
				Me.SendPropertyChanged("ValidThru")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The child key names differ per table: SerialNumberId here,
	''' ID_DormeVelEquipmentSerialNumbers and SerialNoId below.
	''' </summary>
	<Association(Name:="DormeVelEquipmentSerialNumber_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectRastrabilidades", ThisKey:="EquipmentSerialNumberId", OtherKey:="SerialNumberId")>  _
	Public Property DormeVelProjectRastrabilidades() As EntitySet(Of DormeVelProjectRastrabilidade)
		Get
			Return Me._DormeVelProjectRastrabilidades
		End Get
		Set
			' Assign fills the existing set rather than replacing the field, so the callbacks
			' wired in the constructor stay in effect.
			Me._DormeVelProjectRastrabilidades.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelEquipmentSerialNumber_PI_UserEquipment", Storage:="_PI_UserEquipments", ThisKey:="EquipmentSerialNumberId", OtherKey:="ID_DormeVelEquipmentSerialNumbers")>  _
	Public Property PI_UserEquipments() As EntitySet(Of PI_UserEquipment)
		Get
			Return Me._PI_UserEquipments
		End Get
		Set
			Me._PI_UserEquipments.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelEquipmentSerialNumber_PI_EquipmentsHistory", Storage:="_PI_EquipmentsHistories", ThisKey:="EquipmentSerialNumberId", OtherKey:="SerialNoId")>  _
	Public Property PI_EquipmentsHistories() As EntitySet(Of PI_EquipmentsHistory)
		Get
			Return Me._PI_EquipmentsHistories
		End Get
		Set
			Me._PI_EquipmentsHistories.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as holding the key, so EquipmentTypeId here is taken from the
	''' referenced type.
	''' </summary>
	<Association(Name:="DormeVelEquipmentType_DormeVelEquipmentSerialNumber", Storage:="_DormeVelEquipmentType", ThisKey:="EquipmentTypeId", OtherKey:="EquipmentTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelEquipmentType() As DormeVelEquipmentType
		Get
			Return Me._DormeVelEquipmentType.Entity
		End Get
		Set
			Dim previousValue As DormeVelEquipmentType = Me._DormeVelEquipmentType.Entity
			' The body also runs when nothing is loaded or assigned yet, so even a first
			' assignment of Nothing marks the reference as assigned, after which a different raw
			' EquipmentTypeId is refused.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEquipmentType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is cleared before Remove. If the old type's detach callback sets
				' this row's reference to Nothing, the nested call then finds no previous value
				' and returns without calling Remove again.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEquipmentType.Entity = Nothing
					previousValue.DormeVelEquipmentSerialNumbers.Remove(Me)
				End If
				' The new type is stored before Add for the same reason: if its attach callback
				' sets this reference again, the nested setter sees an equal, assigned value and
				' returns.
				Me._DormeVelEquipmentType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelEquipmentSerialNumbers.Add(Me)
					' The field is written directly, bypassing the EquipmentTypeId setter and its
					' exception; moving from a type keyed 3 to one keyed 7 leaves _EquipmentTypeId
					' at 7 and raises only the DormeVelEquipmentType change.
					Me._EquipmentTypeId = value.EquipmentTypeId
				Else
					' Clearing the reference resets the key to the Integer default 0.
					Me._EquipmentTypeId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelEquipmentType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Raised before a field is written so a listener can take the old values; it does nothing when
	''' no handler is attached.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Adding a child to any of the three sets raises PropertyChanging on this row, then points the
	''' child's DormeVelEquipmentSerialNumber at it.
	''' </summary>
	Private Sub attach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentSerialNumber = Me
	End Sub
	
	''' <summary>
	''' Removing a child follows the same order but sets the child's reference to Nothing.
	''' </summary>
	Private Sub detach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentSerialNumber = Nothing
	End Sub
	
	Private Sub attach_PI_UserEquipments(ByVal entity As PI_UserEquipment)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentSerialNumber = Me
	End Sub
	
	Private Sub detach_PI_UserEquipments(ByVal entity As PI_UserEquipment)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentSerialNumber = Nothing
	End Sub
	
	Private Sub attach_PI_EquipmentsHistories(ByVal entity As PI_EquipmentsHistory)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentSerialNumber = Me
	End Sub
	
	Private Sub detach_PI_EquipmentsHistories(ByVal entity As PI_EquipmentsHistory)
		Me.SendPropertyChanging
		entity.DormeVelEquipmentSerialNumber = Nothing
	End Sub
End Class
