' Supplies data for a Word report: checklist configuration rows for a project service, placeholder
' name/value pairs recorded for one checklist execution, and an execution count taken from the
' data layer. Each lookup builds its own BrareVio instance, runs one LINQ query and returns a
' list, so calls share no state.
Imports BralaVex
Imports LORLARIA.TranslationLayer

Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

#Region " GetMultipleChoicesAnswerfor Report "

    Public Function GetChecklistConfigurationDetails(ByVal ProjectServiceId As Long) As List(Of LORLARIA.WordReport.DataSource.BlCheckListConfiguration)

        Dim dbChecklistDetailsConfiguration As New BrareVio
        ' Configurations are matched to the project service through the service type id, rows
        ' whose Type is "A" are dropped, and IDs are narrowed to Integer for the report object.
        Dim Query = From s In dbChecklistDetailsConfiguration.PI_ChecklistConfigurations Join st In dbChecklistDetailsConfiguration.DormeVelProjectServices On s.ServiceTypeID_DormeVelMastServiceType Equals st.ServiceId Where s.Type <> "A" AndAlso st.ProjectServiceId = ProjectServiceId
                                         Select New LORLARIA.WordReport.DataSource.BlCheckListConfiguration With {
                                                                                                                .dbChecklistId = CType(s.ID, Integer),
                                                                                                                .dbDescription = s.Description,
                                                                                                                .dbChectlistType = CStr(s.Type),
                                                                                                                .dbParentId = s.ParentId
                                                                                                        }

        ' ToList runs the query here, so the caller gets rows rather than a deferred query.
        Return Query.ToList
    End Function


    Public Function GetBookMarkAnswers(ByVal ProjectExec_Id As Long) As List(Of LORLARIA.WordReport.DataSource.BlBookMarkAnswers)
        Dim dbBookMarkAnswers As New BrareVio
        ' Yields one entry per placeholder row of the execution, tagged with its execution-details
        ' id; an id with no rows gives an empty list.
        Dim Query = From s In dbBookMarkAnswers.PI_CHEX_PLTEXTs Where s.ID_PI_ChecklistExecution = ProjectExec_Id
                    Select New LORLARIA.WordReport.DataSource.BlBookMarkAnswers With {
                                                                                .dbId_Exec = CType(s.ID_PI_ChecklistExecutionDetails, Integer),
                                                                                .dbPholderName = s.PlaceholderName,
                                                                                .dbPholderValue = s.PlaceholderValue}

        Return Query.ToList()
    End Function

#End Region

    Public Shared Function GetNumberofExcecution(ByVal agendamentorId As Long?, ByVal parentId As Long?, ByVal LevelGuid As String) As Long
        ' Both ids must have values, since Nullable.Value throws InvalidOperationException when
        ' either is Nothing.
        Return DLCheckListExecutionDetails.GetNumberofExcecution(agendamentorId.Value, parentId.Value, LevelGuid)
    End Function

End Class
