' Maps one row of dbo.PI_TaxRate for LINQ to SQL: two code columns, a description, a decimal rate
' exposed as the property named value, a validity range, an active flag and audit columns. Every
' setter compares with the stored field and, only when the value differs, raises PropertyChanging,
' writes the field and raises PropertyChanged with the property's name. A DataContext relies on
' the first event to capture the original row before an edit. The ID is generated by the database
' on insert, and the class enforces no rules between columns: dates, flag and rate are each stored
' as given.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TaxRate")>  _
Public Class PI_TaxRate
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared argument with an empty name serves every changing notification from every
	''' instance, avoiding an allocation per assignment.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ERPCode As String
	
	Private _INTCode As String
	
	Private _Description As String
	
	''' <summary>
	''' Backing field of the property named value. Its column is Decimal(10,2), so it holds up to
	''' eight digits before the point and two after.
	''' </summary>
	Private _value As System.Nullable(Of Decimal)
	
	Private _ValidFrom As System.Nullable(Of Date)
	
	Private _ValidTo As System.Nullable(Of Date)
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
    Public Sub New()
		MyBase.New
    End Sub
	
	''' <summary>
	''' Identity key filled by the database; AutoSync.OnInsert copies it back after insert, and a
	''' new object holds 0 until then.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERPCode", DbType:="VarChar(10)")>  _
	Public Property ERPCode() As String
		Get
			Return Me._ERPCode
		End Get
		Set
			' String.Equals treats two Nothing values as equal, but Nothing and "" as different,
			' so that assignment raises events.
			If (String.Equals(Me._ERPCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ERPCode = value
				Me.SendPropertyChanged("ERPCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_INTCode", DbType:="VarChar(10)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_value", DbType:="Decimal(10,2)")>  _
	Public Property value() As System.Nullable(Of Decimal)
		Get
			Return Me._value
		End Get
		Set(ByVal newValue As System.Nullable(Of Decimal))
			If (Me._value.Equals(newValue) = false) Then
				Me.SendPropertyChanging
				Me._value = newValue
				' The name raised is the lowercase "value", matching the declared property name.
				Me.SendPropertyChanged("value")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Date columns hold no time of day, unlike the DateTime audit columns below.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidFrom", DbType:="Date")>  _
	Public Property ValidFrom() As System.Nullable(Of Date)
		Get
			Return Me._ValidFrom
		End Get
		Set
			If (Me._ValidFrom.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidFrom = value
				Me.SendPropertyChanged("ValidFrom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidTo", DbType:="Date")>  _
	Public Property ValidTo() As System.Nullable(Of Date)
		Get
			Return Me._ValidTo
		End Get
		Set
			' Set independently of ValidFrom; this setter does not compare the two dates.
			If (Me._ValidTo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidTo = value
				Me.SendPropertyChanged("ValidTo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			' Nullable Bit: True, False and Nothing are three distinct states, so changing between
			' any two of them raises both events.
			If (Me._IsActive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Only raises the event when a handler is attached; PropertyChangingEvent is the Visual Basic
	''' backing field of the event, and the method is Overridable for derived classes.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging() 
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Allocates a new argument per call, so each listener gets the exact property name that
	''' changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String]) 
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
