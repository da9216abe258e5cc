' Represents one row of the client address table as a LINQ to SQL entity that the data context
' tracks and saves. It exposes scalar column properties, four child collections keyed by
' ClientAddressId, and four parent references: client, country, address type and PI entity. Each
' parent reference is kept in step with its foreign-key column. Assigning the reference writes the
' key field and moves this address between the parents' DormeVelClientAddresses collections. Once
' a reference is loaded or assigned, setting its key column directly throws, so after that point a
' parent link must be changed through the reference property.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel


''' <summary>
''' Maps to dbo.DormeVelClientAddress. Every setter raises PropertyChanging before it writes and
''' PropertyChanged after, and only when the value really differs, so the change tracker records
''' original values before they are overwritten.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelClientAddress")>  _
Public Class DormeVelClientAddress
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared, immutable argument object that every PropertyChanging event reuses. Its property
    ''' name is String.Empty, so listeners learn that something is about to change but not which
    ''' property. Reusing one instance avoids allocating on each write.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Backing fields are written by the property setters and, for the four key fields, also by the
    ''' association setters below. Writing a field directly skips both notifications.
    ''' </summary>
    Private _ClientAddressId As Integer
    
    ''' <summary>
    ''' Nullable because the DbType is Int without NOT NULL. It holds the same key as
    ''' _DormeVelClientBasic and is overwritten whenever that reference is assigned.
    ''' </summary>
    Private _ClientId As System.Nullable(Of Integer)
    
    Private _IsMainAddress As Boolean
    
    Private _Address As String
    
    Private _Lattitude As String
    
    Private _Longitude As String
    
    Private _Localidade As String
    
    Private _Conselho As String
    
    Private _Distrito As String
    
    Private _CodigpoPostal As String
    
    ''' <summary>
    ''' Non-nullable, so it cannot record an absent country. Assigning Nothing to
    ''' DormeVelMastCountry stores 0 here.
    ''' </summary>
    Private _CountryId As Integer
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _ID_PI_Entity As System.Nullable(Of Long)
    
    Private _ID_PI_AddressType As System.Nullable(Of Long)
    
    Private _Observations As String
    
    Private _Active As System.Nullable(Of Boolean)
    
    Private _PrintingAddress As String
    
    Private _ERP_Code As String
    
    Private _ContractRefNo As String
    
    ''' <summary>
    ''' Unlike the other BigInt key columns, this one has no EntityRef in this class, so its setter
    ''' only compares and notifies.
    ''' </summary>
    Private _ID_PI_OrgHierarchy As System.Nullable(Of Long)
    
    ''' <summary>
    ''' Child collections are created once in the constructor and never replaced. Their collection
    ''' setters copy items into the existing set.
    ''' </summary>
    Private _CompanyAddressRegions As EntitySet(Of CompanyAddressRegion)
    
    Private _CompanyBranchUsers As EntitySet(Of CompanyBranchUser)
    
    Private _PI_MivoMex_CompanyInfos As EntitySet(Of PI_MivoMex_CompanyInfo)
    
    Private _DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)
    
    ''' <summary>
    ''' Parent references. Each one's HasLoadedOrAssignedValue decides whether the matching key
    ''' setter may still change the key.
    ''' </summary>
    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
    
    Private _DormeVelMastCountry As EntityRef(Of DormeVelMastCountry)
    
    Private _PI_AddressType As EntityRef(Of PI_AddressType)
    
    Private _PI_Entity As EntityRef(Of PI_Entity)
    
    Public Sub New()
        MyBase.New
        ' Each EntitySet gets attach and detach handlers. Adding a child sets its
        ' DormeVelClientAddress to this address, and removing it clears that back-reference.
        Me._CompanyAddressRegions = New EntitySet(Of CompanyAddressRegion)(AddressOf Me.attach_CompanyAddressRegions, AddressOf Me.detach_CompanyAddressRegions)
        Me._CompanyBranchUsers = New EntitySet(Of CompanyBranchUser)(AddressOf Me.attach_CompanyBranchUsers, AddressOf Me.detach_CompanyBranchUsers)
        Me._PI_MivoMex_CompanyInfos = New EntitySet(Of PI_MivoMex_CompanyInfo)(AddressOf Me.attach_PI_MivoMex_CompanyInfos, AddressOf Me.detach_PI_MivoMex_CompanyInfos)
        Me._DormeVelProjectBasics = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
        ' A new EntityRef starts with no loaded or assigned value. Until a parent is assigned or
        ' loaded, the key setters ClientId, CountryId, ID_PI_AddressType and ID_PI_Entity accept
        ' changes.
        Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
        Me._DormeVelMastCountry = New EntityRef(Of DormeVelMastCountry)
        Me._PI_AddressType = New EntityRef(Of PI_AddressType)
        Me._PI_Entity = New EntityRef(Of PI_Entity)
    End Sub
    
    ''' <summary>
    ''' The database generates this identity value, and AutoSync.OnInsert reads it back after the
    ''' insert. On a new object it stays at the Integer default 0 until changes are submitted. All
    ''' four child associations use it as ThisKey.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientAddressId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ClientAddressId() As Integer
        Get
            Return Me._ClientAddressId
        End Get
        Set
            ' Plain Integer comparison. Assigning the current value, for example 7 over 7, raises
            ' no events and leaves the object unchanged for the tracker.
            If ((Me._ClientAddressId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ClientAddressId = value
                Me.SendPropertyChanged("ClientAddressId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientId", DbType:="Int")>  _
    Public Property ClientId() As System.Nullable(Of Integer)
        Get
            Return Me._ClientId
        End Get
        Set
            ' Nullable.Equals treats two Nothing values as equal and Nothing as different from any
            ' number. Setting Nothing over Nothing does nothing, while setting 5 over Nothing goes
            ' on to the reference check.
            If (Me._ClientId.Equals(value) = false) Then
                ' Once the client object is loaded or assigned, the key can only change through
                ' DormeVelClientBasic. Otherwise ClientId and the loaded object would name different
                ' rows.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClientId = value
                Me.SendPropertyChanged("ClientId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A Bit NOT NULL column mapped to a plain Boolean. New objects start as False, and nothing in
    ''' this class relates this flag to the client's other addresses.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsMainAddress", DbType:="Bit NOT NULL")>  _
    Public Property IsMainAddress() As Boolean
        Get
            Return Me._IsMainAddress
        End Get
        Set
            If ((Me._IsMainAddress = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsMainAddress = value
                Me.SendPropertyChanged("IsMainAddress")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The mapping declares the column non-null and VarChar(100). The setter itself performs no
    ''' null or length check.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property Address() As String
        Get
            Return Me._Address
        End Get
        Set
            ' The shared String.Equals is an ordinal, case-sensitive comparison that accepts
            ' Nothing. "Rua A" over "rua a" counts as a change, and so does "" over Nothing.
            If (String.Equals(Me._Address, value) = false) Then
                Me.SendPropertyChanging
                Me._Address = value
                Me.SendPropertyChanged("Address")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The coordinate is stored as text, VarChar(30), so any numeric parsing or validation must
    ''' happen wherever it is read.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Lattitude", DbType:="VarChar(30)")>  _
    Public Property Lattitude() As String
        Get
            Return Me._Lattitude
        End Get
        Set
            If (String.Equals(Me._Lattitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Lattitude = value
                Me.SendPropertyChanged("Lattitude")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set
            If (String.Equals(Me._Longitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Longitude = value
                Me.SendPropertyChanged("Longitude")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Localidade", DbType:="VarChar(50)")>  _
    Public Property Localidade() As String
        Get
            Return Me._Localidade
        End Get
        Set
            If (String.Equals(Me._Localidade, value) = false) Then
                Me.SendPropertyChanging
                Me._Localidade = value
                Me.SendPropertyChanged("Localidade")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Conselho", DbType:="VarChar(50)")>  _
    Public Property Conselho() As String
        Get
            Return Me._Conselho
        End Get
        Set
            If (String.Equals(Me._Conselho, value) = false) Then
                Me.SendPropertyChanging
                Me._Conselho = value
                Me.SendPropertyChanged("Conselho")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Distrito", DbType:="VarChar(20)")>  _
    Public Property Distrito() As String
        Get
            Return Me._Distrito
        End Get
        Set
            If (String.Equals(Me._Distrito, value) = false) Then
                Me.SendPropertyChanging
                Me._Distrito = value
                Me.SendPropertyChanged("Distrito")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Second non-null string column. As with Address, only the mapping carries the NOT NULL and
    ''' length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodigpoPostal", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property CodigpoPostal() As String
        Get
            Return Me._CodigpoPostal
        End Get
        Set
            If (String.Equals(Me._CodigpoPostal, value) = false) Then
                Me.SendPropertyChanging
                Me._CodigpoPostal = value
                Me.SendPropertyChanged("CodigpoPostal")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CountryId is a non-nullable key, so a value of 0 is what remains after the country reference
    ''' is set to Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryId", DbType:="Int NOT NULL")>  _
    Public Property CountryId() As Integer
        Get
            Return Me._CountryId
        End Get
        Set
            If ((Me._CountryId = value)  _
                        = false) Then
                ' Same guard as ClientId. Change the country through DormeVelMastCountry once it is
                ' loaded or assigned.
                If Me._DormeVelMastCountry.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._CountryId = value
                Me.SendPropertyChanged("CountryId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The creator, creation, modifier and modified fields are ordinary nullable columns. No setter
    ''' in this class stamps them, so callers must fill them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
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
    
    ''' <summary>
    ''' Guarded like ClientId. After PI_Entity is loaded or assigned, a differing key throws
    ''' ForeignKeyReferenceAlreadyHasValueException before any event is raised.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt")>  _
    Public Property ID_PI_Entity() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity
        End Get
        Set
            If (Me._ID_PI_Entity.Equals(value) = false) Then
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Entity = value
                Me.SendPropertyChanged("ID_PI_Entity")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same guard for the address type. Change it through PI_AddressType once that reference holds
    ''' a value.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_AddressType", DbType:="BigInt")>  _
    Public Property ID_PI_AddressType() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_AddressType
        End Get
        Set
            If (Me._ID_PI_AddressType.Equals(value) = false) Then
                If Me._PI_AddressType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_AddressType = value
                Me.SendPropertyChanged("ID_PI_AddressType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This is the only NVarChar column here, so it can hold Unicode text that the VarChar columns
    ''' may not store faithfully.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="NVarChar(100)")>  _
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
    ''' Nullable Boolean, so it has three states: True, False and Nothing. Nullable.Equals treats
    ''' Nothing and False as different values.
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrintingAddress", DbType:="VarChar(100)")>  _
    Public Property PrintingAddress() As String
        Get
            Return Me._PrintingAddress
        End Get
        Set
            If (String.Equals(Me._PrintingAddress, value) = false) Then
                Me.SendPropertyChanging
                Me._PrintingAddress = value
                Me.SendPropertyChanged("PrintingAddress")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_Code", DbType:="VarChar(10)")>  _
    Public Property ERP_Code() As String
        Get
            Return Me._ERP_Code
        End Get
        Set
            If (String.Equals(Me._ERP_Code, value) = false) Then
                Me.SendPropertyChanging
                Me._ERP_Code = value
                Me.SendPropertyChanged("ERP_Code")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContractRefNo", DbType:="VarChar(20)")>  _
    Public Property ContractRefNo() As String
        Get
            Return Me._ContractRefNo
        End Get
        Set
            If (String.Equals(Me._ContractRefNo, value) = false) Then
                Me.SendPropertyChanging
                Me._ContractRefNo = value
                Me.SendPropertyChanged("ContractRefNo")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' With no EntityRef to conflict with, this key can be changed at any time without an
    ''' exception.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_OrgHierarchy", DbType:="BigInt")>  _
    Public Property ID_PI_OrgHierarchy() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_OrgHierarchy
        End Get
        Set
            If (Me._ID_PI_OrgHierarchy.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_PI_OrgHierarchy = value
                Me.SendPropertyChanged("ID_PI_OrgHierarchy")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' One-to-many link from this address's ClientAddressId to
    ''' ClientAddressId_DormeVelClientAddress on each CompanyAddressRegion. The set is filled by the
    ''' data context or through the attach handler.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientAddress_CompanyAddressRegion", Storage:="_CompanyAddressRegions", ThisKey:="ClientAddressId", OtherKey:="ClientAddressId_DormeVelClientAddress")>  _
    Public Property CompanyAddressRegions() As EntitySet(Of CompanyAddressRegion)
        Get
            Return Me._CompanyAddressRegions
        End Get
        Set
            ' Assign copies the given items into the existing EntitySet instead of replacing the
            ' field. The attach and detach handlers wired in the constructor therefore stay in
            ' effect for each item added or removed.
            Me._CompanyAddressRegions.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientAddress_CompanyBranchUser", Storage:="_CompanyBranchUsers", ThisKey:="ClientAddressId", OtherKey:="ClientAddressId_DormeVelClientAddress")>  _
    Public Property CompanyBranchUsers() As EntitySet(Of CompanyBranchUser)
        Get
            Return Me._CompanyBranchUsers
        End Get
        Set
            Me._CompanyBranchUsers.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientAddress_PI_MivoMex_CompanyInfo", Storage:="_PI_MivoMex_CompanyInfos", ThisKey:="ClientAddressId", OtherKey:="ClientAddressId_DormeVelClientAddress")>  _
    Public Property PI_MivoMex_CompanyInfos() As EntitySet(Of PI_MivoMex_CompanyInfo)
        Get
            Return Me._PI_MivoMex_CompanyInfos
        End Get
        Set
            Me._PI_MivoMex_CompanyInfos.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientAddress_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="ClientAddressId", OtherKey:="ClientAddressId_DormeVelClientAddress")>  _
    Public Property DormeVelProjectBasics() As EntitySet(Of DormeVelProjectBasic)
        Get
            Return Me._DormeVelProjectBasics
        End Get
        Set
            Me._DormeVelProjectBasics.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' IsForeignKey marks this side as the child. ClientId is the local key, matched against
    ''' ClientID on DormeVelClientBasic.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelClientAddress", Storage:="_DormeVelClientBasic", ThisKey:="ClientId", OtherKey:="ClientID", IsForeignKey:=true)>  _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set
            ' The old parent is captured before anything changes so this address can be removed
            ' from that parent's collection.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            ' The second test lets the first assignment run even when the value is unchanged. For
            ' example, assigning Nothing on a new object still marks the reference as assigned and
            ' sets ClientId to Nothing, after which the ClientId setter rejects changes.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The stored entity is cleared before calling Remove. If removal from the parent's
                ' collection sets this property back to Nothing, the re-entered setter then finds
                ' old and new values equal and does nothing.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.DormeVelClientAddresses.Remove(Me)
                End If
                ' The new entity is stored before Add, so a re-entrant assignment of the same
                ' parent from the collection's attach handler matches and stops.
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelClientAddresses.Add(Me)
                    ' The key field is written directly, so PropertyChanged reports only
                    ' "DormeVelClientBasic" and no separate "ClientId" event is raised. Bindings on
                    ' ClientId are not told.
                    Me._ClientId = value.ClientID
                Else
                    ' Clearing the client leaves ClientId as Nothing, not 0, because the key is
                    ' nullable.
                    Me._ClientId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Country link from CountryId to DormeVelMastCountry.CountryId, following the same sequence as
    ''' the client reference above.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_DormeVelClientAddress", Storage:="_DormeVelMastCountry", ThisKey:="CountryId", OtherKey:="CountryId", IsForeignKey:=true)>  _
    Public Property DormeVelMastCountry() As DormeVelMastCountry
        Get
            Return Me._DormeVelMastCountry.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastCountry = Me._DormeVelMastCountry.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastCountry.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastCountry.Entity = Nothing
                    previousValue.DormeVelClientAddresses.Remove(Me)
                End If
                Me._DormeVelMastCountry.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelClientAddresses.Add(Me)
                    ' The key is copied from the parent object at assignment time. If the parent's
                    ' CountryId is still unset, that value is what gets stored here.
                    Me._CountryId = value.CountryId
                Else
                    ' CType(Nothing, Integer) yields 0. Detaching the country from an address with
                    ' CountryId 3 leaves CountryId at 0, not Nothing.
                    Me._CountryId = CType(Nothing,Integer)
                End If
                ' Only the association name is reported, so bindings on CountryId are not notified
                ' of the key change.
                Me.SendPropertyChanged("DormeVelMastCountry")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Links ID_PI_AddressType to PI_AddressType.ID using the same detach, assign, add and key-copy
    ''' sequence.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_AddressType_DormeVelClientAddress", Storage:="_PI_AddressType", ThisKey:="ID_PI_AddressType", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_AddressType() As PI_AddressType
        Get
            Return Me._PI_AddressType.Entity
        End Get
        Set
            Dim previousValue As PI_AddressType = Me._PI_AddressType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_AddressType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_AddressType.Entity = Nothing
                    previousValue.DormeVelClientAddresses.Remove(Me)
                End If
                Me._PI_AddressType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelClientAddresses.Add(Me)
                    ' The key is written straight to the field, so the ID_PI_AddressType guard and
                    ' its notification are skipped.
                    Me._ID_PI_AddressType = value.ID
                Else
                    Me._ID_PI_AddressType = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_AddressType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Links ID_PI_Entity to PI_Entity.ID in the same way, and clearing it resets ID_PI_Entity to
    ''' Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelClientAddress", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Entity() As PI_Entity
        Get
            Return Me._PI_Entity.Entity
        End Get
        Set
            Dim previousValue As PI_Entity = Me._PI_Entity.Entity
            ' As with the other references, the first assignment always runs, and later
            ' assignments run only when Object.Equals reports a different entity.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Entity.Entity = Nothing
                    previousValue.DormeVelClientAddresses.Remove(Me)
                End If
                Me._PI_Entity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelClientAddresses.Add(Me)
                    Me._ID_PI_Entity = value.ID
                Else
                    Me._ID_PI_Entity = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Entity")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' PropertyChanging is what the change tracker uses to snapshot original values.
    ''' PropertyChanged serves UI or other bindings.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Called before every field write and by the attach and detach handlers. It always sends the
    ''' shared empty-name arguments.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Allocates fresh arguments with the given name for each call. Association setters pass the
    ''' reference name, not the key name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Runs when a CompanyAddressRegion is added to this address's set. It raises PropertyChanging
    ''' on this address and then points the child's DormeVelClientAddress at Me.
    ''' </summary>
    Private Sub attach_CompanyAddressRegions(ByVal entity As CompanyAddressRegion)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Me
    End Sub
    
    ''' <summary>
    ''' Runs on removal from the set. It sets the child's DormeVelClientAddress to Nothing, and no
    ''' PropertyChanged follows on this address.
    ''' </summary>
    Private Sub detach_CompanyAddressRegions(ByVal entity As CompanyAddressRegion)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach pattern for CompanyBranchUser: only PropertyChanging is raised here, before the
    ''' child's back-reference is set.
    ''' </summary>
    Private Sub attach_CompanyBranchUsers(ByVal entity As CompanyBranchUser)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Me
    End Sub
    
    Private Sub detach_CompanyBranchUsers(ByVal entity As CompanyBranchUser)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Nothing
    End Sub
    
    ''' <summary>
    ''' Attach handler for PI_MivoMex_CompanyInfo, identical in order to the other three.
    ''' </summary>
    Private Sub attach_PI_MivoMex_CompanyInfos(ByVal entity As PI_MivoMex_CompanyInfo)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Me
    End Sub
    
    Private Sub detach_PI_MivoMex_CompanyInfos(ByVal entity As PI_MivoMex_CompanyInfo)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Nothing
    End Sub
    
    ''' <summary>
    ''' Adding a DormeVelProjectBasic to DormeVelProjectBasics lands here and assigns the project's
    ''' back-reference to this address.
    ''' </summary>
    Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Me
    End Sub
    
    ''' <summary>
    ''' Removing a project from the set clears its back-reference through this handler.
    ''' </summary>
    Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelClientAddress = Nothing
    End Sub
End Class
