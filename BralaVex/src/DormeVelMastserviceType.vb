' Describes a LINQ to SQL entity class: mapping attributes tie each backing field to a table
' column or to an association, and the DataContext's change tracker learns of edits through the
' two notification events. The constructor must run first, since it creates every child EntitySet
' with an attach and detach callback pair. Those callbacks point each added child back at this
' entity, or clear that link on removal. The two parent reference setters keep three things in
' step: the EntityRef, the parent's DormeVelMastserviceTypes collection and the matching
' foreign-key field. The two foreign-key scalar setters refuse to change once the parent reference
' has been loaded or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

''' <summary>
''' Maps one row of dbo.DormeVelMastserviceType. Scalar columns are plain properties. The child tables
''' are reached through EntitySet properties keyed on ServiceTypeId, and the two parent rows through
''' EntityRef properties. Every setter raises PropertyChanging before the write and PropertyChanged
''' after it, so the change tracker can record edits for saving.
''' </summary>
<Table(Name:="dbo.DormeVelMastserviceType")> _
Public Class DormeVelMastserviceType
    Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name, reused for every PropertyChanging raise on
    ''' every entity. Listeners are therefore told that something on the object is about to change,
    ''' not which member, and no new event args object is allocated per write.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity primary key. It stays 0 on a new instance until the row is inserted, after which
    ''' the generated value is written back here. Every child association in this class matches its
    ''' foreign key column against this value.
    ''' </summary>
    Private _ServiceTypeId As Integer

    ''' <summary>
    ''' Declared NOT NULL with CanBeNull False in the mapping, yet the field is Nothing on a freshly
    ''' constructed instance, so callers assign it before the row is submitted.
    ''' </summary>
    Private _ServiceType As String

    ''' <summary>
    ''' Maps to Decimal(6,0), so only whole numbers of at most six digits fit the column even though
    ''' the .NET Decimal can hold fractions.
    ''' </summary>
    Private _Carga As Decimal

    ''' <summary>
    ''' Nullable Char, because the column is a nullable Char(1). An empty Nullable stands for a
    ''' database NULL.
    ''' </summary>
    Private _ServiceLevel As Global.System.Nullable(Of Char)

    Private _ExcelMacroPath As String

    ''' <summary>
    ''' Foreign key to PI_TblMasterServiceType. Besides its own setter, the PI_TblMasterServiceType
    ''' setter writes it directly, bypassing the guard and the notifications.
    ''' </summary>
    Private _PIServiceTypeId As Global.System.Nullable(Of Integer)

    Private _IsParametersRequired As Global.System.Nullable(Of Boolean)

    Private _IsCompanyHistory As Global.System.Nullable(Of Boolean)

    ''' <summary>
    ''' Non-nullable Bit column, so a new instance carries False until set. Unlike the Nullable(Of
    ''' Boolean) flags around it, this field can never express NULL.
    ''' </summary>
    Private _IsAdminAccess As Boolean

    Private _Active As Global.System.Nullable(Of Boolean)

    ''' <summary>
    ''' Also Bit NOT NULL, defaulting to False on a new instance.
    ''' </summary>
    Private _Is_SystemResponse As Boolean

    ''' <summary>
    ''' Bit NOT NULL, defaulting to False on a new instance.
    ''' </summary>
    Private _IS_Public As Boolean

    Private _NoCriticalQuestionsNotApproved As Global.System.Nullable(Of Integer)

    Private _NonCriticalNCCount As Global.System.Nullable(Of Integer)

    Private _CriticalCombinationForResult As Global.System.Nullable(Of Boolean)

    Private _CriticalCombinationLevel As Global.System.Nullable(Of Char)

    Private _CloneInspection As Global.System.Nullable(Of Boolean)

    Private _ScoreCalculation As Global.System.Nullable(Of Boolean)

    ''' <summary>
    ''' Limited to VarChar(8) in the mapping, so longer strings do not fit the column.
    ''' </summary>
    Private _ScoreCalculationType As String

    ''' <summary>
    ''' Decimal(18,2): two fractional digits are stored for this value.
    ''' </summary>
    Private _MaximumScore As Global.System.Nullable(Of Decimal)

    Private _ShowScore As Global.System.Nullable(Of Boolean)

    Private _ShowResult As Global.System.Nullable(Of Boolean)

    ''' <summary>
    ''' Decimal(3,2) allows at most one digit before the point. For example, 0.75 or 9.99 fit, while
    ''' 10 does not.
    ''' </summary>
    Private _Weightage As Global.System.Nullable(Of Decimal)

    Private _DistributorSignature As Global.System.Nullable(Of Boolean)

    Private _CreatedUserId As Global.System.Nullable(Of Integer)

    Private _CreatedDate As Global.System.Nullable(Of Date)

    Private _ModifiedUserId As Global.System.Nullable(Of Integer)

    Private _ModifiedDate As Global.System.Nullable(Of Date)

    Private _IsTemplate As Global.System.Nullable(Of Boolean)

    Private _ParentId As Global.System.Nullable(Of Integer)

    Private _IsEnableValidityDate As Global.System.Nullable(Of Boolean)

    ''' <summary>
    ''' Foreign key to PI_BPMDefinition.ID, stored as Long because the column is BigInt. The
    ''' PI_BPMDefinition setter writes it directly.
    ''' </summary>
    Private _ID_PI_BPMDefinition As Global.System.Nullable(Of Long)

    Private _IsAllowExecution As Global.System.Nullable(Of Boolean)

    Private _IsAllowClone As Global.System.Nullable(Of Boolean)

    Private _IsShowAlternateExe As Global.System.Nullable(Of Boolean)

    Private _InspectionDurationType As Global.System.Nullable(Of Char)

    Private _CloneAllowedDays As Global.System.Nullable(Of Integer)

    Private _ChecklistConfigurationAnswerIds_CloneKey As String

    Private _AdditionalSignature As Global.System.Nullable(Of Boolean)

    ''' <summary>
    ''' Child collection fields. Each is created once in New and never replaced; the property
    ''' setters only reload their contents.
    ''' </summary>
    Private _DormeVelEquipmentServices As EntitySet(Of DormeVelEquipmentService)

    Private _DormeVelMastElements As EntitySet(Of DormeVelMastElement)

    Private _DormeVelRelatorioSubTemplateServices As EntitySet(Of DormeVelRelatorioSubTemplateService)

    Private _DormeVelMastServiceClasses As EntitySet(Of DormeVelMastServiceClass)

    Private _DormeVelRelatorioSubTemplates As EntitySet(Of DormeVelRelatorioSubTemplate)

    Private _PI_Defects As EntitySet(Of PI_Defect)

    Private _PI_InspectionPrices As EntitySet(Of PI_InspectionPrice)

    Private _PI_ClientReportsConfigs As EntitySet(Of PI_ClientReportsConfig)

    Private _PI_Contacts As EntitySet(Of PI_Contact)

    Private _DormeVelProjectServices As EntitySet(Of DormeVelProjectService)

    Private _DormeVelEmployeeServices As EntitySet(Of DormeVelEmployeeService)

    Private _PI_ChecklistManagements As EntitySet(Of PI_ChecklistManagement)

    Private _PI_INSP_IMPORTs As EntitySet(Of PI_INSP_IMPORT)

    Private _PI_EmailTemplates As EntitySet(Of PI_EmailTemplate)

    Private _PI_ChecklistExecutions As EntitySet(Of PI_ChecklistExecution)

    Private _PI_ProductChecklistGroups As EntitySet(Of PI_ProductChecklistGroup)

    Private _PI_ResultDescriptions As EntitySet(Of PI_ResultDescription)

    Private _DormeVelRelatorioTemplates As EntitySet(Of DormeVelRelatorioTemplate)

    ''' <summary>
    ''' A second collection of the same child type as the one above, backing a separate association
    ''' on a different child column.
    ''' </summary>
    Private _DormeVelRelatorioTemplates1 As EntitySet(Of DormeVelRelatorioTemplate)

    Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)

    Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)

    ''' <summary>
    ''' Parent references. EntityRef is a structure, so a default value holds no entity and reports
    ''' no loaded or assigned value.
    ''' </summary>
    Private _PI_BPMDefinition As EntityRef(Of PI_BPMDefinition)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    ''' <summary>
    ''' Builds each child EntitySet with this instance's attach and detach callbacks. The sets run
    ''' the callbacks whenever an item is added or removed, and that keeps the child's
    ''' back-reference in step with the collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me._DormeVelEquipmentServices = New EntitySet(Of DormeVelEquipmentService)(AddressOf Me.attach_DormeVelEquipmentServices, AddressOf Me.detach_DormeVelEquipmentServices)
        Me._DormeVelMastElements = New EntitySet(Of DormeVelMastElement)(AddressOf Me.attach_DormeVelMastElements, AddressOf Me.detach_DormeVelMastElements)
        Me._DormeVelRelatorioSubTemplateServices = New EntitySet(Of DormeVelRelatorioSubTemplateService)(AddressOf Me.attach_DormeVelRelatorioSubTemplateServices, AddressOf Me.detach_DormeVelRelatorioSubTemplateServices)
        Me._DormeVelMastServiceClasses = New EntitySet(Of DormeVelMastServiceClass)(AddressOf Me.attach_DormeVelMastServiceClasses, AddressOf Me.detach_DormeVelMastServiceClasses)
        Me._DormeVelRelatorioSubTemplates = New EntitySet(Of DormeVelRelatorioSubTemplate)(AddressOf Me.attach_DormeVelRelatorioSubTemplates, AddressOf Me.detach_DormeVelRelatorioSubTemplates)
        Me._PI_Defects = New EntitySet(Of PI_Defect)(AddressOf Me.attach_PI_Defects, AddressOf Me.detach_PI_Defects)
        Me._PI_InspectionPrices = New EntitySet(Of PI_InspectionPrice)(AddressOf Me.attach_PI_InspectionPrices, AddressOf Me.detach_PI_InspectionPrices)
        Me._PI_ClientReportsConfigs = New EntitySet(Of PI_ClientReportsConfig)(AddressOf Me.attach_PI_ClientReportsConfigs, AddressOf Me.detach_PI_ClientReportsConfigs)
        Me._PI_Contacts = New EntitySet(Of PI_Contact)(AddressOf Me.attach_PI_Contacts, AddressOf Me.detach_PI_Contacts)
        Me._DormeVelProjectServices = New EntitySet(Of DormeVelProjectService)(AddressOf Me.attach_DormeVelProjectServices, AddressOf Me.detach_DormeVelProjectServices)
        Me._DormeVelEmployeeServices = New EntitySet(Of DormeVelEmployeeService)(AddressOf Me.attach_DormeVelEmployeeServices, AddressOf Me.detach_DormeVelEmployeeServices)
        Me._PI_ChecklistManagements = New EntitySet(Of PI_ChecklistManagement)(AddressOf Me.attach_PI_ChecklistManagements, AddressOf Me.detach_PI_ChecklistManagements)
        Me._PI_INSP_IMPORTs = New EntitySet(Of PI_INSP_IMPORT)(AddressOf Me.attach_PI_INSP_IMPORTs, AddressOf Me.detach_PI_INSP_IMPORTs)
        Me._PI_EmailTemplates = New EntitySet(Of PI_EmailTemplate)(AddressOf Me.attach_PI_EmailTemplates, AddressOf Me.detach_PI_EmailTemplates)
        Me._PI_ChecklistExecutions = New EntitySet(Of PI_ChecklistExecution)(AddressOf Me.attach_PI_ChecklistExecutions, AddressOf Me.detach_PI_ChecklistExecutions)
        Me._PI_ProductChecklistGroups = New EntitySet(Of PI_ProductChecklistGroup)(AddressOf Me.attach_PI_ProductChecklistGroups, AddressOf Me.detach_PI_ProductChecklistGroups)
        Me._PI_ResultDescriptions = New EntitySet(Of PI_ResultDescription)(AddressOf Me.attach_PI_ResultDescriptions, AddressOf Me.detach_PI_ResultDescriptions)
        Me._DormeVelRelatorioTemplates = New EntitySet(Of DormeVelRelatorioTemplate)(AddressOf Me.attach_DormeVelRelatorioTemplates, AddressOf Me.detach_DormeVelRelatorioTemplates)
        Me._DormeVelRelatorioTemplates1 = New EntitySet(Of DormeVelRelatorioTemplate)(AddressOf Me.attach_DormeVelRelatorioTemplates1, AddressOf Me.detach_DormeVelRelatorioTemplates1)
        Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
        Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
        ' In VB, assigning Nothing to a structure resets it to its default. Both references start
        ' empty and unassigned, so the first call to their setters always gets past the change
        ' check.
        Me._PI_BPMDefinition = Nothing
        Me._PI_TblMasterServiceType = Nothing
    End Sub

    ''' <summary>
    ''' IsDbGenerated leaves the value to the database identity. With AutoSync OnInsert, the
    ''' generated key is read back into _ServiceTypeId once the insert completes.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ServiceTypeId() As Integer
        Get
            Return Me._ServiceTypeId
        End Get
        Set(value As Integer)
            ' Notifications are raised only when the value really changes. For example, setting 5
            ' when the field already holds 5 raises no events, so the tracker does not see a
            ' modification.
            If ((Me._ServiceTypeId = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ServiceTypeId = value
                Me.SendPropertyChanged("ServiceTypeId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceType", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)>
    Public Property ServiceType() As String
        Get
            Return Me._ServiceType
        End Get
        Set(value As String)
            ' The shared String.Equals tolerates Nothing on either side and compares ordinally. So
            ' Nothing to "" and "abc" to "ABC" both count as changes, while Nothing to Nothing
            ' does not.
            If (String.Equals(Me._ServiceType, value) = False) Then
                Me.SendPropertyChanging()
                Me._ServiceType = value
                Me.SendPropertyChanged("ServiceType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mapping has no CanBeNull setting here; a non-nullable Decimal cannot be Nothing anyway.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Carga", DbType:="Decimal(6,0) NOT NULL")>
    Public Property Carga() As Decimal
        Get
            Return Me._Carga
        End Get
        Set(value As Decimal)
            If ((Me._Carga = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._Carga = value
                Me.SendPropertyChanged("Carga")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceLevel", DbType:="Char(1)")>
    Public Property ServiceLevel() As Global.System.Nullable(Of Char)
        Get
            Return Me._ServiceLevel
        End Get
        Set(value As Global.System.Nullable(Of Char))
            ' Nullable.Equals treats two empty values as equal and an empty value as unequal to
            ' any present one. Changing from no value to "A"c therefore raises both events.
            If (Me._ServiceLevel.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ServiceLevel = value
                Me.SendPropertyChanged("ServiceLevel")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Up to 255 characters per the VarChar(255) mapping; Nothing maps to NULL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ExcelMacroPath", DbType:="VarChar(255)")>
    Public Property ExcelMacroPath() As String
        Get
            Return Me._ExcelMacroPath
        End Get
        Set(value As String)
            If (String.Equals(Me._ExcelMacroPath, value) = False) Then
                Me.SendPropertyChanging()
                Me._ExcelMacroPath = value
                Me.SendPropertyChanged("ExcelMacroPath")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId", DbType:="Int")>
    Public Property PIServiceTypeId() As Global.System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            ' The guard below runs only for a real change, so re-assigning the current key never
            ' throws even while the parent is loaded.
            If (Me._PIServiceTypeId.Equals(value) = False) Then
                ' Once the PI_TblMasterServiceType reference has been loaded or assigned, the key
                ' can no longer be edited on its own, because the two would disagree. To move this
                ' row to another parent, assign PI_TblMasterServiceType instead, which updates the
                ' key itself.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._PIServiceTypeId = value
                Me.SendPropertyChanged("PIServiceTypeId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsParametersRequired", DbType:="Bit")>
    Public Property IsParametersRequired() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsParametersRequired
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            ' Same pattern as the other nullable flags: three states, True, False and empty for
            ' NULL, and any move between them counts as a change.
            If (Me._IsParametersRequired.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsParametersRequired = value
                Me.SendPropertyChanged("IsParametersRequired")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsCompanyHistory", DbType:="Bit")>
    Public Property IsCompanyHistory() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsCompanyHistory
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._IsCompanyHistory.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsCompanyHistory = value
                Me.SendPropertyChanged("IsCompanyHistory")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The comparison uses the VB = operator on Boolean, so a write counts as a change only when
    ''' True and False differ.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAdminAccess", DbType:="Bit NOT NULL")>
    Public Property IsAdminAccess() As Boolean
        Get
            Return Me._IsAdminAccess
        End Get
        Set(value As Boolean)
            If ((Me._IsAdminAccess = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._IsAdminAccess = value
                Me.SendPropertyChanged("IsAdminAccess")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")>
    Public Property Active() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            ' An empty Active value and an explicit False are different states here, so switching
            ' between them raises both events.
            If (Me._Active.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Active = value
                Me.SendPropertyChanged("Active")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Is_SystemResponse", DbType:="Bit NOT NULL")>
    Public Property Is_SystemResponse() As Boolean
        Get
            Return Me._Is_SystemResponse
        End Get
        Set(value As Boolean)
            If ((Me._Is_SystemResponse = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._Is_SystemResponse = value
                Me.SendPropertyChanged("Is_SystemResponse")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IS_Public", DbType:="Bit NOT NULL")>
    Public Property IS_Public() As Boolean
        Get
            Return Me._IS_Public
        End Get
        Set(value As Boolean)
            If ((Me._IS_Public = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._IS_Public = value
                Me.SendPropertyChanged("IS_Public")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NoCriticalQuestionsNotApproved", DbType:="Int")>
    Public Property NoCriticalQuestionsNotApproved() As Global.System.Nullable(Of Integer)
        Get
            Return Me._NoCriticalQuestionsNotApproved
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            ' A nullable integer count. Setting 0 on an empty value is a change, since empty and 0
            ' are not equal under Nullable.Equals.
            If (Me._NoCriticalQuestionsNotApproved.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._NoCriticalQuestionsNotApproved = value
                Me.SendPropertyChanged("NoCriticalQuestionsNotApproved")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NonCriticalNCCount", DbType:="Int")>
    Public Property NonCriticalNCCount() As Global.System.Nullable(Of Integer)
        Get
            Return Me._NonCriticalNCCount
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            If (Me._NonCriticalNCCount.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._NonCriticalNCCount = value
                Me.SendPropertyChanged("NonCriticalNCCount")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CriticalCombinationForResult", DbType:="Bit")>
    Public Property CriticalCombinationForResult() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._CriticalCombinationForResult
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._CriticalCombinationForResult.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CriticalCombinationForResult = value
                Me.SendPropertyChanged("CriticalCombinationForResult")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CriticalCombinationLevel", DbType:="Char(1)")>
    Public Property CriticalCombinationLevel() As Global.System.Nullable(Of Char)
        Get
            Return Me._CriticalCombinationLevel
        End Get
        Set(value As Global.System.Nullable(Of Char))
            If (Me._CriticalCombinationLevel.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CriticalCombinationLevel = value
                Me.SendPropertyChanged("CriticalCombinationLevel")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CloneInspection", DbType:="Bit")>
    Public Property CloneInspection() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._CloneInspection
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._CloneInspection.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CloneInspection = value
                Me.SendPropertyChanged("CloneInspection")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScoreCalculation", DbType:="Bit")>
    Public Property ScoreCalculation() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._ScoreCalculation
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._ScoreCalculation.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ScoreCalculation = value
                Me.SendPropertyChanged("ScoreCalculation")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScoreCalculationType", DbType:="VarChar(8)")>
    Public Property ScoreCalculationType() As String
        Get
            Return Me._ScoreCalculationType
        End Get
        Set(value As String)
            ' The VarChar(8) limit is not checked here; the setter only compares and stores.
            If (String.Equals(Me._ScoreCalculationType, value) = False) Then
                Me.SendPropertyChanging()
                Me._ScoreCalculationType = value
                Me.SendPropertyChanged("ScoreCalculationType")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaximumScore", DbType:="Decimal(18,2)")>
    Public Property MaximumScore() As Global.System.Nullable(Of Decimal)
        Get
            Return Me._MaximumScore
        End Get
        Set(value As Global.System.Nullable(Of Decimal))
            ' Decimal comparison by value, so 1.0 and 1.00 are equal and assigning one over the
            ' other raises no events.
            If (Me._MaximumScore.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._MaximumScore = value
                Me.SendPropertyChanged("MaximumScore")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowScore", DbType:="Bit")>
    Public Property ShowScore() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._ShowScore
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._ShowScore.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ShowScore = value
                Me.SendPropertyChanged("ShowScore")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowResult", DbType:="Bit")>
    Public Property ShowResult() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._ShowResult
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._ShowResult.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ShowResult = value
                Me.SendPropertyChanged("ShowResult")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Weightage", DbType:="Decimal(3,2)")>
    Public Property Weightage() As Global.System.Nullable(Of Decimal)
        Get
            Return Me._Weightage
        End Get
        Set(value As Global.System.Nullable(Of Decimal))
            ' No range check happens here, so a value outside the Decimal(3,2) range, such as
            ' 12.5, is accepted by the property but cannot be stored in the column.
            If (Me._Weightage.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Weightage = value
                Me.SendPropertyChanged("Weightage")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorSignature", DbType:="Bit")>
    Public Property DistributorSignature() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._DistributorSignature
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._DistributorSignature.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._DistributorSignature = value
                Me.SendPropertyChanged("DistributorSignature")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain integer columns for the creating and modifying user; nothing in this class fills them
    ''' or the date columns in automatically.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>
    Public Property CreatedUserId() As Global.System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>
    Public Property CreatedDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set(value As Global.System.Nullable(Of Date))
            ' Nullable(Of Date) equality compares the full date and time, so a value differing
            ' only in seconds still counts as a change.
            If (Me._CreatedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>
    Public Property ModifiedUserId() As Global.System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(value As Global.System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTemplate", DbType:="Bit")>
    Public Property IsTemplate() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsTemplate
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._IsTemplate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsTemplate = value
                Me.SendPropertyChanged("IsTemplate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain nullable integer column. Unlike PIServiceTypeId and ID_PI_BPMDefinition, it is not
    ''' tied to any association in this class, so its setter has no parent guard.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentId", DbType:="Int")>
    Public Property ParentId() As Global.System.Nullable(Of Integer)
        Get
            Return Me._ParentId
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            If (Me._ParentId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ParentId = value
                Me.SendPropertyChanged("ParentId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsEnableValidityDate", DbType:="Bit")>
    Public Property IsEnableValidityDate() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsEnableValidityDate
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._IsEnableValidityDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsEnableValidityDate = value
                Me.SendPropertyChanged("IsEnableValidityDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' BigInt maps to Long. The association on PI_BPMDefinition uses this column as ThisKey.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_BPMDefinition", DbType:="BigInt")>
    Public Property ID_PI_BPMDefinition() As Global.System.Nullable(Of Long)
        Get
            Return Me._ID_PI_BPMDefinition
        End Get
        Set(value As Global.System.Nullable(Of Long))
            ' The same foreign-key guard as PIServiceTypeId, checked only when the value actually
            ' differs.
            If (Me._ID_PI_BPMDefinition.Equals(value) = False) Then
                ' Throws once PI_BPMDefinition has been loaded or assigned. Assigning the
                ' PI_BPMDefinition property is the way to change the link after that point.
                If Me._PI_BPMDefinition.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_BPMDefinition = value
                Me.SendPropertyChanged("ID_PI_BPMDefinition")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAllowExecution", DbType:="Bit")>
    Public Property IsAllowExecution() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsAllowExecution
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._IsAllowExecution.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsAllowExecution = value
                Me.SendPropertyChanged("IsAllowExecution")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAllowClone", DbType:="Bit")>
    Public Property IsAllowClone() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsAllowClone
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._IsAllowClone.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsAllowClone = value
                Me.SendPropertyChanged("IsAllowClone")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsShowAlternateExe", DbType:="Bit")>
    Public Property IsShowAlternateExe() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._IsShowAlternateExe
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._IsShowAlternateExe.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsShowAlternateExe = value
                Me.SendPropertyChanged("IsShowAlternateExe")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A single-character code stored in a nullable Char(1) column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionDurationType", DbType:="Char(1)")>
    Public Property InspectionDurationType() As Global.System.Nullable(Of Char)
        Get
            Return Me._InspectionDurationType
        End Get
        Set(value As Global.System.Nullable(Of Char))
            If (Me._InspectionDurationType.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._InspectionDurationType = value
                Me.SendPropertyChanged("InspectionDurationType")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CloneAllowedDays", DbType:="Int")>
    Public Property CloneAllowedDays() As Global.System.Nullable(Of Integer)
        Get
            Return Me._CloneAllowedDays
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            If (Me._CloneAllowedDays.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CloneAllowedDays = value
                Me.SendPropertyChanged("CloneAllowedDays")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Up to 2000 characters per the mapping. The setter stores whatever string it receives without
    ''' checking its length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ChecklistConfigurationAnswerIds_CloneKey", DbType:="VarChar(2000)")>
    Public Property ChecklistConfigurationAnswerIds_CloneKey() As String
        Get
            Return Me._ChecklistConfigurationAnswerIds_CloneKey
        End Get
        Set(value As String)
            If (String.Equals(Me._ChecklistConfigurationAnswerIds_CloneKey, value) = False) Then
                Me.SendPropertyChanging()
                Me._ChecklistConfigurationAnswerIds_CloneKey = value
                Me.SendPropertyChanged("ChecklistConfigurationAnswerIds_CloneKey")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AdditionalSignature", DbType:="Bit")>
    Public Property AdditionalSignature() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._AdditionalSignature
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            If (Me._AdditionalSignature.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AdditionalSignature = value
                Me.SendPropertyChanged("AdditionalSignature")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the children whose ServiceTypeId equals this row's ServiceTypeId. The setter calls
    ''' Assign, which swaps the contents of the existing set rather than replacing the field, so the
    ''' attach and detach callbacks wired in New stay in effect for every item moved in or out.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelEquipmentService", Storage:="_DormeVelEquipmentServices", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId")>
    Public Property DormeVelEquipmentServices() As EntitySet(Of DormeVelEquipmentService)
        Get
            Return Me._DormeVelEquipmentServices
        End Get
        Set(value As EntitySet(Of DormeVelEquipmentService))
            Me._DormeVelEquipmentServices.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Here the child side of the join is the child's ServiceId member, not ServiceTypeId; OtherKey
    ''' must name a member that exists on DormeVelMastElement.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelMastElement", Storage:="_DormeVelMastElements", ThisKey:="ServiceTypeId", OtherKey:="ServiceId")>
    Public Property DormeVelMastElements() As EntitySet(Of DormeVelMastElement)
        Get
            Return Me._DormeVelMastElements
        End Get
        Set(value As EntitySet(Of DormeVelMastElement))
            Me._DormeVelMastElements.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Joins this key to the child's SubTemplateServiceId member.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioSubTemplateService", Storage:="_DormeVelRelatorioSubTemplateServices", ThisKey:="ServiceTypeId", OtherKey:="SubTemplateServiceId")>
    Public Property DormeVelRelatorioSubTemplateServices() As EntitySet(Of DormeVelRelatorioSubTemplateService)
        Get
            Return Me._DormeVelRelatorioSubTemplateServices
        End Get
        Set(value As EntitySet(Of DormeVelRelatorioSubTemplateService))
            Me._DormeVelRelatorioSubTemplateServices.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Joins on the child's ServiceId member, as DormeVelMastElements does.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelMastServiceClass", Storage:="_DormeVelMastServiceClasses", ThisKey:="ServiceTypeId", OtherKey:="ServiceId")>
    Public Property DormeVelMastServiceClasses() As EntitySet(Of DormeVelMastServiceClass)
        Get
            Return Me._DormeVelMastServiceClasses
        End Get
        Set(value As EntitySet(Of DormeVelMastServiceClass))
            Me._DormeVelMastServiceClasses.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioSubTemplate", Storage:="_DormeVelRelatorioSubTemplates", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId")>
    Public Property DormeVelRelatorioSubTemplates() As EntitySet(Of DormeVelRelatorioSubTemplate)
        Get
            Return Me._DormeVelRelatorioSubTemplates
        End Get
        Set(value As EntitySet(Of DormeVelRelatorioSubTemplate))
            Me._DormeVelRelatorioSubTemplates.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' The child's key member is ServiceTypeId_DormeVelMastServiceType, with capital S in
    ''' ServiceType.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_Defect", Storage:="_PI_Defects", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastServiceType")>
    Public Property PI_Defects() As EntitySet(Of PI_Defect)
        Get
            Return Me._PI_Defects
        End Get
        Set(value As EntitySet(Of PI_Defect))
            Me._PI_Defects.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Children are matched through their ID_Checklist member, which holds this row's
    ''' ServiceTypeId.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_InspectionPrice", Storage:="_PI_InspectionPrices", ThisKey:="ServiceTypeId", OtherKey:="ID_Checklist")>
    Public Property PI_InspectionPrices() As EntitySet(Of PI_InspectionPrice)
        Get
            Return Me._PI_InspectionPrices
        End Get
        Set(value As EntitySet(Of PI_InspectionPrice))
            Me._PI_InspectionPrices.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' The child key is ServiceTypeId_DormeVelMastserviceType, with lowercase s in service.
    ''' OtherKey must match the child member's exact spelling.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ClientReportsConfig", Storage:="_PI_ClientReportsConfigs", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastserviceType")>
    Public Property PI_ClientReportsConfigs() As EntitySet(Of PI_ClientReportsConfig)
        Get
            Return Me._PI_ClientReportsConfigs
        End Get
        Set(value As EntitySet(Of PI_ClientReportsConfig))
            Me._PI_ClientReportsConfigs.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_Contact", Storage:="_PI_Contacts", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastserviceType")>
    Public Property PI_Contacts() As EntitySet(Of PI_Contact)
        Get
            Return Me._PI_Contacts
        End Get
        Set(value As EntitySet(Of PI_Contact))
            Me._PI_Contacts.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Project services join on the child's ServiceId member.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelProjectService", Storage:="_DormeVelProjectServices", ThisKey:="ServiceTypeId", OtherKey:="ServiceId")>
    Public Property DormeVelProjectServices() As EntitySet(Of DormeVelProjectService)
        Get
            Return Me._DormeVelProjectServices
        End Get
        Set(value As EntitySet(Of DormeVelProjectService))
            Me._DormeVelProjectServices.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Employee services also join on the child's ServiceId member.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelEmployeeService", Storage:="_DormeVelEmployeeServices", ThisKey:="ServiceTypeId", OtherKey:="ServiceId")>
    Public Property DormeVelEmployeeServices() As EntitySet(Of DormeVelEmployeeService)
        Get
            Return Me._DormeVelEmployeeServices
        End Get
        Set(value As EntitySet(Of DormeVelEmployeeService))
            Me._DormeVelEmployeeServices.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistManagement", Storage:="_PI_ChecklistManagements", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastServiceType")>
    Public Property PI_ChecklistManagements() As EntitySet(Of PI_ChecklistManagement)
        Get
            Return Me._PI_ChecklistManagements
        End Get
        Set(value As EntitySet(Of PI_ChecklistManagement))
            Me._PI_ChecklistManagements.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Joins on ServiceTypeId_DormeVelMastserviceType on the import rows.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_INSP_IMPORT", Storage:="_PI_INSP_IMPORTs", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastserviceType")>
    Public Property PI_INSP_IMPORTs() As EntitySet(Of PI_INSP_IMPORT)
        Get
            Return Me._PI_INSP_IMPORTs
        End Get
        Set(value As EntitySet(Of PI_INSP_IMPORT))
            Me._PI_INSP_IMPORTs.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_EmailTemplate", Storage:="_PI_EmailTemplates", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastserviceType")>
    Public Property PI_EmailTemplates() As EntitySet(Of PI_EmailTemplate)
        Get
            Return Me._PI_EmailTemplates
        End Get
        Set(value As EntitySet(Of PI_EmailTemplate))
            Me._PI_EmailTemplates.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' The child member here is ServiceTypeID_DormeVelMastServiceType, with capital ID. The same
    ''' spelling recurs in the configuration and execution detail associations below.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistExecution", Storage:="_PI_ChecklistExecutions", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeID_DormeVelMastServiceType")>
    Public Property PI_ChecklistExecutions() As EntitySet(Of PI_ChecklistExecution)
        Get
            Return Me._PI_ChecklistExecutions
        End Get
        Set(value As EntitySet(Of PI_ChecklistExecution))
            Me._PI_ChecklistExecutions.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Product checklist groups join on ServiceTypeId_DormeVelMastserviceType.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ProductChecklistGroup", Storage:="_PI_ProductChecklistGroups", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastserviceType")>
    Public Property PI_ProductChecklistGroups() As EntitySet(Of PI_ProductChecklistGroup)
        Get
            Return Me._PI_ProductChecklistGroups
        End Get
        Set(value As EntitySet(Of PI_ProductChecklistGroup))
            Me._PI_ProductChecklistGroups.Assign(value)
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ResultDescription", Storage:="_PI_ResultDescriptions", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId_DormeVelMastServiceType")>
    Public Property PI_ResultDescriptions() As EntitySet(Of PI_ResultDescription)
        Get
            Return Me._PI_ResultDescriptions
        End Get
        Set(value As EntitySet(Of PI_ResultDescription))
            Me._PI_ResultDescriptions.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Children are matched on ID_DormeVelMastserviceType.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioTemplate", Storage:="_DormeVelRelatorioTemplates", ThisKey:="ServiceTypeId", OtherKey:="ID_DormeVelMastserviceType")>
    Public Property DormeVelRelatorioTemplates() As EntitySet(Of DormeVelRelatorioTemplate)
        Get
            Return Me._DormeVelRelatorioTemplates
        End Get
        Set(value As EntitySet(Of DormeVelRelatorioTemplate))
            Me._DormeVelRelatorioTemplates.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Joins on the child's ServiceTypeId column, while DormeVelRelatorioTemplates joins on
    ''' ID_DormeVelMastserviceType. A template can appear in both, in either, or in neither.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioTemplate1", Storage:="_DormeVelRelatorioTemplates1", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeId")>
    Public Property DormeVelRelatorioTemplates1() As EntitySet(Of DormeVelRelatorioTemplate)
        Get
            Return Me._DormeVelRelatorioTemplates1
        End Get
        Set(value As EntitySet(Of DormeVelRelatorioTemplate))
            Me._DormeVelRelatorioTemplates1.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Configurations join on ServiceTypeID_DormeVelMastServiceType, with the same capitalization
    ''' as the execution association.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeID_DormeVelMastServiceType")>
    Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
        Get
            Return Me._PI_ChecklistConfigurations
        End Get
        Set(value As EntitySet(Of PI_ChecklistConfiguration))
            Me._PI_ChecklistConfigurations.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Execution details use the same child key spelling as PI_ChecklistExecutions.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ServiceTypeId", OtherKey:="ServiceTypeID_DormeVelMastServiceType")>
    Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
        Get
            Return Me._PI_ChecklistExecutionDetails
        End Get
        Set(value As EntitySet(Of PI_ChecklistExecutionDetail))
            Me._PI_ChecklistExecutionDetails.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this entity as the holder of the key: this row's ID_PI_BPMDefinition is
    ''' matched against the parent's ID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_BPMDefinition_DormeVelMastserviceType", Storage:="_PI_BPMDefinition", ThisKey:="ID_PI_BPMDefinition", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_BPMDefinition() As PI_BPMDefinition
        Get
            ' Returns the entity held by the EntityRef; Nothing when the key is empty or nothing
            ' has been assigned.
            Return Me._PI_BPMDefinition.Entity
        End Get
        Set(value As PI_BPMDefinition)
            Dim previousValue As PI_BPMDefinition = Me._PI_BPMDefinition.Entity
            ' Proceeds either when the entity differs or when the reference has never been loaded
            ' or assigned. The second case lets a first assignment go through even if it matches
            ' the current value, so the reference becomes marked as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_BPMDefinition.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removing this row from the old parent's
                    ' collection. If that removal calls back into this setter, the nested call
                    ' sees no change and returns without repeating the work.
                    Me._PI_BPMDefinition.Entity = Nothing
                    previousValue.DormeVelMastserviceTypes.Remove(Me)
                End If
                Me._PI_BPMDefinition.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adds this row to the new parent's collection so that both sides of the link
                    ' agree in memory before anything is saved.
                    value.DormeVelMastserviceTypes.Add(Me)
                    ' Writes the backing field directly. Going through the ID_PI_BPMDefinition
                    ' property would throw, because the reference now holds an assigned value. For
                    ' example, a parent with ID 42 leaves _ID_PI_BPMDefinition at 42.
                    Me._ID_PI_BPMDefinition = value.ID
                Else
                    ' Assigning Nothing empties the Nullable, so the row's key column becomes NULL
                    ' when the change is saved.
                    Me._ID_PI_BPMDefinition = Nothing
                End If
                ' Only the reference's own name is announced. No PropertyChanged is raised for
                ' ID_PI_BPMDefinition, even though its value was replaced above.
                Me.SendPropertyChanged("PI_BPMDefinition")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both sides use a member named PIServiceTypeId: this row's foreign key matches the parent's
    ''' PIServiceTypeId, not a member called ID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_DormeVelMastserviceType", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId", OtherKey:="PIServiceTypeId", IsForeignKey:=True)>
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set(value As PI_TblMasterServiceType)
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            ' Same entry test as PI_BPMDefinition: the value differs, or the reference has not yet
            ' been loaded or assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing first means that a call back into this setter during Remove finds
                    ' nothing left to change.
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.DormeVelMastserviceTypes.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    ' This row joins the new parent's DormeVelMastserviceTypes collection before
                    ' the key is copied.
                    value.DormeVelMastserviceTypes.Add(Me)
                    ' Copies the parent's key into the field, bypassing the guarded property. A
                    ' parent whose PIServiceTypeId is 7 leaves _PIServiceTypeId at 7.
                    Me._PIServiceTypeId = value.PIServiceTypeId
                Else
                    ' With no parent, the key is emptied to NULL.
                    Me._PIServiceTypeId = Nothing
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VB generates a hidden PropertyChangingEvent delegate field for this event, and
    ''' SendPropertyChanging reads it to see whether anyone is listening.
    ''' </summary>
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Backed by the hidden PropertyChangedEvent delegate field tested in SendPropertyChanged.
    ''' </summary>
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Called by every setter and every attach or detach callback before a write. It raises nothing
    ''' when no handler is attached, and otherwise passes the shared empty-name args.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike SendPropertyChanging, this builds new args on each call carrying the property name,
    ''' so listeners learn which member changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called when a child is added to DormeVelEquipmentServices. It announces a change on this
    ''' entity and then points the child's reference back at this entity.
    ''' </summary>
    Private Sub attach_DormeVelEquipmentServices(entity As DormeVelEquipmentService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Runs when a child leaves DormeVelEquipmentServices. It announces a pending change here, then
    ''' clears the child's parent reference so the child no longer points at this row.
    ''' </summary>
    Private Sub detach_DormeVelEquipmentServices(entity As DormeVelEquipmentService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Attach callback for DormeVelMastElements: it announces the change and sets the child's
    ''' DormeVelMastserviceType to this row.
    ''' </summary>
    Private Sub attach_DormeVelMastElements(entity As DormeVelMastElement)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' On removal from DormeVelMastElements, the child's reference is cleared after the change is
    ''' announced.
    ''' </summary>
    Private Sub detach_DormeVelMastElements(entity As DormeVelMastElement)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Links a sub-template service added to the collection back to this row through its
    ''' DormeVelMastserviceType property.
    ''' </summary>
    Private Sub attach_DormeVelRelatorioSubTemplateServices(entity As DormeVelRelatorioSubTemplateService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Clears the sub-template service's reference when it is removed from the collection.
    ''' </summary>
    Private Sub detach_DormeVelRelatorioSubTemplateServices(entity As DormeVelRelatorioSubTemplateService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Service class attach: same two steps, announce and then point the child at this row.
    ''' </summary>
    Private Sub attach_DormeVelMastServiceClasses(entity As DormeVelMastServiceClass)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Service class detach: announce, then set the child's reference to Nothing.
    ''' </summary>
    Private Sub detach_DormeVelMastServiceClasses(entity As DormeVelMastServiceClass)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' When a sub-template is added, its DormeVelMastserviceType is set to this row.
    ''' </summary>
    Private Sub attach_DormeVelRelatorioSubTemplates(entity As DormeVelRelatorioSubTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' When a sub-template is removed, its reference is cleared.
    ''' </summary>
    Private Sub detach_DormeVelRelatorioSubTemplates(entity As DormeVelRelatorioSubTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Points an added defect at this row through DormeVelMastserviceType.
    ''' </summary>
    Private Sub attach_PI_Defects(entity As PI_Defect)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Removal from PI_Defects clears the defect's reference to this row.
    ''' </summary>
    Private Sub detach_PI_Defects(entity As PI_Defect)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' An inspection price added to the set gets this row as its DormeVelMastserviceType.
    ''' </summary>
    Private Sub attach_PI_InspectionPrices(entity As PI_InspectionPrice)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Clears the inspection price's reference on removal.
    ''' </summary>
    Private Sub detach_PI_InspectionPrices(entity As PI_InspectionPrice)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Attach for client report configurations: announce, then link the child to this row.
    ''' </summary>
    Private Sub attach_PI_ClientReportsConfigs(entity As PI_ClientReportsConfig)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Detach for client report configurations: announce, then clear the link.
    ''' </summary>
    Private Sub detach_PI_ClientReportsConfigs(entity As PI_ClientReportsConfig)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' A contact added to PI_Contacts is pointed back at this row.
    ''' </summary>
    Private Sub attach_PI_Contacts(entity As PI_Contact)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Removing a contact from PI_Contacts clears its reference.
    ''' </summary>
    Private Sub detach_PI_Contacts(entity As PI_Contact)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Project service attach: same announce-then-link sequence.
    ''' </summary>
    Private Sub attach_DormeVelProjectServices(entity As DormeVelProjectService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Project service detach: the child's reference becomes Nothing.
    ''' </summary>
    Private Sub detach_DormeVelProjectServices(entity As DormeVelProjectService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Links an added employee service to this row.
    ''' </summary>
    Private Sub attach_DormeVelEmployeeServices(entity As DormeVelEmployeeService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Clears an employee service's reference when it leaves the set.
    ''' </summary>
    Private Sub detach_DormeVelEmployeeServices(entity As DormeVelEmployeeService)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' A checklist management row added here is linked back to this entity.
    ''' </summary>
    Private Sub attach_PI_ChecklistManagements(entity As PI_ChecklistManagement)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Removal clears the checklist management row's reference.
    ''' </summary>
    Private Sub detach_PI_ChecklistManagements(entity As PI_ChecklistManagement)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Import rows added to PI_INSP_IMPORTs get this row as their parent reference.
    ''' </summary>
    Private Sub attach_PI_INSP_IMPORTs(entity As PI_INSP_IMPORT)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Import rows removed from the set lose their reference to this row.
    ''' </summary>
    Private Sub detach_PI_INSP_IMPORTs(entity As PI_INSP_IMPORT)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' E-mail templates added to the set are linked back here.
    ''' </summary>
    Private Sub attach_PI_EmailTemplates(entity As PI_EmailTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' E-mail templates removed from the set have their reference cleared.
    ''' </summary>
    Private Sub detach_PI_EmailTemplates(entity As PI_EmailTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Checklist executions added to the set are pointed at this row.
    ''' </summary>
    Private Sub attach_PI_ChecklistExecutions(entity As PI_ChecklistExecution)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Checklist executions removed from the set have their reference cleared.
    ''' </summary>
    Private Sub detach_PI_ChecklistExecutions(entity As PI_ChecklistExecution)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Product checklist groups added here get this row as their parent.
    ''' </summary>
    Private Sub attach_PI_ProductChecklistGroups(entity As PI_ProductChecklistGroup)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Product checklist groups removed here have their reference cleared.
    ''' </summary>
    Private Sub detach_PI_ProductChecklistGroups(entity As PI_ProductChecklistGroup)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Result descriptions added to the set are linked to this row.
    ''' </summary>
    Private Sub attach_PI_ResultDescriptions(entity As PI_ResultDescription)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Result descriptions removed from the set lose their link.
    ''' </summary>
    Private Sub detach_PI_ResultDescriptions(entity As PI_ResultDescription)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Sets the template's DormeVelMastserviceType, the reference paired with the
    ''' ID_DormeVelMastserviceType join. DormeVelMastserviceType1 is left untouched.
    ''' </summary>
    Private Sub attach_DormeVelRelatorioTemplates(entity As DormeVelRelatorioTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Clears only DormeVelMastserviceType on the template; any link held through
    ''' DormeVelMastserviceType1 stays as it was.
    ''' </summary>
    Private Sub detach_DormeVelRelatorioTemplates(entity As DormeVelRelatorioTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' This callback sets DormeVelMastserviceType1, not DormeVelMastserviceType. That keeps the second
    ''' association separate from the one handled by attach_DormeVelRelatorioTemplates.
    ''' </summary>
    Private Sub attach_DormeVelRelatorioTemplates1(entity As DormeVelRelatorioTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType1 = Me
    End Sub

    ''' <summary>
    ''' Clears only the second association on the child; its link through DormeVelRelatorioTemplates
    ''' is left as it is.
    ''' </summary>
    Private Sub detach_DormeVelRelatorioTemplates1(entity As DormeVelRelatorioTemplate)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType1 = Nothing
    End Sub

    ''' <summary>
    ''' Checklist configurations added to the set are linked back to this row.
    ''' </summary>
    Private Sub attach_PI_ChecklistConfigurations(entity As PI_ChecklistConfiguration)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' Checklist configurations removed from the set have their reference cleared.
    ''' </summary>
    Private Sub detach_PI_ChecklistConfigurations(entity As PI_ChecklistConfiguration)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub

    ''' <summary>
    ''' Execution details added to the set are pointed at this row.
    ''' </summary>
    Private Sub attach_PI_ChecklistExecutionDetails(entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Me
    End Sub

    ''' <summary>
    ''' The last detach callback: it announces the change, then clears the execution detail's
    ''' reference.
    ''' </summary>
    Private Sub detach_PI_ChecklistExecutionDetails(entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging()
        entity.DormeVelMastserviceType = Nothing
    End Sub
End Class
