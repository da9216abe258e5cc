' Maps two database tables to LINQ to SQL entity classes: tracked activity rows and lookup master
' rows. Every mapped setter first checks whether the value really changed. If it did, the setter
' raises PropertyChanging, stores the value in its backing field, then raises PropertyChanged with
' the property name, so a DataContext watching these events can record the edit. Each foreign key
' on PI_ActivityTracker pairs a scalar key column with an EntityRef. The association setters move
' the tracker between the related entities' PI_ActivityTrackers collections and copy the key,
' while the scalar setters refuse changes once the reference is loaded. PI_LookupMaster owns an
' EntitySet whose attach and detach callbacks set or clear each child's PI_LookupMaster.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' One row of dbo.PI_ActivityTracker: a required user, an optional schedule, a start date and time,
''' several optional durations, audit fields and an optional lookup value. Each of the three foreign
''' keys is stored twice, as a key field and as an EntityRef.
''' </summary>
<Table(Name:="dbo.PI_ActivityTracker")> _
Public Class PI_ActivityTracker
    Implements System.ComponentModel.INotifyPropertyChanging _
    , System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' PropertyChanging is always raised with an empty property name, so one shared instance serves
    ''' every setter of every tracker without a new allocation per change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Filled by the database on insert (IDENTITY with AutoSync OnInsert), so any value set before
    ''' SubmitChanges is replaced by the generated one afterwards.
    ''' </summary>
    Private _ID As Long

    Private _UserID As Integer

    Private _ScheduleID As System.Nullable(Of Integer)

    Private _StartDate As Date

    Private _StartTime As System.TimeSpan

    Private _EndTime As System.Nullable(Of System.TimeSpan)

    Private _TravelTime As System.Nullable(Of System.TimeSpan)

    Private _BreakTime As System.Nullable(Of System.TimeSpan)

    Private _BreakDecription As String

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _TotalTime As System.Nullable(Of System.TimeSpan)

    Private _ExecutionTime As System.Nullable(Of System.TimeSpan)

    Private _ID_PI_LookupValues As System.Nullable(Of Long)

    ''' <summary>
    ''' An EntityRef tells "not loaded yet" apart from "loaded or assigned as Nothing" through
    ''' HasLoadedOrAssignedValue; the key setters and association setters below both depend on that
    ''' flag.
    ''' </summary>
    Private _PI_LookupValue As EntityRef(Of PI_LookupValue)

    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)

    ''' <summary>
    ''' EntityRef is a structure, so assigning Nothing gives each reference its default, unloaded
    ''' state with HasLoadedOrAssignedValue False.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me._PI_LookupValue = Nothing
        Me._DormeVelEmployeeBasic = Nothing
        Me._DormeVelAgendamentor = Nothing
    End Sub

    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Writing an equal value does nothing: no events fire, so a change tracker listening
            ' to them records no edit.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_UserID", DbType:="Int NOT NULL")> _
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            If ((Me._UserID = value) _
                        = False) Then
                ' While the employee reference is loaded or assigned, the key may only change
                ' through the DormeVelEmployeeBasic property; changing it here would leave the
                ' key and the reference naming different employees, so it throws instead.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._UserID = value
                Me.SendPropertyChanged("UserID")
            End If
        End Set
    End Property

    <Column(Storage:="_ScheduleID", DbType:="Int")> _
    Public Property ScheduleID() As System.Nullable(Of Integer)
        Get
            Return Me._ScheduleID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two Nothing values as equal and Nothing versus 5 as
            ' different, so re-assigning the current value, including Nothing, raises no events.
            If (Me._ScheduleID.Equals(value) = False) Then
                ' The schedule key follows the same rule as UserID: once DormeVelAgendamentor is
                ' loaded or assigned, change the schedule through that property.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ScheduleID = value
                Me.SendPropertyChanged("ScheduleID")
            End If
        End Set
    End Property

    <Column(Storage:="_StartDate", DbType:="Date NOT NULL")> _
    Public Property StartDate() As Date
        Get
            Return Me._StartDate
        End Get
        Set(ByVal value As Date)
            ' Date.Compare compares tick counts only, so two values with the same ticks but a
            ' different Kind count as unchanged.
            If (Date.Compare(Me._StartDate, value) = 0) _
                        = False Then
                Me.SendPropertyChanging()
                Me._StartDate = value
                Me.SendPropertyChanged("StartDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' StartTime is a required Time column, while EndTime, TravelTime, BreakTime, TotalTime and
    ''' ExecutionTime are nullable; these setters only store values and derive none of them from the
    ''' others.
    ''' </summary>
    <Column(Storage:="_StartTime", DbType:="Time NOT NULL")> _
    Public Property StartTime() As System.TimeSpan
        Get
            Return Me._StartTime
        End Get
        Set(ByVal value As System.TimeSpan)
            If (Me._StartTime = value) _
                        = False Then
                Me.SendPropertyChanging()
                Me._StartTime = value
                Me.SendPropertyChanged("StartTime")
            End If
        End Set
    End Property

    <Column(Storage:="_EndTime", DbType:="Time")> _
    Public Property EndTime() As System.Nullable(Of System.TimeSpan)
        Get
            Return Me._EndTime
        End Get
        Set(ByVal value As System.Nullable(Of System.TimeSpan))
            If (Me._EndTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EndTime = value
                Me.SendPropertyChanged("EndTime")
            End If
        End Set
    End Property

    <Column(Storage:="_TravelTime", DbType:="Time")> _
    Public Property TravelTime() As System.Nullable(Of System.TimeSpan)
        Get
            Return Me._TravelTime
        End Get
        Set(ByVal value As System.Nullable(Of System.TimeSpan))
            If (Me._TravelTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TravelTime = value
                Me.SendPropertyChanged("TravelTime")
            End If
        End Set
    End Property

    <Column(Storage:="_BreakTime", DbType:="Time")> _
    Public Property BreakTime() As System.Nullable(Of System.TimeSpan)
        Get
            Return Me._BreakTime
        End Get
        Set(ByVal value As System.Nullable(Of System.TimeSpan))
            If (Me._BreakTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._BreakTime = value
                Me.SendPropertyChanged("BreakTime")
            End If
        End Set
    End Property

    <Column(Storage:="_BreakDecription", DbType:="NVarChar(100)")> _
    Public Property BreakDecription() As String
        Get
            Return Me._BreakDecription
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' Nothing versus an empty string, or a change of letter case, counts as a change.
            If (String.Equals(Me._BreakDecription, value) = False) Then
                Me.SendPropertyChanging()
                Me._BreakDecription = value
                Me.SendPropertyChanged("BreakDecription")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The audit columns are plain values; nothing in this class fills them in automatically.
    ''' </summary>
    <Column(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreatedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_TotalTime", DbType:="Time")> _
    Public Property TotalTime() As System.Nullable(Of System.TimeSpan)
        Get
            Return Me._TotalTime
        End Get
        Set(ByVal value As System.Nullable(Of System.TimeSpan))
            If (Me._TotalTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TotalTime = value
                Me.SendPropertyChanged("TotalTime")
            End If
        End Set
    End Property

    <Column(Storage:="_ExecutionTime", DbType:="Time")> _
    Public Property ExecutionTime() As System.Nullable(Of System.TimeSpan)
        Get
            Return Me._ExecutionTime
        End Get
        Set(ByVal value As System.Nullable(Of System.TimeSpan))
            If (Me._ExecutionTime.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ExecutionTime = value
                Me.SendPropertyChanged("ExecutionTime")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_LookupValues", DbType:="BigInt")> _
    Public Property ID_PI_LookupValues() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_LookupValues
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_PI_LookupValues.Equals(value) = False) Then
                ' Same rule as the other key setters: once PI_LookupValue is loaded or assigned,
                ' change the lookup through that property.
                If Me._PI_LookupValue.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_LookupValues = value
                Me.SendPropertyChanged("ID_PI_LookupValues")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Links ID_PI_LookupValues on this row to ID on PI_LookupValue; this side holds the foreign
    ''' key.
    ''' </summary>
    <Association(Name:="PI_LookupValue_PI_ActivityTracker", Storage:="_PI_LookupValue", ThisKey:="ID_PI_LookupValues", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_LookupValue() As PI_LookupValue
        Get
            Return Me._PI_LookupValue.Entity
        End Get
        Set(ByVal value As PI_LookupValue)
            Dim previousValue As PI_LookupValue = Me._PI_LookupValue.Entity
            ' The body also runs when the value is equal but the reference was never loaded.
            ' Example: on a new tracker, assigning Nothing still marks the reference as assigned
            ' and clears the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_LookupValue.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' Entity is cleared before removing this tracker from the old parent's collection.
                ' If that collection calls back into this setter, the nested call then sees no
                ' change and stops.
                If (previousValue IsNot Nothing) Then
                    Me._PI_LookupValue.Entity = Nothing
                    previousValue.PI_ActivityTrackers.Remove(Me)
                End If
                ' The key field is written directly rather than through ID_PI_LookupValues, whose
                ' setter would throw now that the reference is assigned. Example: assigning a
                ' lookup value whose ID is 42 leaves ID_PI_LookupValues at 42.
                Me._PI_LookupValue.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_ActivityTrackers.Add(Me)
                    Me._ID_PI_LookupValues = value.ID
                Else
                    ' Removing the lookup value clears the nullable key to Nothing, so the row is
                    ' no longer linked to any lookup value.
                    Me._ID_PI_LookupValues = CType(Nothing, Nullable(Of Long))
                End If
                Me.SendPropertyChanged("PI_LookupValue")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Links UserID to EmployeeId on DormeVelEmployeeBasic; UserID is a NOT NULL Int, unlike the
    ''' two nullable keys.
    ''' </summary>
    <Association(Name:="DormeVelEmployeeBasic_PI_ActivityTracker", Storage:="_DormeVelEmployeeBasic", ThisKey:="UserID", OtherKey:="EmployeeId", IsForeignKey:=True)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(ByVal value As DormeVelEmployeeBasic)
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' Same detach-then-remove order as in PI_LookupValue, for the same reason.
                If (previousValue IsNot Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.PI_ActivityTrackers.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_ActivityTrackers.Add(Me)
                    ' Example: assigning an employee whose EmployeeId is 17 sets UserID to 17
                    ' without going through the guarded UserID setter.
                    Me._UserID = value.EmployeeId
                Else
                    ' UserID cannot hold Nothing, so removing the employee leaves 0 in the key
                    ' instead.
                    Me._UserID = 0
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Links the nullable ScheduleID to AgendamentorId on DormeVelAgendamentor.
    ''' </summary>
    <Association(Name:="DormeVelAgendamentor_PI_ActivityTracker", Storage:="_DormeVelAgendamentor", ThisKey:="ScheduleID", OtherKey:="AgendamentorId", IsForeignKey:=True)> _
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set(ByVal value As DormeVelAgendamentor)
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._DormeVelAgendamentor.Entity = Nothing
                    previousValue.PI_ActivityTrackers.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_ActivityTrackers.Add(Me)
                    ' ScheduleID is copied from the new schedule's AgendamentorId, so the key and
                    ' the reference stay consistent.
                    Me._ScheduleID = value.AgendamentorId
                Else
                    Me._ScheduleID = CType(Nothing, Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PropertyChangingEvent is the delegate field Visual Basic declares for the event; handlers
    ''' run only when at least one is attached. The method is Overridable, so subclasses can extend
    ''' what happens before each change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new PropertyChangedEventArgs is built per call because, unlike the changing event, it
    ''' carries the name of the property that changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

''' <summary>
''' One row of dbo.PI_LookupMaster, holding a description and its collection of PI_LookupValue rows.
''' </summary>
<Table(Name:="dbo.PI_LookupMaster")> _
Public Class PI_LookupMaster
    Implements System.ComponentModel.INotifyPropertyChanging _
    , System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' ID is a primary key the database does not generate, so the caller must set it before the row
    ''' is inserted.
    ''' </summary>
    Private _ID As Long

    Private _Description As String

    ''' <summary>
    ''' The child lookup values; the set is created once in the constructor and never replaced.
    ''' </summary>
    Private _PI_LookupValues As EntitySet(Of PI_LookupValue)

    Public Sub New()
        MyBase.New()
        ' The two callbacks run as items enter or leave the set, so adding a PI_LookupValue here
        ' also points that child back at this master.
        Me._PI_LookupValues = New EntitySet(Of PI_LookupValue)(AddressOf Me.attach_PI_LookupValues, AddressOf Me.detach_PI_LookupValues)
    End Sub

    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <Column(Storage:="_ID", DbType:="BigInt NOT NULL", IsPrimaryKey:=True)> _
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

    ''' <summary>
    ''' Maps to VarChar(100); no length check is made here, so longer text reaches the database
    ''' unchanged.
    ''' </summary>
    <Column(Storage:="_Description", DbType:="VarChar(100)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Children are the PI_LookupValue rows whose ID_PI_LookupMaster equals this master's ID.
    ''' </summary>
    <Association(Name:="PI_LookupMaster_PI_LookupValue", Storage:="_PI_LookupValues", ThisKey:="ID", OtherKey:="ID_PI_LookupMaster")> _
    Public Property PI_LookupValues() As EntitySet(Of PI_LookupValue)
        Get
            Return Me._PI_LookupValues
        End Get
        Set(ByVal value As EntitySet(Of PI_LookupValue))
            ' Assign copies the given items into the existing set instead of swapping the field,
            ' so the attach and detach callbacks stay wired for every item that moves.
            Me._PI_LookupValues.Assign(value)
        End Set
    End Property

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Raises PropertyChanging on the master first, then sets the child's PI_LookupMaster to this
    ''' master.
    ''' </summary>
    Private Sub attach_PI_LookupValues(ByVal entity As PI_LookupValue)
        Me.SendPropertyChanging()
        entity.PI_LookupMaster = Me
    End Sub

    ''' <summary>
    ''' Runs when a child leaves the set; it raises PropertyChanging on the master, then clears the
    ''' child's PI_LookupMaster.
    ''' </summary>
    Private Sub detach_PI_LookupValues(ByVal entity As PI_LookupValue)
        Me.SendPropertyChanging()
        entity.PI_LookupMaster = Nothing
    End Sub
End Class
