Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_MailType")>  _
Public Class PI_MailType
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	Private _Description As String
	
	Private _CreatedUserId As Nullable(Of Integer)
	
	Private _CreatedDate As Nullable(Of Date)
	
	Private _ModifiedUserId As Nullable(Of Integer)
	
	Private _ModifiedDate As Nullable(Of Date)
	
	Private _EmailTemplateCode As String
	
	Private _IsStatic As Nullable(Of Boolean)
	
	Private _PI_Jobs_Schedules As EntitySet(Of PI_Jobs_Schedule)
	
	Private _PI_EmailTemplates As EntitySet(Of PI_EmailTemplate)
	
	Private _PI_InspectionCommunications As EntitySet(Of PI_InspectionCommunication)
	
	Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)
	
	Public Sub New()
		MyBase.New
		Me._PI_Jobs_Schedules = New EntitySet(Of PI_Jobs_Schedule)(AddressOf Me.attach_PI_Jobs_Schedules, AddressOf Me.detach_PI_Jobs_Schedules)
		Me._PI_EmailTemplates = New EntitySet(Of PI_EmailTemplate)(AddressOf Me.attach_PI_EmailTemplates, AddressOf Me.detach_PI_EmailTemplates)
		Me._PI_InspectionCommunications = New EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
		Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Integer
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
	
	<Column(Storage:="_Description", DbType:="VarChar(50)")>  _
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
	
	<Column(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As Nullable(Of Integer)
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
	
	<Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As Nullable(Of Date)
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
	
	<Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As Nullable(Of Integer)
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
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Nullable(Of Date)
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
	
	<Column(Storage:="_EmailTemplateCode", DbType:="NVarChar(50)")>  _
	Public Property EmailTemplateCode() As String
		Get
			Return Me._EmailTemplateCode
		End Get
		Set
			If (String.Equals(Me._EmailTemplateCode, value) = false) Then
				Me.SendPropertyChanging
				Me._EmailTemplateCode = value
				Me.SendPropertyChanged("EmailTemplateCode")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsStatic", DbType:="Bit")>  _
	Public Property IsStatic() As Nullable(Of Boolean)
		Get
			Return Me._IsStatic
		End Get
		Set
			If (Me._IsStatic.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsStatic = value
				Me.SendPropertyChanged("IsStatic")
			End If
		End Set
	End Property
	
	<Association(Name:="PI_MailType_PI_Jobs_Schedule", Storage:="_PI_Jobs_Schedules", ThisKey:="ID", OtherKey:="ID_PI_MailType")>  _
	Public Property PI_Jobs_Schedules() As EntitySet(Of PI_Jobs_Schedule)
		Get
			Return Me._PI_Jobs_Schedules
		End Get
		Set
			Me._PI_Jobs_Schedules.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_MailType_PI_EmailTemplate", Storage:="_PI_EmailTemplates", ThisKey:="ID", OtherKey:="ID_PI_MailType")>  _
	Public Property PI_EmailTemplates() As EntitySet(Of PI_EmailTemplate)
		Get
			Return Me._PI_EmailTemplates
		End Get
		Set
			Me._PI_EmailTemplates.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_MailType_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="ID", OtherKey:="ID_PI_MailType")>  _
	Public Property PI_InspectionCommunications() As EntitySet(Of PI_InspectionCommunication)
		Get
			Return Me._PI_InspectionCommunications
		End Get
		Set
			Me._PI_InspectionCommunications.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_MailType_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="ID", OtherKey:="ID_PI_MailType")>  _
	Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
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
	
	Private Sub attach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.PI_MailType = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.PI_MailType = Nothing
	End Sub
	
	Private Sub attach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
		Me.SendPropertyChanging
		entity.PI_MailType = Me
	End Sub
	
	Private Sub detach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
		Me.SendPropertyChanging
		entity.PI_MailType = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.PI_MailType = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.PI_MailType = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_MailType = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_MailType = Nothing
	End Sub
End Class
