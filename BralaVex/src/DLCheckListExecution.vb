''' <summary>
''' Reads and updates checklist execution rows through the BrareVio data context, looking each row
''' up either by its own ID or by the schedule (agendamentor) ID it belongs to. Nearly every method
''' opens its own BrareVio, loads one row, changes a few fields and calls SubmitChanges, so no
''' change is held between calls. The query methods return deferred IQueryable results that run only
''' when enumerated. Lookups by schedule ID take the first matching row, so these methods act on a
''' single execution per schedule. Boolean results report whether a row was found, except where
''' First() throws instead.
''' </summary>
Public Class DLCheckListExecution

    Inherits BaseData

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Each call builds a new context, and the returned query is ordered by ID but not run until
    ''' enumerated.
    ''' </summary>
    Public Shared Function Getdata() As IQueryable(Of PI_ChecklistExecution)
        Dim objDC As New BrareVio()
        Getdata = objDC.PI_ChecklistExecutions.OrderBy(Function(a) a.ID)
    End Function

    ''' <summary>
    ''' Filters are chosen by priority: a positive project service ID wins over the execution ID.
    ''' For example, service 5 with execution 9 filters on project, service, checklist and schedule
    ''' and ignores 9. With neither value positive, every row comes back.
    ''' </summary>
    Public Shared Function GetExecutiondata(ByVal p_intCheckListID As Long, ByVal p_intExecutionId As Long, Optional ByVal p_intProjectID As Integer = 0,
                                            Optional ByVal p_intProjectServiceID As Integer = 0, Optional ByVal p_intAgendamentorId As Integer = 0) As IQueryable(Of PI_ChecklistExecution)
        If p_intProjectServiceID > 0 Then
            ' The project and schedule arguments default to 0 and are compared as given, so
            ' leaving them out here matches only rows that store 0.
            GetExecutiondata = (From a In Getdata() _
                                Where a.ProjectID_DormeVelProjectBasics = p_intProjectID _
                                         AndAlso a.ProjectServiceID_DormeVelProjectServices = p_intProjectServiceID _
                                         AndAlso a.ServiceTypeID_DormeVelMastServiceType = p_intCheckListID _
                                         AndAlso a.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId)
        ElseIf p_intExecutionId > 0 Then
            GetExecutiondata = (From a In Getdata() _
                                Where a.ID = p_intExecutionId)
        Else
            GetExecutiondata = Getdata()
        End If
    End Function

    ''' <summary>
    ''' CreationDate and StartDate both take the current time, and IsSpecificationManagement is
    ''' forced to False whatever the caller set. The ID is read back from the entity after the
    ''' submit.
    ''' </summary>
    Public Shared Function InsertChecklistExecution(ByVal p_ChecklistProperty As PI_ChecklistExecution) As Long
        Dim objDC As New BrareVio
        p_ChecklistProperty.CreationDate = GetCurrentDateTime
        p_ChecklistProperty.StartDate = GetCurrentDateTime
        p_ChecklistProperty.IsSpecificationManagement = False
        objDC.PI_ChecklistExecutions.InsertOnSubmit(p_ChecklistProperty)
        objDC.SubmitChanges()
        Return p_ChecklistProperty.ID
    End Function

    ''' <summary>
    ''' The result stays at its default of False when no row matches.
    ''' </summary>
    Public Shared Function ReopenExecution(ByVal p_ChecklistExeId As Long) As Boolean

        Dim objDC As New BrareVio()
        Dim objEntityUpdate = (From a In objDC.PI_ChecklistExecutions
                               Where a.ID = p_ChecklistExeId).FirstOrDefault()

        If Not objEntityUpdate Is Nothing Then
            ' Clearing EndDate reopens the execution. The methods below treat a missing EndDate as
            ' not yet finished.
            objEntityUpdate.EndDate = Nothing
            objEntityUpdate.ModifiedDate = GetCurrentDateTime()
            objDC.SubmitChanges()
            ReopenExecution = True
        End If
        Return ReopenExecution
    End Function

    ''' <summary>
    ''' First() throws when the ID does not exist, so True is returned only when the update went
    ''' through.
    ''' </summary>
    Public Shared Function UpdateReportGenerationDate(ByVal p_ChecklistExecutionId As Long, ByVal ReportGenerationDate As DateTime) As Boolean
        Dim objDC As New BrareVio()
        Dim objEntityUpdate = (From a In objDC.PI_ChecklistExecutions
                              Where a.ID = p_ChecklistExecutionId).First()
        ' DateTime.MaxValue is the signal to clear ReportGenerated instead of storing a date.
        If ReportGenerationDate = DateTime.MaxValue Then
            objEntityUpdate.ReportGenerated = Nothing
        Else
            objEntityUpdate.ReportGenerated = ReportGenerationDate
        End If

        objDC.SubmitChanges()
        Return True
    End Function

    ''' <summary>
    ''' Only ModifierUserId is copied from the argument; all other fields of the passed entity are
    ''' ignored. First() throws when the ID is not found.
    ''' </summary>
    Public Function UpdateCertificateGeneration(ByVal entityChecklist As PI_ChecklistExecution) As Long
        Dim objDC As New BrareVio()
        Dim objPI_ChecklistExecution = (From a In objDC.PI_ChecklistExecutions
                                        Where a.ID = entityChecklist.ID).First
        objPI_ChecklistExecution.ModifiedDate = GetCurrentDateTime()
        objPI_ChecklistExecution.ModifierUserId = entityChecklist.ModifierUserId
        objDC.SubmitChanges()
        Return objPI_ChecklistExecution.ID
    End Function

    ''' <summary>
    ''' The result is an empty string on success and also when no row has the given ID. A non-empty
    ''' result is the message text returned when the update is refused.
    ''' </summary>
    Public Shared Function UpdateSpecificationManagement(ByVal p_ChecklistExecutionId As Long, ByVal p_SpecificationValue As Boolean) As String
        Dim p_User As String = String.Empty
        Dim objDC As New BrareVio()
        Dim objEntity = (From a In objDC.PI_ChecklistExecutions
                         Where a.ID = p_ChecklistExecutionId).FirstOrDefault()
        If Not objEntity Is Nothing Then

            ' A conflict is another execution, not this one, with the same project, the same
            ' service type and the same project object (reached through the schedule) that already
            ' has the flag set.
            Dim objEntityExists = (From a In objDC.PI_ChecklistExecutions
                                  Where a.ProjectID_DormeVelProjectBasics = objEntity.ProjectID_DormeVelProjectBasics AndAlso
                                   a.ServiceTypeID_DormeVelMastServiceType = objEntity.ServiceTypeID_DormeVelMastServiceType AndAlso
                                   a.DormeVelAgendamentor.ProjectObjectId = objEntity.DormeVelAgendamentor.ProjectObjectId AndAlso
                                   a.IsSpecificationManagement = True AndAlso a.ID <> p_ChecklistExecutionId).FirstOrDefault()
            ' The check runs before both setting and clearing, so while another execution holds
            ' the flag, this row's flag is left unchanged either way.
            If (objEntityExists Is Nothing) Then
                objEntity.IsSpecificationManagement = p_SpecificationValue
                objDC.SubmitChanges()
                p_User = String.Empty
            Else
                p_User = "Specification Already Exist!!"
            End If

        End If
        Return p_User
    End Function
    Public Shared Function DeleteCheckListExecution(ByVal p_ChecklistExecutionId As Long) As Boolean
        Dim objDC As New BrareVio()
        Dim objEntityProduct = (From a In objDC.PI_ChecklistExecutions
                             Where a.ID = p_ChecklistExecutionId).FirstOrDefault()
        If objEntityProduct Is Nothing Then Return False
        objDC.PI_ChecklistExecutions.DeleteOnSubmit(objEntityProduct)
        objDC.SubmitChanges()
        ' True is returned whenever the row was found and no exception occurred.
        DeleteCheckListExecution = True
    End Function

    ''' <summary>
    ''' Unlike the other methods, this one queries the shared BaseData.DataContext. The optional
    ''' Integer arguments default to Nothing, which is 0, so when they are omitted it matches only
    ''' schedules whose TechnicoId and service type ID are 0.
    ''' </summary>
    Public Shared Function GetProjectDetails(ByVal p_ProjectObjectId As Integer, Optional ByVal p_TechnicoId As Integer = Nothing,
                                            Optional ByVal p_ChecklistId As Integer = Nothing) As IQueryable(Of DormeVelAgendamentor)
        Return From a In BaseData.DataContext.DormeVelAgendamentors _
               Where a.ProjectObjectId = p_ProjectObjectId AndAlso
                a.TechnicoId = p_TechnicoId AndAlso a.DormeVelProjectService.DormeVelMastserviceType.ServiceTypeId = p_ChecklistId _
                Select a
    End Function

    ''' <summary>
    ''' Returns 0 when no project service matches, because FirstOrDefault yields the Integer
    ''' default.
    ''' </summary>
    Public Shared Function GetprojectServiceId(ByVal p_ProjectObjectId As Integer, ByVal p_Checklistid As Integer) As Integer
        Dim ObjDC As New BrareVio()

        Return (From a In ObjDC.DormeVelProjectServices
                Where a.ProjectObjectId = p_ProjectObjectId AndAlso
                 a.ServiceId = p_Checklistid
                 Select a.ProjectServiceId).FirstOrDefault
    End Function

#Region "Checklist Distributor Webap"

    ''' <summary>
    ''' Update the End Date Audit once user marks check-point done (GRID)
    ''' </summary>
    Public Shared Function UpdateChecklistExecutionEndDate(ByVal p_intAgendamentorId As Integer) As Boolean
        ' The row is found by schedule ID, not by execution ID.
        Dim objDC As New BrareVio()
        Dim boolUpdated As Boolean = False ' Checklist updation failed
        Dim objPI_ChecklistExecution As PI_ChecklistExecution
        objPI_ChecklistExecution = (From a In objDC.PI_ChecklistExecutions _
                              Where a.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId).FirstOrDefault
        If Not objPI_ChecklistExecution Is Nothing Then
            ' An existing EndDate is overwritten while Result has no value. It is kept only when
            ' both EndDate and Result are set.
            If (Not objPI_ChecklistExecution.EndDate.HasValue OrElse Not objPI_ChecklistExecution.Result.HasValue) Then
                objPI_ChecklistExecution.EndDate = GetCurrentDateTime()
            End If
            objPI_ChecklistExecution.ModifiedDate = GetCurrentDateTime()

            ''Date of Audit
            If (Not objPI_ChecklistExecution.InspectionDate.HasValue) Then
                ' InspectionDate is filled once, from the first end date, and is never changed
                ' afterwards.
                objPI_ChecklistExecution.InspectionDate = objPI_ChecklistExecution.EndDate
            End If
            objDC.SubmitChanges()
            boolUpdated = True ' Completion Time is updated
        End If
        Return boolUpdated
    End Function

    ''' <summary>
    ''' Update the End Date Audit once user marks check-point done (LIST & SINGLE VIEW)
    ''' </summary>
    Public Shared Function UpdateChecklistExecutionStartandEndDateTime(ByVal p_intAgendamentorId As Integer, ByVal startTime As System.Nullable(Of DateTime), ByVal endTime As System.Nullable(Of DateTime)) As Boolean
        ' The update is skipped entirely when no execution exists for the schedule, and False is
        ' returned.
        Dim objDC As New BrareVio()
        Dim boolUpdated As Boolean = False ' Checklist updation failed
        Dim objPI_ChecklistExecution As PI_ChecklistExecution
        objPI_ChecklistExecution = (From a In objDC.PI_ChecklistExecutions _
                              Where a.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId).FirstOrDefault
        If Not objPI_ChecklistExecution Is Nothing Then
            If (startTime.HasValue) Then
                ''Start DateTime CheckList
                objPI_ChecklistExecution.StartDate = startTime
            End If
            ' EndDate is always assigned, so passing Nothing clears a stored end date. StartDate,
            ' by contrast, is kept when startTime is Nothing.
            objPI_ChecklistExecution.EndDate = endTime
            objPI_ChecklistExecution.ModifiedDate = GetCurrentDateTime()

            ''Date of Audit
            If (Not objPI_ChecklistExecution.InspectionDate.HasValue) Then
                ' When endTime is Nothing and no InspectionDate exists yet, InspectionDate stays
                ' empty, so a later call can still set it.
                objPI_ChecklistExecution.InspectionDate = objPI_ChecklistExecution.EndDate
            End If
            objDC.SubmitChanges()
            boolUpdated = True ' Completion Time is updated
        End If
        Return boolUpdated
    End Function

    ''' <summary>
    ''' Save checklist execution score values
    ''' </summary>
    Public Shared Function SaveChecklistScoreValues(ByVal scheduleId As Integer, ByVal score As Decimal, ByVal scorePercentage As Decimal) As Boolean
        ' scheduleId is a schedule (agendamentor) ID, matched the same way as in the two methods
        ' above.
        Dim objDC As New BrareVio()
        Dim boolUpdated As Boolean = False ' Checklist updation failed
        Dim objPI_ChecklistExecution As PI_ChecklistExecution
        objPI_ChecklistExecution = _
            (From a In objDC.PI_ChecklistExecutions _
             Where a.AgendamentorId_DormeVelAgendamentor = scheduleId).FirstOrDefault
        If Not objPI_ChecklistExecution Is Nothing Then
            objPI_ChecklistExecution.Score = score
            objPI_ChecklistExecution.ScorePercentage = scorePercentage
            objDC.SubmitChanges()
            boolUpdated = True
        End If
        Return boolUpdated
    End Function


    ''' <summary>
    ''' Get Positive Negative Count
    ''' </summary>
    Public Shared Sub GetPositiveNegativeCount(ByVal pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer)
        ' The three counts are returned through the ByRef arguments.
        Dim objDC As New BrareVio
        ' Collects the answer details for the schedule that point to a checklist configuration.
        ' ToList runs this part in the database.
        Dim lstCheckListConfiguration = (From CED In objDC.PI_ChecklistExecutionDetails _
                                         Join CE In objDC.PI_ChecklistExecutions On
                                         CED.ID_PI_ChecklistExecution Equals CE.ID
                                         Where CE.AgendamentorId_DormeVelAgendamentor = pAgendamentorId _
                                         AndAlso CED.PI_ChecklistConfiguration IsNot Nothing
                                         Select CED.ID, CE.AgendamentorId_DormeVelAgendamentor, CED.ID_PI_ChecklistConfiguration).ToList
        ' The source is an in-memory list, so these joins run in memory against the configuration
        ' and type tables. Details whose configuration has no matching type row drop out here.
        Dim lstPositiveNegativeSystem = (From EL In lstCheckListConfiguration
                                                Join CC In objDC.PI_ChecklistConfigurations On
                                                EL.ID_PI_ChecklistConfiguration Equals CC.ID
                                                Join MT In objDC.PI_TblMastTypes On
                                                CC.TypeID_PI_TblMastTypes Equals MT.TypeId
                                               Select EL.ID, MT.Type).ToList
        ' CBool(1) is True, so negatives are the rows whose Type is False and positives are the
        ' rows whose Type is True.
        pNegativeCount = lstPositiveNegativeSystem.Where(Function(a) a.Type = Not CBool(1)).Count
        pPositiveCount = lstPositiveNegativeSystem.Where(Function(a) a.Type = CBool(1)).Count
        ' General counts the details lost in the type join. For example, 10 details with 7 typed,
        ' of which 4 are True and 3 are False, give positive 4, negative 3 and general 3.
        pGeneral = lstCheckListConfiguration.Count - lstPositiveNegativeSystem.Count
    End Sub

    ''' <summary>
    ''' Gets Agendamentor Execution
    ''' </summary>
    Public Shared Function GetAgendamentorExecution(ByVal pAgendamentorId As Long) As Long
        ' The query uses its own new context and returns the ID of the first execution for the
        ' schedule, or 0 when there is none.
        Dim CheclListExecution = (From a In New BrareVio().PI_ChecklistExecutions
           Where a.AgendamentorId_DormeVelAgendamentor = pAgendamentorId).FirstOrDefault

        If Not IsNothing(CheclListExecution) Then
            GetAgendamentorExecution = CheclListExecution.ID
        Else
            GetAgendamentorExecution = 0
        End If
        Return GetAgendamentorExecution
    End Function

    ''' <summary>
    ''' Update Checklist Execution Pending Notified Date
    ''' </summary>
    Public Shared Function UpdateChecklistExecutionPendingNotifiedDate(ByVal checklistExecutionId As Long) As Boolean
        ' Looks the row up by execution ID, not by schedule ID, and stamps the pending
        ' notification with the current time.
        Dim objDC As New BrareVio()
        Dim boolUpdated As Boolean = False
        Dim objPI_ChecklistExecution As PI_ChecklistExecution
        objPI_ChecklistExecution =
                             (From a In objDC.PI_ChecklistExecutions
                              Where a.ID = checklistExecutionId).FirstOrDefault
        If Not objPI_ChecklistExecution Is Nothing Then
            objPI_ChecklistExecution.PendingNotificationDate = GetCurrentDateTime()
            objDC.SubmitChanges()
            boolUpdated = True
        End If
        Return boolUpdated
    End Function
#End Region

#Region "Resultados"

    ''' <summary>
    ''' Get Checklist Execution by the AgendamentorID
    ''' </summary>
    Public Shared Function GetChecklistExecutionByID(ByVal pscheduleID As Long) As PI_ChecklistExecution
        ' Returns Nothing when the schedule has no execution.
        GetChecklistExecutionByID = (From a In New BrareVio().PI_ChecklistExecutions
                                     Where a.AgendamentorId_DormeVelAgendamentor = pscheduleID).FirstOrDefault
    End Function

    ''' <summary>
    ''' Update Checklist Execution Distributor Pending Notified Date
    ''' </summary>
    Public Shared Function UpdateChecklistExecutionDistributorPendingNotifiedDate(ByVal checklistExecutionId As Long) As Boolean
        ' Records when the result was sent to the distributor, using the current time. Returns
        ' False when the execution ID is unknown.
        Dim objDC As New BrareVio()
        Dim boolUpdated As Boolean = False
        Dim objPI_ChecklistExecution As PI_ChecklistExecution
        objPI_ChecklistExecution =
                             (From a In objDC.PI_ChecklistExecutions
                              Where a.ID = checklistExecutionId).FirstOrDefault
        If Not objPI_ChecklistExecution Is Nothing Then
            objPI_ChecklistExecution.ResultSentToDistributor = GetCurrentDateTime()
            objDC.SubmitChanges()
            boolUpdated = True
        End If
        Return boolUpdated
    End Function
#End Region


    ''' <summary>
    ''' The executions of the schedules of one project object with one checklist (service type).
    ''' </summary>
    Public Shared Function GetAgendamentorChecklistExecution(ByVal p_ProjectObjectId As Integer, ByVal p_Checklistid As Integer) As IQueryable(Of PI_ChecklistExecution)
        ' The project object is matched through the schedule navigation, and the query runs only
        ' when enumerated.
        Return From a In New BrareVio().PI_ChecklistExecutions
               Where a.DormeVelAgendamentor.ProjectObjectId = p_ProjectObjectId AndAlso a.ServiceTypeID_DormeVelMastServiceType = p_Checklistid
               Select a
    End Function

End Class
