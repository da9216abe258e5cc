Imports BralaVex

Partial Public Class BLCheckListExecution

    ''' <summary>
    ''' Saves one answer (ID_PI_ChecklistConfiguration) of a schedule's checklist and returns the
    ''' execution detail id. The schedule's execution header is created on the first answer, and
    ''' the schedule then counts as ExecutionStarted. Giving the same answer again in the same
    ''' scope (inspection asset, repeat question or repeat level) updates its row. When the
    ''' question takes one answer only, the other answer already given is replaced. A scale of 0
    ''' takes the answer's configured scale; ids of 0 are stored as none. ErrorCode is 0 on
    ''' success and -1 when the schedule does not exist (nothing is saved, 0 is returned).
    ''' checklistExecutionId returns the header id. Formula results are linked through
    ''' ID_PI_FormulaResultsHeader; formulaResultData is not stored here.
    ''' </summary>
    Public Function SaveExecution(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Decimal,
                                  ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String,
                                  ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, ByVal NonConfirmation As String,
                                  ByVal Longitude As String, ByVal Lattitude As String,
                                  Optional ByRef TagReferenceCount As Integer = 0, Optional ByRef checklistExecutionId As Long = 0,
                                  Optional ByVal ID_PI_ObjectSubCategory As Long = 0, Optional ByVal ID_CascadingDropDownValues As String = "",
                                  Optional ByVal ID_PI_InspectionAssets As Long = 0, Optional ByVal isOnline As Boolean = True,
                                  Optional ByVal ID_RepeatQuestionsGroup As Long = 0, Optional ByVal RepeatQuestionId As String = "",
                                  Optional ByVal RepeatOrder As Integer = 0, Optional ByVal isDisagree As Boolean = False,
                                  Optional ByVal NumericStepper As Boolean = False, Optional ByVal alternateText As String = "",
                                  Optional ByVal ID_InternalTable As Long = 0, Optional ByVal FreeText As String = "",
                                  Optional ByVal RepeatLevelId As String = "", Optional ByVal RepeatLevelOrder As Integer = 0,
                                  Optional ByVal formulaResultData As Object = Nothing) As Long
        Dim schedule = (From AG In New BrareVio().DormeVelAgendamentors
                        Where AG.AgendamentorId = scheduleID
                        Select AG.ProjectId, AG.ProjectServiceId, AG.DormeVelProjectService.ServiceId).FirstOrDefault()
        If schedule Is Nothing Then
            ErrorCode = -1
            Return 0
        End If

        ' The execution header of the schedule, created with the first answer.
        checklistExecutionId = DLCheckListExecution.GetAgendamentorExecution(scheduleID)
        If checklistExecutionId = 0 Then
            checklistExecutionId = DLCheckListExecution.InsertChecklistExecution(New PI_ChecklistExecution With {
                .AgendamentorId_DormeVelAgendamentor = scheduleID,
                .ProjectID_DormeVelProjectBasics = schedule.ProjectId.GetValueOrDefault(0),
                .ProjectServiceID_DormeVelProjectServices = schedule.ProjectServiceId,
                .ServiceTypeID_DormeVelMastServiceType = schedule.ServiceId,
                .CreatorUserId = userID,
                .IsOnline = isOnline})
            BLStatusMaintenance.UpdateStatus(scheduleID, BLStatusInformation.StatusInformation.ExecutionStarted)
        End If

        ' The row this answer already has in the same scope, if any.
        Dim executionId As Long = checklistExecutionId
        Dim existingId As Long = (From ED In New BrareVio().PI_ChecklistExecutionDetails
                                  Where ED.ID_PI_ChecklistExecution = executionId AndAlso ED.ID_PI_ChecklistConfiguration = ID_PI_ChecklistConfiguration _
                                        AndAlso ED.ID_PI_InspectionAssets.GetValueOrDefault(0) = ID_PI_InspectionAssets _
                                        AndAlso If(ED.RepeatQuestionId, "") = If(RepeatQuestionId, "") AndAlso If(ED.RepeatLevelId, "") = If(RepeatLevelId, "")
                                  Select ED.ID).FirstOrDefault()

        ' A single-answer question keeps one answer: the other one given is removed.
        If existingId = 0 AndAlso Not AllowMultipleAnswer(ID_PI_ChecklistConfiguration, checklistExecutionId, ID_PI_InspectionAssets, RepeatQuestionId, RepeatLevelId) Then
            Dim questionId As Long? = (From CF In DLCheckListConfig.GetData Where CF.ID = ID_PI_ChecklistConfiguration Select CF.ParentId).FirstOrDefault()
            Dim otherAnswers = DLCheckListExecutionDetails.GetAlreadyAnswerDetails(questionId.GetValueOrDefault(0), checklistExecutionId, ID_PI_ChecklistConfiguration, ID_PI_InspectionAssets, RepeatQuestionId)
            If otherAnswers IsNot Nothing Then
                For Each otherId As Long In otherAnswers.Select(Function(a) a.ID).ToList()
                    DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(otherId)
                Next
            End If
        End If

        If Scale = 0 Then
            Scale = GetScaleValueForConfigurationId(ID_PI_ChecklistConfiguration).GetValueOrDefault(0)
        End If
        Dim detail As New PI_ChecklistExecutionDetail With {
            .ID = existingId,
            .ID_PI_ChecklistExecution = checklistExecutionId,
            .ServiceTypeID_DormeVelMastServiceType = schedule.ServiceId,
            .ProjectID_DormeVelProjectBasics = schedule.ProjectId.GetValueOrDefault(0),
            .ProjectServiceID_DormeVelProjectServices = schedule.ProjectServiceId,
            .ID_PI_ChecklistConfiguration = ID_PI_ChecklistConfiguration,
            .Scale = Scale,
            .Observations = Observations,
            .ID_PI_TblMastRiskFactor = If(ID_PI_tblMastRiskFactor > 0, CInt(ID_PI_tblMastRiskFactor), CType(Nothing, Integer?)),
            .CorrectiveAction = CorrectiveAction,
            .ID_PI_FormulaResultsHeader = If(ID_PI_FormulaResultsHeader > 0, ID_PI_FormulaResultsHeader, CType(Nothing, Long?)),
            .NonConfirmation = NonConfirmation,
            .Longitude = Longitude,
            .Lattitude = Lattitude,
            .ID_PI_ObjectSubCategory = If(ID_PI_ObjectSubCategory > 0, ID_PI_ObjectSubCategory, CType(Nothing, Long?)),
            .ID_RepeatQuestionsGroup = If(ID_RepeatQuestionsGroup > 0, ID_RepeatQuestionsGroup, CType(Nothing, Long?)),
            .CascadingDropdownValues = ID_CascadingDropDownValues,
            .ID_PI_InspectionAssets = If(ID_PI_InspectionAssets > 0, ID_PI_InspectionAssets, CType(Nothing, Long?)),
            .RepeatQuestionId = RepeatQuestionId,
            .RepeatOrder = RepeatOrder,
            .RepeatLevelId = RepeatLevelId,
            .RepeatLevelOrder = RepeatLevelOrder,
            .Disagree = isDisagree,
            .DisagreedBy = If(isDisagree, userID, CType(Nothing, Integer?)),
            .AlternateText = alternateText,
            .ID_InternalTableValues = If(ID_InternalTable > 0, ID_InternalTable, CType(Nothing, Long?)),
            .FreeTexts = FreeText,
            .TagReferenceCount = TagReferenceCount,
            .CreatorUserId = userID,
            .ModifierUserId = userID}

        If existingId > 0 Then
            DLCheckListExecutionDetails.UpdateCheckListExecutionDetails(detail)
        Else
            existingId = DLCheckListExecutionDetails.InsertChecklistExecutionDetails(detail)
        End If
        ErrorCode = 0
        Return existingId
    End Function

End Class
