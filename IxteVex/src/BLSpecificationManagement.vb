Imports System.Runtime.Caching
Imports System.Linq.Dynamic.Core

''' <summary>
''' Builds a paged, optionally filtered report of checklist execution rows, and the class itself is
''' the serializable row type those reports return. GetCheckListExecutionReportProcessData drives a
''' fixed pipeline under one lock. It finds or inserts the execution result record, then flattens
''' execution details plus their configuration ancestors into a first-level list. It renumbers that
''' list depth-first into a second-level list with dotted print numbers, then fills descriptions for
''' rows of level type "A". Every intermediate list, every counter and the result Id are Shared
''' fields, so each step reads what the previous one left behind and the steps must run in that
''' order.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLSpecificationManagement
    Inherits BaseBusiness

#Region "PrivateMembers"
    ''' <summary>
    ''' Numeric fields here start at their type's MaxValue rather than zero, so a row whose value
    ''' was never assigned still carries MaxValue when serialized.
    ''' </summary>
    Private _dbID As Int64 = Int64.MaxValue
    Private _dbSNO As Int32 = Int32.MaxValue
    Private _dbDescription As String = ""
    Private _dbSpecificationDescription As String
    Private _dbActual As Decimal = Decimal.MaxValue
    Private _dbSpecification As Decimal = Decimal.MaxValue
    Private _dbID_PI_ChecklistExecutionDetails As Long
    Private _dbObservations As String
    Private _dbColorType As Nullable(Of Boolean)
    Private _dbCheckListResultID As Nullable(Of Int64) = Nothing
    Private _dbCheckListResultViewID As Nullable(Of Int64) = Nothing
    ''' <summary>
    ''' Defaults to a non-null Int64.MaxValue, so a new row counts as a root in the second-level
    ''' pass (which selects dbParentId Is Nothing) only when a Nothing parent is explicitly copied
    ''' in.
    ''' </summary>
    Private _dbParentId As Int64? = Int64.MaxValue
    Private _dbLevelDescription As String
    Private _dbAnswerObservation As String
    Private _dbOrderId As Nullable(Of Decimal)
    Private _dbPrintOrderId As String
    Private _dbNextSubLevelId As Nullable(Of Decimal)
    Private _dbSelected As Boolean
    Private _dbLevelType As Nullable(Of Char)
    Private _dbIsParent As Boolean

    ''' <summary>
    ''' Sequence shared by both list builders: each resets it to zero, the first level uses it for
    ''' dbOrderId and the second level for the top-level print number.
    ''' </summary>
    Shared m_intMainCount As Integer
    ''' <summary>
    ''' Pre-order position across roots and all their descendants in the second level, so sorting by
    ''' dbOrderId reproduces the depth-first tree order.
    ''' </summary>
    Shared m_intOrderno As Integer
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Sets string fields to empty and order ids to Decimal.MaxValue; an empty dbDescription is
    ''' what later keeps a row out of the report.
    ''' </summary>
    Public Sub New()
        _dbLevelType = String.Empty
        _dbColorType = Nothing
        _dbLevelDescription = String.Empty
        _dbDescription = String.Empty
        _dbSpecificationDescription = String.Empty
        _dbAnswerObservation = String.Empty
        _dbOrderId = Decimal.MaxValue
        _dbPrintOrderId = String.Empty
        _dbNextSubLevelId = Decimal.MaxValue
    End Sub

#End Region

