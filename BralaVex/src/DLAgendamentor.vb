' Reads and writes scheduling records (DormeVelAgendamentor), their timing rows and related alerts
' through the LINQ to SQL context BrareVio. Each method opens its own context, does its lookups or
' attaches, and commits with SubmitChanges, so no tracked state is carried between calls. The list
' inserts, the bulk save and the project reassignment turn failures into False or 0. The
' single-record updates, the deallocation and the timing changes let exceptions reach the caller.
' Edited objects that arrive detached are attached and refreshed before submitting, so their
' changes are written as updates.
Imports System
Imports System.Collections.Generic
Imports System.Linq

Partial Public Class DLAgendamentor
    Inherits BaseData

    ''' <summary>
    ''' Returns a deferred query rather than loaded rows. Nothing is read until the caller
    ''' enumerates it, and any filters the caller adds are translated into the same SQL. The context
    ''' created here stays in use for as long as the query is.
    ''' </summary>
    Public Shared Function GetAllAgendamentors() As IQueryable(Of DormeVelAgendamentor)
        Dim brareVio As New BrareVio()
        Return (From a In brareVio.DormeVelAgendamentors).AsQueryable()
    End Function

    ''' <summary>
    ''' New and edited records go through one SubmitChanges, so they are committed in a single
    ''' transaction. If any part fails, nothing is saved and the method returns False.
    ''' </summary>
    Public Shared Function InsertAgendamentor(ByVal entityAgendamentor As List(Of DormeVelAgendamentor), ByVal entityEditedAgendamentor As List(Of DormeVelAgendamentor)) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()
        Try
            brareVio.DormeVelAgendamentors.InsertAllOnSubmit(entityAgendamentor)
            brareVio.DormeVelAgendamentors.AttachAll(entityEditedAgendamentor)
            ' Attached objects start out looking unchanged. Refreshing with KeepCurrentValues
            ' loads the stored values as originals while keeping the caller's values, so
            ' SubmitChanges sees the differences and issues updates. Without this step the edits
            ' would not be written.
            brareVio.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, entityEditedAgendamentor)
            brareVio.SubmitChanges()
            isSaved = True
        Catch ex As Exception
            isSaved = False
        End Try

        Return isSaved
    End Function

    ''' <summary>
    ''' Insert-only variant, with the same False result on any failure.
    ''' </summary>
    Public Shared Function InsertAgendamentor(ByVal entityAgendamentor As List(Of DormeVelAgendamentor)) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()
        Try
            brareVio.DormeVelAgendamentors.InsertAllOnSubmit(entityAgendamentor)
            brareVio.SubmitChanges()
            isSaved = True
        Catch ex As Exception
            isSaved = False
        End Try

        Return isSaved
    End Function

    ''' <summary>
    ''' Returns the key of the new record, read from the entity after SubmitChanges has stored it.
    ''' Any failure returns 0, so callers can treat 0 as not saved.
    ''' </summary>
    Public Shared Function InsertAgendamentorNew(ByVal entityAgendamentor As DormeVelAgendamentor) As Integer
        Dim PID As Integer
        Dim brareVio As New BrareVio()
        Try
            brareVio.DormeVelAgendamentors.InsertOnSubmit(entityAgendamentor)
            brareVio.SubmitChanges()
            PID = entityAgendamentor.AgendamentorId
        Catch ex As Exception
            PID = 0
        End Try

        Return PID
    End Function

    ''' <summary>
    ''' Updates edited schedules together with their timing rows and inserts the given alerts, all
    ''' committed by one SubmitChanges.
    ''' </summary>
    Public Shared Function UpdateAgendamentor(ByVal entityEditedAgendamentor As List(Of DormeVelAgendamentor), ByVal alert As List(Of WELMERIAAlert)) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()

        Try


            brareVio.DormeVelAgendamentors.AttachAll(entityEditedAgendamentor)
            brareVio.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, entityEditedAgendamentor)
            ' Flattens every timing of every edited schedule into one list; two schedules with 2
            ' and 3 timings give 5 rows.
            Dim entityTiming As List(Of DormeVelAgendamentorTiming) = entityEditedAgendamentor.SelectMany(Function(a) a.DormeVelAgendamentorTimings, Function(a, b) b).ToList()
            ' Timings whose id is still 0 have never been stored, so they are queued as inserts.
            brareVio.DormeVelAgendamentorTimings.InsertAllOnSubmit(entityTiming.Where(Function(a) a.AgendamentorTimingsId = 0).ToList())


            ' Comparing an Integer to Nothing compares it to 0, so this keeps only timings that
            ' already have an id. These are attached and refreshed below, like the schedules, so
            ' they are written as updates.
            entityTiming = entityTiming.Where(Function(a) a.AgendamentorTimingsId <> Nothing).ToList()
            ' Skipped when every timing is new; if all 5 rows above have id 0, nothing is
            ' attached.
            If entityTiming.Count > 0 Then
                brareVio.DormeVelAgendamentorTimings.AttachAll(entityTiming)
                brareVio.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, entityTiming)

            End If

            brareVio.WELMERIAAlerts.InsertAllOnSubmit(alert)
            brareVio.SubmitChanges()


            isSaved = True
        Catch ex As Exception
            isSaved = False
        End Try

        Return isSaved
    End Function

    ''' <summary>
    ''' Reassigns one schedule to a technician, or clears it when pTechnicoId is Nothing. If no
    ''' schedule has the id, the lookup yields Nothing and the resulting exception goes to the
    ''' caller instead of a False result.
    ''' </summary>
    Public Shared Function UpdateAgendamentor(ByVal pAgendamentorId As Integer, ByVal pTechnicoId As Integer?, ByVal WelmeriaAlert As List(Of WELMERIAAlert)) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()
        Try
            Dim agendamentorContext = (From a In brareVio.DormeVelAgendamentors
                        Where a.AgendamentorId = pAgendamentorId
                        Select a).FirstOrDefault()

            agendamentorContext.TechnicoId = pTechnicoId
            agendamentorContext.ModifiedUserId = pTechnicoId
            agendamentorContext.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)

            brareVio.SubmitChanges()
            isSaved = True
        Catch ex As Exception
            Throw ex

        End Try

        Return isSaved
    End Function

    ''' <summary>
    ''' Copies the editable fields of a detached schedule onto the stored row with the same
    ''' AgendamentorId, so stored fields not listed here keep their values. When no row has that id,
    ''' an exception reaches the caller.
    ''' </summary>
    Public Shared Function UpdateAgendamentor(ByVal agendamentorData As DormeVelAgendamentor) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()
        Try
            Dim agendamentorContext = (From a In brareVio.DormeVelAgendamentors
                        Where a.AgendamentorId = agendamentorData.AgendamentorId
                        Select a).FirstOrDefault()

            agendamentorContext.ProjectServiceId = agendamentorData.ProjectServiceId
            agendamentorContext.TechnicoId = agendamentorData.TechnicoId
            agendamentorContext.Price = agendamentorData.Price
            agendamentorContext.VATPercent = agendamentorData.VATPercent
            ' The salesman and the modifying user are overwritten only when supplied. The other
            ' fields below are copied even when they are null.
            If agendamentorData.ID_EmployeeBasic_Salesman.HasValue Then agendamentorContext.ID_EmployeeBasic_Salesman = agendamentorData.ID_EmployeeBasic_Salesman
            agendamentorContext.ID_Establishment_InvoiceAddress = agendamentorData.ID_Establishment_InvoiceAddress
            If agendamentorData.ModifiedUserId.HasValue Then agendamentorContext.ModifiedUserId = agendamentorData.ModifiedUserId
            agendamentorContext.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
            agendamentorContext.InspectionType = agendamentorData.InspectionType
            agendamentorContext.ID_PI_RequestType = agendamentorData.ID_PI_RequestType
            agendamentorContext.DistributorRequired = agendamentorData.DistributorRequired
            agendamentorContext.DistributorVisitDate = agendamentorData.DistributorVisitDate
            agendamentorContext.PreferencedDate = agendamentorData.PreferencedDate
            agendamentorContext.ConsumerNo = agendamentorData.ConsumerNo
            agendamentorContext.SupplierNo = agendamentorData.SupplierNo
            agendamentorContext.ServiceNo = agendamentorData.ServiceNo

            brareVio.SubmitChanges()
            isSaved = True
        Catch ex As Exception
            Throw ex

        End Try

        Return isSaved
    End Function
    ''' <summary>
    ''' Clears the technician, date, times and status of one schedule. Returns True only when the
    ''' schedule exists; an unknown id gives False without an exception.
    ''' </summary>
    Public Shared Function DeAllocateScheudleInfo(ByVal agendamentorId As Integer) As Boolean
        Dim isDeAllotaed As Boolean
        Dim brareVio As New BrareVio()
        Try
            Dim agendamentorContext = (From a In brareVio.DormeVelAgendamentors
                        Where a.AgendamentorId = agendamentorId
                        Select a).FirstOrDefault()
            If (agendamentorContext IsNot Nothing) Then
                agendamentorContext.TechnicoId = Nothing
                agendamentorContext.ScheduleDate = Nothing
                agendamentorContext.StartTime = Nothing
                agendamentorContext.EndTime = Nothing
                agendamentorContext.StatusID_PI_StatusInformation = Nothing
                brareVio.SubmitChanges()
                isDeAllotaed = True
            End If
            
        Catch ex As Exception
            Throw ex

        End Try

        Return isDeAllotaed
    End Function

    ''' <summary>
    ''' Writes edited timing rows as updates, using the same attach-and-refresh step as the schedule
    ''' saves. Failures are raised to the caller.
    ''' </summary>
    Public Shared Function UpdateAgendamentorTimings(ByVal agendamentorTimings As List(Of DormeVelAgendamentorTiming)) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()
        Try

            brareVio.DormeVelAgendamentorTimings.AttachAll(agendamentorTimings)
            brareVio.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, agendamentorTimings)

            brareVio.SubmitChanges()


            isSaved = True
        Catch ex As Exception
            Throw ex
        End Try

        Return isSaved
    End Function
    ''' <summary>
    ''' Deletes one timing. When it was the schedule's last timing, the schedule also loses its
    ''' technician and gets AgendamentorStatusId 1.
    ''' </summary>
    Public Shared Function DeleteAgendamentorTimings(ByVal pAgendamentorTimingId As Integer) As Boolean
        Dim isSaved As Boolean
        Dim brareVio As New BrareVio()
        Try
            Dim agendementoTiming = (From a In brareVio.DormeVelAgendamentorTimings
                                    Where a.AgendamentorTimingsId = pAgendamentorTimingId).FirstOrDefault()
            ' The parent schedule is loaded before the delete, so it is still tracked by this
            ' context for the follow-up change.
            Dim agendamentorContext = (From a In brareVio.DormeVelAgendamentors
                                        Where a.AgendamentorId = agendementoTiming.AgendamentorId).FirstOrDefault()

            brareVio.DormeVelAgendamentorTimings.DeleteOnSubmit(agendementoTiming)
            brareVio.SubmitChanges()
            ' Runs after the first SubmitChanges, so the deleted row is already gone from the
            ' database and is not counted. A schedule that had one timing now has 0 and is reset;
            ' one that had three keeps 2 and is left as is.
            Dim agendamentoTimings = (From a In brareVio.DormeVelAgendamentorTimings
                                    Where a.AgendamentorId = agendamentorContext.AgendamentorId).ToList()
            If (agendamentoTimings.Count = 0) Then
                agendamentorContext.TechnicoId = Nothing
                agendamentorContext.AgendamentorStatusId = 1
                brareVio.SubmitChanges()
            End If
            isSaved = True

        Catch ex As Exception
            Throw ex
        End Try

        Return isSaved
    End Function
    ''' <summary>
    ''' An instance method, unlike the others. It gives every schedule of a project the same
    ''' technician in one SubmitChanges. A project with no schedules still returns True, and any
    ''' failure returns False.
    ''' </summary>
    Public Function AssignProjectsToNewUser(ByVal projectId As Integer, ByVal technicoId As Integer) As Boolean
        Try
            Using brareVio As New BrareVio
                Dim agendamentoList = From a In brareVio.DormeVelAgendamentors
                                     Where a.ProjectId = projectId

                For Each agendamento In agendamentoList
                    agendamento.TechnicoId = technicoId
                Next
                brareVio.SubmitChanges()
            End Using


            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves a schedule's overall span: the earliest-starting timing gets the new start and the
    ''' latest-ending timing gets the new end. For example, timings 09:00–10:00 and 11:00–12:00
    ''' moved to 08:00 and 13:00 become 08:00–10:00 and 11:00–13:00. The method returns True
    ''' whenever it completes, and errors propagate.
    ''' </summary>
    Public Function UpdateScheduleTiming(ByVal scheduleId As Integer, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional ByVal technicoId As Integer = 0) As Boolean
        Using bralaVex As New BrareVio
            Dim timingContext = (From a In bralaVex.DormeVelAgendamentorTimings
             Where a.AgendamentorId = scheduleId
             Order By a.StartTime
             Select a).FirstOrDefault()
            timingContext.ScheduleDate = startTime
            timingContext.StartTime = startTime
            bralaVex.SubmitChanges()

            ' The timing that ends last gets the new end and keeps its own day. With a single
            ' timing this is the same row, so that row gets both times. Timings in between are
            ' left unchanged.
            Dim timingEndContext = (From a In bralaVex.DormeVelAgendamentorTimings
             Where a.AgendamentorId = scheduleId
             Order By a.EndTime Descending
             Select a).FirstOrDefault()
            timingEndContext.ScheduleDate = timingEndContext.StartTime
            timingEndContext.EndTime = endTime

            bralaVex.SubmitChanges()
            ' A technicoId of 0, the default, leaves the schedule's technician unchanged.
            If technicoId <> 0 Then
                Dim agendamentoContext = (From a In bralaVex.DormeVelAgendamentors
                where a.AgendamentorId = scheduleId).FirstOrDefault()
                agendamentoContext.TechnicoId = technicoId
                bralaVex.SubmitChanges()
            End If
        End Using
        Return True
    End Function
End Class
