Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Enterprise")>  _
Public Class Enterprise
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _Id As Integer
	
	Private _EnterpriseName As String
	
	Private _Description As String
	
	Private _HeaderImage As String
	
	Private _EnterpriseUsers As EntitySet(Of EnterpriseUser)
	

    Public Event PropertyChanging(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangingEventArgs) Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
	Public Sub New()
		MyBase.New
		Me._EnterpriseUsers = New EntitySet(Of EnterpriseUser)(AddressOf Me.attach_EnterpriseUsers, AddressOf Me.detach_EnterpriseUsers)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property Id() As Integer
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnterpriseName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
	Public Property EnterpriseName() As String
		Get
			Return Me._EnterpriseName
		End Get
		Set
			If (String.Equals(Me._EnterpriseName, value) = false) Then
				Me.SendPropertyChanging
				Me._EnterpriseName = value
				Me.SendPropertyChanged("EnterpriseName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(200)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HeaderImage", DbType:="VarChar(100)")>  _
	Public Property HeaderImage() As String
		Get
			Return Me._HeaderImage
		End Get
		Set
			If (String.Equals(Me._HeaderImage, value) = false) Then
				Me.SendPropertyChanging
				Me._HeaderImage = value
				Me.SendPropertyChanged("HeaderImage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Enterprise_EnterpriseUser", Storage:="_EnterpriseUsers", ThisKey:="Id", OtherKey:="EnterpriseId")>  _
	Public Property EnterpriseUsers() As EntitySet(Of EnterpriseUser)
		Get
			Return Me._EnterpriseUsers
		End Get
		Set
			Me._EnterpriseUsers.Assign(value)
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_EnterpriseUsers(ByVal entity As EnterpriseUser)
		Me.SendPropertyChanging
		entity.Enterprise = Me
	End Sub
	
	Private Sub detach_EnterpriseUsers(ByVal entity As EnterpriseUser)
		Me.SendPropertyChanging
		entity.Enterprise = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.EnterpriseUsers")>  _
Public Class EnterpriseUser
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _Id As Integer
	
	Private _EnterpriseId As Integer
	
	Private _EmployeeId As Integer
	
	Private _Enterprise As EntityRef(Of Enterprise)
	
    Public Event PropertyChanging(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangingEventArgs) Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
	Public Sub New()
		MyBase.New
		Me._Enterprise = Nothing
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property Id() As Integer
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnterpriseId", DbType:="Int NOT NULL")>  _
	Public Property EnterpriseId() As Integer
		Get
			Return Me._EnterpriseId
		End Get
		Set
			If ((Me._EnterpriseId = value)  _
						= false) Then
				If Me._Enterprise.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._EnterpriseId = value
				Me.SendPropertyChanged("EnterpriseId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId", DbType:="Int NOT NULL")>  _
	Public Property EmployeeId() As Integer
		Get
			Return Me._EmployeeId
		End Get
		Set
			If ((Me._EmployeeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._EmployeeId = value
				Me.SendPropertyChanged("EmployeeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Enterprise_EnterpriseUser", Storage:="_Enterprise", ThisKey:="EnterpriseId", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property Enterprise() As Enterprise
		Get
			Return Me._Enterprise.Entity
		End Get
		Set
			Dim previousValue As Enterprise = Me._Enterprise.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Enterprise.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing)  _
							= true) Then
					Me._Enterprise.Entity = Nothing
					previousValue.EnterpriseUsers.Remove(Me)
				End If
				Me._Enterprise.Entity = value
				If ((Not (value) Is Nothing)  _
							= true) Then
					value.EnterpriseUsers.Add(Me)
					Me._EnterpriseId = value.Id
				Else
					Me._EnterpriseId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Enterprise")
			End If
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
