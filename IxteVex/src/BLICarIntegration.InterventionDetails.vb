Imports BralaVex

Partial Public Class BLICarIntegration

    ''' <summary>
    ''' Sends one answered question of a schedule to mivoMex as an intervention on the schedule's
    ''' work order (its supplier number, see CreateWorkOrder), in the company and workshop of the
    ''' technician's mivoMex section: the question is the complaint, the observations the
    ''' description. False, and nothing sent, when the schedule has no work order or the
    ''' technician no section.
    ''' </summary>
    Private Function SaveInterventionDetailsToMivoMex(ByVal userId As Integer, ByVal executionDetailId As Long, ByVal checklistConfigurationId As Long, ByVal scheduleId As Integer, ByVal observations As String) As Boolean
        Dim internalNumber As Integer
        Dim clientId As Integer
        Dim mivoCompany, workshopCode, question As String
        Using db As New BrareVio
            Dim schedule = (From AG In db.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                            Select AG.SupplierNo, AG.TechnicoId, ClientOfProject = AG.DormeVelProjectBasic.ClientId).FirstOrDefault()
            If schedule Is Nothing OrElse Not Integer.TryParse(schedule.SupplierNo, internalNumber) Then
                Logger.TraceLog("SaveInterventionDetailsToMivoMex: schedule " & scheduleId & " has no work order")
                Return False
            End If
            Dim section = (From ES In db.PI_MivoMex_EmployeeSections
                           Where ES.EmployeeId_DormeVelEmployeeBasics = schedule.TechnicoId
                           Select ES.PI_MivoMex_CompanyInfo.CompanyId, ES.PI_MivoMex_CompanyInfo.WorkshopId).FirstOrDefault()
            If section Is Nothing Then
                Logger.TraceLog("SaveInterventionDetailsToMivoMex: the technician of schedule " & scheduleId & " has no mivoMex section")
                Return False
            End If
            clientId = schedule.ClientOfProject.GetValueOrDefault(0)
            mivoCompany = section.CompanyId
            workshopCode = section.WorkshopId
            question = (From CC In db.PI_ChecklistConfigurations Where CC.ID = checklistConfigurationId Select CC.Description).FirstOrDefault()
        End Using
        Logger.TraceLog("SaveInterventionDetailsToMivoMex: execution detail " & executionDetailId & " to work order " & internalNumber)
        Return AddIntervention(userId, mivoCompany, internalNumber, question, workshopCode, False, False,
                               New String() {If(String.IsNullOrEmpty(observations), question, observations)}, clientId)
    End Function

End Class
