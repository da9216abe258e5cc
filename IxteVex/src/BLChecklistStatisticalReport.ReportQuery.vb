Imports BralaVex

Partial Public Class BLChecklistStatisticalReport

    ''' <summary>
    ''' One row per execution inspected between the two dates (whole days) and per equipment used
    ''' in it (one row without equipment when none was recorded): the schedule code, the
    ''' inspector with his most recent licence, the device that logged the inspection and the
    ''' execution's start and end. The query is left open so the caller can filter and page it.
    ''' </summary>
    Private Function GetChecklistStasticalReport(ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date) As IQueryable(Of BLChecklistStatisticalReport)
        Dim db As New BrareVio
        Dim fromDate As Date = InspectionFromDate.Date
        Dim toDate As Date = InspectionToDate.Date.AddDays(1)

        Return From CE In db.PI_ChecklistExecutions
               Join AG In db.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
               Where If(CE.InspectionDate, CE.StartDate) >= fromDate AndAlso If(CE.InspectionDate, CE.StartDate) < toDate
               Group Join EQ In db.PI_InspectionEquipments On CE.ID Equals EQ.ID_PI_ChecklistExecution Into Equipments = Group
               From EQ In Equipments.DefaultIfEmpty()
               Let LIC = (From L In db.PI_LicenseInfos Where L.EmployeeId_DormeVelEmployeeBasics = AG.TechnicoId Order By L.ValidFrom Descending).FirstOrDefault()
               Order By CE.StartDate, CE.ID
               Select New BLChecklistStatisticalReport With {
                   .ExecutionId = CE.ID,
                   .ScheduleCode = AG.Code,
                   .InpectorName = AG.DormeVelEmployeeBasic2.EmployeeName,
                   .InspectorLicenseNumber = LIC.LicenseNumber,
                   .InspectorLicense = LIC.License,
                   .InspectorLicenseValidFrom = CType(LIC.ValidFrom, Date?),
                   .InspectorLicenseValidTo = LIC.ValidThru,
                   .IpadName = (From DL In db.PI_DeviceLoggings Join DI In db.PI_DeviceInfos On DL.ID_PI_DeviceInfo Equals DI.ID
                                Where DL.InspectionCode = AG.Code Order By DL.LogTime Descending Select DI.DeviceID).FirstOrDefault(),
                   .EquipmentType = EQ.EquipmentDescription,
                   .Marca = EQ.Marca,
                   .Modelo = EQ.Modelo,
                   .SerialNumber = EQ.SerialNumber,
                   .EquipmentCode = EQ.Code,
                   .EquipmentValidFrom = EQ.ValidFrom,
                   .EquipmentValidTo = EQ.ValidThru,
                   .InspectionStarttime = CE.StartDate,
                   .InspectionEndtime = CE.EndDate}
    End Function

End Class
