' Reads checklist execution detail rows from DLCheckListExecutionDetails, turns them into
' BLCheckListExecutionDetails objects through Getdata, inserts new rows by mapping onto a
' PI_ChecklistExecutionDetail entity, and builds report data.
' GetCheckListExecutionReportProcessData runs a fixed chain of instance steps that pass their work
' to each other through lists held on the object, then reads LstReportGenDataSecondLevel and
' LstCorrectiveActions from that state. ProcessAnswer builds the answer set for one question in
' two modes: on the first call it creates one entry per configured answer, and on later calls it
' marks the chosen answer as executed and moves it to the end.
Imports BralaVex
Imports WELMERIA.Utilities

Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

#Region "Variable Declaration"

    ' The properties of this class stand with their fields in BLCheckListExecutionDetails.vb.

#End Region

#Region "Functions"
    Public Function GetExecutionDetailsdata(ByVal executionDetailsId As Long) As BLCheckListExecutionDetails

        ' The ID filter is applied to the data-layer rows before Getdata converts them, so the
        ' result is the first match, or Nothing when no row has that ID.
        Return Getdata(DLCheckListExecutionDetails.Getdata().Where(Function(a) a.ID = executionDetailsId)).FirstOrDefault()

    End Function

    Public Shared Function GetExecutionObservationData(p_AgendamentorID As Long, id_ChecklistConfiguration As Long) As BLCheckListExecutionDetails
        ' A row must match both the schedule ID, reached through its parent execution, and the
        ' configuration ID; the result is the first such row, or Nothing.
        Return Getdata(DLCheckListExecutionDetails.Getdata().Where(Function(a) a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_AgendamentorID And a.ID_PI_ChecklistConfiguration = id_ChecklistConfiguration)).FirstOrDefault()

    End Function

    Public Function GetCascadingValuesByExecutionID(ByVal executionDetailsId As Long) As String
        Dim CascadingDropDown As String
        Dim ObjCDDD As BLCheckListExecutionDetails
        ObjCDDD = Getdata(DLCheckListExecutionDetails.Getdata().Where(Function(a) a.ID = executionDetailsId)).FirstOrDefault()
        ' A missing row yields an empty string instead of Nothing.
        If Not IsNothing(ObjCDDD) Then
            CascadingDropDown = ObjCDDD.dbCascadingDropdownValues

        Else : CascadingDropDown = String.Empty


        End If
        Return CascadingDropDown
    End Function
    Public Shared Function GetExecutionDetailsdataWithColorType(ByVal p_CheckListExecutionId As Long) As List(Of BLCheckListExecutionDetails)
        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsdataWithColorType(p_CheckListExecutionId))
    End Function


    Public Shared Function GetExecutionDetailsdataOrderByConfiqWise(ByVal m_intCheckListID As Long) As List(Of BLCheckListExecutionDetails)

        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsdataOrderByConfiqWise(m_intCheckListID))

    End Function
    ''' <summary>
    ''' Copies the business object's values onto a fresh entity through MapToLinqEntity, then
    ''' returns whatever Long the data-layer insert returns.
    ''' </summary>
    Public Shared Function InsertChecklistExecutionDetails(ByVal p_ChecklistDetailsProperty As BLCheckListExecutionDetails) As Long

        Dim objPI_ChecklistExecutionDetail As New PI_ChecklistExecutionDetail

        MapToLinqEntity(p_ChecklistDetailsProperty, objPI_ChecklistExecutionDetail)

        Return DLCheckListExecutionDetails.InsertChecklistExecutionDetails(objPI_ChecklistExecutionDetail)
    End Function
    Public Shared Function GetProjectDetailsForCheckListExecutionDetails(ByVal p_ProjectObjectId As Integer, Optional ByVal p_TechnicoId As Integer = 0, Optional ByVal p_Checklist_ID As Integer = 0) As List(Of BLCheckListExecutionDetails)
        Dim lstExecutionDeatils = New List(Of BLCheckListExecutionDetails)
        ' Each result object carries only the schedule ID, project ID and project service ID; all
        ' other fields keep their defaults. The optional zero arguments are passed through
        ' unchanged.
        Return (From p In DLCheckListExecutionDetails.GetProjectDetailsForCheckListExecutionDetails(p_ProjectObjectId, p_TechnicoId, p_Checklist_ID)
               Select New BLCheckListExecutionDetails With {
                                                                .dbAgendamentorId_DormeVelAgendamentor = p.AgendamentorId,
                                                                 .dbProjectID_DormeVelProjectBasics = p.DormeVelProjectBasic.ProjectId,
                                                                 .dbProjectServiceID_DormeVelProjectServices = p.ProjectServiceId
                                                            }).ToList
    End Function
    Public Function UpdateFormulaResult(ByVal p_ChecklistExecutionDetailId As Long, ByVal FormulaResultHeaderId As Long) As Boolean
        ' The method returns True whenever this call completes, so a failure can only reach the
        ' caller as an exception.
        DLCheckListExecutionDetails.UpdateFormulaResult(p_ChecklistExecutionDetailId, FormulaResultHeaderId)
        Return True
    End Function
    Public Shared Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails)

        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(p_AgendamentorID))

    End Function

    Public Shared Function GetExecutionDetailsByInspectionAssetID(ByVal p_AgendamentorID As Long, ByVal InspectionAssetId As Long) As List(Of BLCheckListExecutionDetails)

        Return Getdata(DLCheckListExecutionDetails.GetExecutionDetailsByInspectionAssetID(p_AgendamentorID, InspectionAssetId))

    End Function

    Public Function GetCheckListExecutionReportProcessData(ByVal m_intCheckListId As Long, ByVal booDetailReport As Boolean) As List(Of BLCheckListExecutionDetails)
        ' The order matters: the first-level list is generated, parent levels are set, the second
        ' level is built from them, and the print numbers are reapplied and then reset before the
        ' lists are read below.
        GetCheckListExecutiongGenerateListFistLevel(m_intCheckListId, booDetailReport)
        SettingInitialParentLevel()
        GetCheckListExecutiongGenerateListSecondLevel(False)
        ReApplyingPrintSubnoIntoPrintOrderNo()
        ResettheNosforhavingOneLevelQuestion()

        ' The first-level list is rebuilt from second-level rows of level type "A", sorted by
        ' dbOrderId.
        LstReportGenDataFirstLevel = LstReportGenDataSecondLevel.Where(Function(a) a.dbLevelType = "A").OrderBy(Function(a) a.dbOrderId).ToList()
        ' Exit For makes this act on the first level-A row only: its first answer receives the
        ' distinct corrective actions. That row must have at least one answer. When there are no
        ' level-A rows, nothing is attached.
        For Each Odata As BLCheckListExecutionDetails In LstReportGenDataFirstLevel
            Odata.LstAnswers(0).LstCorrectiveActions = LstCorrectiveActions.Distinct().ToList()
            Exit For
        Next
        ' Rows whose dbID is zero or negative are dropped from the returned list.
        Dim lstReportGenDataSecondLevel_temp As List(Of BLCheckListExecutionDetails) = LstReportGenDataSecondLevel.Where(Function(a) a.dbID > 0).OrderBy(Function(a) a.dbOrderId).ToList()
        Logger.TraceLog("GetCheckListExecutionReportProcessData::" + lstReportGenDataSecondLevel_temp.Count.ToString(), "")
        Return lstReportGenDataSecondLevel_temp
    End Function
    Private Shared Function ProcessAnswer(ByVal p_QuestionId As Long, ByVal p_AnswerId As Long, ByVal p_CheckListId As Long, p_OrderId As Long, ByVal p_AnsObservation As String, ByVal p_IsfreeText As Boolean, ByVal p_BookMarkStatus As String, ByVal p_strPrincipleCAE As String, booDetailReprot As Boolean, ByVal p_LstAnswers As List(Of BLAnswerSet), ByVal p_CheckListExeId As Long, p_lstExecution As List(Of BLCheckListExecutionDetails)) As List(Of BLAnswerSet)

        Dim objAnswerSet As New BLAnswerSet
        Dim objExeImages As New BLCheckListExeImages
        Dim objExeObs As New BLCheckListExeObservation
        ' A Nothing list means this question has not been seen yet, so every configured answer
        ' gets an entry and only the chosen one is filled with execution data.
        If p_LstAnswers Is Nothing Then
            p_LstAnswers = New List(Of BLAnswerSet)
            Dim objlstAnswers = New List(Of BLCheckListConfig)
            Dim objQuestion As New BLCheckListConfig
            objlstAnswers = objQuestion.GetConfiqurationParentSet(p_QuestionId, p_CheckListId)
            For Each objConfig As BLCheckListConfig In objlstAnswers
                objAnswerSet = New BLAnswerSet
                objAnswerSet.dbAnswerID = objConfig.dbID
                objAnswerSet.dbDescription = objConfig.dbDescription
                ' Every answer of the question shares the question's order number.
                objAnswerSet.dbOrderId = New Decimal(p_OrderId)
                objAnswerSet.dbParentID = objConfig.dbParentId
                ' Alternate text wins and the observation is the fallback: with empty alternate
                ' text and observation "ok", the value is "ok". IIf evaluates both branches and
                ' returns Object.
                objAnswerSet.dbAlternateDescription = IIf(String.IsNullOrEmpty(objConfig.dbAlternateText), p_AnsObservation, objConfig.dbAlternateText)
                objAnswerSet.dbIsFreeText = p_IsfreeText
                objAnswerSet.dbScaleDescription = objConfig.dbScaleDescription
                objAnswerSet.dbScaleColorCode = objConfig.dbScaleColor
                objAnswerSet.dbScale = objConfig.dbScaleValue
                objAnswerSet.dbScaleID = objConfig.dbScaleID_PI_tblMastScale
                objAnswerSet.dbColorType = objConfig.dbColorType
                objAnswerSet.dbScaleDisplayText = objConfig.dbScaleDisplayText
                objAnswerSet.dbScaleShortDisplayText = objConfig.dbScaleShortDisplayText
                ' The flag comes from the execution row whose dbID equals this configuration ID,
                ' or the type's default when none matches.
                objAnswerSet.dbNonConfirmation = p_lstExecution.Where(Function(a) a.dbID = objConfig.dbID).Select(Function(a) a.dbNonConfirmation).FirstOrDefault()
                If objConfig.dbID = p_AnswerId Then

                    ' The chosen answer is marked executed and gets its CAE, bookmark, observations and caption.
                    objAnswerSet.dbIsexecuted = True
                    If (p_strPrincipleCAE IsNot Nothing AndAlso p_strPrincipleCAE.ToString().Trim().Length > 0) Then
                        objAnswerSet.dbPrincipalCAE = p_strPrincipleCAE
                    End If
                    objAnswerSet.dbBookMarkConfiq = p_BookMarkStatus
                    ' In a detail report the observation is shown only when the configured answer
                    ' has alternate text; otherwise it is always shown.
                    If (booDetailReprot) Then
                        If (String.IsNullOrEmpty(objConfig.dbAlternateText)) Then
                            objAnswerSet.dbAnswerDescription = String.Empty
                        Else
                            objAnswerSet.dbAnswerDescription = p_AnsObservation
                        End If
                    Else
                        objAnswerSet.dbAnswerDescription = p_AnsObservation
                    End If
                    ' This is an exact, case-sensitive comparison on the trimmed bookmark text;
                    ' only then are coverage and capital values loaded.
                    If p_BookMarkStatus IsNot Nothing AndAlso p_BookMarkStatus.ToString().Trim() = "Coberturas e capitais" Then
                        objAnswerSet.dbBookMarkConfiq = p_BookMarkStatus
                        objAnswerSet.dbLstCapitalandCoverings = GetcapitalandCoveringValues(p_CheckListExeId)
                    End If

                    ' Observations and images are loaded for this execution, and the caption is
                    ' the first description configured for the question.
                    objAnswerSet.LstExecutionObservation = objExeObs.GetCheckListExecutionObservationData(p_CheckListExeId, 0)
                    objAnswerSet.LstExecutionObservationHeader = GetExecutedObsColumns(p_CheckListExeId, p_AnswerId)
                    objAnswerSet.dbQuestionCaption = BLCheckListConfig.GetConfiqurationList(0, p_QuestionId).Select(Function(a) a.dbDescription).FirstOrDefault
                    objAnswerSet.LstExecutionImage = objExeImages.GetImageData(p_CheckListExeId, 0, Nothing)
                Else
                    ' Unchosen answers get observation data for ID 0 and an empty image list, but
                    ' still get the column header for the chosen answer.
                    objAnswerSet.LstExecutionObservation = objExeObs.GetCheckListExecutionObservationData(0, 0)
                    objAnswerSet.LstExecutionObservationHeader = GetExecutedObsColumns(p_CheckListExeId, p_AnswerId)
                    objAnswerSet.LstExecutionImage = New List(Of BLCheckListExeImages)
                End If
                p_LstAnswers.Add(objAnswerSet)
            Next
        Else


            objAnswerSet = New BLAnswerSet
            ' Later call for the same question: the existing entry for the chosen answer is looked
            ' up, and the object created on the line above is discarded.
            objAnswerSet = p_LstAnswers.Where(Function(a) a.dbAnswerID = p_AnswerId).FirstOrDefault()
            ' The chosen answer is taken out and, if found, added back at the end.
            p_LstAnswers = p_LstAnswers.Where(Function(a) a.dbAnswerID <> p_AnswerId).ToList()


            ' When no entry has this ID, the filter removed nothing, so the returned list holds
            ' the same entries. Because the filter builds a new list, callers must use the
            ' returned list rather than the one they passed in.
            If (objAnswerSet IsNot Nothing) Then
                objAnswerSet.dbIsexecuted = True

                If p_BookMarkStatus IsNot Nothing AndAlso p_BookMarkStatus.ToString().Trim() = "Coberturas e capitais" Then
                    objAnswerSet.dbBookMarkConfiq = p_BookMarkStatus
                    objAnswerSet.dbLstCapitalandCoverings = GetcapitalandCoveringValues(p_CheckListExeId)
                End If
                If (p_strPrincipleCAE IsNot Nothing AndAlso p_strPrincipleCAE.ToString().Trim().Length > 0) Then
                    objAnswerSet.dbPrincipalCAE = p_strPrincipleCAE
                End If
                objAnswerSet.LstExecutionObservation = objExeObs.GetCheckListExecutionObservationData(p_CheckListExeId, 0)
                objAnswerSet.LstExecutionObservationHeader = GetExecutedObsColumns(p_CheckListExeId, p_AnswerId)
                If (Not booDetailReprot) Then
                    ' Outside a detail report the caption carries the answer in brackets, for
                    ' example "Roof condition (Good)".
                    objAnswerSet.dbQuestionCaption = BLCheckListConfig.GetConfiqurationList(0, p_QuestionId).Select(Function(a) a.dbDescription).FirstOrDefault + " (" + objAnswerSet.dbDescription + ")"

                End If
                objAnswerSet.LstExecutionImage = objExeImages.GetImageData(p_CheckListExeId, 0, Nothing)
                objAnswerSet.dbIsFreeText = p_IsfreeText
                ' The bookmark and observation are set unconditionally here, so the detail-report
                ' rule that blanks the observation applies only to the first call.
                objAnswerSet.dbBookMarkConfiq = p_BookMarkStatus
                objAnswerSet.dbAnswerDescription = p_AnsObservation
                p_LstAnswers.Add(objAnswerSet)

            End If
        End If
        ' The trace logs the size of the answer list after this question has been processed.
        Logger.TraceLog("ProcessAnswer::" + p_LstAnswers.Count.ToString(), "")
        Return p_LstAnswers
    End Function

    ''This function is added to get Coverages and Capital details
    Private Shared Function GetcapitalandCoveringValues(ByVal p_ExecutionId As Long) As List(Of BLCoverageValues)
        Dim objcxt As BrareVio = New BrareVio()

        ' The project object is reached from the execution detail through its project service.
        ' When no row matches, FirstOrDefault yields 0 and coverage values are requested for
        ' project object 0.
        Dim intProjectObjectId As Integer = (From ce In objcxt.PI_ChecklistExecutionDetails Where ce.ID = p_ExecutionId Select ce.DormeVelProjectService.DormeVelProjectObject.ProjectObjectId).FirstOrDefault()

        Return BLCoverageValues.GetCoverageValues(intProjectObjectId)

    End Function

#End Region

End Class
'************************************End Of File**************************************************
