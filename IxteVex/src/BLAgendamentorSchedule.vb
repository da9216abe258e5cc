' Plans the slots in which a technician can work off a load of hours, filling the gaps between
' existing bookings one day at a time around a fixed working window and lunch break, and saves or
' deletes the resulting bookings. The finders read the technician's bookings and the first setup
' row, clear the thread-static slot list, and pass everything to the recursive GetScheduleDate.
' GetScheduleDate appends slots and moves on to the next weekday until the load is used up.
' getStartDatePaging adds clash checks against stored timings, fills each slot's hours with
' WorkingHours, sorts by end time, applies an optional dynamic filter and pages the result. Save
' and delete go through DLAgendamentor, then send notifications and update status records.
Imports System.Configuration
Imports BralaVex
Imports System.ServiceModel.Web
Imports LORLARIA.Logging
Imports LORLARIA.Connector
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports TaskManager

''' <summary>
''' Each instance is one slot holding a start, an end and its net hours, while the Shared members do
''' the planning and the persistence.
''' </summary>
<DataContract()> _
Public Class BLAgendamentorSchedule
    Inherits BaseBusiness
#Region "---------------------------Properties-----------------------------------"

    ''' <summary>
    ''' One per thread, so requests served side by side keep their own. Each public finder
    ''' replaces it before a search and GetScheduleDate appends to it.
    ''' </summary>
    <ThreadStatic()> Private Shared dtScheduleDateList As List(Of BLAgendamentorSchedule)

    ''' <summary>
    ''' Full date and time of the slot start: the day's start, the requested time, or the end of an
    ''' earlier booking.
    ''' </summary>
    <DataMember()> _
    Public Property dbStartTime() As Nullable(Of DateTime)


    <DataMember()> _
   Public Property dbEndTime() As Nullable(Of DateTime)


    ''' <summary>
    ''' Net working hours of the slot, filled only by getStartDatePaging through WorkingHours;
    ''' getStartDate leaves it Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbHours() As Nullable(Of Double)
#End Region

#Region "---------------------------Private Methods------------------------------"

    ''' <summary>
    ''' Method To Calculate Working Hours
    ''' </summary>
    ''' <param name="startTime">Start Time</param>
    ''' <param name="endTime">End Time</param>
    ''' <returns>Work Hours</returns>
    ''' <remarks></remarks>
    Private Shared Function WorkingHours(ByVal startTime As DateTime, ByVal endTime As DateTime) As Double
        Dim iqSetup As New List(Of BLSetup)
        Dim L_LunchHours As Double
        Dim hours As Double
        ' Only the first setup row's lunch times are used, so an empty setup list makes Item(0)
        ' throw.
        iqSetup = BLSetup.GetSetupData()

        ' The lunch length is taken off only when the slot starts before lunch starts and ends
        ' after lunch ends, comparing times of day. For example, 08:00–17:00 with lunch
        ' 12:00–13:00 gives 9 − 1 = 8. A start exactly at lunch start falls through to the plain
        ' difference.
        If startTime.TimeOfDay < Convert.ToDateTime((iqSetup.Item(0).dbLunchStartTime)).TimeOfDay Then
            If endTime.TimeOfDay > Convert.ToDateTime((iqSetup.Item(0).dbLunchEndTime)).TimeOfDay Then
                L_LunchHours = ((iqSetup.Item(0).dbLunchEndTime.Value.TimeOfDay - iqSetup.Item(0).dbLunchStartTime.Value.TimeOfDay).TotalMinutes / 60)
                hours = (endTime.TimeOfDay - startTime.TimeOfDay).TotalMinutes / 60 - L_LunchHours
            Else
                ' Here the full DateTime difference is used, so dates count, whereas the branch
                ' above compares times of day only.
                hours = (endTime - startTime).TotalHours
            End If
        Else
            hours = (endTime - startTime).TotalHours
        End If

        ' Format rounds to two decimals and returns a string, which is converted back to Double on
        ' return; for example, 7.456 becomes 7.46.
        Return Format(hours, "###0.00")
    End Function

    ''' <summary>
    ''' Compares times of day only, ignoring both dates; 17:00 minus 08:30 gives 8.5, and an earlier
    ''' maxDate gives a negative result.
    ''' </summary>
    Private Shared Function GetTimeDifferenceForSameDate(ByVal maxDate As Date, ByVal minDate As Date) As Double
        Return (maxDate.TimeOfDay - minDate.TimeOfDay).TotalMinutes / 60
    End Function

    ''' <summary>
    ''' True when the span touches lunch in any of three ways: it starts before lunch and ends at or
    ''' after lunch's end, it starts strictly inside lunch, or it ends strictly inside lunch. With
    ''' lunch 12:00–13:00, the spans 11:00–13:00, 12:30–14:00 and 11:00–12:30 are true, while
    ''' 12:00–14:00 and 10:00–12:00 are false because of the strict bounds.
    ''' </summary>
    Private Shared Function CheckDatesOccursInLunchIntervals(ByVal startTime As Date, ByVal endTime As Date, ByVal lunchStartTime As Date, ByVal lunchEndTime As Date) As Boolean
        Dim isDateOccursInLunchInvtervals As Boolean = False
        If startTime.TimeOfDay < lunchStartTime.TimeOfDay Then
            If endTime.TimeOfDay >= lunchEndTime.TimeOfDay Then
                isDateOccursInLunchInvtervals = True
            End If
        End If
        If startTime.TimeOfDay > lunchStartTime.TimeOfDay Then
            If startTime.TimeOfDay < lunchEndTime.TimeOfDay Then
                isDateOccursInLunchInvtervals = True
            End If
        End If
        If endTime.TimeOfDay > lunchStartTime.TimeOfDay Then
            If endTime.TimeOfDay < lunchEndTime.TimeOfDay Then
                isDateOccursInLunchInvtervals = True
            End If
        End If
        Return isDateOccursInLunchInvtervals
    End Function

    ''' <summary>
    ''' Uses up carga hours on scheduleDate, appending slots to dtScheduleDateList, then calls
    ''' itself for the next weekday while load remains, so there is one call per visited day. The
    ''' time arguments carry only a time of day. isFirstIterrative is True only on the first day,
    ''' where the time part of scheduleDate limits the earliest start.
    ''' </summary>
    Private Shared Sub GetScheduleDate(ByVal scheduleDate As DateTime, ByVal carga As Double, ByVal iqAgendamentotTiming As List(Of DormeVelAgendamentorTiming), ByVal defaultStartTime As DateTime, ByVal defaultEndTime As DateTime, ByVal lunchStartTime As DateTime, ByVal lunchEndTime As DateTime, ByVal isFirstIterrative As Boolean)
        Try
            Dim dtSchedule As BLAgendamentorSchedule
            ' Net daily capacity: with 08:00–17:00 and lunch 12:00–13:00, workHours is 9 − 1 = 8.
            Dim workHours As Double = GetTimeDifferenceForSameDate(defaultEndTime, defaultStartTime)

            Dim lunchHours As Double = GetTimeDifferenceForSameDate(lunchEndTime, lunchStartTime)
            workHours -= lunchHours

            ' Only this date's bookings are taken, in start order, so the loop below can walk the
            ' gaps between them from left to right.
            Dim currentDayAgendamentList As List(Of DormeVelAgendamentorTiming) = (From b In iqAgendamentotTiming Where b.ScheduleDate.Value.Date = scheduleDate.Date Order By b.StartTime).ToList()
            If (currentDayAgendamentList.Count > 0) Then
                ' The booked total is compared with the gross day length (workHours + lunchHours).
                ' A day booked for at least that long gets no slot, and the load passes to the
                ' next day.
                If currentDayAgendamentList.Sum(Function(a) GetTimeDifferenceForSameDate(a.EndTime, a.StartTime)) < workHours + lunchHours Then
                    ' Cursor marking the next free moment, placed on this date at the day's start
                    ' with seconds dropped.
                    Dim L_NewStartDateTime As Date = New Date(scheduleDate.Year, scheduleDate.Month, scheduleDate.Day, defaultStartTime.Hour, defaultStartTime.Minute, 0)
                    ' On the first day the cursor starts no earlier than the requested time.
                    If (isFirstIterrative AndAlso (scheduleDate.TimeOfDay >= L_NewStartDateTime.TimeOfDay)) Then
                        L_NewStartDateTime = scheduleDate
                    End If
                    ' Example with day 08:00–17:00, lunch 12:00–13:00, one booking 09:00–10:00 and
                    ' carga 3 on a later day: the 08:00–09:00 gap becomes a slot and leaves carga
                    ' 2, the cursor moves to 10:00, and the tail step below adds 10:00–12:00.
                    For Each agendamentorTiming In currentDayAgendamentList
                        dtSchedule = New BLAgendamentorSchedule()
                        Dim IsDateOccursInLunchInvtervals As Boolean = False
                        ' The gap is kept in fractional hours, so 1.5 stays 1.5 and a
                        ' 30-minute gap counts as 0.5.
                        Dim timeDifference As Double = GetTimeDifferenceForSameDate(agendamentorTiming.StartTime, L_NewStartDateTime)
                        ' A gap that contains lunch is worth lunchHours less.
                        If CheckDatesOccursInLunchIntervals(L_NewStartDateTime, agendamentorTiming.StartTime, lunchStartTime, lunchEndTime) Then
                            timeDifference -= lunchHours
                            IsDateOccursInLunchInvtervals = True
                        End If
                        If timeDifference > 0 Then
                            ' On the first day a gap is used only when the booking after it starts
                            ' at or after the requested time; earlier gaps are skipped, but the
                            ' cursor still advances.
                            If (isFirstIterrative = False) Or (isFirstIterrative AndAlso CDate(agendamentorTiming.StartTime).TimeOfDay >= scheduleDate.TimeOfDay) Then

                                dtSchedule.dbStartTime = L_NewStartDateTime
                                ' A load larger than the gap fills it up to the booking. Otherwise
                                ' the slot ends carga hours after the cursor, moved later by lunch
                                ' when the gap held it. Adding lunchHours back keeps carga minus
                                ' timeDifference below zero, so the loop ends.
                                If carga - timeDifference > 0 Then
                                    dtSchedule.dbEndTime = agendamentorTiming.StartTime
                                Else
                                    dtSchedule.dbEndTime = dtSchedule.dbStartTime.Value.AddHours(carga)
                                    If IsDateOccursInLunchInvtervals Then
                                        dtSchedule.dbEndTime = dtSchedule.dbEndTime.Value.AddMinutes(lunchHours * 60)
                                        timeDifference += lunchHours
                                    End If
                                End If
                                dtScheduleDateList.Add(dtSchedule)
                                carga -= timeDifference
                                If carga <= 0 Then
                                    Exit For
                                End If
                            End If
                        End If
                        ' The cursor jumps to the end of each booking whether or not a slot was
                        ' made, so adjacent or overlapping bookings leave no gap.
                        L_NewStartDateTime = agendamentorTiming.EndTime
                        If (isFirstIterrative AndAlso (scheduleDate.TimeOfDay >= L_NewStartDateTime.TimeOfDay)) Then
                            L_NewStartDateTime = scheduleDate
                        End If
                    Next
                    ' Whatever load remains goes into the stretch between the last booking's end
                    ' and the day's end.
                    If carga > 0 Then
                        Dim timeDifference As Double = GetTimeDifferenceForSameDate(defaultEndTime, L_NewStartDateTime)
                        Dim L_endSchedule As DateTime
                        Dim IsDateOccursInLunchInvtervals As Boolean = False
                        ' The tentative end is the earlier of cursor + carga and the day's end,
                        ' and it first serves to test for lunch.
                        If carga < timeDifference Then
                            L_endSchedule = L_NewStartDateTime.AddHours(carga)
                        Else
                            L_endSchedule = L_NewStartDateTime.AddHours(timeDifference)
                        End If
                        If CheckDatesOccursInLunchIntervals(L_NewStartDateTime, L_endSchedule, lunchStartTime, lunchEndTime) Then
                            timeDifference -= lunchHours
                            IsDateOccursInLunchInvtervals = True
                        End If
                        If timeDifference > 0 Then
                            dtSchedule = New BLAgendamentorSchedule()
                            dtSchedule.dbStartTime = L_NewStartDateTime
                            ' When the load exceeds the net tail, the slot runs to the day's end
                            ' on the cursor's date. Otherwise it ends at the tentative end, moved
                            ' later by lunch if lunch lies inside.
                            If carga > timeDifference Then
                                dtSchedule.dbEndTime = New Date(L_NewStartDateTime.Year, L_NewStartDateTime.Month, L_NewStartDateTime.Day, defaultEndTime.Hour, defaultEndTime.Minute, 0)
                            Else
                                If IsDateOccursInLunchInvtervals Then
                                    L_endSchedule = L_endSchedule.AddHours(lunchHours)
                                End If
                                dtSchedule.dbEndTime = L_endSchedule
                            End If
                            ' carga can go negative here; any value at or below zero stops the
                            ' recursion.
                            carga -= timeDifference
                            dtScheduleDateList.Add(dtSchedule)
                        End If
                    End If
                End If
            Else
                ' No bookings on this date, so the whole working window is free.
                dtSchedule = New BLAgendamentorSchedule()
                Dim defaultStartTime2 As Date = defaultStartTime
                ' availableHours starts as the day's net work hours and serves as the capacity of
                ' this free day.
                Dim availableHours As Double = workHours
                ' defaultStartTime holds only a time on the zero date, so its OLE Automation value
                ' is a fraction of a day (0.3333 for 08:00), and AddDays puts that time on
                ' scheduleDate's date.
                dtSchedule.dbStartTime = scheduleDate.Date.AddDays(defaultStartTime.ToOADate())

                If isFirstIterrative Then
                    ' When the request falls after the day's start, the morning up to it is taken
                    ' off the capacity, less lunch if that morning held it. For example, with
                    ' 08:00–17:00, lunch 12:00–13:00 and a request at 14:00, 6 − 1 = 5 hours are
                    ' lost, so availableHours is 8 − 5 = 3 and the slot starts at 14:00.
                    If scheduleDate.TimeOfDay > defaultStartTime.TimeOfDay Then
                        Dim dtLastDate As Date = New Date(defaultStartTime.Year, defaultStartTime.Month, defaultStartTime.Day, scheduleDate.Hour, scheduleDate.Minute, defaultStartTime.Second)
                        Dim newLunchHours As Double = GetTimeDifferenceForSameDate(dtLastDate, defaultStartTime)
                        If CheckDatesOccursInLunchIntervals(defaultStartTime, dtLastDate, lunchStartTime, lunchEndTime) Then
                            newLunchHours -= lunchHours
                        End If
                        availableHours -= newLunchHours
                        dtSchedule.dbStartTime = scheduleDate
                        defaultStartTime2 = New Date(defaultStartTime.Year, defaultStartTime.Month, defaultStartTime.Day, scheduleDate.Hour, scheduleDate.Minute, defaultStartTime.Second)
                    End If
                End If
                ' A request at or after the day's end leaves no capacity: that day gets no slot and the
                ' whole load moves on to the next day.
                If availableHours > 0 Then
                    Dim isDateOccursInLunchInvtervals2 As Boolean = False
                    ' The lunch test uses start + carga even when carga exceeds capacity; its
                    ' result matters only in the branch that ends the slot at start + carga.
                    If CheckDatesOccursInLunchIntervals(dtSchedule.dbStartTime.Value, dtSchedule.dbStartTime.Value.AddHours(carga), lunchStartTime, lunchEndTime) Then
                        isDateOccursInLunchInvtervals2 = True
                    End If
                    ' A load above capacity fills the day to its end, using the same day-fraction
                    ' step with the end time. Otherwise the slot ends carga hours after
                    ' defaultStartTime2, which is the day's start or, on the first day, the
                    ' request time, plus lunch if it falls inside.
                    If carga > availableHours Then
                        dtSchedule.dbEndTime = scheduleDate.Date.AddDays(defaultEndTime.ToOADate())
                    Else
                        dtSchedule.dbEndTime = scheduleDate.Date.AddDays(defaultStartTime2.ToOADate()).AddHours(carga)
                        If isDateOccursInLunchInvtervals2 Then

                            dtSchedule.dbEndTime = dtSchedule.dbEndTime.Value.AddHours(lunchHours)
                        End If
                    End If
                    ' carga drops by the whole capacity even when less was used, so a load that
                    ' fits ends at or below zero.
                    carga -= availableHours

                    dtScheduleDateList.Add(dtSchedule)
                End If
            End If

            ' Remaining load moves to the next day; a Saturday passes through both checks to
            ' Monday, and a Sunday moves to Monday. The carried time of day is unused later
            ' because isFirstIterrative is then False.
            If carga > 0 Then
                scheduleDate = scheduleDate.AddDays(1)
                If (scheduleDate.DayOfWeek = DayOfWeek.Saturday) Then
                    scheduleDate = scheduleDate.AddDays(1)
                End If
                If (scheduleDate.DayOfWeek = DayOfWeek.Sunday) Then
                    scheduleDate = scheduleDate.AddDays(1)
                End If
                GetScheduleDate(scheduleDate, carga, iqAgendamentotTiming, defaultStartTime, defaultEndTime, lunchStartTime, lunchEndTime, False)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Requires at least one setup row; without one iqSetupTimings is Nothing and the lines below
    ''' throw. Returns the thread's list, one entry per slot, across as many weekdays as Carga needs.
    ''' </summary>
    Public Shared Function getStartDate(ByVal technicoId As Integer, ByVal ScheduleDate As DateTime, ByVal Carga As Double) As List(Of BLAgendamentorSchedule)
        ' The technician's existing bookings from the requested date, around which the free gaps
        ' are found.
        Dim iqAgendamentotTiming As List(Of DormeVelAgendamentorTiming) = DLAgendamentor.getAgendamentorTimingDate(technicoId, ScheduleDate.Date).ToList()
        Dim iqSetupTimings = BLSetup.GetQuery().Select(Function(a) a).FirstOrDefault()

        ' Each setup time is placed on the zero date with only its time of day, as
        ' GetScheduleDate's day-fraction and time-of-day arithmetic expects; a missing value
        ' becomes midnight.
        Dim defaultStartTime As Date = Nothing
        defaultStartTime = defaultStartTime.Add(iqSetupTimings.Starttime.GetValueOrDefault.TimeOfDay)
        Dim defaultEndTime As Date = Nothing
        defaultEndTime = defaultEndTime.Add(iqSetupTimings.Endtime.GetValueOrDefault.TimeOfDay)
        Dim lunchStartTime As Date = Nothing
        lunchStartTime = lunchStartTime.Add(iqSetupTimings.LunchStartTime.GetValueOrDefault.TimeOfDay)
        Dim lunchEndTime As Date = Nothing
        lunchEndTime = lunchEndTime.Add(iqSetupTimings.LunchEndTime.GetValueOrDefault.TimeOfDay)
        dtScheduleDateList = New List(Of BLAgendamentorSchedule)

        GetScheduleDate(ScheduleDate, Carga, iqAgendamentotTiming, defaultStartTime, defaultEndTime, lunchStartTime, lunchEndTime, True)
        Return dtScheduleDateList
    End Function

    ''' <summary>
    ''' Returns one page of slots and reports the total through recordCount. The two ByRef flags are
    ''' only ever set to True here, so they keep whatever value the caller passed in otherwise.
    ''' </summary>
    Public Shared Function getStartDatePaging(ByVal p_AgendamentorID As Integer, ByVal technicoId As Integer?, ByVal ScheduleDate As DateTime, ByVal Carga As Double, _
       ByVal pageIndex As Integer, ByVal pageSize As Integer, _
       ByRef recordCount As Integer, _
       ByVal filterContition As String, ByVal p_Projectid As Integer, _
       ByVal p_ProjectObjectId As Long, ByVal p_ChecklistId As Long, ByRef P_AlreadyRecordExist As Boolean, ByVal p_EditMode As Boolean, ByRef P_AlreadyRecordExistForDiffTech As Boolean) As List(Of BLAgendamentorSchedule)
        Dim iqAgendamentotTiming As New List(Of DormeVelAgendamentorTiming)
        Dim iqAgendamentotTimingByProject As New List(Of DormeVelAgendamentorTiming)
        Dim iqDate As New List(Of DateTime)
        Dim P_IsDateFlag As Boolean = False
        ' An existing agendamentor reads only its own timings for this project, object and
        ' checklist.
        If p_AgendamentorID > 0 Then
            iqAgendamentotTiming = DLAgendamentor.getAgendamentorTimingDateProjectIdWise(technicoId, ScheduleDate.Date, p_Projectid, p_ProjectObjectId, p_ChecklistId, p_AgendamentorID).ToList()
        ElseIf (Carga = 0) Or (p_EditMode = False) Then
            iqAgendamentotTiming = DLAgendamentor.getAgendamentorTimingDateProjectIdWise(technicoId, ScheduleDate.Date, p_Projectid, p_ProjectObjectId, p_ChecklistId, 0).ToList()
            If iqAgendamentotTiming.Count = 0 And (p_EditMode = False) Then
                iqAgendamentotTiming = DLAgendamentor.getAgendamentorTimingDate(technicoId, ScheduleDate.Date).ToList()
            End If
        Else
            iqAgendamentotTiming = DLAgendamentor.getAgendamentorTimingDate(technicoId, ScheduleDate.Date).ToList()
        End If
        Dim iqSetupTimings = BLSetup.GetQuery().Select(Function(a) a).FirstOrDefault()

        Dim defaultStartTime As Date = Nothing
        defaultStartTime = defaultStartTime.Add(iqSetupTimings.Starttime.GetValueOrDefault.TimeOfDay)
        Dim defaultEndTime As Date = Nothing
        defaultEndTime = defaultEndTime.Add(iqSetupTimings.Endtime.GetValueOrDefault.TimeOfDay)
        Dim lunchStartTime As Date = Nothing
        lunchStartTime = lunchStartTime.Add(iqSetupTimings.LunchStartTime.GetValueOrDefault.TimeOfDay)
        Dim lunchEndTime As Date = Nothing
        lunchEndTime = lunchEndTime.Add(iqSetupTimings.LunchEndTime.GetValueOrDefault.TimeOfDay)
        dtScheduleDateList = New List(Of BLAgendamentorSchedule)
        '-------------- Logic for the calculation of carga for the selected Date------------------------------------------------
        If (p_AgendamentorID > 0) And (iqAgendamentotTiming.Count > 0) Then
            dtScheduleDateList = (From a In iqAgendamentotTiming Select New BLAgendamentorSchedule() With {.dbEndTime = a.EndTime, .dbStartTime = a.StartTime}).ToList()
        ElseIf Carga = 0 Then
            dtScheduleDateList = (From a In iqAgendamentotTiming Select New BLAgendamentorSchedule() With {.dbEndTime = a.EndTime, .dbStartTime = a.StartTime}).ToList()
        ElseIf (Carga > 0) And (iqAgendamentotTiming.Count > 0) And (p_EditMode = False) Then
            Dim newAgendamentorTiming As List(Of DormeVelAgendamentorTiming) = iqAgendamentotTimingByProject
            newAgendamentorTiming = iqAgendamentotTiming
            iqAgendamentotTiming = (From a In iqAgendamentotTiming Where False).ToList()
            GetScheduleDate(ScheduleDate, Carga, iqAgendamentotTiming, defaultStartTime, defaultEndTime, lunchStartTime, lunchEndTime, True)
            ' A clash with another technician only sets the flag; the planned slots remain.
            iqAgendamentotTimingByProject = DLAgendamentor.getAgendamentorTimingDateProjectIdForDiffTech(technicoId, ScheduleDate.Date, p_Projectid, p_ProjectObjectId, p_ChecklistId, p_AgendamentorID).ToList()
            '---------- Code added for allow different technicain to schedule the CP/ CL on same day-------------
            If iqAgendamentotTimingByProject.Count > 0 Then
                P_IsDateFlag = False
                ' A clash means the same date, with the slot's start or end inside a booking,
                ' compared as zero-padded "HH:mm" strings with inclusive bounds. A slot that
                ' encloses a booking without either end inside it does not count. The other
                ' technicians' bookings of this item are the ones tested.
                For Each iqsch In iqAgendamentotTimingByProject
                    If (From a In dtScheduleDateList
                        Where (a.dbStartTime.Value.Date = iqsch.StartTime.Value.Date _
                                And ((Format(a.dbStartTime.Value, "HH:mm") >= Format(iqsch.StartTime.Value, "HH:mm") And Format(a.dbStartTime.Value, "HH:mm") <= Format(iqsch.EndTime.Value, "HH:mm")) Or _
                                    (Format(a.dbEndTime.Value, "HH:mm") >= Format(iqsch.StartTime.Value, "HH:mm") And Format(a.dbEndTime.Value, "HH:mm") <= Format(iqsch.EndTime.Value, "HH:mm"))))).Count > 0 Then
                        P_IsDateFlag = True
                        Exit For
                    End If
                Next
                If P_IsDateFlag Then
                    P_AlreadyRecordExistForDiffTech = True
                End If
            End If
            P_IsDateFlag = False
            ' The item's own timings are kept aside as the replacement result in case the plan
            ' clashes.
            iqAgendamentotTiming = (From b In newAgendamentorTiming Where b.DormeVelAgendamentor.ProjectId = p_Projectid And b.DormeVelAgendamentor.ProjectObjectId = p_ProjectObjectId And b.DormeVelAgendamentor.ProjectServiceId = p_ChecklistId).ToList()
            ' This test runs against every loaded timing, not only the item's. On a clash, the
            ' planned slots give way to the item's stored timings.
            For Each iqsch In newAgendamentorTiming
                If (From a In dtScheduleDateList
                    Where (a.dbStartTime.Value.Date = iqsch.StartTime.Value.Date _
                            And ((Format(a.dbStartTime.Value, "HH:mm") >= Format(iqsch.StartTime.Value, "HH:mm") And Format(a.dbStartTime.Value, "HH:mm") <= Format(iqsch.EndTime.Value, "HH:mm")) Or _
                                (Format(a.dbEndTime.Value, "HH:mm") >= Format(iqsch.StartTime.Value, "HH:mm") And Format(a.dbEndTime.Value, "HH:mm") <= Format(iqsch.EndTime.Value, "HH:mm"))))).Count > 0 Then
                    P_IsDateFlag = True
                    Exit For
                End If
            Next
            If P_IsDateFlag Then
                P_AlreadyRecordExist = True
                dtScheduleDateList = (From a In iqAgendamentotTiming Select New BLAgendamentorSchedule() With {.dbEndTime = a.EndTime, .dbStartTime = a.StartTime}).ToList()
            End If
        Else
            ' Reached with a nonzero load when in edit mode or when no timings were loaded;
            ' planning works around the loaded bookings.
            GetScheduleDate(ScheduleDate, Carga, iqAgendamentotTiming, defaultStartTime, defaultEndTime, lunchStartTime, lunchEndTime, True)

            iqAgendamentotTimingByProject = DLAgendamentor.getAgendamentorTimingDateProjectIdForDiffTech(technicoId, ScheduleDate.Date, p_Projectid, p_ProjectObjectId, p_ChecklistId, p_AgendamentorID).ToList()

            '---------- Code added for allow different technicain to schedule the CP/ CL on same day-------------
            If iqAgendamentotTimingByProject.Count > 0 Then
                P_IsDateFlag = False
                ' Here any booking by another technician on a planned slot's date counts, whatever
                ' its times, and empties the result.
                For Each iqsch In iqAgendamentotTimingByProject
                    If (From a In dtScheduleDateList
                        Where (a.dbStartTime.Value.Date = iqsch.StartTime.Value.Date)).Count > 0 Then
                        P_IsDateFlag = True
                        Exit For
                    End If
                Next
                If P_IsDateFlag Then
                    dtScheduleDateList = (From a In dtScheduleDateList Where False).ToList()
                    P_AlreadyRecordExistForDiffTech = True

                End If
            End If
        End If

        ' dbHours is filled for every returned slot; a missing start or end falls back to what
        ' GetCurrentDateTime returns.
        For Each agendamentorSchedule In dtScheduleDateList
            agendamentorSchedule.dbHours = WorkingHours(agendamentorSchedule.dbStartTime.GetValueOrDefault(GetCurrentDateTime(Date.MinValue, 0)), agendamentorSchedule.dbEndTime.GetValueOrDefault(GetCurrentDateTime(Date.MinValue, 0)))
        Next
        ' Sorting by end time happens before paging, so pages follow end order.
        dtScheduleDateList = (From a In dtScheduleDateList Order By a.dbEndTime).ToList
        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 slots and returns the
        ' next 10. recordCount holds the total before paging.
        If filterContition = String.Empty Then
            recordCount = dtScheduleDateList.Count
            dtScheduleDateList = dtScheduleDateList.Skip(pageIndex * pageSize).Take(pageSize).ToList()
        Else
            ' filterContition is a System.Linq.Dynamic.Core expression over the slot properties,
            ' such as dbHours > 2; the count and the page apply the same filter.
            recordCount = (dtScheduleDateList.AsQueryable().Where(filterContition)).Count
            dtScheduleDateList = (dtScheduleDateList.AsQueryable().Where(filterContition)).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If

        '-----------------------------------------------------------------------------------------------------------------------------
        Return dtScheduleDateList
    End Function

