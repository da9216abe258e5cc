' Maps one row of dbo.PI_FO_SyncTables for LINQ to SQL, with one property per column and the
' database-generated ID as the primary key. Every setter works in the same order: it compares the
' new value with the stored field, raises PropertyChanging, writes the field, then raises
' PropertyChanged with the property's name. A DataContext that tracks the object listens to
' PropertyChanging to capture the row's state before the first edit, so that event must fire
' before the field changes. Assigning an equal value raises neither event and leaves the object
' unmodified.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_FO_SyncTables")>  _
Public Class PI_FO_SyncTable
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Shared by every instance and every setter. The changing notification carries an empty
	''' property name, so listeners learn that the object is about to change but not which column;
	''' reusing one instance avoids an allocation per assignment.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _TableName As String
	
	Private _TableCode As String
	
	Private _RefreshValue As String
	
	Private _ReferenceId As System.Nullable(Of Long)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ClientID As System.Nullable(Of Integer)
	
	Private _IsDeleted As System.Nullable(Of Boolean)
	
    Public Sub New()
		MyBase.New
    End Sub
	
	''' <summary>
	''' The database fills this identity column on insert, and AutoSync.OnInsert copies the
	''' generated number back into _ID after the row is written; until then a new object holds 0.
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
	''' VarChar(100) describes the column only; the setter does no length check on the string it is
	''' given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TableName", DbType:="VarChar(100)")>  _
	Public Property TableName() As String
		Get
			Return Me._TableName
		End Get
		Set
			' String.Equals compares ordinally and treats two Nothing values as equal, but Nothing
			' and an empty string as different, so changing Nothing to "" still raises both
			' events.
			If (String.Equals(Me._TableName, value) = false) Then
				Me.SendPropertyChanging
				Me._TableName = value
				Me.SendPropertyChanged("TableName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TableCode", DbType:="VarChar(20)")>  _
	Public Property TableCode() As String
		Get
			Return Me._TableCode
		End Get
		Set
			If (String.Equals(Me._TableCode, value) = false) Then
				Me.SendPropertyChanging
				Me._TableCode = value
				Me.SendPropertyChanged("TableCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RefreshValue", DbType:="VarChar(20)")>  _
	Public Property RefreshValue() As String
		Get
			Return Me._RefreshValue
		End Get
		Set
			If (String.Equals(Me._RefreshValue, value) = false) Then
				Me.SendPropertyChanging
				Me._RefreshValue = value
				Me.SendPropertyChanged("RefreshValue")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReferenceId", DbType:="BigInt")>  _
	Public Property ReferenceId() As System.Nullable(Of Long)
		Get
			Return Me._ReferenceId
		End Get
		Set
			' Nullable Equals treats two empty values as equal and an empty value as unequal to
			' any number, so setting Nothing over Nothing raises no events, while setting 5 over
			' Nothing raises both.
			If (Me._ReferenceId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReferenceId = value
				Me.SendPropertyChanged("ReferenceId")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID", DbType:="Int")>  _
	Public Property ClientID() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID
		End Get
		Set
			If (Me._ClientID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ClientID = value
				Me.SendPropertyChanged("ClientID")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Bit mapped to Nullable(Of Boolean), so the column can hold True, False or no value; Equals
	''' tells all three apart, so going from Nothing to False counts as a change.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit")>  _
	Public Property IsDeleted() As System.Nullable(Of Boolean)
		Get
			Return Me._IsDeleted
		End Get
		Set
			If (Me._IsDeleted.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsDeleted = value
				Me.SendPropertyChanged("IsDeleted")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Raises the event only when a handler is attached; PropertyChangingEvent is the backing field
	''' Visual Basic generates for the PropertyChanging event. It is Overridable, so a derived class
	''' can add work before each change.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging() 
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Builds a new argument object on each call, so that each listener receives the name of the
	''' column that changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String]) 
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
