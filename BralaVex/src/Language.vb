' Maps one row of the dbo.Languages table for LINQ to SQL. Each Column attribute ties a public
' property to its private backing field, and the three Association attributes tie EntitySet
' collections of child rows to this row's ID. Each scalar setter compares the new value with the
' stored one. Only when they differ does it raise PropertyChanging, store the value, then raise
' PropertyChanged, so a listener sees the old state before it is overwritten. The constructor
' creates the child collections with attach and detach callbacks, which raise PropertyChanging and
' set or clear the child's Language whenever an item enters or leaves a collection.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

<Table(Name:="dbo.Languages")>  _
Partial Public Class Language
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One instance is shared by every Language object and every property, so PropertyChanging
	''' always carries an empty property name: listeners learn that the object is about to change,
	''' not which member.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _IsDefault As Boolean
	
	Private _Code As String
	
	Private _CREATEDUSER As System.Nullable(Of Integer)
	
	Private _CREATIONDATE As System.Nullable(Of Date)
	
	Private _MODIFIEDUSER As System.Nullable(Of Integer)
	
	Private _MODIFIEDDATE As System.Nullable(Of Date)
	
	Private _ERPCode As String
	
	Private _INTCode As String
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _PI_INSP_IMPORTs As EntitySet(Of PI_INSP_IMPORT)
	
	Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)
	
	Private _DormeVelClientBasics As EntitySet(Of DormeVelClientBasic)
	
	''' <summary>
	''' The sets must exist before any association property is touched, because the getters return
	''' the field as it is and the setters call Assign on it. Passing the attach and detach methods
	''' makes each Add or Remove on a set call back into this object.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_INSP_IMPORTs = New EntitySet(Of PI_INSP_IMPORT)(AddressOf Me.attach_PI_INSP_IMPORTs, AddressOf Me.detach_PI_INSP_IMPORTs)
		Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
		Me._DormeVelClientBasics = New EntitySet(Of DormeVelClientBasic)(AddressOf Me.attach_DormeVelClientBasics, AddressOf Me.detach_DormeVelClientBasics)
	End Sub
	
	''' <summary>
	''' The database fills ID on insert (IDENTITY), and AutoSync OnInsert copies it back into _ID.
	''' ID is also the ThisKey side of all three associations below.
	''' </summary>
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
	
	<Column(Storage:="_Description", DbType:="NVarChar(200) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' Two-argument String.Equals is ordinal and case-sensitive and accepts Nothing on
			' either side. So "en" to "EN" counts as a change and raises both events, while
			' Nothing to Nothing raises none.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsDefault", DbType:="Bit NOT NULL")>  _
	Public Property IsDefault() As Boolean
		Get
			Return Me._IsDefault
		End Get
		Set
			If ((Me._IsDefault = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsDefault = value
				Me.SendPropertyChanged("IsDefault")
			End If
		End Set
	End Property
	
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
	
	<Column(Storage:="_CREATEDUSER", DbType:="Int")>  _
	Public Property CREATEDUSER() As System.Nullable(Of Integer)
		Get
			Return Me._CREATEDUSER
		End Get
		Set
			' Nullable Equals treats two empty values as equal and an empty value as unequal to
			' any set value. For example, Nothing to 5 raises both events, 5 to 5 raises none.
			If (Me._CREATEDUSER.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CREATEDUSER = value
				Me.SendPropertyChanged("CREATEDUSER")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CREATIONDATE", DbType:="DateTime")>  _
	Public Property CREATIONDATE() As System.Nullable(Of Date)
		Get
			Return Me._CREATIONDATE
		End Get
		Set
			If (Me._CREATIONDATE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CREATIONDATE = value
				Me.SendPropertyChanged("CREATIONDATE")
			End If
		End Set
	End Property
	
	<Column(Storage:="_MODIFIEDUSER", DbType:="Int")>  _
	Public Property MODIFIEDUSER() As System.Nullable(Of Integer)
		Get
			Return Me._MODIFIEDUSER
		End Get
		Set
			If (Me._MODIFIEDUSER.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MODIFIEDUSER = value
				Me.SendPropertyChanged("MODIFIEDUSER")
			End If
		End Set
	End Property
	
	<Column(Storage:="_MODIFIEDDATE", DbType:="DateTime")>  _
	Public Property MODIFIEDDATE() As System.Nullable(Of Date)
		Get
			Return Me._MODIFIEDDATE
		End Get
		Set
			If (Me._MODIFIEDDATE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MODIFIEDDATE = value
				Me.SendPropertyChanged("MODIFIEDDATE")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ERPCode", DbType:="VarChar(10)")>  _
	Public Property ERPCode() As String
		Get
			Return Me._ERPCode
		End Get
		Set
			If (String.Equals(Me._ERPCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ERPCode = value
				Me.SendPropertyChanged("ERPCode")
			End If
		End Set
	End Property
	
	<Column(Storage:="_INTCode", DbType:="VarChar(10)")>  _
	Public Property INTCode() As String
		Get
			Return Me._INTCode
		End Get
		Set
			If (String.Equals(Me._INTCode, value) = false) Then
				Me.SendPropertyChanging
				Me._INTCode = value
				Me.SendPropertyChanged("INTCode")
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
	
	''' <summary>
	''' The setter keeps the same EntitySet object and fills it from value through Assign, so the
	''' callbacks wired in the constructor stay attached.
	''' </summary>
	<Association(Name:="Language_PI_INSP_IMPORT", Storage:="_PI_INSP_IMPORTs", ThisKey:="ID", OtherKey:="ID_Languages")>  _
	Public Property PI_INSP_IMPORTs() As EntitySet(Of PI_INSP_IMPORT)
		Get
			Return Me._PI_INSP_IMPORTs
		End Get
		Set
			Me._PI_INSP_IMPORTs.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The child key for this association is Id_Language, spelled differently from the ID_Languages
	''' key used by the other two; these strings must match the child members exactly.
	''' </summary>
	<Association(Name:="Language_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="ID", OtherKey:="Id_Language")>  _
	Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
		Get
			Return Me._DormeVelEmployeeBasics
		End Get
		Set
			Me._DormeVelEmployeeBasics.Assign(value)
		End Set
	End Property
	
	<Association(Name:="Language_DormeVelClientBasic", Storage:="_DormeVelClientBasics", ThisKey:="ID", OtherKey:="ID_Languages")>  _
	Public Property DormeVelClientBasics() As EntitySet(Of DormeVelClientBasic)
		Get
			Return Me._DormeVelClientBasics
		End Get
		Set
			Me._DormeVelClientBasics.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' PropertyChangingEvent is the delegate field VB declares behind the PropertyChanging event.
	''' It is Nothing while no handler is attached, and then nothing is raised.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' A new arguments object is built on each call because, unlike the changing notice, this one
	''' carries the property name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Runs when an item is added to PI_INSP_IMPORTs. It signals that this object is changing, then
	''' points the child's Language back at this row so both sides of the link agree.
	''' </summary>
	Private Sub attach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
		Me.SendPropertyChanging
		entity.Language = Me
	End Sub
	
	''' <summary>
	''' Mirror of the attach callback for removal: it clears the child's Language so the child no
	''' longer refers to this row.
	''' </summary>
	Private Sub detach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
		Me.SendPropertyChanging
		entity.Language = Nothing
	End Sub
	
	''' <summary>
	''' Same pattern as the PI_INSP_IMPORT callbacks, applied to the DormeVelEmployeeBasics set.
	''' </summary>
	Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.Language = Me
	End Sub
	
	Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.Language = Nothing
	End Sub
	
	''' <summary>
	''' Same pattern again for DormeVelClientBasics, whose child key is ID_Languages.
	''' </summary>
	Private Sub attach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
		Me.SendPropertyChanging
		entity.Language = Me
	End Sub
	
	Private Sub detach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
		Me.SendPropertyChanging
		entity.Language = Nothing
	End Sub
	
End Class
