Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Partial Public Class BLStatistics

#Region " Object "

    ''' <summary>
    ''' Each DataMember property is carried when this object is serialized, so renaming one
    ''' changes the contract.
    ''' </summary>
    <DataMember()> _
    Public Property TotalExecutions As Integer
    <DataMember()> _
    Public Property TotalPositiveAnswers As Integer
    <DataMember()> _
    Public Property TotalNegativeAnswers As Integer
    <DataMember()> _
    Public Property TotalComments As Integer


    ''' <summary>
    ''' Selects whether GetCommentData returns a count or the list of comments.
    ''' </summary>
    Private Enum Comment
        Count
        List
    End Enum

#End Region

#Region " Shared "

    ''' <summary>
    ''' blStatisticsCount store total number of records of the Questions and Answers With Reference Number Report
    ''' </summary>
    Private Shared blStatisticsCount As Integer

    ''' <summary>
    ''' blInspectionSummaryCount store total number of records of the Questions and Answers With Date Report
    ''' </summary>
    Private Shared blInspectionSummaryCount As Integer

#End Region

#Region " Private "

    ''' <summary>
    ''' Common join and filter operations for DormeVelAgendamentor, DormeVelProjectService and DormeVelProjectObject
    ''' </summary>
    Private Function ApplyFilter(ByRef dataContext As BrareVio,
                                 ByVal pProjectId As Integer,
                                 ByVal pObjectId As Integer,
                                 ByVal pChecklistId As Integer,
                                 ByVal pDateFrom As Date,
                                 ByVal pDateTo As Date) As IQueryable(Of DormeVelAgendamentor)

        ' Both date bounds are inclusive. A pDateTo at midnight leaves out schedules later
        ' that same day.
        Dim query = From AG In dataContext.DormeVelAgendamentors
                    Join PS In dataContext.DormeVelProjectServices On AG.ProjectServiceId Equals PS.ProjectServiceId
                    Join PO In dataContext.DormeVelProjectObjects On PS.ProjectObjectId Equals PO.ProjectObjectId
                    Where AG.ScheduleDate >= pDateFrom AndAlso
                          AG.ScheduleDate <= pDateTo
                    Where PO.ProjectId = pProjectId

        ' Zero or a negative value means no object filter. An Integer is never Nothing, so
        ' only the > 0 test decides.
        If Not IsNothing(pObjectId) AndAlso pObjectId > 0 Then
            query = From item In query
                    Where item.PO.EstablishmentID = pObjectId
        End If

        ' Zero or a negative value means every checklist. Otherwise only services whose
        ' ServiceId matches are kept.
        If Not IsNothing(pChecklistId) AndAlso pChecklistId > 0 Then
            query = From item In query
                    Where item.PS.ServiceId = pChecklistId
        End If

        ' This stays an IQueryable, so the caller's join runs as one SQL query. That only
        ' works when the caller passes the same data context it queries with.
        Return From item In query
               Select item.AG

    End Function

    ''' <summary>
    ''' Returns total executions for a selection of project, object, checklist and selected 
    ''' period. An execution is considered to be every checklist execution record linked to
    ''' a matching agendamentor record.
    ''' </summary>
    Private Function GetExecutionCount(ByVal pProjectId As Integer,
                                       ByVal pObjectId As Integer,
                                       ByVal pChecklistId As Integer,
                                       ByVal pDateFrom As Date,
                                       ByVal pDateTo As Date) As Integer

        Dim dataContext As New BrareVio()

        ' Each execution row linked to a matching schedule counts once. A schedule with
        ' several executions adds several, and one with none adds nothing.
        Return (From CE In dataContext.PI_ChecklistExecutions
                Join AG In ApplyFilter(dataContext, pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
                    On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                Select CE.ID).Count()

    End Function

    ''' <summary>
    ''' Returns total commentss for a selection of project, object, checklist and selected 
    ''' period. 
    ''' </summary>
    Private Function GetCommentData(ByVal pProjectId As Integer,
                                    ByVal pObjectId As Integer,
                                    ByVal pChecklistId As Integer,
                                    ByVal pDateFrom As Date,
                                    ByVal pDateTo As Date,
                                    ByVal commentType As Comment) As Object

        ' The result is typed Object so one query serves both modes. Count gives an Integer
        ' and List gives a List(Of Comments), and the caller must ask for the mode matching
        ' the type it converts to.
        Dim result As Object

        Dim dataContext As New BrareVio()

        ' This gives one row per execution detail, so a comment is one detail whose
        ' Observations is not empty.
        Dim query = From CED In dataContext.PI_ChecklistExecutionDetails
                    Join CE In dataContext.PI_ChecklistExecutions On CED.ID_PI_ChecklistExecution Equals CE.ID
                    Join AG In ApplyFilter(dataContext, pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
                             On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId

        If commentType = Comment.Count Then

            ' Under LINQ to SQL this becomes SQL, where NULL <> '' is not true. Details with
            ' NULL Observations are therefore left out, while whitespace-only text is counted.
            result = query.Where(Function(item) item.CED.Observations <> "").Count()

        Else

            result = query.Where(Function(item) item.CED.Observations <> "").Select(Function(item) New Comments With {
                                                      .Reference = item.AG.ReferenceNumber,
                                                      .Comment = item.CED.Observations,
                                                      .CreationDateAndTime = item.CED.CreationDate
                                                      }).ToList()

        End If

        Return result

    End Function

#End Region

#Region " Public "

    ''' <summary>
    ''' Returns comments for a selection of project, object, checklist and selected 
    ''' period.
    ''' Filters by Observations &lt;&gt; "".
    ''' </summary>
    Public Function GetComments(ByVal pProjectId As Integer,
                                ByVal pObjectId As Integer,
                                ByVal pChecklistId As Integer,
                                ByVal pDateFrom As Date,
                                ByVal pDateTo As Date) As List(Of Comments)

        ' The Object result is converted to List(Of Comments) at run time. This only works
        ' because Comment.List is passed.
        Return GetCommentData(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo, Comment.List)

    End Function

    ''' <summary>
    ''' pageIndex is zero-based, so pageIndex 2 with pageSize 10 skips 20 rows and returns rows
    ''' 21 to 30. recordCount comes from a Shared field, so it holds whatever was last stored
    ''' there by any caller, not the size of this page.
    ''' </summary>
    Public Function GetPagingQuestionAnswersWithReferenceNumber(ByVal pageIndex As Integer,
                                                                ByVal pageSize As Integer,
                                                                ByRef recordCount As Integer,
                                                                ByVal filterCondition As String,
                                                                ByVal pAgendamentorId As Integer,
                                                                ByVal pTypeID_PI_TblMastTypes As Integer,
                                                                ByVal pDateFrom As System.Nullable(Of Date),
                                                                ByVal pDateTo As System.Nullable(Of Date)) As List(Of QuestionAnswersReferenceNumber)

        'Set record count number
        recordCount = blStatisticsCount

        'Calculate how many records to be skipped
        Dim toSkip As Integer = pageIndex * pageSize

        'Get record for the selected page only
        Dim result As List(Of QuestionAnswersReferenceNumber) = (From Item In GetQuestionAnswersWithReferenceNumber(pAgendamentorId, pTypeID_PI_TblMastTypes, pDateFrom, pDateTo)
                                                                   ).Skip(toSkip).Take(pageSize).ToList()

        'Set record count number
        recordCount = blStatisticsCount

        'Return page data 
        Return result

    End Function

    ''' <summary>
    ''' GetPagingQuestionAnswersWithDate(...): paging while html page reload
    ''' </summary>
    Public Function GetPagingQuestionAnswersWithDate(ByVal pageIndex As Integer,
                                                     ByVal pageSize As Integer,
                                                     ByRef recordCount As Integer,
                                                     ByVal filterCondition As String,
                                                     ByVal pProjectId As Integer,
                                                     ByVal pObjectId As Integer,
                                                     ByVal pChecklistId As Integer,
                                                     ByVal pDateFrom As Date,
                                                     ByVal pDateTo As Date) As List(Of QuestionAnswersDate)

        'Set record count number
        recordCount = blStatisticsCount

        'Calculate how many records to be skipped
        Dim toSkip As Integer = pageIndex * pageSize

        'Get record for the selected page only
        Dim result As List(Of QuestionAnswersDate) = (From Item In GetQuestionAnswersWithDate(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
                                                                   ).Skip(toSkip).Take(pageSize).ToList()

        'Set total record count 
        recordCount = blInspectionSummaryCount

        'Return page data 
        Return result

    End Function

    ''' <summary>
    ''' Get statistical Data for selected criteria.
    ''' </summary>
    ''' <returns>BLStatistics</returns>
    Public Function ExecutionCounts(ByVal pProjectId As Integer,
                                    ByVal pObjectId As Integer,
                                    ByVal pChecklistId As Integer,
                                    ByVal pDateFrom As Date,
                                    ByVal pDateTo As Date) As BLStatistics

        Dim result As New BLStatistics

        ' The answer-count result replaces the new instance and becomes the returned object.
        ' The two totals below must be set after this line, or they would be lost.
        result = GetAnswersCountByType(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
        result.TotalExecutions = GetExecutionCount(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
        ' GetCommentData returns Object here, and it is converted to Integer at run time
        ' because Comment.Count is passed. Each total runs its own query, so the three figures
        ' come from separate reads.
        result.TotalComments = GetCommentData(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo, Comment.Count)

        Return result

    End Function

#End Region

End Class
