Imports BralaVex

Partial Public Class BLJobs_History

    ''' <summary>
    ''' The communications of one job (jobCompletedId above 0), or else the latest communication
    ''' of every inspection and object, as history rows. The query runs when enumerated.
    ''' </summary>
    Private Function GetMasterData(ByVal jobCompletedId As Integer) As IQueryable(Of BLJobs_History)
        ' A new context is created for each call. It is passed to GetHistoryData, so the joined
        ' tables and the log subquery come from the same context as the filtered communications,
        ' and the whole thing can translate as one query.
        Dim dc As New BrareVio
        Dim communications As IQueryable(Of PI_InspectionCommunication)
        ' A zero or negative id takes the IsLatest branch, so no job filter applies in that case.
        If jobCompletedId > 0 Then
            communications = dc.PI_InspectionCommunications.Where(Function(IC) IC.ID_PI_Jobs_Completed = jobCompletedId)
        Else
            communications = dc.PI_InspectionCommunications.Where(Function(IC) IC.IsLatest = True)
        End If
        Return GetHistoryData(dc, communications)
    End Function

    ''' <summary>
    ''' The communications of one job (every job when jobCompletedId is 0) for one inspection
    ''' and/or one object, newest first.
    ''' </summary>
    Private Function GeSubData(ByVal jobCompletedId As Integer, ByVal agendamentId As Nullable(Of Long), ByVal establishmentID As Nullable(Of Long)) As IQueryable(Of BLJobs_History)
        Dim dc As New BrareVio
        ' Starts from every communication. Each filter below is added only when its argument is
        ' given, and the filters combine as AND. With all three absent, the result is every
        ' communication.
        Dim communications As IQueryable(Of PI_InspectionCommunication) = dc.PI_InspectionCommunications
        If jobCompletedId > 0 Then
            communications = communications.Where(Function(IC) IC.ID_PI_Jobs_Completed = jobCompletedId)
        End If
        ' Nothing, 0 and negative ids all mean no filter. The same rule holds for establishmentID.
        If agendamentId.HasValue AndAlso agendamentId.Value > 0 Then
            ' Narrowed to Integer to match the communication's Integer? schedule column. CInt
            ' raises OverflowException for a Long outside the Integer range, before any query is
            ' built.
            Dim scheduleId As Integer = CInt(agendamentId.Value)
            communications = communications.Where(Function(IC) IC.AgendamentorId_CH_tblagendamentor = scheduleId)
        End If
        If establishmentID.HasValue AndAlso establishmentID.Value > 0 Then
            Dim objectId As Long = establishmentID.Value
            communications = communications.Where(Function(IC) IC.ID_PI_Establishment = objectId)
        End If
        ' Sorting happens on the projected communication date, on top of the joins.
        ' GetJobHistorySubPagingData adds its date filters to this already ordered query.
        Return GetHistoryData(dc, communications).OrderByDescending(Function(h) h.dbCommunicationDate)
    End Function

    ''' <summary>
    ''' One history row per communication, with its inspection (schedule code, project code,
    ''' inspector, dates and result) and its object and customer, and the count of log entries of its
    ''' job and object. Labels are read once before the query is built, so the whole projection runs
    ''' in the database (the callers page and count it).
    ''' </summary>
    Private Function GetHistoryData(ByVal dc As BrareVio, ByVal communications As IQueryable(Of PI_InspectionCommunication)) As IQueryable(Of BLJobs_History)
        ' The result maps execution codes A, P and F to the first three labels, and the job status
        ' maps N, C and E to the last three. Any other code, or a missing execution, gives an
        ' empty string; for example, an execution with Result F shows failedText.
        Dim approvedText As String = GetDBString("lblApproved", "Approved")
        Dim pendingText As String = GetDBString("lblPending", "Pendente")
        Dim failedText As String = GetDBString("lblCmbfailed", "Reprovado")
        Dim newText As String = GetDBString("lbl_New", "New")
        Dim completedText As String = GetDBString("lbl_Completed", "Completed")
        Dim errorText As String = GetDBString("lbl_Error", "Error")
        ' Every join is a left join (Group Join plus DefaultIfEmpty), so each communication yields
        ' a row even when its schedule, project, execution, inspector, object or customer is
        ' missing; those fields are then empty. Project and inspector hang off the schedule, so
        ' they are empty whenever the schedule is. A schedule with several executions produces one
        ' row per execution. The log count is per job and object, so communications sharing both
        ' show the same count.
        Return From IC In communications
               Group Join AG In dc.DormeVelAgendamentors On IC.AgendamentorId_CH_tblagendamentor Equals CType(AG.AgendamentorId, Integer?) Into AGs = Group
               From AG In AGs.DefaultIfEmpty()
               Group Join PB In dc.DormeVelProjectBasics On AG.ProjectId Equals CType(PB.ProjectId, Integer?) Into PBs = Group
               From PB In PBs.DefaultIfEmpty()
               Group Join EX In dc.PI_ChecklistExecutions On IC.AgendamentorId_CH_tblagendamentor Equals EX.AgendamentorId_DormeVelAgendamentor Into EXs = Group
               From EX In EXs.DefaultIfEmpty()
               Group Join EMP In dc.DormeVelEmployeeBasics On AG.TechnicoId Equals CType(EMP.EmployeeId, Integer?) Into EMPs = Group
               From EMP In EMPs.DefaultIfEmpty()
               Group Join ES In dc.PI_Establishments On IC.ID_PI_Establishment Equals CType(ES.ID, Long?) Into ESs = Group
               From ES In ESs.DefaultIfEmpty()
               Group Join EN In dc.PI_Entities On ES.ID_PI_Entity Equals EN.ID Into ENs = Group
               From EN In ENs.DefaultIfEmpty()
               Select New BLJobs_History With {.dbID = IC.ID, .dbInspectioNo = AG.Code, .dbProcessNo = PB.ProjectCode, .dbEntity = EN.Name,
                                               .dbObject = ES.NameofEstablishment, .dbCustomerAddress = ES.Addresses,
                                               .dbResult = If(EX.Result = "A"c, approvedText, If(EX.Result = "P"c, pendingText, If(EX.Result = "F"c, failedText, ""))),
                                               .dbJobStatus = If(IC.JobStatus = "N"c, newText, If(IC.JobStatus = "C"c, completedText, If(IC.JobStatus = "E"c, errorText, ""))),
                                               .dbInspector = EMP.EmployeeName, .dbScheduleDate = AG.ScheduleDate, .dbInspectionDate = EX.InspectionDate,
                                               .dbValidityDate = ES.ValidityDate, .dbRecentAction = IC.PI_MailType.Description, .dbViewReport = IC.DisplayFileName,
                                               .dbID_PI_Jobs_Completed = IC.ID_PI_Jobs_Completed,
                                               .dbcommunicationlogCount = (From ICL In dc.PI_InspectionCommunication_Logs Where ICL.ID_PI_Jobs_Completed = IC.ID_PI_Jobs_Completed AndAlso ICL.ID_PI_Establishment = IC.ID_PI_Establishment).Count(),
                                               .dbAgendamentorId_CH_tblagendamentor = IC.AgendamentorId_CH_tblagendamentor, .dbMail_Id_tblMail = IC.MAIL_ID_tblMail,
                                               .dbCommunicationDate = IC.CommunicationDate, .dbReferenceFileName = IC.ReferenceFileName, .dbIsLatest = IC.IsLatest,
                                               .dbID_PI_MailType = IC.ID_PI_MailType, .dbEstablishmentID = IC.ID_PI_Establishment}
    End Function

End Class
