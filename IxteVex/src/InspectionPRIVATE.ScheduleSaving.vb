Imports BralaVex

Partial Public MustInherit Class InspectionPRIVATE

    ''' <summary>
    ''' Saves the inspection's schedule (visit): a new one when pData.dbScheduleID is 0, whose id
    ''' and project service are written back to pData, else the stored one is updated. The visit
    ''' gets its time slot when a start and end hour are given, except for an unscheduled project
    ''' (QuickUpdationType.UnScheduleProject); a schedule without technician keeps none. Returns
    ''' the schedule id.
    ''' </summary>
    Protected Function SaveSchedule(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByVal type As Integer) As Long
        Dim technicoId As Integer? = Nothing
        If type <> Inspection.QuickUpdationType.ScheduleWithoutTechnician AndAlso pData.dbTechnicalAssignedID.GetValueOrDefault() > 0 Then
            technicoId = CInt(pData.dbTechnicalAssignedID.Value)
        End If

        Dim startTime As Date? = Nothing
        Dim endTime As Date? = Nothing
        If type <> Inspection.QuickUpdationType.UnScheduleProject AndAlso pData.dbScheduleDate.HasValue AndAlso pData.dbScheduleFromHour.HasValue AndAlso pData.dbScheduleToHour.HasValue Then
            startTime = pData.dbScheduleDate.Value.Date.Add(pData.dbScheduleFromHour.Value.TimeOfDay)
            endTime = pData.dbScheduleDate.Value.Date.Add(pData.dbScheduleToHour.Value.TimeOfDay)
        End If

        Dim agendamentor As New BLAgendamentor With {
            .dbAgendamentorId = CInt(pData.dbScheduleID),
            .dbProjectId = CInt(pData.dbProjectId),
            .dbProjectObjectId = CInt(pData.dbProjectObjectId),
            .dbTechnicoId = technicoId,
            .dbScheduleDate = If(type = Inspection.QuickUpdationType.UnScheduleProject, Nothing, pData.dbScheduleDate),
            .dbStartTime = startTime,
            .dbEndTime = endTime,
            .dbPrice = pData.dbPrice,
            .dbVATPercent = pData.dbVATPercent,
            .dbID_EmployeeBasic_Salesman = pData.dbID_EmployeeBasic_Salesman,
            .dbInspectionType = pData.dbProjectInspectionType,
            .dbID_PI_RequestType = pData.dbProjectRequestTypeID,
            .dbDistributorRequired = pData.dbProjectDistributorRequired,
            .dbDistributorVisitDate = pData.dbProjectDistributorVisitDate,
            .dbPreferencedDate = pData.dbProjectPreferencedDate,
            .dbConsumerNo = pData.dbProjectConsumerNo,
            .dbSupplierNo = pData.dbProjectSupplierNo,
            .dbServiceNo = pData.dbProjectServiceNo,
            .dbERP_Code = pData.dbERP_Code,
            .dbSource = pData.dbSource,
            .dbAgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ApprovedByTechnico}

        If pData.dbScheduleID = 0 Then
            ' InsertAgendamentorNew finds the project service by the checklist (service type).
            Dim projectServiceId As Integer
            agendamentor.dbProjectServiceId = pData.dbServiceTypeID
            agendamentor.dbCreatedUserId = pData.dbCreatorUserId
            agendamentor.dbReferenceNumber = pData.dbScheduleCode
            pData.dbScheduleID = BLAgendamentor.InsertAgendamentorNew(agendamentor, messageKey, projectServiceId)
            If projectServiceId > 0 Then
                pData.dbProjectServiceId = projectServiceId
            End If
            If pData.dbScheduleID > 0 AndAlso startTime.HasValue Then
                Dim timing As New BLAgendamentorSchedule With {.dbStartTime = startTime, .dbEndTime = endTime}
                BLAgendamentorSchedule.SaveAgendamentor(New List(Of BLAgendamentorSchedule) From {timing}, CInt(pData.dbScheduleID), technicoId, pData.dbCreatorUserId)
            End If
        Else
            agendamentor.dbProjectServiceId = CInt(pData.dbProjectServiceId)
            agendamentor.dbModifiedUserId = pData.dbModifierUserId
            Dim agendamentorBusiness As New BLAgendamentor
            agendamentorBusiness.UpdateAgendamentor(agendamentor)
            If startTime.HasValue Then
                agendamentorBusiness.UpdateScheduleTime(CInt(pData.dbScheduleID), startTime, endTime, technicoId.GetValueOrDefault(), pData.dbModifierUserId.GetValueOrDefault())
            End If
            messageKey = "Updated"
        End If
        Return pData.dbScheduleID
    End Function

    ''' <summary>
    ''' One entry per service of the project (object, project service, checklist, price and the
    ''' request data of its schedule), to re-save every schedule of the project.
    ''' </summary>
    Protected Function GetAllProjectServicesByProjectId(ByVal projectId As Long) As List(Of BLInspectionData)
        Using db As New BrareVio
            Dim services = (From PS In db.DormeVelProjectServices
                            Join PO In db.DormeVelProjectObjects On PS.ProjectObjectId Equals PO.ProjectObjectId
                            Where PO.ProjectId = projectId
                            Let AG = db.DormeVelAgendamentors.Where(Function(a) a.ProjectServiceId = PS.ProjectServiceId).OrderByDescending(Function(a) a.AgendamentorId).FirstOrDefault()
                            Select PS.ProjectServiceId, PS.ProjectObjectId, PS.ServiceId, AG).ToList()
            Return (From s In services
                    Select New BLInspectionData With {
                        .dbProjectId = projectId,
                        .dbProjectObjectId = s.ProjectObjectId,
                        .dbProjectServiceId = s.ProjectServiceId,
                        .dbServiceTypeID = s.ServiceId,
                        .dbScheduleID = If(s.AG IsNot Nothing, s.AG.AgendamentorId, 0),
                        .dbPrice = If(s.AG IsNot Nothing, s.AG.Price, Nothing),
                        .dbVATPercent = If(s.AG IsNot Nothing, s.AG.VATPercent, Nothing),
                        .dbProjectRequestTypeID = If(s.AG IsNot Nothing, s.AG.ID_PI_RequestType, Nothing),
                        .dbProjectDistributorRequired = If(s.AG IsNot Nothing, s.AG.DistributorRequired.GetValueOrDefault(), False),
                        .dbProjectDistributorVisitDate = If(s.AG IsNot Nothing, s.AG.DistributorVisitDate, Nothing),
                        .dbProjectPreferencedDate = If(s.AG IsNot Nothing, s.AG.PreferencedDate, Nothing),
                        .dbProjectConsumerNo = If(s.AG IsNot Nothing, s.AG.ConsumerNo, Nothing),
                        .dbProjectSupplierNo = If(s.AG IsNot Nothing, s.AG.SupplierNo, Nothing),
                        .dbProjectServiceNo = If(s.AG IsNot Nothing, s.AG.ServiceNo, Nothing)}).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Removes what was executed for a schedule (its checklist execution and details), keeping
    ''' the schedule itself; the caller resets its status.
    ''' </summary>
    Protected Function DeleteExecutedInspectionData(ByVal dc As BrareVio, ByVal scheduleId As Long) As Boolean
        Return BLCheckListExecution.DeleteAllChecklistExecutions(scheduleId, 0, 0, 0) = 0
    End Function

    ''' <summary>
    ''' A project service is saved only with a checklist its product allows: when the product
    ''' (PI service type) has checklist groups, the checklist must be in one of them. A service
    ''' that already exists, or a product without groups, passes.
    ''' </summary>
    Protected Function ValidateProductChecklistGroup(ByVal projectId As Long, ByVal projectServiceId As Long, ByVal productTypeId As Long?, ByVal serviceTypeId As Integer?) As Boolean
        If projectServiceId > 0 OrElse Not productTypeId.HasValue OrElse Not serviceTypeId.HasValue Then
            Return True
        End If
        Using db As New BrareVio
            Dim groupChecklists As List(Of Integer) = (From a In db.PI_ProductChecklistGroups
                                                        Where a.PIServiceTypeId_PI_TblMasterServiceType = productTypeId
                                                        Select a.ServiceTypeId_DormeVelMastserviceType).ToList()
            Return groupChecklists.Count = 0 OrElse groupChecklists.Contains(serviceTypeId.Value)
        End Using
    End Function

End Class
