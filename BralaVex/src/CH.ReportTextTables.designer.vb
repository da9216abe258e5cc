Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.PI_PhraseTextStyleMapping")>  _
Partial Public Class PI_PhraseTextStyleMapping
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_RequestType As Long
	
	Private _ID_PI_ParseTable As Long
	
	Private _StyleName As String
	
	Private _PI_ParseTable As EntityRef(Of PI_ParseTable)
	
	Private _PI_RequestType As EntityRef(Of PI_RequestType)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnID_PI_RequestTypeChanging(value As Long)
	End Sub
	Partial Private Sub OnID_PI_RequestTypeChanged()
	End Sub
	Partial Private Sub OnID_PI_ParseTableChanging(value As Long)
	End Sub
	Partial Private Sub OnID_PI_ParseTableChanged()
	End Sub
	Partial Private Sub OnStyleNameChanging(value As String)
	End Sub
	Partial Private Sub OnStyleNameChanged()
	End Sub
	#End Region
	
	
	Public Sub New()
		MyBase.New
		Me._PI_ParseTable = New EntityRef(Of PI_ParseTable)()
		Me._PI_RequestType = New EntityRef(Of PI_RequestType)()
		OnCreated
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_RequestType", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_RequestType() As Long
		Get
			Return Me._ID_PI_RequestType
		End Get
		Set
			If ((Me._ID_PI_RequestType = value)  _
						= false) Then
				If Me._PI_RequestType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_PI_RequestTypeChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_RequestType = value
				Me.SendPropertyChanged("ID_PI_RequestType")
				Me.OnID_PI_RequestTypeChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_ParseTable", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ParseTable() As Long
		Get
			Return Me._ID_PI_ParseTable
		End Get
		Set
			If ((Me._ID_PI_ParseTable = value)  _
						= false) Then
				If Me._PI_ParseTable.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_PI_ParseTableChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_ParseTable = value
				Me.SendPropertyChanged("ID_PI_ParseTable")
				Me.OnID_PI_ParseTableChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_StyleName", DbType:="VarChar(100)")>  _
	Public Property StyleName() As String
		Get
			Return Me._StyleName
		End Get
		Set
			If (String.Equals(Me._StyleName, value) = false) Then
				Me.OnStyleNameChanging(value)
				Me.SendPropertyChanging
				Me._StyleName = value
				Me.SendPropertyChanged("StyleName")
				Me.OnStyleNameChanged
			End If
			
		End Set
	End Property
	
	<Association(Name:="PI_ParseTable_PI_PhraseTextStyleMapping", Storage:="_PI_ParseTable", ThisKey:="ID_PI_ParseTable", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ParseTable() As PI_ParseTable
		Get
			Return Me._PI_ParseTable.Entity
		End Get
		Set
			Dim previousValue As PI_ParseTable = Me._PI_ParseTable.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ParseTable.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ParseTable.Entity = Nothing
					previousValue.PI_PhraseTextStyleMappings.Remove(Me)
				End If
				Me._PI_ParseTable.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_PhraseTextStyleMappings.Add(Me)
					Me._ID_PI_ParseTable = value.ID
				Else
					Me._ID_PI_ParseTable = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ParseTable")
			End If
			
		End Set
	End Property
	
	<Association(Name:="PI_RequestType_PI_PhraseTextStyleMapping", Storage:="_PI_RequestType", ThisKey:="ID_PI_RequestType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_RequestType() As PI_RequestType
		Get
			Return Me._PI_RequestType.Entity
		End Get
		Set
			Dim previousValue As PI_RequestType = Me._PI_RequestType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_RequestType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_RequestType.Entity = Nothing
					previousValue.PI_PhraseTextStyleMappings.Remove(Me)
				End If
				Me._PI_RequestType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_PhraseTextStyleMappings.Add(Me)
					Me._ID_PI_RequestType = value.ID
				Else
					Me._ID_PI_RequestType = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_RequestType")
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

<Table(Name:="dbo.PI_BookMarkMaster")>  _
Partial Public Class PI_BookMarkMaster
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnDescriptionChanging(value As String)
	End Sub
	Partial Private Sub OnDescriptionChanged()
	End Sub
	#End Region
	
	
	Public Sub New()
		MyBase.New
		OnCreated
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="NVarChar(100)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
				Me.OnDescriptionChanged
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

<Table(Name:="dbo.PI_CHEX_PLTEXT")>  _
Partial Public Class PI_CHEX_PLTEXT
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecution As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _PlaceholderName As String
	
	Private _PlaceholderValue As String
	
	Private _CreatedDate As Date
	
	Private _StyleName As String
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnID_PI_ChecklistExecutionChanging(value As Long)
	End Sub
	Partial Private Sub OnID_PI_ChecklistExecutionChanged()
	End Sub
	Partial Private Sub OnID_PI_ChecklistExecutionDetailsChanging(value As Long)
	End Sub
	Partial Private Sub OnID_PI_ChecklistExecutionDetailsChanged()
	End Sub
	Partial Private Sub OnPlaceholderNameChanging(value As String)
	End Sub
	Partial Private Sub OnPlaceholderNameChanged()
	End Sub
	Partial Private Sub OnPlaceholderValueChanging(value As String)
	End Sub
	Partial Private Sub OnPlaceholderValueChanged()
	End Sub
	Partial Private Sub OnCreatedDateChanging(value As Date)
	End Sub
	Partial Private Sub OnCreatedDateChanged()
	End Sub
	Partial Private Sub OnStyleNameChanging(value As String)
	End Sub
	Partial Private Sub OnStyleNameChanged()
	End Sub
	#End Region
	
	
	Public Sub New()
		MyBase.New
		OnCreated
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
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
				Me.OnID_PI_ChecklistExecutionChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
				Me.OnID_PI_ChecklistExecutionChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				Me.OnID_PI_ChecklistExecutionDetailsChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
				Me.OnID_PI_ChecklistExecutionDetailsChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_PlaceholderName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
	Public Property PlaceholderName() As String
		Get
			Return Me._PlaceholderName
		End Get
		Set
			If (String.Equals(Me._PlaceholderName, value) = false) Then
				Me.OnPlaceholderNameChanging(value)
				Me.SendPropertyChanging
				Me._PlaceholderName = value
				Me.SendPropertyChanged("PlaceholderName")
				Me.OnPlaceholderNameChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_PlaceholderValue", DbType:="NVarChar(1000) NOT NULL", CanBeNull:=false)>  _
	Public Property PlaceholderValue() As String
		Get
			Return Me._PlaceholderValue
		End Get
		Set
			If (String.Equals(Me._PlaceholderValue, value) = false) Then
				Me.OnPlaceholderValueChanging(value)
				Me.SendPropertyChanging
				Me._PlaceholderValue = value
				Me.SendPropertyChanged("PlaceholderValue")
				Me.OnPlaceholderValueChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreatedDate() As Date
		Get
			Return Me._CreatedDate
		End Get
		Set
			If (Me._CreatedDate <> value) Then
				Me.OnCreatedDateChanging(value)
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
				Me.OnCreatedDateChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_StyleName", DbType:="VarChar(100)")>  _
	Public Property StyleName() As String
		Get
			Return Me._StyleName
		End Get
		Set
			If (String.Equals(Me._StyleName, value) = false) Then
				Me.OnStyleNameChanging(value)
				Me.SendPropertyChanging
				Me._StyleName = value
				Me.SendPropertyChanged("StyleName")
				Me.OnStyleNameChanged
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

<Table(Name:="dbo.PI_ChecklistExecutionLoging")>  _
Partial Public Class PI_ChecklistExecutionLoging
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecution As Long
	
	Private _LogingType As String
	
	Private _ProcessDate As Date
	
	Private _CreatedUserId As Integer
	
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnID_PI_ChecklistExecutionChanging(value As Long)
	End Sub
	Partial Private Sub OnID_PI_ChecklistExecutionChanged()
	End Sub
	Partial Private Sub OnLogingTypeChanging(value As String)
	End Sub
	Partial Private Sub OnLogingTypeChanged()
	End Sub
	Partial Private Sub OnProcessDateChanging(value As Date)
	End Sub
	Partial Private Sub OnProcessDateChanged()
	End Sub
	Partial Private Sub OnCreatedUserIdChanging(value As Integer)
	End Sub
	Partial Private Sub OnCreatedUserIdChanged()
	End Sub
	#End Region
	
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecution = New EntityRef(Of PI_ChecklistExecution)()
		OnCreated
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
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
				Me.OnID_PI_ChecklistExecutionChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
				Me.OnID_PI_ChecklistExecutionChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_LogingType", DbType:="VarChar(30)")>  _
	Public Property LogingType() As String
		Get
			Return Me._LogingType
		End Get
		Set
			If (String.Equals(Me._LogingType, value) = false) Then
				Me.OnLogingTypeChanging(value)
				Me.SendPropertyChanging
				Me._LogingType = value
				Me.SendPropertyChanged("LogingType")
				Me.OnLogingTypeChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ProcessDate", DbType:="DateTime NOT NULL")>  _
	Public Property ProcessDate() As Date
		Get
			Return Me._ProcessDate
		End Get
		Set
			If (Me._ProcessDate <> value) Then
				Me.OnProcessDateChanging(value)
				Me.SendPropertyChanging
				Me._ProcessDate = value
				Me.SendPropertyChanged("ProcessDate")
				Me.OnProcessDateChanged
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatedUserId() As Integer
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If ((Me._CreatedUserId = value)  _
						= false) Then
				Me.OnCreatedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
				Me.OnCreatedUserIdChanged
			End If
			
		End Set
	End Property
	
	<Association(Name:="PI_ChecklistExecution_PI_ChecklistExecutionLoging", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistExecutionLogings.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutionLogings.Add(Me)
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
