' Keeps the stored answers of a checklist execution: it records tag values for execution details,
' looks up a configuration's scale, decides whether a question accepts more than one answer, reads
' result counts and removes an execution with all of its details. The delete methods remove every
' detail row first and the execution header last. They report the outcome as an integer status
' instead of throwing, and most other members also catch and log their own exceptions.
Imports BralaVex
Imports WELMERIA.Utilities

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness
    ''' <summary>
    ''' Updates the tag value of an existing record for the execution and detail pair, or builds a
    ''' new record first when none exists; any failure is only logged, so the caller cannot tell
    ''' whether the save happened.
    ''' </summary>
    Private Sub SaveTagValues(technicianId As Integer, projectId As Integer, checklistExecutionId As Long,
                              checklistExecutionDetId As Long, levelId As Long, tagId As Long, tagValue As String)
        Try
            Dim oBLTagValues As New BLCED_TagValues
            oBLTagValues = oBLTagValues.GetAllCED_TagValues(checklistExecutionId, checklistExecutionDetId)
            ' A new record gets ID 0, takes its tag code from the matching PI_Tags description and
            ' is tied to the given project, execution, detail, level and tag.
            If oBLTagValues Is Nothing Then
                oBLTagValues = New BLCED_TagValues
                Using _dbcontext As New Data.BrareVio
                    oBLTagValues.dbTAG_CODE = (From a In _dbcontext.PI_Tags Where a.ID = tagId Select a.Description).FirstOrDefault
                End Using
                oBLTagValues.dbID = 0
                oBLTagValues.dbProjectID = projectId
                oBLTagValues.dbID_PI_ChecklistExecution = checklistExecutionId
                oBLTagValues.dbID_PI_ChecklistExecutionDetails = checklistExecutionDetId
                oBLTagValues.dbID_PI_ChecklistConfiguration_Level = levelId
                oBLTagValues.dbID_PI_Tag = tagId
            End If
            ' The value is set on both new and existing records, so an existing record keeps its
            ' other fields and only its value changes.
            oBLTagValues.dbTAG_Value = tagValue
            oBLTagValues.SaveCED_TagValues(technicianId, checklistExecutionId, checklistExecutionDetId, oBLTagValues)
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
    End Sub
    Public Function SaveChecklistExecution(pAgendaMentorID) As Integer

    End Function

    ' Gets the scale value of a checklist configuration.
    Public Function GetScaleValueForConfigurationId(pConfigid As Long) As Nullable(Of Decimal)
        Try
            ' The scale is reached in two steps: configuration row, then its scale ID, then that
            ' scale's value.
            Dim pScaleId As Nullable(Of Integer) = (From par In BralaVex.DLCheckListConfig.GetData Where (par.ID = pConfigid) Select par.ScaleID_PI_tblMastScale).FirstOrDefault

            If pScaleId.HasValue Then
                Return (From par In BralaVex.DLScale.GetScale(pScaleId.Value) Select par.Scale).FirstOrDefault
            Else

                ' A configuration without a scale, or an ID with no matching row, yields Nothing.
                Return Nothing
            End If

        Catch ex As Exception

            ' If this call returns, the function ends without a Return, so the caller also gets
            ' Nothing.
            ExceptionContainer.PIException(ex, "")
        End Try

    End Function

    ' method to check if the asnwer for the question is multipel or not
    Public Function AllowMultipleAnswer(pAnswerId As Long, pExecutionHeaderId As Long, Optional inspectionAssetId As Long = 0,
                                        Optional repeatQuestionId As String = "",
                                 Optional repeatLevelId As String = "") As Boolean

        ' The answer's ParentId is taken as its question; for example, an answer 15 whose parent
        ' is 7 is checked against question 7.
        Dim pQuestionId As Nullable(Of Long) = (From par In BralaVex.DLCheckListConfig.GetData Where (par.ID = pAnswerId) Select par.ParentId).FirstOrDefault

        If pQuestionId.HasValue Then
            Return BralaVex.DLCheckListExecutionDetails.AllowMultipleAnswer(pQuestionId, pExecutionHeaderId, pAnswerId, inspectionAssetId,
                                                                           repeatQuestionId, repeatLevelId)
        End If
        ' With no parent found, multiple answers are allowed by default.
        Return True


    End Function


    ''' <summary>
    ''' The three counts come back through the ByRef arguments; the return value is only a status, 0
    ''' on success and -1 on error.
    ''' </summary>
    Public Shared Function GetPositiveNegativeCount(pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer
        Try
            DLCheckListExecution.GetPositiveNegativeCount(pAgendamentorId, pPositiveCount, pNegativeCount, pGeneral)
            Return 0
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Return -1
        End Try
    End Function

    Public Shared Function DeleteAllExecutions(pAgendamentorId As Long, pProjectServiceId As Long, pProjectId As Long, pServiceTypeId As Long) As Integer
        Try
            Dim oBLCheckListExecution As New List(Of BLCheckListExecution)
            Dim oBLGerarRelatorio As New List(Of BLGerarRelatorio)
            Dim oBLGCheckListExecution As New BLCheckListExecution
            Dim oBLCheckListExecutionDetails As New List(Of BLCheckListExecutionDetails)

            oBLCheckListExecution = oBLGCheckListExecution.GetExecutiondata(0, pServiceTypeId, 0, pProjectId, pProjectServiceId, pAgendamentorId)

            ' Only the first execution found is handled, even if the lookup returns several.
            If oBLCheckListExecution.Count > 0 Then

                oBLGerarRelatorio = BLGerarRelatorio.GetGerarRelatorioByCheckListExecutionId(oBLCheckListExecution(0).dbID)

                ' A report already tied to this execution blocks the whole deletion and returns 1,
                ' leaving all data untouched.
                If oBLGerarRelatorio.Count > 0 Then
                    Return 1
                End If

                oBLCheckListExecutionDetails = BLCheckListExecutionDetails.GetExecutionDetailsdata(0, 0, 0, oBLCheckListExecution(0).dbID, 0, 0, 0)

                For Each objexecutiondetail In oBLCheckListExecutionDetails
                    Dim tagid As Long = 0
                    DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(objexecutiondetail.dbID, tagid)
                Next

                ' The header is deleted only after all of its detail rows are gone.
                oBLGCheckListExecution.DeleteCheckListExecution(oBLCheckListExecution(0).dbID)
            End If

            ' This runs even when no execution was found, so status 0 covers both deleted and
            ' nothing-to-delete.
            BLAgendamentor.UpdateServiceInitialize(pAgendamentorId)
            Return 0
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Unlike DeleteAllExecutions, this finds the execution through the agenda entry alone, skips
    ''' the report check and does not call UpdateServiceInitialize.
    ''' </summary>
    Public Shared Function DeleteAllChecklistExecutions(pAgendamentorId As Long, pProjectServiceId As Long, pProjectId As Long, pServiceTypeId As Long) As Integer
        Try
            Dim oBLCheckListExecution As New BLCheckListExecution
            Dim oBLGerarRelatorio As New List(Of BLGerarRelatorio)
            Dim oBLGCheckListExecution As New BLCheckListExecution
            Dim oBLCheckListExecutionDetails As New List(Of BLCheckListExecutionDetails)
            Dim lngChecklistExecution As Integer

            lngChecklistExecution = oBLGCheckListExecution.GetAgendamentorExecution(pAgendamentorId)
            ' A result of 0 or less means there is nothing to delete, and the method still returns
            ' 0.
            If lngChecklistExecution > 0 Then


                oBLCheckListExecutionDetails = BLCheckListExecutionDetails.GetExecutionDetailsdata(0, 0, 0, lngChecklistExecution, 0, 0, 0)

                For Each objexecutiondetail In oBLCheckListExecutionDetails
                    Dim tagid As Long = 0
                    DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(objexecutiondetail.dbID, tagid)
                Next

                oBLGCheckListExecution.DeleteCheckListExecution(lngChecklistExecution)
            End If


            Return 0
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Return -1
        End Try

    End Function

End Class
