' Maps two SQL Server tables, dbo.PI_Lists and dbo.PI_ResultDescription, to LINQ to SQL entity
' classes that a DataContext can load, track and save. Each column property keeps its value in the
' private field named by Storage in its Column attribute. A setter acts only on a real change: it
' raises PropertyChanging before the write and PropertyChanged after it, which is how a tracking
' DataContext learns of edits. Each class also holds one foreign-key association in an EntityRef,
' and that setter keeps three things in step: the referenced object, that object's child
' collection and the raw key column. The raw key can be set only while the reference is still
' unloaded and unassigned; after that, changes must go through the reference property.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' This is a row of dbo.PI_Lists, holding a list or report definition. Every property write goes
''' through an equality check and change events, and the client link is kept in step with
''' ClientID_DormeVelClientBasic.
''' </summary>
<Table(Name:="dbo.PI_Lists")> _
Public Class PI_List
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One args object with an empty property name is shared by every PI_List and reused on each
    ''' change. So PropertyChanging never tells a listener which property is about to change; only
    ''' PropertyChanged carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ListCode As String

    Private _StoredProcedure As String

    Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)

    Private _IsReport As System.Nullable(Of Boolean)

    Private _Description As String

    Private _ID_Verticals As System.Nullable(Of Long)

    Private _InspectionFilterGroup As System.Nullable(Of Boolean)

    Private _ObjectFilterGroup As System.Nullable(Of Boolean)

    Private _LiftFilterGroup As System.Nullable(Of Boolean)

    Private _DisplayScreen As System.Nullable(Of Integer)

    Private _InvoiceFilterGroup As System.Nullable(Of Boolean)

    Private _IsFromToDateEnable As System.Nullable(Of Boolean)

    ''' <summary>
    ''' This holds the client once it is loaded or assigned. Its HasLoadedOrAssignedValue flag is
    ''' what the ClientID_DormeVelClientBasic setter checks before it allows a raw key change.
    ''' </summary>
    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    ''' <summary>
    ''' The EntityRef starts empty. Until it is loaded or assigned, DormeVelClientBasic returns
    ''' Nothing even when ClientID_DormeVelClientBasic holds a value.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)

    End Sub

    ''' <summary>
    ''' Because Storage names the field, LINQ to SQL fills _ID directly when it reads a row, without
    ''' raising events. AutoSync.OnInsert makes it copy the identity generated by the database back
    ''' into the field after an insert. A new PI_List holds 0 until then, unless a caller sets it.
    ''' </summary>
    <Column(Storage:="_ID", DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true, AutoSync:=AutoSync.OnInsert)> _
    Public Property ID() As Long

        Get

            Return Me._ID

        End Get

        Set(ByVal value As Long)

            ' Writing the value already held returns early, so no events fire and a tracking
            ' context sees no edit. For example, setting ID to 5 when it is already 5 does
            ' nothing.
            If ((Me._ID = value)  _
                        = false) Then

                Me.SendPropertyChanging

                Me._ID = value

                Me.SendPropertyChanged("ID")

            End If

        End Set

    End Property

    ''' <summary>
    ''' The VarChar(20) limit is not checked here. A longer string is accepted by the setter, and
    ''' only the database can reject it when changes are submitted.
    ''' </summary>
    <Column(Storage:="_ListCode", DbType:="VarChar(20)")> _
    Public Property ListCode() As String

        Get

            Return Me._ListCode

        End Get

        Set(ByVal value As String)

            ' String.Equals compares ordinally and case-sensitively. Changing "abc" to "ABC"
            ' counts as a change and raises both events, while Nothing to Nothing does not.
            If (String.Equals(Me._ListCode, value) = false) Then

                Me.SendPropertyChanging

                Me._ListCode = value

                Me.SendPropertyChanged("ListCode")

            End If

        End Set

    End Property

    <Column(Storage:="_StoredProcedure", DbType:="VarChar(100)")> _
    Public Property StoredProcedure() As String

        Get

            Return Me._StoredProcedure

        End Get

        Set(ByVal value As String)

            If (String.Equals(Me._StoredProcedure, value) = false) Then

                Me.SendPropertyChanging

                Me._StoredProcedure = value

                Me.SendPropertyChanged("StoredProcedure")

            End If

        End Set

    End Property

    <Column(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")> _
    Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)

        Get

            Return Me._ClientID_DormeVelClientBasic

        End Get

        Set(ByVal value As System.Nullable(Of Integer))

            ' Nullable Equals treats two empty values as equal and an empty value as different
            ' from any number, so Nothing to 0 is a change but Nothing to Nothing is not. This
            ' test runs before the reference check, so rewriting the current key never throws,
            ' even after the client is loaded.
            If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then

                ' Changing the key after the client reference has been loaded or assigned would
                ' leave the two out of step, so it throws
                ' ForeignKeyReferenceAlreadyHasValueException. Set the key only on a fresh record;
                ' otherwise assign DormeVelClientBasic.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then

                    Throw New ForeignKeyReferenceAlreadyHasValueException

                End If

                Me.SendPropertyChanging

                Me._ClientID_DormeVelClientBasic = value

                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")

            End If

        End Set

    End Property

    <Column(Storage:="_IsReport", DbType:="Bit")> _
    Public Property IsReport() As System.Nullable(Of Boolean)

        Get

            Return Me._IsReport

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            ' A Nullable(Of Boolean) has three states, and False and Nothing compare unequal.
            ' Clearing a False flag to Nothing raises both events and will store NULL in the Bit
            ' column.
            If ((Me._IsReport.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._IsReport = value

                Me.SendPropertyChanged("IsReport")

            End If

        End Set

    End Property

    <Column(Storage:="_Description", DbType:="VarChar(50)")> _
    Public Property Description() As String

        Get

            Return Me._Description

        End Get

        Set(ByVal value As String)

            If (String.Equals(Me._Description, value) = false) Then

                Me.SendPropertyChanging

                Me._Description = value

                Me.SendPropertyChanged("Description")

            End If

        End Set

    End Property

    <Column(Storage:="_ID_Verticals", DbType:="BigInt")> _
    Public Property ID_Verticals() As System.Nullable(Of Long)

        Get

            Return Me._ID_Verticals

        End Get

        Set(ByVal value As System.Nullable(Of Long))

            If ((Me._ID_Verticals.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._ID_Verticals = value

                Me.SendPropertyChanged("ID_Verticals")

            End If

        End Set

    End Property

    <Column(Storage:="_InspectionFilterGroup", DbType:="Bit")> _
    Public Property InspectionFilterGroup() As System.Nullable(Of Boolean)

        Get

            Return Me._InspectionFilterGroup

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._InspectionFilterGroup.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._InspectionFilterGroup = value

                Me.SendPropertyChanged("InspectionFilterGroup")

            End If

        End Set

    End Property

    <Column(Storage:="_ObjectFilterGroup", DbType:="Bit")> _
    Public Property ObjectFilterGroup() As System.Nullable(Of Boolean)

        Get

            Return Me._ObjectFilterGroup

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._ObjectFilterGroup.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._ObjectFilterGroup = value

                Me.SendPropertyChanged("ObjectFilterGroup")

            End If

        End Set

    End Property

    <Column(Storage:="_LiftFilterGroup", DbType:="Bit")> _
    Public Property LiftFilterGroup() As System.Nullable(Of Boolean)

        Get

            Return Me._LiftFilterGroup

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._LiftFilterGroup.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._LiftFilterGroup = value

                Me.SendPropertyChanged("LiftFilterGroup")

            End If

        End Set

    End Property

    <Column(Storage:="_DisplayScreen", DbType:="Int")> _
    Public Property DisplayScreen() As System.Nullable(Of Integer)

        Get

            Return Me._DisplayScreen

        End Get

        Set(ByVal value As System.Nullable(Of Integer))

            ' Any integer is accepted; the setter does not restrict DisplayScreen to a range.
            If ((Me._DisplayScreen.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._DisplayScreen = value

                Me.SendPropertyChanged("DisplayScreen")

            End If

        End Set

    End Property

    <Column(Storage:="_InvoiceFilterGroup", DbType:="Bit")> _
    Public Property InvoiceFilterGroup() As System.Nullable(Of Boolean)

        Get

            Return Me._InvoiceFilterGroup

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._InvoiceFilterGroup.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._InvoiceFilterGroup = value

                Me.SendPropertyChanged("InvoiceFilterGroup")

            End If

        End Set

    End Property

    <Column(Storage:="_IsFromToDateEnable", DbType:="Bit")> _
    Public Property IsFromToDateEnable() As System.Nullable(Of Boolean)

        Get

            Return Me._IsFromToDateEnable

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._IsFromToDateEnable.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._IsFromToDateEnable = value

                Me.SendPropertyChanged("IsFromToDateEnable")

            End If

        End Set

    End Property

    ''' <summary>
    ''' ThisKey names this record's key property, and OtherKey names the key property on
    ''' DormeVelClientBasic. Both sides must hold the same value for the link to load.
    ''' </summary>
    <Association(Name:="DormeVelClientBasic_PI_List", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)> _
    Public Property DormeVelClientBasic() As DormeVelClientBasic

        Get

            ' Under a DataContext with deferred loading, reading Entity may load the client on
            ' first access. On an object built with New it returns whatever was assigned, or
            ' Nothing.
            Return Me._DormeVelClientBasic.Entity

        End Get

        Set(ByVal value As DormeVelClientBasic)

            ' The old client is captured before anything changes, because the EntityRef is cleared
            ' before this record is detached from that client's collection.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity

            ' The body runs when the client really changes, or when the reference has never been
            ' loaded or assigned. In the second case, assigning Nothing to a fresh record still
            ' runs, marks the reference as assigned and clears the key field.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then

                Me.SendPropertyChanging

                If (Not (previousValue) Is Nothing) Then

                    ' Entity is cleared before Remove is called on the old client's PI_Lists. If
                    ' that call sets this property to Nothing again, the setter finds old and new
                    ' equal with the reference assigned, and returns without repeating the detach.
                    Me._DormeVelClientBasic.Entity = Nothing

                    previousValue.PI_Lists.Remove(Me)

                End If

                ' Worked case: moving from client A with ClientID 7 to client B with ClientID 9
                ' clears the reference, removes this record from A.PI_Lists, stores B, adds the
                ' record to B.PI_Lists and sets the key field to 9.
                Me._DormeVelClientBasic.Entity = value

                If (Not (value) Is Nothing) Then

                    ' The new client is stored in Entity before Add is called. If Add sets this
                    ' property to the same client again, the setter sees an equal, assigned value
                    ' and does nothing.
                    value.PI_Lists.Add(Me)

                    ' The key is written to the backing field, not through
                    ' ClientID_DormeVelClientBasic. That setter would throw here because the
                    ' reference now has a value.
                    Me._ClientID_DormeVelClientBasic = value.ClientID

                Else

                    ' Clearing the client also clears the key, so the row will save with NULL in
                    ' ClientID_DormeVelClientBasic.
                    Me._ClientID_DormeVelClientBasic = Nothing

                End If

                ' Only the association's name is reported. No PropertyChanged is raised for
                ' ClientID_DormeVelClientBasic even though its field was rewritten above, so
                ' listeners bound to the key get no notice of the new value.
                Me.SendPropertyChanged("DormeVelClientBasic")

            End If

        End Set

    End Property

    ''' <summary>
    ''' A DataContext that tracks this object listens here to learn which objects were edited. Bound
    ''' UI listens to PropertyChanged to refresh.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()

        ' PropertyChangingEvent is the delegate field VB generates for the event. It is Nothing
        ' while no handler is attached, so an object that is neither tracked nor bound skips the
        ' raise.
        If ((Not (Me.PropertyChangingEvent) Is Nothing) _
                    = true) Then

            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)

        End If

    End Sub

    ''' <summary>
    ''' A new PropertyChangedEventArgs is built only when a handler exists. It carries the exact
    ''' string passed by the setter, so each string must match its property name for bound controls
    ''' to refresh the right value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])

        If ((Not (Me.PropertyChangedEvent) Is Nothing) _
                    = true) Then

            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        End If

    End Sub

