' Maps one row of dbo.PI_BPMDefinition for LINQ to SQL change tracking. Each scalar property
' setter does nothing when the value is unchanged; otherwise it raises PropertyChanging, writes
' the field, then raises PropertyChanged. Three foreign-key columns are each paired with an
' EntityRef: once a reference is loaded or assigned, the key can only change through the reference
' setter, which also updates the other side's PI_BPMDefinitions collection. Two child EntitySets
' use the attach and detach callbacks at the end of the class to point each added or removed child
' back at this object, or away from it.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
<Table(Name:="dbo.PI_BPMDefinition")>
Public Class PI_BPMDefinition
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging notification,
    ''' so no object is allocated per set, but listeners cannot tell which property is about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Stays 0 on a new object until the database assigns the IDENTITY value and AutoSync.OnInsert
    ''' writes it back after the insert.
    ''' </summary>
    Private _ID As Long

    Private _BPMName As String

    Private _BPMDescription As String

    Private _ParallelExecution As System.Nullable(Of Boolean)

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _ClientID_CH_tblclientBasic As System.Nullable(Of Integer)

    Private _ID_PI_UserGroup As System.Nullable(Of Long)

    Private _PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)

    ''' <summary>
    ''' Children whose ID_PI_BPMDefinition matches this ID, kept consistent by
    ''' attach_DormeVelMastserviceTypes and detach_DormeVelMastserviceTypes.
    ''' </summary>
    Private _DormeVelMastserviceTypes As EntitySet(Of DormeVelMastserviceType)

    Private _DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)

    ''' <summary>
    ''' Holds the loaded or assigned user group; its HasLoadedOrAssignedValue flag decides whether
    ''' ID_PI_UserGroup may still be set directly.
    ''' </summary>
    Private _PI_UserGroup As EntityRef(Of PI_UserGroup)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    ''' <summary>
    ''' Every EntitySet and EntityRef must exist before any property is touched, because the getters
    ''' and setters dereference them without null checks; each set receives its attach and detach
    ''' callbacks here.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._DormeVelMastserviceTypes = New EntitySet(Of DormeVelMastserviceType)(AddressOf Me.attach_DormeVelMastserviceTypes, AddressOf Me.detach_DormeVelMastserviceTypes)
        Me._DormeVelProjectBasics = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
        Me._PI_UserGroup = New EntityRef(Of PI_UserGroup)
        Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
        Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>
    Public Property ID As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Skipping equal values means reassigning the current ID raises no events and records
            ' no change.
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
            
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull:=false only describes the column to the mapping; the setter itself accepts
    ''' Nothing.
    ''' </summary>
    <Column(Storage:="_BPMName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>
    Public Property BPMName As String
        Get
            Return Me._BPMName
        End Get
        Set
            ' The shared String.Equals accepts Nothing on either side: Nothing against Nothing is
            ' equal and skips the update, but Nothing against an empty string counts as a change.
            If (String.Equals(Me._BPMName, value) = false) Then
                Me.SendPropertyChanging
                Me._BPMName = value
                Me.SendPropertyChanged("BPMName")
            End If
            
        End Set
    End Property

    <Column(Storage:="_BPMDescription", DbType:="VarChar(500)")>
    Public Property BPMDescription As String
        Get
            Return Me._BPMDescription
        End Get
        Set
            If (String.Equals(Me._BPMDescription, value) = false) Then
                Me.SendPropertyChanging
                Me._BPMDescription = value
                Me.SendPropertyChanged("BPMDescription")
            End If
            
        End Set
    End Property

    <Column(Storage:="_ParallelExecution", DbType:="Bit")>
    Public Property ParallelExecution As System.Nullable(Of Boolean)
        Get
            Return Me._ParallelExecution
        End Get
        Set
            ' Nullable Equals treats two empty values as equal and an empty value as unequal to
            ' any value, so changing Nothing to False raises both events.
            If (Me._ParallelExecution.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ParallelExecution = value
                Me.SendPropertyChanged("ParallelExecution")
            End If
            
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int")>
    Public Property CreatedUserId As System.Nullable(Of Integer)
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

    <Column(Storage:="_CreationDate", DbType:="DateTime")>
    Public Property CreationDate As System.Nullable(Of Date)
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

    <Column(Storage:="_ModifiedUserId", DbType:="Int")>
    Public Property ModifiedUserId As System.Nullable(Of Integer)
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

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate As System.Nullable(Of Date)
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

    <Column(Storage:="_ClientID_CH_tblclientBasic", DbType:="Int")>
    Public Property ClientID_CH_tblclientBasic As System.Nullable(Of Integer)
        Get
            Return Me._ClientID_CH_tblclientBasic
        End Get
        Set
            If (Me._ClientID_CH_tblclientBasic.Equals(value) = false) Then
                ' Once the client reference has been loaded or assigned, that reference owns
                ' the key. Editing the ID here would leave the ID and the object disagreeing,
                ' so the change must go through DormeVelClientBasic. Setting the same value
                ' never reaches this check.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                
                Me.SendPropertyChanging
                Me._ClientID_CH_tblclientBasic = value
                Me.SendPropertyChanged("ClientID_CH_tblclientBasic")
            End If
            
        End Set
    End Property

    <Column(Storage:="_ID_PI_UserGroup", DbType:="BigInt")>
    Public Property ID_PI_UserGroup As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_UserGroup
        End Get
        Set
            If (Me._ID_PI_UserGroup.Equals(value) = false) Then
                ' Same rule as for the client key: once PI_UserGroup has been loaded or assigned,
                ' a different key value throws and the change must go through the reference.
                If Me._PI_UserGroup.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                
                Me.SendPropertyChanging
                Me._ID_PI_UserGroup = value
                Me.SendPropertyChanged("ID_PI_UserGroup")
            End If
            
        End Set
    End Property

    <Column(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int")>
    Public Property PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set
            If (Me._PIServiceTypeId_PI_TblMasterServiceType.Equals(value) = false) Then
                ' Same rule for the service type: a changed key is refused once
                ' PI_TblMasterServiceType has a loaded or assigned value.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                
                Me.SendPropertyChanging
                Me._PIServiceTypeId_PI_TblMasterServiceType = value
                Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
            End If
            
        End Set
    End Property

    ''' <summary>
    ''' Matches children by comparing this ID with their ID_PI_BPMDefinition.
    ''' </summary>
    <Association(Name:="PI_BPMDefinition_DormeVelMastserviceType", Storage:="_DormeVelMastserviceTypes", ThisKey:="ID", OtherKey:="ID_PI_BPMDefinition")>
    Public Property DormeVelMastserviceTypes As EntitySet(Of DormeVelMastserviceType)
        Get
            Return Me._DormeVelMastserviceTypes
        End Get
        Set
            ' Assign replaces the set's contents with the items of value instead of swapping the
            ' set object, so the attach and detach callbacks from the constructor stay attached.
            Me._DormeVelMastserviceTypes.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_BPMDefinition_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="ID", OtherKey:="ID_PI_BPMDefinition")>
    Public Property DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)
        Get
            Return Me._DormeVelProjectBasics
        End Get
        Set
            Me._DormeVelProjectBasics.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' The association marks this side as the foreign-key holder: ID_PI_UserGroup refers to the
    ''' user group's ID.
    ''' </summary>
    <Association(Name:="PI_UserGroup_PI_BPMDefinition", Storage:="_PI_UserGroup", ThisKey:="ID_PI_UserGroup", OtherKey:="ID", IsForeignKey:=true)>
    Public Property PI_UserGroup As PI_UserGroup
        Get
            Return Me._PI_UserGroup.Entity
        End Get
        Set
            Dim previousValue As PI_UserGroup = Me._PI_UserGroup.Entity
            ' The second test lets a first assignment go through even when both old and new values
            ' are Nothing, so assigning Nothing still marks the reference as assigned and locks
            ' ID_PI_UserGroup.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_UserGroup.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before the old group's collection is told, so any
                    ' call back into this setter during Remove finds Nothing stored and does
                    ' nothing.
                    Me._PI_UserGroup.Entity = CType(Nothing,PI_UserGroup)
                    previousValue.PI_BPMDefinitions.Remove(Me)
                End If
                
                ' The new group is stored before it is added to its collection, so a call back
                ' into this setter during Add sees an equal value and stops.
                Me._PI_UserGroup.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_BPMDefinitions.Add(Me)
                    ' The key is written straight to the field because the ID_PI_UserGroup setter
                    ' would now throw; for example, a group with ID 7 leaves _ID_PI_UserGroup at
                    ' 7, and Nothing clears it. Only PI_UserGroup is reported as changed, not the
                    ' key.
                    Me._ID_PI_UserGroup = value.ID
                Else
                    Me._ID_PI_UserGroup = Nothing
                End If
                
                Me.SendPropertyChanged("PI_UserGroup")
            End If
            
        End Set
    End Property

    <Association(Name:="DormeVelClientBasic_PI_BPMDefinition", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_CH_tblclientBasic", OtherKey:="ClientID", IsForeignKey:=true)>
    Public Property DormeVelClientBasic As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set
            ' Same sequence as PI_UserGroup: detach from the old client's collection, store the
            ' new client, attach, then copy its ClientID into the key field.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = CType(Nothing,DormeVelClientBasic)
                    previousValue.PI_BPMDefinitions.Remove(Me)
                End If
                
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_BPMDefinitions.Add(Me)
                    ' Bypasses the ClientID_CH_tblclientBasic setter, which would throw now that
                    ' the reference has an assigned value.
                    Me._ClientID_CH_tblclientBasic = value.ClientID
                Else
                    Me._ClientID_CH_tblclientBasic = Nothing
                End If
                
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
            
        End Set
    End Property

    <Association(Name:="PI_TblMasterServiceType_PI_BPMDefinition", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>
    Public Property PI_TblMasterServiceType As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set
            ' Same steps again for the service type, with PIServiceTypeId copied into the key
            ' field, or the key cleared when value is Nothing.
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = CType(Nothing,PI_TblMasterServiceType)
                    previousValue.PI_BPMDefinitions.Remove(Me)
                End If
                
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_BPMDefinitions.Add(Me)
                    Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
                Else
                    Me._PIServiceTypeId_PI_TblMasterServiceType = Nothing
                End If
                
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
            
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised before every field write, so a listener can see this object in its state before the
    ''' change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
        
    End Sub

    ''' <summary>
    ''' Unlike the changing notification, this one carries the name of the property that changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing) _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
        
    End Sub

    ''' <summary>
    ''' Called by DormeVelMastserviceTypes when a child is added; the child's PI_BPMDefinition
    ''' reference is pointed at this object so both sides agree.
    ''' </summary>
    Private Sub attach_DormeVelMastserviceTypes(ByVal entity As DormeVelMastserviceType)
        Me.SendPropertyChanging
        entity.PI_BPMDefinition = Me
    End Sub

    ''' <summary>
    ''' Called when a child is removed from the set; it clears the child's PI_BPMDefinition
    ''' reference.
    ''' </summary>
    Private Sub detach_DormeVelMastserviceTypes(ByVal entity As DormeVelMastserviceType)
        Me.SendPropertyChanging
        entity.PI_BPMDefinition = Nothing
    End Sub

    ''' <summary>
    ''' Same callback for DormeVelProjectBasics additions: the added project's PI_BPMDefinition is
    ''' set to this object.
    ''' </summary>
    Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.PI_BPMDefinition = Me
    End Sub

    ''' <summary>
    ''' Called when a project leaves DormeVelProjectBasics; it clears that project's
    ''' PI_BPMDefinition reference.
    ''' </summary>
    Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.PI_BPMDefinition = Nothing
    End Sub
End Class
