' Maps rows of the dbo.PI_TransactionType table for LINQ to SQL and links each row to two related
' entities: the PI_Transaction rows whose ID_PI_TransactionType equals this ID, and an optional
' DocNoManager chosen by ID_DocNoManager. Plain column setters follow one pattern: when the value
' differs, raise PropertyChanging, store, then raise PropertyChanged, so a tracking DataContext
' can capture original values first. The association code keeps both sides in step. Adding to or
' removing from PI_Transactions runs callbacks that set or clear the back-reference on each
' transaction. Assigning DocNoManager moves this object between the managers' collections and
' rewrites the foreign key field. After the reference has been loaded or assigned, the key can
' only be changed through DocNoManager.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

   
<Table([Name]:="dbo.PI_TransactionType")>  _
Public Class PI_TransactionType
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

	''' <summary>
	''' One instance is shared by every setter, so the changing notification never names the
	''' property and costs no allocation.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ID As Long

	Private _Code As String

	Private _Description As String

	Private _AccountSign As Short

	Private _ColorCode As String

	Private _CreatedUserId As Integer

	Private _CreatedDate As Nullable(Of Date)

	Private _ModifiedUserId As Nullable(Of Integer)

	Private _ModifiedDate As Nullable(Of Date)

	Private _ID_DocNoManager As Nullable(Of Long)

	Private _DocumentType As String

    Private _ERPCode As String

    Private _INTCode As String

	''' <summary>
	''' Holds the transactions on the many side of the PI_TransactionType_PI_Transaction
	''' association; it is created in the constructor together with its add and remove callbacks.
	''' </summary>
	Private _PI_Transactions As EntitySet(Of PI_Transaction)

	''' <summary>
	''' EntityRef is a structure that holds at most one DocNoManager and records whether that value
	''' has been loaded or assigned, a flag the ID_DocNoManager setter depends on.
	''' </summary>
	Private _DocNoManager As EntityRef(Of DocNoManager)

	Public Sub New()
        MyBase.New
        ' The EntitySet calls attach_PI_Transactions for each transaction added and
        ' detach_PI_Transactions for each one removed, which is how a transaction's back-reference
        ' follows collection edits.
        _PI_Transactions = New EntitySet(Of PI_Transaction)(AddressOf Me.attach_PI_Transactions, AddressOf Me.detach_PI_Transactions)
        ' Resets the reference to its default state, so HasLoadedOrAssignedValue starts out False
        ' and ID_DocNoManager may still be set directly.
        _DocNoManager = Nothing
    End Sub

	''' <summary>
	''' The database generates this identity on insert, and AutoSync.OnInsert copies it back into
	''' _ID after SubmitChanges.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
            Return Me._ID
		End Get
		Set
            If (Me._ID <> value) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
	End Property

	''' <summary>
	''' Char(2) is fixed width, so a one character code such as "A" comes back from the database as
	''' "A" followed by a space; assigning "A" again after a load then counts as a change.
	''' </summary>
	<Column(Storage:="_Code", DbType:="Char(2) NOT NULL", CanBeNull:=false)>  _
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

	''' <summary>
	''' NVarChar stores Unicode text, unlike the VarChar columns in this class, and NOT NULL
	''' together with CanBeNull:=false means Nothing cannot be saved.
	''' </summary>
	<Column(Storage:="_Description", DbType:="NVarChar(300) NOT NULL", CanBeNull:=false)>  _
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

	<Column(Storage:="_AccountSign", DbType:="SmallInt NOT NULL")>  _
	Public Property AccountSign() As Short
		Get
            Return Me._AccountSign
		End Get
		Set
            If ((Me._AccountSign = value)  _
                = false) Then
                Me.SendPropertyChanging
                Me._AccountSign = value
                Me.SendPropertyChanged("AccountSign")
            End If
        End Set
	End Property

	<Column(Storage:="_ColorCode", DbType:="NVarChar(30)")>  _
	Public Property ColorCode() As String
		Get
            Return Me._ColorCode
		End Get
		Set
            If (String.Equals(Me._ColorCode, value) = false) Then
                Me.SendPropertyChanging
                Me._ColorCode = value
                Me.SendPropertyChanged("ColorCode")
            End If
        End Set
	End Property

	''' <summary>
	''' Not nullable in either the class or the table, so a new object that never sets it is saved
	''' with 0.
	''' </summary>
	<Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatedUserId() As Integer
		Get
            Return Me._CreatedUserId
		End Get
		Set
            If ((Me._CreatedUserId = value)  _
                = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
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

	<Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As Nullable(Of Integer)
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

	<Column(Storage:="_ID_DocNoManager", DbType:="BigInt")>  _
	Public Property ID_DocNoManager() As Nullable(Of Long)
		Get
            Return Me._ID_DocNoManager
		End Get
		Set
            ' Only a real change reaches the guard, so assigning the current key again stays
            ' allowed even after the reference has been loaded.
            If (Me._ID_DocNoManager.Equals(value) = false) Then
                ' Once DocNoManager has been loaded or assigned, changing the raw key would leave
                ' the object reference pointing at a different row, so the change is refused with
                ' an exception and has to be made through the DocNoManager property.
                If Me._DocNoManager.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_DocNoManager = value
                Me.SendPropertyChanged("ID_DocNoManager")
            End If
        End Set
	End Property

    <Column(Storage:="_DocumentType", DbType:="VarChar(20)")> _
    Public Property DocumentType() As String
        Get
            Return Me._DocumentType
        End Get
        Set(value As String)
            If (String.Equals(Me._DocumentType, value) = False) Then
                Me.SendPropertyChanging()
                Me._DocumentType = value
                Me.SendPropertyChanged("DocumentType")
            End If
        End Set
    End Property

    <Column(Storage:="_ERPCode", DbType:="VarChar(10)")> _
    Public Property ERPCode() As String
        Get
            Return Me._ERPCode
        End Get
        Set(value As String)
            If (String.Equals(Me._ERPCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._ERPCode = value
                Me.SendPropertyChanged("ERPCode")
            End If
        End Set
    End Property

    <Column(Storage:="_INTCode", DbType:="VarChar(10)")> _
    Public Property INTCode() As String
        Get
            Return Me._INTCode
        End Get
        Set(value As String)
            If (String.Equals(Me._INTCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._INTCode = value
                Me.SendPropertyChanged("INTCode")
            End If
        End Set
    End Property

	''' <summary>
	''' ThisKey and OtherKey pair this row's ID with each transaction's ID_PI_TransactionType, so
	''' the set holds every transaction whose key equals this ID.
	''' </summary>
	<Association(Name:="PI_TransactionType_PI_Transaction", Storage:="_PI_Transactions", ThisKey:="ID", OtherKey:="ID_PI_TransactionType")>  _
	Public Property PI_Transactions() As EntitySet(Of PI_Transaction)
		Get
            Return Me._PI_Transactions
		End Get
		Set
            ' Assign replaces the set's contents with the given items, and each addition or
            ' removal goes through the attach and detach callbacks rather than the set object
            ' being swapped.
            Me._PI_Transactions.Assign(value)
		End Set
	End Property

    ''' <summary>
    ''' IsForeignKey marks this side as the one holding the key, so ID_DocNoManager is the column
    ''' written when the reference changes.
    ''' </summary>
    <Association(Name:="DocNoManager_PI_TransactionType", Storage:="_DocNoManager", ThisKey:="ID_DocNoManager", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property DocNoManager() As DocNoManager
		Get
            Return Me._DocNoManager.Entity
		End Get
		Set
            ' Records the current manager so the old link can be removed before the new one is
            ' made.
            Dim previousValue As DocNoManager = Me._DocNoManager.Entity
            ' The second test lets the first assignment go through even when it equals the current
            ' value, for example Nothing on a fresh object, which marks the reference as assigned.
            If ((Object.Equals(previousValue, value) = false)  _
                OrElse (Me._DocNoManager.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' Clearing the reference before calling Remove means any call back into this
                ' setter with Nothing during the removal finds nothing left to change and returns
                ' at once.
                If (Not (previousValue) Is Nothing) Then
                    Me._DocNoManager.Entity = Nothing
                    previousValue.PI_TransactionTypes.Remove(Me)
                End If
                ' For a move from manager A to manager B: this object is removed from A's list,
                ' the reference becomes B, it is added to B's list and the key becomes B's ID.
                Me._DocNoManager.Entity = value
                If (value Is Nothing) Then
                    ' Clearing the reference also clears the key, so a saved row gets NULL in
                    ' ID_DocNoManager.
                    Me._ID_DocNoManager = CType(Nothing,Nullable(Of Long))
                Else
                    value.PI_TransactionTypes.Add(Me)
                    ' The key goes straight into the field, because going through the
                    ' ID_DocNoManager property would throw now that the reference has an assigned
                    ' value.
                    Me._ID_DocNoManager = value.ID
                End If
                ' Only "DocNoManager" is reported as changed; no separate notice is raised for the
                ' key field updated above.
                Me.SendPropertyChanged("DocNoManager")
            End If
        End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Skips raising when there are no subscribers; otherwise it sends the shared, unnamed
	''' arguments.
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
	''' Runs when a transaction is added to PI_Transactions; it notifies the tracker that this
	''' object is changing, then points the transaction back at this type.
	''' </summary>
	Private Sub attach_PI_Transactions(ByVal entity As PI_Transaction) 
		Me.SendPropertyChanging
        entity.PI_TransactionType = Me
	End Sub

	''' <summary>
	''' Runs when a transaction is removed from PI_Transactions; it notifies the tracker, then
	''' clears that transaction's PI_TransactionType reference.
	''' </summary>
	Private Sub detach_PI_Transactions(ByVal entity As PI_Transaction) 
		Me.SendPropertyChanging
        entity.PI_TransactionType = Nothing
	End Sub
End Class
