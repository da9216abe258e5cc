' Maps one row of the dbo.DormeVelAgendamentorTimings table for LINQ to SQL: an identity key, a
' required AgendamentorId foreign key and three nullable DateTime columns. Every setter returns
' early on an unchanged value; otherwise it raises PropertyChanging, writes the backing field,
' then raises PropertyChanged. The DormeVelAgendamentor reference and AgendamentorId share state.
' Assigning the reference rewrites the key field directly and moves this row from the old parent's
' DormeVelAgendamentorTimings collection to the new one. Writing the key after the reference is
' loaded or assigned throws.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.Linq.Expressions
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelAgendamentorTimings")> _
Partial Public Class DormeVelAgendamentorTiming
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared PropertyChangingEventArgs with an empty name is reused for every PropertyChanging
    ''' event, so listeners learn that a change is coming but not which property; PropertyChanged
    ''' carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _AgendamentorTimingsId As Integer
    
    Private _AgendamentorId As Integer
    
    Private _ScheduleDate As System.Nullable(Of Date)
    
    Private _StartTime As System.Nullable(Of Date)
    
    Private _EndTime As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Holds the parent link; whenever it is set through the DormeVelAgendamentor property,
    ''' _AgendamentorId is overwritten with that parent's AgendamentorId.
    ''' </summary>
    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
    
    Public Sub New()
        MyBase.New
        ' A default EntityRef reports no loaded or assigned value, so AgendamentorId stays
        ' writable until the reference is set or loaded.
        Me._DormeVelAgendamentor = CType(Nothing, EntityRef(Of DormeVelAgendamentor))
    End Sub
    
    ''' <summary>
    ''' AutoSync OnInsert copies the database-assigned identity back into the field after insert;
    ''' before that it holds the Integer default 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorTimingsId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property AgendamentorTimingsId() As Integer
        Get
            Return Me._AgendamentorTimingsId
        End Get
        Set
            ' Assigning the same id returns early and raises no events.
            If ((Me._AgendamentorTimingsId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._AgendamentorTimingsId = value
                Me.SendPropertyChanged("AgendamentorTimingsId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId", DbType:="Int NOT NULL")>  _
    Public Property AgendamentorId() As Integer
        Get
            Return Me._AgendamentorId
        End Get
        Set
            If ((Me._AgendamentorId = value)  _
                        = false) Then
                ' Once the DormeVelAgendamentor reference is loaded or assigned, the key can only
                ' change through that property.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._AgendamentorId = value
                Me.SendPropertyChanged("AgendamentorId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleDate", DbType:="DateTime")>  _
    Public Property ScheduleDate() As System.Nullable(Of Date)
        Get
            Return Me._ScheduleDate
        End Get
        Set
            ' Nullable Equals counts two Nothing values as equal and Nothing against a date as
            ' different, so clearing an already empty date raises nothing.
            If (Me._ScheduleDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ScheduleDate = value
                Me.SendPropertyChanged("ScheduleDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartTime", DbType:="DateTime")>  _
    Public Property StartTime() As System.Nullable(Of Date)
        Get
            Return Me._StartTime
        End Get
        Set
            If (Me._StartTime.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._StartTime = value
                Me.SendPropertyChanged("StartTime")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndTime", DbType:="DateTime")>  _
    Public Property EndTime() As System.Nullable(Of Date)
        Get
            Return Me._EndTime
        End Get
        Set
            If (Me._EndTime.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EndTime = value
                Me.SendPropertyChanged("EndTime")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_DormeVelAgendamentorTiming", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            ' Also runs when the reference was never loaded or assigned, so a first assignment
            ' goes through even when both old and new values are Nothing.
            If ((Object.Equals(previousValue, value))  _
                        = false)  _
                        OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false) Then
                Me.SendPropertyChanging
                ' The reference is cleared before Remove, so by the time the old parent's
                ' collection is updated this row no longer points at it.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAgendamentor.Entity = Nothing
                    previousValue.DormeVelAgendamentorTimings.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelAgendamentorTimings.Add(Me)
                    ' Writes the field, not the AgendamentorId setter, which would throw now that
                    ' the reference is assigned; a parent with AgendamentorId 7 leaves
                    ' _AgendamentorId at 7, and no AgendamentorId event is raised.
                    Me._AgendamentorId = value.AgendamentorId
                Else
                    ' Clearing the parent resets the non-nullable key to 0.
                    Me._AgendamentorId = CType(Nothing, Integer)
                End If
                ' A single notification named DormeVelAgendamentor covers both the reference and
                ' the key change.
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, DormeVelAgendamentorTiming.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' A new args object is built on each call so it can carry the changed property's name.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
