' Maps rows of the dbo.PI_Erp_CurrentAccountData table to objects for LINQ to SQL, with one
' property per column whose Column attribute names the backing field and SQL type. Each setter
' compares the incoming value with its field and, only when they differ, raises PropertyChanging,
' stores the value, then raises PropertyChanged with the property name. A DataContext that tracks
' this entity relies on that order to take a copy of the original values before the first edit, so
' it can later find which columns to update. The database fills the ID when the row is inserted.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

<Table([Name]:="dbo.PI_Erp_CurrentAccountData")>  _
Public Class PI_Erp_CurrentAccountData
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

	''' <summary>
	''' A single shared instance is reused by every setter, so the changing notification never says
	''' which property is about to change and no new object is allocated per call.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ID As Long

	Private _JDE_Invoice_Number As String

	''' <summary>
	''' Nullable so that a NULL amount in the table reads back as Nothing rather than as zero.
	''' </summary>
	Private _TransactionAmount As Nullable(Of Decimal)

	Private _Business_Unit As String

	Private _Company_Code As String

	Private _Invoice_Date As Nullable(Of Date)

	Private _Ledger_Type As String

	Private _ObjectCode As String

	Private _Reconciliation_Code As String

	Private _Reconciliation_Date As Nullable(Of Date)

	Private _Sub_Account As String

	Private _CreatedDate As Nullable(Of Date)

	Private _ResponseStatus As String

	''' <summary>
	''' Nullable Bit column, so the value has three states: Nothing for NULL, True and False.
	''' </summary>
	Private _IsCommitted As Nullable(Of Boolean)

	Public Sub New()
		MyBase.New
	End Sub

	''' <summary>
	''' The database assigns the identity value on insert, and AutoSync.OnInsert makes LINQ to SQL
	''' write the generated key back into _ID after SubmitChanges, so a new object shows 0 until
	''' then.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Assigning the value the field already holds raises no events, so the tracker does
			' not mark the row as changed.
			If ((Me._ID = value)  _
						= false) Then
				' The changing event must come before the field is overwritten, because a
				' listening DataContext copies the old values at that moment; writing first would
				' lose the original.
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property

	<Column(Storage:="_JDE_Invoice_Number", DbType:="VarChar(30)")>  _
	Public Property JDE_Invoice_Number() As String
		Get
			Return Me._JDE_Invoice_Number
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side, so assigning Nothing over
			' Nothing is a no-op, while Nothing against any string counts as a change.
			If (String.Equals(Me._JDE_Invoice_Number, value) = false) Then
				Me.SendPropertyChanging
				Me._JDE_Invoice_Number = value
				Me.SendPropertyChanged("JDE_Invoice_Number")
			End If
		End Set
	End Property

	''' <summary>
	''' Decimal(18,2) allows at most 16 digits before the decimal point and 2 after it, so 1234.5 is
	''' stored as 1234.50.
	''' </summary>
	<Column(Storage:="_TransactionAmount", DbType:="Decimal(18,2)")>  _
	Public Property TransactionAmount() As Nullable(Of Decimal)
		Get
			Return Me._TransactionAmount
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal and Nothing against any amount as
			' different, so clearing an already empty amount raises no events.
			If (Me._TransactionAmount.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TransactionAmount = value
				Me.SendPropertyChanged("TransactionAmount")
			End If
		End Set
	End Property

	''' <summary>
	''' The 20 character limit of the column is not checked here; an over-long value only fails when
	''' the database receives it.
	''' </summary>
	<Column(Storage:="_Business_Unit", DbType:="VarChar(20)")>  _
	Public Property Business_Unit() As String
		Get
			Return Me._Business_Unit
		End Get
		Set
			If (String.Equals(Me._Business_Unit, value) = false) Then
				Me.SendPropertyChanging
				Me._Business_Unit = value
				Me.SendPropertyChanged("Business_Unit")
			End If
		End Set
	End Property

	<Column(Storage:="_Company_Code", DbType:="VarChar(20)")>  _
	Public Property Company_Code() As String
		Get
			Return Me._Company_Code
		End Get
		Set
			If (String.Equals(Me._Company_Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Company_Code = value
				Me.SendPropertyChanged("Company_Code")
			End If
		End Set
	End Property

	''' <summary>
	''' Nothing is saved as NULL; any value must also fit the range of the SQL DateTime type, which
	''' starts in 1753, so Date.MinValue cannot be stored.
	''' </summary>
	<Column(Storage:="_Invoice_Date", DbType:="DateTime")>  _
	Public Property Invoice_Date() As Nullable(Of Date)
		Get
			Return Me._Invoice_Date
		End Get
		Set
			If (Me._Invoice_Date.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Invoice_Date = value
				Me.SendPropertyChanged("Invoice_Date")
			End If
		End Set
	End Property

	<Column(Storage:="_Ledger_Type", DbType:="VarChar(10)")>  _
	Public Property Ledger_Type() As String
		Get
			Return Me._Ledger_Type
		End Get
		Set
			If (String.Equals(Me._Ledger_Type, value) = false) Then
				Me.SendPropertyChanging
				Me._Ledger_Type = value
				Me.SendPropertyChanged("Ledger_Type")
			End If
		End Set
	End Property

	<Column(Storage:="_ObjectCode", DbType:="VarChar(10)")>  _
	Public Property ObjectCode() As String
		Get
			Return Me._ObjectCode
		End Get
		Set
			If (String.Equals(Me._ObjectCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ObjectCode = value
				Me.SendPropertyChanged("ObjectCode")
			End If
		End Set
	End Property

	<Column(Storage:="_Reconciliation_Code", DbType:="VarChar(10)")>  _
	Public Property Reconciliation_Code() As String
		Get
			Return Me._Reconciliation_Code
		End Get
		Set
			If (String.Equals(Me._Reconciliation_Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Reconciliation_Code = value
				Me.SendPropertyChanged("Reconciliation_Code")
			End If
		End Set
	End Property

	<Column(Storage:="_Reconciliation_Date", DbType:="DateTime")>  _
	Public Property Reconciliation_Date() As Nullable(Of Date)
		Get
			Return Me._Reconciliation_Date
		End Get
		Set
			If (Me._Reconciliation_Date.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Reconciliation_Date = value
				Me.SendPropertyChanged("Reconciliation_Date")
			End If
		End Set
	End Property

	<Column(Storage:="_Sub_Account", DbType:="VarChar(10)")>  _
	Public Property Sub_Account() As String
		Get
			Return Me._Sub_Account
		End Get
		Set
			If (String.Equals(Me._Sub_Account, value) = false) Then
				Me.SendPropertyChanging
				Me._Sub_Account = value
				Me.SendPropertyChanged("Sub_Account")
			End If
		End Set
	End Property

	<Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As Nullable(Of Date)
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

	''' <summary>
	''' This property is never checked against the 1000 character limit of its column here.
	''' </summary>
	<Column(Storage:="_ResponseStatus", DbType:="VarChar(1000)")>  _
	Public Property ResponseStatus() As String
		Get
			Return Me._ResponseStatus
		End Get
		Set
			If (String.Equals(Me._ResponseStatus, value) = false) Then
				Me.SendPropertyChanging
				Me._ResponseStatus = value
				Me.SendPropertyChanged("ResponseStatus")
			End If
		End Set
	End Property

	<Column(Storage:="_IsCommitted", DbType:="Bit")>  _
	Public Property IsCommitted() As Nullable(Of Boolean)
		Get
			Return Me._IsCommitted
		End Get
		Set
			If (Me._IsCommitted.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCommitted = value
				Me.SendPropertyChanged("IsCommitted")
			End If
		End Set
	End Property

	''' <summary>
	''' Both events are raised only through the two Send methods below, never directly from the
	''' setters.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Skips raising when nobody has subscribed; otherwise it passes the shared argument object.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing) _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' Unlike the changing event, each call builds new arguments, so listeners learn which property
	''' now holds its new value.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing) _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
