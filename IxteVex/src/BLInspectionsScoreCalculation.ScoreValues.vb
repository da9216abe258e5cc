Imports BralaVex

Partial Public Class BLInspectionsScoreCalculation
    Inherits BaseBusiness

    ''' <summary>
    ''' Score of a schedule's inspection. maximumScore is the checklist's maximum
    ''' (GetMaximumScoreValue). The answers' scales are summed: for an AVERAGE checklist that sum
    ''' is the score, for a SUBTRACT checklist it is taken off the maximum. scorePercentage is the
    ''' score as a percentage of the maximum, 0 when there is no maximum.
    ''' </summary>
    Public Sub GetScoreValues(ByVal scheduleId As Long, ByRef maximumScore As Double, ByRef score As Double, ByRef scorePercentage As Double)
        Using dc As New BrareVio
            Dim checklistId As Integer = (From CE In dc.PI_ChecklistExecutions
                                          Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId
                                          Select CE.ServiceTypeID_DormeVelMastServiceType).FirstOrDefault()
            Dim calculationType As String = (From CL In dc.DormeVelMastserviceTypes
                                             Where CL.ServiceTypeId = checklistId
                                             Select CL.ScoreCalculationType).FirstOrDefault()
            maximumScore = GetMaximumScoreValue(dc, checklistId)
            Dim executedScale As Double = GetScaleValueFromCheckListExecution(dc, scheduleId)
            If calculationType = BLServiceTypes.ScoreCalculationType.SUBTRACT.ToString() Then
                score = maximumScore - executedScale
            Else
                score = executedScale
            End If
            If maximumScore > 0 Then
                scorePercentage = Math.Round(score / maximumScore * 100, 2)
            Else
                scorePercentage = 0
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Highest score an AVERAGE checklist can reach: for each question of the checklist, the
    ''' largest scale among its active answers, summed. Answers without a scale count nothing.
    ''' </summary>
    Public Function GetScalevalueFromCheckListConfiguration(ByVal dc As BrareVio, ByVal checklistId As Integer) As Double
        Dim maxScales = (From CC In dc.PI_ChecklistConfigurations
                         Where CC.ServiceTypeID_DormeVelMastServiceType = checklistId AndAlso CC.IsActive AndAlso CC.Type = "A"c AndAlso CC.ScaleID_PI_tblMastScale IsNot Nothing
                         Group CC By CC.ParentId Into Group
                         Select Group.Max(Function(a) a.PI_TblMastScale.Scale)).ToList()
        Return maxScales.Sum(Function(s) CDbl(s.GetValueOrDefault(0)))
    End Function

End Class
