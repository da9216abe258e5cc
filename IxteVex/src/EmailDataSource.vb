' Builds, previews and sends the email, SMS and push messages for inspection schedules, project
' reports, object validity and contract notifications. For a schedule, data is gathered from the
' schedule, establishment, client, contact, employee and timing records. It is then either
' substituted straight into a template's subject and body (GetMailDataSource) or returned as a
' list of placeholder/value instances (the two Build methods). The buildMail methods apply that
' list one pair at a time to a template body before handing the message to SendMailWithLog.
' Templates are chosen by code, falling back from product-specific to language-specific to any
' generic record, and an HTML default replaces an empty schedule template body. Every construction
' of the class rebuilds the shared placeholder-name lists under one lock, and an instance also
' carries a composed message as a data contract.
Imports BralaVex
Imports System.Runtime.Serialization
Imports SHLOK.Utilities

''' <summary>
''' Class containing common data elements that need to be (or can be) set in the email template
''' </summary>
<DataContract()>
Partial Public Class EmailDataSource

    Inherits BaseBusiness

    ''' <summary>
    ''' ProjectReportSendMail and ProjectReportEmailPreview both pass Preview to
    ''' ProjectReportPDFMailContent; ProjectReportSendMail then sends the filled content itself
    ''' through SendMailWithLog.
    ''' </summary>
    Public Enum EmailMode
        Preview = 1
        SendMail = 2
    End Enum

#Region "Properties"
    Private _fieldName As String
    ''' <summary>
    ''' FieldName holds the exact token searched for in a template body. buildMailContent and
    ''' buildMailContentForObjectValididty expect it with the dollar signs, e.g. "$Price$".
    ''' buildContractNotificationsMailContent adds the dollar signs itself, so a bare "Price" is
    ''' expected there. It is not a DataMember, so the data contract serializer leaves it out.
    ''' </summary>
    Public Property FieldName() As String
        Get
            Return Me._fieldName
        End Get
        Set(ByVal value As String)
            Me._fieldName = value
        End Set
    End Property

    Private _fieldValue As String
    ''' <summary>
    ''' FieldValue is the replacement text for FieldName; the buildMail methods append String.Empty
    ''' to it, so a Nothing value is substituted as an empty string.
    ''' </summary>
    Public Property FieldValue() As String
        Get
            Return Me._fieldValue
        End Get
        Set(ByVal value As String)
            Me._fieldValue = value
        End Set
    End Property