#Region "Public Properties"


    <System.Runtime.Serialization.DataMember()>
    Public Property dbSNO() As Int32
        Get
            Return _dbSNO
        End Get
        Set(ByVal value As Int32)
            _dbSNO = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbActual() As Decimal
        Get
            Return _dbActual
        End Get
        Set(ByVal value As Decimal)
            _dbActual = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbSpecification() As Decimal
        Get
            Return _dbSpecification
        End Get
        Set(ByVal value As Decimal)
            _dbSpecification = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbCheckListResultID() As Nullable(Of Int64)
        Get
            Return _dbCheckListResultID
        End Get
        Set(ByVal value As Nullable(Of Int64))
            _dbCheckListResultID = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbCheckListResultViewID() As Nullable(Of Int64)
        Get
            Return _dbCheckListResultViewID
        End Get
        Set(ByVal value As Nullable(Of Int64))
            _dbCheckListResultViewID = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_ChecklistExecutionDetails() As Long
        Get
            Return _dbID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecutionDetails = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbParentId() As Int64?
        Get
            Return _dbParentId
        End Get
        Set(ByVal value As Int64?)
            _dbParentId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbSpecificationDescription() As String
        Get
            Return _dbSpecificationDescription
        End Get
        Set(ByVal value As String)
            _dbSpecificationDescription = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbLevelDescription() As String
        Get
            Return _dbLevelDescription
        End Get
        Set(ByVal value As String)
            _dbLevelDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsParent() As Boolean
        Get
            Return _dbIsParent
        End Get
        Set(ByVal value As Boolean)
            _dbIsParent = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as String but stored as a nullable Char, so VB converts on each get and set and a
    ''' longer string keeps only its first character.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property dbLevelType() As String
        Get
            Return _dbLevelType
        End Get
        Set(ByVal value As String)
            _dbLevelType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbAnswerObservation() As String
        Get
            Return _dbAnswerObservation
        End Get
        Set(ByVal value As String)
            _dbAnswerObservation = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbOrderId() As Nullable(Of Decimal)
        Get
            Return _dbOrderId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbOrderId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbPrintOrderId() As String
        Get
            Return _dbPrintOrderId
        End Get
        Set(ByVal value As String)
            _dbPrintOrderId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbNextSubLevelId() As Nullable(Of Decimal)
        Get
            Return _dbNextSubLevelId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbNextSubLevelId = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbObservations() As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbSelected() As Boolean
        Get
            Return _dbSelected
        End Get
        Set(ByVal value As Boolean)
            _dbSelected = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()>
    Public Property dbColorType() As Nullable(Of Boolean)
        Get
            Return _dbColorType
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbColorType = value
        End Set
    End Property

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Guards the whole report pipeline, because every list, counter and the result Id it uses are
    ''' Shared and a concurrent call would overwrite them.
    ''' </summary>
    Private Shared ReadOnly m_objReportLock As New Object()
    ''' <summary>
    ''' Shared holder for the final page; each call assigns a new list, so a list already returned
    ''' to an earlier caller is not refilled.
    ''' </summary>
    Shared LstCheckListExecutionReportResult As New List(Of BLSpecificationManagement)
    ''' <summary>
    ''' pageIndex is zero-based and becomes a skip count; recordCount returns the row count before
    ''' paging, after filtering when a filter applies; filterContition is a System.Linq.Dynamic.Core
    ''' predicate string over this class's properties.
    ''' </summary>
    Public Function GetCheckListExecutionReportProcessData(ByVal m_intCheckListExeId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLSpecificationManagement)
        SyncLock m_objReportLock
        Dim m_blCheckListExeResult As New BLCheckListExeResult

        ' get CheckList Exicution Result Id based on the CheckList Exicution Id
        intChkResultID = GetExecutionResultId(m_intCheckListExeId)
        Dim propQuery As IQueryable(Of BLSpecificationManagement)
        ' Execution result is not there insert record and get the Id 
        If intChkResultID = 0 Then
            Dim propPI_checkListExeResult As New BralaVex.PI_ChecklistExecutionResult()
            propPI_checkListExeResult.ID_PI_ChecklistExecution = m_intCheckListExeId
            intChkResultID = InsertExecutionresult(propPI_checkListExeResult)
        End If

        ' Order matters: the second level reads the first-level list, and the result view mutates
        ' rows of the second-level list in place.
        GetCheckListExecutiongGenerateListFistLevel(m_intCheckListExeId)
        GetCheckListExecutiongGenerateListSecondLevel()
        GenerateExecutionResultView(m_intCheckListExeId)


        ' Filtering
        LstCheckListExecutionReportResult = New List(Of BLSpecificationManagement)()
        ' Only rows with a non-blank dbDescription survive, which are the level type "A" rows
        ' filled by GenerateExecutionResultView. Sorting dbColorType descending puts True first,
        ' then False, then Nothing, and dbOrderId keeps tree order inside each group.
        LstCheckListExecutionReportResult = (From a In LstReportGenDataSecondLevel Where a.dbDescription.ToString().Trim().Length > 0 Select a Order By a.dbColorType Descending, a.dbOrderId).ToList()
        ' Wrapped as IQueryable over the in-memory list so the dynamic string filter can be
        ' applied.
        propQuery = (From a In LstCheckListExecutionReportResult Select a Order By a.dbColorType Descending, a.dbOrderId).AsQueryable()
        ' Turns the page number into a skip count: page 2 with size 10 skips 20 rows.
        pageIndex = pageIndex * pageSize
        ' VB string equality treats Nothing as equal to String.Empty, so a null filter takes the
        ' unfiltered branch. A non-empty filter with pageSize 0 or less falls to the last branch,
        ' which ignores the filter and returns every row.
        If filterContition = String.Empty And pageSize > 0 Then
            recordCount = LstCheckListExecutionReportResult.Count
            LstCheckListExecutionReportResult = (From p In LstCheckListExecutionReportResult Skip pageIndex Take pageSize).ToList()
        ElseIf pageSize > 0 Then
            LstCheckListExecutionReportResult = (propQuery.Where(filterContition).Skip(pageIndex).Take(pageSize)).ToList()
            recordCount = propQuery.Where(filterContition).Count()
        Else
            LstCheckListExecutionReportResult = (propQuery).ToList()
            recordCount = propQuery.Count()
        End If
        Return LstCheckListExecutionReportResult
        End SyncLock
    End Function

    ''' <summary>
    ''' Result Id shared between the driver and the second-level builders, which stamp it on each
    ''' row.
    ''' </summary>
    Shared intChkResultID As Int64

