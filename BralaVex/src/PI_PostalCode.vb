' Maps a row of dbo.PI_PostalCode for LINQ to SQL and ties it to four optional parents (county,
' town code, region and country) and four child collections. Each nullable key field can be set
' through its own property until the matching EntityRef is loaded or assigned. After that, only
' the parent property changes it, either copying the parent's key or clearing it to an empty
' Nullable. Each parent setter also moves this object between the parents' PI_PostalCodes
' collections. The child EntitySets call back into this class on add and remove, and those
' callbacks point the child at this postal code or at Nothing.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_PostalCode")> _
Public Class PI_PostalCode
    Implements INotifyPropertyChanging, INotifyPropertyChanged
#Region "Private Members"
#Region "Column Mapped Private Members"
    ''' <summary>
    ''' Identity primary key; it stays 0 on a new object until it is set or an insert writes the
    ''' generated value back.
    ''' </summary>
    Private _ID As Long
    Private _Code As String
    Private _Locality As String
    ''' <summary>
    ''' Unlike the keys in CompanyAddressRegion, every foreign key field here is nullable, so
    ''' clearing a parent stores an empty value rather than 0.
    ''' </summary>
    Private _CountryId_DormeVelMastCountry As Nullable(Of Integer)
    Private _CreatorUserId As Nullable(Of Integer)
    Private _CreationDate As Nullable(Of Date)
    Private _ModifierUserId As Nullable(Of Integer)
    Private _ModifiedDate As Nullable(Of Date)
    ''' <summary>
    ''' The county key is a Long, matching the PI_County.ID that the parent setter copies into it.
    ''' </summary>
    Private _ID_PI_County As Nullable(Of Long)
    ''' <summary>
    ''' Spelled ID_PI_Towncode, while its reference field is _PI_TownCode; the association's ThisKey
    ''' uses this spelling.
    ''' </summary>
    Private _ID_PI_Towncode As Nullable(Of Long)
    Private _RegionId_DormeVelMastRegions As Nullable(Of Integer)
#End Region
#Region "Child and Parent Private Members"
    ''' <summary>
    ''' Child collections are created in the constructor with attach and detach callbacks, so adding
    ''' to or removing from them updates the child's own reference.
    ''' </summary>
    Private _PI_AddressRepositories As EntitySet(Of PI_AddressRepository)
    Private _PI_Entities As EntitySet(Of PI_Entity)
    Private _PI_Establishments As EntitySet(Of PI_Establishment)
    Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
    ''' <summary>
    ''' Parent holders; each one gates its key property through HasLoadedOrAssignedValue.
    ''' </summary>
    Private _PI_County As EntityRef(Of PI_County)
    Private _PI_TownCode As EntityRef(Of PI_TownCode)
    Private _DormeVelMastRegion As EntityRef(Of DormeVelMastRegion)
    Private _DormeVelMastCountry As EntityRef(Of DormeVelMastCountry)
