' Maps one row of the dbo.PI_County table for LINQ to SQL, with scalar column properties, five
' child collections and one parent reference to PI_District. Every setter raises PropertyChanging
' before and PropertyChanged after a real change, which lets a change tracker record edits. The
' constructor wires each child EntitySet to an attach/detach pair that sets the child's PI_County
' back-reference, so both sides of a link stay in step. The PI_District reference and the
' ID_District key are kept consistent: assigning the reference writes the key, and the key cannot
' be set directly once the reference is loaded or assigned.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_County")> _
Public Class PI_County
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance is reused for every PropertyChanging raise, so handlers cannot learn
    ''' from it which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _Description As String

    Private _CreationDate As Date

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _CreatorUserID As Integer

    Private _ModifiedUserID As System.Nullable(Of Integer)

    Private _ID_District As System.Nullable(Of Long)

    ''' <summary>
    ''' Child collections are created once in the constructor and never replaced; their property
    ''' setters copy contents in with Assign.
    ''' </summary>
    Private _PI_TownCodes As EntitySet(Of PI_TownCode)

    Private _PI_PostalCodes As EntitySet(Of PI_PostalCode)

    Private _PI_RESOURCE_ALLOCATORs As EntitySet(Of PI_RESOURCE_ALLOCATOR)

    Private _PI_Jobs_Schedules As EntitySet(Of PI_Jobs_Schedule)

    Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)

    ''' <summary>
    ''' HasLoadedOrAssignedValue on this reference tells a parent that was never loaded apart from
    ''' one explicitly set to Nothing.
    ''' </summary>
    Private _PI_District As EntityRef(Of PI_District)

    Public Sub New()
        MyBase.New()
        ' Each EntitySet gets callbacks that it invokes when an item is added or removed, so the
        ' child's PI_County is updated without the caller doing it.
        Me._PI_TownCodes = New EntitySet(Of PI_TownCode)(AddressOf Me.attach_PI_TownCodes, AddressOf Me.detach_PI_TownCodes)
        Me._PI_PostalCodes = New EntitySet(Of PI_PostalCode)(AddressOf Me.attach_PI_PostalCodes, AddressOf Me.detach_PI_PostalCodes)
        Me._PI_RESOURCE_ALLOCATORs = New EntitySet(Of PI_RESOURCE_ALLOCATOR)(AddressOf Me.attach_PI_RESOURCE_ALLOCATORs, AddressOf Me.detach_PI_RESOURCE_ALLOCATORs)
        Me._PI_Jobs_Schedules = New EntitySet(Of PI_Jobs_Schedule)(AddressOf Me.attach_PI_Jobs_Schedules, AddressOf Me.detach_PI_Jobs_Schedules)
        Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
        ' Leaves the reference in its default state, with no value loaded or assigned, so the
        ' first ID_District write is allowed.
        Me._PI_District = Nothing
    End Sub

    ''' <summary>
    ''' The database generates the identity, and AutoSync OnInsert reads it back into this property
    ''' after an insert.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Events fire only when the value really differs, so writing the same ID is not
            ' tracked as an edit.
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(200)")>
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side, so Nothing to Nothing is no
            ' change, while Nothing to an empty string counts as one.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>
    Public Property CreationDate() As Date
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Date)
            If (Me._CreationDate <> value) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nullable Equals treats two empty values as equal and an empty value against a date
            ' as unequal.
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int NOT NULL")>
    Public Property CreatorUserID() As Integer
        Get
            Return Me._CreatorUserID
        End Get
        Set(ByVal value As Integer)
            If (Me._CreatorUserID <> value) Then
                Me.SendPropertyChanging()
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserID", DbType:="Int")>
    Public Property ModifiedUserID() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserID = value
                Me.SendPropertyChanged("ModifiedUserID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_District", DbType:="BigInt")>
    Public Property ID_District() As System.Nullable(Of Long)
        Get
            Return Me._ID_District
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_District.Equals(value) = False) Then
                ' Once the parent reference is loaded or assigned, the key may only change through
                ' PI_District, otherwise key and reference could disagree; for example, after
                ' loading a district with ID 7, writing 8 here throws.
                If Me._PI_District.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_District = value
                Me.SendPropertyChanged("ID_District")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other child sets, town codes join on their ID_County column rather than
    ''' ID_PI_County.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_TownCode", Storage:="_PI_TownCodes", ThisKey:="ID", OtherKey:="ID_County")>
    Public Property PI_TownCodes() As EntitySet(Of PI_TownCode)
        Get
            Return Me._PI_TownCodes
        End Get
        Set(ByVal value As EntitySet(Of PI_TownCode))
            ' Assign replaces the contents of the existing set instead of swapping the object, so
            ' the attach and detach callbacks still run for each item.
            Me._PI_TownCodes.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_PostalCode", Storage:="_PI_PostalCodes", ThisKey:="ID", OtherKey:="ID_PI_County")>
    Public Property PI_PostalCodes() As EntitySet(Of PI_PostalCode)
        Get
            Return Me._PI_PostalCodes
        End Get
        Set(ByVal value As EntitySet(Of PI_PostalCode))
            Me._PI_PostalCodes.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_RESOURCE_ALLOCATOR", Storage:="_PI_RESOURCE_ALLOCATORs", ThisKey:="ID", OtherKey:="ID_PI_County")>
    Public Property PI_RESOURCE_ALLOCATORs() As EntitySet(Of PI_RESOURCE_ALLOCATOR)
        Get
            Return Me._PI_RESOURCE_ALLOCATORs
        End Get
        Set(ByVal value As EntitySet(Of PI_RESOURCE_ALLOCATOR))
            Me._PI_RESOURCE_ALLOCATORs.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_Jobs_Schedule", Storage:="_PI_Jobs_Schedules", ThisKey:="ID", OtherKey:="ID_PI_County")>
    Public Property PI_Jobs_Schedules() As EntitySet(Of PI_Jobs_Schedule)
        Get
            Return Me._PI_Jobs_Schedules
        End Get
        Set(ByVal value As EntitySet(Of PI_Jobs_Schedule))
            Me._PI_Jobs_Schedules.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_County")>
    Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
        Get
            Return Me._PI_Jobs_Completeds
        End Get
        Set(ByVal value As EntitySet(Of PI_Jobs_Completed))
            Me._PI_Jobs_Completeds.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this side as holding the key, ID_District, that points at the district's
    ''' ID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_District_PI_County", Storage:="_PI_District", ThisKey:="ID_District", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_District() As PI_District
        Get
            Return Me._PI_District.Entity
        End Get
        Set(ByVal value As PI_District)
            Dim previousValue As PI_District = Me._PI_District.Entity
            ' The body also runs when nothing was loaded or assigned yet, so setting Nothing on an
            ' unloaded reference still marks it assigned and clears the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_District.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removing from the old parent's collection,
                    ' so if that removal calls back into this setter with Nothing, it finds the
                    ' value already Nothing.
                    Me._PI_District.Entity = Nothing
                    previousValue.PI_Counties.Remove(Me)
                End If
                ' The new entity is stored before Add, so a callback from the parent's collection
                ' finds the same value and changes nothing.
                Me._PI_District.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Counties.Add(Me)
                    ' The key is written to the field directly, because the ID_District setter
                    ' would throw now that the reference is assigned; a district with ID 12 gives
                    ' ID_District 12, and Nothing gives an empty key.
                    Me._ID_District = value.ID
                Else
                    Me._ID_District = Nothing
                End If
                Me.SendPropertyChanged("PI_District")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' PropertyChangingEvent is the hidden field behind the event, and it is Nothing when no
    ''' handler is attached, so raising is skipped.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) _
                    = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object carrying the property name is made each time, unlike the shared changing
    ''' args.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing) _
                    = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called by the EntitySet when a town code is added; the county is reported as changing before
    ''' the child's reference is pointed here.
    ''' </summary>
    Private Sub attach_PI_TownCodes(ByVal entity As PI_TownCode)
        Me.SendPropertyChanging()
        entity.PI_County = Me
    End Sub

    ''' <summary>
    ''' Called on removal; setting the child's reference to Nothing lets its own setter clear its
    ''' key.
    ''' </summary>
    Private Sub detach_PI_TownCodes(ByVal entity As PI_TownCode)
        Me.SendPropertyChanging()
        entity.PI_County = Nothing
    End Sub

    ''' <summary>
    ''' Postal codes follow the same attach pattern as town codes.
    ''' </summary>
    Private Sub attach_PI_PostalCodes(ByVal entity As PI_PostalCode)
        Me.SendPropertyChanging()
        entity.PI_County = Me
    End Sub

    Private Sub detach_PI_PostalCodes(ByVal entity As PI_PostalCode)
        Me.SendPropertyChanging()
        entity.PI_County = Nothing
    End Sub

    ''' <summary>
    ''' Resource allocators are linked back to this county the same way.
    ''' </summary>
    Private Sub attach_PI_RESOURCE_ALLOCATORs(ByVal entity As PI_RESOURCE_ALLOCATOR)
        Me.SendPropertyChanging()
        entity.PI_County = Me
    End Sub

    Private Sub detach_PI_RESOURCE_ALLOCATORs(ByVal entity As PI_RESOURCE_ALLOCATOR)
        Me.SendPropertyChanging()
        entity.PI_County = Nothing
    End Sub

    ''' <summary>
    ''' Job schedules are linked back to this county through their PI_County reference.
    ''' </summary>
    Private Sub attach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
        Me.SendPropertyChanging()
        entity.PI_County = Me
    End Sub

    Private Sub detach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
        Me.SendPropertyChanging()
        entity.PI_County = Nothing
    End Sub

    ''' <summary>
    ''' Completed jobs use the same attach and detach pair as the other children.
    ''' </summary>
    Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
        Me.SendPropertyChanging()
        entity.PI_County = Me
    End Sub

    ''' <summary>
    ''' Removing a completed job from the set unlinks it from this county.
    ''' </summary>
    Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
        Me.SendPropertyChanging()
        entity.PI_County = Nothing
    End Sub

End Class
