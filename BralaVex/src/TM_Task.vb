' Maps one row of the dbo.TM_Task table for LINQ to SQL and reports each scalar change through
' INotifyPropertyChanging before the field is written and INotifyPropertyChanged after it, which
' lets a DataContext track the object as modified. Setters compare the new value with the stored
' one first, so assigning an equal value raises nothing. Two associations hang off the row: an
' EntitySet of TM_TaskDetail, whose attach and detach callbacks set each detail's back-reference,
' and an EntityRef to PI_ChecklistExecutionDetail, whose setter keeps the foreign key field and
' the parent's TM_Tasks collection in step. Once that reference is loaded or assigned, the key can
' only be changed through the reference property.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.TM_Task")> _
Public Class TM_Task
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Created once and shared by every instance; its empty property name tells PropertyChanging
    ''' subscribers only that something on the object is about to change, and reusing it avoids an
    ''' allocation on each setter call.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _TaskTitle As String

    Private _ID_TM_Status As System.Nullable(Of Long)

    ''' <summary>
    ''' Nothing stands for NULL in the Char(1) column; the setter accepts any single character
    ''' without checking it.
    ''' </summary>
    Private _InspectionResult As System.Nullable(Of Char)

    Private _ID_PI_ChecklistExecutionDetails As System.Nullable(Of Long)

    Private _DueDate As System.Nullable(Of Date)

    Private _ID_User_Internal_Owner As System.Nullable(Of Long)

    Private _ID_User_External_Owner As System.Nullable(Of Long)

    Private _CreateUserId As System.Nullable(Of Long)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Long)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _Priority As System.Nullable(Of Char)

    Private _Severity As String

    Private _isShowContactUsers As System.Nullable(Of Boolean)

    Private _StatusType As String

    ''' <summary>
    ''' Child rows of this task; the field is set only in the constructor and later refilled rather
    ''' than replaced, so the attach and detach callbacks stay bound.
    ''' </summary>
    Private _TM_TaskDetails As EntitySet(Of TM_TaskDetail)

    ''' <summary>
    ''' Holds the parent PI_ChecklistExecutionDetail; its HasLoadedOrAssignedValue decides whether
    ''' the raw key setter may still run.
    ''' </summary>
    Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        ' The two callbacks run when a TM_TaskDetail is added to or removed from TM_TaskDetails,
        ' so adding a detail here also points the detail back at this task; the EntityRef starts
        ' with no loaded or assigned value.
        Me._TM_TaskDetails = New EntitySet(Of TM_TaskDetail)(AddressOf Me.attach_TM_TaskDetails, AddressOf Me.detach_TM_TaskDetails)
        Me._PI_ChecklistExecutionDetail = New EntityRef(Of PI_ChecklistExecutionDetail)
    End Sub

    ''' <summary>
    ''' The database generates this identity key, and AutoSync.OnInsert copies it back after the
    ''' insert, so a new task reads 0 until changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Notifications fire only on a real change; setting ID to its current value leaves the
            ' object unmarked.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TaskTitle", DbType:="NVarChar(600)")>
    Public Property TaskTitle() As String
        Get
            Return Me._TaskTitle
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals tolerates Nothing on either side, but Nothing and an empty
            ' string count as different, so changing Nothing to "" raises both events.
            If (String.Equals(Me._TaskTitle, value) = False) Then
                Me.SendPropertyChanging()
                Me._TaskTitle = value
                Me.SendPropertyChanged("TaskTitle")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_TM_Status", DbType:="BigInt")>
    Public Property ID_TM_Status() As System.Nullable(Of Long)
        Get
            Return Me._ID_TM_Status
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals treats two Nothing values as equal and Nothing against 0 as
            ' different, so clearing a status of 0 to Nothing is a real change.
            If (Me._ID_TM_Status.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_TM_Status = value
                Me.SendPropertyChanged("ID_TM_Status")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionResult", DbType:="Char(1)")>
    Public Property InspectionResult() As System.Nullable(Of Char)
        Get
            Return Me._InspectionResult
        End Get
        Set(ByVal value As System.Nullable(Of Char))
            If (Me._InspectionResult.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._InspectionResult = value
                Me.SendPropertyChanged("InspectionResult")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt")>
    Public Property ID_PI_ChecklistExecutionDetails() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_PI_ChecklistExecutionDetails.Equals(value) = False) Then
                ' Once the reference is loaded or assigned, writing the key directly would let the
                ' key and the referenced object disagree, so the setter throws and the change has
                ' to go through PI_ChecklistExecutionDetail instead.
                If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                ' PropertyChanging is raised before the field is overwritten, so a tracker
                ' listening to it can still capture the original value.
                Me.SendPropertyChanging()
                Me._ID_PI_ChecklistExecutionDetails = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DueDate", DbType:="DateTime")>
    Public Property DueDate() As System.Nullable(Of Date)
        Get
            Return Me._DueDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._DueDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._DueDate = value
                Me.SendPropertyChanged("DueDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_User_Internal_Owner", DbType:="BigInt")>
    Public Property ID_User_Internal_Owner() As System.Nullable(Of Long)
        Get
            Return Me._ID_User_Internal_Owner
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_User_Internal_Owner.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_User_Internal_Owner = value
                Me.SendPropertyChanged("ID_User_Internal_Owner")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_User_External_Owner", DbType:="BigInt")>
    Public Property ID_User_External_Owner() As System.Nullable(Of Long)
        Get
            Return Me._ID_User_External_Owner
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_User_External_Owner.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_User_External_Owner = value
                Me.SendPropertyChanged("ID_User_External_Owner")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateUserId", DbType:="BigInt")>
    Public Property CreateUserId() As System.Nullable(Of Long)
        Get
            Return Me._CreateUserId
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._CreateUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreateUserId = value
                Me.SendPropertyChanged("CreateUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="BigInt")>
    Public Property ModifiedUserId() As System.Nullable(Of Long)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Priority", DbType:="Char(1)")>
    Public Property Priority() As System.Nullable(Of Char)
        Get
            Return Me._Priority
        End Get
        Set(ByVal value As System.Nullable(Of Char))
            If (Me._Priority.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Priority = value
                Me.SendPropertyChanged("Priority")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Severity", DbType:="Char(2)")>
    Public Property Severity() As String
        Get
            Return Me._Severity
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Severity, value) = False) Then
                Me.SendPropertyChanging()
                Me._Severity = value
                Me.SendPropertyChanged("Severity")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_isShowContactUsers", DbType:="Bit")>
    Public Property isShowContactUsers() As System.Nullable(Of Boolean)
        Get
            Return Me._isShowContactUsers
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._isShowContactUsers.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._isShowContactUsers = value
                Me.SendPropertyChanged("isShowContactUsers")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusType", DbType:="Char(2)")>
    Public Property StatusType() As String
        Get
            Return Me._StatusType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._StatusType, value) = False) Then
                Me.SendPropertyChanging()
                Me._StatusType = value
                Me.SendPropertyChanged("StatusType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the TM_TaskDetail rows whose ID_TM_Task equals this task's ID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="TM_Task_TM_TaskDetail", Storage:="_TM_TaskDetails", ThisKey:="ID", OtherKey:="ID_TM_Task")>
    Public Property TM_TaskDetails() As EntitySet(Of TM_TaskDetail)
        Get
            Return Me._TM_TaskDetails
        End Get
        Set(ByVal value As EntitySet(Of TM_TaskDetail))
            ' Assign refills the existing set instead of swapping the field, so the callbacks
            ' wired in the constructor remain attached.
            Me._TM_TaskDetails.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_TM_Task", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail
        Get
            Return Me._PI_ChecklistExecutionDetail.Entity
        End Get
        Set(ByVal value As PI_ChecklistExecutionDetail)
            Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
            ' The body runs when the new entity differs or when the reference has never been
            ' loaded or assigned; in the second case, assigning Nothing to an untouched reference
            ' still marks it assigned and clears the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before this task is removed from the old parent's
                ' TM_Tasks, so if that removal sets this property back to Nothing, the setter
                ' finds the value already equal and stops.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistExecutionDetail.Entity = Nothing
                    previousValue.TM_Tasks.Remove(Me)
                End If
                Me._PI_ChecklistExecutionDetail.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding to the new parent's TM_Tasks keeps both sides of the relation
                    ' consistent in memory.
                    value.TM_Tasks.Add(Me)
                    ' The key field is written directly rather than through
                    ' ID_PI_ChecklistExecutionDetails, whose setter would throw now that the
                    ' reference holds a value; for a parent with ID 42 the key becomes 42, and for
                    ' Nothing it becomes Nothing.
                    Me._ID_PI_ChecklistExecutionDetails = value.ID
                Else
                    Me._ID_PI_ChecklistExecutionDetails = Nothing
                End If
                ' Only the reference name is announced; no separate PropertyChanged is raised for
                ' the key that changed with it.
                Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
            End If
        End Set
    End Property

    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the backing delegate Visual Basic generates for the event, and
        ' it is Nothing while no handler is attached.
        If (((Me.PropertyChangingEvent) Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Checking for handlers first means no PropertyChangedEventArgs is allocated when nobody
        ' listens.
        If (((Me.PropertyChangedEvent) Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called by TM_TaskDetails when a detail is added: this task reports a pending change, then
    ''' the detail's TM_Task property is pointed at this task.
    ''' </summary>
    Private Sub attach_TM_TaskDetails(ByVal entity As TM_TaskDetail)
        Me.SendPropertyChanging()
        entity.TM_Task = Me
    End Sub

    ''' <summary>
    ''' Called when a detail is removed from TM_TaskDetails; the detail's TM_Task is cleared so it
    ''' no longer points at this task.
    ''' </summary>
    Private Sub detach_TM_TaskDetails(ByVal entity As TM_TaskDetail)
        Me.SendPropertyChanging()
        entity.TM_Task = Nothing
    End Sub

End Class