End Class

''' <summary>
''' Maps a row of dbo.PI_ResultDescription: a DisplayValue text and a one-character ResultType
''' linked to one service type, plus creator and modifier audit columns. It follows the same pattern
''' as PI_List: events around every real write, and the key ServiceTypeId_DormeVelMastServiceType
''' kept in step with the DormeVelMastserviceType reference.
''' </summary>
<Table(Name:="dbo.PI_ResultDescription")> _
Public Class PI_ResultDescription
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' This class has its own shared empty-name args object, with the same effect as in PI_List:
    ''' PropertyChanging never names the property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ServiceTypeId_DormeVelMastServiceType As System.Nullable(Of Integer)

    Private _ResultType As System.Nullable(Of Char)

    Private _DisplayValue As String

    Private _CreatorUserId As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _EnableValidityDate As System.Nullable(Of Boolean)

    Private _MandatoryValidityDate As System.Nullable(Of Boolean)

    Private _RemoveValidityDateFromObject As System.Nullable(Of Boolean)

    ''' <summary>
    ''' This holds the service type once it is loaded or assigned. The key setter checks its
    ''' HasLoadedOrAssignedValue flag and throws once it is set.
    ''' </summary>
    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    ''' <summary>
    ''' The EntityRef starts empty. DormeVelMastserviceType reads Nothing until it is loaded or
    ''' assigned.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Me._DormeVelMastserviceType = New EntityRef(Of DormeVelMastserviceType)

    End Sub

    ''' <summary>
    ''' As on PI_List, the database generates this identity, and LINQ to SQL copies it into _ID
    ''' after insert without calling the setter.
    ''' </summary>
    <Column(Storage:="_ID", DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true, AutoSync:=AutoSync.OnInsert)> _
    Public Property ID() As Long

        Get

            Return Me._ID

        End Get

        Set(ByVal value As Long)

            If ((Me._ID = value) _
                        = false) Then

                Me.SendPropertyChanging

                Me._ID = value

                Me.SendPropertyChanged("ID")

            End If

        End Set

    End Property

    <Column(Storage:="_ServiceTypeId_DormeVelMastServiceType", DbType:="Int")> _
    Public Property ServiceTypeId_DormeVelMastServiceType() As System.Nullable(Of Integer)

        Get

            Return Me._ServiceTypeId_DormeVelMastServiceType

        End Get

        Set(ByVal value As System.Nullable(Of Integer))

            If (Me._ServiceTypeId_DormeVelMastServiceType.Equals(value) = false) Then

                ' The same rule as on PI_List: once the service type reference is loaded or
                ' assigned, change it only through DormeVelMastserviceType. Setting the key here
                ' would throw.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then

                    Throw New ForeignKeyReferenceAlreadyHasValueException

                End If

                Me.SendPropertyChanging

                Me._ServiceTypeId_DormeVelMastServiceType = value

                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastServiceType")

            End If

        End Set

    End Property

    ''' <summary>
    ''' The Char(1) column maps to a Nullable(Of Char). Comparison is exact, so changing "a" to "A"
    ''' raises both events, and Nothing differs from every character.
    ''' </summary>
    <Column(Storage:="_ResultType", DbType:="Char(1)")> _
        Public Property ResultType() As System.Nullable(Of Char)

        Get

            Return Me._ResultType

        End Get

        Set(ByVal value As System.Nullable(Of Char))

            If ((Me._ResultType.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._ResultType = value

                Me.SendPropertyChanged("ResultType")

            End If

        End Set

    End Property

    ''' <summary>
    ''' Unlike the VarChar text columns of PI_List, this column is NVarChar, so Unicode text
    ''' round-trips. The 200-character limit is not checked in the setter.
    ''' </summary>
    <Column(Storage:="_DisplayValue", DbType:="NVarChar(200)")> _
    Public Property DisplayValue() As String

        Get

            Return Me._DisplayValue

        End Get

        Set(ByVal value As String)

            If (String.Equals(Me._DisplayValue, value) = false) Then

                Me.SendPropertyChanging

                Me._DisplayValue = value

                Me.SendPropertyChanged("DisplayValue")

            End If

        End Set

    End Property

    ''' <summary>
    ''' Nothing here fills CreatorUserId, CreationDate, ModifierUserId or ModifiedDate
    ''' automatically. They hold only what callers assign.
    ''' </summary>
    <Column(Storage:="_CreatorUserId", DbType:="Int")> _
    Public Property CreatorUserId() As System.Nullable(Of Integer)

        Get

            Return Me._CreatorUserId

        End Get

        Set(ByVal value As System.Nullable(Of Integer))

            If ((Me._CreatorUserId.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._CreatorUserId = value

                Me.SendPropertyChanged("CreatorUserId")

            End If

        End Set

    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
            Public Property CreationDate() As System.Nullable(Of Date)

        Get

            Return Me._CreationDate

        End Get

        Set(ByVal value As System.Nullable(Of Date))

            ' Date equality compares ticks only. Two values with equal ticks but a different Kind
            ' count as the same, so no events are raised.
            If ((Me._CreationDate.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._CreationDate = value

                Me.SendPropertyChanged("CreationDate")

            End If

        End Set

    End Property

    <Column(Storage:="_ModifierUserId", DbType:="Int")> _
        Public Property ModifierUserId() As System.Nullable(Of Integer)

        Get

            Return Me._ModifierUserId

        End Get

        Set(ByVal value As System.Nullable(Of Integer))

            If ((Me._ModifierUserId.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._ModifierUserId = value

                Me.SendPropertyChanged("ModifierUserId")

            End If

        End Set

    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
        Public Property ModifiedDate() As System.Nullable(Of Date)

        Get

            Return Me._ModifiedDate

        End Get

        Set(ByVal value As System.Nullable(Of Date))

            If ((Me._ModifiedDate.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._ModifiedDate = value

                Me.SendPropertyChanged("ModifiedDate")

            End If

        End Set

    End Property

    <Column(Storage:="_EnableValidityDate", DbType:="Bit")> _
    Public Property EnableValidityDate() As System.Nullable(Of Boolean)

        Get

            Return Me._EnableValidityDate

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            ' EnableValidityDate, MandatoryValidityDate and RemoveValidityDateFromObject are
            ' separate flags. No setter here checks one against another, so any mix of True, False
            ' and Nothing can be stored.
            If ((Me._EnableValidityDate.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._EnableValidityDate = value

                Me.SendPropertyChanged("EnableValidityDate")

            End If

        End Set

    End Property

    <Column(Storage:="_MandatoryValidityDate", DbType:="Bit")> _
    Public Property MandatoryValidityDate() As System.Nullable(Of Boolean)

        Get

            Return Me._MandatoryValidityDate

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._MandatoryValidityDate.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._MandatoryValidityDate = value

                Me.SendPropertyChanged("MandatoryValidityDate")

            End If

        End Set

    End Property

    <Column(Storage:="_RemoveValidityDateFromObject", DbType:="Bit")> _
    Public Property RemoveValidityDateFromObject() As System.Nullable(Of Boolean)

        Get

            Return Me._RemoveValidityDateFromObject

        End Get

        Set(ByVal value As System.Nullable(Of Boolean))

            If ((Me._RemoveValidityDateFromObject.Equals(value) = false)) Then

                Me.SendPropertyChanging

                Me._RemoveValidityDateFromObject = value

                Me.SendPropertyChanged("RemoveValidityDateFromObject")

            End If

        End Set

    End Property

    ''' <summary>
    ''' ThisKey and OtherKey pair ServiceTypeId_DormeVelMastServiceType with ServiceTypeId on the
    ''' service type.
    ''' </summary>
    <Association(Name:="DormeVelMastserviceType_PI_ResultDescription", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastServiceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)> _
        Public Property DormeVelMastserviceType() As DormeVelMastserviceType

        Get

            ' Reading Entity may trigger a deferred load of the service type when this row came
            ' from a DataContext. On a new object it returns Nothing until assigned.
            Return Me._DormeVelMastserviceType.Entity

        End Get

        Set(ByVal value As DormeVelMastserviceType)

            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity

            ' The same guard as on PI_List applies. On a fresh record, assigning Nothing still
            ' runs, marks the reference assigned and clears the key field.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then

                Me.SendPropertyChanging

                If (Not (previousValue) Is Nothing) Then

                    ' As in PI_List, Entity is cleared before the old service type's
                    ' PI_ResultDescriptions.Remove is called. A call back into this setter with
                    ' Nothing then finds nothing to do.
                    Me._DormeVelMastserviceType.Entity = Nothing

                    previousValue.PI_ResultDescriptions.Remove(Me)

                End If

                Me._DormeVelMastserviceType.Entity = value

                If (Not (value) Is Nothing) Then

                    value.PI_ResultDescriptions.Add(Me)

                    ' The key field is written directly, for the same reason as on PI_List. For
                    ' example, a service type whose ServiceTypeId is 3 leaves
                    ' ServiceTypeId_DormeVelMastServiceType at 3.
                    Me._ServiceTypeId_DormeVelMastServiceType = value.ServiceTypeId

                Else

                    Me._ServiceTypeId_DormeVelMastServiceType = Nothing

                End If

                ' Only the association name is reported. A listener watching
                ' ServiceTypeId_DormeVelMastServiceType is not told that the key changed with it.
                Me.SendPropertyChanged("DormeVelMastserviceType")

            End If

        End Set

    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()

        ' This is skipped when no handler is attached, as in PI_List.
        If ((Not (Me.PropertyChangingEvent) Is Nothing) _
                    = true) Then

            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)

        End If

    End Sub

    ''' <summary>
    ''' Each call builds args naming one property, and only when a listener exists.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])

        If ((Not (Me.PropertyChangedEvent) Is Nothing) _
                    = true) Then

            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        End If

    End Sub

End Class
