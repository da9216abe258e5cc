' Derives checklist scores from a data context supplied by the caller: one method picks a maximum
' score according to a service type's calculation mode, the other sums execution-detail scales for
' a schedule. Both fall back to 0.0 when nothing usable is found, so callers cannot tell a missing
' record from a real zero.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()> _
Partial Public Class BLInspectionsScoreCalculation
    Inherits BaseBusiness

    Public Function GetMaximumScoreValue(ByVal dc As BrareVio, ByVal checklistId As Integer) As Double
        Dim result As Double = 0.0
        Dim scoreCalculationType As String = String.Empty
        Dim objScore = (From CL In dc.DormeVelMastserviceTypes
                        Where CL.ServiceTypeId = checklistId
                        Select CL.MaximumScore, CalculationType = CL.ScoreCalculationType).FirstOrDefault()
        If Not objScore Is Nothing Then
            If Not objScore.CalculationType Is Nothing Then
                scoreCalculationType = objScore.CalculationType
            End If
            ' The mode is matched as text against the enum member names, so a null or unrecognised
            ' type leaves the result at 0.0.
            If scoreCalculationType = BLServiceTypes.ScoreCalculationType.AVERAGE.ToString() Then
                result = GetScalevalueFromCheckListConfiguration(dc, checklistId)
            ElseIf scoreCalculationType = BLServiceTypes.ScoreCalculationType.SUBTRACT.ToString() Then
                ' A SUBTRACT type without a stored maximum also yields 0.0.
                If objScore.MaximumScore.HasValue Then
                    result = CDbl(objScore.MaximumScore.Value)
                End If
            End If
        End If
        Return result
    End Function

    Public Function GetScaleValueFromCheckListExecution(ByVal dc As BrareVio, ByVal scheduleId As Long) As Double
        Dim totalScore As Double = 0.0
        Dim objScore = (From CE In dc.PI_ChecklistExecutions Join
                       CED In dc.PI_ChecklistExecutionDetails On CE.ID Equals CED.ID_PI_ChecklistExecution
                        Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId
                        Select CED.Scale).Sum()
        ' A Nothing sum is treated as 0.0.
        If objScore.HasValue Then
            totalScore = CDbl(objScore.Value)
        End If
        Return totalScore
    End Function

End Class
