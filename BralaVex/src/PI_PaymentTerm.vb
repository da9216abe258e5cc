' Maps rows of the dbo.PI_PaymentTerm table to objects for LINQ to SQL, with one property per
' column and no associations to other tables. Each setter returns early on an equal value.
' Otherwise it raises PropertyChanging, writes the field, then raises PropertyChanged with the
' property name, which lets a listener see the old state before the write. No constructor is
' declared, so a new object starts with ID 0 and every other field Nothing.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_PaymentTerm")> _
Public Class PI_PaymentTerm
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Shared across all instances and all setters, so PropertyChanging never names the property
    ''' and never allocates.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity primary key. The database generates it, and AutoSync.OnInsert writes the new value
    ''' back here after insert.
    ''' </summary>
    Private _ID As Long

    Private _PICode As String

    Private _ERPCode As String

    Private _INTCode As String

    Private _Description As String

    ''' <summary>
    ''' Nullable Int with no range check in the setter, so Nothing, zero or negative day counts are
    ''' all accepted and passed to the column as given.
    ''' </summary>
    Private _InvoiceDays As System.Nullable(Of Integer)

    Private _IsActive As System.Nullable(Of Boolean)

    ''' <summary>
    ''' All four audit fields here are nullable, so a term can be saved with no creator or modifier
    ''' recorded.
    ''' </summary>
    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Setting ID to its current value, for example 7 over 7, fires no events.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PICode", DbType:="VarChar(10)")> _
    Public Property PICode() As String
        Get
            Return Me._PICode
        End Get
        Set(ByVal value As String)
            ' String.Equals compares by value and treats two Nothing values as equal, so
            ' re-assigning Nothing is a no-op.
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

    ''' <summary>
    ''' Nullable VarChar(40); the setter does not enforce the length, which the database checks on
    ''' write.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(40)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceDays", DbType:="Int")> _
    Public Property InvoiceDays() As System.Nullable(Of Integer)
        Get
            Return Me._InvoiceDays
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' For example, setting 30 over Nothing compares unequal, so both events fire; setting
            ' Nothing over Nothing fires neither.
            If (Me._InvoiceDays.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._InvoiceDays = value
                Me.SendPropertyChanged("InvoiceDays")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsActive", DbType:="Bit")> _
    Public Property IsActive() As System.Nullable(Of Boolean)
        Get
            Return Me._IsActive
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' A change between NULL and False counts as a change, since Nullable.Equals keeps the
            ' two apart.
            If (Me._IsActive.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsActive = value
                Me.SendPropertyChanged("IsActive")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreatedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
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
    ''' Raised before each field write so listeners can capture the value about to be replaced;
    ''' Overridable for subclasses.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Creates args carrying the changed property's name, raised only after the field already holds
    ''' the new value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
