' Maps one client-profile master row to an object that raises PropertyChanging before, and
' PropertyChanged after, any real change to its ID or description. Its client collection is an
' EntitySet whose attach and detach callbacks assign this object, or Nothing, to the
' DormeVelMastPerfilOfClient property of a client added or removed.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' Entity for one row of dbo.DormeVelMastPerfilOfClient. It reports edits so a DataContext can track
''' and save them.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastPerfilOfClient")>  _
Public Class DormeVelMastPerfilOfClient
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _PerfilOfClientId As Integer
	
	Private _Description As String
	
	Private _DormeVelClientBasics As EntitySet(Of DormeVelClientBasic)
	
	Public Sub New()
		MyBase.New
		_DormeVelClientBasics = New EntitySet(Of DormeVelClientBasic)(AddressOf Me.attach_DormeVelClientBasics, AddressOf Me.detach_DormeVelClientBasics)
	End Sub
	
	''' <summary>
	''' Storage points LINQ to SQL at the field, so values loaded from the database bypass this
	''' setter and raise no events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PerfilOfClientId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property PerfilOfClientId() As Integer
		Get
			Return Me._PerfilOfClientId
		End Get
		Set
			If ((Me._PerfilOfClientId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PerfilOfClientId = value
				Me.SendPropertyChanged("PerfilOfClientId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is NOT NULL, so a Description left as Nothing on a new object cannot be stored.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' The shared String.Equals treats two Nothing values as equal and compares ordinally,
			' so "abc" to "ABC" raises both events while "abc" to "abc" raises none.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The key names differ: this PerfilOfClientId is matched against the client's ClientProfileId,
	''' so renaming either side breaks the join.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastPerfilOfClient_DormeVelClientBasic", Storage:="_DormeVelClientBasics", ThisKey:="PerfilOfClientId", OtherKey:="ClientProfileId")>  _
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
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangingEvent) Is Nothing)) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the changing notification, each call builds fresh event args carrying the property
	''' name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangedEvent) Is Nothing)) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
        Me.SendPropertyChanging()
        entity.DormeVelMastPerfilOfClient = Me
	End Sub
	
	''' <summary>
	''' Raises PropertyChanging here first, then clears the removed client's reference to this
	''' profile.
	''' </summary>
	Private Sub detach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
        Me.SendPropertyChanging()
        entity.DormeVelMastPerfilOfClient = Nothing
	End Sub
End Class
