' Represents one row of dbo.PI_InspectionCommunication as a LINQ to SQL entity, holding its column
' values plus seven typed links to related rows. Every column setter follows one sequence: do
' nothing if the value is unchanged, otherwise raise PropertyChanging, write the backing field,
' then raise PropertyChanged with the property name, so a DataContext and any bound UI can track
' edits. Seven foreign-key columns are each paired with an EntityRef. Once that reference is
' loaded or assigned, the raw id setter throws, and the link must be changed through the object
' property. Each object property setter keeps both ends consistent by moving this row between the
' old and new parent's PI_InspectionCommunications collections and copying the parent's key into
' the id field.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' The table mapping lets a DataContext materialize and persist these objects. Columns are found
''' through the ColumnAttribute on each property, and values are read and written through the named
''' Storage fields rather than the setters, so loading a row raises no change events.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_InspectionCommunication")>  _
Public Class PI_InspectionCommunication
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' A single shared instance with an empty property name is passed with every PropertyChanging
    ''' event from every instance of this class. Listeners therefore learn only that the object is
    ''' about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ID_PI_Jobs_Completed As Nullable(Of Long)
    
    Private _AgendamentorId_CH_tblagendamentor As Nullable(Of Integer)
    
    Private _EntityType As String
    
    Private _ID_PI_MailType As Nullable(Of Integer)
    
    Private _MAIL_ID_tblMail As Nullable(Of Long)
    
    ''' <summary>
    ''' Char(1) columns such as this one map to a nullable Char, so a database NULL reads as Nothing
    ''' and a non-null value is exactly one character.
    ''' </summary>
    Private _JobStatus As Nullable(Of Char)
    
    Private _CommunicationType As Nullable(Of Char)
    
    Private _CommunicationDate As Nullable(Of Date)
    
    Private _ReferenceFileName As String
    
    Private _IsLatest As Nullable(Of Boolean)
    
    Private _CreatedUserId As Nullable(Of Integer)
    
    Private _CreatedDate As Nullable(Of Date)
    
    Private _NotificationType As Nullable(Of Char)
    
    Private _ID_PI_ProductEntity As Nullable(Of Long)
    
    Private _RelatorioTemplateId As Nullable(Of Integer)
    
    Private _NotificationFrom As String
    
    Private _ID_PI_Establishment As Nullable(Of Long)
    
    Private _DisplayFileName As String
    
    Private _ProjectId_DormeVelProjectBasics As Nullable(Of Integer)
    
    ''' <summary>
    ''' Each EntityRef holds the related object for one foreign key and records whether it has been
    ''' loaded or assigned; that flag decides whether the matching id setter may still run.
    ''' </summary>
    Private _PI_MailType As EntityRef(Of PI_MailType)
    
    Private _PI_ProductEntity As EntityRef(Of PI_ProductEntity)
    
    Private _tblMail As EntityRef(Of tblMail)
    
    Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
    
    Private _PI_Jobs_Completed As EntityRef(Of PI_Jobs_Completed)
    
    Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
    
    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
    
    ''' <summary>
    ''' Starts every reference empty and unloaded, so until a reference is loaded or assigned, the
    ''' matching id property can be set directly.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._PI_MailType = New EntityRef(Of PI_MailType)
        Me._PI_ProductEntity = New EntityRef(Of PI_ProductEntity)
        Me._tblMail = New EntityRef(Of tblMail)
        Me._DormeVelRelatorioTemplate = New EntityRef(Of DormeVelRelatorioTemplate)
        Me._PI_Jobs_Completed = New EntityRef(Of PI_Jobs_Completed)
        Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)
        Me._DormeVelAgendamentor = New EntityRef(Of DormeVelAgendamentor)
    End Sub
    
    ''' <summary>
    ''' Primary key filled by the database identity: with IsDbGenerated and AutoSync.OnInsert, the
    ''' DataContext reads the generated value back into _ID after the insert, so a new object holds
    ''' 0 until SubmitChanges runs.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' The guard makes assigning the current value a no-op: no events fire, so listeners
            ' hear about a change only when the value really differs.
            If ((Me._ID = value)  _
                        = false) Then
                ' PropertyChanging fires before the field is written, so a change tracker
                ' listening to it can still capture the old state before it is overwritten.
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Jobs_Completed", DbType:="BigInt")>  _
    Public Property ID_PI_Jobs_Completed() As Nullable(Of Long)
        Get
            Return Me._ID_PI_Jobs_Completed
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal and Nothing versus a value as
            ' different: going from Nothing to 5 proceeds, while going from Nothing to Nothing
            ' does nothing.
            If (Me._ID_PI_Jobs_Completed.Equals(value) = false) Then
                ' Once PI_Jobs_Completed has been loaded (for example by reading it on an attached
                ' row) or assigned, changing the raw id would leave the id and the object
                ' disagreeing, so the setter throws instead. For example, assigning
                ' PI_Jobs_Completed and then setting ID_PI_Jobs_Completed to a different value
                ' raises ForeignKeyReferenceAlreadyHasValueException.
                If Me._PI_Jobs_Completed.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Jobs_Completed = value
                Me.SendPropertyChanged("ID_PI_Jobs_Completed")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_CH_tblagendamentor", DbType:="Int")>  _
    Public Property AgendamentorId_CH_tblagendamentor() As Nullable(Of Integer)
        Get
            Return Me._AgendamentorId_CH_tblagendamentor
        End Get
        Set
            If (Me._AgendamentorId_CH_tblagendamentor.Equals(value) = false) Then
                ' Same rule as the other keys: after DormeVelAgendamentor is loaded or assigned,
                ' change the link through that property, not through this id.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._AgendamentorId_CH_tblagendamentor = value
                Me.SendPropertyChanged("AgendamentorId_CH_tblagendamentor")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Char(2) maps to String here rather than Char, so the setter itself places no limit on length
    ''' and stores whatever string it is given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityType", DbType:="Char(2)")>  _
    Public Property EntityType() As String
        Get
            Return Me._EntityType
        End Get
        Set
            ' The shared String.Equals handles Nothing on either side without throwing and
            ' compares ordinally, so a difference only in letter case still counts as a change.
            If (String.Equals(Me._EntityType, value) = false) Then
                Me.SendPropertyChanging
                Me._EntityType = value
                Me.SendPropertyChanged("EntityType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_MailType", DbType:="Int")>  _
    Public Property ID_PI_MailType() As Nullable(Of Integer)
        Get
            Return Me._ID_PI_MailType
        End Get
        Set
            If (Me._ID_PI_MailType.Equals(value) = false) Then
                ' Same foreign-key guard, tied to the PI_MailType reference.
                If Me._PI_MailType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_MailType = value
                Me.SendPropertyChanged("ID_PI_MailType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MAIL_ID_tblMail", DbType:="BigInt")>  _
    Public Property MAIL_ID_tblMail() As Nullable(Of Long)
        Get
            Return Me._MAIL_ID_tblMail
        End Get
        Set
            If (Me._MAIL_ID_tblMail.Equals(value) = false) Then
                ' The guard checks the tblMail reference; this id pairs with that entity's MAIL_ID
                ' rather than an ID property.
                If Me._tblMail.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._MAIL_ID_tblMail = value
                Me.SendPropertyChanged("MAIL_ID_tblMail")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobStatus", DbType:="Char(1)")>  _
    Public Property JobStatus() As Nullable(Of Char)
        Get
            Return Me._JobStatus
        End Get
        Set
            If (Me._JobStatus.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JobStatus = value
                Me.SendPropertyChanged("JobStatus")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CommunicationType", DbType:="Char(1)")>  _
    Public Property CommunicationType() As Nullable(Of Char)
        Get
            Return Me._CommunicationType
        End Get
        Set
            If (Me._CommunicationType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CommunicationType = value
                Me.SendPropertyChanged("CommunicationType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CommunicationDate", DbType:="DateTime")>  _
    Public Property CommunicationDate() As Nullable(Of Date)
        Get
            Return Me._CommunicationDate
        End Get
        Set
            If (Me._CommunicationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CommunicationDate = value
                Me.SendPropertyChanged("CommunicationDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The setter does not enforce the 2000-character width declared in DbType.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReferenceFileName", DbType:="VarChar(2000)")>  _
    Public Property ReferenceFileName() As String
        Get
            Return Me._ReferenceFileName
        End Get
        Set
            If (String.Equals(Me._ReferenceFileName, value) = false) Then
                Me.SendPropertyChanging
                Me._ReferenceFileName = value
                Me.SendPropertyChanged("ReferenceFileName")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Bit maps to a nullable Boolean, so this flag has three states: True, False, and Nothing for
    ''' NULL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsLatest", DbType:="Bit")>  _
    Public Property IsLatest() As Nullable(Of Boolean)
        Get
            Return Me._IsLatest
        End Get
        Set
            If (Me._IsLatest.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsLatest = value
                Me.SendPropertyChanged("IsLatest")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A plain Int column with no association in this class, so it is stored without any reference
    ''' check.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As Nullable(Of Integer)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
    Public Property CreatedDate() As Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set
            If (Me._CreatedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NotificationType", DbType:="Char(1)")>  _
    Public Property NotificationType() As Nullable(Of Char)
        Get
            Return Me._NotificationType
        End Get
        Set
            If (Me._NotificationType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._NotificationType = value
                Me.SendPropertyChanged("NotificationType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ProductEntity", DbType:="BigInt")>  _
    Public Property ID_PI_ProductEntity() As Nullable(Of Long)
        Get
            Return Me._ID_PI_ProductEntity
        End Get
        Set
            If (Me._ID_PI_ProductEntity.Equals(value) = false) Then
                If Me._PI_ProductEntity.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ProductEntity = value
                Me.SendPropertyChanged("ID_PI_ProductEntity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId", DbType:="Int")>  _
    Public Property RelatorioTemplateId() As Nullable(Of Integer)
        Get
            Return Me._RelatorioTemplateId
        End Get
        Set
            If (Me._RelatorioTemplateId.Equals(value) = false) Then
                ' After DormeVelRelatorioTemplate is loaded or assigned, setting this id throws;
                ' assign DormeVelRelatorioTemplate instead.
                If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._RelatorioTemplateId = value
                Me.SendPropertyChanged("RelatorioTemplateId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The setter does not enforce the 30-character width declared in DbType.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NotificationFrom", DbType:="VarChar(30)")>  _
    Public Property NotificationFrom() As String
        Get
            Return Me._NotificationFrom
        End Get
        Set
            If (String.Equals(Me._NotificationFrom, value) = false) Then
                Me.SendPropertyChanging
                Me._NotificationFrom = value
                Me.SendPropertyChanged("NotificationFrom")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Although named like a key, this column has no EntityRef or association in this class, so its
    ''' setter has no reference guard and any value can be written at any time.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Establishment", DbType:="BigInt")>  _
    Public Property ID_PI_Establishment() As Nullable(Of Long)
        Get
            Return Me._ID_PI_Establishment
        End Get
        Set
            If (Me._ID_PI_Establishment.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_PI_Establishment = value
                Me.SendPropertyChanged("ID_PI_Establishment")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisplayFileName", DbType:="VarChar(200)")>  _
    Public Property DisplayFileName() As String
        Get
            Return Me._DisplayFileName
        End Get
        Set
            If (String.Equals(Me._DisplayFileName, value) = false) Then
                Me.SendPropertyChanging
                Me._DisplayFileName = value
                Me.SendPropertyChanged("DisplayFileName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId_DormeVelProjectBasics", DbType:="Int")>  _
    Public Property ProjectId_DormeVelProjectBasics() As Nullable(Of Integer)
        Get
            Return Me._ProjectId_DormeVelProjectBasics
        End Get
        Set
            If (Me._ProjectId_DormeVelProjectBasics.Equals(value) = false) Then
                ' After DormeVelProjectBasic is loaded or assigned, setting this id throws; assign
                ' DormeVelProjectBasic instead.
                If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ProjectId_DormeVelProjectBasics = value
                Me.SendPropertyChanged("ProjectId_DormeVelProjectBasics")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey and OtherKey pair ID_PI_MailType with the ID of PI_MailType. IsForeignKey marks this
    ''' row as the child side, which is why the setter below updates the parent's collection and
    ''' copies the parent's key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_MailType_PI_InspectionCommunication", Storage:="_PI_MailType", ThisKey:="ID_PI_MailType", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_MailType() As PI_MailType
        Get
            ' On a row attached to a DataContext with deferred loading, reading Entity fetches the
            ' related row on first access. From then on, HasLoadedOrAssignedValue is true and
            ' ID_PI_MailType can no longer be set directly.
            Return Me._PI_MailType.Entity
        End Get
        Set
            Dim previousValue As PI_MailType = Me._PI_MailType.Entity
            ' The second test lets an assignment through even when it equals the current value. On
            ' a new object whose reference was never loaded, assigning Nothing still runs, marking
            ' the reference as assigned and clearing the id field.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_MailType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' Detach from the old parent first. Entity is cleared before Remove so that, if
                ' the removal calls back into this setter, previousValue is already Nothing and
                ' the detach is not repeated.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_MailType.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                ' The new parent is stored before Add, so if the add calls back into this setter,
                ' it finds the same object already assigned and does nothing.
                Me._PI_MailType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    ' The key is written to the field, not through ID_PI_MailType, because that
                    ' setter would now throw with the reference assigned; as a result, the id
                    ' change raises no notification of its own.
                    Me._ID_PI_MailType = value.ID
                Else
                    ' Assigning Nothing clears the id as well, so the row is saved with a NULL
                    ' foreign key.
                    Me._ID_PI_MailType = Nothing
                End If
                ' PropertyChanged names only PI_MailType, not the id column that changed along
                ' with it.
                Me.SendPropertyChanged("PI_MailType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same pattern, linking ID_PI_ProductEntity to the ID of PI_ProductEntity and to that entity's
    ''' PI_InspectionCommunications collection.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ProductEntity_PI_InspectionCommunication", Storage:="_PI_ProductEntity", ThisKey:="ID_PI_ProductEntity", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_ProductEntity() As PI_ProductEntity
        Get
            Return Me._PI_ProductEntity.Entity
        End Get
        Set
            Dim previousValue As PI_ProductEntity = Me._PI_ProductEntity.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ProductEntity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ProductEntity.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                Me._PI_ProductEntity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    Me._ID_PI_ProductEntity = value.ID
                Else
                    Me._ID_PI_ProductEntity = Nothing
                End If
                Me.SendPropertyChanged("PI_ProductEntity")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Associates MAIL_ID_tblMail with the parent's MAIL_ID, so this setter copies value.MAIL_ID
    ''' rather than an ID property.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="tblMail_PI_InspectionCommunication", Storage:="_tblMail", ThisKey:="MAIL_ID_tblMail", OtherKey:="MAIL_ID", IsForeignKey:=true)>  _
    Public Property tblMail() As tblMail
        Get
            Return Me._tblMail.Entity
        End Get
        Set
            Dim previousValue As tblMail = Me._tblMail.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._tblMail.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._tblMail.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                Me._tblMail.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    Me._MAIL_ID_tblMail = value.MAIL_ID
                Else
                    Me._MAIL_ID_tblMail = Nothing
                End If
                Me.SendPropertyChanged("tblMail")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The key has the same name on both sides, RelatorioTemplateId, so the setter copies
    ''' value.RelatorioTemplateId into the field of the same name.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_InspectionCommunication", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
    Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
        Get
            Return Me._DormeVelRelatorioTemplate.Entity
        End Get
        Set
            Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelRelatorioTemplate.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                Me._DormeVelRelatorioTemplate.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    Me._RelatorioTemplateId = value.RelatorioTemplateId
                Else
                    Me._RelatorioTemplateId = Nothing
                End If
                Me.SendPropertyChanged("DormeVelRelatorioTemplate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same pattern for PI_Jobs_Completed; once this setter has assigned a job, setting
    ''' ID_PI_Jobs_Completed throws, because the reference now counts as assigned.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Jobs_Completed_PI_InspectionCommunication", Storage:="_PI_Jobs_Completed", ThisKey:="ID_PI_Jobs_Completed", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Jobs_Completed() As PI_Jobs_Completed
        Get
            Return Me._PI_Jobs_Completed.Entity
        End Get
        Set
            Dim previousValue As PI_Jobs_Completed = Me._PI_Jobs_Completed.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Jobs_Completed.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Jobs_Completed.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                Me._PI_Jobs_Completed.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    Me._ID_PI_Jobs_Completed = value.ID
                Else
                    Me._ID_PI_Jobs_Completed = Nothing
                End If
                Me.SendPropertyChanged("PI_Jobs_Completed")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Pairs ProjectId_DormeVelProjectBasics with the parent's ProjectId. For example, assigning a
    ''' project whose ProjectId is 12 adds this row to its collection and sets the id field to 12.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_InspectionCommunication", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId_DormeVelProjectBasics", OtherKey:="ProjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectBasic() As DormeVelProjectBasic
        Get
            Return Me._DormeVelProjectBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectBasic.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    Me._ProjectId_DormeVelProjectBasics = value.ProjectId
                Else
                    Me._ProjectId_DormeVelProjectBasics = Nothing
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Pairs AgendamentorId_CH_tblagendamentor with the parent's AgendamentorId, moving this row
    ''' between the two parents' PI_InspectionCommunications collections.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_InspectionCommunication", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_CH_tblagendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAgendamentor.Entity = Nothing
                    previousValue.PI_InspectionCommunications.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_InspectionCommunications.Add(Me)
                    Me._AgendamentorId_CH_tblagendamentor = value.AgendamentorId
                Else
                    Me._AgendamentorId_CH_tblagendamentor = Nothing
                End If
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Raised with the shared empty-name arguments just before any property value changes,
    ''' including changes made through the association setters.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    ''' <summary>
    ''' Raised after a change with the property's name; association setters report only the object
    ''' property, never the id field they also rewrite.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' PropertyChangingEvent is the backing delegate that Visual Basic creates for the event;
    ''' checking it for Nothing skips raising when no one listens. The method is overridable, so a
    ''' derived class can hook every change notice.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Allocates new arguments on each call, because each one carries the name of the property that
    ''' changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
