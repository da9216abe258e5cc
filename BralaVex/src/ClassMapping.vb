' Maps four database tables to LINQ to SQL entity classes, each keeping private storage fields
' behind properties whose Column attributes give the column name and type. Each scalar setter
' follows the same order: compare with the stored value, raise PropertyChanging with a shared
' empty-name argument, write the field, then raise PropertyChanged with the property's name.
' Because the changing event comes before the write, a watching DataContext can record the old
' state before it is lost. PI_CheckListObservation holds single parent references in EntityRef
' fields and keeps each foreign key field in step with its reference. PI_AddressType and
' PI_Coverage hold child collections in EntitySet fields whose attach and detach callbacks set the
' child's back-reference, while DormeVelAlertTemplate has columns only.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

''' <summary>
''' Each row links to a PI_TblMastObservation through IDObservationColumns and, optionally, to a
''' PI_ChecklistConfiguration through ServiceConfiqID, as the two Association attributes below
''' declare.
''' </summary>
<Table(Name:="dbo.PI_CheckListObservation")> _
Public Class PI_CheckListObservation
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One instance is shared by every object of the class and reused for each changing
    ''' notification, so listeners get an empty property name and learn only that something on the
    ''' sender is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#Region "Private Fields"
    Private _ID As Integer

    ''' <summary>
    ''' Nullable, so Nothing here means the row has no configuration link.
    ''' </summary>
    Private _ServiceConfiqID As System.Nullable(Of Long)

    ''' <summary>
    ''' Foreign key matched against PI_TblMastObservation.ObserId; it is written both by its own
    ''' setter and directly by the PI_TblMastObservation association setter.
    ''' </summary>
    Private _IDObservationColumns As Integer

    Private _RowOrderId As System.Nullable(Of Integer)

    ''' <summary>
    ''' Both references start neither loaded nor assigned, and the key setters check
    ''' HasLoadedOrAssignedValue on them to decide whether the key may still be changed by hand.
    ''' </summary>
    Private _PI_TblMastObservation As EntityRef(Of PI_TblMastObservation) = New EntityRef(Of PI_TblMastObservation)

    Private _PI_ChecklistConfiguration As EntityRef(Of PI_ChecklistConfiguration) = New EntityRef(Of PI_ChecklistConfiguration)
#End Region

#Region "Constructor"
    Public Sub New()

    End Sub
#End Region

