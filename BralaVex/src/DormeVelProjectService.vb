' Maps one database row to an object that raises change notifications, so that a LINQ to SQL
' DataContext can track edits and write them back. Each scalar setter compares the old and new
' values and only on a difference raises PropertyChanging before the write and PropertyChanged
' after it. Each of the three single references pairs an EntityRef with a key field. Setting a
' reference moves this object from the old parent's DormeVelProjectServices set to the new
' parent's and copies the new parent's key. The eight child collections are EntitySets built in
' the constructor with attach and detach callbacks, which set or clear the matching back reference
' on each child as it is added or removed.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


''' <summary>
''' One object per row of dbo.DormeVelProjectServices. Each reference property and its key field, and
''' each child set and the children's reference back, are kept in step.
''' </summary>
<Table(Name:="dbo.DormeVelProjectServices")>  _
Public Class DormeVelProjectService
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One instance serves every object and every SendPropertyChanging call. Its empty property
    ''' name tells listeners that something on the object is about to change, but not which
    ''' property. Reusing it means no new args object is built on each write.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Backing field for the identity key. It starts at 0 on a new object, and every child set
    ''' below joins on it.
    ''' </summary>
    Private _ProjectServiceId As Integer
    
    Private _ProjectObjectId As Integer
    
    ''' <summary>
    ''' Whenever the DormeVelMastserviceType property is set, this field is overwritten with that
    ''' type's ServiceTypeId, or with 0 when the type is cleared.
    ''' </summary>
    Private _ServiceId As Integer
    
    Private _IsRelatorio As Boolean
    
    Private _Carga As System.Nullable(Of Decimal)
    
    ''' <summary>
    ''' Nullable key for the status reference; the PI_StatusInformation setter writes Nothing here
    ''' when the status is cleared.
    ''' </summary>
    Private _StatusID_PI_StatusInformation As System.Nullable(Of Integer)
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _PracticeSchedule As Boolean
    
    ''' <summary>
    ''' Each child set is created once in the constructor and never swapped out. The public setters
    ''' pass new contents to Assign, so the field keeps the same set and its callbacks.
    ''' </summary>
    Private _DormeVelProjectRastrabilidades As EntitySet(Of DormeVelProjectRastrabilidade)
    
    Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)
    
    ''' <summary>
    ''' Holds the same child type as _DormeVelServiceExecutions. The set a child is added to decides
    ''' which of the child's three references the attach callback fills.
    ''' </summary>
    Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)
    
    Private _DormeVelServiceExecutions2 As EntitySet(Of DormeVelServiceExecution)
    
    Private _DormeVelProjectRelatorios As EntitySet(Of DormeVelProjectRelatorio)
    
    Private _PI_ChecklistExecutions As EntitySet(Of PI_ChecklistExecution)
    
    Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
    
    Private _DormeVelAgendamentors As EntitySet(Of DormeVelAgendamentor)
    
    ''' <summary>
    ''' Stays empty until it is loaded or assigned. Its HasLoadedOrAssignedValue flag is what locks
    ''' StatusID_PI_StatusInformation against direct edits.
    ''' </summary>
    Private _PI_StatusInformation As EntityRef(Of PI_StatusInformation)
    
    Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
    
    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
    
    ''' <summary>
    ''' Wires every EntitySet to its own attach and detach pair, so adding a child to any set runs
    ''' the matching callback at the end of the class. The EntityRefs start empty, which leaves all
    ''' three keys free to be set directly until a reference is loaded or assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._DormeVelProjectRastrabilidades = New EntitySet(Of DormeVelProjectRastrabilidade)(AddressOf Me.attach_DormeVelProjectRastrabilidades, AddressOf Me.detach_DormeVelProjectRastrabilidades)
        Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
        Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
        Me._DormeVelServiceExecutions2 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions2, AddressOf Me.detach_DormeVelServiceExecutions2)
        Me._DormeVelProjectRelatorios = New EntitySet(Of DormeVelProjectRelatorio)(AddressOf Me.attach_DormeVelProjectRelatorios, AddressOf Me.detach_DormeVelProjectRelatorios)
        Me._PI_ChecklistExecutions = New EntitySet(Of PI_ChecklistExecution)(AddressOf Me.attach_PI_ChecklistExecutions, AddressOf Me.detach_PI_ChecklistExecutions)
        Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
        Me._DormeVelAgendamentors = New EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
        Me._PI_StatusInformation = New EntityRef(Of PI_StatusInformation)()
        Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)()
        Me._DormeVelMastserviceType = New EntityRef(Of DormeVelMastserviceType)()
    End Sub
    
    ''' <summary>
    ''' The database generates this value on insert, and AutoSync.OnInsert copies it back into the
    ''' object. A new instance therefore reads 0 here until the insert, unless it is set by hand.
    ''' </summary>
    <Column(Storage:="_ProjectServiceId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ProjectServiceId() As Integer
        Get
            Return Me._ProjectServiceId
        End Get
        Set
            ' Only an unequal value gets through, so writing the same number raises neither event
            ' and the change tracker sees no edit.
            If ((Me._ProjectServiceId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ProjectServiceId = value
                Me.SendPropertyChanged("ProjectServiceId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectObjectId() As Integer
        Get
            Return Me._ProjectObjectId
        End Get
        Set
            ' Example: on a fresh object with no DormeVelProjectObject, setting 7 just stores 7.
            ' Once a reference has been assigned, setting 8 throws before any event is raised, and
            ' 7 stays in place.
            If ((Me._ProjectObjectId = value)  _
                        = false) Then
                ' Once the reference has been loaded or assigned, the key can change only through
                ' DormeVelProjectObject, which keeps both in step; a direct change throws instead.
                If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ProjectObjectId = value
                Me.SendPropertyChanged("ProjectObjectId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ServiceId is the key that links to DormeVelMastserviceType.ServiceTypeId.
    ''' </summary>
    <Column(Storage:="_ServiceId", DbType:="Int NOT NULL")>  _
    Public Property ServiceId() As Integer
        Get
            Return Me._ServiceId
        End Get
        Set
            ' As with ProjectObjectId, the lock check runs before SendPropertyChanging, so a
            ' refused change raises no event at all.
            If ((Me._ServiceId = value)  _
                        = false) Then
                ' Once the reference has been loaded or assigned, the key can change only through
                ' DormeVelMastserviceType; a direct change throws.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ServiceId = value
                Me.SendPropertyChanged("ServiceId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A non-nullable bit column, so this can never hold Nothing; a new object starts as False.
    ''' </summary>
    <Column(Storage:="_IsRelatorio", DbType:="Bit NOT NULL")>  _
    Public Property IsRelatorio() As Boolean
        Get
            Return Me._IsRelatorio
        End Get
        Set
            If ((Me._IsRelatorio = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsRelatorio = value
                Me.SendPropertyChanged("IsRelatorio")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column is declared as Decimal(5,0), at most five digits and no fraction, but the
    ''' property itself accepts any Decimal or Nothing.
    ''' </summary>
    <Column(Storage:="_Carga", DbType:="Decimal(5,0)")>  _
    Public Property Carga() As System.Nullable(Of Decimal)
        Get
            Return Me._Carga
        End Get
        Set
            ' Nullable Equals treats two Nothings as equal and Nothing versus 0 as different, so
            ' clearing a 0 still raises both events. Decimal equality ignores trailing zeros, so
            ' 2.0 replacing 2 raises none.
            If (Me._Carga.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Carga = value
                Me.SendPropertyChanged("Carga")
            End If
        End Set
    End Property
    
    <Column(Storage:="_StatusID_PI_StatusInformation", DbType:="Int")>  _
    Public Property StatusID_PI_StatusInformation() As System.Nullable(Of Integer)
        Get
            Return Me._StatusID_PI_StatusInformation
        End Get
        Set
            ' The same lock as the other keys applies here: once PI_StatusInformation is loaded or
            ' assigned, even setting this key to Nothing throws. In that state the key can be
            ' cleared only through PI_StatusInformation, which writes Nothing here itself.
            If (Me._StatusID_PI_StatusInformation.Equals(value) = false) Then
                If Me._PI_StatusInformation.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._StatusID_PI_StatusInformation = value
                Me.SendPropertyChanged("StatusID_PI_StatusInformation")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CreatedUserId, CreationDate, ModifiedUserId and ModifiedDate follow the Carga pattern: a
    ''' Nullable Equals comparison and no key lock. Nothing in this class ever writes them.
    ''' </summary>
    <Column(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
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
    
    <Column(Storage:="_CreationDate", DbType:="DateTime")>  _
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
    
    <Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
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
    
    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
    ''' A bit column like IsRelatorio; it cannot hold Nothing and starts as False.
    ''' </summary>
    <Column(Storage:="_PracticeSchedule", DbType:="Bit NOT NULL")>  _
    Public Property PracticeSchedule() As Boolean
        Get
            Return Me._PracticeSchedule
        End Get
        Set
            If ((Me._PracticeSchedule = value) = false) Then
                Me.SendPropertyChanging
                Me._PracticeSchedule = value
                Me.SendPropertyChanged("PracticeSchedule")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey and OtherKey make the set hold rows whose ProjectServiceId equals this object's
    ''' ProjectServiceId. Like any EntitySet, it may stay unloaded until it is first read.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectRastrabilidades", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId")>  _
    Public Property DormeVelProjectRastrabilidades() As EntitySet(Of DormeVelProjectRastrabilidade)
        Get
            Return Me._DormeVelProjectRastrabilidades
        End Get
        Set
            ' Assign copies the entities of value into the existing set instead of replacing the
            ' field, so the callbacks wired in the constructor stay in place.
            Me._DormeVelProjectRastrabilidades.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' The attach callback for this set fills the execution's DormeVelProjectService. The two sets
    ''' below use the same join but fill different references.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId")>  _
    Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
        Get
            Return Me._DormeVelServiceExecutions
        End Get
        Set
            Me._DormeVelServiceExecutions.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' All three execution sets join on the same key, but each set pairs with a different reference
    ''' on the execution: this one with DormeVelProjectService1.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId")>  _
    Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
        Get
            Return Me._DormeVelServiceExecutions1
        End Get
        Set
            Me._DormeVelServiceExecutions1.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' This set pairs with DormeVelProjectService2 on the execution.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_DormeVelServiceExecution2", Storage:="_DormeVelServiceExecutions2", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId")>  _
    Public Property DormeVelServiceExecutions2() As EntitySet(Of DormeVelServiceExecution)
        Get
            Return Me._DormeVelServiceExecutions2
        End Get
        Set
            Me._DormeVelServiceExecutions2.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Joins report rows on ProjectServiceId; its callbacks set each child's
    ''' DormeVelProjectService.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_DormeVelProjectRelatorio", Storage:="_DormeVelProjectRelatorios", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId")>  _
    Public Property DormeVelProjectRelatorios() As EntitySet(Of DormeVelProjectRelatorio)
        Get
            Return Me._DormeVelProjectRelatorios
        End Get
        Set
            Me._DormeVelProjectRelatorios.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' On checklist executions the matching key is ProjectServiceID_DormeVelProjectServices, not
    ''' ProjectServiceId.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_PI_ChecklistExecution", Storage:="_PI_ChecklistExecutions", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceID_DormeVelProjectServices")>  _
    Public Property PI_ChecklistExecutions() As EntitySet(Of PI_ChecklistExecution)
        Get
            Return Me._PI_ChecklistExecutions
        End Get
        Set
            Me._PI_ChecklistExecutions.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Uses the same differently named child key, ProjectServiceID_DormeVelProjectServices, as the
    ''' checklist execution set above.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceID_DormeVelProjectServices")>  _
    Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
        Get
            Return Me._PI_ChecklistExecutionDetails
        End Get
        Set
            Me._PI_ChecklistExecutionDetails.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' A plain ProjectServiceId join; attach and detach set or clear DormeVelProjectService on each
    ''' DormeVelAgendamentor.
    ''' </summary>
    <Association(Name:="DormeVelProjectService_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId")>  _
    Public Property DormeVelAgendamentors() As EntitySet(Of DormeVelAgendamentor)
        Get
            Return Me._DormeVelAgendamentors
        End Get
        Set
            Me._DormeVelAgendamentors.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' IsForeignKey marks this side as the one holding the key: StatusID_PI_StatusInformation here
    ''' matches ID on the status row.
    ''' </summary>
    <Association(Name:="PI_StatusInformation_DormeVelProjectService", Storage:="_PI_StatusInformation", ThisKey:="StatusID_PI_StatusInformation", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_StatusInformation() As PI_StatusInformation
        Get
            Return Me._PI_StatusInformation.Entity
        End Get
        Set
            Dim previousValue As PI_StatusInformation = Me._PI_StatusInformation.Entity
            ' The OrElse lets a first assignment through even when the value equals the current
            ' one. For example, setting Nothing on a fresh object still marks the reference as
            ' assigned and writes the key.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_StatusInformation.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    ' The entity is cleared before Remove runs. If that removal calls back into
                    ' this setter with Nothing, the setter finds Nothing already assigned and
                    ' returns without doing anything.
                    Me._PI_StatusInformation.Entity = Nothing
                    previousValue.DormeVelProjectServices.Remove(Me)
                End If
                Me._PI_StatusInformation.Entity = value
                If (value Is Nothing) Then
                    ' Because this key is Nullable, Nothing leaves it truly without a value,
                    ' unlike the two Integer keys below.
                    Me._StatusID_PI_StatusInformation = Nothing
                Else
                    value.DormeVelProjectServices.Add(Me)
                    ' The key is copied from value.ID at the moment of assignment, and nothing in
                    ' this class refreshes it if that ID changes later.
                    Me._StatusID_PI_StatusInformation = value.ID
                End If
                Me.SendPropertyChanged("PI_StatusInformation")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same pattern as PI_StatusInformation. ProjectObjectId on this side matches ProjectObjectId
    ''' on the project object.
    ''' </summary>
    <Association(Name:="DormeVelProjectObject_DormeVelProjectService", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectObject() As DormeVelProjectObject
        Get
            Return Me._DormeVelProjectObject.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    ' Cleared before Remove for the same re-entry reason as in the status setter
                    ' above.
                    Me._DormeVelProjectObject.Entity = Nothing
                    previousValue.DormeVelProjectServices.Remove(Me)
                End If
                Me._DormeVelProjectObject.Entity = value
                If (value Is Nothing) Then
                    ' _ProjectObjectId is a plain Integer, so Nothing stores 0. Clearing the
                    ' project object leaves ProjectObjectId reading 0, not an empty value.
                    Me._ProjectObjectId = Nothing
                Else
                    value.DormeVelProjectServices.Add(Me)
                    ' Example: assigning an object whose ProjectObjectId is 12 adds this service
                    ' to its DormeVelProjectServices and sets the key to 12. The field is written
                    ' directly, bypassing the locked key setter, so nothing throws and only
                    ' DormeVelProjectObject is announced.
                    Me._ProjectObjectId = value.ProjectObjectId
                End If
                Me.SendPropertyChanged("DormeVelProjectObject")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ServiceId on this side matches ServiceTypeId on the service type row.
    ''' </summary>
    <Association(Name:="DormeVelMastserviceType_DormeVelProjectService", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceId", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.DormeVelProjectServices.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (value Is Nothing) Then
                    ' ServiceId is an Integer too, so clearing the service type sets it to 0.
                    Me._ServiceId = Nothing
                Else
                    value.DormeVelProjectServices.Add(Me)
                    ' Written straight to the field, so no separate ServiceId change event is
                    ' raised.
                    Me._ServiceId = value.ServiceTypeId
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raised before each write, both from the property setters and from every attach and detach
    ''' callback, always with the shared empty-name args.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the delegate field VB declares behind the event; it is Nothing
        ' while no handler is attached.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike SendPropertyChanging, this builds fresh args carrying the property name, so listeners
    ''' learn what changed. Keys written by a reference setter get no event of their own, only the
    ''' reference's name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' The EntitySet calls this when a child is added. It announces that this parent is about to
    ''' change, then points the child's back reference here. Only the changing event is raised,
    ''' never PropertyChanged.
    ''' </summary>
    Private Sub attach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Me
    End Sub
    
    ''' <summary>
    ''' Runs when a child leaves the set and clears the child's back reference; what else that
    ''' clears on the child depends on the child's own setter.
    ''' </summary>
    Private Sub detach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Nothing
    End Sub
    
    ''' <summary>
    ''' Fills only DormeVelProjectService on the execution; the other two references are left alone.
    ''' </summary>
    Private Sub attach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Me
    End Sub
    
    Private Sub detach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Nothing
    End Sub
    
    Private Sub attach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging
        ' Adding to the second set fills DormeVelProjectService1 and leaves DormeVelProjectService
        ' unchanged.
        entity.DormeVelProjectService1 = Me
    End Sub
    
    ''' <summary>
    ''' Clears only DormeVelProjectService1, so an execution held in several of these sets keeps its
    ''' other references.
    ''' </summary>
    Private Sub detach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging
        entity.DormeVelProjectService1 = Nothing
    End Sub
    
    Private Sub attach_DormeVelServiceExecutions2(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging
        ' Adding to the third set fills DormeVelProjectService2.
        entity.DormeVelProjectService2 = Me
    End Sub
    
    ''' <summary>
    ''' Clears only DormeVelProjectService2 on the removed execution.
    ''' </summary>
    Private Sub detach_DormeVelServiceExecutions2(ByVal entity As DormeVelServiceExecution)
        Me.SendPropertyChanging
        entity.DormeVelProjectService2 = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Me
    End Sub
    
    Private Sub detach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Nothing
    End Sub
    
    ''' <summary>
    ''' Checklist children point back through a property named DormeVelProjectService, even though
    ''' their key property has a different name.
    ''' </summary>
    Private Sub attach_PI_ChecklistExecutions(ByVal entity As PI_ChecklistExecution)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Me
    End Sub
    
    Private Sub detach_PI_ChecklistExecutions(ByVal entity As PI_ChecklistExecution)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Nothing
    End Sub
    
    ''' <summary>
    ''' The detail set uses the same attach pattern as the checklist executions.
    ''' </summary>
    Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Me
    End Sub
    
    Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach pattern for DormeVelAgendamentor children, announcing this parent's change
    ''' first.
    ''' </summary>
    Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Me
    End Sub
    
    ''' <summary>
    ''' Clears the back reference on a DormeVelAgendamentor removed from the set.
    ''' </summary>
    Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelProjectService = Nothing
    End Sub
End Class
