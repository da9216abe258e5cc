Imports System.Linq.Expressions
Imports BralaVex

Partial Public Class BLCertificateGeneration

    ''' <summary>
    ''' Every checklist execution with its schedule, object, entity, technician and active
    ''' certificate, as the certificate, report and client portal lists show it. The mailed and
    ''' printed dates are the certificate's; with reportEntityType they are instead those of the
    ''' latest report communication (notification "R", e-mail "E" or print "P") to that entity type.
    ''' The last date to re-inspect is the object's validity date, or with reInspectionDays that
    ''' many days after the inspection. Mails are sent from the MAIL_FROM setting.
    ''' </summary>
    Friend Shared Function GetExecutionRows(ByVal dc As BrareVio, ByVal reportEntityType As String, Optional ByVal reInspectionDays As Integer = -1) As IQueryable(Of BLCertificateGeneration)
        Dim mailFrom As String = System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM")
        Return From CE In dc.PI_ChecklistExecutions
               Join AG In dc.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
               Let PO = AG.DormeVelProjectObject, PB = AG.DormeVelProjectBasic, ES = AG.DormeVelProjectObject.PI_Establishment
               Let CD = (From C In dc.PI_Certificates Where C.ID_PI_ChecklistExecution = CE.ID AndAlso C.IsActive = True Order By C.ID Descending).FirstOrDefault()
               Let ReportMailed = (From IC In dc.PI_InspectionCommunications
                                   Where IC.AgendamentorId_CH_tblagendamentor = AG.AgendamentorId AndAlso IC.NotificationType = "R"c AndAlso IC.CommunicationType = "E"c AndAlso IC.EntityType = reportEntityType
                                   Order By IC.CommunicationDate Descending Select IC.CommunicationDate).FirstOrDefault()
               Let ReportPrinted = (From IC In dc.PI_InspectionCommunications
                                    Where IC.AgendamentorId_CH_tblagendamentor = AG.AgendamentorId AndAlso IC.NotificationType = "R"c AndAlso IC.CommunicationType = "P"c AndAlso IC.EntityType = reportEntityType
                                    Order By IC.CommunicationDate Descending Select IC.CommunicationDate).FirstOrDefault()
               Where AG.IsDeleted = False
               Select New BLCertificateGeneration With {
                   .dbEntityId_PI_Entity = ES.ID_PI_Entity,
                   .dbProjectId = CE.ProjectID_DormeVelProjectBasics,
                   .dbProjectObjectID = AG.ProjectObjectId,
                   .dbScheduleID = AG.AgendamentorId,
                   .dbChecklistExecutionID = CE.ID,
                   .dbCEID = CE.ID,
                   .dbEmployee_Approved = CD.EmployeeId_DormeVelEmployeeBasics_Approved,
                   .dbEmployeeId_DormeVelEmployeeBasics_Approved = If(CD.EmployeeId_DormeVelEmployeeBasics_Approved, 0),
                   .InstallationType = PO.DormeVelMastNatureza.Description,
                   .dbProjectCode = PB.ProjectCode,
                   .dbProjectObjectCode = PO.Code,
                   .dbEntityName = ES.PI_Entity.Name,
                   .dbEntityNIF = ES.PI_Entity.NIF,
                   .dbEstablishmentnif = ES.NIF,
                   .dbObjectAddress = ES.Addresses,
                   .dbDoorno = ES.DoorNo,
                   .dbFloor = ES.Floor,
                   .dbBlock = ES.Block,
                   .dbLocalide = ES.Location,
                   .PostalCode = ES.PostalCode,
                   .AssetNumber = ES.AssetNumber,
                   .CUIId = ES.CUIId,
                   .dbEstablishmentID = If(PO.EstablishmentID, 0),
                   .dbProjectServiceID = If(AG.ProjectServiceId, 0),
                   .dbProductID = If(PB.PIServiceTypeID, 0),
                   .dbChecklistID = CE.ServiceTypeID_DormeVelMastServiceType,
                   .dbBaseResult = CE.Result.Value.ToString(),
                   .dbResult = CE.ResultDisplayText,
                   .ResultDisplayText = CE.ResultDisplayText,
                   .dbTechnicoName = AG.DormeVelEmployeeBasic2.EmployeeName,
                   .dbScheduleDate = AG.ScheduleDate,
                   .ScheduleStartTime = AG.StartTime,
                   .ScheduleEndTime = AG.EndTime,
                   .dbInspectionDate = CE.InspectionDate,
                   .dbCompletionDate = CE.EndDate,
                   .dbScheduleNumber = AG.Code,
                   .ScheduleStatus = (From SI In dc.PI_StatusInformations Where SI.ID = AG.StatusID_PI_StatusInformation Select SI.Description).FirstOrDefault(),
                   .CancelReason = AG.CancelledReason,
                   .dbConsumerno = AG.ConsumerNo,
                   .dbSalesmanno = AG.SupplierNo,
                   .dbDistributor = (From EN In dc.PI_Entities Where EN.ID = If(AG.ID_PI_Entity_Distributor, PO.ID_PI_Entity_Distributor) Select EN.Name).FirstOrDefault(),
                   .PriceWithVat = AG.Price * (1 + If(AG.VATPercent, 0) / 100),
                   .dbCertificateFile = CD.CertificateFile,
                   .dbCertificateNumber = CD.DocNumber,
                   .dbCertificateApprovedDate = CD.ApprovedDate,
                   .dbOriginalPrinted = CD.OriginalPrinted,
                   .dbEmailedOn = If(reportEntityType Is Nothing, CD.EmailSentOn, ReportMailed),
                   .dbPrintedOn = If(reportEntityType Is Nothing, CD.PrintedOn, ReportPrinted),
                   .dbToEmailId = ES.EMail,
                   .IsValidToEmail = (ES.EMail IsNot Nothing AndAlso ES.EMail <> ""),
                   .PendingNotifiedDate = CE.PendingNotificationDate,
                   .IsPendingNotified = (CE.PendingNotificationDate IsNot Nothing),
                   .LastDateToReInspection = If(reInspectionDays < 0, PO.ValidityDate, CE.InspectionDate.Value.AddDays(reInspectionDays)),
                   .dbFromEmailId = mailFrom,
                   .dbCreatorUserId = If(CE.CreatorUserId, 0),
                   .dbModifierUserId = CE.ModifierUserId,
                   .dbModifiedDate = CE.ModifiedDate}
    End Function

    ''' <summary>
    ''' The executions with a result for the certificate list. Filters apply when given: the
    ''' inspection date from InspectionFromDate to InspectionToDate (whole days); certificateStatus
    ''' 1 without certificate, 2 with a certificate not yet approved, 3 approved; the result codes
    ''' (inspectionResult, comma separated); certificates not yet e-mailed (sentEmailStatus) or
    ''' printed (printedStatus); the schedule status ids (selectedStatus, comma separated); the
    ''' product; text in the entity name and in the object's address; the day of approval, last
    ''' e-mail and last print; the delegation (the project's client address).
    ''' </summary>
    Private Function GetChecklistExecutionList(ByVal technicianID As Long, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal certificateStatus As Integer,
                                               ByVal inspectionResult As String, ByVal sentEmailStatus As Boolean, ByVal printedStatus As Boolean, ByVal selectedStatus As String,
                                               ByVal ID_Product As Integer, ByVal requerentNameFilter As String, ByVal addressFilter As String, ByVal approvedDateFilter As Date?,
                                               ByVal lastMailedDateFilter As Date?, ByVal lastPrintedDateFilter As Date?, ByVal delegationAddressId As Integer) As IQueryable(Of BLCertificateGeneration)
        Dim dc As New BrareVio
        Dim dateFrom As Date = InspectionFromDate.Date
        Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
        Dim rows = GetExecutionRows(dc, Nothing).Where(Function(a) a.dbBaseResult IsNot Nothing AndAlso a.dbInspectionDate >= dateFrom AndAlso a.dbInspectionDate < dateTo)
        Select Case certificateStatus
            Case 1
                rows = rows.Where(Function(a) a.dbCertificateFile Is Nothing)
            Case 2
                rows = rows.Where(Function(a) a.dbCertificateFile IsNot Nothing AndAlso a.dbEmployee_Approved Is Nothing)
            Case 3
                rows = rows.Where(Function(a) a.dbEmployee_Approved IsNot Nothing)
        End Select
        rows = FilterResults(rows, inspectionResult)
        If sentEmailStatus Then rows = rows.Where(Function(a) a.dbEmailedOn Is Nothing)
        If printedStatus Then rows = rows.Where(Function(a) a.dbPrintedOn Is Nothing)
        If Not String.IsNullOrEmpty(selectedStatus) Then
            Dim statusIds As List(Of Integer) = selectedStatus.Split(","c).Where(Function(s) IsNumeric(s)).Select(Function(s) CInt(s)).ToList()
            rows = From a In rows Join AG In dc.DormeVelAgendamentors On a.dbScheduleID Equals AG.AgendamentorId
                   Where statusIds.Contains(If(AG.StatusID_PI_StatusInformation, 0)) Select a
        End If
        If ID_Product > 0 Then rows = rows.Where(Function(a) a.dbProductID = ID_Product)
        If Not String.IsNullOrEmpty(requerentNameFilter) Then rows = rows.Where(Function(a) a.dbEntityName.Contains(requerentNameFilter))
        rows = FilterAddressAndDelegation(dc, rows, addressFilter, delegationAddressId)
        rows = FilterDay(rows, approvedDateFilter, Function(a) a.dbCertificateApprovedDate)
        rows = FilterDay(rows, lastMailedDateFilter, Function(a) a.dbEmailedOn)
        rows = FilterDay(rows, lastPrintedDateFilter, Function(a) a.dbPrintedOn)
        Return rows.OrderByDescending(Function(a) a.dbChecklistExecutionID)
    End Function

    ''' <summary>
    ''' The executions with a result for the report list, with the dates their report was last
    ''' e-mailed and printed to the entity type (Client "C", Customer "CO", Distributor "D").
    ''' Filters apply when given: the inspection date (whole days), the result codes, text in the
    ''' object's address, the delegation, the product, reports not yet e-mailed or printed or
    ''' e-mailed or printed on a day, and the product entity the report was sent for.
    ''' </summary>
    Private Function GetChecklistReportList(ByVal technicianID As Long, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal filterInspectionResult As String,
                                            ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal productId As Integer, ByVal mailNotSent As Boolean,
                                            ByVal printNotPrinted As Boolean, ByVal lastMailedDateFilter As Date?, ByVal lastPrintedDateFilter As Date?, ByVal productentityid As Long?,
                                            ByVal entityType As EntityTypes) As IQueryable(Of BLCertificateGeneration)
        Dim dc As New BrareVio
        Dim entityTypeCode As String = If(entityType = EntityTypes.Customer, "CO", If(entityType = EntityTypes.Distributor, "D", "C"))
        Dim dateFrom As Date = InspectionFromDate.Date
        Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
        Dim rows = GetExecutionRows(dc, entityTypeCode).Where(Function(a) a.dbBaseResult IsNot Nothing AndAlso a.dbInspectionDate >= dateFrom AndAlso a.dbInspectionDate < dateTo)
        rows = FilterResults(rows, filterInspectionResult)
        rows = FilterAddressAndDelegation(dc, rows, addressFilter, delegationAddressId)
        If productId > 0 Then rows = rows.Where(Function(a) a.dbProductID = productId)
        If mailNotSent Then rows = rows.Where(Function(a) a.dbEmailedOn Is Nothing)
        If printNotPrinted Then rows = rows.Where(Function(a) a.dbPrintedOn Is Nothing)
        rows = FilterDay(rows, lastMailedDateFilter, Function(a) a.dbEmailedOn)
        rows = FilterDay(rows, lastPrintedDateFilter, Function(a) a.dbPrintedOn)
        If productentityid.GetValueOrDefault(0) > 0 Then
            Dim productEntity As Long = productentityid.Value
            rows = rows.Where(Function(a) dc.PI_InspectionCommunications.Any(Function(IC) IC.AgendamentorId_CH_tblagendamentor = a.dbScheduleID AndAlso IC.ID_PI_ProductEntity = productEntity))
        End If
        Return rows.OrderByDescending(Function(a) a.dbChecklistExecutionID)
    End Function

    ''' <summary>
    ''' The closed inspections with a result of the establishments of a client portal customer:
    ''' those whose e-mail is entityEmailid or that belong to the portal login id_ExternalUser.
    ''' </summary>
    Private Function GetCustomerInspectionApprovedList(ByVal dc As BrareVio, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal entityEmailid As String, ByVal userType As Integer,
                                                       ByVal strSearchType As String, ByVal Result As String, ByVal Id_Status As Long, ByVal id_ExternalUser As Long) As IQueryable(Of BLCertificateGeneration)
        Dim establishmentIds = From ES In dc.PI_Establishments
                               Where (entityEmailid IsNot Nothing AndAlso entityEmailid <> "" AndAlso ES.EMail = entityEmailid) OrElse (id_ExternalUser > 0 AndAlso ES.ID_PI_ExternalUsers = id_ExternalUser)
                               Select ES.ID
        Return FilterApproved(dc, GetExecutionRows(dc, Nothing).Where(Function(a) establishmentIds.Contains(a.dbEstablishmentID)), InspectionFromDate, InspectionToDate, strSearchType, Result, Id_Status)
    End Function

    ''' <summary>
    ''' The closed inspections with a result that the distributor EntityID was called to (the
    ''' schedule's distributor, else the object's).
    ''' </summary>
    Private Function GetDistributorInspectionApprovedList(ByVal dc As BrareVio, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal EntityID As Long, ByVal userType As Integer,
                                                          ByVal strSearchType As String, ByVal Result As String, ByVal Id_Status As Long, ByVal id_ExternalUser As Long) As IQueryable(Of BLCertificateGeneration)
        Dim scheduleIds = From AG In dc.DormeVelAgendamentors
                          Where If(AG.ID_PI_Entity_Distributor, AG.DormeVelProjectObject.ID_PI_Entity_Distributor) = EntityID
                          Select CLng(AG.AgendamentorId)
        Return FilterApproved(dc, GetExecutionRows(dc, Nothing).Where(Function(a) scheduleIds.Contains(a.dbScheduleID)), InspectionFromDate, InspectionToDate, strSearchType, Result, Id_Status)
    End Function

    ''' <summary>
    ''' Keeps the closed inspections with a result whose inspection date (schedule date when
    ''' strSearchType is "S") falls in the period (whole days), of the result codes Result and the
    ''' schedule status Id_Status when given.
    ''' </summary>
    Private Shared Function FilterApproved(ByVal dc As BrareVio, ByVal rows As IQueryable(Of BLCertificateGeneration), ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date,
                                           ByVal strSearchType As String, ByVal Result As String, ByVal Id_Status As Long) As IQueryable(Of BLCertificateGeneration)
        Dim dateFrom As Date = InspectionFromDate.Date
        Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
        Dim closedSchedules = From AG In dc.DormeVelAgendamentors
                              Where AG.ClosedDate IsNot Nothing AndAlso (Id_Status <= 0 OrElse AG.StatusID_PI_StatusInformation = Id_Status)
                              Select CLng(AG.AgendamentorId)
        rows = rows.Where(Function(a) a.dbBaseResult IsNot Nothing AndAlso closedSchedules.Contains(a.dbScheduleID))
        If String.Equals(strSearchType, "S", StringComparison.OrdinalIgnoreCase) Then
            rows = rows.Where(Function(a) a.dbScheduleDate >= dateFrom AndAlso a.dbScheduleDate < dateTo)
        Else
            rows = rows.Where(Function(a) a.dbInspectionDate >= dateFrom AndAlso a.dbInspectionDate < dateTo)
        End If
        Return FilterResults(rows, Result)
    End Function

    ''' <summary>Keeps the rows whose result code is one of codes (comma separated); all when empty.</summary>
    Private Shared Function FilterResults(ByVal rows As IQueryable(Of BLCertificateGeneration), ByVal codes As String) As IQueryable(Of BLCertificateGeneration)
        If String.IsNullOrEmpty(codes) Then
            Return rows
        End If
        Dim resultCodes As List(Of String) = codes.Split(","c).Select(Function(c) c.Trim()).Where(Function(c) c <> "").ToList()
        Return rows.Where(Function(a) resultCodes.Contains(a.dbBaseResult))
    End Function

    ''' <summary>Keeps the rows with addressFilter in the object's address and of the delegation (the project's client address), when given.</summary>
    Private Shared Function FilterAddressAndDelegation(ByVal dc As BrareVio, ByVal rows As IQueryable(Of BLCertificateGeneration), ByVal addressFilter As String, ByVal delegationAddressId As Integer) As IQueryable(Of BLCertificateGeneration)
        If Not String.IsNullOrEmpty(addressFilter) Then rows = rows.Where(Function(a) a.dbObjectAddress.Contains(addressFilter))
        If delegationAddressId > 0 Then
            Dim projectIds = From PB In dc.DormeVelProjectBasics Where PB.ClientAddressId_DormeVelClientAddress = delegationAddressId Select CLng(PB.ProjectId)
            rows = rows.Where(Function(a) projectIds.Contains(a.dbProjectId))
        End If
        Return rows
    End Function

    ''' <summary>Keeps the rows whose date falls on the day of filter, when given.</summary>
    Private Shared Function FilterDay(ByVal rows As IQueryable(Of BLCertificateGeneration), ByVal filter As Date?, ByVal field As Expression(Of Func(Of BLCertificateGeneration, Date?))) As IQueryable(Of BLCertificateGeneration)
        If Not filter.HasValue Then
            Return rows
        End If
        Dim dayFrom As Date = filter.Value.Date
        Dim dayTo As Date = dayFrom.AddDays(1)
        Dim row = field.Parameters(0)
        Dim inDay = Expression.AndAlso(
            Expression.GreaterThanOrEqual(field.Body, Expression.Constant(CType(dayFrom, Date?), GetType(Date?))),
            Expression.LessThan(field.Body, Expression.Constant(CType(dayTo, Date?), GetType(Date?))))
        Return rows.Where(Expression.Lambda(Of Func(Of BLCertificateGeneration, Boolean))(inDay, row))
    End Function

End Class
