Imports BralaVex

Partial Public Class BLStatistics

    ''' <summary>
    ''' The answers given in executions, each with its question (the answer's parent row) and the
    ''' schedule's reference number. A schedule id or answer type id of 0 or less means all; a
    ''' missing date bound leaves that side open. The number of rows is kept in
    ''' blStatisticsCount for the paging call.
    ''' </summary>
    Private Function GetQuestionAnswersWithReferenceNumber(ByVal pAgendamentorId As Integer,
                                                           ByVal pTypeID_PI_TblMastTypes As Integer,
                                                           ByVal pDateFrom As System.Nullable(Of Date),
                                                           ByVal pDateTo As System.Nullable(Of Date)) As List(Of QuestionAnswersReferenceNumber)

        Dim dataContext As New BrareVio()

        Dim query = From CED In dataContext.PI_ChecklistExecutionDetails
                    Join CE In dataContext.PI_ChecklistExecutions On CED.ID_PI_ChecklistExecution Equals CE.ID
                    Join AG In dataContext.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                    Join ANS In dataContext.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals ANS.ID
                    Join QUE In dataContext.PI_ChecklistConfigurations On ANS.ParentId Equals QUE.ID

        If pAgendamentorId > 0 Then
            query = query.Where(Function(item) item.AG.AgendamentorId = pAgendamentorId)
        End If
        If pTypeID_PI_TblMastTypes > 0 Then
            query = query.Where(Function(item) item.ANS.TypeID_PI_TblMastTypes = pTypeID_PI_TblMastTypes)
        End If
        If pDateFrom.HasValue Then
            query = query.Where(Function(item) item.AG.ScheduleDate >= pDateFrom.Value)
        End If
        If pDateTo.HasValue Then
            query = query.Where(Function(item) item.AG.ScheduleDate <= pDateTo.Value)
        End If

        Dim result As List(Of QuestionAnswersReferenceNumber) = query.OrderBy(Function(item) item.AG.ReferenceNumber).ThenBy(Function(item) item.QUE.SortOrder).ThenBy(Function(item) item.ANS.SortOrder) _
                                                                     .Select(Function(item) New QuestionAnswersReferenceNumber With {
                                                                                 .Question = item.QUE.Description,
                                                                                 .Answer = item.ANS.Description,
                                                                                 .ReferenceNumber = item.AG.ReferenceNumber}).ToList()
        blStatisticsCount = result.Count
        Return result

    End Function

    ''' <summary>
    ''' The answers given in the executions of the selected schedules (see ApplyFilter), each with
    ''' its question and schedule date, in schedule date order. The number of rows is kept in
    ''' blInspectionSummaryCount for the paging call.
    ''' </summary>
    Private Function GetQuestionAnswersWithDate(ByVal pProjectId As Integer,
                                                ByVal pObjectId As Integer,
                                                ByVal pChecklistId As Integer,
                                                ByVal pDateFrom As Date,
                                                ByVal pDateTo As Date) As List(Of QuestionAnswersDate)

        Dim dataContext As New BrareVio()

        Dim result As List(Of QuestionAnswersDate) = (From CED In dataContext.PI_ChecklistExecutionDetails
                                                      Join CE In dataContext.PI_ChecklistExecutions On CED.ID_PI_ChecklistExecution Equals CE.ID
                                                      Join AG In ApplyFilter(dataContext, pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
                                                          On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                                                      Join ANS In dataContext.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals ANS.ID
                                                      Join QUE In dataContext.PI_ChecklistConfigurations On ANS.ParentId Equals QUE.ID
                                                      Order By AG.ScheduleDate, QUE.SortOrder, ANS.SortOrder
                                                      Select New QuestionAnswersDate With {
                                                          .Question = QUE.Description,
                                                          .Answer = ANS.Description,
                                                          .ScheduleDate = AG.ScheduleDate.GetValueOrDefault(),
                                                          .QuesConfigurationID = CInt(QUE.ID),
                                                          .AnsConfigurationID = CInt(ANS.ID),
                                                          .ChecklistExecutionDetailID = CInt(CED.ID)}).ToList()
        blInspectionSummaryCount = result.Count
        Return result

    End Function

    ''' <summary>
    ''' Counts the answers given in the executions of the selected schedules by the colour type of
    ''' the answer: a type flagged True is positive, False negative. Answers of a type without the
    ''' flag count in neither.
    ''' </summary>
    Private Function GetAnswersCountByType(ByVal pProjectId As Integer,
                                           ByVal pObjectId As Integer,
                                           ByVal pChecklistId As Integer,
                                           ByVal pDateFrom As Date,
                                           ByVal pDateTo As Date) As BLStatistics

        Dim dataContext As New BrareVio()

        Dim answerTypes = From CED In dataContext.PI_ChecklistExecutionDetails
                          Join CE In dataContext.PI_ChecklistExecutions On CED.ID_PI_ChecklistExecution Equals CE.ID
                          Join AG In ApplyFilter(dataContext, pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
                              On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                          Select CED.PI_ChecklistConfiguration.PI_TblMastType.Type

        Return New BLStatistics With {
            .TotalPositiveAnswers = answerTypes.Where(Function(t) t.HasValue AndAlso t.Value).Count(),
            .TotalNegativeAnswers = answerTypes.Where(Function(t) t.HasValue AndAlso Not t.Value).Count()}

    End Function

End Class
