' Maps each row of the dbo.PI_BackupTypes table to an object for LINQ to SQL. Each row has an
' identity key, a description, a nullable active flag and two child collections whose rows point
' back through ID_PI_BackupTypes. Every column setter acts only when the value differs: it raises
' PropertyChanging before writing its field and PropertyChanged after, so a DataContext can track
' edits. Adding or removing a child runs the attach or detach callback bound in the constructor.
' That callback repoints the child's PI_BackupType reference so both ends of the relationship stay
' in step.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_BackupTypes")> _
Public Class PI_BackupType
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared args object is passed with every changing notification, so handlers learn which
    ''' object is about to change but not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _Description As String

    Private _IsActive As Nullable(Of Boolean)

    Private _PI_BackupContents As EntitySet(Of PI_BackupContent)

    Private _PI_BackupHistories As EntitySet(Of PI_BackupHistory)

    Public Sub New()
        MyBase.New()
        ' The sets are built here rather than lazily, so the collection getters never return
        ' Nothing; the delegates bound to each set run when a child is added or removed.
        Me._PI_BackupContents = New EntitySet(Of PI_BackupContent)(AddressOf Me.attach_PI_BackupContents, AddressOf Me.detach_PI_BackupContents)
        Me._PI_BackupHistories = New EntitySet(Of PI_BackupHistory)(AddressOf Me.attach_PI_BackupHistories, AddressOf Me.detach_PI_BackupHistories)
    End Sub

    ''' <summary>
    ''' The database identity supplies this value; AutoSync.OnInsert has LINQ to SQL read the
    ''' generated key back into _ID after an insert, writing the Storage field directly instead of
    ''' going through this setter.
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

    <Column(Storage:="_Description", DbType:="NVarChar(200)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' String.Equals is ordinal and case-sensitive and treats two Nothing values as equal,
            ' so changing "abc" to "ABC" raises both events while Nothing to Nothing raises none.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Column(Storage:="_IsActive", DbType:="Bit")> _
    Public Property IsActive() As Nullable(Of Boolean)
        Get
            Return Me._IsActive
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ' Nullable equality compares HasValue first, so Nothing to False counts as a change
            ' and Nothing to Nothing does not.
            If (Me._IsActive.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsActive = value
                Me.SendPropertyChanged("IsActive")
            End If
        End Set
    End Property

    <Association(Name:="PI_BackupType_PI_BackupContent", Storage:="_PI_BackupContents", ThisKey:="ID", OtherKey:="ID_PI_BackupTypes")> _
    Public Property PI_BackupContents() As EntitySet(Of PI_BackupContent)
        Get
            Return Me._PI_BackupContents
        End Get
        Set(ByVal value As EntitySet(Of PI_BackupContent))
            ' Assign refills the existing set instead of swapping the instance, so the attach and
            ' detach callbacks still run for the entities it adds and removes.
            Me._PI_BackupContents.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_BackupType_PI_BackupHistory", Storage:="_PI_BackupHistories", ThisKey:="ID", OtherKey:="ID_PI_BackupTypes")> _
    Public Property PI_BackupHistories() As EntitySet(Of PI_BackupHistory)
        Get
            Return Me._PI_BackupHistories
        End Get
        Set(ByVal value As EntitySet(Of PI_BackupHistory))
            Me._PI_BackupHistories.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, PI_BackupType.emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    Private Sub attach_PI_BackupContents(ByVal entity As PI_BackupContent)
        ' The changing notification marks this parent as about to change before the child's
        ' back-reference is pointed at it.
        Me.SendPropertyChanging()
        entity.PI_BackupType = Me
    End Sub

    Private Sub detach_PI_BackupContents(ByVal entity As PI_BackupContent)
        Me.SendPropertyChanging()
        entity.PI_BackupType = Nothing
    End Sub

    Private Sub attach_PI_BackupHistories(ByVal entity As PI_BackupHistory)
        Me.SendPropertyChanging()
        entity.PI_BackupType = Me
    End Sub

    Private Sub detach_PI_BackupHistories(ByVal entity As PI_BackupHistory)
        Me.SendPropertyChanging()
        entity.PI_BackupType = Nothing
    End Sub

End Class
