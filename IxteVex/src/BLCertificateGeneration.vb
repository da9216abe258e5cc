Imports System.Runtime.Serialization
Imports PI.Logging
Imports WELMERIA.Utilities
Imports System.Data.Linq.SqlClient
Imports Microsoft.VisualBasic
Imports WELMERIA.Notifications
Imports Ionic.Zip
Imports IxteVex.CHReports
Imports Data.System.Linq
Imports System.Linq
Imports System.Linq.Dynamic.Core

<DataContract()>
Partial Public Class BLCertificateGeneration
    Inherits BaseBusiness
    ''' <summary>
    ''' Carries one inspection result with its certificate, mailing and printing state as a WCF
    ''' data contract. Several setters also derive approval flags and status text, so assignment
    ''' order matters.
    ''' </summary>
    Private _dbEntityId_PI_Entity As Long?
    ''' <summary>
    ''' These identifier fields are plain storage. All outside reads and writes go through the
    ''' DataMember properties below, and that is also the path the data contract serializer takes
    ''' when it fills an instance.
    ''' </summary>
    Private _dbProjectId As Long
    Private _dbProjectObjectID As Long
    Private _dbScheduleID As Long
    Private _dbChecklistExecutionID As Long
    ''' <summary>
    ''' Assign this only through its property. The setter also recomputes _isSignatureApproved, so
    ''' writing the field directly would leave the approval flag out of step with the stored
    ''' approver.
    ''' </summary>
    Private _dbEmployeeId_DormeVelEmployeeBasics_Approved As Long
    Private _dbFromEmailId As String
    Private _dbToEmailId As String
    Private _assetNumber As String
    ''' <summary>
    ''' Several string fields share one declaration. Of these, only _dbBaseResult has logic
    ''' attached: its property setter updates _isResultApproved, while _dbResult is stored exactly
    ''' as given.
    ''' </summary>
    Private _dbProjectCode, _dbProjectObjectCode, _dbEntityName, _dbEntityNIF, _dbObjectAddress, _dbResult, _dbBaseResult, _dbTechnicoName As String
    Private _dbScheduleDate As Date?
    Private _dbCertificateFile As String
    Private _dbCertificateStatus As String
    Private _dbCertificateNumber As String
    Private _dbScheduleNumber As String
    Private _linkView As String
    Private _linkViewReport As String
    Private _linkViewCertificate As String
    ''' <summary>
    ''' Creator ID and creation date are non-nullable, so they always hold a value, their type's
    ''' default when never set. Modifier ID and modified date are nullable and stay Nothing until
    ''' assigned.
    ''' </summary>
    Private _dbCreatorUserId As Integer
    Private _dbCreationDate As Date
    Private _dbModifierUserId As Integer?
    ''' <summary>
    ''' Unlike _dbEmployee_Approved, this approver field is stored exactly as assigned, Nothing
    ''' included, and its setter touches no flag.
    ''' </summary>
    Private _EmployeeBasics_Approved As Long?
    Private _dbModifiedDate As Date?
    Private _MailSubject As String
    ''' <summary>
    ''' _isResultApproved and _isSignatureApproved are derived by the setters of dbBaseResult and of
    ''' the two approver properties. Each can also be assigned through its own property, so the last
    ''' write among all of these wins.
    ''' </summary>
    Private _isValidToEmail, _isResultApproved, _isSignatureApproved As Boolean

    ''' <summary>
    ''' The emailed, printed, original-printed and approved dates are nullable, so Nothing stands
    ''' for "not yet". No setter here derives any of them from another.
    ''' </summary>
    Private _dbEmailedOn As Date?
    Private _dbPrintedOn As Date?
    Private _dbOriginalPrinted As Date?
    Private _dbCertificateApprovedDate As Date?
    Private _signatureResult As String
    Private _dbEstablishmentID As Long
    Private _dbProjectServiceID As Long
    Private _dbObjectAddressResult As String
    Private _dbDoorno, _dbFloor, _dbBlock As String
    ''' <summary>
    ''' _MailSentdate is stored separately from _dbEmailedOn; nothing in this class keeps the two in
    ''' step.
    ''' </summary>
    Private _MailSentdate As Date?
    Private _dbLocalide As String
    Private _PostalCode As String
    Private _PendingNotifiedDate As Date?
    Private _IsPendingNotified As Boolean
    Private _dbCompletionDate As Date?
    Private _LastDateToReInspection As Date?
    Private _strCompletionDate As String
    ''' <summary>
    ''' _InspectionType is exposed only as InstallationType, so Dynamic LINQ filter text and sort
    ''' keys must use that property name.
    ''' </summary>
    Private _strscheduledate, _InspectionType As String
    ''' <summary>
    ''' Raw status code text. Assigning it through Mailsentstatus may also rewrite _StatusString,
    ''' which is otherwise set only directly.
    ''' </summary>
    Private _Mailsentstatus As String
    Private _StatusString As String
    Private _ScheduleStatus As String
    ''' <summary>
    ''' Declared nullable, but its setter never stores Nothing. This field holds Nothing only on an
    ''' instance whose dbCEID was never assigned.
    ''' </summary>
    Private _dbCEID As Long?
    ''' <summary>
    ''' Same rule as _dbCEID: the setter turns Nothing into 0. In addition, the setter decides
    ''' _isSignatureApproved.
    ''' </summary>
    Private _dbEmployee_Approved As Long?
    Private _CancelReason As String
    Private _dbEstablishmentnif As String
    Private _dbDistributor, _dbSalesmanno, _dbConsumerno As String
    Private _dbCompanyname As String
    Private _dbVersionCount As Integer
    Private _dbVersionNumber As Integer?
    ''' <summary>
    ''' These three score values are held as text, so any ordering or comparison on them is textual.
    ''' For example, "9.00%" sorts after "10.00%".
    ''' </summary>
    Private _dbExecutionScalePercentage As String
    Private _totalExecutedCount As String
    Private _ExecutedScaleValue As String
    Private _dbInspectionDate As Date?
    Private _dbGenerateCertificate As String
    ''' <summary>
    ''' These back dbProductID and dbChecklistID. Filter text passed to the list methods must use
    ''' those property names, not these field names.
    ''' </summary>
    Private _ProductId, _ChecklistId As Integer
    Private _cuiId As String
    ''' <summary>
    ''' Start and end times are independent nullable values; nothing here checks that the end comes
    ''' after the start.
    ''' </summary>
    Private _scheduleStartTime, _scheduleEndTime As Date?
    Private _priceWithVat As Decimal?
    ''' <summary>
    ''' Both fields use BLInspectionMails, one backing dbinspectionMails and the other
    ''' dbinspectionPrints, so mail and print details share one shape.
    ''' </summary>
    Private _dbinspectionMails, _dbinspectionPrints As BLInspectionMails
    Private _ResultDisplayText As String
    Private _isCurrentAccount As Boolean
    ''' <summary>
    ''' Every public property carries DataMember, so the derived flags and status text are
    ''' serialized too. On deserialization, their own setters run alongside the setters that derive
    ''' them.
    ''' </summary>
    <DataMember()>
    Public Property dbVersionCount() As Integer
        Get
            Return _dbVersionCount
        End Get
        Set(value As Integer)
            _dbVersionCount = value
        End Set
    End Property
    <DataMember()>
    Public Property dbVersionNumber() As Integer?
        Get
            Return _dbVersionNumber
        End Get
        Set(value As Integer?)
            _dbVersionNumber = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCompanyname() As String
        Get
            Return _dbCompanyname
        End Get
        Set(value As String)
            _dbCompanyname = value
        End Set
    End Property
    <DataMember()>
    Public Property dbConsumerno() As String
        Get
            Return _dbConsumerno
        End Get
        Set(value As String)
            _dbConsumerno = value
        End Set
    End Property
    <DataMember()>
    Public Property dbSalesmanno() As String
        Get
            Return _dbSalesmanno
        End Get
        Set(value As String)
            _dbSalesmanno = value
        End Set
    End Property
    <DataMember()>
    Public Property dbDistributor() As String
        Get
            Return _dbDistributor
        End Get
        Set(value As String)
            _dbDistributor = value
        End Set
    End Property
    <DataMember()>
    Public Property dbEstablishmentnif() As String
        Get
            Return _dbEstablishmentnif
        End Get
        Set(value As String)
            _dbEstablishmentnif = value
        End Set
    End Property
    <DataMember()>
    Public Property ScheduleStatus() As String
        Get
            Return _ScheduleStatus
        End Get
        Set(value As String)
            _ScheduleStatus = value
        End Set
    End Property
    <DataMember()>
    Public Property CancelReason() As String
        Get
            Return _CancelReason
        End Get
        Set(value As String)
            _CancelReason = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning this also writes StatusString when the code is 0 to 3. A caller that sets
    ''' StatusString afterwards replaces the derived label, and a value set before is overwritten.
    ''' </summary>
    <DataMember()>
    Public Property Mailsentstatus() As String
        Get
            Return _Mailsentstatus
        End Get
        Set(ByVal value As String)
            _Mailsentstatus = value
            ' The value arrives as text but is compared with numbers. Any non-empty value must
            ' therefore be numeric text, or the VB conversion throws. Codes 0 to 3 map to
            ' localized labels with English fallbacks. Empty text or any other code leaves
            ' StatusString as it was.
            If value <> String.Empty Then
                ' VB compares numeric text with a number by converting the text to Double. So
                ' "1.0" matches 1 and gives the Success label, while "4" matches no branch and
                ' StatusString is kept.
                If value = 0 Then
                    StatusString = GetDBString("Notificationstatuswait", "Waiting")
                ElseIf value = 1 Then
                    StatusString = GetDBString("NotificationstatusSuccess", "Success")
                ElseIf value = 2 Then
                    StatusString = GetDBString("NotificationstatusError", "Failed")
                ElseIf value = 3 Then
                    StatusString = GetDBString("NotificationstatusProcessing", "Processing")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter does no mapping of its own. The text is whatever was assigned last, either
    ''' directly or through Mailsentstatus.
    ''' </summary>
    <DataMember()>
    Public Property StatusString() As String
        Get
            Return _StatusString
        End Get
        Set(ByVal value As String)
            _StatusString = value
        End Set
    End Property
    <DataMember()>
    Public Property dbEntityId_PI_Entity() As Long?
        Get
            Return _dbEntityId_PI_Entity
        End Get
        Set(value As Long?)
            _dbEntityId_PI_Entity = value
        End Set
    End Property

    <DataMember()>
    Public Property AssetNumber() As String
        Get
            Return _assetNumber
        End Get
        Set(value As String)
            _assetNumber = value
        End Set
    End Property

    <DataMember()>
    Public Property dbProjectId() As Long
        Get
            Return _dbProjectId
        End Get
        Set(value As Long)
            _dbProjectId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbProjectObjectID() As Long
        Get
            Return _dbProjectObjectID
        End Get
        Set(value As Long)
            _dbProjectObjectID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbScheduleID() As Long
        Get
            Return _dbScheduleID
        End Get
        Set(value As Long)
            _dbScheduleID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbChecklistExecutionID() As Long
        Get
            Return _dbChecklistExecutionID
        End Get
        Set(value As Long)
            _dbChecklistExecutionID = value
        End Set
    End Property

    ''' <summary>
    ''' A fresh instance still returns Nothing here until the setter has run once; after that, the
    ''' value is never Nothing.
    ''' </summary>
    <DataMember()>
    Public Property dbCEID() As Long?
        Get
            Return _dbCEID
        End Get
        Set(value As Long?)
            ' Nothing is stored as 0, so after any assignment the getter returns 0 rather than
            ' Nothing.
            _dbCEID = If(value, 0)
        End Set
    End Property

    <DataMember()>
    Public Property dbEmployee_Approved() As Long?
        Get
            Return _dbEmployee_Approved
        End Get
        Set(ByVal value As Long?)
            ' A Nothing value makes the comparison Nothing, which takes the Else branch. So
            ' Nothing clears IsSignatureApproved and is stored as 0.
            If value > 0 Then
                IsSignatureApproved = True
            Else
                IsSignatureApproved = False
            End If
            _dbEmployee_Approved = If(value, 0)
        End Set
    End Property

    <DataMember()>
    Public Property dbEmployeeId_DormeVelEmployeeBasics_Approved() As Long
        Get
            Return _dbEmployeeId_DormeVelEmployeeBasics_Approved
        End Get
        Set(ByVal value As Long)
            ' This setter and dbEmployee_Approved both write IsSignatureApproved. Whichever
            ' one is assigned last decides the flag, including during deserialization.
            If value > 0 Then
                IsSignatureApproved = True
            Else
                IsSignatureApproved = False
            End If
            _dbEmployeeId_DormeVelEmployeeBasics_Approved = value
        End Set
    End Property

    <DataMember()>
    Public Property InstallationType() As String
        Get
            ' InstallationType reads and writes the _InspectionType field. No property here is
            ' named InspectionType.
            Return _InspectionType 'InspectionType
        End Get
        Set(ByVal value As String)
            _InspectionType = value 'InspectionType
        End Set
    End Property

    <DataMember()>
    Public Property dbProjectCode() As String
        Get
            Return _dbProjectCode
        End Get
        Set(value As String)
            _dbProjectCode = value
        End Set
    End Property

    <DataMember()>
    Public Property dbProjectObjectCode() As String
        Get
            Return _dbProjectObjectCode
        End Get
        Set(value As String)
            _dbProjectObjectCode = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEntityName() As String
        Get
            Return _dbEntityName
        End Get
        Set(value As String)
            _dbEntityName = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEntityNIF() As String
        Get
            Return _dbEntityNIF
        End Get
        Set(value As String)
            _dbEntityNIF = value
        End Set
    End Property

    <DataMember()>
    Public Property dbObjectAddress() As String
        Get
            Return _dbObjectAddress
        End Get
        Set(value As String)
            _dbObjectAddress = value
        End Set
    End Property

    <DataMember()>
    Public Property strscheduledate() As String
        Get
            Return _strscheduledate
        End Get
        Set(value As String)
            _strscheduledate = value
        End Set
    End Property

    <DataMember()>
    Public Property strCompletionDate() As String
        Get
            Return _strCompletionDate
        End Get
        Set(value As String)
            _strCompletionDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbResult() As String
        Get
            Return _dbResult
        End Get
        Set(value As String)
            _dbResult = value
        End Set
    End Property
    ''' <summary>
    ''' dbResult and dbBaseResult are stored independently; only this property feeds
    ''' IsResultApproved.
    ''' </summary>
    <DataMember()>
    Public Property dbBaseResult() As String
        Get
            Return _dbBaseResult
        End Get
        Set(value As String)
            ' Only "A", "P" and "F" change IsResultApproved. Any other code, Nothing included,
            ' leaves the flag from an earlier assignment in place.
            If value = "A" Then
                IsResultApproved = True
            End If
            If value = "P" Then
                IsResultApproved = False
            End If
            If value = "F" Then
                IsResultApproved = False
            End If
            _dbBaseResult = value
        End Set
    End Property
    <DataMember()>
    Public Property dbTechnicoName() As String
        Get
            Return _dbTechnicoName
        End Get
        Set(value As String)
            _dbTechnicoName = value
        End Set
    End Property

    <DataMember()>
    Public Property dbScheduleDate() As Date?
        Get
            Return _dbScheduleDate
        End Get
        Set(value As Date?)
            _dbScheduleDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCertificateFile() As String
        Get
            Return _dbCertificateFile
        End Get
        Set(value As String)
            _dbCertificateFile = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCertificateStatus() As String
        Get
            Return _dbCertificateStatus
        End Get
        Set(value As String)
            _dbCertificateStatus = value
        End Set
    End Property

    <DataMember()>
    Public Property dbScheduleNumber() As String
        Get
            Return _dbScheduleNumber
        End Get
        Set(value As String)
            _dbScheduleNumber = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCertificateNumber() As String
        Get
            Return _dbCertificateNumber
        End Get
        Set(value As String)
            _dbCertificateNumber = value
        End Set
    End Property

    <DataMember()>
    Public Property linkView() As String
        Get
            Return _linkView
        End Get
        Set(value As String)
            _linkView = value
        End Set
    End Property

    <DataMember()>
    Public Property linkViewReport() As String
        Get
            Return _linkViewReport
        End Get
        Set(value As String)
            _linkViewReport = value
        End Set
    End Property

    <DataMember()>
    Public Property linkViewCertificate() As String
        Get
            Return _linkViewCertificate
        End Get
        Set(value As String)
            _linkViewCertificate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatorUserId() As Integer
        Get
            Return _dbCreatorUserId
        End Get
        Set(value As Integer)
            _dbCreatorUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property EmployeeBasics_Approved() As Long?
        Get
            Return _EmployeeBasics_Approved
        End Get
        Set(ByVal value As Long?)
            _EmployeeBasics_Approved = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreationDate() As Date
        Get
            Return _dbCreationDate
        End Get
        Set(value As Date)
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifiedDate() As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(value As Date?)
            _dbModifiedDate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbFromEmailId() As String
        Get
            Return _dbFromEmailId
        End Get
        Set(value As String)
            _dbFromEmailId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbToEmailId() As String
        Get
            Return _dbToEmailId
        End Get
        Set(value As String)
            _dbToEmailId = value
        End Set
    End Property
    <DataMember()>
    Public Property MailSubject() As String
        Get
            Return _MailSubject
        End Get
        Set(value As String)
            _MailSubject = value
        End Set
    End Property

    <DataMember()>
    Public Property IsValidToEmail() As Boolean
        Get
            Return _isValidToEmail
        End Get
        Set(value As Boolean)
            _isValidToEmail = value
        End Set
    End Property


    ''' <summary>
    ''' Besides its own setter, this flag is written by dbBaseResult. The order in which the two are
    ''' assigned, or deserialized, decides what a reader sees.
    ''' </summary>
    <DataMember()>
    Public Property IsResultApproved() As Boolean
        Get
            Return _isResultApproved
        End Get
        Set(value As Boolean)
            _isResultApproved = value
        End Set
    End Property
    ''' <summary>
    ''' Three writers share this flag: its own setter, dbEmployee_Approved and
    ''' dbEmployeeId_DormeVelEmployeeBasics_Approved. The value reflects only the most recent of
    ''' them.
    ''' </summary>
    <DataMember()>
    Public Property IsSignatureApproved() As Boolean
        Get
            Return _isSignatureApproved
        End Get
        Set(value As Boolean)
            _isSignatureApproved = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEmailedOn() As Date?
        Get
            Return _dbEmailedOn
        End Get
        Set(value As Date?)
            _dbEmailedOn = value
        End Set
    End Property
    <DataMember()>
    Public Property dbOriginalPrinted() As Date?
        Get
            Return _dbOriginalPrinted
        End Get
        Set(value As Date?)
            _dbOriginalPrinted = value
        End Set
    End Property
    <DataMember()>
    Public Property dbPrintedOn() As Date?
        Get
            Return _dbPrintedOn
        End Get
        Set(value As Date?)
            _dbPrintedOn = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCertificateApprovedDate() As Date?
        Get
            Return _dbCertificateApprovedDate
        End Get
        Set(value As Date?)
            _dbCertificateApprovedDate = value
        End Set
    End Property
    <DataMember()>
    Public Property signatureResult() As String
        Get
            Return _signatureResult
        End Get
        Set(value As String)
            _signatureResult = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEstablishmentID() As Long
        Get
            Return _dbEstablishmentID
        End Get
        Set(value As Long)
            _dbEstablishmentID = value
        End Set
    End Property
    <DataMember()>
    Public Property dbProjectServiceID() As Long
        Get
            Return _dbProjectServiceID
        End Get
        Set(value As Long)
            _dbProjectServiceID = value
        End Set
    End Property
    <DataMember()>
    Public Property dbObjectAddressResult() As String
        Get
            Return _dbObjectAddressResult
        End Get
        Set(value As String)
            _dbObjectAddressResult = value
        End Set
    End Property
    <DataMember()>
    Public Property dbDoorno() As String
        Get
            Return _dbDoorno
        End Get
        Set(value As String)
            _dbDoorno = value
        End Set
    End Property
    <DataMember()>
    Public Property dbFloor() As String
        Get
            Return _dbFloor
        End Get
        Set(value As String)
            _dbFloor = value
        End Set
    End Property
    <DataMember()>
    Public Property dbBlock() As String
        Get
            Return _dbBlock
        End Get
        Set(value As String)
            _dbBlock = value
        End Set
    End Property
    <DataMember()>
    Public Property MailSentdate() As Date?
        Get
            Return _MailSentdate
        End Get
        Set(value As Date?)
            _MailSentdate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbLocalide() As String
        Get
            Return _dbLocalide
        End Get
        Set(value As String)
            _dbLocalide = value
        End Set
    End Property
    <DataMember()>
    Public Property PostalCode() As String
        Get
            Return _PostalCode
        End Get
        Set(value As String)
            _PostalCode = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCompletionDate() As Date?
        Get
            Return _dbCompletionDate
        End Get
        Set(value As Date?)
            _dbCompletionDate = value
        End Set
    End Property
    <DataMember()>
    Public Property PendingNotifiedDate() As Date?
        Get
            Return _PendingNotifiedDate
        End Get
        Set(value As Date?)
            _PendingNotifiedDate = value
        End Set
    End Property
    <DataMember()>
    Public Property IsPendingNotified() As Boolean
        Get
            Return _IsPendingNotified
        End Get
        Set(value As Boolean)
            _IsPendingNotified = value
        End Set
    End Property
    <DataMember()>
    Public Property LastDateToReInspection() As Date?
        Get
            Return _LastDateToReInspection
        End Get
        Set(value As Date?)
            _LastDateToReInspection = value
        End Set
    End Property

    <DataMember()>
    Public Property dbExecutionScalePercentage() As String
        Get
            Return _dbExecutionScalePercentage
        End Get
        Set(value As String)
            _dbExecutionScalePercentage = value
        End Set
    End Property
    <DataMember()>
    Public Property TotalExecutedCount() As String
        Get
            Return _totalExecutedCount
        End Get
        Set(value As String)
            _totalExecutedCount = value
        End Set
    End Property
    <DataMember()>
    Public Property ExecutedScaleValue() As String
        Get
            Return _ExecutedScaleValue
        End Get
        Set(value As String)
            _ExecutedScaleValue = value
        End Set
    End Property
    <DataMember()>
    Public Property dbInspectionDate() As Date?
        Get
            Return _dbInspectionDate
        End Get
        Set(value As Date?)
            _dbInspectionDate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbGenerateCertificate() As String
        Get
            Return _dbGenerateCertificate
        End Get
        Set(value As String)
            _dbGenerateCertificate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbProductID() As Integer
        Get
            Return _ProductId
        End Get
        Set(value As Integer)
            _ProductId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbChecklistID() As Integer
        Get
            Return _ChecklistId
        End Get
        Set(value As Integer)
            _ChecklistId = value
        End Set
    End Property
    <DataMember()>
    Public Property CUIId() As String
        Get
            Return _cuiId
        End Get
        Set(value As String)
            _cuiId = value
        End Set
    End Property
    <DataMember()>
    Public Property ScheduleStartTime() As Date?
        Get
            Return _scheduleStartTime
        End Get
        Set(value As Date?)
            _scheduleStartTime = value
        End Set
    End Property
    <DataMember()>
    Public Property ScheduleEndTime() As Date?
        Get
            Return _scheduleEndTime
        End Get
        Set(value As Date?)
            _scheduleEndTime = value
        End Set
    End Property
    <DataMember()>
    Public Property PriceWithVat() As Decimal?
        Get
            Return _priceWithVat
        End Get
        Set(value As Decimal?)
            _priceWithVat = value
        End Set
    End Property
    <DataMember()>
    Public Property dbinspectionMails() As BLInspectionMails
        Get
            Return _dbinspectionMails
        End Get
        Set(value As BLInspectionMails)
            _dbinspectionMails = value
        End Set
    End Property
    <DataMember()>
    Public Property dbinspectionPrints() As BLInspectionMails
        Get
            Return _dbinspectionPrints
        End Get
        Set(value As BLInspectionMails)
            _dbinspectionPrints = value
        End Set
    End Property
    <DataMember()>
    Public Property ResultDisplayText() As String
        Get
            Return _ResultDisplayText
        End Get
        Set(value As String)
            _ResultDisplayText = value
        End Set
    End Property
    <DataMember()>
    Public Property IsCurrentAccount As Boolean
        Get
            Return _isCurrentAccount
        End Get
        Set(ByVal value As Boolean)
            _isCurrentAccount = value
        End Set
    End Property

    ''' <summary>
    ''' Selects which certificate change is being made: generating the certificate or recording
    ''' the signature.
    ''' </summary>
    Public Enum CertificateUpdateType
        ''' <summary>
        ''' Values start at 1, so a variable of this enum left at its default of 0 matches neither
        ''' member.
        ''' </summary>
        CertificateGenerate = 1
        Signature = 2
    End Enum

    ''' <summary>
    ''' The entity kind a report list is requested for; passed to GetChecklistReportList as
    ''' entityType.
    ''' </summary>
    Enum EntityTypes
        ''' <summary>
        ''' As with CertificateUpdateType, 0 is not a member, so an unassigned entityType passes 0
        ''' on to the report query.
        ''' </summary>
        Client = 1
        Distributor = 2
        Customer = 3
        Company = 4
    End Enum

    ''' <summary>
    ''' The paging logic lives in this overload. Filtering on technician, dates, statuses, product,
    ''' names, addresses and the approved, mailed and printed dates is done by the overload it calls
    ''' with the same values.
    ''' </summary>
    Public Function GetChecklistExecutionList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, certificateStatus As Integer, inspectionResult As String, sentEmailStatus As Boolean, printedStatus As Boolean, selectedStatus As String, ID_Product As Integer, requerentNameFilter As String, addressFilter As String, approvedDateFilter As Date?, lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, delegationAddressId As Integer) As List(Of BLCertificateGeneration)
        ' An empty filterContition means no extra filter. Otherwise it is a Dynamic LINQ
        ' expression over this class's property names, applied before paging. The query is
        ' built once for the count and again for the page. pageIndex is zero-based: pageIndex
        ' 2 with pageSize 20 skips 40 rows.
        If filterContition = String.Empty Then
            ' recordCount is taken before paging, so it is the full total even when the page is
            ' empty. For example, with 30 matching rows, pageIndex 5 and pageSize 10 skip 50 rows,
            ' return an empty list and still report 30.
            recordCount = (GetChecklistExecutionList(technicianID, InspectionFromDate, InspectionToDate, certificateStatus, inspectionResult, sentEmailStatus, printedStatus, selectedStatus, ID_Product, requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId)).Count
            ' pageIndex * pageSize is Integer arithmetic. Under VB's default overflow checking, a
            ' product past Integer.MaxValue throws OverflowException instead of wrapping.
            Return (GetChecklistExecutionList(technicianID, InspectionFromDate, InspectionToDate, certificateStatus, inspectionResult, sentEmailStatus, printedStatus, selectedStatus, ID_Product, requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId)).Skip(pageIndex * pageSize).Take(pageSize).ToList
        Else
            ' System.Linq.Dynamic.Core parses the condition text at run time, so an unknown
            ' property name or a malformed expression throws here. This method has no Try block,
            ' so the exception reaches the caller.
            recordCount = GetChecklistExecutionList(technicianID, InspectionFromDate, InspectionToDate, certificateStatus, inspectionResult, sentEmailStatus, printedStatus, selectedStatus, ID_Product, requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId).Where(filterContition).Count
            Return GetChecklistExecutionList(technicianID, InspectionFromDate, InspectionToDate, certificateStatus, inspectionResult, sentEmailStatus, printedStatus, selectedStatus, ID_Product, requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
        End If

    End Function
    ''' <summary>
    ''' Approves signatures for a batch of certificates. Returns how many were approved, reports
    ''' the document numbers that failed, and leaves messageKey holding the last routine's key.
    ''' </summary>
    Public Function CertificateSignatureApprove(lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, isEnabledSignature As Boolean) As Long
        ' Starts at 0, so an empty input list, or an exception before the first save, returns 0.
        Dim signatureapprovecount As Long

        Try
            Dim count As Integer
            ' This instance, and the one created at the start of each iteration, only serve as
            ' receivers for GetCertificateByExecutionId; the loaded record replaces them.
            Dim objCertificate As New BLCertificates
            'update certificate table approve
            Dim objReport As New CHReports.ReportGeneration
            Dim signatureFailed As String = String.Empty
            Dim signatureCount As Integer = 0
            ' The Using block disposes the data context even when an exception ends the loop
            ' early.
            Using dcContext As New BralaVex.BrareVio()
                ' One data context serves the whole batch. Certificates are looked up by
                ' execution ID in list order, and each one takes its approver and modifier
                ' from the matching input item.
                For count = 0 To lstCertificate.Count - 1
                    objCertificate = New BLCertificates
                    ' The lookup runs in the batch's shared context, keyed only by the execution
                    ' ID of the input item at the same position.
                    objCertificate = objCertificate.GetCertificateByExecutionId(dcContext, lstCertificate(count).dbChecklistExecutionID)
                    ' Only the approver and the modifier come from the input item. Its other
                    ' fields, such as IsSignatureApproved, take no part in the approval.
                    objCertificate.dbEmployeeId_DormeVelEmployeeBasics_Approved = lstCertificate(count).dbEmployeeId_DormeVelEmployeeBasics_Approved
                    objCertificate.dbModifiedUserId = lstCertificate(count).dbModifierUserId
                    ' A disabled digital signature marks the approval as manual. The same flag
                    ' is passed on to the approval routine.
                    objCertificate.dbIsManualSignature = (Not isEnabledSignature)
                    ' The timestamp is taken per certificate, so items late in a long batch get a
                    ' later approval time than the first ones.
                    objCertificate.dbApprovedDate = GetCurrentDateTime()
                    messageKey = String.Empty
                    ' The approval routine runs first. The certificate row is saved and
                    ' counted only when it returns True, so a rejected certificate keeps its
                    ' stored approver and date. messageKey is cleared before each call, so
                    ' after the loop it holds the key from the last certificate only.
                    If objReport.SPFTCertificateApprove(objCertificate.dbID_PI_ChecklistExecution, objCertificate.dbEmployeeId_DormeVelEmployeeBasics_Approved, messageKey, isEnabledSignature, objCertificate.dbModifiedUserId) = True Then
                        ' SaveOrUpdateCertificate receives the certificate itself as its argument,
                        ' which carries the approver, modifier, manual flag and date set above.
                        objCertificate.SaveOrUpdateCertificate(objCertificate)
                        signatureCount += 1
                        signatureapprovecount = signatureCount
                    Else
                        ' Each failure adds ", " and the document number. For example, two
                        ' failures give ", 101, 102".
                        signatureFailed &= ", " & objCertificate.dbDocNumber
                    End If
                Next
            End Using
            If signatureFailed <> String.Empty Then
                ' This drops only the leading comma, so ", 101, 102" becomes " 101, 102",
                ' still starting with a space. When nothing failed,
                ' signatureFailedCertificates is left exactly as the caller passed it.
                signatureFailedCertificates = Right(signatureFailed, Len(signatureFailed) - 1)
            End If

            ' The count is kept current inside the loop. If an exception is thrown part way
            ' through, the method returns the number of certificates already saved.
            signatureapprovecount = signatureCount
        Catch ex As Exception
            ' Only the exception message is logged, and the exception is then swallowed.
            ' signatureFailedCertificates is assigned only after the loop, so an exception
            ' mid-batch leaves it as the caller passed it, even if some certificates had already
            ' failed.
            Logger.ErrorLog("Error in Business BLCertificateGeneration Class in CertificateSignatureApprove() " & ex.Message)

        End Try
        Return signatureapprovecount
    End Function
    ''' <summary>
    ''' The flag follows dbIsManualSignature as set in CertificateSignatureApprove, where a disabled
    ''' digital signature gives True, which maps to "Manual" here.
    ''' </summary>
    Private Function SignatureResultStatus(IsSignature As Boolean?) As String
        ' True means a manual signature and False a digital one. Nothing makes both
        ' comparisons Nothing, so it falls through to "N/A".
        If IsSignature = True Then
            Return "Manual"
        ElseIf IsSignature = False Then
            Return "Digital"
        End If
        Return "N/A"
    End Function

    Private Function GetExecutionScalePercentage(scheduleId As Long, checklistId As Long) As String
        ' The three values start at 0, so if GetScoreValues does not set the percentage, the
        ' result is "0.00%".
        Dim executedCount As Double = 0.0
        Dim totalCount As Double = 0.0
        Dim percentage As Double = 0.0

        ' Format rounds to two decimals, so 33.333 gives "33.33%" and 66.666 gives "66.67%".
        Dim objScore As New BLInspectionsScoreCalculation

        'Calculate score values from PI_ScoreMaster
        objScore.GetScoreValues(scheduleId, executedCount, totalCount, percentage)
        ' Only the percentage from the score calculation is used. It is shown with two
        ' decimals and a percent sign, for example 87.5 becomes "87.50%".
        Return Format(percentage, "0.00") & "%"
    End Function
    Public Function GetDistributorInspectionApprovedListEXcel(InspectionFromDate As Date, InspectionToDate As Date, entityEmailid As String, EntityID As Long, userType As Integer, strSearchType As String, Result As String, Id_Status As Long, id_ExternalUser As Long) As List(Of BLCertificateGeneration)
        Dim distributorInspectionApprovedList As New List(Of BLCertificateGeneration)
        ' Both list queries share this one context. Each result is turned into a List before End
        ' Using, because the context is disposed there.
        Using dcnew As New BralaVex.BrareVio
        ' userType 0 merges the distributor and customer lists; Union already removes rows
        ' present in both. userType 1 uses only the customer list, matched by e-mail. userType
        ' 2 uses only the distributor list, matched by EntityID. Any other value returns an
        ' empty list.
        If userType = 0 Then
            ' The customer list is filtered by entityEmailid and the distributor list by EntityID;
            ' neither query uses the other identifier.
            Dim customerInspectionApprovedList = GetCustomerInspectionApprovedList(dcnew, InspectionFromDate, InspectionToDate, entityEmailid, userType, strSearchType, Result, Id_Status, id_ExternalUser)
            Dim distributorInspectionApprovedListEXcel = GetDistributorInspectionApprovedList(dcnew, InspectionFromDate, InspectionToDate, EntityID, userType, strSearchType, Result, Id_Status, id_ExternalUser).Union(customerInspectionApprovedList).Distinct()
            ' ToList forces the combined query to run while dcnew is still open.
            distributorInspectionApprovedList = distributorInspectionApprovedListEXcel.ToList

        ElseIf userType = 1 Then
            distributorInspectionApprovedList = (GetCustomerInspectionApprovedList(dcnew, InspectionFromDate, InspectionToDate, entityEmailid, userType, strSearchType, Result, Id_Status, id_ExternalUser)).Distinct().ToList
        ElseIf userType = 2 Then
            distributorInspectionApprovedList = (GetDistributorInspectionApprovedList(dcnew, InspectionFromDate, InspectionToDate, EntityID, userType, strSearchType, Result, Id_Status, id_ExternalUser)).Distinct().ToList
        End If
        End Using

        ' For a userType outside 0 to 2, this is still the empty list created at the start, never
        ' Nothing.
        Return distributorInspectionApprovedList

    End Function
    Public Function GetChecklistReportList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, filterInspectionResult As String, addressFilter As String, delegationAddressId As Integer, productId As Integer, mailNotSent As Boolean, printNotPrinted As Boolean, lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, productentityid As Long?, entityType As EntityTypes) As List(Of BLCertificateGeneration)
        ' Assigned in both branches, so it always has a value when logged and returned.
        Dim reportList As List(Of BLCertificateGeneration)
        ' Paging works as in GetChecklistExecutionList: zero-based pageIndex times pageSize,
        ' with recordCount taken before paging.
        If filterContition = String.Empty Then
            ' The count and the page each run the report query again. Rows that change between the
            ' two calls can make recordCount differ from what the pages hold.
            recordCount = (GetChecklistReportList(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, productId, mailNotSent, printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter, productentityid, entityType)).Count
            reportList = (GetChecklistReportList(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, productId, mailNotSent, printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter, productentityid, entityType)).Skip(pageIndex * pageSize).Take(pageSize).ToList
        Else
            ' As in GetChecklistExecutionList, the condition text is parsed at run time over this
            ' class's property names. A parse error is not caught here.
            recordCount = GetChecklistReportList(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, productId, mailNotSent, printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter, productentityid, entityType).Where(filterContition).Count
            reportList = GetChecklistReportList(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, productId, mailNotSent, printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter, productentityid, entityType).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
        End If
        ' The log records the total count before paging, not the number of rows on the page,
        ' under the technician's ID.
        BLLogging.InsertLogging(technicianID, GetCurrentDateTime(), BLLogging.DeviceType.Browser, "Report Generation List", "Record Count : " & recordCount.ToString)
        ' The returned page may be empty when pageIndex is past the last page, while recordCount
        ' still holds the full total.
        Return reportList
    End Function
    Public Function GetCertificateName(ExecutionId As Integer) As String
        Dim sCertificateName As String = String.Empty
        ' Return inside the Using block still disposes the context before the value reaches the
        ' caller.
        Using Dc As New BralaVex.BrareVio
            ' Only the active certificate for the execution is read. Nothing is returned when
            ' the execution has no active certificate.
            Dim iExecution = (From CE In Dc.PI_ChecklistExecutions
                          Join CD In Dc.PI_Certificates On CE.ID Equals CD.ID_PI_ChecklistExecution
                          Where CD.IsActive = True And CE.ID = ExecutionId Select CD.CertificateFile).FirstOrDefault
            ' The join has no ordering. If an execution has more than one active certificate,
            ' which file name comes back is left to the database.
            Return iExecution

        End Using

    End Function
    ''' <summary>
    ''' Sorts the approved inspections for a customer, a distributor or both by the requested
    ''' column, then returns one page of them.
    ''' </summary>
    Public Function GetInspectionApprovedListSort(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, EmailID As String, Entity_Id As Long, userType As Integer, strSearchType As String, Sorting As String, Result As String, ID_Status As Long, id_ExternalUser As Long) As List(Of BLCertificateGeneration)
        ' Starts empty and stays so when userType is not 0, 1 or 2. The filter, sort and paging
        ' below then work on an empty list.
        Dim InspectionApprovedSortList As New List(Of BLCertificateGeneration)
        ' Everything the queries return is copied into a List before End Using. The filtering,
        ' sorting and paging afterwards run in memory on that list.
        Using dc As New BralaVex.BrareVio
        Dim InpectionCustomerList As IQueryable(Of BLCertificateGeneration)
        Dim InspectionApprovedList As IQueryable(Of BLCertificateGeneration)
            ' userType works the same way as in GetDistributorInspectionApprovedListEXcel: 0
            ' merges both lists, 1 is customer only and 2 is distributor only. Any other value
            ' leaves the list empty.
            If userType = 0 Then
                InpectionCustomerList = GetCustomerInspectionApprovedList(dc, InspectionFromDate, InspectionToDate, EmailID, userType, strSearchType, Result, ID_Status, id_ExternalUser)
                InspectionApprovedList = GetDistributorInspectionApprovedList(dc, InspectionFromDate, InspectionToDate, Entity_Id, userType, strSearchType, Result, ID_Status, id_ExternalUser)
                InspectionApprovedList = (InspectionApprovedList.Union(InpectionCustomerList)).Distinct
                ' Count and ToList each run the combined query: once for the total and once for
                ' the rows.
                recordCount = (InspectionApprovedList).Count
                InspectionApprovedSortList = (InspectionApprovedList).ToList
            ElseIf userType = 1 Then
                ' For userType 1 and 2, the customer or distributor query is built twice, once for
                ' the count and once for the rows.
                recordCount = (GetCustomerInspectionApprovedList(dc, InspectionFromDate, InspectionToDate, EmailID, userType, strSearchType, Result, ID_Status, id_ExternalUser)).Distinct.Count
                InspectionApprovedSortList = (GetCustomerInspectionApprovedList(dc, InspectionFromDate, InspectionToDate, EmailID, userType, strSearchType, Result, ID_Status, id_ExternalUser)).Distinct.ToList
            ElseIf userType = 2 Then
                recordCount = (GetDistributorInspectionApprovedList(dc, InspectionFromDate, InspectionToDate, Entity_Id, userType, strSearchType, Result, ID_Status, id_ExternalUser)).Distinct.Count
                InspectionApprovedSortList = (GetDistributorInspectionApprovedList(dc, InspectionFromDate, InspectionToDate, Entity_Id, userType, strSearchType, Result, ID_Status, id_ExternalUser)).Distinct.ToList
            End If
        End Using
        ' A non-empty filterContition is a Dynamic LINQ condition over the loaded items, as in
        ' GetChecklistReportList; recordCount is then the number of items that pass it.
        If filterContition <> String.Empty Then
            ' AsQueryable lets the same Dynamic LINQ text run over the loaded objects in memory. A
            ' bad condition throws and is not caught here.
            InspectionApprovedSortList = InspectionApprovedSortList.AsQueryable().Where(filterContition).ToList()
            ' recordCount becomes the number of rows that pass the filter, so it reflects the
            ' filter but not the paging below.
            recordCount = InspectionApprovedSortList.Count
        End If
        ' The keys are the strings "<name> ASC" or "<name> DESC", matched exactly and
        ' case-sensitively. Any other value, including Nothing, falls to execution ID descending.
        Select Case Sorting
            Case "dbEntityName DESC"
                ' Sorting uses the default string comparer of LINQ to Objects, so Nothing sorts
                ' before any text in ascending order and after it in descending order.
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbEntityName Descending).ToList()
            Case "dbEntityName ASC"
                ' Order By in LINQ to Objects is stable, so rows with equal values keep the order
                ' they were loaded in.
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbEntityName).ToList()
            ' The "InspectionDate" keys sort by dbScheduleDate, not by dbInspectionDate.
            Case "InspectionDate DESC"
                ' dbScheduleDate is nullable, so rows without a date come first in ascending order
                ' and last in descending order.
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbScheduleDate Descending).ToList()
            Case "InspectionDate ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbScheduleDate).ToList()
            Case "dbChecklistExecutionID DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbChecklistExecutionID Descending).ToList()
            Case "dbChecklistExecutionID ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbChecklistExecutionID).ToList()
            Case "dbScheduleNumber DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbScheduleNumber Descending).ToList()
            Case "dbScheduleNumber ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbScheduleNumber).ToList()
            Case "dbObjectAddress DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbObjectAddress Descending).ToList()
            Case "dbObjectAddress ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbObjectAddress).ToList()
            Case "dbLocalide DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbLocalide Descending).ToList()
            Case "dbLocalide ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbLocalide).ToList()
            Case "Result DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbResult Descending).ToList()
            Case "Result ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbResult).ToList()
            Case "ScheduleStatus DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.ScheduleStatus Descending).ToList()
            Case "ScheduleStatus ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.ScheduleStatus).ToList()
            Case "PostalCode DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.PostalCode Descending).ToList()
            Case "PostalCode ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.PostalCode).ToList()
            Case "dbConsumerno DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbConsumerno Descending).ToList()
            Case "dbConsumerno ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbConsumerno).ToList()
            Case "CUIId DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.CUIId Descending).ToList()
            Case "CUIId ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.CUIId).ToList()
            Case "CancelReason DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.CancelReason Descending).ToList()
            Case "CancelReason ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.CancelReason).ToList()
            ' ResultDisplayText has no ordering of its own here; it sorts by dbResult, the
            ' same as the "Result" keys.
            Case "ResultDisplayText DESC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbResult Descending).ToList()
            Case "ResultDisplayText ASC"
                InspectionApprovedSortList = (From CH In InspectionApprovedSortList Select CH Order By CH.dbResult).ToList()
            Case Else
                ' The fallback gives the same ordering as the "dbChecklistExecutionID DESC" key,
                ' so that key and an unknown one produce the same list.
                InspectionApprovedSortList = (From BLCH In InspectionApprovedSortList Select BLCH Order By BLCH.dbChecklistExecutionID Descending).ToList()
        End Select
        ' pageIndex is a row offset, not a page number: Skip is not multiplied by pageSize as
        ' in the other list methods. For example, pageIndex 40 with pageSize 20 returns rows 41
        ' to 60 of the sorted list.
        InspectionApprovedSortList = InspectionApprovedSortList.Skip(pageIndex).Take(pageSize).ToList
        ' recordCount is not changed by paging, so it counts all filtered rows, not just the rows
        ' on this page.
        Return InspectionApprovedSortList
    End Function
    Private Function GetValidEmail(pEstablishment_Id As Long, pObjClientParameters As BLClientParameters, dc As Data.BrareVio) As Boolean
        ' True only when a recipient can be resolved under the same rules as the sending
        ' address, so the check and the actual send cannot disagree.
        If (GetCertificate_SendEmailaddress(pEstablishment_Id, pObjClientParameters, dc)) <> String.Empty Then
            ' Only emptiness matters here; the resolved address is discarded. The lookup catches
            ' its own errors and returns empty text, so a database failure also yields False.
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Chooses which address receives the certificate, based on whether the client is the
    ''' inspection customer, the invoicing customer or both. Returns one address, two
    ''' comma-separated addresses, or empty text.
    ''' </summary>
    Private Function GetCertificate_SendEmailaddress(pEstablishment_Id As Long, pObjClientParameters As BLClientParameters, dc As Data.BrareVio) As String
        ' Every nonempty result is built only from addresses that passed IsValidEmail; unchecked
        ' text is never returned.
        Try
            'Order Email Sent to Other person who is the Consumer of Invoice Address
            Dim strOutputEmail As String = String.Empty
            ' The invoice address comes from the first project object of type "O" for this
            ' establishment. It is 0 when there is no such object or its invoice address is
            ' null, and 0 means "no invoice address" in the checks below.
            Dim invoiceAddressId As Long = (From PO In dc.DormeVelProjectObjects Where PO.EstablishmentID = pEstablishment_Id And PO.GoObjectType = "O" Select PO.ID_Establishment_InvoiceAddress.GetValueOrDefault).FirstOrDefault

            ' When the establishment is both the inspection customer and the invoicing
            ' customer, the invoice address is required. dbInvoicingCustomer is nullable, so
            ' Nothing counts as not invoicing.
            If pObjClientParameters.dbInspectionCustomer = True AndAlso pObjClientParameters.dbInvoicingCustomer IsNot Nothing AndAlso pObjClientParameters.dbInvoicingCustomer = True Then

                ' A positive ID means an invoice address was found. A 0 from the lookup above
                ' sends this branch to empty text.
                If invoiceAddressId > 0 Then
                    ' When the invoice address is the establishment itself, only its own
                    ' e-mail is used, so the same address is never listed twice.
                    If invoiceAddressId = pEstablishment_Id Then
                        Dim CustemailAddress As String = (From est In dc.PI_Establishments Where est.ID = pEstablishment_Id Select est.EMail).FirstOrDefault

                        ' Only the establishment's own address is checked here. If it fails
                        ' IsValidEmail, the whole result is empty.
                        If Not IsValidEmail(CustemailAddress) Then
                            strOutputEmail = String.Empty
                        Else
                            strOutputEmail = CustemailAddress
                        End If
                    Else

                        ' The establishment's address and the invoice address are both read, and
                        ' they are returned only together.
                        Dim CustemailAddress As String = (From est In dc.PI_Establishments Where est.ID = pEstablishment_Id Select est.EMail).FirstOrDefault
                        Dim invoiceAddressEmail As String = (From InvEst In dc.PI_Establishments Where InvEst.ID = invoiceAddressId Select InvEst.EMail).FirstOrDefault

                        ' Both addresses must pass IsValidEmail, or nothing is sent to either. For
                        ' example, a valid customer address with an invalid invoice address gives
                        ' empty text.
                        If IsValidEmail(CustemailAddress) AndAlso IsValidEmail(invoiceAddressEmail) Then
                            ' The two addresses are joined by a single comma with no space,
                            ' customer first and invoice second.
                            strOutputEmail = CustemailAddress & "," & invoiceAddressEmail
                        Else
                            strOutputEmail = String.Empty
                        End If
                    End If
                Else
                    ' With both roles set but no invoice address, the result is empty. The
                    ' customer's own address is not used as a fallback here, unlike in the
                    ' inspection-only branch below.
                    strOutputEmail = String.Empty
                End If
            ElseIf pObjClientParameters.dbInspectionCustomer = True Then
                ' For an inspection customer only, just the establishment's own address is used;
                ' the invoice address found above plays no part.
                Dim CustemailAddress As String = (From est In dc.PI_Establishments Where est.ID = pEstablishment_Id Select est.EMail).FirstOrDefault

                If Not IsValidEmail(CustemailAddress) Then
                    strOutputEmail = String.Empty
                Else
                    strOutputEmail = CustemailAddress
                End If
            ElseIf pObjClientParameters.dbInvoicingCustomer = True Then
                ' For an invoicing customer only, the establishment's own address is never used,
                ' only the invoice address found above.
                If invoiceAddressId > 0 Then
                    Dim invoiceAddressEmail As String = (From InvEst In dc.PI_Establishments Where InvEst.ID = invoiceAddressId Select InvEst.EMail).FirstOrDefault
                    If Not IsValidEmail(invoiceAddressEmail) Then
                        strOutputEmail = String.Empty
                    Else
                        strOutputEmail = invoiceAddressEmail
                    End If
                Else
                    strOutputEmail = String.Empty
                End If
            Else
                ' A client that is neither the inspection customer nor the invoicing customer gets
                ' no recipient.
                strOutputEmail = String.Empty
            End If

            Return strOutputEmail
        Catch ex As Exception
            ' Any failure is logged and returns empty text. Callers treat empty text as "no
            ' valid recipient", the same as an invalid address.
            Logger.ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
End Class
