Imports BralaVex

Partial Public Class BLJobs_Pending

    ''' <summary>
    ''' The inspections (schedules) a communication job applies to, as a query the caller pages,
    ''' filters and counts. The job gives the product, county, recipient entity type ("C" the owner
    ''' entity of the inspected establishment, "CO" the establishment itself, "D" the distributor),
    ''' mail type, inspection result codes (comma separated; empty for any) and the window
    ''' InspectionStartFrom to InspectionEndTo (either end open when unset) on the date that
    ''' selectedDateType names (ScheduleDate, InspectionDate or ValidityDate). Cancelled and deleted
    ''' schedules never qualify; scheduled and changed-schedule mails take schedules whose execution
    ''' has not ended, completed and result mails take ended executions. LastMailedDate and
    ''' LastPrintDate come from the schedule's letter of that entity type and mail type:
    ''' mailNotSent keeps the ones never mailed, printNotPrinted the ones never printed. The date
    ''' filters match on the day. IsValidToEmail tells whether the recipient has an e-mail address.
    ''' </summary>
    Public Function GetPendingInspections(ByVal dc As BrareVio, ByVal loJobs As BLJobs_Completed, ByVal selectedDateType As String, ByVal addressFilter As String,
                                          ByVal mailNotSent As Boolean, ByVal printNotPrinted As Boolean,
                                          ByVal lastMailedDateFilter As System.Nullable(Of DateTime), ByVal lastPrintedDateFilter As System.Nullable(Of DateTime),
                                          ByVal scheduleDateFilter As System.Nullable(Of DateTime), ByVal inspectionDateFilter As System.Nullable(Of DateTime),
                                          ByVal validityDateFilter As System.Nullable(Of DateTime), ByVal inspectionClosedDate As System.Nullable(Of DateTime)) As IQueryable(Of BLJobs_Pending)
        ' Nothing becomes empty and spaces are trimmed, so "C " still counts as owner. A type
        ' other than C, CO or D sets none of the three flags. The projection then takes the
        ' establishment's owning entity and name, IsValidToEmail is False, and only letters whose
        ' EntityType equals that same value are joined.
        Dim entityType As String = If(loJobs.dbEntityType, String.Empty).Trim()
        ' An unset mail type becomes 0, and the letter join then looks for letters with mail type
        ' 0.
        Dim mailTypeId As Integer = loJobs.dbID_PI_MailType.GetValueOrDefault(0)
        ' The flags are plain Booleans computed here, so the projection branches on constants
        ' rather than on columns.
        Dim isOwner As Boolean = (entityType = "C")
        Dim isCustomer As Boolean = (entityType = "CO")
        Dim isDistributor As Boolean = (entityType = "D")
        Dim approvedText As String = GetDBString("lblApproved", "Approved")
        Dim pendingText As String = GetDBString("lblPending", "Pendente")
        Dim failedText As String = GetDBString("lblCmbfailed", "Reprovado")
        ' Status ids are copied into locals so the query compares against fixed values. A schedule
        ' with no status reads as 0 in the comparison.
        Dim cancelledId As Integer = BLStatusInformation.StatusInformation.ScheduleCancelled
        Dim deletedId As Integer = BLStatusInformation.StatusInformation.AgendamentorScheduleDeleted

        ' Inner joins require a project object, project and establishment, so a schedule missing
        ' any of them never appears. Execution, inspector, distributor and letter are left joins
        ' and may be empty. The distributor is the schedule's own when set, otherwise the project
        ' object's. The letter filter sits inside the join, before DefaultIfEmpty, so a schedule
        ' without a letter for this entity type and mail type keeps a row with an empty letter.
        ' Several executions, or several such letters, yield one row per match.
        Dim inspections = From AG In dc.DormeVelAgendamentors
                          Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                          Join PB In dc.DormeVelProjectBasics On PO.ProjectId Equals PB.ProjectId
                          Join ES In dc.PI_Establishments On PO.EstablishmentID Equals CType(ES.ID, Long?)
                          Group Join EX In dc.PI_ChecklistExecutions On CType(AG.AgendamentorId, Integer?) Equals EX.AgendamentorId_DormeVelAgendamentor Into EXs = Group
                          From EX In EXs.DefaultIfEmpty()
                          Group Join EMP In dc.DormeVelEmployeeBasics On AG.TechnicoId Equals CType(EMP.EmployeeId, Integer?) Into EMPs = Group
                          From EMP In EMPs.DefaultIfEmpty()
                          Group Join DI In dc.PI_Entities On If(AG.ID_PI_Entity_Distributor, PO.ID_PI_Entity_Distributor) Equals CType(DI.ID, Long?) Into DIs = Group
                          From DI In DIs.DefaultIfEmpty()
                          Group Join LT In dc.PI_InspectionLetters On AG.AgendamentorId Equals LT.AgendamentorId_CH_tblagendamentor Into LTs = Group
                          From LT In LTs.Where(Function(l) l.EntityType = entityType AndAlso l.ID_PI_MailType = mailTypeId).DefaultIfEmpty()
                          Where AG.StatusID_PI_StatusInformation.GetValueOrDefault(0) <> cancelledId AndAlso AG.StatusID_PI_StatusInformation.GetValueOrDefault(0) <> deletedId
                          Select AG, PB, ES, EX, EMP, DI, LT

        ' Product and county filters apply only for ids above 0. An unset or zero id leaves every
        ' product or county in.
        If loJobs.dbPIServiceTypeId_PI_tblMasterServiceType.GetValueOrDefault(0) > 0 Then
            Dim productId As Integer = loJobs.dbPIServiceTypeId_PI_tblMasterServiceType.Value
            inspections = inspections.Where(Function(a) a.PB.PIServiceTypeID = productId)
        End If
        If loJobs.dbID_PI_County.GetValueOrDefault(0) > 0 Then
            Dim countyId As Long = loJobs.dbID_PI_County.Value
            inspections = inspections.Where(Function(a) a.ES.PI_PostalCode.ID_PI_County = countyId)
        End If
        ' Only these mail types filter on the execution; any other mail type keeps ended and open
        ' executions alike. For completed and result mails, a schedule with no execution has no
        ' EndDate and drops out.
        Select Case mailTypeId
            Case BLMailType.MailTypes.InspectionScheduled, BLMailType.MailTypes.ScheduledChanged
                inspections = inspections.Where(Function(a) a.EX Is Nothing OrElse a.EX.EndDate Is Nothing)
            Case BLMailType.MailTypes.InspectionCompleted
                inspections = inspections.Where(Function(a) a.EX.EndDate IsNot Nothing)
            Case BLMailType.MailTypes.InspectionResult
                inspections = inspections.Where(Function(a) a.EX.EndDate IsNot Nothing AndAlso a.EX.Result IsNot Nothing)
        End Select
        If Not String.IsNullOrEmpty(loJobs.dbInspectionResult) AndAlso loJobs.dbInspectionResult.Trim() <> String.Empty Then
            ' Each code is trimmed and cut to its first character, with blanks dropped: "A, F"
            ' gives A and F, and "Approved" gives A. A whitespace-only setting has already been
            ' skipped by the check above.
            Dim lstResults As List(Of Char) = loJobs.dbInspectionResult.Split(","c).Select(Function(r) r.Trim()).Where(Function(r) r <> String.Empty).Select(Function(r) r(0)).ToList()
            inspections = inspections.Where(Function(a) a.EX.Result IsNot Nothing AndAlso lstResults.Contains(a.EX.Result.Value))
        End If

        ' The job's window applies to the chosen date.
        Dim windowStart As DateTime? = If(loJobs.InspectionStartFrom.HasValue, loJobs.InspectionStartFrom.Value.Date, CType(Nothing, DateTime?))
        ' The start is cut to midnight, so a start at 15:00 still admits values from 00:00 that
        ' day.
        Dim windowEnd As DateTime? = loJobs.InspectionEndTo
        ' selectedDateType is matched against the enum member names. Any other text, Nothing
        ' included, falls to ScheduleDate.
        If selectedDateType = enuSelectedDateType.InspectionDate.ToString() Then
            If windowStart.HasValue Then inspections = inspections.Where(Function(a) a.EX.InspectionDate >= windowStart.Value)
            If windowEnd.HasValue Then inspections = inspections.Where(Function(a) a.EX.InspectionDate <= windowEnd.Value)
        ElseIf selectedDateType = enuSelectedDateType.ValidityDate.ToString() Then
            If windowStart.HasValue Then inspections = inspections.Where(Function(a) a.ES.ValidityDate >= windowStart.Value)
            If windowEnd.HasValue Then inspections = inspections.Where(Function(a) a.ES.ValidityDate <= windowEnd.Value)
        Else
            If windowStart.HasValue Then inspections = inspections.Where(Function(a) a.AG.ScheduleDate >= windowStart.Value)
            If windowEnd.HasValue Then inspections = inspections.Where(Function(a) a.AG.ScheduleDate <= windowEnd.Value)
        End If

        ' Because the letter is left-joined, a schedule with no letter for this entity type and
        ' mail type has no LastMailedDate or LastPrintDate and passes these filters.
        If mailNotSent Then inspections = inspections.Where(Function(a) a.LT.LastMailedDate Is Nothing)
        If printNotPrinted Then inspections = inspections.Where(Function(a) a.LT.LastPrintDate Is Nothing)
        ' A substring match in the address, postal code or location is enough to keep the row.
        If Not String.IsNullOrEmpty(addressFilter) Then
            inspections = inspections.Where(Function(a) a.ES.Addresses.Contains(addressFilter) OrElse a.ES.PostalCode.Contains(addressFilter) OrElse a.ES.Location.Contains(addressFilter))
        End If
        ' Day filters use a half-open range. A filter at 14:30 on day D gives day = D at 00:00 and
        ' keeps values from then up to, but not including, 00:00 on D+1, so the time part on both
        ' sides is ignored.
        If lastMailedDateFilter.HasValue Then
            Dim day As DateTime = lastMailedDateFilter.Value.Date
            inspections = inspections.Where(Function(a) a.LT.LastMailedDate >= day AndAlso a.LT.LastMailedDate < day.AddDays(1))
        End If
        If lastPrintedDateFilter.HasValue Then
            Dim day As DateTime = lastPrintedDateFilter.Value.Date
            inspections = inspections.Where(Function(a) a.LT.LastPrintDate >= day AndAlso a.LT.LastPrintDate < day.AddDays(1))
        End If
        If scheduleDateFilter.HasValue Then
            Dim day As DateTime = scheduleDateFilter.Value.Date
            inspections = inspections.Where(Function(a) a.AG.ScheduleDate >= day AndAlso a.AG.ScheduleDate < day.AddDays(1))
        End If
        If inspectionDateFilter.HasValue Then
            Dim day As DateTime = inspectionDateFilter.Value.Date
            inspections = inspections.Where(Function(a) a.EX.InspectionDate >= day AndAlso a.EX.InspectionDate < day.AddDays(1))
        End If
        If validityDateFilter.HasValue Then
            Dim day As DateTime = validityDateFilter.Value.Date
            inspections = inspections.Where(Function(a) a.ES.ValidityDate >= day AndAlso a.ES.ValidityDate < day.AddDays(1))
        End If
        If inspectionClosedDate.HasValue Then
            Dim day As DateTime = inspectionClosedDate.Value.Date
            inspections = inspections.Where(Function(a) a.AG.ClosedDate >= day AndAlso a.AG.ClosedDate < day.AddDays(1))
        End If

        ' Rows are ordered by schedule date, then by schedule id to break ties. For D, the entity
        ' id and name are the distributor's. For CO, the name is the establishment's but the id is
        ' still its owning entity's. For any other type, both are the owning entity's.
        ' IsValidToEmail checks the e-mail of the recipient chosen by the entity type and is False
        ' for any other type.
        Return From a In inspections
               Order By a.AG.ScheduleDate, a.AG.AgendamentorId
               Select New BLJobs_Pending With {.dbAgendamentorId_DormeVelAgendamentor = a.AG.AgendamentorId,
                                               .EntityId_PI_Entity = If(isDistributor, CType(a.DI.ID, Long?), CType(a.ES.ID_PI_Entity, Long?)),
                                               .EstablishmentID = a.ES.ID, .ProjectId = a.PB.ProjectId, .ProjectObjectID = a.AG.ProjectObjectId,
                                               .ProjectServiceID = a.AG.ProjectServiceId, .ChecklistExecutionID = CType(a.EX.ID, Long?),
                                               .dbInspectionNo = a.AG.Code, .dbProcessNo = a.PB.ProjectCode,
                                               .dbEntityName = If(isDistributor, a.DI.Name, If(isCustomer, a.ES.NameofEstablishment, a.ES.PI_Entity.Name)),
                                               .dbCustomerName = a.ES.NameofEstablishment, .dbCustomerAddress = a.ES.Addresses,
                                               .dbResult = If(a.EX.Result = "A"c, approvedText, If(a.EX.Result = "P"c, pendingText, If(a.EX.Result = "F"c, failedText, ""))),
                                               .dbInspectorName = a.EMP.EmployeeName, .dbInspectionDate = a.EX.InspectionDate,
                                               .dbScheduleDate = a.AG.ScheduleDate, .dbValidityDate = a.ES.ValidityDate,
                                               .LastMailedDate = a.LT.LastMailedDate, .LastPrintDate = a.LT.LastPrintDate,
                                               .IsValidToEmail = If(isOwner, a.ES.PI_Entity.Email IsNot Nothing AndAlso a.ES.PI_Entity.Email.Trim() <> "",
                                                                 If(isCustomer, a.ES.EMail IsNot Nothing AndAlso a.ES.EMail.Trim() <> "",
                                                                 If(isDistributor, a.DI.Email IsNot Nothing AndAlso a.DI.Email.Trim() <> "", False))),
                                               .dbInspectionClosedDate = a.AG.ClosedDate}
    End Function

End Class
