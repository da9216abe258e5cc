Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastRelatorioType")>  _
Public Class DormeVelMastRelatorioType
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _RelatorioTypeId As Integer
	
	Private _Description As String
	
	Private _MainRelatorioId As System.Nullable(Of Integer)
	
	Private _NoOfDays As System.Nullable(Of Integer)
	
	Private _DormeVelProjectRelatarioTypes As System.Data.Linq.EntitySet(Of DormeVelProjectRelatarioType)
	
	Private _DormeVelRelatorioSubTemplates As System.Data.Linq.EntitySet(Of DormeVelRelatorioSubTemplate)
	
	Private _DormeVelRelatorioTemplates As System.Data.Linq.EntitySet(Of DormeVelRelatorioTemplate)
	
	Private _DormeVelProjectObjects As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
	
	Private _DormeVelProjectObjects1 As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
	
	Private _DormeVelProjectBasics As System.Data.Linq.EntitySet(Of DormeVelProjectBasic)
	
	Private _DormeVelMastMainRelatorio As System.Data.Linq.EntityRef(Of DormeVelMastMainRelatorio)
	
	Private _DormeVelMastMainRelatorio1 As System.Data.Linq.EntityRef(Of DormeVelMastMainRelatorio1)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelProjectRelatarioTypes = New System.Data.Linq.EntitySet(Of DormeVelProjectRelatarioType)(AddressOf Me.attach_DormeVelProjectRelatarioTypes, AddressOf Me.detach_DormeVelProjectRelatarioTypes)
		Me._DormeVelRelatorioSubTemplates = New System.Data.Linq.EntitySet(Of DormeVelRelatorioSubTemplate)(AddressOf Me.attach_DormeVelRelatorioSubTemplates, AddressOf Me.detach_DormeVelRelatorioSubTemplates)
		Me._DormeVelRelatorioTemplates = New System.Data.Linq.EntitySet(Of DormeVelRelatorioTemplate)(AddressOf Me.attach_DormeVelRelatorioTemplates, AddressOf Me.detach_DormeVelRelatorioTemplates)
		Me._DormeVelProjectObjects = New System.Data.Linq.EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
		Me._DormeVelProjectObjects1 = New System.Data.Linq.EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects1, AddressOf Me.detach_DormeVelProjectObjects1)
		Me._DormeVelProjectBasics = New System.Data.Linq.EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
		Me._DormeVelMastMainRelatorio = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelMastMainRelatorio))
		Me._DormeVelMastMainRelatorio1 = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelMastMainRelatorio1))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTypeId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property RelatorioTypeId() As Integer
		Get
			Return Me._RelatorioTypeId
		End Get
		Set
			If ((Me._RelatorioTypeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._RelatorioTypeId = value
				Me.SendPropertyChanged("RelatorioTypeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MainRelatorioId", DbType:="Int")>  _
	Public Property MainRelatorioId() As System.Nullable(Of Integer)
		Get
			Return Me._MainRelatorioId
		End Get
		Set
			If (Me._MainRelatorioId.Equals(value) = false) Then
				If (Me._DormeVelMastMainRelatorio.HasLoadedOrAssignedValue OrElse Me._DormeVelMastMainRelatorio1.HasLoadedOrAssignedValue) Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._MainRelatorioId = value
				Me.SendPropertyChanged("MainRelatorioId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NoOfDays", DbType:="Int")>  _
	Public Property NoOfDays() As System.Nullable(Of Integer)
		Get
			Return Me._NoOfDays
		End Get
		Set
			If (Me._NoOfDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NoOfDays = value
				Me.SendPropertyChanged("NoOfDays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectRelatarioType", Storage:="_DormeVelProjectRelatarioTypes", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId")>  _
	Public Property DormeVelProjectRelatarioTypes() As System.Data.Linq.EntitySet(Of DormeVelProjectRelatarioType)
		Get
			Return Me._DormeVelProjectRelatarioTypes
		End Get
		Set
			Me._DormeVelProjectRelatarioTypes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelRelatorioSubTemplate", Storage:="_DormeVelRelatorioSubTemplates", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId")>  _
	Public Property DormeVelRelatorioSubTemplates() As System.Data.Linq.EntitySet(Of DormeVelRelatorioSubTemplate)
		Get
			Return Me._DormeVelRelatorioSubTemplates
		End Get
		Set
			Me._DormeVelRelatorioSubTemplates.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelRelatorioTemplate", Storage:="_DormeVelRelatorioTemplates", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId")>  _
	Public Property DormeVelRelatorioTemplates() As System.Data.Linq.EntitySet(Of DormeVelRelatorioTemplate)
		Get
			Return Me._DormeVelRelatorioTemplates
		End Get
		Set
			Me._DormeVelRelatorioTemplates.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId")>  _
	Public Property DormeVelProjectObjects() As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectObject1", Storage:="_DormeVelProjectObjects1", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId")>  _
	Public Property DormeVelProjectObjects1() As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects1
		End Get
		Set
			Me._DormeVelProjectObjects1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId")>  _
	Public Property DormeVelProjectBasics() As System.Data.Linq.EntitySet(Of DormeVelProjectBasic)
		Get
			Return Me._DormeVelProjectBasics
		End Get
		Set
			Me._DormeVelProjectBasics.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastMainRelatorio_DormeVelMastRelatorioType", Storage:="_DormeVelMastMainRelatorio", ThisKey:="MainRelatorioId", OtherKey:="MainRelatorioId", IsForeignKey:=true)>  _
	Public Property DormeVelMastMainRelatorio() As DormeVelMastMainRelatorio
		Get
			Return Me._DormeVelMastMainRelatorio.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastMainRelatorio = Me._DormeVelMastMainRelatorio.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastMainRelatorio.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelMastMainRelatorio.Entity = Nothing
					previousValue.DormeVelMastRelatorioTypes.Remove(Me)
				End If
				Me._DormeVelMastMainRelatorio.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelMastRelatorioTypes.Add(Me)
					Me._MainRelatorioId = value.MainRelatorioId
				Else
					Me._MainRelatorioId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastMainRelatorio")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastMainRelatorio1_DormeVelMastRelatorioType", Storage:="_DormeVelMastMainRelatorio1", ThisKey:="MainRelatorioId", OtherKey:="MainRelatorioId", IsForeignKey:=true)>  _
	Public Property DormeVelMastMainRelatorio1() As DormeVelMastMainRelatorio1
		Get
			Return Me._DormeVelMastMainRelatorio1.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastMainRelatorio1 = Me._DormeVelMastMainRelatorio1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastMainRelatorio1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelMastMainRelatorio1.Entity = Nothing
					previousValue.DormeVelMastRelatorioTypes.Remove(Me)
				End If
				Me._DormeVelMastMainRelatorio1.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelMastRelatorioTypes.Add(Me)
					Me._MainRelatorioId = value.MainRelatorioId
				Else
					Me._MainRelatorioId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastMainRelatorio1")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelProjectRelatarioTypes(ByVal entity As DormeVelProjectRelatarioType)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Me
	End Sub
	
	Private Sub detach_DormeVelProjectRelatarioTypes(ByVal entity As DormeVelProjectRelatarioType)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Nothing
	End Sub
	
	Private Sub attach_DormeVelRelatorioSubTemplates(ByVal entity As DormeVelRelatorioSubTemplate)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Me
	End Sub
	
	Private Sub detach_DormeVelRelatorioSubTemplates(ByVal entity As DormeVelRelatorioSubTemplate)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Nothing
	End Sub
	
	Private Sub attach_DormeVelRelatorioTemplates(ByVal entity As DormeVelRelatorioTemplate)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Me
	End Sub
	
	Private Sub detach_DormeVelRelatorioTemplates(ByVal entity As DormeVelRelatorioTemplate)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects1(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType1 = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects1(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType1 = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Me
	End Sub
	
	Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.DormeVelMastRelatorioType = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelProjectHistory")>  _
Public Class DormeVelProjectHistory
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ProjectHistoryId As Integer
	
	Private _ProjectID As System.Nullable(Of Integer)
	
	Private _ProjectHistoryDescription As String
	
	Private _ProjectHistoryComments As String
	
	Private _ProjectHistoryDate As System.Nullable(Of Date)
	
	Private _Property1 As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectHistoryId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProjectHistoryId() As Integer
		Get
			Return Me._ProjectHistoryId
		End Get
		Set
			If ((Me._ProjectHistoryId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProjectHistoryId = value
				Me.SendPropertyChanged("ProjectHistoryId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectID", DbType:="Int")>  _
	Public Property ProjectID() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectID
		End Get
		Set
			If (Me._ProjectID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectID = value
				Me.SendPropertyChanged("ProjectID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectHistoryDescription", DbType:="VarChar(500)")>  _
	Public Property ProjectHistoryDescription() As String
		Get
			Return Me._ProjectHistoryDescription
		End Get
		Set
			If (String.Equals(Me._ProjectHistoryDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectHistoryDescription = value
				Me.SendPropertyChanged("ProjectHistoryDescription")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectHistoryComments", DbType:="VarChar(400)")>  _
	Public Property ProjectHistoryComments() As String
		Get
			Return Me._ProjectHistoryComments
		End Get
		Set
			If (String.Equals(Me._ProjectHistoryComments, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectHistoryComments = value
				Me.SendPropertyChanged("ProjectHistoryComments")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectHistoryDate", DbType:="DateTime")>  _
	Public Property ProjectHistoryDate() As System.Nullable(Of Date)
		Get
			Return Me._ProjectHistoryDate
		End Get
		Set
			If (Me._ProjectHistoryDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectHistoryDate = value
				Me.SendPropertyChanged("ProjectHistoryDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Property1", CanBeNull:=false)>  _
	Public Property Property1() As String
		Get
			Return Me._Property1
		End Get
		Set
			If (String.Equals(Me._Property1, value) = false) Then
				Me.SendPropertyChanging
				Me._Property1 = value
				Me.SendPropertyChanged("Property1")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelPedidodoEsclarecimentoHistory")>  _
Public Class DormeVelPedidodoEsclarecimentoHistory
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _PEHistoryId As Integer
	
	Private _PEId As Integer
	
	Private _PEStatusDate As System.Nullable(Of Date)
	
	Private _PEStatus As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEHistoryId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property PEHistoryId() As Integer
		Get
			Return Me._PEHistoryId
		End Get
		Set
			If ((Me._PEHistoryId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PEHistoryId = value
				Me.SendPropertyChanged("PEHistoryId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEId", DbType:="Int NOT NULL")>  _
	Public Property PEId() As Integer
		Get
			Return Me._PEId
		End Get
		Set
			If ((Me._PEId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PEId = value
				Me.SendPropertyChanged("PEId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEStatusDate", DbType:="DateTime")>  _
	Public Property PEStatusDate() As System.Nullable(Of Date)
		Get
			Return Me._PEStatusDate
		End Get
		Set
			If (Me._PEStatusDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PEStatusDate = value
				Me.SendPropertyChanged("PEStatusDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEStatus", DbType:="VarChar(100)")>  _
	Public Property PEStatus() As String
		Get
			Return Me._PEStatus
		End Get
		Set
			If (String.Equals(Me._PEStatus, value) = false) Then
				Me.SendPropertyChanging
				Me._PEStatus = value
				Me.SendPropertyChanged("PEStatus")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
