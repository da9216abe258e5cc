Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ReportGeneration")>  _
Public Class PI_ReportGeneration
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecution As System.Nullable(Of Long)
	
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As System.Nullable(Of Integer)
	
	Private _RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion As System.Nullable(Of Integer)
	
	Private _ReportFile As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ReportNumber As String
	
	Private _MailSentDate As System.Nullable(Of Date)
	
	Private _FormatType As System.Nullable(Of Integer)
	
	Private _IsDefault As System.Nullable(Of Boolean)
	
	Private _VersionNumber As String
	
	Private _ReportDescription As String
	
	Private _FileID As String
	
	Private _ProjectId_DormeVelProjectBasics As System.Nullable(Of Integer)
	
	Private _PI_ReportBookMarkContents As EntitySet(Of PI_ReportBookMarkContent)
	
	Private _DormeVelRelatorioTemplateVersion As EntityRef(Of DormeVelRelatorioTemplateVersion)
	
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
	
	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
	
	Public Sub New()
		MyBase.New
		Me._PI_ReportBookMarkContents = New EntitySet(Of PI_ReportBookMarkContent)(AddressOf Me.attach_PI_ReportBookMarkContents, AddressOf Me.detach_PI_ReportBookMarkContents)
		Me._DormeVelRelatorioTemplateVersion = CType(Nothing,EntityRef(Of DormeVelRelatorioTemplateVersion))
		Me._PI_ChecklistExecution = CType(Nothing,EntityRef(Of PI_ChecklistExecution))
		Me._DormeVelRelatorioTemplate = CType(Nothing,EntityRef(Of DormeVelRelatorioTemplate))
		Me._DormeVelProjectBasic = CType(Nothing,EntityRef(Of DormeVelProjectBasic))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistExecution() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If (Me._ID_PI_ChecklistExecution.Equals(value) = false) Then
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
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
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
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
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = value
				Me.SendPropertyChanged("RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportFile", DbType:="VarChar(1000)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportNumber", DbType:="VarChar(30)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MailSentDate", DbType:="DateTime")>  _
	Public Property MailSentDate() As System.Nullable(Of Date)
		Get
			Return Me._MailSentDate
		End Get
		Set
			If (Me._MailSentDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MailSentDate = value
				Me.SendPropertyChanged("MailSentDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FormatType", DbType:="Int")>  _
	Public Property FormatType() As System.Nullable(Of Integer)
		Get
			Return Me._FormatType
		End Get
		Set
			If (Me._FormatType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._FormatType = value
				Me.SendPropertyChanged("FormatType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDefault", DbType:="Bit")>  _
	Public Property IsDefault() As System.Nullable(Of Boolean)
		Get
			Return Me._IsDefault
		End Get
		Set
			If (Me._IsDefault.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsDefault = value
				Me.SendPropertyChanged("IsDefault")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VersionNumber", DbType:="NVarChar(10)")>  _
	Public Property VersionNumber() As String
		Get
			Return Me._VersionNumber
		End Get
		Set
			If (String.Equals(Me._VersionNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._VersionNumber = value
				Me.SendPropertyChanged("VersionNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportDescription", DbType:="NVarChar(100)")>  _
	Public Property ReportDescription() As String
		Get
			Return Me._ReportDescription
		End Get
		Set
			If (String.Equals(Me._ReportDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportDescription = value
				Me.SendPropertyChanged("ReportDescription")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FileID", DbType:="VarChar(50)")>  _
	Public Property FileID() As String
		Get
			Return Me._FileID
		End Get
		Set
			If (String.Equals(Me._FileID, value) = false) Then
				Me.SendPropertyChanging
				Me._FileID = value
				Me.SendPropertyChanged("FileID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId_DormeVelProjectBasics", DbType:="Int")>  _
	Public Property ProjectId_DormeVelProjectBasics() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectId_DormeVelProjectBasics
		End Get
		Set
			If (Me._ProjectId_DormeVelProjectBasics.Equals(value) = false) Then
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectId_DormeVelProjectBasics = value
				Me.SendPropertyChanged("ProjectId_DormeVelProjectBasics")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ReportGeneration_PI_ReportBookMarkContent", Storage:="_PI_ReportBookMarkContents", ThisKey:="ID", OtherKey:="ID_PI_ReportGeneration")>  _
	Public Property PI_ReportBookMarkContents() As EntitySet(Of PI_ReportBookMarkContent)
		Get
			Return Me._PI_ReportBookMarkContents
		End Get
		Set
			Me._PI_ReportBookMarkContents.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplateVersion_PI_ReportGeneration", Storage:="_DormeVelRelatorioTemplateVersion", ThisKey:="RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion", OtherKey:="RelatorioTemplateVersionId", IsForeignKey:=true)>  _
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
					previousValue.PI_ReportGenerations.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplateVersion.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ReportGenerations.Add(Me)
					Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = value.RelatorioTemplateVersionId
				Else
					Me._RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplateVersion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ReportGeneration", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_ReportGenerations.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ReportGenerations.Add(Me)
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					Me._ID_PI_ChecklistExecution = CType(Nothing,Long?)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_ReportGeneration", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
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
					previousValue.PI_ReportGenerations.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ReportGenerations.Add(Me)
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ReportGeneration", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId_DormeVelProjectBasics", OtherKey:="ProjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectBasic() As DormeVelProjectBasic
		Get
			Return Me._DormeVelProjectBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectBasic.Entity = Nothing
					previousValue.PI_ReportGenerations.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ReportGenerations.Add(Me)
					Me._ProjectId_DormeVelProjectBasics = value.ProjectId
				Else
					Me._ProjectId_DormeVelProjectBasics = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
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
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_ReportBookMarkContents(ByVal entity As PI_ReportBookMarkContent)
		Me.SendPropertyChanging
		entity.PI_ReportGeneration = Me
	End Sub
	
	Private Sub detach_PI_ReportBookMarkContents(ByVal entity As PI_ReportBookMarkContent)
		Me.SendPropertyChanging
		entity.PI_ReportGeneration = Nothing
	End Sub
End Class
