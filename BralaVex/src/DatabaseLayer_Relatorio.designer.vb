Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastMainRelatorio")>  _
Public Class DormeVelMastMainRelatorio
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _MainRelatorioId As Integer
	
	Private _ReportName As String
	
	Private _DormeVelMastRelatorioTypes As EntitySet(Of DormeVelMastRelatorioType)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastRelatorioTypes = New EntitySet(Of DormeVelMastRelatorioType)(AddressOf Me.attach_DormeVelMastRelatorioTypes, AddressOf Me.detach_DormeVelMastRelatorioTypes)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MainRelatorioId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property MainRelatorioId() As Integer
		Get
			Return Me._MainRelatorioId
		End Get
		Set
			If ((Me._MainRelatorioId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._MainRelatorioId = value
				Me.SendPropertyChanged("MainRelatorioId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportName", DbType:="VarChar(50)")>  _
	Public Property ReportName() As String
		Get
			Return Me._ReportName
		End Get
		Set
			If (String.Equals(Me._ReportName, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportName = value
				Me.SendPropertyChanged("ReportName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastMainRelatorio_DormeVelMastRelatorioType", Storage:="_DormeVelMastRelatorioTypes", ThisKey:="MainRelatorioId", OtherKey:="MainRelatorioId")>  _
	Public Property DormeVelMastRelatorioTypes() As EntitySet(Of DormeVelMastRelatorioType)
		Get
			Return Me._DormeVelMastRelatorioTypes
		End Get
		Set
			Me._DormeVelMastRelatorioTypes.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelMastRelatorioTypes(ByVal entity As DormeVelMastRelatorioType)
		Me.SendPropertyChanging
		entity.DormeVelMastMainRelatorio = Me
	End Sub
	
	Private Sub detach_DormeVelMastRelatorioTypes(ByVal entity As DormeVelMastRelatorioType)
		Me.SendPropertyChanging
		entity.DormeVelMastMainRelatorio = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelSubTemplateMapingItem")>  _
Public Class DormeVelSubTemplateMapingItem
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _SubTemplateItemId As Integer
	
	Private _RelatorioSubTemplateId As Integer
	
	Private _ControlName As String
	
	Private _ControlType As String
	
	Private _ViewName As String
	
	Private _FieldName As String
	
	Private _FreeText As String
	
	Private _DormeVelRelatorioSubTemplate As EntityRef(Of DormeVelRelatorioSubTemplate)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelRelatorioSubTemplate = New EntityRef(Of DormeVelRelatorioSubTemplate)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubTemplateItemId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property SubTemplateItemId() As Integer
		Get
			Return Me._SubTemplateItemId
		End Get
		Set
			If ((Me._SubTemplateItemId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SubTemplateItemId = value
				Me.SendPropertyChanged("SubTemplateItemId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioSubTemplateId", DbType:="Int NOT NULL")>  _
	Public Property RelatorioSubTemplateId() As Integer
		Get
			Return Me._RelatorioSubTemplateId
		End Get
		Set
			If ((Me._RelatorioSubTemplateId = value)  _
						= false) Then
				If Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioSubTemplateId = value
				Me.SendPropertyChanged("RelatorioSubTemplateId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ControlName", DbType:="VarChar(255)")>  _
	Public Property ControlName() As String
		Get
			Return Me._ControlName
		End Get
		Set
			If (String.Equals(Me._ControlName, value) = false) Then
				Me.SendPropertyChanging
				Me._ControlName = value
				Me.SendPropertyChanged("ControlName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ControlType", DbType:="VarChar(255)")>  _
	Public Property ControlType() As String
		Get
			Return Me._ControlType
		End Get
		Set
			If (String.Equals(Me._ControlType, value) = false) Then
				Me.SendPropertyChanging
				Me._ControlType = value
				Me.SendPropertyChanged("ControlType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewName", DbType:="VarChar(255)")>  _
	Public Property ViewName() As String
		Get
			Return Me._ViewName
		End Get
		Set
			If (String.Equals(Me._ViewName, value) = false) Then
				Me.SendPropertyChanging
				Me._ViewName = value
				Me.SendPropertyChanged("ViewName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FieldName", DbType:="VarChar(255)")>  _
	Public Property FieldName() As String
		Get
			Return Me._FieldName
		End Get
		Set
			If (String.Equals(Me._FieldName, value) = false) Then
				Me.SendPropertyChanging
				Me._FieldName = value
				Me.SendPropertyChanged("FieldName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FreeText", DbType:="VarChar(255)", Name:="[FreeText]")>  _
	Public Property FreeText() As String
		Get
			Return Me._FreeText
		End Get
		Set
			If (String.Equals(Me._FreeText, value) = false) Then
				Me.SendPropertyChanging
				Me._FreeText = value
				Me.SendPropertyChanged("FreeText")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelSubTemplateMapingItem", Storage:="_DormeVelRelatorioSubTemplate", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId", IsForeignKey:=true)>  _
	Public Property DormeVelRelatorioSubTemplate() As DormeVelRelatorioSubTemplate
		Get
			Return Me._DormeVelRelatorioSubTemplate.Entity
		End Get
		Set
			Dim previousValue As DormeVelRelatorioSubTemplate = Me._DormeVelRelatorioSubTemplate.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelRelatorioSubTemplate.Entity = Nothing
					previousValue.DormeVelSubTemplateMapingItems.Remove(Me)
				End If
				Me._DormeVelRelatorioSubTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelSubTemplateMapingItems.Add(Me)
					Me._RelatorioSubTemplateId = value.RelatorioSubTemplateId
				Else
					Me._RelatorioSubTemplateId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelRelatorioSubTemplate")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
