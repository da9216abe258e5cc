' Maps one row of the template table to an object that a LINQ to SQL DataContext can track and
' save. Each scalar setter raises PropertyChanging, stores the value and raises PropertyChanged,
' and it does so only when the new value differs from the stored one. The constructor creates
' thirteen child collections as EntitySets, each wired to the attach and detach methods at the
' bottom; these point an added child at this template or clear that link when the child is
' removed. Four parent links are EntityRefs whose setters move the template from the old parent's
' collection to the new one and copy the parent's key into the matching foreign-key field. Each of
' those four foreign keys refuses a direct change once its reference is loaded or assigned, so a
' key and its reference cannot drift apart. The static empty PropertyChangingEventArgs is the only
' state shared across instances.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


''' <summary>
''' This maps one row of dbo.DormeVelRelatorioTemplate. It raises change events so that edits to
''' its values and links can be tracked and later saved.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelRelatorioTemplate")>  _
Public Class DormeVelRelatorioTemplate
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One args object with an empty property name is shared by every instance, so
	''' SendPropertyChanging allocates nothing and never says which property is about to change.
	''' Listeners learn only that this object is about to be edited.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Stays 0 on a new object until the row is inserted; the column mapping lets the database
	''' generate the value and copies it back after the insert.
	''' </summary>
	Private _RelatorioTemplateId As Integer
	
	''' <summary>
	''' Backs a column mapped as not nullable with at most 500 characters, but the setter checks
	''' neither, so Nothing or a longer string is only met when the row is written.
	''' </summary>
	Private _RelatorioTemplate As String
	
	Private _Observation As String
	
	''' <summary>
	''' Foreign key kept in step with _DormeVelMastRelatorioType. The reference setter writes this
	''' field directly, and the RelatorioTypeId setter refuses to change it once that reference is
	''' loaded or assigned.
	''' </summary>
	Private _RelatorioTypeId As System.Nullable(Of Integer)
	
	Private _NaturezaId As System.Nullable(Of Integer)
	
	Private _Description As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Foreign key owned by _DormeVelMastserviceType1. It is not the key for
	''' _DormeVelMastserviceType, which uses _ID_DormeVelMastserviceType even though both references
	''' point at the same parent type.
	''' </summary>
	Private _ServiceTypeId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Foreign key owned by _PI_TblMasterServiceType; it is copied from the parent's
	''' PIServiceTypeId when that reference is set.
	''' </summary>
	Private _PIServiceTypeId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Non-nullable, so a new object starts as False and is saved as False unless something assigns
	''' it.
	''' </summary>
	Private _IsDefault As Boolean
	
	''' <summary>
	''' A new object holds the Char default until TemplateType is assigned; the column stores
	''' exactly one character, which the Char type already guarantees.
	''' </summary>
	Private _TemplateType As Char
	
	''' <summary>
	''' Foreign key owned by _DormeVelMastserviceType. The two keys into the same parent table are
	''' independent and may hold different values.
	''' </summary>
	Private _ID_DormeVelMastserviceType As System.Nullable(Of Integer)
	
	Private _AttachReport As System.Nullable(Of Boolean)
	
	Private _OutputType As String
	
	Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)
	
	Private _IsServiceTemplate As System.Nullable(Of Boolean)
	
	Private _AnswerType As System.Nullable(Of Boolean)
	
	Private _DefaultBookMarkValue As String
	
	Private _IsReportVersion As System.Nullable(Of Boolean)
	
	''' <summary>
	''' Each EntitySet field is created once in the constructor and never replaced. The matching
	''' property setter copies items into it instead, so the attach and detach callbacks stay wired.
	''' </summary>
	Private _DormeVelRelatorioTemplateVersions As EntitySet(Of DormeVelRelatorioTemplateVersion)
	
	Private _DormeVelTemplateMapingItems As EntitySet(Of DormeVelTemplateMapingItem)
	
	Private _DormeVelProjectRelatorios As EntitySet(Of DormeVelProjectRelatorio)
	
	Private _PI_AdHocReportGenerations As EntitySet(Of PI_AdHocReportGeneration)
	
	Private _PI_tblRelatorioTemplateUsers As EntitySet(Of PI_tblRelatorioTemplateUser)
	
	Private _ConditionalBookMarks As EntitySet(Of ConditionalBookMark)
	
	Private _PI_InspectionLetters As EntitySet(Of PI_InspectionLetter)
	
	Private _PI_Jobs_Schedules As EntitySet(Of PI_Jobs_Schedule)
	
	Private _PI_ReportGenerations As EntitySet(Of PI_ReportGeneration)
	
	Private _PI_InspectionCommunications As EntitySet(Of PI_InspectionCommunication)
	
	Private _PI_Jobs_Completeds As EntitySet(Of PI_Jobs_Completed)
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Private _PI_TblMasterServiceTypes As EntitySet(Of PI_TblMasterServiceType)
	
	''' <summary>
	''' EntityRef is a structure. The constructor resets each reference to its empty default, which
	''' holds no entity and reports no loaded or assigned value until a query loads it or its
	''' property is set.
	''' </summary>
	Private _DormeVelMastRelatorioType As EntityRef(Of DormeVelMastRelatorioType)
	
	Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
	
	''' <summary>
	''' Second reference to the same parent type, joined through _ServiceTypeId rather than
	''' _ID_DormeVelMastserviceType.
	''' </summary>
	Private _DormeVelMastserviceType1 As EntityRef(Of DormeVelMastserviceType)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
	''' <summary>
	''' Builds every child collection with this instance's callbacks, so adding a child to any of
	''' them, or removing one, runs the matching private attach or detach method below.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._DormeVelRelatorioTemplateVersions = New EntitySet(Of DormeVelRelatorioTemplateVersion)(AddressOf Me.attach_DormeVelRelatorioTemplateVersions, AddressOf Me.detach_DormeVelRelatorioTemplateVersions)
		Me._DormeVelTemplateMapingItems = New EntitySet(Of DormeVelTemplateMapingItem)(AddressOf Me.attach_DormeVelTemplateMapingItems, AddressOf Me.detach_DormeVelTemplateMapingItems)
		Me._DormeVelProjectRelatorios = New EntitySet(Of DormeVelProjectRelatorio)(AddressOf Me.attach_DormeVelProjectRelatorios, AddressOf Me.detach_DormeVelProjectRelatorios)
		Me._PI_AdHocReportGenerations = New EntitySet(Of PI_AdHocReportGeneration)(AddressOf Me.attach_PI_AdHocReportGenerations, AddressOf Me.detach_PI_AdHocReportGenerations)
		Me._PI_tblRelatorioTemplateUsers = New EntitySet(Of PI_tblRelatorioTemplateUser)(AddressOf Me.attach_PI_tblRelatorioTemplateUsers, AddressOf Me.detach_PI_tblRelatorioTemplateUsers)
		Me._ConditionalBookMarks = New EntitySet(Of ConditionalBookMark)(AddressOf Me.attach_ConditionalBookMarks, AddressOf Me.detach_ConditionalBookMarks)
		Me._PI_InspectionLetters = New EntitySet(Of PI_InspectionLetter)(AddressOf Me.attach_PI_InspectionLetters, AddressOf Me.detach_PI_InspectionLetters)
		Me._PI_Jobs_Schedules = New EntitySet(Of PI_Jobs_Schedule)(AddressOf Me.attach_PI_Jobs_Schedules, AddressOf Me.detach_PI_Jobs_Schedules)
		Me._PI_ReportGenerations = New EntitySet(Of PI_ReportGeneration)(AddressOf Me.attach_PI_ReportGenerations, AddressOf Me.detach_PI_ReportGenerations)
		Me._PI_InspectionCommunications = New EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
		Me._PI_Jobs_Completeds = New EntitySet(Of PI_Jobs_Completed)(AddressOf Me.attach_PI_Jobs_Completeds, AddressOf Me.detach_PI_Jobs_Completeds)
		Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
		Me._PI_TblMasterServiceTypes = New EntitySet(Of PI_TblMasterServiceType)(AddressOf Me.attach_PI_TblMasterServiceTypes, AddressOf Me.detach_PI_TblMasterServiceTypes)
		' Setting an EntityRef structure to Nothing gives its default state, in which
		' HasLoadedOrAssignedValue is false. The raw key setters are therefore allowed until a
		' reference is loaded or set. The first assignment to each reference property also runs,
		' even when the new value equals the current empty entity.
		Me._DormeVelMastRelatorioType = Nothing
		Me._DormeVelMastserviceType = Nothing
		Me._DormeVelMastserviceType1 = Nothing
		Me._PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' The database generates this key and it is read back on insert. Because Storage names the
	''' field, the loaded value goes straight into _RelatorioTemplateId without passing through this
	''' setter's events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplateId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property RelatorioTemplateId() As Integer
		Get
			Return Me._RelatorioTemplateId
		End Get
		Set
			' Assigning the value already held does nothing, so no event fires and a change
			' tracker sees no edit. For example, setting 12 when the field is already 12 is
			' skipped.
			If ((Me._RelatorioTemplateId = value)  _
						= false) Then
				' The changing event is raised before the field is overwritten so a listener can
				' still read the old value. SendPropertyChanged follows with the property name
				' once the new value is stored.
				Me.SendPropertyChanging
				Me._RelatorioTemplateId = value
				Me.SendPropertyChanged("RelatorioTemplateId")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTemplate", DbType:="VarChar(500) NOT NULL", CanBeNull:=false)>  _
	Public Property RelatorioTemplate() As String
		Get
			Return Me._RelatorioTemplate
		End Get
		Set
			' The shared String.Equals treats two Nothing values as equal and Nothing against any
			' non-null string as unequal, so this comparison never throws when either side is
			' Nothing.
			If (String.Equals(Me._RelatorioTemplate, value) = false) Then
				Me.SendPropertyChanging
				Me._RelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplate")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="VarChar(2000)")>  _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set
			If (String.Equals(Me._Observation, value) = false) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTypeId", DbType:="Int")>  _
	Public Property RelatorioTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTypeId
		End Get
		Set
			' Nullable Equals compares by value. Nothing against Nothing counts as equal and
			' raises nothing, while Nothing against 3, or 3 against 4, counts as a change and
			' reaches the reference guard below.
			If (Me._RelatorioTypeId.Equals(value) = false) Then
				' Once the reference is loaded or assigned, the key can only change through
				' the DormeVelMastRelatorioType property. Setting the raw key would leave the
				' reference pointing at a different row, so this throws
				' ForeignKeyReferenceAlreadyHasValueException.
				If Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTypeId = value
				Me.SendPropertyChanged("RelatorioTypeId")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId", DbType:="Int")>  _
	Public Property NaturezaId() As System.Nullable(Of Integer)
		Get
			Return Me._NaturezaId
		End Get
		Set
			' No reference in this class is tied to NaturezaId, so unlike RelatorioTypeId it can
			' be changed at any time without the ForeignKeyReferenceAlreadyHasValueException
			' check.
			If (Me._NaturezaId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NaturezaId = value
				Me.SendPropertyChanged("NaturezaId")
			End If
			
		End Set
	End Property
	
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
	''' CreatorUserId, CreationDate, ModifierUserId and ModifiedDate are not filled anywhere in this
	''' class. Each stays Nothing until a caller assigns it, and an assignment only raises the usual
	''' change events.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeId", DbType:="Int")>  _
	Public Property ServiceTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._ServiceTypeId
		End Get
		Set
			If (Me._ServiceTypeId.Equals(value) = false) Then
				' The key is locked to DormeVelMastserviceType1 once that reference is loaded or
				' assigned. Change it through the reference instead.
				If Me._DormeVelMastserviceType1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceTypeId = value
				Me.SendPropertyChanged("ServiceTypeId")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId", DbType:="Int")>  _
	Public Property PIServiceTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._PIServiceTypeId
		End Get
		Set
			If (Me._PIServiceTypeId.Equals(value) = false) Then
				' The guard checks _PI_TblMasterServiceType, the reference whose setter copies the
				' parent's PIServiceTypeId into this field. Once that reference is loaded or set,
				' change the key through PI_TblMasterServiceType instead.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId = value
				Me.SendPropertyChanged("PIServiceTypeId")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDefault", DbType:="Bit NOT NULL")>  _
	Public Property IsDefault() As Boolean
		Get
			Return Me._IsDefault
		End Get
		Set
			' Plain Boolean comparison, so assigning False to a field that already holds False
			' raises no events.
			If ((Me._IsDefault = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsDefault = value
				Me.SendPropertyChanged("IsDefault")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TemplateType", DbType:="Char(1) NOT NULL")>  _
	Public Property TemplateType() As Char
		Get
			Return Me._TemplateType
		End Get
		Set
			If ((Me._TemplateType = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TemplateType = value
				Me.SendPropertyChanged("TemplateType")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_DormeVelMastserviceType", DbType:="Int")>  _
	Public Property ID_DormeVelMastserviceType() As System.Nullable(Of Integer)
		Get
			Return Me._ID_DormeVelMastserviceType
		End Get
		Set
			If (Me._ID_DormeVelMastserviceType.Equals(value) = false) Then
				' The key is locked to the DormeVelMastserviceType reference, not to
				' DormeVelMastserviceType1. Each of the two keys into that table guards its own
				' reference.
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_DormeVelMastserviceType = value
				Me.SendPropertyChanged("ID_DormeVelMastserviceType")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AttachReport", DbType:="Bit")>  _
	Public Property AttachReport() As System.Nullable(Of Boolean)
		Get
			Return Me._AttachReport
		End Get
		Set
			If (Me._AttachReport.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AttachReport = value
				Me.SendPropertyChanged("AttachReport")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OutputType", DbType:="VarChar(5)")>  _
	Public Property OutputType() As String
		Get
			Return Me._OutputType
		End Get
		Set
			' The column allows five characters, but the setter accepts a string of any length;
			' the limit lives only in the column mapping.
			If (String.Equals(Me._OutputType, value) = false) Then
				Me.SendPropertyChanging
				Me._OutputType = value
				Me.SendPropertyChanged("OutputType")
			End If
			
		End Set
	End Property
	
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsServiceTemplate", DbType:="Bit")>  _
	Public Property IsServiceTemplate() As System.Nullable(Of Boolean)
		Get
			Return Me._IsServiceTemplate
		End Get
		Set
			' The nullable flags here and below have three distinct states. Moving from Nothing to
			' False, or from False to Nothing, counts as a change and raises both events.
			If (Me._IsServiceTemplate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsServiceTemplate = value
				Me.SendPropertyChanged("IsServiceTemplate")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AnswerType", DbType:="Bit")>  _
	Public Property AnswerType() As System.Nullable(Of Boolean)
		Get
			Return Me._AnswerType
		End Get
		Set
			If (Me._AnswerType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AnswerType = value
				Me.SendPropertyChanged("AnswerType")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DefaultBookMarkValue", DbType:="VarChar(50)")>  _
	Public Property DefaultBookMarkValue() As String
		Get
			Return Me._DefaultBookMarkValue
		End Get
		Set
			If (String.Equals(Me._DefaultBookMarkValue, value) = false) Then
				Me.SendPropertyChanging
				Me._DefaultBookMarkValue = value
				Me.SendPropertyChanged("DefaultBookMarkValue")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsReportVersion", DbType:="Bit")>  _
	Public Property IsReportVersion() As System.Nullable(Of Boolean)
		Get
			Return Me._IsReportVersion
		End Get
		Set
			If (Me._IsReportVersion.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsReportVersion = value
				Me.SendPropertyChanged("IsReportVersion")
			End If
			
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_DormeVelRelatorioTemplateVersion", Storage:="_DormeVelRelatorioTemplateVersions", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId")>  _
	Public Property DormeVelRelatorioTemplateVersions() As EntitySet(Of DormeVelRelatorioTemplateVersion)
		Get
			Return Me._DormeVelRelatorioTemplateVersions
		End Get
		Set
			' Assign copies the items of value into the existing set instead of replacing the
			' field, so the set keeps the callbacks the constructor wired.
			Me._DormeVelRelatorioTemplateVersions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_DormeVelTemplateMapingItem", Storage:="_DormeVelTemplateMapingItems", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId")>  _
	Public Property DormeVelTemplateMapingItems() As EntitySet(Of DormeVelTemplateMapingItem)
		Get
			Return Me._DormeVelTemplateMapingItems
		End Get
		Set
			Me._DormeVelTemplateMapingItems.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' These children match on their TemplateId column, so the child's key name differs from this
	''' side's RelatorioTemplateId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_DormeVelProjectRelatorio", Storage:="_DormeVelProjectRelatorios", ThisKey:="RelatorioTemplateId", OtherKey:="TemplateId")>  _
	Public Property DormeVelProjectRelatorios() As EntitySet(Of DormeVelProjectRelatorio)
		Get
			Return Me._DormeVelProjectRelatorios
		End Get
		Set
			Me._DormeVelProjectRelatorios.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The child column is RelatorioTemplateId_DormeVelRelatorioTemplate, unlike the versions and
	''' mapping items, which use RelatorioTemplateId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_AdHocReportGeneration", Storage:="_PI_AdHocReportGenerations", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_AdHocReportGenerations() As EntitySet(Of PI_AdHocReportGeneration)
		Get
			Return Me._PI_AdHocReportGenerations
		End Get
		Set
			Me._PI_AdHocReportGenerations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_tblRelatorioTemplateUser", Storage:="_PI_tblRelatorioTemplateUsers", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_tblRelatorioTemplateUsers() As EntitySet(Of PI_tblRelatorioTemplateUser)
		Get
			Return Me._PI_tblRelatorioTemplateUsers
		End Get
		Set
			Me._PI_tblRelatorioTemplateUsers.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_ConditionalBookMark", Storage:="_ConditionalBookMarks", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property ConditionalBookMarks() As EntitySet(Of ConditionalBookMark)
		Get
			Return Me._ConditionalBookMarks
		End Get
		Set
			Me._ConditionalBookMarks.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Inspection letters and inspection communications match on a child column named
	''' RelatorioTemplateId, while most other PI_ collections use
	''' RelatorioTemplateId_DormeVelRelatorioTemplate.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_InspectionLetter", Storage:="_PI_InspectionLetters", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId")>  _
	Public Property PI_InspectionLetters() As EntitySet(Of PI_InspectionLetter)
		Get
			Return Me._PI_InspectionLetters
		End Get
		Set
			Me._PI_InspectionLetters.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_Jobs_Schedule", Storage:="_PI_Jobs_Schedules", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_Jobs_Schedules() As EntitySet(Of PI_Jobs_Schedule)
		Get
			Return Me._PI_Jobs_Schedules
		End Get
		Set
			Me._PI_Jobs_Schedules.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_ReportGeneration", Storage:="_PI_ReportGenerations", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_ReportGenerations() As EntitySet(Of PI_ReportGeneration)
		Get
			Return Me._PI_ReportGenerations
		End Get
		Set
			Me._PI_ReportGenerations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId")>  _
	Public Property PI_InspectionCommunications() As EntitySet(Of PI_InspectionCommunication)
		Get
			Return Me._PI_InspectionCommunications
		End Get
		Set
			Me._PI_InspectionCommunications.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_Jobs_Completed", Storage:="_PI_Jobs_Completeds", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_Jobs_Completeds() As EntitySet(Of PI_Jobs_Completed)
		Get
			Return Me._PI_Jobs_Completeds
		End Get
		Set
			Me._PI_Jobs_Completeds.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
		Get
			Return Me._PI_ChecklistConfigurations
		End Get
		Set
			Me._PI_ChecklistConfigurations.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The only collection whose item type is also the type of one of this class's single
	''' references.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioTemplate_PI_TblMasterServiceType", Storage:="_PI_TblMasterServiceTypes", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId_DormeVelRelatorioTemplate")>  _
	Public Property PI_TblMasterServiceTypes() As EntitySet(Of PI_TblMasterServiceType)
		Get
			Return Me._PI_TblMasterServiceTypes
		End Get
		Set
			Me._PI_TblMasterServiceTypes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelRelatorioTemplate", Storage:="_DormeVelMastRelatorioType", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastRelatorioType() As DormeVelMastRelatorioType
		Get
			' Reading Entity may load the parent from the database when the reference is not yet
			' loaded and deferred loading is on; otherwise it returns the stored entity or
			' Nothing.
			Return Me._DormeVelMastRelatorioType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastRelatorioType = Me._DormeVelMastRelatorioType.Entity
			' Runs when the parent differs or the reference has never been loaded or assigned. For
			' example, on a new object, assigning Nothing still runs: it stores Nothing, sets the
			' key to Nothing and marks the reference assigned. After that, setting RelatorioTypeId
			' directly throws.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is emptied before the old parent drops this template. If that
				' parent's removal callback sets this property to Nothing again, the equality
				' check above finds nothing to change and stops the loop.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastRelatorioType.Entity = Nothing
					previousValue.DormeVelRelatorioTemplates.Remove(Me)
				End If
				' Storing the new parent before Add means that a callback from the parent's
				' collection setting this property to the same parent is skipped by the equality
				' check.
				Me._DormeVelMastRelatorioType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioTemplates.Add(Me)
					' The key is written to the field rather than through RelatorioTypeId, whose
					' guard would throw now that the reference holds a value. For a parent with
					' RelatorioTypeId 7 the key becomes 7, and no separate RelatorioTypeId change
					' event is raised.
					Me._RelatorioTypeId = value.RelatorioTypeId
				Else
					' Clearing the parent clears the key as well, so the saved row carries no
					' RelatorioTypeId.
					Me._RelatorioTypeId = CType(Nothing, System.Nullable(Of Integer))
				End If
				' Listeners are told that the reference changed; the key change rides on this same
				' notification.
				Me.SendPropertyChanged("DormeVelMastRelatorioType")
			End If
			
		End Set
	End Property
	
	''' <summary>
	''' The local key ID_DormeVelMastserviceType matches the parent's ServiceTypeId. The names
	''' differ, so matching by name would pick the wrong column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioTemplate", Storage:="_DormeVelMastserviceType", ThisKey:="ID_DormeVelMastserviceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastserviceType() As DormeVelMastserviceType
		Get
			' Same deferred-load behaviour as the DormeVelMastRelatorioType getter.
			Return Me._DormeVelMastserviceType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
			' Setting the same parent again on a reference that is already loaded or assigned
			' skips everything, including both events.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType.Entity = Nothing
					' The old parent's DormeVelRelatorioTemplates collection is the one paired
					' with this key, not DormeVelRelatorioTemplates1.
					previousValue.DormeVelRelatorioTemplates.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioTemplates.Add(Me)
					' The parent's ServiceTypeId is stored in ID_DormeVelMastserviceType, which
					' is a different column from this record's own ServiceTypeId.
					Me._ID_DormeVelMastserviceType = value.ServiceTypeId
				Else
					' Removing this parent clears only ID_DormeVelMastserviceType. ServiceTypeId,
					' which belongs to DormeVelMastserviceType1, keeps its value.
					Me._ID_DormeVelMastserviceType = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
			
		End Set
	End Property
	
	''' <summary>
	''' This is the second link to the same parent table, joined on ServiceTypeId. It pairs with
	''' the parent's DormeVelRelatorioTemplates1 collection, while DormeVelMastserviceType pairs
	''' with DormeVelRelatorioTemplates. Swapping either pair would join rows to the wrong parent
	''' list.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioTemplate1", Storage:="_DormeVelMastserviceType1", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastserviceType1() As DormeVelMastserviceType
		Get
			Return Me._DormeVelMastserviceType1.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastserviceType1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType1.Entity = Nothing
					' The paired collection here is DormeVelRelatorioTemplates1. Using the other
					' list would detach the template from the wrong link.
					previousValue.DormeVelRelatorioTemplates1.Remove(Me)
				End If
				' Assigning one parent object to both DormeVelMastserviceType and
				' DormeVelMastserviceType1 sets both ID_DormeVelMastserviceType and ServiceTypeId
				' to that parent's ServiceTypeId, and adds this template to both of the parent's
				' collections.
				Me._DormeVelMastserviceType1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioTemplates1.Add(Me)
					Me._ServiceTypeId = value.ServiceTypeId
				Else
					' Clearing this reference sets ServiceTypeId to Nothing and leaves
					' ID_DormeVelMastserviceType as it was.
					Me._ServiceTypeId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType1")
			End If
			
		End Set
	End Property
	
	''' <summary>
	''' This reference points from this template to one master service type through
	''' PIServiceTypeId. The PI_TblMasterServiceTypes collection runs the other way, through
	''' RelatorioTemplateId_DormeVelRelatorioTemplate, so the two are unrelated links between the
	''' same tables.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelRelatorioTemplate", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					' The old parent gives up this template from its DormeVelRelatorioTemplates
					' collection before the new parent is stored.
					previousValue.DormeVelRelatorioTemplates.Remove(Me)
				End If
				' As in the other reference setters, the new parent is stored before it adds this
				' template to its collection, and the key is copied straight into
				' _PIServiceTypeId, which bypasses that property's guard.
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelRelatorioTemplates.Add(Me)
					Me._PIServiceTypeId = value.PIServiceTypeId
				Else
					' Clearing this reference empties PIServiceTypeId. It leaves the
					' PI_TblMasterServiceTypes collection untouched.
					Me._PIServiceTypeId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
			
		End Set
	End Property
	
	''' <summary>
	''' Raised before a value changes. Every raise carries the shared args with an empty name, so
	''' handlers cannot tell which property is about to change.
	''' </summary>
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	''' <summary>
	''' Raised after a change with the property name, or with the reference name for parent links.
	''' Key values copied inside reference setters get no event of their own.
	''' </summary>
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Called before every field change and from each attach and detach callback. It does nothing
	''' when no handler is subscribed, and it is Overridable so a subclass can add work before the
	''' edit.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
		
	End Sub
	
	''' <summary>
	''' Creates a new args object per call. Scalar setters pass their own property name, and
	''' reference setters pass the reference name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
	
	''' <summary>
	''' Run by the versions set when an item is added. After the changing notice, the child's
	''' DormeVelRelatorioTemplate property is pointed at this template so both sides of the link
	''' agree.
	''' </summary>
	Private Sub attach_DormeVelRelatorioTemplateVersions(ByVal entity As DormeVelRelatorioTemplateVersion)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	''' <summary>
	''' Run when an item is removed from the set. The child's reference is set to Nothing, and the
	''' child's own property decides what that does to its key column.
	''' </summary>
	Private Sub detach_DormeVelRelatorioTemplateVersions(ByVal entity As DormeVelRelatorioTemplateVersion)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_DormeVelTemplateMapingItems(ByVal entity As DormeVelTemplateMapingItem)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelTemplateMapingItems(ByVal entity As DormeVelTemplateMapingItem)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	''' <summary>
	''' The mapping joins these children on TemplateId, but this callback only sets the child's
	''' DormeVelRelatorioTemplate property and never writes a key value itself.
	''' </summary>
	Private Sub attach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	''' <summary>
	''' The changing notice is raised on this template because its collection is the thing being
	''' edited, even though no column of this row changes.
	''' </summary>
	Private Sub attach_PI_AdHocReportGenerations(ByVal entity As PI_AdHocReportGeneration)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_AdHocReportGenerations(ByVal entity As PI_AdHocReportGeneration)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_tblRelatorioTemplateUsers(ByVal entity As PI_tblRelatorioTemplateUser)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_tblRelatorioTemplateUsers(ByVal entity As PI_tblRelatorioTemplateUser)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_ConditionalBookMarks(ByVal entity As ConditionalBookMark)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	''' <summary>
	''' Removal from ConditionalBookMarks only clears the child's link to this template; this method
	''' itself issues no delete.
	''' </summary>
	Private Sub detach_ConditionalBookMarks(ByVal entity As ConditionalBookMark)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionLetters(ByVal entity As PI_InspectionLetter)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_InspectionLetters(ByVal entity As PI_InspectionLetter)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Schedules(ByVal entity As PI_Jobs_Schedule)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_Jobs_Completeds(ByVal entity As PI_Jobs_Completed)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
	
	Private Sub attach_PI_TblMasterServiceTypes(ByVal entity As PI_TblMasterServiceType)
		Me.SendPropertyChanging
		' This child's reference points back here through
		' RelatorioTemplateId_DormeVelRelatorioTemplate, which is separate from this template's
		' own PI_TblMasterServiceType reference.
		entity.DormeVelRelatorioTemplate = Me
	End Sub
	
	''' <summary>
	''' The last detach callback follows the same order as the others: changing notice first, then
	''' the child's reference cleared to Nothing.
	''' </summary>
	Private Sub detach_PI_TblMasterServiceTypes(ByVal entity As PI_TblMasterServiceType)
		Me.SendPropertyChanging
		entity.DormeVelRelatorioTemplate = Nothing
	End Sub
End Class
