Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_DocumentManagement")>  _
Public Class PI_DocumentManagement
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As System.Guid
	
	Private _FileName As String
	
	Private _ID_PI_ChecklistConfiguration As System.Nullable(Of Long)
	
	Private _CreatorUserID As Integer
	
	Private _CreationDate As Date
	
	Private _PI_ChecklistConfiguration As EntityRef(Of PI_ChecklistConfiguration)
	
    Public Event PropertyChanging(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangingEventArgs) Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistConfiguration = Nothing
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ID() As System.Guid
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FileName", DbType:="NVarChar(200) NOT NULL", CanBeNull:=false)>  _
	Public Property FileName() As String
		Get
			Return Me._FileName
		End Get
		Set
			If (String.Equals(Me._FileName, value) = false) Then
				Me.SendPropertyChanging
				Me._FileName = value
				Me.SendPropertyChanged("FileName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistConfiguration", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistConfiguration() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistConfiguration
		End Get
		Set
			If (Me._ID_PI_ChecklistConfiguration.Equals(value) = false) Then
				If Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserID() As Integer
		Get
			Return Me._CreatorUserID
		End Get
		Set
			If ((Me._CreatorUserID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreationDate() As Date
		Get
			Return Me._CreationDate
		End Get
		Set
			If ((Me._CreationDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistConfiguration_PI_DocumentManagement", Storage:="_PI_ChecklistConfiguration", ThisKey:="ID_PI_ChecklistConfiguration", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistConfiguration() As PI_ChecklistConfiguration
		Get
			Return Me._PI_ChecklistConfiguration.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistConfiguration = Me._PI_ChecklistConfiguration.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing)  _
							= true) Then
					Me._PI_ChecklistConfiguration.Entity = Nothing
					previousValue.PI_DocumentManagements.Remove(Me)
				End If
				Me._PI_ChecklistConfiguration.Entity = value
				If ((Not (value) Is Nothing)  _
							= true) Then
					value.PI_DocumentManagements.Add(Me)
					Me._ID_PI_ChecklistConfiguration = value.ID
				Else
					Me._ID_PI_ChecklistConfiguration = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ChecklistConfiguration")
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