#Region "INSTRUCTIONS FOR EMAIL MACROS:"

    '1) OPEN MAIL TEMPLATE (see above on how to open an email template)
    '2) Use appropriate property and load in Object.
    '3) Pass on data from the object on to the EmailDataSource class property populated.
    '4) use the replacedata in templete and saved template object, to replace the macros

    ''' <summary>
    ''' Use lstCertificate.. to avoid typo 
    ''' </summary>

#End Region

    ''' <summary>
    ''' Shared lists of placeholder names, stored without dollar signs and grouped by kind of
    ''' message. The constructor empties and refills 13 of them. lstSchedule, lstScheduleChanged,
    ''' lstInspectionScheduled, lstInspectionCompleted, lstInspectionResults and
    ''' lstInspectionValidityDate are not filled by the constructor.
    ''' </summary>
    Public Shared lstCertificate As New ArrayList
    Public Shared lstPassword As New ArrayList
    Public Shared lstSchedule As New ArrayList
    Public Shared lstCommon As New ArrayList
    Public Shared lstDistributor As New ArrayList
    Public Shared lstReport As New ArrayList
    Public Shared lstExternalUserPassword As New ArrayList
    Public Shared lstCertificateClientPortal As New ArrayList
    Public Shared lstPendingNotificationEmail As New ArrayList
    Public Shared lstReportClientViaPortal As New ArrayList
    Public Shared lstDistributorPendingSendMail As New ArrayList
    Public Shared lstDatasourceSMS As New ArrayList
    Public Shared lstInspectionScheduled As New ArrayList
    Public Shared lstScheduleChanged As New ArrayList
    Public Shared lstInspectionCompleted As New ArrayList
    Public Shared lstInspectionResults As New ArrayList
    Public Shared lstInspectionValidityDate As New ArrayList
    Public Shared lstInvoiceLetter As New ArrayList
    Public Shared lstDataBackup As New ArrayList
    ''' <summary>
    ''' Taken by the constructor so that two instances created at the same moment do not interleave
    ''' their Clear and Insert calls on the shared lists.
    ''' </summary>
    Private Shared ReadOnly lstLock As New Object

    ''' <summary>
    ''' Only members marked DataMember travel with the serialized message: schedule id, user,
    ''' subject, addresses, body, attachment paths, PDF URL and the two product ids.
    ''' </summary>
    <DataMember()>
    Public Property ScheduleId As Integer
    <DataMember()>
    Public Property UserName As String
    <DataMember()>
    Public Property MailSubject As String
    <DataMember()>
    Public Property MailFrom As String
    <DataMember()>
    Public Property MailTo As String
    <DataMember()>
    Public Property MailCC As String
    <DataMember()>
    Public Property MailBody As String
    ''' <summary>
    ''' Every attachment array built in this file has exactly one slot, which stays Nothing when the
    ''' template asks for no attachment.
    ''' </summary>
    <DataMember()>
    Public Property AttachmentFiles As String()
    <DataMember()>
    Public Property PdfUrl As String

    ''' <summary>
    ''' Copied from a template record by ReportEmailTemplateList; Nothing in both marks a generic
    ''' template, the same test GetReportEmailTemplateByProductId uses for its fallbacks.
    ''' </summary>
    <DataMember()>
    Public Property dbPIServiceTypeId_PI_TblMasterServiceType As Integer?
    <DataMember()>
    Public Property dbServiceTypeId_DormeVelMastserviceType As Integer?

#End Region

#Region "Public functions"
    ' ***************************************************************************
    ' Get email data source 
    ' ***************************************************************************

    Public Sub New()
        ' Every New EmailDataSource runs this rebuild, including each list item the Build methods
        ' create. Each list is emptied before it is refilled, so repeated constructions keep it at
        ' its fixed length instead of growing.
        SyncLock lstLock
        lstCertificate.Clear()
        ' Inserting at 0, 1, 2 and onward into an emptied list appends in order, so each index is
        ' the position: lstCertificate(3) is "CertificateLink".
        lstCertificate.Insert(0, "CertificateName")
        lstCertificate.Insert(1, "CertificateNumber")
        lstCertificate.Insert(2, "Address")
        lstCertificate.Insert(3, "CertificateLink")
        lstCertificate.Insert(4, "ProjectCode")
        lstCertificate.Insert(5, "ResultText")
        lstCertificate.Insert(6, "Validity")
        lstCertificate.Insert(7, "AssetNumber")

        lstPassword.Clear()
        lstPassword.Insert(0, "EmployeeName")
        lstPassword.Insert(1, "UserName")
        lstPassword.Insert(2, "Password")

        ' lstCommon ends with 19 names at indices 0 to 18; the same name, such as EmployeeName or
        ' AssetNumber, may appear in several lists because each list is independent.
        lstCommon.Clear()
        lstCommon.Insert(0, "InspectionCode")
        lstCommon.Insert(1, "ProjectName")
        lstCommon.Insert(2, "ScheduleDate")
        lstCommon.Insert(3, "EstablishmentName")
        lstCommon.Insert(4, "EstablishmentAddress")
        lstCommon.Insert(5, "EstablishmentTelephone")
        lstCommon.Insert(6, "ContactName")
        lstCommon.Insert(7, "ContactTelephone")
        lstCommon.Insert(8, "ClientName")
        lstCommon.Insert(9, "TechnicoName")
        lstCommon.Insert(10, "ValidityDate")
        lstCommon.Insert(11, "Price")
        lstCommon.Insert(12, "EmployeeName")
        lstCommon.Insert(13, "Observation")
        lstCommon.Insert(14, "StartTime")
        lstCommon.Insert(15, "EndTime")
        lstCommon.Insert(16, "EntityName")
        lstCommon.Insert(17, "CodigoPostal")
        lstCommon.Insert(18, "AssetNumber")

        lstDistributor.Clear()
        lstDistributor.Insert(0, "Entityaddress")
        lstDistributor.Insert(1, "EntityName")
        lstDistributor.Insert(2, "NIF")
        lstDistributor.Insert(3, "Data_Nameoftheday")
        lstDistributor.Insert(4, "TimeFrom_TimeTo")
        lstDistributor.Insert(5, "InspectorName")
        lstDistributor.Insert(6, "Nameoftheuser")
        lstDistributor.Insert(7, "Phoneoftheuser")
        lstDistributor.Insert(8, "Emailoftheuser")
        lstDistributor.Insert(9, "AssetNumber")

        lstReport.Clear()
        lstReport.Insert(0, "User")
        lstReport.Insert(1, "PdfURL")
        lstReport.Insert(2, "EntityMainContact")
        lstReport.Insert(3, "EntityName")
        lstReport.Insert(4, "Ano")
        lstReport.Insert(5, "CustomText")
        lstReport.Insert(6, "TechnicoEmail")
        lstReport.Insert(7, "InspectionCode")
        lstReport.Insert(8, "AssetNumber")

        lstReportClientViaPortal.Clear()
        lstReportClientViaPortal.Insert(0, "User")
        lstReportClientViaPortal.Insert(1, "UserName")
        lstReportClientViaPortal.Insert(2, "Password")
        lstReportClientViaPortal.Insert(3, "EntityMainContact")
        lstReportClientViaPortal.Insert(4, "EntityName")
        lstReportClientViaPortal.Insert(5, "Ano")
        lstReportClientViaPortal.Insert(6, "CustomText")
        lstReportClientViaPortal.Insert(7, "InspectionCode")
        lstReportClientViaPortal.Insert(8, "AssetNumber")

        lstExternalUserPassword.Clear()
        lstExternalUserPassword.Insert(0, "UserName")
        lstExternalUserPassword.Insert(1, "LoginName")
        lstExternalUserPassword.Insert(2, "Password")
        lstExternalUserPassword.Insert(3, "ContactName")

        lstCertificateClientPortal.Clear()
        lstCertificateClientPortal.Insert(0, "EmployeeName")
        ' Stored in this exact spelling and upper case; String.Replace as used in this file is
        ' case-sensitive, so a token built from this entry matches only that text.
        lstCertificateClientPortal.Insert(1, "CERTFICATENAME")
        lstCertificateClientPortal.Insert(2, "UserName")
        lstCertificateClientPortal.Insert(3, "Password")
        lstCertificateClientPortal.Insert(4, "CertificateNumber")
        lstCertificateClientPortal.Insert(5, "Validity")
        lstCertificateClientPortal.Insert(6, "AssetNumber")

        lstPendingNotificationEmail.Clear()
        lstPendingNotificationEmail.Insert(0, "EntityName")
        lstPendingNotificationEmail.Insert(1, "ScheduleDate")
        lstPendingNotificationEmail.Insert(2, "NotificationLink")
        lstPendingNotificationEmail.Insert(3, "InspectionAddress")
        lstPendingNotificationEmail.Insert(4, "Localide")
        lstPendingNotificationEmail.Insert(5, "SendDate")
        lstPendingNotificationEmail.Insert(6, "CodigoPostal")
        lstPendingNotificationEmail.Insert(7, "ScheduleCode")
        lstPendingNotificationEmail.Insert(8, "InspectionDate")
        lstPendingNotificationEmail.Insert(9, "AssetNumber")

        lstDistributorPendingSendMail.Clear()
        lstDistributorPendingSendMail.Insert(0, "EstablishmentName")
        lstDistributorPendingSendMail.Insert(1, "ScheduleDate")
        lstDistributorPendingSendMail.Insert(2, "EstablishmentAddress")
        lstDistributorPendingSendMail.Insert(3, "EstablishmentDoor")
        lstDistributorPendingSendMail.Insert(4, "EstablishmentFloor")
        lstDistributorPendingSendMail.Insert(5, "SendDate")
        lstDistributorPendingSendMail.Insert(6, "CodigoPostal")
        lstDistributorPendingSendMail.Insert(7, "DistributorName")
        lstDistributorPendingSendMail.Insert(8, "InspectionResult")
        lstDistributorPendingSendMail.Insert(9, "ScheduleCode")
        lstDistributorPendingSendMail.Insert(10, "TechnicoName")
        lstDistributorPendingSendMail.Insert(11, "EstablishmentBlock")
        lstDistributorPendingSendMail.Insert(12, "ClientName")
        lstDistributorPendingSendMail.Insert(13, "ClientAddress")
        lstDistributorPendingSendMail.Insert(14, "Localide")
        lstDistributorPendingSendMail.Insert(15, "PdfURL")
        lstDistributorPendingSendMail.Insert(16, "InspectionDate")
        lstDistributorPendingSendMail.Insert(17, "AssetNumber")

        ' The SMS list uses its own short names, so an SMS template cannot rely on the email list
        ' names.
        lstDatasourceSMS.Clear()
        lstDatasourceSMS.Insert(0, "CName")
        lstDatasourceSMS.Insert(1, "Cphone")
        lstDatasourceSMS.Insert(2, "DateSch")
        lstDatasourceSMS.Insert(3, "TimeSch")
        lstDatasourceSMS.Insert(4, "Inphone")
        lstDatasourceSMS.Insert(5, "TCName")
        lstDatasourceSMS.Insert(6, "AssetNumber")

        lstInvoiceLetter.Clear()
        lstInvoiceLetter.Insert(0, "InvoiceId")
        lstInvoiceLetter.Insert(1, "ScheduleCode")
        lstInvoiceLetter.Insert(2, "ScheduleDate")
        lstInvoiceLetter.Insert(3, "EstablishmentName")
        lstInvoiceLetter.Insert(4, "EstablishmentAddress")
        lstInvoiceLetter.Insert(5, "EstablishmentDoor")
        lstInvoiceLetter.Insert(6, "EstablishmentFloor")
        lstInvoiceLetter.Insert(7, "EstablishmentBlock")
        lstInvoiceLetter.Insert(8, "CodigoPostal")
        lstInvoiceLetter.Insert(9, "InspectionResult")
        lstInvoiceLetter.Insert(10, "TechnicoName")


        lstDataBackup.Clear()
        lstDataBackup.Insert(0, "BackupFileName")
        lstDataBackup.Insert(1, "Password")
        End SyncLock

    End Sub
    ''' <summary>
    ''' Composes a schedule email directly. It reads the schedule, establishment, client, contact,
    ''' technician and surveyor data, substitutes it into the template's subject and body, and
    ''' returns an instance with addresses, subject, body and attachment set. When isSendMail is
    ''' True it also sends the mail and stores the log id in resultID; otherwise resultID keeps
    ''' whatever the caller passed. A missing template, or one with an empty body, leaves both
    ''' subject and body empty.
    ''' </summary>
    Public Function GetMailDataSource(ByVal pAgendamentorsId As Integer, ByVal mailtemplaterecord As BralaVex.PI_EmailTemplate, ByVal pTechnicoId As Integer, ByRef resultID As Long, Optional ByVal pLoginUserid As Integer = 0, Optional ByVal strPdfUrl As String = "", Optional isSendMail As Boolean = True) As EmailDataSource
        Dim context As New BrareVio
        Dim sql As New System.Text.StringBuilder
        Dim bAgendamentor As New BLAgendamentor

        ' Projects the schedule with this id into a BLAgendamentor; FirstOrDefault gives Nothing
        ' when there is none, and every schedule-based value below then stays empty.
        Dim objAgendamentor = (From a In BralaVex.DLAgendamentor.GetAllAgendamentors()
                               Where (a.AgendamentorId = pAgendamentorsId)).[Select](Function(a) New BLAgendamentor() With {.dbCode = a.Code, .dbScheduleDate = a.ScheduleDate, .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName, .dbAddress = a.DormeVelProjectObject.Address, .dbProjectName = a.DormeVelProjectBasic.ProjectCode, .dbTechnicoId = pTechnicoId, .dbProjectId = a.DormeVelProjectBasic.ProjectId, .dbEstablishmentId = a.DormeVelProjectObject.EstablishmentID, .dbClientId = a.DormeVelProjectBasic.ClientId, .dbPrice = a.Price}).FirstOrDefault()
        Dim entityName As String = String.Empty
        ' The technician becomes the To address and fills $TechnicoName$.
        Dim technico = (From b In context.DormeVelEmployeeBasics Where b.EmployeeId = pTechnicoId).FirstOrDefault()
        ' If the logged-in user differs from the technician, the surveyor is the logged-in user;
        ' otherwise the technician is read a second time. With the default pLoginUserid of 0 and a
        ' technician id of 12, the surveyor lookup is for employee id 0.
        Dim surveyer = If(pTechnicoId <> pLoginUserid, (From b In context.DormeVelEmployeeBasics Where b.EmployeeId = pLoginUserid).FirstOrDefault(), (From b In context.DormeVelEmployeeBasics Where b.EmployeeId = pTechnicoId).FirstOrDefault())
        ' Reads the name and address of the entity behind the schedule's establishment, or Nothing
        ' when no schedule was found. The If(..., False) turns a null comparison into no match.
        Dim entityid = If(objAgendamentor Is Nothing, Nothing, (From a In context.PI_Establishments Where (If(a.ID = objAgendamentor.dbEstablishmentId, False))).[Select](Function(a) New With {.Name = a.PI_Entity.Name, .Address = a.PI_Entity.Address}).FirstOrDefault())

        If entityid IsNot Nothing Then
            entityName = entityid.Name
        End If
        ' Disposed here because every later lookup goes through the business classes rather than
        ' this context.
        context.Dispose()

        'INSPECTION DATA.
        Dim strFromEmailId As String = String.Empty
        Dim strCode As String = String.Empty
        Dim strProjectOf As String = String.Empty
        Dim strPhoneOf As String = String.Empty
        Dim strDate As String = String.Empty
        Dim strTechnicoName As String = String.Empty
        Dim strSurveyeName As String = String.Empty
        Dim strTechnicoEmailId As String = String.Empty
        Dim strSurveyeEmailId As String = String.Empty
        Dim strEntityName As String = String.Empty
        Dim strEntityAddress As String = String.Empty
        Dim strEntityTelphone As String = String.Empty
        Dim strContactName As String = String.Empty
        Dim strContactTelphone As String = String.Empty
        Dim strClientName As String = String.Empty
        Dim strObservatioOnInspection As String = String.Empty
        Dim strAssetNumber As String = String.Empty
        Dim strScheduleDate As New System.Text.StringBuilder
        Dim strPrice As String = String.Empty
        Dim strContactPerson As String = String.Empty
        Dim strContactTelephone As String = String.Empty
        Dim strValidityDate As String = String.Empty

        Dim ob As New EmailBusiness
        Dim datasource As New List(Of EmailDataSource)
        Dim StartTime As DateTime
        Dim EndTime As DateTime
        Dim ScheduleDate As DateTime

        Dim lstAgendamentorTimings As New List(Of BLAgendamentorTimings)


        Dim client As New DormeVelClientBasic
        Dim _business As New EmailBusiness
        Dim object_codigoPostal As String = String.Empty
        Dim sns As New SANS
        Dim mailbody As String = String.Empty
        Dim mailsubject As String = String.Empty

        Dim rpt As New BLReportGeneration

        ' The subject is taken only together with a non-empty body, so a template with a subject
        ' but no body leaves both empty and skips all substitution below.
        If mailtemplaterecord IsNot Nothing AndAlso Not String.IsNullOrEmpty(mailtemplaterecord.MAIL_MESSAGE) Then
            mailbody = mailtemplaterecord.MAIL_MESSAGE
            mailsubject = mailtemplaterecord.MAIL_SUBJECT
        End If

        ' This query is deferred, so the Count below enumerates GetAllAgendamentors again rather
        ' than reusing objAgendamentor.
        Dim agendamentor = From a In BralaVex.DLAgendamentor.GetAllAgendamentors()
                           Where (a.AgendamentorId = pAgendamentorsId)

        If objAgendamentor IsNot Nothing AndAlso agendamentor.Count > 0 Then
            strProjectOf = objAgendamentor.dbProjectName
            If objAgendamentor.dbScheduleDate.HasValue Then
                strDate = CStr(objAgendamentor.dbScheduleDate.Value)
            End If

            Dim clientid = objAgendamentor.dbProjectId

            strCode = objAgendamentor.dbCode

            ' The sender address is fetched whenever the project has a client id, even if
            ' GetClient then finds no client; only the client name depends on that lookup.
            If objAgendamentor.dbClientId <> 0 Then
                Dim client_appp As New BLClients
                client_appp = (From ngp In client_appp.GetClient(objAgendamentor.dbClientId)).FirstOrDefault()
                strFromEmailId = _business.GetFromEmailId(pAgendamentorsId, 0, 0)
                If client_appp IsNot Nothing Then
                    strClientName = client_appp.dbClientName
                End If
            End If

            If objAgendamentor.dbEstablishmentId <> 0 Then

                Dim entiy As New BLEstablishment
                Dim contacts As New BLContacts
                entiy = (From ngp In entiy.GetEstablishment(objAgendamentor.dbEstablishmentId)).FirstOrDefault()
                If (entiy IsNot Nothing) Then
                    strAssetNumber = entiy.dbAssetNumber
                    strEntityName = entiy.dbNameofEstablishment
                    strEntityTelphone = entiy.dbTelephone
                    strObservatioOnInspection = entiy.dbObservation
                    ' Address parts are appended only when present, each after a comma. Addresses
                    ' A, door D, no floor or block, postal code P and no location give "A,D,P".
                    strScheduleDate.Append(entiy.dbAddresses)
                    If entiy.dbValidityDate.HasValue Then
                        ' The validity date uses the nullable date's default ToString, so its
                        ' format follows the current culture.
                        strValidityDate = entiy.dbValidityDate.ToString()
                    End If
                    If entiy.dbDoorNo IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbDoorNo)
                    End If
                    If entiy.dbFloor IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbFloor)
                    End If
                    If entiy.dbBlock IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbBlock)
                    End If
                    If entiy.dbPostalCode IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbPostalCode)
                    End If

                    If entiy.dbLocation IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbLocation)
                    End If

                End If

                ' Only the first contact of type "E" for the establishment is used; with none,
                ' both contact tokens stay empty.
                contacts = (From ngp In contacts.GetContacts(objAgendamentor.dbEstablishmentId, "E", 0)).FirstOrDefault()
                If contacts IsNot Nothing Then
                    strContactPerson = contacts.dbContactName
                    strContactTelephone = contacts.dbTelephone
                End If


            End If

            ' The address placed in this method's subject and body is the project object's address
            ' from the schedule, not the comma-joined establishment address.
            strEntityAddress = objAgendamentor.dbAddress
            If (objAgendamentor.dbPrice.HasValue) Then
                strPrice = CStr(objAgendamentor.dbPrice.Value)
            End If
        End If

        If Not technico Is Nothing Then
            strTechnicoEmailId = technico.EmailId
            strTechnicoName = technico.EmployeeName
        End If

        'SurveyeData
        If Not surveyer Is Nothing Then
            Dim agenda As String
            agenda = surveyer.EmailId
            ' The surveyor's address is copied to CC only when GetMailToCC returns True for it and
            ' this schedule; otherwise MailCC is an empty string.
            If BLAgendamentor.GetMailToCC(agenda, pAgendamentorsId) = True Then
                strSurveyeEmailId = agenda
            Else
                strSurveyeEmailId = ""

            End If

            strSurveyeName = surveyer.EmployeeName
        End If


        ' Only the last timing row survives the loop: with three rows, start, end and date all
        ' come from the third. With no rows the three DateTime values keep their default, whose
        ' time of day is midnight, so $StartTime$ and $EndTime$ print as "00:00".
        lstAgendamentorTimings = BLAgendamentorTimings.GetAgendamentorTimingsReport(pAgendamentorsId)
        If (lstAgendamentorTimings.Count > 0) Then
            For Each ag As BLAgendamentorTimings In lstAgendamentorTimings
                StartTime = Convert.ToDateTime(ag.dbStartTime)
                EndTime = Convert.ToDateTime(ag.dbEndTime)
                ScheduleDate = Convert.ToDateTime(ag.dbScheduleDate)
            Next
        End If


        ' Each token is replaced only if present, and Replace swaps every occurrence,
        ' case-sensitively. With inspection code AG-7 and a last start of 09:30, the subject
        ' "Visit $InspectionCode$ $StartTime$" becomes "Visit AG-7 09:30".
        If Not String.IsNullOrEmpty(mailsubject) Then

            If mailsubject.Contains("$StartTime$") Then
                mailsubject = mailsubject.Replace("$StartTime$", StartTime.ToString("HH:mm") & String.Empty)
            End If

            If mailsubject.Contains("$EndTime$") Then
                mailsubject = mailsubject.Replace("$EndTime$", EndTime.ToString("HH:mm") & String.Empty)
            End If

            If mailsubject.Contains("$ProjectName$") Then
                mailsubject = mailsubject.Replace("$ProjectName$", strProjectOf & String.Empty)
            End If

            ' In the subject, $EntityName$ takes the entity name read through the establishment
            ' (entityName). The body list below maps the same token to the establishment name
            ' instead.
            If mailsubject.Contains("$EntityName$") Then
                mailsubject = mailsubject.Replace("$EntityName$", entityName & String.Empty)
            End If

            If mailsubject.Contains("$InspectionCode$") Then
                mailsubject = mailsubject.Replace("$InspectionCode$", strCode)
            End If

            If mailsubject.Contains("$EstablishmentName$") Then
                mailsubject = mailsubject.Replace("$EstablishmentName$", strEntityName)
            End If

            If mailsubject.Contains("$EstablishmentAddress$") Then
                mailsubject = mailsubject.Replace("$EstablishmentAddress$", strEntityAddress.ToString())
            End If

            If mailsubject.Contains("$EstablishmentTelephone$") Then
                mailsubject = mailsubject.Replace("$EstablishmentTelephone$", strEntityTelphone)
            End If

            If mailsubject.Contains("$ContactName$") Then
                mailsubject = mailsubject.Replace("$ContactName$", strContactPerson)
            End If

            If mailsubject.Contains("$ContactTelephone$") Then
                mailsubject = mailsubject.Replace("$ContactTelephone$", strContactTelephone)
            End If

            If mailsubject.Contains("$ClientName$") Then
                mailsubject = mailsubject.Replace("$ClientName$", strClientName)
            End If

            If mailsubject.Contains("$TechnicoName$") Then
                mailsubject = mailsubject.Replace("$TechnicoName$", strTechnicoName)
            End If

            If mailsubject.Contains("$ValidityDate$") Then
                mailsubject = mailsubject.Replace("$ValidityDate$", strValidityDate)
            End If

            If mailsubject.Contains("$Price$") Then
                mailsubject = mailsubject.Replace("$Price$", strPrice)
            End If

            If mailsubject.Contains("$EmployeeName$") Then
                mailsubject = mailsubject.Replace("$EmployeeName$", strSurveyeName)
            End If

            If mailsubject.Contains("$Observation$") Then
                mailsubject = mailsubject.Replace("$Observation$", strObservatioOnInspection)
            End If

            If mailsubject.Contains("$AssetNumber$") Then
                mailsubject = mailsubject.Replace("$AssetNumber$", strAssetNumber)
            End If

            ' CStr on a DateTime gives the current culture's date-and-time form;
            ' BuildEmailDataSource formats the same token as dd/MM/yyyy.
            If mailsubject.Contains("$ScheduleDate$") Then
                mailsubject = mailsubject.Replace("$ScheduleDate$", CStr(ScheduleDate))
            End If


            ' object_codigoPostal is not assigned anywhere in this method, so this token is
            ' replaced with an empty string.
            If mailsubject.Contains("$CodigoPostal$") Then
                mailsubject = mailsubject.Replace("$CodigoPostal$", object_codigoPostal)
            End If

        End If


        If Not String.IsNullOrEmpty(mailbody) Then

            'Entity Data
            Dim lstreplacedata As New List(Of KeyValuePair(Of String, String))

            lstreplacedata.Add(New KeyValuePair(Of String, String)("$TechnicoName$", strTechnicoName & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$InspectionCode$", strCode & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$ProjectName$", strProjectOf & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$EntityName$", strEntityName & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$EstablishmentTelephone$", strEntityTelphone & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$EstablishmentAddress$", strEntityAddress.ToString & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$EstablishmentName$", strEntityName & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$Price$", strPrice & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$ContactName$", strContactPerson & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$ContactTelephone$", strContactTelephone & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$ClientName$", strClientName & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$ValidityDate$", strValidityDate & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$EmployeeName$", strSurveyeName & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$Observation$", strObservatioOnInspection & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$ScheduleDate$", Convert.ToString(ScheduleDate) & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$StartTime$", StartTime.ToString("HH:mm") & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$EndTime$", EndTime.ToString("HH:mm") & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$CodigoPostal$", object_codigoPostal & String.Empty))
            lstreplacedata.Add(New KeyValuePair(Of String, String)("$AssetNumber$", strAssetNumber & String.Empty))
            mailbody = ob.ReplaceTextValue(lstreplacedata, mailbody)

        End If
        ' A one-slot attachment array, always passed to the sender; slot 0 stays Nothing unless
        ' the template's FileAttachment flag is set.
        Dim strArray(0) As String

        If mailtemplaterecord IsNot Nothing AndAlso mailtemplaterecord.FileAttachment Then
            ' The PDF URL is lower-cased before it is passed to GetFilePath.
            strArray(0) = rpt.GetFilePath(strPdfUrl.ToLower())
        End If


        ' The returned instance is filled whether or not the mail is sent, which lets a caller
        ' pass isSendMail False and show the result as a preview.
        Dim dsnew As New EmailDataSource
        dsnew.MailFrom = strFromEmailId
        dsnew.MailTo = strTechnicoEmailId
        dsnew.MailCC = strSurveyeEmailId
        dsnew.MailSubject = mailsubject
        dsnew.MailBody = mailbody
        dsnew.ScheduleId = pAgendamentorsId
        dsnew.AttachmentFiles = strArray

        If isSendMail Then
            ' The BCC is empty and the schedule id is logged with the mail. The returned id, which
            ' other methods here treat as success when greater than 0, goes to resultID.
            Dim ID_Agendamentor = sns.SendMailWithLog(strFromEmailId, strTechnicoEmailId, strSurveyeEmailId, "", mailsubject, mailbody, pAgendamentorsId, strArray)
            resultID = ID_Agendamentor
        End If
        Return dsnew

    End Function
    ' ***************************************************************************

    Public Function SendMail(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal strmailbody As String, ByRef errorCode As String, Optional ByVal fileAttachment As String() = Nothing) As Boolean
        ' Sends a ready-made message that is linked to no schedule (id 0). It returns True and
        ' sets errorCode to "0" when SendMailWithLog returns a positive id. Otherwise it returns
        ' False and leaves errorCode as the caller passed it.
        Dim objSNSBusiness As New SANS

        Dim strArray(0) As String
        Dim results As Boolean = False
        ' An empty or Nothing sender falls back to the MAIL_FROM application setting.
        If String.IsNullOrEmpty(mailFrom) Then
            mailFrom = Global.System.Configuration.ConfigurationManager.AppSettings.Item("MAIL_FROM")
        End If

        If (objSNSBusiness.SendMailWithLog(mailFrom, mailTo, mailCC, String.Empty, mailSubject, strmailbody, 0, fileAttachment) > 0) Then
            results = True
            errorCode = 0
        Else
            'Error Logging
            results = False
        End If

        Return results

    End Function

    Public Function ProjectReportSendMail(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal loginUseId As Integer, ByVal projectId As Integer, ByVal templateCode As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal pdfUrl As String, ByRef errorCode As String, Optional ByVal fileAttachment As String() = Nothing) As Boolean
        ' Only template code RPEM_PROJECT is handled; any other code returns False without
        ' sending. ProjectReportPDFMailContent fills objEmailDS, which supplies the sender, body
        ' and attachments. The recipients and subject come from the parameters.
        Dim objSANS As New SANS
        Dim results As Boolean = False
        Dim strArray(0) As String
        Dim objEmailDS As New EmailDataSource
        If templateCode = "RPEM_PROJECT" Then
            If ProjectReportPDFMailContent(clientId, verticalId, languageId, loginUseId, projectId, String.Empty, String.Empty, pdfUrl, EmailMode.Preview, objEmailDS, errorCode) = True Then
                Dim mailFrom As String = objEmailDS.MailFrom
                Dim email As Long = objSANS.SendMailWithLog(mailFrom, mailTo, mailCC, String.Empty, mailSubject, objEmailDS.MailBody, 0, objEmailDS.AttachmentFiles)
                ' A positive id means the mail was logged. The send is then recorded as a report
                ' communication for the project under that id before the method returns True.
                If email > 0 Then
                    Dim objInspectionCommunication As New BLInspectionCommunication
                    objInspectionCommunication.SaveProjectInspectionCommunicationFromOthers(loginUseId, projectId, email, "", "R", BLInspectionCommunication.NotificationFrom.IPAD_REPORT.ToString(), "E")
                    results = True
                    errorCode = 0
                Else
                    results = False
                End If
            End If
        End If
        Return results
    End Function

    ''' <summary>
    ''' Sends a template email for a schedule by applying each placeholder/value pair in datasouce
    ''' to the template body, one ReplaceTextValue call per pair. Without a template record, one is
    ''' looked up by the culturesetting value, code, schedule id and current client, with type
    ''' "EML". Returns the SendMailWithLog id; any exception, including one from a missing template
    ''' record, is logged and 0 is returned.
    ''' </summary>
    Public Function buildMailContent(ByVal templatecode As String, _
        ByVal datasouce As List(Of EmailDataSource), ByVal FromEmailId As String, _
        ByVal toEmailId As String, ByVal ccEmailId As String, _
        ByVal strEmailSubject As String, ByVal ID_Agendamentor As Long, _
        Optional ByVal strPdfUrl As String = "", _
        Optional ByVal mailtemplaterecord As BralaVex.PI_EmailTemplate = Nothing, _
        Optional ByVal notificationType As String = "", _
        Optional ByVal productEntityId As Long = 0, _
        Optional ByVal entityType As String = "", _
        Optional ByVal displayFileName As String = "") As Long

        Dim iCount As Integer

        Dim strtemplatesubject As String = String.Empty
        Dim strtemplatebody As String = String.Empty

        Dim objEmailDS As New EmailDataSource
        Dim objEmailBusiness As New EmailBusiness
        Dim rpt As New BLReportGeneration
        Dim sns As New SANS
        Dim rowStatus As Long

        Dim culture = Global.System.Configuration.ConfigurationManager.AppSettings.Item("culturesetting")
        Try
            Dim bizClient As New IxteVex.BLClients
            Dim clientId = bizClient.GetClientID()


            If mailtemplaterecord Is Nothing Then
                mailtemplaterecord = objEmailDS.GetReportEmailTemplate(culture, templatecode, CInt(ID_Agendamentor), clientId, 0, "EML")
            End If
            If mailtemplaterecord IsNot Nothing AndAlso Not String.IsNullOrEmpty(mailtemplaterecord.MAIL_MESSAGE) Then
                strtemplatebody = mailtemplaterecord.MAIL_MESSAGE
            End If
            ' With no subject passed, the template subject is used unchanged. Otherwise the passed
            ' text replaces only $AssetNumber$ in the template subject, so a template without that
            ' token ignores strEmailSubject.
            If strEmailSubject = String.Empty Then
                strtemplatesubject = mailtemplaterecord.MAIL_SUBJECT
            Else
                strtemplatesubject = mailtemplaterecord.MAIL_SUBJECT
                If strtemplatesubject.Contains("$AssetNumber$") Then
                    strtemplatesubject = strtemplatesubject.Replace("$AssetNumber$", strEmailSubject)
                End If
            End If

            ' When the template body is empty, the first iteration installs
            ' DefaultScheduleTemplate and the following pairs are substituted into it; the first
            ' pair is therefore never applied. With the 18 pairs from BuildEmailDataSource that is
            ' $InspectionCode$, which the default template does not contain. An empty list leaves
            ' the body as it was.
            For iCount = 0 To datasouce.Count - 1
                If Not String.IsNullOrEmpty(strtemplatebody) Then

                    Dim lstreplacedata As New List(Of KeyValuePair(Of String, String))
                    lstreplacedata.Add(New KeyValuePair(Of String, String)(datasouce(iCount).FieldName, datasouce(iCount).FieldValue & String.Empty))
                    strtemplatebody = objEmailBusiness.ReplaceTextValue(lstreplacedata, strtemplatebody)
                Else
                    strtemplatebody = Me.DefaultScheduleTemplate
                End If
            Next

            Dim strArray(0) As String
            ' An attachment path is looked up from the lower-cased PDF URL only when the
            ' template's FileAttachment flag is set.
            If mailtemplaterecord.FileAttachment = True Then
                strArray(0) = rpt.GetFilePath(strPdfUrl.ToLower())
            End If

            ' The display name goes as a one-slot array whose slot stays Nothing when
            ' displayFileName is empty.
            Dim displayFileNames(0) As String
            If (Not String.IsNullOrEmpty(displayFileName)) Then
                displayFileNames(0) = displayFileName
            End If
            ' ID_Agendamentor links the logged mail to the schedule; notificationType,
            ' productEntityId and entityType are passed through unchanged.
            rowStatus = sns.SendMailWithLog(FromEmailId, toEmailId, ccEmailId, "", strtemplatesubject, strtemplatebody, ID_Agendamentor, strArray, notificationType, productEntityId, entityType, displayFileNames)

        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try

        Return rowStatus

    End Function

    ''' <summary>
    ''' Follows the same steps as buildMailContent for object validity mails, with three
    ''' differences. The template comes from GetReportEmailTemplateByProductId, and the mail is
    ''' logged with schedule id 0. A missing template record is tolerated: the subject stays empty,
    ''' and the default schedule template is installed whenever datasouce holds at least one pair.
    ''' </summary>
    Public Function buildMailContentForObjectValididty(ByVal templatecode As String, _
       ByVal datasouce As List(Of EmailDataSource), ByVal FromEmailId As String, _
       ByVal toEmailId As String, ByVal ccEmailId As String, _
       ByVal strEmailSubject As String, ByVal ProductId As Integer?, _
       Optional ByVal strPdfUrl As String = "", _
       Optional ByVal mailtemplaterecord As BralaVex.PI_EmailTemplate = Nothing, _
       Optional ByVal notificationType As String = "", _
       Optional ByVal productEntityId As Long = 0, _
       Optional ByVal entityType As String = "", Optional ByVal displayFileName As String = "") As Long

        Dim strtemplatesubject As String = String.Empty
        Dim strtemplatebody As String = String.Empty
        Dim iCount As Integer

        Dim objEmailDS As New EmailDataSource
        Dim objEmailBusiness As New EmailBusiness
        Dim rpt As New BLReportGeneration
        Dim sns As New SANS
        Dim rowStatus As Long

        Dim culture = Global.System.Configuration.ConfigurationManager.AppSettings.Item("culturesetting")
        Try

            If mailtemplaterecord Is Nothing Then
                mailtemplaterecord = objEmailDS.GetReportEmailTemplateByProductId(culture, templatecode, ProductId)
            End If
            ' The subject is read only together with a non-empty body, so a template without a
            ' message also gives an empty subject.
            If mailtemplaterecord IsNot Nothing AndAlso Not String.IsNullOrEmpty(mailtemplaterecord.MAIL_MESSAGE) Then
                strtemplatebody = mailtemplaterecord.MAIL_MESSAGE
                strtemplatesubject = mailtemplaterecord.MAIL_SUBJECT
            End If

            ' strEmailSubject fills $AssetNumber$ in the subject: "Validity $AssetNumber$" with
            ' "A-55" gives "Validity A-55".
            If strtemplatesubject.Contains("$AssetNumber$") Then
                strtemplatesubject = strtemplatesubject.Replace("$AssetNumber$", strEmailSubject)
            End If

            ' When the default template is installed, pair 0 is the one not applied; with the list
            ' from BuildEmailDataSourceForObjectValidity that is $Inspector$.
            For iCount = 0 To datasouce.Count - 1
                If Not String.IsNullOrEmpty(strtemplatebody) Then

                    Dim lstreplacedata As New List(Of KeyValuePair(Of String, String))
                    lstreplacedata.Add(New KeyValuePair(Of String, String)(datasouce(iCount).FieldName, datasouce(iCount).FieldValue & String.Empty))
                    strtemplatebody = objEmailBusiness.ReplaceTextValue(lstreplacedata, strtemplatebody)
                Else
                    strtemplatebody = Me.DefaultScheduleTemplate
                End If
            Next

            Dim strArray(0) As String
            ' The If operator yields False for a missing template, so no attachment is looked up.
            If If(mailtemplaterecord Is Nothing, False, mailtemplaterecord.FileAttachment) = True Then
                strArray(0) = rpt.GetFilePath(strPdfUrl.ToLower())
            End If
            Dim displayFileNames(0) As String
            If (Not String.IsNullOrEmpty(displayFileName)) Then
                displayFileNames(0) = displayFileName
            End If

            rowStatus = sns.SendMailWithLog(FromEmailId, toEmailId, ccEmailId, "", strtemplatesubject, strtemplatebody, 0, strArray, notificationType, productEntityId, entityType, displayFileNames)

        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try

        Return rowStatus

    End Function

    ''' <summary>
    ''' Sends a contract notification from a template chosen by record id. When clientId is
    ''' positive, the sender is replaced by that client's email. Field names are wrapped in dollar
    ''' signs here, so callers pass bare names. An empty body gets no default template and is sent
    ''' as it is; exceptions are logged and 0 is returned.
    ''' </summary>
    Public Function buildContractNotificationsMailContent(ByVal clientId As Long, _
        ByVal datasouce As List(Of EmailDataSource), _
        ByVal FromEmailId As String, _
        ByVal toEmailId As String, _
        ByVal ccEmailId As String, _
        ByVal strFileUrl As String,
        ByVal mailTemplateId As Long) As Long

        Dim iCount As Integer

        Dim strtemplatesubject As String = String.Empty
        Dim strtemplatebody As String = String.Empty

        Dim objEmailDS As New EmailDataSource
        Dim objEmailBusiness As New EmailBusiness
        Dim rpt As New BLReportGeneration
        Dim sns As New SANS
        Dim rowStatus As Long

        Dim culture = Global.System.Configuration.ConfigurationManager.AppSettings.Item("culturesetting")
        ' Starts as an empty template, so with mailTemplateId 0 or less the body and subject stay
        ' empty.
        Dim objNotificationTemplate = New BralaVex.PI_EmailTemplate
        Try
            Using objDataContext As BralaVex.BrareVio = New BralaVex.BrareVio
                If mailTemplateId > 0 Then
                    ' FirstOrDefault gives Nothing when no template has this id. The
                    ' FileAttachment read below then raises, and the Catch logs the error and
                    ' returns 0.
                    objNotificationTemplate = (From a In objDataContext.PI_EmailTemplates
                                               Where a.ID = mailTemplateId
                                               Select a).FirstOrDefault
                End If
                If clientId > 0 Then
                    ' FromEmailId is overwritten with the client's EmailId, which is Nothing when
                    ' no client row matches.
                    FromEmailId = (From a In objDataContext.DormeVelClientBasics
                                   Where a.ClientID = clientId
                                   Select a.EmailId).FirstOrDefault
                End If
            End Using

            If objNotificationTemplate IsNot Nothing AndAlso Not String.IsNullOrEmpty(objNotificationTemplate.MAIL_MESSAGE) Then
                strtemplatebody = objNotificationTemplate.MAIL_MESSAGE
                strtemplatesubject = objNotificationTemplate.MAIL_SUBJECT
            End If

            For iCount = 0 To datasouce.Count - 1
                If Not String.IsNullOrEmpty(strtemplatebody) Then

                    Dim lstreplacedata As New List(Of KeyValuePair(Of String, String))
                    ' The dollar signs are added around the bare field name here: FieldName
                    ' "Price" with FieldValue "10" replaces "$Price$" with "10".
                    lstreplacedata.Add(New KeyValuePair(Of String, String)("$" + datasouce(iCount).FieldName + "$", datasouce(iCount).FieldValue & String.Empty))
                    strtemplatebody = objEmailBusiness.ReplaceTextValue(lstreplacedata, strtemplatebody)
                End If
            Next

            Dim strArray(0) As String
            If objNotificationTemplate.FileAttachment = True Then
                strArray(0) = rpt.GetFilePath(strFileUrl.ToLower())
            End If

            ' No schedule id, product entity or display file names are passed for contract
            ' notifications.
            rowStatus = sns.SendMailWithLog(FromEmailId, toEmailId, ccEmailId, "", strtemplatesubject, strtemplatebody, 0, strArray, String.Empty, 0, String.Empty)

        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try

        Return rowStatus

    End Function

    ''' <summary>
    ''' A fixed HTML body used when a schedule template has no message. It contains $TechnicoName$,
    ''' $ProjectName$, $ScheduleDate$, $StartTime$, $EndTime$, $Price$, $EstablishmentName$,
    ''' $EstablishmentAddress$, $EstablishmentTelephone$, $Observation$, $ContactName$,
    ''' $ContactTelephone$, $EmployeeName$ and $ClientName$. BuildEmailDataSource supplies every one
    ''' of these.
    ''' </summary>
    Private ReadOnly Property DefaultScheduleTemplate() As String
        Get
            Return "<html><head><title></title><link href='http://inspector.example/PropertyInspector/Styles/stylesheet.css' rel='stylesheet' type='text/css' /></head><body><table width='850' align='center' style='background-color: #efefef;border: #b1c5e7 1px solid;' border='0' cellspacing='0' cellpadding='0'><tbody></tbody></table><table width='850' align='center' style='background-color: #eaeaea;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td align='left' valign='top'><table width='100%' align='center' style='background-color: #011e3f;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td align='left' valign='top'><img alt='' src='http://inspector.example/PropertyInspector/Theams/GasInspection/Images/Header.png' /> </td></tr></tbody></table></td></tr><tr><td align='left' valign='top' style='height: 25px;'>&nbsp;</td></tr><tr><td align='center' valign='top' style='height: 25px;'><table width='772' align='center' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td align='left' valign='top' style='height: 10px; padding-right: 1px; width: 11px;'><img alt='' src='http://inspector.example/PropertyInspector/images/color_03.gif' /> </td><td align='left' valign='top' style='height: 10px;'><img alt='' width='752' src='http://inspector.example/PropertyInspector/images/new_top_bg.gif' /></td><td align='right' valign='top' style='height: 10px; padding-left: 1px; width: 11px;'><img alt='' src='http://inspector.example/PropertyInspector/images/color_07.gif' /></td></tr><tr><td align='left' valign='top' style='border-left: #bfbfbf 1px solid; width: 11px;'> &nbsp; </td><td align='left' valign='top' style='padding-left: 35px; background-color: #eaeaea;'><table align='left' style='width: 90%; background-color: #eaeaea;' border='0' cellspacing='0' cellpadding='0'><tbody><tr><td align='left' style='height: 30px; font-weight: bold;'>Caro(a)<label style='font-weight: bold; color: black; font-style: normal;'>$TechnicoName$</label>,</td></tr><tr><td align='left' style='height: 40px;'><span style='font-size: 11pt; font-family: calibri, sans-serif;'><span style='font-size: 11px; font-family: arial;'><strong> Novo Pedido agendado para si</strong></span> :&nbsp;</span><label style='font-weight: bold; color: black; font-style: normal;'>$ProjectName$</label></td></tr><tr><td style='vertical-align: top; text-align: left;'><strong><span style='text-decoration: underline;'>Detalhe do Agendamento</span></strong><table align='left' style='width: 50%; background-color: #eaeaea;' border='1' cellspacing='0' cellpadding='0'><tbody><tr><td align='center' style='height: 30px; font-weight: bold;'> Inspector()</td><td align='center' style='height: 30px; font-weight: bold;'>Data</td><td align='center' style='height: 30px; font-weight: bold;'>Hora de In&iacute;cio</td><td align='center' style='height: 30px; font-weight: bold;'>Hora de Fim</td><td align='center' style='height: 30px; font-weight: bold;'>Price</td><td align='center' style='height: 30px; font-weight: bold;'>Requerente</td><td align='center' style='height: 30px; font-weight: bold;'>Local Inspec&ccedil;&atilde;o</td><td align='center' style='height: 30px; font-weight: bold;'>Telefone</td><td align='center' style='height: 30px; font-weight: bold;'>Observa&ccedil;&atilde;o</td><td align='center' style='height: 30px; font-weight: bold;'>Marcado por</td><td align='center' style='height: 30px; font-weight: bold;'>Telefone de quem marcou</td></tr><tr><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'><label style='font-weight: bold; color: black; font-style: normal;'>$TechnicoName$</label></label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$ScheduleDate$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$StartTime$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$EndTime$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'><label style='font-weight: bold; color: black; font-style: normal;'>$Price$</label></label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$EstablishmentName$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$EstablishmentAddress$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$EstablishmentTelephone$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$Observation$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$ContactName$</label></td><td align='center'><label style='font-weight: bold; color: black; font-style: normal;'>$ContactTelephone$</label></td></tr></tbody></table></td></tr><tr><td align='left' style='height: 30px;'></td></tr><tr><td align='left' style='height: 20px;'>Cumprimentos,</td></tr><tr><td align='left' style='height: 15px; font-weight: bold;'><label style='font-weight: bold; color: black; font-style: normal;'>$EmployeeName$</label></td></tr><tr><td align='left' style='height: 15px; font-weight: bold;'><label style='font-weight: bold; color: black; font-style: normal;'>$ClientName$</label></td></tr></tbody></table></td><td align='right' valign='top' style='border-right: #bfbfbf 1px solid; width: 11px;'>&nbsp; </td></tr><tr><td align='left' valign='bottom' style='height: 10px; padding-right: 1px; width: 11px;'><img alt='' src='http://inspector.example/PropertyInspector/images/color_16.gif' /> </td><td align='left' valign='top'><img alt='' src='http://inspector.example/PropertyInspector/images/new_bottom_bg.gif' /> </td><td align='right' valign='bottom' style='height: 10px; padding-left: 1px; width: 11px;'><img alt='' src='http://inspector.example/PropertyInspector/images/color_20.gif' /> </td></tr></tbody></table></td></tr><tr><td align='left' valign='top' style='height: 25px;'>&nbsp; </td></tr></tbody></table></body></html>"
        End Get
    End Property

    ''' <summary>
    ''' Returns the project report mail for template code RPEM_PROJECT, filled by
    ''' ProjectReportPDFMailContent, and passes errorCode on to it. For any other code the function
    ''' reaches its end and returns Nothing. Web faults are rethrown unchanged; other exceptions are
    ''' logged and rethrown.
    ''' </summary>
    Public Function ProjectReportEmailPreview(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal loginUseId As Integer, ByVal projectId As Integer, ByVal templateCode As String, ByVal pdfUrl As String, ByRef errorCode As String) As EmailDataSource
        Try
            Dim objEmailDS As New EmailDataSource
            Dim objBLConfigurationParameters As New BLConfigurationParameters

            Dim strMailFrom As String = String.Empty
            If (templateCode = "RPEM_PROJECT") Then
                ProjectReportPDFMailContent(clientId, verticalId, languageId, loginUseId, projectId, String.Empty, String.Empty, pdfUrl, EmailMode.Preview, objEmailDS, errorCode)
                Return objEmailDS
            End If
        Catch ex1 As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex1
        Catch ex As Exception
            Logger.ErrorLog("Error in Business Emailbusiness class in EmailPreviewAndSend() " + ex.Message)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Joins product entities to their entity types and takes the first id matching the product and
    ''' type name; FirstOrDefault on a Long gives 0 when nothing matches.
    ''' </summary>
    Private Function GetProductEntityId(ByVal dc As BrareVio, ByVal productId As Integer, ByVal entityType As String) As Long
        Dim results = (From PE In dc.PI_ProductEntities Join ET In dc.PI_EntityTypes On PE.ID_PI_EntityType Equals ET.ID
                      Where PE.PIServiceTypeId_PI_tblMasterServiceType = productId AndAlso ET.EntityType = entityType
                      Select PE.ID).FirstOrDefault()

        Return results
    End Function
    ''' <summary>
    ''' The function Enables the Client Portal Login for the Distributor Email 
    ''' </summary>
    ''' <param name="pToAddress">Emal Address for the which to create a Client portal Login.</param>
    ''' <param name="strentityName">The Name of the Entity or Establishment for which to create the Login for.</param>
    ''' <param name="externalUserLoginId">The Output Assignement for the Generated LoginId for the Distributor</param>
    ''' <returns>Returns a Message String if any Error occured.</returns>
    Public Function EnableClientPortal(ByVal pToAddress As String, ByVal Establisment_id As Long, ByVal strentityName As String, ByVal CreatorUserID As Long, ByRef externalUserLoginId As String) As String
        Dim ErrorMessage As String = String.Empty
        Dim externalUserLogin As New BLExternalUser
        Dim externalUserById As New BLExternalUser
        Dim externalUserByMailId As New BLExternalUser
        Dim externalUserId As Nullable(Of Long)
        Using dc As New BrareVio
            ' The establishment's stored external user id; it is Nothing when the column is empty
            ' or no establishment has that id.
            externalUserId = (From a In dc.PI_Establishments Where a.ID = Establisment_id Select a.ID_PI_ExternalUsers).FirstOrDefault
        End Using

        externalUserById = Nothing

        ' Lookup order: first the user already linked to the establishment, then an existing user
        ' of type "E" with this email address.
        If externalUserId.HasValue Then
            externalUserById = externalUserByMailId.GetExternalUsersById(externalUserId.Value)
        End If


        If externalUserById Is Nothing Then
            externalUserById = externalUserByMailId.GetExternalUserByEmailId(pToAddress, "E")
        End If

        Dim externalUserLogindetails As New BLExternalUser

        ' A result whose dbId is 0 counts as no user, so a new login is created.
        If externalUserById Is Nothing OrElse externalUserById.dbId = 0 Then
            ' The new login uses the email address as email, user id and entity name;
            ' strentityName appears only in the error log.
            externalUserLogin.dbEmail = pToAddress
            externalUserLogin.dbUserId = pToAddress
            externalUserLogin.EntityName = pToAddress
            externalUserLogin.EntityId = Establisment_id
            externalUserLogin.dbUserType = "E"

            ' A CreatorUserID of 0 stores no creator; other values are narrowed with CInt, which
            ' raises OverflowException above Integer.MaxValue.
            If CreatorUserID = 0 Then
                externalUserLogin.dbCreatorUserId = Nothing
            Else
                externalUserLogin.dbCreatorUserId = CInt(CreatorUserID)
            End If

            ' Set before the save, so the caller receives the email as login id even when the save
            ' fails.
            externalUserLoginId = pToAddress
            Dim newExternalUserId As Long = externalUserByMailId.SaveOrUpdateExternalUsers(externalUserLogin, "E", ErrorMessage, True, 0, 0)

            ' Only a positive new id is linked back to the establishment. Otherwise the failure is
            ' logged, and the ErrorMessage that was handed to SaveOrUpdateExternalUsers is
            ' returned.
            If newExternalUserId > 0 Then
                externalUserLogindetails.UpdateEstablishmentExternalUserId(Establisment_id, newExternalUserId)
            Else
                Logger.ErrorLog("Error in generating Client portal login.. 'EnableClientPortal' " & strentityName & "  " & Convert.ToString(Establisment_id), "")

            End If

        Else
            ' An existing user is linked to the establishment again, even when it was found
            ' through that link. Its user id is returned to the caller with an empty message.
            externalUserLogindetails.UpdateEstablishmentExternalUserId(Establisment_id, externalUserById.dbId)
            externalUserLoginId = externalUserById.dbUserId
            ErrorMessage = String.Empty
        End If

        Return ErrorMessage
    End Function