#End Region


#Region "Temp For Report"

    ''' <summary>
    ''' Returns one hard-coded row regardless of ChecklistId.
    ''' </summary>
    Public Shared Function GetSpecificationList(ByVal ChecklistId As Int64) As List(Of BLSpecificationManagement)
        Dim lst As New List(Of BLSpecificationManagement)()

        Dim item As New BLSpecificationManagement()
        item.dbID = 1
        item.dbSNO = 1
        item.dbDescription = "Checklist"
        item.dbActual = 100
        item.dbSpecification = 150
        lst.Add(item)

        Return lst
    End Function

#End Region

#Region "Temp For Report New Code"

    ''' <summary>
    ''' Flat list of execution details plus their configuration ancestors, rebuilt by the
    ''' first-level pass and read by the second.
    ''' </summary>
    Shared LstReportGenDataFirstLevel As New List(Of BLSpecificationManagement)
    ''' <summary>
    ''' Depth-first numbered list built by the second-level pass; the result view mutates its rows
    ''' and the driver filters it.
    ''' </summary>
    Shared LstReportGenDataSecondLevel As New List(Of BLSpecificationManagement)

    ''' <summary>
    ''' Builds the first-level list from the execution details of the given execution Id, numbering
    ''' each kept row in dbOrderId by arrival order.
    ''' </summary>
    Private Shared Sub GetCheckListExecutiongGenerateListFistLevel(ByVal m_intCheckListId As Long)

        m_intMainCount = 0

        Dim items As New List(Of BLCheckListExecutionDetails)()

        ''''Get CheckList Configuration
        items = BLCheckListExecutionDetails.GetExecutionDetailsdataWithColorType(m_intCheckListId)
        LstReportGenDataFirstLevel = New List(Of BLSpecificationManagement)()

        For Each bL In items

            Dim prioSpecMananagement As New BLSpecificationManagement()

            ' Details without a configuration description are dropped entirely and take no order
            ' number.
            If bL.dbDescription_PIChecklistConfiguration IsNot Nothing Then
                m_intMainCount = m_intMainCount + 1
                prioSpecMananagement.dbLevelDescription = bL.dbDescription_PIChecklistConfiguration
                prioSpecMananagement.dbAnswerObservation = bL.dbObservations
                prioSpecMananagement.dbLevelType = bL.dbLevelType
                ' dbID holds the configuration Id, while the detail's own Id goes to
                ' dbID_PI_ChecklistExecutionDetails; parent matching later compares against dbID,
                ' so parents and children meet by configuration Id.
                prioSpecMananagement.dbID = bL.dbID_PI_ChecklistConfiguration
                prioSpecMananagement.dbID_PI_ChecklistExecutionDetails = bL.dbID
                prioSpecMananagement.dbParentId = bL.dbParentId
                prioSpecMananagement.dbOrderId = m_intMainCount
                prioSpecMananagement.dbColorType = bL.dbColorType
                LstReportGenDataFirstLevel.Add(prioSpecMananagement)
                ' IIf evaluates both branches; a Nothing parent is not numeric, counts as 0 and
                ' skips the ancestor walk. Otherwise the parent configuration chain is pulled in
                ' so the detail's ancestors appear as rows.
                If IIf(IsNumeric(bL.dbParentId), bL.dbParentId, 0) > 0 Then
                    FistLevelInsertChildDetails(bL.dbParentId)
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Shared scratch fields for SecondLevelInsertChildDetails; each loop iteration reassigns them
    ''' before use, so the recursive call at the end of an iteration does not disturb the next
    ''' iteration.
    ''' </summary>
    Shared GetLstNumbers As List(Of BLSpecificationManagement)
    Shared GetBaseParentList As List(Of BLSpecificationManagement)
    ''' <summary>
    ''' Renumbers the first-level list depth-first: each root (dbParentId Is Nothing) gets print
    ''' number "1", "2" and so on, and its descendants get dotted numbers from
    ''' SecondLevelInsertChildDetails.
    ''' </summary>
    Private Shared Sub GetCheckListExecutiongGenerateListSecondLevel(Optional ByVal p_AnswerProcess As Boolean = False)

        Dim itemsNumbers As List(Of BLSpecificationManagement) = New List(Of BLSpecificationManagement)()

        itemsNumbers = (From a In LstReportGenDataFirstLevel Where a.dbParentId Is Nothing Select a).ToList()

        LstReportGenDataSecondLevel = New List(Of BLSpecificationManagement)()
        m_intMainCount = 0
        m_intOrderno = 0
        For Each b In itemsNumbers

            Dim PrioSpecMananagement As New BLSpecificationManagement()

            m_intMainCount = m_intMainCount + 1
            m_intOrderno = m_intOrderno + 1
            ' The integer converts to its string form, so the first root prints as "1"; roots are
            ' numbered in the order they appear in the first-level list.
            PrioSpecMananagement.dbPrintOrderId = m_intMainCount
            PrioSpecMananagement.dbOrderId = m_intOrderno
            ' dbNextSubLevelId tracks the last sub-level number handed out under this row; a child
            ' flagged dbIsParent bumps it.
            PrioSpecMananagement.dbNextSubLevelId = 1
            PrioSpecMananagement.dbLevelDescription = b.dbLevelDescription
            PrioSpecMananagement.dbAnswerObservation = b.dbAnswerObservation
            PrioSpecMananagement.dbID = b.dbID
            PrioSpecMananagement.dbID_PI_ChecklistExecutionDetails = b.dbID_PI_ChecklistExecutionDetails
            PrioSpecMananagement.dbColorType = b.dbColorType


            PrioSpecMananagement.dbParentId = b.dbParentId
            PrioSpecMananagement.dbIsParent = b.dbIsParent
            PrioSpecMananagement.dbCheckListResultID = intChkResultID
            PrioSpecMananagement.dbLevelType = b.dbLevelType
            LstReportGenDataSecondLevel.Add(PrioSpecMananagement)
            ' Descends immediately, so all of a root's descendants take order numbers before the
            ' next root does.
            SecondLevelInsertChildDetails(b.dbID)

        Next

    End Sub
    ''' <summary>
    ''' Opens a fresh data context per call; FirstOrDefault yields 0 when the execution has no
    ''' result row.
    ''' </summary>
    Public Function GetExecutionResultId(ByVal p_intCheckListExeId As Long) As Int64
        Return (From a In New BralaVex.BrareVio().PI_ChecklistExecutionResults Where a.ID_PI_ChecklistExecution = p_intCheckListExeId Select a.Id).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Appends to the second-level list every first-level row whose parent equals the given
    ''' configuration Id, then recurses into each. A null parent compares as 0, so such rows match
    ''' only a parent Id of 0.
    ''' </summary>
    Private Shared Sub SecondLevelInsertChildDetails(ByVal m_intCheckListConfiqParentId As Int64)

        Dim itemsChildItem As New List(Of BLSpecificationManagement)()

        itemsChildItem = (From a In LstReportGenDataFirstLevel Where a.dbParentId.GetValueOrDefault(0) = m_intCheckListConfiqParentId).ToList()
        For Each bL In itemsChildItem

            ' Finds the already emitted second-level row or rows for this child's parent.
            GetLstNumbers = (From a In LstReportGenDataSecondLevel Where (a.dbID = bL.dbParentId)).ToList()


            ' When the child is flagged dbIsParent, the parent row is replaced by a copy whose
            ' dbNextSubLevelId is one higher. The copy keeps dbOrderId, so moving it to the end of
            ' the list does not change its place after the final sort.
            If GetLstNumbers.Count > 0 AndAlso bL.dbIsParent Then
                GetBaseParentList = (From a In LstReportGenDataSecondLevel Where (a.dbID = bL.dbParentId)).ToList
                Dim PrioSpecManagementPRev As New BLSpecificationManagement()
                PrioSpecManagementPRev.dbPrintOrderId = GetBaseParentList(0).dbPrintOrderId
                PrioSpecManagementPRev.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
                PrioSpecManagementPRev.dbOrderId = GetBaseParentList(0).dbOrderId
                PrioSpecManagementPRev.dbLevelDescription = GetBaseParentList(0).dbLevelDescription
                PrioSpecManagementPRev.dbAnswerObservation = GetBaseParentList(0).dbAnswerObservation
                PrioSpecManagementPRev.dbID = GetBaseParentList(0).dbID
                PrioSpecManagementPRev.dbID_PI_ChecklistExecutionDetails = GetBaseParentList(0).dbID_PI_ChecklistExecutionDetails
                PrioSpecManagementPRev.dbColorType = GetBaseParentList(0).dbColorType
                PrioSpecManagementPRev.dbParentId = GetBaseParentList(0).dbParentId
                PrioSpecManagementPRev.dbCheckListResultID = intChkResultID
                PrioSpecManagementPRev.dbIsParent = GetBaseParentList(0).dbIsParent
                PrioSpecManagementPRev.dbLevelType = GetBaseParentList(0).dbLevelType
                ' Removes every row carrying the parent's Id before appending the copy, so the
                ' parent appears once.
                LstReportGenDataSecondLevel = (From a In LstReportGenDataSecondLevel Where Not (a.dbID = bL.dbParentId)).ToList()

                LstReportGenDataSecondLevel.Add(PrioSpecManagementPRev)
            End If


            Dim PrioNewSpecMananagement As New BLSpecificationManagement()


            ' GetLstNumbers still holds the pre-update parent row. Example: parent "1.1" with
            ' dbNextSubLevelId 1 and a flagged child gives "1" & "." & 2 = "1.2", because + binds
            ' tighter than &. A short or undotted parent such as "1" gives "1.1" and restarts the
            ' sub-level at 1.
            If GetLstNumbers.Count > 0 AndAlso bL.dbIsParent AndAlso GetLstNumbers(0).dbPrintOrderId.ToString().Trim().Length > 2 AndAlso GetLstNumbers(0).dbPrintOrderId Like "*.*" Then
                PrioNewSpecMananagement.dbPrintOrderId = GetLstNumbers(0).dbPrintOrderId.Substring(0, GetLstNumbers(0).dbPrintOrderId.LastIndexOf(".")) & "." & GetLstNumbers(0).dbNextSubLevelId + 1
                PrioNewSpecMananagement.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
            Else
                PrioNewSpecMananagement.dbPrintOrderId = GetLstNumbers(0).dbPrintOrderId & ".1"
                PrioNewSpecMananagement.dbNextSubLevelId = 1
            End If

            ' Each child takes the next global order number before its own descendants do, giving
            ' pre-order.
            m_intOrderno = m_intOrderno + 1
            PrioNewSpecMananagement.dbOrderId = m_intOrderno
            PrioNewSpecMananagement.dbLevelDescription = bL.dbLevelDescription
            PrioNewSpecMananagement.dbAnswerObservation = bL.dbAnswerObservation
            PrioNewSpecMananagement.dbID = bL.dbID
            PrioNewSpecMananagement.dbID_PI_ChecklistExecutionDetails = bL.dbID_PI_ChecklistExecutionDetails
            PrioNewSpecMananagement.dbColorType = bL.dbColorType
            PrioNewSpecMananagement.dbCheckListResultID = intChkResultID
            PrioNewSpecMananagement.dbIsParent = bL.dbIsParent
            PrioNewSpecMananagement.dbParentId = bL.dbParentId
            PrioNewSpecMananagement.dbLevelType = bL.dbLevelType
            LstReportGenDataSecondLevel.Add(PrioNewSpecMananagement)

            SecondLevelInsertChildDetails(bL.dbID)

        Next
    End Sub

    ''' <summary>
    ''' Adds to the first-level list the configuration rows that
    ''' BLCheckListConfig.GetConfiqurationList returns for the given Id, skipping any whose Id is
    ''' already listed, and walks upward through parents.
    ''' </summary>
    Private Shared Sub FistLevelInsertChildDetails(ByVal m_intCheckListConfiqId As Int64)


        Dim lstConfiqList As New List(Of BLCheckListConfig)()
        lstConfiqList = BLCheckListConfig.GetConfiqurationList(0, m_intCheckListConfiqId)
        Dim fstLevelData As New BLSpecificationManagement()
        For Each bLConfig In lstConfiqList
            ' The Id check keeps the list free of duplicates when several details share an
            ' ancestor, and stops the walk once it reaches a configuration already present.
            If (From a In LstReportGenDataFirstLevel Where a.dbID = bLConfig.dbID).Count = 0 Then
                m_intMainCount = m_intMainCount + 1
                ' Rows added here carry no observation, color type or execution-detail Id; their
                ' dbColorType stays Nothing, which places them after colored rows in the final
                ' sort.
                fstLevelData = New BLSpecificationManagement()
                fstLevelData.dbLevelDescription = bLConfig.dbDescription
                fstLevelData.dbLevelType = bLConfig.dbType
                fstLevelData.dbOrderId = m_intMainCount
                fstLevelData.dbID = bLConfig.dbID
                fstLevelData.dbParentId = bLConfig.dbParentId


                ' dbIsParent is set when this row's own parent is already in the list; the
                ' second-level pass uses the flag to choose dotted numbering.
                If (From a In LstReportGenDataFirstLevel Where a.dbID = bLConfig.dbParentId.GetValueOrDefault(0)).Count > 0 Then
                    fstLevelData.dbIsParent = True
                End If

                LstReportGenDataFirstLevel.Add(fstLevelData)
                If IIf(IsNumeric(bLConfig.dbParentId), bLConfig.dbParentId, 0) > 0 Then
                    ' Recurses on the parent of the first returned configuration, not of bLConfig;
                    ' with a single returned row the two are the same.
                    FistLevelInsertChildDetails(lstConfiqList(0).dbParentId)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Holds references to the same objects as the second-level list, so edits made through it show
    ''' up there.
    ''' </summary>
    Shared LstResultView As New List(Of BLSpecificationManagement)

    ''' <summary>
    ''' For each second-level row of level type "A", sets dbDescription to the row's description
    ''' path up the configuration tree and dbSpecificationDescription from another execution of the
    ''' same project.
    ''' </summary>
    Private Shared Function GenerateExecutionResultView(ByVal p_ChecklistExeID As Long) As List(Of BLSpecificationManagement)

        Dim objchkgenview As BralaVex.BrareVio = New BralaVex.BrareVio()
        Dim objChkconfi As New BralaVex.PI_ChecklistConfiguration()
        LstResultView = (From a In LstReportGenDataSecondLevel Where a.dbLevelType = "A" Select a).ToList()
        For Each item In LstResultView


            Dim objchkExeview As New BralaVex.PI_ChecklistExecution()
            Dim objchkConifname As BralaVex.PI_ChecklistConfiguration = (From a In objchkgenview.PI_ChecklistConfigurations Where a.ID = item.dbParentId).FirstOrDefault()
            ' The helper returns its result through the shared strDescriptionset, so it must be
            ' read right after this call.
            GenerateExecutionResultViewForChilds(item.dbParentId, item.dbLevelDescription)
            item.dbDescription = strDescriptionset

            objchkExeview = (From a In objchkgenview.PI_ChecklistExecutions Where a.ID = p_ChecklistExeID).FirstOrDefault()

            If objchkExeview IsNot Nothing Then
                ' Looks for a detail from a different execution with the same project, project
                ' service and agenda project object, in an execution flagged
                ' IsSpecificationManagement, and takes its configuration description. The query
                ' does not use the row, so every type "A" row gets the same value.
                item.dbSpecificationDescription = (From a In objchkgenview.PI_ChecklistExecutionDetails Where a.ID_PI_ChecklistExecution <> p_ChecklistExeID _
                                           And a.ProjectID_DormeVelProjectBasics = objchkExeview.ProjectID_DormeVelProjectBasics _
                                           And a.ProjectServiceID_DormeVelProjectServices = objchkExeview.ProjectServiceID_DormeVelProjectServices _
                                           And a.PI_ChecklistExecution.DormeVelAgendamentor.ProjectObjectId = objchkExeview.DormeVelAgendamentor.ProjectObjectId _
                                           And a.PI_ChecklistExecution.IsSpecificationManagement = True _
                                           Select a.PI_ChecklistConfiguration.Description).FirstOrDefault()

            End If

        Next
        Return LstResultView

    End Function

    ''' <summary>
    ''' Output slot for GenerateExecutionResultViewForChilds; it is only valid right after that
    ''' call.
    ''' </summary>
    Shared strDescriptionset As String
    ''' <summary>
    ''' Appends " : " plus each configuration description while walking from the given Id up through
    ''' its parents. Example: level "Q1" under configuration "Section B", whose parent "Part 1" has
    ''' no parent, yields "Q1 : Section B : Part 1".
    ''' </summary>
    Private Shared Sub GenerateExecutionResultViewForChilds(ByVal m_intCheckListConfiqId As Int64, ByVal strDescription As String)
        Dim objchkgenview As BralaVex.BrareVio = New BralaVex.BrareVio()
        Dim objchkconig As New BLCheckListConfig()
        objchkconig = (From CheckListConfig In BLCheckListConfig.GetConfiqurationList(0, m_intCheckListConfiqId) Select CheckListConfig).FirstOrDefault()
        If objchkconig IsNot Nothing Then
            strDescription = strDescription & " : " & objchkconig.dbDescription
            ' A missing or zero parent ends the walk and publishes the string.
            If IIf(IsNumeric(objchkconig.dbParentId), objchkconig.dbParentId, 0) > 0 Then
                GenerateExecutionResultViewForChilds(objchkconig.dbParentId, strDescription)
            Else
                strDescriptionset = strDescription
            End If
        Else
            ' An Id with no configuration publishes the text built so far unchanged.
            strDescriptionset = strDescription
        End If
    End Sub

    ''' <summary>
    ''' Inserts the given result in a fresh data context and returns its Id as read after
    ''' SubmitChanges; the caller uses this as the new result Id.
    ''' </summary>
    Public Function InsertExecutionresult(ByVal PropInsertResult As BralaVex.PI_ChecklistExecutionResult) As Long
        Dim recObj As BralaVex.BrareVio = New BralaVex.BrareVio()
        recObj.PI_ChecklistExecutionResults.InsertOnSubmit(PropInsertResult)
        recObj.SubmitChanges()
        Return PropInsertResult.Id
    End Function

#End Region

End Class
