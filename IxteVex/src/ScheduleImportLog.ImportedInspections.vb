Imports BralaVex

Partial Public Class ScheduleImportLog

    ''' <summary>
    ''' The inspections an import file created (its PI_INSP_IMPORT_DETAIL rows with a schedule): the
    ''' re-inspections when reInspection is True, the others otherwise, ordered by schedule date, as
    ''' a query the caller filters, pages and counts. The other filters apply when given: status
    ''' (statusField above 0), schedule day (dateValue, a date in the configured format), project,
    ''' result (filterResult as BLCheckListExecution.InspectionResult: 1 failed, 2 pending, 3
    ''' approved), reference (schedule, object or project code) and address. Refrencia is the
    ''' schedule code, else the object code, else the project code.
    ''' </summary>
    Private Function GetProjectImportedData(ByVal statusField As Integer, ByVal dateValue As String, ByVal pProjectID As Integer, ByVal filterResult As Integer,
                                            ByVal txtRefrencia As String, ByVal addressFilter As String, ByVal idImport As Long, ByVal reInspection As Boolean) As IQueryable(Of BLProjectsList)
        ' The context is not disposed here, because the returned query is deferred and runs
        ' against this context only when the caller enumerates, pages or counts it.
        Dim db As New BrareVio
        ' The plain joins keep only import rows whose schedule has an object and a project. The
        ' Group Join with DefaultIfEmpty pairs are left joins, so the establishment, execution,
        ' employee and status can each be Nothing. A schedule with several executions gives one
        ' row per execution. A Nothing ReInspection counts as False.
        Dim inspections = From ID In db.PI_INSP_IMPORT_DETAILs
                          Join AG In db.DormeVelAgendamentors On ID.AgendamentorId_DormeVelAgendamentor Equals CType(AG.AgendamentorId, Integer?)
                          Join PO In db.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                          Join PB In db.DormeVelProjectBasics On PO.ProjectId Equals PB.ProjectId
                          Group Join ES In db.PI_Establishments On PO.EstablishmentID Equals CType(ES.ID, Long?) Into ESs = Group
                          From ES In ESs.DefaultIfEmpty()
                          Group Join EX In db.PI_ChecklistExecutions On CType(AG.AgendamentorId, Integer?) Equals EX.AgendamentorId_DormeVelAgendamentor Into EXs = Group
                          From EX In EXs.DefaultIfEmpty()
                          Group Join EMP In db.DormeVelEmployeeBasics On AG.TechnicoId Equals CType(EMP.EmployeeId, Integer?) Into EMPs = Group
                          From EMP In EMPs.DefaultIfEmpty()
                          Group Join ST In db.PI_StatusInformations On AG.StatusID_PI_StatusInformation Equals CType(ST.ID, Integer?) Into STs = Group
                          From ST In STs.DefaultIfEmpty()
                          Where ID.ID_PI_INSP_IMPORT = idImport AndAlso AG.ReInspection.GetValueOrDefault(False) = reInspection
                          Select AG, PO, PB, ES, EX, EMP, ST

        ' Zero or a negative statusField leaves the status unfiltered.
        If statusField > 0 Then
            inspections = inspections.Where(Function(a) a.AG.StatusID_PI_StatusInformation = statusField)
        End If
        ' A dateValue that is empty or fails Date.TryParse skips the day filter silently instead
        ' of raising an error.
        Dim scheduleDay As Date
        If Not String.IsNullOrEmpty(dateValue) AndAlso Date.TryParse(dateValue, scheduleDay) Then
            ' The time part is dropped and the range runs from midnight up to, but not including,
            ' the next midnight. So a value with time 14:30 still matches every schedule on that
            ' day.
            Dim nextDay As Date = scheduleDay.Date.AddDays(1)
            scheduleDay = scheduleDay.Date
            inspections = inspections.Where(Function(a) a.AG.ScheduleDate >= scheduleDay AndAlso a.AG.ScheduleDate < nextDay)
        End If
        If pProjectID > 0 Then
            inspections = inspections.Where(Function(a) a.PB.ProjectId = pProjectID)
        End If
        ' Zero or a negative filterResult leaves the result unfiltered.
        If filterResult > 0 Then
            ' Approved maps to "A" and Pending to "P". Any other positive value, Failed or not,
            ' maps to "F".
            Dim resultCode As Char = If(filterResult = BLCheckListExecution.InspectionResult.Approved, "A"c, If(filterResult = BLCheckListExecution.InspectionResult.Pending, "P"c, "F"c))
            ' Rows without an execution have no Result, so they never match and drop out while
            ' this filter is on.
            inspections = inspections.Where(Function(a) a.EX.Result = resultCode)
        End If
        If Not String.IsNullOrEmpty(txtRefrencia) Then
            ' This is a substring match on any of the three codes, so one term can hit the
            ' schedule, the object or the project.
            inspections = inspections.Where(Function(a) a.AG.Code.Contains(txtRefrencia) OrElse a.PO.Code.Contains(txtRefrencia) OrElse a.PB.ProjectCode.Contains(txtRefrencia))
        End If
        If Not String.IsNullOrEmpty(addressFilter) Then
            ' The establishment is left-joined, so schedules without one drop out while the
            ' address filter is on. The term is matched as a substring of the address, the postal
            ' code or the location.
            inspections = inspections.Where(Function(a) a.ES.Addresses.Contains(addressFilter) OrElse a.ES.PostalCode.Contains(addressFilter) OrElse a.ES.Location.Contains(addressFilter))
        End If

        ' Sorting by schedule id after date gives rows with the same date a fixed order, so Skip
        ' and Take by the caller return consistent pages. A missing ProjectServiceId becomes 0. A
        ' Result that is Nothing stays Nothing, and any other Result becomes a one-character
        ' string. Refrencia skips codes that are Nothing or empty.
        Return From a In inspections
               Order By a.AG.ScheduleDate, a.AG.AgendamentorId
               Select New BLProjectsList With {.dbProjectId = a.PB.ProjectId, .dbProjectCode = a.PB.ProjectCode, .dbProjectName = a.PB.ProjectName,
                                               .dbPIServiceTypeID = a.PB.PIServiceTypeID, .dbEntityId_PI_Entity = a.PB.EntityId_PI_Entity,
                                               .ScheduleID = a.AG.AgendamentorId, .ExecutionID = CType(a.EX.ID, Long?), .ProjectObjectID = a.PO.ProjectObjectId,
                                               .ProjectServiceID = If(a.AG.ProjectServiceId, 0), .ProjectObjectCode = a.PO.Code, .GoObjectType = a.PO.GoObjectType,
                                               .ScheduleDate = a.AG.ScheduleDate, .InspectionDate = a.EX.InspectionDate, .ClosedDate = a.AG.ClosedDate,
                                               .AgenCode = a.AG.Code, .Processo = a.PO.Code, .Inspector = a.EMP.EmployeeName,
                                               .RequerenteNome = a.ES.PI_Entity.Name, .ScheduleStatus = a.ST.Description, .StatusID = a.AG.StatusID_PI_StatusInformation,
                                               .dbAddressResult = a.ES.Addresses, .dbDoorno = a.ES.DoorNo, .dbFloor = a.ES.Floor, .dbBlock = a.ES.Block,
                                               .dbResult = If(a.EX.Result Is Nothing, Nothing, CStr(a.EX.Result)), .NIFValue = a.ES.NIF,
                                               .dbCUIId = a.ES.CUIId, .dbAssetNumber = a.ES.AssetNumber, .Price = a.AG.Price, .VatPercentage = a.AG.VATPercent,
                                               .dbID_Establishment_InvoiceAddress = a.AG.ID_Establishment_InvoiceAddress,
                                               .dbConsumerNo = a.AG.ConsumerNo, .dbSupplierNo = a.AG.SupplierNo,
                                               .Refrencia = If(a.AG.Code IsNot Nothing AndAlso a.AG.Code <> "", a.AG.Code, If(a.PO.Code IsNot Nothing AndAlso a.PO.Code <> "", a.PO.Code, a.PB.ProjectCode))}
    End Function

End Class
