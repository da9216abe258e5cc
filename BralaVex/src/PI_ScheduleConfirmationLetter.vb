' Maps each row of dbo.PI_ScheduleConfirmationLetter to an object that LINQ to SQL can track and
' save, with one property per column plus a reference to the parent DormeVelAgendamentor row. A
' column setter acts only when the new value differs from the stored one: it raises
' PropertyChanging, stores the value, then raises PropertyChanged, so change tracking sees the old
' value before it is overwritten. The foreign key and the parent reference are kept in step. The
' reference setter rewrites the key and moves the row between parents'
' PI_ScheduleConfirmationLetters collections, and the key setter refuses to run once the reference
' holds a value.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Data.Linq

''' <summary>
''' One confirmation-letter row, tied to a single DormeVelAgendamentor through
''' AgendamentorId_DormeVelAgendamentor; each of the six date columns is Nothing while its column is
''' NULL.
''' </summary>
<Table(Name:="dbo.PI_ScheduleConfirmationLetter")> _
Public Class PI_ScheduleConfirmationLetter
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' Every PropertyChanging raise passes this one shared instance, whose property name is empty.
    ''' No allocation happens per change, but handlers cannot learn from it which property is about
    ''' to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' The database fills this value. IsDbGenerated keeps LINQ to SQL from sending it on insert,
    ''' and AutoSync.OnInsert copies the generated identity back into this field after the insert,
    ''' so a new object reads 0 until SubmitChanges succeeds.
    ''' </summary>
    Private _ID As Long
    
    ''' <summary>
    ''' Foreign key to the parent's AgendamentorId. The DormeVelAgendamentor setter keeps it equal
    ''' to the attached parent's AgendamentorId.
    ''' </summary>
    Private _AgendamentorId_DormeVelAgendamentor As Integer
    
    Private _EntityEmailDate As System.Nullable(Of Date)
    
    Private _EntityPrintedDate As System.Nullable(Of Date)
    
    Private _DistributorEmailDate As System.Nullable(Of Date)
    
    Private _DistributorPrintedDate As System.Nullable(Of Date)
    
    Private _ClientEmailDate As System.Nullable(Of Date)
    
    Private _ClientPrintedDate As System.Nullable(Of Date)
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Holds the parent row. In its default state it has neither loaded nor assigned a value, and
    ''' for an object that came from a DataContext, reading DormeVelAgendamentor lets LINQ to SQL
    ''' fetch the parent on demand.
    ''' </summary>
    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
    
    Public Sub New()
        MyBase.New
        ' Resetting the EntityRef to its default state leaves HasLoadedOrAssignedValue False. That
        ' is what lets AgendamentorId_DormeVelAgendamentor be set directly on a new row before any
        ' parent is attached.
        Me._DormeVelAgendamentor = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Equal values return without raising events, so reassigning the current value does
            ' not mark the object as changed.
            If ((Me._ID = value)  _
                        = false) Then
                ' PropertyChanging is raised before the field changes so a tracking DataContext
                ' can record the original value; raising it after the store would lose that value.
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int NOT NULL")>  _
    Public Property AgendamentorId_DormeVelAgendamentor() As Integer
        Get
            Return Me._AgendamentorId_DormeVelAgendamentor
        End Get
        Set
            If ((Me._AgendamentorId_DormeVelAgendamentor = value)  _
                        = false) Then
                ' Once the parent reference has been loaded or assigned, the key cannot be changed
                ' on its own; this throws, and the parent must be changed through
                ' DormeVelAgendamentor instead.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._AgendamentorId_DormeVelAgendamentor = value
                Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityEmailDate", DbType:="DateTime")>  _
    Public Property EntityEmailDate() As System.Nullable(Of Date)
        Get
            Return Me._EntityEmailDate
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal and treats Nothing versus any
            ' date as different. Clearing a set date to Nothing therefore raises both events,
            ' while clearing an already empty one raises none.
            If (Me._EntityEmailDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EntityEmailDate = value
                Me.SendPropertyChanged("EntityEmailDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityPrintedDate", DbType:="DateTime")>  _
    Public Property EntityPrintedDate() As System.Nullable(Of Date)
        Get
            Return Me._EntityPrintedDate
        End Get
        Set
            If (Me._EntityPrintedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EntityPrintedDate = value
                Me.SendPropertyChanged("EntityPrintedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorEmailDate", DbType:="DateTime")>  _
    Public Property DistributorEmailDate() As System.Nullable(Of Date)
        Get
            Return Me._DistributorEmailDate
        End Get
        Set
            If (Me._DistributorEmailDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DistributorEmailDate = value
                Me.SendPropertyChanged("DistributorEmailDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorPrintedDate", DbType:="DateTime")>  _
    Public Property DistributorPrintedDate() As System.Nullable(Of Date)
        Get
            Return Me._DistributorPrintedDate
        End Get
        Set
            If (Me._DistributorPrintedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DistributorPrintedDate = value
                Me.SendPropertyChanged("DistributorPrintedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientEmailDate", DbType:="DateTime")>  _
    Public Property ClientEmailDate() As System.Nullable(Of Date)
        Get
            Return Me._ClientEmailDate
        End Get
        Set
            If (Me._ClientEmailDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ClientEmailDate = value
                Me.SendPropertyChanged("ClientEmailDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientPrintedDate", DbType:="DateTime")>  _
    Public Property ClientPrintedDate() As System.Nullable(Of Date)
        Get
            Return Me._ClientPrintedDate
        End Get
        Set
            If (Me._ClientPrintedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ClientPrintedDate = value
                Me.SendPropertyChanged("ClientPrintedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CreatorUserId, CreationDate, ModifierUserId and ModifiedDate are plain nullable columns.
    ''' Nothing in this class fills them, so they change only when a caller assigns them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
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
    ''' ThisKey names the local key property and OtherKey the parent's AgendamentorId. IsForeignKey
    ''' marks this class as the child side, whose key value is copied from whatever parent is
    ''' assigned.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_ScheduleConfirmationLetter", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            ' Because of the OrElse, the body runs even when the same object is assigned, provided
            ' the reference was never loaded or assigned. Assigning a parent to a fresh row
            ' therefore still registers the row in the parent's collection and sets the key.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before Remove. If the removal leads back into this
                    ' setter, previousValue and value are then both Nothing on an assigned
                    ' reference, so the guard above skips the body and the call does not recurse.
                    Me._DormeVelAgendamentor.Entity = Nothing
                    previousValue.PI_ScheduleConfirmationLetters.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ScheduleConfirmationLetters.Add(Me)
                    ' The key field is written directly rather than through
                    ' AgendamentorId_DormeVelAgendamentor, whose setter would throw now that the
                    ' reference holds an assigned value.
                    Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
                Else
                    ' With no parent the key falls back to the Integer default. For example,
                    ' detaching the parent of a row whose key was 42 leaves 0 in
                    ' AgendamentorId_DormeVelAgendamentor.
                    Me._AgendamentorId_DormeVelAgendamentor = CType(Nothing,Integer)
                End If
                ' Only the association name is reported. No PropertyChanged is raised for
                ' AgendamentorId_DormeVelAgendamentor, even though its field may have changed
                ' above.
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden field VB creates for the PropertyChanging event. It
        ' stays Nothing until a handler is attached, for example by a DataContext that tracks this
        ' object.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the changing event, each raise builds new arguments that carry the property name, so
    ''' listeners can tell which property changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
