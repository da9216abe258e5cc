Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_InspectionEquipments")>  _
Public Class PI_InspectionEquipment
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecution As Long
	
	Private _EquipmentTypeCode As String
	
	Private _EquipmentDescription As String
	
	Private _EquipmentObservation As String
	
	Private _SerialNumber As String
	
	Private _Marca As String
	
	Private _Modelo As String
	
	Private _Code As String
	
	Private _ValidFrom As Nullable(Of Date)
	
	Private _ValidThru As Nullable(Of Date)
	
	Private _CreatorUserId As Nullable(Of Integer)
	
	Private _CreationDate As Nullable(Of Date)
	
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecution = CType(Nothing,EntityRef(Of PI_ChecklistExecution))
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Column(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecution() As Long
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecution = value)  _
						= false) Then
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EquipmentTypeCode", DbType:="VarChar(6)")>  _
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
	
	<Column(Storage:="_EquipmentDescription", DbType:="VarChar(50)")>  _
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
	
	<Column(Storage:="_SerialNumber", DbType:="VarChar(50)")>  _
	Public Property SerialNumber() As String
		Get
			Return Me._SerialNumber
		End Get
		Set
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
	
	<Column(Storage:="_ValidFrom", DbType:="DateTime")>  _
	Public Property ValidFrom() As Nullable(Of Date)
		Get
			Return Me._ValidFrom
		End Get
		Set
			If (Me._ValidFrom.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidFrom = value
				Me.SendPropertyChanged("ValidFrom")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ValidThru", DbType:="DateTime")>  _
	Public Property ValidThru() As Nullable(Of Date)
		Get
			Return Me._ValidThru
		End Get
		Set
			If (Me._ValidThru.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidThru = value
				Me.SendPropertyChanged("ValidThru")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As Nullable(Of Integer)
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
	Public Property CreationDate() As Nullable(Of Date)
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
	
	<Association(Name:="PI_ChecklistExecution_PI_InspectionEquipment", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_InspectionEquipments.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_InspectionEquipments.Add(Me)
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					Me._ID_PI_ChecklistExecution = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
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
