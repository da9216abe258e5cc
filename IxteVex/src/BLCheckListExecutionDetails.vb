' Defines a serializable data class that carries one checklist execution detail record: its ids,
' scale and risk values, ordering and print keys, repeat-group data, answers, images and formula
' results. Each instance field backs a DataMember property, so DataContractSerializer sends and
' receives the properties. The instance fields are never read together by any logic here. The
' parameterless constructor seeds many fields with sentinel or zero values, so callers can't rely
' on HasValue or Nothing alone to tell whether a value was ever assigned. Shared fields and lists
' hold one copy for the whole application domain, visible to every instance and thread.
Imports System.Data.Linq
Imports System.Data.Objects
Imports System.IO.File
Imports System.IO.Path
Imports BralaVex
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports PI.Connector

Imports PI.TranslationLayer
Imports PI.Utilities
Imports SHLOK.Notifications

<System.Runtime.Serialization.DataContractAttribute()>
Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

#Region "Fields"

    ''' <summary>
    ''' Not set by the constructor, so a new instance reports 0 until a caller assigns an id.
    ''' </summary>
    Private _dbID As Long
    ''' <summary>
    ''' Explicitly set to an empty Nullable in the constructor, so dbSortOrder.HasValue is False on
    ''' a new instance.
    ''' </summary>
    Private _dbSortOrder As Nullable(Of Long)
    Private _dbDescription_PIChecklistConfiguration As String
    Private _dbDescription_DormeVelMastServiceType As String
    Private _dbID_PI_ChecklistExecution As Long
    ''' <summary>
    ''' Seeded with Int32.MaxValue (2147483647), not Nothing, so HasValue is already True on a new
    ''' instance.
    ''' </summary>
    Private _dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Int32)
    ''' <summary>
    ''' The project, project service and service type ids below are plain Int32 and start at
    ''' Int32.MaxValue, so 2147483647 marks an unassigned value and 0 does not.
    ''' </summary>
    Private _dbProjectID_DormeVelProjectBasics As Int32
    Private _dbProjectServiceID_DormeVelProjectServices As Int32
    Private _dbID_PI_ChecklistConfiguration As Nullable(Of Long)
    Private _dbServiceTypeID_DormeVelMastServiceType As Int32
    ''' <summary>
    ''' Scale, color type and risk factor id start without a value, while risk count starts at
    ''' Int32.MaxValue.
    ''' </summary>
    Private _dbScale As Nullable(Of Decimal)
    Private _dbColorType As Nullable(Of Boolean)
    ''' <summary>
    ''' Plain Booleans that are not set in the constructor, so they start as False.
    ''' </summary>
    Private _dbIsFreeText As Boolean
    Private _dbHideInReportGen As Boolean
    ''' <summary>
    ''' Not initialized anywhere, so dbObservations returns Nothing on a new instance, unlike most
    ''' sibling strings, which start as String.Empty.
    ''' </summary>
    Private _dbObservations As String
    Private _dbBookmarkName As String
    Private _dbAltDescription As String
    Private _dbID_PI_TblMastRiskFactor As Nullable(Of Int32)
    Private _dbRiskCount As Nullable(Of Int32)
    ''' <summary>
    ''' Not set in the constructor, so it starts as Nothing, while _dbScaleDescription below starts
    ''' as String.Empty.
    ''' </summary>
    Private _dbRiskFactorDescription As String
    Private _dbScaleDescription As String
    Private _dbCorrectiveAction As String
    Private _dbCountObservation As Nullable(Of Int32)
    Private _dbCountCmpHis As Nullable(Of Int32)
    ''' <summary>
    ''' The creator id and creation date start at Int32.MaxValue and DateTime.MaxValue, and the
    ''' modified date starts without a value.
    ''' </summary>
    Private _dbCreatorUserId As Int32
    Private _dbCreationDate As DateTime
    Private _dbModifierUserId As Nullable(Of Int32)
    Private _dbModifiedDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Starts at Long.MaxValue rather than Nothing, so a parent check based only on HasValue
    ''' reports True for a new instance.
    ''' </summary>
    Private _dbParentId As Nullable(Of Long)
    Private _dbParentIDs As String
    Private _dbLevelDescription As String
    Private _dbAnswerDescription As String
    ''' <summary>
    ''' These ordering and level decimals all start at 0 with HasValue True, so 0 is the unassigned
    ''' state.
    ''' </summary>
    Private _dbOrderId As Nullable(Of Decimal)
    Private _dbQuestionLevelId As Nullable(Of Decimal)
    Private _dbPrintOrderId As String
    Private _dbSubPrintOrderId As String
    Private _dbReportAutoNo As Nullable(Of Decimal)
    Private _dbNextSubLevelId As Nullable(Of Decimal)
    Private _dbID_PI_FormulaResultsHeader As Nullable(Of Long)
    Private _dbID_PI_FormulaResult As Nullable(Of Long)
    ''' <summary>
    ''' Stored as a nullable Char but exposed through dbLevelType as a one-character String.
    ''' </summary>
    Private _dbLevelType As Nullable(Of Char)
    Private _dbProductType As String
    Private _dbIsParent As Boolean
    Private _dbIsInitalBaseFirstLevel As Boolean
    ''' <summary>
    ''' Not initialized, so LstAnswers is Nothing until a caller assigns a list.
    ''' </summary>
    Private _LstAnswers As List(Of BLAnswerSet)
    Private _dbNonConfirmation As String
    Private _dbScaleColorCode As String
    Private _dbScaleShortDisplayText As String
    Private _dbScaleDisplayText As String
    ''' <summary>
    ''' A plain Int32 behind the Nullable(Of Integer) property dbIdScale, so the stored value can
    ''' never be null.
    ''' </summary>
    Private _dbIdScale As Int32
    ''' <summary>
    ''' Shared counters: one value for the whole application domain, shared by every instance and
    ''' thread, and not part of the serialized data contract.
    ''' </summary>
    Private Shared m_intMainCount As Integer
    Private Shared m_intOrderno As Integer
    Private _dbLongitude As String
    Private _dbLatitude As String
    Private _dbIs_Critical As Nullable(Of Boolean)
    Private _dbIs_DynamicAnswers As Nullable(Of Boolean)
    Private _dbCascadingDropdownValues As String
    Private _HasImages As Boolean
    Private _dbHasChild As Nullable(Of Boolean)
    Private _db_QuestionId As Nullable(Of Long)
    Private _dbID_PI_Articles As Nullable(Of Long)
    Private _dbFormulaDescription As String
    Private _ID_PI_ObjectSubCategory As Nullable(Of Long)
    Private _ID_RepeatQuestionsGroup As Nullable(Of Long)
    Private _dbMultipleAnswers As Nullable(Of Boolean)
    Private _dbID_PI_InspectionAssets As Nullable(Of Long)
    Private _HasDocuments As Boolean
    Private _dbTaskCount As Nullable(Of Int32)
    Private _dbTagReferenceCount As Nullable(Of Int32)
    Private _dbRepeatQuestionId As String
    Private _dbRepeatOrder As Nullable(Of Int32)
    ''' <summary>
    ''' Not initialized, so lstExecutionImages is Nothing on a new instance, unlike
    ''' _lstFormulaValues below.
    ''' </summary>
    Private _lstExecutionImages As List(Of BLCheckListExeImages)
    Private _IsDisagree As Nullable(Of Boolean)
    Private _DisagreedBy As Nullable(Of Int32)
    Private _ResponseImageURL As String
    Private _dbAlternateText As String
    Private _dbFreeText As String
    Private _dbID_InternalTableValues As Nullable(Of Long)
    Private _dbRepeatLevelId As String
    Private _dbRepeatLevelOrder As Nullable(Of Int32)
    Private _dbFormulaResultValue As Nullable(Of Decimal)
    Private _dbID_PI_FormulaHeaderID As Nullable(Of Long)
    ''' <summary>
    ''' The inline initializer runs only when New builds the object, so a new instance starts with
    ''' an empty list that callers can add to right away.
    ''' </summary>
    Private _lstFormulaValues As List(Of BLFormulaResultsDetails) = New List(Of BLFormulaResultsDetails)()

