Imports BralaVex
Imports IxteVex.CHReports

Partial Public Class BLJobProcess

    ''' <summary>
    ''' Who a communication goes to and what it is about: its schedule (0 for an object letter),
    ''' the inspected establishment, the establishment's owner entity, the distributor and the
    ''' inspector.
    ''' </summary>
    Private Class JobItem
        Public Communication As BLInspectionCommunication
        Public ScheduleId As Integer
        Public EstablishmentId As Long
        Public OwnerEntityId As Long
        Public DistributorId As Long
        Public TechnicoId As Integer
        Public ProductId As Integer?
    End Class

    ''' <summary>
    ''' Sends each waiting communication (status N) of the job on its own: one letter per
    ''' inspection, or per object for an object letter, mailed to the entity type's recipient
    ''' (communication type E) or gathered into one print file (any other type) whose address the
    ''' job keeps for download. The job runs in status R and ends in C, or in E when it failed or
    ''' none of its communications could be sent; each communication ends in C or E, a failure
    ''' being logged against the job and inspection.
    ''' </summary>
    Private Function JobProcessNormal(ByVal objJob As BLJobs_Completed, ByVal lstSystemBookmarks As List(Of String)) As Boolean
        Return ProcessJob(objJob, lstSystemBookmarks, False)
    End Function

    ''' <summary>
    ''' Like JobProcessNormal, but the communications going to the same recipient (the owner
    ''' entity for entity type C, the establishment for CO, the distributor for D) share one
    ''' letter, whose system bookmarks list all their inspections and objects, and one mail.
    ''' </summary>
    Private Function JobProcessMergeByEntity(ByVal objJob As BLJobs_Completed, ByVal lstSystemBookmarks As List(Of String)) As Boolean
        Return ProcessJob(objJob, lstSystemBookmarks, True)
    End Function

    Private Function ProcessJob(ByVal objJob As BLJobs_Completed, ByVal lstSystemBookmarks As List(Of String), ByVal mergeByDestination As Boolean) As Boolean
        Dim lstItems As List(Of JobItem) = Nothing
        Dim successCount As Integer = 0
        Try
            lstItems = GetJobItems(objJob.dbID)
            UpdateJobStatus(objJob.dbID, enmJobStatus.R, lstItems.Count, Nothing, Nothing)
            Logger.TraceLog("Job " & objJob.dbID.ToString() & ": " & lstItems.Count.ToString() & " communications", "")

            Dim mailTemplateCode As String
            Using dc As New BrareVio
                mailTemplateCode = (From MT In dc.PI_MailTypes Where MT.ID = objJob.dbID_PI_MailType.GetValueOrDefault(0) Select MT.EmailTemplateCode).FirstOrDefault()
            End Using

            Dim lstGroups As List(Of List(Of JobItem))
            If mergeByDestination Then
                lstGroups = lstItems.GroupBy(Function(i) GetDestinationId(i, objJob.dbEntityType)).Select(Function(g) g.ToList()).ToList()
            Else
                lstGroups = lstItems.Select(Function(i) New List(Of JobItem) From {i}).ToList()
            End If

            Dim lstPrintFiles As New List(Of String)
            For Each lstGroup As List(Of JobItem) In lstGroups
                Try
                    Dim filePath As String = GetCommunicationLetter(objJob, lstGroup, lstSystemBookmarks)
                    If String.IsNullOrEmpty(filePath) Then
                        Throw New Exception(GetDBString("msg_InspectionLetterTemplateMissing", "Please configure the letter template"))
                    End If
                    Dim mailId As Long = 0
                    If objJob.dbCommunicationType = "E" Then
                        mailId = SendCommunicationMail(objJob, lstGroup, mailTemplateCode, filePath)
                        If mailId <= 0 Then
                            Throw New Exception(GetDBString("msg_EmailNotSent", "The e-mail could not be sent: no recipient address or no e-mail template."))
                        End If
                    Else
                        lstPrintFiles.Add(filePath)
                    End If
                    For Each item As JobItem In lstGroup
                        SaveCommunicationResult(objJob, item, enmJobStatus.C, mailId, GetFileURL(filePath))
                        successCount += 1
                    Next
                Catch ex As Exception
                    Logger.TraceLog(ex.Message, "ProcessJob")
                    For Each item As JobItem In lstGroup
                        SaveCommunicationResult(objJob, item, enmJobStatus.E, 0, Nothing)
                        Dim objLog As New BLInspectionCommunicationLog With {.dbID_PI_Jobs_Completed = objJob.dbID, .dbDescription = ex.Message,
                                                                             .dbCreatedUserId = objJob.dbCreatedUserId, .dbCreatedDate = GetCurrentDateTime(Date.MinValue, 0),
                                                                             .dbID_PI_Establishment = If(item.EstablishmentId > 0, item.EstablishmentId, CType(Nothing, Long?))}
                        If item.ScheduleId > 0 Then objLog.dbScheduleId = item.ScheduleId
                        objLog.InsertInspectionCommunicationErrorLog(objLog)
                    Next
                End Try
            Next

            Dim printedFileUrl As String = Nothing
            If lstPrintFiles.Count > 0 Then
                printedFileUrl = GetFileURL(MergePrintFiles(lstPrintFiles))
            End If
            UpdateJobStatus(objJob.dbID, If(lstItems.Count > 0 AndAlso successCount = 0, enmJobStatus.E, enmJobStatus.C), lstItems.Count, successCount, printedFileUrl)
            Return True
        Catch ex As Exception
            Logger.TraceLog(ex.Message, "ProcessJob")
            Dim objLog As New BLJobs_CompletedLog With {.dbID_PI_Jobs_Completed = objJob.dbID, .dbDescription = ex.Message,
                                                        .dbCreatedUserId = objJob.dbCreatedUserId, .dbCreatedDate = GetCurrentDateTime(Date.MinValue, 0)}
            objLog.InsertJobCompletedErrorLog(objLog)
            UpdateJobStatus(objJob.dbID, enmJobStatus.E, If(lstItems Is Nothing, CType(Nothing, Integer?), lstItems.Count), successCount, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The job's waiting communications with their schedule's establishment, owner entity,
    ''' distributor and inspector (an object letter keeps its own establishment).
    ''' </summary>
    Private Function GetJobItems(ByVal jobId As Long) As List(Of JobItem)
        Dim objBLInspectionCommunication As New BLInspectionCommunication
        Dim waiting As String = enmJobStatus.N.ToString()
        Dim lstCommunications As List(Of BLInspectionCommunication) = objBLInspectionCommunication.GetData(New DLInspectionCommunication().GetAllInspectionCommunication() _
                                                                          .Where(Function(IC) IC.ID_PI_Jobs_Completed = jobId AndAlso IC.JobStatus = waiting).OrderBy(Function(IC) IC.ID)).ToList()
        Dim lstItems As New List(Of JobItem)
        Using dc As New BrareVio
            For Each communication As BLInspectionCommunication In lstCommunications
                Dim item As New JobItem With {.Communication = communication, .EstablishmentId = communication.dbID_PI_Establishment.GetValueOrDefault(0)}
                Dim scheduleId As Integer = communication.dbAgendamentorId_CH_tblagendamentor.GetValueOrDefault(0)
                If scheduleId > 0 Then
                    Dim schedule = (From AG In dc.DormeVelAgendamentors Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                                    Where AG.AgendamentorId = scheduleId
                                    Select AG.TechnicoId, PO.EstablishmentID, AG.DormeVelProjectBasic.PIServiceTypeID,
                                           Distributor = If(AG.ID_PI_Entity_Distributor, PO.ID_PI_Entity_Distributor)).FirstOrDefault()
                    If schedule IsNot Nothing Then
                        item.ScheduleId = scheduleId
                        item.TechnicoId = schedule.TechnicoId.GetValueOrDefault(0)
                        item.DistributorId = schedule.Distributor.GetValueOrDefault(0)
                        item.ProductId = schedule.PIServiceTypeID
                        If item.EstablishmentId = 0 Then item.EstablishmentId = schedule.EstablishmentID.GetValueOrDefault(0)
                    End If
                End If
                Dim objectId As Long = item.EstablishmentId
                item.OwnerEntityId = (From ES In dc.PI_Establishments Where ES.ID = objectId Select ES.ID_PI_Entity).FirstOrDefault()
                lstItems.Add(item)
            Next
        End Using
        Return lstItems
    End Function

    ''' <summary>
    ''' The recipient a communication goes to for the job's entity type.
    ''' </summary>
    Private Function GetDestinationId(ByVal item As JobItem, ByVal entityType As String) As Long
        Select Case If(entityType, String.Empty).Trim()
            Case "C"
                Return item.OwnerEntityId
            Case "D"
                Return item.DistributorId
            Case Else
                Return item.EstablishmentId
        End Select
    End Function

    ''' <summary>
    ''' The letter of a group of communications (one, unless merged) as a PDF path: an invoice
    ''' receipt or other document already generated for the communication is sent as it is;
    ''' otherwise the communication's template (else the job's) is filled for the first
    ''' inspection, or for the object when there is no inspection, with the system bookmarks
    ''' listing every object and inspection of the group. When the template asks for it, the
    ''' inspection report is appended. Empty when there is no template.
    ''' </summary>
    Private Function GetCommunicationLetter(ByVal objJob As BLJobs_Completed, ByVal lstGroup As List(Of JobItem), ByVal lstSystemBookmarks As List(Of String)) As String
        Dim first As JobItem = lstGroup(0)
        If lstGroup.Count = 1 AndAlso Not String.IsNullOrEmpty(first.Communication.dbReferenceFileName) Then
            Dim existingPath As String = first.Communication.dbReferenceFileName
            If Not IO.File.Exists(existingPath) Then existingPath = GetFileFilePath(existingPath)
            If IO.File.Exists(existingPath) Then Return existingPath
        End If

        Dim templateId As Integer = If(first.Communication.dbRelatorioTemplateId, objJob.dbRelatorioTemplateId_DormeVelRelatorioTemplate).GetValueOrDefault(0)
        If templateId = 0 Then Return String.Empty
        Dim templateParameter As BLReportGenerateParameters
        Using dc As New BrareVio
            templateParameter = ReportGeneration.GetTemplateParameters(dc, templateId)
        End Using
        If templateParameter Is Nothing Then Return String.Empty

        Dim strObjectIds As String = String.Join(",", lstGroup.Where(Function(i) i.EstablishmentId > 0).Select(Function(i) i.EstablishmentId.ToString()).Distinct())
        Dim strScheduleIds As String = String.Join(",", lstGroup.Where(Function(i) i.ScheduleId > 0).Select(Function(i) i.ScheduleId.ToString()).Distinct())
        Dim mailTypeId As Integer = objJob.dbID_PI_MailType.GetValueOrDefault(0)
        Dim filePath As String
        If first.ScheduleId > 0 Then
            filePath = GenerateLetter(first.ScheduleId, mailTypeId, templateParameter, lstSystemBookmarks, strObjectIds, strScheduleIds)
            If Not String.IsNullOrEmpty(filePath) AndAlso templateParameter.AttachReport Then
                Dim lstFiles As New List(Of String) From {filePath}
                For Each item As JobItem In lstGroup.Where(Function(i) i.ScheduleId > 0)
                    lstFiles.Add(GenerateReport(item.ScheduleId, objJob.dbEntityType))
                Next
                Dim mergedPath As String = MergeFilesInTempPath(lstFiles)
                IO.File.Copy(mergedPath, filePath, True)
            End If
        Else
            filePath = GenerateLetterForObjectValidity(first.EstablishmentId, mailTypeId, templateParameter, lstSystemBookmarks, strObjectIds, strScheduleIds)
        End If
        Return filePath
    End Function

    ''' <summary>
    ''' Mails the letter to the group's recipient with the mail type's e-mail template and returns
    ''' the mail id, 0 when it could not be sent.
    ''' </summary>
    Private Function SendCommunicationMail(ByVal objJob As BLJobs_Completed, ByVal lstGroup As List(Of JobItem), ByVal mailTemplateCode As String, ByVal filePath As String) As Long
        If String.IsNullOrEmpty(mailTemplateCode) Then Return 0
        Dim first As JobItem = lstGroup(0)
        Dim entityType As String = If(objJob.dbEntityType, String.Empty).Trim()
        Dim userId As Integer = objJob.dbCreatedUserId.GetValueOrDefault(0)
        Dim productEntityId As Long = If(first.Communication.dbID_PI_ProductEntity, objJob.dbID_PI_ProductEntity).GetValueOrDefault(0)
        Dim notificationType As String = If(first.Communication.dbNotificationType, String.Empty)
        Dim displayFileName As String = If(first.Communication.dbDisplayFileName, String.Empty)
        If first.ScheduleId > 0 Then
            Dim destinationId As Long = If(lstGroup.Count > 1, GetDestinationId(first, entityType), 0)
            Return EmailBusiness.SendLetterMails(first.ScheduleId, destinationId, userId, mailTemplateCode, GetFileURL(filePath), entityType, productEntityId, True,
                                                 notificationType, displayFileName, String.Empty)
        End If
        Return EmailBusiness.SendLetterMailsForObjectValidity(first.EstablishmentId, first.TechnicoId, userId, mailTemplateCode, GetFileURL(filePath), entityType, productEntityId,
                                                              True, first.ProductId, displayFileName)
    End Function

    ''' <summary>
    ''' Records how a communication ended: status, date, letter address and mail id, as the latest
    ''' communication of its kind; a sent one also dates the inspection's letter of that entity
    ''' type and mail type as mailed or printed, so it no longer counts as pending.
    ''' </summary>
    Private Sub SaveCommunicationResult(ByVal objJob As BLJobs_Completed, ByVal item As JobItem, ByVal status As enmJobStatus, ByVal mailId As Long, ByVal fileUrl As String)
        Dim communication As BLInspectionCommunication = item.Communication
        communication.dbJobStatus = status.ToString()
        communication.dbCommunicationDate = GetCurrentDateTime(Date.MinValue, 0)
        If status <> enmJobStatus.C Then
            ' A failed communication keeps its place; the latest one sent stays the latest.
            Using dc As New BrareVio
                Dim communicationId As Long = communication.dbID
                Dim failed As PI_InspectionCommunication = dc.PI_InspectionCommunications.FirstOrDefault(Function(IC) IC.ID = communicationId)
                If failed IsNot Nothing Then
                    failed.JobStatus = communication.dbJobStatus
                    failed.CommunicationDate = communication.dbCommunicationDate
                    dc.SubmitChanges()
                End If
            End Using
            Return
        End If
        communication.dbIsLatest = True
        communication.dbReferenceFileName = fileUrl
        If mailId > 0 Then communication.dbMAIL_ID_tblMail = mailId
        If String.IsNullOrEmpty(communication.dbNotificationType) Then communication.dbNotificationType = Nothing
        communication.SaveInspectionCommunication(communication)

        If item.ScheduleId > 0 AndAlso communication.dbID_PI_MailType.HasValue Then
            Dim entityType As String = communication.dbEntityType
            Dim mailTypeId As Integer = communication.dbID_PI_MailType.Value
            Dim scheduleId As Integer = item.ScheduleId
            Dim dlLetter As New DLLetterMailing
            Dim existing As PI_InspectionLetter = dlLetter.GetData().Where(Function(L) L.AgendamentorId_CH_tblagendamentor = scheduleId AndAlso L.EntityType = entityType AndAlso L.ID_PI_MailType = mailTypeId).FirstOrDefault()
            Dim letter As New PI_InspectionLetter With {.AgendamentorId_CH_tblagendamentor = scheduleId, .EntityType = entityType, .ID_PI_MailType = mailTypeId,
                                                        .RelatorioTemplateId = If(communication.dbRelatorioTemplateId, objJob.dbRelatorioTemplateId_DormeVelRelatorioTemplate)}
            If existing IsNot Nothing Then
                letter.LastMailedDate = existing.LastMailedDate
                letter.LastPrintDate = existing.LastPrintDate
            End If
            If communication.dbCommunicationType = "E" Then
                letter.LastMailedDate = communication.dbCommunicationDate
            Else
                letter.LastPrintDate = communication.dbCommunicationDate
            End If
            dlLetter.SaveOrUpdate(objJob.dbCreatedUserId.GetValueOrDefault(0), letter, False)
        End If
    End Sub

    ''' <summary>
    ''' Moves the job to a status: R stamps the start and the number of communications, any other
    ''' status the end, the number sent and, for print jobs, the merged print file's address.
    ''' </summary>
    Private Sub UpdateJobStatus(ByVal jobId As Long, ByVal status As enmJobStatus, ByVal inspectionCount As Integer?, ByVal successCount As Integer?, ByVal printedFileUrl As String)
        Using dc As New BrareVio
            Dim job As PI_Jobs_Completed = dc.PI_Jobs_Completeds.FirstOrDefault(Function(j) j.ID = jobId)
            If job Is Nothing Then Return
            job.JobStatus = status.ToString()
            If inspectionCount.HasValue Then job.InspectionCount = inspectionCount
            If status = enmJobStatus.R Then
                job.JobStartDateTime = GetCurrentDateTime(Date.MinValue, 0)
            Else
                job.JobEndDateTime = GetCurrentDateTime(Date.MinValue, 0)
                job.SuccessCount = successCount
                If Not String.IsNullOrEmpty(printedFileUrl) Then
                    job.DownloadPrintedFilePath = printedFileUrl
                    job.IsDownloaded = False
                End If
            End If
            dc.SubmitChanges()
        End Using
    End Sub

End Class
