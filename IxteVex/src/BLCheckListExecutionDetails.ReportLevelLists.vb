' Builds the flat and nested row lists from which a checklist execution report is generated, plus
' the observation column headers it shows. GetCheckListExecutiongGenerateListFistLevel turns one
' checklist's execution rows into the Shared LstReportGenDataFirstLevel, one entry per
' configuration item. Along the way it collects distinct corrective actions and calls
' FistLevelInsertChildDetails to add each item's ancestor configuration rows.
' SettingInitialParentLevel and GetCheckListExecutiongGenerateListSecondLevel then read that list,
' so the first-level build has to run before either of them. All of these share the class's Shared
' lists and counters, and each build resets the ones it fills.
Imports BralaVex


Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

#Region "Methods"

    ''' <summary>
    ''' Returns the observation columns in two groups: first one entry per heading found in the
    ''' executed observations, then the columns GetObservationColumns gives for the configuration.
    ''' Each entry carries its text in dbObservationText together with the master observation id.
    ''' </summary>
    Friend Shared Function GetExecutedObsColumns(ByVal p_ExecutionDetailsId As Long, ByVal p_intChecklistConfiqID As Long) As List(Of BLCheckListExeObservation)
        Dim lstExecutedObs As New List(Of BLCheckListExeObservation)
        Dim resbussniss As New BLCheckListExeObservation

        Dim lstObservationexc = resbussniss.GetCheckListExecutionObservationData(p_ExecutionDetailsId, Nothing)

        If lstObservationexc.Count > 0 Then
            ' Rows without a heading are left out, and each heading is projected into a new object
            ' holding only the head and id, so executed observations with no headings add nothing
            ' here.
            Dim lstObsHead = lstObservationexc.Where(Function(a) a.dbObservationHead IsNot Nothing).Select(Function(a) New BLCheckListExeObservation With {.dbObservationHead = a.dbObservationHead, .dbObserId_PI_TblMastObservation = a.dbObserId_PI_TblMastObservation}).Distinct.ToList

            For Each lst In lstObsHead
                Dim newobs As New BLCheckListExeObservation
                newobs.dbObservationText = lst.dbObservationHead
                newobs.dbObserId_PI_TblMastObservation = lst.dbObserId_PI_TblMastObservation
                lstExecutedObs.Add(newobs)
            Next
        End If


        ' The executed observations are handed over along with the configuration id. The resulting
        ' columns are appended after the heading entries, so headings always come first in the
        ' returned list.
        Dim lstObservations = resbussniss.GetObservationColumns(p_intChecklistConfiqID, lstObservationexc)



        If lstObservations.Count > 0 Then


            For Each lst In lstObservations

                Dim newobs As New BLCheckListExeObservation
                newobs.dbObservationText = lst.dbObservationText
                newobs.dbObserId_PI_TblMastObservation = lst.dbObserId_PI_TblMastObservation
                lstExecutedObs.Add(newobs)

            Next


        End If

        Return lstExecutedObs

    End Function

    ''' <summary>
    ''' Looks up the mapped FieldName for a bookmark name and returns Nothing when no mapping row
    ''' matches; if several rows match, the first one wins.
    ''' </summary>
    Private Shared Function getBookMarkStatus(ByVal p_BookMarkname As String) As String
        Dim objdatacontect As New BrareVio()
        Return (From a In objdatacontect.PI_BookmarkConfigurationMappings
                          Where a.BookmarkName = p_BookMarkname
                          Select a.FieldName).FirstOrDefault

    End Function

    ''' <summary>
    ''' Rebuilds LstReportGenDataFirstLevel and LstCorrectiveActions from scratch. It also restarts
    ''' m_intMainCount, which numbers entries in the order they are first created.
    ''' </summary>
    Private Shared Sub GetCheckListExecutiongGenerateListFistLevel(ByVal m_intCheckListId As Long, ByVal booDetailReport As Boolean)
        Dim objdatacontect As New BrareVio
        Dim oblcheckEXEDetails As New BLCheckListExecutionDetails
        Dim CheckListEXEList As New List(Of BLCheckListExecutionDetails)
        Dim m_bookMarkFieldName As String = String.Empty
        Dim m_BookMarkText As String = String.Empty

        LstCorrectiveActions = New List(Of BLCorrectiveActions)
        m_intMainCount = 0
        ' Rows are taken in configuration sort order, so the order ids handed out below follow
        ' that order.
        CheckListEXEList = GetExecutionDetailsdataOrderByConfiqWise(m_intCheckListId).OrderBy(Function(a) a.dbSortOrder).ToList

        LstReportGenDataFirstLevel = New List(Of BLCheckListExecutionDetails)

        For Each obj In CheckListEXEList


            If obj.dbCorrectiveAction IsNot Nothing Then
                If obj.dbCorrectiveAction.ToString.Trim.Length > 0 Then
                    PropCorrective = New BLCorrectiveActions()
                    PropCorrective.dbDescription = obj.dbCorrectiveAction
                    PropCorrective.dbId_PIChecklistConfiguration = obj.dbID_PI_ChecklistConfiguration
                    ' Corrective actions are deduplicated by description text: if two rows carry
                    ' the same text, only the first row's configuration id is kept.
                    If LstCorrectiveActions.Where(Function(a) a.dbDescription = PropCorrective.dbDescription).Count = 0 Then
                        LstCorrectiveActions.Add(PropCorrective)
                    End If
                End If
            End If
            ' Reset for each row so a bookmark value from an earlier row never reaches this row's
            ' answers.
            m_bookMarkFieldName = String.Empty
            m_BookMarkText = String.Empty


            If (Not obj.dbDescription_PIChecklistConfiguration Is Nothing) Then
                Dim ot As New BLCheckListExecutionDetails
                oblcheckEXEDetails = New BLCheckListExecutionDetails
                ' A matching entry means several execution rows belong to one configuration item;
                ' later rows are merged into that entry instead of creating a new one.
                oblcheckEXEDetails = LstReportGenDataFirstLevel.Where(Function(a) a.dbID = obj.dbID_PI_ChecklistConfiguration).FirstOrDefault

                If oblcheckEXEDetails Is Nothing Then
                    ' The counter advances before the parent check below, so an item without a
                    ' positive parent id uses up a number but is never added.
                    m_intMainCount = m_intMainCount + 1
                    ot.dbLevelDescription = obj.dbDescription_PIChecklistConfiguration
                    ot.dbServiceTypeID_DormeVelMastServiceType = obj.dbServiceTypeID_DormeVelMastServiceType
                    ot.dbAnswerDescription = obj.dbObservations
                    ot.dbLevelType = obj.dbLevelType
                    ot.dbID = obj.dbID_PI_ChecklistConfiguration.Value
                    ot.dbHideInReportGen = obj.dbHideInReportGen
                    ot.dbParentId = obj.dbParentId
                    ot.dbSortOrder = obj.dbSortOrder
                    ot.dbOrderId = m_intMainCount
                    ot.dbAltDescription = obj.dbAltDescription
                    ot.dbNonConfirmation = obj.dbNonConfirmation
                    ot.dbParentIDs = obj.dbParentIDs
                    ot.dbScaleDescription = obj.dbScaleDescription
                    ot.dbScaleColorCode = obj.dbScaleColorCode
                    ot.dbScaleDisplayText = obj.dbScaleDisplayText
                    ot.dbScale = obj.dbScale
                    ot.dbIdScale = obj.dbIdScale
                    ot.dbColorType = obj.dbColorType
                    ot.dbScaleShortDisplayText = obj.dbScaleShortDisplayText
                    ot.dbID_PI_Articles = obj.dbID_PI_Articles
                    ot.dbFormulaDescription = obj.dbFormulaDescription

                    If (obj.dbbookmarkName IsNot Nothing) Then
                        If obj.dbbookmarkName.Trim().Length > 0 Then
                            m_BookMarkText = getBookMarkStatus(obj.dbbookmarkName)
                            If m_BookMarkText IsNot Nothing Then
                                ' Only the mapping whose field name is "CAE Principal" is
                                ' resolved, yielding the economic activity description of the
                                ' row's project; any other mapping leaves the field name empty.
                                If m_BookMarkText.ToString().Trim() = "CAE Principal" Then
                                    ' FieldName="DormeVelProjectBasic.PI_Entity.PI_EconomicActivity.Description" 
                                    m_bookMarkFieldName = (From a In objdatacontect.DormeVelProjectBasics Where a.ProjectId = obj.dbProjectID_DormeVelProjectBasics Select a.PI_Entity.PI_EconomicActivity.Description).FirstOrDefault()
                                End If

                            End If
                        End If

                    End If

                    If obj.dbParentId.HasValue Then

                        If obj.dbParentId > 0 Then
                            ' The new entry's order id is passed as the answer order, with Nothing
                            ' as the prior answers and the full row list available for lookups.
                            ot.LstAnswers = ProcessAnswer(obj.dbParentId.Value, obj.dbID_PI_ChecklistConfiguration.Value, obj.dbServiceTypeID_DormeVelMastServiceType, m_intMainCount, obj.dbObservations, obj.dbIsFreeText, m_BookMarkText, m_bookMarkFieldName, booDetailReport,
                                                        Nothing, obj.dbID, CheckListEXEList)
                            LstReportGenDataFirstLevel.Add(ot)

                            ' Once the item is added, its parent chain is filled in so the report
                            ' holds every level above it.
                            FistLevelInsertChildDetails(obj.dbParentId.Value)
                        End If

                    End If
                Else


                    If obj.dbParentId.HasValue Then
                        If obj.dbParentId > 0 Then

                            ' Filtering the entry out and re-adding it below moves it to the end
                            ' of the list while its order id stays the same. Example: with entries
                            ' A, B, C, a second row for A leaves B, C, A.
                            LstReportGenDataFirstLevel = LstReportGenDataFirstLevel.Where(Function(a) a.dbID <> oblcheckEXEDetails.dbID).ToList

                            If (obj.dbbookmarkName IsNot Nothing) Then
                                If obj.dbbookmarkName.Trim().Length > 0 Then
                                    m_BookMarkText = getBookMarkStatus(obj.dbbookmarkName)
                                    If m_BookMarkText IsNot Nothing Then
                                        ' Here the description is read through the row's
                                        ' project id, as for a new entry.
                                        If m_BookMarkText.ToString().Trim() = "CAE Principal" Then
                                            ' FieldName="DormeVelProjectBasic.PI_Entity.PI_EconomicActivity.Description" 
                                            m_bookMarkFieldName = (From a In objdatacontect.DormeVelProjectBasics Where a.ProjectId = obj.dbProjectID_DormeVelProjectBasics Select a.PI_Entity.PI_EconomicActivity.Description).FirstOrDefault()
                                        End If

                                    End If
                                End If

                            End If

                            ' The entry's current answers are passed in so ProcessAnswer sees what
                            ' earlier rows built; its result replaces them.
                            oblcheckEXEDetails.LstAnswers = ProcessAnswer(obj.dbParentId.Value, obj.dbID_PI_ChecklistConfiguration.Value, obj.dbServiceTypeID_DormeVelMastServiceType, CType(oblcheckEXEDetails.dbOrderId, Long), obj.dbObservations, obj.dbIsFreeText, m_BookMarkText, m_bookMarkFieldName, booDetailReport,
                                                                                            oblcheckEXEDetails.LstAnswers, obj.dbID, CheckListEXEList)
                            LstReportGenDataFirstLevel.Add(oblcheckEXEDetails)

                        End If
                    End If


                End If


            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the configuration rows returned for the given id to the first-level list, skipping ids
    ''' already present. It then recurses on each new row's parent, so a chain child, parent, root
    ''' is filled in upward until a row has no positive parent id.
    ''' </summary>
    Private Shared Sub FistLevelInsertChildDetails(ByVal m_intCheckListConfiqId As Long)
        Dim m_ClassOBJ As New List(Of BLCheckListConfig)
        Dim m_ClassOBJSortedToList = From m_class In BLCheckListConfig.GetConfiqurationList(0, CInt(m_intCheckListConfiqId))
                                     Order By m_class.dbSortOrder

        m_ClassOBJ = m_ClassOBJSortedToList.ToList


        Dim m_FistLevel As BLCheckListExecutionDetails
        For Each itm In m_ClassOBJ
            ' Each entry is added before recursing, so an id met again further up the chain is
            ' skipped and the walk ends there.
            If LstReportGenDataFirstLevel.Where(Function(a) a.dbID = itm.dbID).Count = 0 Then
                m_FistLevel = New BLCheckListExecutionDetails
                m_intMainCount = m_intMainCount + 1
                m_FistLevel.dbLevelDescription = itm.dbDescription
                m_FistLevel.dbServiceTypeID_DormeVelMastServiceType = itm.dbServiceTypeID_DormeVelMastServiceType
                m_FistLevel.dbLevelType = itm.dbType
                m_FistLevel.dbOrderId = m_intMainCount
                m_FistLevel.dbSortOrder = itm.dbSortOrder
                m_FistLevel.dbID = itm.dbID
                m_FistLevel.dbHideInReportGen = itm.dbHideInReportGen.GetValueOrDefault()
                m_FistLevel.dbParentId = itm.dbParentId
                m_FistLevel.dbParentIDs = itm.dbParentIDs
                m_FistLevel.dbAltDescription = itm.dbAlternateText
                m_FistLevel.dbIs_Critical = itm.dbIs_Critical
                m_FistLevel.dbIs_DynamicAnswers = itm.dbIs_DynamicAnswer
                LstReportGenDataFirstLevel.Add(m_FistLevel)

                ' A null parent id is not numeric, so IIf yields 0 and recursion stops at root
                ' rows.
                If IIf(IsNumeric(itm.dbParentId), itm.dbParentId, 0) > 0 Then
                    FistLevelInsertChildDetails(itm.dbParentId.Value)
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' For each entry of type Q or L, sets flags on its direct children. All of them get
    ''' dbIsInitalBaseFirstLevel, and in sort order the first child gets dbIsParent False while the
    ''' rest get True. Example: children with sort orders 1, 2 and 3 end up False, True, True.
    ''' </summary>
    Private Shared Sub SettingInitialParentLevel()
        Dim m_lngItemId As Long
        Dim lstChecklistbase As New List(Of BLCheckListExecutionDetails)
        Dim m_lngTmpCount As Long
        Dim listt As New List(Of BLCheckListExecutionDetails)
        ' Types are trimmed before comparison, so values padded with spaces still match.
        listt = LstReportGenDataFirstLevel.Where(Function(a) a.dbLevelType.Trim() = "Q" Or a.dbLevelType.Trim() = "L").ToList

        For Each m_iteminterm In listt
            m_lngTmpCount = 0
            m_lngItemId = m_iteminterm.dbID
            ' For a root entry, its children are first all flagged as parents; the loop below then
            ' sets their final values.
            If m_iteminterm.dbParentId Is Nothing Then
                For Each item In LstReportGenDataFirstLevel.Where(Function(a) a.dbParentId.GetValueOrDefault() = m_lngItemId).OrderBy(Function(a) a.dbSortOrder).ToList
                    item.dbIsParent = True
                Next
            End If
            For Each m_FormFirstLevel In LstReportGenDataFirstLevel.Where(Function(a) a.dbParentId.GetValueOrDefault() = m_lngItemId).OrderBy(Function(a) a.dbSortOrder).ToList
                m_FormFirstLevel.dbIsInitalBaseFirstLevel = True
                If m_lngTmpCount = 0 Then
                    m_FormFirstLevel.dbIsParent = False
                Else
                    m_FormFirstLevel.dbIsParent = True
                End If
                m_lngTmpCount = m_lngTmpCount + 1
            Next

        Next

    End Sub

    ''' <summary>
    ''' Builds LstReportGenDataSecondLevel from the first-level entries that have no parent id,
    ''' taken in sort order. As it goes, it numbers them 1, 2, 3 in both dbPrintOrderId and
    ''' dbOrderId and calls SecondLevelInsertChildDetails after each root.
    ''' </summary>
    Private Shared Sub GetCheckListExecutiongGenerateListSecondLevel(Optional ByVal p_AnswerProcess As Boolean = False)
        Dim m_List As New List(Of BLCheckListExecutionDetails)
        Dim m_subLevel As BLCheckListExecutionDetails
        m_List = LstReportGenDataFirstLevel.Where(Function(a) a.dbParentId Is Nothing).OrderBy(Function(a) a.dbSortOrder).ToList
        LstReportGenDataSecondLevel = New List(Of BLCheckListExecutionDetails)
        ' m_intMainCount is reused from the first-level build, so it restarts here; order ids
        ' already stored on first-level entries are not changed.
        m_intMainCount = 0
        m_intOrderno = 0
        For Each itm In m_List

            m_subLevel = New BLCheckListExecutionDetails
            m_intMainCount = m_intMainCount + 1
            m_intOrderno = m_intOrderno + 1
            m_subLevel.dbPrintOrderId = m_intMainCount
            m_subLevel.dbOrderId = m_intOrderno
            m_subLevel.dbNextSubLevelId = 0
            m_subLevel.dbLevelDescription = itm.dbLevelDescription
            m_subLevel.dbServiceTypeID_DormeVelMastServiceType = itm.dbServiceTypeID_DormeVelMastServiceType
            m_subLevel.dbAnswerDescription = itm.dbAnswerDescription
            m_subLevel.dbID = itm.dbID
            m_subLevel.dbSortOrder = itm.dbSortOrder
            m_subLevel.dbHideInReportGen = itm.dbHideInReportGen
            ' The answers list is assigned by reference, not copied, so the second-level entry and
            ' its first-level source share one list.
            m_subLevel.LstAnswers = itm.LstAnswers
            m_subLevel.dbParentId = itm.dbParentId
            m_subLevel.dbIsParent = itm.dbIsParent
            m_subLevel.dbParentIDs = itm.dbParentIDs
            m_subLevel.dbIsInitalBaseFirstLevel = itm.dbIsInitalBaseFirstLevel
            m_subLevel.dbLevelType = itm.dbLevelType
            m_subLevel.dbAltDescription = itm.dbAltDescription
            m_subLevel.dbNonConfirmation = itm.dbNonConfirmation
            m_subLevel.dbIs_Critical = itm.dbIs_Critical
            m_subLevel.dbIs_DynamicAnswers = itm.dbIs_DynamicAnswers
            m_subLevel.dbID_PI_Articles = itm.dbID_PI_Articles
            m_subLevel.dbFormulaDescription = itm.dbFormulaDescription

            LstReportGenDataSecondLevel.Add(m_subLevel)

            ' Called right after the root is added, so anything it appends to the list lands after
            ' this root and before the next one; the flag is passed on unchanged.
            SecondLevelInsertChildDetails(itm.dbID, p_AnswerProcess)

        Next


    End Sub

#End Region


End Class
