Imports BralaVex

Partial Public Class BLLetterMailing

    ''' <summary>
    ''' The inspection letters (PI_InspectionLetters) with their schedule, object and entity, for
    ''' the letter mailing list. Filters apply only when given: the schedule date, or the object's
    ''' validity date when isValidityDate, between fromDate and toDate (whole days); the schedule
    ''' status (filterInspectionResult above 0) and the execution result code (inspectionResult);
    ''' text in the object's address; the delegation (the project's client address); letters not
    ''' yet mailed or printed, or mailed or printed on a given day; the recipient entity type, the
    ''' product, the object's county and the mail type.
    ''' </summary>
    Private Function GetLetterMailing(ByVal dc As BrareVio, ByVal technicianID As Long, ByVal isValidityDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date,
                                      ByVal filterInspectionResult As Integer, ByVal addressFilter As String, ByVal delegationAddressId As Integer,
                                      ByVal mailNotSent As Boolean, ByVal printNotPrinted As Boolean, ByVal entityType As String,
                                      ByVal lastMailedDateFilter As Nullable(Of Date), ByVal lastPrintedDateFilter As Nullable(Of Date), ByVal productId As Integer,
                                      ByVal countyId As Integer, ByVal mailTypeId As Integer, ByVal inspectionResult As String) As IQueryable(Of BLLetterMailing)
        ' Both ends are cut to whole days, and the end moves to the next midnight to make a
        ' half-open range. For example, fromDate 1 March 15:00 and toDate 3 March 09:00 keep dates
        ' from 1 March 00:00 up to but not including 4 March 00:00, so all of 3 March counts.
        Dim dateFrom As Date = fromDate.Date
        Dim dateTo As Date = toDate.Date.AddDays(1)
        ' The query is only composed here. Every filter below is added to it, and nothing runs
        ' until the caller enumerates the result. CE is the schedule's execution with the highest
        ' ID, so each letter row gives at most one row however many executions its schedule has.
        Dim letters = From IL In dc.PI_InspectionLetters
                      Join AG In dc.DormeVelAgendamentors On IL.AgendamentorId_CH_tblagendamentor Equals AG.AgendamentorId
                      Let PO = AG.DormeVelProjectObject, PB = AG.DormeVelProjectBasic, ES = AG.DormeVelProjectObject.PI_Establishment
                      Let CE = (From E In dc.PI_ChecklistExecutions Where E.AgendamentorId_DormeVelAgendamentor = AG.AgendamentorId Order By E.ID Descending).FirstOrDefault()
                      Where AG.IsDeleted = False
                      Select IL, AG, PO, PB, ES, CE

        ' Only one of the two dates is restricted. With isValidityDate set the schedule date may
        ' lie anywhere, and the other way round.
        If isValidityDate Then
            letters = letters.Where(Function(a) a.PO.ValidityDate >= dateFrom AndAlso a.PO.ValidityDate < dateTo)
        Else
            letters = letters.Where(Function(a) a.AG.ScheduleDate >= dateFrom AndAlso a.AG.ScheduleDate < dateTo)
        End If
        ' Zero or a negative status ID means no status filter.
        If filterInspectionResult > 0 Then letters = letters.Where(Function(a) a.AG.StatusID_PI_StatusInformation = filterInspectionResult)
        If Not String.IsNullOrEmpty(inspectionResult) Then
            ' Only the first character of the trimmed text is compared with the latest execution's
            ' result code, so "  Approved" and "A" select the same letters.
            Dim resultCode As Char = inspectionResult.Trim()(0)
            letters = letters.Where(Function(a) a.CE.Result = resultCode)
        End If
        ' A letter passes when the text occurs in either the establishment's addresses or the
        ' project object's address.
        If Not String.IsNullOrEmpty(addressFilter) Then letters = letters.Where(Function(a) a.ES.Addresses.Contains(addressFilter) OrElse a.PO.Address.Contains(addressFilter))
        If delegationAddressId > 0 Then letters = letters.Where(Function(a) a.PB.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        ' The not-mailed and not-printed filters are independent. With both set, only letters
        ' neither mailed nor printed remain.
        If mailNotSent Then letters = letters.Where(Function(a) a.IL.LastMailedDate Is Nothing)
        If printNotPrinted Then letters = letters.Where(Function(a) a.IL.LastPrintDate Is Nothing)
        ' The chosen day becomes a one-day half-open window; for example, 5 May 14:30 gives 5 May
        ' 00:00 up to 6 May 00:00. A letter never mailed has no date and fails it, so together
        ' with mailNotSent no letter is left.
        If lastMailedDateFilter.HasValue Then
            Dim mailedFrom As Date = lastMailedDateFilter.Value.Date
            Dim mailedTo As Date = mailedFrom.AddDays(1)
            letters = letters.Where(Function(a) a.IL.LastMailedDate >= mailedFrom AndAlso a.IL.LastMailedDate < mailedTo)
        End If
        ' The print date gets the same one-day window, and a never-printed letter fails it.
        If lastPrintedDateFilter.HasValue Then
            Dim printedFrom As Date = lastPrintedDateFilter.Value.Date
            Dim printedTo As Date = printedFrom.AddDays(1)
            letters = letters.Where(Function(a) a.IL.LastPrintDate >= printedFrom AndAlso a.IL.LastPrintDate < printedTo)
        End If
        ' The entity type must match exactly.
        If Not String.IsNullOrEmpty(entityType) Then letters = letters.Where(Function(a) a.IL.EntityType = entityType)
        If productId > 0 Then letters = letters.Where(Function(a) a.PB.PIServiceTypeID = productId)
        ' The county is reached through the establishment's postal code.
        If countyId > 0 Then letters = letters.Where(Function(a) a.ES.PI_PostalCode.ID_PI_County = countyId)
        If mailTypeId > 0 Then letters = letters.Where(Function(a) a.IL.ID_PI_MailType = mailTypeId)

        ' The newest schedule comes first, and within one schedule the newest letter. Nullable
        ' establishment and project service IDs become 0, while ChecklistExecutionID stays Nothing
        ' when the schedule has no execution. IsValidToEmail is True for any non-empty address.
        ' MailSentStatus is, as text, the mail status of the latest communication (highest ID) of
        ' the same schedule, mail type and entity type that is linked to a mail, or Nothing when
        ' there is none.
        Return From a In letters
               Order By a.AG.ScheduleDate Descending, a.IL.ID Descending
               Select New BLLetterMailing With {
                   .dbId = a.IL.ID,
                   .dbAgendamentorId_DormeVelAgendamentor = a.AG.AgendamentorId,
                   .dbMailTypeId = a.IL.ID_PI_MailType,
                   .dbEntityType = a.IL.EntityType,
                   .dbRelatorioTemplateId = a.IL.RelatorioTemplateId,
                   .dbLastMailedDate = a.IL.LastMailedDate,
                   .dbLastPrintDate = a.IL.LastPrintDate,
                   .dbCreatedUserId = a.IL.CreatedUserId,
                   .dbCreatedDate = a.IL.CreatedDate,
                   .dbModifiedUserId = a.IL.ModifiedUserId,
                   .dbModifiedDate = a.IL.ModifiedDate,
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
                   .IsValidToEmail = (a.ES.EMail IsNot Nothing AndAlso a.ES.EMail <> ""),
                   .MailSentStatus = (From IC In dc.PI_InspectionCommunications
                                      Where IC.AgendamentorId_CH_tblagendamentor = a.AG.AgendamentorId AndAlso IC.ID_PI_MailType = a.IL.ID_PI_MailType AndAlso IC.EntityType = a.IL.EntityType AndAlso IC.MAIL_ID_tblMail IsNot Nothing
                                      Order By IC.ID Descending
                                      Select MailStatus = IC.tblMail.MAIL_STATUS.ToString()).FirstOrDefault()}
    End Function

    ''' <summary>
    ''' The template file and latest version of the letter template reportTemplateId, or, without
    ''' one, of the letter template configured for the mail type mailCode (the job schedule of
    ''' that mail type with a template). Nothing when there is none.
    ''' </summary>
    Private Function GetTemplatebyTemplateId(ByVal dc As BrareVio, ByVal reportTemplateId As Integer, ByVal mailCode As String) As IxteVex.CHReports.BLReportGenerateParameters
        ' Without a template ID (0 or below), one is looked up among the mail type's job schedules
        ' that name a template. Active ones come first, then the highest ID; for example, an
        ' inactive schedule with ID 9 and an active one with ID 4 give the template of ID 4. No
        ' match gives 0.
        If reportTemplateId <= 0 Then
            reportTemplateId = (From JS In dc.PI_Jobs_Schedules
                                Where JS.PI_MailType.EmailTemplateCode = mailCode AndAlso JS.RelatorioTemplateId_DormeVelRelatorioTemplate IsNot Nothing
                                Order By If(JS.Active = True, 0, 1), JS.ID Descending
                                Select JS.RelatorioTemplateId_DormeVelRelatorioTemplate).FirstOrDefault().GetValueOrDefault(0)
        End If
        ' A value still 0 or below means no template was given or configured, so nothing is
        ' loaded.
        If reportTemplateId <= 0 Then
            Return Nothing
        End If
        ' Loading the template file and its version is done by
        ' ReportGeneration.GetTemplateParameters.
        Return IxteVex.CHReports.ReportGeneration.GetTemplateParameters(dc, reportTemplateId)
    End Function

End Class
