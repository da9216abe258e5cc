' Maps rows of the dbo.PI_EntityType table to objects through LINQ to SQL attributes and reports
' every edit of a mapped field to listeners through INotifyPropertyChanging and
' INotifyPropertyChanged. Each column setter compares the new value with the stored one and, only
' on a difference, raises PropertyChanging, writes the backing field, then raises PropertyChanged
' with the property name. Five EntitySet fields hold rows of other tables whose keys point at this
' row's ID. Adding an item to one of them or removing one calls the matching attach or detach
' method, which raises PropertyChanging here and then points the item's PI_EntityType at this
' object or clears it.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel
<Table(Name:="dbo.PI_EntityType")>
Public Class PI_EntityType
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Properties"

    Private _ID As Long

    Private _Description As String

    Private _EntityType As Char

    Private _CreatorUserId As Integer

    Private _CreationDate As Date

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

#End Region

#Region "Object References"

    ''' <summary>
    ''' Each EntitySet is built with two callbacks. The first runs when an item is added to the set
    ''' and the second when one is removed, so the item's back-reference follows the set's contents.
    ''' </summary>
    Private _PI_ProductEntities As EntitySet(Of PI_ProductEntity) = New EntitySet(Of PI_ProductEntity)(AddressOf Me.attach_PI_ProductEntities, AddressOf Me.detach_PI_ProductEntities)

    Private _PI_ObjectAssociatedEntities As EntitySet(Of PI_ObjectAssociatedEntity) = New EntitySet(Of PI_ObjectAssociatedEntity)(AddressOf Me.attach_PI_ObjectAssociatedEntities, AddressOf Me.detach_PI_ObjectAssociatedEntities)

    Private _PI_EmailTemplates As EntitySet(Of PI_EmailTemplate) = New EntitySet(Of PI_EmailTemplate)(AddressOf Me.attach_PI_EmailTemplates, AddressOf Me.detach_PI_EmailTemplates)

    Private _PI_Entities As EntitySet(Of PI_Entity) = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)

    Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed) = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)

#End Region

#Region "Constructor"
#End Region

#Region "Public Events"

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' One args instance, shared by all PI_EntityType objects, is passed with every
    ''' PropertyChanging event. A listener therefore learns that the object is about to change but
    ''' not which property; only PropertyChanged carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#End Region

#Region "Methods"

    ''' <summary>
    ''' Raises PropertyChanging only when at least one handler is subscribed; PropertyChangingEvent
    ''' is the backing field Visual Basic creates for the event. Setters call this before writing,
    ''' so a listener such as a change tracker can capture the old state first.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Called after a field has been written. A new args object is made on each call because,
    ''' unlike the changing case, it carries the property's name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Runs when an item is added to PI_ProductEntities. The changing notice goes out first, then
    ''' the item's reference is pointed at this object; the other attach methods below follow the
    ''' same two steps for their own sets.
    ''' </summary>
    Private Sub attach_PI_ProductEntities(ByVal entity As PI_ProductEntity)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Me
    End Sub

    ''' <summary>
    ''' Runs when an item is removed from PI_ProductEntities and clears the item's reference to this
    ''' object; the other detach methods do the same for their sets.
    ''' </summary>
    Private Sub detach_PI_ProductEntities(ByVal entity As PI_ProductEntity)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Nothing
    End Sub

    Private Sub attach_PI_ObjectAssociatedEntities(ByVal entity As PI_ObjectAssociatedEntity)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Me
    End Sub

    Private Sub detach_PI_ObjectAssociatedEntities(ByVal entity As PI_ObjectAssociatedEntity)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Nothing
    End Sub

    Private Sub attach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Me
    End Sub

    Private Sub detach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Nothing
    End Sub

    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Me
    End Sub

    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for PI_Jobs_Completeds. Because each attach raises PropertyChanging here,
    ''' adding a job to this set is reported as a pending change on this object too.
    ''' </summary>
    Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Me
    End Sub

    Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
        Me.SendPropertyChanging()
        entity.PI_EntityType = Nothing
    End Sub

