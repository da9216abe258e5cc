' Maps two SQL Server tables to LINQ to SQL entity classes: one row per published application
' version, and one row linking an employee to an access level. Each Column attribute names a
' private backing field as its Storage, and LINQ to SQL fills that field directly when it loads a
' row, without calling the setter. Every public setter first compares the old and new values. Only
' when they differ does it raise PropertyChanging, store the value and raise PropertyChanged with
' the property name, so a change tracker sees each state before and after. The link class also
' keeps its two key fields in step with their EntityRef references and adds or removes itself in
' the referenced entities' PI_EmployeeAccessLevels collections.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' One row of dbo.PI_VersionManagement. It holds plain columns only, with no associations, so every
''' setter follows the same compare, notify, store, notify pattern.
''' </summary>
<Table(Name:="dbo.PI_VersionManagement")> _
Public Class PI_VersionManagement
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance with an empty property name is reused for every PropertyChanging
    ''' raise. Listeners learn that some property is about to change, but only PropertyChanged says
    ''' which one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    ''' <summary>
    ''' Nullable value types mirror nullable columns: Nothing here is read and written as SQL NULL.
    ''' </summary>
    Private _VersionNumber As Long?

    Private _VersionName As String

    Private _AppType As String

    Private _VersionPublishedDate As Date?

    Private _DownloadPath As String

    Private _Active As Boolean?

    Private _CurrentVersion As Boolean?

    Private _CreatedDate As Date?

    Private _NotificationSent As Boolean?

    Private _ReleaseDocumentEN As String

    Private _ReleaseDocumentPT As String

    Private _HideVersion As Boolean?

    Private _CreatedUserId As Integer?

    Private _ModifiedUserId As Integer?

    Private _ModifiedDate As Date?

    Private _AppToken As String

    Private _SenderId As String

    Private _Description As String

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Because of IsDbGenerated, the database assigns the identity value on insert, and
    ''' AutoSync.OnInsert copies that generated value back into _ID after SubmitChanges. Code should
    ''' read ID only after the insert has been submitted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' ID is a non-nullable Long, so plain = is enough. Assigning the same ID again raises
            ' no events.
            If ((Me._ID = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_VersionNumber", DbType:="BigInt")> _
    Public Property VersionNumber() As Long?
        Get
            Return Me._VersionNumber
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal and Nothing versus a number as
            ' different. So Nothing to 5 raises both events, while 5 to 5 raises none.
            If (Me._VersionNumber.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._VersionNumber = value
                Me.SendPropertyChanged("VersionNumber")
            End If
        End Set
    End Property

    <Column(Storage:="_VersionName", DbType:="VarChar(100)")> _
    Public Property VersionName() As String
        Get
            Return Me._VersionName
        End Get
        Set
            ' Shared String.Equals handles Nothing on either side and compares ordinally and
            ' case-sensitively. Changing "Beta" to "beta" counts as a change, and Nothing to
            ' Nothing does not.
            If (String.Equals(Me._VersionName, value) = false) Then
                Me.SendPropertyChanging
                Me._VersionName = value
                Me.SendPropertyChanged("VersionName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any length; only the VarChar(10) column type limits what the database
    ''' will store.
    ''' </summary>
    <Column(Storage:="_AppType", DbType:="VarChar(10)")> _
    Public Property AppType() As String
        Get
            Return Me._AppType
        End Get
        Set
            If (String.Equals(Me._AppType, value) = false) Then
                Me.SendPropertyChanging
                Me._AppType = value
                Me.SendPropertyChanged("AppType")
            End If
        End Set
    End Property

    <Column(Storage:="_VersionPublishedDate", DbType:="DateTime")> _
    Public Property VersionPublishedDate() As Date?
        Get
            Return Me._VersionPublishedDate
        End Get
        Set
            ' Date equality compares ticks. A value with sub-millisecond precision can differ from
            ' the same value after it round-trips through a SQL DateTime column, so a reloaded
            ' date may compare unequal to the one originally assigned.
            If (Me._VersionPublishedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._VersionPublishedDate = value
                Me.SendPropertyChanged("VersionPublishedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_DownloadPath", DbType:="VarChar(200)")> _
    Public Property DownloadPath() As String
        Get
            Return Me._DownloadPath
        End Get
        Set
            If (String.Equals(Me._DownloadPath, value) = false) Then
                Me.SendPropertyChanging
                Me._DownloadPath = value
                Me.SendPropertyChanged("DownloadPath")
            End If
        End Set
    End Property

    <Column(Storage:="_Active", DbType:="Bit")> _
    Public Property Active() As Boolean?
        Get
            Return Me._Active
        End Get
        Set
            If (Me._Active.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Active = value
                Me.SendPropertyChanged("Active")
            End If
        End Set
    End Property

    <Column(Storage:="_CurrentVersion", DbType:="Bit")> _
    Public Property CurrentVersion() As Boolean?
        Get
            Return Me._CurrentVersion
        End Get
        Set
            If (Me._CurrentVersion.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CurrentVersion = value
                Me.SendPropertyChanged("CurrentVersion")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As Date?
        Get
            Return Me._CreatedDate
        End Get
        Set
            If (Me._CreatedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_NotificationSent", DbType:="Bit")> _
    Public Property NotificationSent() As Boolean?
        Get
            Return Me._NotificationSent
        End Get
        Set
            If (Me._NotificationSent.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._NotificationSent = value
                Me.SendPropertyChanged("NotificationSent")
            End If
        End Set
    End Property

    <Column(Storage:="_ReleaseDocumentEN", DbType:="VarChar(200)")> _
    Public Property ReleaseDocumentEN() As String
        Get
            Return Me._ReleaseDocumentEN
        End Get
        Set
            If (String.Equals(Me._ReleaseDocumentEN, value) = false) Then
                Me.SendPropertyChanging
                Me._ReleaseDocumentEN = value
                Me.SendPropertyChanged("ReleaseDocumentEN")
            End If
        End Set
    End Property

    <Column(Storage:="_ReleaseDocumentPT", DbType:="VarChar(200)")> _
    Public Property ReleaseDocumentPT() As String
        Get
            Return Me._ReleaseDocumentPT
        End Get
        Set
            If (String.Equals(Me._ReleaseDocumentPT, value) = false) Then
                Me.SendPropertyChanging
                Me._ReleaseDocumentPT = value
                Me.SendPropertyChanged("ReleaseDocumentPT")
            End If
        End Set
    End Property

    <Column(Storage:="_HideVersion", DbType:="Bit")> _
    Public Property HideVersion() As Boolean?
        Get
            Return Me._HideVersion
        End Get
        Set
            If (Me._HideVersion.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._HideVersion = value
                Me.SendPropertyChanged("HideVersion")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As Integer?
        Get
            Return Me._CreatedUserId
        End Get
        Set
            If (Me._CreatedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As Integer?
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If (Me._ModifiedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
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
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the only Unicode (NVarChar) column in the class; every other text column is VarChar.
    ''' </summary>
    <Column(Storage:="_AppToken", DbType:="NVarChar(MAX)")> _
    Public Property AppToken() As String
        Get
            Return Me._AppToken
        End Get
        Set
            If (String.Equals(Me._AppToken, value) = false) Then
                Me.SendPropertyChanging
                Me._AppToken = value
                Me.SendPropertyChanged("AppToken")
            End If
        End Set
    End Property

    <Column(Storage:="_SenderId", DbType:="VarChar(30)")> _
    Public Property SenderId() As String
        Get
            Return Me._SenderId
        End Get
        Set
            If (String.Equals(Me._SenderId, value) = false) Then
                Me.SendPropertyChanging
                Me._SenderId = value
                Me.SendPropertyChanged("SenderId")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="VarChar(2000)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Called before the field is written, so a handler still sees the original value. A change
    ''' tracker can snapshot the entity at this point.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field Visual Basic creates for the event;
        ' it is Nothing while no handler is attached.
        If ((Not (Me.PropertyChangingEvent) Is Nothing) _
                    = true) Then
            RaiseEvent PropertyChanging(Me, PI_VersionManagement.emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Checking for handlers first skips creating a new PropertyChangedEventArgs when nobody
        ' listens.
        If ((Not (Me.PropertyChangedEvent) Is Nothing) _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

''' <summary>
''' One row of dbo.PI_EmployeeAccessLevels, linking one employee to one access level. Each link has
''' a raw key column plus an EntityRef to the referenced object, and the association setters keep
''' the two in agreement.
''' </summary>
<Table(Name:="dbo.PI_EmployeeAccessLevels")> _
Public Class PI_EmployeeAccessLevel
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' The same shared, nameless PropertyChanging arguments as in PI_VersionManagement, used for
    ''' every property here.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    ''' <summary>
    ''' Raw key for the employee link. Row loading writes it directly, and the DormeVelEmployeeBasic
    ''' setter overwrites it whenever the reference changes.
    ''' </summary>
    Private _EmployeeId_dormevelEmployeeBasics As Integer?

    Private _AccesslevelId_dormevelAccesslevel As Integer?

    Private _CreatorUserId As Long?

    Private _CreationDate As Date?

    ''' <summary>
    ''' Holds the referenced employee. HasLoadedOrAssignedValue becomes True once the reference is
    ''' loaded from the database or assigned, and from then on the key setter refuses changes.
    ''' </summary>
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Private _DormeVelAccessLevel As EntityRef(Of DormeVelAccessLevel)

    Public Sub New()
        MyBase.New
        ' Both references start in the unloaded, unassigned state, so on a new object the raw key
        ' setters accept writes until a reference is set.
        Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
        Me._DormeVelAccessLevel = New EntityRef(Of DormeVelAccessLevel)()
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_EmployeeId_dormevelEmployeeBasics", DbType:="Int")> _
    Public Property EmployeeId_dormevelEmployeeBasics() As Integer?
        Get
            Return Me._EmployeeId_dormevelEmployeeBasics
        End Get
        Set
            If (Me._EmployeeId_dormevelEmployeeBasics.Equals(value) = false) Then
                ' Once the employee reference is loaded or assigned, the raw key may no longer
                ' change on its own, because it would contradict the reference. Set
                ' DormeVelEmployeeBasic instead. Writing the same value passes, because the
                ' equality check comes first.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._EmployeeId_dormevelEmployeeBasics = value
                Me.SendPropertyChanged("EmployeeId_dormevelEmployeeBasics")
            End If
        End Set
    End Property

    <Column(Storage:="_AccesslevelId_dormevelAccesslevel", DbType:="Int")> _
    Public Property AccesslevelId_dormevelAccesslevel() As Integer?
        Get
            Return Me._AccesslevelId_dormevelAccesslevel
        End Get
        Set
            If (Me._AccesslevelId_dormevelAccesslevel.Equals(value) = false) Then
                ' Same rule as the employee key: with the access level reference loaded or
                ' assigned, change DormeVelAccessLevel instead of this key.
                If Me._DormeVelAccessLevel.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._AccesslevelId_dormevelAccesslevel = value
                Me.SendPropertyChanged("AccesslevelId_dormevelAccesslevel")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like CreationDate, this is a plain column with no association, so it can be changed freely,
    ''' regardless of either reference.
    ''' </summary>
    <Column(Storage:="_CreatorUserId", DbType:="BigInt")> _
    Public Property CreatorUserId() As Long?
        Get
            Return Me._CreatorUserId
        End Get
        Set
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As Date?
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this side as the holder of the key. EmployeeId_dormevelEmployeeBasics
    ''' here matches EmployeeId on the employee.
    ''' </summary>
    <Association(Name:="DormeVelEmployeeBasic_PI_EmployeeAccessLevel", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_dormevelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            ' When this object is attached to a DataContext with deferred loading, reading Entity
            ' on an unloaded reference can query the employee row by the current key.
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set
            ' The old employee is captured before anything changes, so it can be detached from
            ' this row afterwards.
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' The setter also runs when the value is unchanged but the reference was never loaded
            ' or assigned. Example: a new link with key 7 and no loaded employee is assigned
            ' Nothing. Old and new are both Nothing, but HasLoadedOrAssignedValue is False, so the
            ' body runs, the reference becomes assigned and the key becomes Nothing.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is emptied before Remove runs, so anything triggered by Remove
                    ' finds this row already detached from the old employee.
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    ' Removes this row from the old employee's collection, so the in-memory graph
                    ' no longer lists it there.
                    previousValue.PI_EmployeeAccessLevels.Remove(Me)
                End If
                ' Assigning Entity marks the reference as assigned, even when value is Nothing.
                ' After this, the raw key setter throws on any differing value.
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adds this row to the new employee's collection, keeping both ends of the
                    ' link consistent in memory.
                    value.PI_EmployeeAccessLevels.Add(Me)
                    ' The key field is written directly, bypassing its own setter, which would
                    ' throw now that the reference has a value. Key and reference therefore
                    ' always agree, and only the DormeVelEmployeeBasic change is announced.
                    Me._EmployeeId_dormevelEmployeeBasics = value.EmployeeId
                Else
                    ' Clearing the reference also clears the key, so on submit the column is
                    ' written as NULL.
                    Me._EmployeeId_dormevelEmployeeBasics = Nothing
                End If
                ' Only the association change is announced; listeners see no separate
                ' PropertyChanged for the key field.
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This side holds the key. AccesslevelId_dormevelAccesslevel here matches AccessLevelId on
    ''' the access level.
    ''' </summary>
    <Association(Name:="DormeVelAccessLevel_PI_EmployeeAccessLevel", Storage:="_DormeVelAccessLevel", ThisKey:="AccesslevelId_dormevelAccesslevel", OtherKey:="AccessLevelId", IsForeignKey:=true)> _
    Public Property DormeVelAccessLevel() As DormeVelAccessLevel
        Get
            ' As with the employee reference, reading Entity here may load the access level on
            ' first use.
            Return Me._DormeVelAccessLevel.Entity
        End Get
        Set
            Dim previousValue As DormeVelAccessLevel = Me._DormeVelAccessLevel.Entity
            ' The same rule as the employee setter: it runs when the value differs or the
            ' reference has not yet been loaded or assigned.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._DormeVelAccessLevel.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' Cleared first for the same reason as in DormeVelEmployeeBasic: a callback from
                ' Remove then finds nothing to change.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAccessLevel.Entity = Nothing
                    previousValue.PI_EmployeeAccessLevels.Remove(Me)
                End If
                Me._DormeVelAccessLevel.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Registers this row in the new access level's collection before the key is
                    ' copied.
                    value.PI_EmployeeAccessLevels.Add(Me)
                    ' Example: an access level whose AccessLevelId is 4 sets this key to 4, which
                    ' becomes the column value on submit.
                    Me._AccesslevelId_dormevelAccesslevel = value.AccessLevelId
                Else
                    Me._AccesslevelId_dormevelAccesslevel = Nothing
                End If
                ' Raised once, after key and reference have both been updated.
                Me.SendPropertyChanged("DormeVelAccessLevel")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Same behavior as in PI_VersionManagement: it fires before the field write, with the shared
    ''' nameless arguments.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing) _
                    = true) Then
            RaiseEvent PropertyChanging(Me, PI_EmployeeAccessLevel.emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Carries the changed property's name. For association changes this is the reference name,
    ''' never the key name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing) _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
