' Builds the flattened second-level report list. It walks the first-level entries depth first from
' a given parent, appends a copy of each child to the shared LstReportGenDataSecondLevel, and then
' recurses into that child's id. When a visible child that is a parent or initial base entry
' already has matching second-level entries, the list is filtered through IsKeptEntry and a copy
' of the first base-parent match with a raised sub-level counter is appended. Order numbers come
' from the shared counter m_intOrderno, so the output depends on its value before the first call.
' ReApplyingPrintSubnoIntoPrintOrderNo overwrites print order ids in that list with any non-blank
' sub print order id.
Imports BralaVex
Imports System.Linq
Imports IxteVex.DataContracts.BLCheckListMast
Imports IxteVex.DataContracts.BLCheckListConfig
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports System.Web
Imports System.Data
Imports WELMERIA.Utilities
Imports IxteVex.DataContracts.CreateJspReport
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Web

Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

    ''' <summary>
    ''' Children are taken from the first-level list in dbSortOrder. Each child's descendants land
    ''' right after it, because the recursive call ends each loop pass. p_AnswerProcess is forwarded
    ''' unchanged.
    ''' </summary>
    Private Shared Sub SecondLevelInsertChildDetails(ByVal m_intCheckListConfiqParentId As Long, Optional ByVal p_AnswerProcess As Boolean = False)
        Dim lstChildren As New List(Of BLCheckListExecutionDetails)
        lstChildren = LstReportGenDataFirstLevel.Where(Function(a) IsFirstLevelChild(a, m_intCheckListConfiqParentId)).OrderBy(Function(a) a.dbSortOrder).ToList()
        For Each objItem As BLCheckListExecutionDetails In lstChildren
            ' GetLstNumbers and GetBaseParentList are shared fields that the recursive call at the
            ' end of the pass overwrites, so they are only read before that call.
            GetLstNumbers = LstReportGenDataSecondLevel.Where(Function(a) IsNumberSource(a, objItem)).ToList()

            ' Hidden children skip this block even when matches exist. The block indexes (0) on
            ' the base parent list, so it relies on IsBaseParent matching at least one entry
            ' whenever IsNumberSource does.
            If (GetLstNumbers.Count > 0 AndAlso (objItem.dbIsParent Or objItem.dbIsInitalBaseFirstLevel)) And Not objItem.dbHideInReportGen Then
                GetBaseParentList = LstReportGenDataSecondLevel.Where(Function(a) IsBaseParent(a, objItem)).ToList()
                Dim objParent As New BLCheckListExecutionDetails
                objParent.dbServiceTypeID_DormeVelMastServiceType = GetBaseParentList(0).dbServiceTypeID_DormeVelMastServiceType
                objParent.dbPrintOrderId = GetBaseParentList(0).dbPrintOrderId
                ' A Nothing counter on the first number source counts as 0, so the copy gets 1; a
                ' counter of 2 gives 3.
                objParent.dbNextSubLevelId = GetLstNumbers(0).dbNextSubLevelId.GetValueOrDefault(0) + 1
                objParent.dbOrderId = GetBaseParentList(0).dbOrderId
                objParent.dbSubPrintOrderId = GetBaseParentList(0).dbSubPrintOrderId
                objParent.dbLevelDescription = GetBaseParentList(0).dbLevelDescription
                objParent.dbAnswerDescription = GetBaseParentList(0).dbAnswerDescription
                objParent.dbID = GetBaseParentList(0).dbID
                objParent.dbHideInReportGen = GetBaseParentList(0).dbHideInReportGen
                objParent.dbParentId = GetBaseParentList(0).dbParentId
                objParent.dbIsParent = GetBaseParentList(0).dbIsParent
                objParent.dbParentIDs = GetBaseParentList(0).dbParentIDs
                objParent.dbIsInitalBaseFirstLevel = GetBaseParentList(0).dbIsInitalBaseFirstLevel
                objParent.LstAnswers = GetBaseParentList(0).LstAnswers
                objParent.dbLevelType = GetBaseParentList(0).dbLevelType
                objParent.dbAltDescription = GetBaseParentList(0).dbAltDescription
                objParent.dbScaleDescription = GetBaseParentList(0).dbScaleDescription
                objParent.dbScaleColorCode = GetBaseParentList(0).dbScaleColorCode
                objParent.dbScaleDisplayText = GetBaseParentList(0).dbScaleDisplayText
                objParent.dbScale = GetBaseParentList(0).dbScale
                objParent.dbIdScale = GetBaseParentList(0).dbIdScale
                objParent.dbColorType = GetBaseParentList(0).dbColorType
                objParent.dbScaleShortDisplayText = GetBaseParentList(0).dbScaleShortDisplayText
                objParent.dbNonConfirmation = GetBaseParentList(0).dbNonConfirmation
                objParent.dbIs_Critical = GetBaseParentList(0).dbIs_Critical
                objParent.dbIs_DynamicAnswers = GetBaseParentList(0).dbIs_DynamicAnswers
                objParent.dbID_PI_Articles = GetBaseParentList(0).dbID_PI_Articles
                objParent.dbFormulaDescription = GetBaseParentList(0).dbFormulaDescription
                ' Builds a new filtered list rather than removing in place, then appends the copy
                ' at the end, so the copy follows every kept entry.
                LstReportGenDataSecondLevel = LstReportGenDataSecondLevel.Where(Function(a) IsKeptEntry(a, objItem)).ToList()
                LstReportGenDataSecondLevel.Add(objParent)
            End If

            Dim objDetail As New BLCheckListExecutionDetails
            ' Hidden items reuse the current order number without advancing it. Example: with the
            ' counter at 4, visible A with no children, hidden B and visible C get 5, 5 and 6.
            If Not objItem.dbHideInReportGen Then
                m_intOrderno = m_intOrderno + 1
            End If
            ' Each detail row starts with a sub-level counter of 0 and takes the shared order
            ' number. Unlike the base parent copy, it does not carry dbPrintOrderId or
            ' dbSubPrintOrderId over from the item.
            objDetail.dbNextSubLevelId = 0
            objDetail.dbOrderId = m_intOrderno
            objDetail.dbLevelDescription = objItem.dbLevelDescription
            objDetail.dbServiceTypeID_DormeVelMastServiceType = objItem.dbServiceTypeID_DormeVelMastServiceType
            objDetail.dbAnswerDescription = objItem.dbAnswerDescription
            objDetail.dbID = objItem.dbID
            objDetail.LstAnswers = objItem.LstAnswers
            objDetail.dbIsParent = objItem.dbIsParent
            objDetail.dbParentIDs = objItem.dbParentIDs
            objDetail.dbIsInitalBaseFirstLevel = objItem.dbIsInitalBaseFirstLevel
            objDetail.dbHideInReportGen = objItem.dbHideInReportGen
            objDetail.dbParentId = objItem.dbParentId
            objDetail.dbLevelType = objItem.dbLevelType
            objDetail.dbAltDescription = objItem.dbAltDescription
            objDetail.dbScaleDescription = objItem.dbScaleDescription
            objDetail.dbScaleColorCode = objItem.dbScaleColorCode
            objDetail.dbScaleDisplayText = objItem.dbScaleDisplayText
            objDetail.dbScale = objItem.dbScale
            objDetail.dbIdScale = objItem.dbIdScale
            objDetail.dbColorType = objItem.dbColorType
            objDetail.dbScaleShortDisplayText = objItem.dbScaleShortDisplayText
            objDetail.dbNonConfirmation = objItem.dbNonConfirmation
            objDetail.dbIs_Critical = objItem.dbIs_Critical
            objDetail.dbIs_DynamicAnswers = objItem.dbIs_DynamicAnswers
            objDetail.dbID_PI_Articles = objItem.dbID_PI_Articles
            objDetail.dbFormulaDescription = objItem.dbFormulaDescription
            LstReportGenDataSecondLevel.Add(objDetail)
            ' Depth-first recursion on the child's id; a branch ends when IsFirstLevelChild
            ' matches no first-level entry for that id.
            SecondLevelInsertChildDetails(objItem.dbID, p_AnswerProcess)
        Next
    End Sub

    ''' <summary>
    ''' Mutates matching entries in place, since the filtered list holds the same objects as
    ''' LstReportGenDataSecondLevel.
    ''' </summary>
    Private Shared Sub ReApplyingPrintSubnoIntoPrintOrderNo()
        Dim lstSubPrint As New List(Of BLCheckListExecutionDetails)
        ' The blank test trims the ToString() text, so " 3 " qualifies, while an all-space value
        ' or Nothing leaves that entry's print order id untouched.
        lstSubPrint = LstReportGenDataSecondLevel.Where(Function(a) a.dbSubPrintOrderId IsNot Nothing AndAlso a.dbSubPrintOrderId.ToString().Trim().Length > 0).ToList()
        For Each objItem As BLCheckListExecutionDetails In lstSubPrint
            objItem.dbPrintOrderId = objItem.dbSubPrintOrderId
        Next
    End Sub
End Class
