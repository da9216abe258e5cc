' Maps one row of dbo.PI_ClientReportsConfig for LINQ to SQL: the client's report settings, a
' chosen report format, two optional service-type links and four color strings. Each setter writes
' only when the value really changes, raising PropertyChanging before the write and
' PropertyChanged after it. Four foreign keys each have a matching EntityRef reference. Assigning
' a reference keeps both sides in step: the row leaves the old parent's PI_ClientReportsConfigs,
' joins the new one's, and copies the parent's key into the scalar field. Once a reference is
' loaded or assigned, the matching scalar key setter refuses any new value, so keys change through
' the reference.
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System
<Table(Name:="dbo.PI_ClientReportsConfig")> _
Public Class PI_ClientReportsConfig
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every PropertyChanging event,
    ''' so handlers of that event cannot tell which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Filled by the database on insert and read back into this field after the insert, as the
    ''' IsDbGenerated and AutoSync.OnInsert settings on ID direct.
    ''' </summary>
    Private _ID As Long

    Private _ClientID As Integer

    ''' <summary>
    ''' Holds ReportFormat's ID once that reference is assigned, and falls back to 0 when the
    ''' reference is set to Nothing.
    ''' </summary>
    Private _ID_ReportFormats As Long

    ''' <summary>
    ''' Nothing here is stored as NULL in the Bit column, so the flag has three states rather than
    ''' two.
    ''' </summary>
    Private _IsDefault As System.Nullable(Of Boolean)

    Private _CreatorUserId As Integer

    Private _CreationDate As Date

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable key for PI_TblMasterServiceType; Nothing means no related row and maps to NULL.
    ''' </summary>
    Private _PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)

    Private _ServiceTypeId_DormeVelMastserviceType As System.Nullable(Of Integer)

    ''' <summary>
    ''' The four color fields are limited to VarChar(20) only by the column definition; their
    ''' setters do no length check.
    ''' </summary>
    Private _FormatColorH1 As String

    Private _FormatColorH2 As String

    Private _FormatColorH3 As String

    Private _FontColor As String

    ''' <summary>
    ''' Each EntityRef holds the related row and records whether it has been loaded or assigned,
    ''' which the key setters check before allowing a write.
    ''' </summary>
    Private _ReportFormat As EntityRef(Of ReportFormat)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    Public Sub New()
        MyBase.New()
        ' EntityRef is a structure, so CType(Nothing, ...) gives its default: an empty reference
        ' with nothing loaded or assigned, which leaves every key setter open until a reference is
        ' set.
        Me._ReportFormat = CType(Nothing, EntityRef(Of ReportFormat))
        Me._DormeVelClientBasic = CType(Nothing, EntityRef(Of DormeVelClientBasic))
        Me._DormeVelMastserviceType = CType(Nothing, EntityRef(Of DormeVelMastserviceType))
        Me._PI_TblMasterServiceType = CType(Nothing, EntityRef(Of PI_TblMasterServiceType))
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Equal values skip both events and the write, so setting a property to its current
            ' value does not mark the row as changed.
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ClientID", DbType:="Int NOT NULL")> _
    Public Property ClientID() As Integer
        Get
            Return Me._ClientID
        End Get
        Set(ByVal value As Integer)
            If ((Me._ClientID = value) = False) Then
                ' Once the client row is loaded or assigned, the key can only change through
                ' DormeVelClientBasic. Allowing it here would leave the key and the referenced
                ' row pointing at different clients.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ClientID = value
                Me.SendPropertyChanged("ClientID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_ReportFormats", DbType:="BigInt NOT NULL")> _
    Public Property ID_ReportFormats() As Long
        Get
            Return Me._ID_ReportFormats
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_ReportFormats = value) = False) Then
                ' For example, after ReportFormat is assigned, setting ID_ReportFormats to another
                ' number throws; to switch formats, assign a different ReportFormat object
                ' instead.
                If Me._ReportFormat.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_ReportFormats = value
                Me.SendPropertyChanged("ID_ReportFormats")
            End If
        End Set
    End Property

    <Column(Storage:="_IsDefault", DbType:="Bit")> _
    Public Property IsDefault() As System.Nullable(Of Boolean)
        Get
            Return Me._IsDefault
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Nullable Equals treats Nothing as equal only to Nothing, so going from Nothing to
            ' False counts as a change and raises both events.
            If Not _IsDefault.Equals(value) Then
                Me.SendPropertyChanging()
                Me._IsDefault = value
                Me.SendPropertyChanged("IsDefault")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserId", DbType:="Int NOT NULL")> _
    Public Property CreatorUserId() As Integer
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As Integer)
            If ((Me._CreatorUserId = value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")> _
    Public Property CreationDate() As Date
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Date)
            ' Date equality compares the full value including time, so a value that differs only
            ' in its time part still counts as a change.
            If ((Me._CreationDate = value) = False) Then
                Me.SendPropertyChanging()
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
            ' Same nullable comparison as IsDefault: clearing a set user id to Nothing is a
            ' change, while Nothing to Nothing is not.
            If Not _ModifierUserId.Equals(value) Then
                Me.SendPropertyChanging()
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
            If Not _ModifiedDate.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int")> _
    Public Property PIServiceTypeId_PI_TblMasterServiceType() As System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Same guard as the other foreign keys: with the service-type row loaded or assigned,
            ' this nullable key can no longer be set directly.
            If Not _PIServiceTypeId_PI_TblMasterServiceType.Equals(value) Then
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._PIServiceTypeId_PI_TblMasterServiceType = value
                Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
            End If
        End Set
    End Property

    <Column(Storage:="_ServiceTypeId_DormeVelMastserviceType", DbType:="Int")> _
    Public Property ServiceTypeId_DormeVelMastserviceType() As System.Nullable(Of Integer)
        Get
            Return Me._ServiceTypeId_DormeVelMastserviceType
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If Not _ServiceTypeId_DormeVelMastserviceType.Equals(value) Then
                ' After the related row is loaded or assigned, this key follows
                ' DormeVelMastserviceType and cannot be set directly.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ServiceTypeId_DormeVelMastserviceType = value
                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Column(Storage:="_FormatColorH1", DbType:="VarChar(20)")> _
    Public Property FormatColorH1() As String
        Get
            Return Me._FormatColorH1
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals accepts Nothing on either side and compares ordinally, so "red"
            ' versus "Red" is a change, and so is Nothing versus an empty string.
            If (String.Equals(Me._FormatColorH1, value) = False) Then
                Me.SendPropertyChanging()
                Me._FormatColorH1 = value
                Me.SendPropertyChanged("FormatColorH1")
            End If
        End Set
    End Property

    <Column(Storage:="_FormatColorH2", DbType:="VarChar(20)")> _
    Public Property FormatColorH2() As String
        Get
            Return Me._FormatColorH2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FormatColorH2, value) = False) Then
                Me.SendPropertyChanging()
                Me._FormatColorH2 = value
                Me.SendPropertyChanged("FormatColorH2")
            End If
        End Set
    End Property

    <Column(Storage:="_FormatColorH3", DbType:="VarChar(20)")> _
    Public Property FormatColorH3() As String
        Get
            Return Me._FormatColorH3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FormatColorH3, value) = False) Then
                Me.SendPropertyChanging()
                Me._FormatColorH3 = value
                Me.SendPropertyChanged("FormatColorH3")
            End If
        End Set
    End Property

    <Column(Storage:="_FontColor", DbType:="VarChar(20)")> _
    Public Property FontColor() As String
        Get
            Return Me._FontColor
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FontColor, value) = False) Then
                Me.SendPropertyChanging()
                Me._FontColor = value
                Me.SendPropertyChanged("FontColor")
            End If
        End Set
    End Property

    <Association(Name:="ReportFormat_PI_ClientReportsConfig", Storage:="_ReportFormat", ThisKey:="ID_ReportFormats", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property ReportFormat() As ReportFormat
        Get
            Return Me._ReportFormat.Entity
        End Get
        Set(ByVal value As ReportFormat)
            ' The old parent is captured before anything is changed, because both sides of the
            ' link must be undone from it.
            Dim previousValue As ReportFormat = Me._ReportFormat.Entity
            ' The second test lets an assignment through even when the value equals the current
            ' one, as long as the reference has not been loaded or assigned, so the first
            ' assignment still records itself and sets the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._ReportFormat.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' Entity is cleared before the removal so that, if the removal leads back into
                    ' this setter, the reference already reads Nothing and the equality test stops
                    ' a second round.
                    Me._ReportFormat.Entity = Nothing
                    previousValue.PI_ClientReportsConfigs.Remove(Me)
                End If
                Me._ReportFormat.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding to the new parent's collection keeps the parent's side of the
                    ' relationship consistent with this reference.
                    value.PI_ClientReportsConfigs.Add(Me)
                    ' The key is written to the field directly; going through ID_ReportFormats
                    ' would throw now that the reference is assigned, and no separate event is
                    ' raised for the key.
                    Me._ID_ReportFormats = value.ID
                Else
                    ' Clearing the format leaves ID_ReportFormats at 0, not NULL, because the
                    ' column is NOT NULL and the field is a Long.
                    Me._ID_ReportFormats = CType(Nothing, Long)
                End If
                Me.SendPropertyChanged("ReportFormat")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelClientBasic_PI_ClientReportsConfig", Storage:="_DormeVelClientBasic", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=True)> _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(ByVal value As DormeVelClientBasic)
            ' Same two-sided update as ReportFormat, applied to the client row and the ClientID
            ' key.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_ClientReportsConfigs.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ClientReportsConfigs.Add(Me)
                    ' ClientID is copied from the parent's own ClientID, matching the OtherKey
                    ' named in the association.
                    Me._ClientID = value.ClientID
                Else
                    ' With no client assigned, ClientID drops to 0, the Integer default.
                    Me._ClientID = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastserviceType_PI_ClientReportsConfig", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastserviceType", OtherKey:="ServiceTypeId", IsForeignKey:=True)> _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(ByVal value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.PI_ClientReportsConfigs.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ClientReportsConfigs.Add(Me)
                    ' The key follows the new row's ServiceTypeId, the OtherKey of this
                    ' association.
                    Me._ServiceTypeId_DormeVelMastserviceType = value.ServiceTypeId
                Else
                    ' Unlike the NOT NULL keys, which fall to 0, this nullable key becomes
                    ' Nothing, so the column is written as NULL.
                    Me._ServiceTypeId_DormeVelMastserviceType = CType(Nothing, System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Association(Name:="PI_TblMasterServiceType_PI_ClientReportsConfig", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=True)> _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set(ByVal value As PI_TblMasterServiceType)
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            ' Same two-sided update as the other references, applied to PI_TblMasterServiceType
            ' and its nullable key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.PI_ClientReportsConfigs.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ClientReportsConfigs.Add(Me)
                    ' The key follows the new row's PIServiceTypeId, the OtherKey of this
                    ' association.
                    Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
                Else
                    ' Clearing the reference sets the key to Nothing, which is stored as NULL.
                    Me._PIServiceTypeId_PI_TblMasterServiceType = CType(Nothing, System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised before each real change with the shared empty-name arguments; the row's previous
    ''' values are still in place when handlers run.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after each real change with the changed property's name.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the event's backing delegate; it is Nothing when no handler is
        ' attached, so the raise is skipped.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new arguments object is built for each call so that it carries the name; association
    ''' setters pass the reference name, so their key updates are announced only under that name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
