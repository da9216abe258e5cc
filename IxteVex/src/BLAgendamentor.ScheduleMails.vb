' Sends schedule emails and push notifications, and lists scheduled inspections one page at a
' time. The mail methods share one pattern. Each reads the culture from app settings, loads a
' template by code and schedule id, and builds the mail data source for the schedule's technico.
' It then records a communication or notification log, and may push an alert. The listing methods
' all go through GetScheduledProjectsDetails, store the full count in a ByRef total, then apply
' Skip and Take for the page. GetemailMessage works on its own: it merges data source field values
' into a template's message text.
Imports BralaVex
Imports PI.TranslationLayer
Imports PI.Connector
Imports WELMERIA.Utilities
Imports WELMERIA.Web.Libraries
Imports System.Configuration
Imports WELMERIA.Notifications
Imports System.Data.Linq
Imports System.Linq.Dynamic.Core
Imports System.Linq.Expressions
Imports System.ServiceModel
Imports Data.System.Linq

Partial Public Class BLAgendamentor
    Inherits BaseBusiness

#Region " Public functions "

    ''' <summary>
    ''' Builds the mail for a new technico assignment from templateCode and records it as an
    ''' inspection communication flagged BO_INSPECTOR_SCHEDULE. When ScheduleNotificationAlert
    ''' returns True, it then pushes a notification whose text is the mail body.
    ''' </summary>
    Public Shared Sub AgendamentorNewTechnicoMappingViaSANS(ByVal pAgendamentorsId As Integer, ByVal pTechnicoId As Integer, ByVal pLoginUserid As Integer, ByVal templateCode As String)
        Try
            Dim cultureSetting As String = ConfigurationManager.AppSettings("culturesetting")
            Dim db As BrareVio = New BrareVio()
            Dim emailTemplate As PI_EmailTemplate = New PI_EmailTemplate()
            Dim mailSupport As EmailDataSource = New EmailDataSource()
            Dim toEmail As String = String.Empty
            Dim ccEmail As String = String.Empty
            Dim blNotification As BLNotifications = New BLNotifications()
            Dim reportCommunicationId As Long = 0
            emailTemplate = mailSupport.GetReportEmailTemplate(cultureSetting, templateCode, pAgendamentorsId, 0, 0, "EML")
            Dim emailDataSource As EmailDataSource = New EmailDataSource()
            ' MailBody from the returned data source is reused later as the push notification
            ' text, so this call must come before PushNotification.
            emailDataSource = mailSupport.GetMailDataSource(pAgendamentorsId, emailTemplate, pTechnicoId, reportCommunicationId, pLoginUserid, "", True)
            Dim BlCommun As New BLInspectionCommunication
            ' The communication is saved before the push, so a push failure cannot stop it from
            ' being recorded.
            BlCommun.SaveInspectionCommunicationFromOthers(pLoginUserid, pAgendamentorsId, "", Nothing, "T", "", reportCommunicationId, "", "L", Nothing, IxteVex.BLInspectionCommunication.NotificationFrom.BO_INSPECTOR_SCHEDULE.ToString(), "E")
            ' Push errors are swallowed here. Only errors from the template, mail and
            ' communication steps reach the outer Catch, which rethrows them to the caller.
            Try
                If blNotification.ScheduleNotificationAlert() Then
                    blNotification.PushNotification(pAgendamentorsId, pTechnicoId, pLoginUserid, templateCode, emailDataSource.MailBody)
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sends a schedule letter to one recipient group chosen by templateCode. For the three letter
    ''' codes it also writes a notification log entry with the matching group code.
    ''' </summary>
    Public Shared Sub ScheduleLetterSendMail(ByVal scheduleId As Integer, ByVal pLoginUserid As Integer, ByVal entityID As Long, ByVal templateCode As String, ByVal strToEmailID As String, ByVal strCCEmailID As String, ByVal strPdfUrl As String)
        Try
            Dim db As BrareVio = New BrareVio()
            Dim cultureSetting As String = ConfigurationManager.AppSettings("culturesetting")
            Dim emailTemplate As PI_EmailTemplate = New PI_EmailTemplate()
            Dim mailSupport As EmailDataSource = New EmailDataSource()
            Dim toEmail As String = String.Empty
            Dim ccEmail As String = String.Empty
            Dim lang As String = String.Empty
            Dim technicoId As Integer = 0
            Dim reportCommunicationId As Long = 0
            ' Language for the contact lookup: LTSCENT and LTSCDIS give EN, LTSCCLIENT gives C,
            ' and any other code leaves it empty.
            If templateCode = "LTSCENT" Or templateCode = "LTSCDIS" Then
                lang = "EN"
            ElseIf templateCode = "LTSCCLIENT" Then
                lang = "C"
            End If
            Dim objEmailBusiness As New EmailBusiness
            ' Resolves contact emails for entityID in the chosen language before the template is
            ' loaded.
            objEmailBusiness.GetEntity_ContactEmail(entityID, 0, strToEmailID, strCCEmailID, lang, False, False, True)

            emailTemplate = mailSupport.GetReportEmailTemplate(cultureSetting, templateCode, scheduleId, 0, 0, "EML")

            ' The technico comes from the stored schedule row, not from a parameter. An unknown
            ' scheduleId, or a row with no TechnicoId, makes .Value throw, and the outer Catch
            ' rethrows it.
            technicoId = ((From a In db.DormeVelAgendamentors Where a.AgendamentorId = scheduleId Select tId = a.TechnicoId).FirstOrDefault()).Value

            ' strPdfUrl is passed to the data source here, while the other mail paths in this
            ' class pass an empty string.
            mailSupport.GetMailDataSource(scheduleId, emailTemplate, technicoId, reportCommunicationId, pLoginUserid, strPdfUrl, True)
            Dim BLNotification As New BLNotificationLog()

            '1-	Agendamento de Vistoria a Entidade (Técnicos)
            '2-	Agendamento de Vistoria aos Distribuidores
            '3-	Agendamento de Vistoria ao Cliente
            If templateCode = "LTSCENT" Then
                ' Log codes match templates one to one: LTSCENT to ENT, LTSCDIS to DIS, LTSCCLIENT
                ' to CLI. Any other template still goes through the mail steps but writes no log
                ' entry.
                BLNotification.SaveNotificationLog(reportCommunicationId, scheduleId, "ENT", 0, True)
            ElseIf templateCode = "LTSCDIS" Then
                BLNotification.SaveNotificationLog(reportCommunicationId, scheduleId, "DIS", 0, True)
            ElseIf templateCode = "LTSCCLIENT" Then
                BLNotification.SaveNotificationLog(reportCommunicationId, scheduleId, "CLI", 0, True)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns False unless both ids are positive and the schedule's technico id is above zero.
    ''' Otherwise it returns the result of DistributorNewScheduleMappingViaSANS with template SCDIS
    ''' and the distributor id. Example: Scheduleid 15 with DistributorId 0 skips the query and
    ''' returns False.
    ''' </summary>
    Public Function DistributorScheduleMail(Scheduleid As Integer, DistributorId As Integer, Loginuserid As Integer) As Boolean
        Dim _Scheduleid As Integer = Scheduleid
        Dim blresult As Boolean
        Dim db As New BrareVio()
        Dim _TechnicoId As Integer = 0
        If _Scheduleid > 0 AndAlso DistributorId > 0 Then
            ' .Value throws if no row matches or TechnicoId is null.
            _TechnicoId = (From ag In db.DormeVelAgendamentors
                               Where ag.AgendamentorId = _Scheduleid
                               Select ag.TechnicoId).FirstOrDefault().Value
            If _TechnicoId > 0 Then
                blresult = DistributorNewScheduleMappingViaSANS(_Scheduleid, _TechnicoId, Loginuserid, "SCDIS", DistributorId)
            End If
        End If
        Return blresult
    End Function

    ''' <summary>
    ''' In Delete Case we have to send the mail to technico.
    ''' In this function we are using  emailtemplate which is the template for Mail to technico
    ''' </summary>
    Public Shared Function AgendamentorDeleteViaSANS(ByVal pAgendamentorsId As Integer, ByVal pLoginUserid As Integer, ByVal PropAgendDet As DormeVelAgendamentor, ByVal propAgenTimingDet As List(Of BLAgendamentorTimings)) As Boolean
        Try
            Dim cultureSetting As String = ConfigurationManager.AppSettings("culturesetting")
            Dim db As BrareVio = New BrareVio()
            Dim emailTemplate As PI_EmailTemplate = New PI_EmailTemplate()
            Dim mailSupport As EmailDataSource = New EmailDataSource()
            Dim toEmail As String = String.Empty
            Dim ccEmail As String = String.Empty
            Dim blNotification As BLNotifications = New BLNotifications()
            ' The technico is read from the passed schedule object, so PropAgendDet must not be
            ' null and must have TechnicoId set, or .Value throws.
            Dim technicoId As Long = PropAgendDet.TechnicoId.Value
            Dim reportCommunicationId As Long = 0
            ' The cancellation template SCRM is fixed and is also passed as the push template
            ' code, so the mail and the push use the same template.
            emailTemplate = mailSupport.GetReportEmailTemplate(cultureSetting, "SCRM", pAgendamentorsId, 0, 0, "EML")
            Dim emailDataSource As EmailDataSource = New EmailDataSource()
            emailDataSource = mailSupport.GetMailDataSource(pAgendamentorsId, emailTemplate, CInt(technicoId), reportCommunicationId, pLoginUserid, "", True)
            Dim BlCommun As New BLInspectionCommunication
            ' Logged with BO_INSPECTOR_SCHEDULE_CANCEL, which separates the cancellation from the
            ' new-assignment record.
            BlCommun.SaveInspectionCommunicationFromOthers(pLoginUserid, pAgendamentorsId, "", Nothing, "T", "", reportCommunicationId, "", "L", Nothing, BLInspectionCommunication.NotificationFrom.BO_INSPECTOR_SCHEDULE_CANCEL.ToString(), "E")
            If blNotification.ScheduleNotificationAlert() AndAlso blNotification.ScheduleNotificationAlert() Then
                ' A push failure is ignored, so the method still returns True once the mail and
                ' communication steps succeed.
                Try
                    blNotification.PushNotification(pAgendamentorsId, If(PropAgendDet.TechnicoId, 0), pLoginUserid, "SCRM", emailDataSource.MailBody)
                Catch ex As Exception

                End Try
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Merges datasource field values into the message of the template found by templatecode and
    ''' scheduleId. Each field name is substituted in turn through ReplaceTextValue, so later fields
    ''' work on text already changed by earlier ones.
    ''' </summary>
    Public Shared Function GetemailMessage(ByVal templatecode As String, ByVal datasouce As List(Of EmailDataSource), ByVal scheduleId As Integer) As String
        Dim mailMessage = String.Empty
        Dim mailSubject As String = String.Empty
        Dim i As Integer
        Dim blEmail As EmailDataSource = New EmailDataSource()
        Dim blBusiness As EmailBusiness = New EmailBusiness()
        Dim cultureSetting As String = ConfigurationManager.AppSettings("culturesetting")
        Try
            Dim model As PI_EmailTemplate = blEmail.GetReportEmailTemplate(cultureSetting, templatecode, scheduleId, 0, 0, "EML")
            If model IsNot Nothing AndAlso Not String.IsNullOrEmpty(model.MAIL_MESSAGE) Then
                mailMessage = model.MAIL_MESSAGE
            End If

            'Replace Message Section here for email template datasourse values.
            For i = 0 To (datasouce.Count - 1)
                ' If the template has no message, the result stays empty on every pass, so an
                ' empty string comes back.
                If Not String.IsNullOrEmpty(mailMessage) Then
                    Dim listfield As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
                    ' A null FieldValue is substituted as an empty string.
                    listfield.Add(New KeyValuePair(Of String, String)(datasouce(i).FieldName, If(datasouce(i).FieldValue, String.Empty)))
                    mailMessage = blBusiness.ReplaceTextValue(listfield, mailMessage)
                Else

                    mailMessage = ""
                End If
            Next
            Return mailMessage
        Catch ex As Exception
            ' Any failure, such as a null datasource list or a template lookup error, returns an
            ' empty string instead of throwing.
            Return ""
        End Try

    End Function
