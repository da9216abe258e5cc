' Deletes scheduling data through the BrareVio data context: status history rows matched on five
' keys, an object's agendamentor timings for a given schedule date, or a single agendamentor row
' by id. Each function opens its own context and sends its deletes with SubmitChanges, so one call
' does not share pending changes with another. DeleteAgendamentor works in stages: it removes the
' timings, removes the parent agendamentors only once none of their timings remain, and then marks
' each matching "EML05-" alert as Sent. Exceptions are rethrown to the caller.
Imports System.Data.Linq

Partial Public Class DLAgendamentor
    Inherits BaseData

    ''' <summary>
    ''' Removes every PI_StatusHistory row that matches all five keys at once; if no row matches, an
    ''' empty list is submitted and nothing changes.
    ''' </summary>
    Public Shared Function DeleteAgendamentorTimingsPrevioulySheduled(ByVal p_ProjectId As Integer, ByVal p_ProjectObjectid As Integer, p_ProjectServiceID As Integer, p_TechnicoID As Integer, p_StatusId As Long) As Boolean
        Dim blnsucess As Boolean
        Dim objBrareVio As New BrareVio()
        Try
            'Delete PI_StatusHistory
            Dim sh_del = (From a In objBrareVio.PI_StatusHistories _
                          Where (a.ProjectId_DormeVelProjectBasics = p_ProjectId And a.ProjectObjectId_DormeVelProjectObjects = p_ProjectObjectid And
                                                                                                       a.ProjectServiceId_DormeVelProjectServices = p_ProjectServiceID And
                                                                                                       a.TechnicoId = p_TechnicoID And
                                                                                                       a.StatusID = p_StatusId
                                                                                                       )
                          Select a).ToList
            ' The deletes are only queued here and reach the database when SubmitChanges runs.
            objBrareVio.PI_StatusHistories.DeleteAllOnSubmit(sh_del)
            objBrareVio.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Delete the Agendamentor
    ''' </summary>
    Public Shared Function DeleteAgendamentor(ByVal pProjectObjectId As Integer, ByVal pScheduleDate As DateTime) As Boolean

        Dim blnsucess As Boolean
        Dim objBrareVio As New BrareVio()
        Dim listagendamentor As List(Of DormeVelAgendamentor)
        Dim objTiming As List(Of DormeVelAgendamentorTiming)
        Try
            ' Timings are matched by calendar day only, because the time part is dropped on both
            ' sides of the comparison.
            Dim listid = (From a In objBrareVio.DormeVelAgendamentorTimings _
                         Where Convert.ToDateTime(a.ScheduleDate).Date = pScheduleDate.Date).Select(Function(b) b.AgendamentorId).ToList()

            ' If no timing falls on that day, the agendamentors are found by their own
            ' ScheduleDate day instead.
            If listid.Count > 0 Then
                listagendamentor = (From a In objBrareVio.DormeVelAgendamentors _
                                   Where listid.Contains(a.AgendamentorId) And a.ProjectObjectId = pProjectObjectId).ToList()
            Else
                listagendamentor = (From a In objBrareVio.DormeVelAgendamentors _
                               Where Convert.ToDateTime(a.ScheduleDate).Date = pScheduleDate.Date And a.ProjectObjectId = pProjectObjectId).ToList()
            End If

            ' The ids are narrowed to agendamentors of this project object, so the later steps
            ' leave other objects' rows alone.
            listid = (From a In listagendamentor Select (a.AgendamentorId)).ToList()
            'Delete Agenda Timing
            objTiming = (From a In objBrareVio.DormeVelAgendamentorTimings _
                         Where (listid.Contains(a.AgendamentorId) And (a.ScheduleDate = pScheduleDate))).ToList()


            ' The timing filter above uses the exact ScheduleDate, time included; a 09:00 timing
            ' found by the day match stays when pScheduleDate holds 10:30.
            objBrareVio.DormeVelAgendamentorTimings.DeleteAllOnSubmit(objTiming)
            objBrareVio.SubmitChanges()
            ' The parents are deleted only when no timing is left for any of the ids together, so
            ' one id with a remaining timing keeps all of them.
            Dim CheckAgendaExists = (From a In objBrareVio.DormeVelAgendamentorTimings _
                                    Where listid.Contains(a.AgendamentorId)).ToList()

            If CheckAgendaExists.Count = 0 Then
                listagendamentor = (From a In objBrareVio.DormeVelAgendamentors Where listid.Contains(a.AgendamentorId)).ToList()
                objBrareVio.DormeVelAgendamentors.DeleteAllOnSubmit(listagendamentor)
                objBrareVio.SubmitChanges()
            End If
            If listid.Count > 0 Then
                For Each id As Integer In listid
                    ' Each id maps to one alert code; id 42 gives "EML05-42".
                    Dim AlertCodeReport As String = "EML05-" + id.ToString()
                    Dim objAlert As WELMERIAAlert = New WELMERIAAlert
                    ' Only the first alert with this code is updated.
                    Dim alert As WELMERIAAlert = (From a In objBrareVio.WELMERIAAlerts Where a.AlertCode = AlertCodeReport).FirstOrDefault()
                    If alert IsNot Nothing AndAlso AlertCodeReport IsNot Nothing Then
                        objAlert.AlertId = alert.AlertId
                        objAlert.AlertCode = alert.AlertCode
                        objAlert.AlertDesc = alert.AlertDesc
                        objAlert.Subject = alert.Subject
                        objAlert.Message = alert.Message
                        objAlert.Recurrence = alert.Recurrence
                        objAlert.PeriodValue = alert.PeriodValue
                        objAlert.AlertTime = alert.AlertTime
                        objAlert.LastModified = alert.LastModified
                        objAlert.FromId = alert.FromId
                        objAlert.ToId = alert.ToId
                        objAlert.CCId = alert.CCId
                        objAlert.BCCId = alert.BCCId
                        ' The copy matches the stored alert field for field except Status, which
                        ' is forced to "Sent".
                        objAlert.Status = "Sent"
                        objAlert.DeadlineDate = alert.DeadlineDate
                        objAlert.ToEmployeeId = alert.ToEmployeeId
                        objAlert.RetryCount = alert.RetryCount
                        objAlert.BaseRetryCount = alert.BaseRetryCount
                        ' This runs for every matched id, whether or not its agendamentor row was
                        ' deleted above.
                        DLSHLOKAlert.UpdateWELMERIAAlert(objAlert)
                    End If
                Next
            End If
            ' Success is set only after all deletes and alert updates have finished without
            ' throwing.
            blnsucess = True
        Catch ex As Exception
            Throw ex
        End Try
        Return blnsucess
    End Function
    ''' <summary>
    ''' Delete Agandammentor Service based on Agendamentorid
    ''' </summary>
    Public Shared Function DeleteAgendamentorService(ByVal pAgendamentorid As Integer) As Boolean
        Dim blnsucess As Boolean
        Dim objBrareVio As New BrareVio()
        Try
            ' Deletes one agendamentor by id; its timings are not checked or deleted here, and an
            ' unknown id changes nothing.
            Dim agendarow = (From a In objBrareVio.DormeVelAgendamentors _
                             Where a.AgendamentorId = pAgendamentorid).FirstOrDefault()
            If agendarow IsNot Nothing Then
                objBrareVio.DormeVelAgendamentors.DeleteOnSubmit(agendarow)
                objBrareVio.SubmitChanges()
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
