' Maps rows of dbo.PI_ObjectAttributes to objects for LINQ to SQL and links each row to an
' optional PI_Establishment parent. Scalar setters raise PropertyChanging, write the field and
' raise PropertyChanged, skipping all three when the value is unchanged. The establishment link is
' held both as the ID_PI_Establishment key and as an EntityRef. The PI_Establishment property
' keeps the key, the EntityRef and the parent's PI_ObjectAttributes collection consistent, while
' the key setter throws once the EntityRef has a value. The brand and model columns are plain keys
' with no link checks.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

<Table(Name:="dbo.PI_ObjectAttributes")> _
Public Class PI_ObjectAttribute
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Private Fields"

    ''' <summary>
    ''' A single empty-named args instance is shared by every PropertyChanging event of every
    ''' instance.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    ''' <summary>
    ''' This establishment key is written by its own setter only while the link is untouched;
    ''' otherwise the PI_Establishment setter writes it.
    ''' </summary>
    Private _ID_PI_Establishment As Long?

    ''' <summary>
    ''' Brand and model are stored as bare numbers; no parent object is attached to these keys in
    ''' this class.
    ''' </summary>
    Private _ID_PI_ObjectBrand As Long?

    Private _ID_PI_ObjectModel As Long?

    Private _CreatedUserId As Integer?

    Private _CreatedDate As Date?

    Private _ModifiedUserId As Integer?

    Private _ModifiedDate As Date?

    Private _PI_Establishment As EntityRef(Of PI_Establishment)

#End Region

    Public Sub New()
        MyBase.New()
        ' EntityRef is a structure. Starting it empty leaves HasLoadedOrAssignedValue False, so
        ' ID_PI_Establishment can be set freely on a new object.
        Me._PI_Establishment = New EntityRef(Of PI_Establishment)()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' After an insert, the identity value is synced back into _ID through Storage, without raising
    ''' this setter's events.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_Establishment", DbType:="BigInt")> _
    Public Property ID_PI_Establishment() As Long?
        Get
            Return Me._ID_PI_Establishment
        End Get
        Set(ByVal value As Long?)
            If (Me._ID_PI_Establishment.Equals(value) = False) Then
                ' Example: a new attribute with no link accepts ID_PI_Establishment = 4. After
                ' PI_Establishment is assigned, any different key throws
                ' ForeignKeyReferenceAlreadyHasValueException, while repeating the current key
                ' stops at the equality test first.
                If Me._PI_Establishment.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Establishment = value
                Me.SendPropertyChanged("ID_PI_Establishment")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ObjectBrand", DbType:="BigInt")> _
    Public Property ID_PI_ObjectBrand() As Long?
        Get
            Return Me._ID_PI_ObjectBrand
        End Get
        Set(ByVal value As Long?)
            If (Me._ID_PI_ObjectBrand.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_PI_ObjectBrand = value
                Me.SendPropertyChanged("ID_PI_ObjectBrand")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ObjectModel", DbType:="BigInt")> _
    Public Property ID_PI_ObjectModel() As Long?
        Get
            Return Me._ID_PI_ObjectModel
        End Get
        Set(ByVal value As Long?)
            If (Me._ID_PI_ObjectModel.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_PI_ObjectModel = value
                Me.SendPropertyChanged("ID_PI_ObjectModel")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The created and modified user and date columns are ordinary nullable values; nothing in this
    ''' class fills them in, so callers set them.
    ''' </summary>
    <Column(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As Integer?
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As Integer?)
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As Date?
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As Date?)
            If (Me._CreatedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As Integer?
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As Integer?)
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As Date?
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As Date?)
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Association(Name:="PI_Establishment_PI_ObjectAttribute", Storage:="_PI_Establishment", ThisKey:="ID_PI_Establishment", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_Establishment() As PI_Establishment
        Get
            Return Me._PI_Establishment.Entity
        End Get
        Set(ByVal value As PI_Establishment)
            Dim previousValue As PI_Establishment = Me._PI_Establishment.Entity
            ' This proceeds when the establishment changes or the link has not been loaded or
            ' assigned yet. Reassigning the parent already held, once the link has a value, does
            ' nothing.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_Establishment.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The attribute unlinks from the old establishment first: the EntityRef is
                ' cleared, then the attribute leaves that parent's PI_ObjectAttributes.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Establishment.Entity = Nothing
                    previousValue.PI_ObjectAttributes.Remove(Me)
                End If
                Me._PI_Establishment.Entity = value
                If (Not (value) Is Nothing) Then
                    ' The attribute joins the new parent's collection and its ID is copied into
                    ' the key field directly, bypassing the key setter so its guard does not
                    ' throw. Assigning Nothing instead leaves the key as a null Long?.
                    value.PI_ObjectAttributes.Add(Me)
                    Me._ID_PI_Establishment = value.ID
                Else
                    Me._ID_PI_Establishment = New Long?()
                End If
                ' Only "PI_Establishment" is announced, even though ID_PI_Establishment may also
                ' have changed.
                Me.SendPropertyChanged("PI_Establishment")
            End If
        End Set
    End Property

#End Region

#Region "INotifyPropertyChanging Members"

    Public Event PropertyChanging(ByVal sender As Object, ByVal e As PropertyChangingEventArgs) Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Every setter calls this before its field write, and the association setter calls it before
    ''' touching either parent's collection.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each raise carries a new args object with the property name, so listeners can tell which
    ''' column changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class