#End Region

#Region " Public functions for Display Scheduled Inspections "

    ''' <summary>
    ''' Paged list for group users. recordCount gets the total before paging, and startIndex is a
    ''' row offset, not a page number. Example: startIndex 20 with PageSize 10 returns rows 21 to 30
    ''' of the filtered query. Here filterTechnicianId is passed through and the flag is True.
    ''' </summary>
    Public Function GetGroupUsersScheduledListWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Boolean, ByVal inspectionStatusId As Integer, ByVal filterTechnicianId As Integer, ByRef recordCount As Integer, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects)
        Dim groupUsersList As IQueryable(Of ScheduledProjects) = GetScheduledProjectsDetails(technicianID, entityName, dateFrom, dateTo, searchText, IsShowClosedInspection, inspectionStatusId, filterTechnicianId, True, productId, AllInspection, 0, 0)
        recordCount = groupUsersList.Count

        Return groupUsersList.Skip(startIndex).Take(PageSize).Select(Function(PB) PB).ToList
    End Function

    Public Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Boolean, ByVal StatusField As Integer, ByVal productId As Integer, ByVal AllInspection As Integer, ByVal projectId As Integer) As List(Of ScheduledProjects)
        ' Unlike the group-user list, the technician filter is fixed at -1 and the flag at False,
        ' while projectId is passed through.
        Dim serviceCalendarList As IQueryable(Of ScheduledProjects) = GetScheduledProjectsDetails(technicianID, entityName, dateFrom, dateTo, searchText, IsShowClosedInspection, StatusField, -1, False, productId, AllInspection, projectId, 0)
        RecordCount = serviceCalendarList.Count

        Return serviceCalendarList.Skip(startIndex).Take(PageSize).Select(Function(PB) PB).ToList
    End Function

    Public Function GetScheduledProjectsUsingObjectCode(ByVal userId As Integer, ByVal code As String, ByVal statusId As Integer, ByVal searchText As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects)
        Dim serviceCalendarList As IQueryable(Of ScheduledProjects)
        Dim scheduledProjectsList As New List(Of ScheduledProjects)
        Dim cpeId As Long = 0

        Using db As New BrareVio()
            ' Matches the establishment NIF either as stored or with hyphens, dots and spaces
            ' removed. Example: a stored "123.456 789" matches code "123456789". The code argument
            ' itself is not normalised, so a code with punctuation matches only the raw stored
            ' value.
            cpeId = (From a In db.PI_Establishments
                     Where a.NIF IsNot Nothing AndAlso (a.NIF = code OrElse a.NIF.Replace("-", "").Replace(".", "").Replace(" ", "") = code)
                     Select a.ID).FirstOrDefault()
        End Using

        ' With no matching establishment, cpeId stays 0 and an empty list is returned. RecordCount
        ' is then left as the caller passed it.
        If cpeId > 0 Then
            serviceCalendarList = GetScheduledProjectsDetails(userId, String.Empty, dateFrom, dateTo, searchText, False, statusId, -1, False, 0, AllInspection, 0, cpeId)
            RecordCount = serviceCalendarList.Count

            scheduledProjectsList = serviceCalendarList.Skip(startIndex).Take(PageSize).Select(Function(PB) PB).ToList()
        End If

        Return scheduledProjectsList
    End Function

    ''' <summary>
    ''' Returns the LastSentDate of the first mail row for the schedule, or Nothing when there is no
    ''' row.
    ''' </summary>
    Public Shared Function GetLastSentDate(sscheduleID As Long) As DateTime?
        Dim db As New BrareVio()
        Return (From a In db.PI_dvInspectionMails Where a.AgendamentorId_DormeVelAgendamentor = sscheduleID Select a.LastSentDate).FirstOrDefault()
    End Function

    Public Function GetScheduledProjectsByPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects)
        ' Uses fixed filters: empty search text, closed inspections shown, and status, product and
        ' project all 0.
        Return GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, String.Empty, True, 0, 0, AllInspection, 0)
    End Function
#End Region

End Class
