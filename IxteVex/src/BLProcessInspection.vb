' Maps checklist execution detail rows between the data layer and serializable detail objects, and
' turns one execution into numbered lists for report generation. Shared functions project
' data-layer queries through Getdata, pass inserts, updates and deletes on to the data layer, and
' summarise risk factors and per-execution status. The report builders do not return their
' results. They write to the Shared lists LstReportGenDataFirstLevel and
' LstReportGenDataSecondLevel and to the Shared counters m_intMainCount and m_intOrderno, so the
' passes depend on running in order. The first-level list must exist before
' SettingInitialParentLevel sets the dbIsParent flags that the depth-first second-level numbering
' reads. That numbering saves parent numbers in dbSubPrintOrderId, and
' ReApplyingPrintSubnoIntoPrintOrderNo later copies them back. The public report entry point
' serialises its steps with a shared lock.
Imports BralaVex
Imports System.Security
Imports System.Security.Cryptography
Imports PI.WordReport
Imports DocumentFormat.OpenXml.Office.Word
Imports System.Web
Imports System.Runtime.Serialization
''' <summary>
''' Marked DataContract, so a DataContractSerializer writes only the properties tagged DataMember
''' below. The private backing fields themselves and the Shared report-building lists and counters
''' are not part of the serialized form.
''' </summary>
<DataContract()> _
    Public Class BLProcessInspection
    Inherits BaseBusiness
    Dim _dbID As Long
    Dim _dbSortOrder As Nullable(Of Long) = Nothing
    Dim _dbDescription_PIChecklistConfiguration As String = String.Empty
    Dim _dbDescription_DormeVelMastServiceType As String = String.Empty
    Dim _dbID_PI_ChecklistExecution As Long
    ''' <summary>
    ''' These integer key fields start at Integer.MaxValue rather than 0, so an object whose key was
    ''' never assigned does not hold 0.
    ''' </summary>
    Dim _dbAgendamentorId_DormeVelAgendamentor As Integer = Integer.MaxValue
    Dim _dbProjectID_DormeVelProjectBasics As Integer = Integer.MaxValue
    Dim _dbProjectServiceID_DormeVelProjectServices As Integer = Integer.MaxValue
    Dim _dbID_PI_ChecklistConfiguration As Nullable(Of Long) = Nothing
    Dim _dbServiceTypeID_DormeVelMastServiceType As Integer = Integer.MaxValue
    Dim _dbScale As Nullable(Of Decimal) = Nothing
    Dim _dbColorType As Nullable(Of Boolean) = Nothing
    Dim _dbIsFreeText As Boolean
    Dim _dbHideInReportGen As Boolean
    Dim _dbObservations As String
    Dim _dbBookmarkName As String = String.Empty
    Dim _dbAltDescription As String = String.Empty
    Dim _dbID_PI_TblMastRiskFactor As Nullable(Of Integer)
    Dim _dbRiskCount As Nullable(Of Integer) = Integer.MaxValue
    Dim _dbRiskFactorDescription As String
    Dim _dbScaleDescription As String = String.Empty
    Dim _dbCorrectiveAction As String = String.Empty

    Dim _dbCountObservation As Nullable(Of Integer) = Nothing
    Dim _dbCountCmpHis As Nullable(Of Integer) = Nothing
    Dim _dbCreatorUserId As Integer = Integer.MaxValue
    Dim _dbCreationDate As Date = Date.MaxValue

    Dim _dbModifierUserId As Nullable(Of Integer) = Integer.MaxValue
    Dim _dbModifiedDate As Nullable(Of Date)
    Dim _dbParentId As Nullable(Of Long) = Long.MaxValue
    Dim _dbLevelDescription As String = String.Empty
    Dim _dbAnswerDescription As String = String.Empty
    Dim _dbOrderId As Nullable(Of Decimal) = Decimal.MaxValue
    Dim _dbQuestionLevelId As Nullable(Of Decimal) = 0

    Dim _dbPrintOrderId As String = String.Empty
    Dim _dbSubPrintOrderId As String = String.Empty

    Dim _dbReportAutoNo As Nullable(Of Decimal) = Decimal.MaxValue
    Dim _dbNextSubLevelId As Nullable(Of Decimal) = 0
    ''' <summary>
    ''' Level codes are stored as a single Nullable Char, and the String property dbLevelType
    ''' converts to and from it. An assigned string therefore keeps only its first character, which
    ''' matches the one-letter "A", "Q" and "L" codes that the builders compare against.
    ''' </summary>
    Dim _dbLevelType As Nullable(Of Char) = String.Empty

    Dim _dbProductType As String = String.Empty

    Dim _dbIsParent As Boolean
    Dim _dbIs

    Dim _LstAnswers As List(Of BLAnswerSet)
    ''' <summary>
    ''' Running counter shared by every report builder. GetCheckListExecutiongGenerateListFistLevel,
    ''' GetCheckListConfiqurationGenerateListFistLevel and the second-level pass each reset it to 0
    ''' at their start. FistLevelInsertChildDetails and ProcessAllAnswerListForConfiquration only
    ''' advance it, so they continue the numbering of whichever builder called them.
    ''' </summary>
    Shared m_intMainCount As Integer
    ''' <summary>
    ''' Display-order counter for the second-level pass. It is reset with the pass and advances only
    ''' for rows that are not hidden in report generation.
    ''' </summary>
    Shared m_intOrderno As Integer
    ''' <summary>
    ''' Scratch lists used by SecondLevelInsertChildDetails to hold the current second-level entry
    ''' of a child's parent. They are Shared, so a recursive call overwrites the caller's value.
    ''' </summary>
    Shared GetLstNumbers As List(Of BLCheckListExecutionDetails)
    Shared GetBaseParentList As List(Of BLCheckListExecutionDetails)
    Shared PropCorrective As BLCorrectiveActions
    ''' <summary>
    ''' First-pass report list, filled by the first-level builders and their helpers.
    ''' SettingInitialParentLevel and the second-level pass then read it and change flags in place.
    ''' Its entries are object references, so flag changes are visible wherever the same objects are
    ''' held.
    ''' </summary>
    Shared LstReportGenDataFirstLevel As New List(Of BLCheckListExecutionDetails)
    ''' <summary>
    ''' Second-pass list of copies that carry print numbers such as "2", "2.1" and "2.1.1", in
    ''' depth-first order. SecondLevelInsertChildDetails replaces the whole list when it moves a
    ''' parent entry, so a reference taken before that call still points at the old list.
    ''' </summary>
    Shared LstReportGenDataSecondLevel As New List(Of BLCheckListExecutionDetails)
    ''' <summary>
    ''' Holds the "Q" entries with a positive parent, gathered by
    ''' ResettheNosforhavingOneLevelQuestion before it groups them by parent.
    ''' </summary>
    Shared LstResetNumbersForOnelevelQuestions As New List(Of BLCheckListExecutionDetails)
    Shared LstCorrectiveActions As New List(Of BLCorrectiveActions)
    ''' <summary>
    ''' Lock taken by GetCheckListExecutionReportProcessData. The report lists and counters above
    ''' are Shared across all instances and threads, so two concurrent report builds would otherwise
    ''' interleave their writes to them.
    ''' </summary>
    Private Shared ReadOnly m_objReportBuildLock As New Object
    <DataMember()> _
    Public Property dbID As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbSortOrder As Nullable(Of Long)
        Get
            Return _dbSortOrder
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbSortOrder = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription_PIChecklistConfiguration As String
        Get
            Return _dbDescription_PIChecklistConfiguration
        End Get
        Set(ByVal value As String)
            _dbDescription_PIChecklistConfiguration = value
        End Set
    End Property
    <DataMember()> _
        Public Property dbDescription_DormeVelMastServiceType As String
        Get
            Return _dbDescription_DormeVelMastServiceType
        End Get
        Set(ByVal value As String)
            _dbDescription_DormeVelMastServiceType = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbParentId As Nullable(Of Long)
        Get
            Return _dbParentId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbParentId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbLevelDescription As String
        Get
            Return _dbLevelDescription
        End Get
        Set(ByVal value As String)
            _dbLevelDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsParent As Boolean
        Get
            Return _dbIsParent
        End Get
        Set(ByVal value As Boolean)
            _dbIsParent = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsFreeText As Boolean
        Get
            Return _dbIsFreeText
        End Get
        Set(ByVal value As Boolean)
            _dbIsFreeText = value
        End Set
    End Property
    <DataMember()> _
      Public Property dbHideInReportGen As Boolean
        Get
            Return _dbHideInReportGen
        End Get
        Set(ByVal value As Boolean)
            _dbHideInReportGen = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbLevelType As String
        Get
            Return _dbLevelType
        End Get
        Set(ByVal value As String)
            _dbLevelType = value
        End Set
    End Property
    <DataMember()> _
     Public Property dbProductType As String
        Get
            Return _dbProductType
        End Get
        Set(ByVal value As String)
            _dbProductType = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAnswerDescription As String
        Get
            Return _dbAnswerDescription
        End Get
        Set(ByVal value As String)
            _dbAnswerDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCorrectiveAction As String
        Get
            Return _dbCorrectiveAction
        End Get
        Set(ByVal value As String)
            _dbCorrectiveAction = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbOrderId As Nullable(Of Decimal)
        Get
            Return _dbOrderId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbOrderId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPrintOrderId As String
        Get
            Return _dbPrintOrderId
        End Get
        Set(ByVal value As String)
            _dbPrintOrderId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbSubPrintOrderId As String
        Get
            Return _dbSubPrintOrderId
        End Get
        Set(ByVal value As String)
            _dbSubPrintOrderId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbReportAutoNo As Nullable(Of Decimal)
        Get
            Return _dbReportAutoNo
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbReportAutoNo = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbNextSubLevelId As Nullable(Of Decimal)
        Get
            Return _dbNextSubLevelId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbNextSubLevelId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbQuestionLevelId As Nullable(Of Decimal)
        Get
            Return _dbQuestionLevelId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbQuestionLevelId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_ChecklistExecution As Long
        Get
            Return _dbID_PI_ChecklistExecution
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecution = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAgendamentorId_DormeVelAgendamentor As Integer
        Get
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As Integer)
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectID_DormeVelProjectBasics As Integer
        Get
            Return _dbProjectID_DormeVelProjectBasics
        End Get
        Set(ByVal value As Integer)
            _dbProjectID_DormeVelProjectBasics = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectServiceID_DormeVelProjectServices As Integer
        Get
            Return _dbProjectServiceID_DormeVelProjectServices
        End Get
        Set(ByVal value As Integer)
            _dbProjectServiceID_DormeVelProjectServices = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbServiceTypeID_DormeVelMastServiceType As Integer
        Get
            Return _dbServiceTypeID_DormeVelMastServiceType
        End Get
        Set(ByVal value As Integer)
            _dbServiceTypeID_DormeVelMastServiceType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ChecklistConfiguration As Nullable(Of Long)
        Get
            Return _dbID_PI_ChecklistConfiguration
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_ChecklistConfiguration = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbScale As Nullable(Of Decimal)
        Get
            Return _dbScale
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbScale = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbObservations As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property
    <DataMember()> _
   Public Property dbbookmarkName As String
        Get
            Return _dbBookmarkName
        End Get
        Set(ByVal value As String)
            _dbBookmarkName = value
        End Set
    End Property

    <DataMember()> _
   Public Property dbAltDescription As String
        Get
            Return _dbAltDescription
        End Get
        Set(ByVal value As String)
            _dbAltDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatorUserId As Integer
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbRiskFactorDescription As String
        Get
            Return _dbRiskFactorDescription
        End Get
        Set(ByVal value As String)
            _dbRiskFactorDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbScaleDescription As String
        Get
            Return _dbScaleDescription
        End Get
        Set(ByVal value As String)
            _dbScaleDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_TblMastRiskFactor As Nullable(Of Integer)
        Get
            Return _dbID_PI_TblMastRiskFactor
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbID_PI_TblMastRiskFactor = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbRiskCount As Nullable(Of Integer)
        Get
            Return _dbRiskCount
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbRiskCount = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCountObservation As Nullable(Of Integer)
        Get
            Return _dbCountObservation
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCountObservation = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCountCmpHis As Nullable(Of Integer)
        Get
            Return _dbCountCmpHis
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCountCmpHis = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifierUserId As Nullable(Of Integer)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifierUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreationDate As Date
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date)
            _dbCreationDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property LstAnswers As List(Of BLAnswerSet)
        Get
            Return _LstAnswers
        End Get
        Set(value As List(Of BLAnswerSet))
            _LstAnswers = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbColorType As Nullable(Of Boolean)
        Get
            Return _dbColorType
        End Get
        Set(value As Nullable(Of Boolean))
            _dbColorType = value
        End Set
    End Property

    ''' <summary>
    ''' Projects each execution-detail entity into a detail object. Configuration, service type,
    ''' scale and risk-factor descriptions are read through navigation properties, and a null
    ''' IsFreeText becomes False. The two count members call local functions for every row, and each
    ''' call runs its own count query on a new BrareVio context, so a list of N rows costs 2N extra
    ''' queries.
    ''' </summary>
    Friend Shared Function Getdata(ByVal pQryExecutiondata As IQueryable(Of PI_ChecklistExecutionDetail)) As List(Of BLCheckListExecutionDetails)
        Return (From a In pQryExecutiondata Select New BLCheckListExecutionDetails With _
                                     {.dbProjectID_DormeVelProjectBasics = a.ProjectID_DormeVelProjectBasics, _
                                      .dbProjectServiceID_DormeVelProjectServices = a.ProjectServiceID_DormeVelProjectServices, _
                                      .dbServiceTypeID_DormeVelMastServiceType = a.ServiceTypeID_DormeVelMastServiceType, _
                                      .dbCreationDate = a.CreationDate, _
                                      .dbCreatorUserId = a.CreatorUserId, _
                                      .dbID = a.ID, _
                                      .dbDescription_PIChecklistConfiguration = a.PI_ChecklistConfiguration.Description, _
                                      .dbDescription_DormeVelMastServiceType = a.DormeVelMastserviceType.ServiceType, _
                                      .dbProductType = a.DormeVelMastserviceType.PI_TblMasterServiceType.PIServiceGroup, _
                                      .dbLevelType = a.PI_ChecklistConfiguration.Type, _
                                      .dbColorType = a.PI_ChecklistConfiguration.PI_TblMastType.Type, _
                                      .dbParentId = a.PI_ChecklistConfiguration.ParentId, _
                                      .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution, _
                                      .dbID_PI_ChecklistConfiguration = a.ID_PI_ChecklistConfiguration, _
                                      .dbID_PI_TblMastRiskFactor = a.ID_PI_TblMastRiskFactor, _
                                      .dbIsFreeText = a.PI_ChecklistConfiguration.IsFreeText.GetValueOrDefault(False), _
                                      .dbAltDescription = a.PI_ChecklistConfiguration.AlternateText, _
                                      .dbbookmarkName = a.PI_ChecklistConfiguration.BookMarkName, _
                                      .dbModifiedDate = a.ModifiedDate, _
                                      .dbSortOrder = a.PI_ChecklistConfiguration.SortOrder, _
                                      .dbModifierUserId = a.ModifierUserId, _
                                      .dbObservations = a.Observations, _
                                      .dbRiskFactorDescription = a.PI_TblMastRiskFactor.Description, _
                                      .dbCorrectiveAction = a.CorrectiveAction, _
                                      .dbCountObservation = countCheckListDetailsObservation(CStr(a.ID)), _
                                      .dbCountCmpHis = countCmpHistory(CStr(a.ID)), _
                                      .dbScaleDescription = a.PI_ChecklistConfiguration.PI_TblMastScale.Description, _
                                      .dbScale = a.Scale _
                                      }).ToList
    End Function
    ''' <summary>
    ''' Counts the observation rows linked to one execution detail ID. The ID arrives as a string
    ''' and both sides are compared through CDbl, so "42" matches detail 42. The count passes
    ''' through Val(count &amp; "") back to a number, so 3 becomes "3" and then 3, and no matches
    ''' give 0.
    ''' </summary>
    Public Shared Function countCheckListDetailsObservation(ByVal m_intCheckListExeDetailsID As String) As Integer
        Dim objconnectiondata As New BrareVio
        Dim ObservationUcount = (From a In objconnectiondata.PI_ChecklistExecutionObservations Where CDbl(a.ID_PI_ChecklistExecutionDetails) = CDbl(m_intCheckListExeDetailsID) Select a).Count
        Return Val(ObservationUcount & "")
    End Function
    ''' <summary>
    ''' Follows the same pattern as countCheckListDetailsObservation, but counts company-history
    ''' rows for the detail ID.
    ''' </summary>
    Public Shared Function countCmpHistory(ByVal m_intCheckListExeDetailsID As String) As Integer
        Dim objconnectiondata As New BrareVio
        Dim cmpHistory = (From a In objconnectiondata.PI_CheckListCompanyHistories _
                                 Where CDbl(a.ID_PI_ChecklistExecutionDetails) = CDbl(m_intCheckListExeDetailsID) Select a).Count
        Return Val(cmpHistory & "")
    End Function
    ''' <summary>
    ''' Fills only the risk-factor ID and description for each row the data layer returns for the
    ''' scale. All other properties keep their field defaults, such as Integer.MaxValue for the
    ''' project keys.
    ''' </summary>
    Public Shared Function GetRiskFactorForRelavantScale(ByVal Scaleid As Integer) As List(Of BLCheckListExecutionDetails)
        Return (From a In DLCheckListExecutionDetails.GetRiskFactorForRelavantScale(Scaleid) Select New BLCheckListExecutionDetails With _
                                              {.dbID_PI_TblMastRiskFactor = a.ID_PI_TblMastRiskFactor, _
                                                 .dbRiskFactorDescription = a.PI_TblMastRiskFactor.Description}).ToList
    End Function
    Public Shared Function GetAlert(ByVal p_intChecklistConfiqID As Long) As String
        Return DLCheckListExecutionDetails.GetAlert(p_intChecklistConfiqID)
    End Function
    ''' <summary>
    ''' Thin wrapper that filters through the data layer and then projects with Getdata, so every
    ''' returned row also triggers the two count queries.
    ''' </summary>
    Public Shared Function GetExecutionDetailsdata(ByVal p_intCheckListConfiqId As Long, ByVal m_intCheckListID As Long, ByVal p_intExecutionDetailsId As Long, ByVal p_CheckListExecutionId As Long, ByVal p_intAgendamentorId As Integer, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsdata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionDetailsId, p_CheckListExecutionId, p_intProjectID, p_intProjectServiceID, 0))
    End Function
    Public Shared Function GetExecutionDetailsdataWithColorType(ByVal p_CheckListExecutionId As Long) As List(Of BLCheckListExecutionDetails)
        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsdataWithColorType(p_CheckListExecutionId))
    End Function
    Public Shared Function GetExecutionDetailsdataOrderByConfiqWise(ByVal m_intCheckListID As Long) As List(Of BLCheckListExecutionDetails)
        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsdataOrderByConfiqWise(m_intCheckListID))
    End Function
    ''' <summary>
    ''' Copies the detail object onto a new entity through MapToLinqEntity and hands that entity to
    ''' the data-layer insert. The Long returned is whatever that insert returns.
    ''' </summary>
    Public Shared Function InsertChecklistExecutionDetails(ByVal p_ChecklistDetailsProperty As BLCheckListExecutionDetails) As Long
        Dim cntChecklistDetails As New PI_ChecklistExecutionDetail
        MapToLinqEntity(p_ChecklistDetailsProperty, cntChecklistDetails)
        Return DLCheckListExecutionDetails.InsertChecklistExecutionDetails(cntChecklistDetails)
    End Function
    Public Shared Function UpdateCheckListExecutionDetails(ByVal p_ChecklistDetailsProperty As BLCheckListExecutionDetails) As Boolean
        Dim cntChecklistDetails As New PI_ChecklistExecutionDetail
        MapToLinqEntity(p_ChecklistDetailsProperty, cntChecklistDetails)
        DLCheckListExecutionDetails.UpdateCheckListExecutionDetails(cntChecklistDetails)
        ' Nothing converted to Boolean is False, so this function returns False once the
        ' data-layer update has run.
        Return Nothing
    End Function
    Public Shared Function DeleteCheckListExecutionDetails(ByVal p_ChecklistExecutionDetailsId As Long) As Boolean
        DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId, Nothing)
        ' As with the update, the Boolean result is Nothing, which is False, and the data-layer
        ' delete receives Nothing as its second argument.
        Return Nothing
    End Function
    ''' <summary>
    ''' Maps each DormeVelAgendamentor row from the data layer into a detail object that holds only
    ''' the Agendamentor, project and project-service IDs. The optional technico and checklist IDs
    ''' default to 0 and are passed straight through.
    ''' </summary>
    Public Shared Function GetProjectDetailsForCheckListExecutionDetails(ByVal p_ProjectObjectId As Integer, Optional ByVal p_TechnicoId As Integer = 0, Optional ByVal p_Checklist_ID As Integer = 0) As List(Of BLCheckListExecutionDetails)
        Dim AgendamentorList As New List(Of BLCheckListExecutionDetails)
        Dim Agendamentor As IQueryable(Of DormeVelAgendamentor) = DLCheckListExecutionDetails.GetProjectDetailsForCheckListExecutionDetails(p_ProjectObjectId, p_TechnicoId, p_Checklist_ID)
        AgendamentorList = (From a In Agendamentor Select New BLCheckListExecutionDetails With _
              {.dbAgendamentorId_DormeVelAgendamentor = a.AgendamentorId, _
               .dbProjectID_DormeVelProjectBasics = a.DormeVelProjectBasic.ProjectId, _
               .dbProjectServiceID_DormeVelProjectServices = a.ProjectServiceId _
               }).ToList
        Return AgendamentorList
    End Function
    ''' <summary>
    ''' Builds a risk summary for one execution and project service. Each result row is one
    ''' combination of scale value, risk factor, risk description and scale name, together with the
    ''' number of detail rows in that combination. Rows without a risk factor, or with a negative
    ''' one, are excluded. The count counts rows whose risk-factor ID converts to True, so a group
    ''' whose risk factor is 0 reports a count of 0.
    ''' </summary>
    Public Function CalculateRiskFactor_ScaleWise(ByVal m_intCheckListId As Long, ByVal p_ProjectServiceId As Long) As List(Of BLCheckListExecutionDetails)
        Dim objCHDC As New BrareVio
        ' Group Join followed by DefaultIfEmpty acts as a left join, so a detail whose scale value
        ' has no master-scale row is still counted, with a null scale description.
        Dim lstScaleRisk = (From a In objCHDC.PI_ChecklistExecutionDetails _
                        Group Join b In objCHDC.PI_TblMastScales _
                        On a.Scale Equals b.Scale Into ScaleJoin = Group _
                        From b In ScaleJoin.DefaultIfEmpty Where (a.ID_PI_ChecklistExecution = m_intCheckListId) _
                       And (a.ID_PI_TblMastRiskFactor IsNot Nothing) _
                       And (a.ID_PI_TblMastRiskFactor >= 0) _
                       And (a.ProjectServiceID_DormeVelProjectServices = p_ProjectServiceId) _
                       Group By ScaleVal = a.Scale, Riskfactor = a.ID_PI_TblMastRiskFactor, RiskDesc = a.PI_TblMastRiskFactor.Description, Scalename = b.Description _
                       Into RiskCount = Count(CBool(CInt(a.ID_PI_TblMastRiskFactor))) _
                       Select New BLCheckListExecutionDetails With _
                                                                 {.dbID_PI_TblMastRiskFactor = Riskfactor, _
                                                                  .dbRiskFactorDescription = RiskDesc, _
                                                                   .dbScale = ScaleVal, _
                                                                   .dbScaleDescription = Scalename, _
                                                                  .dbRiskCount = RiskCount}).ToList

        ' Sorts in memory, highest scale first and then highest count. For example, (scale 3,
        ' count 2), (scale 1, count 9) and (scale 3, count 4) come out as (3, 4), (3, 2), (1, 9).
        Return lstScaleRisk.OrderByDescending(Function(a) a.dbScale).ThenByDescending(Function(a) a.dbRiskCount).ToList
    End Function
    ''' <summary>
    ''' Inserts a blank detail row for each bookmarked configuration level that this execution has
    ''' not yet recorded. The first-level report build that follows then reads those rows back
    ''' together with the executed ones.
    ''' </summary>
    Private Shared Sub ExecutingMissingConfiqurationBookMarkLevels(ByVal p_ExecutionId As Long)
        Dim objBralaVex As New BrareVio
        Dim lstExecutedDetails As New List(Of BLCheckListExecutionDetails)
        ' The execution ID is the fourth argument and every other filter is 0. Rows without a
        ' configuration ID are dropped, because they cannot match a bookmark level.
        lstExecutedDetails = (From a In BLCheckListExecutionDetails.GetExecutionDetailsdata(0, 0, 0, p_ExecutionId, 0, 0, 0) Where a.dbID_PI_ChecklistConfiguration.HasValue).ToList
        ' With no executed rows there is no service type, execution or creator to copy, so nothing
        ' is inserted.
        If lstExecutedDetails.Count > 0 Then
            Dim lstBookMarkLevels As New List(Of BLCheckListConfig)
            ' The service type is taken from the first executed row only. Configuration rows count
            ' as bookmark levels only when their bookmark name is non-blank after trimming.
            lstBookMarkLevels = (From a In BLCheckListConfig.GetConfiqurationList(lstExecutedDetails(0).dbServiceTypeID_DormeVelMastServiceType, 0) Where a.dbBookMarkname IsNot Nothing AndAlso a.dbBookMarkname.ToString.Trim.Length > 0).ToList
            For Each objBookMarkLevel In lstBookMarkLevels
                'Insert bookmark levels which are not executed yet
                If (From a In lstExecutedDetails Where a.dbID_PI_ChecklistConfiguration = objBookMarkLevel.dbID And a.dbServiceTypeID_DormeVelMastServiceType = objBookMarkLevel.dbServiceTypeID_DormeVelMastServiceType).Count = 0 Then
                    ' A level that was never executed is inserted only if its bookmark name
                    ' appears either in the bookmark mapping table or in this execution's results.
                    ' The second check is limited to p_ExecutionId.
                    If (From a In objBralaVex.PI_BookmarkConfigurationMappings Where a.BookmarkName = objBookMarkLevel.dbBookMarkname).Count > 0 Or _
                       (From a In objBralaVex.PI_ChecklistExecutionResults Where a.CmpHisBookMarkName = objBookMarkLevel.dbBookMarkname And a.ID_PI_ChecklistExecution = p_ExecutionId).Count > 0 Then
                        ' The new row copies the execution, project, service, service type,
                        ' creator and scale description from the first executed row. It has an
                        ' empty observation, no scale, no risk factor and modifier 0.
                        ' dbHideInReportGen uses .Value, so a configuration level whose flag is
                        ' null raises InvalidOperationException here.
                        BLCheckListExecutionDetails.InsertChecklistExecutionDetails(New BLCheckListExecutionDetails With _
                            {.dbID_PI_ChecklistExecution = lstExecutedDetails(0).dbID_PI_ChecklistExecution, _
                             .dbProjectServiceID_DormeVelProjectServices = lstExecutedDetails(0).dbProjectServiceID_DormeVelProjectServices, _
                             .dbProjectID_DormeVelProjectBasics = lstExecutedDetails(0).dbProjectID_DormeVelProjectBasics, _
                             .dbServiceTypeID_DormeVelMastServiceType = lstExecutedDetails(0).dbServiceTypeID_DormeVelMastServiceType, _
                             .dbID_PI_ChecklistConfiguration = objBookMarkLevel.dbID, _
                             .dbHideInReportGen = objBookMarkLevel.dbHideInReportGen.Value, _
                             .dbObservations = String.Empty, _
                             .dbScale = Nothing, _
                             .dbID_PI_TblMastRiskFactor = Nothing, _
                             .dbCreatorUserId = lstExecutedDetails(0).dbCreatorUserId, _
                             .dbScaleDescription = lstExecutedDetails(0).dbScaleDescription, _
                             .dbModifierUserId = 0})
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds or updates the answer list for one question and one chosen answer, and returns the
    ''' resulting list. When no list is passed, answers are created from configuration. Otherwise
    ''' the chosen answer is found in the given list and enriched. In both cases the executed answer
    ''' receives observations, observation headers, images, an optional caption and, for one
    ''' bookmark status, coverage values. All of these are keyed by p_CheckListExeId, which the
    ''' first-level builder fills with the execution detail row ID.
    ''' </summary>
    Private Shared Function ProcessAnswer(ByVal p_QuestionId As Long, ByVal p_AnswerId As Long, ByVal p_CheckListId As Long, ByVal p_OrderId As Long, ByVal p_AnsObservation As String, ByVal p_IsfreeText As Boolean, ByVal p_BookMarkStatus As String, ByVal p_strPrincipleCAE As String, ByVal booDetailReprot As Boolean, ByVal p_LstAnswers As List(Of BLAnswerSet), ByVal p_CheckListExeId As Long) As List(Of BLAnswerSet)
        Dim objAnswerset As New BLAnswerSet
        Dim objExecutionImg As New BLCheckListExeImages
        Dim objExcecutionObs As New BLCheckListExeObservation
        Dim objCofig As List(Of BLCheckListConfig)

        If p_LstAnswers Is Nothing Then
            p_LstAnswers = New List(Of BLAnswerSet)
            objCofig = New List(Of BLCheckListConfig)
            Dim p As New BLCheckListConfig
            ' Only configuration children whose ID equals p_AnswerId are kept, so this loop works
            ' on rows for the chosen answer.
            objCofig = (From a In p.GetConfiqurationParentSet(p_QuestionId, p_CheckListId) Where a.dbID = p_AnswerId).ToList
            For Each objConfigData In objCofig
                objAnswerset = New BLAnswerSet
                objAnswerset.dbAnswerID = objConfigData.dbID
                objAnswerset.dbDescription = objConfigData.dbDescription
                objAnswerset.dbOrderId = p_OrderId
                objAnswerset.dbParentID = CLng(objConfigData.dbParentId)
                ' A null or empty alternate text is stored as String.Empty rather than Nothing.
                objAnswerset.dbAlternateDescription = CStr(IIf(String.IsNullOrEmpty(objConfigData.dbAlternateText), String.Empty, objConfigData.dbAlternateText))
                objAnswerset.dbIsFreeText = p_IsfreeText

                If objConfigData.dbID = p_AnswerId Then
                    objAnswerset.dbIsexecuted = True
                    ' The principal CAE is set only when it is non-blank after trimming, so a
                    ' blank value leaves the property at its default.
                    If Not (p_strPrincipleCAE Is Nothing) AndAlso p_strPrincipleCAE.ToString.Trim.Length > 0 Then
                        objAnswerset.dbPrincipalCAE = p_strPrincipleCAE
                    End If
                    objAnswerset.dbBookMarkConfiq = p_BookMarkStatus
                    objAnswerset.dbAnswerDescription = p_AnsObservation
                    ' Only the exact bookmark status "Coberturas e capitais", after trimming,
                    ' loads the coverage list. That list is found through the project object
                    ' behind this execution detail.
                    If Not (p_BookMarkStatus Is Nothing) AndAlso p_BookMarkStatus.ToString.Trim = "Coberturas e capitais" Then
                        objAnswerset.dbBookMarkConfiq = p_BookMarkStatus
                        objAnswerset.dbLstCapitalandCoverings = GetcapitalandCoveringValues(p_CheckListExeId)
                    End If
                    objAnswerset.LstExecutionObservation = objExcecutionObs.GetCheckListExecutionObservationData(p_CheckListExeId, CLng(0))
                    ' The headers combine the columns already recorded for this execution detail
                    ' with the configured columns for the answer, in that order. See
                    ' GetExecutedObsColumns.
                    objAnswerset.LstExecutionObservationHeader = GetExecutedObsColumns(p_CheckListExeId, p_AnswerId)
                    If booDetailReprot = False Then
                        ' The caption joins the question's description with the answer's, so
                        ' question "Roof" and answer "Tile" give "Roof (Tile)". If the question
                        ' has no configuration row, the concatenation treats Nothing as empty and
                        ' the caption starts with " (". Detail reports skip the caption.
                        objAnswerset.dbQuestionCaption = (From a In BLCheckListConfig.GetConfiqurationList(0, p_QuestionId) Select a.dbDescription).FirstOrDefault & " (" & objConfigData.dbDescription & ")"
                    End If
                    objAnswerset.LstExecutionImage = objExecutionImg.GetImageData(p_CheckListExeId, 0, Nothing)
                Else
                    objAnswerset.LstExecutionObservation = objExcecutionObs.GetCheckListExecutionObservationData(0, 0)
                    objAnswerset.LstExecutionObservationHeader = GetExecutedObsColumns(p_CheckListExeId, p_AnswerId)
                    objAnswerset.LstExecutionImage = objExecutionImg.GetImageData(0, 0, Nothing)
                End If
                p_LstAnswers.Add(objAnswerset)
            Next
        Else
            objAnswerset = New BLAnswerSet
            ' The matching answer is taken out, and the list is cut to the other answers with
            ' the same order and question. The match is then marked executed and added at the
            ' end. If the match is missing, nothing is added back
            ' and the reduced list is returned.
            objAnswerset = (From a In p_LstAnswers Where a.dbAnswerID = p_AnswerId And a.dbOrderId = p_OrderId And a.dbParentID = p_QuestionId).FirstOrDefault
            p_LstAnswers = (From a In p_LstAnswers Where a.dbAnswerID <> p_AnswerId And a.dbOrderId = p_OrderId And a.dbParentID = p_QuestionId).ToList
            ' Enrichment matches the first branch, except that the caption uses the stored
            ' answer's own description. The bookmark status, free-text flag and answer text are
            ' written last, so they hold the values passed in.
            If Not (objAnswerset Is Nothing) Then
                objAnswerset.dbIsexecuted = True
                If Not (p_BookMarkStatus Is Nothing) AndAlso p_BookMarkStatus.ToString.Trim = "Coberturas e capitais" Then
                    objAnswerset.dbBookMarkConfiq = p_BookMarkStatus
                    objAnswerset.dbLstCapitalandCoverings = GetcapitalandCoveringValues(p_CheckListExeId)
                End If
                If Not (p_strPrincipleCAE Is Nothing) AndAlso p_strPrincipleCAE.ToString.Trim.Length > 0 Then
                    objAnswerset.dbPrincipalCAE = p_strPrincipleCAE
                End If
                objAnswerset.LstExecutionObservation = objExcecutionObs.GetCheckListExecutionObservationData(p_CheckListExeId, 0)
                objAnswerset.LstExecutionObservationHeader = GetExecutedObsColumns(p_CheckListExeId, p_AnswerId)
                If booDetailReprot = False Then
                    objAnswerset.dbQuestionCaption = (From a In BLCheckListConfig.GetConfiqurationList(0, p_QuestionId) Select a.dbDescription).FirstOrDefault & " (" & objAnswerset.dbDescription & ")"
                End If
                objAnswerset.LstExecutionImage = objExecutionImg.GetImageData(p_CheckListExeId, 0, Nothing)
                objAnswerset.dbIsFreeText = p_IsfreeText
                objAnswerset.dbBookMarkConfiq = p_BookMarkStatus
                objAnswerset.dbAnswerDescription = p_AnsObservation
                p_LstAnswers.Add(objAnswerset)
            End If
        End If

        ' p_LstAnswers is ByVal and the second branch rebuilds it with ToList, so the caller's
        ' list object is not changed, although the matched answer object inside it is. Callers
        ' need to use the return value.
        Return p_LstAnswers
    End Function
    ''' <summary>
    ''' Follows detail → project service → project object. If no detail matches, FirstOrDefault
    ''' gives 0.
    ''' </summary>
    Private Shared Function GetcapitalandCoveringValues(ByVal p_ExecutionId As Long) As List(Of BLCoverageValues)
        Dim objBralaVex As New BrareVio
        Dim objlst As New List(Of BLCoverageValues)
        Dim objectId = (From a In objBralaVex.PI_ChecklistExecutionDetails Where a.ID = p_ExecutionId Select a.DormeVelProjectService.DormeVelProjectObject.ProjectObjectId).FirstOrDefault

        Return BLCoverageValues.GetCoverageValues(objectId)
    End Function
    ''' <summary>
    ''' Returns the observation columns for an execution detail. The headers already recorded come
    ''' first, taken from the observation rows that share the first row's row number. The columns
    ''' from GetObservationColumns follow. For example, a first recorded row with heads "Area" and
    ''' "Height" gives those two headers, followed by the configured columns.
    ''' </summary>
    Private Shared Function GetExecutedObsColumns(ByVal p_ExecutionDetailsId As Long, ByVal p_intChecklistConfiqID As Long) As List(Of BLCheckListExeObservation)
        Dim lstalreadyexecuted As New List(Of BLCheckListExeObservation)
        Dim objDuplicate As List(Of BLCheckListExeObservation)
        Dim p As New BLCheckListExeObservation
        Dim lst As List(Of BLCheckListExeObservation) = p.GetCheckListExecutionObservationData(p_ExecutionDetailsId, 0)
        If lst.Count > 0 Then
            objDuplicate = New List(Of BLCheckListExeObservation)
            ' Only one recorded row number defines the executed column set, so later rows do not
            ' add headers. Distinct is applied to the projected objects.
            objDuplicate = (From a In lst Where a.dbRowNumber = lst(0).dbRowNumber Select New BLCheckListExeObservation With
                                       {.dbObservationHead = a.dbObservationHead,
                                        .dbObserId_PI_TblMastObservation = a.dbObserId_PI_TblMastObservation}).Distinct.ToList
            For Each objObservationHeader In objDuplicate
                Dim objheader As New BLCheckListExeObservation
                ' The head text is copied into dbObservationText so that both header sources
                ' expose their text through the same property.
                objheader.dbObservationText = objObservationHeader.dbObservationHead
                objheader.dbObserId_PI_TblMastObservation = objObservationHeader.dbObserId_PI_TblMastObservation
                lstalreadyexecuted.Add(objheader)
            Next
        End If
        ' GetObservationColumns also receives the recorded rows, and every column it returns is
        ' appended after the executed headers.
        Dim lst1 As List(Of BLCheckListExeObservation) = p.GetObservationColumns(p_intChecklistConfiqID, lst)
        If lst1.Count > 0 Then
            For Each objObservationHeader In lst1
                Dim objheader As New BLCheckListExeObservation
                objheader.dbObservationText = objObservationHeader.dbObservationText
                objheader.dbObserId_PI_TblMastObservation = objObservationHeader.dbObserId_PI_TblMastObservation
                lstalreadyexecuted.Add(objheader)
            Next
        End If
        Return lstalreadyexecuted
    End Function
    ''' <summary>
    ''' Returns the field name mapped to the bookmark. When no mapping row matches, FirstOrDefault
    ''' on a string gives Nothing.
    ''' </summary>
    Private Shared Function getBookMarkStatus(ByVal p_BookMarkname As String) As String
        Dim objchdata As New BrareVio
        Dim bookmarkstatus = (From a In objchdata.PI_BookmarkConfigurationMappings Where a.BookmarkName = p_BookMarkname Select a.FieldName).FirstOrDefault
        Return bookmarkstatus
    End Function
    ''' <summary>
    ''' Fills LstReportGenDataFirstLevel from executed rows of one checklist execution, in
    ''' configuration sort order. Each kept row becomes an entry with the configuration ID as dbID,
    ''' the counter as dbOrderId and a freshly built answer list from ProcessAnswer.
    ''' </summary>
    Private Shared Sub GetCheckListExecutiongGenerateListFistLevel(ByVal m_intCheckListId As Long, ByVal booDetailReport As Boolean, Optional ByVal booExecuteChild As Boolean = False)
        Dim ObjLinqdata As New BrareVio
        Dim GetCheckListDetails As New BLCheckListExecutionDetails
        Dim CheckListFirstLevelList As New List(Of BLCheckListExecutionDetails)
        Dim strBookMarkStatus, strPrincipleCAE As String
        strBookMarkStatus = String.Empty
        strPrincipleCAE = String.Empty
        ' Corrective actions and the order counter are reset on every build because both are
        ' Shared.
        LstCorrectiveActions = New List(Of BLCorrectiveActions)
        m_intMainCount = 0
        ' Detail reports keep only rows with a non-blank alternate description. Both paths sort by
        ' configuration sort order.
        If booDetailReport = True Then
            CheckListFirstLevelList = GetExecutionDetailsdataOrderByConfiqWise(m_intCheckListId)
            CheckListFirstLevelList = (From a In CheckListFirstLevelList Where a.dbAltDescription IsNot Nothing AndAlso a.dbAltDescription.ToString.Trim.Length > 0 Order By a.dbSortOrder).ToList
        Else
            CheckListFirstLevelList = GetExecutionDetailsdataOrderByConfiqWise(m_intCheckListId)
            CheckListFirstLevelList = (From a In CheckListFirstLevelList Select a Order By a.dbSortOrder).ToList
        End If
        'Pass the loop of entire first level questions for order no's 
        LstReportGenDataFirstLevel = New List(Of BLCheckListExecutionDetails)
        For Each objlevel1 In CheckListFirstLevelList
            ' Both strings are reset to empty on every row and are not filled anywhere else in
            ' this method. ProcessAnswer therefore receives an empty bookmark status and principal
            ' CAE from this builder, and its coverage and CAE steps do not run.
            strBookMarkStatus = String.Empty
            strPrincipleCAE = String.Empty
            'To Check level duplicates 
            If objlevel1.dbDescription_PIChecklistConfiguration IsNot Nothing Then
                Dim objcheckstatus As New BLCheckListExecutionDetails
                Dim GetCheckList As New BLCheckListExecutionDetails
                ' Duplicate rule: a row is skipped if the list already holds an entry with the
                ' same parent, where null counts as 0, and level type "A". Two executed answers
                ' under parent 10 therefore give a single entry when the first one has type "A".
                objcheckstatus = (From a In LstReportGenDataFirstLevel Where a.dbParentId.GetValueOrDefault(0) = objlevel1.dbParentId.GetValueOrDefault(0) And a.dbLevelType = "A").FirstOrDefault
                If objcheckstatus Is Nothing Then
                    ' The counter advances before the parent check, so a row without a positive
                    ' parent uses up a number but is not added. Rows with parents 10, null and 20
                    ' get order IDs 1 and 3.
                    m_intMainCount += 1
                    GetCheckList.dbLevelDescription = objlevel1.dbDescription_PIChecklistConfiguration
                    GetCheckList.dbServiceTypeID_DormeVelMastServiceType = objlevel1.dbServiceTypeID_DormeVelMastServiceType
                    GetCheckList.dbAnswerDescription = objlevel1.dbObservations
                    GetCheckList.dbLevelType = objlevel1.dbLevelType
                    GetCheckList.dbID = objlevel1.dbID_PI_ChecklistConfiguration.Value
                    GetCheckList.dbHideInReportGen = objlevel1.dbHideInReportGen
                    GetCheckList.dbParentId = objlevel1.dbParentId
                    GetCheckList.dbSortOrder = objlevel1.dbSortOrder
                    GetCheckList.dbOrderId = m_intMainCount
                    GetCheckList.dbScaleDescription = objlevel1.dbScaleDescription
                    GetCheckList.dbCorrectiveAction = objlevel1.dbCorrectiveAction
                    GetCheckList.dbRiskFactorDescription = objlevel1.dbRiskFactorDescription
                    If objlevel1.dbParentId.HasValue AndAlso objlevel1.dbParentId > 0 Then
                        ' The answers are built from scratch (no list is passed in). The parent ID
                        ' is used as the question, the configuration ID as the answer, the service
                        ' type ID as the checklist argument, the counter as the order ID, and the
                        ' detail row ID for observations and images.
                        GetCheckList.LstAnswers = ProcessAnswer(CLng(objlevel1.dbParentId), CLng(objlevel1.dbID_PI_ChecklistConfiguration), objlevel1.dbServiceTypeID_DormeVelMastServiceType, m_intMainCount, objlevel1.dbObservations, objlevel1.dbIsFreeText, strBookMarkStatus, strPrincipleCAE, booDetailReport, Nothing, objlevel1.dbID)
                        LstReportGenDataFirstLevel.Add(GetCheckList)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds the configuration rows for one configuration ID to LstReportGenDataFirstLevel, then
    ''' recurses on their parent ID, so one call walks up the ancestor chain. Each added entry takes
    ''' the next m_intMainCount value. A row whose dbID is already in the list is skipped, which
    ''' also stops the walk at an ancestor that is already present.
    ''' </summary>
    Private Shared Sub FistLevelInsertChildDetails(ByVal m_intCheckListConfiqId As Long)
        Dim CheckListFirstLevelList As New List(Of BLCheckListConfig)
        CheckListFirstLevelList = BLCheckListConfig.GetConfiqurationList(0, m_intCheckListConfiqId)
        CheckListFirstLevelList = (From a In CheckListFirstLevelList Select a Order By a.dbSortOrder).ToList
        Dim GetCheckList As New BLCheckListExecutionDetails
        For Each objCanswer In CheckListFirstLevelList
            'To Check level duplicates
            If (From a In LstReportGenDataFirstLevel Where a.dbID = objCanswer.dbID).Count = 0 Then
                m_intMainCount += 1
                GetCheckList.dbLevelDescription = objCanswer.dbDescription
                GetCheckList.dbServiceTypeID_DormeVelMastServiceType = objCanswer.dbServiceTypeID_DormeVelMastServiceType
                GetCheckList.dbLevelType = objCanswer.dbType
                GetCheckList.dbOrderId = m_intMainCount
                GetCheckList.dbSortOrder = objCanswer.dbSortOrder
                GetCheckList.dbID = objCanswer.dbID
                ' .Value requires the configuration row to carry dbHideInReportGen, otherwise
                ' InvalidOperationException is raised.
                GetCheckList.dbHideInReportGen = objCanswer.dbHideInReportGen.Value
                GetCheckList.dbParentId = objCanswer.dbParentId
                LstReportGenDataFirstLevel.Add(GetCheckList)
                ' IsNumeric is False for a null parent, so IIf yields 0 and the recursion stops at
                ' a root level.
                If (IIf(IsNumeric(objCanswer.dbParentId), objCanswer.dbParentId, 0) > 0) Then
                    FistLevelInsertChildDetails(objCanswer.dbParentId.Value)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets dbIsParent on first-level entries of type "Q" or "L" and on their children. The
    ''' second-level numbering uses this flag to decide which children advance their parent's
    ''' sub-level counter.
    ''' </summary>
    Private Shared Sub SettingInitialParentLevel()
        Dim ObjNotrequiredlist As New List(Of BLCheckListExecutionDetails)
        Dim m_intCount As Long
        Dim ObjLevel1List As New List(Of BLCheckListExecutionDetails)
        ' Trim is called on dbLevelType, so every first-level entry needs a non-null level type
        ' before this pass runs.
        ObjLevel1List = (From a In LstReportGenDataFirstLevel Where a.dbLevelType.Trim = "Q" Or a.dbLevelType.Trim = "L").ToList
        For Each templevel In ObjLevel1List
            m_intCount = 0
            Dim m_ParentExeId As Long = templevel.dbID
            ' Root questions, which have no parent, are themselves flagged as parents.
            If templevel.dbParentId Is Nothing Then
                'set parent dbis parent information
                For Each objchildanswer In (From a In LstReportGenDataFirstLevel Where a.dbID = m_ParentExeId Order By a.dbSortOrder).ToList
                    objchildanswer.dbIsParent = True
                Next
            End If
            ' Among a question's children in sort order, the first is flagged False and each later
            ' one True, so sort orders 1, 2 and 3 give False, True and True.
            For Each objchildanswer In (From a In LstReportGenDataFirstLevel Where a.dbParentId.GetValueOrDefault(0) = m_ParentExeId Order By a.dbSortOrder).ToList
                If m_intCount = 0 Then
                    objchildanswer.dbIsParent = False
                Else
                    objchildanswer.dbIsParent = True
                End If
                m_intCount += 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds LstReportGenDataSecondLevel from the root entries of the first-level list, numbering
    ''' roots "1", "2" and so on, and then inserts each root's descendants depth-first with dotted
    ''' numbers. It needs LstReportGenDataFirstLevel filled and the dbIsParent flags set beforehand.
    ''' </summary>
    Private Shared Sub GetCheckListExecutiongGenerateListSecondLevel(Optional ByVal p_AnswerProcess As Boolean = False)
        Dim CheckListFirstLevelList As New List(Of BLCheckListExecutionDetails)
        CheckListFirstLevelList = (From a In LstReportGenDataFirstLevel Where a.dbParentId Is Nothing Select a Order By a.dbSortOrder).ToList

        LstReportGenDataSecondLevel = New List(Of BLCheckListExecutionDetails)
        m_intMainCount = 0
        m_intOrderno = 0
        For Each objlevel2 In CheckListFirstLevelList
            Dim GetCheckList As New BLCheckListExecutionDetails
            m_intMainCount += 1
            m_intOrderno += 1
            ' dbPrintOrderId is a String, so the counter is stored as "1", "2" and so on. Each
            ' root starts its sub-level counter at 1.
            GetCheckList.dbPrintOrderId = m_intMainCount
            ' m_intOrderno keeps advancing during the recursive child inserts, so a root's order
            ' ID comes after every row of the previous root. Root 1 with two visible children
            ' takes 1, 2 and 3, and root 2 then takes 4.
            GetCheckList.dbOrderId = m_intOrderno
            GetCheckList.dbNextSubLevelId = 1
            GetCheckList.dbLevelDescription = objlevel2.dbLevelDescription
            GetCheckList.dbServiceTypeID_DormeVelMastServiceType = objlevel2.dbServiceTypeID_DormeVelMastServiceType
            GetCheckList.dbAnswerDescription = objlevel2.dbAnswerDescription
            GetCheckList.dbID = objlevel2.dbID
            GetCheckList.dbSortOrder = objlevel2.dbSortOrder
            GetCheckList.dbHideInReportGen = objlevel2.dbHideInReportGen
            GetCheckList.LstAnswers = objlevel2.LstAnswers
            GetCheckList.dbParentId = objlevel2.dbParentId 'its for other than answer executed
            GetCheckList.dbIsParent = objlevel2.dbIsParent 'its for other than answer executed
            GetCheckList.dbLevelType = objlevel2.dbLevelType 'its for other than answer executed
            LstReportGenDataSecondLevel.Add(GetCheckList)
            ' The root is added before its children so that SecondLevelInsertChildDetails can find
            ' it by ID.
            SecondLevelInsertChildDetails(objlevel2.dbID, p_AnswerProcess)
        Next
    End Sub
    ''' <summary>
    ''' Numbers the children of one parent and recurses into each child before moving to the next
    ''' sibling. A child's number is derived from the parent's current second-level entry and its
    ''' dbNextSubLevelId. Answers (type "A") and hidden rows get no print number, but they are still
    ''' added and recursed into.
    ''' </summary>
    Private Shared Sub SecondLevelInsertChildDetails(ByVal m_intCheckListConfiqParentId As Long, Optional ByVal p_AnswerProcess As Boolean = False)
        Dim lstPrintorder As String = ""
        Dim CheckListFirstLevelList As New List(Of BLCheckListExecutionDetails)
        Dim lstSiblings As List(Of BLCheckListExecutionDetails)

        CheckListFirstLevelList = (From a In LstReportGenDataFirstLevel Where a.dbParentId.GetValueOrDefault(0) = m_intCheckListConfiqParentId Select a Order By a.dbSortOrder).ToList
        For Each objlevel2 In CheckListFirstLevelList
            ' GetLstNumbers(0) is read further down without a count check, so the parent must
            ' already be in the second-level list. That holds for rows added through the
            ' depth-first callers, which add each entry before recursing.
            GetLstNumbers = (From a In LstReportGenDataSecondLevel Where a.dbID = objlevel2.dbParentId).ToList
            Dim aa As New List(Of BLCheckListExecutionDetails)

            lstSiblings = (From a In LstReportGenDataFirstLevel Where a.dbParentId.GetValueOrDefault(0) = objlevel2.dbParentId.GetValueOrDefault(0)).ToList
            ' For a visible child flagged dbIsParent, the parent entry is replaced by a copy whose
            ' dbNextSubLevelId is one higher, and the copy is moved to the end of the list.
            ' GetLstNumbers still refers to the old entry, so this child numbers from the old
            ' counter, while the copy holds the value the next sibling will start from.
            If ((GetLstNumbers.Count > 0 AndAlso objlevel2.dbIsParent = True) And objlevel2.dbHideInReportGen = False) Then 'print Parent Sub Level id filter
                GetBaseParentList = (From a In LstReportGenDataSecondLevel Where a.dbID = objlevel2.dbParentId).ToList
                Dim GetParent As New BLCheckListExecutionDetails
                GetParent.dbServiceTypeID_DormeVelMastServiceType = GetBaseParentList(0).dbServiceTypeID_DormeVelMastServiceType
                GetParent.dbPrintOrderId = GetBaseParentList(0).dbPrintOrderId
                GetParent.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId.GetValueOrDefault(0) + 1
                GetParent.dbOrderId = GetBaseParentList(0).dbOrderId
                GetParent.dbSubPrintOrderId = GetBaseParentList(0).dbSubPrintOrderId
                GetParent.dbLevelDescription = GetBaseParentList(0).dbLevelDescription
                GetParent.dbAnswerDescription = GetBaseParentList(0).dbAnswerDescription
                GetParent.dbID = GetBaseParentList(0).dbID
                GetParent.dbHideInReportGen = GetBaseParentList(0).dbHideInReportGen
                GetParent.dbParentId = GetBaseParentList(0).dbParentId
                GetParent.dbIsParent = GetBaseParentList(0).dbIsParent
                GetParent.LstAnswers = GetBaseParentList(0).LstAnswers
                GetParent.dbLevelType = GetBaseParentList(0).dbLevelType

                'remove base Parent list from original list
                LstReportGenDataSecondLevel = (From a In LstReportGenDataSecondLevel Where a.dbID <> objlevel2.dbParentId).ToList
                ' Removing by ID drops every entry with the parent's ID before the copy is
                ' appended, so only the copy remains for that parent.
                LstReportGenDataSecondLevel.Add(GetParent)

            End If

            ' The parent's print number as it stood before any copy. It can be a child's number
            ' that the parent borrowed in the renumbering step below, which is how siblings of a
            ' three-part number continue its pattern.
            lstPrintorder = GetLstNumbers(0).dbPrintOrderId
            Dim GetCheckList As New BLCheckListExecutionDetails

            'Insert Parent details for multiple answered questions
            If (GetLstNumbers.Count > 0 And Not objlevel2.dbLevelType = "A" AndAlso objlevel2.dbIsParent = True AndAlso lstPrintorder.ToString.Trim.Length > 2 AndAlso lstPrintorder Like "*.*") And (objlevel2.dbHideInReportGen = False) Then
                If (Right(lstPrintorder, 2) Like "*.*") Then
                    GetCheckList.dbPrintOrderId = lstPrintorder.Substring(0, lstPrintorder.Length - 2) & "." & (GetLstNumbers(0).dbNextSubLevelId + 1)
                    GetCheckList.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
                Else
                    GetCheckList.dbPrintOrderId = lstPrintorder.Substring(0, lstPrintorder.Length - 3) & "." & (GetLstNumbers(0).dbNextSubLevelId + 1)
                    GetCheckList.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
                End If
            ElseIf (GetLstNumbers.Count > 0 And Not objlevel2.dbLevelType = "A" AndAlso objlevel2.dbIsParent = True AndAlso lstPrintorder.ToString.Trim.Length > 0 AndAlso Not lstPrintorder Like "*.*" AndAlso Convert.ToInt32(lstPrintorder) > 0) And (objlevel2.dbHideInReportGen = False) Then
                'Parent level sublevel question
                GetCheckList.dbPrintOrderId = lstPrintorder & "." & (GetLstNumbers(0).dbNextSubLevelId + 1)
                ' For a whole-number parent such as "2" with counter 1, the child becomes "2.2"
                ' and the counter becomes 2.
                GetCheckList.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
            ElseIf (Not objlevel2.dbLevelType = "A") And (objlevel2.dbHideInReportGen = False) Then
                ' Default for a visible child that is not an answer, such as a first child flagged
                ' False: the parent number plus ".1", so "2" gives "2.1" and "2.1" gives "2.1.1".
                ' Answers and hidden rows match no branch and keep an empty print number and
                ' counter 0.
                GetCheckList.dbPrintOrderId = GetLstNumbers(0).dbPrintOrderId & ".1"
                GetCheckList.dbNextSubLevelId = 1
            End If

            'symbolize  parent level id in all the single answer selection sublevels and order them based on the print order id, Because of this number we have printing into our reports
            If ((GetCheckList.dbPrintOrderId Like "*.*.*" Or (objlevel2.dbLevelType = "Q") And GetCheckList.dbPrintOrderId Like "*.*")) And (objlevel2.dbIsParent = False) And (GetLstNumbers.Count > 0) And (objlevel2.dbHideInReportGen = False) Then
                GetLstNumbers = (From a In LstReportGenDataSecondLevel Where a.dbID = objlevel2.dbParentId).ToList
                For Each changeNo In GetLstNumbers
                    changeNo.dbSubPrintOrderId = changeNo.dbPrintOrderId
                    changeNo.dbPrintOrderId = GetCheckList.dbPrintOrderId
                    changeNo.dbNextSubLevelId = GetCheckList.dbNextSubLevelId
                Next
            End If
            ' Hidden rows reuse the current order number instead of advancing it, so a visible row
            ' at 5 followed by a hidden row gives 5 and 5.
            If objlevel2.dbHideInReportGen = False Then
                m_intOrderno += 1
            End If
            GetCheckList.dbOrderId = m_intOrderno
            GetCheckList.dbLevelDescription = objlevel2.dbLevelDescription
            GetCheckList.dbServiceTypeID_DormeVelMastServiceType = objlevel2.dbServiceTypeID_DormeVelMastServiceType
            GetCheckList.dbAnswerDescription = objlevel2.dbAnswerDescription
            GetCheckList.dbID = objlevel2.dbID
            GetCheckList.LstAnswers = objlevel2.LstAnswers
            GetCheckList.dbIsParent = objlevel2.dbIsParent
            GetCheckList.dbHideInReportGen = objlevel2.dbHideInReportGen
            GetCheckList.dbParentId = objlevel2.dbParentId
            GetCheckList.dbLevelType = objlevel2.dbLevelType
            LstReportGenDataSecondLevel.Add(GetCheckList)
            ' The recursion descends into this child before its next sibling, which gives
            ' depth-first output order.
            SecondLevelInsertChildDetails(objlevel2.dbID, p_AnswerProcess)
        Next
    End Sub
    ''' <summary>
    ''' Restores the parent numbers saved in dbSubPrintOrderId by the second-level renumbering step,
    ''' so the parent that carried "2.1.1" gets "2.1" back. In this class only the second-level pass
    ''' sets a sub print number, so this has an effect only after that pass.
    ''' </summary>
    Private Shared Sub ReApplyingPrintSubnoIntoPrintOrderNo()
        Dim lst As New List(Of BLCheckListExecutionDetails)
        lst = (From a In LstReportGenDataSecondLevel Where a.dbSubPrintOrderId.ToString.Trim.Length > 0).ToList
        For Each objPrint In lst
            objPrint.dbPrintOrderId = objPrint.dbSubPrintOrderId
        Next
    End Sub

    Public Function GetCheckListExecutionReportProcessData(ByVal m_intCheckListId As Long, ByVal booDetailReport As Boolean) As List(Of BLCheckListExecutionDetails)
        ' The lock covers the whole build because each step writes the Shared lists and counters.
        SyncLock m_objReportBuildLock
            ' Missing bookmark rows are inserted first, so that the first-level read that follows
            ' includes them.
            ExecutingMissingConfiqurationBookMarkLevels(m_intCheckListId)
            GetCheckListExecutiongGenerateListFistLevel(m_intCheckListId, booDetailReport)

            ' Returns a new list of the entries with a positive dbID, ordered by the
            ' counter-assigned dbOrderId. Gaps left by skipped rows remain.
            Return (From a In LstReportGenDataFirstLevel Where (a.dbID > 0) Order By a.dbOrderId).ToList
        End SyncLock

    End Function
    ''' <summary>
    ''' Clears the print number of "Q" entries whose parent has exactly one such child. A parent 10
    ''' with one "Q" child numbered "3.1" ends with "", while a parent with two "Q" children keeps
    ''' both numbers. It works on LstReportGenDataSecondLevel, so the second-level pass must run
    ''' first.
    ''' </summary>
    Private Shared Sub ResettheNosforhavingOneLevelQuestion()
        Dim ParentIDs As New List(Of Long)
        LstResetNumbersForOnelevelQuestions = (From a In LstReportGenDataSecondLevel Where a.dbLevelType = "Q" And a.dbParentId.GetValueOrDefault(0) > 0).ToList
        ' Count(a.dbID <> 0) counts only children with a non-zero ID. A parent with one real child
        ' and one zero-ID entry still counts 1, and both entries are cleared.
        Dim LstLevelIdsWithCount = From a In LstResetNumbersForOnelevelQuestions Group By LevelId = a.dbParentId Into totcount = Count(a.dbID <> 0)
        'For Check only one child remained under parent next time clear the print order id 
        Dim FilterList = From a In LstLevelIdsWithCount Where a.totcount = 1 Select New With {a.totcount, a.LevelId}
        For Each dumm In FilterList
            For Each changePrintOrder In LstReportGenDataSecondLevel.Where(Function(a) a.dbParentId.GetValueOrDefault(0) = dumm.LevelId And a.dbLevelType = "Q")
                changePrintOrder.dbPrintOrderId = [String].Empty
            Next

        Next

    End Sub
    ''' <summary>
    ''' Projects the data layer's multiple-answer validation result through Getdata, so each row
    ''' again triggers two count queries.
    ''' </summary>
    Public Function GetExecutionChildList(ByVal p_CheckListExeID As Long, ByVal p_CheckListExeDetID As Long, ByVal p_ChecklistParentid As Long) As List(Of BLCheckListExecutionDetails)
        Return Getdata(DLCheckListExecutionDetails.ValidateMultipleAnswerList(p_CheckListExeID, p_CheckListExeDetID, p_ChecklistParentid))
    End Function
    Public Function GetQuestionsCount(ByVal p_CheckListExeId As Long, ByVal p_CheckListId As Long) As String
        Return DLCheckListExecutionDetails.GetQuestionsCount(p_CheckListExeId, p_CheckListId)
    End Function
    ''' <summary>
    ''' The inner join keeps only executions whose project service exists and belongs to the given
    ''' project object. ChecklistID carries the execution's service type ID, not a checklist row ID.
    ''' After ToList materialises the query, each execution costs one more GetQuestionsCount call to
    ''' fill its status string.
    ''' </summary>
    Public Function GetChecklistExecutionCounts(ByVal pProjectID As Long, ByVal pProjectObjectID As Long) As List(Of ChecklistExecutionStatus)
        Dim objBralaVex As New BrareVio
        Dim q = (From CE In objBralaVex.PI_ChecklistExecutions _
                  Join PS In objBralaVex.DormeVelProjectServices On CE.ProjectServiceID_DormeVelProjectServices Equals PS.ProjectServiceId _
                  Where CE.ProjectID_DormeVelProjectBasics = pProjectID AndAlso PS.ProjectObjectId = pProjectObjectID _
                  Select New ChecklistExecutionStatus() With _
                      {
                                                            .ChecklistExecutionID = CE.ID _
                                                           , .ChecklistID = CLng(CE.ServiceTypeID_DormeVelMastServiceType) _
                      }).ToList()

        Dim lstToreturn As New List(Of ChecklistExecutionStatus)

        For Each temp As ChecklistExecutionStatus In q
            temp.ChecklistStatusString = GetQuestionsCount(temp.ChecklistExecutionID, temp.ChecklistID)
            lstToreturn.Add(temp)
        Next

        Return lstToreturn

    End Function

    Public Function GetLastExecutedData(ByVal p_CheckListExeId As Long) As String
        Return DLCheckListExecutionDetails.GetLastExecutedData(p_CheckListExeId)
    End Function

    ''' <summary>
    ''' Builds LstReportGenDataFirstLevel from checklist configuration alone, without executed rows.
    ''' Each group of answers under a question contributes the first answer, the whole answer set of
    ''' that question, and then the question and its ancestors, all numbered by the shared
    ''' m_intMainCount.
    ''' </summary>
    Private Shared Sub GetCheckListConfiqurationGenerateListFistLevel(ByVal m_intCheckListId As Long)
        Dim GetCheckListDetails As New BLCheckListExecutionDetails
        m_intMainCount = 0
        Dim CheckListFirstLevelList As New List(Of BLCheckListConfig)
        ' Only answer rows (type "A") of the checklist configuration drive the loop. Their
        ' questions and sibling answers are added by the two helper calls.
        CheckListFirstLevelList = (From a In BLCheckListConfig.GetConfiqurationList(m_intCheckListId, 0) Where a.dbType = "A" Select a).OrderBy(Function(a) a.dbSortOrder).ToList

        LstReportGenDataFirstLevel = New List(Of BLCheckListExecutionDetails)
        For Each objlevel1 In CheckListFirstLevelList
            Dim GetCheckList As New BLCheckListExecutionDetails

            Dim objcheckstatus As New BLCheckListExecutionDetails
            objcheckstatus = (From a In LstReportGenDataFirstLevel Where a.dbParentId.GetValueOrDefault(0) = objlevel1.dbParentId.GetValueOrDefault(0) And a.dbLevelType = "A").FirstOrDefault
            ' Uses the same duplicate rule as the execution builder, so the first answer found for
            ' a parent creates that parent's entry.
            If objcheckstatus Is Nothing Then
                m_intMainCount += 1
                GetCheckList.dbLevelDescription = objlevel1.dbDescription
                GetCheckList.dbServiceTypeID_DormeVelMastServiceType = objlevel1.dbServiceTypeID_DormeVelMastServiceType
                GetCheckList.dbLevelType = objlevel1.dbType
                GetCheckList.dbID = objlevel1.dbID
                GetCheckList.dbParentId = objlevel1.dbParentId
                GetCheckList.dbSortOrder = objlevel1.dbSortOrder
                GetCheckList.dbHideInReportGen = objlevel1.dbHideInReportGen.Value
                GetCheckList.dbOrderId = m_intMainCount
                ' The order of additions sets the order IDs. The answer itself comes first, then
                ' every configuration row of its question through
                ' ProcessAllAnswerListForConfiquration, then the question and its ancestors
                ' through FistLevelInsertChildDetails. With three rows in the answer set, the
                ' answer gets 1, the set gets 2 to 4 and the question gets 5.
                If objlevel1.dbParentId.HasValue AndAlso objlevel1.dbParentId > 0 Then
                    LstReportGenDataFirstLevel.Add(GetCheckList)
                    ProcessAllAnswerListForConfiquration(objlevel1.dbParentId.Value, objlevel1.dbServiceTypeID_DormeVelMastServiceType)
                    FistLevelInsertChildDetails(objlevel1.dbParentId.Value)
                End If
            Else
                If objlevel1.dbParentId.HasValue AndAlso objlevel1.dbParentId > 0 Then
                    LstReportGenDataFirstLevel.Add(objcheckstatus)
                    ProcessAllAnswerListForConfiquration(objlevel1.dbParentId.Value, objlevel1.dbServiceTypeID_DormeVelMastServiceType)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends one first-level entry for each configuration row returned for the question,
    ''' numbering them with the shared m_intMainCount. The second argument is passed through as the
    ''' checklist ID, and its only caller supplies a service type ID. The result is always True.
    ''' </summary>
    Private Shared Function ProcessAllAnswerListForConfiquration(ByVal p_QuestionId As Long, ByVal p_ChecklistId As Long) As Boolean
        Dim objAnsweredListonly As New BLCheckListExecutionDetails
        Dim objCofig As New List(Of BLCheckListConfig)
        Dim p As New BLCheckListConfig
        objCofig = p.GetConfiqurationParentSet(p_QuestionId, p_ChecklistId)

        For Each objConfigData In objCofig
            objAnsweredListonly = New BLCheckListExecutionDetails
            m_intMainCount += 1
            objAnsweredListonly.dbLevelDescription = objConfigData.dbDescription
            objAnsweredListonly.dbServiceTypeID_DormeVelMastServiceType = objConfigData.dbServiceTypeID_DormeVelMastServiceType
            objAnsweredListonly.dbLevelType = objConfigData.dbType
            objAnsweredListonly.dbID = objConfigData.dbID
            objAnsweredListonly.dbParentId = objConfigData.dbParentId
            ' .Value requires each configuration row to carry dbHideInReportGen, otherwise
            ' InvalidOperationException is raised.
            objAnsweredListonly.dbHideInReportGen = objConfigData.dbHideInReportGen.Value
            objAnsweredListonly.dbSortOrder = objConfigData.dbSortOrder
            objAnsweredListonly.dbOrderId = m_intMainCount
            LstReportGenDataFirstLevel.Add(objAnsweredListonly)
        Next
        Return True
    End Function
End Class
