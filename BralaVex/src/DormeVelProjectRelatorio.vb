' Maps one row of dbo.DormeVelProjectRelatorio to an object whose column values live in private
' fields. Scalar properties write those fields only when the new value differs, and raise change
' events around each write through SendPropertyChanging and SendPropertyChanged. Six parent
' associations each pair an EntityRef with a key field, and their setters keep that key and the
' parent's DormeVelProjectRelatorios collection in step. Two child EntitySets call back into
' attach and detach handlers that point each child at this report. Because a key setter throws
' once its parent is loaded or assigned, callers should change a relationship either through the
' key before the parent is touched, or through the parent property.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' LINQ to SQL entity for dbo.DormeVelProjectRelatorio. Each setter raises PropertyChanging before it
''' writes, so change tracking can record the original value, and PropertyChanged after it writes.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelProjectRelatorio")>  _
Public Class DormeVelProjectRelatorio
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private Fields"
	''' <summary>
	''' One shared instance with an empty property name serves every PropertyChanging raise, so a
	''' listener learns that something is about to change but not which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ProjectRelatorioId As Integer
	
	Private _ProjectId As Integer
	
	Private _ProjectObjectId As System.Nullable(Of Integer)
	
	Private _ProjectServiceId As System.Nullable(Of Integer)
	
	Private _ReportName As String
	
	Private _IsLastSubmittingUser As System.Nullable(Of Boolean)
	
	Private _FuncionarioId As System.Nullable(Of Integer)
	
	Private _MainReportcarga As Decimal
	
	Private _TemplateId As Integer
	
	Private _GeneratedReportPath As String
	
	Private _DeadlineDate As Date
	
	Private _ReportStatusId As Integer
	
	Private _IsLocked As Boolean
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ActualdeleveryDate As System.Nullable(Of Date)
	
	Private _DeleveryDatetoCustomer As System.Nullable(Of Date)
	
	Private _ApprovedDate As System.Nullable(Of Date)
	
	Private _ReportServiceIds As String
	
	Private _RelatorioTemplateVersionId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Child collections are built in the constructor with attach and detach callbacks, so adding
	''' or removing a child also rewrites that child's back-reference to this report.
	''' </summary>
	Private _DormeVelPedidodoEsclarecimentos As EntitySet(Of DormeVelPedidodoEsclarecimento)
	
	Private _DormeVelProjectSubReports As EntitySet(Of DormeVelProjectSubReport)
	
	''' <summary>
	''' Each EntityRef holds a parent object, while the matching key (for example _ReportStatusId
	''' for _DormeVelMastReportStatus) is kept separately in its scalar field; the association
	''' setters below keep the two equal.
	''' </summary>
	Private _DormeVelMastReportStatus As EntityRef(Of DormeVelMastReportStatus)
	
	Private _DormeVelProjectService As EntityRef(Of DormeVelProjectService)
	
	Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
	
	#End Region
	
	Public Sub New()
		MyBase.New
		' The callbacks run on every Add, Remove or Assign on these sets; without them a child
		' added here would keep its old parent reference and key.
		Me._DormeVelPedidodoEsclarecimentos = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos)
		Me._DormeVelProjectSubReports = New EntitySet(Of DormeVelProjectSubReport)(AddressOf Me.attach_DormeVelProjectSubReports, AddressOf Me.detach_DormeVelProjectSubReports)
		' A default EntityRef holds no entity and reports HasLoadedOrAssignedValue as False, which
		' is what lets the key setters accept a value on a new object.
		Me._DormeVelMastReportStatus = CType(Nothing,EntityRef(Of DormeVelMastReportStatus))
		Me._DormeVelProjectService = CType(Nothing,EntityRef(Of DormeVelProjectService))
		Me._DormeVelRelatorioTemplate = CType(Nothing,EntityRef(Of DormeVelRelatorioTemplate))
		Me._DormeVelEmployeeBasic = CType(Nothing,EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelProjectObject = CType(Nothing,EntityRef(Of DormeVelProjectObject))
		Me._DormeVelProjectBasic = CType(Nothing,EntityRef(Of DormeVelProjectBasic))
	End Sub
	
	''' <summary>
	''' The database assigns this identity value, and AutoSync.OnInsert copies it back into the
	''' field after an insert. On a new object it therefore reads 0 until the insert has run. Both
	''' child sets join on it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectRelatorioId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProjectRelatorioId() As Integer
		Get
			Return Me._ProjectRelatorioId
		End Get
		Set
			' Value-type columns compare with = and skip the write and both events when the value
			' is unchanged, so repeated assignment of the same number marks nothing as modified.
			If ((Me._ProjectRelatorioId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProjectRelatorioId = value
				Me.SendPropertyChanged("ProjectRelatorioId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This key is NOT NULL, so clearing DormeVelProjectBasic leaves it at 0 rather than empty.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				' The key cannot change while the project association is loaded or assigned, or
				' the key and the loaded entity would disagree. Change the project through
				' DormeVelProjectBasic instead. The same rule guards every key that has an
				' association.
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectId = value
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int")>  _
	Public Property ProjectObjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			' Nullable values are compared with Equals, which returns a plain Boolean: Nothing
			' equals Nothing, and Nothing against 5 counts as a change. Lifted = would give
			' Nothing instead of False in that case.
			If (Me._ProjectObjectId.Equals(value) = false) Then
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectObjectId = value
				Me.SendPropertyChanged("ProjectObjectId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int")>  _
	Public Property ProjectServiceId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If (Me._ProjectServiceId.Equals(value) = false) Then
				If Me._DormeVelProjectService.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectServiceId = value
				Me.SendPropertyChanged("ProjectServiceId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column forbids null and allows 50 characters, but the setter checks neither, so a
	''' Nothing or longer name fails only when the change is submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property ReportName() As String
		Get
			Return Me._ReportName
		End Get
		Set
			' String.Equals is ordinal and case-sensitive, so "Report" to "report" counts as a
			' change, and Nothing against any string does too.
			If (String.Equals(Me._ReportName, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportName = value
				Me.SendPropertyChanged("ReportName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Three states are possible here: True, False, and Nothing when the column is null.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsLastSubmittingUser", DbType:="Bit")>  _
	Public Property IsLastSubmittingUser() As System.Nullable(Of Boolean)
		Get
			Return Me._IsLastSubmittingUser
		End Get
		Set
			If (Me._IsLastSubmittingUser.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsLastSubmittingUser = value
				Me.SendPropertyChanged("IsLastSubmittingUser")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FuncionarioId", DbType:="Int")>  _
	Public Property FuncionarioId() As System.Nullable(Of Integer)
		Get
			Return Me._FuncionarioId
		End Get
		Set
			If (Me._FuncionarioId.Equals(value) = false) Then
				' FuncionarioId is the key behind DormeVelEmployeeBasic, matched against the
				' employee's EmployeeId.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._FuncionarioId = value
				Me.SendPropertyChanged("FuncionarioId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column holds whole numbers of up to six digits. The setter accepts any Decimal, so
	''' fractions or larger values meet only the column's limits.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MainReportcarga", DbType:="Decimal(6,0) NOT NULL")>  _
	Public Property MainReportcarga() As Decimal
		Get
			Return Me._MainReportcarga
		End Get
		Set
			If ((Me._MainReportcarga = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._MainReportcarga = value
				Me.SendPropertyChanged("MainReportcarga")
			End If
		End Set
	End Property
	
	''' <summary>
	''' TemplateId is matched against RelatorioTemplateId on the template, not against a column of
	''' the same name.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TemplateId", DbType:="Int NOT NULL")>  _
	Public Property TemplateId() As Integer
		Get
			Return Me._TemplateId
		End Get
		Set
			If ((Me._TemplateId = value)  _
						= false) Then
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._TemplateId = value
				Me.SendPropertyChanged("TemplateId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Up to 200 characters and nullable; the setter does not check the length.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GeneratedReportPath", DbType:="VarChar(200)")>  _
	Public Property GeneratedReportPath() As String
		Get
			Return Me._GeneratedReportPath
		End Get
		Set
			If (String.Equals(Me._GeneratedReportPath, value) = false) Then
				Me.SendPropertyChanging
				Me._GeneratedReportPath = value
				Me.SendPropertyChanged("GeneratedReportPath")
			End If
		End Set
	End Property
	
	''' <summary>
	''' DeadlineDate is non-nullable, so an unset value is the default Date, which lies below the
	''' range of the SQL datetime column and has to be replaced before an insert.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeadlineDate", DbType:="DateTime NOT NULL")>  _
	Public Property DeadlineDate() As Date
		Get
			Return Me._DeadlineDate
		End Get
		Set
			If ((Me._DeadlineDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._DeadlineDate = value
				Me.SendPropertyChanged("DeadlineDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportStatusId", DbType:="Int NOT NULL")>  _
	Public Property ReportStatusId() As Integer
		Get
			Return Me._ReportStatusId
		End Get
		Set
			If ((Me._ReportStatusId = value)  _
						= false) Then
				If Me._DormeVelMastReportStatus.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ReportStatusId = value
				Me.SendPropertyChanged("ReportStatusId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nothing in this class reads IsLocked; no setter here refuses a write while it is True.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsLocked", DbType:="Bit NOT NULL")>  _
	Public Property IsLocked() As Boolean
		Get
			Return Me._IsLocked
		End Get
		Set
			If ((Me._IsLocked = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsLocked = value
				Me.SendPropertyChanged("IsLocked")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No association is declared on this key, so unlike the foreign keys it can be reassigned at
	''' any time without throwing.
	''' </summary>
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ActualdeleveryDate", DbType:="DateTime")>  _
	Public Property ActualdeleveryDate() As System.Nullable(Of Date)
		Get
			Return Me._ActualdeleveryDate
		End Get
		Set
			If (Me._ActualdeleveryDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ActualdeleveryDate = value
				Me.SendPropertyChanged("ActualdeleveryDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeleveryDatetoCustomer", DbType:="DateTime")>  _
	Public Property DeleveryDatetoCustomer() As System.Nullable(Of Date)
		Get
			Return Me._DeleveryDatetoCustomer
		End Get
		Set
			If (Me._DeleveryDatetoCustomer.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DeleveryDatetoCustomer = value
				Me.SendPropertyChanged("DeleveryDatetoCustomer")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApprovedDate", DbType:="DateTime")>  _
	Public Property ApprovedDate() As System.Nullable(Of Date)
		Get
			Return Me._ApprovedDate
		End Get
		Set
			If (Me._ApprovedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ApprovedDate = value
				Me.SendPropertyChanged("ApprovedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportServiceIds", DbType:="VarChar(100)")>  _
	Public Property ReportServiceIds() As String
		Get
			Return Me._ReportServiceIds
		End Get
		Set
			If (String.Equals(Me._ReportServiceIds, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportServiceIds = value
				Me.SendPropertyChanged("ReportServiceIds")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No association is declared on this key, and it is independent of TemplateId, so changing it
	''' has no effect on DormeVelRelatorioTemplate.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateVersionId", DbType:="Int")>  _
	Public Property RelatorioTemplateVersionId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateVersionId
		End Get
		Set
			If (Me._RelatorioTemplateVersionId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RelatorioTemplateVersionId = value
				Me.SendPropertyChanged("RelatorioTemplateVersionId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Children are those whose ProjectRelatorioId equals this report's identity value.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectRelatorio_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelPedidodoEsclarecimentos", ThisKey:="ProjectRelatorioId", OtherKey:="ProjectRelatorioId")>  _
	Public Property DormeVelPedidodoEsclarecimentos() As EntitySet(Of DormeVelPedidodoEsclarecimento)
		Get
			Return Me._DormeVelPedidodoEsclarecimentos
		End Get
		Set
			' Assign replaces the set's contents instead of the field, so the same EntitySet and
			' its attach and detach callbacks stay in place for removed and added children.
			Me._DormeVelPedidodoEsclarecimentos.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectRelatorio_DormeVelProjectSubReport", Storage:="_DormeVelProjectSubReports", ThisKey:="ProjectRelatorioId", OtherKey:="ProjectRelatorioId")>  _
	Public Property DormeVelProjectSubReports() As EntitySet(Of DormeVelProjectSubReport)
		Get
			Return Me._DormeVelProjectSubReports
		End Get
		Set
			Me._DormeVelProjectSubReports.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as holding the key ReportStatusId. The five parent properties
	''' that follow use the same setter pattern.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastReportStatus_DormeVelProjectRelatorio", Storage:="_DormeVelMastReportStatus", ThisKey:="ReportStatusId", OtherKey:="ReportStatusId", IsForeignKey:=true)>  _
	Public Property DormeVelMastReportStatus() As DormeVelMastReportStatus
		Get
			Return Me._DormeVelMastReportStatus.Entity
		End Get
		Set
			' Only DormeVelMastReportStatus is announced as changed, although ReportStatusId changes
			' with it.
			Dim previousValue As DormeVelMastReportStatus = Me._DormeVelMastReportStatus.Entity
			' The second test lets even an equal value, such as Nothing on an unloaded reference,
			' go through once, which marks the reference as assigned and from then on blocks
			' direct writes to ReportStatusId.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastReportStatus.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is cleared before the old parent's collection is told, so if that
				' removal sets this property back to Nothing, the equality test sees Nothing
				' already stored and does nothing more.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastReportStatus.Entity = Nothing
					previousValue.DormeVelProjectRelatorios.Remove(Me)
				End If
				' Adding to the new parent's collection keeps both sides of the relationship
				' consistent in memory without a round trip to the database.
				Me._DormeVelMastReportStatus.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRelatorios.Add(Me)
					' The key field is written directly, not through ReportStatusId, whose setter
					' would now throw because the reference has just been assigned. For example, a
					' status with ReportStatusId 4 leaves this report's ReportStatusId at 4.
					Me._ReportStatusId = value.ReportStatusId
				Else
					' ReportStatusId is a plain Integer, so Nothing stores 0 here rather than a
					' null key.
					Me._ReportStatusId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastReportStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectService_DormeVelProjectRelatorio", Storage:="_DormeVelProjectService", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectService() As DormeVelProjectService
		Get
			Return Me._DormeVelProjectService.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectService = Me._DormeVelProjectService.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectService.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectService.Entity = Nothing
					previousValue.DormeVelProjectRelatorios.Remove(Me)
				End If
				Me._DormeVelProjectService.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRelatorios.Add(Me)
					Me._ProjectServiceId = value.ProjectServiceId
				Else
					' ProjectServiceId is nullable, so clearing the service stores a real null
					' instead of 0.
					Me._ProjectServiceId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectService")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_DormeVelProjectRelatorio", Storage:="_DormeVelRelatorioTemplate", ThisKey:="TemplateId", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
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
					previousValue.DormeVelProjectRelatorios.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRelatorios.Add(Me)
					' The local key takes the template's RelatorioTemplateId, matching the ThisKey
					' and OtherKey pair in the attribute.
					Me._TemplateId = value.RelatorioTemplateId
				Else
					' TemplateId is a plain Integer, so clearing the template leaves it at 0.
					Me._TemplateId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelProjectRelatorio", Storage:="_DormeVelEmployeeBasic", ThisKey:="FuncionarioId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.DormeVelProjectRelatorios.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRelatorios.Add(Me)
					' The employee's EmployeeId becomes FuncionarioId; clearing the employee sets
					' FuncionarioId to null.
					Me._FuncionarioId = value.EmployeeId
				Else
					Me._FuncionarioId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectRelatorio", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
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
					previousValue.DormeVelProjectRelatorios.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRelatorios.Add(Me)
					' A new project object supplies ProjectObjectId; Nothing clears it to null.
					Me._ProjectObjectId = value.ProjectObjectId
				Else
					Me._ProjectObjectId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectRelatorio", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)>  _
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
					previousValue.DormeVelProjectRelatorios.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRelatorios.Add(Me)
					' ProjectId is taken from the project. When the project is cleared, the NOT
					' NULL key falls back to 0.
					Me._ProjectId = value.ProjectId
				Else
					Me._ProjectId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The change tracker and bound controls can listen here, and each write raises
	''' PropertyChanging before PropertyChanged.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' PropertyChangingEvent is the event's hidden backing delegate, so the check skips the raise
	''' when no handler is attached. Being Overridable, a subclass can hook every pre-write notice
	''' in one place.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the changing notice, this builds fresh event args carrying the property's name on
	''' each call.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Runs when a request joins DormeVelPedidodoEsclarecimentos. This report is announced as
	''' changing, and the child's reference is then pointed at it, which in turn sets the child's
	''' key.
	''' </summary>
	Private Sub attach_DormeVelPedidodoEsclarecimentos(ByVal entity As DormeVelPedidodoEsclarecimento)
		Me.SendPropertyChanging
		entity.DormeVelProjectRelatorio = Me
	End Sub
	
	''' <summary>
	''' Runs on removal from the set. Setting the child's reference to Nothing detaches it from this
	''' report instead of deleting it.
	''' </summary>
	Private Sub detach_DormeVelPedidodoEsclarecimentos(ByVal entity As DormeVelPedidodoEsclarecimento)
		Me.SendPropertyChanging
		entity.DormeVelProjectRelatorio = Nothing
	End Sub
	
	''' <summary>
	''' Sub-reports follow the same pattern as the requests above: the report is announced as
	''' changing, then the child is pointed at it.
	''' </summary>
	Private Sub attach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
		Me.SendPropertyChanging
		entity.DormeVelProjectRelatorio = Me
	End Sub
	
	''' <summary>
	''' Removing a sub-report from the set clears its reference to this report; no PropertyChanged
	''' is raised on the report.
	''' </summary>
	Private Sub detach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
		Me.SendPropertyChanging
		entity.DormeVelProjectRelatorio = Nothing
	End Sub
End Class
