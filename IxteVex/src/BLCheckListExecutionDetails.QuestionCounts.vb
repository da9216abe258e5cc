' Back-fills and summarizes checklist execution detail rows. A shared routine adds detail rows for
' bookmarked configuration entries that are missing from an execution, but only when the bookmark
' is mapped or already has a result in that execution. Instance methods pass through to the data
' layer for question counts and last executed data, and one overload replaces "$" with a
' caller-chosen separator. GetChecklistExecutionCounts attaches a count string to each execution
' of a project object, and another shared routine blanks print order numbers for levels holding a
' single question.
Imports BralaVex
Imports System.Linq
Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

    Private Shared Sub ExecutingMissingConfiqurationBookMarkLevels(ByVal p_ExecutionId As Long)
        Dim checkListExecutionDetailsDc As BrareVio = New BrareVio()
        Dim lstChecklistexecutiondetails As New List(Of BLCheckListExecutionDetails)
        ' Only returned rows that carry a configuration ID are kept; the first of them later
        ' supplies the execution, project, service type and creator for every inserted row.
        lstChecklistexecutiondetails = BLCheckListExecutionDetails.GetExecutionDetailsdata(0, 0, 0, p_ExecutionId, 0, 0, 0).Where(Function(a) a.dbID_PI_ChecklistConfiguration.HasValue).ToList
        Dim lstConfig As List(Of BLCheckListConfig)
        ' With no linked row there is no template to copy from, so nothing is inserted.
        If lstChecklistexecutiondetails.Count > 0 Then
            lstConfig = New List(Of BLCheckListConfig)
            ' Configurations come from the first row's service type; entries with a null or blank
            ' bookmark name are dropped.
            lstConfig = BLCheckListConfig.GetConfiqurationList(lstChecklistexecutiondetails.Item(0).dbServiceTypeID_DormeVelMastServiceType, 0).Where(Function(a) a.dbBookMarkname IsNot Nothing AndAlso a.dbBookMarkname.ToString.Trim.Length > 0).ToList
            For Each ObjOneconfig As BLCheckListConfig In lstConfig
                With ObjOneconfig
                    ' Configurations already present in this execution are skipped, so existing
                    ' rows are not duplicated.
                    If lstChecklistexecutiondetails.Where(Function(a) a.dbID_PI_ChecklistConfiguration = ObjOneconfig.dbID).Count = 0 Then
                        ' A bookmark qualifies if it appears in any mapping, or among this
                        ' execution's results under CmpHisBookMarkName; Or evaluates both queries.
                        If (From a In checkListExecutionDetailsDc.PI_BookmarkConfigurationMappings Where a.BookmarkName = ObjOneconfig.dbBookMarkname).Count > 0 Or (From a In checkListExecutionDetailsDc.PI_ChecklistExecutionResults Where a.CmpHisBookMarkName = ObjOneconfig.dbBookMarkname And a.ID_PI_ChecklistExecution = p_ExecutionId).Count > 0 Then
                            Dim chkExeDetailsBl As New BLCheckListExecutionDetails
                            chkExeDetailsBl.dbID_PI_ChecklistExecution = lstChecklistexecutiondetails.Item(0).dbID_PI_ChecklistExecution
                            chkExeDetailsBl.dbProjectServiceID_DormeVelProjectServices = lstChecklistexecutiondetails.Item(0).dbProjectServiceID_DormeVelProjectServices
                            chkExeDetailsBl.dbProjectID_DormeVelProjectBasics = lstChecklistexecutiondetails.Item(0).dbProjectID_DormeVelProjectBasics
                            chkExeDetailsBl.dbServiceTypeID_DormeVelMastServiceType = lstChecklistexecutiondetails.Item(0).dbServiceTypeID_DormeVelMastServiceType
                            chkExeDetailsBl.dbID_PI_ChecklistConfiguration = ObjOneconfig.dbID
                            chkExeDetailsBl.dbHideInReportGen = ObjOneconfig.dbHideInReportGen
                            ' A new row starts with empty observations, no scale value, no risk
                            ' factor and modifier 0; the scale ID is copied only when the
                            ' configuration has one.
                            chkExeDetailsBl.dbObservations = String.Empty
                            chkExeDetailsBl.dbScale = Nothing
                            If ObjOneconfig.dbScaleID_PI_tblMastScale IsNot Nothing Then chkExeDetailsBl.dbIdScale = ObjOneconfig.dbScaleID_PI_tblMastScale
                            chkExeDetailsBl.dbScaleShortDisplayText = ObjOneconfig.dbScaleShortDisplayText
                            chkExeDetailsBl.dbScaleDisplayText = ObjOneconfig.dbScaleDisplayText
                            chkExeDetailsBl.dbScaleColorCode = ObjOneconfig.dbScaleColor
                            chkExeDetailsBl.dbID_PI_TblMastRiskFactor = Nothing
                            chkExeDetailsBl.dbCreatorUserId = lstChecklistexecutiondetails.Item(0).dbCreatorUserId
                            chkExeDetailsBl.dbModifierUserId = 0
                            InsertChecklistExecutionDetails(chkExeDetailsBl)
                        End If
                    End If
                End With

            Next
        End If

    End Sub

    Public Function ValidateMultipleAnswerList(p_CheckListExeID As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As List(Of BLCheckListExecutionDetails)

        ' Getdata turns the data-layer result into business objects.
        Return Getdata(BralaVex.DLCheckListExecutionDetails.ValidateMultipleAnswerList(p_CheckListExeID, p_CheckListExeDetID, p_ChecklistParentid))
    End Function

    Public Function GetQuestionsCount(p_CheckListExeId As Long, p_CheckListId As Long) As String
        Return BralaVex.DLCheckListExecutionDetails.GetQuestionsCount(p_CheckListExeId, p_CheckListId)
    End Function


    ''' <summary>
    ''' A Nothing execution ID is sent as 0, and every "$" in the result becomes splitValue; for
    ''' example "3$5" with "/" gives "3/5".
    ''' </summary>
    Friend Function GetQuestionsCount(p_CheckListExeId As Nullable(Of Long), p_CheckListId As Long, ByVal splitValue As String) As String
        Dim intExeId As Long = 0
        If Not IsNothing(p_CheckListExeId) Then
            intExeId = p_CheckListExeId.Value
        End If
        Return BralaVex.DLCheckListExecutionDetails.GetQuestionsCount(intExeId, p_CheckListId).Replace("$", splitValue)
    End Function

    Public Function GetChecklistExecutionCounts(pProjectID As Long, pProjectObjectID As Long) As List(Of ChecklistExecutionStatus)
        Dim dbContext As New BralaVex.BrareVio
        ' The join limits executions to those whose project service belongs to the given project
        ' object; ChecklistID holds the execution's service type ID.
        Dim lststatus = (From CE In dbContext.PI_ChecklistExecutions
                         Join PS In dbContext.DormeVelProjectServices
                         On CE.ProjectServiceID_DormeVelProjectServices Equals PS.ProjectServiceId
                         Where CE.ProjectID_DormeVelProjectBasics = pProjectID _
                         AndAlso PS.ProjectObjectId = pProjectObjectID
                         Select New ChecklistExecutionStatus With {.ChecklistExecutionID = CE.ID, .ChecklistID = CE.ServiceTypeID_DormeVelMastServiceType}).ToList
        Dim chkstrings As New List(Of ChecklistExecutionStatus)
        For Each obj In lststatus
            ' One data-layer count call is made per execution.
            obj.ChecklistStatusString = GetQuestionsCount(obj.ChecklistExecutionID, obj.ChecklistID)
            chkstrings.Add(obj)
        Next
        Return chkstrings
    End Function

    Public Function GetLastExecutedData(p_CheckListExeId As Long) As String
        Return DLCheckListExecutionDetails.GetLastExecutedData(p_CheckListExeId)

    End Function

    ''' <summary>
    ''' Reads and writes shared lists, so LstReportGenDataSecondLevel must be filled before the
    ''' call.
    ''' </summary>
    Private Shared Sub ResettheNosforhavingOneLevelQuestion()
        ' Keeps question rows ("Q") that have a parent ID above 0.
        LstResetNumbersForOnelevelQuestions = (From a In LstReportGenDataSecondLevel Where a.dbLevelType = "Q" And a.dbParentId.GetValueOrDefault(0) > 0).ToList
        ' Count(a.dbID <> 0) counts only questions with a nonzero ID, and only parents with
        ' exactly one such question are selected. Example: a parent with questions of ID 40 and 0
        ' counts 1 and is selected.
        For Each GrpdItem In (From a In LstResetNumbersForOnelevelQuestions
                              Group By LevelId = a.dbParentId
                              Into totcount = Count(a.dbID <> 0)
                              ).Where(Function(a) a.totcount = 1).Select(Function(a) New With {.totcount = a.totcount, .LevelId = a.LevelId})
            ' The matched row is the parent level itself, found by its dbID; its print order is
            ' cleared.
            For Each dataitem In (From a In LstReportGenDataSecondLevel Where a.dbID = GrpdItem.LevelId)
                dataitem.dbPrintOrderId = String.Empty
            Next
        Next

    End Sub
End Class
