Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_EntityObjects")>  _
Public Class PI_EntityObject
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ObjectName As String
    
    Private _Attributes As String
    
    Private _Moradas As String
    
    Private _PostalCode As String
    
    Private _Conselho As String
    
    Private _District As String
    
    Private _CountryId As System.Nullable(Of Integer)
    
    Private _Latitude As String
    
    Private _Longitude As String
    
    Private _Email As String
    
    Private _Telefone As String
    
    Private _ProjectId As Integer
    
    Private _ParentId As System.Nullable(Of Long)
    
    Private _PI_EntityObjects As EntitySet(Of PI_EntityObject)
    
    Private _PI_EntityObject As EntityRef(Of PI_EntityObject)
    
    Public Sub New()
        MyBase.New
        Me._PI_EntityObjects = New EntitySet(Of PI_EntityObject)(AddressOf Me.attach_PI_EntityObjects, AddressOf Me.detach_PI_EntityObjects)
        Me._PI_EntityObject = CType(Nothing,EntityRef(Of PI_EntityObject))
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ObjectName() As String
        Get
            Return Me._ObjectName
        End Get
        Set
            If (String.Equals(Me._ObjectName, value) = false) Then
                Me.SendPropertyChanging
                Me._ObjectName = value
                Me.SendPropertyChanged("ObjectName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Attributes", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
    Public Property Attributes() As String
        Get
            Return Me._Attributes
        End Get
        Set
            If (String.Equals(Me._Attributes, value) = false) Then
                Me.SendPropertyChanging
                Me._Attributes = value
                Me.SendPropertyChanged("Attributes")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Moradas", DbType:="VarChar(100)")>  _
    Public Property Moradas() As String
        Get
            Return Me._Moradas
        End Get
        Set
            If (String.Equals(Me._Moradas, value) = false) Then
                Me.SendPropertyChanging
                Me._Moradas = value
                Me.SendPropertyChanged("Moradas")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PostalCode", DbType:="VarChar(20)")>  _
    Public Property PostalCode() As String
        Get
            Return Me._PostalCode
        End Get
        Set
            If (String.Equals(Me._PostalCode, value) = false) Then
                Me.SendPropertyChanging
                Me._PostalCode = value
                Me.SendPropertyChanged("PostalCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Conselho", DbType:="VarChar(20)")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_District", DbType:="VarChar(50)")>  _
    Public Property District() As String
        Get
            Return Me._District
        End Get
        Set
            If (String.Equals(Me._District, value) = false) Then
                Me.SendPropertyChanging
                Me._District = value
                Me.SendPropertyChanged("District")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryId", DbType:="Int")>  _
    Public Property CountryId() As System.Nullable(Of Integer)
        Get
            Return Me._CountryId
        End Get
        Set
            If (Me._CountryId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CountryId = value
                Me.SendPropertyChanged("CountryId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Latitude", DbType:="VarChar(30)")>  _
    Public Property Latitude() As String
        Get
            Return Me._Latitude
        End Get
        Set
            If (String.Equals(Me._Latitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Latitude = value
                Me.SendPropertyChanged("Latitude")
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Email", DbType:="VarChar(50)")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Telefone", DbType:="VarChar(20)")>  _
    Public Property Telefone() As String
        Get
            Return Me._Telefone
        End Get
        Set
            If (String.Equals(Me._Telefone, value) = false) Then
                Me.SendPropertyChanging
                Me._Telefone = value
                Me.SendPropertyChanged("Telefone")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set
            If ((Me._ProjectId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ProjectId = value
                Me.SendPropertyChanged("ProjectId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentId", DbType:="BigInt")>  _
    Public Property ParentId() As System.Nullable(Of Long)
        Get
            Return Me._ParentId
        End Get
        Set
            If (Me._ParentId.Equals(value) = false) Then
                If Me._PI_EntityObject.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ParentId = value
                Me.SendPropertyChanged("ParentId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EntityObject_PI_EntityObject", Storage:="_PI_EntityObjects", ThisKey:="ID", OtherKey:="ParentId")>  _
    Public Property PI_EntityObjects() As EntitySet(Of PI_EntityObject)
        Get
            Return Me._PI_EntityObjects
        End Get
        Set
            Me._PI_EntityObjects.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EntityObject_PI_EntityObject", Storage:="_PI_EntityObject", ThisKey:="ParentId", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property ParentEntityObject() As PI_EntityObject
        Get
            Return Me._PI_EntityObject.Entity
        End Get
        Set
            Dim previousValue As PI_EntityObject = Me._PI_EntityObject.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_EntityObject.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_EntityObject.Entity = Nothing
                    previousValue.PI_EntityObjects.Remove(Me)
                End If
                Me._PI_EntityObject.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EntityObjects.Add(Me)
                    Me._ParentId = value.ID
                Else
                    Me._ParentId = Nothing
                End If
                Me.SendPropertyChanged("ParentEntityObject")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_PI_EntityObjects(ByVal entity As PI_EntityObject)
        Me.SendPropertyChanging
        entity.ParentEntityObject = Me
    End Sub
    
    Private Sub detach_PI_EntityObjects(ByVal entity As PI_EntityObject)
        Me.SendPropertyChanging
        entity.ParentEntityObject = Nothing
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvPIProjectService")>  _
Public Class CH_dvPIProjectService
    
    Private _ProjectServiceId As Integer
    
    Private _ProjectObjectId As Integer
    
    Private _ServiceId As Integer
    
    Private _IsRelatorio As Boolean
    
    Private _Carga As System.Nullable(Of Decimal)
    
    Private _ServiceType As String
    
    Private _ProjectId As Integer
    
    Private _Description As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int NOT NULL")>  _
    Public Property ProjectServiceId() As Integer
        Get
            Return Me._ProjectServiceId
        End Get
        Set
            If ((Me._ProjectServiceId = value)  _
                        = false) Then
                Me._ProjectServiceId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectObjectId() As Integer
        Get
            Return Me._ProjectObjectId
        End Get
        Set
            If ((Me._ProjectObjectId = value)  _
                        = false) Then
                Me._ProjectObjectId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceId", DbType:="Int NOT NULL")>  _
    Public Property ServiceId() As Integer
        Get
            Return Me._ServiceId
        End Get
        Set
            If ((Me._ServiceId = value)  _
                        = false) Then
                Me._ServiceId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsRelatorio", DbType:="Bit NOT NULL")>  _
    Public Property IsRelatorio() As Boolean
        Get
            Return Me._IsRelatorio
        End Get
        Set
            If ((Me._IsRelatorio = value)  _
                        = false) Then
                Me._IsRelatorio = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Carga", DbType:="Decimal(5,0)")>  _
    Public Property Carga() As System.Nullable(Of Decimal)
        Get
            Return Me._Carga
        End Get
        Set
            If (Me._Carga.Equals(value) = false) Then
                Me._Carga = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceType", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ServiceType() As String
        Get
            Return Me._ServiceType
        End Get
        Set
            If (String.Equals(Me._ServiceType, value) = false) Then
                Me._ServiceType = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set
            If ((Me._ProjectId = value)  _
                        = false) Then
                Me._ProjectId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            If (String.Equals(Me._Description, value) = false) Then
                Me._Description = value
            End If
        End Set
    End Property
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_dvProjectServices")>  _
Public Class CH_dvProjectService
    
    Private _ProjectServiceId As Integer
    
    Private _ProjectObjectId As Integer
    
    Private _ServiceId As Integer
    
    Private _IsRelatorio As Boolean
    
    Private _Carga As System.Nullable(Of Decimal)
    
    Private _ServiceType As String
    
    Private _ProjectId As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int NOT NULL")>  _
    Public Property ProjectServiceId() As Integer
        Get
            Return Me._ProjectServiceId
        End Get
        Set
            If ((Me._ProjectServiceId = value)  _
                        = false) Then
                Me._ProjectServiceId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectObjectId() As Integer
        Get
            Return Me._ProjectObjectId
        End Get
        Set
            If ((Me._ProjectObjectId = value)  _
                        = false) Then
                Me._ProjectObjectId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceId", DbType:="Int NOT NULL")>  _
    Public Property ServiceId() As Integer
        Get
            Return Me._ServiceId
        End Get
        Set
            If ((Me._ServiceId = value)  _
                        = false) Then
                Me._ServiceId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsRelatorio", DbType:="Bit NOT NULL")>  _
    Public Property IsRelatorio() As Boolean
        Get
            Return Me._IsRelatorio
        End Get
        Set
            If ((Me._IsRelatorio = value)  _
                        = false) Then
                Me._IsRelatorio = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Carga", DbType:="Decimal(5,0)")>  _
    Public Property Carga() As System.Nullable(Of Decimal)
        Get
            Return Me._Carga
        End Get
        Set
            If (Me._Carga.Equals(value) = false) Then
                Me._Carga = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceType", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ServiceType() As String
        Get
            Return Me._ServiceType
        End Get
        Set
            If (String.Equals(Me._ServiceType, value) = false) Then
                Me._ServiceType = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set
            If ((Me._ProjectId = value)  _
                        = false) Then
                Me._ProjectId = value
            End If
        End Set
    End Property
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_FormControls")>  _
Public Class PI_FormControl
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ContainerName As String
    
    Private _ControlType As String
    
    Private _ControlName As String
    
    Private _ControlStatus As Boolean
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContainerName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ContainerName() As String
        Get
            Return Me._ContainerName
        End Get
        Set
            If (String.Equals(Me._ContainerName, value) = false) Then
                Me.SendPropertyChanging
                Me._ContainerName = value
                Me.SendPropertyChanged("ContainerName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ControlType", DbType:="VarChar(50)")>  _
    Public Property ControlType() As String
        Get
            Return Me._ControlType
        End Get
        Set
            If (String.Equals(Me._ControlType, value) = false) Then
                Me.SendPropertyChanging
                Me._ControlType = value
                Me.SendPropertyChanged("ControlType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ControlName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ControlName() As String
        Get
            Return Me._ControlName
        End Get
        Set
            If (String.Equals(Me._ControlName, value) = false) Then
                Me.SendPropertyChanging
                Me._ControlName = value
                Me.SendPropertyChanged("ControlName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ControlStatus", DbType:="Bit NOT NULL")>  _
    Public Property ControlStatus() As Boolean
        Get
            Return Me._ControlStatus
        End Get
        Set
            If ((Me._ControlStatus = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ControlStatus = value
                Me.SendPropertyChanged("ControlStatus")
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
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