#Region "Email data source for Schedule"
    ''' <summary>
    ''' Picks a template in three steps. First, a template for this code tied to productId and to no
    ''' other service type, in any language. Second, the generic template for the code in
    ''' LanguageCode. Third, when that is missing or has an empty message, any generic template for
    ''' the code. A product-specific match is returned even with an empty message, and a productId
    ''' of Nothing or 0 starts at step two.
    ''' </summary>
    Public Function GetReportEmailTemplateByProductId(ByVal LanguageCode As String, ByVal Code As String, ByVal productId As Integer?) As BralaVex.PI_EmailTemplate
        Dim emailTemplate As BralaVex.PI_EmailTemplate = Nothing

        Using dc As New BralaVex.BrareVio
            If productId.HasValue Then
                ' Only positive product ids are searched; the If(..., False) makes a null
                ' comparison count as no match.
                If productId > 0 Then
                    emailTemplate = (From a In dc.PI_EmailTemplates Join b In dc.PI_MailTypes On a.ID_PI_MailType Equals b.ID
                                     Where (If(b.EmailTemplateCode = Code And a.PIServiceTypeId_PI_TblMasterServiceType = productId And a.ServiceTypeId_DormeVelMastserviceType Is Nothing, False))
                                     Select a).FirstOrDefault()
                End If
            End If

            If emailTemplate Is Nothing Then
                emailTemplate = (From a In dc.PI_EmailTemplates Join b In dc.PI_MailTypes On a.ID_PI_MailType Equals b.ID
                                 Where a.LanguageCode = LanguageCode And b.EmailTemplateCode = Code And a.PIServiceTypeId_PI_TblMasterServiceType Is Nothing And a.ServiceTypeId_DormeVelMastserviceType Is Nothing
                                 Select a).FirstOrDefault()

                If emailTemplate Is Nothing OrElse String.IsNullOrEmpty(emailTemplate.MAIL_MESSAGE) Then
                    emailTemplate = (From a In dc.PI_EmailTemplates Join b In dc.PI_MailTypes On a.ID_PI_MailType Equals b.ID
                                     Where b.EmailTemplateCode = Code And a.PIServiceTypeId_PI_TblMasterServiceType Is Nothing And a.ServiceTypeId_DormeVelMastserviceType Is Nothing
                                     Select a).FirstOrDefault()
                End If
            End If
        End Using
        Return emailTemplate
    End Function
    ''' <summary>
    ''' Lists every template whose mail type code is RPEM, across all languages and products. Each
    ''' result carries body, subject and the two product ids. Errors are logged and rethrown.
    ''' </summary>
    Public Function ReportEmailTemplateList() As List(Of EmailDataSource)
        Dim emailTemplateList As List(Of EmailDataSource)
        Try
            Dim dc As New BrareVio
            Dim culture = Global.System.Configuration.ConfigurationManager.AppSettings.Item("culturesetting")
            emailTemplateList = (From Tmp In dc.PI_EmailTemplates Join b In dc.PI_MailTypes On Tmp.ID_PI_MailType Equals b.ID Where
                                 b.EmailTemplateCode = "RPEM" Select New EmailDataSource() With {.MailBody = Tmp.MAIL_MESSAGE, .MailSubject = Tmp.MAIL_SUBJECT, .dbPIServiceTypeId_PI_TblMasterServiceType = Tmp.PIServiceTypeId_PI_TblMasterServiceType, .dbServiceTypeId_DormeVelMastserviceType = Tmp.ServiceTypeId_DormeVelMastserviceType}).ToList
        Catch ex As Exception
            Logger.ErrorLog("Error in Business Emailbusiness class in EmailPreviewAndSend() " + ex.Message)
            Throw ex
        End Try
        Return emailTemplateList
    End Function

    ''' <summary>
    ''' Sends an SMS through the notifications library. The message has type SMS, no attachments,
    ''' and empty strings in place of a Nothing CC or BCC. The database server, name, user and
    ''' password are read from app settings and passed with the message to SendSMS. Returns True on
    ''' success; the final Return Nothing yields False for a Boolean, and exceptions propagate to
    ''' the caller.
    ''' </summary>
    Public Function SendSMSToDestination(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBcc As String, ByVal subject As String, ByVal SMSText As String) As Boolean
        Dim objNotification As New SHLOK.Notifications.Message
        Dim notifyDispatch As New SHLOK.Notifications.Notification


        Try

            objNotification.FromAddress = mailFrom
            objNotification.ToAddress = mailTo
            objNotification.CCAddress = IIf(mailCC Is Nothing, "", mailCC)
            objNotification.BCCAddress = IIf(mailBcc Is Nothing, "", mailBcc)
            objNotification.Subject = subject
            objNotification.Content = SMSText
            objNotification.MailType = SHLOK.Notifications.NotificationType.SMS
            objNotification.AttachmentFiles = Nothing


            Dim strDataBaseName As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLDATABASENAME")
            Dim strDataUser As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLUSERNAME")
            Dim strDataUserPasswrd As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLPASSWORD")
            Dim strMachineName As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLMACHINENAME")

            If notifyDispatch.SendSMS(strMachineName, strDataBaseName, strDataUser, strDataUserPasswrd, objNotification) Then
                Return True
            End If

        Catch es As Exception
            Throw es
        End Try

        Return Nothing
    End Function

