Imports BralaVex

''' <summary>
''' The history of what happened to an object's (establishment's) inspections: one row per action
''' on a schedule (table PI_ObjectInspectionHistory, shown by vw_ObjectInspectionHistory).
''' </summary>
Public Class BLObjectInspectionHistory
    Inherits BaseBusiness

    ''' <summary>
    ''' Records an action (its display text) on a schedule. The new row becomes the active one of
    ''' the schedule (DLObjectInspectionHistory.InsertObjectInspectionHistory). With isReminder set
    ''' no action is added: the active row counts one more reminder sent. Returns the row's ID, or
    ''' 0 when the schedule (or, for a reminder, its active row) is not found or nothing was added.
    ''' </summary>
    Public Shared Function InsertObjectInspectionHistory(ByVal scheduleId As Long, ByVal action As String, ByVal userId As Long, ByVal isReminder As Boolean) As Long
        Using db As New BrareVio
            Dim schedule As DormeVelAgendamentor = db.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
            If schedule Is Nothing Then
                Return 0
            End If

            If isReminder Then
                Dim current As PI_ObjectInspectionHistory = (From h In db.PI_ObjectInspectionHistories
                                                             Where h.AgendamentorId_DormeVelAgendamentor = schedule.AgendamentorId AndAlso h.Active = True
                                                             Order By h.InspectionDate Descending).FirstOrDefault()
                If current Is Nothing Then
                    Return 0
                End If
                current.NumberOfReminders = current.NumberOfReminders.GetValueOrDefault() + 1
                current.DateLastReminder = GetCurrentDateTime()
                db.SubmitChanges()
                Return current.ID
            End If

            Dim history As New PI_ObjectInspectionHistory With {
                .ID_PI_Establishment = If(schedule.DormeVelProjectObject IsNot Nothing, schedule.DormeVelProjectObject.EstablishmentID.GetValueOrDefault(), 0),
                .AgendamentorId_DormeVelAgendamentor = schedule.AgendamentorId,
                .Action = action,
                .InspectionReference = schedule.ReferenceNumber,
                .ScheduleDate = schedule.ScheduleDate,
                .InspectionDate = GetCurrentDateTime(),
                .InspectionStatus = If(schedule.DormeVelMastAgendamentorStatus IsNot Nothing, schedule.DormeVelMastAgendamentorStatus.Description, Nothing),
                .Inspector = If(schedule.DormeVelEmployeeBasic2 IsNot Nothing, schedule.DormeVelEmployeeBasic2.EmployeeName, Nothing),
                .Active = True,
                .CreatedUserId = CInt(userId),
                .CreatedDate = GetCurrentDateTime()}
            Return DLObjectInspectionHistory.InsertObjectInspectionHistory(history)
        End Using
    End Function

End Class
