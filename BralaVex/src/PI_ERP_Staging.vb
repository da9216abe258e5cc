' Maps one row of dbo.PI_ERP_Staging for LINQ to SQL. Each column property is backed by a private
' field, and its setter raises events only on a real change. The row points to one
' DormeVelAgendamentor through an EntityRef keyed by ScheduleId, and the two must stay in step.
' The reference setter rewrites _ScheduleId directly and keeps the other side's PI_ERP_Stagings
' collection updated, while the ScheduleId setter refuses a new value once the reference holds
' one. Each change raises PropertyChanging with empty arguments before the store and
' PropertyChanged with the property name after it.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

<Table(Name:="dbo.PI_ERP_Staging")>  _
Partial Public Class PI_ERP_Staging
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every PropertyChanging notice, so listeners are never told which
	''' property is changing.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ScheduleId As System.Nullable(Of Integer)
	
	Private _SalesOrderNumber As String
	
	Private _DocumentPrinted As String
	
	Private _Status As String
	
	Private _Description As String
	
	Private _IsInvoiceUpdated As System.Nullable(Of Boolean)
	
	Private _IsCurrentAccountUpdated As System.Nullable(Of Boolean)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Holds the single referenced schedule row. Its HasLoadedOrAssignedValue decides whether
	''' ScheduleId may still be set directly.
	''' </summary>
	Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
	
	Public Sub New()
		MyBase.New
		' Resets the EntityRef to its default empty state, so HasLoadedOrAssignedValue is False
		' until the reference is loaded or assigned.
		Me._DormeVelAgendamentor = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
	End Sub
	
	''' <summary>
	''' Filled by the database on insert and copied back because AutoSync is OnInsert. The equality
	''' check means setting the same number again raises no events.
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
	
	<Column(Storage:="_ScheduleId", DbType:="Int")>  _
	Public Property ScheduleId() As System.Nullable(Of Integer)
		Get
			Return Me._ScheduleId
		End Get
		Set
			If (Me._ScheduleId.Equals(value) = false) Then
				' Once the schedule reference is loaded or assigned, the key cannot be changed
				' on its own, because it would stop matching the referenced schedule. Change
				' the link through DormeVelAgendamentor instead. Setting the same value again
				' passes, because the Equals check comes first.
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ScheduleId = value
				Me.SendPropertyChanged("ScheduleId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_SalesOrderNumber", DbType:="VarChar(50)")>  _
	Public Property SalesOrderNumber() As String
		Get
			Return Me._SalesOrderNumber
		End Get
		Set
			If (String.Equals(Me._SalesOrderNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._SalesOrderNumber = value
				Me.SendPropertyChanged("SalesOrderNumber")
			End If
		End Set
	End Property
	
	<Column(Storage:="_DocumentPrinted", DbType:="VarChar(50)")>  _
	Public Property DocumentPrinted() As String
		Get
			Return Me._DocumentPrinted
		End Get
		Set
			If (String.Equals(Me._DocumentPrinted, value) = false) Then
				Me.SendPropertyChanging
				Me._DocumentPrinted = value
				Me.SendPropertyChanged("DocumentPrinted")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(3) is fixed-length in SQL Server, so a shorter value read back can arrive padded with
	''' spaces. String.Equals then treats "OK" and "OK " as different.
	''' </summary>
	<Column(Storage:="_Status", DbType:="Char(3)")>  _
	Public Property Status() As String
		Get
			Return Me._Status
		End Get
		Set
			If (String.Equals(Me._Status, value) = false) Then
				Me.SendPropertyChanging
				Me._Status = value
				Me.SendPropertyChanged("Status")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(50)")>  _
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
	''' A nullable bit has three states, Nothing, True and False. Nullable Equals treats Nothing as
	''' different from both True and False.
	''' </summary>
	<Column(Storage:="_IsInvoiceUpdated", DbType:="Bit")>  _
	Public Property IsInvoiceUpdated() As System.Nullable(Of Boolean)
		Get
			Return Me._IsInvoiceUpdated
		End Get
		Set
			If (Me._IsInvoiceUpdated.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsInvoiceUpdated = value
				Me.SendPropertyChanged("IsInvoiceUpdated")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsCurrentAccountUpdated", DbType:="Bit")>  _
	Public Property IsCurrentAccountUpdated() As System.Nullable(Of Boolean)
		Get
			Return Me._IsCurrentAccountUpdated
		End Get
		Set
			If (Me._IsCurrentAccountUpdated.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCurrentAccountUpdated = value
				Me.SendPropertyChanged("IsCurrentAccountUpdated")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If (Me._CreatedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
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
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelAgendamentor_PI_ERP_Staging", Storage:="_DormeVelAgendamentor", ThisKey:="ScheduleId", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set
			' Captured before anything changes so the old schedule can be unlinked afterwards.
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			' The second test lets the first assignment through even when old and new are both
			' Nothing. On a fresh row, setting Nothing still marks the reference as assigned and
			' clears ScheduleId.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is cleared before the old schedule's PI_ERP_Stagings drops this
				' row, so this side already shows no schedule during that removal.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.PI_ERP_Stagings.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					' Adds this row to the new schedule's collection. The key is then copied
					' straight into the field, because the ScheduleId setter would throw now that
					' the reference holds a value.
					value.PI_ERP_Stagings.Add(Me)
					Me._ScheduleId = value.AgendamentorId
				Else
					' Clearing the link also empties the key: a row with ScheduleId 7 set to no
					' schedule ends with ScheduleId Nothing.
					Me._ScheduleId = CType(Nothing,System.Nullable(Of Integer))
				End If
				' Only DormeVelAgendamentor is named in this notice, even though ScheduleId
				' changed too.
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Skips raising while no handler is attached to PropertyChanging.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Builds fresh arguments per call so each PropertyChanged notice names the member that
	''' changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
End Class