#End Region

#Region "Static members"
    ''' <summary>
    ''' Shared lists and objects: one copy per application domain, reachable only from inside this
    ''' class and never serialized with an instance.
    ''' </summary>
    Private Shared GetLstNumbers As List(Of BLCheckListExecutionDetails)
    Private Shared GetBaseParentList As List(Of BLCheckListExecutionDetails)
    Private Shared PropCorrective As BLCorrectiveActions
    ''' <summary>
    ''' These lists are created once, when the class is first used, and stay alive for the
    ''' application's lifetime, so their contents persist across every instance that touches them.
    ''' </summary>
    Private Shared LstReportGenDataSecondLevel As List(Of BLCheckListExecutionDetails) = New List(Of BLCheckListExecutionDetails)()
    Private Shared LstReportGenDataFirstLevel As List(Of BLCheckListExecutionDetails) = New List(Of BLCheckListExecutionDetails)()
    Private Shared LstResetNumbersForOnelevelQuestions As List(Of BLCheckListExecutionDetails) = New List(Of BLCheckListExecutionDetails)()
    Private Shared LstCorrectiveActions As List(Of BLCorrectiveActions) = New List(Of BLCorrectiveActions)()


#End Region

#Region "Constructors"

    ''' <summary>
    ''' Seeds defaults so a new instance has predictable values. DataContractSerializer does not run
    ''' constructors or field initializers when it deserializes, so these defaults apply only to
    ''' objects built with New, and members missing from a payload keep their type defaults.
    ''' </summary>
    Public Sub New()
        ' Int32.MaxValue serves as the unassigned marker here, so the property reads 2147483647
        ' instead of Nothing.
        _dbAgendamentorId_DormeVelAgendamentor = New Nullable(Of Int32)(Int32.MaxValue)
        _dbID_PI_ChecklistConfiguration = New Nullable(Of Long)()
        _dbSortOrder = New Nullable(Of Long)()
        _dbHasChild = New Nullable(Of Boolean)()
        ' The three non-nullable foreign key ids get Int32.MaxValue because they can't be Nothing.
        _dbProjectID_DormeVelProjectBasics = Int32.MaxValue
        _dbProjectServiceID_DormeVelProjectServices = Int32.MaxValue
        _dbServiceTypeID_DormeVelMastServiceType = Int32.MaxValue
        _dbID_PI_TblMastRiskFactor = New Nullable(Of Int32)()
        ' Risk count starts at 2147483647 with HasValue True, while the risk factor id above it
        ' starts with no value.
        _dbRiskCount = New Nullable(Of Int32)(Int32.MaxValue)
        _dbScale = New Nullable(Of Decimal)()
        _dbColorType = New Nullable(Of Boolean)()
        _dbDescription_PIChecklistConfiguration = String.Empty
        _dbScaleDescription = String.Empty
        _dbDescription_DormeVelMastServiceType = String.Empty
        ' Parent id starts at Long.MaxValue (9223372036854775807), not Nothing.
        _dbParentId = New Nullable(Of Long)(Long.MaxValue)
        _dbBookmarkName = String.Empty
        _dbAltDescription = String.Empty
        _dbCountObservation = New Nullable(Of Int32)()
        _dbCountCmpHis = New Nullable(Of Int32)()
        ' The creator id and creation date use MaxValue sentinels. A new record reads as created
        ' at DateTime.MaxValue until the date is set.
        _dbCreatorUserId = Int32.MaxValue
        _dbCreationDate = DateTime.MaxValue
        _dbModifierUserId = New Nullable(Of Int32)(Int32.MaxValue)
        ' Gives the nullable Char a value at construction, so the dbLevelType getter's .Value call
        ' does not throw on a new instance.
        _dbLevelType = New Nullable(Of Char)(CType(String.Empty, Char))
        _dbProductType = String.Empty
        _dbLevelDescription = String.Empty
        _dbAnswerDescription = String.Empty
        _dbCorrectiveAction = String.Empty
        _dbParentIDs = String.Empty
        ' Order, auto number, next sub level and question level all start at 0, so arithmetic or
        ' comparisons on them work without null checks on a new instance.
        _dbOrderId = New Nullable(Of Decimal)(0)
        _dbPrintOrderId = String.Empty
        _dbSubPrintOrderId = String.Empty
        _dbReportAutoNo = New Nullable(Of Decimal)(0)
        _dbNextSubLevelId = New Nullable(Of Decimal)(0)
        _dbQuestionLevelId = New Nullable(Of Decimal)(0)
        _dbID_PI_FormulaResultsHeader = New Nullable(Of Long)()
        _dbNonConfirmation = String.Empty
        ' Starts at Int32.MaxValue, so dbIdScale returns 2147483647 with HasValue True until a
        ' real scale id is assigned.
        _dbIdScale = Int32.MaxValue
        _dbLongitude = String.Empty
        _dbLatitude = String.Empty
        ' Flags start as False rather than Nothing, so a new instance reads as not critical and
        ' without dynamic answers.
        _dbIs_Critical = New Nullable(Of Boolean)(False)
        _dbIs_DynamicAnswers = New Nullable(Of Boolean)(False)
        ' Article, sub category, repeat group, repeat order, task count and tag count all start at
        ' 0 rather than Nothing.
        _dbID_PI_Articles = New Nullable(Of Long)(0)
        _dbFormulaDescription = String.Empty
        _ID_PI_ObjectSubCategory = New Nullable(Of Long)(0)
        _ID_RepeatQuestionsGroup = New Nullable(Of Long)(0)
        _dbRepeatOrder = New Nullable(Of Int32)(0)
        _dbTaskCount = New Nullable(Of Int32)(0)
        _dbTagReferenceCount = New Nullable(Of Int32)(0)
        ' Disagreement starts as False, but DisagreedBy is not set and stays Nothing.
        _IsDisagree = New Nullable(Of Boolean)(False)
        _dbAlternateText = String.Empty
        _dbFreeText = String.Empty
        ' Formula result value starts at 0, while the formula result and formula header ids stay
        ' Nothing.
        _dbFormulaResultValue = New Nullable(Of Decimal)(0)
    End Sub

#End Region

#Region "Concrete Properties Defination"

    ''' <summary>
    ''' Id of table.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID As Long
        Get
            ' Plain pass-through accessors like this one neither validate nor convert, so any
            ' value, including 0, is stored as given.
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    '''  The Sort Order For Checklist Configuration
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbSortOrder As Nullable(Of Long)
        Get
            ' Returns an empty Nullable on a new instance because the constructor assigns one
            ' explicitly.
            Return _dbSortOrder
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbSortOrder = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbDescription_PIChecklistConfiguration As String
        Get
            Return _dbDescription_PIChecklistConfiguration
        End Get
        Set(ByVal value As String)
            _dbDescription_PIChecklistConfiguration = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbDescription_DormeVelMastServiceType As String
        Get
            Return _dbDescription_DormeVelMastServiceType
        End Get
        Set(ByVal value As String)
            _dbDescription_DormeVelMastServiceType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbParentId As Nullable(Of Long)
        Get
            ' Returns Long.MaxValue on a new instance, so a check with HasValue alone can't tell
            ' an assigned parent from the default.
            Return _dbParentId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbParentId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLevelDescription As String
        Get
            Return _dbLevelDescription
        End Get
        Set(ByVal value As String)
            _dbLevelDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsInitalBaseFirstLevel As Boolean
        Get
            Return _dbIsInitalBaseFirstLevel
        End Get
        Set(ByVal value As Boolean)
            _dbIsInitalBaseFirstLevel = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsParent As Boolean
        Get
            Return _dbIsParent
        End Get
        Set(ByVal value As Boolean)
            _dbIsParent = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsFreeText As Boolean
        Get
            Return _dbIsFreeText
        End Get
        Set(ByVal value As Boolean)
            _dbIsFreeText = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbHideInReportGen As Boolean
        Get
            Return _dbHideInReportGen
        End Get
        Set(ByVal value As Boolean)
            _dbHideInReportGen = value
        End Set
    End Property

    ''' <summary>
    ''' The data contract exposes this member as a String, while storage keeps only one Char.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLevelType As String
        Get
            ' Returns the stored Char as a one-character string. .Value throws if the nullable has
            ' no value, which can happen when a deserialized payload omits this member, because
            ' the constructor default is then skipped.
            Return CStr(_dbLevelType.Value)
        End Get
        Set(ByVal value As String)
            ' CChar keeps only the first character of the given string, so setting "AB" stores 'A'
            ' and the getter returns "A".
            _dbLevelType = New Nullable(Of Char)(CChar(value))
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProductType As String
        Get
            Return _dbProductType
        End Get
        Set(ByVal value As String)
            _dbProductType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAnswerDescription As String
        Get
            Return _dbAnswerDescription
        End Get
        Set(ByVal value As String)
            _dbAnswerDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCorrectiveAction As String
        Get
            Return _dbCorrectiveAction
        End Get
        Set(ByVal value As String)
            _dbCorrectiveAction = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbOrderId As Nullable(Of Decimal)
        Get
            ' Returns 0 on a new instance, never Nothing, unless a caller assigns Nothing.
            Return _dbOrderId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbOrderId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbPrintOrderId As String
        Get
            Return _dbPrintOrderId
        End Get
        Set(ByVal value As String)
            _dbPrintOrderId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbSubPrintOrderId As String
        Get
            Return _dbSubPrintOrderId
        End Get
        Set(ByVal value As String)
            _dbSubPrintOrderId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbReportAutoNo As Nullable(Of Decimal)
        Get
            ' Starts at 0 like dbOrderId and dbNextSubLevelId, and stores any decimal as given.
            Return _dbReportAutoNo
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbReportAutoNo = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbNextSubLevelId As Nullable(Of Decimal)
        Get
            Return _dbNextSubLevelId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbNextSubLevelId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbQuestionLevelId As Nullable(Of Decimal)
        Get
            Return _dbQuestionLevelId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbQuestionLevelId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbHasChild As Nullable(Of Boolean)
        Get
            ' No value on a new instance, so HasValue is False until the child status is assigned.
            Return _dbHasChild
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbHasChild = value
        End Set
    End Property

    ''' <summary>
    ''' Project Checklist Execution Id Foreign Key
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_ChecklistExecution As Long
        Get
            Return _dbID_PI_ChecklistExecution
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecution = value
        End Set
    End Property

    ''' <summary>
    ''' PK Id Of DormeVelAgendamentor Table
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Int32)
        Get
            ' Returns 2147483647 on a new instance, not Nothing.
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property

    ''' <summary>
    '''  Project Id Foreign Key
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectID_DormeVelProjectBasics As Int32
        Get
            ' Returns Int32.MaxValue until set, so 2147483647 rather than 0 marks an unassigned
            ' project.
            Return _dbProjectID_DormeVelProjectBasics
        End Get
        Set(ByVal value As Int32)
            _dbProjectID_DormeVelProjectBasics = value
        End Set
    End Property

    ''' <summary>
    '''  Project Service Id Foreign Key
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectServiceID_DormeVelProjectServices As Int32
        Get
            Return _dbProjectServiceID_DormeVelProjectServices
        End Get
        Set(ByVal value As Int32)
            _dbProjectServiceID_DormeVelProjectServices = value
        End Set
    End Property


    ''' <summary>
    '''  Id Foreign key of PI_CheckListConfiguration Table
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_ChecklistConfiguration As Nullable(Of Long)
        Get
            ' Returns an empty Nullable on a new instance because the constructor assigns one
            ' explicitly.
            Return _dbID_PI_ChecklistConfiguration
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_ChecklistConfiguration = value
        End Set
    End Property

    ''' <summary>
    '''  Mast service type id
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbServiceTypeID_DormeVelMastServiceType As Int32
        Get
            Return _dbServiceTypeID_DormeVelMastServiceType
        End Get
        Set(ByVal value As Int32)
            _dbServiceTypeID_DormeVelMastServiceType = value
        End Set
    End Property

    ''' <summary>
    ''' Scale 
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbScale As Nullable(Of Decimal)
        Get
            ' Starts without a value, so scale-dependent callers must handle HasValue False.
            Return _dbScale
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbScale = value
        End Set
    End Property

    ''' <summary>
    '''  Observations
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbObservations As String
        Get
            ' Returns Nothing on a new instance, because this field is not seeded in the
            ' constructor.
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property

    ''' <summary>
    '''  Bookmark Name
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbbookmarkName As String
        Get
            ' The property is declared as dbbookmarkName with a lowercase b. VB resolves the field
            ' name case-insensitively, but the data contract member name keeps the declared
            ' casing, so renaming the property changes the serialized name.
            Return _dbBookmarkName
        End Get
        Set(ByVal value As String)
            _dbBookmarkName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAltDescription As String
        Get
            ' Returns String.Empty on a new instance, not Nothing.
            Return _dbAltDescription
        End Get
        Set(ByVal value As String)
            _dbAltDescription = value
        End Set
    End Property

    ''' <summary>
    ''' User Id of creator.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCreatorUserId As Int32
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Int32)
            _dbCreatorUserId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRiskFactorDescription As String
        Get
            ' Returns Nothing on a new instance, unlike dbScaleDescription, which starts as
            ' String.Empty.
            Return _dbRiskFactorDescription
        End Get
        Set(ByVal value As String)
            _dbRiskFactorDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbScaleDescription As String
        Get
            Return _dbScaleDescription
        End Get
        Set(ByVal value As String)
            _dbScaleDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Id Foreign Key of table PI_TblMastRiskFactor
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_TblMastRiskFactor As Nullable(Of Int32)
        Get
            Return _dbID_PI_TblMastRiskFactor
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbID_PI_TblMastRiskFactor = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRiskCount As Nullable(Of Int32)
        Get
            ' Returns 2147483647 on a new instance, so a missing risk count looks like a large
            ' count unless callers check for Int32.MaxValue.
            Return _dbRiskCount
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbRiskCount = value
        End Set
    End Property

    ''' <summary>
    ''' Count of  observations
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCountObservation As Nullable(Of Int32)
        Get
            Return _dbCountObservation
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbCountObservation = value
        End Set
    End Property

    ''' <summary>
    ''' Count of  Comportment History
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCountCmpHis As Nullable(Of Int32)
        Get
            Return _dbCountCmpHis
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbCountCmpHis = value
        End Set
    End Property

    ''' <summary>
    ''' User Id of modifier.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbModifierUserId As Nullable(Of Int32)
        Get
            ' Returns Int32.MaxValue on a new instance, while dbModifiedDate starts with no value.
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbModifierUserId = value
        End Set
    End Property

    ''' <summary>
    ''' Creation Date.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCreationDate As DateTime
        Get
            ' Returns DateTime.MaxValue until a creation date is assigned.
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property


    ''' <summary>
    ''' Modified Date.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbModifiedDate As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Answers list.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LstAnswers As List(Of BLAnswerSet)
        Get
            ' Returns Nothing until assigned. The setter stores the caller's list reference, so
            ' later changes to that list show through this property.
            Return _LstAnswers
        End Get
        Set(ByVal value As List(Of BLAnswerSet))
            _LstAnswers = value
        End Set
    End Property

    ''' <summary>
    ''' Formula results
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_FormulaResultsHeader As Nullable(Of Long)
        Get
            ' Starts as an empty Nullable. dbID_PI_FormulaResult and dbID_PI_FormulaHeaderID below
            ' are never seeded and also start as Nothing.
            Return _dbID_PI_FormulaResultsHeader
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_FormulaResultsHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Formula Result ID
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_FormulaResult As Nullable(Of Long)
        Get
            Return _dbID_PI_FormulaResult
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_FormulaResult = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_FormulaHeaderID As Nullable(Of Long)
        Get
            Return _dbID_PI_FormulaHeaderID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_FormulaHeaderID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbColorType As Nullable(Of Boolean)
        Get
            ' Starts without a value, so the three states True, False and Nothing are all
            ' possible.
            Return _dbColorType
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbColorType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbParentIDs As String
        Get
            ' Returns String.Empty on a new instance, and stores any string without parsing it.
            Return _dbParentIDs
        End Get
        Set(ByVal value As String)
            _dbParentIDs = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbNonConfirmation As String
        Get
            ' Returns String.Empty on a new instance. The scale display text, short text and color
            ' code below are not seeded and start as Nothing.
            Return _dbNonConfirmation
        End Get
        Set(ByVal value As String)
            _dbNonConfirmation = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbScaleDisplayText As String
        Get
            Return _dbScaleDisplayText
        End Get
        Set(ByVal value As String)
            _dbScaleDisplayText = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbScaleShortDisplayText As String
        Get
            Return _dbScaleShortDisplayText
        End Get
        Set(ByVal value As String)
            _dbScaleShortDisplayText = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbScaleColorCode As String
        Get
            Return _dbScaleColorCode
        End Get
        Set(ByVal value As String)
            _dbScaleColorCode = value
        End Set
    End Property

    ''' <summary>
    ''' The contract type is Nullable(Of Integer), but the backing field is a plain Int32.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIdScale As Nullable(Of Integer)
        Get
            ' Always wraps the stored Int32, so the getter never returns Nothing. A new instance
            ' returns 2147483647.
            Return New Nullable(Of Integer)(_dbIdScale)
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Reads value.Value, so assigning a Nullable with no value, including one from a
            ' payload carrying null, throws InvalidOperationException and leaves the field
            ' unchanged.
            _dbIdScale = value.Value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLongitude As String
        Get
            ' Coordinates are kept as strings and start as String.Empty, with no numeric parsing
            ' or range check here.
            Return _dbLongitude
        End Get
        Set(ByVal value As String)
            _dbLongitude = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLatitude As String
        Get
            Return _dbLatitude
        End Get
        Set(ByVal value As String)
            _dbLatitude = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIs_Critical As Nullable(Of Boolean)
        Get
            ' Returns False, not Nothing, on a new instance.
            Return _dbIs_Critical
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIs_Critical = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIs_DynamicAnswers As Nullable(Of Boolean)
        Get
            ' Also starts as False, while dbMultipleAnswers is never seeded and starts as Nothing.
            Return _dbIs_DynamicAnswers
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIs_DynamicAnswers = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property HasImages As Boolean
        Get
            ' A plain Boolean that starts as False and is not derived from lstExecutionImages.
            Return _HasImages
        End Get
        Set(ByVal value As Boolean)
            _HasImages = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_Articles As Nullable(Of Long)
        Get
            ' Returns 0 on a new instance, while db_QuestionId below starts as Nothing.
            Return _dbID_PI_Articles
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_Articles = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property db_QuestionId As Nullable(Of Long)
        Get
            Return _db_QuestionId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _db_QuestionId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbFormulaDescription As String
        Get
            Return _dbFormulaDescription
        End Get
        Set(ByVal value As String)
            _dbFormulaDescription = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_ObjectSubCategory As Nullable(Of Long)
        Get
            ' The backing field lacks the db prefix of the property name. Only the property name
            ' enters the data contract.
            Return _ID_PI_ObjectSubCategory
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ID_PI_ObjectSubCategory = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_RepeatQuestionsGroup As Nullable(Of Long)
        Get
            ' Returns 0 on a new instance, so 0 rather than Nothing marks "no repeat group".
            Return _ID_RepeatQuestionsGroup
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ID_RepeatQuestionsGroup = value
        End Set
    End Property

    ''' <summary>
    '''  CascadingDropdownValues
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCascadingDropdownValues As String
        Get
            ' Not seeded, so it returns Nothing on a new instance.
            Return _dbCascadingDropdownValues
        End Get
        Set(ByVal value As String)
            _dbCascadingDropdownValues = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbMultipleAnswers As Nullable(Of Boolean)
        Get
            ' Returns Nothing on a new instance, unlike dbIs_Critical and dbIs_DynamicAnswers,
            ' which start as False.
            Return _dbMultipleAnswers
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbMultipleAnswers = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_PI_InspectionAssets As Nullable(Of Long)
        Get
            Return _dbID_PI_InspectionAssets
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_InspectionAssets = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property HasDocuments As Boolean
        Get
            ' Like HasImages, a stand-alone flag that starts as False and is not computed from
            ' other members.
            Return _HasDocuments
        End Get
        Set(ByVal value As Boolean)
            _HasDocuments = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbTaskCount As Nullable(Of Int32)
        Get
            ' Returns 0 on a new instance, as does dbTagReferenceCount.
            Return _dbTaskCount
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbTaskCount = value
        End Set
    End Property

    ''' <summary>
    ''' TagReferenceCount
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbTagReferenceCount As Nullable(Of Int32)
        Get
            Return _dbTagReferenceCount
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbTagReferenceCount = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRepeatQuestionId As String
        Get
            ' Not seeded, so it returns Nothing on a new instance, as does dbRepeatLevelId.
            Return _dbRepeatQuestionId
        End Get
        Set(ByVal value As String)
            _dbRepeatQuestionId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRepeatOrder As Nullable(Of Int32)
        Get
            ' Starts at 0, while dbRepeatLevelOrder is never seeded and starts as Nothing.
            Return _dbRepeatOrder
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbRepeatOrder = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRepeatLevelId As String
        Get
            Return _dbRepeatLevelId
        End Get
        Set(ByVal value As String)
            _dbRepeatLevelId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRepeatLevelOrder As Nullable(Of Int32)
        Get
            ' Returns Nothing on a new instance. Callers comparing it with dbRepeatOrder must
            ' handle the two different defaults.
            Return _dbRepeatLevelOrder
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbRepeatLevelOrder = value
        End Set
    End Property

    ''' <summary>
    ''' formulas
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property lstFormulaValues As List(Of BLFormulaResultsDetails)
        Get
            ' Returns an empty list for objects built with New. The setter accepts Nothing and
            ' replaces the list reference outright.
            Return _lstFormulaValues
        End Get
        Set(ByVal value As List(Of BLFormulaResultsDetails))
            _lstFormulaValues = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property lstExecutionImages As List(Of BLCheckListExeImages)
        Get
            ' Returns Nothing until a caller assigns a list.
            Return _lstExecutionImages
        End Get
        Set(ByVal value As List(Of BLCheckListExeImages))
            _lstExecutionImages = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property IsDisagree As Nullable(Of Boolean)
        Get
            ' Returns False on a new instance, while DisagreedBy returns Nothing.
            Return _IsDisagree
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _IsDisagree = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DisagreedBy As Nullable(Of Int32)
        Get
            Return _DisagreedBy
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _DisagreedBy = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ResponseImageURL As String
        Get
            ' Not seeded, so it returns Nothing on a new instance, and the value is stored as
            ' given.
            Return _ResponseImageURL
        End Get
        Set(ByVal value As String)
            _ResponseImageURL = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAlternateText As String
        Get
            ' Alternate text and free text both start as String.Empty.
            Return _dbAlternateText
        End Get
        Set(ByVal value As String)
            _dbAlternateText = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbFreeText As String
        Get
            Return _dbFreeText
        End Get
        Set(ByVal value As String)
            _dbFreeText = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbID_InternalTableValues As Nullable(Of Long)
        Get
            ' Returns Nothing on a new instance, because this id is not seeded.
            Return _dbID_InternalTableValues
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_InternalTableValues = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbFormulaResultValue As Nullable(Of Decimal)
        Get
            ' Returns 0 on a new instance, so an unset result reads as zero and is not
            ' distinguishable from a real zero.
            Return _dbFormulaResultValue
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbFormulaResultValue = value
        End Set
    End Property

#End Region

End Class
