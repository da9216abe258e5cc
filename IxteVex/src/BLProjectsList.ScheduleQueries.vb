Imports BralaVex

Partial Public Class BLProjectsList

    ''' <summary>
    ''' Status ids of a cancelled project, process or schedule.
    ''' </summary>
    Private Shared ReadOnly CancelledStatusIds As Integer() = {BLStatusInformation.StatusInformation.ProjectCancelled,
                                                              BLStatusInformation.StatusInformation.ProcessosCancelled,
                                                              BLStatusInformation.StatusInformation.ScheduleCancelled}

    ''' <summary>
    ''' True when a text filter holds a date, which is then returned.
    ''' </summary>
    Private Shared Function TryGetDay(ByVal value As String, ByRef day As Date) As Boolean
        ' Null or empty text returns False without calling Date.TryParse; otherwise the result is
        ' whatever TryParse gives, in the current culture, so the same text can name a different
        ' day under another culture. Callers read day only when True comes back.
        Return Not String.IsNullOrEmpty(value) AndAlso Date.TryParse(value, day)
    End Function

    ''' <summary>
    ''' One grid row per schedule (deleted ones left out): its project, object, establishment,
    ''' inspector, status and latest execution. The rows stay a query, so the callers' filter
    ''' strings and paging run in the database.
    ''' </summary>
    Private Shared Function ToProjectsList(ByVal Context As BrareVio, ByVal schedules As IQueryable(Of DormeVelAgendamentor)) As IQueryable(Of BLProjectsList)
        ' Only Let and Select clauses are built over the queryable, so nothing runs here. The
        ' provider turns the whole projection, including the nested lookups of the status
        ' description and the parent schedule's code, into the query that runs when the caller
        ' enumerates. EX is the execution with the highest ID, taken as the latest. Refrencia
        ' falls back from the schedule code to the object code to the project code: with no
        ' schedule code and object code "X", it is "X". The invoice address falls back from the
        ' schedule's own to the object's. ProjectServiceID and dbClientId become 0 when missing.
        Return From a In schedules
               Let PO = a.DormeVelProjectObject
               Let P = PO.DormeVelProjectBasic
               Let ES = PO.PI_Establishment
               Let EX = (From x In a.PI_ChecklistExecutions Order By x.ID Descending).FirstOrDefault()
               Select New BLProjectsList With {
                   .ScheduleID = a.AgendamentorId,
                   .ScheduleDate = a.ScheduleDate,
                   .dbScheduleDate = a.ScheduleDate,
                   .AgenCode = a.Code,
                   .Refrencia = If(a.Code, If(PO.Code, P.ProjectCode)),
                   .StatusID = a.StatusID_PI_StatusInformation,
                   .ScheduleStatus = (From s In Context.PI_StatusInformations Where s.ID = a.StatusID_PI_StatusInformation Select s.Description).FirstOrDefault(),
                   .ScheduleCancelled = a.StatusID_PI_StatusInformation,
                   .CancelledReasonAgendamentor = a.CancelledReason,
                   .ClosedDate = a.ClosedDate,
                   .dbInspectorId = a.TechnicoId,
                   .Inspector = a.DormeVelEmployeeBasic2.EmployeeName,
                   .Id_Employeebasic_Salesman = a.ID_EmployeeBasic_Salesman,
                   .Salesman = a.DormeVelEmployeeBasic1.EmployeeName,
                   .dbConsumerNo = a.ConsumerNo,
                   .dbSupplierNo = a.SupplierNo,
                   .dbPrice = a.Price,
                   .dbVATPercent = a.VATPercent,
                   .Price = a.Price,
                   .VatPercentage = a.VATPercent,
                   .ParentAgnedamentorId = a.Parent_ScheduleId,
                   .ParentAgendmentorCode = (From pa In Context.DormeVelAgendamentors Where pa.AgendamentorId = a.Parent_ScheduleId Select pa.Code).FirstOrDefault(),
                   .IsCloneInspection = a.ParentAgendamentorId IsNot Nothing,
                   .ProjectServiceID = If(a.ProjectServiceId, 0),
                   .ChecklistId = a.DormeVelProjectService.ServiceId,
                   .dbID_Establishment_InvoiceAddress = If(a.ID_Establishment_InvoiceAddress, PO.ID_Establishment_InvoiceAddress),
                   .ExecutionID = EX.ID,
                   .InspectionDate = EX.InspectionDate,
                   .dbResult = EX.ResultDisplayText,
                   .ProjectObjectID = PO.ProjectObjectId,
                   .ProjectObjectCode = PO.Code,
                   .Processo = PO.Code,
                   .GoObjectType = PO.GoObjectType,
                   .POStartDate = PO.StartDate,
                   .ProjectObjectCancelled = PO.StatusID_PI_StatusInformation,
                   .CancelledReasonProjectBasis = PO.CancelledReason,
                   .dbCUIId = PO.CUIId,
                   .dbContactName = PO.PI_Contact.ContactName,
                   .dbProjectId = P.ProjectId,
                   .dbProjectName = P.ProjectName,
                   .dbProjectCode = P.ProjectCode,
                   .dbClientId = If(P.ClientId, 0),
                   .dbClientName = P.DormeVelClientBasic.ClientName,
                   .dbClientAddressId_DormeVelClientAddress = P.ClientAddressId_DormeVelClientAddress,
                   .dbEntityId_PI_Entity = P.EntityId_PI_Entity,
                   .dbEntityName = P.PI_Entity.Name,
                   .dbPIServiceTypeID = P.PIServiceTypeID,
                   .dbServiceTypeDescription = P.PI_TblMasterServiceType.Description,
                   .dbStatusID_PI_StatusInformation = P.StatusID_PI_StatusInformation,
                   .ProjectCancelledID = P.StatusID_PI_StatusInformation,
                   .IsCancelledProject = If(P.Cancelled, False),
                   .CancelledReasonProjects = P.CancelledReason,
                   .PBCreationdate = P.CreationDate,
                   .dbEstablishmentID = CType(ES.ID, Integer?),
                   .dbNameofEstablishment = ES.NameofEstablishment,
                   .RequerenteNome = If(ES.NameofEstablishment, PO.ObjectName),
                   .NIFValue = ES.NIF,
                   .dbAssetNumber = ES.AssetNumber,
                   .dbAddressResult = ES.Addresses,
                   .dbDoorno = ES.DoorNo,
                   .dbFloor = ES.Floor,
                   .dbBlock = ES.Block,
                   .dbCodigoPostal = ES.PostalCode,
                   .dbLocalidade = ES.Location,
                   .dbRegion = ES.DormeVelMastRegion.Description}
    End Function

    ''' <summary>
    ''' Narrows schedules to a status: 16 also takes the other cancelled statuses (20, 21) and 1
    ''' also takes 3, as in the inspection list. 0 or less means every status.
    ''' </summary>
    Private Shared Function FilterStatus(ByVal schedules As IQueryable(Of DormeVelAgendamentor), ByVal StatusField As Integer) As IQueryable(Of DormeVelAgendamentor)
        ' The null check comes before .Value, so schedules without a status drop out here. The
        ' shared array's Contains is turned into a list test in the query, so a StatusField of 16
        ' keeps rows whose status is any of the three cancelled ids.
        If StatusField = BLStatusInformation.StatusInformation.ProjectCancelled Then
            Return schedules.Where(Function(a) a.StatusID_PI_StatusInformation IsNot Nothing AndAlso CancelledStatusIds.Contains(a.StatusID_PI_StatusInformation.Value))
        ElseIf StatusField = BLStatusInformation.StatusInformation.ProjectCreated Then
            ' A schedule with no status compares as no match, so it is never kept by this or the
            ' next branch.
            Return schedules.Where(Function(a) a.StatusID_PI_StatusInformation = StatusField OrElse a.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ObjectCreated)
        ElseIf StatusField > 0 Then
            ' Any other positive id is matched exactly, without grouping.
            Return schedules.Where(Function(a) a.StatusID_PI_StatusInformation = StatusField)
        End If
        ' Zero or a negative StatusField leaves the query as it came in.
        Return schedules
    End Function

    ''' <summary>
    ''' Narrows schedules to a reference (schedule, object or project code containing the text),
    ''' an establishment name and an establishment address; empty texts mean no filter.
    ''' </summary>
    Private Shared Function FilterTexts(ByVal schedules As IQueryable(Of DormeVelAgendamentor), ByVal txtRefrencia As String, ByVal requerenteFilter As String, ByVal addressFilter As String) As IQueryable(Of DormeVelAgendamentor)
        ' Each non-empty text adds its own Where, so all given filters must hold together.
        If Not String.IsNullOrEmpty(txtRefrencia) Then
            ' A schedule matches when any one of its three codes contains the text: "12" matches a
            ' schedule code "A-123" even when the object and project codes do not contain it.
            schedules = schedules.Where(Function(a) a.Code.Contains(txtRefrencia) OrElse a.DormeVelProjectObject.Code.Contains(txtRefrencia) OrElse a.DormeVelProjectObject.DormeVelProjectBasic.ProjectCode.Contains(txtRefrencia))
        End If
        If Not String.IsNullOrEmpty(requerenteFilter) Then
            ' This uses the same fallback as RequerenteNome in ToProjectsList: the establishment
            ' name, or the object name when there is none. The filter therefore searches the name
            ' the grid shows.
            schedules = schedules.Where(Function(a) If(a.DormeVelProjectObject.PI_Establishment.NameofEstablishment, a.DormeVelProjectObject.ObjectName).Contains(requerenteFilter))
        End If
        If Not String.IsNullOrEmpty(addressFilter) Then
            ' The address, postal code and location are joined with single spaces before the
            ' search. A text that runs from the end of the postal code into the start of the
            ' location therefore matches one row.
            schedules = schedules.Where(Function(a) (a.DormeVelProjectObject.PI_Establishment.Addresses & " " & a.DormeVelProjectObject.PI_Establishment.PostalCode & " " & a.DormeVelProjectObject.PI_Establishment.Location).Contains(addressFilter))
        End If
        Return schedules
    End Function

    ''' <summary>
    ''' The inspections grid: schedules whose schedule date (isScheduleFilter; the project's
    ''' creation date when unscheduled) or whose project's creation date lies in the period (whole
    ''' days), narrowed by the user's products, status, day and time of the schedule, project,
    ''' closing (closed ones only with IncludeClosedInspection, or those closed on ClosedDate),
    ''' result (a code such as "A" or the result text), reference, product, establishment name and
    ''' address, delegation, entity, establishment and a text searched in codes, names and address.
    ''' Zero ids and empty texts mean no filter. showMailContent does not narrow the list.
    ''' </summary>
    Private Shared Function GetProjectScheduleData(ByVal Context As BrareVio, ByVal technicianId As Long, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime,
                                                   ByVal StatusField As Integer, ByVal Datevalue As String, ByVal pProjectID As Integer, ByVal showMailContent As Boolean,
                                                   ByVal IncludeClosedInspection As Boolean, ByVal FilterResult As String, ByVal txtRefrencia As String, ByVal ID_Product As Long,
                                                   ByVal TimeFilter As String, ByVal requerentNameFilter As String, ByVal addressFilter As String, ByVal delegationAddressId As Integer,
                                                   ByVal EntityID As Integer, ByVal EstablishmentID As Integer, ByVal CommonFilter As String, ByVal isScheduleFilter As Boolean,
                                                   ByVal ClosedDate As String) As IQueryable(Of BLProjectsList)
        ' Whole-day period: times are dropped and the end moves to the start of the next day, so a
        ' From and To on the same day at 15:30 give a range from 00:00 that day up to, but not
        ' including, 00:00 the next day.
        Dim fromDate As Date = InspectionFromDate.Date
        Dim toDate As Date = InspectionToDate.Date.AddDays(1)
        Dim day As Date

        ' Deleted schedules are dropped first, and every later step narrows this one query.
        Dim schedules = From a In Context.DormeVelAgendamentors Where Not a.IsDeleted

        If isScheduleFilter Then
            ' Schedules without a date fall back to their project's creation date, so unscheduled
            ' work still shows in the period its project was created.
            schedules = schedules.Where(Function(a) If(a.ScheduleDate, a.DormeVelProjectObject.DormeVelProjectBasic.CreationDate) >= fromDate AndAlso If(a.ScheduleDate, a.DormeVelProjectObject.DormeVelProjectBasic.CreationDate) < toDate)
        Else
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.CreationDate >= fromDate AndAlso a.DormeVelProjectObject.DormeVelProjectBasic.CreationDate < toDate)
        End If
        If technicianId > 0 Then
            ' The product list is read once and held in memory; its Contains becomes a list test
            ' in the query. CInt throws OverflowException for an id beyond Integer range.
            Dim products As List(Of Integer?) = BLEmployeeServices.GetEmployeeProducts(CInt(technicianId))
            schedules = schedules.Where(Function(a) products.Contains(a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID))
        End If
        ' FilterStatus applies the status grouping shared with GetProjectChangeInspector.
        schedules = FilterStatus(schedules, StatusField)
        ' The day is copied into a local so the query receives a plain date parameter; the range
        ' covers the whole day of the schedule.
        If TryGetDay(Datevalue, day) Then
            Dim scheduleDay As Date = day.Date
            schedules = schedules.Where(Function(a) a.ScheduleDate >= scheduleDay AndAlso a.ScheduleDate < scheduleDay.AddDays(1))
        End If
        Dim time As TimeSpan
        ' Only hour and minute are compared: "9:30" parses to 9 h 30 min and matches a schedule at
        ' 09:30:45 on any day in the period.
        If Not String.IsNullOrEmpty(TimeFilter) AndAlso TimeSpan.TryParse(TimeFilter, time) Then
            schedules = schedules.Where(Function(a) a.ScheduleDate.Value.Hour = time.Hours AndAlso a.ScheduleDate.Value.Minute = time.Minutes)
        End If
        ' The project id is checked through the schedule's project object.
        If pProjectID > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.ProjectId = pProjectID)
        End If
        ' A valid ClosedDate wins over IncludeClosedInspection: only schedules closed on that day
        ' remain. Without one, open schedules only are kept unless the flag is set. The day
        ' variable is reused here.
        If TryGetDay(ClosedDate, day) Then
            Dim closedDay As Date = day.Date
            schedules = schedules.Where(Function(a) a.ClosedDate >= closedDay AndAlso a.ClosedDate < closedDay.AddDays(1))
        ElseIf Not IncludeClosedInspection Then
            schedules = schedules.Where(Function(a) a.ClosedDate Is Nothing)
        End If
        ' "0" counts as no result filter, like an empty text.
        If Not String.IsNullOrEmpty(FilterResult) AndAlso FilterResult <> "0" Then
            ' A one-character filter is compared with the latest execution's result code; longer
            ' text is compared with its display text. Both pick the latest execution by highest
            ' ID, as EX does in ToProjectsList, so the filter matches the result the grid shows.
            If FilterResult.Length = 1 Then
                Dim resultCode As Char = FilterResult(0)
                schedules = schedules.Where(Function(a) (From x In a.PI_ChecklistExecutions Order By x.ID Descending Select x.Result).FirstOrDefault() = resultCode)
            Else
                schedules = schedules.Where(Function(a) (From x In a.PI_ChecklistExecutions Order By x.ID Descending Select x.ResultDisplayText).FirstOrDefault() = FilterResult)
            End If
        End If
        ' The reference, establishment name and address searches are shared with the other two
        ' grids.
        schedules = FilterTexts(schedules, txtRefrencia, requerentNameFilter, addressFilter)
        ' The product filter is applied on top of the user's products, so a product outside them
        ' leaves no rows.
        If ID_Product > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID = ID_Product)
        End If
        ' The delegation is the client address recorded on the project.
        If delegationAddressId > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        End If
        If EntityID > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.EntityId_PI_Entity = EntityID)
        End If
        If EstablishmentID > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.EstablishmentID = EstablishmentID)
        End If
        ' One text is searched in seven fields, including the inspector's name; a match in any of
        ' them keeps the row.
        If Not String.IsNullOrEmpty(CommonFilter) Then
            schedules = schedules.Where(Function(a) a.Code.Contains(CommonFilter) OrElse a.DormeVelProjectObject.Code.Contains(CommonFilter) _
                                            OrElse a.DormeVelProjectObject.DormeVelProjectBasic.ProjectCode.Contains(CommonFilter) _
                                            OrElse a.DormeVelProjectObject.ObjectName.Contains(CommonFilter) _
                                            OrElse a.DormeVelProjectObject.PI_Establishment.NameofEstablishment.Contains(CommonFilter) _
                                            OrElse a.DormeVelProjectObject.PI_Establishment.Addresses.Contains(CommonFilter) _
                                            OrElse a.DormeVelEmployeeBasic2.EmployeeName.Contains(CommonFilter))
        End If

        ' Sorting happens before the projection, which keeps the order: newest schedule date
        ' first, with the schedule id as a tie-break so paging stays stable.
        Return ToProjectsList(Context, schedules.OrderByDescending(Function(a) a.ScheduleDate).ThenByDescending(Function(a) a.AgendamentorId))
    End Function

    ''' <summary>
    ''' The closed and re-opened inspections grid: schedules closed (ClosedDate in the period,
    ''' whole days) or cancelled (and then last changed in the period); inspectionStatus keeps only
    ''' the closed ones that are not cancelled (Closed), only the cancelled ones (Cancelled) or
    ''' both (All). The user's products, reference, address, establishment name, delegation and
    ''' product narrow it; zero ids and empty texts mean no filter.
    ''' </summary>
    Private Shared Function GetProjectClosdeData(ByVal technicianId As Long, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal inspectionStatus As InspectionStatus,
                                                 ByVal txtRefrencia As String, ByVal txtAddressFilter As String, ByVal txtRequerente As String, ByVal delegationAddressId As Integer,
                                                 ByVal productId As Integer) As IQueryable(Of BLProjectsList)
        ' A new context is created for each call, and the returned query runs against it when it
        ' is enumerated.
        Dim Context As New BrareVio
        Dim fromDate As Date = InspectionFromDate.Date
        Dim toDate As Date = InspectionToDate.Date.AddDays(1)

        Dim schedules = From a In Context.DormeVelAgendamentors Where Not a.IsDeleted
        ' A closed schedule counts here only when its status is not a cancelled one; a missing
        ' status counts as not cancelled.
        Dim closed = schedules.Where(Function(a) a.ClosedDate >= fromDate AndAlso a.ClosedDate < toDate AndAlso
                                         (a.StatusID_PI_StatusInformation Is Nothing OrElse Not CancelledStatusIds.Contains(a.StatusID_PI_StatusInformation.Value)))
        ' A cancelled schedule is dated by its last change, or by its creation when it was never
        ' modified, because it need not have a closed date.
        Dim cancelled = schedules.Where(Function(a) a.StatusID_PI_StatusInformation IsNot Nothing AndAlso CancelledStatusIds.Contains(a.StatusID_PI_StatusInformation.Value) AndAlso
                                            If(a.ModifiedDate, a.CreatedDate) >= fromDate AndAlso If(a.ModifiedDate, a.CreatedDate) < toDate)
        ' Only Closed and Cancelled are singled out; any other value gives both sets.
        If inspectionStatus = InspectionStatus.Closed Then
            schedules = closed
        ElseIf inspectionStatus = InspectionStatus.Cancelled Then
            schedules = cancelled
        Else
            ' The status tests keep the two sets apart, and Union also removes any duplicate rows.
            schedules = closed.Union(cancelled)
        End If

        ' User products are narrowed the same way as in GetProjectScheduleData, with the same
        ' Integer conversion.
        If technicianId > 0 Then
            Dim products As List(Of Integer?) = BLEmployeeServices.GetEmployeeProducts(CInt(technicianId))
            schedules = schedules.Where(Function(a) products.Contains(a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID))
        End If
        ' Parameter order differs from this method's own: FilterTexts takes the reference, then
        ' the establishment name, then the address.
        schedules = FilterTexts(schedules, txtRefrencia, txtRequerente, txtAddressFilter)
        ' The delegation and product filters follow the inspections grid's rules.
        If delegationAddressId > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        End If
        If productId > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID = productId)
        End If

        ' The most recently closed come first, with the schedule id as a tie-break.
        Return ToProjectsList(Context, schedules.OrderByDescending(Function(a) a.ClosedDate).ThenByDescending(Function(a) a.AgendamentorId))
    End Function

    ''' <summary>
    ''' The inspections whose inspector can still change: schedules scheduled in the period (whole
    ''' days), not closed, not cancelled and not yet executed, narrowed by status, project,
    ''' reference, schedule day, address, establishment name and product; zero ids and empty texts
    ''' mean no filter.
    ''' </summary>
    Private Function GetProjectChangeInspector(ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal StatusField As Integer, ByVal pProjectID As Integer,
                                               ByVal txtRefrencia As String, ByVal DateTImeValue As String, ByVal AddressFilter As String, ByVal RequerenteFilter As String,
                                               ByVal productId As Integer) As IQueryable(Of BLProjectsList)
        ' This method also creates its own context, which the returned query depends on.
        Dim Context As New BrareVio
        Dim fromDate As Date = InspectionFromDate.Date
        Dim toDate As Date = InspectionToDate.Date.AddDays(1)
        Dim day As Date

        ' The fixed conditions are all in one Where: not deleted, still open, dated in the period,
        ' not cancelled and with no execution. A schedule without a date fails the range test and
        ' is left out.
        Dim schedules = From a In Context.DormeVelAgendamentors
                        Where Not a.IsDeleted AndAlso a.ClosedDate Is Nothing AndAlso a.ScheduleDate >= fromDate AndAlso a.ScheduleDate < toDate AndAlso
                              (a.StatusID_PI_StatusInformation Is Nothing OrElse Not CancelledStatusIds.Contains(a.StatusID_PI_StatusInformation.Value)) AndAlso
                              Not a.PI_ChecklistExecutions.Any()
        ' Because cancelled statuses are already excluded, a StatusField of 16 leaves no rows.
        schedules = FilterStatus(schedules, StatusField)
        If pProjectID > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.ProjectId = pProjectID)
        End If
        ' The schedule-day text narrows within the period as in the inspections grid.
        If TryGetDay(DateTImeValue, day) Then
            Dim scheduleDay As Date = day.Date
            schedules = schedules.Where(Function(a) a.ScheduleDate >= scheduleDay AndAlso a.ScheduleDate < scheduleDay.AddDays(1))
        End If
        ' This uses the same text filters as the other grids.
        schedules = FilterTexts(schedules, txtRefrencia, RequerenteFilter, AddressFilter)
        If productId > 0 Then
            schedules = schedules.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID = productId)
        End If

        ' Ascending order puts the earliest upcoming inspection first.
        Return ToProjectsList(Context, schedules.OrderBy(Function(a) a.ScheduleDate).ThenBy(Function(a) a.AgendamentorId))
    End Function

End Class
