' Handles checklist executions for agendamentor records: lookups pass straight through to
' DLCheckListExecution, while update methods change execution dates or statuses. Status changes go
' through BLStatusMaintenance or DLAgendamentor and are keyed by the same agendamentor id that
' links PI_ChecklistExecutions to DormeVelAgendamentors. The question queries read
' PI_ChecklistConfigurations rows of type "Q" for one service type and tag each LookupData with a
' type code, so callers can tell default-answer rows from mandatory ones. No state is kept between
' calls, and each method opens and disposes its own BrareVio context.
Imports BralaVex
Imports LORLARIA.Utilities
Imports LORLARIA.TranslationLayer

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness

    Public Function GetAgendamentorExecution(pAgendamentorId As Integer) As Integer
        Return DLCheckListExecution.GetAgendamentorExecution(pAgendamentorId)
    End Function

    Public Function GetprojectServiceId(p_ProjectObjectId As Integer, p_Checklistid As Integer) As Integer
        Return DLCheckListExecution.GetprojectServiceId(p_ProjectObjectId, p_Checklistid)
    End Function

    ''' <summary>
    ''' No return type is declared, so the result of Getdata is returned typed as Object.
    ''' </summary>
    Public Function GetAgendamentorChecklistExecution(p_ProjectObjectId As Integer, p_Checklistid As Integer)
        Return Getdata(DLCheckListExecution.GetAgendamentorChecklistExecution(p_ProjectObjectId, p_Checklistid))
    End Function


    ''' <summary>
    ''' Updates the execution dates first, then, only when isAllowClone is True, sets the status to
    ''' ExecutionCompleted unless the current status is 19, 24, CertificateGenerate or
    ''' InspectionDisagreed.
    ''' </summary>
    Public Function UpdateChecklistExecutionEndDate(p_intAgendamentorId As Integer, Optional startTime As DateTime? = Nothing, Optional endtime As DateTime? = Nothing, Optional isAllowClone As Boolean = False) As Boolean

        Dim intStatus As Integer

        Dim blnResult As Boolean

        Dim trn As BrareVio = New BrareVio()
        trn.Connection.Open()
        ' ReadUncommitted lets the status read below see rows that other transactions have not yet
        ' committed.
        trn.Transaction = trn.Connection.BeginTransaction(System.Data.IsolationLevel.ReadUncommitted)

        Try
            ' Supplying either date selects the start-and-end update, so passing only startTime
            ' also sends endtime as Nothing; supplying neither updates just the end date.
            If startTime.HasValue OrElse endtime.HasValue Then
                blnResult = DLCheckListExecution.UpdateChecklistExecutionStartandEndDateTime(p_intAgendamentorId, startTime, endtime)
            Else
                blnResult = DLCheckListExecution.UpdateChecklistExecutionEndDate(p_intAgendamentorId)
            End If

            ' If no DormeVelAgendamentors row matches, FirstOrDefault yields Nothing and .Value
            ' throws, which lands in the Catch, so the status is left unchanged.
            If isAllowClone Then

                'Update Status after Adding Clone 
                intStatus = (From CC In trn.DormeVelAgendamentors
                             Where CC.AgendamentorId = p_intAgendamentorId
                             Select CC.StatusID_PI_StatusInformation).FirstOrDefault.Value
                If Not intStatus = 19 _
                    And Not intStatus = BLStatusInformation.StatusInformation.CertificateGenerate _
                    And Not intStatus = 24 _
                    And Not intStatus = BLStatusInformation.StatusInformation.InspectionDisagreed _
                    And isAllowClone Then
                    BLStatusMaintenance.UpdateStatus(p_intAgendamentorId, BLStatusInformation.StatusInformation.ExecutionCompleted)
                End If
            End If

            trn.Transaction.Commit()
        Catch ex As Exception
            ' The exception is not rethrown, so the caller only gets blnResult, which stays False
            ' if the date update itself threw.
            trn.Transaction.Rollback()
        End Try
        trn.Connection.Close()

        Return blnResult
    End Function

    ''' <summary>
    ''' Returns False, without saving, when the schedule has no execution row; otherwise it always
    ''' stamps the modifier and the modified date.
    ''' </summary>
    Public Function UpdateInspectionDate(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal inspectionStartDate As DateTime, ByVal inspectionEndDate As DateTime) As Boolean
        Dim status = False
        Try
            Using trn As BrareVio = New BrareVio()
            Dim objData As Data.PI_ChecklistExecution = (From a In trn.PI_ChecklistExecutions
                        Where a.AgendamentorId_DormeVelAgendamentor = scheduleId).FirstOrDefault
            If Not objData Is Nothing Then
                ' A date on DateTime.MaxValue's day means "keep the stored value". For example,
                ' passing DateTime.MaxValue as inspectionEndDate changes only StartDate.
                If Not inspectionStartDate.Date.Equals(DateTime.MaxValue.Date) Then
                    objData.StartDate = inspectionStartDate
                End If
                If Not inspectionEndDate.Date.Equals(DateTime.MaxValue.Date) Then
                    objData.EndDate = inspectionEndDate
                End If
                objData.ModifierUserId = technicianId
                objData.ModifiedDate = GetCurrentDateTime()
                trn.SubmitChanges()
                status = True
            End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return status
    End Function

    ''' <summary>
    ''' errorCode receives the integer value of an ErrorType as text: NoError when an execution row
    ''' is joined to the schedule, ExecutionNotDone otherwise.
    ''' </summary>
    Public Function UpdateCloneInspectionStatus(ByVal scheduleId As Integer, ByRef errorCode As String) As Boolean
        Dim status = False
        Try
            Using trn As New BrareVio
                Dim oQuery = (From CE In trn.PI_ChecklistExecutions
                              Join AG In trn.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                              Where AG.AgendamentorId = scheduleId
                              Select New With {CE.ID}).FirstOrDefault
                If Not oQuery Is Nothing Then
                    errorCode = CStr(CInt(IxteVex.ErrorCode.ErrorType.NoError))
                    ' The status is set back to ExecutionStarted only when an execution exists.
                    DLAgendamentor.UpdateStatusInAgendamento(scheduleId, BLStatusInformation.StatusInformation.ExecutionStarted)
                    status = True
                Else
                    errorCode = CStr(CInt(IxteVex.ErrorCode.ErrorType.ExecutionNotDone))
                    status = False
                End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return status
    End Function

    Public Function GetDefaultQuestionAnswers(ByVal checklistId As Integer) As List(Of LookupData)
        Dim lstQuestions As List(Of LookupData)
        Using trn As New Data.BrareVio
            ' This query is deferred and runs only at ToList below, which must stay inside the
            ' Using, before the context is disposed.
            Dim lstQuery = (From CC In trn.PI_ChecklistConfigurations
                            Where CC.ServiceTypeID_DormeVelMastServiceType = checklistId _
                                AndAlso CC.ID_PI_ChecklistConfiguration_DefaultAnswer IsNot Nothing _
                                AndAlso CC.ID_PI_ChecklistConfiguration_DefaultAnswer > 0 _
                                AndAlso CC.Type = "Q")

            lstQuestions = (From CC In lstQuery
                            Select New LookupData With {
                                .ID = CC.ID,
                                .Description = CC.Description,
                                .ID_DefaultAnswer = CC.ID_PI_ChecklistConfiguration_DefaultAnswer,
                                .Type = "DQA"
                            }).ToList()

        End Using
        Return lstQuestions
    End Function

    Public Function GetMandatoryQuestions(ByVal checklistId As Integer) As List(Of LookupData)
        Dim lstQuestions As List(Of LookupData)
        Using trn As New Data.BrareVio
            ' ID_DefaultAnswer is left unset here, and "MQ" marks the rows as mandatory questions
            ' rather than default answers ("DQA").
            lstQuestions = (From CC In trn.PI_ChecklistConfigurations
                            Where CC.ServiceTypeID_DormeVelMastServiceType = checklistId _
                                    AndAlso CC.IsMandatory = True _
                                    AndAlso CC.Type = "Q"
                            Select New LookupData With {
                                .ID = CC.ID,
                                .Description = CC.Description,
                                .Type = "MQ"
                            }).ToList()
        End Using
        Return lstQuestions
    End Function
End Class