#End Region
#End Region
#Region "OnPropertyChanging, OnPropertyChanged, Ctor"
    Public Sub New()
        ' EntitySet is a class, so each set must be created here, and the callbacks passed now are
        ' the ones every later add and remove goes through.
        _PI_AddressRepositories = New EntitySet(Of PI_AddressRepository)(AddressOf Me.attach_PI_AddressRepositories, AddressOf Me.detach_PI_AddressRepositories)
        _PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
        _PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        _DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
        ' EntityRef is a structure, so these lines only reset each holder to empty, with nothing
        ' loaded or assigned.
        _PI_County = New EntityRef(Of PI_County)
        _PI_TownCode = New EntityRef(Of PI_TownCode)
        _DormeVelMastRegion = New EntityRef(Of DormeVelMastRegion)
        _DormeVelMastCountry = New EntityRef(Of DormeVelMastCountry)
    End Sub
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' A single shared instance with an empty name is reused for every PropertyChanging event, so
    ''' the property name is carried only by PropertyChanged.
    ''' </summary>
    Private Shared emptyChangingEventArgs As New PropertyChangingEventArgs(String.Empty)
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
#Region "Column Mapped Properties"
    ''' <summary>
    ''' Because Storage names _ID, loading and identity sync write the field directly, so those
    ''' writes skip this setter and raise no events.
    ''' </summary>
    <Column(Storage:="_ID", DBType:="BigInt NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code maps to VarChar(10) while Locality maps to NVarChar(60), so only Locality is declared
    ''' for Unicode text.
    ''' </summary>
    <Column(Storage:="_Code", DBType:="VarChar(10)")> _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally and case-sensitively, so "ab" to "AB" counts as a
            ' change, and so does Nothing to an empty string.
            If (String.Equals(Me._Code, value) = False) Then
                Me.SendPropertyChanging()
                Me._Code = value
                Me.SendPropertyChanged("Code")
            End If
        End Set
    End Property

    <Column(Storage:="_Locality", DBType:="NVarChar(60)")> _
    Public Property Locality() As String
        Get
            Return Me._Locality
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Locality, value) = False) Then
                Me.SendPropertyChanging()
                Me._Locality = value
                Me.SendPropertyChanged("Locality")
            End If
        End Set
    End Property

    <Column(Storage:="_CountryId_DormeVelMastCountry", DBType:="Int")> _
    Public Property CountryId_DormeVelMastCountry() As Nullable(Of Integer)
        Get
            Return Me._CountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal, so clearing an already empty key
            ' raises no events and passes the reference check without throwing.
            If (Me._CountryId_DormeVelMastCountry.Equals(value) = False) Then
                ' Once the DormeVelMastCountry reference is loaded or assigned, its key can only
                ' change through that reference, which sets this field itself. Changing the key
                ' here throws instead of letting key and reference disagree.
                If Me._DormeVelMastCountry.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._CountryId_DormeVelMastCountry = value
                Me.SendPropertyChanged("CountryId_DormeVelMastCountry")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserId", DBType:="Int")> _
    Public Property CreatorUserId() As Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' The audit fields have no link to other members and are never filled by this class
            ' itself.
            If (Me._CreatorUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DBType:="DateTime")> _
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifierUserId", DBType:="Int")> _
    Public Property ModifierUserId() As Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._ModifierUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DBType:="DateTime")> _
    Public Property ModifiedDate() As Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_County", DBType:="BigInt")> _
    Public Property ID_PI_County() As Nullable(Of Long)
        Get
            Return Me._ID_PI_County
        End Get
        Set(ByVal value As Nullable(Of Long))
            If (Me._ID_PI_County.Equals(value) = False) Then
                ' Throws only when the value actually differs. Setting the same county key after
                ' PI_County has loaded returns early instead of throwing.
                If Me._PI_County.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_County = value
                Me.SendPropertyChanged("ID_PI_County")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_Towncode", DBType:="BigInt")> _
    Public Property ID_PI_Towncode() As Nullable(Of Long)
        Get
            Return Me._ID_PI_Towncode
        End Get
        Set(ByVal value As Nullable(Of Long))
            If (Me._ID_PI_Towncode.Equals(value) = False) Then
                ' The guard checks _PI_TownCode, the holder behind the PI_TownCode association,
                ' which uses this field as ThisKey.
                If Me._PI_TownCode.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Towncode = value
                Me.SendPropertyChanged("ID_PI_Towncode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rule: once DormeVelMastRegion is loaded or assigned, change it through that reference.
    ''' </summary>
    <Column(Storage:="_RegionId_DormeVelMastRegions", DBType:="Int")> _
    Public Property RegionId_DormeVelMastRegions() As Nullable(Of Integer)
        Get
            Return Me._RegionId_DormeVelMastRegions
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._RegionId_DormeVelMastRegions.Equals(value) = False) Then
                ' Region keys come from DormeVelMastRegion.RegionId, an Integer, so this field is
                ' an Integer too, unlike the Long county and town code keys.
                If Me._DormeVelMastRegion.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RegionId_DormeVelMastRegions = value
                Me.SendPropertyChanged("RegionId_DormeVelMastRegions")
            End If
        End Set
    End Property

#End Region
#Region "Child Property"
    ''' <summary>
    ''' For this set, OtherKey names PI_PostalCode on PI_AddressRepository, while the other three
    ''' child sets use ID_PI_PostalCode.
    ''' </summary>
    <Association(Name:="PI_PostalCode_PI_AddressRepository", Storage:="_PI_AddressRepositories", ThisKey:="ID", OtherKey:="PI_PostalCode")> _
    Public Property PI_AddressRepositories() As EntitySet(Of PI_AddressRepository)
        Get
            Return Me._PI_AddressRepositories
        End Get
        Set(ByVal value As EntitySet(Of PI_AddressRepository))
            ' Assign loads the given items into the existing set instead of replacing the field,
            ' so the set object and its constructor callbacks stay in place.
            Me._PI_AddressRepositories.Assign(value)
        End Set
    End Property
    <Association(Name:="PI_PostalCode_PI_Entity", Storage:="_PI_Entities", ThisKey:="ID", OtherKey:="ID_PI_PostalCode")> _
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set(ByVal value As EntitySet(Of PI_Entity))
            Me._PI_Entities.Assign(value)
        End Set
    End Property
    <Association(Name:="PI_PostalCode_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="ID", OtherKey:="ID_PI_PostalCode")> _
    Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
        Get
            Return Me._PI_Establishments
        End Get
        Set(ByVal value As EntitySet(Of PI_Establishment))
            Me._PI_Establishments.Assign(value)
        End Set
    End Property
    <Association(Name:="PI_PostalCode_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_PostalCode")> _
    Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set(ByVal value As EntitySet(Of DormeVelProjectObject))
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property
#End Region
#Region "Parent Property"
    ''' <summary>
    ''' ThisKey ID_PI_County matches PI_County.ID. Because IsForeignKey is set, this object is the
    ''' child side and owns the key.
    ''' </summary>
    <Association(Name:="PI_County_PI_PostalCode", Storage:="_PI_County", ThisKey:="ID_PI_County", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_County() As PI_County
        Get
            Return Me._PI_County.Entity
        End Get
        Set(ByVal value As PI_County)
            Dim previousValue As PI_County = Me._PI_County.Entity
            ' The body also runs for an equal value while nothing is loaded or assigned. Assigning
            ' Nothing on a fresh object marks the reference as assigned, and from then on
            ' ID_PI_County throws on any differing value.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_County.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing the reference before removal means that if the old county's
                    ' collection calls back into this setter, it sees no previous value and stops
                    ' there.
                    Me._PI_County.Entity = Nothing
                    previousValue.PI_PostalCodes.Remove(Me)
                End If
                Me._PI_County.Entity = value
                If (value Is Nothing) Then
                    ' An empty Nullable stores a null key. For example, moving from a county with
                    ' ID 42 to Nothing leaves ID_PI_County without a value, not 0.
                    Me._ID_PI_County = New Nullable(Of Long)()
                Else
                    value.PI_PostalCodes.Add(Me)
                    ' The key is copied only after the new parent's collection holds this object.
                    ' A county with ID 42 sets the field to 42 without the guarded key setter's
                    ' events.
                    Me._ID_PI_County = value.ID
                End If
                Me.SendPropertyChanged("PI_County")
            End If
        End Set
    End Property
    <Association(Name:="PI_TownCode_PI_PostalCode", Storage:="_PI_TownCode", ThisKey:="ID_PI_Towncode", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_TownCode() As PI_TownCode
        Get
            Return Me._PI_TownCode.Entity
        End Get
        Set(ByVal value As PI_TownCode)
            Dim previousValue As PI_TownCode = Me._PI_TownCode.Entity
            ' Same sequence as PI_County: notify, detach from the old town code, assign, attach to
            ' the new one, then sync ID_PI_Towncode from its ID.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_TownCode.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TownCode.Entity = Nothing
                    previousValue.PI_PostalCodes.Remove(Me)
                End If
                Me._PI_TownCode.Entity = value
                If (value Is Nothing) Then
                    Me._ID_PI_Towncode = New Nullable(Of Long)()
                Else
                    value.PI_PostalCodes.Add(Me)
                    Me._ID_PI_Towncode = value.ID
                End If
                Me.SendPropertyChanged("PI_TownCode")
            End If
        End Set
    End Property
    <Association(Name:="DormeVelMastRegion_PI_PostalCode", Storage:="_DormeVelMastRegion", ThisKey:="RegionId_DormeVelMastRegions", OtherKey:="RegionId", IsForeignKey:=True)> _
    Public Property DormeVelMastRegion() As DormeVelMastRegion
        Get
            Return Me._DormeVelMastRegion.Entity
        End Get
        Set(ByVal value As DormeVelMastRegion)
            Dim previousValue As DormeVelMastRegion = Me._DormeVelMastRegion.Entity
            ' Same sequence, syncing RegionId_DormeVelMastRegions from the region's RegionId and
            ' using that region's PI_PostalCodes collection.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastRegion.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastRegion.Entity = Nothing
                    previousValue.PI_PostalCodes.Remove(Me)
                End If
                Me._DormeVelMastRegion.Entity = value
                If (value Is Nothing) Then
                    ' Clearing the region stores a null key here, whereas CompanyAddressRegion's
                    ' non-nullable region key falls to 0.
                    Me._RegionId_DormeVelMastRegions = New Nullable(Of Integer)()
                Else
                    value.PI_PostalCodes.Add(Me)
                    Me._RegionId_DormeVelMastRegions = value.RegionId
                End If
                Me.SendPropertyChanged("DormeVelMastRegion")
            End If
        End Set
    End Property
    <Association(Name:="DormeVelMastCountry_PI_PostalCode", Storage:="_DormeVelMastCountry", ThisKey:="CountryId_DormeVelMastCountry", OtherKey:="CountryId", IsForeignKey:=True)> _
    Public Property DormeVelMastCountry() As DormeVelMastCountry
        Get
            Return Me._DormeVelMastCountry.Entity
        End Get
        Set(ByVal value As DormeVelMastCountry)
            Dim previousValue As DormeVelMastCountry = Me._DormeVelMastCountry.Entity
            ' Same sequence for the country, with CountryId as the copied key.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastCountry.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastCountry.Entity = Nothing
                    previousValue.PI_PostalCodes.Remove(Me)
                End If
                Me._DormeVelMastCountry.Entity = value
                If (value Is Nothing) Then
                    Me._CountryId_DormeVelMastCountry = New Nullable(Of Integer)()
                Else
                    value.PI_PostalCodes.Add(Me)
                    Me._CountryId_DormeVelMastCountry = value.CountryId
                End If
                ' Only the reference's name is reported in PropertyChanged, although
                ' CountryId_DormeVelMastCountry changed along with it.
                Me.SendPropertyChanged("DormeVelMastCountry")
            End If
        End Set
    End Property
#End Region
#Region "attach_EntitySetEvents"
    ''' <summary>
    ''' Runs when an item enters PI_AddressRepositories. PropertyChanging is raised first, so this
    ''' postal code is reported as changing before the child is pointed at it.
    ''' </summary>
    Private Sub attach_PI_AddressRepositories(ByVal entity As PI_AddressRepository)
        Me.SendPropertyChanging()
        ' On the child, PI_PostalCode holds the key for this association (per OtherKey), so the
        ' reference is set through PI_PostalCode1 instead.
        entity.PI_PostalCode1 = Me
    End Sub
    ''' <summary>
    ''' Runs when an item leaves the set and points the child's reference back to Nothing.
    ''' </summary>
    Private Sub detach_PI_AddressRepositories(ByVal entity As PI_AddressRepository)
        Me.SendPropertyChanging()
        entity.PI_PostalCode1 = Nothing
    End Sub
    ''' <summary>
    ''' The remaining callbacks follow the same pattern, setting the child's PI_PostalCode reference
    ''' to this object on add and to Nothing on remove.
    ''' </summary>
    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.PI_PostalCode = Me
    End Sub
    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.PI_PostalCode = Nothing
    End Sub
    Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging()
        entity.PI_PostalCode = Me
    End Sub
    Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging()
        entity.PI_PostalCode = Nothing
    End Sub
    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.PI_PostalCode = Me
    End Sub
    ''' <summary>
    ''' Removal from DormeVelProjectObjects clears the child's reference, and every detach callback
    ''' raises PropertyChanging on this object first.
    ''' </summary>
    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.PI_PostalCode = Nothing
    End Sub
#End Region

End Class
