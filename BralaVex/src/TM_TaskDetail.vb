' Maps one row of dbo.TM_TaskDetail for LINQ to SQL: a description, an image name and identifier,
' and created and modified stamps, each with separate internal and external user ids. Its one
' foreign key is held both as the nullable Long ID_TM_Task and as an EntityRef to the TM_Task
' parent, and the two setters keep them consistent. Assigning TM_Task moves this detail between
' the parents' TM_TaskDetails collections and writes the key, while a direct change to ID_TM_Task
' is refused once the reference holds a value. Every setter raises PropertyChanging before and
' PropertyChanged after a store.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.TM_TaskDetail")> _
Public Class TM_TaskDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared argument with an empty name is reused for every PropertyChanging raised by
    ''' any TM_TaskDetail, so handlers cannot tell from it which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_TM_Task As Nullable(Of Long)

    Private _Description As String

    Private _ImageName As String

    Private _ImageID As String

    Private _CreateUserId_Internal As Nullable(Of Long)

    Private _CreateUserId_External As Nullable(Of Long)

    Private _CreationDate As Nullable(Of Date)

    Private _ModifiedUserId_Internal As Nullable(Of Long)

    Private _ModifiedUserId_External As Nullable(Of Long)

    Private _ModifiedDate As Nullable(Of Date)

    Private _TM_Task As EntityRef(Of TM_Task)

    Public Sub New()
        MyBase.New()
        ' The default EntityRef holds no task and reports no assigned value, which lets ID_TM_Task
        ' be set freely on a new object.
        Me._TM_Task = CType(Nothing, EntityRef(Of TM_Task))
    End Sub

    ''' <summary>
    ''' The database fills the BigInt identity, and AutoSync.OnInsert copies it back after the
    ''' insert, so it reads 0 before then.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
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

    <Column(Storage:="_ID_TM_Task", DbType:="BigInt")> _
    Public Property ID_TM_Task() As Nullable(Of Long)
        Get
            Return Me._ID_TM_Task
        End Get
        Set(ByVal value As Nullable(Of Long))
            ' Empty against empty compares equal and raises nothing. A different value is refused
            ' once TM_Task is loaded or assigned, because the key would then disagree with the
            ' task object; reassigning the current value passes without error.
            If (Me._ID_TM_Task.Equals(value) = False) Then
                If Me._TM_Task.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_TM_Task = value
                Me.SendPropertyChanged("ID_TM_Task")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="NVarChar(4000)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' String.Equals here is ordinal and accepts Nothing. The declared lengths of
            ' Description, ImageName and ImageID are not checked by these setters.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Column(Storage:="_ImageName", DbType:="VarChar(200)")> _
    Public Property ImageName() As String
        Get
            Return Me._ImageName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ImageName, value) = False) Then
                Me.SendPropertyChanging()
                Me._ImageName = value
                Me.SendPropertyChanged("ImageName")
            End If
        End Set
    End Property

    <Column(Storage:="_ImageID", DbType:="VarChar(100)")> _
    Public Property ImageID() As String
        Get
            Return Me._ImageID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ImageID, value) = False) Then
                Me.SendPropertyChanging()
                Me._ImageID = value
                Me.SendPropertyChanged("ImageID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four audit user ids are nullable BigInt columns with no association, and this class ties
    ''' them to no other entity or to each other.
    ''' </summary>
    <Column(Storage:="_CreateUserId_Internal", DbType:="BigInt")> _
    Public Property CreateUserId_Internal() As Nullable(Of Long)
        Get
            Return Me._CreateUserId_Internal
        End Get
        Set(ByVal value As Nullable(Of Long))
            If (Me._CreateUserId_Internal.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreateUserId_Internal = value
                Me.SendPropertyChanged("CreateUserId_Internal")
            End If
        End Set
    End Property

    <Column(Storage:="_CreateUserId_External", DbType:="BigInt")> _
    Public Property CreateUserId_External() As Nullable(Of Long)
        Get
            Return Me._CreateUserId_External
        End Get
        Set(ByVal value As Nullable(Of Long))
            If (Me._CreateUserId_External.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreateUserId_External = value
                Me.SendPropertyChanged("CreateUserId_External")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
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

    <Column(Storage:="_ModifiedUserId_Internal", DbType:="BigInt")> _
    Public Property ModifiedUserId_Internal() As Nullable(Of Long)
        Get
            Return Me._ModifiedUserId_Internal
        End Get
        Set(ByVal value As Nullable(Of Long))
            If (Me._ModifiedUserId_Internal.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId_Internal = value
                Me.SendPropertyChanged("ModifiedUserId_Internal")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId_External", DbType:="BigInt")> _
    Public Property ModifiedUserId_External() As Nullable(Of Long)
        Get
            Return Me._ModifiedUserId_External
        End Get
        Set(ByVal value As Nullable(Of Long))
            If (Me._ModifiedUserId_External.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId_External = value
                Me.SendPropertyChanged("ModifiedUserId_External")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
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

    <Association(Name:="TM_Task_TM_TaskDetail", Storage:="_TM_Task", ThisKey:="ID_TM_Task", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property TM_Task() As TM_Task
        Get
            Return Me._TM_Task.Entity
        End Get
        Set(ByVal value As TM_Task)
            Dim previousValue As TM_Task = Me._TM_Task.Entity
            ' The body also runs when the task is unchanged but never loaded or assigned.
            ' Assigning Nothing to a new detail therefore still marks the reference as assigned,
            ' and from then on direct edits of ID_TM_Task are blocked.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._TM_Task.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    ' Clearing the reference before Remove means a callback from the old task's
                    ' collection that sets this property to Nothing finds it already Nothing and
                    ' returns at once.
                    Me._TM_Task.Entity = Nothing
                    previousValue.TM_TaskDetails.Remove(Me)
                End If
                Me._TM_Task.Entity = value
                If ((value Is Nothing) = False) Then
                    ' The task is stored before Add, so a callback that sets TM_Task to the same
                    ' task stops at the equality test instead of recursing.
                    value.TM_TaskDetails.Add(Me)
                    ' The key goes straight into the field because the ID_TM_Task setter would
                    ' throw now that the reference is assigned. A task with ID 42 gives ID_TM_Task
                    ' 42, and assigning Nothing leaves it empty.
                    Me._ID_TM_Task = New Nullable(Of Long)(value.ID)
                Else
                    Me._ID_TM_Task = New Nullable(Of Long)()
                End If
                ' Only the name TM_Task is announced, even though ID_TM_Task changed as well.
                Me.SendPropertyChanged("TM_Task")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' PropertyChangedEvent is the event's hidden delegate field. It is Nothing when there are no
    ''' handlers, and then no event arguments are created.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
