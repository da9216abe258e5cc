' Maps one row of dbo.DormeVelEmployeeServices to an object that LINQ to SQL can load, track and
' save. Each foreign key is held twice: as a nullable Integer column field and as an EntityRef to
' the parent object, and the paired setters keep the two consistent. Assigning a reference moves
' this row between the parents' DormeVelEmployeeServices collections and writes the matching key
' field, while a key setter refuses a new value once its reference has been loaded or assigned.
' Every setter raises PropertyChanging before and PropertyChanged after storing a value, and
' column setters stay silent when the value is unchanged.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

''' <summary>
''' Mapped to dbo.DormeVelEmployeeServices. Each row links an employee to a service and can also point
''' at a second service type through ID_PI_TblMasterServiceType. The three references are
''' independent, and setting one never changes the other two keys.
''' </summary>
<Table(Name:="dbo.DormeVelEmployeeServices")> _
Public Class DormeVelEmployeeService
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging raised by any
    ''' DormeVelEmployeeService, so handlers learn that the sender is about to change but not which
    ''' property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _EmployeeServicesId As Integer

    Private _EmployeeId As Nullable(Of Integer)

    Private _ServiceId As Nullable(Of Integer)

    Private _ID_PI_TblMasterServiceType As Nullable(Of Integer)

    Private _IsDefault As Nullable(Of Boolean)

    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    Public Sub New()
        MyBase.New()
        ' CType(Nothing, ...) gives the default EntityRef structure, which holds no entity and
        ' reports HasLoadedOrAssignedValue as False, so the key setters still accept new values on
        ' a freshly built object.
        Me._DormeVelEmployeeBasic = CType(Nothing, EntityRef(Of DormeVelEmployeeBasic))
        Me._DormeVelMastserviceType = CType(Nothing, EntityRef(Of DormeVelMastserviceType))
        Me._PI_TblMasterServiceType = CType(Nothing, EntityRef(Of PI_TblMasterServiceType))
    End Sub

    ''' <summary>
    ''' The identity value comes from the database, and AutoSync.OnInsert copies it back after the
    ''' insert, so a new object reads 0 here until it has been submitted.
    ''' </summary>
    <Column(Storage:="_EmployeeServicesId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property EmployeeServicesId() As Integer
        Get
            Return Me._EmployeeServicesId
        End Get
        Set(ByVal value As Integer)
            If ((Me._EmployeeServicesId = value) = False) Then
                Me.SendPropertyChanging()
                Me._EmployeeServicesId = value
                Me.SendPropertyChanged("EmployeeServicesId")
            End If
        End Set
    End Property

    <Column(Storage:="_EmployeeId", DbType:="Int")> _
    Public Property EmployeeId() As Nullable(Of Integer)
        Get
            Return Me._EmployeeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal, so setting Nothing over Nothing
            ' raises no events, while empty against 5 counts as a change. The check below is
            ' reached only for a different value, so reassigning the current key never throws,
            ' even with the reference set.
            If (Me._EmployeeId.Equals(value) = False) Then
                ' All three keys follow the same rule. After DormeVelEmployeeBasic is loaded or
                ' assigned, EmployeeId can only change through that reference, otherwise the key
                ' and the object would disagree.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._EmployeeId = value
                Me.SendPropertyChanged("EmployeeId")
            End If
        End Set
    End Property

    <Column(Storage:="_ServiceId", DbType:="Int")> _
    Public Property ServiceId() As Nullable(Of Integer)
        Get
            Return Me._ServiceId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._ServiceId.Equals(value) = False) Then
                ' ServiceId pairs with DormeVelMastserviceType and is matched on that table's
                ' ServiceTypeId, not on a column named ServiceId.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ServiceId = value
                Me.SendPropertyChanged("ServiceId")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_TblMasterServiceType", DbType:="Int")> _
    Public Property ID_PI_TblMasterServiceType() As Nullable(Of Integer)
        Get
            Return Me._ID_PI_TblMasterServiceType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._ID_PI_TblMasterServiceType.Equals(value) = False) Then
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_TblMasterServiceType = value
                Me.SendPropertyChanged("ID_PI_TblMasterServiceType")
            End If
        End Set
    End Property

    <Column(Storage:="_IsDefault", DbType:="Bit")> _
    Public Property IsDefault() As Nullable(Of Boolean)
        Get
            Return Me._IsDefault
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            If (Me._IsDefault.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsDefault = value
                Me.SendPropertyChanged("IsDefault")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelEmployeeBasic_DormeVelEmployeeService", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId", OtherKey:="EmployeeId", IsForeignKey:=True)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(ByVal value As DormeVelEmployeeBasic)
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' The body also runs when the value is unchanged but the reference was never loaded or
            ' assigned, so assigning Nothing to a new object still marks the reference as assigned
            ' and clears EmployeeId, after which the EmployeeId setter refuses changes.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    ' The reference is cleared before Remove, so a callback from the old parent's
                    ' collection that sets this property to Nothing finds Nothing already there
                    ' with a value assigned and returns without recursing.
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelEmployeeServices.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If ((value Is Nothing) = False) Then
                    ' The new parent is stored before Add for the same reason: a callback that
                    ' sets this reference to value stops at the equality test.
                    value.DormeVelEmployeeServices.Add(Me)
                    ' The key goes straight into the field because the EmployeeId setter would now
                    ' throw. A parent whose EmployeeId is 7 sets the field to 7, and assigning
                    ' Nothing leaves it without a value.
                    Me._EmployeeId = New Nullable(Of Integer)(value.EmployeeId)
                Else
                    Me._EmployeeId = New Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastserviceType_DormeVelEmployeeService", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceId", OtherKey:="ServiceTypeId", IsForeignKey:=True)> _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(ByVal value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.DormeVelEmployeeServices.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If ((value Is Nothing) = False) Then
                    value.DormeVelEmployeeServices.Add(Me)
                    ' A DormeVelMastserviceType whose ServiceTypeId is 3 sets ServiceId to 3, and
                    ' assigning Nothing empties it.
                    Me._ServiceId = New Nullable(Of Integer)(value.ServiceTypeId)
                Else
                    Me._ServiceId = New Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Association(Name:="PI_TblMasterServiceType_DormeVelEmployeeService", Storage:="_PI_TblMasterServiceType", ThisKey:="ID_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=True)> _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set(ByVal value As PI_TblMasterServiceType)
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.DormeVelEmployeeServices.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If ((value Is Nothing) = False) Then
                    value.DormeVelEmployeeServices.Add(Me)
                    ' The third reference copies the parent's PIServiceTypeId and follows the same
                    ' clear, remove, store, add order as the other two.
                    Me._ID_PI_TblMasterServiceType = New Nullable(Of Integer)(value.PIServiceTypeId)
                Else
                    Me._ID_PI_TblMasterServiceType = New Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' PropertyChangingEvent is the hidden delegate field behind the event and is Nothing until a
    ''' handler is attached. The method is Overridable, so a subclass can add work to every change
    ''' notice.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Arguments are created only when a handler exists. Reference setters pass the reference's
    ''' name here, so no separate notice is sent for the key field they also rewrite.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
