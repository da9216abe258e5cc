Imports BralaVex

Partial Public Class BLInspectionMails

    ''' <summary>
    ''' The mails sent for inspections (the communications with a mail), with their mail and
    ''' schedule, newest first. Filters apply when given: the schedule (agendamentorId), the
    ''' schedule date, else the mail's date, from InspectionFromDate to InspectionToDate (whole
    ''' days, when InspectionFromDate is set), the mail status code and the mail API status, the
    ''' project's product and the establishment (objectId).
    ''' </summary>
    Private Function GetInspectionMailsByAgendamentorId(ByVal dbContext As BrareVio, ByVal agendamentorId As Long, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime,
                                                        ByVal MailStatus As String, ByVal API_MailStatus As String, ByVal productId As Integer, ByVal objectId As Long) As IQueryable(Of BLInspectionMails)
        ' The inner join keeps only communications whose mail exists. MailDate is the schedule's
        ' date when there is one, else the mail's creation date, and only the date filter below
        ' uses it.
        Dim mails = From IC In dbContext.PI_InspectionCommunications
                    Join TM In dbContext.tblMails On IC.MAIL_ID_tblMail Equals TM.MAIL_ID
                    Let AG = IC.DormeVelAgendamentor
                    Let MailDate = If(AG.ScheduleDate, TM.MAIL_CREATED_DATE)
                    Select IC, TM, AG, MailDate

        ' Zero or a negative id means no schedule filter; the same holds for productId and
        ' objectId below.
        If agendamentorId > 0 Then mails = mails.Where(Function(a) a.IC.AgendamentorId_CH_tblagendamentor = agendamentorId)
        ' The period applies only when InspectionFromDate is set. InspectionToDate is then used as
        ' given, so leaving it at Date.MinValue makes the range empty.
        If InspectionFromDate > Date.MinValue Then
            Dim dateFrom As Date = InspectionFromDate.Date
            ' The upper bound is midnight after the last day, tested with "<", so times of day are
            ' ignored. For example, from day D at 15:30 to day D at 09:00 keeps everything on day
            ' D.
            Dim dateTo As Date = InspectionToDate.Date.AddDays(1)
            mails = mails.Where(Function(a) a.MailDate >= dateFrom AndAlso a.MailDate < dateTo)
        End If
        ' A status that is not numeric is ignored rather than rejected. A numeric one must fit a
        ' byte (0–255), or CByte throws.
        If Not String.IsNullOrEmpty(MailStatus) AndAlso IsNumeric(MailStatus) Then
            Dim status As Byte = CByte(MailStatus)
            mails = mails.Where(Function(a) a.TM.MAIL_STATUS = status)
        End If
        ' The API status is compared as exact text.
        If Not String.IsNullOrEmpty(API_MailStatus) Then mails = mails.Where(Function(a) a.TM.API_Status = API_MailStatus)
        ' The product comes from the schedule's project, falling back to the communication's
        ' project. This is the same expression projected into dbPIServiceTypeID.
        If productId > 0 Then mails = mails.Where(Function(a) If(a.AG.DormeVelProjectBasic.PIServiceTypeID, a.IC.DormeVelProjectBasic.PIServiceTypeID) = productId)
        If objectId > 0 Then mails = mails.Where(Function(a) a.IC.ID_PI_Establishment = objectId)

        ' The query stays deferred, so all filters compose into one database query run when
        ' enumerated. The highest mail id comes first. dbUserName is the first employee with the
        ' creator's id, or Nothing when there is none. A missing CreatedUserId becomes 0.
        Return From a In mails
               Order By a.TM.MAIL_ID Descending
               Select New BLInspectionMails With {
                   .dbID = a.IC.ID,
                   .dbAgendamentorId_DormeVelAgendamentor = a.IC.AgendamentorId_CH_tblagendamentor,
                   .dbScheduleDate = a.AG.ScheduleDate,
                   .dbScheduleCode = a.AG.Code,
                   .dbPIServiceTypeId = If(a.AG.DormeVelProjectBasic.PIServiceTypeID, a.IC.DormeVelProjectBasic.PIServiceTypeID),
                   .dbMail_Id_tblMail = a.IC.MAIL_ID_tblMail,
                   .dbMail_From = a.TM.MAIL_FROM,
                   .dbMail_To = a.TM.MAIL_TO,
                   .dbMail_Cc = a.TM.MAIL_CC,
                   .dbMail_Bcc = a.TM.MAIL_BCC,
                   .dbMail_Subject = a.TM.MAIL_SUBJECT,
                   .dbMail_Message = a.TM.MAIL_MESSAGE,
                   .dbMail_Status = a.TM.MAIL_STATUS.ToString(),
                   .dbMail_Created_Date = a.TM.MAIL_CREATED_DATE,
                   .dbAttachmentFiles = a.TM.AttachmentFiles,
                   .dbAttachmentFilesName = a.TM.AttachmentFilesName,
                   .dbMailType = a.TM.MailType,
                   .dbNotificationType = a.IC.NotificationType.Value.ToString(),
                   .dbLastSentDate = a.IC.CommunicationDate,
                   .dbProductEntityID = a.IC.ID_PI_ProductEntity,
                   .dbEntityType = a.IC.EntityType,
                   .dbCommunicationType = a.IC.CommunicationType.Value.ToString(),
                   .dbReferenceFileName = a.IC.ReferenceFileName,
                   .dbUserName = (From EB In dbContext.DormeVelEmployeeBasics Where EB.EmployeeId = a.IC.CreatedUserId Select EB.EmployeeName).FirstOrDefault(),
                   .dbAPI_MailStatus = a.TM.API_Status,
                   .dbCreatedUserId = If(a.IC.CreatedUserId, 0),
                   .dbEstablishmentId = a.IC.ID_PI_Establishment}
    End Function

End Class