#Region "------------------------------------------------------DELETE Agendamentor-----------------------------------"

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="pAgendamentorId">Agendamentor Id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteAgendamentorTimingsNew(ByVal pAgendamentorId As Long) As Boolean
        Try
            Dim dataContext As New BrareVio

            Dim l_SendEmailSwitchGlobalFormat As String = ConfigurationManager.AppSettings("Format")
            Dim l_iqAgendamentor As DormeVelAgendamentor = Nothing
            ' Only the timings are deleted, and the agendamentor row is read afterwards for the
            ' notification. Returns False when the data layer reports no deletion, and True
            ' otherwise, even when no notification is sent.
            If DLAgendamentor.DeleteAgendamentorTimingsNew(pAgendamentorId) Then
                l_iqAgendamentor = (From a In dataContext.DormeVelAgendamentors
                      Where a.AgendamentorId = pAgendamentorId).FirstOrDefault()
                Dim iqAgendementiTiming As List(Of BLAgendamentorTimings) = BLAgendamentorTimings.GetAgendamentorTimingsReport(pAgendamentorId).ToList()
                ' Notification runs only when the Format setting is FORMAT2 in any letter case and
                ' the row was found; SendEmail with SCRM decides whether the SANS call follows.
                If l_iqAgendamentor IsNot Nothing AndAlso Not String.IsNullOrEmpty(l_SendEmailSwitchGlobalFormat) AndAlso l_SendEmailSwitchGlobalFormat.ToUpper = "FORMAT2" Then
                    If BLAgendamentor.SendEmail(pAgendamentorId, "SCRM") Then
                        BLAgendamentor.AgendamentorDeleteViaSANS(pAgendamentorId, l_iqAgendamentor.TechnicoId, l_iqAgendamentor, iqAgendementiTiming)
                    End If

                End If
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes the timings and then, only if that succeeded, the agendamentor itself; the function
    ''' returns True in every case.
    ''' </summary>
    Public Shared Function DeleteAgendamentorNew(ByVal pAgendamentorId As Integer, ByVal pLoginUser As Integer, Optional ByVal plstAgendamentorTiming As List(Of BLAgendamentorTimings) = Nothing) As Boolean

        Dim dataContext As New BrareVio

        ' Read before deletion, so the project, object and agendamentor details remain available
        ' for the notification and the status history.
        Dim l_iqProjectIdAgendamentor As DormeVelAgendamentor = DLAgendamentor.GetProjectIdAgendamentor(pAgendamentorId)
        Dim l_SendEmailSwitchGlobalFormat As String = ConfigurationManager.AppSettings("Format")
        If DLAgendamentor.DeleteAgendamentorTimingsNew(pAgendamentorId) AndAlso DLAgendamentor.DeleteAgendamentorNew(pAgendamentorId) Then

            If Not String.IsNullOrEmpty(l_SendEmailSwitchGlobalFormat) AndAlso l_SendEmailSwitchGlobalFormat.ToUpper = "FORMAT2" Then
                If BLAgendamentor.SendEmail(pAgendamentorId, "SCRM") Then
                    ' plstAgendamentorTiming is optional and passed on unchanged, so the
                    ' notification may receive Nothing.
                    BLAgendamentor.AgendamentorDeleteViaSANS(pAgendamentorId, pLoginUser, l_iqProjectIdAgendamentor, plstAgendamentorTiming)
                End If

            End If

        End If
        ' The status history changes whenever the record was found with a positive ProjectId,
        ' whatever the deletions returned: the ScheduleAllocated entry for this agendamentor is
        ' removed and a ScheduleDeleted entry is added.
        If l_iqProjectIdAgendamentor IsNot Nothing Then
            If l_iqProjectIdAgendamentor.ProjectId > 0 Then
                'Deleted record against for Checklist procedure 
                BLStatusHistory.DeleteInStatusHistoryForObjects(l_iqProjectIdAgendamentor.ProjectId.Value, l_iqProjectIdAgendamentor.ProjectObjectId, l_iqProjectIdAgendamentor.ProjectServiceId.Value, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated, l_iqProjectIdAgendamentor.AgendamentorId)
                ' Insert record against for Checklist procedure
                BLStatusHistory.InsertStatusHistory(l_iqProjectIdAgendamentor.AgendamentorId, l_iqProjectIdAgendamentor.ProjectId, l_iqProjectIdAgendamentor.ProjectObjectId, l_iqProjectIdAgendamentor.ProjectServiceId, BLStatusInformation.StatusInformation.AgendamentorScheduleDeleted, Nothing, Nothing, Date.MinValue, 0L)
            End If
        End If

        Return True
    End Function
