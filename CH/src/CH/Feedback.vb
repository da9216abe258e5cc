Imports System.Configuration
Imports BralaVex
Imports IxteVex

Namespace CH
    ''' <summary>
    ''' Customer feedback (IFeedback, /CH/Feedback.svc). A feedback is a schedule (dbo.DormeVelAgendamentor) whose
    ''' checklist is the questionnaire; its AgendamentorGuid is the link the customer opens
    ''' (SiteURL + "Feedback?guid="). A public feedback (one link for everybody) hands each respondent a private
    ''' feedback schedule of its own (QuickProcess.CreateQuickScheduleForFeedback), kept under the public one
    ''' (ParentAgendamentorId). Answers are saved as the checklist execution of the schedule
    ''' (BLCheckListExecution.SaveExecution).
    ''' </summary>
    Public Class Feedback
        Implements CH.ServiceContract.IFeedback

        ''' <summary>The feedback link of the client's schedule with this code (given a GUID on first use) and its checklist; False when there is no such schedule.</summary>
        Public Function CreateFeedback(agendamentorCode As String, userId As Integer, clientId As Integer, ByRef agendamentorGuid As String, ByRef checklistId As Integer, ByRef checklistName As String, ByRef FeedbackURL As String) As Boolean Implements CH.ServiceContract.IFeedback.CreateFeedback
            Using db As New BrareVio
                Dim schedule = (From a In db.DormeVelAgendamentors
                                Where a.Code = agendamentorCode AndAlso Not a.IsDeleted AndAlso (clientId = 0 OrElse a.DormeVelProjectBasic.ClientId = clientId)
                                Select a).FirstOrDefault()
                If schedule Is Nothing Then Return False
                If String.IsNullOrEmpty(schedule.AgendamentorGuid) Then
                    schedule.AgendamentorGuid = Guid.NewGuid().ToString()
                    schedule.ModifiedUserId = userId
                    schedule.ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                    db.SubmitChanges()
                End If
                agendamentorGuid = schedule.AgendamentorGuid
                SetChecklist(db, schedule, checklistId, checklistName)
                FeedbackURL = FeedbackLink(agendamentorGuid)
                Return True
            End Using
        End Function

        ''' <summary>One answer of the feedback: answerId the chosen answer, or 0 for a free-text question (questionId). The id of the saved answer; Nothing when the link is unknown.</summary>
        Public Function SaveFeedback(agendamentorGuid As String, questionId As Long, answerId As Long, userId As Integer, checklistId As Integer, freeTextValue As String) As Long? Implements CH.ServiceContract.IFeedback.SaveFeedback
            Dim scheduleId As Integer
            Using db As New BrareVio
                scheduleId = (From a In db.DormeVelAgendamentors
                              Where a.AgendamentorGuid = agendamentorGuid AndAlso Not a.IsDeleted AndAlso (checklistId = 0 OrElse a.DormeVelProjectService.ServiceId = checklistId)
                              Select a.AgendamentorId).FirstOrDefault()
            End Using
            If scheduleId = 0 Then Return Nothing
            Dim errorCode As Long = 0
            Dim id = New BLCheckListExecution().SaveExecution(scheduleId, userId, If(answerId > 0, answerId, questionId), 0, freeTextValue, 0, String.Empty, 0, errorCode, String.Empty, String.Empty, String.Empty, FreeText:=If(freeTextValue, String.Empty))
            If errorCode <> 0 Then Return Nothing
            Return id
        End Function

        ''' <summary>The feedbacks of a project (by its code) as JSON: each feedback schedule with its link, checklist and answers.</summary>
        Public Function FeedbackDetails(projectCode As String) As String Implements CH.ServiceContract.IFeedback.FeedbackDetails
            Using db As New BrareVio
                Dim schedules = (From a In db.DormeVelAgendamentors
                                 Where a.DormeVelProjectBasic.ProjectCode = projectCode AndAlso Not a.IsDeleted AndAlso a.AgendamentorGuid IsNot Nothing
                                 Order By a.AgendamentorId
                                 Select a.AgendamentorId, a.Code, a.AgendamentorGuid, a.ParentAgendamentorId, a.ScheduleDate,
                                     ChecklistId = a.DormeVelProjectService.ServiceId, ChecklistName = a.DormeVelProjectService.DormeVelMastserviceType.ServiceType).ToList()
                Dim ids = schedules.Select(Function(s) CType(s.AgendamentorId, Integer?)).ToList()
                Dim answers = (From ce In db.PI_ChecklistExecutions
                               Join ed In db.PI_ChecklistExecutionDetails On ed.ID_PI_ChecklistExecution Equals ce.ID
                               Join cf In db.PI_ChecklistConfigurations On ed.ID_PI_ChecklistConfiguration Equals cf.ID
                               Where ids.Contains(ce.AgendamentorId_DormeVelAgendamentor)
                               Order By ed.ID
                               Select ScheduleId = ce.AgendamentorId_DormeVelAgendamentor, AnswerId = cf.ID, QuestionId = cf.ParentId, Answer = cf.Description,
                                   Question = (From q In db.PI_ChecklistConfigurations Where q.ID = cf.ParentId Select q.Description).FirstOrDefault(),
                                   FreeText = ed.FreeTexts, ed.Observations, ed.CreationDate).ToList()
                Return ToJson(schedules.Select(Function(s) New With {s.AgendamentorId, s.Code, s.AgendamentorGuid, s.ParentAgendamentorId, s.ScheduleDate,
                    s.ChecklistId, s.ChecklistName, .FeedbackURL = FeedbackLink(s.AgendamentorGuid),
                    .Answers = answers.Where(Function(x) x.ScheduleId = s.AgendamentorId).Select(Function(x) New With {x.QuestionId, x.Question, x.AnswerId, x.Answer, x.FreeText, x.Observations, x.CreationDate})}))
            End Using
        End Function

        ''' <summary>
        ''' A private feedback for one respondent of a public feedback link: a new feedback schedule of the same
        ''' project, object and checklist under the public one, with its own GUID; a token for the respondent's
        ''' calls, and the header image of the user's enterprise. Answers with the private feedback's link.
        ''' </summary>
        Public Function GenerateFeedback(publicAgendamentorGuid As String, userId As Integer, ByRef privateAgendamentorGuid As String, ByRef checklistId As Integer, ByRef UserToken As String, ByRef checklistName As String, ByRef imageURL As String) As String Implements CH.ServiceContract.IFeedback.GenerateFeedback
            Using db As New BrareVio
                Dim [public] = db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorGuid = publicAgendamentorGuid AndAlso Not a.IsDeleted).FirstOrDefault()
                If [public] Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_FeedbackNotFound", "Feedback not found"), "GenerateFeedback")
                Dim message As String = String.Empty
                Dim scheduleId As Long = 0
                Dim quick As New QuickProcess With {.dbScheduleDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0), .dbEmployeeId = [public].TechnicoId,
                    .dbProjectId = [public].ProjectId.GetValueOrDefault(), .dbProjectObjectId = [public].ProjectObjectId,
                    .dbServiceTypeId = [public].DormeVelProjectService.ServiceId, .dbProjectServiceId = [public].ProjectServiceId.GetValueOrDefault(),
                    .dbCreatedUserId = userId, .dbReferenceNumber = [public].Code}
                If Not quick.CreateQuickScheduleForFeedback(quick, message, scheduleId) OrElse scheduleId <= 0 Then Throw ExceptionContainer.PIException(message, "GenerateFeedback")
                Dim [private] = db.DormeVelAgendamentors.Single(Function(a) a.AgendamentorId = scheduleId)
                [private].AgendamentorGuid = Guid.NewGuid().ToString()
                [private].ParentAgendamentorId = [public].AgendamentorId
                db.SubmitChanges()
                privateAgendamentorGuid = [private].AgendamentorGuid
                SetChecklist(db, [private], checklistId, checklistName)
            End Using
            UserToken = Guid.NewGuid().ToString("N")
            imageURL = BLEnterprise.GetEnterpriseByUser(userId).Select(Function(e) e.HeaderImage).FirstOrDefault()
            Return FeedbackLink(privateAgendamentorGuid)
        End Function

        Private Shared Sub SetChecklist(db As BrareVio, schedule As DormeVelAgendamentor, ByRef checklistId As Integer, ByRef checklistName As String)
            Dim projectServiceId = schedule.ProjectServiceId
            Dim checklist = (From ps In db.DormeVelProjectServices Where ps.ProjectServiceId = projectServiceId
                             Select ps.ServiceId, ps.DormeVelMastserviceType.ServiceType).FirstOrDefault()
            If checklist IsNot Nothing Then
                checklistId = checklist.ServiceId
                checklistName = checklist.ServiceType
            End If
        End Sub

        Private Shared Function FeedbackLink(guid As String) As String
            Return ConfigurationManager.AppSettings("SiteURL") & "Feedback?guid=" & guid
        End Function
    End Class
End Namespace
