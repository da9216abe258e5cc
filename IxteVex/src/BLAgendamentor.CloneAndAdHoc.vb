' Clones an existing schedule as a re-inspection, and lists a technician's ad hoc schedules. The
' clone keeps most fields of the source row and takes the new date, times, price and VAT from the
' caller. The inspector and request type are replaced only when a positive value is passed. It is
' numbered after the project object's highest row number, inserted through DLAgendamentor, and
' then given copies of the source's timing rows. The ad hoc listing uses its own data context and
' can filter by reference number after the rows are loaded.
Imports BralaVex
Imports PI.Logging
Imports System.ServiceModel.Web
Imports System.ServiceModel
Imports PI.Connector


Partial Public Class BLAgendamentor
    Inherits BaseBusiness

#Region "Clone Inspection"

    'Insert Schedules For Clone Inspection
    Public Function InsertAgendamentorNewforCloneInspection(ByVal dc As BrareVio, ByVal pAgendamentorID As Long, ByVal inspectorId As Integer, ByVal pScheduleDate As String, ByVal pScheduleStartTime As String, ByVal pScheduleEndTime As String, ByVal price As Decimal, ByVal vatPercentage As Decimal, ByVal requestTypeId As Long, ByRef scheduleCode As String) As Long

        ' When no schedule has this id, nothing is inserted: the function returns 0 and leaves
        ' scheduleCode untouched.
        Dim vAgendamentor = (From E In dc.DormeVelAgendamentors
                            Where E.AgendamentorId = pAgendamentorID
                            Select E).FirstOrDefault()
        Dim vnewAgendamentorId As Long
        Dim vObject As New BralaVex.DormeVelAgendamentor()

        If Not IsNothing(vAgendamentor) Then
            ' A zero id lets the insert assign the new key.
            vObject.AgendamentorId = 0
            vObject.ReferenceNumber = vAgendamentor.ReferenceNumber
            ' An inspectorId of zero or less keeps the source's technician; requestTypeId below
            ' follows the same rule.
            If (inspectorId > 0) Then
                vObject.TechnicoId = inspectorId
            Else
                vObject.TechnicoId = vAgendamentor.TechnicoId
            End If
            vObject.ProjectObjectId = vAgendamentor.ProjectObjectId
            vObject.ProjectServiceId = vAgendamentor.ProjectServiceId
            ' The date and time strings are parsed with Convert.ToDateTime, so an unparseable
            ' value throws before any row is written.
            vObject.ScheduleDate = Convert.ToDateTime(pScheduleDate)
            vObject.AgendamentorStatusId = vAgendamentor.AgendamentorStatusId
            vObject.CreatedUserId = vAgendamentor.CreatedUserId
            vObject.CreatedDate = GetCurrentDateTime()
            vObject.ModifiedUserId = vAgendamentor.ModifiedUserId
            vObject.ModifiedDate = GetCurrentDateTime()
            vObject.ProjectId = vAgendamentor.ProjectId
            vObject.ServiceComletedInLITE = vAgendamentor.ServiceComletedInLITE
            vObject.StartTime = Convert.ToDateTime(pScheduleStartTime)
            vObject.EndTime = Convert.ToDateTime(pScheduleEndTime)
            vObject.Carga = vAgendamentor.Carga
            vObject.ServiceCompletionDate = vAgendamentor.ServiceCompletionDate
            vObject.StatusID_PI_StatusInformation = vAgendamentor.StatusID_PI_StatusInformation
            vObject.Is_AdHoc = vAgendamentor.Is_AdHoc
            ' The clone continues the row sequence of its project object: if the highest row
            ' number is 4, the clone gets 5.
            vObject.RowNo = GetProjectSchedulesMaxRowNoByProjectObjectID(vAgendamentor.ProjectObjectId) + 1
            vObject.Code = (From a In dc.DormeVelProjectObjects Where a.ProjectObjectId = vAgendamentor.ProjectObjectId Select a.Code).FirstOrDefault()
            ' The code is the project object's code, a dash and the row number padded to two
            ' digits, e.g. "P10" and row 5 give "P10-05"; row 100 or more prints three digits.
            vObject.Code = vObject.Code & "-" & String.Format("{0:00}", vObject.RowNo)
            vObject.ID_EmployeeBasic_Salesman = vAgendamentor.ID_EmployeeBasic_Salesman
            vObject.ID_Establishment_InvoiceAddress = vAgendamentor.ID_Establishment_InvoiceAddress
            vObject.Source = vAgendamentor.Source
            vObject.CancelledReason = vAgendamentor.CancelledReason
            vObject.Price = price
            vObject.VATPercent = vatPercentage
            vObject.ScheduledTechnicoId = vAgendamentor.ScheduledTechnicoId
            ' The clone is flagged as a re-inspection and linked back to the source through
            ' Parent_ScheduleId.
            vObject.InspectionType = "R"
            vObject.ReInspection = True
            vObject.Parent_ScheduleId = pAgendamentorID
            If (requestTypeId > 0) Then
                vObject.ID_PI_RequestType = requestTypeId
            Else
                vObject.ID_PI_RequestType = vAgendamentor.ID_PI_RequestType
            End If
            vObject.DistributorRequired = vAgendamentor.DistributorRequired
            vObject.DistributorVisitDate = vAgendamentor.DistributorVisitDate
            vObject.PreferencedDate = vAgendamentor.PreferencedDate
            vObject.ConsumerNo = vAgendamentor.ConsumerNo
            vObject.SupplierNo = vAgendamentor.SupplierNo
            vObject.ServiceNo = vAgendamentor.ServiceNo
            ' The returned id becomes the foreign key of the copied timing rows and the function's
            ' result.
            vnewAgendamentorId = DLAgendamentor.InsertAgendamentorNew(vObject)
            scheduleCode = vObject.Code

            Dim vListTimings = (From E In dc.DormeVelAgendamentorTimings
                            Where E.AgendamentorId = pAgendamentorID
                            Select E).ToList()
            Dim ot As New DormeVelAgendamentorTiming()
            Dim otherTimingsList As New List(Of DormeVelAgendamentorTiming)

            ' Each source timing yields one new row carrying the caller's date and times, not the
            ' source's values, so three source timings give three identical rows.
            For Each item In vListTimings
                ot = New DormeVelAgendamentorTiming()
                ot.AgendamentorTimingsId = 0
                ot.AgendamentorId = vnewAgendamentorId
                ot.ScheduleDate = pScheduleDate
                ot.StartTime = pScheduleStartTime
                ot.EndTime = pScheduleEndTime
                ' Clearing before adding keeps exactly one timing in the list for each insert
                ' call.
                otherTimingsList.Clear()
                otherTimingsList.Add(ot)
                DLAgendamentor.insertAgnedamentorTiming(otherTimingsList)
            Next
        End If

        Return vnewAgendamentorId

    End Function


