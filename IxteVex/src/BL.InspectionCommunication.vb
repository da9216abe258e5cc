' Keeps the inspection communication history. Each row records that a report, certificate or
' schedule notice for a schedule, establishment or project was sent, or is to be sent, to one
' entity by one communication type. For reads, each method filters the PI_InspectionCommunication
' query and then projects it into this contract through GetData. Single saves go through
' SaveInspectionCommunication, which first sets IsLatest = False on the matching rows in
' UpdateLatestCommunication and only then writes the new row. The new row therefore replaces
' earlier latest rows that share its scope, mail type, entity type and communication type.
' InsertInspectionCommunication writes a batch straight through DLInspectionCommunication and
' skips that demotion step.
Imports BralaVex
''' <summary>
''' One row of the inspection communication history, sent as a WCF data contract. GetData fills
''' only the db-prefixed members that mirror PI_InspectionCommunication columns. dbCreatedDate,
''' dbProjectId_DormeVelProjectBasics, ScheduleDate, InspectionDate and ValidityDate stay unset
''' there.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class BLInspectionCommunication
    Inherits BaseBusiness
    ''' <summary>
    ''' Numbered from 1. The contract carries the notification type as a string, and
    ''' InsertInspectionCommunication keeps only its first character through CChar.
    ''' </summary>
    Public Enum NotificationType
        R = 1 'Report
        C = 2 'Certificate
        L = 3 'Licence
        I = 4 'Invoice

    End Enum
    ''' <summary>
    ''' Numbered from 1. dbNotificationFrom is a plain string in this class and every save path
    ''' copies it through unchanged.
    ''' </summary>
    Public Enum NotificationFrom
        IPAD_REPORT = 1 'IPAD
        BO_REPORT = 2 'BACK OFFICE (Report)
        BO_CERTIFICATE = 3 'Bo( certificate automatic)
        BO_JOB_SCHEDULE = 4 'Bo(Job schedule )
        BO_IMMEDIATE = 5 'Bo(Immediate inspection)
        BO_DISTRIBUTOR_SCHEDULE = 6 'Bo(Distributor Invitation)
        BO_INSPECTOR_SCHEDULE = 7
        BO_INSPECTOR_SCHEDULE_CANCEL = 8
    End Enum
#Region "Declarations"
    ''' <summary>
    ''' Holds the entity type exactly as it was set, and only the getter trims it. A padded value
    ''' such as "C  " reads back as "C", while Nothing stays Nothing.
    ''' </summary>
    Private _dbEntityType As String

    <System.Runtime.Serialization.DataMember()> Public Property dbID() As Long
    <System.Runtime.Serialization.DataMember()> Public Property dbID_PI_Jobs_Completed() As Long?
    <System.Runtime.Serialization.DataMember()> Public Property dbAgendamentorId_CH_tblagendamentor() As Integer?
    <System.Runtime.Serialization.DataMember()> Public Property dbEntityType() As String
        Get
            If _dbEntityType IsNot Nothing Then
                Return _dbEntityType.Trim()
            End If
            Return _dbEntityType
        End Get
        Set(ByVal value As String)
            _dbEntityType = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> Public Property dbID_PI_MailType() As Integer?
    <System.Runtime.Serialization.DataMember()> Public Property dbMAIL_ID_tblMail() As Long?
    <System.Runtime.Serialization.DataMember()> Public Property dbJobStatus() As String
    <System.Runtime.Serialization.DataMember()> Public Property dbCommunicationType() As String
    <System.Runtime.Serialization.DataMember()> Public Property dbCommunicationDate() As Date?
    <System.Runtime.Serialization.DataMember()> Public Property dbReferenceFileName() As String
    ''' <summary>
    ''' Not nullable on the contract, so GetData turns a null IsLatest column into False.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> Public Property dbIsLatest() As Boolean
    <System.Runtime.Serialization.DataMember()> Public Property dbCreatedUserId() As Integer?
    ''' <summary>
    ''' No save path here reads it: SaveInspectionCommunication always stamps CreatedDate with
    ''' GetCurrentDateTime instead.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> Public Property dbCreatedDate() As Date?
    <System.Runtime.Serialization.DataMember()> Public Property dbNotificationType() As String
    <System.Runtime.Serialization.DataMember()> Public Property dbID_PI_ProductEntity() As Long?
    <System.Runtime.Serialization.DataMember()> Public Property dbRelatorioTemplateId() As Integer?
    <System.Runtime.Serialization.DataMember()> Public Property dbNotificationFrom() As String
    <System.Runtime.Serialization.DataMember()> Public Property dbID_PI_Establishment() As Long?

    <System.Runtime.Serialization.DataMember()> Public Property ScheduleDate() As Date?
    <System.Runtime.Serialization.DataMember()> Public Property InspectionDate() As Date?
    <System.Runtime.Serialization.DataMember()> Public Property ValidityDate() As Date?

    <System.Runtime.Serialization.DataMember()> Public Property dbDisplayFileName() As String

    ''' <summary>
    ''' SaveInspectionCommunication writes it to ProjectId_DormeVelProjectBasics, and
    ''' UpdateLatestCommunication uses it to pick the project-wide scope when neither a schedule nor
    ''' an establishment is given.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> Public Property dbProjectId_DormeVelProjectBasics() As Integer?


