Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.DormeVelMastElements")>  _
Partial Public Class DormeVelMastElement
	Implements INotifyPropertyChanging, INotifyPropertyChanged 
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ElementID As Integer
	
	Private _ServiceId As Integer
	
	Private _NaturezaId As Integer
	
	Private _Description As String
	
	Private _Weigtage As System.Nullable(Of Decimal)
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _RowNo As System.Nullable(Of Integer)
	
	Private _ImportId As System.Nullable(Of Integer)
	
	Private _DormeVelMastElementClasses As EntitySet(Of DormeVelMastElementClass)
	
	Private _DormeVelMastParameters As EntitySet(Of DormeVelMastParameter)
	
	Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelMastNatureza As EntityRef(Of DormeVelMastNatureza)
	
	Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastElementClasses = New EntitySet(Of DormeVelMastElementClass)(AddressOf Me.attach_DormeVelMastElementClasses, AddressOf Me.detach_DormeVelMastElementClasses)
		Me._DormeVelMastParameters = New EntitySet(Of DormeVelMastParameter)(AddressOf Me.attach_DormeVelMastParameters, AddressOf Me.detach_DormeVelMastParameters)
		Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
		Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
		Me._DormeVelMastNatureza = CType(Nothing,EntityRef(Of DormeVelMastNatureza))
		Me._DormeVelMastserviceType = CType(Nothing,EntityRef(Of DormeVelMastserviceType))
		OnCreated
	End Sub
	
	<Column(Storage:="_ElementID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ElementID() As Integer
		Get
			Return Me._ElementID
		End Get
		Set
			If ((Me._ElementID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ElementID = value
				Me.SendPropertyChanged("ElementID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ServiceId", DbType:="Int NOT NULL")>  _
	Public Property ServiceId() As Integer
		Get
			Return Me._ServiceId
		End Get
		Set
			If ((Me._ServiceId = value)  _
						= false) Then
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceId = value
				Me.SendPropertyChanged("ServiceId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_NaturezaId", DbType:="Int NOT NULL")>  _
	Public Property NaturezaId() As Integer
		Get
			Return Me._NaturezaId
		End Get
		Set
			If ((Me._NaturezaId = value)  _
						= false) Then
				If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._NaturezaId = value
				Me.SendPropertyChanged("NaturezaId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(100)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Weigtage", DbType:="Decimal(5,2)")>  _
	Public Property Weigtage() As System.Nullable(Of Decimal)
		Get
			Return Me._Weigtage
		End Get
		Set
			If (Me._Weigtage.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Weigtage = value
				Me.SendPropertyChanged("Weigtage")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			If (Me._IsActive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RowNo", DbType:="Int")>  _
	Public Property RowNo() As System.Nullable(Of Integer)
		Get
			Return Me._RowNo
		End Get
		Set
			If (Me._RowNo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RowNo = value
				Me.SendPropertyChanged("RowNo")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ImportId", DbType:="Int")>  _
	Public Property ImportId() As System.Nullable(Of Integer)
		Get
			Return Me._ImportId
		End Get
		Set
			If (Me._ImportId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ImportId = value
				Me.SendPropertyChanged("ImportId")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelMastElement_DormeVelMastElementClass", Storage:="_DormeVelMastElementClasses", ThisKey:="ElementID", OtherKey:="ElementId")>  _
	Public Property DormeVelMastElementClasses() As EntitySet(Of DormeVelMastElementClass)
		Get
			Return Me._DormeVelMastElementClasses
		End Get
		Set
			Me._DormeVelMastElementClasses.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastElement_DormeVelMastParameter", Storage:="_DormeVelMastParameters", ThisKey:="ElementID", OtherKey:="ElementId")>  _
	Public Property DormeVelMastParameters() As EntitySet(Of DormeVelMastParameter)
		Get
			Return Me._DormeVelMastParameters
		End Get
		Set
			Me._DormeVelMastParameters.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastElement_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="ElementID", OtherKey:="ElementId")>  _
	Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions
		End Get
		Set
			Me._DormeVelServiceExecutions.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastElement_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="ElementID", OtherKey:="ElementId")>  _
	Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions1
		End Get
		Set
			Me._DormeVelServiceExecutions1.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_DormeVelMastElement", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId", OtherKey:="NaturezaId", IsForeignKey:=true, DeleteRule:="CASCADE", DeleteOnNull:=true)>  _
	Public Property DormeVelMastNatureza() As DormeVelMastNatureza
		Get
			Return Me._DormeVelMastNatureza.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastNatureza = Me._DormeVelMastNatureza.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastNatureza.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastNatureza.Entity = Nothing
					previousValue.DormeVelMastElements.Remove(Me)
				End If
				Me._DormeVelMastNatureza.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastElements.Add(Me)
					Me._NaturezaId = value.NaturezaId
				Else
					Me._NaturezaId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelMastserviceType_DormeVelMastElement", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceId", OtherKey:="ServiceTypeId", IsForeignKey:=true, DeleteRule:="CASCADE", DeleteOnNull:=true)>  _
	Public Property DormeVelMastserviceType() As DormeVelMastserviceType
		Get
			Return Me._DormeVelMastserviceType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType.Entity = Nothing
					previousValue.DormeVelMastElements.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastElements.Add(Me)
					Me._ServiceId = value.ServiceTypeId
				Else
					Me._ServiceId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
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
	
	Private Sub attach_DormeVelMastElementClasses(ByVal entity As DormeVelMastElementClass) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement = Me
	End Sub
	
	Private Sub detach_DormeVelMastElementClasses(ByVal entity As DormeVelMastElementClass) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement = Nothing
	End Sub
	
	Private Sub attach_DormeVelMastParameters(ByVal entity As DormeVelMastParameter) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement = Me
	End Sub
	
	Private Sub detach_DormeVelMastParameters(ByVal entity As DormeVelMastParameter) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement1 = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastElement1 = Nothing
	End Sub
End Class

<Table(Name:="dbo.DormeVelMastMedidas")>  _
Partial Public Class DormeVelMastMedida
	Implements INotifyPropertyChanging, INotifyPropertyChanged 
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _MedidasID As Integer
	
	Private _DiagnosticoId As Integer
	
	Private _Description As String
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _RowNo As System.Nullable(Of Integer)
	
	Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelMastDiagnostico As EntityRef(Of DormeVelMastDiagnostico)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
		Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
		Me._DormeVelMastDiagnostico = CType(Nothing,EntityRef(Of DormeVelMastDiagnostico))
		OnCreated
	End Sub
	
	<Column(Storage:="_MedidasID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property MedidasID() As Integer
		Get
			Return Me._MedidasID
		End Get
		Set
			If ((Me._MedidasID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._MedidasID = value
				Me.SendPropertyChanged("MedidasID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_DiagnosticoId", DbType:="Int NOT NULL")>  _
	Public Property DiagnosticoId() As Integer
		Get
			Return Me._DiagnosticoId
		End Get
		Set
			If ((Me._DiagnosticoId = value)  _
						= false) Then
				If Me._DormeVelMastDiagnostico.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._DiagnosticoId = value
				Me.SendPropertyChanged("DiagnosticoId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(100)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			If (Me._IsActive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RowNo", DbType:="Int")>  _
	Public Property RowNo() As System.Nullable(Of Integer)
		Get
			Return Me._RowNo
		End Get
		Set
			If (Me._RowNo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RowNo = value
				Me.SendPropertyChanged("RowNo")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelMastMedida_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="MedidasID", OtherKey:="MedidasID")>  _
	Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions
		End Get
		Set
			Me._DormeVelServiceExecutions.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastMedida_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="MedidasID", OtherKey:="MedidasID")>  _
	Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions1
		End Get
		Set
			Me._DormeVelServiceExecutions1.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastDiagnostico_DormeVelMastMedida", Storage:="_DormeVelMastDiagnostico", ThisKey:="DiagnosticoId", OtherKey:="DiagnosticoID", IsForeignKey:=true, DeleteRule:="CASCADE", DeleteOnNull:=true)>  _
	Public Property DormeVelMastDiagnostico() As DormeVelMastDiagnostico
		Get
			Return Me._DormeVelMastDiagnostico.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastDiagnostico = Me._DormeVelMastDiagnostico.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastDiagnostico.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastDiagnostico.Entity = Nothing
					previousValue.DormeVelMastMedidas.Remove(Me)
				End If
				Me._DormeVelMastDiagnostico.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastMedidas.Add(Me)
					Me._DiagnosticoId = value.DiagnosticoID
				Else
					Me._DiagnosticoId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastDiagnostico")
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
	
	Private Sub attach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastMedida = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastMedida = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastMedida1 = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution) 
		Me.SendPropertyChanging
		entity.DormeVelMastMedida1 = Nothing
	End Sub
End Class
