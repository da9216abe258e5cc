' Reads and writes agendamentor records and their timing rows through LINQ to SQL. It can query
' other technicians' timings for a project object, insert timing lists, and check whether an
' object already has an advanced-status schedule on a date. It also inserts single rows for
' cloning and bulk-updates detached records. The shared methods that use DataContext share one
' context, while the others create a new BrareVio for each call.
Imports System.Linq.Expressions
Imports System.Data.Linq
Imports System.Data.SqlClient
Partial Public Class DLAgendamentor
    Inherits BaseData

    Public Shared Function getAgendamentorTimingDateProjectIdForDiffTech(ByVal technicoId As Integer?, ByVal ScheduleDate As DateTime, ByVal p_Projectid As Integer, ByVal p_ProjectObjectId As Long, ByVal p_ChecklistId As Long, Optional ByVal p_AgendamentorID As Integer = 0) As IQueryable(Of DormeVelAgendamentorTiming)
        Dim db As BrareVio = New BrareVio
        ' Only timings with both start and end times set count. Timings of all dates are returned:
        ' the caller compares each slot's date itself. The query is deferred and runs when enumerated.
        Return From a In db.DormeVelAgendamentors
               Join b In db.DormeVelAgendamentorTimings
               On a.AgendamentorId Equals b.AgendamentorId
               Where a.TechnicoId <> technicoId And
               (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And
               a.ProjectId = p_Projectid And
               a.ProjectObjectId = p_ProjectObjectId And
               a.ProjectServiceId = p_ChecklistId And
               b.StartTime IsNot Nothing And
               b.EndTime IsNot Nothing
               Select b
    End Function

#Region "Insert AgendamentorTiming"

    Public Shared Function insertAgnedamentorTiming(ByVal pAgendamentorTiming As List(Of DormeVelAgendamentorTiming)) As Boolean
        Dim db As BrareVio = DataContext
        ' Because the context is shared, this SubmitChanges also writes any other changes already
        ' pending on it.
        db.DormeVelAgendamentorTimings.InsertAllOnSubmit(pAgendamentorTiming)
        db.SubmitChanges()
        ' Returns True once the rows are submitted. A failed submit shows
        ' up as an exception.
        Return True
    End Function

#End Region

#Region "Check Agendamentor ProjectObject Status..."

    Public Shared Function CheckAgendamentorProjectObjectStatus(ByVal pProjectObjectId As Integer, ByVal pScheduleDate As DateTime) As Boolean
        Dim db As BrareVio = DataContext
        ' Only timings whose ScheduleDate matches the argument exactly count, so a stored time
        ' part must match too. For example, one non-cancelled row with status 5 on that date gives
        ' cnt = 1, and the method returns True.
        Dim cnt As Integer = (From a In db.DormeVelAgendamentors
                              Join b In db.DormeVelAgendamentorTimings
                              On a.AgendamentorId Equals b.AgendamentorId
                              Where a.ProjectObjectId = pProjectObjectId And
                              (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And
                              b.ScheduleDate = pScheduleDate And
                              a.AgendamentorStatusId > 4).Count

        If cnt = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "CLONING Methods...."


    Public Function InsertAgendamentorNewForCloning(ByVal tblAgendamentorData As DormeVelAgendamentor) As Long
        Dim db As BrareVio = New BrareVio
        Try
            db.DormeVelAgendamentors.InsertOnSubmit(tblAgendamentorData)
            ' Once the submit succeeds, the database-generated AgendamentorId has been written
            ' back onto the entity, so the next line can return it. Any exception gives 0, and
            ' callers must treat 0 as failure.
            db.SubmitChanges()
            Return tblAgendamentorData.AgendamentorId
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function InsertAgendamentorTimingNewForCloning(ByVal tblAgendamentorTimingData As DormeVelAgendamentorTiming) As Long
        Dim db As BrareVio = New BrareVio
        Try
            db.DormeVelAgendamentorTimings.InsertOnSubmit(tblAgendamentorTimingData)
            db.SubmitChanges()
            ' Returns the AgendamentorId that links the inserted timing to its agendamentor, or 0
            ' on any exception.
            Return tblAgendamentorTimingData.AgendamentorId
        Catch ex As Exception
            Return 0
        End Try
    End Function


#End Region

#Region "Bulk Update Schedules In LITE ....."

    ''' <summary>
    ''' Updates the schedules for a particular project/project object having Agendamnet status as PREASSIGNED OR ASSIGNED
    ''' </summary>
    Public Shared Function UpdateBulkSchedules(ByVal entitySchedule As List(Of DormeVelAgendamentor)) As Boolean
        Dim db As BrareVio = New BrareVio
        Try
            ' The records arrive detached and are attached as unchanged.
            db.DormeVelAgendamentors.AttachAll(entitySchedule)
            ' Refresh with KeepCurrentValues loads the database values as originals but keeps the
            ' in-memory values. The difference makes SubmitChanges issue UPDATEs; without this
            ' step, the attached rows would look unmodified.
            db.Refresh(RefreshMode.KeepCurrentValues, entitySchedule)
            db.SubmitChanges()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
