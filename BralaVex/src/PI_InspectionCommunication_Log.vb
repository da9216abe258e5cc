' Maps rows of dbo.PI_InspectionCommunication_Log to objects for LINQ to SQL and keeps two foreign
' keys in step with the parent objects they point to. Plain columns use the same
' compare-then-notify setter as the other entities. For each link the class holds both a raw key
' field and an EntityRef. The association property writes the EntityRef, updates the parent's
' PI_InspectionCommunication_Logs collection and copies the parent's key into the field, while the
' key property refuses changes once the EntityRef holds a value. Callers that already have the
' parent object should therefore set the association, and set the key only while the link was
' never loaded or assigned.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

''' <summary>
''' Each log row can link to a PI_Jobs_Completed row and a DormeVelAgendamentor row. The two links are
''' independent, and each setter touches only its own key.
''' </summary>
<Table(Name:="dbo.PI_InspectionCommunication_Log")> _
Public Class PI_InspectionCommunication_Log
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Private Fields"

    ''' <summary>
    ''' This instance is reused for every PropertyChanging event; its empty name tells listeners
    ''' only that some property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    ''' <summary>
    ''' Raw key for the PI_Jobs_Completed link. The association setter writes this field directly,
    ''' so it can change without an ID_PI_Jobs_Completed changed event.
    ''' </summary>
    Private _ID_PI_Jobs_Completed As Long?

    Private _AgendamentorId_CH_tblagendamentor As Integer?

    Private _Description As String

    Private _CreatedUserId As Integer?

    Private _CreatedDate As Date?

    ''' <summary>
    ''' This key column has no EntityRef in this class, so its setter has no link check.
    ''' </summary>
    Private _ID_PI_Establishment As Long?

    ''' <summary>
    ''' These hold the two parent objects. HasLoadedOrAssignedValue stays False until a parent is
    ''' loaded or a setter assigns one, and that flag drives both the key guards and the association
    ''' setters.
    ''' </summary>
    Private _PI_Jobs_Completed As EntityRef(Of PI_Jobs_Completed)

    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)

#End Region

    Public Sub New()
        MyBase.New()
        ' Both EntityRef fields start empty, so a new log has no loaded link and its keys can be
        ' set freely until an association is assigned.
        Me._PI_Jobs_Completed = New EntityRef(Of PI_Jobs_Completed)()
        Me._DormeVelAgendamentor = New EntityRef(Of DormeVelAgendamentor)()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' After an insert, the database identity is read back into _ID through Storage, bypassing this
    ''' setter.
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

    <Column(Storage:="_ID_PI_Jobs_Completed", DbType:="BigInt")> _
    Public Property ID_PI_Jobs_Completed() As Long?
        Get
            Return Me._ID_PI_Jobs_Completed
        End Get
        Set(ByVal value As Long?)
            If (Me._ID_PI_Jobs_Completed.Equals(value) = False) Then
                ' This guard keeps the key and the held parent from disagreeing: once a parent is
                ' loaded or assigned, changing the key throws. Example: after PI_Jobs_Completed is
                ' set to a parent with ID 9, assigning 9 again fails the equality test and does
                ' nothing, but assigning 10 throws.
                If Me._PI_Jobs_Completed.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Jobs_Completed = value
                Me.SendPropertyChanged("ID_PI_Jobs_Completed")
            End If
        End Set
    End Property

    <Column(Storage:="_AgendamentorId_CH_tblagendamentor", DbType:="Int")> _
    Public Property AgendamentorId_CH_tblagendamentor() As Integer?
        Get
            Return Me._AgendamentorId_CH_tblagendamentor
        End Get
        Set(ByVal value As Integer?)
            If (Me._AgendamentorId_CH_tblagendamentor.Equals(value) = False) Then
                ' The same rule applies to the DormeVelAgendamentor link. Its key is Integer while
                ' the other is Long, matching the column types.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._AgendamentorId_CH_tblagendamentor = value
                Me.SendPropertyChanged("AgendamentorId_CH_tblagendamentor")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="VarChar(MAX)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals accepts Nothing on either side, and Nothing differs from an
            ' empty string, so replacing Nothing with "" raises both events.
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

    <Column(Storage:="_ID_PI_Establishment", DbType:="BigInt")> _
    Public Property ID_PI_Establishment() As Long?
        Get
            Return Me._ID_PI_Establishment
        End Get
        Set(ByVal value As Long?)
            If (Me._ID_PI_Establishment.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_PI_Establishment = value
                Me.SendPropertyChanged("ID_PI_Establishment")
            End If
        End Set
    End Property

    <Association(Name:="PI_Jobs_Completed_PI_InspectionCommunication_Log", Storage:="_PI_Jobs_Completed", ThisKey:="ID_PI_Jobs_Completed", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_Jobs_Completed() As PI_Jobs_Completed
        Get
            Return Me._PI_Jobs_Completed.Entity
        End Get
        Set(ByVal value As PI_Jobs_Completed)
            Dim previousValue As PI_Jobs_Completed = Me._PI_Jobs_Completed.Entity
            ' The steps below run when the parent differs, or when the EntityRef has neither
            ' loaded nor been assigned a value. That second test lets assigning Nothing to a fresh
            ' log still go through.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_Jobs_Completed.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The old link is cleared before this log is removed from the old parent's
                ' collection, so during that removal the log no longer points at the old parent.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Jobs_Completed.Entity = Nothing
                    previousValue.PI_InspectionCommunication_Logs.Remove(Me)
                End If
                Me._PI_Jobs_Completed.Entity = value
                If (Not (value) Is Nothing) Then
                    ' This log joins the new parent's collection and the parent's ID is copied
                    ' into the key field. The field is written directly, so the key guard is not
                    ' hit. Example: a parent with ID 9 leaves _ID_PI_Jobs_Completed at 9.
                    value.PI_InspectionCommunication_Logs.Add(Me)
                    Me._ID_PI_Jobs_Completed = value.ID
                Else
                    ' Assigning Nothing detaches the log and sets the key to a null Long?, which
                    ' maps to NULL in the column.
                    Me._ID_PI_Jobs_Completed = New Long?()
                End If
                ' Only the association name is announced; listeners bound to ID_PI_Jobs_Completed
                ' are not told that the key changed.
                Me.SendPropertyChanged("PI_Jobs_Completed")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelAgendamentor_PI_InspectionCommunication_Log", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_CH_tblagendamentor", OtherKey:="AgendamentorId", IsForeignKey:=True)> _
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set(ByVal value As DormeVelAgendamentor)
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            ' The same steps as PI_Jobs_Completed apply here, to the DormeVelAgendamentor link and
            ' its Integer key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAgendamentor.Entity = Nothing
                    previousValue.PI_InspectionCommunication_Logs.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunication_Logs.Add(Me)
                    ' The parent's AgendamentorId, the association's OtherKey, is copied so the
                    ' Integer? key follows whichever parent is assigned.
                    Me._AgendamentorId_CH_tblagendamentor = value.AgendamentorId
                Else
                    Me._AgendamentorId_CH_tblagendamentor = New Integer?()
                End If
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property

#End Region

#Region "INotifyPropertyChanging Members"

    Public Event PropertyChanging(ByVal sender As Object, ByVal e As PropertyChangingEventArgs) Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' This must run before a field is written so a tracking DataContext sees the entity as
    ''' modified before the value changes.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' A fresh args object naming the changed property is built for each raise.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class
