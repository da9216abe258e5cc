' Maps each row of the dbo.DormeVelAgendamentorHistory table to an object for LINQ to SQL, with
' one field and one property per column. Every property setter follows one pattern. It compares
' the new value with the stored field, and only when they differ it calls SendPropertyChanging,
' writes the field, then calls SendPropertyChanged with the property name. A DataContext that
' tracks the object relies on the changing event firing before the write so it can note the entity
' as modified. The class holds plain values only: none of its ID columns is declared as an
' association, so setting them loads or checks nothing.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelAgendamentorHistory")> _
Public Class DormeVelAgendamentorHistory
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Private Fields"

    ''' <summary>
    ''' One shared instance with an empty property name is passed for every PropertyChanging event,
    ''' so no object is allocated per change. Handlers learn which property changed only from the
    ''' later PropertyChanged event.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' The primary key is the only non-nullable field, so a new object holds 0 here until the
    ''' database assigns an identity.
    ''' </summary>
    Private _AgendamentorHistoryId As Integer

    ''' <summary>
    ''' Every other column is nullable, so Nothing in a field stands for NULL in the row.
    ''' </summary>
    Private _AgendamentorId As Integer?

    Private _UserId As Integer?

    Private _TechnicoId As Integer?

    Private _UpdateDateTime As Date?

    Private _ProjectObjectId As Integer?

    Private _ProjectServiceId As Integer?

    Private _AgendamentorStatusId As Integer?

    Private _ScheduleDate As Date?

    Private _StartTime As Date?

    Private _EndTime As Date?

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' IsDbGenerated with AutoSync.OnInsert means the identity is read back after an insert. It is
    ''' written through Storage straight into the field, without passing this setter or raising its
    ''' events.
    ''' </summary>
    <Column(Storage:="_AgendamentorHistoryId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property AgendamentorHistoryId() As Integer
        Get
            Return Me._AgendamentorHistoryId
        End Get
        Set(ByVal value As Integer)
            ' Every setter shares this guard: assigning the value already held raises no events
            ' and leaves the object unmodified. Example: with the key at 0, setting 0 does
            ' nothing; setting 12 raises changing, stores 12, then raises changed with
            ' "AgendamentorHistoryId".
            If ((Me._AgendamentorHistoryId = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AgendamentorHistoryId = value
                Me.SendPropertyChanged("AgendamentorHistoryId")
            End If
        End Set
    End Property

    <Column(Storage:="_AgendamentorId", DbType:="Int")> _
    Public Property AgendamentorId() As Integer?
        Get
            Return Me._AgendamentorId
        End Get
        Set(ByVal value As Integer?)
            ' Nullable Equals treats two Nothing values as equal and Nothing versus a number as
            ' different. So setting Nothing over Nothing is a no-op, while setting Nothing over 5
            ' raises both events.
            If (Me._AgendamentorId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AgendamentorId = value
                Me.SendPropertyChanged("AgendamentorId")
            End If
        End Set
    End Property

    <Column(Storage:="_UserId", DbType:="Int")> _
    Public Property UserId() As Integer?
        Get
            Return Me._UserId
        End Get
        Set(ByVal value As Integer?)
            If (Me._UserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._UserId = value
                Me.SendPropertyChanged("UserId")
            End If
        End Set
    End Property

    <Column(Storage:="_TechnicoId", DbType:="Int")> _
    Public Property TechnicoId() As Integer?
        Get
            Return Me._TechnicoId
        End Get
        Set(ByVal value As Integer?)
            If (Me._TechnicoId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TechnicoId = value
                Me.SendPropertyChanged("TechnicoId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date? columns compare through Date.Equals, which compares ticks, so assigning the same
    ''' instant again raises nothing.
    ''' </summary>
    <Column(Storage:="_UpdateDateTime", DbType:="DateTime")> _
    Public Property UpdateDateTime() As Date?
        Get
            Return Me._UpdateDateTime
        End Get
        Set(ByVal value As Date?)
            If (Me._UpdateDateTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._UpdateDateTime = value
                Me.SendPropertyChanged("UpdateDateTime")
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectObjectId", DbType:="Int")> _
    Public Property ProjectObjectId() As Integer?
        Get
            Return Me._ProjectObjectId
        End Get
        Set(ByVal value As Integer?)
            If (Me._ProjectObjectId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ProjectObjectId = value
                Me.SendPropertyChanged("ProjectObjectId")
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectServiceId", DbType:="Int")> _
    Public Property ProjectServiceId() As Integer?
        Get
            Return Me._ProjectServiceId
        End Get
        Set(ByVal value As Integer?)
            If (Me._ProjectServiceId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ProjectServiceId = value
                Me.SendPropertyChanged("ProjectServiceId")
            End If
        End Set
    End Property

    <Column(Storage:="_AgendamentorStatusId", DbType:="Int")> _
    Public Property AgendamentorStatusId() As Integer?
        Get
            Return Me._AgendamentorStatusId
        End Get
        Set(ByVal value As Integer?)
            If (Me._AgendamentorStatusId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AgendamentorStatusId = value
                Me.SendPropertyChanged("AgendamentorStatusId")
            End If
        End Set
    End Property

    <Column(Storage:="_ScheduleDate", DbType:="DateTime")> _
    Public Property ScheduleDate() As Date?
        Get
            Return Me._ScheduleDate
        End Get
        Set(ByVal value As Date?)
            If (Me._ScheduleDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ScheduleDate = value
                Me.SendPropertyChanged("ScheduleDate")
            End If
        End Set
    End Property

    <Column(Storage:="_StartTime", DbType:="DateTime")> _
    Public Property StartTime() As Date?
        Get
            Return Me._StartTime
        End Get
        Set(ByVal value As Date?)
            If (Me._StartTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._StartTime = value
                Me.SendPropertyChanged("StartTime")
            End If
        End Set
    End Property

    <Column(Storage:="_EndTime", DbType:="DateTime")> _
    Public Property EndTime() As Date?
        Get
            Return Me._EndTime
        End Get
        Set(ByVal value As Date?)
            If (Me._EndTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EndTime = value
                Me.SendPropertyChanged("EndTime")
            End If
        End Set
    End Property

#End Region

#Region "INotifyPropertyChanging Members"

    Public Event PropertyChanging(ByVal sender As Object, ByVal e As PropertyChangingEventArgs) Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' This is overridable so a subclass can hook the moment before a field changes. Setters must
    ''' call it before writing the field, not after, or a tracking DataContext sees the change too
    ''' late.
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
    ''' Unlike the changing event, each notification creates a new args object carrying the property
    ''' name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class
