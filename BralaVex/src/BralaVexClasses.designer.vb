Option Strict Off
Option Explicit On

Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_EquipmentsHistory")> _
Public Class PI_EquipmentsHistory
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanging

    Implements System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _SerialNoId As Integer

    Private _ValidFrom As Date

    Private _ValidTo As Date

    Private _CreatorUserId As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _DormeVelEquipmentSerialNumber As EntityRef(Of DormeVelEquipmentSerialNumber)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
        Me._DormeVelEquipmentSerialNumber = CType(Nothing, EntityRef(Of DormeVelEquipmentSerialNumber))
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SerialNoId", DbType:="Int NOT NULL")> _
    Public Property SerialNoId() As Integer
        Get
            Return Me._SerialNoId
        End Get
        Set(ByVal value As Integer)
            If ((Me._SerialNoId = value) _
                        = False) Then
                If Me._DormeVelEquipmentSerialNumber.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._SerialNoId = value
                Me.SendPropertyChanged("SerialNoId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidFrom", DbType:="DateTime NOT NULL")> _
    Public Property ValidFrom() As Date
        Get
            Return Me._ValidFrom
        End Get
        Set(ByVal value As Date)
            If ((Me._ValidFrom = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ValidFrom = value
                Me.SendPropertyChanged("ValidFrom")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidTo", DbType:="DateTime NOT NULL")> _
    Public Property ValidTo() As Date
        Get
            Return Me._ValidTo
        End Get
        Set(ByVal value As Date)
            If ((Me._ValidTo = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ValidTo = value
                Me.SendPropertyChanged("ValidTo")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")> _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CreatorUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")> _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifierUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEquipmentSerialNumber_PI_EquipmentsHistory", Storage:="_DormeVelEquipmentSerialNumber", ThisKey:="SerialNoId", OtherKey:="EquipmentSerialNumberId", IsForeignKey:=True)> _
    Public Property DormeVelEquipmentSerialNumber() As DormeVelEquipmentSerialNumber
        Get
            Return Me._DormeVelEquipmentSerialNumber.Entity
        End Get
        Set(ByVal value As DormeVelEquipmentSerialNumber)
            Dim previousValue As DormeVelEquipmentSerialNumber = Me._DormeVelEquipmentSerialNumber.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelEquipmentSerialNumber.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEquipmentSerialNumber.Entity = Nothing
                    previousValue.PI_EquipmentsHistories.Remove(Me)
                End If
                Me._DormeVelEquipmentSerialNumber.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EquipmentsHistories.Add(Me)
                    Me._SerialNoId = value.EquipmentSerialNumberId
                Else
                    Me._SerialNoId = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("DormeVelEquipmentSerialNumber")
            End If
        End Set
    End Property


    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing) _
                    = True) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing) _
                    = True) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ExternalUsers")> _