#End Region
#Region "--------------SaveAgendamentor--------------------------"
    ''' <summary>
    ''' Saves the given slots as timings of pAgendamentorId, assigns pTechnicoId, notifies, and
    ''' updates status and dates; it returns True or rethrows.
    ''' </summary>
    Public Shared Function SaveAgendamentor(ByVal pAgendamentorTiming As List(Of BLAgendamentorSchedule), ByVal pAgendamentorId As Integer, ByVal pTechnicoId As Integer?, ByVal pLoginUserid As Integer) As Boolean
        Dim lstAgendamentorTiming As List(Of DormeVelAgendamentorTiming)
        Dim l_WELMERIAAlerts As New List(Of WELMERIAAlert)
        Dim context As BrareVio = New BrareVio()
        Try
            Dim l_SendEmailSwitchGlobalFormat As String = ConfigurationManager.AppSettings("Format")
            ' The agendamentor is updated before its timings are inserted.
            DLAgendamentor.UpdateAgendamentor(pAgendamentorId, pTechnicoId, l_WELMERIAAlerts)
            'Construct the List of DormeVelAgendamentorTiming from Given Input pAgendamentorTiming List of BLAgendamentorSchedule
            lstAgendamentorTiming = (From at In pAgendamentorTiming
                                     Select New DormeVelAgendamentorTiming With {.AgendamentorId = pAgendamentorId, .EndTime = at.dbEndTime, .StartTime = at.dbStartTime, .ScheduleDate = at.dbStartTime}).ToList()

            Dim lstTimingsToInsert As New List(Of DormeVelAgendamentorTiming)
            For Each timings In lstAgendamentorTiming
                ' ScheduleDate is copied from the start, so a slot is saved only when both its
                ' start and end are set; all other slots are left out.
                If timings.ScheduleDate.HasValue Then
                    If timings.StartTime.HasValue Then
                        If timings.EndTime.HasValue Then
                            lstTimingsToInsert.Add(timings)
                        End If
                    End If
                End If
            Next


            'save timings that has been checked
            DLAgendamentor.insertAgnedamentorTiming(lstTimingsToInsert)

            'Call Method to Send Email to Technico for Allocation in IRE
            If pTechnicoId.HasValue Then
                ' Notification needs a technician; SendEmail with SCNEW decides whether the SANS
                ' mapping call follows.
                If BLAgendamentor.SendEmail(pAgendamentorId, "SCNEW") Then
                    BLAgendamentor.AgendamentorNewTechnicoMappingViaSANS(pAgendamentorId, pTechnicoId, pLoginUserid, "SCNEW")
                End If
            End If

            ' Every inserted timing carries pAgendamentorId, so this list holds one id, or none
            ' when no slot was kept. Status and history are then written once, from the timing
            ' with the earliest ScheduleDate.
            Dim L_AgendaIds As List(Of Integer) = (From b In lstTimingsToInsert Select b.AgendamentorId).Distinct().ToList()
            For i = 0 To L_AgendaIds.Count - 1
                Dim M_iqMaxDateCoreAgenda As DormeVelAgendamentorTiming = (From b In lstTimingsToInsert Where b.AgendamentorId = L_AgendaIds.Item(i) Order By b.ScheduleDate Select b).FirstOrDefault
                If M_iqMaxDateCoreAgenda IsNot Nothing Then
                    BLStatusMaintenance.UpdateStatus(M_iqMaxDateCoreAgenda.DormeVelAgendamentor.AgendamentorId, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated)
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(M_iqMaxDateCoreAgenda.DormeVelAgendamentor.AgendamentorId, GetDBString("lbl_InspectionScheduled", "Inspection Scheduled"), pLoginUserid, False)
                End If
            Next
            ' Dates are recalculated only when Format is set to something other than FORMAT2; an
            ' empty or missing setting skips this step.
            If Not String.IsNullOrEmpty(l_SendEmailSwitchGlobalFormat) AndAlso (Not l_SendEmailSwitchGlobalFormat.ToUpper = "FORMAT2") Then
                BLDateCalculation.UpdateStartDateAndEndDate(pAgendamentorId)
                ' The object end date is updated for this agendamentor's ProjectObjectId, read
                ' through the context created at the start.
                BLDateCalculation.UpdateObjectEndDate(context.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = pAgendamentorId).Select(Function(b) b.ProjectObjectId).FirstOrDefault)
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region
End Class
