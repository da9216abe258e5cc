' Manages checklist execution records for an inspection schedule. It reads default-answer
' configuration with its child answers in pages, records the system result and score of a finished
' execution, and copies executions onto a new schedule. Reads run as LINQ queries on BrareVio
' contexts, while inserts and score saves are passed to DLCheckListExecution.
' UpdateInspectionSystemResult writes only once the execution has an end date, and it stores
' scores only when the checklist's service type enables score calculation. CheckMultipleAnswer
' finds the schedule's execution ID before calling AllowMultipleAnswer and returns that ID through
' its ByRef argument.
Imports BralaVex

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness

    Private Function IsObjectValidityDate(ByVal dc As BrareVio, ByVal scheduleId As Integer) As Boolean
        Dim IsValid As Boolean
        Dim validitydate As Date?
        ' The project object is reached through the schedule's ProjectObjectId. When no schedule
        ' matches, FirstOrDefault yields Nothing, so the result is False, just as when the object
        ' has no validity date.
        validitydate = (From PO In dc.DormeVelProjectObjects
                                   Join AG In dc.DormeVelAgendamentors On PO.ProjectObjectId Equals AG.ProjectObjectId
                                   Where AG.AgendamentorId = scheduleId
                                   Select ObjectValidityDate = PO.ValidityDate).FirstOrDefault

        If (validitydate.HasValue = True) Then
            IsValid = True
        Else
            IsValid = False
        End If
        Return IsValid
    End Function


    Public Function GetDefaultAnswer(ByVal scheduleId As Integer, ByVal PageIndex As Integer, ByVal pageSize As Integer, ByVal sorting As String, ByRef ErrorCode As String, ByRef recordCount As Long) As List(Of LookupDataList)

        Dim DataConext As New BrareVio
        Dim DefaultAnswer As New List(Of LookupData)
        Dim Ids As List(Of Long)
        ' The IDs returned by ValidateDefaultAnswers limit which configuration rows are listed.
        ' ErrorCode is filled by that call, not here.
        DefaultAnswer = ValidateDefaultAnswers(scheduleId, ErrorCode)
        Ids = DefaultAnswer.Select(Function(a) a.ID).ToList

        ' The query is deferred, so it runs once for Count and again for the page. Each row's
        ' AnswerList comes from GetAnswers, which opens its own context.
        Dim Records = (From CC In DataConext.PI_ChecklistConfigurations
                        Where Ids.Contains(CC.ID)
                                Select New LookupDataList With {.ID = CC.ID, .Description = CC.Description, .AnswerList = GetAnswers(CC.ID), .ID_DefaultAnswer = CC.ID_PI_ChecklistConfiguration_DefaultAnswer})

        recordCount = Records.Count
        ' PageIndex is used as a row offset, not a page number. For example, PageIndex 20 with
        ' pageSize 10 returns rows 21 to 30, while recordCount still holds the total before
        ' paging.
        Return Records.Skip(PageIndex).Take(pageSize).Select(Function(a) a).ToList

    End Function
    Public Function GetAnswers(ByVal parentId As Long) As List(Of LookupData)

        Dim DataConext As New BrareVio
        ' Only direct children of the given configuration row are returned, as ID and description
        ' pairs. The list is empty when there are none.
        Dim Records = (From x In DataConext.PI_ChecklistConfigurations
                            Where x.ParentId = parentId
                            Select New LookupData With {.ID = x.ID, .Description = x.Description})
        Return Records.ToList
    End Function
    Public Function SaveChecklistScoreValues(ByVal scheduleid As Integer, ByVal score As Decimal, ByVal scorePercentage As Decimal) As Boolean
        Return DLCheckListExecution.SaveChecklistScoreValues(scheduleid, score, scorePercentage)
    End Function

    Public Function UpdateInspectionSystemResult(ByVal dc1 As BrareVio, ByVal scheduleId As Integer, checklistId As Integer, ByVal result As InspectionResult, ByVal isTreminated As Boolean, ByVal resultDisplayText As String, ByRef message As String) As Boolean
        Dim IsDone As Boolean = False
        Dim inspectionScore As Double = 0
        Dim inspectionScorePercentage As Double = 0
        Dim inspectionParamsScore As Double
        Dim IsScoreCalculation As Boolean = False
        Dim ObjChecklist As PI_ChecklistExecution

        ' A missing service type row or a null flag both give False, so no score is calculated.
        IsScoreCalculation = (From CL In dc1.DormeVelMastserviceTypes
                             Where CL.ServiceTypeId = checklistId
                             Select CL.ScoreCalculation.GetValueOrDefault(False)).FirstOrDefault

        If IsScoreCalculation = True Then 'Calculate the score when its true than only call  bl score cacculation 

            Dim ObjScore As New BLInspectionsScoreCalculation
            ' The scores stored further down are whatever inspectionScore and
            ' inspectionScorePercentage hold after this call.
            ObjScore.GetScoreValues(scheduleId, inspectionParamsScore, inspectionScore, inspectionScorePercentage)

        End If

        ' The write uses its own context, disposed in Finally. dc1 is used only for the flag
        ' lookup, so these changes are not saved through dc1.
        Dim DC As New BrareVio
        Try
            'select ChecklistExecutions
            ObjChecklist = (From a In DC.PI_ChecklistExecutions
                         Where a.AgendamentorId_DormeVelAgendamentor = scheduleId).FirstOrDefault

            ' An execution without an end date is treated as not finished and is left unchanged,
            ' and the method returns False with a message.
            If ObjChecklist IsNot Nothing AndAlso ObjChecklist.EndDate IsNot Nothing Then


                'set checklist result
                If result = InspectionResult.Approved Then

                    ObjChecklist.SystemResult = "A"

                ElseIf result = InspectionResult.Pending Then

                    ObjChecklist.SystemResult = "P"

                Else

                    ' Any result other than Approved or Pending is stored as "F".
                    ObjChecklist.SystemResult = "F"

                End If

                ' Only a terminated inspection gets its final Result and InspectionDate. Because
                ' EndDate is known to be set here, the StartDate fallback is not used.
                If isTreminated = True Then
                    ObjChecklist.Result = ObjChecklist.SystemResult
                    ObjChecklist.InspectionDate = ObjChecklist.EndDate.GetValueOrDefault(ObjChecklist.StartDate)
                End If


                ' When score calculation is off, the existing Score and ScorePercentage stay as
                ' they were.
                If (IsScoreCalculation = True) Then
                    ObjChecklist.Score = inspectionScore
                    ObjChecklist.ScorePercentage = inspectionScorePercentage
                End If

                ObjChecklist.ResultDisplayText = resultDisplayText
                ObjChecklist.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
                DC.SubmitChanges()
                IsDone = True
            Else
                message = "Schedule not found/Execution not completed"
                IsDone = False
            End If
        Finally
            If DC IsNot Nothing Then DC.Dispose()
        End Try
        Return IsDone
    End Function

    Public Function InsertChecklistExecutionForCloneInspection(ByVal dc As BrareVio, ByVal pscheduleID As Integer, ByVal NewAgendaMentorID As Integer) As Long
        ' If(..., False) turns a null comparison on the nullable schedule ID into False, so rows
        ' without a schedule are skipped.
        Dim ChecklistExecutions = From E In dc.PI_ChecklistExecutions
                                  Where If(E.AgendamentorId_DormeVelAgendamentor = pscheduleID, False)
                                  Select E

        ' One object is filled and inserted on every pass, with ID reset to 0 before each insert.
        Dim checklistExecution As New PI_ChecklistExecution
        Dim checklistExecutionID As Long
        For Each existingExecution In ChecklistExecutions
            checklistExecution.ID = 0
            checklistExecution.ProjectServiceID_DormeVelProjectServices = existingExecution.ProjectServiceID_DormeVelProjectServices
            checklistExecution.ProjectID_DormeVelProjectBasics = existingExecution.ProjectID_DormeVelProjectBasics
            checklistExecution.ServiceTypeID_DormeVelMastServiceType = existingExecution.ServiceTypeID_DormeVelMastServiceType

            checklistExecution.AgendamentorId_DormeVelAgendamentor = NewAgendaMentorID

            checklistExecution.StartDate = existingExecution.StartDate
            ' Result-related fields are cleared so the copy starts as an unfinished execution,
            ' while project, service and distributor data are carried over.
            checklistExecution.EndDate = Nothing
            checklistExecution.CreatorUserId = existingExecution.CreatorUserId
            checklistExecution.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
            checklistExecution.ModifierUserId = existingExecution.ModifierUserId
            checklistExecution.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            checklistExecution.ReportGenerated = existingExecution.ReportGenerated
            checklistExecution.IsSpecificationManagement = existingExecution.IsSpecificationManagement
            checklistExecution.SystemResult = Nothing
            checklistExecution.Result = Nothing
            checklistExecution.Observations = existingExecution.Observations
            checklistExecution.InspectionDate = Nothing
            checklistExecution.PendingNotificationDate = existingExecution.PendingNotificationDate
            checklistExecution.ResultSentToDistributor = existingExecution.ResultSentToDistributor
            checklistExecution.DistributorVisited = existingExecution.DistributorVisited
            checklistExecution.DistributorvisitedDateTime = existingExecution.DistributorvisitedDateTime
            checklistExecution.ResultDisplayText = Nothing
            checklistExecutionID = DLCheckListExecution.InsertChecklistExecution(checklistExecution)
        Next

        ' Returns the ID of the last execution inserted, or 0 when the source schedule had none.
        Return checklistExecutionID
    End Function

    Public Function GetChecklistExecutionByID(ByVal pscheduleID) As PI_ChecklistExecution
        Return DLCheckListExecution.GetChecklistExecutionByID(pscheduleID)
    End Function

    Public Function CheckMultipleAnswer(ByVal AgendamentorID_DormeVelAgendamentor As Integer, ByVal ID_PI_ChecklistConfiguration As Long, Optional ByRef checklistExecutionId As Long = 0 _
                                        , Optional ByVal ID_InspectionAssets As Long = 0, Optional ByVal RepeatQuestionId As String = "") As Boolean

        Dim ChecklistExecutionDetail As New PI_ChecklistExecutionDetail
        ' The schedule's execution is searched for among the rows returned by Getdata.
        Dim ChecklistExecutions = DLCheckListExecution.Getdata()

        Dim ChecklistExecution = (From a In ChecklistExecutions
                                  Where a.AgendamentorId_DormeVelAgendamentor = AgendamentorID_DormeVelAgendamentor
                                  Select a).FirstOrDefault

        ' Only an execution with a positive ID is checked further. The ID is written back to the
        ' caller before AllowMultipleAnswer runs.
        If ChecklistExecution IsNot Nothing AndAlso ChecklistExecution.ID <> 0 AndAlso ChecklistExecution.ID > 0 Then
            checklistExecutionId = ChecklistExecution.ID
            Return AllowMultipleAnswer(ID_PI_ChecklistConfiguration, ChecklistExecution.ID, ID_InspectionAssets, RepeatQuestionId, "")
        Else
            ' With no execution yet, multiple answers are allowed, and checklistExecutionId keeps
            ' the value the caller passed.
            Return True
        End If
    End Function
End Class
