' Holds one country record as a LINQ to SQL entity: scalar column properties, six child
' collections matched on CountryId, and one parent client reference matched on ClientID. Each
' scalar setter compares the new value with the stored one and, only on a real change, raises
' PropertyChanging before writing the field and PropertyChanged after, so a listener sees the old
' state first. The child EntitySets and the client EntityRef are built in the constructor and call
' back into this object, so the country and its related objects point at each other from either
' side. Setting the client through its entity property also rewrites the ClientID field directly.
Imports System.Data.Linq
Imports System.ComponentModel
Imports System.Data.Linq.Mapping

''' <summary>
''' Maps one row of dbo.DormeVelMastCountry. The changing and changed events let a LINQ to SQL
''' DataContext track edits to this object.
''' </summary>
<Table(Name:="dbo.DormeVelMastCountry")>  _
Public Class DormeVelMastCountry
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared args object with an empty property name is reused for every PropertyChanging
    ''' event, so raising it allocates nothing, but listeners cannot tell from it which property is
    ''' about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Filled by the database on insert as an identity value and copied back because of
    ''' AutoSync.OnInsert; it is the value every child association matches against.
    ''' </summary>
    Private _CountryId As Integer
    
    Private _Description As String
    
    ''' <summary>
    ''' Kept in step with _DormeVelClientBasic: the client property setter writes this field
    ''' directly, without raising ClientID change events.
    ''' </summary>
    Private _ClientID As System.Nullable(Of Integer)
    
    Private _Code_PI As String
    
    Private _Code_ERP As String
    
    Private _Code_INT As String
    
    Private _Active As System.Nullable(Of Boolean)
    
    Private _CreatorUserID As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserID As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' The six EntitySet fields are created once in the constructor, and their public setters call
    ''' Assign, so the instances themselves are not replaced.
    ''' </summary>
    Private _PI_PostalCodes As EntitySet(Of PI_PostalCode)
    
    Private _PI_Districts As EntitySet(Of PI_District)
    
    Private _PI_Entities As EntitySet(Of PI_Entity)
    
    Private _PI_Establishments As EntitySet(Of PI_Establishment)
    
    Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
    
    Private _DormeVelClientAddresses As EntitySet(Of DormeVelClientAddress)
    
    ''' <summary>
    ''' Starts with no value; once a client is loaded or assigned, HasLoadedOrAssignedValue becomes
    ''' true and the ClientID setter refuses changes.
    ''' </summary>
    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
    
    ''' <summary>
    ''' Each child collection is given attach and detach callbacks. Adding or removing a child
    ''' through the collection then also sets or clears that child's DormeVelMastCountry reference.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Without these callbacks, adding a child to a collection would leave that child's
        ' DormeVelMastCountry reference unchanged, so the two ends would disagree.
        Me._PI_PostalCodes = New EntitySet(Of PI_PostalCode)(AddressOf Me.attach_PI_PostalCodes, AddressOf Me.detach_PI_PostalCodes)
        Me._PI_Districts = New EntitySet(Of PI_District)(AddressOf Me.attach_PI_Districts, AddressOf Me.detach_PI_Districts)
        Me._PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
        Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
        Me._DormeVelClientAddresses = New EntitySet(Of DormeVelClientAddress)(AddressOf Me.attach_DormeVelClientAddresses, AddressOf Me.detach_DormeVelClientAddresses)
        ' The reference starts unassigned, which is what lets ClientID be set directly on a new
        ' object.
        Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property CountryId() As Integer
        Get
            Return Me._CountryId
        End Get
        Set
            ' Setting the same number again, for example 5 to 5, raises no events and marks
            ' nothing as changed.
            If ((Me._CountryId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CountryId = value
                Me.SendPropertyChanged("CountryId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' String.Equals treats two Nothing values as equal and compares case-sensitively, so
            ' changing "abc" to "ABC" counts as a change while Nothing to Nothing does not.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID", DbType:="Int")>  _
    Public Property ClientID() As System.Nullable(Of Integer)
        Get
            Return Me._ClientID
        End Get
        Set
            ' Nullable Equals compares presence as well as value: Nothing to Nothing is no change,
            ' but Nothing to 0 is a change.
            If (Me._ClientID.Equals(value) = false) Then
                ' Once the client entity is loaded or assigned, the key must not drift from it.
                ' Change the client through DormeVelClientBasic instead, which keeps both in step.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    ' The throw comes before PropertyChanging, so a rejected write raises no
                    ' events and leaves the field as it was.
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClientID = value
                Me.SendPropertyChanged("ClientID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The code columns hold at most three characters, but this setter does not check the length of
    ''' the value.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_PI", DbType:="VarChar(3)")>  _
    Public Property Code_PI() As String
        Get
            Return Me._Code_PI
        End Get
        Set
            If (String.Equals(Me._Code_PI, value) = false) Then
                Me.SendPropertyChanging
                Me._Code_PI = value
                Me.SendPropertyChanged("Code_PI")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_ERP", DbType:="VarChar(3)")>  _
    Public Property Code_ERP() As String
        Get
            Return Me._Code_ERP
        End Get
        Set
            If (String.Equals(Me._Code_ERP, value) = false) Then
                Me.SendPropertyChanging
                Me._Code_ERP = value
                Me.SendPropertyChanged("Code_ERP")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_INT", DbType:="VarChar(3)")>  _
    Public Property Code_INT() As String
        Get
            Return Me._Code_INT
        End Get
        Set
            If (String.Equals(Me._Code_INT, value) = false) Then
                Me.SendPropertyChanging
                Me._Code_INT = value
                Me.SendPropertyChanged("Code_INT")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Active is three-state; Nothing and False differ under the Equals check, so clearing a False
    ''' value raises both events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")>  _
    Public Property Active() As System.Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set
            If (Me._Active.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Active = value
                Me.SendPropertyChanged("Active")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The audit columns are plain values; nothing in this class fills them, so callers set
    ''' creator, modifier and dates themselves.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")>  _
    Public Property CreatorUserID() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserID
        End Get
        Set
            If (Me._CreatorUserID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
    Public Property ModifierUserID() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserID
        End Get
        Set
            If (Me._ModifierUserID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserID = value
                Me.SendPropertyChanged("ModifierUserID")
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
    ''' Holds the postal codes whose CountryId_DormeVelMastCountry equals this CountryId. The other
    ''' child collections follow the same pattern with their own key columns.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_PI_PostalCode", Storage:="_PI_PostalCodes", ThisKey:="CountryId", OtherKey:="CountryId_DormeVelMastCountry")>  _
    Public Property PI_PostalCodes() As EntitySet(Of PI_PostalCode)
        Get
            Return Me._PI_PostalCodes
        End Get
        Set
            ' Assign replaces the set's contents with the given items; the attach and detach
            ' callbacks run for the items that come and go.
            Me._PI_PostalCodes.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_PI_District", Storage:="_PI_Districts", ThisKey:="CountryId", OtherKey:="CountryId_DormeVelMastCountry")>  _
    Public Property PI_Districts() As EntitySet(Of PI_District)
        Get
            Return Me._PI_Districts
        End Get
        Set
            Me._PI_Districts.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_PI_Entity", Storage:="_PI_Entities", ThisKey:="CountryId", OtherKey:="CountryId_DormeVelMastCountry")>  _
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set
            Me._PI_Entities.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="CountryId", OtherKey:="CountryId_DormeVelMastCountry")>  _
    Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
        Get
            Return Me._PI_Establishments
        End Get
        Set
            Me._PI_Establishments.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the PI_ collections, this one and DormeVelClientAddresses match on a child column
    ''' named CountryId.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="CountryId", OtherKey:="CountryId")>  _
    Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_DormeVelClientAddress", Storage:="_DormeVelClientAddresses", ThisKey:="CountryId", OtherKey:="CountryId")>  _
    Public Property DormeVelClientAddresses() As EntitySet(Of DormeVelClientAddress)
        Get
            Return Me._DormeVelClientAddresses
        End Get
        Set
            Me._DormeVelClientAddresses.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' This is the foreign key side. Assigning an entity also writes ClientID and updates the
    ''' client's DormeVelMastCountries collection.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelMastCountry", Storage:="_DormeVelClientBasic", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=true)>  _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set
            ' The old client is read before anything changes so it can be taken out of its
            ' collection afterwards.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            ' The OrElse part lets an assignment of Nothing to a never-loaded reference still run,
            ' marking the reference as assigned and clearing ClientID.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before Remove so that, if the client's collection
                    ' callback sets this property back to Nothing, the setter finds no previous
                    ' value, sees an assigned reference and returns without recursing.
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.DormeVelMastCountries.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    ' The reference is already set when Add runs, so a callback that assigns this
                    ' country to the same client again finds the values equal and stops.
                    value.DormeVelMastCountries.Add(Me)
                    ' The key goes straight into the field because the ClientID setter would throw
                    ' now that the reference holds a value; a client with ClientID 7 leaves
                    ' ClientID at 7 with no ClientID change event.
                    Me._ClientID = value.ClientID
                Else
                    ' With no client the key becomes Nothing rather than 0, matching the nullable
                    ' Int column.
                    Me._ClientID = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raised before each write so a listener can record the old state; nothing is raised when no
    ''' handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' A new args object carries the name, so listeners can tell which property changed; for the
    ''' client relationship the name is DormeVelClientBasic, not ClientID.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Runs when a postal code is added to PI_PostalCodes: the country reports a change because its
    ''' collection changed, then the child is pointed back at it.
    ''' </summary>
    Private Sub attach_PI_PostalCodes(ByVal entity As PI_PostalCode)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Me
    End Sub
    
    ''' <summary>
    ''' Runs when a postal code is removed, leaving the child with no country.
    ''' </summary>
    Private Sub detach_PI_PostalCodes(ByVal entity As PI_PostalCode)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach step for districts.
    ''' </summary>
    Private Sub attach_PI_Districts(ByVal entity As PI_District)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Me
    End Sub
    
    ''' <summary>
    ''' Same detach step for districts.
    ''' </summary>
    Private Sub detach_PI_Districts(ByVal entity As PI_District)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach step for entities.
    ''' </summary>
    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Me
    End Sub
    
    ''' <summary>
    ''' Same detach step for entities.
    ''' </summary>
    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach step for establishments.
    ''' </summary>
    Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Me
    End Sub
    
    ''' <summary>
    ''' Same detach step for establishments.
    ''' </summary>
    Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach step for project objects, which match on their own CountryId column.
    ''' </summary>
    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Me
    End Sub
    
    ''' <summary>
    ''' Same detach step for project objects.
    ''' </summary>
    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach step for client addresses, which also match on CountryId.
    ''' </summary>
    Private Sub attach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Me
    End Sub
    
    ''' <summary>
    ''' Same detach step for client addresses.
    ''' </summary>
    Private Sub detach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
        Me.SendPropertyChanging
        entity.DormeVelMastCountry = Nothing
    End Sub
End Class
