' Maps one row of the image type table: an identity key, a description, and the collection of
' image masters whose ImageTypeId matches this row's. Setters raise PropertyChanging and
' PropertyChanged only when the value actually changes. The collection's attach and detach
' callbacks set or clear each child's reference to this row.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.PI_TblImageTypeMaster")> _
Public Class PI_TblImageTypeMaster
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ImageTypeId As Integer
	
	Private _Description As String
	
	Private _PI_TblImageMasters As EntitySet(Of PI_TblImageMaster)
	
	Public Sub New()
		MyBase.New
		Me._PI_TblImageMasters = New EntitySet(Of PI_TblImageMaster)(AddressOf Me.attach_PI_TblImageMasters, AddressOf Me.detach_PI_TblImageMasters)
	End Sub
	
	''' <summary>
	''' AutoSync OnInsert copies the database-generated ImageTypeId into this object after the
	''' insert is submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ImageTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ImageTypeId() As Integer
		Get
			Return Me._ImageTypeId
		End Get
		Set
			If ((Me._ImageTypeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ImageTypeId = value
				Me.SendPropertyChanged("ImageTypeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' The shared String.Equals handles Nothing on either side, but Nothing and an empty
			' string still count as a change.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblImageTypeMaster_PI_TblImageMaster", Storage:="_PI_TblImageMasters", ThisKey:="ImageTypeId", OtherKey:="ImageTypeId")>  _
	Public Property PI_TblImageMasters() As EntitySet(Of PI_TblImageMaster)
		Get
			Return Me._PI_TblImageMasters
		End Get
		Set
			' Assign replaces the contents of the existing set, so the callbacks wired in the
			' constructor remain in use.
			Me._PI_TblImageMasters.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' The change notice on this row comes before the child's reference is set; the child's setter
	''' is then expected to update its ImageTypeId.
	''' </summary>
	Private Sub attach_PI_TblImageMasters(entity As PI_TblImageMaster)
		Me.SendPropertyChanging
		entity.PI_TblImageTypeMaster = Me
	End Sub
	
	''' <summary>
	''' Clearing the child's reference detaches it from this type when an image master is removed
	''' from the collection.
	''' </summary>
	Private Sub detach_PI_TblImageMasters(entity As PI_TblImageMaster)
		Me.SendPropertyChanging
		entity.PI_TblImageTypeMaster = Nothing
	End Sub
End Class
