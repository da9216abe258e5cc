Imports BralaVex

Partial Public Class BLICarIntegration

    ''' <summary>
    ''' Opens a work order (appointment) in mivoMex for a schedule and keeps its id as the
    ''' schedule's supplier number. The appointment is made in the company, workshop and section
    ''' of the technician's mivoMex section, for the vehicle of the inspected object: its brand
    ''' and brand associate are the codes imported from mivoMex (GetAllBrands,
    ''' GetAllBrandAssociates) and its registration is the establishment's asset number. The
    ''' schedule's description is the complaint and its checklist the intervention. Returns the
    ''' work order id, or 0 with messageKey set when the technician has no section or mivoMex
    ''' refuses it.
    ''' </summary>
    Public Function CreateWorkOrder(ByVal userId As Integer, ByVal scheduleId As Long, ByRef messageKey As String) As Long
        Dim clientId As Integer
        Dim mivoCompany, mivoWorkshop, mivoSection, brandCode, brandAssociateCode, registrationNumber, complaint, checklistName As String
        Using db As New BrareVio
            Dim schedule = (From AG In db.DormeVelAgendamentors
                            Join PO In db.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                            Where AG.AgendamentorId = scheduleId
                            Select AG.TechnicoId, AG.Code, AG.Description, ClientOfProject = AG.DormeVelProjectBasic.ClientId,
                                   Checklist = AG.DormeVelProjectService.DormeVelMastserviceType.ServiceType,
                                   Brand = PO.PI_EconomicActivity.Code, PO.NaturezaId, PO.ObjectName,
                                   Asset = PO.PI_Establishment.AssetNumber).FirstOrDefault()
            If schedule Is Nothing Then
                messageKey = "msg_ScheduleNotFound"
                Return 0
            End If
            Dim section = (From ES In db.PI_MivoMex_EmployeeSections
                           Where ES.EmployeeId_DormeVelEmployeeBasics = schedule.TechnicoId
                           Select ES.PI_MivoMex_CompanyInfo.CompanyId, ES.PI_MivoMex_CompanyInfo.WorkshopId, ES.SectionId).FirstOrDefault()
            If section Is Nothing Then
                messageKey = "msg_MivoMexSectionMissing"
                Return 0
            End If
            clientId = schedule.ClientOfProject.GetValueOrDefault(0)
            mivoCompany = section.CompanyId
            mivoWorkshop = section.WorkshopId
            mivoSection = section.SectionId
            brandCode = schedule.Brand
            brandAssociateCode = (From NA In db.DormeVelMastNaturezas Where NA.NaturezaId = schedule.NaturezaId Select NA.ERP_Code).FirstOrDefault()
            registrationNumber = If(String.IsNullOrEmpty(schedule.Asset), schedule.ObjectName, schedule.Asset)
            complaint = If(String.IsNullOrEmpty(schedule.Description), schedule.Code, schedule.Description)
            checklistName = schedule.Checklist
        End Using

        Dim message As String = String.Empty
        Dim workOrderId As Integer = AdicionaMarcacao(userId, clientId, mivoCompany, brandCode, brandAssociateCode, mivoSection, 0, registrationNumber, complaint,
                                                      mivoWorkshop, True, False, New String() {checklistName}, message)
        If workOrderId <= 0 Then
            messageKey = If(String.IsNullOrEmpty(message), "msg_WorkOrderNotCreated", message)
            Return 0
        End If
        Using db As New BrareVio
            Dim scheduleRow As DormeVelAgendamentor = db.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
            scheduleRow.SupplierNo = workOrderId.ToString()
            db.SubmitChanges()
        End Using
        Return workOrderId
    End Function

End Class
