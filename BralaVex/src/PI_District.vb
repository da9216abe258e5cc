' Maps the dbo.PI_District table to an entity for LINQ to SQL, with each column property backed by
' a private field and tied to its table column by attributes. Every setter raises PropertyChanging
' before it writes and PropertyChanged after, so a change tracker listening to these events sees
' each edit. Two child collections, counties and inspection prices, link through their ID_District
' key. Their attach and detach callbacks keep each child's PI_District reference matching the
' collection it sits in. The country reference and its key column are kept in step, so once the
' reference is loaded or assigned the key may only change through the reference.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_District")> _
Public Class PI_District
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every changing notification,
    ''' so listeners learn only that something on this object is about to change, not what.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = _
        New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _Description As String

    Private _CreationDate As DateTime

    Private _ModifiedDate As Nullable(Of DateTime)

    Private _CreatorUserID As Integer

    Private _ModifiedUserID As Nullable(Of Integer)

    Private _ClientID As Nullable(Of Integer)

    Private _CountryId_DormeVelMastCountry As Nullable(Of Integer)

    Private _PI_Counties As EntitySet(Of PI_County)

    Private _PI_InspectionPrices As EntitySet(Of PI_InspectionPrice)

    Private _DormeVelMastCountry As EntityRef(Of DormeVelMastCountry)

    ''' <summary>
    ''' The collections are created with callbacks, so adding a county to PI_Counties calls
    ''' attach_PI_Counties and removing it calls detach_PI_Counties.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me._PI_Counties = New EntitySet(Of PI_County)(AddressOf Me.attach_PI_Counties, AddressOf Me.detach_PI_Counties)
        Me._PI_InspectionPrices = New EntitySet(Of PI_InspectionPrice)(AddressOf Me.attach_PI_InspectionPrices, AddressOf Me.detach_PI_InspectionPrices)
        Me._DormeVelMastCountry = New EntityRef(Of DormeVelMastCountry)
    End Sub

    ''' <summary>
    ''' The identity value comes from the database, and AutoSync.OnInsert reads it back into _ID
    ''' after the row is inserted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(value As Long)
            ' Each setter compares before writing, so assigning the current value raises no events
            ' and marks nothing changed.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="NVarChar(200)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(value As String)
            ' The shared String.Equals accepts Nothing on either side: Nothing against Nothing
            ' counts as equal, and Nothing against "" counts as different.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")> _
    Public Property CreationDate() As DateTime
        Get
            Return Me._CreationDate
        End Get
        Set(value As DateTime)
            If ((Me._CreationDate = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As Nullable(Of DateTime)
        Get
            Return Me._ModifiedDate
        End Get
        Set(value As Nullable(Of DateTime))
            ' Nullable.Equals treats two empty values as equal and an empty value against a date
            ' as different, without throwing on the empty case.
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserID", DbType:="Int NOT NULL")> _
    Public Property CreatorUserID() As Integer
        Get
            Return Me._CreatorUserID
        End Get
        Set(value As Integer)
            If ((Me._CreatorUserID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserID", DbType:="Int")> _
    Public Property ModifiedUserID() As Nullable(Of Integer)
        Get
            Return Me._ModifiedUserID
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._ModifiedUserID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserID = value
                Me.SendPropertyChanged("ModifiedUserID")
            End If
        End Set
    End Property

    <Column(Storage:="_ClientID", DbType:="Int")> _
    Public Property ClientID() As Nullable(Of Integer)
        Get
            Return Me._ClientID
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._ClientID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ClientID = value
                Me.SendPropertyChanged("ClientID")
            End If
        End Set
    End Property

    <Column(Storage:="_CountryId_DormeVelMastCountry", DbType:="Int")> _
    Public Property CountryId_DormeVelMastCountry() As Nullable(Of Integer)
        Get
            Return Me._CountryId_DormeVelMastCountry
        End Get
        Set(value As Nullable(Of Integer))
            If (Me._CountryId_DormeVelMastCountry.Equals(value) = False) Then
                ' Once the country reference has been loaded or assigned, the key can no longer be
                ' changed directly; set DormeVelMastCountry instead, which updates this key too.
                If Me._DormeVelMastCountry.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._CountryId_DormeVelMastCountry = value
                Me.SendPropertyChanged("CountryId_DormeVelMastCountry")
            End If
        End Set
    End Property

    <Association(Name:="PI_District_PI_County", Storage:="_PI_Counties", ThisKey:="ID", OtherKey:="ID_District")> _
    Public Property PI_Counties() As EntitySet(Of PI_County)
        Get
            Return Me._PI_Counties
        End Get
        Set(value As EntitySet(Of PI_County))
            ' Assign replaces the contents of the existing set rather than the set itself, so the
            ' attach and detach callbacks fire for the items that move.
            Me._PI_Counties.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_District_PI_InspectionPrice", Storage:="_PI_InspectionPrices", ThisKey:="ID", OtherKey:="ID_District")> _
    Public Property PI_InspectionPrices() As EntitySet(Of PI_InspectionPrice)
        Get
            Return Me._PI_InspectionPrices
        End Get
        Set(value As EntitySet(Of PI_InspectionPrice))
            Me._PI_InspectionPrices.Assign(value)
        End Set
    End Property

    <Association(Name:="DormeVelMastCountry_PI_District", Storage:="_DormeVelMastCountry", ThisKey:="CountryId_DormeVelMastCountry", _
                 OtherKey:="CountryId", IsForeignKey:=True)> _
    Public Property DormeVelMastCountry() As DormeVelMastCountry
        Get
            Return Me._DormeVelMastCountry.Entity
        End Get
        Set(value As DormeVelMastCountry)
            Dim previousValue As DormeVelMastCountry = Me._DormeVelMastCountry.Entity
            ' The change also goes ahead when the reference has never been loaded or assigned.
            ' Setting Nothing on a fresh object therefore still marks the reference as assigned
            ' and clears the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelMastCountry.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The old entity is cleared before this district leaves the old country's
                ' PI_Districts, so it no longer points at that country while it is removed.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastCountry.Entity = Nothing
                    previousValue.PI_Districts.Remove(Me)
                End If
                Me._DormeVelMastCountry.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Districts.Add(Me)
                    ' The key is copied from the country's CountryId, the OtherKey of the
                    ' association, so key and reference agree. For example, assigning a country
                    ' whose CountryId is 7 sets the key to 7.
                    Me._CountryId_DormeVelMastCountry = value.CountryId
                Else
                    ' With no country, the key becomes empty to match.
                    Me._CountryId_DormeVelMastCountry = CType(Nothing, Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastCountry")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The events are raised only when a handler is subscribed, and subclasses may override either
    ''' method to add their own handling.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' This district is flagged as changing before the county's back-reference is pointed at it.
    ''' </summary>
    Private Sub attach_PI_Counties(ByVal entity As PI_County)
        Me.SendPropertyChanging()
        entity.PI_District = Me
    End Sub

    ''' <summary>
    ''' Removing a county from the set clears its PI_District, which leaves its link to any district
    ''' empty.
    ''' </summary>
    Private Sub detach_PI_Counties(ByVal entity As PI_County)
        Me.SendPropertyChanging()
        entity.PI_District = Nothing
    End Sub

    ''' <summary>
    ''' This works the same way as the county callbacks, but for inspection prices joined on
    ''' ID_District.
    ''' </summary>
    Private Sub attach_PI_InspectionPrices(ByVal entity As PI_InspectionPrice)
        Me.SendPropertyChanging()
        entity.PI_District = Me
    End Sub

    Private Sub detach_PI_InspectionPrices(ByVal entity As PI_InspectionPrice)
        Me.SendPropertyChanging()
        entity.PI_District = Nothing
    End Sub
End Class
