' A LINQ to SQL entity class mapped to the dbo.PI_EmailTemplates table. It holds plain column
' values, nullable foreign key columns, each paired with an EntityRef reference, and two child
' EntitySets keyed on ID. Every setter raises PropertyChanging before writing and PropertyChanged
' after, so a DataContext can track the entity and build updates. Key setters refuse a change once
' the matching reference has been loaded or assigned. Reference setters update the parent's
' collection and write the key field directly, so a key and its reference stay in step only when
' callers change one of them through the reference.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_EmailTemplates")> _
Public Class PI_EmailTemplate
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared args object with an empty property name is reused for every PropertyChanging
    ''' raise on every instance. The event therefore never says which property is about to change;
    ''' listeners only learn that this entity is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity primary key filled by the database. AutoSync.OnInsert copies the generated value
    ''' back after an insert, so a new, unsubmitted template holds the Long default of 0.
    ''' </summary>
    Private _ID As Long

    Private _LanguageCode As String

    Private _Description As String

    Private _MAIL_MESSAGE As String

    Private _MAIL_SUBJECT As String

    ''' <summary>
    ''' Nullable foreign key columns, where Nothing means no related row. Each one pairs with an
    ''' EntityRef field below whose setter also writes it.
    ''' </summary>
    Private _PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)

    Private _ServiceTypeId_DormeVelMastserviceType As System.Nullable(Of Integer)

    Private _FileAttachment As System.Nullable(Of Boolean)

    Private _NotificationType As String

    Private _Id_PI_EntityType As System.Nullable(Of Long)

    Private _ID_PI_MailType As System.Nullable(Of Integer)

    Private _ClientID As System.Nullable(Of Integer)

    ''' <summary>
    ''' Child rows whose ID_PI_EmailTemplates column equals this template's ID. They are built in
    ''' the constructor with attach and detach callbacks.
    ''' </summary>
    Private _PI_Jobs_Schedules As EntitySet(Of PI_Jobs_Schedule)

    Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)

    ''' <summary>
    ''' Once one of these references is loaded or assigned, its HasLoadedOrAssignedValue is true,
    ''' and from then on the matching key setter throws.
    ''' </summary>
    Private _PI_EntityType As EntityRef(Of PI_EntityType)

    Private _PI_MailType As EntityRef(Of PI_MailType)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    Private _DormeVelClientBasic1 As EntityRef(Of DormeVelClientBasic)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    Public Sub New()
        MyBase.New()
        ' The callbacks run when an item is added to or removed from the set. They keep each
        ' child's PI_EmailTemplate reference matching its membership in the collection.
        Me._PI_Jobs_Schedules = New EntitySet(Of PI_Jobs_Schedule)(AddressOf Me.attach_PI_Jobs_Schedules, AddressOf Me.detach_PI_Jobs_Schedules)
        Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
        ' Setting a structure-typed EntityRef to Nothing in VB gives its default value: an empty
        ' reference that is neither loaded nor assigned, so the key setters are allowed until a
        ' reference is used.
        Me._PI_EntityType = Nothing
        Me._PI_MailType = Nothing
        Me._DormeVelClientBasic = Nothing
        Me._DormeVelClientBasic1 = Nothing
        Me._DormeVelMastserviceType = Nothing
        Me._PI_TblMasterServiceType = Nothing
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(value As Long)
            ' The equality test skips both events when the value is unchanged, so writing the same
            ' value does not mark the entity as modified.
            If ((Me._ID = value) _
                        = False) Then
                ' The change tracker must hear PropertyChanging before the field changes so it can
                ' keep the original state; writing the field first would lose that snapshot.
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_LanguageCode", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property LanguageCode() As String
        Get
            Return Me._LanguageCode
        End Get
        Set(value As String)
            ' The shared String.Equals accepts Nothing on either side. Nothing and "" count as
            ' different, so switching between them raises both events.
            If (String.Equals(Me._LanguageCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._LanguageCode = value
                Me.SendPropertyChanged("LanguageCode")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="VarChar(200) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(value As String)
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' UpdateCheck.Never leaves the message out of the optimistic concurrency comparison on update,
    ''' so a concurrent edit to only this NText column is not detected as a conflict.
    ''' </summary>
    <Column(Storage:="_MAIL_MESSAGE", DbType:="NText NOT NULL", CanBeNull:=False, UpdateCheck:=UpdateCheck.Never)> _
    Public Property MAIL_MESSAGE() As String
        Get
            Return Me._MAIL_MESSAGE
        End Get
        Set(value As String)
            If (String.Equals(Me._MAIL_MESSAGE, value) = False) Then
                Me.SendPropertyChanging()
                Me._MAIL_MESSAGE = value
                Me.SendPropertyChanged("MAIL_MESSAGE")
            End If
        End Set
    End Property

    <Column(Storage:="_MAIL_SUBJECT", DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)> _
    Public Property MAIL_SUBJECT() As String
        Get
            Return Me._MAIL_SUBJECT
        End Get
        Set(value As String)
            If (String.Equals(Me._MAIL_SUBJECT, value) = False) Then
                Me.SendPropertyChanging()
                Me._MAIL_SUBJECT = value
                Me.SendPropertyChanged("MAIL_SUBJECT")
            End If
        End Set
    End Property

    <Column(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int")> _
    Public Property PIServiceTypeId_PI_TblMasterServiceType() As System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals treats two Nothings as equal and Nothing versus 0 as different.
            ' Setting Nothing when the value is 0 is therefore a real change.
            If (Me._PIServiceTypeId_PI_TblMasterServiceType.Equals(value) = False) Then
                ' If a PI_TblMasterServiceType entity is already loaded or assigned, writing the
                ' key alone would leave the key and the reference pointing at different rows.
                ' Change it through the PI_TblMasterServiceType property instead, which writes
                ' this field itself.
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
        Set(value As System.Nullable(Of Integer))
            If (Me._ServiceTypeId_DormeVelMastserviceType.Equals(value) = False) Then
                ' Same rule for the DormeVelMastserviceType reference: once it is loaded or
                ' assigned, change the service type through that property rather than this key.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ServiceTypeId_DormeVelMastserviceType = value
                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Column(Storage:="_FileAttachment", DbType:="Bit")> _
    Public Property FileAttachment() As System.Nullable(Of Boolean)
        Get
            Return Me._FileAttachment
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._FileAttachment.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._FileAttachment = value
                Me.SendPropertyChanged("FileAttachment")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Char(3) is fixed-length in SQL Server, so a shorter value comes back space-padded; "AB" is
    ''' read as "AB ", and comparing it with "AB" in this setter counts as a change.
    ''' </summary>
    <Column(Storage:="_NotificationType", DbType:="Char(3)")> _
    Public Property NotificationType() As String
        Get
            Return Me._NotificationType
        End Get
        Set(value As String)
            If (String.Equals(Me._NotificationType, value) = False) Then
                Me.SendPropertyChanging()
                Me._NotificationType = value
                Me.SendPropertyChanged("NotificationType")
            End If
        End Set
    End Property

    <Column(Storage:="_Id_PI_EntityType", DbType:="BigInt")> _
    Public Property Id_PI_EntityType() As System.Nullable(Of Long)
        Get
            Return Me._Id_PI_EntityType
        End Get
        Set(value As System.Nullable(Of Long))
            If (Me._Id_PI_EntityType.Equals(value) = False) Then
                ' The PI_EntityType reference blocks direct key edits once it is loaded or
                ' assigned, so the key is then changed only through the reference setter.
                If Me._PI_EntityType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._Id_PI_EntityType = value
                Me.SendPropertyChanged("Id_PI_EntityType")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_MailType", DbType:="Int")> _
    Public Property ID_PI_MailType() As System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_MailType
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._ID_PI_MailType.Equals(value) = False) Then
                ' Same guard for the PI_MailType reference.
                If Me._PI_MailType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_MailType = value
                Me.SendPropertyChanged("ID_PI_MailType")
            End If
        End Set
    End Property

    <Column(Storage:="_ClientID", DbType:="Int")> _
    Public Property ClientID() As System.Nullable(Of Integer)
        Get
            Return Me._ClientID
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._ClientID.Equals(value) = False) Then
                ' Two references, DormeVelClientBasic and DormeVelClientBasic1, are both keyed on
                ' ClientID. A loaded or assigned value in either one blocks a direct change to the
                ' key.
                If (Me._DormeVelClientBasic.HasLoadedOrAssignedValue _
                            OrElse Me._DormeVelClientBasic1.HasLoadedOrAssignedValue) Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ClientID = value
                Me.SendPropertyChanged("ClientID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Join rule: a PI_Jobs_Schedule belongs here when its ID_PI_EmailTemplates equals this ID. The
    ''' setter copies contents into the existing set rather than replacing the set object, so the
    ''' constructor's callbacks stay in place.
    ''' </summary>
    <Association(Name:="PI_EmailTemplate_PI_Jobs_Schedule", Storage:="_PI_Jobs_Schedules", ThisKey:="ID", OtherKey:="ID_PI_EmailTemplates")> _
    Public Property PI_Jobs_Schedules() As EntitySet(Of PI_Jobs_Schedule)
        Get
            Return Me._PI_Jobs_Schedules
        End Get
        Set(value As EntitySet(Of PI_Jobs_Schedule))
            Me._PI_Jobs_Schedules.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Same join for completed jobs, on the same ID_PI_EmailTemplates column name in
    ''' PI_Jobs_Completed.
    ''' </summary>
    <Association(Name:="PI_EmailTemplate_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_EmailTemplates")> _
    Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
        Get
            Return Me._PI_Jobs_Completeds
        End Get
        Set(value As EntitySet(Of PI_Jobs_Completed))
            Me._PI_Jobs_Completeds.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_EntityType_PI_EmailTemplate", Storage:="_PI_EntityType", ThisKey:="Id_PI_EntityType", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_EntityType() As PI_EntityType
        Get
            Return Me._PI_EntityType.Entity
        End Get
        Set(value As PI_EntityType)
            Dim previousValue As PI_EntityType = Me._PI_EntityType.Entity
            ' The body runs when the entity differs, or when the reference was never loaded or
            ' assigned. In the second case even assigning Nothing runs it, which marks the
            ' reference as assigned and clears the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_EntityType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before removing from the old parent's collection. If
                ' that removal sets this property to Nothing again, the nested call sees Nothing
                ' on an assigned reference and does nothing.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_EntityType.Entity = Nothing
                    previousValue.PI_EmailTemplates.Remove(Me)
                End If
                Me._PI_EntityType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EmailTemplates.Add(Me)
                    ' The key is written to the field, not through Id_PI_EntityType, whose setter
                    ' would throw now that the reference is assigned. For example, assigning an
                    ' entity type with ID 7 stores 7, and Nothing stores Nothing; no
                    ' PropertyChanged is raised under the key's own name.
                    Me._Id_PI_EntityType = value.ID
                Else
                    Me._Id_PI_EntityType = Nothing
                End If
                Me.SendPropertyChanged("PI_EntityType")
            End If
        End Set
    End Property

    <Association(Name:="PI_MailType_PI_EmailTemplate", Storage:="_PI_MailType", ThisKey:="ID_PI_MailType", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_MailType() As PI_MailType
        Get
            Return Me._PI_MailType.Entity
        End Get
        Set(value As PI_MailType)
            Dim previousValue As PI_MailType = Me._PI_MailType.Entity
            ' Same reference-setter pattern as PI_EntityType: detach from the old mail type,
            ' attach to the new one, then copy its ID into _ID_PI_MailType.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_MailType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_MailType.Entity = Nothing
                    previousValue.PI_EmailTemplates.Remove(Me)
                End If
                Me._PI_MailType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EmailTemplates.Add(Me)
                    Me._ID_PI_MailType = value.ID
                Else
                    Me._ID_PI_MailType = Nothing
                End If
                Me.SendPropertyChanged("PI_MailType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both sides join on ClientID. This reference is listed in the parent's PI_EmailTemplates
    ''' collection.
    ''' </summary>
    <Association(Name:="DormeVelClientBasic_PI_EmailTemplate", Storage:="_DormeVelClientBasic", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=True)> _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(value As DormeVelClientBasic)
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_EmailTemplates.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EmailTemplates.Add(Me)
                    ' For example, assigning a client whose ClientID is 12 stores 12. After that
                    ' the ClientID setter throws, because this reference counts as assigned.
                    Me._ClientID = value.ClientID
                Else
                    Me._ClientID = Nothing
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelClientBasic_PI_EmailTemplate1", Storage:="_DormeVelClientBasic1", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=True)> _
    Public Property DormeVelClientBasic1() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic1.Entity
        End Get
        Set(value As DormeVelClientBasic)
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic1.Entity
            ' The same entity-or-unassigned test as the other reference setters decides whether
            ' the body runs.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelClientBasic1.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic1.Entity = Nothing
                    ' This second client reference uses the PI_EmailTemplates1 collection, but it
                    ' writes the same _ClientID as DormeVelClientBasic. Setting either reference
                    ' therefore moves the key that the other one is matched on.
                    previousValue.PI_EmailTemplates1.Remove(Me)
                End If
                Me._DormeVelClientBasic1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EmailTemplates1.Add(Me)
                    Me._ClientID = value.ClientID
                Else
                    Me._ClientID = Nothing
                End If
                Me.SendPropertyChanged("DormeVelClientBasic1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Joins ServiceTypeId_DormeVelMastserviceType here to ServiceTypeId on the service type row.
    ''' </summary>
    <Association(Name:="DormeVelMastserviceType_PI_EmailTemplate", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastserviceType", OtherKey:="ServiceTypeId", IsForeignKey:=True)> _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.PI_EmailTemplates.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EmailTemplates.Add(Me)
                    ' The service type's ServiceTypeId is copied straight into the field,
                    ' bypassing the guarded key setter.
                    Me._ServiceTypeId_DormeVelMastserviceType = value.ServiceTypeId
                Else
                    Me._ServiceTypeId_DormeVelMastserviceType = Nothing
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Joins PIServiceTypeId_PI_TblMasterServiceType here to PIServiceTypeId on the master row.
    ''' </summary>
    <Association(Name:="PI_TblMasterServiceType_PI_EmailTemplate", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=True)> _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set(value As PI_TblMasterServiceType)
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.PI_EmailTemplates.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EmailTemplates.Add(Me)
                    ' The key is copied straight into the field; Nothing is stored when the
                    ' reference is cleared.
                    Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
                Else
                    Me._PIServiceTypeId_PI_TblMasterServiceType = Nothing
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Handlers attached here receive the shared empty-name args from SendPropertyChanging.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is VB's hidden backing delegate for the event. It is Nothing while
        ' no handler is attached, and the raise is skipped.
        If ((Me.PropertyChangingEvent Is Nothing) _
                    = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Each call allocates args carrying the given name. Reference setters pass the reference's
    ''' name, so a listener on a key column such as ClientID gets no event naming that key when a
    ''' reference rewrites it.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing) _
                    = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called by the _PI_Jobs_Schedules set when a schedule is added. It announces a change on this
    ''' template, then points the schedule's PI_EmailTemplate reference at this template.
    ''' </summary>
    Private Sub attach_PI_Jobs_Schedules(entity As PI_Jobs_Schedule)
        Me.SendPropertyChanging()
        entity.PI_EmailTemplate = Me
    End Sub

    ''' <summary>
    ''' Called when a schedule is removed from the set. It clears the schedule's PI_EmailTemplate
    ''' reference so it no longer names this template.
    ''' </summary>
    Private Sub detach_PI_Jobs_Schedules(entity As PI_Jobs_Schedule)
        Me.SendPropertyChanging()
        entity.PI_EmailTemplate = Nothing
    End Sub

    ''' <summary>
    ''' Same attach step for completed jobs added to _PI_Jobs_Completeds.
    ''' </summary>
    Private Sub attach_PI_Jobs_Completeds(entity As PI_Jobs_Completed)
        Me.SendPropertyChanging()
        entity.PI_EmailTemplate = Me
    End Sub

    ''' <summary>
    ''' Same detach step for completed jobs removed from _PI_Jobs_Completeds.
    ''' </summary>
    Private Sub detach_PI_Jobs_Completeds(entity As PI_Jobs_Completed)
        Me.SendPropertyChanging()
        entity.PI_EmailTemplate = Nothing
    End Sub
End Class
