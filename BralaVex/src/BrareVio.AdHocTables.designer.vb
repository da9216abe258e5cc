Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_AdHocReportGeneration")>  _
Public Class PI_AdHocReportGeneration
	Inherits Object
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _AgendamentorId_DormeVelAgendamentor As Integer
	
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As System.Nullable(Of Integer)
	
	Private _RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion As System.Nullable(Of Integer)
	
	Private _ReportFile As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ReportNumber As String
	
	Private _DormeVelRelatorioTemplateVersion As EntityRef(Of DormeVelRelatorioTemplateVersion)
	
	Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelRelatorioTemplateVersion = CType(Nothing,EntityRef(Of DormeVelRelatorioTemplateVersion))
		Me._DormeVelRelatorioTemplate = CType(Nothing,EntityRef(Of DormeVelRelatorioTemplate))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int NOT NULL")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As Integer
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If ((Me._AgendamentorId_DormeVelAgendamentor = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int")>  _
	Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
		End Get
		Set
			If (Me._RelatorioTemplateId_DormeVelRelatorioTemplate.Equals(value) = false) Then
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion", DbType:="Int")>  _
	Public Property RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion
		End Get
		Set
			If (Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion.Equals(value) = false) Then
				If Me._DormeVelRelatorioTemplateVersion.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = value
				Me.SendPropertyChanged("RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportFile", DbType:="VarChar(200)")>  _
	Public Property ReportFile() As String
		Get
			Return Me._ReportFile
		End Get
		Set
			If (String.Equals(Me._ReportFile, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportFile = value
				Me.SendPropertyChanged("ReportFile")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportNumber", DbType:="VarChar(200)")>  _
	Public Property ReportNumber() As String
		Get
			Return Me._ReportNumber
		End Get
		Set
			If (String.Equals(Me._ReportNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportNumber = value
				Me.SendPropertyChanged("ReportNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplateVersion_PI_AdHocReportGeneration", Storage:="_DormeVelRelatorioTemplateVersion", ThisKey:="RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion", OtherKey:="RelatorioTemplateVersionId", IsForeignKey:=true)>  _
	Public Property DormeVelRelatorioTemplateVersion() As DormeVelRelatorioTemplateVersion
		Get
			Return Me._DormeVelRelatorioTemplateVersion.Entity
		End Get
		Set
			Dim previousValue As DormeVelRelatorioTemplateVersion = Me._DormeVelRelatorioTemplateVersion.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelRelatorioTemplateVersion.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelRelatorioTemplateVersion.Entity = Nothing
					previousValue.PI_AdHocReportGenerations.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplateVersion.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_AdHocReportGenerations.Add(Me)
					Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = value.RelatorioTemplateVersionId
				Else
					Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplateVersion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_AdHocReportGeneration", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
	Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
		Get
			Return Me._DormeVelRelatorioTemplate.Entity
		End Get
		Set
			Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelRelatorioTemplate.Entity = Nothing
					previousValue.PI_AdHocReportGenerations.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_AdHocReportGenerations.Add(Me)
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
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
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_AdHocStatus")>  _
Public Class PI_AdHocStatus
	Inherits Object
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	Private _Description As String
	
	Private _PI_AdHocExecutions As EntitySet(Of PI_AdHocExecution)
	
	Public Sub New()
		MyBase.New
		Me._PI_AdHocExecutions = New EntitySet(Of PI_AdHocExecution)(AddressOf Me.attach_PI_AdHocExecutions, AddressOf Me.detach_PI_AdHocExecutions)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(200)")>  _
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_AdHocStatus_PI_AdHocExecution", Storage:="_PI_AdHocExecutions", ThisKey:="ID", OtherKey:="StatusId")>  _
	Public Property PI_AdHocExecutions() As EntitySet(Of PI_AdHocExecution)
		Get
			Return Me._PI_AdHocExecutions
		End Get
		Set
			Me._PI_AdHocExecutions.Assign(value)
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
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_AdHocExecutions(ByVal entity As PI_AdHocExecution)
		Me.SendPropertyChanging
		entity.PI_AdHocStatus = Me
	End Sub
	
	Private Sub detach_PI_AdHocExecutions(ByVal entity As PI_AdHocExecution)
		Me.SendPropertyChanging
		entity.PI_AdHocStatus = Nothing
	End Sub
End Class