#End Region

#Region "SENDPUSHNOTIFICATION"
    ''' <summary>
    ''' Builds the message the same way as SendSMSToDestination, but with type PUSH and Badge copied
    ''' to BadgeCount, and dispatches it through SendPUSH; the return values match.
    ''' </summary>
    Public Function SendPUSHNotification(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBcc As String, ByVal subject As String, ByVal SMSText As String, ByVal Badge As Integer) As Boolean
        Dim objNotification As New SHLOK.Notifications.Message
        Dim notifyDispatch As New SHLOK.Notifications.Notification

        Try

            objNotification.FromAddress = mailFrom
            objNotification.ToAddress = mailTo
            objNotification.CCAddress = IIf(mailCC Is Nothing, "", mailCC)
            objNotification.BCCAddress = IIf(mailBcc Is Nothing, "", mailBcc)
            objNotification.Subject = subject
            objNotification.Content = SMSText
            objNotification.MailType = SHLOK.Notifications.NotificationType.PUSH
            objNotification.BadgeCount = Badge
            objNotification.AttachmentFiles = Nothing


            Dim strDataBaseName As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLDATABASENAME")
            Dim strDataUser As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLUSERNAME")
            Dim strDataUserPasswrd As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLPASSWORD")
            Dim strMachineName As String = Global.System.Configuration.ConfigurationManager.AppSettings.Get("SQLMACHINENAME")

            If notifyDispatch.SendPUSH(strMachineName, strDataBaseName, strDataUser, strDataUserPasswrd, objNotification) Then
                Return True
            End If

        Catch es As Exception
            Throw es
        End Try

        Return Nothing
    End Function

