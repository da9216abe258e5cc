' Maps one row of the dbo.PI_ChecklistExecutionDetails_Log table for LINQ to SQL as a flat set of
' column properties with no entity references. Each setter compares the new value with its field,
' and only on a difference calls SendPropertyChanging, writes the field and calls
' SendPropertyChanged with the property's name. With no EntityRef to guard them, the ID_ columns
' are plain values that can be set in any order. ID is generated by the database and written back
' after insert, and every other value comes from the caller.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System
Imports System.Data.Linq

<Table(Name:="dbo.PI_ChecklistExecutionDetails_Log")> _
Partial Public Class PI_ChecklistExecutionDetails_Log
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	''' <summary>
	''' One args instance with an empty name is reused for every PropertyChanging raised by any
	''' instance of this class.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' BigInt identity key held as Long; it is 0 until an insert returns the generated value.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' This and the following NOT NULL fields up to _ID_PI_ChecklistConfiguration_Answer are plain
	''' value types, so a new instance holds 0 in each until it is set.
	''' </summary>
	Private _ProjectID_DormeVelProjectBasics As Integer
	
	Private _ID_PI_Establishment As Long
	
	Private _ID_PI_ChecklistExecution As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _ID_PI_ChecklistConfiguration_Question As Long
	
	Private _ID_PI_ChecklistConfiguration_Answer As Long
	
	Private _Observations As String
	
	''' <summary>
	''' The only nullable ID_ field, so a row may carry no value here while every other ID_ column
	''' always holds a number.
	''' </summary>
	Private _ID_PI_ChecklistExecutionImages As Nullable(Of Long)
	
	Private _ActionType As String
	
	''' <summary>
	''' A nullable Boolean has three states, and Nothing is distinct from False.
	''' </summary>
	Private _Disagree As Nullable(Of Boolean)
	
	Private _CreatorUserId As Nullable(Of Integer)
	
	Private _CreationDate As Nullable(Of Date)
	
	Private _ModifierUserId As Nullable(Of Integer)
	
	Private _ModifiedDate As Nullable(Of Date)
	
	Private _ChecklistExecutionImageName As String
	
	Private _DisagreedBy As Nullable(Of Integer)
	
	Public Sub New()
		' Nothing is set beyond the defaults: numeric fields start at 0, and strings, nullables
		' and dates start at Nothing.
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Equal values raise no events; for example, setting ID to 5 when it is already 5
			' leaves both events unraised.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectID_DormeVelProjectBasics", DbType:="Int NOT NULL")>  _
	Public Property ProjectID_DormeVelProjectBasics() As Integer
		Get
			Return Me._ProjectID_DormeVelProjectBasics
		End Get
		Set
			' The NOT NULL setters compare with =; there is no Nothing case to handle because
			' their types are non-nullable.
			If ((Me._ProjectID_DormeVelProjectBasics = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProjectID_DormeVelProjectBasics = value
				Me.SendPropertyChanged("ProjectID_DormeVelProjectBasics")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Establishment", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_Establishment() As Long
		Get
			Return Me._ID_PI_Establishment
		End Get
		Set
			If ((Me._ID_PI_Establishment = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_Establishment = value
				Me.SendPropertyChanged("ID_PI_Establishment")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecution() As Long
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecution = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistConfiguration_Question", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistConfiguration_Question() As Long
		Get
			Return Me._ID_PI_ChecklistConfiguration_Question
		End Get
		Set
			If ((Me._ID_PI_ChecklistConfiguration_Question = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration_Question = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration_Question")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistConfiguration_Answer", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistConfiguration_Answer() As Long
		Get
			Return Me._ID_PI_ChecklistConfiguration_Answer
		End Get
		Set
			If ((Me._ID_PI_ChecklistConfiguration_Answer = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration_Answer = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration_Answer")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="NVarChar(MAX)")>  _
	Public Property Observations() As String
		Get
			Return Me._Observations
		End Get
		Set
			' Ordinal comparison through shared String.Equals; Nothing and "" differ, so changing
			' an empty string to Nothing still raises both events.
			If (String.Equals(Me._Observations, value) = false) Then
				Me.SendPropertyChanging
				Me._Observations = value
				Me.SendPropertyChanged("Observations")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionImages", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistExecutionImages() As Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistExecutionImages
		End Get
		Set
			' No association guards this key, so it can change freely at any time.
			If Object.Equals(Me._ID_PI_ChecklistExecutionImages, value)=false Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionImages = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionImages")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ActionType", DbType:="NVarChar(100)")>  _
	Public Property ActionType() As String
		Get
			Return Me._ActionType
		End Get
		Set
			If (String.Equals(Me._ActionType, value) = false) Then
				Me.SendPropertyChanging
				Me._ActionType = value
				Me.SendPropertyChanged("ActionType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Disagree", DbType:="Bit")>  _
	Public Property Disagree() As Nullable(Of Boolean)
		Get
			Return Me._Disagree
		End Get
		Set
			' Object.Equals on boxed nullables: False to Nothing counts as a change, but Nothing
			' to Nothing does not.
			If Object.Equals(Me._Disagree, value)=false Then
				Me.SendPropertyChanging
				Me._Disagree = value
				Me.SendPropertyChanged("Disagree")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			' These audit setters store exactly the value given; nothing in them stamps the
			' current user or time.
			If Object.Equals(Me._CreatorUserId, value)=false Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If Object.Equals(Me._CreationDate, value)=false Then
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If Object.Equals(Me._ModifierUserId, value)=false Then
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If Object.Equals(Me._ModifiedDate, value)=false Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ChecklistExecutionImageName", DbType:="VarChar(200)")>  _
	Public Property ChecklistExecutionImageName() As String
		Get
			Return Me._ChecklistExecutionImageName
		End Get
		Set
			If (String.Equals(Me._ChecklistExecutionImageName, value) = false) Then
				Me.SendPropertyChanging
				Me._ChecklistExecutionImageName = value
				Me.SendPropertyChanged("ChecklistExecutionImageName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisagreedBy", DbType:="Int")>  _
	Public Property DisagreedBy() As Nullable(Of Integer)
		Get
			Return Me._DisagreedBy
		End Get
		Set
			' Set independently of Disagree; changing one raises events only for that one.
			If Object.Equals(Me._DisagreedBy, value)=false Then
				Me.SendPropertyChanging
				Me._DisagreedBy = value
				Me.SendPropertyChanged("DisagreedBy")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' Raising is skipped when PropertyChangingEvent, the event's backing delegate, is Nothing.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			' Each raise builds fresh args carrying the name passed by the setter, for example
			' "DisagreedBy".
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
