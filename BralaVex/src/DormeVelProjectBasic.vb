Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' This class maps rows of dbo.DormeVelProjectBasics. Each write raises PropertyChanging before and
''' PropertyChanged after it changes the value. Child collections and parent references are kept in
''' step on both sides in memory.
''' </summary>
<Table(Name:="dbo.DormeVelProjectBasics")> _
Public Class DormeVelProjectBasic
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private fields for all columns in table/view"
	''' <summary>
	''' One shared instance with an empty property name is raised for every change. PropertyChanging
	''' handlers therefore cannot tell which member is about to change, only that this object is
	''' about to. All instances share it, so it must never be altered.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' LINQ to SQL reads and writes this field directly through the Storage name in the
	''' ColumnAttribute. Loading a row therefore sets it without running the ProjectId setter or
	''' raising any event, and the same holds for every column field below.
	''' </summary>
	Private _ProjectId As Integer
	
	''' <summary>
	''' The column is VarChar(50) without NOT NULL, so Nothing is a valid value here and is saved as
	''' NULL, unlike _ProjectShortName.
	''' </summary>
	Private _ProjectName As String
	
	Private _ProjectShortName As String
	
	''' <summary>
	''' This key has two writers. The ClientId setter checks the reference lock and raises
	''' "ClientId" events. The DormeVelClientBasic setter writes the field silently, keeping it
	''' equal to the linked client's ClientID, or Nothing when the link is cleared.
	''' </summary>
	Private _ClientId As System.Nullable(Of Integer)
	
	''' <summary>
	''' This is the key half of the first manager link. The DormeVelEmployeeBasic setter overwrites
	''' it with the employee's EmployeeId, so a number set earlier through GestorCommercialId is
	''' replaced once a reference is assigned.
	''' </summary>
	Private _GestorCommercialId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Nothing by default, which saves as NULL. A set value must fit the SQL Server DateTime range,
	''' which starts in the year 1753, so Date.MinValue passes the setter but fails when the row is
	''' saved.
	''' </summary>
	Private _StartDate As System.Nullable(Of Date)
	
	''' <summary>
	''' No code in this class compares _EndDate with _StartDate, so either may be set alone and in
	''' any order.
	''' </summary>
	Private _EndDate As System.Nullable(Of Date)
	
	''' <summary>
	''' This is the key half of the report type link. It is written either through RelatorioTypeId
	''' or silently by the DormeVelMastRelatorioType setter.
	''' </summary>
	Private _RelatorioTypeId As System.Nullable(Of Integer)
	
	''' <summary>
	''' A plain Boolean that starts as False, so a new project saves this flag as False unless a
	''' caller sets it.
	''' </summary>
	Private _IsTaxadeUrgencia As Boolean
	
	Private _IsTraducao As Boolean
	
	''' <summary>
	''' Holds up to 8000 characters in a VarChar column. The setter accepts any length, so only the
	''' save rejects longer text.
	''' </summary>
	Private _ClientInformation As String
	
	Private _TecnicoInformation As String
	
	''' <summary>
	''' This is the key half of the synchronization status link. The parent's member is
	''' SynchronizationStatusId, so the names differ on the two sides while holding the same number.
	''' </summary>
	Private _ProjectSynchronousStatusId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Free text kept apart from the client address link. Writing it changes nothing in
	''' _ClientAddressId_DormeVelClientAddress, and assigning a DormeVelClientAddress copies nothing
	''' into it.
	''' </summary>
	Private _Address As String
	
	Private _Localidade As String
	
	''' <summary>
	''' Coordinates are kept as text of up to 30 characters. No numeric check happens in this class,
	''' so parsing is left to the caller.
	''' </summary>
	Private _Lattitude As String
	
	''' <summary>
	''' Holds its text as given, independent of _Lattitude and _GEOLocation. No code here keeps the
	''' three in step, so changing one leaves the others as they were.
	''' </summary>
	Private _Longitude As String
	
	Private _Conselho As String
	
	Private _Distrito As String
	
	''' <summary>
	''' Stored as VarChar(20), so a phone number is kept as text, with leading zeros and any plus
	''' sign intact. Values longer than 20 characters fail only at save.
	''' </summary>
	Private _Mobile As String
	
	Private _CodigoPostal As String
	
	''' <summary>
	''' Has the same default as the other NOT NULL bits: False for a new object.
	''' </summary>
	Private _IsRelatorioProjectLevel As Boolean
	
	Private _ProjectObservations As String
	
	''' <summary>
	''' _CreatorUserId, _CreationDate, _ModifierUserId and _ModifiedDate are plain columns. Nothing
	''' in this class fills them on insert or update, so they keep whatever the caller sets and
	''' otherwise stay Nothing.
	''' </summary>
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' This is the key half of the second manager link, paired with _DormeVelEmployeeBasic1. It is
	''' locked and written separately from _GestorCommercialId, so the two may differ or match.
	''' </summary>
	Private _GestorCommercialId2 As System.Nullable(Of Integer)
	
	Private _ClosedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' BigInt maps to Nullable(Of Long). The PI_Entity setter copies the parent's ID into this
	''' field.
	''' </summary>
	Private _EntityId_PI_Entity As System.Nullable(Of Long)
	
	Private _RequestDate As System.Nullable(Of Date)
	
	''' <summary>
	''' This is the key half of the service type link. It is spelled PIServiceTypeID here, while the
	''' parent's member is PIServiceTypeId.
	''' </summary>
	Private _PIServiceTypeID As System.Nullable(Of Integer)
	
	Private _StatusID_PI_StatusInformation As System.Nullable(Of Integer)
	
	''' <summary>
	''' The three-state flag is stored apart from _CancelledReason, and setting one never changes
	''' the other.
	''' </summary>
	Private _Cancelled As System.Nullable(Of Boolean)
	
	Private _IsCoordinate As System.Nullable(Of Boolean)
	
	''' <summary>
	''' VarChar(60) text with no uniqueness or format check in this class.
	''' </summary>
	Private _ProjectCode As String
	
	''' <summary>
	''' This is the key half of the gas type link, copied from PI_GasType.ID by the reference
	''' setter.
	''' </summary>
	Private _ID_PI_GasType As System.Nullable(Of Long)
	
	''' <summary>
	''' This is a NOT NULL bit, so a new object saves False unless set.
	''' </summary>
	Private _IsDeleted As Boolean
	
	''' <summary>
	''' This is the key half of the client address link, written by the DormeVelClientAddress
	''' setter. All ten reference setters follow the same order of steps as that one.
	''' </summary>
	Private _ClientAddressId_DormeVelClientAddress As System.Nullable(Of Integer)
	
	''' <summary>
	''' Nothing and a stored character differ, and a comparison is case sensitive, so "a" and "A"
	''' are distinct results.
	''' </summary>
	Private _Result As System.Nullable(Of Char)
	
	''' <summary>
	''' NVarChar(200) holds Unicode text and may stay Nothing.
	''' </summary>
	Private _ResultDisplayText As String
	
	''' <summary>
	''' Holds up to 100 characters of text and is not tied to the coordinate fields.
	''' </summary>
	Private _GEOLocation As String
	
	Private _CancelledReason As String
	
	''' <summary>
	''' VarChar(10) is the shortest text column here. An 11-character value passes the setter and
	''' fails at save.
	''' </summary>
	Private _CreatedFrom As String
	
	''' <summary>
	''' This is the key half of the BPM definition link, written through ID_PI_BPMDefinition or by
	''' the PI_BPMDefinition setter.
	''' </summary>
	Private _ID_PI_BPMDefinition As System.Nullable(Of Long)
	
	Private _ID_PI_ContractMaster As System.Nullable(Of Long)
	
	Private _ApproverStatus As String
	
	Private _TypeofAudit As System.Nullable(Of Integer)
	
	Private _ScopeofAudit As String
	
	''' <summary>
	''' Nothing and Guid.Empty are different values here, so moving between them counts as a change.
	''' </summary>
	Private _AuditRedirectGUID As System.Nullable(Of System.Guid)
	
	Private _ID_PI_OrgHierarchy As System.Nullable(Of Long)
	
	''' <summary>
	''' Each set is created once in the constructor and never replaced. The collection setters call
	''' Assign on it, so the same instance, with its attach and detach callbacks, lasts as long as
	''' the project.
	''' </summary>
	Private _DormeVelProjectObjectAttributes As EntitySet(Of DormeVelProjectObjectAttribute)
	
	Private _DormeVelProjectRelatarioTypes As EntitySet(Of DormeVelProjectRelatarioType)
	
	Private _DormeVelPedidodoEsclarecimentos As EntitySet(Of DormeVelPedidodoEsclarecimento)
	
	Private _DormeVelTranInternalMessages As EntitySet(Of DormeVelTranInternalMessage)
	
	Private _DormeVelProjectRastrabilidades As EntitySet(Of DormeVelProjectRastrabilidade)
	
	Private _PI_TblServiceExecutionResults As EntitySet(Of PI_TblServiceExecutionResult)
	
	Private _DormeVelProjectRelatorios As EntitySet(Of DormeVelProjectRelatorio)
	
	Private _PI_Defects As EntitySet(Of PI_Defect)
	
	Private _PI_ProjectEntities As EntitySet(Of PI_ProjectEntity)
	
	Private _PI_ChecklistExecutions As EntitySet(Of PI_ChecklistExecution)
	
	Private _PI_CED_TagValues As EntitySet(Of PI_CED_TagValue)
	
	Private _DormeVelProjectDocuments As EntitySet(Of DormeVelProjectDocument)
	
	Private _PI_ReportGenerations As EntitySet(Of PI_ReportGeneration)
	
	Private _PI_InspectionCommunications As EntitySet(Of PI_InspectionCommunication)
	
	Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	
	Private _DormeVelAgendamentors As EntitySet(Of DormeVelAgendamentor)
	
	''' <summary>
	''' EntityRef is a structure, so the reference setters change it in place through the field.
	''' Copying it into a local and setting Entity there would leave this object's link unchanged.
	''' </summary>
	Private _DormeVelClientAddress As EntityRef(Of DormeVelClientAddress)
	
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	''' <summary>
	''' Two EntityRef fields point at the same employee type. Each has its own loaded-or-assigned
	''' flag, so loading one manager does not lock the other manager's key.
	''' </summary>
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic1 As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _PI_BPMDefinition As EntityRef(Of PI_BPMDefinition)
	
	Private _PI_GasType As EntityRef(Of PI_GasType)
	
	Private _PI_Entity As EntityRef(Of PI_Entity)
	
	Private _DormeVelProjectSynchronizationStatus As EntityRef(Of DormeVelProjectSynchronizationStatus)
	
	Private _DormeVelMastRelatorioType As EntityRef(Of DormeVelMastRelatorioType)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
	#End Region
	
	''' <summary>
	''' Each EntitySet gets attach and detach callbacks, so adding a child to a collection also
	''' points the child back at this project. The EntityRefs start empty and unloaded, which leaves
	''' the foreign-key setters unlocked until a reference is read or assigned.
	''' </summary>
	Public Sub New()
		MyBase.New
		' AddressOf binds both callbacks to this instance. EntitySet invokes the first for every
		' item that enters the set and the second for every item that leaves it, whether through
		' Add, Remove or Assign.
		Me._DormeVelProjectObjectAttributes = New EntitySet(Of DormeVelProjectObjectAttribute)(AddressOf Me.attach_DormeVelProjectObjectAttributes, AddressOf Me.detach_DormeVelProjectObjectAttributes)
		Me._DormeVelProjectRelatarioTypes = New EntitySet(Of DormeVelProjectRelatarioType)(AddressOf Me.attach_DormeVelProjectRelatarioTypes, AddressOf Me.detach_DormeVelProjectRelatarioTypes)
		Me._DormeVelPedidodoEsclarecimentos = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos)
		Me._DormeVelTranInternalMessages = New EntitySet(Of DormeVelTranInternalMessage)(AddressOf Me.attach_DormeVelTranInternalMessages, AddressOf Me.detach_DormeVelTranInternalMessages)
		Me._DormeVelProjectRastrabilidades = New EntitySet(Of DormeVelProjectRastrabilidade)(AddressOf Me.attach_DormeVelProjectRastrabilidades, AddressOf Me.detach_DormeVelProjectRastrabilidades)
		Me._PI_TblServiceExecutionResults = New EntitySet(Of PI_TblServiceExecutionResult)(AddressOf Me.attach_PI_TblServiceExecutionResults, AddressOf Me.detach_PI_TblServiceExecutionResults)
		Me._DormeVelProjectRelatorios = New EntitySet(Of DormeVelProjectRelatorio)(AddressOf Me.attach_DormeVelProjectRelatorios, AddressOf Me.detach_DormeVelProjectRelatorios)
		' PI_Defects is built the same way. All seventeen sets in this block are wired to their
		' own matching attach and detach pair, so a new association needs a field, a line here and
		' both callbacks.
		Me._PI_Defects = New EntitySet(Of PI_Defect)(AddressOf Me.attach_PI_Defects, AddressOf Me.detach_PI_Defects)
		Me._PI_ProjectEntities = New EntitySet(Of PI_ProjectEntity)(AddressOf Me.attach_PI_ProjectEntities, AddressOf Me.detach_PI_ProjectEntities)
		Me._PI_ChecklistExecutions = New EntitySet(Of PI_ChecklistExecution)(AddressOf Me.attach_PI_ChecklistExecutions, AddressOf Me.detach_PI_ChecklistExecutions)
		Me._PI_CED_TagValues = New EntitySet(Of PI_CED_TagValue)(AddressOf Me.attach_PI_CED_TagValues, AddressOf Me.detach_PI_CED_TagValues)
		Me._DormeVelProjectDocuments = New EntitySet(Of DormeVelProjectDocument)(AddressOf Me.attach_DormeVelProjectDocuments, AddressOf Me.detach_DormeVelProjectDocuments)
		Me._PI_ReportGenerations = New EntitySet(Of PI_ReportGeneration)(AddressOf Me.attach_PI_ReportGenerations, AddressOf Me.detach_PI_ReportGenerations)
		Me._PI_InspectionCommunications = New EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
		Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
		Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
		Me._DormeVelAgendamentors = New EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
		' The ten references start with no entity and with HasLoadedOrAssignedValue False. A fresh
		' object can therefore take raw key values, such as ClientId = 40, before any parent
		' object is known.
		Me._DormeVelClientAddress = New EntityRef(Of DormeVelClientAddress)()
		Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)()
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
		' DormeVelEmployeeBasic1 gets its own EntityRef even though it shares the employee type
		' with the line above.
		Me._DormeVelEmployeeBasic1 = New EntityRef(Of DormeVelEmployeeBasic)()
		Me._PI_BPMDefinition = New EntityRef(Of PI_BPMDefinition)()
		Me._PI_GasType = New EntityRef(Of PI_GasType)()
		Me._PI_Entity = New EntityRef(Of PI_Entity)()
		Me._DormeVelProjectSynchronizationStatus = New EntityRef(Of DormeVelProjectSynchronizationStatus)()
		Me._DormeVelMastRelatorioType = New EntityRef(Of DormeVelMastRelatorioType)()
		Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)()
	End Sub
	
	''' <summary>
	''' The database identity fills this key on insert, and AutoSync.OnInsert reads it back after
	''' SubmitChanges. A new object holds 0 until then, and the insert never sends a value set here.
	''' Every child association joins on this key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			' An equal value returns early. Assigning the current value raises no event and leaves
			' the object unmodified.
			If ((Me._ProjectId = value)  _
						= false) Then
				' Changing must come before the field write. A tracker subscribed to this event
				' records the original values at that moment, so writing first could lose the old
				' value or leave the row unmarked as modified.
				Me.SendPropertyChanging
				' The field is written between the two events, so Changing handlers see the old
				' key and Changed handlers see the new one.
				Me._ProjectId = value
				' The name string must match the property name exactly. A misspelling still
				' compiles, but listeners would be told about a member that does not exist.
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' DbType limits the column to 50 characters. The setter does not check length, so longer text
	''' is only caught when the row is saved.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectName", DbType:="VarChar(50)")>  _
	Public Property ProjectName() As String
		Get
			Return Me._ProjectName
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side and compares ordinally.
			' Nothing and "" count as different, and so do "abc" and "ABC", so each of these
			' switches raises events.
			If (String.Equals(Me._ProjectName, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectName = value
				Me.SendPropertyChanged("ProjectName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This column is NOT NULL with CanBeNull false, and a new object starts with Nothing. It must
	''' be given a value before SubmitChanges or the row cannot be saved.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectShortName", DbType:="VarChar(80) NOT NULL", CanBeNull:=false)>  _
	Public Property ProjectShortName() As String
		Get
			Return Me._ProjectShortName
		End Get
		Set
			' Example: assigning Nothing after a real short name passes this test and raises both
			' events, and the NOT NULL rule only fails the save. A name of 81 characters likewise
			' passes here and is rejected by the VarChar(80) column.
			If (String.Equals(Me._ProjectShortName, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectShortName = value
				Me.SendPropertyChanged("ProjectShortName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Int without NOT NULL maps to Nullable(Of Integer), so Nothing saves as NULL and means the
	''' project has no client.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientId", DbType:="Int")>  _
	Public Property ClientId() As System.Nullable(Of Integer)
		Get
			Return Me._ClientId
		End Get
		Set
			' Nullable Equals treats two empty values as equal but treats an empty value as
			' different from a value. Going from Nothing to 0 is therefore a change.
			If (Me._ClientId.Equals(value) = false) Then
				' Once the client reference has been loaded or assigned, this key is locked, and
				' any different value throws ForeignKeyReferenceAlreadyHasValueException. Reading
				' DormeVelClientBasic on an attached object loads it, so after that the client must
				' be changed through the reference property. Assigning the current value never
				' reaches this check.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					' The throw happens before SendPropertyChanging, so a rejected value raises no
					' event and leaves the field unchanged.
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				' Setting the key here does not touch _DormeVelClientBasic or any client's
				' DormeVelProjectBasics collection. Only the reference setter keeps both sides in
				' memory in step.
				Me._ClientId = value
				Me.SendPropertyChanged("ClientId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The same rules as ClientId apply, but for the first manager. A number here, such as 7,
	''' stands for the employee whose EmployeeId is 7, as the association's OtherKey shows.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GestorCommercialId", DbType:="Int")>  _
	Public Property GestorCommercialId() As System.Nullable(Of Integer)
		Get
			Return Me._GestorCommercialId
		End Get
		Set
			If (Me._GestorCommercialId.Equals(value) = false) Then
				' The key is locked once DormeVelEmployeeBasic has been loaded or assigned. After
				' that, change the first manager through that reference.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					' Example: after reading DormeVelEmployeeBasic loads employee 7, setting this
					' to 9 throws. Setting it to 7 again returns early before reaching the check.
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._GestorCommercialId = value
				Me.SendPropertyChanged("GestorCommercialId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="DateTime")>  _
	Public Property StartDate() As System.Nullable(Of Date)
		Get
			Return Me._StartDate
		End Get
		Set
			' Nullable Equals compares the full Date value, including the time of day, so 10:00
			' and 10:01 on the same day count as different.
			If (Me._StartDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StartDate = value
				Me.SendPropertyChanged("StartDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndDate", DbType:="DateTime")>  _
	Public Property EndDate() As System.Nullable(Of Date)
		Get
			Return Me._EndDate
		End Get
		Set
			If (Me._EndDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EndDate = value
				Me.SendPropertyChanged("EndDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTypeId", DbType:="Int")>  _
	Public Property RelatorioTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTypeId
		End Get
		Set
			If (Me._RelatorioTypeId.Equals(value) = false) Then
				' The key is locked once DormeVelMastRelatorioType has been loaded or assigned.
				If Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue Then
					' This throw comes before any event, so a caller catching the exception finds
					' the object exactly as it was.
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._RelatorioTypeId = value
				Me.SendPropertyChanged("RelatorioTypeId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Bit NOT NULL maps to a plain Boolean, so a new object saves False unless set. It has no
	''' "unknown" state, unlike Cancelled and IsCoordinate.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTaxadeUrgencia", DbType:="Bit NOT NULL")>  _
	Public Property IsTaxadeUrgencia() As Boolean
		Get
			Return Me._IsTaxadeUrgencia
		End Get
		Set
			' Both sides are plain Booleans, so the test is simple equality. False to False
			' returns early, and False to True raises both events.
			If ((Me._IsTaxadeUrgencia = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsTaxadeUrgencia = value
				Me.SendPropertyChanged("IsTaxadeUrgencia")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTraducao", DbType:="Bit NOT NULL")>  _
	Public Property IsTraducao() As Boolean
		Get
			Return Me._IsTraducao
		End Get
		Set
			If ((Me._IsTraducao = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsTraducao = value
				Me.SendPropertyChanged("IsTraducao")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientInformation", DbType:="VarChar(8000)")>  _
	Public Property ClientInformation() As String
		Get
			Return Me._ClientInformation
		End Get
		Set
			' String.Equals compares long texts character by character, so a change in only the
			' last of 8000 characters is still detected and raises events.
			If (String.Equals(Me._ClientInformation, value) = false) Then
				Me.SendPropertyChanging
				Me._ClientInformation = value
				Me.SendPropertyChanged("ClientInformation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TecnicoInformation", DbType:="VarChar(8000)")>  _
	Public Property TecnicoInformation() As String
		Get
			Return Me._TecnicoInformation
		End Get
		Set
			If (String.Equals(Me._TecnicoInformation, value) = false) Then
				Me.SendPropertyChanging
				Me._TecnicoInformation = value
				Me.SendPropertyChanged("TecnicoInformation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectSynchronousStatusId", DbType:="Int")>  _
	Public Property ProjectSynchronousStatusId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectSynchronousStatusId
		End Get
		Set
			If (Me._ProjectSynchronousStatusId.Equals(value) = false) Then
				' The key is locked once DormeVelProjectSynchronizationStatus has been loaded or
				' assigned.
				If Me._DormeVelProjectSynchronizationStatus.HasLoadedOrAssignedValue Then
					' Example: a loaded status whose SynchronizationStatusId is 2 locks this key,
					' so assigning 3 here throws. Assigning a different status object through
					' DormeVelProjectSynchronizationStatus instead sets the key to that object's
					' SynchronizationStatusId.
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectSynchronousStatusId = value
				Me.SendPropertyChanged("ProjectSynchronousStatusId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(100)")>  _
	Public Property Address() As String
		Get
			Return Me._Address
		End Get
		Set
			If (String.Equals(Me._Address, value) = false) Then
				Me.SendPropertyChanging
				Me._Address = value
				Me.SendPropertyChanged("Address")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Localidade", DbType:="VarChar(50)")>  _
	Public Property Localidade() As String
		Get
			Return Me._Localidade
		End Get
		Set
			If (String.Equals(Me._Localidade, value) = false) Then
				Me.SendPropertyChanging
				Me._Localidade = value
				Me.SendPropertyChanged("Localidade")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Lattitude", DbType:="VarChar(30)")>  _
	Public Property Lattitude() As String
		Get
			Return Me._Lattitude
		End Get
		Set
			' Values such as "38.72" and "38.720" differ as strings, so switching between them
			' raises events even though they name the same number.
			If (String.Equals(Me._Lattitude, value) = false) Then
				Me.SendPropertyChanging
				Me._Lattitude = value
				Me.SendPropertyChanged("Lattitude")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
	Public Property Longitude() As String
		Get
			Return Me._Longitude
		End Get
		Set
			If (String.Equals(Me._Longitude, value) = false) Then
				Me.SendPropertyChanging
				Me._Longitude = value
				Me.SendPropertyChanged("Longitude")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Conselho", DbType:="VarChar(50)")>  _
	Public Property Conselho() As String
		Get
			Return Me._Conselho
		End Get
		Set
			If (String.Equals(Me._Conselho, value) = false) Then
				Me.SendPropertyChanging
				Me._Conselho = value
				Me.SendPropertyChanged("Conselho")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Distrito", DbType:="VarChar(20)")>  _
	Public Property Distrito() As String
		Get
			Return Me._Distrito
		End Get
		Set
			If (String.Equals(Me._Distrito, value) = false) Then
				Me.SendPropertyChanging
				Me._Distrito = value
				Me.SendPropertyChanged("Distrito")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Mobile", DbType:="VarChar(20)")>  _
	Public Property Mobile() As String
		Get
			Return Me._Mobile
		End Get
		Set
			If (String.Equals(Me._Mobile, value) = false) Then
				Me.SendPropertyChanging
				Me._Mobile = value
				Me.SendPropertyChanged("Mobile")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodigoPostal", DbType:="VarChar(20)")>  _
	Public Property CodigoPostal() As String
		Get
			Return Me._CodigoPostal
		End Get
		Set
			If (String.Equals(Me._CodigoPostal, value) = false) Then
				Me.SendPropertyChanging
				Me._CodigoPostal = value
				Me.SendPropertyChanged("CodigoPostal")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsRelatorioProjectLevel", DbType:="Bit NOT NULL")>  _
	Public Property IsRelatorioProjectLevel() As Boolean
		Get
			Return Me._IsRelatorioProjectLevel
		End Get
		Set
			If ((Me._IsRelatorioProjectLevel = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsRelatorioProjectLevel = value
				Me.SendPropertyChanged("IsRelatorioProjectLevel")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObservations", DbType:="VarChar(4000)")>  _
	Public Property ProjectObservations() As String
		Get
			Return Me._ProjectObservations
		End Get
		Set
			If (String.Equals(Me._ProjectObservations, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectObservations = value
				Me.SendPropertyChanged("ProjectObservations")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter accepts any integer. No reference in this class checks it against a user row, so
	''' only the database can reject an unknown number.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GestorCommercialId2", DbType:="Int")>  _
	Public Property GestorCommercialId2() As System.Nullable(Of Integer)
		Get
			Return Me._GestorCommercialId2
		End Get
		Set
			If (Me._GestorCommercialId2.Equals(value) = false) Then
				' The key is locked once DormeVelEmployeeBasic1 has been loaded or assigned. This
				' lock is independent of the lock on GestorCommercialId.
				If Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue Then
					' Example: with DormeVelEmployeeBasic loaded and DormeVelEmployeeBasic1
					' untouched, setting GestorCommercialId throws, but setting
					' GestorCommercialId2 to 9 succeeds.
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._GestorCommercialId2 = value
				Me.SendPropertyChanged("GestorCommercialId2")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No code here links ClosedDate to Cancelled or IsDeleted, so setting a close date changes
	''' only this column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClosedDate", DbType:="DateTime")>  _
	Public Property ClosedDate() As System.Nullable(Of Date)
		Get
			Return Me._ClosedDate
		End Get
		Set
			If (Me._ClosedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ClosedDate = value
				Me.SendPropertyChanged("ClosedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityId_PI_Entity", DbType:="BigInt")>  _
	Public Property EntityId_PI_Entity() As System.Nullable(Of Long)
		Get
			Return Me._EntityId_PI_Entity
		End Get
		Set
			If (Me._EntityId_PI_Entity.Equals(value) = false) Then
				' The key is locked once PI_Entity has been loaded or assigned.
				If Me._PI_Entity.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EntityId_PI_Entity = value
				Me.SendPropertyChanged("EntityId_PI_Entity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RequestDate", DbType:="DateTime")>  _
	Public Property RequestDate() As System.Nullable(Of Date)
		Get
			Return Me._RequestDate
		End Get
		Set
			If (Me._RequestDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RequestDate = value
				Me.SendPropertyChanged("RequestDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeID", DbType:="Int")>  _
	Public Property PIServiceTypeID() As System.Nullable(Of Integer)
		Get
			Return Me._PIServiceTypeID
		End Get
		Set
			If (Me._PIServiceTypeID.Equals(value) = false) Then
				' The key is locked once PI_TblMasterServiceType has been loaded or assigned.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeID = value
				Me.SendPropertyChanged("PIServiceTypeID")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No reference property in this class guards this key, so it has no lock check. The same holds
	''' for CreatorUserId, ModifierUserId, ID_PI_ContractMaster, TypeofAudit and ID_PI_OrgHierarchy.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusID_PI_StatusInformation", DbType:="Int")>  _
	Public Property StatusID_PI_StatusInformation() As System.Nullable(Of Integer)
		Get
			Return Me._StatusID_PI_StatusInformation
		End Get
		Set
			If (Me._StatusID_PI_StatusInformation.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StatusID_PI_StatusInformation = value
				Me.SendPropertyChanged("StatusID_PI_StatusInformation")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is a nullable bit, so Nothing, False and True are three distinct states. Code testing
	''' for cancellation must treat Nothing separately from False.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Cancelled", DbType:="Bit")>  _
	Public Property Cancelled() As System.Nullable(Of Boolean)
		Get
			Return Me._Cancelled
		End Get
		Set
			' Nullable Equals distinguishes all three states: Nothing to False is a change, and
			' False to False is not.
			If (Me._Cancelled.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Cancelled = value
				Me.SendPropertyChanged("Cancelled")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsCoordinate", DbType:="Bit")>  _
	Public Property IsCoordinate() As System.Nullable(Of Boolean)
		Get
			Return Me._IsCoordinate
		End Get
		Set
			If (Me._IsCoordinate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCoordinate = value
				Me.SendPropertyChanged("IsCoordinate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectCode", DbType:="VarChar(60)")>  _
	Public Property ProjectCode() As String
		Get
			Return Me._ProjectCode
		End Get
		Set
			If (String.Equals(Me._ProjectCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectCode = value
				Me.SendPropertyChanged("ProjectCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_GasType", DbType:="BigInt")>  _
	Public Property ID_PI_GasType() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_GasType
		End Get
		Set
			If (Me._ID_PI_GasType.Equals(value) = false) Then
				' The key is locked once PI_GasType has been loaded or assigned.
				If Me._PI_GasType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_GasType = value
				Me.SendPropertyChanged("ID_PI_GasType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Setting True only flips the column. No code in this class removes the row, clears the child
	''' sets or hides the project from queries.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit NOT NULL")>  _
	Public Property IsDeleted() As Boolean
		Get
			Return Me._IsDeleted
		End Get
		Set
			If ((Me._IsDeleted = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsDeleted = value
				Me.SendPropertyChanged("IsDeleted")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientAddressId_DormeVelClientAddress", DbType:="Int")>  _
	Public Property ClientAddressId_DormeVelClientAddress() As System.Nullable(Of Integer)
		Get
			Return Me._ClientAddressId_DormeVelClientAddress
		End Get
		Set
			If (Me._ClientAddressId_DormeVelClientAddress.Equals(value) = false) Then
				' The key is locked once DormeVelClientAddress has been loaded or assigned.
				If Me._DormeVelClientAddress.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ClientAddressId_DormeVelClientAddress = value
				Me.SendPropertyChanged("ClientAddressId_DormeVelClientAddress")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(1) maps to Nullable(Of Char), holding exactly one character or Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Result", DbType:="Char(1)")>  _
	Public Property Result() As System.Nullable(Of Char)
		Get
			Return Me._Result
		End Get
		Set
			' Example: Nothing to "A"c raises both events, "A"c to "A"c returns early, and "A"c
			' back to Nothing raises both events and saves NULL.
			If (Me._Result.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Result = value
				Me.SendPropertyChanged("Result")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is the only NVarChar text column. The others are VarChar, which keep only characters of
	''' the database code page.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ResultDisplayText", DbType:="NVarChar(200)")>  _
	Public Property ResultDisplayText() As String
		Get
			Return Me._ResultDisplayText
		End Get
		Set
			If (String.Equals(Me._ResultDisplayText, value) = false) Then
				Me.SendPropertyChanging
				Me._ResultDisplayText = value
				Me.SendPropertyChanged("ResultDisplayText")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GEOLocation", DbType:="VarChar(100)")>  _
	Public Property GEOLocation() As String
		Get
			Return Me._GEOLocation
		End Get
		Set
			If (String.Equals(Me._GEOLocation, value) = false) Then
				Me.SendPropertyChanging
				Me._GEOLocation = value
				Me.SendPropertyChanged("GEOLocation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CancelledReason", DbType:="VarChar(500)")>  _
	Public Property CancelledReason() As String
		Get
			Return Me._CancelledReason
		End Get
		Set
			If (String.Equals(Me._CancelledReason, value) = false) Then
				Me.SendPropertyChanging
				Me._CancelledReason = value
				Me.SendPropertyChanged("CancelledReason")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedFrom", DbType:="VarChar(10)")>  _
	Public Property CreatedFrom() As String
		Get
			Return Me._CreatedFrom
		End Get
		Set
			If (String.Equals(Me._CreatedFrom, value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedFrom = value
				Me.SendPropertyChanged("CreatedFrom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_BPMDefinition", DbType:="BigInt")>  _
	Public Property ID_PI_BPMDefinition() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_BPMDefinition
		End Get
		Set
			If (Me._ID_PI_BPMDefinition.Equals(value) = false) Then
				If Me._PI_BPMDefinition.HasLoadedOrAssignedValue Then
					' The key is locked once PI_BPMDefinition has been loaded or assigned.
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_BPMDefinition = value
				Me.SendPropertyChanged("ID_PI_BPMDefinition")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ContractMaster", DbType:="BigInt")>  _
	Public Property ID_PI_ContractMaster() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ContractMaster
		End Get
		Set
			If (Me._ID_PI_ContractMaster.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ContractMaster = value
				Me.SendPropertyChanged("ID_PI_ContractMaster")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(2) is fixed width, and SQL Server pads shorter values with spaces. "A" is read back as
	''' "A ", which String.Equals treats as different from "A".
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApproverStatus", DbType:="Char(2)")>  _
	Public Property ApproverStatus() As String
		Get
			Return Me._ApproverStatus
		End Get
		Set
			' Example: a value read back as "A " and then set to "A" by code counts as a change.
			' The object is marked modified, though the saved column ends up padded to "A " again.
			If (String.Equals(Me._ApproverStatus, value) = false) Then
				Me.SendPropertyChanging
				Me._ApproverStatus = value
				Me.SendPropertyChanged("ApproverStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypeofAudit", DbType:="Int")>  _
	Public Property TypeofAudit() As System.Nullable(Of Integer)
		Get
			Return Me._TypeofAudit
		End Get
		Set
			If (Me._TypeofAudit.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TypeofAudit = value
				Me.SendPropertyChanged("TypeofAudit")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScopeofAudit", DbType:="VarChar(2000)")>  _
	Public Property ScopeofAudit() As String
		Get
			Return Me._ScopeofAudit
		End Get
		Set
			If (String.Equals(Me._ScopeofAudit, value) = false) Then
				Me.SendPropertyChanging
				Me._ScopeofAudit = value
				Me.SendPropertyChanged("ScopeofAudit")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AuditRedirectGUID", DbType:="UniqueIdentifier")>  _
	Public Property AuditRedirectGUID() As System.Nullable(Of System.Guid)
		Get
			Return Me._AuditRedirectGUID
		End Get
		Set
			' Guid equality compares the whole value, so two Guids parsed from the same text in
			' upper and lower case are equal and raise no event.
			If (Me._AuditRedirectGUID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AuditRedirectGUID = value
				Me.SendPropertyChanged("AuditRedirectGUID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_OrgHierarchy", DbType:="BigInt")>  _
	Public Property ID_PI_OrgHierarchy() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_OrgHierarchy
		End Get
		Set
			If (Me._ID_PI_OrgHierarchy.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_OrgHierarchy = value
				Me.SendPropertyChanged("ID_PI_OrgHierarchy")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey and OtherKey both name ProjectId. When the set is loaded, the child rows whose
	''' ProjectId equals this project's ProjectId fill it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectObjectAttribute", Storage:="_DormeVelProjectObjectAttributes", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelProjectObjectAttributes() As EntitySet(Of DormeVelProjectObjectAttribute)
		Get
			' The getter returns the live set, so Add and Remove on the returned object run the
			' callbacks just as Assign does.
			Return Me._DormeVelProjectObjectAttributes
		End Get
		Set
			' Assign replaces the set's contents with the items of value. Each removed or added
			' item passes through the detach or attach callback, so every child's reference is
			' updated one by one.
			Me._DormeVelProjectObjectAttributes.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' For a new project, ProjectId is still 0 when children are added to a set. SubmitChanges
	''' inserts the project first and takes each child's key from its linked parent, so the child
	''' rows get the generated number.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectRelatarioType", Storage:="_DormeVelProjectRelatarioTypes", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelProjectRelatarioTypes() As EntitySet(Of DormeVelProjectRelatarioType)
		Get
			Return Me._DormeVelProjectRelatarioTypes
		End Get
		Set
			Me._DormeVelProjectRelatarioTypes.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' OtherKey must name the child's member exactly. Here it is ProjectID, spelled differently
	''' from this side's ProjectId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelPedidodoEsclarecimentos", ThisKey:="ProjectId", OtherKey:="ProjectID")>  _
	Public Property DormeVelPedidodoEsclarecimentos() As EntitySet(Of DormeVelPedidodoEsclarecimento)
		Get
			Return Me._DormeVelPedidodoEsclarecimentos
		End Get
		Set
			Me._DormeVelPedidodoEsclarecimentos.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelTranInternalMessage", Storage:="_DormeVelTranInternalMessages", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelTranInternalMessages() As EntitySet(Of DormeVelTranInternalMessage)
		Get
			Return Me._DormeVelTranInternalMessages
		End Get
		Set
			Me._DormeVelTranInternalMessages.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectRastrabilidades", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelProjectRastrabilidades() As EntitySet(Of DormeVelProjectRastrabilidade)
		Get
			Return Me._DormeVelProjectRastrabilidades
		End Get
		Set
			Me._DormeVelProjectRastrabilidades.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_TblServiceExecutionResult", Storage:="_PI_TblServiceExecutionResults", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property PI_TblServiceExecutionResults() As EntitySet(Of PI_TblServiceExecutionResult)
		Get
			Return Me._PI_TblServiceExecutionResults
		End Get
		Set
			Me._PI_TblServiceExecutionResults.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectRelatorio", Storage:="_DormeVelProjectRelatorios", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelProjectRelatorios() As EntitySet(Of DormeVelProjectRelatorio)
		Get
			Return Me._DormeVelProjectRelatorios
		End Get
		Set
			Me._DormeVelProjectRelatorios.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The child's key member is ProjectID_DormeVelProjectBasics. Renaming it on either side breaks
	''' this association.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_Defect", Storage:="_PI_Defects", ThisKey:="ProjectId", OtherKey:="ProjectID_DormeVelProjectBasics")>  _
	Public Property PI_Defects() As EntitySet(Of PI_Defect)
		Get
			Return Me._PI_Defects
		End Get
		Set
			Me._PI_Defects.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This OtherKey is ProjectId_DormeVelProjectBasics with a lower-case d, while PI_Defects and
	''' the checklist sets use ProjectID_DormeVelProjectBasics. Each must follow its own child's
	''' spelling.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ProjectEntity", Storage:="_PI_ProjectEntities", ThisKey:="ProjectId", OtherKey:="ProjectId_DormeVelProjectBasics")>  _
	Public Property PI_ProjectEntities() As EntitySet(Of PI_ProjectEntity)
		Get
			Return Me._PI_ProjectEntities
		End Get
		Set
			Me._PI_ProjectEntities.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ChecklistExecution", Storage:="_PI_ChecklistExecutions", ThisKey:="ProjectId", OtherKey:="ProjectID_DormeVelProjectBasics")>  _
	Public Property PI_ChecklistExecutions() As EntitySet(Of PI_ChecklistExecution)
		Get
			Return Me._PI_ChecklistExecutions
		End Get
		Set
			Me._PI_ChecklistExecutions.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The tag value child keys on ProjectID, the same spelling that DormeVelPedidodoEsclarecimento
	''' uses.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_CED_TagValue", Storage:="_PI_CED_TagValues", ThisKey:="ProjectId", OtherKey:="ProjectID")>  _
	Public Property PI_CED_TagValues() As EntitySet(Of PI_CED_TagValue)
		Get
			Return Me._PI_CED_TagValues
		End Get
		Set
			Me._PI_CED_TagValues.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectDocument", Storage:="_DormeVelProjectDocuments", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelProjectDocuments() As EntitySet(Of DormeVelProjectDocument)
		Get
			Return Me._DormeVelProjectDocuments
		End Get
		Set
			Me._DormeVelProjectDocuments.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' PI_ReportGenerations and PI_InspectionCommunications both key on
	''' ProjectId_DormeVelProjectBasics.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ReportGeneration", Storage:="_PI_ReportGenerations", ThisKey:="ProjectId", OtherKey:="ProjectId_DormeVelProjectBasics")>  _
	Public Property PI_ReportGenerations() As EntitySet(Of PI_ReportGeneration)
		Get
			Return Me._PI_ReportGenerations
		End Get
		Set
			Me._PI_ReportGenerations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="ProjectId", OtherKey:="ProjectId_DormeVelProjectBasics")>  _
	Public Property PI_InspectionCommunications() As EntitySet(Of PI_InspectionCommunication)
		Get
			Return Me._PI_InspectionCommunications
		End Get
		Set
			Me._PI_InspectionCommunications.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Checklist details join on ProjectID_DormeVelProjectBasics, as do PI_Defects and
	''' PI_ChecklistExecutions.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ProjectId", OtherKey:="ProjectID_DormeVelProjectBasics")>  _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="ProjectId", OtherKey:="ProjectId")>  _
	Public Property DormeVelAgendamentors() As EntitySet(Of DormeVelAgendamentor)
		Get
			Return Me._DormeVelAgendamentors
		End Get
		Set
			Me._DormeVelAgendamentors.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as the holder of the key. ThisKey names
	''' ClientAddressId_DormeVelClientAddress and OtherKey names the address's ClientAddressId, so
	''' the two numbers must match for the link to load.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientAddress_DormeVelProjectBasic", Storage:="_DormeVelClientAddress", ThisKey:="ClientAddressId_DormeVelClientAddress", OtherKey:="ClientAddressId", IsForeignKey:=true)>  _
	Public Property DormeVelClientAddress() As DormeVelClientAddress
		Get
			' With deferred loading, reading Entity on an attached project may query the address
			' and mark the reference as loaded. That then locks the key setter.
			Return Me._DormeVelClientAddress.Entity
		End Get
		Set
			' previousValue is captured before anything changes, so the project can later be
			' removed from the old address's collection.
			Dim previousValue As DormeVelClientAddress = Me._DormeVelClientAddress.Entity
			' The second test lets an assignment through when the reference holds nothing yet, for
			' instance Nothing on a new object with no parent. The key is still written and the
			' reference then counts as assigned, which locks the
			' ClientAddressId_DormeVelClientAddress setter.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientAddress.HasLoadedOrAssignedValue = false)) Then
				' Changing is raised before either side is touched, so a tracker listening here
				' still sees the old parent and the old key.
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					' The reference is cleared before Remove runs on the old parent. If Remove
					' calls back into this setter with Nothing, the equality test then sees
					' Nothing on both sides with an assigned reference, so the setter returns
					' instead of recursing.
					Me._DormeVelClientAddress.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				' The reference takes the new value before Add runs. If the address's collection
				' calls back into this setter, the test then sees the same object on an assigned
				' reference and returns.
				Me._DormeVelClientAddress.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					' The key field is written directly, bypassing the
					' ClientAddressId_DormeVelClientAddress setter. Its lock check therefore does
					' not throw, and no event names that key; listeners see only
					' "DormeVelClientAddress". For example, assigning an address whose
					' ClientAddressId is 12 sets the key to 12.
					Me._ClientAddressId_DormeVelClientAddress = value.ClientAddressId
				Else
					' Clearing the reference also clears the key, so the saved row gets NULL in
					' that column.
					Me._ClientAddressId_DormeVelClientAddress = CType(Nothing,Nullable(Of Integer))
				End If
				' Only one Changed is raised for the whole swap, named after the reference. The
				' change to the key is reported only through it.
				Me.SendPropertyChanged("DormeVelClientAddress")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey ties this reference to ClientId, and the reference setter writes that field.
	''' Renaming ClientId requires changing this attribute too.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelProjectBasic", Storage:="_DormeVelClientBasic", ThisKey:="ClientId", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			' Example: client A is already loaded and is assigned again. Both tests are False, so
			' the setter returns with no event and no change to any DormeVelProjectBasics
			' collection.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelClientBasic.Entity = Nothing
					' Remove on the old client's collection runs before the project joins the new
					' client's collection, so the project is never listed under both clients at
					' once.
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					' Add puts the project in the new client's DormeVelProjectBasics collection,
					' keeping the client-side list in memory in step with this reference.
					value.DormeVelProjectBasics.Add(Me)
					' Example: assigning a client whose ClientID is 40 sets ClientId to 40 without
					' raising a "ClientId" event.
					Me._ClientId = value.ClientID
				Else
					' Clearing the link sets ClientId to Nothing, whatever number it held before.
					Me._ClientId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey GestorCommercialId ties this reference to the first manager key. The association
	''' name tells it apart from the DormeVelEmployeeBasic1 link, whose name ends in 1.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelProjectBasic", Storage:="_DormeVelEmployeeBasic", ThisKey:="GestorCommercialId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' Example: moving the project from employee 7 to employee 9 passes the first test. It
			' raises one Changing, removes the project from 7's list, adds it to 9's, sets
			' GestorCommercialId to 9 and raises one Changed.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					' The key comes from the new employee, not from the old key, so any earlier
					' raw GestorCommercialId value is overwritten.
					Me._GestorCommercialId = value.EmployeeId
				Else
					Me._GestorCommercialId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is a second, independent link to the employee table, through GestorCommercialId2. Both
	''' links may point at the same employee.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelProjectBasic1", Storage:="_DormeVelEmployeeBasic1", ThisKey:="GestorCommercialId2", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic1() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic1.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelEmployeeBasic1.Entity = Nothing
					' This link uses the employee's DormeVelProjectBasics1 collection, not
					' DormeVelProjectBasics. Swapping them would list the project under the other
					' manager link.
					previousValue.DormeVelProjectBasics1.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic1.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics1.Add(Me)
					' GestorCommercialId2 is the key written here, and this setter never touches
					' _GestorCommercialId.
					Me._GestorCommercialId2 = value.EmployeeId
				Else
					Me._GestorCommercialId2 = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic1")
			End If
		End Set
	End Property
	
	''' <summary>
	''' OtherKey ID names the definition's own key, and the value copied into ID_PI_BPMDefinition is
	''' that ID.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_BPMDefinition_DormeVelProjectBasic", Storage:="_PI_BPMDefinition", ThisKey:="ID_PI_BPMDefinition", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_BPMDefinition() As PI_BPMDefinition
		Get
			Return Me._PI_BPMDefinition.Entity
		End Get
		Set
			Dim previousValue As PI_BPMDefinition = Me._PI_BPMDefinition.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_BPMDefinition.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._PI_BPMDefinition.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._PI_BPMDefinition.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					' Example: a definition with ID 5 sets ID_PI_BPMDefinition to 5 without
					' raising an "ID_PI_BPMDefinition" event.
					Me._ID_PI_BPMDefinition = value.ID
				Else
					Me._ID_PI_BPMDefinition = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_BPMDefinition")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_GasType_DormeVelProjectBasic", Storage:="_PI_GasType", ThisKey:="ID_PI_GasType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_GasType() As PI_GasType
		Get
			Return Me._PI_GasType.Entity
		End Get
		Set
			Dim previousValue As PI_GasType = Me._PI_GasType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_GasType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._PI_GasType.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._PI_GasType.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					Me._ID_PI_GasType = value.ID
				Else
					Me._ID_PI_GasType = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_GasType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelProjectBasic", Storage:="_PI_Entity", ThisKey:="EntityId_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Entity() As PI_Entity
		Get
			Return Me._PI_Entity.Entity
		End Get
		Set
			Dim previousValue As PI_Entity = Me._PI_Entity.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._PI_Entity.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._PI_Entity.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					Me._EntityId_PI_Entity = value.ID
				Else
					' Clearing PI_Entity puts Nothing back into the key, so the saved
					' EntityId_PI_Entity column becomes NULL.
					Me._EntityId_PI_Entity = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Entity")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey and OtherKey differ in name here: ProjectSynchronousStatusId on the project and
	''' SynchronizationStatusId on the status.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectSynchronizationStatus_DormeVelProjectBasic", Storage:="_DormeVelProjectSynchronizationStatus", ThisKey:="ProjectSynchronousStatusId", OtherKey:="SynchronizationStatusId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectSynchronizationStatus() As DormeVelProjectSynchronizationStatus
		Get
			Return Me._DormeVelProjectSynchronizationStatus.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectSynchronizationStatus = Me._DormeVelProjectSynchronizationStatus.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectSynchronizationStatus.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelProjectSynchronizationStatus.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._DormeVelProjectSynchronizationStatus.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					Me._ProjectSynchronousStatusId = value.SynchronizationStatusId
				Else
					Me._ProjectSynchronousStatusId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectSynchronizationStatus")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Both sides of this link use the name RelatorioTypeId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectBasic", Storage:="_DormeVelMastRelatorioType", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastRelatorioType() As DormeVelMastRelatorioType
		Get
			Return Me._DormeVelMastRelatorioType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastRelatorioType = Me._DormeVelMastRelatorioType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelMastRelatorioType.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._DormeVelMastRelatorioType.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					Me._RelatorioTypeId = value.RelatorioTypeId
				Else
					Me._RelatorioTypeId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastRelatorioType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey PIServiceTypeID and OtherKey PIServiceTypeId differ only in case, each following its
	''' own class's spelling.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelProjectBasic", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeID", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.DormeVelProjectBasics.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelProjectBasics.Add(Me)
					Me._PIServiceTypeID = value.PIServiceTypeId
				Else
					Me._PIServiceTypeID = CType(Nothing,Nullable(Of Integer))
				End If
				' As in every reference setter, the event names PI_TblMasterServiceType and never
				' PIServiceTypeID.
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' PropertyChanging carries no member name. Only PropertyChanged says which property moved.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	''' <summary>
	''' Raised only from the column setters and the reference setters, after the value is stored.
	''' The attach and detach callbacks raise only PropertyChanging.
	''' </summary>
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Every setter and every callback sends its Changing notice through here, so an override in a
	''' derived class sees all of them. An override that does not call MyBase.SendPropertyChanging
	''' silences the event for any tracker too.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		' VB exposes the event's hidden PropertyChangingEvent delegate field. Checking it skips
		' raising the event when nobody listens.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike PropertyChanging, each call creates new args carrying the member name. For parent
	''' references that name is the reference property, never its key.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' propertyName is passed through unchecked, so a misspelled name still raises the event.
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' EntitySet calls this when an item enters _DormeVelProjectObjectAttributes, including each
	''' item that Assign adds.
	''' </summary>
	Private Sub attach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
		' Changing is raised on the project before the link is made. The child's
		' DormeVelProjectBasic property then ties the child to this project.
		Me.SendPropertyChanging
		' The assignment runs the child's own DormeVelProjectBasic setter, so the child's events
		' and key handling happen there, not here.
		entity.DormeVelProjectBasic = Me
	End Sub
	
	''' <summary>
	''' Called for each item leaving the set, including the items Assign removes before it adds the
	''' new ones.
	''' </summary>
	Private Sub detach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
		Me.SendPropertyChanging
		' Removal from the set unlinks the child by setting its reference to Nothing.
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectRelatarioTypes(ByVal entity As DormeVelProjectRelatarioType)
		' Only Changing is raised on the project. No PropertyChanged follows for a collection
		' change, so listeners to Changed alone do not hear about it.
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelProjectRelatarioTypes(ByVal entity As DormeVelProjectRelatarioType)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelPedidodoEsclarecimentos(ByVal entity As DormeVelPedidodoEsclarecimento)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelPedidodoEsclarecimentos(ByVal entity As DormeVelPedidodoEsclarecimento)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelTranInternalMessages(ByVal entity As DormeVelTranInternalMessage)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelTranInternalMessages(ByVal entity As DormeVelTranInternalMessage)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_TblServiceExecutionResults(ByVal entity As PI_TblServiceExecutionResult)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_TblServiceExecutionResults(ByVal entity As PI_TblServiceExecutionResult)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	''' <summary>
	''' The child property here is also named DormeVelProjectBasic, although the association's
	''' OtherKey is ProjectID_DormeVelProjectBasics. The callback sets the reference, not the key.
	''' </summary>
	Private Sub attach_PI_Defects(ByVal entity As PI_Defect)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_Defects(ByVal entity As PI_Defect)
		Me.SendPropertyChanging
		' Detach writes Nothing through the same property, so a removed defect no longer points at
		' this project in memory.
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_ProjectEntities(ByVal entity As PI_ProjectEntity)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_ProjectEntities(ByVal entity As PI_ProjectEntity)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutions(ByVal entity As PI_ChecklistExecution)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutions(ByVal entity As PI_ChecklistExecution)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Nothing
	End Sub
	
	''' <summary>
	''' The last pair, for DormeVelAgendamentors, follows the same pattern as the others. Each
	''' collection needs a pair like this, wired up in the constructor.
	''' </summary>
	Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		entity.DormeVelProjectBasic = Me
	End Sub
	
	Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
		Me.SendPropertyChanging
		' After this runs, the child holds no project reference in memory. What its saved key
		' becomes is decided by the child class.
		entity.DormeVelProjectBasic = Nothing
	End Sub
End Class
