Public Class DLCED_CriticalCombination
    Inherits BaseData

    ''' <summary>
    ''' Save new data.
    ''' </summary>
    ''' <param name="lstCriticalCombination">Rows to insert.</param>
    ''' <returns>True</returns>
    Public Function SaveCED_CriticalCombination(ByVal lstCriticalCombination As List(Of PI_CED_CriticalCombination)) As Boolean
        Using dtx As New BrareVio
            dtx.PI_CED_CriticalCombinations.InsertAllOnSubmit(lstCriticalCombination)
            dtx.SubmitChanges()
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Hard delete current data.
    ''' </summary>
    ''' <param name="checklistExecutionDetId">Current checklist execution details Identifier</param>
    ''' <returns>True</returns>
    Public Function DeleteCED_CriticalCombination(ByVal checklistExecutionDetId As Long) As Boolean
        Using dtx As New BrareVio
            Dim lstData As New List(Of PI_CED_CriticalCombination)
            ' A zero or negative ID deletes nothing.
            If (checklistExecutionDetId > 0) Then
                lstData = (From a In dtx.PI_CED_CriticalCombinations
                                Where a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId).ToList
            End If
            If lstData.Count > 0 Then
                dtx.PI_CED_CriticalCombinations.DeleteAllOnSubmit(lstData)
                dtx.SubmitChanges()
            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Hard delete the rows of one combination (pass cutoff, corrective actions group and
    ''' corrective action) of one checklist execution detail.
    ''' </summary>
    ''' <returns>True</returns>
    Public Function DeleteCED_CriticalCombinationByRow(ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long, ByVal passCutoffConfigurationId As Long, ByVal correctiveActionsGroupId As Integer, ByVal correctiveActionId As Integer) As Boolean
        Using dtx As New BrareVio
            Dim lstData As List(Of PI_CED_CriticalCombination) = (From a In dtx.PI_CED_CriticalCombinations
                                Where a.ID_PI_ChecklistExecution = checklistExecutionId AndAlso
                                a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId AndAlso
                                a.ID_PI_PassCutoffConfiguration = passCutoffConfigurationId AndAlso
                                a.ID_PI_CorrectiveActionsGroup = correctiveActionsGroupId AndAlso
                                a.ID_PI_TblCorrectiveActions = correctiveActionId).ToList
            If lstData.Count > 0 Then
                dtx.PI_CED_CriticalCombinations.DeleteAllOnSubmit(lstData)
                dtx.SubmitChanges()
            End If
            Return True
        End Using
    End Function
End Class
