Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

''' <summary>
''' One log line of a completed job. Each row links to its PI_Jobs_Completed row through
''' ID_PI_Jobs_Completed.
''' </summary>
<Table(Name:="dbo.PI_JObS_Completed_Log")> _
Public Class PI_JObS_Completed_Log
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Private Fields"

    ''' <summary>
    ''' A single shared args object with an empty property name is reused for every PropertyChanging
    ''' event, so listeners learn that some property is about to change but not which one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Backing field of the identity key; the database assigns it on insert and AutoSync.OnInsert
    ''' copies it back into the entity after SubmitChanges.
    ''' </summary>
    Private _ID As Long

    ''' <summary>
    ''' Foreign key to PI_Jobs_Completed.ID; the PI_Jobs_Completed setter also writes this field,
    ''' keeping it in step with the loaded parent.
    ''' </summary>
    Private _ID_PI_Jobs_Completed As Long?

    Private _Description As String

    Private _CreatedUserId As Integer?

    Private _CreatedDate As Date?

    Private _PI_Jobs_Completed As EntityRef(Of PI_Jobs_Completed)

#End Region

    Public Sub New()
        MyBase.New()
        ' The EntityRef is created here so that Entity and HasLoadedOrAssignedValue can be read
        ' before any parent has been loaded or assigned.
        Me._PI_Jobs_Completed = New EntityRef(Of PI_Jobs_Completed)()
    End Sub

#Region "Public Properties"

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Events fire only when the value really changes; assigning the current ID again
            ' raises nothing.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_Jobs_Completed", DbType:="BigInt")> _
    Public Property ID_PI_Jobs_Completed() As Long?
        Get
            Return Me._ID_PI_Jobs_Completed
        End Get
        Set(ByVal value As Long?)
            ' Nullable Equals treats two Nothing values as equal, so Nothing to Nothing is no
            ' change, while Nothing to 5 is one.
            If (Me._ID_PI_Jobs_Completed.Equals(value) = False) Then
                ' Once a parent entity has been loaded or assigned, the key can only change
                ' through the PI_Jobs_Completed property; setting the key directly throws.
                If Me._PI_Jobs_Completed.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Jobs_Completed = value
                Me.SendPropertyChanged("ID_PI_Jobs_Completed")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="VarChar(MAX)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side; Nothing and an empty string
            ' count as different, so switching between them raises events.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As Integer?
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As Integer?)
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As Date?
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As Date?)
            If (Me._CreatedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Association(Name:="PI_Jobs_Completed_PI_JObS_Completed_Log", Storage:="_PI_Jobs_Completed", ThisKey:="ID_PI_Jobs_Completed", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_Jobs_Completed() As PI_Jobs_Completed
        Get
            Return Me._PI_Jobs_Completed.Entity
        End Get
        Set(ByVal value As PI_Jobs_Completed)
            Dim previousValue As PI_Jobs_Completed = Me._PI_Jobs_Completed.Entity
            ' Also runs when the value is unchanged but the reference was never loaded or
            ' assigned, so the first assignment, even of Nothing, marks it as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_Jobs_Completed.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' Both sides of the link are kept in step: this row leaves the old parent's log
                ' collection here and joins the new parent's below.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Jobs_Completed.Entity = Nothing
                    previousValue.PI_JObS_Completed_Logs.Remove(Me)
                End If
                Me._PI_Jobs_Completed.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_JObS_Completed_Logs.Add(Me)
                    ' The key is copied from the parent, e.g. a parent with ID 42 gives
                    ' ID_PI_Jobs_Completed 42; writing the field directly skips the key setter's
                    ' check and events.
                    Me._ID_PI_Jobs_Completed = value.ID
                Else
                    ' With no parent, the key becomes an empty Long?.
                    Me._ID_PI_Jobs_Completed = New Long?()
                End If
                Me.SendPropertyChanged("PI_Jobs_Completed")
            End If
        End Set
    End Property

#End Region

#Region "INotifyPropertyChanging Members"

    Public Event PropertyChanging(ByVal sender As Object, ByVal e As PropertyChangingEventArgs) Implements INotifyPropertyChanging.PropertyChanging

    Protected Overridable Sub SendPropertyChanging()
        ' The event is raised only when at least one handler is attached.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' Unlike PropertyChanging, each PropertyChanged carries the name of the property that
            ' changed.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class
