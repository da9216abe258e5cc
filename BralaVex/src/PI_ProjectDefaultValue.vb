' Maps one row of dbo.PI_ProjectDefaultValues to an object that LINQ to SQL can track and save.
' The row holds a database-generated key, a required client key, three optional lookup keys and
' four audit columns. Each foreign key exists twice: as a raw key property mapped to a column, and
' as an association property backed by an EntityRef that holds the related object. Setting an
' association copies the related object's key into the matching key field and moves this row
' between the related objects' PI_ProjectDefaultValues collections. Once an association is set or
' loaded, setting its raw key throws, so the key and the object cannot disagree.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_ProjectDefaultValues")> _
Public Class PI_ProjectDefaultValue
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared argument with an empty property name is reused for every PropertyChanging event,
    ''' so raising it allocates nothing, but listeners learn only that some property is about to
    ''' change, not which one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    ''' <summary>
    ''' Required client key, typed Integer, so it is 0 until set and goes back to 0 when
    ''' DormeVelClientBasic is set to Nothing.
    ''' </summary>
    Private _ClientID_DormeVelClientBasic As Integer

    ''' <summary>
    ''' Nullable lookup keys: Nothing is stored as a NULL column and means there is no related row.
    ''' </summary>
    Private _ID_PI_RequestType As System.Nullable(Of Long)

    Private _NaturezaId_DormeVelMastNatureza As System.Nullable(Of Integer)

    Private _ID_PI_GasType As System.Nullable(Of Long)

    Private _CreatorUserId As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    ''' <summary>
    ''' Each EntityRef holds the related object for one foreign key and records whether it has been
    ''' loaded or assigned; the key fields above are kept in step with them by the association
    ''' setters.
    ''' </summary>
    Private _PI_GasType As EntityRef(Of PI_GasType)

    Private _PI_RequestType As EntityRef(Of PI_RequestType)

    Private _DormeVelMastNatureza As EntityRef(Of DormeVelMastNatureza)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    ''' <summary>
    ''' Starts every association empty, so HasLoadedOrAssignedValue is False and the raw key setters
    ''' are allowed until an association is assigned or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._PI_GasType = New EntityRef(Of PI_GasType)
        Me._PI_RequestType = New EntityRef(Of PI_RequestType)
        Me._DormeVelMastNatureza = New EntityRef(Of DormeVelMastNatureza)
        Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
    End Sub

    ''' <summary>
    ''' IDENTITY primary key: the database assigns it on insert and AutoSync.OnInsert copies the new
    ''' value back, so a new object reads 0 until it has been submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Both events fire and the field is written only when the value differs, so assigning
            ' the same value again leaves change tracking untouched.
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL column, so unlike the other keys it has no Nothing state; the client object itself
    ''' is reached through DormeVelClientBasic.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int NOT NULL")> _
    Public Property ClientID_DormeVelClientBasic() As Integer
        Get
            Return Me._ClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Integer)
            If ((Me._ClientID_DormeVelClientBasic = value)  _
                        = false) Then
                ' Once the client record is loaded or assigned, the key cannot change on its own
                ' or it would disagree with that record. Set DormeVelClientBasic instead.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_RequestType", DbType:="BigInt")> _
    Public Property ID_PI_RequestType() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_RequestType
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals treats two Nothing values as equal and Nothing versus a value as
            ' different; for example, going from 5 to Nothing counts as a change and clears the
            ' key.
            If (Me._ID_PI_RequestType.Equals(value) = false) Then
                ' Same guard as the client key: once PI_RequestType holds an object, the key can
                ' only be changed through that property.
                If Me._PI_RequestType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_RequestType = value
                Me.SendPropertyChanged("ID_PI_RequestType")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId_DormeVelMastNatureza", DbType:="Int")> _
    Public Property NaturezaId_DormeVelMastNatureza() As System.Nullable(Of Integer)
        Get
            Return Me._NaturezaId_DormeVelMastNatureza
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._NaturezaId_DormeVelMastNatureza.Equals(value) = false) Then
                ' After the related record is loaded or assigned, change the link through
                ' DormeVelMastNatureza.
                If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._NaturezaId_DormeVelMastNatureza = value
                Me.SendPropertyChanged("NaturezaId_DormeVelMastNatureza")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_GasType", DbType:="BigInt")> _
    Public Property ID_PI_GasType() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_GasType
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_PI_GasType.Equals(value) = false) Then
                ' Same guard for the gas type: once PI_GasType holds an object, change the link
                ' there instead.
                If Me._PI_GasType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_GasType = value
                Me.SendPropertyChanged("ID_PI_GasType")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")> _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Audit column with no related object, so the setter has no foreign-key guard and only
            ' compares, writes and notifies.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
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
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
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
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ThisKey ID_PI_GasType is matched against OtherKey ID on PI_GasType; IsForeignKey marks this
    ''' row as the side that holds the key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_GasType_PI_ProjectDefaultValue", Storage:="_PI_GasType", ThisKey:="ID_PI_GasType", OtherKey:="ID", IsForeignKey:=true)> _
    Public Property PI_GasType() As PI_GasType
        Get
            ' Reading Entity can trigger a deferred load of the gas type when the object is
            ' attached to a DataContext.
            Return Me._PI_GasType.Entity
        End Get
        Set(ByVal value As PI_GasType)
            Dim previousValue As PI_GasType = Me._PI_GasType.Entity
            ' The body runs when the new object differs, or when the reference was never loaded or
            ' assigned; in the second case even assigning Nothing runs once and marks the
            ' reference as assigned, after which the key setter throws.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._PI_GasType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' Detaches in both directions: the reference is cleared first, then this row
                    ' is dropped from the old gas type's collection.
                    Me._PI_GasType.Entity = Nothing
                    previousValue.PI_ProjectDefaultValues.Remove(Me)
                End If
                Me._PI_GasType.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding this row to the new parent's collection keeps both sides of the
                    ' relation in step in memory.
                    value.PI_ProjectDefaultValues.Add(Me)
                    ' The key field is written directly, because the ID_PI_GasType setter would
                    ' throw now that the reference is assigned; assigning a gas type whose ID is 7
                    ' leaves ID_PI_GasType at 7, and only PropertyChanged for PI_GasType is
                    ' raised, not one for the key.
                    Me._ID_PI_GasType = value.ID
                Else
                    Me._ID_PI_GasType = Nothing
                End If
                Me.SendPropertyChanged("PI_GasType")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_PI_ProjectDefaultValue", Storage:="_PI_RequestType", ThisKey:="ID_PI_RequestType", OtherKey:="ID", IsForeignKey:=true)> _
    Public Property PI_RequestType() As PI_RequestType
        Get
            Return Me._PI_RequestType.Entity
        End Get
        Set(ByVal value As PI_RequestType)
            ' Same pattern as PI_GasType: detach from the old request type, attach to the new one
            ' and copy its ID into the key field, or clear the key when given Nothing.
            Dim previousValue As PI_RequestType = Me._PI_RequestType.Entity
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._PI_RequestType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_RequestType.Entity = Nothing
                    previousValue.PI_ProjectDefaultValues.Remove(Me)
                End If
                Me._PI_RequestType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ProjectDefaultValues.Add(Me)
                    Me._ID_PI_RequestType = value.ID
                Else
                    Me._ID_PI_RequestType = Nothing
                End If
                Me.SendPropertyChanged("PI_RequestType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Here OtherKey is NaturezaId, so the value copied into this row's key is the related object's
    ''' NaturezaId rather than an ID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastNatureza_PI_ProjectDefaultValue", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId_DormeVelMastNatureza", OtherKey:="NaturezaId", IsForeignKey:=true)> _
    Public Property DormeVelMastNatureza() As DormeVelMastNatureza
        Get
            Return Me._DormeVelMastNatureza.Entity
        End Get
        Set(ByVal value As DormeVelMastNatureza)
            Dim previousValue As DormeVelMastNatureza = Me._DormeVelMastNatureza.Entity
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._DormeVelMastNatureza.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastNatureza.Entity = Nothing
                    previousValue.PI_ProjectDefaultValues.Remove(Me)
                End If
                Me._DormeVelMastNatureza.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ProjectDefaultValues.Add(Me)
                    Me._NaturezaId_DormeVelMastNatureza = value.NaturezaId
                Else
                    Me._NaturezaId_DormeVelMastNatureza = Nothing
                End If
                Me.SendPropertyChanged("DormeVelMastNatureza")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the one association whose key column is NOT NULL, so clearing it cannot store
    ''' Nothing in the key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ProjectDefaultValue", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)> _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(ByVal value As DormeVelClientBasic)
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_ProjectDefaultValues.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ProjectDefaultValues.Add(Me)
                    ' The private field is written directly because ClientID_DormeVelClientBasic
                    ' would throw while the reference is assigned.
                    Me._ClientID_DormeVelClientBasic = value.ClientID
                Else
                    ' With no Nothing for an Integer, clearing the client sets the key to 0; a row
                    ' whose client had ClientID 12 ends up with key 0.
                    Me._ClientID_DormeVelClientBasic = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    Public Event PropertyChanging As ComponentModel.PropertyChangingEventHandler Implements ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised before each field write, so a tracker such as a DataContext can record the object's
    ''' state before it changes.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the delegate field VB creates behind the event; it is Nothing
        ' while no handler is attached, and then nothing is raised.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, PI_ProjectDefaultValue.emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Raised after the write with the property's name, and a new argument object is made for each
    ''' call.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
