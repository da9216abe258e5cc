Imports BralaVex

Partial Public Class BLScheduleConfirmationLetter

    ''' <summary>
    ''' The letter template of a schedule for a recipient's mail code ("LTSCENT", "LTSCDIS",
    ''' "LTSCCLIENT"): the template of the job schedule configured for that mail type, the one of
    ''' the schedule's product before a product-less one, active before inactive; with its template
    ''' file and latest version. Nothing when none is configured.
    ''' </summary>
    Private Function GetTemplateId(ByVal dc As BrareVio, ByVal scheduleId As Integer, ByVal mailCode As String) As IxteVex.CHReports.BLReportGenerateParameters
        ' The schedule's product is read through its project. It is 0 when the schedule is not
        ' found or its project has no product, and then only job schedules with product 0 or no
        ' product match below.
        Dim productId As Integer = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                                    Select AG.DormeVelProjectBasic.PIServiceTypeID).FirstOrDefault().GetValueOrDefault(0)
        ' Ranks product-specific rows before product-less ones, then active before inactive, then
        ' the highest ID. For example, for a product 3 schedule an inactive product 3 row beats an
        ' active product-less one, because the product rank is ordered first.
        Dim templateId As Integer = (From JS In dc.PI_Jobs_Schedules
                                     Where JS.PI_MailType.EmailTemplateCode = mailCode AndAlso JS.RelatorioTemplateId_DormeVelRelatorioTemplate IsNot Nothing AndAlso
                                           (JS.PIServiceTypeId_PI_tblMasterServiceType = productId OrElse JS.PIServiceTypeId_PI_tblMasterServiceType Is Nothing)
                                     Order By If(JS.PIServiceTypeId_PI_tblMasterServiceType Is Nothing, 1, 0), If(JS.Active = True, 0, 1), JS.ID Descending
                                     Select JS.RelatorioTemplateId_DormeVelRelatorioTemplate).FirstOrDefault().GetValueOrDefault(0)
        ' A missing job schedule, or one without a template id, gives 0, and the method returns
        ' Nothing without reading template parameters.
        If templateId <= 0 Then
            Return Nothing
        End If
        ' The template file and latest version come from GetTemplateParameters on the same
        ' context.
        Return IxteVex.CHReports.ReportGeneration.GetTemplateParameters(dc, templateId)
    End Function

    ''' <summary>
    ''' The schedules of the period (schedule date from InspectionFromDate to InspectionToDate,
    ''' whole days) with their confirmation letter dates, object, entity and the e-mail state of
    ''' each recipient. Unless showAll, only open schedules (not closed, not deleted). The mail and
    ''' print filters (not sent, not printed, sent or printed on a day) apply to the recipient
    ''' mailOrPrintTo; IsValidToEmail tells whether that recipient has an e-mail address. The other
    ''' filters apply when given: the execution result code, text in the object's address, the
    ''' delegation (the project's client address) and the product.
    ''' </summary>
    Private Function GetScheduleConformLetter(ByVal technicianID As Long, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal filterInspectionResult As String,
                                              ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal mailNotSent As Boolean, ByVal printNotPrinted As Boolean,
                                              ByVal mailOrPrintTo As MailPrintTo, ByVal lastMailedDateFilter As Nullable(Of DateTime), ByVal lastPrintedDateFilter As Nullable(Of DateTime),
                                              ByVal productId As Integer, ByVal showAll As Boolean) As IQueryable(Of BLScheduleConfirmationLetter)
        ' The context is not disposed here because the returned query is deferred. It runs against
        ' this context only when the caller enumerates it, so the context must outlive this
        ' method.
        Dim dc As New BrareVio
        Dim dateFrom As Date = InspectionFromDate.Date
        ' Covers whole days on both ends. The start is truncated to midnight, and the end is the
        ' next midnight compared with <, so any time on InspectionToDate's day is included.
        Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
        ' SL is the schedule's first confirmation letter row; when there is none, every letter
        ' date is Nothing. CE is the latest checklist execution by ID. The distributor e-mail
        ' comes from the schedule's distributor entity, falling back to the object's. MailDate and
        ' PrintDate take the Entity or Distributor columns by mailOrPrintTo, and the Client
        ' columns for any other value, so every later mail and print filter applies to that one
        ' recipient.
        Dim schedules = From AG In dc.DormeVelAgendamentors
                        Let SL = AG.PI_ScheduleConfirmationLetters.FirstOrDefault()
                        Let PO = AG.DormeVelProjectObject, PB = AG.DormeVelProjectBasic, ES = AG.DormeVelProjectObject.PI_Establishment
                        Let CE = (From E In dc.PI_ChecklistExecutions Where E.AgendamentorId_DormeVelAgendamentor = AG.AgendamentorId Order By E.ID Descending).FirstOrDefault()
                        Let DistributorMail = (From EN In dc.PI_Entities Where EN.ID = If(AG.ID_PI_Entity_Distributor, PO.ID_PI_Entity_Distributor) Select EN.Email).FirstOrDefault()
                        Let MailDate = If(mailOrPrintTo = MailPrintTo.Entity, SL.EntityEmailDate, If(mailOrPrintTo = MailPrintTo.Distributor, SL.DistributorEmailDate, SL.ClientEmailDate))
                        Let PrintDate = If(mailOrPrintTo = MailPrintTo.Entity, SL.EntityPrintedDate, If(mailOrPrintTo = MailPrintTo.Distributor, SL.DistributorPrintedDate, SL.ClientPrintedDate))
                        Where AG.IsDeleted = False AndAlso AG.ScheduleDate >= dateFrom AndAlso AG.ScheduleDate < dateTo
                        Select AG, SL, PO, PB, ES, CE, DistributorMail, MailDate, PrintDate

        ' An open schedule is one whose ClosedDate is Nothing; deleted schedules are already
        ' removed in the base query.
        If Not showAll Then schedules = schedules.Where(Function(a) a.AG.ClosedDate Is Nothing)
        If Not String.IsNullOrEmpty(filterInspectionResult) Then
            ' Only the first non-blank character is used as the result code, so " A" gives 'A'. A
            ' filter of only spaces trims to an empty string, and indexing it throws
            ' IndexOutOfRangeException.
            Dim resultCode As Char = filterInspectionResult.Trim()(0)
            ' Schedules with no execution have no Result to compare, so they drop out.
            schedules = schedules.Where(Function(a) a.CE.Result = resultCode)
        End If
        ' A substring match in either the establishment's addresses or the object's address keeps
        ' the schedule.
        If Not String.IsNullOrEmpty(addressFilter) Then schedules = schedules.Where(Function(a) a.ES.Addresses.Contains(addressFilter) OrElse a.PO.Address.Contains(addressFilter))
        ' The delegation is the project's client address id. A value of 0 or less turns this
        ' filter off, as it does for productId below.
        If delegationAddressId > 0 Then schedules = schedules.Where(Function(a) a.PB.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        If productId > 0 Then schedules = schedules.Where(Function(a) a.PB.PIServiceTypeID = productId)
        ' Combining mailNotSent with lastMailedDateFilter returns no rows, since MailDate cannot
        ' be Nothing and fall inside a day at once. The same holds for the two print filters.
        If mailNotSent Then schedules = schedules.Where(Function(a) a.MailDate Is Nothing)
        If printNotPrinted Then schedules = schedules.Where(Function(a) a.PrintDate Is Nothing)
        If lastMailedDateFilter.HasValue Then
            ' Matches one calendar day: the time of the given date is dropped, and the window runs
            ' from that midnight to the next.
            Dim mailedFrom As Date = lastMailedDateFilter.Value.Date
            Dim mailedTo As Date = mailedFrom.AddDays(1)
            schedules = schedules.Where(Function(a) a.MailDate >= mailedFrom AndAlso a.MailDate < mailedTo)
        End If
        If lastPrintedDateFilter.HasValue Then
            ' The same one-day window, applied to the recipient's print date.
            Dim printedFrom As Date = lastPrintedDateFilter.Value.Date
            Dim printedTo As Date = printedFrom.AddDays(1)
            schedules = schedules.Where(Function(a) a.PrintDate >= printedFrom AndAlso a.PrintDate < printedTo)
        End If

        ' ToMail follows the same recipient rule as MailDate. Rows come newest schedule date
        ' first, with ties broken by the higher schedule id. dbId becomes 0 when there is no
        ' letter row, and EstablishmentID and ProjectServiceID become 0 when unset. Each IsValid
        ' flag is true only for a non-empty address. Each mail status is the text of the mail on
        ' the latest notification log of type ENT, DIS or CLI that has a mail attached, and
        ' Nothing when there is none.
        Return From a In schedules
               Let EntityMail = a.ES.EMail, DistributorMail = a.DistributorMail, ClientMail = a.PB.DormeVelClientBasic.EmailId
               Let ToMail = If(mailOrPrintTo = MailPrintTo.Entity, EntityMail, If(mailOrPrintTo = MailPrintTo.Distributor, DistributorMail, ClientMail))
               Order By a.AG.ScheduleDate Descending, a.AG.AgendamentorId Descending
               Select New BLScheduleConfirmationLetter With {
                   .dbId = If(CType(a.SL.ID, Long?), 0),
                   .dbAgendamentorId_DormeVelAgendamentor = a.AG.AgendamentorId,
                   .dbEntityEmailDate = a.SL.EntityEmailDate,
                   .dbEntityPrintedDate = a.SL.EntityPrintedDate,
                   .dbDistributorEmailDate = a.SL.DistributorEmailDate,
                   .dbDistributorPrintedDate = a.SL.DistributorPrintedDate,
                   .dbClientEmailDate = a.SL.ClientEmailDate,
                   .dbClientPrintedDate = a.SL.ClientPrintedDate,
                   .dbCreatorUserId = a.SL.CreatorUserId,
                   .dbCreationDate = a.SL.CreationDate,
                   .dbModifierUserId = a.SL.ModifierUserId,
                   .dbModifiedDate = a.SL.ModifiedDate,
                   .EntityId_PI_Entity = a.ES.ID_PI_Entity,
                   .EstablishmentID = If(a.PO.EstablishmentID, 0),
                   .ProjectId = a.PO.ProjectId,
                   .ProjectObjectID = a.AG.ProjectObjectId,
                   .ProjectServiceID = If(a.AG.ProjectServiceId, 0),
                   .ChecklistExecutionID = CType(a.CE.ID, Long?),
                   .ScheduleNumber = a.AG.Code,
                   .TechnicoName = a.AG.DormeVelEmployeeBasic2.EmployeeName,
                   .ScheduleDate = a.AG.ScheduleDate,
                   .EntityName = a.ES.PI_Entity.Name,
                   .EntityNIF = a.ES.PI_Entity.NIF,
                   .ObjectAddress = a.ES.Addresses,
                   .Doorno = a.ES.DoorNo,
                   .Floor = a.ES.Floor,
                   .Block = a.ES.Block,
                   .Localide = a.ES.Location,
                   .Result = a.CE.ResultDisplayText,
                   .AssetNumber = a.ES.AssetNumber,
                   .IsValidEntityEmail = (EntityMail IsNot Nothing AndAlso EntityMail <> ""),
                   .IsValidDistributorEmail = (DistributorMail IsNot Nothing AndAlso DistributorMail <> ""),
                   .IsValidClientEmail = (ClientMail IsNot Nothing AndAlso ClientMail <> ""),
                   .IsValidToEmail = (ToMail IsNot Nothing AndAlso ToMail <> ""),
                   .EntityMailSentStatus = (From NL In dc.PI_Notificationlogs Where NL.AgendamentorId_Ch_tblagendamentor = a.AG.AgendamentorId AndAlso NL.Type = "ENT" AndAlso NL.MAIL_ID_TBLMAIL IsNot Nothing
                                            Order By NL.ID Descending Select MailStatus = NL.tblMail.MAIL_STATUS.ToString()).FirstOrDefault(),
                   .DistributorMailSentStatus = (From NL In dc.PI_Notificationlogs Where NL.AgendamentorId_Ch_tblagendamentor = a.AG.AgendamentorId AndAlso NL.Type = "DIS" AndAlso NL.MAIL_ID_TBLMAIL IsNot Nothing
                                            Order By NL.ID Descending Select MailStatus = NL.tblMail.MAIL_STATUS.ToString()).FirstOrDefault(),
                   .ClientMailSentStatus = (From NL In dc.PI_Notificationlogs Where NL.AgendamentorId_Ch_tblagendamentor = a.AG.AgendamentorId AndAlso NL.Type = "CLI" AndAlso NL.MAIL_ID_TBLMAIL IsNot Nothing
                                            Order By NL.ID Descending Select MailStatus = NL.tblMail.MAIL_STATUS.ToString()).FirstOrDefault()}
    End Function

End Class