#End Region

#Region "Datasource to all Report Email's"
    ''' <summary>
    ''' Collects the same schedule data as GetMailDataSource but returns it as 18 placeholder/value
    ''' instances for buildMailContent, reading employees from the caller's context. The surveyor is
    ''' always the logged-in user. $ScheduleDate$ is formatted dd/MM/yyyy, and
    ''' $EstablishmentAddress$ is the comma-joined establishment address. strFromMailId keeps the
    ''' caller's value unless the client is found.
    ''' </summary>
    Public Function BuildEmailDataSource(ByVal dc As BrareVio, ByVal pAgendamentorsId As Integer, ByVal pTechnicoId As Integer, ByVal pLoginUserid As Integer, ByRef strFromMailId As String) As List(Of EmailDataSource)

        Dim objEmailDs As New EmailDataSource
        Dim lstEmailDs As New List(Of EmailDataSource)
        Dim strCode As String = String.Empty
        Dim strProjectOf As String = String.Empty
        Dim strPhoneOf As String = String.Empty
        Dim strDate As String = String.Empty
        Dim strTechnicoName As String = String.Empty
        Dim strSurveyeName As String = String.Empty
        Dim strTechnicoEmailId As String = String.Empty
        Dim strSurveyeEmailId As String = String.Empty
        Dim strEntityName As String = String.Empty
        Dim strEntityAddress As String = String.Empty
        Dim strEntityTelphone As String = String.Empty
        Dim strContactName As String = String.Empty
        Dim strContactTelphone As String = String.Empty
        Dim strClientName As String = String.Empty
        Dim strObservatioOnInspection As String = String.Empty
        Dim strScheduleDate As New System.Text.StringBuilder
        Dim strPrice As String = String.Empty
        Dim strContactPerson As String = String.Empty
        Dim strContactTelephone As String = String.Empty
        Dim strValidityDate As String = String.Empty
        Dim strAssetNumber As String = String.Empty
        Dim ScheduleDate As DateTime
        Dim StartTime As DateTime
        Dim EndTime As DateTime
        Dim bAgendamentor As New BLAgendamentor
        Dim lstAgendamentorTimings As New List(Of BLAgendamentorTimings)

        Dim agendamentor = From a In BralaVex.DLAgendamentor.GetAllAgendamentors()
                           Where (a.AgendamentorId = pAgendamentorsId)

        Dim objAgendamentor = agendamentor.[Select](Function(a) New BLAgendamentor() With {.dbCode = a.Code, .dbScheduleDate = a.ScheduleDate, .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName, .dbAddress = a.DormeVelProjectObject.Address, .dbProjectName = a.DormeVelProjectBasic.ProjectCode, .dbTechnicoId = pTechnicoId, .dbProjectId = a.DormeVelProjectBasic.ProjectId, .dbEstablishmentId = a.DormeVelProjectObject.EstablishmentID, .dbClientId = a.DormeVelProjectBasic.ClientId, .dbPrice = a.Price}).FirstOrDefault()
        Dim technico = (From b In dc.DormeVelEmployeeBasics Where b.EmployeeId = pTechnicoId).FirstOrDefault()
        ' There is no fallback to the technician here: with pLoginUserid 0 the lookup is for
        ' employee id 0, and the surveyor tokens stay empty if no such employee exists.
        Dim surveyer = (From b In dc.DormeVelEmployeeBasics Where b.EmployeeId = pLoginUserid).FirstOrDefault()

        If objAgendamentor IsNot Nothing AndAlso agendamentor.Count > 0 Then

            strProjectOf = objAgendamentor.dbProjectName
            ' strDate is set only when the schedule has a date, as in GetMailDataSource.
            If objAgendamentor.dbScheduleDate.HasValue Then
                strDate = CStr(objAgendamentor.dbScheduleDate.Value)
            End If

            Dim clientid = objAgendamentor.dbProjectId

            strCode = objAgendamentor.dbCode

            If objAgendamentor.dbClientId <> 0 Then
                Dim client_appp As New BLClients
                Dim ob As New EmailBusiness
                client_appp = (From ngp In client_appp.GetClient(objAgendamentor.dbClientId)).FirstOrDefault()
                If client_appp IsNot Nothing Then
                    ' The sender address is fetched only after the client record is found, unlike
                    ' GetMailDataSource.
                    strFromMailId = ob.GetFromEmailId(pAgendamentorsId, 0, 0)
                    strClientName = client_appp.dbClientName
                End If
            End If

            If objAgendamentor.dbEstablishmentId <> 0 Then

                Dim entiy As New BLEstablishment
                Dim contacts As New BLContacts
                entiy = (From ngp In entiy.GetEstablishment(objAgendamentor.dbEstablishmentId)).FirstOrDefault()
                If (entiy IsNot Nothing) Then
                    strEntityName = entiy.dbNameofEstablishment
                    strEntityTelphone = entiy.dbTelephone
                    strObservatioOnInspection = entiy.dbObservation
                    strAssetNumber = entiy.dbAssetNumber
                    ' The same comma-joined address as in GetMailDataSource; here it becomes the
                    ' $EstablishmentAddress$ value.
                    strScheduleDate.Append(entiy.dbAddresses)
                    If entiy.dbValidityDate.HasValue Then
                        strValidityDate = entiy.dbValidityDate.ToString()
                    End If
                    If entiy.dbDoorNo IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbDoorNo)
                    End If
                    If entiy.dbFloor IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbFloor)
                    End If
                    If entiy.dbBlock IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbBlock)
                    End If
                    If entiy.dbPostalCode IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbPostalCode)
                    End If

                    If entiy.dbLocation IsNot Nothing Then
                        strScheduleDate.Append(",")
                        strScheduleDate.Append(entiy.dbLocation)
                    End If

                End If

                ' Only the first contact of type "E" is used; with none, both contact tokens stay
                ' empty.
                contacts = (From ngp In contacts.GetContacts(objAgendamentor.dbEstablishmentId, "E", 0)).FirstOrDefault()
                If contacts IsNot Nothing Then
                    strContactPerson = contacts.dbContactName
                    strContactTelephone = contacts.dbTelephone
                End If

            End If

            strEntityAddress = objAgendamentor.dbAddress
            If (objAgendamentor.dbPrice.HasValue) Then
                strPrice = CStr(objAgendamentor.dbPrice.Value)
            End If
        End If

        'TechnicoData
        If Not technico Is Nothing Then
            strTechnicoEmailId = technico.EmailId
            strTechnicoName = technico.EmployeeName
        End If

        'SurveyeData
        If Not surveyer Is Nothing Then
            Dim agenda As String
            agenda = surveyer.EmailId
            If BLAgendamentor.GetMailToCC(agenda, pAgendamentorsId) = True Then
                strSurveyeEmailId = agenda
            Else
                strSurveyeEmailId = ""

            End If

            strSurveyeName = surveyer.EmployeeName
        End If


        ' The last timing row wins; with no rows, StartTime and EndTime keep DateTime's default
        ' and print as "00:00".
        lstAgendamentorTimings = BLAgendamentorTimings.GetAgendamentorTimingsReport(pAgendamentorsId)
        If (lstAgendamentorTimings.Count > 0) Then
            For Each ag As BLAgendamentorTimings In lstAgendamentorTimings
                StartTime = Convert.ToDateTime(ag.dbStartTime)
                EndTime = Convert.ToDateTime(ag.dbEndTime)
                ScheduleDate = Convert.ToDateTime(ag.dbScheduleDate)
            Next
        End If

        'Entity Data
        objEmailDs = New EmailDataSource
        ' Each pair is a fresh instance, whose construction also rebuilds the shared lists. The
        ' names carry the dollar signs buildMailContent searches for. Order matters only when
        ' buildMailContent installs the default template, where pair 0 is skipped.
        objEmailDs.FieldName = "$InspectionCode$"
        objEmailDs.FieldValue = strCode
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ProjectName$"
        objEmailDs.FieldValue = strProjectOf
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        ' $Inspector$ and $EmployeeName$ both take the surveyor's name.
        objEmailDs.FieldName = "$Inspector$"
        objEmailDs.FieldValue = strSurveyeName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ScheduleDate$"
        ' dd/MM/yyyy prints day, month and four-digit year with two-digit day and month, so the
        ' fifth day of the third month starts "05/03/".
        objEmailDs.FieldValue = ScheduleDate.ToString("dd/MM/yyyy")
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$StartTime$"
        objEmailDs.FieldValue = StartTime.ToString("HH:mm")
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EndTime$"
        objEmailDs.FieldValue = EndTime.ToString("HH:mm")
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EstablishmentName$"
        objEmailDs.FieldValue = strEntityName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EstablishmentAddress$"
        ' The comma-joined establishment address, not the schedule's project object address that
        ' GetMailDataSource uses for this token.
        objEmailDs.FieldValue = strScheduleDate.ToString()
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EstablishmentTelephone$"
        objEmailDs.FieldValue = strEntityTelphone
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$Observation$"
        objEmailDs.FieldValue = strObservatioOnInspection
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ContactName$"
        objEmailDs.FieldValue = strContactPerson
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ContactTelephone$"
        objEmailDs.FieldValue = strContactTelephone
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ClientName$"
        objEmailDs.FieldValue = strClientName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EmployeeName$"
        objEmailDs.FieldValue = strSurveyeName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$TechnicoName$"
        objEmailDs.FieldValue = strTechnicoName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$Price$"
        objEmailDs.FieldValue = strPrice
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$AssetNumber$"
        objEmailDs.FieldValue = strAssetNumber
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        ' ValidityDate keeps the culture-dependent form it was given above, unlike the fixed
        ' $ScheduleDate$ format.
        objEmailDs.FieldName = "$ValidityDate$"
        objEmailDs.FieldValue = strValidityDate
        lstEmailDs.Add(objEmailDs)

        Return lstEmailDs
    End Function

    ''' <summary>
    ''' Builds 11 placeholder/value instances for an object validity mail about one establishment
    ''' (objectId), with no schedule involved. The client is the one returned by GetClientID: its
    ''' EmailId becomes strFromMailId and its name fills $ClientName$. strFromMailId keeps the
    ''' caller's value when no client is found. The logged-in user fills both $Inspector$ and
    ''' $EmployeeName$.
    ''' </summary>
    Public Function BuildEmailDataSourceForObjectValidity(ByVal dc As BrareVio, ByVal objectId As Long, ByVal pLoginUserid As Integer, ByRef strFromMailId As String) As List(Of EmailDataSource)

        Dim objEmailDs As New EmailDataSource
        Dim lstEmailDs As New List(Of EmailDataSource)
        Dim strSurveyeName As String = String.Empty
        Dim strEntityName As String = String.Empty
        Dim strEntityTelphone As String = String.Empty
        Dim strClientName As String = String.Empty
        Dim strObservatioOnInspection As String = String.Empty
        Dim strScheduleDate As New System.Text.StringBuilder
        Dim strContactPerson As String = String.Empty
        Dim strContactTelephone As String = String.Empty
        Dim strValidityDate As String = String.Empty
        Dim strAssetNumber As String = String.Empty
        Dim surveyer As DormeVelEmployeeBasic
        Dim bClient As New BLClients()
        Dim clientId As Integer = bClient.GetClientID()

        surveyer = (From b In dc.DormeVelEmployeeBasics Where b.EmployeeId = pLoginUserid).FirstOrDefault

        ' A client id of 0 skips the lookup, leaving $ClientName$ empty and strFromMailId
        ' unchanged.
        If clientId <> 0 Then
            Dim client_appp As New BLClients
            Dim ob As New EmailBusiness
            client_appp = (From ngp In client_appp.GetClient(clientId)).FirstOrDefault()
            If client_appp IsNot Nothing Then
                strFromMailId = client_appp.dbEmailId
                strClientName = client_appp.dbClientName
            End If
        End If

        ' An objectId of 0 skips the establishment and contact lookups, so all their tokens stay
        ' empty.
        If objectId <> 0 Then
            Dim objEntity As New BLEstablishment
            Dim objContact As New BLContacts
            Dim Entity As BLEstablishment = (From Establishment In objEntity.GetEstablishment(objectId)).FirstOrDefault()
            If Entity IsNot Nothing Then
                strEntityName = Entity.dbNameofEstablishment
                strEntityTelphone = Entity.dbTelephone
                strObservatioOnInspection = Entity.dbObservation
                strAssetNumber = Entity.dbAssetNumber
                ' Address parts join with commas exactly as in BuildEmailDataSource: addresses A
                ' with floor F and nothing else gives "A,F".
                strScheduleDate.Append(Entity.dbAddresses)
                If Entity.dbValidityDate.HasValue Then
                    strValidityDate = Entity.dbValidityDate.ToString()
                End If
                If Entity.dbDoorNo IsNot Nothing Then
                    strScheduleDate.Append(",")
                    strScheduleDate.Append(Entity.dbDoorNo)
                End If
                If Entity.dbFloor IsNot Nothing Then
                    strScheduleDate.Append(",")
                    strScheduleDate.Append(Entity.dbFloor)
                End If
                If Entity.dbBlock IsNot Nothing Then
                    strScheduleDate.Append(",")
                    strScheduleDate.Append(Entity.dbBlock)
                End If
                If Entity.dbPostalCode IsNot Nothing Then
                    strScheduleDate.Append(",")
                    strScheduleDate.Append(Entity.dbPostalCode)
                End If

                If Entity.dbLocation IsNot Nothing Then
                    strScheduleDate.Append(",")
                    strScheduleDate.Append(Entity.dbLocation)
                End If

            End If

            Dim contacts As BLContacts = (From ngp In objContact.GetContacts(objectId, "E", 0)).FirstOrDefault()
            If contacts IsNot Nothing Then
                strContactPerson = contacts.dbContactName
                strContactTelephone = contacts.dbTelephone
            End If
        End If

        'SurveyeData
        If Not surveyer Is Nothing Then
            Dim agenda As String
            agenda = surveyer.EmailId
            strSurveyeName = surveyer.EmployeeName
        End If

        'Entity Data
        objEmailDs = New EmailDataSource
        ' Pair 0 is $Inspector$, the pair buildMailContentForObjectValididty leaves out when it
        ' installs the default template.
        objEmailDs.FieldName = "$Inspector$"
        objEmailDs.FieldValue = strSurveyeName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EstablishmentName$"
        objEmailDs.FieldValue = strEntityName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EstablishmentAddress$"
        objEmailDs.FieldValue = strScheduleDate.ToString()
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EstablishmentTelephone$"
        objEmailDs.FieldValue = strEntityTelphone
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$Observation$"
        objEmailDs.FieldValue = strObservatioOnInspection
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ContactName$"
        objEmailDs.FieldValue = strContactPerson
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ContactTelephone$"
        objEmailDs.FieldValue = strContactTelephone
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ClientName$"
        objEmailDs.FieldValue = strClientName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$EmployeeName$"
        objEmailDs.FieldValue = strSurveyeName
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$AssetNumber$"
        objEmailDs.FieldValue = strAssetNumber
        lstEmailDs.Add(objEmailDs)

        objEmailDs = New EmailDataSource
        objEmailDs.FieldName = "$ValidityDate$"
        objEmailDs.FieldValue = strValidityDate
        lstEmailDs.Add(objEmailDs)

        Return lstEmailDs
    End Function

#End Region

#End Region

End Class
