' Maps rows of the dbo.PI_LookupValues table to objects for LINQ to SQL, holding the column
' values, two child collections (activity trackers and project documents) and a reference to a
' parent PI_LookupMaster. Every setter raises PropertyChanging before it writes and
' PropertyChanged after, and only when the value actually differs, so a change tracker can record
' the entity as modified. Both sides of each relationship are kept in step. The EntitySet attach
' and detach callbacks set or clear each child's back-reference. The PI_LookupMaster setter
' updates the master's PI_LookupValues collection and copies its ID into the foreign-key field.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.PI_LookupValues")> _
Public Class PI_LookupValue
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged


    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging notification,
    ''' so listeners of that event cannot tell which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_PI_LookupMaster As System.Nullable(Of Long)

    Private _Description As String

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _PI_ActivityTrackers As EntitySet(Of PI_ActivityTracker)

    Private _DormeVelProjectDocuments As EntitySet(Of DormeVelProjectDocument)

    Private _PI_LookupMaster As EntityRef(Of PI_LookupMaster)

    ''' <summary>
    ''' Registers the attach and detach callbacks on both child collections. The master reference
    ''' starts empty, so HasLoadedOrAssignedValue is False until it is loaded or set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me._PI_ActivityTrackers = New EntitySet(Of PI_ActivityTracker)(AddressOf Me.attach_PI_ActivityTrackers, AddressOf Me.detach_PI_ActivityTrackers)
        Me._DormeVelProjectDocuments = New EntitySet(Of DormeVelProjectDocument)(AddressOf Me.attach_DormeVelProjectDocuments, AddressOf Me.detach_DormeVelProjectDocuments)
        Me._PI_LookupMaster = Nothing
    End Sub

    ''' <summary>
    ''' The database generates this identity key, and AutoSync.OnInsert reads it back after the
    ''' insert. A newly constructed object therefore holds 0 here until then.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Assigning the current value raises no events, so it does not mark the entity as
            ' changed.
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_LookupMaster", DbType:="BigInt")> _
    Public Property ID_PI_LookupMaster() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_LookupMaster
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals treats two empty values as equal, so clearing an already empty key
            ' does nothing.
            If (Me._ID_PI_LookupMaster.Equals(value) = False) Then
                ' Once the master reference has been loaded or assigned, the key may only change
                ' through the PI_LookupMaster property. Writing it here throws.
                If Me._PI_LookupMaster.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_LookupMaster = value
                Me.SendPropertyChanged("ID_PI_LookupMaster")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="VarChar(100)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side. Nothing and an empty string
            ' count as different, so switching between them raises both events.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int")> _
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

    <Column(Storage:="_CreatedDate", DbType:="DateTime")> _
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

    <Column(Storage:="_ModifiedUserId", DbType:="Int")> _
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

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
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
    ''' Holds the trackers whose ID_PI_LookupValues equals this ID.
    ''' </summary>
    <Association(Name:="PI_LookupValue_PI_ActivityTracker", Storage:="_PI_ActivityTrackers", ThisKey:="ID", OtherKey:="ID_PI_LookupValues")> _
    Public Property PI_ActivityTrackers() As EntitySet(Of PI_ActivityTracker)
        Get
            Return Me._PI_ActivityTrackers
        End Get
        Set(ByVal value As EntitySet(Of PI_ActivityTracker))
            ' Assign replaces the contents of the existing set rather than the set itself, so the
            ' attach and detach callbacks run for the items moved.
            Me._PI_ActivityTrackers.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_LookupValue_DormeVelProjectDocument", Storage:="_DormeVelProjectDocuments", ThisKey:="ID", OtherKey:="ID_PI_lookupvalues")> _
    Public Property DormeVelProjectDocuments() As EntitySet(Of DormeVelProjectDocument)
        Get
            Return Me._DormeVelProjectDocuments
        End Get
        Set(ByVal value As EntitySet(Of DormeVelProjectDocument))
            Me._DormeVelProjectDocuments.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this side as the holder of the key column ID_PI_LookupMaster.
    ''' </summary>
    <Association(Name:="PI_LookupMaster_PI_LookupValue", Storage:="_PI_LookupMaster", ThisKey:="ID_PI_LookupMaster", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_LookupMaster() As PI_LookupMaster
        Get
            Return Me._PI_LookupMaster.Entity
        End Get
        Set(ByVal value As PI_LookupMaster)
            Dim previousValue As PI_LookupMaster = Me._PI_LookupMaster.Entity
            ' The second condition lets even an equal value, such as Nothing on a never-loaded
            ' reference, proceed. That marks the reference as assigned and clears the key.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_LookupMaster.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    ' The entity is cleared before Remove. If Remove calls back into this setter
                    ' with Nothing, that call finds an equal, already assigned value and returns
                    ' without acting.
                    Me._PI_LookupMaster.Entity = Nothing
                    previousValue.PI_LookupValues.Remove(Me)
                End If
                Me._PI_LookupMaster.Entity = value
                If ((value Is Nothing) = False) Then
                    ' Entity already equals value here, so any call back into this setter from Add
                    ' stops at the guard above.
                    value.PI_LookupValues.Add(Me)
                    ' Writes the backing field directly because the ID_PI_LookupMaster setter
                    ' would now throw. For example, a master with ID 7 sets the key to 7.
                    Me._ID_PI_LookupMaster = value.ID
                Else
                    Me._ID_PI_LookupMaster = CType(Nothing, Long?)
                End If
                Me.SendPropertyChanged("PI_LookupMaster")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Always sends the shared empty-name arguments. Derived classes may override this.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new argument object per call carrying the name of the changed property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' The EntitySet calls this when a tracker is added. It signals a change on this object, then
    ''' points the tracker's PI_LookupValue back here.
    ''' </summary>
    Private Sub attach_PI_ActivityTrackers(ByVal entity As PI_ActivityTracker)
        Me.SendPropertyChanging()
        entity.PI_LookupValue = Me
    End Sub

    ''' <summary>
    ''' Called when a tracker is removed from the set. It clears the tracker's back-reference.
    ''' </summary>
    Private Sub detach_PI_ActivityTrackers(ByVal entity As PI_ActivityTracker)
        Me.SendPropertyChanging()
        entity.PI_LookupValue = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the tracker callbacks, for project documents added to the set.
    ''' </summary>
    Private Sub attach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
        Me.SendPropertyChanging()
        entity.PI_LookupValue = Me
    End Sub

    ''' <summary>
    ''' Clears the removed document's PI_LookupValue reference.
    ''' </summary>
    Private Sub detach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
        Me.SendPropertyChanging()
        entity.PI_LookupValue = Nothing
    End Sub
End Class
