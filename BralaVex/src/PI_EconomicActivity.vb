' A LINQ to SQL entity mapped to dbo.PI_EconomicActivities, with a database-generated key, a
' required description, an optional code and six one-to-many child collections keyed on its ID.
' Scalar setters raise PropertyChanging before storing and PropertyChanged after, and only when
' the value differs, so the DataContext's change tracking sees each real edit. Each child
' collection is an EntitySet built in the constructor with attach and detach callbacks. These set
' or clear the child's reference back to this activity, keeping both sides of each association in
' step. The partial OnCreated hook runs at the end of the constructor, after every set exists.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


<Table(Name:="dbo.PI_EconomicActivities")> _
Partial Public Class PI_EconomicActivity
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name serves every changing notification, so
	''' nothing is allocated per edit, but listeners cannot tell which property is about to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _Code As String
	
	Private _PI_EACReferenceValues As EntitySet(Of PI_EACReferenceValue)
	
	Private _PI_ChecklistManagements As EntitySet(Of PI_ChecklistManagement)
	
	Private _PI_Entities As EntitySet(Of PI_Entity)
	
	''' <summary>
	''' A second collection of PI_Entity, linked through the secondary foreign key column rather
	''' than the principal one.
	''' </summary>
	Private _PI_Entities1 As EntitySet(Of PI_Entity)
	
	Private _PI_Establishments As EntitySet(Of PI_Establishment)
	
	Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		' The callbacks are bound here, so every set must be created before anything adds children
		' to it.
		Me._PI_EACReferenceValues = New EntitySet(Of PI_EACReferenceValue)(AddressOf Me.attach_PI_EACReferenceValues, AddressOf Me.detach_PI_EACReferenceValues)
		Me._PI_ChecklistManagements = New EntitySet(Of PI_ChecklistManagement)(AddressOf Me.attach_PI_ChecklistManagements, AddressOf Me.detach_PI_ChecklistManagements)
		Me._PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
		Me._PI_Entities1 = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities1, AddressOf Me.detach_PI_Entities1)
		Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
		Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
		OnCreated
	End Sub
	
	''' <summary>
	''' The database assigns the value at insert and AutoSync copies it back into _ID after the
	''' submit, so a new unsaved instance holds 0.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Assigning the value already held, for example 5 over 5, skips both notifications and
			' records no change.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' Shared String.Equals accepts Nothing on either side and compares case-sensitively,
			' so changing "abc" to "ABC" counts as an edit.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Unlike Description, Code may be Nothing.
	''' </summary>
	<Column(Storage:="_Code", DbType:="VarChar(10)")>  _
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
	
	<Association(Name:="PI_EconomicActivity_PI_EACReferenceValue", Storage:="_PI_EACReferenceValues", ThisKey:="ID", OtherKey:="ID_PI_EconomicActivities")>  _
	Public Property PI_EACReferenceValues() As EntitySet(Of PI_EACReferenceValue)
		Get
			Return Me._PI_EACReferenceValues
		End Get
		Set
			' Assign refills the existing set instead of replacing the field, so the callbacks
			' wired in the constructor stay attached.
			Me._PI_EACReferenceValues.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_EconomicActivity_PI_ChecklistManagement", Storage:="_PI_ChecklistManagements", ThisKey:="ID", OtherKey:="BrandID_PI_EconomicActivities")>  _
	Public Property PI_ChecklistManagements() As EntitySet(Of PI_ChecklistManagement)
		Get
			Return Me._PI_ChecklistManagements
		End Get
		Set
			Me._PI_ChecklistManagements.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_EconomicActivity_PI_Entity", Storage:="_PI_Entities", ThisKey:="ID", OtherKey:="ID_PI_EconomicActivity_CAEPrincipal")>  _
	Public Property PI_Entities() As EntitySet(Of PI_Entity)
		Get
			Return Me._PI_Entities
		End Get
		Set
			Me._PI_Entities.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This uses the same child type as PI_Entities but a different foreign key column, so the two
	''' collections hold separate links.
	''' </summary>
	<Association(Name:="PI_EconomicActivity_PI_Entity1", Storage:="_PI_Entities1", ThisKey:="ID", OtherKey:="ID_PI_EconomicActivity_CAESecondary")>  _
	Public Property PI_Entities1() As EntitySet(Of PI_Entity)
		Get
			Return Me._PI_Entities1
		End Get
		Set
			Me._PI_Entities1.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_EconomicActivity_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="ID", OtherKey:="ID_PI_EconomicActivities")>  _
	Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
		Get
			Return Me._PI_Establishments
		End Get
		Set
			Me._PI_Establishments.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_EconomicActivity_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_EconomicActivities_Brand")>  _
	Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' The test on the backing event field skips the work when nobody listens.
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			' A new args object is built per call, carrying the property's name, unlike the shared
			' changing args.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' The EntitySet calls this when a child is added; it signals a pending change on this parent
	''' and then points the child's reference here.
	''' </summary>
	Private Sub attach_PI_EACReferenceValues(ByVal entity As PI_EACReferenceValue)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Me
	End Sub
	
	''' <summary>
	''' Called when a child leaves the set; clearing the child's reference to Nothing mirrors the
	''' removal on the child's side.
	''' </summary>
	Private Sub detach_PI_EACReferenceValues(ByVal entity As PI_EACReferenceValue)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Me
	End Sub
	
	Private Sub detach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Nothing
	End Sub
	
	Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Me
	End Sub
	
	Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Nothing
	End Sub
	
	Private Sub attach_PI_Entities1(ByVal entity As PI_Entity)
		Me.SendPropertyChanging
		' This sets PI_EconomicActivity1, not PI_EconomicActivity; swapping them would link the
		' child through the principal column instead of the secondary one.
		entity.PI_EconomicActivity1 = Me
	End Sub
	
	Private Sub detach_PI_Entities1(ByVal entity As PI_Entity)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity1 = Nothing
	End Sub
	
	Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Me
	End Sub
	
	Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		' This association's key column on the child is ID_PI_EconomicActivities_Brand, but the
		' reference set here is still named PI_EconomicActivity.
		entity.PI_EconomicActivity = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_EconomicActivity = Nothing
	End Sub
End Class
