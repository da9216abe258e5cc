' Maps rows of the dbo.PI_PaymentMethod table to objects for LINQ to SQL. There is one property
' per column and two child collections, of PI_Transaction and PI_DocumentHeader rows, joined on
' their ID_PI_PaymentMethod column. Each column setter does nothing for an equal value. Otherwise
' it raises PropertyChanging, stores the field, then raises PropertyChanged with the property
' name, so a listener sees the old state before the write. The constructor wires both collections
' to attach and detach callbacks that set the back-reference on each child as it is added or
' removed.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_PaymentMethod")> _
Public Class PI_PaymentMethod
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' A single shared args object with an empty property name serves every PropertyChanging raise,
    ''' so setters allocate nothing for that event, but a listener cannot tell from it which
    ''' property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Primary key. The column is IDENTITY, so the database assigns it on insert, and
    ''' AutoSync.OnInsert copies the generated value back into this field through Storage.
    ''' </summary>
    Private _ID As Long

    Private _Description As String

    ''' <summary>
    ''' Nullable, so the flag can hold True, False or NULL; the setter treats each of the three as a
    ''' distinct value.
    ''' </summary>
    Private _RefrenceRequired As System.Nullable(Of Boolean)

    ''' <summary>
    ''' The column is Int NOT NULL and the field is a plain Integer, so a new object that never sets
    ''' it carries 0.
    ''' </summary>
    Private _CreatorUserId As Integer

    Private _CreationDate As Date

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _PICode As String

    Private _ERPCode As String

    Private _INTCode As String

    Private _IsActive As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Created once in the constructor and never replaced; the property setters below only change
    ''' the contents through Assign.
    ''' </summary>
    Private _PI_Transactions As EntitySet(Of PI_Transaction)

    Private _PI_DocumentHeaders As EntitySet(Of PI_DocumentHeader)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
        ' The callbacks must be bound here so that every child added to or removed from either set
        ' runs attach or detach. Without them, a child's PI_PaymentMethod reference would not
        ' follow the collection.
        Me._PI_Transactions = New EntitySet(Of PI_Transaction)(AddressOf Me.attach_PI_Transactions, AddressOf Me.detach_PI_Transactions)
        Me._PI_DocumentHeaders = New EntitySet(Of PI_DocumentHeader)(AddressOf Me.attach_PI_DocumentHeaders, AddressOf Me.detach_PI_DocumentHeaders)
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' For example, setting ID to 5 when it already holds 5 makes the comparison True, so
            ' neither event fires and listeners are not told of a change.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mapping declares this column non-nullable with CanBeNull False, yet the setter itself
    ''' accepts Nothing without complaint.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals compares by value and does not throw when either side is
            ' Nothing; two Nothing values count as equal and fire no events.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RefrenceRequired", DbType:="Bit")> _
    Public Property RefrenceRequired() As System.Nullable(Of Boolean)
        Get
            Return Me._RefrenceRequired
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Nullable.Equals treats Nothing against Nothing as equal, but Nothing against False
            ' as different. So moving from NULL to False, or clearing to Nothing, both raise the
            ' events.
            If (Me._RefrenceRequired.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._RefrenceRequired = value
                Me.SendPropertyChanged("RefrenceRequired")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")> _
    Public Property CreatorUserId() As Integer
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As Integer)
            If ((Me._CreatorUserId = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")> _
    Public Property CreationDate() As Date
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Date)
            If ((Me._CreationDate = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")> _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifierUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(10) in the mapping; the setter does not check length, so a longer code is only
    ''' caught when written to the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PICode", DbType:="VarChar(10)")> _
    Public Property PICode() As String
        Get
            Return Me._PICode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PICode, value) = False) Then
                Me.SendPropertyChanging()
                Me._PICode = value
                Me.SendPropertyChanged("PICode")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERPCode", DbType:="VarChar(10)")> _
    Public Property ERPCode() As String
        Get
            Return Me._ERPCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ERPCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._ERPCode = value
                Me.SendPropertyChanged("ERPCode")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_INTCode", DbType:="VarChar(10)")> _
    Public Property INTCode() As String
        Get
            Return Me._INTCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._INTCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._INTCode = value
                Me.SendPropertyChanged("INTCode")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsActive", DbType:="Bit")> _
    Public Property IsActive() As System.Nullable(Of Boolean)
        Get
            Return Me._IsActive
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._IsActive.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsActive = value
                Me.SendPropertyChanged("IsActive")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Children are PI_Transaction rows whose ID_PI_PaymentMethod equals this ID. The setter calls
    ''' Assign, which replaces the set's contents with the given items instead of swapping the set
    ''' object, so the attach and detach callbacks keep running.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PaymentMethod_PI_Transaction", Storage:="_PI_Transactions", ThisKey:="ID", OtherKey:="ID_PI_PaymentMethod")> _
    Public Property PI_Transactions() As EntitySet(Of PI_Transaction)
        Get
            Return Me._PI_Transactions
        End Get
        Set(ByVal value As EntitySet(Of PI_Transaction))
            Me._PI_Transactions.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as PI_Transactions, for PI_DocumentHeader rows keyed on ID_PI_PaymentMethod.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PaymentMethod_PI_DocumentHeader", Storage:="_PI_DocumentHeaders", ThisKey:="ID", OtherKey:="ID_PI_PaymentMethod")> _
    Public Property PI_DocumentHeaders() As EntitySet(Of PI_DocumentHeader)
        Get
            Return Me._PI_DocumentHeaders
        End Get
        Set(ByVal value As EntitySet(Of PI_DocumentHeader))
            Me._PI_DocumentHeaders.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Called before a field is written, so a listener can capture original values. Overridable so
    ''' a subclass can add behaviour around the notification.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the changing event, this builds new args on each call so the property name reaches
    ''' listeners.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' PropertyChanging is raised first so listeners learn this payment method is about to change;
    ''' then pointing the child at Me keeps the child's reference in step with the collection.
    ''' </summary>
    Private Sub attach_PI_Transactions(ByVal entity As PI_Transaction)
        Me.SendPropertyChanging()
        entity.PI_PaymentMethod = Me
    End Sub

    ''' <summary>
    ''' Mirror of attach; clearing the child's reference to Nothing leaves it with no payment
    ''' method.
    ''' </summary>
    Private Sub detach_PI_Transactions(ByVal entity As PI_Transaction)
        Me.SendPropertyChanging()
        entity.PI_PaymentMethod = Nothing
    End Sub

    ''' <summary>
    ''' Same back-reference step as for transactions, applied to document headers added to the set.
    ''' </summary>
    Private Sub attach_PI_DocumentHeaders(ByVal entity As PI_DocumentHeader)
        Me.SendPropertyChanging()
        entity.PI_PaymentMethod = Me
    End Sub

    ''' <summary>
    ''' Clears the header's reference when it leaves the set, after raising PropertyChanging on this
    ''' object.
    ''' </summary>
    Private Sub detach_PI_DocumentHeaders(ByVal entity As PI_DocumentHeader)
        Me.SendPropertyChanging()
        entity.PI_PaymentMethod = Nothing
    End Sub

End Class
