' Maps dbo.PI_Currency rows to a change-tracked object whose mostly nullable columns hold codes, a
' description, a decimal count, flags and audit fields. Every scalar setter follows the same
' pattern: compare, raise PropertyChanging, write the field, then raise PropertyChanged with the
' property name. The one-to-many link to clients is an EntitySet built with attach and detach
' callbacks. Adding a client to that set or removing one from it therefore also rewrites the
' client's own PI_Currency reference.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System

''' <summary>
''' Currency row. Its ID is the key that clients point to, and those clients are reachable
''' through DormeVelClientBasics.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Currency")>  _
Public Class PI_Currency
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' Shared, nameless args reused for every PropertyChanging event, the same pattern
	''' PI_CED_TagValue uses.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Code_PI As String
	
	Private _Code_ERP As String
	
	Private _Code_INT As String
	
	Private _Description As String
	
	Private _Decimals As Nullable(Of Integer)
	
	Private _Euro_Zone As Nullable(Of Boolean)
	
	Private _Active As Nullable(Of Boolean)
	
	Private _CreatorUserID As Nullable(Of Integer)
	
	Private _CreationDate As Nullable(Of Date)
	
	Private _ModifierUserID As Nullable(Of Integer)
	
	Private _ModifiedDate As Nullable(Of Date)
	
	''' <summary>
	''' Holds the client rows whose ID_PI_Currency matches this ID; the constructor wires its
	''' callbacks.
	''' </summary>
	Private _DormeVelClientBasics As EntitySet(Of DormeVelClientBasic)
	
	#Region "Extensibility Method Definitions"
	#End Region
	
	Public Sub New()
		MyBase.New
		' Passing the attach and detach methods makes the set call them for each entity added or
		' removed, which keeps every client's back reference in step without callers doing it.
		Me._DormeVelClientBasics = New EntitySet(Of DormeVelClientBasic)(AddressOf Me.attach_DormeVelClientBasics, AddressOf Me.detach_DormeVelClientBasics)
	End Sub
	
	''' <summary>
	''' Database-generated identity, copied back after insert; clients link to it through
	''' ID_PI_Currency.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	''' <summary>
	''' Each code column holds three characters; the setter checks neither length nor case.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_PI", DbType:="VarChar(3)")>  _
	Public Property Code_PI() As String
		Get
			Return Me._Code_PI
		End Get
		Set
			If (String.Equals(Me._Code_PI, value) = false) Then
				Me.SendPropertyChanging
				Me._Code_PI = value
				Me.SendPropertyChanged("Code_PI")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_ERP", DbType:="VarChar(3)")>  _
	Public Property Code_ERP() As String
		Get
			Return Me._Code_ERP
		End Get
		Set
			If (String.Equals(Me._Code_ERP, value) = false) Then
				Me.SendPropertyChanging
				Me._Code_ERP = value
				Me.SendPropertyChanged("Code_ERP")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_INT", DbType:="VarChar(3)")>  _
	Public Property Code_INT() As String
		Get
			Return Me._Code_INT
		End Get
		Set
			If (String.Equals(Me._Code_INT, value) = false) Then
				Me.SendPropertyChanging
				Me._Code_INT = value
				Me.SendPropertyChanged("Code_INT")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(40)")>  _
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
	
	''' <summary>
	''' Nullable(Of Integer).Equals treats two empty values as equal and an empty value as unequal
	''' to 0, so setting Nothing over Nothing is a no-op while setting 0 over Nothing raises both
	''' events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Decimals", DbType:="Int")>  _
	Public Property Decimals() As Nullable(Of Integer)
		Get
			Return Me._Decimals
		End Get
		Set
			If (Me._Decimals.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Decimals = value
				Me.SendPropertyChanged("Decimals")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Euro_Zone", DbType:="Bit")>  _
	Public Property Euro_Zone() As Nullable(Of Boolean)
		Get
			Return Me._Euro_Zone
		End Get
		Set
			If (Me._Euro_Zone.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Euro_Zone = value
				Me.SendPropertyChanged("Euro_Zone")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")>  _
	Public Property Active() As Nullable(Of Boolean)
		Get
			Return Me._Active
		End Get
		Set
			If (Me._Active.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Active = value
				Me.SendPropertyChanged("Active")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The audit fields are plain columns; nothing in this class fills them on insert or update.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")>  _
	Public Property CreatorUserID() As Nullable(Of Integer)
		Get
			Return Me._CreatorUserID
		End Get
		Set
			If (Me._CreatorUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
	Public Property ModifierUserID() As Nullable(Of Integer)
		Get
			Return Me._ModifierUserID
		End Get
		Set
			If (Me._ModifierUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserID = value
				Me.SendPropertyChanged("ModifierUserID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Nullable(Of Date)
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
	
	''' <summary>
	''' ThisKey ID and OtherKey ID_PI_Currency make this the parent side, which is why there is no
	''' IsForeignKey flag.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Currency_DormeVelClientBasic", Storage:="_DormeVelClientBasics", ThisKey:="ID", OtherKey:="ID_PI_Currency")>  _
	Public Property DormeVelClientBasics() As EntitySet(Of DormeVelClientBasic)
		Get
			Return Me._DormeVelClientBasics
		End Get
		Set
			' Assign replaces the set's contents with the given entities instead of swapping the
			' set object, so the callbacks wired in the constructor stay in place and fire for
			' each entity.
			Me._DormeVelClientBasics.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Raised before scalar writes and by both callbacks below; skipped when no handler is
	''' subscribed.
	''' </summary>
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
	
	''' <summary>
	''' Runs when a client joins the set: the currency announces a pending change, then the client's
	''' PI_Currency setter is handed this row. No PropertyChanged follows on the currency.
	''' </summary>
	Private Sub attach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
		Me.SendPropertyChanging
		entity.PI_Currency = Me
	End Sub
	
	''' <summary>
	''' Counterpart of attach for removal: the client's PI_Currency is set to Nothing, leaving it
	''' without a currency.
	''' </summary>
	Private Sub detach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
		Me.SendPropertyChanging
		entity.PI_Currency = Nothing
	End Sub
End Class