#End Region

#Region "Adhoc"

    Public Function GeAdHocSchedules(ByVal ReferenceNo As String, ByVal p_TechnicoID As Integer) As List(Of BLAgendamentor)

        ' A fresh context is opened here rather than taking one from the caller.
        Dim dc As New BrareVio()
        Dim AdHocList As New List(Of BLAgendamentor)()

        ' This query is deferred and only runs when the projection below calls ToList.
        Dim vScheduleList = (From a In dc.DormeVelAgendamentors
                                Where (a.TechnicoId = p_TechnicoID) AndAlso (a.Is_AdHoc = True)
                                Select a)

        ' Service type, checklist id, PI service type id and service group all come through the
        ' project service's master service type; ServiceTypeId is stored as the checklist id.
        AdHocList = (From a In vScheduleList
           Select New BLAgendamentor With { _
                  .dbAgendamentorId = a.AgendamentorId, _
                  .dbReferenceNumber = a.ReferenceNumber, _
                  .dbServiceType = a.DormeVelProjectService.DormeVelMastserviceType.ServiceType, _
                  .dbProjectId = a.ProjectId, _
                  .dbProjectObjectId = a.ProjectObjectId, _
                  .dbProjectServiceId = a.ProjectServiceId, _
                  .dbCheckListId = a.DormeVelProjectService.DormeVelMastserviceType.ServiceTypeId, _
                  .dbServiceTypeId = a.DormeVelProjectService.DormeVelMastserviceType.PIServiceTypeId, _
                  .dbServiceGroup = a.DormeVelProjectService.DormeVelMastserviceType.PI_TblMasterServiceType.PIServiceGroup, _
                  .dbScheduleDate = a.ScheduleDate}).ToList()

        ' A blank or whitespace reference keeps every row. Otherwise the match is a
        ' case-insensitive substring, e.g. "ab" matches "XAB12", and rows without a reference
        ' number are dropped.
        If ReferenceNo.Trim().Length > 0 Then
            AdHocList = AdHocList.Where(Function(m) m.dbReferenceNumber IsNot Nothing AndAlso m.dbReferenceNumber.ToUpper().Contains(ReferenceNo.ToUpper())).ToList()

        End If
        Return AdHocList


    End Function

#End Region

End Class