#Region "Properties"
    '1.	ID
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            ' The database assigns this identity value on insert, and AutoSync.OnInsert copies it
            ' back afterwards; the comparison stops an unchanged assignment from raising either
            ' event.
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property


    '2.	ServiceConfiqID
    <Column(Storage:="_ServiceConfiqID", DbType:="BigInt")> _
    Public Property ServiceConfiqID() As System.Nullable(Of Long)
        Get
            Return Me._ServiceConfiqID
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals treats two Nothing values as equal and otherwise compares the
            ' values, so assigning 5 over 5, or Nothing over Nothing, does nothing.
            If (Me._ServiceConfiqID.Equals(value) = False) Then
                ' Once the configuration reference is loaded or assigned, the key can only change
                ' through PI_ChecklistConfiguration; this throw happens before any event or write,
                ' so the old key stays in place.
                If Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ServiceConfiqID = value
                Me.SendPropertyChanged("ServiceConfiqID")
            End If
        End Set
    End Property

    '3.	IDObservationColumns
    <Column(Storage:="_IDObservationColumns", DbType:="Int NOT NULL")> _
    Public Property IDObservationColumns() As Integer
        Get
            Return Me._IDObservationColumns
        End Get
        Set(ByVal value As Integer)
            If (Me._IDObservationColumns <> value) Then
                ' Same rule as ServiceConfiqID: after the observation reference is loaded or
                ' assigned, a direct change to the key throws and the field keeps its old value.
                If Me._PI_TblMastObservation.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._IDObservationColumns = value
                Me.SendPropertyChanged("IDObservationColumns")
            End If
        End Set
    End Property

    '4.	RowOrderId
    <Column(Storage:="_RowOrderId", DbType:="Int")> _
    Public Property RowOrderId() As System.Nullable(Of Integer)
        Get
            Return Me._RowOrderId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' No association uses RowOrderId, so a changed value is stored without any key check.
            If (Me._RowOrderId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._RowOrderId = value
                Me.SendPropertyChanged("RowOrderId")
            End If
        End Set
    End Property

    <Association(Storage:="_PI_TblMastObservation", ThisKey:="IDObservationColumns", OtherKey:="ObserId", IsForeignKey:=True, Name:="PI_TblMastObservation_PI_CheckListObservation")> _
    Public Property PI_TblMastObservation() As PI_TblMastObservation
        Get
            Return Me._PI_TblMastObservation.Entity
        End Get
        Set(ByVal value As PI_TblMastObservation)
            Dim previousValue As PI_TblMastObservation = Me._PI_TblMastObservation.Entity
            ' The second test lets the first assignment through even when the value matches. For
            ' example, assigning Nothing to a fresh reference still marks it as assigned and sets
            ' the key field.
            If (Object.Equals(previousValue, value) = False) OrElse (Me._PI_TblMastObservation.HasLoadedOrAssignedValue = False) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before Remove, so any call back into this setter
                    ' during Remove finds Nothing equal to Nothing on an assigned reference and
                    ' returns at once.
                    Me._PI_TblMastObservation.Entity = Nothing
                    previousValue.PI_CheckListObservations.Remove(Me)
                End If
                Me._PI_TblMastObservation.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding this row to the new parent's collection keeps both sides of the link
                    ' pointing at each other.
                    value.PI_CheckListObservations.Add(Me)
                    ' The key field is written directly, bypassing the IDObservationColumns
                    ' setter, which would throw now that the reference is assigned; no separate
                    ' change event is raised for the key.
                    Me._IDObservationColumns = value.ObserId
                Else
                    ' The key is a non-nullable Integer, so Nothing stores 0 here rather than a
                    ' database null.
                    Me._IDObservationColumns = Nothing
                End If
                Me.SendPropertyChanged("PI_TblMastObservation")
            End If
        End Set
    End Property

    <Association(Storage:="_PI_ChecklistConfiguration", ThisKey:="ServiceConfiqID", OtherKey:="ID", IsForeignKey:=True, Name:="PI_ChecklistConfiguration_PI_CheckListObservation")> _
    Public Property PI_ChecklistConfiguration() As PI_ChecklistConfiguration
        Get
            Return Me._PI_ChecklistConfiguration.Entity
        End Get
        Set(ByVal value As PI_ChecklistConfiguration)
            Dim previousValue As PI_ChecklistConfiguration = Me._PI_ChecklistConfiguration.Entity
            If (Object.Equals(previousValue, value) = False) OrElse (Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue = False) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistConfiguration.Entity = Nothing
                    previousValue.PI_CheckListObservations.Remove(Me)
                End If
                Me._PI_ChecklistConfiguration.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_CheckListObservations.Add(Me)
                    ' Written straight to the field for the same reason as IDObservationColumns,
                    ' since the ServiceConfiqID setter would throw while the reference is
                    ' assigned.
                    Me._ServiceConfiqID = value.ID
                Else
                    ' This key is nullable, so clearing the reference stores a real null and
                    ' ServiceConfiqID.HasValue becomes False.
                    Me._ServiceConfiqID = Nothing
                End If
                Me.SendPropertyChanged("PI_ChecklistConfiguration")
            End If
        End Set
    End Property

#End Region

#Region "Property Changing Events"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' It runs before the field is written, which lets a change tracker copy the original values
    ''' first; it is Overridable so a subclass can add work ahead of every change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If Not PropertyChangingEvent Is Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
#End Region

#Region "Property Changed Events"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' A new argument object is built on each call because, unlike the changing event, every call
    ''' carries the name of the property that changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region

End Class



''' <summary>
''' The addresses of one type are the DormeVelClientAddress rows whose ID_PI_AddressType equals this
''' row's ID.
''' </summary>
<Table(Name:="dbo.PI_AddressType")> _
Public Class PI_AddressType
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#Region "Private Fields"
    Private _ID As Long

    Private _Description As String

    Private _DormeVelClientAddresses As EntitySet(Of DormeVelClientAddress)
#End Region

#Region "Constructor"
    Public Sub New()
        ' The set has to exist before any address is added. Its two callbacks run whenever an
        ' entity enters or leaves the set, so each address's PI_AddressType reference either
        ' points at this object or is cleared.
        Me._DormeVelClientAddresses = New EntitySet(Of DormeVelClientAddress)(AddressOf Me.attach_DormeVelClientAddresses, AddressOf Me.detach_DormeVelClientAddresses)
    End Sub
#End Region

#Region "Properties"
    '1.	ID
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    '2.	Description
    <Column(Storage:="_Description", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals compares without throwing when either side is Nothing, and
            ' Nothing is equal only to Nothing.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

#End Region

#Region "Association"

    '2. DormeVelClientAddresses
    <Association(Name:="PI_AddressType_DormeVelClientAddress", Storage:="_DormeVelClientAddresses", ThisKey:="ID", OtherKey:="ID_PI_AddressType")> _
    Public Property DormeVelClientAddresses() As EntitySet(Of DormeVelClientAddress)
        Get
            Return Me._DormeVelClientAddresses
        End Get
        Set(ByVal value As EntitySet(Of DormeVelClientAddress))
            ' Assign replaces the contents of the existing set rather than the set object, so the
            ' attach and detach callbacks still run for entities leaving and entering.
            Me._DormeVelClientAddresses.Assign(value)
        End Set
    End Property


#End Region


#Region "Property Changing Events"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Protected Overridable Sub SendPropertyChanging()
        If Not PropertyChangingEvent Is Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
#End Region

#Region "Property Changed Events"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region

#Region "AttachDetach Associations"
    Private Sub attach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
        ' The parent raises its changing event before the child's reference moves, so a tracker
        ' sees this object as about to change too.
        Me.SendPropertyChanging()
        ' Pointing the child's PI_AddressType at this object ties the child back to this row when
        ' it joins the set.
        entity.PI_AddressType = Me
    End Sub

    Private Sub detach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
        Me.SendPropertyChanging()
        ' This is the reverse step, run when an address leaves the set.
        entity.PI_AddressType = Nothing
    End Sub
#End Region

End Class

''' <summary>
''' Coverage rows own their PI_CoverageValue rows, matched where Coverageid_PI_Coverage equals
''' Coverageid.
''' </summary>
<Table(Name:="dbo.PI_Coverage")> _
Public Class PI_Coverage
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#Region "Private Fields"
    Private _Coverageid As Integer

    Private _Description As String

    Private _PI_CoverageValues As EntitySet(Of PI_CoverageValue)
#End Region

#Region "Constructor"
    Public Sub New()
        ' Built the same way as in PI_AddressType: the callbacks keep each PI_CoverageValue's
        ' PI_Coverage reference in step with membership of this set.
        Me._PI_CoverageValues = New EntitySet(Of PI_CoverageValue)(AddressOf Me.attach_PI_CoverageValues, AddressOf Me.detach_PI_CoverageValues)
    End Sub
#End Region

#Region "Properties"
    '1.	Coverageid
    <Column(Storage:="_Coverageid", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property Coverageid() As Integer
        Get
            Return Me._Coverageid
        End Get
        Set(ByVal value As Integer)
            If (Me._Coverageid <> value) Then
                Me.SendPropertyChanging()
                Me._Coverageid = value
                Me.SendPropertyChanged("Coverageid")
            End If
        End Set
    End Property
    '2.	Description
    <Column(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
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

#End Region

#Region "Association"
    '2. PI_CoverageValues
    <Association(Name:="PI_Coverage_PI_CoverageValue", Storage:="_PI_CoverageValues", ThisKey:="Coverageid", OtherKey:="Coverageid_PI_Coverage")> _
    Public Property PI_CoverageValues() As EntitySet(Of PI_CoverageValue)
        Get
            Return Me._PI_CoverageValues
        End Get
        Set(ByVal value As EntitySet(Of PI_CoverageValue))
            ' The set's contents are swapped in place, so detach runs for the values removed and
            ' attach for the values added.
            Me._PI_CoverageValues.Assign(value)
        End Set
    End Property

#End Region


#Region "Property Changing Events"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Protected Overridable Sub SendPropertyChanging()
        If Not PropertyChangingEvent Is Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
#End Region

#Region "Property Changed Events"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region

#Region "AttachDetach Associations"

    '2.PI_CoverageValues
    Private Sub attach_PI_CoverageValues(ByVal entity As PI_CoverageValue)
        Me.SendPropertyChanging()
        ' Ties the added coverage value back to this coverage row, after the changing event has
        ' been raised on this object.
        entity.PI_Coverage = Me
    End Sub

    Private Sub detach_PI_CoverageValues(ByVal entity As PI_CoverageValue)
        Me.SendPropertyChanging()
        ' Clears the back-reference of a value that left the set.
        entity.PI_Coverage = Nothing
    End Sub

#End Region

End Class


''' <summary>
''' Maps dbo.DormeVelAlertTemplate, one alert definition keyed by AlertCode. It has no associations,
''' so every change goes through the plain column setters.
''' </summary>
<Table(Name:="dbo.DormeVelAlertTemplate")> _
Public Class DormeVelAlertTemplate
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#Region "Private Fields"
    Private _AlertCode As String

    Private _FromEmailId As String

    Private _AlertType As String

    Private _AlertDesc As String

    Private _Subject As String

    Private _Content As String

    ''' <summary>
    ''' Nullable, so a recurrence flag that was never set stays distinct from False.
    ''' </summary>
    Private _Recurrence As System.Nullable(Of Boolean)

    Private _Day As System.Nullable(Of Integer)

    ''' <summary>
    ''' Unlike Recurrence this column is Bit NOT NULL, so a new instance starts with False.
    ''' </summary>
    Private _PreAlert As Boolean

#End Region


#Region "Constructor"
    Public Sub New()

    End Sub
#End Region

#Region "Properties"

    '1.	AlertCode
    <Column(Storage:="_AlertCode", DbType:="Char(6) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property AlertCode() As String
        Get
            Return Me._AlertCode
        End Get
        Set(ByVal value As String)
            ' AlertCode is the primary key and is not generated by the database, so it must be set
            ' before insert. Char(6) pads shorter codes with spaces, so a value read back can
            ' differ from the unpadded string first assigned, and this comparison will then count
            ' it as a change.
            If (String.Equals(Me._AlertCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._AlertCode = value
                Me.SendPropertyChanged("AlertCode")
            End If
        End Set
    End Property

    <Column(Storage:="_FromEmailId", DbType:="VarChar(50)")> _
    Public Property FromEmailId() As String
        Get
            Return Me._FromEmailId
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FromEmailId, value) = False) Then
                Me.SendPropertyChanging()
                Me._FromEmailId = value
                Me.SendPropertyChanged("FromEmailId")
            End If
        End Set
    End Property

     <Column(Storage:="_AlertType", DbType:="VarChar(100)")> _
    Public Property AlertType() As String
        Get
            Return Me._AlertType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AlertType, value) = False) Then
                Me.SendPropertyChanging()
                Me._AlertType = value
                Me.SendPropertyChanged("AlertType")
            End If
        End Set
    End Property

     <Column(Storage:="_AlertDesc", DbType:="VarChar(100)")> _
    Public Property AlertDesc() As String
        Get
            Return Me._AlertDesc
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AlertDesc, value) = False) Then
                Me.SendPropertyChanging()
                Me._AlertDesc = value
                Me.SendPropertyChanged("AlertDesc")
            End If
        End Set
    End Property

     <Column(Storage:="_Subject", DbType:="VarChar(250)")> _
    Public Property Subject() As String
        Get
            Return Me._Subject
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Subject, value) = False) Then
                Me.SendPropertyChanging()
                Me._Subject = value
                Me.SendPropertyChanged("Subject")
            End If
        End Set
    End Property

     <Column(Storage:="_Content", DbType:="VarChar(2000)")> _
    Public Property Content() As String
        Get
            Return Me._Content
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Content, value) = False) Then
                Me.SendPropertyChanging()
                Me._Content = value
                Me.SendPropertyChanged("Content")
            End If
        End Set
    End Property
     <Column(Storage:="_Recurrence", DbType:="Bit")> _
    Public Property Recurrence() As System.Nullable(Of Boolean)
        Get
            Return Me._Recurrence
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._Recurrence.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Recurrence = value
                Me.SendPropertyChanged("Recurrence")
            End If
        End Set
    End Property

     <Column(Storage:="_Day", DbType:="Int")> _
    Public Property [Day]() As System.Nullable(Of Integer)
        Get
            Return Me._Day
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Going from Nothing to 0 counts as a change, because Nullable Equals treats a missing
            ' value and 0 as different.
            If (Me._Day.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Day = value
                Me.SendPropertyChanged("Day")
            End If
        End Set
    End Property

    <Column(Storage:="_PreAlert", DbType:="Bit NOT NULL")> _
    Public Property PreAlert() As Boolean
        Get
            Return Me._PreAlert
        End Get
        Set(ByVal value As Boolean)
            ' A plain Boolean comparison is enough here because the column can never be null.
            If (Me._PreAlert <> value) Then
                Me.SendPropertyChanging()
                Me._PreAlert = value
                Me.SendPropertyChanged("PreAlert")
            End If
        End Set
    End Property

#End Region

#Region "Property Changing Events"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Protected Overridable Sub SendPropertyChanging()
        ' Raised only when a handler is attached, so an object nobody is watching pays nothing for
        ' the notification.
        If Not PropertyChangingEvent Is Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
#End Region

#Region "Property Changed Events"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region

End Class
