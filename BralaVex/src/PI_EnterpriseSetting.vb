' Maps one row of dbo.PI_EnterpriseSettings to an object that System.Data.Linq can query, track
' and save. Each column property keeps its value in a private field. When a new value differs from
' the stored one, the setter calls a partial Changing hook, raises PropertyChanging, writes the
' field, raises PropertyChanged with the property name, then calls a partial Changed hook. A
' DataContext learns of edits through these two events. The client key and the DormeVelClientBasic
' reference share state: the reference setter keeps the key in step, and the key setter refuses
' changes once the reference is set.
Imports System
Imports System.Data
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_EnterpriseSettings")> _
Partial Public Class PI_EnterpriseSetting
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared args object with an empty property name is reused for every PropertyChanging
    ''' event. Listeners therefore learn that something is about to change but not which property,
    ''' and no new args object is made per change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Primary key. The database assigns it on insert, so on a new object it stays 0 until the
    ''' insert copies the new value back here.
    ''' </summary>
    Private _ID As Long

    ''' <summary>
    ''' Foreign key to the client's ClientID, where Nothing means no client. Once
    ''' _DormeVelClientBasic is loaded or assigned, this must equal that client's ClientID, and only
    ''' the reference setter keeps it so.
    ''' </summary>
    Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)

    Private _EnableGEOFencing As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Held as a nullable Int, so Nothing and 0 are different stored values and setting one over
    ''' the other counts as a change.
    ''' </summary>
    Private _Radius As System.Nullable(Of Integer)

    Private _HomeScreen As System.Nullable(Of Long)

    ''' <summary>
    ''' Mapped to VarChar(10). The setter does no length check, so a longer string is kept in memory
    ''' and only the database can refuse it.
    ''' </summary>
    Private _Culture As String

    ''' <summary>
    ''' Mapped to VarChar(100), with no length check in the setter either.
    ''' </summary>
    Private _TimeZone As String

    Private _IsBackToList As System.Nullable(Of Boolean)

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _EnableOBJLVLChecklist As System.Nullable(Of Boolean)

    Private _EnableObjectGroup As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Besides ID, the only non-nullable column, mapped to Int NOT NULL. A new object therefore
    ''' saves 0 here unless the property is set.
    ''' </summary>
    Private _PasswordPeriodicexpiry As Integer

    ''' <summary>
    ''' This holds the client record once it has been loaded or assigned. That state decides
    ''' whether ClientID_DormeVelClientBasic may still be set directly.
    ''' </summary>
    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    #Region "Extensibility Method Definitions"
    Partial Private Sub OnLoaded()
    End Sub
    Partial Private Sub OnValidate(ByVal action As System.Data.Linq.ChangeAction)
    End Sub
    Partial Private Sub OnCreated()
    End Sub
    Partial Private Sub OnIDChanging(ByVal value As Long)
    End Sub
    Partial Private Sub OnIDChanged()
    End Sub
    Partial Private Sub OnClientID_DormeVelClientBasicChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnClientID_DormeVelClientBasicChanged()
    End Sub
    Partial Private Sub OnEnableGEOFencingChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnEnableGEOFencingChanged()
    End Sub
    Partial Private Sub OnRadiusChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnRadiusChanged()
    End Sub
    Partial Private Sub OnHomeScreenChanging(ByVal value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnHomeScreenChanged()
    End Sub
    Partial Private Sub OnCultureChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnCultureChanged()
    End Sub
    Partial Private Sub OnTimeZoneChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnTimeZoneChanged()
    End Sub
    Partial Private Sub OnIsBackToListChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsBackToListChanged()
    End Sub
    Partial Private Sub OnCreatedUserIdChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCreatedUserIdChanged()
    End Sub
    Partial Private Sub OnCreatedDateChanging(ByVal value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreatedDateChanged()
    End Sub
    Partial Private Sub OnModifiedUserIdChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnModifiedUserIdChanged()
    End Sub
    Partial Private Sub OnModifiedDateChanging(ByVal value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnModifiedDateChanged()
    End Sub
    Partial Private Sub OnEnableOBJLVLChecklistChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnEnableOBJLVLChecklistChanged()
    End Sub
    Partial Private Sub OnEnableObjectGroupChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnEnableObjectGroupChanged()
    End Sub
    Partial Private Sub OnPasswordPeriodicexpiryChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnPasswordPeriodicexpiryChanged()
    End Sub
    #End Region

    ''' <summary>
    ''' Starts with an empty EntityRef, so the client reference reads as neither loaded nor assigned
    ''' and the key setter stays free until a client is assigned. OnCreated runs last, so a hook
    ''' sees the fields in that state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me._DormeVelClientBasic = CType(Nothing, EntityRef(Of DormeVelClientBasic))
        OnCreated()
    End Sub

    ''' <summary>
    ''' ID is marked as the identity primary key, so inserts leave it to the database and
    ''' AutoSync.OnInsert reads the new value back into _ID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(value As Long)
            ' Comparing first means that assigning the current value raises no events, so the
            ' DataContext sees no change. Every column setter below follows the same pattern.
            If ((Me._ID = value) _
                        = false) Then
                ' The Changing hook runs before the event and before the write, so it can still
                ' read the old field next to the proposed value.
                Me.OnIDChanging(value)
                Me.SendPropertyChanging
                Me._ID = value
                ' Raised after the write, so a listener that reads ID back gets the new value.
                Me.SendPropertyChanged("ID")
                Me.OnIDChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")> _
Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
        Get
            Return Me._ClientID_DormeVelClientBasic
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals treats two Nothing values as equal and Nothing as unequal to any
            ' number. For example, Nothing to 5 is a change, but Nothing to Nothing is not.
            If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then
                ' Once the client object has been loaded or assigned, changing the raw key
                ' throws. This stops the key and the reference from naming different clients.
                ' To move the record to another client at that point, set DormeVelClientBasic
                ' instead.
                If ((Me._DormeVelClientBasic.HasLoadedOrAssignedValue = true)) Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                ' The throw above comes before any hook or event, so a refused change leaves the
                ' field and the listeners untouched.
                Me.OnClientID_DormeVelClientBasicChanging(value)
                Me.SendPropertyChanging
                Me._ClientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
                Me.OnClientID_DormeVelClientBasicChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableGEOFencing", DbType:="Bit")> _
Public Property EnableGEOFencing() As System.Nullable(Of Boolean)
        Get
            Return Me._EnableGEOFencing
        End Get
        Set(value As System.Nullable(Of Boolean))
            ' Nullable Equals keeps Nothing, False and True apart, so moving from Nothing to False
            ' counts as a change and raises both events.
            If (Me._EnableGEOFencing.Equals(value) = false) Then
                Me.OnEnableGEOFencingChanging(value)
                Me.SendPropertyChanging
                Me._EnableGEOFencing = value
                Me.SendPropertyChanged("EnableGEOFencing")
                Me.OnEnableGEOFencingChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Radius", DbType:="Int")> _
Public Property Radius() As System.Nullable(Of Integer)
        Get
            Return Me._Radius
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nothing and 0 are distinct here, so setting the radius from unset to 0 raises both
            ' events.
            If (Me._Radius.Equals(value) = false) Then
                Me.OnRadiusChanging(value)
                Me.SendPropertyChanging
                Me._Radius = value
                Me.SendPropertyChanged("Radius")
                Me.OnRadiusChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HomeScreen", DbType:="BigInt")> _
Public Property HomeScreen() As System.Nullable(Of Long)
        Get
            Return Me._HomeScreen
        End Get
        Set(value As System.Nullable(Of Long))
            If (Me._HomeScreen.Equals(value) = false) Then
                Me.OnHomeScreenChanging(value)
                Me.SendPropertyChanging
                Me._HomeScreen = value
                Me.SendPropertyChanged("HomeScreen")
                Me.OnHomeScreenChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Culture", DbType:="VarChar(10)")> _
Public Property Culture() As String
        Get
            Return Me._Culture
        End Get
        Set(value As String)
            ' The shared String.Equals is ordinal and case-sensitive, and it treats two Nothing
            ' values as equal. Changing only case, such as en-us to en-US, counts as a change, and
            ' so does Nothing to an empty string.
            If ((String.Equals(Me._Culture, value) _
                        = false)) Then
                Me.OnCultureChanging(value)
                Me.SendPropertyChanging
                Me._Culture = value
                Me.SendPropertyChanged("Culture")
                Me.OnCultureChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TimeZone", DbType:="VarChar(100)")> _
Public Property TimeZone() As String
        Get
            Return Me._TimeZone
        End Get
        Set(value As String)
            ' Same ordinal comparison as Culture, so a time zone name that differs only in letter
            ' case counts as a change.
            If ((String.Equals(Me._TimeZone, value) _
                        = false)) Then
                Me.OnTimeZoneChanging(value)
                Me.SendPropertyChanging
                Me._TimeZone = value
                Me.SendPropertyChanged("TimeZone")
                Me.OnTimeZoneChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsBackToList", DbType:="Bit")> _
Public Property IsBackToList() As System.Nullable(Of Boolean)
        Get
            Return Me._IsBackToList
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._IsBackToList.Equals(value) = false) Then
                Me.OnIsBackToListChanging(value)
                Me.SendPropertyChanging
                Me._IsBackToList = value
                Me.SendPropertyChanged("IsBackToList")
                Me.OnIsBackToListChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")> _
Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._CreatedUserId.Equals(value) = false) Then
                Me.OnCreatedUserIdChanging(value)
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
                Me.OnCreatedUserIdChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")> _
Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set(value As System.Nullable(Of Date))
            ' Date comparison includes the time part, so two values on the same day but a second
            ' apart count as different.
            If (Me._CreatedDate.Equals(value) = false) Then
                Me.OnCreatedDateChanging(value)
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
                Me.OnCreatedDateChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")> _
Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = false) Then
                Me.OnModifiedUserIdChanging(value)
                Me.SendPropertyChanging
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
                Me.OnModifiedUserIdChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.OnModifiedDateChanging(value)
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
                Me.OnModifiedDateChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableOBJLVLChecklist", DbType:="Bit")> _
Public Property EnableOBJLVLChecklist() As System.Nullable(Of Boolean)
        Get
            Return Me._EnableOBJLVLChecklist
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._EnableOBJLVLChecklist.Equals(value) = false) Then
                Me.OnEnableOBJLVLChecklistChanging(value)
                Me.SendPropertyChanging
                Me._EnableOBJLVLChecklist = value
                Me.SendPropertyChanged("EnableOBJLVLChecklist")
                Me.OnEnableOBJLVLChecklistChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableObjectGroup", DbType:="Bit")> _
Public Property EnableObjectGroup() As System.Nullable(Of Boolean)
        Get
            Return Me._EnableObjectGroup
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._EnableObjectGroup.Equals(value) = false) Then
                Me.OnEnableObjectGroupChanging(value)
                Me.SendPropertyChanging
                Me._EnableObjectGroup = value
                Me.SendPropertyChanged("EnableObjectGroup")
                Me.OnEnableObjectGroupChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PasswordPeriodicexpiry", DbType:="Int NOT NULL")> _
Public Property PasswordPeriodicexpiry() As Integer
        Get
            Return Me._PasswordPeriodicexpiry
        End Get
        Set(value As Integer)
            ' A plain Integer comparison, since this column cannot hold Nothing.
            If ((Me._PasswordPeriodicexpiry = value) _
                        = false) Then
                Me.OnPasswordPeriodicexpiryChanging(value)
                Me.SendPropertyChanging
                Me._PasswordPeriodicexpiry = value
                Me.SendPropertyChanged("PasswordPeriodicexpiry")
                Me.OnPasswordPeriodicexpiryChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' This links the record to its client through ClientID_DormeVelClientBasic, which matches
    ''' ClientID on the client. Setting it also updates the client's PI_EnterpriseSettings
    ''' collection and the key field.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_EnterpriseSetting", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)> _
Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            ' Returns Nothing when no client is set. Reading Entity can load the client the first
            ' time if the record came from a query with deferred loading.
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(value As DormeVelClientBasic)
            ' The old client is kept so the record can be taken out of that client's collection
            ' after the link is cleared.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            ' The second test makes the setter run even for an equal value while the reference has
            ' never been loaded or assigned. So assigning Nothing to a new object still clears the
            ' key.
            If ((Object.Equals(previousValue, value) _
                        = false) _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                ' A single PropertyChanging covers the whole swap, and this property has no
                ' Changing or Changed hooks.
                Me.SendPropertyChanging
                If ((Not (previousValue) Is Nothing)) Then
                    ' The link is cleared before Remove. If removing from the collection sets this
                    ' property back to Nothing, the test above then finds Nothing equal to Nothing
                    ' on an assigned reference and returns, instead of looping.
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_EnterpriseSettings.Remove(Me)
                End If
                ' The new client is stored before Add. If adding sets this property to the same
                ' client, the equality test finds nothing to do.
                Me._DormeVelClientBasic.Entity = value
                If ((Not (value) Is Nothing)) Then
                    value.PI_EnterpriseSettings.Add(Me)
                    ' The key field is written directly because its setter would throw now
                    ' that the reference is assigned. Assigning a client whose ClientID is 12
                    ' makes the key 12, but no ClientID_DormeVelClientBasic change event is
                    ' raised.
                    Me._ClientID_DormeVelClientBasic = value.ClientID
                Else
                    ' Detaching the client also empties the key, so saving writes a null
                    ' ClientID_DormeVelClientBasic.
                    Me._ClientID_DormeVelClientBasic = CType(Nothing, Nullable(Of Integer))
                End If
                ' Only DormeVelClientBasic is named in the change notice, even though the key
                ' field changed as well.
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A DataContext tracking this object attaches here to learn that it is about to change.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable, so a derived class can change how the notice goes out. Each setter calls it
    ''' before writing its field.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object is made only when a handler is attached, so setting properties on an
    ''' object with no listeners allocates nothing here.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