#End Region


    ''' <summary>
    ''' IsDbGenerated with AutoSync.OnInsert leaves this identity column for the database to fill
    ''' and reads the generated value back into _ID once an insert is submitted. Like every setter
    ''' here, it notifies only on a real change: setting 7 when ID is already 7 raises no events.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)>
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally and case-sensitively, so "abc" to "ABC" counts as a
            ' change, while Nothing to Nothing does not.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Maps to a single-character NOT NULL column; only a different character raises events.
    ''' </summary>
    <Column(Storage:="_EntityType", DbType:="Char(1) NOT NULL")>
    Public Property EntityType() As Char
        Get
            Return Me._EntityType
        End Get
        Set(ByVal value As Char)
            If ((Me._EntityType = value) = False) Then
                Me.SendPropertyChanging()
                Me._EntityType = value
                Me.SendPropertyChanged("EntityType")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>
    Public Property CreatorUserId() As Integer
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As Integer)
            If ((Me._CreatorUserId = value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>
    Public Property CreationDate() As Date
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Date)
            ' Dates compare by their tick values, so a difference of even one tick raises both
            ' events.
            If (Me._CreationDate <> value) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifierUserId", DbType:="Int")>
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal and an empty value as different
            ' from any number. Nothing over Nothing therefore raises nothing, while 5 over Nothing
            ' raises both events.
            If (Me._ModifierUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>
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

    <Association(Name:="PI_EntityType_PI_ProductEntity", Storage:="_PI_ProductEntities", ThisKey:="ID", OtherKey:="ID_PI_EntityType")>
    Public Property PI_ProductEntities() As EntitySet(Of PI_ProductEntity)
        Get
            Return Me._PI_ProductEntities
        End Get
        Set(ByVal value As EntitySet(Of PI_ProductEntity))
            ' Assign replaces the contents of the existing set instead of swapping the field, so
            ' the attach and detach callbacks wired into that set stay in place.
            Me._PI_ProductEntities.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_EntityType_PI_ObjectAssociatedEntity", Storage:="_PI_ObjectAssociatedEntities", ThisKey:="ID", OtherKey:="ID_PI_EntityType")>
    Public Property PI_ObjectAssociatedEntities() As EntitySet(Of PI_ObjectAssociatedEntity)
        Get
            Return Me._PI_ObjectAssociatedEntities
        End Get
        Set(ByVal value As EntitySet(Of PI_ObjectAssociatedEntity))
            Me._PI_ObjectAssociatedEntities.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' OtherKey names the member on PI_EmailTemplate that holds this row's ID, written here as
    ''' Id_PI_EntityType; it must match that member exactly as it is spelled there.
    ''' </summary>
    <Association(Name:="PI_EntityType_PI_EmailTemplate", Storage:="_PI_EmailTemplates", ThisKey:="ID", OtherKey:="Id_PI_EntityType")>
    Public Property PI_EmailTemplates() As EntitySet(Of PI_EmailTemplate)
        Get
            Return Me._PI_EmailTemplates
        End Get
        Set(ByVal value As EntitySet(Of PI_EmailTemplate))
            Me._PI_EmailTemplates.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_EntityType_PI_Entity", Storage:="_PI_Entities", ThisKey:="ID", OtherKey:="ID_PI_EntityType")>
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set(ByVal value As EntitySet(Of PI_Entity))
            Me._PI_Entities.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' OtherKey here is written ID_PI_Entitytype and must match the key member on PI_Jobs_Completed
    ''' as spelled there, not the ID_PI_EntityType form used by other sets.
    ''' </summary>
    <Association(Name:="PI_EntityType_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_Entitytype")>
    Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
        Get
            Return Me._PI_Jobs_Completeds
        End Get
        Set(ByVal value As EntitySet(Of PI_Jobs_Completed))
            Me._PI_Jobs_Completeds.Assign(value)
        End Set
    End Property


End Class