Public Class PI_ExternalUser
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanging
    
    Implements System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _Id As Long
    
    Private _UserId As String
    
    Private _Password As String
    
    Private _Email As String
    
    Private _Active As System.Nullable(Of Boolean)
    
    Private _UserType As System.Nullable(Of Char)
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _ID_PI_Entity As System.Nullable(Of Long)
    
    Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)
    
    Private _AccessLevelId_DormeVelAccessLevel As System.Nullable(Of Integer)
    
    Private _INSPECTIONCOMMENTs As EntitySet(Of INSPECTIONCOMMENT)
    
    Private _GridColumns As EntitySet(Of GridColumn)
    
    Private _PI_Entities As EntitySet(Of PI_Entity)
    
    Private _PI_Establishments As EntitySet(Of PI_Establishment)
    
    Private _PI_Entity As EntityRef(Of PI_Entity)
    
    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
    
    Private _DormeVelAccessLevel As EntityRef(Of DormeVelAccessLevel)
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Public Sub New()
        MyBase.New
        Me._INSPECTIONCOMMENTs = New EntitySet(Of INSPECTIONCOMMENT)(AddressOf Me.attach_INSPECTIONCOMMENTs, AddressOf Me.detach_INSPECTIONCOMMENTs)
        Me._GridColumns = New EntitySet(Of GridColumn)(AddressOf Me.attach_GridColumns, AddressOf Me.detach_GridColumns)
        Me._PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
        Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        Me._PI_Entity = CType(Nothing, EntityRef(Of PI_Entity))
        Me._DormeVelClientBasic = CType(Nothing, EntityRef(Of DormeVelClientBasic))
        Me._DormeVelAccessLevel = CType(Nothing, EntityRef(Of DormeVelAccessLevel))
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property Id() As Long
        Get
            Return Me._Id
        End Get
        Set
            If ((Me._Id = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._Id = value
                Me.SendPropertyChanged("Id")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserId", DbType:="NVarChar(100)")>  _
    Public Property UserId() As String
        Get
            Return Me._UserId
        End Get
        Set
            If (String.Equals(Me._UserId, value) = false) Then
                Me.SendPropertyChanging
                Me._UserId = value
                Me.SendPropertyChanged("UserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Password", DbType:="NVarChar(100)")>  _
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set
            If (String.Equals(Me._Password, value) = false) Then
                Me.SendPropertyChanging
                Me._Password = value
                Me.SendPropertyChanged("Password")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Email", DbType:="NVarChar(100)")>  _
    Public Property Email() As String
        Get
            Return Me._Email
        End Get
        Set
            If (String.Equals(Me._Email, value) = false) Then
                Me.SendPropertyChanging
                Me._Email = value
                Me.SendPropertyChanged("Email")
            End If
        End Set
    End Property
    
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserType", DbType:="Char(1)")>  _
    Public Property UserType() As System.Nullable(Of Char)
        Get
            Return Me._UserType
        End Get
        Set
            If (Me._UserType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._UserType = value
                Me.SendPropertyChanged("UserType")
            End If
        End Set
    End Property
    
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt")>  _
    Public Property ID_PI_Entity() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity
        End Get
        Set
            If (Me._ID_PI_Entity.Equals(value) = false) Then
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Entity = value
                Me.SendPropertyChanged("ID_PI_Entity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")>  _
    Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
        Get
            Return Me._ClientID_DormeVelClientBasic
        End Get
        Set
            If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ClientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccessLevelId_DormeVelAccessLevel", DbType:="Int")>  _
    Public Property AccessLevelId_DormeVelAccessLevel() As System.Nullable(Of Integer)
        Get
            Return Me._AccessLevelId_DormeVelAccessLevel
        End Get
        Set
            If (Me._AccessLevelId_DormeVelAccessLevel.Equals(value) = false) Then
                If Me._DormeVelAccessLevel.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._AccessLevelId_DormeVelAccessLevel = value
                Me.SendPropertyChanged("AccessLevelId_DormeVelAccessLevel")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_INSPECTIONCOMMENT", Storage:="_INSPECTIONCOMMENTs", ThisKey:="Id", OtherKey:="ID_PI_EXTERNALUSERS")>  _
    Public Property INSPECTIONCOMMENTs() As EntitySet(Of INSPECTIONCOMMENT)
        Get
            Return Me._INSPECTIONCOMMENTs
        End Get
        Set
            Me._INSPECTIONCOMMENTs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_GridColumn", Storage:="_GridColumns", ThisKey:="Id", OtherKey:="Id_PI_ExternalUsers")>  _
    Public Property GridColumns() As EntitySet(Of GridColumn)
        Get
            Return Me._GridColumns
        End Get
        Set
            Me._GridColumns.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_PI_Entity", Storage:="_PI_Entities", ThisKey:="Id", OtherKey:="ID_PI_ExternalUsers")>  _
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set
            Me._PI_Entities.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="Id", OtherKey:="ID_PI_ExternalUsers")>  _
    Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
        Get
            Return Me._PI_Establishments
        End Get
        Set
            Me._PI_Establishments.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_ExternalUser", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Entity() As PI_Entity
        Get
            Return Me._PI_Entity.Entity
        End Get
        Set
            Dim previousValue As PI_Entity = Me._PI_Entity.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Entity.Entity = Nothing
                    previousValue.PI_ExternalUsers.Remove(Me)
                End If
                Me._PI_Entity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ExternalUsers.Add(Me)
                    Me._ID_PI_Entity = value.ID
                Else
                    Me._ID_PI_Entity = CType(Nothing, System.Nullable(Of Long))
                End If
                Me.SendPropertyChanged("PI_Entity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ExternalUser", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_ExternalUsers.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ExternalUsers.Add(Me)
                    Me._ClientID_DormeVelClientBasic = value.ClientID
                Else
                    Me._ClientID_DormeVelClientBasic = CType(Nothing, System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAccessLevel_PI_ExternalUser", Storage:="_DormeVelAccessLevel", ThisKey:="AccessLevelId_DormeVelAccessLevel", OtherKey:="AccessLevelId", IsForeignKey:=true)>  _
    Public Property DormeVelAccessLevel() As DormeVelAccessLevel
        Get
            Return Me._DormeVelAccessLevel.Entity
        End Get
        Set
            Dim previousValue As DormeVelAccessLevel = Me._DormeVelAccessLevel.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelAccessLevel.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAccessLevel.Entity = Nothing
                    previousValue.PI_ExternalUsers.Remove(Me)
                End If
                Me._DormeVelAccessLevel.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ExternalUsers.Add(Me)
                    Me._AccessLevelId_DormeVelAccessLevel = value.AccessLevelId
                Else
                    Me._AccessLevelId_DormeVelAccessLevel = CType(Nothing, System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelAccessLevel")
            End If
        End Set
    End Property
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_INSPECTIONCOMMENTs(ByVal entity As INSPECTIONCOMMENT)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Me
    End Sub
    
    Private Sub detach_INSPECTIONCOMMENTs(ByVal entity As INSPECTIONCOMMENT)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Nothing
    End Sub
    
    Private Sub attach_GridColumns(ByVal entity As GridColumn)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Me
    End Sub
    
    Private Sub detach_GridColumns(ByVal entity As GridColumn)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Nothing
    End Sub
    
    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Me
    End Sub
    
    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Nothing
    End Sub
    
    Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Me
    End Sub
    
    Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging
        entity.PI_ExternalUser = Nothing
    End Sub
End Class
