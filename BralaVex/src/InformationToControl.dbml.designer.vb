Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.PI_Tag")>  _
Public Class PI_Tag
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_TagGroup As System.Nullable(Of Long)
	
	Private _ID_PI_TagType As System.Nullable(Of Long)
	
	Private _Description As String
	
	Private _Observation As String
	
	Private _TagGroupBy As System.Nullable(Of Boolean)
	
	Private _BookMark As String
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_CED_TagValues As EntitySet(Of PI_CED_TagValue)
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Private _PI_TagGroup As EntityRef(Of PI_TagGroup)
	
	Private _PI_TagType As EntityRef(Of PI_TagType)
	
	Public Sub New()
		MyBase.New
		Me._PI_CED_TagValues = New EntitySet(Of PI_CED_TagValue)(AddressOf Me.attach_PI_CED_TagValues, AddressOf Me.detach_PI_CED_TagValues)
		Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
		Me._PI_TagGroup = CType(Nothing,EntityRef(Of PI_TagGroup))
		Me._PI_TagType = CType(Nothing,EntityRef(Of PI_TagType))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TagGroup", DbType:="BigInt")>  _
	Public Property ID_PI_TagGroup() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TagGroup
		End Get
		Set
			If (Me._ID_PI_TagGroup.Equals(value) = false) Then
				If Me._PI_TagGroup.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_TagGroup = value
				Me.SendPropertyChanged("ID_PI_TagGroup")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TagType", DbType:="BigInt")>  _
	Public Property ID_PI_TagType() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TagType
		End Get
		Set
			If (Me._ID_PI_TagType.Equals(value) = false) Then
				If Me._PI_TagType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_TagType = value
				Me.SendPropertyChanged("ID_PI_TagType")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="VarChar(200)")>  _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set
			If (String.Equals(Me._Observation, value) = false) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TagGroupBy", DbType:="Bit")>  _
	Public Property TagGroupBy() As System.Nullable(Of Boolean)
		Get
			Return Me._TagGroupBy
		End Get
		Set
			If (Me._TagGroupBy.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TagGroupBy = value
				Me.SendPropertyChanged("TagGroupBy")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookMark", DbType:="VarChar(100)")>  _
	Public Property BookMark() As String
		Get
			Return Me._BookMark
		End Get
		Set
			If (String.Equals(Me._BookMark, value) = false) Then
				Me.SendPropertyChanging
				Me._BookMark = value
				Me.SendPropertyChanged("BookMark")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Tag_PI_CED_TagValue", Storage:="_PI_CED_TagValues", ThisKey:="ID", OtherKey:="ID_PI_Tag")>  _
	Public Property PI_CED_TagValues() As EntitySet(Of PI_CED_TagValue)
		Get
			Return Me._PI_CED_TagValues
		End Get
		Set
			Me._PI_CED_TagValues.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Tag_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ID", OtherKey:="ID_PI_Tag")>  _
	Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
		Get
			Return Me._PI_ChecklistConfigurations
		End Get
		Set
			Me._PI_ChecklistConfigurations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TagGroup_PI_Tag", Storage:="_PI_TagGroup", ThisKey:="ID_PI_TagGroup", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_TagGroup() As PI_TagGroup
		Get
			Return Me._PI_TagGroup.Entity
		End Get
		Set
			Dim previousValue As PI_TagGroup = Me._PI_TagGroup.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TagGroup.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TagGroup.Entity = Nothing
					previousValue.PI_Tags.Remove(Me)
				End If
				Me._PI_TagGroup.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Tags.Add(Me)
					Me._ID_PI_TagGroup = CType(value.ID,Long)
				Else
					Me._ID_PI_TagGroup = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_TagGroup")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TagType_PI_Tag", Storage:="_PI_TagType", ThisKey:="ID_PI_TagType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_TagType() As PI_TagType
		Get
			Return Me._PI_TagType.Entity
		End Get
		Set
			Dim previousValue As PI_TagType = Me._PI_TagType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TagType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TagType.Entity = Nothing
					previousValue.PI_Tags.Remove(Me)
				End If
				Me._PI_TagType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Tags.Add(Me)
					Me._ID_PI_TagType = CType(value.ID,Long)
				Else
					Me._ID_PI_TagType = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_TagType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.PI_Tag = Me
	End Sub
	
	Private Sub detach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.PI_Tag = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_Tag = Me
	End Sub
	
	Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_Tag = Nothing
	End Sub
End Class

<Table(Name:="dbo.PI_TagGroup")>  _
Public Class PI_TagGroup
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Code As String
	
	Private _Description As String
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_Tags As EntitySet(Of PI_Tag)
	
	Public Sub New()
		MyBase.New
		Me._PI_Tags = New EntitySet(Of PI_Tag)(AddressOf Me.attach_PI_Tags, AddressOf Me.detach_PI_Tags)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(10)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TagGroup_PI_Tag", Storage:="_PI_Tags", ThisKey:="ID", OtherKey:="ID_PI_TagGroup")>  _
	Public Property PI_Tags() As EntitySet(Of PI_Tag)
		Get
			Return Me._PI_Tags
		End Get
		Set
			Me._PI_Tags.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_Tags(ByVal entity As PI_Tag)
		Me.SendPropertyChanging
		entity.PI_TagGroup = Me
	End Sub
	
	Private Sub detach_PI_Tags(ByVal entity As PI_Tag)
		Me.SendPropertyChanging
		entity.PI_TagGroup = Nothing
	End Sub
End Class

<Table(Name:="dbo.PI_TagType")>  _
Public Class PI_TagType
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _TagTypeCode As String
	
	Private _Description As String
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_Tags As EntitySet(Of PI_Tag)
	
	Public Sub New()
		MyBase.New
		Me._PI_Tags = New EntitySet(Of PI_Tag)(AddressOf Me.attach_PI_Tags, AddressOf Me.detach_PI_Tags)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TagTypeCode", DbType:="VarChar(10)")>  _
	Public Property TagTypeCode() As String
		Get
			Return Me._TagTypeCode
		End Get
		Set
			If (String.Equals(Me._TagTypeCode, value) = false) Then
				Me.SendPropertyChanging
				Me._TagTypeCode = value
				Me.SendPropertyChanged("TagTypeCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(500)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TagType_PI_Tag", Storage:="_PI_Tags", ThisKey:="ID", OtherKey:="ID_PI_TagType")>  _
	Public Property PI_Tags() As EntitySet(Of PI_Tag)
		Get
			Return Me._PI_Tags
		End Get
		Set
			Me._PI_Tags.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_Tags(ByVal entity As PI_Tag)
		Me.SendPropertyChanging
		entity.PI_TagType = Me
	End Sub
	
	Private Sub detach_PI_Tags(ByVal entity As PI_Tag)
		Me.SendPropertyChanging
		entity.PI_TagType = Nothing
	End Sub
End Class
