''' <summary>
''' Maps one row of dbo.PI_Contacts for LINQ to SQL. A contact holds text details, report flags, a
''' ParentID, audit user and date columns, and two optional service-type links. Every scalar setter
''' compares old and new values and, only on a change, raises PropertyChanging, writes the field and
''' raises PropertyChanged, which lets a DataContext record original values before the write. The
''' two service-type links are each stored as a nullable key plus an EntityRef that the reference
''' setters keep in step with the other entity's PI_Contacts collection. The DormeVelProjectObjects
''' collection is one-to-many, and its attach and detach callbacks set or clear each child's
''' PI_Contact so both sides agree.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Contacts")>  _
Public Class PI_Contact
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared by all instances and reused for every PropertyChanging event, so listeners get an
    ''' empty property name rather than the one that is changing.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ContactName As String
    
    Private _Role As String
    
    Private _Department As String
    
    Private _Telephone As String
    
    Private _Mobile As String
    
    Private _Fax As String
    
    Private _EMail As String
    
    Private _Observations As String
    
    ''' <summary>
    ''' A plain NOT NULL BigInt with no association here, so nothing checks that it refers to an
    ''' existing row; a new object holds 0 until set.
    ''' </summary>
    Private _ParentID As Long
    
    Private _Type As String
    
    Private _Company As String
    
    Private _SendReports As System.Nullable(Of Boolean)
    
    Private _IsMainContact As System.Nullable(Of Boolean)
    
    Private _SendReportTo As String
    
    ''' <summary>
    ''' Nothing means no linked PI_TblMasterServiceType; when one is attached this equals its
    ''' PIServiceTypeId, written directly by the PI_TblMasterServiceType setter.
    ''' </summary>
    Private _PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' Nothing means no linked DormeVelMastserviceType; when one is attached this equals its
    ''' ServiceTypeId.
    ''' </summary>
    Private _ServiceTypeId_DormeVelMastserviceType As System.Nullable(Of Integer)
    
    Private _SyncedContact As System.Nullable(Of Boolean)
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Holds the project objects whose ID_PI_Contacts key points at this contact's ID.
    ''' </summary>
    Private _DormeVelProjectObjects As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
    
    Private _DormeVelMastserviceType As System.Data.Linq.EntityRef(Of DormeVelMastserviceType)
    
    Private _PI_TblMasterServiceType As System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
    
    ''' <summary>
    ''' The EntitySet is built with this contact's attach and detach callbacks, so any add or remove
    ''' on it updates the child's PI_Contact. Both references start empty, so the service-type keys
    ''' can be set directly until a reference is loaded or assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._DormeVelProjectObjects = New System.Data.Linq.EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
        Me._DormeVelMastserviceType = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelMastserviceType))
        Me._PI_TblMasterServiceType = CType(Nothing,System.Data.Linq.EntityRef(Of PI_TblMasterServiceType))
    End Sub
    
    ''' <summary>
    ''' The value is generated by the database and copied back after insert through
    ''' AutoSync.OnInsert. Until then a new contact has ID 0, and so does the ThisKey of
    ''' DormeVelProjectObjects.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ContactName() As String
        Get
            Return Me._ContactName
        End Get
        Set
            ' The comparison is ordinal and case-sensitive; a case-only edit raises both events.
            ' Length and the NOT NULL rule are not checked here but by the database when the row
            ' is submitted.
            If (String.Equals(Me._ContactName, value) = false) Then
                Me.SendPropertyChanging
                Me._ContactName = value
                Me.SendPropertyChanged("ContactName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Role", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property Role() As String
        Get
            Return Me._Role
        End Get
        Set
            If (String.Equals(Me._Role, value) = false) Then
                Me.SendPropertyChanging
                Me._Role = value
                Me.SendPropertyChanged("Role")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Department", DbType:="VarChar(50)")>  _
    Public Property Department() As String
        Get
            Return Me._Department
        End Get
        Set
            If (String.Equals(Me._Department, value) = false) Then
                Me.SendPropertyChanging
                Me._Department = value
                Me.SendPropertyChanged("Department")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Telephone", DbType:="VarChar(20)")>  _
    Public Property Telephone() As String
        Get
            Return Me._Telephone
        End Get
        Set
            If (String.Equals(Me._Telephone, value) = false) Then
                Me.SendPropertyChanging
                Me._Telephone = value
                Me.SendPropertyChanged("Telephone")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Mobile", DbType:="VarChar(20)")>  _
    Public Property Mobile() As String
        Get
            Return Me._Mobile
        End Get
        Set
            If (String.Equals(Me._Mobile, value) = false) Then
                Me.SendPropertyChanging
                Me._Mobile = value
                Me.SendPropertyChanged("Mobile")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Fax", DbType:="VarChar(20)")>  _
    Public Property Fax() As String
        Get
            Return Me._Fax
        End Get
        Set
            If (String.Equals(Me._Fax, value) = false) Then
                Me.SendPropertyChanging
                Me._Fax = value
                Me.SendPropertyChanged("Fax")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EMail", DbType:="VarChar(50)")>  _
    Public Property EMail() As String
        Get
            Return Me._EMail
        End Get
        Set
            If (String.Equals(Me._EMail, value) = false) Then
                Me.SendPropertyChanging
                Me._EMail = value
                Me.SendPropertyChanged("EMail")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="VarChar(400)")>  _
    Public Property Observations() As String
        Get
            Return Me._Observations
        End Get
        Set
            If (String.Equals(Me._Observations, value) = false) Then
                Me.SendPropertyChanging
                Me._Observations = value
                Me.SendPropertyChanged("Observations")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Long comparison: any numeric difference, including 0 to a real value, counts as a change.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentID", DbType:="BigInt NOT NULL")>  _
    Public Property ParentID() As Long
        Get
            Return Me._ParentID
        End Get
        Set
            If ((Me._ParentID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ParentID = value
                Me.SendPropertyChanged("ParentID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The setter compares the string exactly as given, so a value the database would pad to two
    ''' characters still differs from its padded form.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Type", DbType:="Char(2)")>  _
    Public Property Type() As String
        Get
            Return Me._Type
        End Get
        Set
            If (String.Equals(Me._Type, value) = false) Then
                Me.SendPropertyChanging
                Me._Type = value
                Me.SendPropertyChanged("Type")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the other text columns this one maps to NVarChar, so it keeps Unicode text up to 100
    ''' characters.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Company", DbType:="NVarChar(100)")>  _
    Public Property Company() As String
        Get
            Return Me._Company
        End Get
        Set
            If (String.Equals(Me._Company, value) = false) Then
                Me.SendPropertyChanging
                Me._Company = value
                Me.SendPropertyChanged("Company")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SendReports", DbType:="Bit")>  _
    Public Property SendReports() As System.Nullable(Of Boolean)
        Get
            Return Me._SendReports
        End Get
        Set
            ' Nullable Equals makes Nothing equal to Nothing but different from False, so the
            ' three states True, False and Nothing are all distinct changes.
            If (Me._SendReports.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._SendReports = value
                Me.SendPropertyChanged("SendReports")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsMainContact", DbType:="Bit")>  _
    Public Property IsMainContact() As System.Nullable(Of Boolean)
        Get
            Return Me._IsMainContact
        End Get
        Set
            If (Me._IsMainContact.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsMainContact = value
                Me.SendPropertyChanged("IsMainContact")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SendReportTo", DbType:="Char(3)")>  _
    Public Property SendReportTo() As String
        Get
            Return Me._SendReportTo
        End Get
        Set
            If (String.Equals(Me._SendReportTo, value) = false) Then
                Me.SendPropertyChanging
                Me._SendReportTo = value
                Me.SendPropertyChanged("SendReportTo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int")>  _
    Public Property PIServiceTypeId_PI_TblMasterServiceType() As System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set
            If (Me._PIServiceTypeId_PI_TblMasterServiceType.Equals(value) = false) Then
                ' Once PI_TblMasterServiceType is loaded or assigned, this key can only change
                ' through that reference; setting it here throws
                ' ForeignKeyReferenceAlreadyHasValueException, even when the value is Nothing.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._PIServiceTypeId_PI_TblMasterServiceType = value
                Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeId_DormeVelMastserviceType", DbType:="Int")>  _
    Public Property ServiceTypeId_DormeVelMastserviceType() As System.Nullable(Of Integer)
        Get
            Return Me._ServiceTypeId_DormeVelMastserviceType
        End Get
        Set
            If (Me._ServiceTypeId_DormeVelMastserviceType.Equals(value) = false) Then
                ' The same rule applies here: after loading or assigning DormeVelMastserviceType,
                ' change the service type through that property.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ServiceTypeId_DormeVelMastserviceType = value
                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastserviceType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SyncedContact", DbType:="Bit")>  _
    Public Property SyncedContact() As System.Nullable(Of Boolean)
        Get
            Return Me._SyncedContact
        End Get
        Set
            If (Me._SyncedContact.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._SyncedContact = value
                Me.SendPropertyChanged("SyncedContact")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            ' Nullable Date comparison counts a difference of a single tick as a change; Nothing
            ' to Nothing raises nothing.
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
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
    
    ''' <summary>
    ''' The one-to-many side: this contact's ID matches each child's ID_PI_Contacts.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Contact_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_Contacts")>  _
    Public Property DormeVelProjectObjects() As System.Data.Linq.EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set
            ' Assign refills the existing EntitySet rather than replacing the reference, so the
            ' attach and detach callbacks stay wired and fire for the items it moves.
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_Contact", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastserviceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            ' The body also runs when the reference has never been loaded or assigned, so that a
            ' first assignment is recorded even if it matches what Entity returned.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The contact leaves the old service type's PI_Contacts before joining the new
                ' one, so it is never listed under two service types.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.PI_Contacts.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Contacts.Add(Me)
                    ' Example: switching to a service type whose ServiceTypeId is 3 adds the
                    ' contact to that type's PI_Contacts and sets the key to 3. The field is
                    ' written directly because the key setter would throw now that the reference
                    ' is assigned.
                    Me._ServiceTypeId_DormeVelMastserviceType = value.ServiceTypeId
                Else
                    ' Clearing the reference also clears the key, so a later submit stores no
                    ' service type.
                    Me._ServiceTypeId_DormeVelMastserviceType = CType(Nothing,Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Contact", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            ' This follows the same order and rules as DormeVelMastserviceType, for the other
            ' service type key.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.PI_Contacts.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Contacts.Add(Me)
                    ' Example: a PI_TblMasterServiceType with PIServiceTypeId 7 sets the key field
                    ' to 7; assigning Nothing in the Else branch sets it back to Nothing.
                    Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
                Else
                    Me._PIServiceTypeId_PI_TblMasterServiceType = CType(Nothing,Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raised only when a handler is attached; the DataContext, when tracking this contact, is one
    ''' such handler.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Each call builds new args naming the changed property, unlike PropertyChanging's shared
    ''' empty args.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Called by the EntitySet when a project object is added. The contact first signals a change,
    ''' and then the child's PI_Contact is pointed at this contact so both sides of the link agree.
    ''' </summary>
    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging
        entity.PI_Contact = Me
    End Sub
    
    ''' <summary>
    ''' Called by the EntitySet when a project object is removed: the child's PI_Contact is cleared
    ''' so it no longer refers to this contact.
    ''' </summary>
    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging
        entity.PI_Contact = Nothing
    End Sub
End Class