#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region


#Region "GetData"

    ''' <summary>
    ''' Builds a deferred projection that runs only when the caller enumerates it, so the Where a
    ''' caller applies to the query argument is part of the same query. JobStatus, CommunicationType
    ''' and NotificationType are turned into strings with CStr.
    ''' </summary>
    Public Function GetData(ByVal query As IQueryable(Of PI_InspectionCommunication)) As IQueryable(Of BLInspectionCommunication)
        Return From a In query
                Select New BLInspectionCommunication With
                       {
                            .dbID = a.ID,
                            .dbID_PI_Jobs_Completed = a.ID_PI_Jobs_Completed,
                            .dbAgendamentorId_CH_tblagendamentor = a.AgendamentorId_CH_tblagendamentor,
                            .dbEntityType = a.EntityType,
                            .dbID_PI_MailType = a.ID_PI_MailType,
                            .dbMAIL_ID_tblMail = a.MAIL_ID_tblMail,
                            .dbJobStatus = CStr(a.JobStatus),
                            .dbCommunicationType = CStr(a.CommunicationType),
                            .dbCommunicationDate = a.CommunicationDate,
                            .dbReferenceFileName = a.ReferenceFileName,
                            .dbIsLatest = a.IsLatest.GetValueOrDefault(False),
                            .dbCreatedUserId = a.CreatedUserId,
                            .dbNotificationType = CStr(a.NotificationType),
                            .dbID_PI_ProductEntity = a.ID_PI_ProductEntity,
                            .dbRelatorioTemplateId = a.RelatorioTemplateId,
                            .dbNotificationFrom = a.NotificationFrom,
                            .dbID_PI_Establishment = a.ID_PI_Establishment,
                           .dbDisplayFileName = a.DisplayFileName
                       }


    End Function

#End Region

    ''' <summary>
    ''' Returns Nothing when no row has that ID.
    ''' </summary>
    Public Function GetInspectionCommunicationById(ByVal Id As Long) As BLInspectionCommunication
        Dim dlBLInspectionCommunication = New DLInspectionCommunication()
        Return GetData(dlBLInspectionCommunication.GetAllInspectionCommunication().Where(Function(x) x.ID = Id)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' A thin pass-through: DLInspectionCommunication decides which rows match jobCompletedId and
    ''' CommunicationType.
    ''' </summary>
    Public Function UpdateInspectionCommunicationMailId(ByVal jobCompletedId As Long, ByVal mailID As Long, ByVal CommunicationType As String) As Boolean
        Dim dlBLInspectionCommunication = New DLInspectionCommunication()
        Return dlBLInspectionCommunication.UpdateInspectionCommunicationMailId(jobCompletedId, mailID, CommunicationType)

    End Function

    ''' <summary>
    ''' Returns every row of the schedule, of every mail type, latest or not. Callers such as
    ''' InsertInspectionCommunicationOnScheduleChange filter this list in memory.
    ''' </summary>
    Public Function GetInspectionCommunication(ByVal agendamentorId As Integer) As List(Of BLInspectionCommunication)
        Dim dlInspectionCommunication = New DLInspectionCommunication()
        Return GetData(dlInspectionCommunication.GetAllInspectionCommunication().Where(Function(x) x.AgendamentorId_CH_tblagendamentor = agendamentorId)).ToList()
    End Function

    ''' <summary>
    ''' Every row gets jobCompletedId, whatever its own dbID_PI_Jobs_Completed held, and its
    ''' CreatedDate is stamped now. The ScheduledChanged path returns True; any other mail type
    ''' returns what the data layer's batch insert reports.
    ''' </summary>
    Public Function InsertInspectionCommunication(ByVal jobCompletedId As Long, ByVal mailTypeId As Integer, ByVal lstInspections As List(Of BLInspectionCommunication)) As Boolean
        Dim inspectionResult As Boolean

        Dim dlInspectionCommunication = New DLInspectionCommunication()
        ' ToList builds the rows in memory so the loop below can change their IDs.
        ' MAIL_ID_tblMail, CommunicationDate and ReferenceFileName are not set here. CChar keeps
        ' only the first character of JobStatus, CommunicationType and NotificationType.
        Dim lstInspectionCommunication = (From i In lstInspections Select New PI_InspectionCommunication With {.ID = i.dbID, .ID_PI_Jobs_Completed = jobCompletedId,
                .AgendamentorId_CH_tblagendamentor = i.dbAgendamentorId_CH_tblagendamentor,
                .EntityType = i.dbEntityType,
                .ID_PI_MailType = i.dbID_PI_MailType,
                .JobStatus = CChar(i.dbJobStatus),
                .IsLatest = i.dbIsLatest,
                .CommunicationType = CChar(i.dbCommunicationType),
                .CreatedUserId = i.dbCreatedUserId,
                .CreatedDate = GetCurrentDateTime,
                .NotificationType = CChar(i.dbNotificationType),
                .ID_PI_ProductEntity = i.dbID_PI_ProductEntity,
                .RelatorioTemplateId = i.dbRelatorioTemplateId,
                .NotificationFrom = i.dbNotificationFrom,
                .ID_PI_Establishment = i.dbID_PI_Establishment,
                .DisplayFileName = i.dbDisplayFileName
            }).ToList()
        ' On a schedule change, each row takes the ID of the pending (status N) latest
        ' ScheduledChanged row with the same schedule and entity type, or 0 when there is none.
        ' The entity type is trimmed because GetReSchduleInspectionCommunicationId trims only the
        ' stored column before comparing.
        If mailTypeId = BLMailType.MailTypes.ScheduledChanged Then
            'As the Scheduled changed If new insert create new Id so get old id and update first then insert
            For Each item As PI_InspectionCommunication In lstInspectionCommunication
                item.ID = Me.GetReSchduleInspectionCommunicationId(item.AgendamentorId_CH_tblagendamentor, item.EntityType.Trim())
                dlInspectionCommunication.SaveOrUpdate(item)
            Next
            ' Set without checking the saves. If a SaveOrUpdate throws, the rows of the batch
            ' already saved stay written and the exception reaches the caller.
            inspectionResult = True
        Else
            ' All other mail types go to the data layer as one list, and any dbID the caller put
            ' on a row stays on it.
            inspectionResult = dlInspectionCommunication.InsertInspectionCommunication(lstInspectionCommunication)
        End If
        Return inspectionResult
    End Function

#Region "Save"
    ''' <summary>
    ''' Returns the saved row's ID. The demotion must run first: the new row carries the caller's
    ''' IsLatest (True on every path here), so demoting afterwards would match and demote the new
    ''' row as well. If the demotion fails, nothing is saved and the function ends without a Return,
    ''' so it yields 0; both FromOthers methods treat 0 as failure.
    ''' </summary>
    Public Function SaveInspectionCommunication(ByVal inspectionInfo As BLInspectionCommunication) As Long

        Try
            If UpdateLatestCommunication(inspectionInfo) Then
                ' dbCreatedDate is ignored. When dbID already holds an existing row, as on a
                ' schedule change, that row matched the demotion filter, was just set to not
                ' latest, and is saved again here with the caller's values.
                Dim piInspectionCommunication = New PI_InspectionCommunication With {.ID = inspectionInfo.dbID,
                .ID_PI_Jobs_Completed = inspectionInfo.dbID_PI_Jobs_Completed,
                .AgendamentorId_CH_tblagendamentor = inspectionInfo.dbAgendamentorId_CH_tblagendamentor,
                .ProjectId_DormeVelProjectBasics = inspectionInfo.dbProjectId_DormeVelProjectBasics,
                .EntityType = inspectionInfo.dbEntityType,
                .ID_PI_MailType = inspectionInfo.dbID_PI_MailType,
                .MAIL_ID_tblMail = inspectionInfo.dbMAIL_ID_tblMail,
                .JobStatus = inspectionInfo.dbJobStatus,
                .CommunicationType = inspectionInfo.dbCommunicationType,
                .CommunicationDate = inspectionInfo.dbCommunicationDate,
               .ReferenceFileName = inspectionInfo.dbReferenceFileName,
                .IsLatest = inspectionInfo.dbIsLatest,
                .CreatedUserId = inspectionInfo.dbCreatedUserId,
                 .CreatedDate = GetCurrentDateTime,
                 .NotificationType = inspectionInfo.dbNotificationType,
                 .ID_PI_ProductEntity = inspectionInfo.dbID_PI_ProductEntity,
                  .RelatorioTemplateId = inspectionInfo.dbRelatorioTemplateId,
                .NotificationFrom = inspectionInfo.dbNotificationFrom,
                .ID_PI_Establishment = inspectionInfo.dbID_PI_Establishment,
           .DisplayFileName = inspectionInfo.dbDisplayFileName
                  }
                Dim dlInspectionCommunication = New DLInspectionCommunication()

                ' The ID from SaveOrUpdate is stored back, so the method returns the key of the
                ' row actually written.
                piInspectionCommunication.ID = dlInspectionCommunication.SaveOrUpdate(piInspectionCommunication)

                Return piInspectionCommunication.ID
            End If


        Catch ex As Exception : Throw ex : End Try
    End Function

    ''' <summary>
    ''' Records a project-wide communication: no schedule, establishment, mail type or product
    ''' entity, entity type "C", job status C, marked latest. With only the project set,
    ''' UpdateLatestCommunication demotes by project, a scope it uses only when projectId is greater
    ''' than 0. Returns True when the saved ID is positive.
    ''' </summary>
    Public Function SaveProjectInspectionCommunicationFromOthers(ByVal loginUseId As Integer, ByVal projectId As Integer, ByVal mailId As Long?, ByVal filePath As String, ByVal notificationType As String, ByVal notificationFrom As String, ByVal communicationType As String) As Boolean
        Dim blLookUpItem = New BLLookupItems

        Dim result As Boolean
        Dim ServiceTypeId As Integer? = Nothing
        ' A mail id of 0 is stored as none, so 0 and Nothing produce the same row.
        If mailId.HasValue AndAlso mailId = 0 Then mailId = Nothing
        Using dc = New BrareVio
            Dim PB = (From pbR In dc.DormeVelProjectBasics Where pbR.ProjectId = projectId).Select(Function(r) New With {.PIServiceTypeID = r.PIServiceTypeID}).FirstOrDefault()
            If PB IsNot Nothing Then
                ServiceTypeId = PB.PIServiceTypeID
            End If
        End Using
        If ServiceTypeId.HasValue AndAlso ServiceTypeId = 0 Then ServiceTypeId = Nothing

        ' A loginUseId of 0 or less leaves CreatedUserId empty; for example 0 gives Nothing and 17
        ' gives 17.
        Dim communicationInfo As New BLInspectionCommunication() With {
           .dbID = 0,
           .dbID_PI_Jobs_Completed = Nothing,
           .dbAgendamentorId_CH_tblagendamentor = Nothing,
            .dbProjectId_DormeVelProjectBasics = projectId,
           .dbEntityType = "C",
           .dbID_PI_MailType = Nothing,
           .dbMAIL_ID_tblMail = mailId,
           .dbJobStatus = BLJobProcess.enmJobStatus.C.ToString(),
           .dbCommunicationType = communicationType,
           .dbCommunicationDate = GetCurrentDateTime,
           .dbReferenceFileName = filePath,
           .dbIsLatest = True,
           .dbCreatedUserId = If(loginUseId > 0, loginUseId, CType(Nothing, Integer?)),
           .dbCreatedDate = GetCurrentDateTime,
           .dbNotificationType = notificationType,
           .dbRelatorioTemplateId = Nothing,
           .dbID_PI_ProductEntity = Nothing,
           .dbNotificationFrom = notificationFrom,
           .dbID_PI_Establishment = Nothing
       }
        If communicationInfo.dbID_PI_ProductEntity.HasValue AndAlso communicationInfo.dbID_PI_ProductEntity <= 0 Then communicationInfo.dbID_PI_ProductEntity = Nothing
        communicationInfo.dbDisplayFileName = Nothing
        communicationInfo.dbID = SaveInspectionCommunication(communicationInfo)
        result = communicationInfo.dbID > 0

        Return result
    End Function

    ''' <summary>
    ''' Records a communication of a schedule that was sent elsewhere (a mail already built, so
    ''' the job status is C unless another is given) as the latest one of its kind. A mail id or
    ''' mail type of 0 is stored as none. Returns True when the record was saved.
    ''' </summary>
    Public Function SaveInspectionCommunicationFromOthers(ByVal loginUserId As Integer, ByVal scheduleId As Integer, ByVal filePath As String,
                                                          ByVal relatorioTemplateId As Integer?, ByVal entityType As String, ByVal displayFileName As String,
                                                          ByVal mailId As Long, ByVal jobStatus As String, ByVal notificationType As String,
                                                          ByVal productEntityId As Long?, ByVal notificationFrom As String, ByVal communicationType As String,
                                                          Optional ByVal mailTypeId As Integer = 0, Optional ByVal communicationDate As String = "") As Boolean
        ' Finds the establishment by joining the schedule to its project object; an unknown
        ' scheduleId gives FirstOrDefault's default. The value is stored on the row, but
        ' scheduleId is always set, so UpdateLatestCommunication still scopes the demotion by
        ' schedule and not by establishment.
        Dim objectEstablishmentId As Long? = Nothing
        Using dc = New BrareVio
            objectEstablishmentId = (From a In dc.DormeVelAgendamentors Join b In dc.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId
                               Where a.AgendamentorId = scheduleId Select b.EstablishmentID).FirstOrDefault()
        End Using
        ' An empty communicationDate means now. Any other string is parsed by CDate under the
        ' current culture, so an unparsable value throws InvalidCastException before anything is
        ' saved. An empty displayFileName is stored as Nothing.
        Dim communicationInfo As New BLInspectionCommunication() With {
            .dbID = 0,
            .dbAgendamentorId_CH_tblagendamentor = scheduleId,
            .dbEntityType = entityType,
            .dbID_PI_MailType = If(mailTypeId > 0, mailTypeId, CType(Nothing, Integer?)),
            .dbMAIL_ID_tblMail = If(mailId > 0, mailId, CType(Nothing, Long?)),
            .dbJobStatus = If(String.IsNullOrEmpty(jobStatus), BLJobProcess.enmJobStatus.C.ToString(), jobStatus),
            .dbCommunicationType = communicationType,
            .dbCommunicationDate = If(String.IsNullOrEmpty(communicationDate), GetCurrentDateTime, CDate(communicationDate)),
            .dbReferenceFileName = filePath,
            .dbIsLatest = True,
            .dbCreatedUserId = If(loginUserId > 0, loginUserId, CType(Nothing, Integer?)),
            .dbNotificationType = notificationType,
            .dbRelatorioTemplateId = relatorioTemplateId,
            .dbID_PI_ProductEntity = productEntityId,
            .dbNotificationFrom = notificationFrom,
            .dbID_PI_Establishment = objectEstablishmentId,
            .dbDisplayFileName = If(String.IsNullOrEmpty(displayFileName), Nothing, displayFileName)
        }
        ' Only a positive ID counts as saved, so the 0 returned after a failed demotion gives
        ' False.
        Return SaveInspectionCommunication(communicationInfo) > 0
    End Function

    ''' <summary>
    ''' After a schedule's time changed, each party that was told of the schedule (its latest
    ''' InspectionScheduled communication per entity and communication type) gets a pending (N)
    ''' ScheduledChanged communication for the job process to send. A pending one not yet sent
    ''' is reused rather than doubled.
    ''' </summary>
    Public Function InsertInspectionCommunicationOnScheduleChange(ByVal scheduleId As Integer, ByVal loginUserId As Integer) As Boolean
        ' A row with a null mail type drops out, because the nullable comparison yields Nothing,
        ' which AndAlso treats as False. Only rows still marked latest count, so notices already
        ' replaced by a later one in the same scope are skipped.
        Dim scheduledCommunications = GetInspectionCommunication(scheduleId).Where(Function(a) a.dbIsLatest AndAlso a.dbID_PI_MailType = BLMailType.MailTypes.InspectionScheduled).ToList()
        For Each scheduled As BLInspectionCommunication In scheduledCommunications
            ' The new row copies the entity, communication, notification, product, template and
            ' establishment fields of the notice it follows, but no mail, date or file. Its dbID
            ' is the pending ScheduledChanged row's ID, or 0 when there is none.
            Dim changed As New BLInspectionCommunication() With {
                .dbID = GetReSchduleInspectionCommunicationId(scheduleId, scheduled.dbEntityType),
                .dbAgendamentorId_CH_tblagendamentor = scheduleId,
                .dbEntityType = scheduled.dbEntityType,
                .dbID_PI_MailType = BLMailType.MailTypes.ScheduledChanged,
                .dbJobStatus = BLJobProcess.enmJobStatus.N.ToString(),
                .dbCommunicationType = scheduled.dbCommunicationType,
                .dbIsLatest = True,
                .dbCreatedUserId = If(loginUserId > 0, loginUserId, CType(Nothing, Integer?)),
                .dbNotificationType = scheduled.dbNotificationType,
                .dbID_PI_ProductEntity = scheduled.dbID_PI_ProductEntity,
                .dbRelatorioTemplateId = scheduled.dbRelatorioTemplateId,
                .dbNotificationFrom = scheduled.dbNotificationFrom,
                .dbID_PI_Establishment = scheduled.dbID_PI_Establishment
            }
            ' The returned ID is not checked, so a failed save does not stop the loop. The method
            ' returns True even when no scheduled notice was found.
            SaveInspectionCommunication(changed)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Looks up the pending ScheduledChanged row for a schedule and entity type; the communication
    ''' type is not part of the filter. Only the stored EntityType is trimmed, and both callers pass
    ''' a trimmed value: one calls Trim, the other reads the trimming dbEntityType getter. Returns 0
    ''' when no row matches.
    ''' </summary>
    Private Function GetReSchduleInspectionCommunicationId(ByVal scheduleId As Integer, ByVal entityType As String) As Long
        Dim inspectionId As Long?
        Using dc = New BrareVio
            inspectionId = (From a In dc.PI_InspectionCommunications Where a.AgendamentorId_CH_tblagendamentor = scheduleId AndAlso a.EntityType.Trim = entityType AndAlso _
                                          a.ID_PI_MailType = BLMailType.MailTypes.ScheduledChanged AndAlso a.IsLatest = True AndAlso a.JobStatus = BLJobProcess.enmJobStatus.N.ToString() _
                Select a.ID).FirstOrDefault
        End Using
        If Not inspectionId.HasValue Then inspectionId = CLng(0)
        Return inspectionId.Value
    End Function

    ''' <summary>
    ''' Sets IsLatest = False on every latest row that shares the new row's scope, mail type, entity
    ''' type and communication type, and returns True; any exception gives False. The scope is
    ''' chosen in order: project, when neither schedule nor establishment is set and the project ID
    ''' is positive; establishment, when no schedule is set and the establishment ID is positive;
    ''' otherwise schedule. A row from SaveInspectionCommunicationFromOthers has both a schedule and
    ''' an establishment, so it is matched by schedule alone.
    ''' </summary>
    Private Function UpdateLatestCommunication(ByVal inspectionInfo As BLInspectionCommunication) As Boolean
        Try
            Dim inspectionCommunication As List(Of PI_InspectionCommunication) = New List(Of PI_InspectionCommunication)
            Dim lstInspectionCommunication As List(Of PI_InspectionCommunication) = New List(Of PI_InspectionCommunication)
            Using dc = New BrareVio
                If inspectionInfo.dbAgendamentorId_CH_tblagendamentor Is Nothing AndAlso inspectionInfo.dbID_PI_Establishment Is Nothing AndAlso inspectionInfo.dbProjectId_DormeVelProjectBasics IsNot Nothing AndAlso inspectionInfo.dbProjectId_DormeVelProjectBasics > 0 Then
                    inspectionCommunication = (From a In dc.PI_InspectionCommunications Where a.AgendamentorId_CH_tblagendamentor Is Nothing AndAlso a.ID_PI_Establishment Is Nothing AndAlso a.ProjectId_DormeVelProjectBasics = inspectionInfo.dbProjectId_DormeVelProjectBasics AndAlso a.ID_PI_MailType = inspectionInfo.dbID_PI_MailType AndAlso
                        a.EntityType = inspectionInfo.dbEntityType.Trim() AndAlso a.CommunicationType = inspectionInfo.dbCommunicationType AndAlso a.IsLatest = True
                        Select a).ToList
                ElseIf inspectionInfo.dbAgendamentorId_CH_tblagendamentor Is Nothing AndAlso inspectionInfo.dbID_PI_Establishment IsNot Nothing AndAlso inspectionInfo.dbID_PI_Establishment > 0 Then
                    inspectionCommunication = (From a In dc.PI_InspectionCommunications Where a.AgendamentorId_CH_tblagendamentor Is Nothing AndAlso a.ID_PI_Establishment = inspectionInfo.dbID_PI_Establishment AndAlso a.ID_PI_MailType = inspectionInfo.dbID_PI_MailType AndAlso
                                               a.EntityType = inspectionInfo.dbEntityType.Trim() AndAlso a.CommunicationType = inspectionInfo.dbCommunicationType AndAlso a.IsLatest = True
                                               Select a).ToList
                Else
                    inspectionCommunication = (From a In dc.PI_InspectionCommunications Where a.AgendamentorId_CH_tblagendamentor = inspectionInfo.dbAgendamentorId_CH_tblagendamentor AndAlso a.ID_PI_MailType = inspectionInfo.dbID_PI_MailType AndAlso
                                                   a.EntityType = inspectionInfo.dbEntityType.Trim() AndAlso a.CommunicationType = inspectionInfo.dbCommunicationType AndAlso a.IsLatest = True
                                                   Select a).ToList
                End If


                ' The matched rows are copied into new detached entities with IsLatest = False
                ' while the context is still open. The copies are saved through
                ' DLInspectionCommunication after the context is disposed.
                lstInspectionCommunication = (From a In inspectionCommunication Select New PI_InspectionCommunication With {.ID = a.ID, .ID_PI_Jobs_Completed = a.ID_PI_Jobs_Completed,
                .AgendamentorId_CH_tblagendamentor = a.AgendamentorId_CH_tblagendamentor,
                .EntityType = a.EntityType,
                .ID_PI_MailType = a.ID_PI_MailType,
                .MAIL_ID_tblMail = a.MAIL_ID_tblMail,
                .JobStatus = a.JobStatus,
                .CommunicationType = a.CommunicationType,
                .CommunicationDate = a.CommunicationDate,
                .ReferenceFileName = a.ReferenceFileName,
                 .IsLatest = False,
                .CreatedUserId = a.CreatedUserId,
                 .CreatedDate = a.CreatedDate,
                 .NotificationType = a.NotificationType,
                 .ID_PI_ProductEntity = a.ID_PI_ProductEntity,
                  .RelatorioTemplateId = a.RelatorioTemplateId,
                .NotificationFrom = a.NotificationFrom,
                .ID_PI_Establishment = a.ID_PI_Establishment,
                 .ProjectId_DormeVelProjectBasics = a.ProjectId_DormeVelProjectBasics
                          }).ToList()
            End Using
            ' Each row is saved on its own. If one save throws, the rows already saved stay
            ' demoted and the method returns False, which stops SaveInspectionCommunication from
            ' writing the new row.
            Dim dlInspectionCommunication = New DLInspectionCommunication()
            For Each item As PI_InspectionCommunication In lstInspectionCommunication
                dlInspectionCommunication.SaveOrUpdate(item)
            Next
            ' Also True when nothing matched, as for the first communication of its kind.
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
#End Region
End Class
