' Defines a LINQ to SQL entity for one pairing of an equipment type with a service type. Each side
' has a scalar key property and an association property, and both are kept in agreement. Assigning
' an association writes its key field directly, and once an association is loaded or assigned, the
' key setter refuses changes. Every setter that changes a value raises PropertyChanging first and
' PropertyChanged after the write, with both routed through the two protected Send methods at the
' end.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel
''' <summary>
''' Maps one row of dbo.DormeVelEquipmentServices, linking an equipment type to a service type.
''' Setters raise PropertyChanging before a write and PropertyChanged after it, so the LINQ to SQL
''' change tracker can record edits.
''' </summary>
<Table(Name:="dbo.DormeVelEquipmentServices")> _
Public Class DormeVelEquipmentService
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance with an empty property name is reused for every changing
    ''' notification, so listeners learn only that some property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As New PropertyChangingEventArgs(String.Empty)

    Private _EquipmentServiceId As Integer

    Private _EquipmentTypeId As Integer

    Private _ServiceTypeId As Integer

    Private _DormeVelEquipmentType As EntityRef(Of DormeVelEquipmentType)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Public Sub New()
        ' Resetting each EntityRef structure to its default leaves HasLoadedOrAssignedValue False,
        ' so the key setters stay usable until an entity is attached.
        Me._DormeVelEquipmentType = CType(Nothing, EntityRef(Of DormeVelEquipmentType))
        Me._DormeVelMastserviceType = CType(Nothing, EntityRef(Of DormeVelMastserviceType))
    End Sub

    ''' <summary>
    ''' The database fills this identity key, and AutoSync.OnInsert copies the generated value back
    ''' after insert, so a new row reads 0 until it is submitted.
    ''' </summary>
    <Column(Storage:="_EquipmentServiceId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property EquipmentServiceId() As Integer
        Get
            Return Me._EquipmentServiceId
        End Get
        Set(ByVal value As Integer)
            ' Assigning the value already held raises no events, so the change tracker records no
            ' edit.
            If (Me._EquipmentServiceId <> value) Then
                Me.SendPropertyChanging()
                Me._EquipmentServiceId = value
                Me.SendPropertyChanged("EquipmentServiceId")
            End If
        End Set
    End Property


    <Column(Storage:="_EquipmentTypeId", DbType:="Int NOT NULL")> _
    Public Property EquipmentTypeId() As Integer
        Get
            Return Me._EquipmentTypeId
        End Get
        Set(ByVal value As Integer)
            ' Same-value writes return here before the loaded-entity check, so they never throw.
            If (Me._EquipmentTypeId <> value) Then
                ' Once the related equipment type is loaded or assigned, change the key through
                ' DormeVelEquipmentType instead. Otherwise the key and the entity would disagree.
                If Me._DormeVelEquipmentType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._EquipmentTypeId = value
                Me.SendPropertyChanged("EquipmentTypeId")
            End If
        End Set
    End Property

    <Column(Storage:="_ServiceTypeId", DbType:="Int NOT NULL")> _
    Public Property ServiceTypeId() As Integer
        Get
            Return Me._ServiceTypeId
        End Get
        Set(ByVal value As Integer)
            If (Me._ServiceTypeId <> value) Then
                ' Same rule as EquipmentTypeId: once the service type entity is present, the key
                ' can change only through DormeVelMastserviceType.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._ServiceTypeId = value
                Me.SendPropertyChanged("ServiceTypeId")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelEquipmentType_DormeVelEquipmentService", Storage:="_DormeVelEquipmentType", ThisKey:="EquipmentTypeId", OtherKey:="EquipmentTypeId", IsForeignKey:=True)> _
    Public Property DormeVelEquipmentType() As DormeVelEquipmentType
        Get
            Return Me._DormeVelEquipmentType.Entity
        End Get
        Set(ByVal value As DormeVelEquipmentType)
            Dim previousValue As DormeVelEquipmentType = Me._DormeVelEquipmentType.Entity
            ' The second test lets a first assignment proceed even when it matches the empty
            ' previous value, for example assigning Nothing to a fresh row.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelEquipmentType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The old type loses this row before the new one gains it, which keeps both
                ' DormeVelEquipmentServices collections in step.
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before the old type's collection is told to drop
                    ' this row.
                    Me._DormeVelEquipmentType.Entity = Nothing
                    previousValue.DormeVelEquipmentServices.Remove(Me)
                End If
                Me._DormeVelEquipmentType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEquipmentServices.Add(Me)
                    ' The key field is written directly because the key setter would now throw.
                    ' Assigning a type whose EquipmentTypeId is 7 sets _EquipmentTypeId to 7.
                    Me._EquipmentTypeId = value.EquipmentTypeId
                Else
                    ' Detaching sets the key to 0, and only DormeVelEquipmentType is reported as
                    ' changed, not EquipmentTypeId.
                    Me._EquipmentTypeId = 0
                End If
                Me.SendPropertyChanged("DormeVelEquipmentType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors DormeVelEquipmentType, joining this row's ServiceTypeId to the service type's
    ''' ServiceTypeId.
    ''' </summary>
    <Association(Name:="DormeVelMastserviceType_DormeVelEquipmentService", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId", IsForeignKey:=True)> _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(ByVal value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            ' Same entry test as the equipment type association, so a first assignment of Nothing
            ' still runs.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.DormeVelEquipmentServices.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEquipmentServices.Add(Me)
                    ' The key field is written directly because ServiceTypeId's setter would throw
                    ' now that the reference holds a value.
                    Me._ServiceTypeId = value.ServiceTypeId
                Else
                    Me._ServiceTypeId = 0
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The event is raised only when a handler is attached, and being Overridable lets a derived
    ''' class change how notifications go out.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the changing event, each call builds fresh arguments that carry the name of the
    ''' property that changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
