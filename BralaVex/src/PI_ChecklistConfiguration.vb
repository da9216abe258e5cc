' Maps one row of the dbo.PI_ChecklistConfiguration table for LINQ to SQL, with one private field
' per column exposed through a property that raises PropertyChanging before and PropertyChanged
' after each real change, so a DataContext can track edits and build updates. Nine EntityRef
' fields hold single related rows whose keys are stored in this row, and four EntitySet fields
' hold rows whose keys point back at ID. Each foreign-key property and its association property
' share one key field. Assigning the association rewrites that field, and once the association is
' loaded or assigned the key property refuses direct changes. The constructor wires the collection
' callbacks that point each added child back at this row, so it must run before any child is
' attached.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

''' <summary>
''' The Table attribute binds the class to the table, and the Column attributes below bind each
''' property by name. Each Storage value names the private field, so when the DataContext fills an
''' object from a query it writes the fields directly. Loading a row therefore raises no change
''' events and does not hit the foreign-key checks in the key setters.
''' </summary>
<Table(Name:="dbo.PI_ChecklistConfiguration")> _
Public Class PI_ChecklistConfiguration
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	

	''' <summary>
	''' One shared instance serves every PropertyChanging notification, so raising the event
	''' allocates nothing. The name is empty because SendPropertyChanging takes no property name. A
	''' listener learns only that this object is about to change, not which member.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	''' <summary>
	''' Integer, not nullable, to match the Int NOT NULL column. A new object holds 0 here until a
	''' key or a DormeVelMastserviceType is assigned.
	''' </summary>
	Private _ServiceTypeID_DormeVelMastServiceType As Integer
	
	Private _TypeID_PI_TblMastTypes As System.Nullable(Of Integer)
	
	Private _Description As String
	
	Private _ParentId As System.Nullable(Of Long)
	
	''' <summary>
	''' A Char field defaults to ChrW(0), so a new row holds that character in the NOT NULL Char(1)
	''' column until Type is set.
	''' </summary>
	Private _Type As Char
	
	Private _Alert As String
	
	Private _ScaleID_PI_tblMastScale As System.Nullable(Of Integer)
	
	Private _MoveTo As System.Nullable(Of Long)
	
	Private _IsActive As Boolean
	
	Private _IsMultiLineObservation As Boolean
	
	Private _tmpExistingServConfiqId As System.Nullable(Of Long)
	
	Private _tmpExistingParentId As System.Nullable(Of Long)
	
	Private _tmpExistingMoveToID As System.Nullable(Of Long)
	
	Private _SortOrder As System.Nullable(Of Long)
	
	Private _HasChild As System.Nullable(Of Boolean)
	
	Private _MultipleAnswers As System.Nullable(Of Boolean)
	
	Private _RiskFactorRequired As System.Nullable(Of Boolean)
	
	Private _AlternateText As String
	
	Private _ParentIDs As String
	
	Private _IsFreeText As System.Nullable(Of Boolean)
	
	Private _BookMarkName As String
	
	Private _HideInReportGen As System.Nullable(Of Boolean)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ID_PI_FormulaHeader As System.Nullable(Of Long)
	
	Private _Alert_Image_Url As String
	
	Private _DefaultDesc As String
	
	Private _IsMandatory As System.Nullable(Of Boolean)
	
	Private _ID_PI_PassCutoffConfiguration As System.Nullable(Of Long)
	
	Private _ID_PI_TblCorrectiveActions_1 As System.Nullable(Of Long)
	
	Private _ID_PI_TblCorrectiveActions_2 As System.Nullable(Of Long)
	
	Private _ID_PI_TblCorrectiveActions_3 As System.Nullable(Of Long)
	
	Private _Is_DynamicAnswer As System.Nullable(Of Boolean)
	
	Private _Expression As String
	
	Private _CompareValueFrom As System.Nullable(Of Decimal)
	
	Private _CompareValueTo As System.Nullable(Of Decimal)
	
	Private _ID_PI_ChecklistConfiguration_Positive As System.Nullable(Of Long)
	
	Private _ID_PI_ChecklistConfiguration_Negative As System.Nullable(Of Long)
	
	Private _Is_Critical As System.Nullable(Of Boolean)
	
	Private _ColumnType As System.Nullable(Of Char)
	
	Private _ID_PI_ChecklistConfiguration_DefaultAnswer As System.Nullable(Of Long)
	
	Private _FreeTextType As String
	
	Private _FreeTextList As String
	
	Private _ID_PI_Articles As System.Nullable(Of Long)
	
	Private _Pre_AttachedImage As String
	
	Private _Terminate As Boolean
	
	Private _RepeatLQ As System.Nullable(Of Boolean)
	
	Private _DynamicFieldMapping As System.Nullable(Of Boolean)
	
	Private _CriticalCombinationRequired As System.Nullable(Of Boolean)
	
	Private _SendToERP As System.Nullable(Of Boolean)
	
	Private _TextoQueixaCliente As String
	
	Private _DescricaoIntervencao As String
	
	Private _PedidoCliente As Boolean
	
	Private _AvariaImobilizante As Boolean
	
	Private _ID_PI_CCCascadingDropdownMaster As System.Nullable(Of Integer)
	
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As System.Nullable(Of Integer)
	
	Private _IncludeObservation As Boolean
	
	Private _UniqueCode As System.Nullable(Of Integer)
	
	Private _IsForceTask As System.Nullable(Of Boolean)
	
	Private _IsForceAttachment As System.Nullable(Of Boolean)
	
	Private _TemplateUniqueCode As System.Nullable(Of Integer)
	
	Private _ID_PI_Tag As System.Nullable(Of Long)
	
	Private _IsUndeletable As System.Nullable(Of Boolean)
	
	Private _ServiceTypeID_CopyResponse As System.Nullable(Of Long)
	
	Private _UniqueCode_CopyResponse As System.Nullable(Of Integer)
	
	Private _CorrectiveActions As String
	
	Private _ID_PI_ChecklistKPI As System.Nullable(Of Long)
	
	Private _IsUploadObservationDocuments As System.Nullable(Of Boolean)
	
	Private _UploadDocumentTo As System.Nullable(Of Char)
	
	Private _ConsentData As System.Nullable(Of Char)
	
	Private _ID_PI_lookupvalues As System.Nullable(Of Long)
	
	Private _TaskType As String
	
	Private _Clause As String
	
	Private _MinValue As System.Nullable(Of Integer)
	
	Private _MaxValue As System.Nullable(Of Integer)
	
	Private _Interval As System.Nullable(Of Decimal)
	
	Private _ID_InternalTable As System.Nullable(Of Long)
	
	Private _ForceTaskType As String
	
	Private _IsHidden As System.Nullable(Of Boolean)
	
	Private _IsForceComments As System.Nullable(Of Boolean)
	
	Private _RPTResponseDisplayType As System.Nullable(Of Char)
	
	Private _RPTResponseHeaderType As System.Nullable(Of Char)
	
	Private _RepeatLQTrans As String
	
	Private _IsCopyResponseToInspection As System.Nullable(Of Boolean)
	
	Private _HideQuestion As System.Nullable(Of Boolean)
	
	Private _SelectOutput As String
	
	''' <summary>
	''' Rows on the many side of the four associations declared at the end of the class. Each
	''' collection is created in the constructor with attach and detach callbacks, and it lives as
	''' long as this object.
	''' </summary>
	Private _PI_CheckListObservations As EntitySet(Of PI_CheckListObservation)
	
	Private _PI_DocumentManagements As EntitySet(Of PI_DocumentManagement)
	
	Private _PI_CED_TagValues As EntitySet(Of PI_CED_TagValue)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	
	''' <summary>
	''' References to single related rows whose keys are held in this row's own columns. Each
	''' EntityRef starts empty, and its HasLoadedOrAssignedValue flag is what the key setters check
	''' before they allow a direct change.
	''' </summary>
	Private _PI_Article As EntityRef(Of PI_Article)
	
	Private _PI_ChecklistKPI As EntityRef(Of PI_ChecklistKPI)
	
	Private _PI_PassCutoffConfiguration As EntityRef(Of PI_PassCutoffConfiguration)
	
	Private _PI_Tag As EntityRef(Of PI_Tag)
	
	Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
	
	Private _PI_TblMastScale As EntityRef(Of PI_TblMastScale)
	
	Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
	
	Private _PI_TblMastType As EntityRef(Of PI_TblMastType)
	
	Private _PI_FormulaHeader As EntityRef(Of PI_FormulaHeader)
	
	''' <summary>
	''' Runs for every object, including those the DataContext materializes, so each collection is
	''' ready with its callbacks before any query result or caller code adds to it.
	''' </summary>
	Public Sub New()
		MyBase.New
		' The two delegates make the EntitySet call attach_* whenever an entity is added,
		' including through Assign, and detach_* whenever one is removed. This keeps each child's
		' back-reference in step with collection membership without the caller setting it.
		Me._PI_CheckListObservations = New EntitySet(Of PI_CheckListObservation)(AddressOf Me.attach_PI_CheckListObservations, AddressOf Me.detach_PI_CheckListObservations)
		Me._PI_DocumentManagements = New EntitySet(Of PI_DocumentManagement)(AddressOf Me.attach_PI_DocumentManagements, AddressOf Me.detach_PI_DocumentManagements)
		Me._PI_CED_TagValues = New EntitySet(Of PI_CED_TagValue)(AddressOf Me.attach_PI_CED_TagValues, AddressOf Me.detach_PI_CED_TagValues)
		Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
		' Setting an EntityRef structure to Nothing gives its default: no entity, no loader and
		' HasLoadedOrAssignedValue False. The matching key properties can therefore be set freely
		' on a new object until an association is assigned.
		Me._PI_Article = Nothing
		Me._PI_ChecklistKPI = Nothing
		Me._PI_PassCutoffConfiguration = Nothing
		Me._PI_Tag = Nothing
		Me._DormeVelRelatorioTemplate = Nothing
		Me._PI_TblMastScale = Nothing
		Me._DormeVelMastserviceType = Nothing
		Me._PI_TblMastType = Nothing
		Me._PI_FormulaHeader = Nothing
	End Sub
	
	''' <summary>
	''' IDENTITY with IsDbGenerated means the database supplies the value on insert.
	''' AutoSync.OnInsert makes the DataContext copy the generated number back into _ID after the
	''' insert. Before submitting, a new object holds 0, and any children linked only through their
	''' key would not yet see the real ID.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' A plain = comparison works here because Long cannot be Nothing. Setting the same ID
			' again raises no events and marks nothing as changed.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ServiceTypeID_DormeVelMastServiceType", DbType:="Int NOT NULL")>  _
	Public Property ServiceTypeID_DormeVelMastServiceType() As Integer
		Get
			Return Me._ServiceTypeID_DormeVelMastServiceType
		End Get
		Set
			If ((Me._ServiceTypeID_DormeVelMastServiceType = value)  _
						= false) Then
				' Once the service type object is loaded or assigned, this key can only change
				' through DormeVelMastserviceType. Setting it directly throws
				' ForeignKeyReferenceAlreadyHasValueException, so the key and the object cannot
				' disagree. Assigning the value already held never throws, because the check sits
				' inside the changed-value branch.
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceTypeID_DormeVelMastServiceType = value
				Me.SendPropertyChanged("ServiceTypeID_DormeVelMastServiceType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_TypeID_PI_TblMastTypes", DbType:="Int")>  _
	Public Property TypeID_PI_TblMastTypes() As System.Nullable(Of Integer)
		Get
			Return Me._TypeID_PI_TblMastTypes
		End Get
		Set
			' Nullable.Equals counts two Nothing values as equal and treats Nothing against 5 as
			' different. For example, clearing a key that is already Nothing raises no events,
			' while 5 to Nothing raises both. The exception check sits inside the branch, so
			' re-assigning the held value is always allowed.
			If (Me._TypeID_PI_TblMastTypes.Equals(value) = false) Then
				If Me._PI_TblMastType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._TypeID_PI_TblMastTypes = value
				Me.SendPropertyChanged("TypeID_PI_TblMastTypes")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The answer type (the PI_TblMastTypes id) of an answer row; reports filter answers by it.
	''' Not mapped: it reads TypeID_PI_TblMastTypes.
	''' </summary>
	Public ReadOnly Property AnswerType() As System.Nullable(Of Integer)
		Get
			' Reads the same field that TypeID_PI_TblMastTypes and PI_TblMastType write, so it
			' reflects either route immediately. It raises no PropertyChanged of its own, so a
			' listener watching "AnswerType" hears nothing when the type changes.
			Return Me._TypeID_PI_TblMastTypes
		End Get
	End Property
	
	''' <summary>
	''' CanBeNull False describes the column, but the setter accepts Nothing and any length. A
	''' Nothing or a text over 500 characters is only met by the database when changes are
	''' submitted.
	''' </summary>
	<Column(Storage:="_Description", DbType:="VarChar(500) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' The shared String.Equals is ordinal and case-sensitive, and it treats Nothing and ""
			' as different. For example, "Abc" to "abc" counts as a change, and so does Nothing to
			' "", which raises events and marks the row as modified.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Holds another row's ID as a plain value with no association in this class. Setting it never
	''' throws, loads nothing and does not touch ParentIDs, HasChild or any collection.
	''' </summary>
	<Column(Storage:="_ParentId", DbType:="BigInt")>  _
	Public Property ParentId() As System.Nullable(Of Long)
		Get
			Return Me._ParentId
		End Get
		Set
			If (Me._ParentId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ParentId = value
				Me.SendPropertyChanged("ParentId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Bracketed because Type is a keyword in Visual Basic. The value is a single Char and cannot
	''' be Nothing, so the NOT NULL Char(1) column always receives a character.
	''' </summary>
	<Column(Storage:="_Type", DbType:="Char(1) NOT NULL")>  _
	Public Property [Type]() As Char
		Get
			Return Me._Type
		End Get
		Set
			If ((Me._Type = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Type = value
				Me.SendPropertyChanged("Type")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Alert", DbType:="VarChar(3000)")>  _
	Public Property Alert() As String
		Get
			Return Me._Alert
		End Get
		Set
			If (String.Equals(Me._Alert, value) = false) Then
				Me.SendPropertyChanging
				Me._Alert = value
				Me.SendPropertyChanged("Alert")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ScaleID_PI_tblMastScale", DbType:="Int")>  _
	Public Property ScaleID_PI_tblMastScale() As System.Nullable(Of Integer)
		Get
			Return Me._ScaleID_PI_tblMastScale
		End Get
		Set
			If (Me._ScaleID_PI_tblMastScale.Equals(value) = false) Then
				If Me._PI_TblMastScale.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ScaleID_PI_tblMastScale = value
				Me.SendPropertyChanged("ScaleID_PI_tblMastScale")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Like ParentId, a BigInt that this class stores without any linked EntityRef. Nothing here
	''' checks that the ID it holds exists.
	''' </summary>
	<Column(Storage:="_MoveTo", DbType:="BigInt")>  _
	Public Property MoveTo() As System.Nullable(Of Long)
		Get
			Return Me._MoveTo
		End Get
		Set
			If (Me._MoveTo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MoveTo = value
				Me.SendPropertyChanged("MoveTo")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Bit NOT NULL maps to a non-nullable Boolean, so a new object is inactive (False) until
	''' IsActive is set.
	''' </summary>
	<Column(Storage:="_IsActive", DbType:="Bit NOT NULL")>  _
	Public Property IsActive() As Boolean
		Get
			Return Me._IsActive
		End Get
		Set
			If ((Me._IsActive = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsMultiLineObservation", DbType:="Bit NOT NULL")>  _
	Public Property IsMultiLineObservation() As Boolean
		Get
			Return Me._IsMultiLineObservation
		End Get
		Set
			If ((Me._IsMultiLineObservation = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsMultiLineObservation = value
				Me.SendPropertyChanged("IsMultiLineObservation")
			End If
		End Set
	End Property
	
	''' <summary>
	''' These three BigInt columns are persisted like any other mapped column. Nothing in this class
	''' fills or clears them, so they keep whatever a caller sets until it is overwritten.
	''' </summary>
	<Column(Storage:="_tmpExistingServConfiqId", DbType:="BigInt")>  _
	Public Property tmpExistingServConfiqId() As System.Nullable(Of Long)
		Get
			Return Me._tmpExistingServConfiqId
		End Get
		Set
			If (Me._tmpExistingServConfiqId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._tmpExistingServConfiqId = value
				Me.SendPropertyChanged("tmpExistingServConfiqId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_tmpExistingParentId", DbType:="BigInt")>  _
	Public Property tmpExistingParentId() As System.Nullable(Of Long)
		Get
			Return Me._tmpExistingParentId
		End Get
		Set
			If (Me._tmpExistingParentId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._tmpExistingParentId = value
				Me.SendPropertyChanged("tmpExistingParentId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_tmpExistingMoveToID", DbType:="BigInt")>  _
	Public Property tmpExistingMoveToID() As System.Nullable(Of Long)
		Get
			Return Me._tmpExistingMoveToID
		End Get
		Set
			If (Me._tmpExistingMoveToID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._tmpExistingMoveToID = value
				Me.SendPropertyChanged("tmpExistingMoveToID")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable, so rows may carry no order value. The class imposes no uniqueness or range among
	''' siblings.
	''' </summary>
	<Column(Storage:="_SortOrder", DbType:="BigInt")>  _
	Public Property SortOrder() As System.Nullable(Of Long)
		Get
			Return Me._SortOrder
		End Get
		Set
			If (Me._SortOrder.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SortOrder = value
				Me.SendPropertyChanged("SortOrder")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A stored flag, not computed. Adding rows to the collections of this class does not update
	''' it, and nothing else in the class updates it either, so it can disagree with the actual
	''' children until a caller sets it.
	''' </summary>
	<Column(Storage:="_HasChild", DbType:="Bit")>  _
	Public Property HasChild() As System.Nullable(Of Boolean)
		Get
			Return Me._HasChild
		End Get
		Set
			If (Me._HasChild.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._HasChild = value
				Me.SendPropertyChanged("HasChild")
			End If
		End Set
	End Property
	
	<Column(Storage:="_MultipleAnswers", DbType:="Bit")>  _
	Public Property MultipleAnswers() As System.Nullable(Of Boolean)
		Get
			Return Me._MultipleAnswers
		End Get
		Set
			If (Me._MultipleAnswers.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MultipleAnswers = value
				Me.SendPropertyChanged("MultipleAnswers")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RiskFactorRequired", DbType:="Bit")>  _
	Public Property RiskFactorRequired() As System.Nullable(Of Boolean)
		Get
			Return Me._RiskFactorRequired
		End Get
		Set
			If (Me._RiskFactorRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RiskFactorRequired = value
				Me.SendPropertyChanged("RiskFactorRequired")
			End If
		End Set
	End Property
	
	<Column(Storage:="_AlternateText", DbType:="NVarChar(3000)")>  _
	Public Property AlternateText() As String
		Get
			Return Me._AlternateText
		End Get
		Set
			If (String.Equals(Me._AlternateText, value) = false) Then
				Me.SendPropertyChanging
				Me._AlternateText = value
				Me.SendPropertyChanged("AlternateText")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Free text capped at 200 characters by its column. The class does not derive it from ParentId
	''' or check it against ParentId.
	''' </summary>
	<Column(Storage:="_ParentIDs", DbType:="NVarChar(200)")>  _
	Public Property ParentIDs() As String
		Get
			Return Me._ParentIDs
		End Get
		Set
			If (String.Equals(Me._ParentIDs, value) = false) Then
				Me.SendPropertyChanging
				Me._ParentIDs = value
				Me.SendPropertyChanged("ParentIDs")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsFreeText", DbType:="Bit")>  _
	Public Property IsFreeText() As System.Nullable(Of Boolean)
		Get
			Return Me._IsFreeText
		End Get
		Set
			If (Me._IsFreeText.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsFreeText = value
				Me.SendPropertyChanged("IsFreeText")
			End If
		End Set
	End Property
	
	<Column(Storage:="_BookMarkName", DbType:="NVarChar(100)")>  _
	Public Property BookMarkName() As String
		Get
			Return Me._BookMarkName
		End Get
		Set
			If (String.Equals(Me._BookMarkName, value) = false) Then
				Me.SendPropertyChanging
				Me._BookMarkName = value
				Me.SendPropertyChanged("BookMarkName")
			End If
		End Set
	End Property
	
	<Column(Storage:="_HideInReportGen", DbType:="Bit")>  _
	Public Property HideInReportGen() As System.Nullable(Of Boolean)
		Get
			Return Me._HideInReportGen
		End Get
		Set
			If (Me._HideInReportGen.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._HideInReportGen = value
				Me.SendPropertyChanged("HideInReportGen")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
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
	
	''' <summary>
	''' Audit columns that this class never sets itself. Creation and modification dates and user
	''' ids hold only what callers assign, and Nothing is stored as NULL.
	''' </summary>
	<Column(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Column(Storage:="_ModifierUserId", DbType:="Int")>  _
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
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
	''' <summary>
	''' The key of PI_FormulaHeader. Once that association is loaded or assigned, changing this key
	''' directly throws ForeignKeyReferenceAlreadyHasValueException, so the change must go through
	''' PI_FormulaHeader.
	''' </summary>
	<Column(Storage:="_ID_PI_FormulaHeader", DbType:="BigInt")>  _
	Public Property ID_PI_FormulaHeader() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_FormulaHeader
		End Get
		Set
			If (Me._ID_PI_FormulaHeader.Equals(value) = false) Then
				If Me._PI_FormulaHeader.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_FormulaHeader = value
				Me.SendPropertyChanged("ID_PI_FormulaHeader")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Alert_Image_Url", DbType:="VarChar(200)")>  _
	Public Property Alert_Image_Url() As String
		Get
			Return Me._Alert_Image_Url
		End Get
		Set
			If (String.Equals(Me._Alert_Image_Url, value) = false) Then
				Me.SendPropertyChanging
				Me._Alert_Image_Url = value
				Me.SendPropertyChanged("Alert_Image_Url")
			End If
		End Set
	End Property
	
	<Column(Storage:="_DefaultDesc", DbType:="VarChar(500)")>  _
	Public Property DefaultDesc() As String
		Get
			Return Me._DefaultDesc
		End Get
		Set
			If (String.Equals(Me._DefaultDesc, value) = false) Then
				Me.SendPropertyChanging
				Me._DefaultDesc = value
				Me.SendPropertyChanged("DefaultDesc")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsMandatory", DbType:="Bit")>  _
	Public Property IsMandatory() As System.Nullable(Of Boolean)
		Get
			Return Me._IsMandatory
		End Get
		Set
			If (Me._IsMandatory.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsMandatory = value
				Me.SendPropertyChanged("IsMandatory")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Shares its field with PI_PassCutoffConfiguration. Once that reference holds a loaded or
	''' assigned value, only the association can change this key.
	''' </summary>
	<Column(Storage:="_ID_PI_PassCutoffConfiguration", DbType:="BigInt")>  _
	Public Property ID_PI_PassCutoffConfiguration() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_PassCutoffConfiguration
		End Get
		Set
			If (Me._ID_PI_PassCutoffConfiguration.Equals(value) = false) Then
				If Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_PassCutoffConfiguration = value
				Me.SendPropertyChanged("ID_PI_PassCutoffConfiguration")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Unlike the keys above, the three corrective-action ids have no EntityRef in this class. They
	''' can always be set directly, and they are independent of the CorrectiveActions text column.
	''' </summary>
	<Column(Storage:="_ID_PI_TblCorrectiveActions_1", DbType:="BigInt")>  _
	Public Property ID_PI_TblCorrectiveActions_1() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TblCorrectiveActions_1
		End Get
		Set
			If (Me._ID_PI_TblCorrectiveActions_1.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_TblCorrectiveActions_1 = value
				Me.SendPropertyChanged("ID_PI_TblCorrectiveActions_1")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_TblCorrectiveActions_2", DbType:="BigInt")>  _
	Public Property ID_PI_TblCorrectiveActions_2() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TblCorrectiveActions_2
		End Get
		Set
			If (Me._ID_PI_TblCorrectiveActions_2.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_TblCorrectiveActions_2 = value
				Me.SendPropertyChanged("ID_PI_TblCorrectiveActions_2")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_TblCorrectiveActions_3", DbType:="BigInt")>  _
	Public Property ID_PI_TblCorrectiveActions_3() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_TblCorrectiveActions_3
		End Get
		Set
			If (Me._ID_PI_TblCorrectiveActions_3.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_TblCorrectiveActions_3 = value
				Me.SendPropertyChanged("ID_PI_TblCorrectiveActions_3")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Is_DynamicAnswer", DbType:="Bit")>  _
	Public Property Is_DynamicAnswer() As System.Nullable(Of Boolean)
		Get
			Return Me._Is_DynamicAnswer
		End Get
		Set
			If (Me._Is_DynamicAnswer.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Is_DynamicAnswer = value
				Me.SendPropertyChanged("Is_DynamicAnswer")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(10) holds at most ten characters. The setter does not check the length or parse the
	''' text.
	''' </summary>
	<Column(Storage:="_Expression", DbType:="NVarChar(10)")>  _
	Public Property Expression() As String
		Get
			Return Me._Expression
		End Get
		Set
			If (String.Equals(Me._Expression, value) = false) Then
				Me.SendPropertyChanging
				Me._Expression = value
				Me.SendPropertyChanged("Expression")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(9,2) allows seven digits before the point and two after, so the widest value is
	''' 9999999.99. The class does not check that CompareValueFrom is at most CompareValueTo.
	''' </summary>
	<Column(Storage:="_CompareValueFrom", DbType:="Decimal(9,2)")>  _
	Public Property CompareValueFrom() As System.Nullable(Of Decimal)
		Get
			Return Me._CompareValueFrom
		End Get
		Set
			If (Me._CompareValueFrom.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CompareValueFrom = value
				Me.SendPropertyChanged("CompareValueFrom")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CompareValueTo", DbType:="Decimal(9,2)")>  _
	Public Property CompareValueTo() As System.Nullable(Of Decimal)
		Get
			Return Me._CompareValueTo
		End Get
		Set
			If (Me._CompareValueTo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CompareValueTo = value
				Me.SendPropertyChanged("CompareValueTo")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The Positive, Negative and DefaultAnswer ids are BigInt values with no association in this
	''' class. Assigning them neither throws nor loads a related row.
	''' </summary>
	<Column(Storage:="_ID_PI_ChecklistConfiguration_Positive", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistConfiguration_Positive() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistConfiguration_Positive
		End Get
		Set
			If (Me._ID_PI_ChecklistConfiguration_Positive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration_Positive = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration_Positive")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_ChecklistConfiguration_Negative", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistConfiguration_Negative() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistConfiguration_Negative
		End Get
		Set
			If (Me._ID_PI_ChecklistConfiguration_Negative.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration_Negative = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration_Negative")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable Bit, so three states reach the database: True, False and NULL. Code reading it must
	''' decide how Nothing counts.
	''' </summary>
	<Column(Storage:="_Is_Critical", DbType:="Bit")>  _
	Public Property Is_Critical() As System.Nullable(Of Boolean)
		Get
			Return Me._Is_Critical
		End Get
		Set
			If (Me._Is_Critical.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Is_Critical = value
				Me.SendPropertyChanged("Is_Critical")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable(Of Char) lets the Char(1) column hold NULL, which is distinct from any character.
	''' Nullable.Equals compares both presence and the character.
	''' </summary>
	<Column(Storage:="_ColumnType", DbType:="Char(1)")>  _
	Public Property ColumnType() As System.Nullable(Of Char)
		Get
			Return Me._ColumnType
		End Get
		Set
			If (Me._ColumnType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ColumnType = value
				Me.SendPropertyChanged("ColumnType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_ChecklistConfiguration_DefaultAnswer", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistConfiguration_DefaultAnswer() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistConfiguration_DefaultAnswer
		End Get
		Set
			If (Me._ID_PI_ChecklistConfiguration_DefaultAnswer.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration_DefaultAnswer = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration_DefaultAnswer")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(2) is fixed-length in SQL Server, so a one-letter value such as "A" is stored padded to
	''' "A ". Because String.Equals is exact, assigning "A" to a row loaded with "A " counts as a
	''' change and raises events.
	''' </summary>
	<Column(Storage:="_FreeTextType", DbType:="Char(2)")>  _
	Public Property FreeTextType() As String
		Get
			Return Me._FreeTextType
		End Get
		Set
			If (String.Equals(Me._FreeTextType, value) = false) Then
				Me.SendPropertyChanging
				Me._FreeTextType = value
				Me.SendPropertyChanged("FreeTextType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Up to 2000 characters, stored as given. The setter does not split, parse or validate the
	''' list.
	''' </summary>
	<Column(Storage:="_FreeTextList", DbType:="NVarChar(2000)")>  _
	Public Property FreeTextList() As String
		Get
			Return Me._FreeTextList
		End Get
		Set
			If (String.Equals(Me._FreeTextList, value) = false) Then
				Me.SendPropertyChanging
				Me._FreeTextList = value
				Me.SendPropertyChanged("FreeTextList")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The key of PI_Article. Setting it after the article is loaded or assigned throws, so the
	''' field and the reference cannot name different rows.
	''' </summary>
	<Column(Storage:="_ID_PI_Articles", DbType:="BigInt")>  _
	Public Property ID_PI_Articles() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Articles
		End Get
		Set
			If (Me._ID_PI_Articles.Equals(value) = false) Then
				If Me._PI_Article.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Articles = value
				Me.SendPropertyChanged("ID_PI_Articles")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Pre_AttachedImage", DbType:="VarChar(100)")>  _
	Public Property Pre_AttachedImage() As String
		Get
			Return Me._Pre_AttachedImage
		End Get
		Set
			If (String.Equals(Me._Pre_AttachedImage, value) = false) Then
				Me.SendPropertyChanging
				Me._Pre_AttachedImage = value
				Me.SendPropertyChanged("Pre_AttachedImage")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Bit NOT NULL, so the value is always True or False and a new object starts at False.
	''' </summary>
	<Column(Storage:="_Terminate", DbType:="Bit NOT NULL")>  _
	Public Property Terminate() As Boolean
		Get
			Return Me._Terminate
		End Get
		Set
			If ((Me._Terminate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Terminate = value
				Me.SendPropertyChanged("Terminate")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RepeatLQ", DbType:="Bit")>  _
	Public Property RepeatLQ() As System.Nullable(Of Boolean)
		Get
			Return Me._RepeatLQ
		End Get
		Set
			If (Me._RepeatLQ.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RepeatLQ = value
				Me.SendPropertyChanged("RepeatLQ")
			End If
		End Set
	End Property
	
	<Column(Storage:="_DynamicFieldMapping", DbType:="Bit")>  _
	Public Property DynamicFieldMapping() As System.Nullable(Of Boolean)
		Get
			Return Me._DynamicFieldMapping
		End Get
		Set
			If (Me._DynamicFieldMapping.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DynamicFieldMapping = value
				Me.SendPropertyChanged("DynamicFieldMapping")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CriticalCombinationRequired", DbType:="Bit")>  _
	Public Property CriticalCombinationRequired() As System.Nullable(Of Boolean)
		Get
			Return Me._CriticalCombinationRequired
		End Get
		Set
			If (Me._CriticalCombinationRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CriticalCombinationRequired = value
				Me.SendPropertyChanged("CriticalCombinationRequired")
			End If
		End Set
	End Property
	
	<Column(Storage:="_SendToERP", DbType:="Bit")>  _
	Public Property SendToERP() As System.Nullable(Of Boolean)
		Get
			Return Me._SendToERP
		End Get
		Set
			If (Me._SendToERP.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SendToERP = value
				Me.SendPropertyChanged("SendToERP")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(MAX) has no practical length cap. Comparing two large texts in the setter costs
	''' time in proportion to their length.
	''' </summary>
	<Column(Storage:="_TextoQueixaCliente", DbType:="NVarChar(MAX)")>  _
	Public Property TextoQueixaCliente() As String
		Get
			Return Me._TextoQueixaCliente
		End Get
		Set
			If (String.Equals(Me._TextoQueixaCliente, value) = false) Then
				Me.SendPropertyChanging
				Me._TextoQueixaCliente = value
				Me.SendPropertyChanged("TextoQueixaCliente")
			End If
		End Set
	End Property
	
	<Column(Storage:="_DescricaoIntervencao", DbType:="NVarChar(MAX)")>  _
	Public Property DescricaoIntervencao() As String
		Get
			Return Me._DescricaoIntervencao
		End Get
		Set
			If (String.Equals(Me._DescricaoIntervencao, value) = false) Then
				Me.SendPropertyChanging
				Me._DescricaoIntervencao = value
				Me.SendPropertyChanged("DescricaoIntervencao")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Both flags map to Bit NOT NULL and default to False on a new object, unlike the nullable Bit
	''' columns nearby.
	''' </summary>
	<Column(Storage:="_PedidoCliente", DbType:="Bit NOT NULL")>  _
	Public Property PedidoCliente() As Boolean
		Get
			Return Me._PedidoCliente
		End Get
		Set
			If ((Me._PedidoCliente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PedidoCliente = value
				Me.SendPropertyChanged("PedidoCliente")
			End If
		End Set
	End Property
	
	<Column(Storage:="_AvariaImobilizante", DbType:="Bit NOT NULL")>  _
	Public Property AvariaImobilizante() As Boolean
		Get
			Return Me._AvariaImobilizante
		End Get
		Set
			If ((Me._AvariaImobilizante = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AvariaImobilizante = value
				Me.SendPropertyChanged("AvariaImobilizante")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Int, not BigInt, and with no association in this class. Any integer can be stored without a
	''' check.
	''' </summary>
	<Column(Storage:="_ID_PI_CCCascadingDropdownMaster", DbType:="Int")>  _
	Public Property ID_PI_CCCascadingDropdownMaster() As System.Nullable(Of Integer)
		Get
			Return Me._ID_PI_CCCascadingDropdownMaster
		End Get
		Set
			If (Me._ID_PI_CCCascadingDropdownMaster.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_CCCascadingDropdownMaster = value
				Me.SendPropertyChanged("ID_PI_CCCascadingDropdownMaster")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Shares its field with DormeVelRelatorioTemplate, whose RelatorioTemplateId is written here
	''' when a template is assigned.
	''' </summary>
	<Column(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int")>  _
	Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
		End Get
		Set
			If (Me._RelatorioTemplateId_DormeVelRelatorioTemplate.Equals(value) = false) Then
				' Once DormeVelRelatorioTemplate is loaded or assigned, changing this key directly
				' throws.
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IncludeObservation", DbType:="Bit NOT NULL")>  _
	Public Property IncludeObservation() As Boolean
		Get
			Return Me._IncludeObservation
		End Get
		Set
			If ((Me._IncludeObservation = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IncludeObservation = value
				Me.SendPropertyChanged("IncludeObservation")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable Int. Despite the column's purpose, nothing in this class prevents two rows from
	''' holding the same value.
	''' </summary>
	<Column(Storage:="_UniqueCode", DbType:="Int")>  _
	Public Property UniqueCode() As System.Nullable(Of Integer)
		Get
			Return Me._UniqueCode
		End Get
		Set
			If (Me._UniqueCode.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._UniqueCode = value
				Me.SendPropertyChanged("UniqueCode")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsForceTask", DbType:="Bit")>  _
	Public Property IsForceTask() As System.Nullable(Of Boolean)
		Get
			Return Me._IsForceTask
		End Get
		Set
			If (Me._IsForceTask.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsForceTask = value
				Me.SendPropertyChanged("IsForceTask")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsForceAttachment", DbType:="Bit")>  _
	Public Property IsForceAttachment() As System.Nullable(Of Boolean)
		Get
			Return Me._IsForceAttachment
		End Get
		Set
			If (Me._IsForceAttachment.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsForceAttachment = value
				Me.SendPropertyChanged("IsForceAttachment")
			End If
		End Set
	End Property
	
	<Column(Storage:="_TemplateUniqueCode", DbType:="Int")>  _
	Public Property TemplateUniqueCode() As System.Nullable(Of Integer)
		Get
			Return Me._TemplateUniqueCode
		End Get
		Set
			If (Me._TemplateUniqueCode.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TemplateUniqueCode = value
				Me.SendPropertyChanged("TemplateUniqueCode")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The key of PI_Tag. Direct changes are refused once PI_Tag is loaded or assigned.
	''' </summary>
	<Column(Storage:="_ID_PI_Tag", DbType:="BigInt")>  _
	Public Property ID_PI_Tag() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Tag
		End Get
		Set
			If (Me._ID_PI_Tag.Equals(value) = false) Then
				If Me._PI_Tag.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Tag = value
				Me.SendPropertyChanged("ID_PI_Tag")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsUndeletable", DbType:="Bit")>  _
	Public Property IsUndeletable() As System.Nullable(Of Boolean)
		Get
			Return Me._IsUndeletable
		End Get
		Set
			If (Me._IsUndeletable.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsUndeletable = value
				Me.SendPropertyChanged("IsUndeletable")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Declared BigInt while ServiceTypeID_DormeVelMastServiceType is Int, so comparing the two needs
	''' a widening conversion.
	''' </summary>
	<Column(Storage:="_ServiceTypeID_CopyResponse", DbType:="BigInt")>  _
	Public Property ServiceTypeID_CopyResponse() As System.Nullable(Of Long)
		Get
			Return Me._ServiceTypeID_CopyResponse
		End Get
		Set
			If (Me._ServiceTypeID_CopyResponse.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ServiceTypeID_CopyResponse = value
				Me.SendPropertyChanged("ServiceTypeID_CopyResponse")
			End If
		End Set
	End Property
	
	<Column(Storage:="_UniqueCode_CopyResponse", DbType:="Int")>  _
	Public Property UniqueCode_CopyResponse() As System.Nullable(Of Integer)
		Get
			Return Me._UniqueCode_CopyResponse
		End Get
		Set
			If (Me._UniqueCode_CopyResponse.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._UniqueCode_CopyResponse = value
				Me.SendPropertyChanged("UniqueCode_CopyResponse")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CorrectiveActions", DbType:="NVarChar(2000)")>  _
	Public Property CorrectiveActions() As String
		Get
			Return Me._CorrectiveActions
		End Get
		Set
			If (String.Equals(Me._CorrectiveActions, value) = false) Then
				Me.SendPropertyChanging
				Me._CorrectiveActions = value
				Me.SendPropertyChanged("CorrectiveActions")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Shares its field with PI_ChecklistKPI, and direct changes throw after that reference is
	''' loaded or assigned.
	''' </summary>
	<Column(Storage:="_ID_PI_ChecklistKPI", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistKPI() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistKPI
		End Get
		Set
			If (Me._ID_PI_ChecklistKPI.Equals(value) = false) Then
				If Me._PI_ChecklistKPI.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistKPI = value
				Me.SendPropertyChanged("ID_PI_ChecklistKPI")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsUploadObservationDocuments", DbType:="Bit")>  _
	Public Property IsUploadObservationDocuments() As System.Nullable(Of Boolean)
		Get
			Return Me._IsUploadObservationDocuments
		End Get
		Set
			If (Me._IsUploadObservationDocuments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsUploadObservationDocuments = value
				Me.SendPropertyChanged("IsUploadObservationDocuments")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(1) values that may also be NULL. Nothing here restricts which characters are allowed.
	''' </summary>
	<Column(Storage:="_UploadDocumentTo", DbType:="Char(1)")>  _
	Public Property UploadDocumentTo() As System.Nullable(Of Char)
		Get
			Return Me._UploadDocumentTo
		End Get
		Set
			If (Me._UploadDocumentTo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._UploadDocumentTo = value
				Me.SendPropertyChanged("UploadDocumentTo")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ConsentData", DbType:="Char(1)")>  _
	Public Property ConsentData() As System.Nullable(Of Char)
		Get
			Return Me._ConsentData
		End Get
		Set
			If (Me._ConsentData.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ConsentData = value
				Me.SendPropertyChanged("ConsentData")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_lookupvalues", DbType:="BigInt")>  _
	Public Property ID_PI_lookupvalues() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_lookupvalues
		End Get
		Set
			If (Me._ID_PI_lookupvalues.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_lookupvalues = value
				Me.SendPropertyChanged("ID_PI_lookupvalues")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The same Char(2) padding applies as for FreeTextType, so a one-character value read back
	''' from the database can carry a trailing space.
	''' </summary>
	<Column(Storage:="_TaskType", DbType:="Char(2)")>  _
	Public Property TaskType() As String
		Get
			Return Me._TaskType
		End Get
		Set
			If (String.Equals(Me._TaskType, value) = false) Then
				Me.SendPropertyChanging
				Me._TaskType = value
				Me.SendPropertyChanged("TaskType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Clause", DbType:="NVarChar(100)")>  _
	Public Property Clause() As String
		Get
			Return Me._Clause
		End Get
		Set
			If (String.Equals(Me._Clause, value) = false) Then
				Me.SendPropertyChanging
				Me._Clause = value
				Me.SendPropertyChanged("Clause")
			End If
		End Set
	End Property
	
	''' <summary>
	''' MinValue and MaxValue are independent nullable Ints. Nothing here checks MinValue &lt;=
	''' MaxValue or that Interval fits between them.
	''' </summary>
	<Column(Storage:="_MinValue", DbType:="Int")>  _
	Public Property MinValue() As System.Nullable(Of Integer)
		Get
			Return Me._MinValue
		End Get
		Set
			If (Me._MinValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MinValue = value
				Me.SendPropertyChanged("MinValue")
			End If
		End Set
	End Property
	
	<Column(Storage:="_MaxValue", DbType:="Int")>  _
	Public Property MaxValue() As System.Nullable(Of Integer)
		Get
			Return Me._MaxValue
		End Get
		Set
			If (Me._MaxValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaxValue = value
				Me.SendPropertyChanged("MaxValue")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(6,3) allows three digits before the point and three after, so the widest value is
	''' 999.999.
	''' </summary>
	<Column(Storage:="_Interval", DbType:="Decimal(6,3)")>  _
	Public Property Interval() As System.Nullable(Of Decimal)
		Get
			Return Me._Interval
		End Get
		Set
			If (Me._Interval.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Interval = value
				Me.SendPropertyChanged("Interval")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_InternalTable", DbType:="BigInt")>  _
	Public Property ID_InternalTable() As System.Nullable(Of Long)
		Get
			Return Me._ID_InternalTable
		End Get
		Set
			If (Me._ID_InternalTable.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_InternalTable = value
				Me.SendPropertyChanged("ID_InternalTable")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ForceTaskType", DbType:="Char(2)")>  _
	Public Property ForceTaskType() As String
		Get
			Return Me._ForceTaskType
		End Get
		Set
			If (String.Equals(Me._ForceTaskType, value) = false) Then
				Me.SendPropertyChanging
				Me._ForceTaskType = value
				Me.SendPropertyChanged("ForceTaskType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsHidden", DbType:="Bit")>  _
	Public Property IsHidden() As System.Nullable(Of Boolean)
		Get
			Return Me._IsHidden
		End Get
		Set
			If (Me._IsHidden.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsHidden = value
				Me.SendPropertyChanged("IsHidden")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsForceComments", DbType:="Bit")>  _
	Public Property IsForceComments() As System.Nullable(Of Boolean)
		Get
			Return Me._IsForceComments
		End Get
		Set
			If (Me._IsForceComments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsForceComments = value
				Me.SendPropertyChanged("IsForceComments")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The two RPT columns are nullable single characters stored as given, and NULL is allowed.
	''' </summary>
	<Column(Storage:="_RPTResponseDisplayType", DbType:="Char(1)")>  _
	Public Property RPTResponseDisplayType() As System.Nullable(Of Char)
		Get
			Return Me._RPTResponseDisplayType
		End Get
		Set
			If (Me._RPTResponseDisplayType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RPTResponseDisplayType = value
				Me.SendPropertyChanged("RPTResponseDisplayType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RPTResponseHeaderType", DbType:="Char(1)")>  _
	Public Property RPTResponseHeaderType() As System.Nullable(Of Char)
		Get
			Return Me._RPTResponseHeaderType
		End Get
		Set
			If (Me._RPTResponseHeaderType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RPTResponseHeaderType = value
				Me.SendPropertyChanged("RPTResponseHeaderType")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RepeatLQTrans", DbType:="VarChar(200)")>  _
	Public Property RepeatLQTrans() As String
		Get
			Return Me._RepeatLQTrans
		End Get
		Set
			If (String.Equals(Me._RepeatLQTrans, value) = false) Then
				Me.SendPropertyChanging
				Me._RepeatLQTrans = value
				Me.SendPropertyChanged("RepeatLQTrans")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsCopyResponseToInspection", DbType:="Bit")>  _
	Public Property IsCopyResponseToInspection() As System.Nullable(Of Boolean)
		Get
			Return Me._IsCopyResponseToInspection
		End Get
		Set
			If (Me._IsCopyResponseToInspection.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCopyResponseToInspection = value
				Me.SendPropertyChanged("IsCopyResponseToInspection")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Each setter in this class follows the same order: compare, SendPropertyChanging, write the
	''' field, SendPropertyChanged with the property name. The tracker therefore sees the object
	''' before it changes.
	''' </summary>
	<Column(Storage:="_HideQuestion", DbType:="Bit")>  _
	Public Property HideQuestion() As System.Nullable(Of Boolean)
		Get
			Return Me._HideQuestion
		End Get
		Set
			If (Me._HideQuestion.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._HideQuestion = value
				Me.SendPropertyChanged("HideQuestion")
			End If
		End Set
	End Property
	
	<Column(Storage:="_SelectOutput", DbType:="VarChar(100)")>  _
	Public Property SelectOutput() As String
		Get
			Return Me._SelectOutput
		End Get
		Set
			If (String.Equals(Me._SelectOutput, value) = false) Then
				Me.SendPropertyChanging
				Me._SelectOutput = value
				Me.SendPropertyChanged("SelectOutput")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Rows whose ServiceConfiqID equals this row's ID. The collection can be enumerated or added
	''' to, and each add passes through attach_PI_CheckListObservations.
	''' </summary>
	<Association(Name:="PI_ChecklistConfiguration_PI_CheckListObservation", Storage:="_PI_CheckListObservations", ThisKey:="ID", OtherKey:="ServiceConfiqID")>  _
	Public Property PI_CheckListObservations() As EntitySet(Of PI_CheckListObservation)
		Get
			Return Me._PI_CheckListObservations
		End Get
		Set
			' Assign replaces the collection's contents with the given sequence. Removed items
			' pass through the detach callback and added ones through the attach callback, so
			' back-references follow the new membership.
			Me._PI_CheckListObservations.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_ChecklistConfiguration_PI_DocumentManagement", Storage:="_PI_DocumentManagements", ThisKey:="ID", OtherKey:="ID_PI_ChecklistConfiguration")>  _
	Public Property PI_DocumentManagements() As EntitySet(Of PI_DocumentManagement)
		Get
			Return Me._PI_DocumentManagements
		End Get
		Set
			Me._PI_DocumentManagements.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Joins on the child's ID_PI_ChecklistConfiguration_Level column, not on a column named after
	''' this table as the other three collections do.
	''' </summary>
	<Association(Name:="PI_ChecklistConfiguration_PI_CED_TagValue", Storage:="_PI_CED_TagValues", ThisKey:="ID", OtherKey:="ID_PI_ChecklistConfiguration_Level")>  _
	Public Property PI_CED_TagValues() As EntitySet(Of PI_CED_TagValue)
		Get
			Return Me._PI_CED_TagValues
		End Get
		Set
			Me._PI_CED_TagValues.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_ChecklistConfiguration_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_ChecklistConfiguration")>  _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as the holder of the key (ID_PI_Articles) that matches
	''' PI_Article.ID.
	''' </summary>
	<Association(Name:="PI_Article_PI_ChecklistConfiguration", Storage:="_PI_Article", ThisKey:="ID_PI_Articles", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Article() As PI_Article
		Get
			' Reading Entity may run a query through the DataContext when this row came from the
			' database and the article is not loaded yet. After that, HasLoadedOrAssignedValue is
			' True.
			Return Me._PI_Article.Entity
		End Get
		Set
			Dim previousValue As PI_Article = Me._PI_Article.Entity
			' Proceeds when the article differs or the reference has never been loaded or
			' assigned. For example, on a new object, assigning Nothing still enters: both are
			' Nothing, but the flag is False, so the reference becomes assigned and the key is
			' cleared.
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_Article.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is emptied before Remove is called on the old article's
				' collection. If that removal leads back into this setter with Nothing,
				' previousValue is Nothing and the reference is already assigned, so the guard
				' returns.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Article.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_Article.Entity = value
				If (Not (value) Is Nothing) Then
					' The article's collection is updated before the key, and the key is written
					' to the field directly. The public ID_PI_Articles setter would throw now that
					' the reference holds a value.
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ID_PI_Articles = value.ID
				Else
					Me._ID_PI_Articles = Nothing
				End If
				' The event carries "PI_Article" only, so a listener watching "ID_PI_Articles" is
				' not told that the key changed with it.
				Me.SendPropertyChanged("PI_Article")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same pattern as PI_Article: detach from the old KPI, attach to the new one, then copy its ID
	''' into the key field or clear it to Nothing.
	''' </summary>
	<Association(Name:="PI_ChecklistKPI_PI_ChecklistConfiguration", Storage:="_PI_ChecklistKPI", ThisKey:="ID_PI_ChecklistKPI", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistKPI() As PI_ChecklistKPI
		Get
			Return Me._PI_ChecklistKPI.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistKPI = Me._PI_ChecklistKPI.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_ChecklistKPI.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistKPI.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_ChecklistKPI.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ID_PI_ChecklistKPI = value.ID
				Else
					Me._ID_PI_ChecklistKPI = Nothing
				End If
				Me.SendPropertyChanged("PI_ChecklistKPI")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Moves this row between pass-cutoff configurations and keeps ID_PI_PassCutoffConfiguration
	''' equal to the assigned object's ID.
	''' </summary>
	<Association(Name:="PI_PassCutoffConfiguration_PI_ChecklistConfiguration", Storage:="_PI_PassCutoffConfiguration", ThisKey:="ID_PI_PassCutoffConfiguration", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_PassCutoffConfiguration() As PI_PassCutoffConfiguration
		Get
			Return Me._PI_PassCutoffConfiguration.Entity
		End Get
		Set
			Dim previousValue As PI_PassCutoffConfiguration = Me._PI_PassCutoffConfiguration.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_PassCutoffConfiguration.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_PassCutoffConfiguration.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ID_PI_PassCutoffConfiguration = value.ID
				Else
					Me._ID_PI_PassCutoffConfiguration = Nothing
				End If
				Me.SendPropertyChanged("PI_PassCutoffConfiguration")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same order of steps as the other references. Assigning Nothing leaves ID_PI_Tag as Nothing
	''' after removing this row from the old tag's collection.
	''' </summary>
	<Association(Name:="PI_Tag_PI_ChecklistConfiguration", Storage:="_PI_Tag", ThisKey:="ID_PI_Tag", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Tag() As PI_Tag
		Get
			Return Me._PI_Tag.Entity
		End Get
		Set
			Dim previousValue As PI_Tag = Me._PI_Tag.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_Tag.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Tag.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_Tag.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ID_PI_Tag = value.ID
				Else
					Me._ID_PI_Tag = Nothing
				End If
				Me.SendPropertyChanged("PI_Tag")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Matches on the template's RelatorioTemplateId rather than an ID, and copies that value into
	''' the key field when a template is assigned.
	''' </summary>
	<Association(Name:="DormeVelRelatorioTemplate_PI_ChecklistConfiguration", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)>  _
	Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
		Get
			Return Me._DormeVelRelatorioTemplate.Entity
		End Get
		Set
			Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelRelatorioTemplate.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The related key is ScaleId on the scale row. Assigning a scale with ScaleId 7 sets
	''' ScaleID_PI_tblMastScale to 7, and assigning Nothing clears it.
	''' </summary>
	<Association(Name:="PI_TblMastScale_PI_ChecklistConfiguration", Storage:="_PI_TblMastScale", ThisKey:="ScaleID_PI_tblMastScale", OtherKey:="ScaleId", IsForeignKey:=true)>  _
	Public Property PI_TblMastScale() As PI_TblMastScale
		Get
			Return Me._PI_TblMastScale.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastScale = Me._PI_TblMastScale.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_TblMastScale.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastScale.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_TblMastScale.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ScaleID_PI_tblMastScale = value.ScaleId
				Else
					Me._ScaleID_PI_tblMastScale = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMastScale")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The only reference whose key column is NOT NULL, so clearing it cannot store NULL.
	''' </summary>
	<Association(Name:="DormeVelMastserviceType_PI_ChecklistConfiguration", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeID_DormeVelMastServiceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastserviceType() As DormeVelMastserviceType
		Get
			Return Me._DormeVelMastserviceType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ServiceTypeID_DormeVelMastServiceType = value.ServiceTypeId
				Else
					' Nothing converted to Integer is 0, so clearing the service type leaves the
					' key at 0, and that 0 is what gets submitted unless another type is assigned.
					Me._ServiceTypeID_DormeVelMastServiceType = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Writing _TypeID_PI_TblMastTypes here also changes what AnswerType returns, but only
	''' "PI_TblMastType" is raised as changed.
	''' </summary>
	<Association(Name:="PI_TblMastType_PI_ChecklistConfiguration", Storage:="_PI_TblMastType", ThisKey:="TypeID_PI_TblMastTypes", OtherKey:="TypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMastType() As PI_TblMastType
		Get
			Return Me._PI_TblMastType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastType = Me._PI_TblMastType.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_TblMastType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastType.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_TblMastType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._TypeID_PI_TblMastTypes = value.TypeId
				Else
					Me._TypeID_PI_TblMastTypes = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMastType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Keeps ID_PI_FormulaHeader equal to the assigned header's ID, or Nothing when the header is
	''' cleared.
	''' </summary>
	<Association(Name:="PI_FormulaHeader_PI_ChecklistConfiguration", Storage:="_PI_FormulaHeader", ThisKey:="ID_PI_FormulaHeader", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_FormulaHeader() As PI_FormulaHeader
		Get
			Return Me._PI_FormulaHeader.Entity
		End Get
		Set
			Dim previousValue As PI_FormulaHeader = Me._PI_FormulaHeader.Entity
			If ((Object.Equals(previousValue, value)  _
						= false)  _
						OrElse (Me._PI_FormulaHeader.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_FormulaHeader.Entity = Nothing
					previousValue.PI_ChecklistConfigurations.Remove(Me)
				End If
				Me._PI_FormulaHeader.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistConfigurations.Add(Me)
					Me._ID_PI_FormulaHeader = value.ID
				Else
					Me._ID_PI_FormulaHeader = Nothing
				End If
				Me.SendPropertyChanged("PI_FormulaHeader")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The DataContext change tracker listens to PropertyChanging to record the original values
	''' before the first edit. PropertyChanged serves bindings and other listeners.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Raises the event only when a handler is attached, and always with the shared empty-name
	''' arguments. Derived classes can override it to add behavior before each change.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Allocates fresh arguments carrying the property or association name that changed. It is
	''' called only after the field has been written, so a handler reading the property sees the new
	''' value.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Called by the EntitySet when an observation is added. It tells the tracker this row is
	''' changing, then points the observation's back-reference at this row.
	''' </summary>
	Private Sub attach_PI_CheckListObservations(ByVal entity As PI_CheckListObservation)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Me
	End Sub
	
	''' <summary>
	''' Called when an observation leaves the collection. It clears the observation's
	''' back-reference, which leaves that observation without a parent configuration in memory.
	''' </summary>
	Private Sub detach_PI_CheckListObservations(ByVal entity As PI_CheckListObservation)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Nothing
	End Sub
	
	''' <summary>
	''' Same as the observation callbacks, applied to document rows added to PI_DocumentManagements.
	''' </summary>
	Private Sub attach_PI_DocumentManagements(ByVal entity As PI_DocumentManagement)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Me
	End Sub
	
	Private Sub detach_PI_DocumentManagements(ByVal entity As PI_DocumentManagement)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Nothing
	End Sub
	
	''' <summary>
	''' The tag value's back-reference is set to this row. The collection itself joins on the tag
	''' value's _Level key.
	''' </summary>
	Private Sub attach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Me
	End Sub
	
	Private Sub detach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Nothing
	End Sub
	
	''' <summary>
	''' Sets each added execution detail's back-reference to this row. The matching detach callback
	''' below clears it again on removal.
	''' </summary>
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistConfiguration = Nothing
	End Sub
End Class
