Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.Collections.Generic

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelProjectSynchronizationStatus")>  _
Public Class DormeVelProjectSynchronizationStatus
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _SynchronizationStatusIdIdent As Integer
	
	Private _SynchronizationStatusId As Integer
	
	Private _Description As String
	
	Private _DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)
	
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Public Sub New()
		MyBase.New
		Me._DormeVelProjectBasics = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SynchronizationStatusIdIdent", AutoSync:=AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property SynchronizationStatusIdIdent() As Integer
		Get
			Return Me._SynchronizationStatusIdIdent
		End Get
		Set
			If ((Me._SynchronizationStatusIdIdent = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SynchronizationStatusIdIdent = value
				Me.SendPropertyChanged("SynchronizationStatusIdIdent")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SynchronizationStatusId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property SynchronizationStatusId() As Integer
		Get
			Return Me._SynchronizationStatusId
		End Get
		Set
			If ((Me._SynchronizationStatusId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SynchronizationStatusId = value
				Me.SendPropertyChanged("SynchronizationStatusId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(80)")>  _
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectSynchronizationStatus_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="SynchronizationStatusId", OtherKey:="ProjectSynchronousStatusId")>  _
	Public Property DormeVelProjectBasics() As EntitySet(Of DormeVelProjectBasic)
		Get
			Return Me._DormeVelProjectBasics
		End Get
		Set
			Me._DormeVelProjectBasics.Assign(value)
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
             RaiseEvent PropertyChanging(Me, DormeVelProjectSynchronizationStatus.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.DormeVelProjectSynchronizationStatus = Me
	End Sub
	
	Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.DormeVelProjectSynchronizationStatus = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelTranMessageGroup")>  _
Public Class DormeVelTranMessageGroup
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _MessageGroupId As Integer
	
	Private _GroupId As Integer
	
	Private _MessageId As System.Nullable(Of Integer)
	
	Private _DormeVelTranInternalMessage As EntityRef(Of DormeVelTranInternalMessage)
	
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Public Sub New()
		MyBase.New
		Me._DormeVelTranInternalMessage = New EntityRef(Of DormeVelTranInternalMessage)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MessageGroupId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property MessageGroupId() As Integer
		Get
			Return Me._MessageGroupId
		End Get
		Set
			If ((Me._MessageGroupId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._MessageGroupId = value
				Me.SendPropertyChanged("MessageGroupId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GroupId", DbType:="Int NOT NULL")>  _
	Public Property GroupId() As Integer
		Get
			Return Me._GroupId
		End Get
		Set
			If ((Me._GroupId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._GroupId = value
				Me.SendPropertyChanged("GroupId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MessageId", DbType:="Int")>  _
	Public Property MessageId() As System.Nullable(Of Integer)
		Get
			Return Me._MessageId
		End Get
		Set
			If (Me._MessageId.Equals(value) = false) Then
				If Me._DormeVelTranInternalMessage.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._MessageId = value
				Me.SendPropertyChanged("MessageId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelTranInternalMessage_DormeVelTranMessageGroup", Storage:="_DormeVelTranInternalMessage", ThisKey:="MessageId", OtherKey:="MessageID", IsForeignKey:=true)>  _
	Public Property DormeVelTranInternalMessage() As DormeVelTranInternalMessage
		Get
			Return Me._DormeVelTranInternalMessage.Entity
		End Get
		Set
			Dim previousValue As DormeVelTranInternalMessage = Me._DormeVelTranInternalMessage.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelTranInternalMessage.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelTranInternalMessage.Entity = Nothing
					previousValue.DormeVelTranMessageGroups.Remove(Me)
				End If
				Me._DormeVelTranInternalMessage.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelTranMessageGroups.Add(Me)
					Me._MessageId = value.MessageID
				Else
					Me._MessageId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelTranInternalMessage")
			End If
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
             RaiseEvent PropertyChanging(Me, DormeVelTranMessageGroup.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelProjectObjectDocuments")>  _
Public Class DormeVelProjectObjectDocument
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ProjectObjectDocumentId As Integer
	
	Private _ProjectDocumentId As Integer
	
	Private _ProjectObjectId As Integer
	
	Private _DormeVelProjectDocument As EntityRef(Of DormeVelProjectDocument)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Public Sub New()
		MyBase.New
		Me._DormeVelProjectDocument = New EntityRef(Of DormeVelProjectDocument)
		Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectDocumentId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProjectObjectDocumentId() As Integer
		Get
			Return Me._ProjectObjectDocumentId
		End Get
		Set
			If ((Me._ProjectObjectDocumentId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProjectObjectDocumentId = value
				Me.SendPropertyChanged("ProjectObjectDocumentId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectDocumentId", DbType:="Int NOT NULL")>  _
	Public Property ProjectDocumentId() As Integer
		Get
			Return Me._ProjectDocumentId
		End Get
		Set
			If ((Me._ProjectDocumentId = value)  _
						= false) Then
				If Me._DormeVelProjectDocument.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectDocumentId = value
				Me.SendPropertyChanged("ProjectDocumentId")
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
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectObjectId = value
				Me.SendPropertyChanged("ProjectObjectId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectDocument_DormeVelProjectObjectDocument", Storage:="_DormeVelProjectDocument", ThisKey:="ProjectDocumentId", OtherKey:="ProjectDocumentId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectDocument() As DormeVelProjectDocument
		Get
			Return Me._DormeVelProjectDocument.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectDocument = Me._DormeVelProjectDocument.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectDocument.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectDocument.Entity = Nothing
					previousValue.DormeVelProjectObjectDocuments.Remove(Me)
				End If
				Me._DormeVelProjectDocument.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectObjectDocuments.Add(Me)
					Me._ProjectDocumentId = value.ProjectDocumentId
				Else
					Me._ProjectDocumentId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectDocument")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectObjectDocument", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectObject() As DormeVelProjectObject
		Get
			Return Me._DormeVelProjectObject.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectObject.Entity = Nothing
					previousValue.DormeVelProjectObjectDocuments.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectObjectDocuments.Add(Me)
					Me._ProjectObjectId = value.ProjectObjectId
				Else
					Me._ProjectObjectId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
             RaiseEvent PropertyChanging(Me, DormeVelProjectObjectDocument.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
