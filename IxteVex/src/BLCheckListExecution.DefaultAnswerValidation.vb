Imports BralaVex

Partial Public Class BLCheckListExecution

    ''' <summary>
    ''' The questions of the schedule's checklist that a default answer can fill: active questions
    ''' with a configured default answer that the schedule's execution has not answered yet, each
    ''' with its default answer in ID_DefaultAnswer. errorCode is empty when there is at least one,
    ''' and "No records found" otherwise (unknown schedule included).
    ''' </summary>
    Public Function ValidateDefaultAnswers(ByVal scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData)
        errorCode = String.Empty
        Dim lstQuestions As New List(Of LookupData)
        Using dc As New BrareVio
            ' The checklist is the execution's when it was started, otherwise the schedule's service.
            Dim checklistId As Integer? = (From CE In dc.PI_ChecklistExecutions
                                           Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId
                                           Select CType(CE.ServiceTypeID_DormeVelMastServiceType, Integer?)).FirstOrDefault()
            If Not checklistId.HasValue Then
                checklistId = (From AG In dc.DormeVelAgendamentors
                               Where AG.AgendamentorId = scheduleId
                               Select CType(AG.DormeVelProjectService.ServiceId, Integer?)).FirstOrDefault()
            End If
            If checklistId.HasValue Then
                Dim answeredQuestions = From ED In dc.PI_ChecklistExecutionDetails
                                        Join CE In dc.PI_ChecklistExecutions On ED.ID_PI_ChecklistExecution Equals CE.ID
                                        Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId
                                        Select ED.PI_ChecklistConfiguration.ParentId
                lstQuestions = (From CC In dc.PI_ChecklistConfigurations
                                Where CC.ServiceTypeID_DormeVelMastServiceType = checklistId.Value AndAlso CC.Type = "Q"c AndAlso CC.IsActive _
                                      AndAlso CC.ID_PI_ChecklistConfiguration_DefaultAnswer IsNot Nothing _
                                      AndAlso Not answeredQuestions.Contains(CType(CC.ID, Long?))
                                Order By CC.SortOrder, CC.ID
                                Select New LookupData With {.ID = CC.ID, .Description = CC.Description, .Type = "Q",
                                                            .ID_DefaultAnswer = CC.ID_PI_ChecklistConfiguration_DefaultAnswer.Value}).ToList()
            End If
        End Using
        If lstQuestions.Count = 0 Then
            errorCode = "No records found"
        End If
        Return lstQuestions
    End Function

End Class
