' Maps one row of a project-document table to an object that LINQ to SQL can load, track and save.
' Each plain column property writes its backing field only when the new value differs, and wraps
' that write in PropertyChanging and PropertyChanged. Four foreign-key columns each pair with a
' reference property. The reference setter moves this document from the old parent's
' DormeVelProjectDocuments collection to the new parent's collection and copies the parent's key
' into the column field, while the key setter refuses to run once the reference is loaded or
' assigned. The child collection runs attach and detach callbacks that set or clear each child's
' back reference to this document.
Option Strict On

Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' Entity mapped to dbo.DormeVelProjectDocuments. It links to a project, a project object, an
''' establishment and a lookup value, and holds the object-document rows that point back to it. Each
''' setter raises PropertyChanging before it writes and PropertyChanged after, so a DataContext can
''' track the change.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelProjectDocuments")>  _
Public Class DormeVelProjectDocument
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance serves every PropertyChanging raise, so no allocation happens per call.
    ''' Because its property name is empty, a listener learns only that some property of this entity
    ''' is about to change, not which one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' The column attributes name these fields as Storage, so LINQ to SQL fills them directly when
    ''' it loads a row and skips the public setters and their notifications.
    ''' </summary>
    Private _ProjectDocumentId As Integer
    
    ''' <summary>
    ''' Besides its own setter, the DormeVelProjectBasic setter also writes this field directly, and
    ''' that write raises no notification under the name ProjectId.
    ''' </summary>
    Private _ProjectId As System.Nullable(Of Integer)
    
    Private _ProjectObjectId As System.Nullable(Of Integer)
    
    Private _DocumentPath As String
    
    Private _Description As String
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Like the other nullable flags here, this holds three states: Nothing stands for a database
    ''' NULL, which is distinct from False.
    ''' </summary>
    Private _UsedforReport As System.Nullable(Of Boolean)
    
    Private _BookmarkName As String
    
    Private _Diversos As System.Nullable(Of Boolean)
    
    Private _DocumentName As String
    
    ''' <summary>
    ''' Besides its own setter, the PI_Establishment setter also writes this field. It copies the
    ''' establishment's ID there, or clears it to an empty Nullable when the reference is set to
    ''' Nothing.
    ''' </summary>
    Private _EstablishmentId_PI_Establishment As System.Nullable(Of Long)
    
    Private _ValidityDate As System.Nullable(Of Date)
    
    Private _AlertDate As System.Nullable(Of Date)
    
    Private _AlertEmailTo As String
    
    Private _AlertEmailCc As String
    
    ''' <summary>
    ''' Besides its own setter, the PI_LookupValue setter also writes this field. It copies the
    ''' lookup's ID there, or clears it when the reference is set to Nothing.
    ''' </summary>
    Private _ID_PI_lookupvalues As System.Nullable(Of Long)
    
    Private _IsInvoiceDocument As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' The constructor creates this collection, so it is never Nothing afterwards. Adding to it or
    ''' removing from it runs the attach or detach callback for that child.
    ''' </summary>
    Private _DormeVelProjectObjectDocuments As EntitySet(Of DormeVelProjectObjectDocument)
    
    ''' <summary>
    ''' The four EntityRef fields start with no loaded or assigned value. The first read of Entity
    ''' may run a deferred load, and any assignment marks the reference as assigned. From then on
    ''' HasLoadedOrAssignedValue is True, which makes the matching key setter throw.
    ''' </summary>
    Private _PI_LookupValue As EntityRef(Of PI_LookupValue)
    
    Private _PI_Establishment As EntityRef(Of PI_Establishment)
    
    Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
    
    Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Public Sub New()
        MyBase.New
        ' The callbacks are passed as delegates so the collection can keep each child's back
        ' reference in step when items are added, removed or replaced through Assign.
        Me._DormeVelProjectObjectDocuments = New EntitySet(Of DormeVelProjectObjectDocument)(AddressOf Me.attach_DormeVelProjectObjectDocuments, AddressOf Me.detach_DormeVelProjectObjectDocuments)
        Me._PI_LookupValue = New EntityRef(Of PI_LookupValue)
        Me._PI_Establishment = New EntityRef(Of PI_Establishment)
        Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)
        Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)
    End Sub
    
    ''' <summary>
    ''' The database fills this identity column. It stays 0 on a new entity until insert, and
    ''' AutoSync then reads the new value back. It is the key that DormeVelProjectObjectDocuments
    ''' joins on.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectDocumentId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ProjectDocumentId() As Integer
        Get
            Return Me._ProjectDocumentId
        End Get
        Set
            ' No foreign-key guard applies here because this is the primary key. Setting the same
            ' number again raises no events.
            If ((Me._ProjectDocumentId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ProjectDocumentId = value
                Me.SendPropertyChanged("ProjectDocumentId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int")>  _
    Public Property ProjectId() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectId
        End Get
        Set
            ' A key with a loaded or assigned reference cannot be changed here, or key and
            ' reference would disagree. Once the project reference has been read or set, move the
            ' document through DormeVelProjectBasic instead. Setting that reference to Nothing still
            ' counts as assigned, so this setter keeps throwing afterwards.
            If (Me._ProjectId.Equals(value) = false) Then
                If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ProjectId = value
                Me.SendPropertyChanged("ProjectId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int")>  _
    Public Property ProjectObjectId() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectObjectId
        End Get
        Set
            ' Same rule as ProjectId: after DormeVelProjectObject is loaded or assigned, change the
            ' link through that property.
            If (Me._ProjectObjectId.Equals(value) = false) Then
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
    ''' The setter does no length check. A string longer than the column's VarChar size is accepted
    ''' here and fails only when the change is submitted to the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentPath", DbType:="VarChar(200)")>  _
    Public Property DocumentPath() As String
        Get
            Return Me._DocumentPath
        End Get
        Set
            ' The shared String.Equals handles Nothing on either side and compares ordinally. So
            ' "abc" to "ABC" counts as a change, and so does Nothing to an empty string.
            If (String.Equals(Me._DocumentPath, value) = false) Then
                Me.SendPropertyChanging
                Me._DocumentPath = value
                Me.SendPropertyChanged("DocumentPath")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(8000)")>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            ' Nullable Equals treats two empty values as equal, but an empty value and a value as
            ' unequal. For example, going from Nothing to 0 raises both events.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            ' The column is SQL DateTime. A Date earlier than that type's range, such as
            ' Date.MinValue, is accepted here but rejected when the change is submitted.
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UsedforReport", DbType:="Bit")>  _
    Public Property UsedforReport() As System.Nullable(Of Boolean)
        Get
            Return Me._UsedforReport
        End Get
        Set
            If (Me._UsedforReport.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._UsedforReport = value
                Me.SendPropertyChanged("UsedforReport")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookmarkName", DbType:="VarChar(200)")>  _
    Public Property BookmarkName() As String
        Get
            Return Me._BookmarkName
        End Get
        Set
            If (String.Equals(Me._BookmarkName, value) = false) Then
                Me.SendPropertyChanging
                Me._BookmarkName = value
                Me.SendPropertyChanged("BookmarkName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Diversos", DbType:="Bit")>  _
    Public Property Diversos() As System.Nullable(Of Boolean)
        Get
            Return Me._Diversos
        End Get
        Set
            If (Me._Diversos.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Diversos = value
                Me.SendPropertyChanged("Diversos")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentName", DbType:="VarChar(200)")>  _
    Public Property DocumentName() As String
        Get
            Return Me._DocumentName
        End Get
        Set
            If (String.Equals(Me._DocumentName, value) = false) Then
                Me.SendPropertyChanging
                Me._DocumentName = value
                Me.SendPropertyChanged("DocumentName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EstablishmentId_PI_Establishment", DbType:="BigInt")>  _
    Public Property EstablishmentId_PI_Establishment() As System.Nullable(Of Long)
        Get
            Return Me._EstablishmentId_PI_Establishment
        End Get
        Set
            If (Me._EstablishmentId_PI_Establishment.Equals(value) = false) Then
                ' This applies the same guard as ProjectId. After PI_Establishment has been read
                ' or set, change the establishment through that reference instead.
                If Me._PI_Establishment.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._EstablishmentId_PI_Establishment = value
                Me.SendPropertyChanged("EstablishmentId_PI_Establishment")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column type is Date, so any time-of-day part set here is not kept by the database. After
    ''' a reload, 14:30 on a day comes back as midnight of that day.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityDate", DbType:="Date")>  _
    Public Property ValidityDate() As System.Nullable(Of Date)
        Get
            Return Me._ValidityDate
        End Get
        Set
            If (Me._ValidityDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ValidityDate = value
                Me.SendPropertyChanged("ValidityDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertDate", DbType:="Date")>  _
    Public Property AlertDate() As System.Nullable(Of Date)
        Get
            Return Me._AlertDate
        End Get
        Set
            If (Me._AlertDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._AlertDate = value
                Me.SendPropertyChanged("AlertDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertEmailTo", DbType:="VarChar(500)")>  _
    Public Property AlertEmailTo() As String
        Get
            Return Me._AlertEmailTo
        End Get
        Set
            If (String.Equals(Me._AlertEmailTo, value) = false) Then
                Me.SendPropertyChanging
                Me._AlertEmailTo = value
                Me.SendPropertyChanged("AlertEmailTo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertEmailCc", DbType:="VarChar(500)")>  _
    Public Property AlertEmailCc() As String
        Get
            Return Me._AlertEmailCc
        End Get
        Set
            If (String.Equals(Me._AlertEmailCc, value) = false) Then
                Me.SendPropertyChanging
                Me._AlertEmailCc = value
                Me.SendPropertyChanged("AlertEmailCc")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_lookupvalues", DbType:="BigInt")>  _
    Public Property ID_PI_lookupvalues() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_lookupvalues
        End Get
        Set
            If (Me._ID_PI_lookupvalues.Equals(value) = false) Then
                ' This applies the same guard, through PI_LookupValue. Once that reference has
                ' been touched, this key can only change by assigning the reference.
                If Me._PI_LookupValue.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_lookupvalues = value
                Me.SendPropertyChanged("ID_PI_lookupvalues")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsInvoiceDocument", DbType:="Bit")>  _
    Public Property IsInvoiceDocument() As System.Nullable(Of Boolean)
        Get
            Return Me._IsInvoiceDocument
        End Get
        Set
            If (Me._IsInvoiceDocument.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsInvoiceDocument = value
                Me.SendPropertyChanged("IsInvoiceDocument")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Child rows join on this document's ProjectDocumentId. A new document has 0 there until
    ''' insert, and the ID read back then is what the children's keys refer to.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectDocument_DormeVelProjectObjectDocument", Storage:="_DormeVelProjectObjectDocuments", ThisKey:="ProjectDocumentId", OtherKey:="ProjectDocumentId")>  _
    Public Property DormeVelProjectObjectDocuments() As EntitySet(Of DormeVelProjectObjectDocument)
        Get
            Return Me._DormeVelProjectObjectDocuments
        End Get
        Set
            ' Assign replaces the whole collection. Removed items go through detach and new ones
            ' through attach, so each child's DormeVelProjectDocument is updated.
            Me._DormeVelProjectObjectDocuments.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_LookupValue_DormeVelProjectDocument", Storage:="_PI_LookupValue", ThisKey:="ID_PI_lookupvalues", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_LookupValue() As PI_LookupValue
        Get
            Return Me._PI_LookupValue.Entity
        End Get
        Set
            ' The old parent is captured before anything changes, so it can be taken out of its
            ' collection after the reference is cleared.
            Dim previousValue As PI_LookupValue = Me._PI_LookupValue.Entity
            ' The setter runs when the value differs, and also when the reference was never loaded
            ' or assigned. So assigning Nothing to a fresh entity still marks the reference as
            ' assigned, and ID_PI_lookupvalues then refuses direct changes.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_LookupValue.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is cleared before Remove is called. Any code reached from Remove
                ' that reads this reference therefore sees Nothing, not the parent being left.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_LookupValue.Entity = Nothing
                    previousValue.DormeVelProjectDocuments.Remove(Me)
                End If
                ' The new parent is set before Add, so code reached from Add already sees the new
                ' reference.
                Me._PI_LookupValue.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectDocuments.Add(Me)
                    ' The key is copied from the parent. For example, a document on lookup ID 5
                    ' moved to a lookup with ID 9 leaves the collection of ID 5, joins the
                    ' collection of ID 9, and ends with ID_PI_lookupvalues = 9.
                    Me._ID_PI_lookupvalues = value.ID
                Else
                    ' Setting the reference to Nothing leaves the column empty, which is saved as
                    ' NULL.
                    Me._ID_PI_lookupvalues = New System.Nullable(Of Long)()
                End If
                ' Only the reference's name is reported. The key field changed too, but listeners
                ' get no PropertyChanged under ID_PI_lookupvalues.
                Me.SendPropertyChanged("PI_LookupValue")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelProjectDocument", Storage:="_PI_Establishment", ThisKey:="EstablishmentId_PI_Establishment", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Establishment() As PI_Establishment
        Get
            Return Me._PI_Establishment.Entity
        End Get
        Set
            ' The steps match PI_LookupValue: capture the old establishment, clear the reference,
            ' remove this document from the old collection, set the new reference and add this
            ' document to its collection.
            Dim previousValue As PI_Establishment = Me._PI_Establishment.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Establishment.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Establishment.Entity = Nothing
                    previousValue.DormeVelProjectDocuments.Remove(Me)
                End If
                Me._PI_Establishment.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectDocuments.Add(Me)
                    ' The establishment's ID becomes EstablishmentId_PI_Establishment. Assigning
                    ' Nothing instead leaves that column empty.
                    Me._EstablishmentId_PI_Establishment = value.ID
                Else
                    Me._EstablishmentId_PI_Establishment = New System.Nullable(Of Long)()
                End If
                Me.SendPropertyChanged("PI_Establishment")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectDocument", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectObject() As DormeVelProjectObject
        Get
            Return Me._DormeVelProjectObject.Entity
        End Get
        Set
            ' The steps match the other reference setters, here for the project object, which is
            ' joined on ProjectObjectId.
            Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectObject.Entity = Nothing
                    previousValue.DormeVelProjectDocuments.Remove(Me)
                End If
                Me._DormeVelProjectObject.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectDocuments.Add(Me)
                    ' The key comes from the object's ProjectObjectId. It is written straight to
                    ' the field, so no ProjectObjectId notification is raised.
                    Me._ProjectObjectId = value.ProjectObjectId
                Else
                    Me._ProjectObjectId = New System.Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("DormeVelProjectObject")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectDocument", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectBasic() As DormeVelProjectBasic
        Get
            Return Me._DormeVelProjectBasic.Entity
        End Get
        Set
            ' The steps match the other reference setters, here for the project, which is joined
            ' on ProjectId. This is the path for moving a document to another project once the
            ' reference has been touched.
            Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectBasic.Entity = Nothing
                    previousValue.DormeVelProjectDocuments.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectDocuments.Add(Me)
                    ' The project's ProjectId is copied into this document's ProjectId field.
                    ' Assigning Nothing clears that field instead.
                    Me._ProjectId = value.ProjectId
                Else
                    Me._ProjectId = New System.Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Each setter calls this before its write, so a tracker sees the entity before it changes. An
    ''' override must still raise the event, or edits may go untracked.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the delegate field that VB creates for the event. It is Nothing
        ' while no handler is attached, and then nothing is raised.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' A new argument object is built on each call, carrying the literal name the caller passed.
    ''' Renaming a property therefore also needs its string changed in the setter.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' This runs when a child is added to DormeVelProjectObjectDocuments, including through Assign.
    ''' It reports a pending change on this document and then points the child at this document.
    ''' </summary>
    Private Sub attach_DormeVelProjectObjectDocuments(ByVal entity As DormeVelProjectObjectDocument)
        Me.SendPropertyChanging
        entity.DormeVelProjectDocument = Me
    End Sub
    
    ''' <summary>
    ''' This runs when a child is removed from the collection or replaced through Assign. It reports
    ''' a pending change and then clears the child's back reference to this document.
    ''' </summary>
    Private Sub detach_DormeVelProjectObjectDocuments(ByVal entity As DormeVelProjectObjectDocument)
        Me.SendPropertyChanging
        entity.DormeVelProjectDocument = Nothing
    End Sub
End Class
