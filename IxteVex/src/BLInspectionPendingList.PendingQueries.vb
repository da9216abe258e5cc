Imports BralaVex

Partial Public Class BLInspectionPendingList

    ''' <summary>
    ''' The inspections still to be re-inspected (result pending "P" or failed "F", or the result
    ''' codes given in result, comma separated) whose inspection date falls in the period (whole
    ''' days), with the last date to re-inspect Days days after the inspection. IsNotified chooses
    ''' those already notified of the pending state, or those not yet notified. Product and
    ''' delegation (the project's client address) filter when given.
    ''' </summary>
    Private Function GetInspectionPendingListWithDueDate(ByVal db As BrareVio, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal IsNotified As Boolean,
                                                         ByVal result As String, ByVal Days As Integer, ByVal Product_ID As Integer, ByVal delegationAddressId As Integer) As IQueryable(Of BLCertificateGeneration)
        Dim dateFrom As Date = InspectionFromDate.Date
        Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
        Dim resultCodes As List(Of String) = PendingResultCodes(result)
        Dim rows = BLCertificateGeneration.GetExecutionRows(db, Nothing, Math.Max(Days, 0)).Where(Function(a) resultCodes.Contains(a.dbBaseResult) AndAlso a.dbInspectionDate >= dateFrom AndAlso a.dbInspectionDate < dateTo AndAlso a.IsPendingNotified = IsNotified)
        If Product_ID > 0 Then rows = rows.Where(Function(a) a.dbProductID = Product_ID)
        If delegationAddressId > 0 Then
            Dim projectIds = From PB In db.DormeVelProjectBasics Where PB.ClientAddressId_DormeVelClientAddress = delegationAddressId Select CLng(PB.ProjectId)
            rows = rows.Where(Function(a) projectIds.Contains(a.dbProjectId))
        End If
        Return rows.OrderBy(Function(a) a.LastDateToReInspection)
    End Function

    ''' <summary>
    ''' A technician's inspections still to be re-inspected (result pending or failed, or the result
    ''' codes given), inspected in the period (whole days), newest first. searchString matches the
    ''' schedule code, entity name, address or locality; product and delegation filter when given.
    ''' </summary>
    Private Function GetInspectionPendingList(ByVal technicianId As Integer, ByVal db As BrareVio, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime,
                                              ByVal searchString As String, ByVal result As String, ByVal ID_Product As Long, ByVal delegationAddressId As Integer) As IQueryable(Of BLInspectionPendingList)
        Dim dateFrom As Date = InspectionFromDate.Date
        Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
        Dim resultCodes As List(Of String) = PendingResultCodes(result)
        Dim rows = From CE In db.PI_ChecklistExecutions
                   Join AG In db.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                   Let PO = AG.DormeVelProjectObject, PB = AG.DormeVelProjectBasic, ES = AG.DormeVelProjectObject.PI_Establishment
                   Let CD = (From C In db.PI_Certificates Where C.ID_PI_ChecklistExecution = CE.ID AndAlso C.IsActive = True Order By C.ID Descending).FirstOrDefault()
                   Where AG.IsDeleted = False AndAlso AG.TechnicoId = technicianId AndAlso CE.Result IsNot Nothing AndAlso resultCodes.Contains(CE.Result.Value.ToString()) AndAlso
                         CE.InspectionDate >= dateFrom AndAlso CE.InspectionDate < dateTo
                   Select CE, AG, PO, PB, ES, CD

        If Not String.IsNullOrEmpty(searchString) Then
            rows = rows.Where(Function(a) a.AG.Code.Contains(searchString) OrElse a.ES.PI_Entity.Name.Contains(searchString) OrElse a.ES.Addresses.Contains(searchString) OrElse a.ES.Location.Contains(searchString))
        End If
        If ID_Product > 0 Then rows = rows.Where(Function(a) a.PB.PIServiceTypeID = ID_Product)
        If delegationAddressId > 0 Then rows = rows.Where(Function(a) a.PB.ClientAddressId_DormeVelClientAddress = delegationAddressId)

        ' dbResult is set before dbScheduleID: its setter goes through IsResultApproved, whose
        ' setter also writes the schedule field.
        Return From a In rows
               Order By a.CE.InspectionDate Descending
               Select New BLInspectionPendingList With {
                   .dbResult = a.CE.Result.Value.ToString(),
                   .dbScheduleID = a.AG.AgendamentorId,
                   .dbScheduleNumber = a.AG.Code,
                   .dbEntityName = a.ES.PI_Entity.Name,
                   .dbObjectAddress = a.ES.Addresses,
                   .dbLocalide = a.ES.Location,
                   .PostalCode = a.ES.PostalCode,
                   .dbDoorno = a.ES.DoorNo,
                   .dbFloor = a.ES.Floor,
                   .dbBlock = a.ES.Block,
                   .dbTechnicoName = a.AG.DormeVelEmployeeBasic2.EmployeeName,
                   .ID_Checklist = a.CE.ServiceTypeID_DormeVelMastServiceType,
                   .ChecklistName = a.CE.DormeVelMastserviceType.ServiceType,
                   .dbProjectObjectID = a.AG.ProjectObjectId,
                   .RefID = a.AG.AgendamentorId,
                   .RefString = a.AG.Code,
                   .dbChecklistExecutionID = a.CE.ID,
                   .dbProjectCode = a.PB.ProjectCode,
                   .dbProjectObjectCode = a.PO.Code,
                   .dbCertificateFile = a.CD.CertificateFile,
                   .dbCertificateNumber = a.CD.DocNumber,
                   .dbEstablishmentID = If(a.PO.EstablishmentID, 0),
                   .dbProjectServiceID = If(a.AG.ProjectServiceId, 0),
                   .InstallationType = a.PO.DormeVelMastNatureza.Description,
                   .dbInspectionTypeID = If(a.PO.NaturezaId, 0),
                   .dbPrice = a.AG.Price,
                   .dbVATPercent = a.AG.VATPercent,
                   .ProductId = a.PB.PIServiceTypeID,
                   .InspectionClosedDate = a.AG.ClosedDate}
    End Function

    ''' <summary>The result codes asked for (comma separated), or pending and failed when none.</summary>
    Private Shared Function PendingResultCodes(ByVal result As String) As List(Of String)
        Dim codes As List(Of String) = If(result, String.Empty).Split(","c).Select(Function(c) c.Trim()).Where(Function(c) c <> "").ToList()
        If codes.Count = 0 Then
            codes = New List(Of String) From {"P", "F"}
        End If
        Return codes
    End Function

End Class
