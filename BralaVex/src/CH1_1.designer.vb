Option Strict Off
Option Explicit On

Imports System.Data.Linq

#Region "Tables"
<Global.System.Data.Linq.Mapping.Table(Name:="dbo.DormeVelMastRegions")> _
Public Class DormeVelMastRegion
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _RegionId As Integer

    Private _Description As String

    Private _ColorCode As String

    Private _DormeVelEmployeeRegions As EntitySet(Of DormeVelEmployeeRegion)

    Private _PI_PostalCodes As EntitySet(Of PI_PostalCode)

    Private _CompanyAddressRegions As EntitySet(Of CompanyAddressRegion)

    Private _PI_Entities As EntitySet(Of PI_Entity)

    Private _PI_Establishments As EntitySet(Of PI_Establishment)

    Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)

    Public Sub New()
        MyBase.New()
        Me._DormeVelEmployeeRegions = New EntitySet(Of DormeVelEmployeeRegion)(AddressOf Me.attach_DormeVelEmployeeRegions, AddressOf Me.detach_DormeVelEmployeeRegions)
        Me._PI_PostalCodes = New EntitySet(Of PI_PostalCode)(AddressOf Me.attach_PI_PostalCodes, AddressOf Me.detach_PI_PostalCodes)
        Me._CompanyAddressRegions = New EntitySet(Of CompanyAddressRegion)(AddressOf Me.attach_CompanyAddressRegions, AddressOf Me.detach_CompanyAddressRegions)
        Me._PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
        Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
    End Sub

    <Global.System.Data.Linq.Mapping.Column(Storage:="_RegionId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property RegionId() As Integer
        Get
            Return Me._RegionId
        End Get
        Set(ByVal value As Integer)
            If (Me._RegionId <> value) Then
                Me.SendPropertyChanging()
                Me._RegionId = value
                Me.SendPropertyChanged("RegionId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_ColorCode", DbType:="VarChar(30)")> _
    Public Property ColorCode() As String
        Get
            Return Me._ColorCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ColorCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._ColorCode = value
                Me.SendPropertyChanged("ColorCode")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="DormeVelMastRegion_DormeVelEmployeeRegion", Storage:="_DormeVelEmployeeRegions", ThisKey:="RegionId", OtherKey:="RegionId")> _
    Public Property DormeVelEmployeeRegions() As EntitySet(Of DormeVelEmployeeRegion)
        Get
            Return Me._DormeVelEmployeeRegions
        End Get
        Set(ByVal value As EntitySet(Of DormeVelEmployeeRegion))
            Me._DormeVelEmployeeRegions.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="DormeVelMastRegion_PI_PostalCode", Storage:="_PI_PostalCodes", ThisKey:="RegionId", OtherKey:="RegionId_DormeVelMastRegions")> _
    Public Property PI_PostalCodes() As EntitySet(Of PI_PostalCode)
        Get
            Return Me._PI_PostalCodes
        End Get
        Set(ByVal value As EntitySet(Of PI_PostalCode))
            Me._PI_PostalCodes.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="DormeVelMastRegion_CompanyAddressRegion", Storage:="_CompanyAddressRegions", ThisKey:="RegionId", OtherKey:="RegionId_DormeVelMastRegions")> _
    Public Property CompanyAddressRegions() As EntitySet(Of CompanyAddressRegion)
        Get
            Return Me._CompanyAddressRegions
        End Get
        Set(ByVal value As EntitySet(Of CompanyAddressRegion))
            Me._CompanyAddressRegions.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="DormeVelMastRegion_PI_Entity", Storage:="_PI_Entities", ThisKey:="RegionId", OtherKey:="RegionId_DormeVelMastRegions")> _
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set(ByVal value As EntitySet(Of PI_Entity))
            Me._PI_Entities.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="DormeVelMastRegion_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="RegionId", OtherKey:="RegionId_DormeVelMastRegions")> _
    Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
        Get
            Return Me._PI_Establishments
        End Get
        Set(ByVal value As EntitySet(Of PI_Establishment))
            Me._PI_Establishments.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="DormeVelMastRegion_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="RegionId", OtherKey:="RegionId_DormeVelMastRegions")> _
    Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set(ByVal value As EntitySet(Of DormeVelProjectObject))
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastRegion.emptyChangingEventArgs)
        End If

    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If

    End Sub

    Private Sub attach_DormeVelEmployeeRegions(ByVal entity As DormeVelEmployeeRegion)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Me
    End Sub

    Private Sub detach_DormeVelEmployeeRegions(ByVal entity As DormeVelEmployeeRegion)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Nothing
    End Sub

    Private Sub attach_PI_PostalCodes(ByVal entity As PI_PostalCode)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Me
    End Sub

    Private Sub detach_PI_PostalCodes(ByVal entity As PI_PostalCode)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Nothing
    End Sub

    Private Sub attach_CompanyAddressRegions(ByVal entity As CompanyAddressRegion)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Me
    End Sub

    Private Sub detach_CompanyAddressRegions(ByVal entity As CompanyAddressRegion)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Nothing
    End Sub

    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Me
    End Sub

    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Nothing
    End Sub

    Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Me
    End Sub

    Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Nothing
    End Sub

    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Me
    End Sub

    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.DormeVelMastRegion = Nothing
    End Sub

End Class

<Global.System.Data.Linq.Mapping.Table(Name:="dbo.PI_Title")> _
Public Class PI_Title
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _Description As String

    Private _CreatedUserId As Integer

    Private _CreatedDate As Date

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _TitleType As System.Nullable(Of Char)

    Private _PI_Entities As EntitySet(Of PI_Entity)

    Private _PI_Establishments As EntitySet(Of PI_Establishment)

    Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)

    Public Sub New()
        MyBase.New()
        Me._PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
        Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
    End Sub

    <Global.System.Data.Linq.Mapping.Column(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_Description", DbType:="VarChar(50)")> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")> _
    Public Property CreatedUserId() As Integer
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As Integer)
            If (Me._CreatedUserId <> value) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")> _
    Public Property CreatedDate() As Date
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As Date)
            If (Me._CreatedDate <> value) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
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

    <Global.System.Data.Linq.Mapping.Column(Storage:="_TitleType", DbType:="Char(1)")> _
    Public Property TitleType() As System.Nullable(Of Char)
        Get
            Return Me._TitleType
        End Get
        Set(ByVal value As System.Nullable(Of Char))
            If (Me._TitleType.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TitleType = value
                Me.SendPropertyChanged("TitleType")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="PI_Title_PI_Entity", Storage:="_PI_Entities", ThisKey:="ID", OtherKey:="ID_PI_Title")> _
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set(ByVal value As EntitySet(Of PI_Entity))
            Me._PI_Entities.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="PI_Title_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="ID", OtherKey:="ID_PI_Title")> _
    Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
        Get
            Return Me._PI_Establishments
        End Get
        Set(ByVal value As EntitySet(Of PI_Establishment))
            Me._PI_Establishments.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Association(Name:="PI_Title_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_Title")> _
    Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set(ByVal value As EntitySet(Of DormeVelProjectObject))
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, PI_Title.emptyChangingEventArgs)
        End If

    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If

    End Sub

    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.PI_Title = Me
    End Sub

    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging()
        entity.PI_Title = Nothing
    End Sub

    Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging()
        entity.PI_Title = Me
    End Sub

    Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging()
        entity.PI_Title = Nothing
    End Sub

    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.PI_Title = Me
    End Sub

    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.PI_Title = Nothing
    End Sub

End Class

#End Region
