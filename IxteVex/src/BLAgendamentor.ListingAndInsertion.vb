' Reads agendamentor records through DLAgendamentor and maps them into BLAgendamentor business
' objects, either in full with nested timings or reduced to id and reference number. It also
' reassigns the technico on an existing record and inserts new records. Insertion copies the
' supplied object onto a DormeVelAgendamentor, derives a row number and code from its project
' object, looks up the project service id through a BrareVio context, stores the row through
' DLAgendamentor and then sets a status through BLStatusMaintenance based on how complete the
' scheduling data is. Failures are logged and reported through return values rather than rethrown.
Imports BralaVex
Imports WELMERIA.Utilities
Imports System.Runtime.Caching
Imports System.Data.Common
Imports System.Web

Partial Public Class BLAgendamentor
    Inherits BaseBusiness
    ''' <summary>
    ''' Project, object and service ids come from each record's related DormeVelProjectBasic,
    ''' DormeVelProjectObject and DormeVelProjectService rows, and each record's timings are
    ''' converted into their own list of BLAgendamentorTimings.
    ''' </summary>
    Public Shared Function GetAllAgendamentors() As List(Of BLAgendamentor)
        Dim queryResult = DLAgendamentor.GetAllAgendamentors()
        Return (From a In queryResult
                                        Select New BLAgendamentor With {
                                            .dbAgendamentorId = a.AgendamentorId,
                                            .dbAgendamentorStatusId = a.AgendamentorStatusId,
                                            .dbScheduleDate = a.ScheduleDate,
                                            .dbProjectId = a.DormeVelProjectBasic.ProjectId,
                                            .dbProjectObjectId = a.DormeVelProjectObject.ProjectObjectId,
                                            .dbProjectServiceId = a.DormeVelProjectService.ProjectServiceId,
                                            .dbBLAgendamentorTimings = (From b In CType(a.DormeVelAgendamentorTimings, IEnumerable(Of DormeVelAgendamentorTiming))
                                                                        Select New BLAgendamentorTimings With {
                                                                                .dbAgendamentorId = b.AgendamentorId,
                                                                                .dbAgendamentorScheduleDate = b.ScheduleDate,
                                                                                .dbAgendamentorTimingId = b.AgendamentorTimingsId,
                                                                                .dbEndTime = b.EndTime,
                                                                                .dbStartTime = b.StartTime,
                                                                                .dbScheduleDate = b.ScheduleDate
                                                                            }).ToList
                                        }).ToList()
    End Function
    ''' <summary>
    ''' Runs the same full read as GetAllAgendamentors but fills only the id and reference number,
    ''' leaving every other field at its default.
    ''' </summary>
    Public Shared Function GetAllAgendamentorReferenceNumber() As List(Of BLAgendamentor)

        Dim queryResult = DLAgendamentor.GetAllAgendamentors()

        Return (From a In queryResult
                                     Where a.ReferenceNumber <> Nothing
                                     Select New BLAgendamentor With {
                                            .dbAgendamentorId = a.AgendamentorId,
                                            .dbReferenceNumber = a.ReferenceNumber
                                         }).ToList()
    End Function
    ''' <summary>
    ''' Returns True whenever DLAgendamentor.UpdateAgendamentor completes without throwing; any
    ''' exception is logged with its message and turns into False.
    ''' </summary>
    Public Shared Function UpdateAgendamentorTechnicoId(pAgendamentorId As Integer, pTechnicoId As Integer) As Boolean
        Try
            ' Created fresh for the call and not read afterwards.
            Dim lUpdatedInfo As New List(Of WELMERIAAlert)
            DLAgendamentor.UpdateAgendamentor(pAgendamentorId, pTechnicoId, lUpdatedInfo)
            Return True
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLAgendamentor Class in UpdateAgendamentorTechnicoId() " & ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the new id, or 0 on any exception, because Return Nothing in an Integer function
    ''' yields 0. message is set only on success, while p_ProjectServiceID is assigned before the
    ''' insert and keeps the looked-up value even if the insert later throws.
    ''' </summary>
    Public Shared Function InsertAgendamentorNew(ByVal Agendamentors As BLAgendamentor, ByRef message As String, ByRef p_ProjectServiceID As Integer) As Integer
        Dim ObjDBAgendamentor As New DormeVelAgendamentor
        Dim ObjBLAgendamentor As New BLAgendamentor
        Dim Agendamentor_ID As Integer = 0
        Dim db As New BrareVio

        Try

            ObjDBAgendamentor.AgendamentorId = Agendamentors.dbAgendamentorId
            ObjDBAgendamentor.ProjectObjectId = Agendamentors.dbProjectObjectId
            ObjDBAgendamentor.ProjectId = Agendamentors.dbProjectId
            ObjDBAgendamentor.Price = Agendamentors.dbPrice
            ObjDBAgendamentor.VATPercent = Agendamentors.dbVATPercent
            ObjDBAgendamentor.ScheduleDate = Agendamentors.dbScheduleDate
            ObjDBAgendamentor.ReferenceNumber = Agendamentors.dbReferenceNumber
            ObjDBAgendamentor.TechnicoId = Agendamentors.dbTechnicoId
            ObjDBAgendamentor.IsPrimary = Agendamentors.dbIs_Primary
            ObjDBAgendamentor.ID_EmployeeBasic_Salesman = Agendamentors.dbID_EmployeeBasic_Salesman
            ObjDBAgendamentor.AgendamentorStatusId = Agendamentors.dbAgendamentorStatusId
            ObjDBAgendamentor.ServiceComletedInLITE = Agendamentors.dbServiceComletedInLITE
            ObjDBAgendamentor.CreatedUserId = Agendamentors.dbCreatedUserId
            ObjDBAgendamentor.IsPrimary = Agendamentors.dbIs_Primary
            ObjDBAgendamentor.StartTime = Agendamentors.dbStartTime
            ObjDBAgendamentor.EndTime = Agendamentors.dbEndTime
            ObjDBAgendamentor.CreatedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
            ObjDBAgendamentor.Is_AdHoc = Agendamentors.dbIs_AdHoc


            ' The row number continues the sequence for the project object: a current maximum of 4
            ' gives 5.
            ObjDBAgendamentor.RowNo = Agendamentors.GetProjectSchedulesMaxRowNoByProjectObjectID(Agendamentors.dbProjectObjectId) + 1L
            ObjDBAgendamentor.Code = (From a In db.DormeVelProjectObjects
                                      Where a.ProjectObjectId = Agendamentors.dbProjectObjectId
                                      Select a.Code).FirstOrDefault()
            ' The code is the project object's code, a hyphen and the row number padded to at
            ' least two digits, so "PO7" with row 5 gives "PO7-05" and row 123 gives "PO7-123"; if
            ' no object matched, String.Concat treats the missing code as empty and yields "-05".
            ObjDBAgendamentor.Code = String.Concat(ObjDBAgendamentor.Code, "-", String.Format("{0:00}", ObjDBAgendamentor.RowNo))
            ObjDBAgendamentor.Source = Agendamentors.dbSource
            ObjDBAgendamentor.InspectionType = Agendamentors.dbInspectionType
            ObjDBAgendamentor.Parent_ScheduleId = Agendamentors.dbParent_ScheduleId
            ObjDBAgendamentor.ID_PI_RequestType = Agendamentors.dbID_PI_RequestType
            ObjDBAgendamentor.DistributorRequired = Agendamentors.dbDistributorRequired
            ObjDBAgendamentor.DistributorVisitDate = Agendamentors.dbDistributorVisitDate
            ObjDBAgendamentor.PreferencedDate = Agendamentors.dbPreferencedDate
            ObjDBAgendamentor.ConsumerNo = Agendamentors.dbConsumerNo
            ObjDBAgendamentor.SupplierNo = Agendamentors.dbSupplierNo
            ObjDBAgendamentor.ServiceNo = Agendamentors.dbServiceNo
            ObjDBAgendamentor.ERP_Code = Agendamentors.dbERP_Code

            ' The incoming dbProjectServiceId is compared against ServiceId, not ProjectServiceId,
            ' and the matching row's ProjectServiceId is stored; if no row matches, FirstOrDefault
            ' gives the type's default value.
            ObjDBAgendamentor.ProjectServiceId = (From a In db.DormeVelProjectServices
                                                  Where a.ProjectObjectId = Agendamentors.dbProjectObjectId And
                                                        a.ServiceId = Agendamentors.dbProjectServiceId
                                                  Select a.ProjectServiceId).FirstOrDefault()

            p_ProjectServiceID = ObjDBAgendamentor.ProjectServiceId

            Agendamentor_ID = DLAgendamentor.InsertAgendamentorNew(ObjDBAgendamentor)


            ' Because And evaluates every operand, all conditions are checked; the
            ' schedule-allocated status is set only when the insert gave a positive id and the
            ' date, start time and end time are all present, and every other case, including an id
            ' of 0, gets ProjectCreated.
            If Not ObjDBAgendamentor Is Nothing And Agendamentor_ID > 0 And Agendamentors.dbScheduleDate.HasValue And Agendamentors.dbStartTime.HasValue And Agendamentors.dbEndTime.HasValue Then
                BLStatusMaintenance.UpdateStatus(Agendamentor_ID, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated)
            Else
                BLStatusMaintenance.UpdateStatus(Agendamentor_ID, BLStatusInformation.StatusInformation.ProjectCreated)
            End If

            message = "Added"
            Return Agendamentor_ID
        Catch ex As Exception
            ' The full exception text, including the stack trace, is logged, and message is left
            ' as the caller passed it.
            DLAccessLevel.WriteLog(ex.ToString)
            Return Nothing
        End Try
    End Function

End Class
