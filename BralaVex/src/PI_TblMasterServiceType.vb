' Maps one row of the dbo.PI_TblMasterServiceType table to a LINQ to SQL entity. Its scalar
' properties mirror the row's columns, and its navigation properties link it to rows of many other
' tables that point back at it. Every column setter compares the new value with the stored one.
' Only when the value differs does it raise PropertyChanging, write the field and raise
' PropertyChanged, and that is how a tracking DataContext learns what to update. Child collections
' are EntitySet instances created in the constructor, each paired with attach and detach handlers
' that point the child's PI_TblMasterServiceType at this row or at Nothing, so both ends stay in
' step. One link runs the other way: this row holds the foreign key to a
' DormeVelRelatorioTemplate, and once that reference is loaded or assigned, key and reference must
' change together through the reference property.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

''' <summary>
''' The TableAttribute binds the class to the table, while column and association mapping comes from
''' the attributes on each property. The Storage names in those attributes let LINQ to SQL fill the
''' private fields directly when it materializes rows, so loading data raises none of the setter
''' events below.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblMasterServiceType")>  _
Public Class PI_TblMasterServiceType
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' This single instance is shared by every object and every property. The changing event
	''' therefore carries an empty property name, and a listener learns only that something on this
	''' object is about to change, not what. Reusing one instance avoids an allocation on each
	''' setter call.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' This is the identity primary key. On a new object it stays 0 until the insert runs, after
	''' which AutoSync.OnInsert copies the database-generated value back into this field.
	''' </summary>
	Private _PIServiceTypeId As Integer
	
	Private _ProductCode As String
	
	Private _Description As String
	
	Private _PIServiceGroup As String
	
	''' <summary>
	''' Backs the bracketed [Default] property; the brackets are required because Default is a
	''' Visual Basic keyword.
	''' </summary>
	Private _Default As System.Nullable(Of Boolean)
	
	Private _UnitPrice As System.Nullable(Of Decimal)
	
	Private _Vat As System.Nullable(Of Decimal)
	
	''' <summary>
	''' A Char(1) column held as a nullable Char, so Nothing stands for NULL, and any single
	''' character, a space included, is a distinct stored value.
	''' </summary>
	Private _ResultType As System.Nullable(Of Char)
	
	''' <summary>
	''' A plain key value: this class declares no association on it, so assigning it loads no object
	''' and no reference has to agree with it.
	''' </summary>
	Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)
	
	Private _GenerateCertificate As String
	
	Private _ContractRefNo As String
	
	Private _DynamicResultMapping As System.Nullable(Of Boolean)
	
	Private _EnableRepeatQuestion As System.Nullable(Of Boolean)
	
	Private _AssetNumberRequired As System.Nullable(Of Boolean)
	
	Private _DisplayField As String
	
	Private _IsCompanyLevelInvoice As System.Nullable(Of Boolean)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _IsInvoicePriceRequired As System.Nullable(Of Boolean)
	
	Private _IsProductChecklistGroup As System.Nullable(Of Boolean)
	
	''' <summary>
	''' This foreign key is written in two places: by its own property setter, and directly as a
	''' field by the DormeVelRelatorioTemplate setter when a template is assigned.
	''' </summary>
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As System.Nullable(Of Integer)
	
	Private _ID_AttributesFamily As System.Nullable(Of Long)
	
	Private _IsProductAsMenu As System.Nullable(Of Boolean)
	
	Private _Menu_Image_Url As String
	
	Private _IsTaskProduct As System.Nullable(Of Boolean)
	
	Private _ID_PI_EscalationNCWorkFlow As System.Nullable(Of Long)
	
	Private _ID_PI_TaskNCWorkFlow As System.Nullable(Of Long)
	
	Private _ID_PI_EscalationObservationWorkFlow As System.Nullable(Of Long)
	
	Private _ID_PI_TaskObservationWorkFlow As System.Nullable(Of Long)
	
	Private _IsAllUser As System.Nullable(Of Boolean)
	
	Private _ID_PI_EscalationInspectionWorkFlow As System.Nullable(Of Long)
	
	Private _rescheduleAuditConfiguration As System.Nullable(Of Integer)
	
	Private _isEnableNotification As System.Nullable(Of Boolean)
	
	Private _isObjectTypeMapping As System.Nullable(Of Boolean)
	
	Private _ShowTimeSummary As System.Nullable(Of Boolean)
	
	Private _ShowResult As System.Nullable(Of Boolean)
	
	Private _ShowInspectionSummary As System.Nullable(Of Boolean)
	
	Private _ShowRecomendation As System.Nullable(Of Boolean)
	
	Private _SendforAcceptance As System.Nullable(Of Boolean)
	
	Private _ReScheduleBufferDays As System.Nullable(Of Integer)
	
	Private _ScheduleType As System.Nullable(Of Char)
	
	''' <summary>
	''' There is one EntitySet for each child table that refers to this row. Each is created once in
	''' the constructor and never replaced, because the collection setters use Assign on the
	''' existing instance.
	''' </summary>
	Private _PI_TblServiceExecutionResults As EntitySet(Of PI_TblServiceExecutionResult)
	
	Private _PI_InspectionPrices As EntitySet(Of PI_InspectionPrice)
	
	Private _PI_TblMastObservations As EntitySet(Of PI_TblMastObservation)
	
	Private _PI_CorrectiveActionsGroups As EntitySet(Of PI_CorrectiveActionsGroup)
	
	Private _DOCNO_PRODUCTMAPPINGs As EntitySet(Of DOCNO_PRODUCTMAPPING)
	
	Private _PI_ClientReportsConfigs As EntitySet(Of PI_ClientReportsConfig)
	
	Private _PI_RESOURCE_ALLOCATORs As EntitySet(Of PI_RESOURCE_ALLOCATOR)
	
	Private _PI_Contacts As EntitySet(Of PI_Contact)
	
	Private _PI_PassCutoffConfigurations As EntitySet(Of PI_PassCutoffConfiguration)
	
	Private _PI_ProductEntities As EntitySet(Of PI_ProductEntity)
	
	Private _DormeVelEmployeeServices As EntitySet(Of DormeVelEmployeeService)
	
	Private _PI_ChecklistManagements As EntitySet(Of PI_ChecklistManagement)
	
	Private _PI_RequestTypes As EntitySet(Of PI_RequestType)
	
	Private _PI_INSP_IMPORTs As EntitySet(Of PI_INSP_IMPORT)
	
	Private _PI_Jobs_Schedules As EntitySet(Of PI_Jobs_Schedule)
	
	Private _PI_EmailTemplates As EntitySet(Of PI_EmailTemplate)
	
	Private _PI_Documents As EntitySet(Of PI_Document)
	
	Private _PI_GroupInspectionResults As EntitySet(Of PI_GroupInspectionResult)
	
	Private _PI_ProductChecklistGroups As EntitySet(Of PI_ProductChecklistGroup)
	
	Private _DormeVelRelatorioTemplates As EntitySet(Of DormeVelRelatorioTemplate)
	
	Private _PI_BPMDefinitions As EntitySet(Of PI_BPMDefinition)
	
	Private _PI_EntityProducts As EntitySet(Of PI_EntityProduct)
	
	Private _Enterprise_UIs As EntitySet(Of Enterprise_UI)
	
	Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)
	
	Private _DormeVelMastserviceTypes As EntitySet(Of DormeVelMastserviceType)
	
	Private _PI_ProductSettings As EntitySet(Of PI_ProductSetting)
	
	Private _DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)
	
	''' <summary>
	''' The single reference on the foreign-key side. HasLoadedOrAssignedValue stays False until a
	''' template is loaded or assigned, and that is what lets the raw key setter run.
	''' </summary>
	Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
	
	''' <summary>
	''' Every collection is built here, each wired to its own attach and detach handlers. This must
	''' happen before anything else touches them, because the getters return these fields as they
	''' are and the setters call Assign on them without a null check. No column field is set, so the
	''' NOT NULL string columns start as Nothing and the caller has to fill them before the row is
	''' inserted.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_TblServiceExecutionResults = New EntitySet(Of PI_TblServiceExecutionResult)(AddressOf Me.attach_PI_TblServiceExecutionResults, AddressOf Me.detach_PI_TblServiceExecutionResults)
		Me._PI_InspectionPrices = New EntitySet(Of PI_InspectionPrice)(AddressOf Me.attach_PI_InspectionPrices, AddressOf Me.detach_PI_InspectionPrices)
		Me._PI_TblMastObservations = New EntitySet(Of PI_TblMastObservation)(AddressOf Me.attach_PI_TblMastObservations, AddressOf Me.detach_PI_TblMastObservations)
		Me._PI_CorrectiveActionsGroups = New EntitySet(Of PI_CorrectiveActionsGroup)(AddressOf Me.attach_PI_CorrectiveActionsGroups, AddressOf Me.detach_PI_CorrectiveActionsGroups)
		Me._DOCNO_PRODUCTMAPPINGs = New EntitySet(Of DOCNO_PRODUCTMAPPING)(AddressOf Me.attach_DOCNO_PRODUCTMAPPINGs, AddressOf Me.detach_DOCNO_PRODUCTMAPPINGs)
		Me._PI_ClientReportsConfigs = New EntitySet(Of PI_ClientReportsConfig)(AddressOf Me.attach_PI_ClientReportsConfigs, AddressOf Me.detach_PI_ClientReportsConfigs)
		Me._PI_RESOURCE_ALLOCATORs = New EntitySet(Of PI_RESOURCE_ALLOCATOR)(AddressOf Me.attach_PI_RESOURCE_ALLOCATORs, AddressOf Me.detach_PI_RESOURCE_ALLOCATORs)
		Me._PI_Contacts = New EntitySet(Of PI_Contact)(AddressOf Me.attach_PI_Contacts, AddressOf Me.detach_PI_Contacts)
		Me._PI_PassCutoffConfigurations = New EntitySet(Of PI_PassCutoffConfiguration)(AddressOf Me.attach_PI_PassCutoffConfigurations, AddressOf Me.detach_PI_PassCutoffConfigurations)
		Me._PI_ProductEntities = New EntitySet(Of PI_ProductEntity)(AddressOf Me.attach_PI_ProductEntities, AddressOf Me.detach_PI_ProductEntities)
		Me._DormeVelEmployeeServices = New EntitySet(Of DormeVelEmployeeService)(AddressOf Me.attach_DormeVelEmployeeServices, AddressOf Me.detach_DormeVelEmployeeServices)
		Me._PI_ChecklistManagements = New EntitySet(Of PI_ChecklistManagement)(AddressOf Me.attach_PI_ChecklistManagements, AddressOf Me.detach_PI_ChecklistManagements)
		Me._PI_RequestTypes = New EntitySet(Of PI_RequestType)(AddressOf Me.attach_PI_RequestTypes, AddressOf Me.detach_PI_RequestTypes)
		Me._PI_INSP_IMPORTs = New EntitySet(Of PI_INSP_IMPORT)(AddressOf Me.attach_PI_INSP_IMPORTs, AddressOf Me.detach_PI_INSP_IMPORTs)
		Me._PI_Jobs_Schedules = New EntitySet(Of PI_Jobs_Schedule)(AddressOf Me.attach_PI_Jobs_Schedules, AddressOf Me.detach_PI_Jobs_Schedules)
		Me._PI_EmailTemplates = New EntitySet(Of PI_EmailTemplate)(AddressOf Me.attach_PI_EmailTemplates, AddressOf Me.detach_PI_EmailTemplates)
		Me._PI_Documents = New EntitySet(Of PI_Document)(AddressOf Me.attach_PI_Documents, AddressOf Me.detach_PI_Documents)
		Me._PI_GroupInspectionResults = New EntitySet(Of PI_GroupInspectionResult)(AddressOf Me.attach_PI_GroupInspectionResults, AddressOf Me.detach_PI_GroupInspectionResults)
		Me._PI_ProductChecklistGroups = New EntitySet(Of PI_ProductChecklistGroup)(AddressOf Me.attach_PI_ProductChecklistGroups, AddressOf Me.detach_PI_ProductChecklistGroups)
		Me._DormeVelRelatorioTemplates = New EntitySet(Of DormeVelRelatorioTemplate)(AddressOf Me.attach_DormeVelRelatorioTemplates, AddressOf Me.detach_DormeVelRelatorioTemplates)
		Me._PI_BPMDefinitions = New EntitySet(Of PI_BPMDefinition)(AddressOf Me.attach_PI_BPMDefinitions, AddressOf Me.detach_PI_BPMDefinitions)
		Me._PI_EntityProducts = New EntitySet(Of PI_EntityProduct)(AddressOf Me.attach_PI_EntityProducts, AddressOf Me.detach_PI_EntityProducts)
		Me._Enterprise_UIs = New EntitySet(Of Enterprise_UI)(AddressOf Me.attach_Enterprise_UIs, AddressOf Me.detach_Enterprise_UIs)
		Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
		Me._DormeVelMastserviceTypes = New EntitySet(Of DormeVelMastserviceType)(AddressOf Me.attach_DormeVelMastserviceTypes, AddressOf Me.detach_DormeVelMastserviceTypes)
		Me._PI_ProductSettings = New EntitySet(Of PI_ProductSetting)(AddressOf Me.attach_PI_ProductSettings, AddressOf Me.detach_PI_ProductSettings)
		Me._DormeVelProjectBasics = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
		' A new EntityRef with no value and no loader, so the template reference reads Nothing and
		' counts as neither loaded nor assigned.
		Me._DormeVelRelatorioTemplate = New EntityRef(Of DormeVelRelatorioTemplate)
	End Sub
	
	''' <summary>
	''' IsDbGenerated keeps this column out of the INSERT, and AutoSync.OnInsert reads the generated
	''' identity back afterwards. Every collection association below matches on this value, so
	''' before the insert the value they match on is still 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property PIServiceTypeId() As Integer
		Get
			Return Me._PIServiceTypeId
		End Get
		Set
			' This is an Integer comparison, so assigning the current value raises no events and
			' marks nothing as changed.
			If ((Me._PIServiceTypeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PIServiceTypeId = value
				Me.SendPropertyChanged("PIServiceTypeId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is mapped NOT NULL with a 50-character limit, but the setter checks neither. A
	''' longer string or Nothing is accepted here and meets the column's rules only when changes are
	''' submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductCode", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property ProductCode() As String
		Get
			Return Me._ProductCode
		End Get
		Set
			' String.Equals is ordinal and case-sensitive and treats two Nothings as equal.
			' Changing "ab" to "AB" therefore counts as a change and raises both events, while
			' assigning Nothing over Nothing does not.
			If (String.Equals(Me._ProductCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ProductCode = value
				Me.SendPropertyChanged("ProductCode")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The same unchecked pattern as ProductCode, against a 100-character column that is also NOT
	''' NULL.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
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
	
	''' <summary>
	''' Char(3) is fixed width, so SQL Server pads shorter values with spaces: "AB" is stored and
	''' read back as "AB ". After such a read, assigning "AB" again fails the ordinal comparison and
	''' is treated as a change.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceGroup", DbType:="Char(3) NOT NULL", CanBeNull:=false)>  _
	Public Property PIServiceGroup() As String
		Get
			Return Me._PIServiceGroup
		End Get
		Set
			If (String.Equals(Me._PIServiceGroup, value) = false) Then
				Me.SendPropertyChanging
				Me._PIServiceGroup = value
				Me.SendPropertyChanged("PIServiceGroup")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A Bit column held as a three-state value. Nothing, False and True are all distinct to the
	''' Equals check, so setting False on a row read with NULL raises both events and marks the row
	''' changed.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Default", DbType:="Bit")>  _
	Public Property [Default]() As System.Nullable(Of Boolean)
		Get
			Return Me._Default
		End Get
		Set
			' Nullable Equals compares presence first and then the values, so it handles Nothing
			' on either side without throwing.
			If (Me._Default.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Default = value
				Me.SendPropertyChanged("[Default]")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The in-memory Decimal can carry more than the column's three decimal places. The setter
	''' stores whatever it is given, so an object holding 12.3456 holds more digits than the column
	''' keeps.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UnitPrice", DbType:="Decimal(18,3)")>  _
	Public Property UnitPrice() As System.Nullable(Of Decimal)
		Get
			Return Me._UnitPrice
		End Get
		Set
			If (Me._UnitPrice.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._UnitPrice = value
				Me.SendPropertyChanged("UnitPrice")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This column has scale 2, against scale 3 on UnitPrice, so the same digits do not fit both
	''' columns alike. For example, 1.005 fits UnitPrice exactly but has one decimal place too many
	''' for this column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Vat", DbType:="Decimal(18,2)")>  _
	Public Property Vat() As System.Nullable(Of Decimal)
		Get
			Return Me._Vat
		End Get
		Set
			If (Me._Vat.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Vat = value
				Me.SendPropertyChanged("Vat")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter accepts any Char or Nothing. No set of allowed codes is checked anywhere in this
	''' class.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ResultType", DbType:="Char(1)")>  _
	Public Property ResultType() As System.Nullable(Of Char)
		Get
			Return Me._ResultType
		End Get
		Set
			If (Me._ResultType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ResultType = value
				Me.SendPropertyChanged("ResultType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No association in this class uses this column, so changing it touches no loaded object and
	''' no guard applies, unlike RelatorioTemplateId_DormeVelRelatorioTemplate.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")>  _
	Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID_DormeVelClientBasic
		End Get
		Set
			If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ClientID_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Also fixed-width Char(3), so a code shorter than three characters comes back padded with
	''' spaces and then compares unequal to the unpadded string.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GenerateCertificate", DbType:="Char(3)")>  _
	Public Property GenerateCertificate() As String
		Get
			Return Me._GenerateCertificate
		End Get
		Set
			If (String.Equals(Me._GenerateCertificate, value) = false) Then
				Me.SendPropertyChanging
				Me._GenerateCertificate = value
				Me.SendPropertyChanged("GenerateCertificate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A 20-character column. The setter passes any length through, so the limit is met only when
	''' changes are submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContractRefNo", DbType:="VarChar(20)")>  _
	Public Property ContractRefNo() As String
		Get
			Return Me._ContractRefNo
		End Get
		Set
			If (String.Equals(Me._ContractRefNo, value) = false) Then
				Me.SendPropertyChanging
				Me._ContractRefNo = value
				Me.SendPropertyChanged("ContractRefNo")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Like the other Bit flags here, Nothing is a third state. Code that reads it as a plain
	''' Boolean needs a default; GetValueOrDefault(), for example, turns Nothing into False.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DynamicResultMapping", DbType:="Bit")>  _
	Public Property DynamicResultMapping() As System.Nullable(Of Boolean)
		Get
			Return Me._DynamicResultMapping
		End Get
		Set
			If (Me._DynamicResultMapping.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DynamicResultMapping = value
				Me.SendPropertyChanged("DynamicResultMapping")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableRepeatQuestion", DbType:="Bit")>  _
	Public Property EnableRepeatQuestion() As System.Nullable(Of Boolean)
		Get
			Return Me._EnableRepeatQuestion
		End Get
		Set
			If (Me._EnableRepeatQuestion.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EnableRepeatQuestion = value
				Me.SendPropertyChanged("EnableRepeatQuestion")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The flag is stored and compared independently. No setter in this class changes another flag
	''' when this one changes.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AssetNumberRequired", DbType:="Bit")>  _
	Public Property AssetNumberRequired() As System.Nullable(Of Boolean)
		Get
			Return Me._AssetNumberRequired
		End Get
		Set
			If (Me._AssetNumberRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AssetNumberRequired = value
				Me.SendPropertyChanged("AssetNumberRequired")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This column is variable width, unlike the Char(3) columns, so nothing is padded: "AB" is
	''' stored and read back as "AB".
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisplayField", DbType:="VarChar(3)")>  _
	Public Property DisplayField() As String
		Get
			Return Me._DisplayField
		End Get
		Set
			If (String.Equals(Me._DisplayField, value) = false) Then
				Me.SendPropertyChanging
				Me._DisplayField = value
				Me.SendPropertyChanged("DisplayField")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsCompanyLevelInvoice", DbType:="Bit")>  _
	Public Property IsCompanyLevelInvoice() As System.Nullable(Of Boolean)
		Get
			Return Me._IsCompanyLevelInvoice
		End Get
		Set
			If (Me._IsCompanyLevelInvoice.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCompanyLevelInvoice = value
				Me.SendPropertyChanged("IsCompanyLevelInvoice")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The audit columns are plain values. Nothing in this class fills CreatedUserId, CreatedDate,
	''' ModifiedUserId or ModifiedDate, so whoever saves the row supplies them.
	''' </summary>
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
	
	''' <summary>
	''' A SQL DateTime column starts its range far later than Date.MinValue. A default Date assigned
	''' here instead of Nothing is accepted by the setter and fails only when the change is
	''' submitted.
	''' </summary>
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
	
	''' <summary>
	''' The setter compares full Date values down to the tick, but a SQL DateTime keeps only about
	''' three-millisecond precision. A value written and then read back can therefore compare
	''' unequal to the one first assigned.
	''' </summary>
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsInvoicePriceRequired", DbType:="Bit")>  _
	Public Property IsInvoicePriceRequired() As System.Nullable(Of Boolean)
		Get
			Return Me._IsInvoicePriceRequired
		End Get
		Set
			If (Me._IsInvoicePriceRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsInvoicePriceRequired = value
				Me.SendPropertyChanged("IsInvoicePriceRequired")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsProductChecklistGroup", DbType:="Bit")>  _
	Public Property IsProductChecklistGroup() As System.Nullable(Of Boolean)
		Get
			Return Me._IsProductChecklistGroup
		End Get
		Set
			If (Me._IsProductChecklistGroup.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsProductChecklistGroup = value
				Me.SendPropertyChanged("IsProductChecklistGroup")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This column is the ThisKey of the DormeVelRelatorioTemplate association further down, so
	''' this key and that reference describe the same link.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int")>  _
	Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
		End Get
		Set
			' The guard below runs only when the value actually differs. Re-assigning the current
			' key is allowed even after the reference has been loaded.
			If (Me._RelatorioTemplateId_DormeVelRelatorioTemplate.Equals(value) = false) Then
				' Once the template reference has been loaded or assigned, changing the raw key
				' would leave the object and the key pointing at different templates. The setter
				' refuses, and the link has to be changed by assigning DormeVelRelatorioTemplate.
				' Before that point, for example on a new object, setting the key to 5 simply
				' stores 5 and leaves the reference untouched.
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				' Both events come after the guard, so a rejected assignment throws without having
				' announced any change.
				Me.SendPropertyChanging
				Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' BigInt columns map to Long. As with the workflow ID columns below, this class declares no
	''' association on it, so the value is stored as given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_AttributesFamily", DbType:="BigInt")>  _
	Public Property ID_AttributesFamily() As System.Nullable(Of Long)
		Get
			Return Me._ID_AttributesFamily
		End Get
		Set
			If (Me._ID_AttributesFamily.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_AttributesFamily = value
				Me.SendPropertyChanged("ID_AttributesFamily")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsProductAsMenu", DbType:="Bit")>  _
	Public Property IsProductAsMenu() As System.Nullable(Of Boolean)
		Get
			Return Me._IsProductAsMenu
		End Get
		Set
			If (Me._IsProductAsMenu.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsProductAsMenu = value
				Me.SendPropertyChanged("IsProductAsMenu")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The string is stored exactly as passed. Nothing here checks its form, and the 200-character
	''' limit is the column's alone.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Menu_Image_Url", DbType:="VarChar(200)")>  _
	Public Property Menu_Image_Url() As String
		Get
			Return Me._Menu_Image_Url
		End Get
		Set
			If (String.Equals(Me._Menu_Image_Url, value) = false) Then
				Me.SendPropertyChanging
				Me._Menu_Image_Url = value
				Me.SendPropertyChanged("Menu_Image_Url")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTaskProduct", DbType:="Bit")>  _
	Public Property IsTaskProduct() As System.Nullable(Of Boolean)
		Get
			Return Me._IsTaskProduct
		End Get
		Set
			If (Me._IsTaskProduct.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsTaskProduct = value
				Me.SendPropertyChanged("IsTaskProduct")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is one of five BigInt workflow ID columns. Each is independent: setting one leaves the
	''' others and every other field untouched.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EscalationNCWorkFlow", DbType:="BigInt")>  _
	Public Property ID_PI_EscalationNCWorkFlow() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EscalationNCWorkFlow
		End Get
		Set
			If (Me._ID_PI_EscalationNCWorkFlow.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_EscalationNCWorkFlow = value
				Me.SendPropertyChanged("ID_PI_EscalationNCWorkFlow")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TaskNCWorkFlow", DbType:="BigInt")>  _
	Public Property ID_PI_TaskNCWorkFlow() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TaskNCWorkFlow
		End Get
		Set
			If (Me._ID_PI_TaskNCWorkFlow.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_TaskNCWorkFlow = value
				Me.SendPropertyChanged("ID_PI_TaskNCWorkFlow")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EscalationObservationWorkFlow", DbType:="BigInt")>  _
	Public Property ID_PI_EscalationObservationWorkFlow() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EscalationObservationWorkFlow
		End Get
		Set
			If (Me._ID_PI_EscalationObservationWorkFlow.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_EscalationObservationWorkFlow = value
				Me.SendPropertyChanged("ID_PI_EscalationObservationWorkFlow")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TaskObservationWorkFlow", DbType:="BigInt")>  _
	Public Property ID_PI_TaskObservationWorkFlow() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TaskObservationWorkFlow
		End Get
		Set
			If (Me._ID_PI_TaskObservationWorkFlow.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_TaskObservationWorkFlow = value
				Me.SendPropertyChanged("ID_PI_TaskObservationWorkFlow")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A three-state flag like the others. The setter raises its events even when the change is
	''' only between Nothing and False.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAllUser", DbType:="Bit")>  _
	Public Property IsAllUser() As System.Nullable(Of Boolean)
		Get
			Return Me._IsAllUser
		End Get
		Set
			If (Me._IsAllUser.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsAllUser = value
				Me.SendPropertyChanged("IsAllUser")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EscalationInspectionWorkFlow", DbType:="BigInt")>  _
	Public Property ID_PI_EscalationInspectionWorkFlow() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EscalationInspectionWorkFlow
		End Get
		Set
			If (Me._ID_PI_EscalationInspectionWorkFlow.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_EscalationInspectionWorkFlow = value
				Me.SendPropertyChanged("ID_PI_EscalationInspectionWorkFlow")
			End If
		End Set
	End Property
	
	''' <summary>
	''' An Int column with no range check. The name passed to SendPropertyChanged matches this
	''' lower-case spelling exactly, and listeners compare names as given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_rescheduleAuditConfiguration", DbType:="Int")>  _
	Public Property rescheduleAuditConfiguration() As System.Nullable(Of Integer)
		Get
			Return Me._rescheduleAuditConfiguration
		End Get
		Set
			If (Me._rescheduleAuditConfiguration.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._rescheduleAuditConfiguration = value
				Me.SendPropertyChanged("rescheduleAuditConfiguration")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_isEnableNotification", DbType:="Bit")>  _
	Public Property isEnableNotification() As System.Nullable(Of Boolean)
		Get
			Return Me._isEnableNotification
		End Get
		Set
			If (Me._isEnableNotification.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._isEnableNotification = value
				Me.SendPropertyChanged("isEnableNotification")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_isObjectTypeMapping", DbType:="Bit")>  _
	Public Property isObjectTypeMapping() As System.Nullable(Of Boolean)
		Get
			Return Me._isObjectTypeMapping
		End Get
		Set
			If (Me._isObjectTypeMapping.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._isObjectTypeMapping = value
				Me.SendPropertyChanged("isObjectTypeMapping")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The four Show flags are stored separately, and nothing in this class makes one depend on
	''' another.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowTimeSummary", DbType:="Bit")>  _
	Public Property ShowTimeSummary() As System.Nullable(Of Boolean)
		Get
			Return Me._ShowTimeSummary
		End Get
		Set
			If (Me._ShowTimeSummary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ShowTimeSummary = value
				Me.SendPropertyChanged("ShowTimeSummary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowResult", DbType:="Bit")>  _
	Public Property ShowResult() As System.Nullable(Of Boolean)
		Get
			Return Me._ShowResult
		End Get
		Set
			If (Me._ShowResult.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ShowResult = value
				Me.SendPropertyChanged("ShowResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowInspectionSummary", DbType:="Bit")>  _
	Public Property ShowInspectionSummary() As System.Nullable(Of Boolean)
		Get
			Return Me._ShowInspectionSummary
		End Get
		Set
			If (Me._ShowInspectionSummary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ShowInspectionSummary = value
				Me.SendPropertyChanged("ShowInspectionSummary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowRecomendation", DbType:="Bit")>  _
	Public Property ShowRecomendation() As System.Nullable(Of Boolean)
		Get
			Return Me._ShowRecomendation
		End Get
		Set
			If (Me._ShowRecomendation.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ShowRecomendation = value
				Me.SendPropertyChanged("ShowRecomendation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SendforAcceptance", DbType:="Bit")>  _
	Public Property SendforAcceptance() As System.Nullable(Of Boolean)
		Get
			Return Me._SendforAcceptance
		End Get
		Set
			If (Me._SendforAcceptance.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SendforAcceptance = value
				Me.SendPropertyChanged("SendforAcceptance")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A plain nullable Int. Zero and negative numbers are accepted and stored as given, since no
	''' range is checked here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReScheduleBufferDays", DbType:="Int")>  _
	Public Property ReScheduleBufferDays() As System.Nullable(Of Integer)
		Get
			Return Me._ReScheduleBufferDays
		End Get
		Set
			If (Me._ReScheduleBufferDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReScheduleBufferDays = value
				Me.SendPropertyChanged("ReScheduleBufferDays")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A single character or Nothing, mapped to Char(1) like ResultType and equally unchecked.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleType", DbType:="Char(1)")>  _
	Public Property ScheduleType() As System.Nullable(Of Char)
		Get
			Return Me._ScheduleType
		End Get
		Set
			If (Me._ScheduleType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleType = value
				Me.SendPropertyChanged("ScheduleType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Each collection association matches this row's PIServiceTypeId against a key column on the
	''' child; here that column is ServiceTypeId. The child column name varies from table to table,
	''' so any hand-written join has to use the OtherKey named in the attribute.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_TblServiceExecutionResult", Storage:="_PI_TblServiceExecutionResults", ThisKey:="PIServiceTypeId", OtherKey:="ServiceTypeId")>  _
	Public Property PI_TblServiceExecutionResults() As EntitySet(Of PI_TblServiceExecutionResult)
		Get
			Return Me._PI_TblServiceExecutionResults
		End Get
		Set
			' Assign replaces the contents of the existing set rather than the field. The handlers
			' wired in the constructor stay in place, and children added or removed this way still
			' pass through attach_ and detach_.
			Me._PI_TblServiceExecutionResults.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Several child tables name their key after a product, such as ID_Product or Id_Product, yet
	''' the value they hold is this row's PIServiceTypeId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_InspectionPrice", Storage:="_PI_InspectionPrices", ThisKey:="PIServiceTypeId", OtherKey:="ID_Product")>  _
	Public Property PI_InspectionPrices() As EntitySet(Of PI_InspectionPrice)
		Get
			Return Me._PI_InspectionPrices
		End Get
		Set
			Me._PI_InspectionPrices.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_TblMastObservation", Storage:="_PI_TblMastObservations", ThisKey:="PIServiceTypeId", OtherKey:="Id_Product")>  _
	Public Property PI_TblMastObservations() As EntitySet(Of PI_TblMastObservation)
		Get
			Return Me._PI_TblMastObservations
		End Get
		Set
			Me._PI_TblMastObservations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_CorrectiveActionsGroup", Storage:="_PI_CorrectiveActionsGroups", ThisKey:="PIServiceTypeId", OtherKey:="Id_Product")>  _
	Public Property PI_CorrectiveActionsGroups() As EntitySet(Of PI_CorrectiveActionsGroup)
		Get
			Return Me._PI_CorrectiveActionsGroups
		End Get
		Set
			Me._PI_CorrectiveActionsGroups.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The OtherKey string names a member of the child class, so it has to stay in step with that
	''' member if either side is renamed.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DOCNO_PRODUCTMAPPING", Storage:="_DOCNO_PRODUCTMAPPINGs", ThisKey:="PIServiceTypeId", OtherKey:="PISERVICETYPEID_PI_TBLMASTERSERVICETYPE")>  _
	Public Property DOCNO_PRODUCTMAPPINGs() As EntitySet(Of DOCNO_PRODUCTMAPPING)
		Get
			Return Me._DOCNO_PRODUCTMAPPINGs
		End Get
		Set
			Me._DOCNO_PRODUCTMAPPINGs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ClientReportsConfig", Storage:="_PI_ClientReportsConfigs", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_ClientReportsConfigs() As EntitySet(Of PI_ClientReportsConfig)
		Get
			Return Me._PI_ClientReportsConfigs
		End Get
		Set
			Me._PI_ClientReportsConfigs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_RESOURCE_ALLOCATOR", Storage:="_PI_RESOURCE_ALLOCATORs", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceType_Id_PI_TblMasterServiceType")>  _
	Public Property PI_RESOURCE_ALLOCATORs() As EntitySet(Of PI_RESOURCE_ALLOCATOR)
		Get
			Return Me._PI_RESOURCE_ALLOCATORs
		End Get
		Set
			Me._PI_RESOURCE_ALLOCATORs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Contact", Storage:="_PI_Contacts", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_Contacts() As EntitySet(Of PI_Contact)
		Get
			Return Me._PI_Contacts
		End Get
		Set
			Me._PI_Contacts.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_PassCutoffConfiguration", Storage:="_PI_PassCutoffConfigurations", ThisKey:="PIServiceTypeId", OtherKey:="Id_Product")>  _
	Public Property PI_PassCutoffConfigurations() As EntitySet(Of PI_PassCutoffConfiguration)
		Get
			Return Me._PI_PassCutoffConfigurations
		End Get
		Set
			Me._PI_PassCutoffConfigurations.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The child key here has a lower-case "tbl" in its name, while other children spell the same
	''' suffix with "Tbl". Each OtherKey must be written as the child class spells it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ProductEntity", Storage:="_PI_ProductEntities", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterServiceType")>  _
	Public Property PI_ProductEntities() As EntitySet(Of PI_ProductEntity)
		Get
			Return Me._PI_ProductEntities
		End Get
		Set
			Me._PI_ProductEntities.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelEmployeeService", Storage:="_DormeVelEmployeeServices", ThisKey:="PIServiceTypeId", OtherKey:="ID_PI_TblMasterServiceType")>  _
	Public Property DormeVelEmployeeServices() As EntitySet(Of DormeVelEmployeeService)
		Get
			Return Me._DormeVelEmployeeServices
		End Get
		Set
			Me._DormeVelEmployeeServices.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ChecklistManagement", Storage:="_PI_ChecklistManagements", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterServiceType")>  _
	Public Property PI_ChecklistManagements() As EntitySet(Of PI_ChecklistManagement)
		Get
			Return Me._PI_ChecklistManagements
		End Get
		Set
			Me._PI_ChecklistManagements.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_RequestType", Storage:="_PI_RequestTypes", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterServiceType")>  _
	Public Property PI_RequestTypes() As EntitySet(Of PI_RequestType)
		Get
			Return Me._PI_RequestTypes
		End Get
		Set
			Me._PI_RequestTypes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_INSP_IMPORT", Storage:="_PI_INSP_IMPORTs", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterserviceType")>  _
	Public Property PI_INSP_IMPORTs() As EntitySet(Of PI_INSP_IMPORT)
		Get
			Return Me._PI_INSP_IMPORTs
		End Get
		Set
			Me._PI_INSP_IMPORTs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Jobs_Schedule", Storage:="_PI_Jobs_Schedules", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterServiceType")>  _
	Public Property PI_Jobs_Schedules() As EntitySet(Of PI_Jobs_Schedule)
		Get
			Return Me._PI_Jobs_Schedules
		End Get
		Set
			Me._PI_Jobs_Schedules.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_EmailTemplate", Storage:="_PI_EmailTemplates", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_EmailTemplates() As EntitySet(Of PI_EmailTemplate)
		Get
			Return Me._PI_EmailTemplates
		End Get
		Set
			Me._PI_EmailTemplates.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Document", Storage:="_PI_Documents", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterServiceType")>  _
	Public Property PI_Documents() As EntitySet(Of PI_Document)
		Get
			Return Me._PI_Documents
		End Get
		Set
			Me._PI_Documents.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_GroupInspectionResult", Storage:="_PI_GroupInspectionResults", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_GroupInspectionResults() As EntitySet(Of PI_GroupInspectionResult)
		Get
			Return Me._PI_GroupInspectionResults
		End Get
		Set
			Me._PI_GroupInspectionResults.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ProductChecklistGroup", Storage:="_PI_ProductChecklistGroups", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_ProductChecklistGroups() As EntitySet(Of PI_ProductChecklistGroup)
		Get
			Return Me._PI_ProductChecklistGroups
		End Get
		Set
			Me._PI_ProductChecklistGroups.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' These are templates that point back at this product through their PIServiceTypeId. The
	''' collection is independent of the single DormeVelRelatorioTemplate reference, and a template
	''' can appear in one, both or neither.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelRelatorioTemplate", Storage:="_DormeVelRelatorioTemplates", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId")>  _
	Public Property DormeVelRelatorioTemplates() As EntitySet(Of DormeVelRelatorioTemplate)
		Get
			Return Me._DormeVelRelatorioTemplates
		End Get
		Set
			Me._DormeVelRelatorioTemplates.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_BPMDefinition", Storage:="_PI_BPMDefinitions", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_BPMDefinitions() As EntitySet(Of PI_BPMDefinition)
		Get
			Return Me._PI_BPMDefinitions
		End Get
		Set
			Me._PI_BPMDefinitions.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' PI_EntityProducts and PI_ProductEntities are separate associations to different child
	''' classes, each with its own key column and its own pair of handlers.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_EntityProduct", Storage:="_PI_EntityProducts", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property PI_EntityProducts() As EntitySet(Of PI_EntityProduct)
		Get
			Return Me._PI_EntityProducts
		End Get
		Set
			Me._PI_EntityProducts.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_Enterprise_UI", Storage:="_Enterprise_UIs", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_TblMasterServiceType")>  _
	Public Property Enterprise_UIs() As EntitySet(Of Enterprise_UI)
		Get
			Return Me._Enterprise_UIs
		End Get
		Set
			Me._Enterprise_UIs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterServiceType")>  _
	Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' As with DormeVelRelatorioTemplates, the child's key column has the same name,
	''' PIServiceTypeId, as this table's key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelMastserviceType", Storage:="_DormeVelMastserviceTypes", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId")>  _
	Public Property DormeVelMastserviceTypes() As EntitySet(Of DormeVelMastserviceType)
		Get
			Return Me._DormeVelMastserviceTypes
		End Get
		Set
			Me._DormeVelMastserviceTypes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ProductSetting", Storage:="_PI_ProductSettings", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId_PI_tblMasterserviceType")>  _
	Public Property PI_ProductSettings() As EntitySet(Of PI_ProductSetting)
		Get
			Return Me._PI_ProductSettings
		End Get
		Set
			Me._PI_ProductSettings.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The OtherKey here, PIServiceTypeID, differs from ThisKey only in the case of its last
	''' letter.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeID")>  _
	Public Property DormeVelProjectBasics() As EntitySet(Of DormeVelProjectBasic)
		Get
			Return Me._DormeVelProjectBasics
		End Get
		Set
			Me._DormeVelProjectBasics.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This side holds the foreign key: RelatorioTemplateId_DormeVelRelatorioTemplate points at the
	''' template's RelatorioTemplateId. It is a separate link from DormeVelRelatorioTemplates, which
	''' matches on the template's own PIServiceTypeId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_TblMasterServiceType", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
	Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
		Get
			' When the object is attached to a DataContext with deferred loading, reading this may
			' load the template. On a new, detached object it returns Nothing.
			Return Me._DormeVelRelatorioTemplate.Entity
		End Get
		Set
			' The old template is captured before anything changes, because it must be told to
			' drop this row after the reference is cleared.
			Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
			' The block runs when the template differs, or when nothing has been loaded or
			' assigned yet. In the second case, even assigning Nothing to a fresh reference counts
			' as an assignment, and from then on the raw key setter refuses changes.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Clearing Entity before the removal matters. If the removal sets this
					' property back to Nothing through the template's detach handler, the setter
					' finds Nothing already stored with an assigned value present and returns at
					' once, which stops the two sides from calling each other endlessly.
					Me._DormeVelRelatorioTemplate.Entity = Nothing
					previousValue.PI_TblMasterServiceTypes.Remove(Me)
				End If
				' Entity is set before adding to the new template's collection for the same
				' reason. An attach handler there that assigns this property back finds the value
				' already equal and stops.
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TblMasterServiceTypes.Add(Me)
					' The key field is written directly, because the key property's guard would
					' throw now that the reference holds an assigned value. For example, assigning
					' a template whose RelatorioTemplateId is 7 leaves the key at 7.
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					' Clearing the reference clears the key as well, so the column is written as
					' NULL when changes are submitted.
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
				End If
				' Only this reference name is announced, although the key value also changed here.
				' Listeners bound to RelatorioTemplateId_DormeVelRelatorioTemplate see the new value
				' only if they also handle this name.
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Visual Basic creates a hidden PropertyChangingEvent field for this event, and
	''' SendPropertyChanging tests that field before raising it.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' This is raised before any field is written. A tracking DataContext uses this moment to keep
	''' the row's original values, and those would already be lost if the write came first. The
	''' method is Overridable, so a derived class can add work around the notification.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' This is called after the field write, so handlers can read the new value. Unlike the
	''' changing event, each call allocates fresh args that carry the property name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' The EntitySet calls this when a child is added, including through Assign. This row is
	''' reported as changing, and the child's back-reference is pointed here so both ends show the
	''' same link. Only PropertyChanging is raised; no PropertyChanged follows for the collection.
	''' </summary>
	Private Sub attach_PI_TblServiceExecutionResults(ByVal entity As PI_TblServiceExecutionResult)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	''' <summary>
	''' The set calls this when a child leaves it. The handler deletes nothing; it only sets the
	''' child's back-reference to Nothing.
	''' </summary>
	Private Sub detach_PI_TblServiceExecutionResults(ByVal entity As PI_TblServiceExecutionResult)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionPrices(ByVal entity As PI_InspectionPrice)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_InspectionPrices(ByVal entity As PI_InspectionPrice)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_TblMastObservations(ByVal entity As PI_TblMastObservation)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_TblMastObservations(ByVal entity As PI_TblMastObservation)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' Like every handler here, this raises PropertyChanging on this row even though none of its
	''' columns change. A collection edit alone therefore reaches this row's PropertyChanging
	''' listeners.
	''' </summary>
	Private Sub attach_PI_CorrectiveActionsGroups(ByVal entity As PI_CorrectiveActionsGroup)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_CorrectiveActionsGroups(ByVal entity As PI_CorrectiveActionsGroup)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_DOCNO_PRODUCTMAPPINGs(ByVal entity As DOCNO_PRODUCTMAPPING)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_DOCNO_PRODUCTMAPPINGs(ByVal entity As DOCNO_PRODUCTMAPPING)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_ClientReportsConfigs(ByVal entity As PI_ClientReportsConfig)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_ClientReportsConfigs(ByVal entity As PI_ClientReportsConfig)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_RESOURCE_ALLOCATORs(ByVal entity As PI_RESOURCE_ALLOCATOR)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_RESOURCE_ALLOCATORs(ByVal entity As PI_RESOURCE_ALLOCATOR)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' The assignment overwrites whatever row the contact pointed at before, so adding it here
	''' moves its back-reference to this row.
	''' </summary>
	Private Sub attach_PI_Contacts(ByVal entity As PI_Contact)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_Contacts(ByVal entity As PI_Contact)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_PassCutoffConfigurations(ByVal entity As PI_PassCutoffConfiguration)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_PassCutoffConfigurations(ByVal entity As PI_PassCutoffConfiguration)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_ProductEntities(ByVal entity As PI_ProductEntity)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_ProductEntities(ByVal entity As PI_ProductEntity)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_DormeVelEmployeeServices(ByVal entity As DormeVelEmployeeService)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_DormeVelEmployeeServices(ByVal entity As DormeVelEmployeeService)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' The detach handler for this set follows the same rule as the others: it clears the child's
	''' back-reference and leaves the child's other fields to the child.
	''' </summary>
	Private Sub attach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_RequestTypes(ByVal entity As PI_RequestType)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_RequestTypes(ByVal entity As PI_RequestType)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_Documents(ByVal entity As PI_Document)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_Documents(ByVal entity As PI_Document)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_GroupInspectionResults(ByVal entity As PI_GroupInspectionResult)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_GroupInspectionResults(ByVal entity As PI_GroupInspectionResult)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_ProductChecklistGroups(ByVal entity As PI_ProductChecklistGroup)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_ProductChecklistGroups(ByVal entity As PI_ProductChecklistGroup)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' This sets the template's PI_TblMasterServiceType, the side matched on the template's own
	''' PIServiceTypeId. It leaves this row's DormeVelRelatorioTemplate reference and its key alone.
	''' </summary>
	Private Sub attach_DormeVelRelatorioTemplates(ByVal entity As DormeVelRelatorioTemplate)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	''' <summary>
	''' Removing a template from this collection touches only that template's back-reference. The
	''' separate foreign-key link held by this row stays as it was.
	''' </summary>
	Private Sub detach_DormeVelRelatorioTemplates(ByVal entity As DormeVelRelatorioTemplate)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_BPMDefinitions(ByVal entity As PI_BPMDefinition)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_BPMDefinitions(ByVal entity As PI_BPMDefinition)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_EntityProducts(ByVal entity As PI_EntityProduct)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_EntityProducts(ByVal entity As PI_EntityProduct)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_Enterprise_UIs(ByVal entity As Enterprise_UI)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_Enterprise_UIs(ByVal entity As Enterprise_UI)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' The child's back-reference is set to this row; the child's key column is named
	''' PIServiceTypeId, the same as this row's key.
	''' </summary>
	Private Sub attach_DormeVelMastserviceTypes(ByVal entity As DormeVelMastserviceType)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_DormeVelMastserviceTypes(ByVal entity As DormeVelMastserviceType)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	Private Sub attach_PI_ProductSettings(ByVal entity As PI_ProductSetting)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	Private Sub detach_PI_ProductSettings(ByVal entity As PI_ProductSetting)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' Adding a project that already belongs to another row also goes through this handler, and its
	''' back-reference is replaced by this row.
	''' </summary>
	Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Me
	End Sub
	
	''' <summary>
	''' This is the last detach handler. Like the rest, it raises PropertyChanging on this row and
	''' then sets the child's back-reference to Nothing.
	''' </summary>
	Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
		Me.SendPropertyChanging
		entity.PI_TblMasterServiceType = Nothing
	End Sub
	
End Class
