Option Strict On
Option Explicit On


Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_DGEG_InstallationType")>  _
Partial Public Class PI_DGEG_InstallationType
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' The shared args carry an empty property name, so one instance serves every changing
	''' notification without allocation.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Backing field for the Int64 identity key. DormeVelMastNatureza copies it into
	''' ID_PI_DGEG_InstalltionType when linked, so a type that is not yet inserted still hands over
	''' 0.
	''' </summary>
	Private _ID As Long
	
	Private _Description As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Inverse side of DormeVelMastNatureza.PI_DGEG_InstallationType, matched on that class's
	''' ID_PI_DGEG_InstalltionType column.
	''' </summary>
	Private _DormeVelMastNaturezas As EntitySet(Of DormeVelMastNatureza)
	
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
	Partial Private Sub OnCreatorUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnCreatorUserIdChanged()
    End Sub
	Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnCreationDateChanged()
    End Sub
	Partial Private Sub OnModifierUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnModifierUserIdChanged()
    End Sub
	Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnModifiedDateChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		' The set is given the attach and detach handlers below, so adding or removing a record
		' here also updates that record's reference and key.
		Me._DormeVelMastNaturezas = New EntitySet(Of DormeVelMastNatureza)(AddressOf Me.attach_DormeVelMastNaturezas, AddressOf Me.detach_DormeVelMastNaturezas)
		OnCreated
	End Sub
	
	''' <summary>
	''' AutoSync.OnInsert reads the generated ID back after insert, replacing whatever a new object
	''' held.
	''' </summary>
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
	
	<Column(Storage:="_Description", DbType:="NVarChar(200)")>  _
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
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			' Nullable Equals treats two empty values as equal. Setting Nothing over Nothing
			' raises no events, but Nothing over 0 does.
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.OnCreatorUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
				Me.OnCreatorUserIdChanged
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
				Me.OnCreationDateChanging(value)
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
				Me.OnCreationDateChanged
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
				Me.OnModifierUserIdChanging(value)
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
				Me.OnModifierUserIdChanged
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
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	<Association(Name:="PI_DGEG_InstallationType_DormeVelMastNatureza", Storage:="_DormeVelMastNaturezas", ThisKey:="ID", OtherKey:="ID_PI_DGEG_InstalltionType")>  _
	Public Property DormeVelMastNaturezas() As EntitySet(Of DormeVelMastNatureza)
		Get
			Return Me._DormeVelMastNaturezas
		End Get
		Set
			' Assign refills the existing set instead of replacing it, so the handlers run for
			' every item added or removed.
			Me._DormeVelMastNaturezas.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging() 
		' PropertyChangingEvent is the hidden delegate behind the event and is Nothing when no
		' handler is attached.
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
	''' Adding a record runs its PI_DGEG_InstallationType setter with this object. That setter drops
	''' the record from its previous type's set, points it here and copies this ID into its
	''' ID_PI_DGEG_InstalltionType key.
	''' </summary>
	Private Sub attach_DormeVelMastNaturezas(ByVal entity As DormeVelMastNatureza) 
		Me.SendPropertyChanging
		entity.PI_DGEG_InstallationType = Me
	End Sub
	
	''' <summary>
	''' Removing a record runs its setter with Nothing, which clears both its reference and its
	''' ID_PI_DGEG_InstalltionType key.
	''' </summary>
	Private Sub detach_DormeVelMastNaturezas(ByVal entity As DormeVelMastNatureza) 
		Me.SendPropertyChanging
		entity.PI_DGEG_InstallationType = Nothing
	End Sub
	
End Class
