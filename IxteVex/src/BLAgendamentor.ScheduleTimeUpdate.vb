' Reads and updates schedule records for the schedule-time workflow, with each query method
' opening its own BrareVio context. UpdateScheduleTime is the central flow. It creates a timing
' row when none exists, then takes the first row of the timings report as the baseline for the old
' times. It logs an inspection communication when the times change. For a logged-in user, it
' writes the new timing through DLAgendamentor and sends email-gated SANS notifications, which
' differ by whether the technician changed. UpdateAgendamentor saves the schedule fields and may
' advance the status.
Option Explicit On
Option Strict Off
Imports BralaVex
Imports System.Web.Script.Serialization
Imports System.Configuration
Imports PI.WordReport


Partial Public Class BLAgendamentor
    Inherits BaseBusiness

    ''' <summary>
    ''' Joins checklist executions to schedules of the project service and leaves out the current
    ''' schedule, newest start date first. There is one item per execution, so a schedule with
    ''' several executions appears several times. Description is the start date's default
    ''' culture-dependent string.
    ''' </summary>
    Public Function GetProjectObjectSchedules(ByVal projectServiceID As Integer, ByVal currentScheduleId As Integer) As List(Of LookupData)
        Dim CH As New BrareVio
        Return (From CE In CH.PI_ChecklistExecutions Join AG In CH.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId _
                     Where AG.ProjectServiceId = projectServiceID AndAlso CE.AgendamentorId_DormeVelAgendamentor <> currentScheduleId
                     Order By CE.StartDate Descending
                     Select New LookupData With {.ID = CLng(CE.AgendamentorId_DormeVelAgendamentor), .Description = CE.StartDate.ToString}).ToList

    End Function

    ''' <summary>
    ''' Zero for the optional ids means "not supplied". With a nonzero loginUserId the result is
    ''' True whether or not anything was written; otherwise it is the data layer's result.
    ''' </summary>
    Public Function UpdateScheduleTime(ByVal scheduleId As Integer, ByVal startTime As Nullable(Of DateTime), ByVal endTime As Nullable(Of DateTime), Optional ByVal technicoId As Integer = 0, Optional ByVal loginUserId As Integer = 0, Optional ByVal ptechnicoid As Integer = 0) As Boolean
        Dim d As New DLAgendamentor
        Dim ctx = New BrareVio
        Dim Flag As String = ConfigurationManager.AppSettings("Format")
        Dim objAgTiming As BLAgendamentorTimings = New BLAgendamentorTimings().GetAgendamentorTimingsByScheduleId(scheduleId)
        Dim objAgendamentorTimings As New List(Of DormeVelAgendamentorTiming)
        Dim objAgendamentorTiming As New DormeVelAgendamentorTiming
        ' A timing row is created only when none exists and both times are given; ScheduleDate
        ' takes the full start DateTime.
        If objAgTiming Is Nothing AndAlso startTime.HasValue AndAlso endTime.HasValue Then
            objAgendamentorTiming.AgendamentorId = scheduleId
            objAgendamentorTiming.EndTime = endTime
            objAgendamentorTiming.StartTime = startTime
            objAgendamentorTiming.ScheduleDate = startTime
            objAgendamentorTimings.Add(objAgendamentorTiming)
            Dim result As Boolean = DLAgendamentor.insertAgnedamentorTiming(objAgendamentorTimings)
            ' The new-schedule notification needs the Format app setting to equal FORMAT2 (any
            ' letter case) and a technician id above zero.
            If Not String.IsNullOrEmpty(Flag) AndAlso Flag.ToUpper() = "FORMAT2" AndAlso technicoId > 0 Then
                If SendEmail(scheduleId, "SCNEW") Then
                    AgendamentorNewTechnicoMappingViaSANS(scheduleId, technicoId, loginUserId, "SCNEW")
                End If

            End If

        End If
        ' When no previous technician is passed, the schedule's stored one is read; a missing
        ' schedule or a null TechnicoId gives 0.
        If ptechnicoid = 0 Then
            ptechnicoid =
                   (From b In ctx.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = scheduleId)).Select(Function(b) b.TechnicoId.GetValueOrDefault(0)).FirstOrDefault()
        End If
        Dim objScheduleData As DormeVelAgendamentor = (From a In ctx.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = scheduleId)).FirstOrDefault()
        ' This is read before any timing update below, so its first row holds the old times used
        ' for change detection.
        Dim objStatusHistoryList As List(Of BLAgendamentorTimings) = BLAgendamentorTimings.GetAgendamentorTimingsReport(scheduleId).ToList()
        Dim objBLInspectionCommunication As New BLInspectionCommunication
        ' Lifted comparisons with a Nothing operand yield Nothing, so a side that is null never
        ' counts as a change. For example, startTime Nothing with a different endTime is still
        ' detected through the end time.
        If scheduleId > 0 AndAlso objStatusHistoryList.Count > 0 AndAlso objStatusHistoryList.FirstOrDefault() IsNot Nothing AndAlso
                            (startTime <> objStatusHistoryList.FirstOrDefault().dbStartTime OrElse
                            endTime <> objStatusHistoryList.FirstOrDefault().dbEndTime) Then

            objBLInspectionCommunication.InsertInspectionCommunicationOnScheduleChange(scheduleId, loginUserId)

        End If

        If loginUserId <> 0 Then


            ' A real reassignment goes in this order: a SANS delete for the old technician, the
            ' timing update with the new technician, then a new mapping. SendEmail is asked
            ' separately before each notification.
            If technicoId <> 0 AndAlso technicoId <> ptechnicoid Then

                If SendEmail(scheduleId, "SCUD") Then
                    ' This makes the delete call see the previous technician rather than the one
                    ' being assigned.
                    objScheduleData.TechnicoId = ptechnicoid
                    AgendamentorDeleteViaSANS(scheduleId, loginUserId, objScheduleData, objStatusHistoryList)
                End If

                ' This runs whatever SendEmail returned, even when the times are unchanged.
                d.UpdateScheduleTiming(scheduleId, startTime, endTime, technicoId)


                If SendEmail(scheduleId, "SCUD") Then
                    AgendamentorNewTechnicoMappingViaSANS(scheduleId, technicoId, loginUserId, "SCNEW")
                End If
                BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, GetDBString("lbl_InspectionReSchedule", "Inspection re-scheduled"), loginUserId, False)
            Else


                ' Without a technician switch, nothing is written unless the times differ from the
                ' baseline.
                If objStatusHistoryList.Count > 0 AndAlso objStatusHistoryList.FirstOrDefault() IsNot Nothing AndAlso
                            (startTime <> objStatusHistoryList.FirstOrDefault().dbStartTime OrElse
                            endTime <> objStatusHistoryList.FirstOrDefault().dbEndTime) Then


                    d.UpdateScheduleTiming(scheduleId, startTime, endTime, technicoId)

                    ' This branch is reached when technicoId is 0 but a stored technician exists,
                    ' e.g. technicoId 0 and ptechnicoid 7 maps technician 7.
                    If technicoId <> ptechnicoid Then
                        If SendEmail(scheduleId, "SCUD") Then
                            AgendamentorNewTechnicoMappingViaSANS(scheduleId, ptechnicoid, loginUserId, "SCUD")
                        End If

                    Else

                        If SendEmail(scheduleId, "SCUD") Then
                            AgendamentorNewTechnicoMappingViaSANS(scheduleId, technicoId, loginUserId, "SCUD")
                        End If
                    End If
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, GetDBString("lbl_InspectionReSchedule", "Inspection re-scheduled"), loginUserId, False)
                End If

            End If
            Return True
        Else
            ' Without a login user, only the timing is written; there are no notifications,
            ' communication or history.
            Return d.UpdateScheduleTiming(scheduleId, startTime, endTime, technicoId)
        End If
    End Function
    Public Function UpdateAgendamentor(ByVal pAgendamentor As BLAgendamentor) As Boolean
        Dim returnValue As Boolean = 1
        ' Every listed field is copied as it stands, so Nothing values in the business object
        ' reach the update unchanged.
        returnValue = DLAgendamentor.UpdateAgendamentor(New DormeVelAgendamentor With {.AgendamentorId = pAgendamentor.dbAgendamentorId, .ProjectServiceId = pAgendamentor.dbProjectServiceId, .Price = pAgendamentor.dbPrice,
                                                                                     .VATPercent = pAgendamentor.dbVATPercent, .TechnicoId = pAgendamentor.dbTechnicoId, .ID_EmployeeBasic_Salesman = pAgendamentor.dbID_EmployeeBasic_Salesman,
                                                                                     .ID_Establishment_InvoiceAddress = pAgendamentor.dbID_Establishment_InvoiceAddress, .ModifiedUserId = pAgendamentor.dbModifiedUserId,
                                                                                     .InspectionType = pAgendamentor.dbInspectionType, .ID_PI_RequestType = pAgendamentor.dbID_PI_RequestType, .DistributorRequired = pAgendamentor.dbDistributorRequired,
                                                                                     .DistributorVisitDate = pAgendamentor.dbDistributorVisitDate, .PreferencedDate = pAgendamentor.dbPreferencedDate,
                                                                                     .ConsumerNo = pAgendamentor.dbConsumerNo, .SupplierNo = pAgendamentor.dbSupplierNo, .ServiceNo = pAgendamentor.dbServiceNo, .ScheduleDate = pAgendamentor.dbScheduleDate,
                                                                                     .StartTime = pAgendamentor.dbStartTime, .EndTime = pAgendamentor.dbEndTime})


        ' The first conditions use non-short-circuit And, so all of them are evaluated. The status
        ' moves to schedule-allocated only for a positive id with a date and both times, from
        ' ProjectCreated or ProjectError.
        If pAgendamentor.dbAgendamentorId > 0 And pAgendamentor.dbScheduleDate IsNot Nothing And pAgendamentor.dbStartTime IsNot Nothing And pAgendamentor.dbEndTime IsNot Nothing AndAlso (pAgendamentor.dbStatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProjectCreated OrElse pAgendamentor.dbStatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProjectError) Then
            BLStatusMaintenance.UpdateStatus(pAgendamentor.dbAgendamentorId, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated)
        End If



        ' Reflects only the field update, not the status change.
        Return returnValue
    End Function

    Public Function GetProjectSchedulesMaxRowNoByProjectObjectID(ByVal pObjectID As Long) As Long
        Dim CH As New BrareVio
        ' The cast to Long? makes Max over no rows return Nothing instead of throwing, so an
        ' object with no schedules gives 0.
        Dim rowNo As Long? = (From a In CH.DormeVelAgendamentors Where a.ProjectObjectId = pObjectID Select r = CType(a.RowNo, Nullable(Of Long))).Max()
        If rowNo Is Nothing Then
            rowNo = 0
        End If
        Return rowNo
    End Function


    Public Function GetProjectSchedulesCodeByProjectObjectID(ByVal pObjectID As Long) As List(Of BLAgendamentor)
        Dim CH As New BrareVio
        ' Pairs each code with its schedule id, highest id first.
        Return (From a In CH.DormeVelAgendamentors Where a.ProjectObjectId = pObjectID Select a Select New BLAgendamentor With {.dbCode = a.Code, .dbAgendamentorId = a.AgendamentorId} Distinct).OrderByDescending(Function(x) x.dbAgendamentorId).ToList()
    End Function


End Class
