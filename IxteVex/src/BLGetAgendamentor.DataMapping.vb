' Maps stored scheduling records, together with their linked technician, project, project object,
' service and status rows, into BLGetAgendamentor business objects. The shared mapping function
' takes a query rather than a list, so the caller can filter or order the source first and the
' mapping is added onto that same query.
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports SHLOK.Utilities

Partial Public Class BLGetAgendamentor
    Inherits BLAgendamentor

#Region "Private Functions"

    ''' <summary>
    ''' Returns a deferred query, so no rows are read until the result is enumerated, and each
    ''' source record yields one BLGetAgendamentor. Names and descriptions come from related rows
    ''' through navigation properties rather than through separate lookups by id.
    ''' </summary>
    Private Shared Function GetData(ByVal iQAgendamentors As IQueryable(Of BralaVex.DormeVelAgendamentor)) As IQueryable(Of BLGetAgendamentor)
        ' Each record's timings become their own list of BLAgendamentorTimings, with the timing's
        ' schedule date copied into both dbAgendamentorScheduleDate and dbScheduleDate.
        ' ObjectHierarchy comes from GetHierarcy given the record's ProjectObjectId. dbObjectName
        ' and dbServiceName both take the service type text.
        Return From a In iQAgendamentors
                Select New BLGetAgendamentor With {.dbAgendamentorId = a.AgendamentorId,
                                                   .dbTechnicoId = a.DormeVelEmployeeBasic.EmployeeId,
                                                   .dbTechnicoName = a.DormeVelEmployeeBasic.EmployeeName,
                                                   .dbProjectObjectId = a.ProjectObjectId,
                                                   .dbProjectObjectName = a.DormeVelProjectObject.ObjectName,
                                                   .dbProjectServiceId = a.ProjectServiceId,
                                                   .dbServiceId = a.DormeVelProjectService.ServiceId,
                                                   .dbObjectName = a.DormeVelProjectService.DormeVelMastserviceType.ServiceType,
                                                   .dbScheduleDate = a.ScheduleDate,
                                                   .dbAgendamentorStatusId = a.AgendamentorStatusId,
                                                   .dbAgendamentorStatus = a.DormeVelMastAgendamentorStatus.Description,
                                                   .dbProjectId = a.ProjectId,
                                                   .dbProjectName = a.DormeVelProjectBasic.ProjectName,
                                                   .dbCreatedUserId = a.CreatedUserId,
                                                   .dbCreatedDate = a.CreatedDate,
                                                   .dbModifiedUserId = a.ModifiedUserId,
                                                   .dbModifiedDate = a.ModifiedDate,
                                                   .dbStartTime = a.StartTime,
                                                   .dbEndTime = a.EndTime,
                                                   .dbServiceName = a.DormeVelProjectService.DormeVelMastserviceType.ServiceType,
                                                   .Carga = a.DormeVelProjectService.Carga,
                                                   .ObjectHierarchy = GetHierarcy(a.ProjectObjectId),
                                                   .dbBLAgendamentorTimings = (From b In a.DormeVelAgendamentorTimings
                                                                               Select New BLAgendamentorTimings() With {.dbAgendamentorId = b.AgendamentorId, .dbAgendamentorScheduleDate = b.ScheduleDate, .dbAgendamentorTimingId = b.AgendamentorTimingsId, .dbEndTime = b.EndTime, .dbStartTime = b.StartTime, .dbScheduleDate = b.ScheduleDate}).ToList
                                                  }
    End Function

#End Region

End Class
