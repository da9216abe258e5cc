Imports BralaVex
Imports System.Runtime.Serialization
Imports PI.Logging
Imports System.Data.Linq
Imports PI.Utilities
Imports WELMERIA.Utilities
Imports WELMERIA.Web.Libraries
Imports WELMERIA.Notifications
Imports System.Transactions
Imports PI.Connector.Configuration
Imports System.Web
Imports BralaVex.Constants
Imports PI.TranslationLayer
Imports System.ServiceModel.Activation
Imports System.Linq.Dynamic.Core

''' <summary>
''' Builds the paged, sorted and filtered report rows for one checklist execution, and each instance
''' of the class is also one of those rows. The builder methods work on shared lists under a single
''' lock, in a fixed order. First, execution details and their missing configuration ancestors are
''' gathered into a flat list. That list is then walked depth-first from its roots into a second
''' list that carries outline print numbers such as "1.2". Next, descriptions are filled in for
''' level type "A" rows, either from configuration alternate text or from the chain of "Q"
''' ancestors. Last, the public entry point keeps only rows that have a description, marks those
''' already stored for the execution result, renumbers them and applies paging and an optional
''' dynamic LINQ filter.
''' </summary>
<DataContract()> _
Public Class BLCheckListExecutionResultView
    Inherits BaseBusiness

#Region "Properties"

    Private _dbID As Long
    Private _dbID_PI_ChecklistExecutionDetails As Long
    Private _dbObservations As String
    Private _dbColorType As Nullable(Of Boolean) = Nothing
    Private _dbCheckListResultID As Nullable(Of Long) = Nothing
    Private _dbCheckListResultViewID As Nullable(Of Long) = Nothing
    ''' <summary>
    ''' Starts at Long.MaxValue rather than Nothing, but every builder here overwrites it. Nothing
    ''' is what marks a root row in the second-level pass.
    ''' </summary>
    Private _dbParentId As Nullable(Of Long) = Long.MaxValue
    Private _dbLevelDescription As String = String.Empty
    Private _dbDescription As String = String.Empty 'Combination of alternate text with parent
    Private _dbAnswerObservation As String = String.Empty
    Private _dbOrderId As Nullable(Of Decimal) = -1
    ''' <summary>
    ''' Outline number built in the second-level pass, for example "1" for a root and "1.1" for its
    ''' first child. It is held as text so that it can be split on its last dot.
    ''' </summary>
    Private _dbPrintOrderId As String = String.Empty
    ''' <summary>
    ''' Counter a row keeps so that the next numbered child under it can be numbered. A parent row
    ''' is replaced by a copy with this value raised by one.
    ''' </summary>
    Private _dbNextSubLevelId As Nullable(Of Decimal) = -1
    Private _dbSelected As Boolean
    Private _dbLevelType As Nullable(Of Char) = CChar(String.Empty)
    Private _dbIsParent As Boolean

    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbCheckListResultID() As Nullable(Of Long)
        Get
            Return _dbCheckListResultID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbCheckListResultID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCheckListResultViewID() As Nullable(Of Long)
        Get
            Return _dbCheckListResultViewID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbCheckListResultViewID = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbID_PI_ChecklistExecutionDetails() As Long
        Get
            Return _dbID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecutionDetails = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbParentId() As Nullable(Of Long)
        Get
            Return _dbParentId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbParentId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLevelDescription() As String
        Get
            Return _dbLevelDescription
        End Get
        Set(ByVal value As String)
            _dbLevelDescription = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbIsParent() As Boolean
        Get
            Return _dbIsParent
        End Get
        Set(ByVal value As Boolean)
            _dbIsParent = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a Char but exposed as a String. The setter keeps only the first character (for
    ''' example "A" becomes 'A'), and the getter throws if the backing field has no value.
    ''' </summary>
    <DataMember()> _
    Public Property dbLevelType() As String
        Get
            Return _dbLevelType.Value
        End Get
        Set(ByVal value As String)
            _dbLevelType = CChar(value)
        End Set
    End Property

    <DataMember()> _
    Public Property dbAnswerObservation() As String
        Get
            Return _dbAnswerObservation
        End Get
        Set(ByVal value As String)
            _dbAnswerObservation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbOrderId() As Nullable(Of Decimal)
        Get
            Return _dbOrderId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbOrderId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPrintOrderId() As String
        Get
            Return _dbPrintOrderId
        End Get
        Set(ByVal value As String)
            _dbPrintOrderId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbNextSubLevelId() As Nullable(Of Decimal)
        Get
            Return _dbNextSubLevelId
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbNextSubLevelId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObservations() As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSelected() As Boolean
        Get
            Return _dbSelected
        End Get
        Set(ByVal value As Boolean)
            _dbSelected = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbColorType() As Nullable(Of Boolean)
        Get
            Return _dbColorType
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbColorType = value
        End Set
    End Property

#End Region


#Region "Public/private methods"

    ''' <summary>
    ''' Inserts and submits on a fresh BrareVio context. It returns Id as it stands after
    ''' SubmitChanges, so any store-generated key is read after the insert.
    ''' </summary>
    Public Function InsertExecutionresult(ByVal PropInsertResult As PI_ChecklistExecutionResult) As Long
        Dim objContext As New BrareVio
        objContext.PI_ChecklistExecutionResults.InsertOnSubmit(PropInsertResult)
        objContext.SubmitChanges()
        Return PropInsertResult.Id
    End Function

    ''' <summary>
    ''' Returns the Id of the first result row for the execution. It returns 0 when none exists, and
    ''' the report entry point treats that 0 as the signal to create one.
    ''' </summary>
    Public Function GetExecutionResultId(ByVal p_intCheckListExeId As Long) As Long
        Dim objContext As New BrareVio
        Return (From a In objContext.PI_ChecklistExecutionResults Where a.ID_PI_ChecklistExecution = p_intCheckListExeId Select a.Id).FirstOrDefault
    End Function


    ''' <summary>
    ''' Shared working lists that the build steps read and replace in turn. Every caller must hold
    ''' ReportGenLock while building, or concurrent reports would mix rows.
    ''' </summary>
    Private Shared LstReportGenDataFirstLevel As New List(Of BLCheckListExecutionResultView)()
    Private Shared LstReportGenDataSecondLevel As New List(Of BLCheckListExecutionResultView)()
    Private Shared LstCheckListExecutionReportResult As New List(Of BLCheckListExecutionResultView)()
    Private Shared LstResultView As New List(Of BLCheckListExecutionResultView)()
    ''' <summary>
    ''' Guards all the shared lists and counters, including intChkResultID, m_intMainCount and
    ''' m_intOrderno.
    ''' </summary>
    Private Shared ReadOnly ReportGenLock As New Object()


    ''' <summary>
    ''' Function used to get the sorted, filtered and paged DQA checklist execution result data
    ''' </summary>
    ''' <param name="m_intCheckListExeId"></param>
    ''' <param name="pageIndex"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="recordCount"></param>
    ''' <param name="filterContition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDQACheckListExecutionReportProcessData(ByVal m_intCheckListExeId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLCheckListExecutionResultView)
        Dim qryResult As IQueryable(Of BLCheckListExecutionResultView)
        Dim ObjBLCheckListExeResult As New BLCheckListExeResult
        ' The whole build, paging and return run inside this lock, because every helper below
        ' writes shared state.
        SyncLock ReportGenLock
        ' intChkResultID must be set before the second-level pass, which stamps it on each row as
        ' dbCheckListResultID.
        intChkResultID = GetExecutionResultId(m_intCheckListExeId)
        If (intChkResultID = 0) Then
            Dim objChkList As New PI_ChecklistExecutionResult
            objChkList.ID_PI_ChecklistExecution = m_intCheckListExeId
            intChkResultID = Me.InsertExecutionresult(objChkList)
        End If
        ' The order matters: the second pass reads the first-level list, and the view pass edits
        ' the objects that the second pass created.
        GetCheckListExecutiongGenerateListFistLevel(m_intCheckListExeId)
        GetCheckListExecutiongGenerateListSecondLevel()
        GenerateExecutionResultView()
        LstCheckListExecutionReportResult = New List(Of BLCheckListExecutionResultView)()
        ' Only rows that GenerateExecutionResultView gave a description survive, which in practice
        ' means level type "A" rows. Descending on the nullable flag puts True first, then False,
        ' then Nothing.
        LstCheckListExecutionReportResult = LstReportGenDataSecondLevel.Where(Function(a) a.dbDescription.ToString.Trim.Length > 0).OrderByDescending(Function(a) a.dbColorType).ToList()

        If intChkResultID > 0 Then

            ' Execution-detail IDs already stored for this result. Only report rows whose detail
            ' ID is in this set are revisited below, and rows outside it keep dbSelected False,
            ' the default for new objects.
            Dim intChklExecDetailIDs As List(Of Long) = ObjBLCheckListExeResult.GetExecutionResultView(intChkResultID).Select(Function(a) a.dbID_PI_ChecklistExecutionDetails).ToList()
            Dim dtlist As New List(Of BLCheckListExeResult)()

            dtlist = ObjBLCheckListExeResult.GetExecutionResultView(intChkResultID).ToList()
            ' The same objects as in the report list are edited here, so the changes show in the
            ' returned page.
            For Each a In LstCheckListExecutionReportResult.Where(Function(e) intChklExecDetailIDs.Contains(e.dbID_PI_ChecklistExecutionDetails))
                If dtlist.Where(Function(e) e.dbID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails).Count > 0 Then
                    a.dbSelected = True
                    ' The first stored row that has a non-empty description replaces the generated
                    ' description and supplies dbCheckListResultViewID. Stored rows with a blank
                    ' description only mark the row as selected.
                    Dim objChecklistExecutionResult = dtlist.Where(Function(e) e.dbID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails And e.dbDescription.ToString.Trim.Length > 0).FirstOrDefault
                    If Not objChecklistExecutionResult Is Nothing Then
                        a.dbCheckListResultViewID = objChecklistExecutionResult.dbID
                        a.dbDescription = objChecklistExecutionResult.dbDescription
                    End If

                Else
                    a.dbSelected = False
                End If

            Next
        End If

        '' Reorder the report generation data
        m_intOrderno = 1
        ' Renumbers dbOrderId as 1..n in colour order. Because the sort is stable, rows keep their
        ' tree order within each colour group.
        For Each OrderData In LstCheckListExecutionReportResult.OrderByDescending(Function(a) a.dbColorType)
            OrderData.dbOrderId = m_intOrderno
            m_intOrderno += 1
        Next

        '' End to reordering
        qryResult = LstCheckListExecutionReportResult.OrderByDescending(Function(a) a.dbColorType).ThenBy(Function(a) a.dbOrderId).AsQueryable()
        '' Below code will perform pagination / filteration of the result data
        pageIndex = pageIndex * pageSize
        ' pageIndex now holds the number of rows to skip; for example, page 2 with size 10 skips
        ' 20. VB compares a Nothing string as equal to String.Empty, so a null filter takes this
        ' branch too.
        If filterContition = String.Empty And pageSize > 0 Then
            ' recordCount is the total before paging. The unfiltered list is already in
            ' colour-then-order sequence, so it is paged directly.
            recordCount = LstCheckListExecutionReportResult.Count()
            LstCheckListExecutionReportResult = LstCheckListExecutionReportResult.Skip(pageIndex).Take(pageSize).ToList()
        Else
            If pageSize > 0 Then
                ' filterContition is a System.Linq.Dynamic.Core expression over this class's
                ' properties. recordCount gives the filtered total, not the page size.
                LstCheckListExecutionReportResult = qryResult.Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
                recordCount = qryResult.Where(filterContition).Count()
            Else
                ' A pageSize of zero or less returns every row, filtered only when a filter text
                ' is given.
                If filterContition <> String.Empty Then qryResult = qryResult.Where(filterContition)
                LstCheckListExecutionReportResult = qryResult.ToList()
                recordCount = qryResult.Count()
            End If
        End If

        Return LstCheckListExecutionReportResult
        End SyncLock
    End Function


    ''' <summary>
    ''' Running counter for dbOrderId in the first-level pass and for root print numbers in the
    ''' second-level pass. Each pass resets it.
    ''' </summary>
    Private Shared m_intMainCount As Integer = 0
    ''' <summary>
    ''' Depth-first sequence number given to each second-level row, and reused by the entry point
    ''' for the final renumbering.
    ''' </summary>
    Private Shared m_intOrderno As Integer

    ''' <summary>
    ''' Function used to Filling checklist exection details list first level.
    ''' </summary>
    ''' <param name="m_intCheckListId"></param>
    ''' <remarks></remarks>
    Private Shared Sub GetCheckListExecutiongGenerateListFistLevel(ByVal m_intCheckListId As Long)
        ' Reset here because FistLevelInsertChildDetails keeps incrementing the same counter while
        ' ancestors are added.
        m_intMainCount = 0
        Dim lstCheckListExecdetails As New List(Of BLCheckListExecutionDetails)
        lstCheckListExecdetails = BLCheckListExecutionDetails.GetExecutionDetailsdataWithColorType(m_intCheckListId)
        LstReportGenDataFirstLevel = New List(Of BLCheckListExecutionResultView)()
        For Each Listitem In lstCheckListExecdetails
            Dim ObjDqaReportGen As New BLCheckListExecutionResultView
            ' Details with no configuration description are skipped entirely and take no order
            ' number.
            If Listitem.dbDescription_PIChecklistConfiguration IsNot Nothing Then
                m_intMainCount += 1
                ObjDqaReportGen.dbLevelDescription = Listitem.dbDescription_PIChecklistConfiguration
                ObjDqaReportGen.dbAnswerObservation = Listitem.dbObservations
                ObjDqaReportGen.dbLevelType = Listitem.dbLevelType
                ObjDqaReportGen.dbID = Listitem.dbID_PI_ChecklistConfiguration
                ObjDqaReportGen.dbID_PI_ChecklistExecutionDetails = Listitem.dbID
                ObjDqaReportGen.dbParentId = Listitem.dbParentId
                ' Order follows insertion, so an ancestor added by the recursion below is numbered
                ' after the detail that pulled it in.
                ObjDqaReportGen.dbOrderId = m_intMainCount
                ObjDqaReportGen.dbColorType = Listitem.dbColorType
                LstReportGenDataFirstLevel.Add(ObjDqaReportGen)
                ' IsNumeric on a Nothing parent is False, which yields 0. Root details therefore
                ' trigger no ancestor lookup.
                If (IIf(IsNumeric(Listitem.dbParentId), Listitem.dbParentId, 0) > 0) Then
                    FistLevelInsertChildDetails(Listitem.dbParentId)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Function used to insert First level child details.
    ''' </summary>
    ''' <param name="m_intCheckListConfiqId"></param>
    ''' <remarks></remarks>
    Private Shared Sub FistLevelInsertChildDetails(ByVal m_intCheckListConfiqId As Long)
        Dim lstCheckListChildDetails As New List(Of BLCheckListConfig)
        ' Despite its name, this walks upward. It adds the configuration entries returned for the
        ' given parent ID, then recurses on the parent ID of the first entry, until an entry with
        ' no positive parent is reached.
        lstCheckListChildDetails = BLCheckListConfig.GetConfiqurationList(0, m_intCheckListConfiqId)
        Dim objReportGen As New BLCheckListExecutionResultView
        For Each Listitem In lstCheckListChildDetails
            ' Entries already in the first-level list are skipped. This stops duplicates when
            ' several details share ancestors, and it also ends the climb once a known node is
            ' reached.
            If LstReportGenDataFirstLevel.Where(Function(a) (a.dbID) = Listitem.dbID).Count = 0 Then
                objReportGen = New BLCheckListExecutionResultView
                m_intMainCount += 1
                objReportGen.dbLevelDescription = Listitem.dbDescription
                objReportGen.dbLevelType = Listitem.dbType
                objReportGen.dbOrderId = m_intMainCount
                objReportGen.dbID = Listitem.dbID
                objReportGen.dbParentId = Listitem.dbParentId
                ' dbIsParent is True when the entry's own parent is already in the list at the
                ' moment it is added. The second-level pass uses that flag to choose the print
                ' number format.
                If LstReportGenDataFirstLevel.Where(Function(a) a.dbID = Listitem.dbParentId.GetValueOrDefault(0)).Count > 0 Then
                    objReportGen.dbIsParent = True
                End If

                LstReportGenDataFirstLevel.Add(objReportGen)
                If (IIf(IsNumeric(Listitem.dbParentId), Listitem.dbParentId, 0) > 0) Then
                    ' Recursion uses the first entry's parent ID, so the climb goes one level per
                    ' call.
                    FistLevelInsertChildDetails(lstCheckListChildDetails(0).dbParentId)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' GetLstNumbers and GetBaseParentList hold the already-placed parent row of the child being
    ''' processed. They are shared, so they are only valid within one loop iteration.
    ''' </summary>
    Private Shared GetLstNumbers As List(Of BLCheckListExecutionResultView)
    Private Shared GetBaseParentList As List(Of BLCheckListExecutionResultView)
    ''' <summary>
    ''' Carries the built description out of GenerateExecutionResultViewForChilds, which stores its
    ''' result here instead of returning it.
    ''' </summary>
    Private Shared strDescriptionset As String
    Private Shared intChkResultID As Long

    ''' <summary>
    ''' Function used to create sub tree observations.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub GetCheckListExecutiongGenerateListSecondLevel(Optional ByVal p_AnswerProcess As Boolean = False)
        Dim lstParents As New List(Of BLCheckListExecutionResultView)()
        ' Roots are the first-level rows whose dbParentId has no value. Each root starts a
        ' depth-first walk that emits it and then its descendants.
        lstParents = LstReportGenDataFirstLevel.Where(Function(a) Not (a.dbParentId.HasValue)).ToList()
        LstReportGenDataSecondLevel = New List(Of BLCheckListExecutionResultView)()
        m_intMainCount = 0
        m_intOrderno = 0
        For Each item In lstParents
            Dim objDqaGenerationData As New BLCheckListExecutionResultView
            m_intMainCount += 1
            m_intOrderno += 1
            ' Roots get print numbers "1", "2" and so on, with the integer converted to text by
            ' the String property.
            objDqaGenerationData.dbPrintOrderId = m_intMainCount
            objDqaGenerationData.dbOrderId = m_intOrderno
            objDqaGenerationData.dbNextSubLevelId = 1
            objDqaGenerationData.dbLevelDescription = item.dbLevelDescription
            objDqaGenerationData.dbAnswerObservation = item.dbAnswerObservation
            objDqaGenerationData.dbID = item.dbID
            objDqaGenerationData.dbID_PI_ChecklistExecutionDetails = item.dbID_PI_ChecklistExecutionDetails
            objDqaGenerationData.dbColorType = item.dbColorType
            objDqaGenerationData.dbParentId = item.dbParentId
            objDqaGenerationData.dbIsParent = item.dbIsParent
            objDqaGenerationData.dbCheckListResultID = intChkResultID
            objDqaGenerationData.dbLevelType = item.dbLevelType
            LstReportGenDataSecondLevel.Add(objDqaGenerationData)
            ' Children are appended right after their parent, so dbOrderId follows tree order.
            SecondLevelInsertChildDetails(item.dbID)
        Next
    End Sub


    Private Shared Sub SecondLevelInsertChildDetails(ByVal m_intCheckListConfiqParentId As Long)
        Dim lstChildDetails As New List(Of BLCheckListExecutionResultView)()
        ' A Nothing parent is read as 0 here, so a parent ID of 0 would match root rows as well.
        lstChildDetails = LstReportGenDataFirstLevel.Where(Function(a) If(a.dbParentId, 0) = m_intCheckListConfiqParentId).ToList()
        For Each item In lstChildDetails
            ' The parent must already be in the second-level list. Otherwise the index on
            ' GetLstNumbers(0) below throws.
            GetLstNumbers = LstReportGenDataSecondLevel.Where(Function(a) a.dbID = item.dbParentId).ToList()
            '' Parent of the child is going to be inserted here
            If (GetLstNumbers.Count > 0 AndAlso item.dbIsParent) Then
                ' For a child flagged as a parent, the placed parent row is replaced by a copy
                ' whose dbNextSubLevelId is one higher. Its print number and order ID stay the
                ' same.
                GetBaseParentList = LstReportGenDataSecondLevel.Where(Function(a) a.dbID = item.dbParentId).ToList()
                Dim objBaseParent As New BLCheckListExecutionResultView
                '' Below line is used to insert the parent details of child element
                objBaseParent.dbPrintOrderId = GetBaseParentList.Item(0).dbPrintOrderId
                objBaseParent.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
                objBaseParent.dbOrderId = GetBaseParentList.Item(0).dbOrderId
                objBaseParent.dbLevelDescription = GetBaseParentList.Item(0).dbLevelDescription
                objBaseParent.dbAnswerObservation = GetBaseParentList.Item(0).dbAnswerObservation
                objBaseParent.dbID = GetBaseParentList.Item(0).dbID
                objBaseParent.dbID_PI_ChecklistExecutionDetails = GetBaseParentList.Item(0).dbID_PI_ChecklistExecutionDetails
                objBaseParent.dbColorType = GetBaseParentList.Item(0).dbColorType
                objBaseParent.dbParentId = GetBaseParentList.Item(0).dbParentId
                objBaseParent.dbCheckListResultID = intChkResultID
                objBaseParent.dbIsParent = (GetBaseParentList.Item(0).dbIsParent)
                objBaseParent.dbLevelType = GetBaseParentList.Item(0).dbLevelType
                ' Every row with the parent's dbID is removed before the copy is appended, so the
                ' copy moves to the end of the list. GetLstNumbers still refers to the old row.
                LstReportGenDataSecondLevel = LstReportGenDataSecondLevel.Where(Function(a) a.dbID <> item.dbParentId).ToList()
                LstReportGenDataSecondLevel.Add(objBaseParent)
                '' End to insert the parent details of child element
            End If

            Dim objSecondLevelDetails As New BLCheckListExecutionResultView
            ' This branch applies only when the parent was found, the child is flagged as a
            ' parent, and the parent's print number is longer than two characters and contains a
            ' dot.
            If GetLstNumbers.Count > 0 AndAlso item.dbIsParent AndAlso Not GetLstNumbers(0).dbPrintOrderId.ToString.Trim.Length <= 2 AndAlso GetLstNumbers(0).dbPrintOrderId Like "*.*" Then
                ' The text after the parent's last dot is replaced by the old counter plus one.
                ' VB's + binds before &, so parent "2.1" with dbNextSubLevelId 1 gives "2.2".
                objSecondLevelDetails.dbPrintOrderId = GetLstNumbers(0).dbPrintOrderId.Substring(0, GetLstNumbers(0).dbPrintOrderId.LastIndexOf(".")) & "." & GetLstNumbers(0).dbNextSubLevelId + 1
                objSecondLevelDetails.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId + 1
            Else
                ' The default case appends ".1" to the parent's number, so "1" becomes "1.1", and
                ' the child's own counter starts at 1.
                objSecondLevelDetails.dbPrintOrderId = GetLstNumbers(0).dbPrintOrderId & "." & 1
                objSecondLevelDetails.dbNextSubLevelId = 1
            End If
            m_intOrderno += 1
            objSecondLevelDetails.dbOrderId = m_intOrderno
            objSecondLevelDetails.dbLevelDescription = item.dbLevelDescription
            objSecondLevelDetails.dbAnswerObservation = item.dbAnswerObservation
            objSecondLevelDetails.dbID = item.dbID
            objSecondLevelDetails.dbID_PI_ChecklistExecutionDetails = item.dbID_PI_ChecklistExecutionDetails
            objSecondLevelDetails.dbColorType = item.dbColorType
            objSecondLevelDetails.dbCheckListResultID = intChkResultID
            objSecondLevelDetails.dbIsParent = (item.dbIsParent)
            objSecondLevelDetails.dbParentId = item.dbParentId
            objSecondLevelDetails.dbLevelType = item.dbLevelType
            LstReportGenDataSecondLevel.Add(objSecondLevelDetails)
            ' Recursing straight away makes the walk depth-first: a whole subtree is numbered
            ' before the next sibling.
            SecondLevelInsertChildDetails(item.dbID)
        Next
    End Sub
    Private Shared Function GenerateExecutionResultView() As List(Of BLCheckListExecutionResultView)

        Dim ObjCheckListContext As New BrareVio

        Dim ObjChecklistConfig As New PI_ChecklistConfiguration

        ' ToList copies references, not rows. Descriptions set here therefore land on the objects
        ' in LstReportGenDataSecondLevel, and only level type "A" rows ever receive one.
        LstResultView = LstReportGenDataSecondLevel.Where(Function(a) a.dbLevelType = "A").ToList()

        Dim strGetDescription() As String = New String(10) {}
        For Each itmview In LstResultView
            ' A configuration entry with non-empty AlternateText wins outright. The ancestor-built
            ' description is used only when there is none.
            ObjChecklistConfig = (From a In ObjCheckListContext.PI_ChecklistConfigurations Where a.ID = itmview.dbID And a.AlternateText.ToString.Trim.Length > 0).FirstOrDefault
            ' Rows with no positive parent and no alternate text keep an empty description, so the
            ' entry point later drops them.
            If (IIf(IsNumeric(itmview.dbParentId), itmview.dbParentId, 0) > 0 And ObjChecklistConfig Is Nothing) Then
                ' Seeded with the row's own text, so this text remains if the ancestor lookup
                ' finds no configuration entry.
                strDescriptionset = If(itmview.dbLevelDescription, String.Empty)
                GenerateExecutionResultViewForChilds(itmview.dbParentId.Value, itmview.dbLevelDescription)
                ' Only the first two colon-separated parts are used, reordered as question then
                ' answer. For example, "Yes : Is it clean" becomes "Is it clean : Yes", and text
                ' from any farther "Q" ancestors does not appear.
                strGetDescription = strDescriptionset.Split(":"c)
                If strGetDescription.Length > 1 Then
                    itmview.dbDescription = strGetDescription(1).ToString.Trim & " : " & strGetDescription(0).ToString.Trim
                Else
                    itmview.dbDescription = strDescriptionset.Trim
                End If
            ElseIf ObjChecklistConfig IsNot Nothing Then
                itmview.dbDescription = ObjChecklistConfig.AlternateText
            End If
        Next
        Return LstResultView
    End Function

    Private Shared Sub GenerateExecutionResultViewForChilds(ByVal m_intCheckListConfiqId As Long, ByVal strDescription As String)
        Dim ObjDqaConfiqList As New BLCheckListConfig
        ' The first configuration entry returned for the ID is treated as that node. When none is
        ' returned, the walk stops without updating strDescriptionset.
        ObjDqaConfiqList = BLCheckListConfig.GetConfiqurationList(0, m_intCheckListConfiqId).FirstOrDefault
        If ObjDqaConfiqList IsNot Nothing Then
            ' Only ancestors of type "Q" add their text, each appended after " : ". Nodes of other
            ' types are passed through.
            If ObjDqaConfiqList.dbType = "Q" Then
                strDescription = strDescription & " : " & ObjDqaConfiqList.dbDescription
            End If
            ' The climb continues while the parent ID is positive. A Nothing parent counts as 0
            ' and ends the walk.
            If (IIf(IsNumeric(ObjDqaConfiqList.dbParentId), ObjDqaConfiqList.dbParentId, 0) > 0) Then
                GenerateExecutionResultViewForChilds(ObjDqaConfiqList.dbParentId, strDescription)
            Else
                ' The finished text is handed back through the shared field, so the caller must
                ' read it before the next row overwrites it.
                strDescriptionset = strDescription
            End If
        End If
    End Sub

#End Region

End Class
