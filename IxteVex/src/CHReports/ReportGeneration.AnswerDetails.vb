' Builds the answer rows for one checklist question in one execution, as report data source items.
' The answer configurations under the question are read, optionally narrowed by answer type, and
' each becomes a ReportDatasourceAnswers whose recorded value GetAnswerExecutionData fills from
' the matching execution detail. Questions flagged RepeatLQ yield one row per answer per recorded
' repeat. Otherwise, or when no repeat detail exists, each answer appears once. An empty answer
' set returns Nothing rather than an empty list.
Namespace CHReports


    Partial Public Class ReportGeneration : Inherits BaseBusiness

        Public Function GetAnswerDetails(dbContext As BralaVex.BrareVio, questionID As Long, executionID As Long, Optional lstAnswerType As List(Of Integer) = Nothing) As List(Of ReportDatasourceAnswers)
            Dim item As ReportDatasourceAnswers
            Dim objAnswerList As New List(Of ReportDatasourceAnswers)
            ' Answers are the question's child configuration rows with Type "A". AsEnumerable
            ' makes any later operator on answerSet run in memory on the rows this query reads.
            Dim answerSet = (From a In dbContext.PI_ChecklistConfigurations
                             Where a.ParentId = questionID AndAlso a.Type = "A"
                             Select a Order By a.SortOrder
                             ).AsEnumerable
            ' Both flags come from the question's own row, and FirstOrDefault gives the type's
            ' default value when the ID matches no row.
            Dim isDynamicAnswer = (From a In dbContext.PI_ChecklistConfigurations Where a.ID = questionID Select a.Is_DynamicAnswer).FirstOrDefault
            Dim repeatLQ = (From a In dbContext.PI_ChecklistConfigurations Where a.ID = questionID Select repeatValue = a.RepeatLQ).FirstOrDefault
            ' The filter applies only when a non-empty list is passed. A filter that leaves
            ' nothing leads to the Nothing return below.
            If lstAnswerType IsNot Nothing AndAlso lstAnswerType.Count > 0 Then
                answerSet = answerSet.Where(Function(a) lstAnswerType.Contains(a.AnswerType)).AsQueryable
            End If
            ' Sorting by SortOrder here fixes the answer order for every branch below.
            Dim qry = From a In answerSet Order By a.SortOrder Select a
            Dim lstAnswers = qry.ToList
            If repeatLQ Then
                ' For a repeating question, each answer joins with every detail of this execution
                ' that points at it, so an answer recorded under two repeats yields two rows with
                ' different RepeatQuestionId values.
                Dim qryDynamic = From a In lstAnswers
                                 Join b In dbContext.PI_ChecklistExecutionDetails On a.ID Equals b.ID_PI_ChecklistConfiguration
                                 Where b.ID_PI_ChecklistExecution = executionID
                                 Select New ReportDatasourceAnswers() With {.dbAnswerID = a.ID, .dbDescription = a.Description,
                                    .dbIsFreeText = a.IsFreeText, .dbBookMarkConfiq = a.BookMarkName, .RepeatQuestionId = b.RepeatQuestionId,
                                    .dbScaleColorCode = If(Not a.PI_TblMastScale Is Nothing, a.PI_TblMastScale.ColorCode, Nothing)}
                Dim lstDynamic = qryDynamic.ToList
                ' OrderBy is stable, so rows are grouped by repeat while each group keeps the
                ' answer SortOrder. For example, answers A1 and A2 recorded under repeats 1 and 2
                ' come out A1/1, A2/1, A1/2, A2/2.
                Dim lstDynamicGrouped = From obj In lstDynamic Order By obj.RepeatQuestionId

                If lstDynamicGrouped.Count > 0 Then
                    For Each item1 In lstDynamicGrouped
                        item = New ReportDatasourceAnswers()
                        item.dbAnswerID = item1.dbAnswerID
                        item.dbDescription = item1.dbDescription
                        item.dbIsFreeText = item1.dbIsFreeText
                        item.dbBookMarkConfiq = item1.dbBookMarkConfiq
                        item.dbIsDynamicAnswer = isDynamicAnswer
                        item.dbScaleColorCode = item1.dbScaleColorCode
                        ' The detail is fetched again for each row, matching execution, answer and
                        ' repeat, so each row gets the value recorded for its own repeat.
                        Dim execution = dbContext.PI_ChecklistExecutionDetails.Where(Function(a) a.ID_PI_ChecklistExecution = executionID AndAlso a.ID_PI_ChecklistConfiguration = item1.dbAnswerID AndAlso a.RepeatQuestionId = item1.RepeatQuestionId).FirstOrDefault
                        If Not IsNothing(execution) Then
                            ' A detail whose ID is 0 is treated like a missing one, and the item
                            ' keeps only its configuration fields.
                            If execution.ID <> 0 Then
                                GetAnswerExecutionData(execution, item)
                            End If
                        End If
                        objAnswerList.Add(item)
                    Next
                    Return objAnswerList
                Else
                    ' No answer has an execution detail here, so each answer is listed once, as
                    ' for a non-repeating question.
                    If lstAnswers.Count > 0 Then
                        For Each item1 In lstAnswers
                            item = New ReportDatasourceAnswers()
                            item.dbAnswerID = item1.ID
                            item.dbDescription = item1.Description
                            item.dbIsFreeText = item1.IsFreeText
                            item.dbBookMarkConfiq = item1.BookMarkName
                            item.dbIsDynamicAnswer = isDynamicAnswer
                            If Not item1 Is Nothing AndAlso Not item1.PI_TblMastScale Is Nothing AndAlso Not item1.PI_TblMastScale.ColorCode Is Nothing Then
                                item.dbScaleColorCode = item1.PI_TblMastScale.ColorCode
                            End If
                            ' Without a repeat key, the first detail for the answer in this
                            ' execution is taken.
                            Dim execution = dbContext.PI_ChecklistExecutionDetails.Where(Function(a) a.ID_PI_ChecklistExecution = executionID AndAlso a.ID_PI_ChecklistConfiguration = item1.ID).FirstOrDefault
                            If Not IsNothing(execution) Then
                                If execution.ID <> 0 Then
                                    GetAnswerExecutionData(execution, item)
                                End If
                            End If
                            objAnswerList.Add(item)
                        Next
                        Return objAnswerList
                    Else
                        ' Nothing, not an empty list, signals that the question has no answers
                        ' left after filtering.
                        Return Nothing
                    End If
                End If

            Else
                If lstAnswers.Count > 0 Then
                    For Each item1 In lstAnswers
                        item = New ReportDatasourceAnswers()
                        item.dbAnswerID = item1.ID
                        item.dbDescription = item1.Description
                        item.dbIsFreeText = item1.IsFreeText
                        item.dbBookMarkConfiq = item1.BookMarkName
                        item.dbIsDynamicAnswer = isDynamicAnswer
                        ' The color code is copied only when the answer has a scale with a code;
                        ' otherwise the field keeps the new item's default.
                        If Not item1 Is Nothing AndAlso Not item1.PI_TblMastScale Is Nothing AndAlso Not item1.PI_TblMastScale.ColorCode Is Nothing Then
                            item.dbScaleColorCode = item1.PI_TblMastScale.ColorCode
                        End If
                        Dim execution = dbContext.PI_ChecklistExecutionDetails.Where(Function(a) a.ID_PI_ChecklistExecution = executionID AndAlso a.ID_PI_ChecklistConfiguration = item1.ID).FirstOrDefault
                        If Not IsNothing(execution) Then
                            If execution.ID <> 0 Then
                                GetAnswerExecutionData(execution, item)
                            End If
                        End If
                        objAnswerList.Add(item)
                    Next
                    Return objAnswerList
                Else
                    ' Gives the same Nothing result as the repeat branch when no answers are left.
                    Return Nothing
                End If
            End If

        End Function

    End Class
End Namespace
