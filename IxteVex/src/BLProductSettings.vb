Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex
Imports PI.Utilities

''' <summary>
''' One client's settings row, serving both as the WCF data contract and as the business service.
''' Only members marked DataMember cross the wire. The instance methods read only their parameters,
''' never the instance's own properties, so any instance can call them.
''' </summary>
<DataContract()> _
Public Class BLProductSettings
    Inherits BaseBusiness

#Region "Properties"

    ''' <summary>
    ''' Zero sends SaveProductSettings down its creator-id branch, and any other value down its
    ''' modifier-id branch. SaveClientProductParameterSettings ignores this value. It takes the ID
    ''' of the row it finds by client and service type instead.
    ''' </summary>
    Private _dbID As Long
    ''' <summary>
    ''' Nothing means the row has no service type. CheckDuplicateProductSettings looks for such rows
    ''' when given a product of zero or less. SaveClientProductParameterSettings reads .Value from
    ''' it, so that method needs it set.
    ''' </summary>
    Private _dbPIServiceTypeId_PI_tblMasterServiceType As Nullable(Of Integer)
    ''' <summary>
    ''' A plain Integer, so it has no Nothing state. An unset value is 0, and lookups and duplicate
    ''' checks then run for client 0.
    ''' </summary>
    Private _dbClientID_DormeVelClientBasic As Integer
    Private _dbPaymentsRegistration As Nullable(Of Boolean)
    ''' <summary>
    ''' The audit fields from here to _dbModifiedDate are filled only by callers. GetData does not
    ''' load them, so an object read back from the database holds Nothing in all four.
    ''' </summary>
    Private _dbCreatorUserId As Nullable(Of Integer)
    Private _dbCreationDate As Nullable(Of DateTime)
    Private _dbModifierUserId As Nullable(Of Integer)
    ''' <summary>
    ''' Neither save method copies this field, so a value set here is not sent to the data layer by
    ''' this class.
    ''' </summary>
    Private _dbModifiedDate As Nullable(Of DateTime)
    ''' <summary>
    ''' _dbProductName and _dbClientName are filled only by GetData, from the related service type's
    ''' ProductCode and the related client's ClientName. Neither save method writes them back, so
    ''' changing them alters nothing that is stored.
    ''' </summary>
    Private _dbProductName As String
    Private _dbClientName As String
    Private _dbNIFRequired As Nullable(Of Boolean)
    Private _dbNIFValidation As Nullable(Of Boolean)
    Private _dbDefaultNIF As String
    Private _dbPostalCodeManadatory As Nullable(Of Boolean)
    Private _dbRequiredSalesman As Nullable(Of Boolean)
    Private _dbValidateFutureInspection As Nullable(Of Boolean)
    ''' <summary>
    ''' Loaded from and saved to the ValidateScheduleDate column. A Dynamic LINQ filter must still
    ''' use the property spelling, dbValidateSchduleDate.
    ''' </summary>
    Private _dbValidateSchduleDate As Nullable(Of Boolean)
    ''' <summary>
    ''' Stored in the RequiredCertificate column. Because the names differ, a paging filter must
    ''' name dbRequiredCertificateForInspection, not the column.
    ''' </summary>
    Private _dbRequiredCertificateForInspection As Nullable(Of Boolean)
    ''' <summary>
    ''' Stored in the ValidateImportERPId column. GetData maps a null column to False.
    ''' </summary>
    Private _dbValidateImportInspectionERPId As Nullable(Of Boolean)
    ''' <summary>
    ''' _dbCloseInspectionLifecycle and _dbCloseInspection get no constructor default and no
    ''' GetValueOrDefault. A null column loads as Nothing and is saved back as Nothing.
    ''' </summary>
    Private _dbCloseInspectionLifecycle As Nullable(Of Integer)
    Private _dbCloseInspection As String
    ''' <summary>
    ''' Maps to the ID_PI_ImportType column. It is a nullable Long, while the service type and
    ''' client ids are Integer.
    ''' </summary>
    Private _dbImportTypeId As Nullable(Of Long)
    Private _dbSendEmailDistributor As Nullable(Of Boolean)
    ''' <summary>
    ''' A single nullable character, copied unchanged in both directions by GetData and
    ''' SaveClientProductParameterSettings.
    ''' </summary>
    Private _dbDistributorEmailNotifyType As Nullable(Of Char)
    ''' <summary>
    ''' No constructor default and no null replacement in GetData, so Nothing survives a load and
    ''' save round trip.
    ''' </summary>
    Private _dbDistributorEmailNotifyTimings As Nullable(Of DateTime)
    Private _dbSendInspectionReportToAll As Nullable(Of Boolean)
    Private _dbEnableClientPortal As Nullable(Of Boolean)
    Private _dbDistributorCertificateCopy As Nullable(Of Boolean)
    ''' <summary>
    ''' Maps to the CertificateCCEmail column. GetData copies the string unchanged, including null.
    ''' </summary>
    Private _dbCCCertificateEmailID As String
    Private _dbScheduleAlert As Nullable(Of Boolean)
    ''' <summary>
    ''' The CC flags get no constructor default, so a newly built object holds Nothing in them.
    ''' GetData turns a null column into False.
    ''' </summary>
    Private _dbCC_Email As Nullable(Of Boolean)
    Private _dbCC_EmailID As String
    Private _dbCC_Scheduler As Nullable(Of Boolean)
    Private _dbScheduleCreateAlert As Nullable(Of Boolean)
    ''' <summary>
    ''' Maps to the ScheduleCancelAlert column, whose spelling differs from the property
    ''' dbScheduleCanceleAlert.
    ''' </summary>
    Private _dbScheduleCanceleAlert As Nullable(Of Boolean)
    Private _dbReScheduleAlert As Nullable(Of Boolean)
    Private _dbReportGenerationMandatoryQuestion As Nullable(Of Boolean)
    ''' <summary>
    ''' Starts at 0 in the constructor, and GetData also gives 0 for a null column. After a load, 0
    ''' therefore covers both a stored zero and a stored null.
    ''' </summary>
    Private _dbReInspectionRemindDays As Nullable(Of Integer)
    Private _dbIsPrintReceipt As Nullable(Of Boolean)
    ''' <summary>
    ''' _dbCashPrintText and _dbChequePrintText map to the CashDetails and ChequeDetails columns.
    ''' Both save methods copy them.
    ''' </summary>
    Private _dbCashPrintText As String
    Private _dbChequePrintText As String
    Private _dbIsPrintInvoice As Nullable(Of Boolean)
    ''' <summary>
    ''' Not defaulted in the constructor, and GetData maps null to False. Only
    ''' SaveClientProductParameterSettings copies it to the entity.
    ''' </summary>
    Private _dbPrintCertificateOriginalwithDuplicate As Nullable(Of Boolean)
    Private _dbIsFinalizarDisplayInResultScreen As Nullable(Of Boolean)
    Private _dbIsManageCurrentAccountByERP As Nullable(Of Boolean)
    Private _dbOfflineInvoiceEmailContent As String
    Private _dbOfflineInvoiceLetterContent As String
    Private _dbExportExcelFormat As String
    ''' <summary>
    ''' The setter of dbIsAsyncResponse writes both this field and
    ''' _dbIsPrintInvoiceInCompleteScreen. GetData passes a null column through, so both can end up
    ''' Nothing.
    ''' </summary>
    Private _dbIsAsyncResponse As Nullable(Of Boolean)
    ''' <summary>
    ''' Neither save method copies this field, and GetData reaches it only through the
    ''' dbIsAsyncResponse setter. A value set here alone is therefore never stored by this class.
    ''' </summary>
    Private _dbIsPrintInvoiceInCompleteScreen As Nullable(Of Boolean)
    ''' <summary>
    ''' The constructor sets 0, and GetData maps a null column to 0, so a loaded object always has a
    ''' number here.
    ''' </summary>
    Private _dbInvoicePrintingWaitTime As Nullable(Of Integer)
    Private _dbIsTemporaryInvoiceRequired As Nullable(Of Boolean)
    ''' <summary>
    ''' _dbInvoiceCopyEMail and _dbIsInvoiceCopyEMail are among the few invoice fields that both
    ''' save methods copy. GetData passes both through without replacing null.
    ''' </summary>
    Private _dbInvoiceCopyEMail As String
    Private _dbIsInvoiceCopyEMail As Nullable(Of Boolean)
    ''' <summary>
    ''' GetData copies the URL, user name, password and ERP code strings from here to
    ''' _dbERP_CompanyCode unchanged, null included. Only SaveClientProductParameterSettings writes
    ''' them.
    ''' </summary>
    Private _dbInvoiceAPI_URL As String
    Private _dbERP_Customer_URL As String
    Private _dbERP_CurrentAccount_URL As String
    Private _dbUrl_UserName As String
    Private _dbUrl_Password As String
    Private _dbERP_BusinessUnit As String
    Private _dbERP_CompanyCode As String
    ''' <summary>
    ''' The electronic invoicing flags from here to _dbRegisterInCurrentAccount start as False or 0
    ''' on a constructed object. After GetData they may be Nothing, so readers must handle both
    ''' forms.
    ''' </summary>
    Private _dbEnableInvoice As Nullable(Of Boolean)
    ''' <summary>
    ''' _dbID_InvoiceApplicationType and _dbKeyInvoice_DocumentType are integer keys. The
    ''' constructor sets 0, but a null column loads as Nothing.
    ''' </summary>
    Private _dbID_InvoiceApplicationType As Nullable(Of Integer)
    Private _dbInvoice_AppCode As String
    Private _dbKeyInvoice_DocumentType As Nullable(Of Integer)
    Private _dbInvoiceAPIKey As String
    Private _dbIncludeVATValue As Nullable(Of Boolean)
    Private _dbInvoicePrinting As Nullable(Of Boolean)
    Private _dbForceToGenerateInvoice As Nullable(Of Boolean)
    Private _dbRegisterInCurrentAccount As Nullable(Of Boolean)

    ''' <summary>
    ''' A message that omits dbID leaves it 0, because the serializer skips the constructor.
    ''' SaveProductSettings then takes its creator-id branch.
    ''' </summary>
    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' A message without this member leaves it 0, since Integer cannot be Nothing.
    ''' GetExistingRecordbyClientProduct then searches for client 0.
    ''' </summary>
    <DataMember()> _
    Public Property dbClientID_DormeVelClientBasic() As Integer
        Get
            Return _dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Integer)
            _dbClientID_DormeVelClientBasic = value
        End Set
    End Property

    ''' <summary>
    ''' Read with .Value in SaveClientProductParameterSettings, so it must hold a value before that
    ''' call. SaveProductSettings accepts Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbPIServiceTypeId_PI_tblMasterServiceType() As Nullable(Of Integer)
        Get
            Return _dbPIServiceTypeId_PI_tblMasterServiceType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbPIServiceTypeId_PI_tblMasterServiceType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPaymentsRegistration() As Nullable(Of Boolean)
        Get
            Return _dbPaymentsRegistration
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPaymentsRegistration = value
        End Set
    End Property

    ''' <summary>
    ''' Not loaded by GetData. Both save methods pass on whatever the caller puts here.
    ''' </summary>
    <DataMember()> _
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatorUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifierUserId() As Nullable(Of Integer)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifierUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by GetData through the service type association. Assigning it has no stored effect.
    ''' </summary>
    <DataMember()> _
    Public Property dbProductName() As String
        Get
            Return _dbProductName
        End Get
        Set(ByVal value As String)
            _dbProductName = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by GetData from the client association. The save methods do not read it.
    ''' </summary>
    <DataMember()> _
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbNIFRequired() As Nullable(Of Boolean)
        Get
            Return _dbNIFRequired
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbNIFRequired = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbNIFValidation() As Nullable(Of Boolean)
        Get
            Return _dbNIFValidation
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbNIFValidation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDefaultNIF() As String
        Get
            Return _dbDefaultNIF
        End Get
        Set(ByVal value As String)
            _dbDefaultNIF = value
        End Set
    End Property

    ''' <summary>
    ''' Spelled Manadatory in both the property and the entity column, so filters must use this
    ''' exact spelling.
    ''' </summary>
    <DataMember()> _
    Public Property dbPostalCodeManadatory() As Nullable(Of Boolean)
        Get
            Return _dbPostalCodeManadatory
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPostalCodeManadatory = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRequiredSalesman() As Nullable(Of Boolean)
        Get
            Return _dbRequiredSalesman
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbRequiredSalesman = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbValidateFutureInspection() As Nullable(Of Boolean)
        Get
            Return _dbValidateFutureInspection
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbValidateFutureInspection = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbValidateSchduleDate() As Nullable(Of Boolean)
        Get
            Return _dbValidateSchduleDate
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbValidateSchduleDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRequiredCertificateForInspection() As Nullable(Of Boolean)
        Get
            Return _dbRequiredCertificateForInspection
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbRequiredCertificateForInspection = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbValidateImportInspectionERPId() As Nullable(Of Boolean)
        Get
            Return _dbValidateImportInspectionERPId
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbValidateImportInspectionERPId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCloseInspectionLifecycle() As Nullable(Of Integer)
        Get
            Return _dbCloseInspectionLifecycle
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCloseInspectionLifecycle = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCloseInspection() As String
        Get
            Return _dbCloseInspection
        End Get
        Set(ByVal value As String)
            _dbCloseInspection = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbImportTypeId() As Nullable(Of Long)
        Get
            Return _dbImportTypeId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbImportTypeId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSendEmailDistributor() As Nullable(Of Boolean)
        Get
            Return _dbSendEmailDistributor
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbSendEmailDistributor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSendInspectionReportToAll() As Nullable(Of Boolean)
        Get
            Return _dbSendInspectionReportToAll
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbSendInspectionReportToAll = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDistributorEmailNotifyType() As Nullable(Of Char)
        Get
            Return _dbDistributorEmailNotifyType
        End Get
        Set(ByVal value As Nullable(Of Char))
            _dbDistributorEmailNotifyType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDistributorEmailNotifyTimings() As Nullable(Of DateTime)
        Get
            Return _dbDistributorEmailNotifyTimings
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbDistributorEmailNotifyTimings = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEnableClientPortal() As Nullable(Of Boolean)
        Get
            Return _dbEnableClientPortal
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbEnableClientPortal = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDistributorCertificateCopy() As Nullable(Of Boolean)
        Get
            Return _dbDistributorCertificateCopy
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbDistributorCertificateCopy = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCCCertificateEmailID() As String
        Get
            Return _dbCCCertificateEmailID
        End Get
        Set(ByVal value As String)
            _dbCCCertificateEmailID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleAlert() As Nullable(Of Boolean)
        Get
            Return _dbScheduleAlert
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbScheduleAlert = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCC_Email() As Nullable(Of Boolean)
        Get
            Return _dbCC_Email
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbCC_Email = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCC_EmailID() As String
        Get
            Return _dbCC_EmailID
        End Get
        Set(ByVal value As String)
            _dbCC_EmailID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCC_Scheduler() As Nullable(Of Boolean)
        Get
            Return _dbCC_Scheduler
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbCC_Scheduler = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleCreateAlert() As Nullable(Of Boolean)
        Get
            Return _dbScheduleCreateAlert
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbScheduleCreateAlert = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleCanceleAlert() As Nullable(Of Boolean)
        Get
            Return _dbScheduleCanceleAlert
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbScheduleCanceleAlert = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbReScheduleAlert() As Nullable(Of Boolean)
        Get
            Return _dbReScheduleAlert
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbReScheduleAlert = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbReportGenerationMandatoryQuestion() As Nullable(Of Boolean)
        Get
            Return _dbReportGenerationMandatoryQuestion
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbReportGenerationMandatoryQuestion = value
        End Set
    End Property

    ''' <summary>
    ''' The remind-days count is passed through SaveClientProductParameterSettings without range
    ''' checks, so negative numbers reach the data layer unchanged.
    ''' </summary>
    <DataMember()> _
    Public Property dbReInspectionRemindDays() As Nullable(Of Integer)
        Get
            Return _dbReInspectionRemindDays
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbReInspectionRemindDays = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsPrintReceipt() As Nullable(Of Boolean)
        Get
            Return _dbIsPrintReceipt
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsPrintReceipt = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCashPrintText() As String
        Get
            Return _dbCashPrintText
        End Get
        Set(ByVal value As String)
            _dbCashPrintText = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbChequePrintText() As String
        Get
            Return _dbChequePrintText
        End Get
        Set(ByVal value As String)
            _dbChequePrintText = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsPrintInvoice() As Nullable(Of Boolean)
        Get
            Return _dbIsPrintInvoice
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsPrintInvoice = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPrintCertificateOriginalwithDuplicate() As Nullable(Of Boolean)
        Get
            Return _dbPrintCertificateOriginalwithDuplicate
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPrintCertificateOriginalwithDuplicate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsFinalizarDisplayInResultScreen() As Nullable(Of Boolean)
        Get
            Return _dbIsFinalizarDisplayInResultScreen
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsFinalizarDisplayInResultScreen = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsManageCurrentAccountByERP() As Nullable(Of Boolean)
        Get
            Return _dbIsManageCurrentAccountByERP
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsManageCurrentAccountByERP = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbOfflineInvoiceEmailContent() As String
        Get
            Return _dbOfflineInvoiceEmailContent
        End Get
        Set(ByVal value As String)
            _dbOfflineInvoiceEmailContent = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbOfflineInvoiceLetterContent() As String
        Get
            Return _dbOfflineInvoiceLetterContent
        End Get
        Set(ByVal value As String)
            _dbOfflineInvoiceLetterContent = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbExportExcelFormat() As String
        Get
            Return _dbExportExcelFormat
        End Get
        Set(ByVal value As String)
            _dbExportExcelFormat = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsAsyncResponse() As Nullable(Of Boolean)
        Get
            Return _dbIsAsyncResponse
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsAsyncResponse = value
            ' Setting dbIsAsyncResponse also overwrites dbIsPrintInvoiceInCompleteScreen with the
            ' same value. Code that wants the two to differ must assign
            ' dbIsPrintInvoiceInCompleteScreen afterwards. GetData assigns only dbIsAsyncResponse,
            ' so every loaded object holds the same value in both properties. By default the
            ' DataContractSerializer sets members in alphabetical order, so dbIsAsyncResponse is
            ' set before dbIsPrintInvoiceInCompleteScreen. A message that carries the latter keeps
            ' its own value; one that omits it keeps the copied value.
            _dbIsPrintInvoiceInCompleteScreen = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsPrintInvoiceInCompleteScreen() As Nullable(Of Boolean)
        Get
            Return _dbIsPrintInvoiceInCompleteScreen
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsPrintInvoiceInCompleteScreen = value
        End Set
    End Property

    ''' <summary>
    ''' GetData replaces a null column with 0 here, unlike the invoicing integers further down,
    ''' which keep Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbInvoicePrintingWaitTime() As Nullable(Of Integer)
        Get
            Return _dbInvoicePrintingWaitTime
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbInvoicePrintingWaitTime = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsTemporaryInvoiceRequired() As Nullable(Of Boolean)
        Get
            Return _dbIsTemporaryInvoiceRequired
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsTemporaryInvoiceRequired = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceCopyEMail() As String
        Get
            Return _dbInvoiceCopyEMail
        End Get
        Set(ByVal value As String)
            _dbInvoiceCopyEMail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsInvoiceCopyEMail() As Nullable(Of Boolean)
        Get
            Return _dbIsInvoiceCopyEMail
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsInvoiceCopyEMail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceAPI_URL() As String
        Get
            Return _dbInvoiceAPI_URL
        End Get
        Set(ByVal value As String)
            _dbInvoiceAPI_URL = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbERP_Customer_URL() As String
        Get
            Return _dbERP_Customer_URL
        End Get
        Set(ByVal value As String)
            _dbERP_Customer_URL = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbERP_CurrentAccount_URL() As String
        Get
            Return _dbERP_CurrentAccount_URL
        End Get
        Set(ByVal value As String)
            _dbERP_CurrentAccount_URL = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbUrl_UserName() As String
        Get
            Return _dbUrl_UserName
        End Get
        Set(ByVal value As String)
            _dbUrl_UserName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbUrl_Password() As String
        Get
            Return _dbUrl_Password
        End Get
        Set(ByVal value As String)
            _dbUrl_Password = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbERP_BusinessUnit() As String
        Get
            Return _dbERP_BusinessUnit
        End Get
        Set(ByVal value As String)
            _dbERP_BusinessUnit = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbERP_CompanyCode() As String
        Get
            Return _dbERP_CompanyCode
        End Get
        Set(ByVal value As String)
            _dbERP_CompanyCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEnableInvoice() As Nullable(Of Boolean)
        Get
            Return _dbEnableInvoice
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbEnableInvoice = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 on a constructed object, and SaveClientProductParameterSettings sends that 0
    ''' unless the caller changes it.
    ''' </summary>
    <DataMember()> _
    Public Property dbID_InvoiceApplicationType() As Nullable(Of Integer)
        Get
            Return _dbID_InvoiceApplicationType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbID_InvoiceApplicationType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoice_AppCode() As String
        Get
            Return _dbInvoice_AppCode
        End Get
        Set(ByVal value As String)
            _dbInvoice_AppCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbKeyInvoice_DocumentType() As Nullable(Of Integer)
        Get
            Return _dbKeyInvoice_DocumentType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbKeyInvoice_DocumentType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceAPIKey() As String
        Get
            Return _dbInvoiceAPIKey
        End Get
        Set(ByVal value As String)
            _dbInvoiceAPIKey = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIncludeVATValue() As Nullable(Of Boolean)
        Get
            Return _dbIncludeVATValue
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIncludeVATValue = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoicePrinting() As Nullable(Of Boolean)
        Get
            Return _dbInvoicePrinting
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbInvoicePrinting = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbForceToGenerateInvoice() As Nullable(Of Boolean)
        Get
            Return _dbForceToGenerateInvoice
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbForceToGenerateInvoice = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRegisterInCurrentAccount() As Nullable(Of Boolean)
        Get
            Return _dbRegisterInCurrentAccount
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbRegisterInCurrentAccount = value
        End Set
    End Property

    ''' <summary>
    ''' Enumeration of Excel format name
    ''' </summary>
    Public Enum ExportExcelType
        ''' <summary>
        ''' The explicit values start at 1, so a default ExportExcelType of 0 matches neither named
        ''' member.
        ''' </summary>
        GASFORMAT = 1
        ELEVADORFORMAT = 2
    End Enum

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Gives these flags and counters non-null defaults; every other nullable property starts as
    ''' Nothing. Deserialized objects do not get these defaults, because the DataContractSerializer
    ''' creates instances without running constructors, so members missing from a message stay
    ''' Nothing. GetData also overwrites every default it projects: dbEnableInvoice, for example,
    ''' becomes Nothing again when its column is null.
    ''' </summary>
    Public Sub New()
        ' Flags left out of this list, such as dbIsPrintReceipt, dbIsPrintInvoice, dbCC_Email and
        ' the schedule alerts, start as Nothing. They reach the data layer as null unless the
        ' caller sets them.
        dbNIFRequired = False
        dbNIFValidation = False
        dbPaymentsRegistration = False
        dbPostalCodeManadatory = False
        dbRequiredCertificateForInspection = False
        dbRequiredSalesman = False
        dbValidateFutureInspection = False
        dbValidateImportInspectionERPId = False
        dbValidateSchduleDate = False
        dbSendEmailDistributor = False
        dbSendInspectionReportToAll = False
        dbEnableClientPortal = False
        dbDistributorCertificateCopy = False
        dbReportGenerationMandatoryQuestion = False
        ' The two counters below start at 0 rather than Nothing, so a new object already carries a
        ' number for the re-inspection reminder and the invoice printing wait.
        dbReInspectionRemindDays = 0
        dbIsFinalizarDisplayInResultScreen = False
        dbIsManageCurrentAccountByERP = False
        dbInvoicePrintingWaitTime = 0
        dbIsTemporaryInvoiceRequired = False
        dbIsInvoiceCopyEMail = False
        ' The invoicing flags and the two invoicing ids below start at False or 0. A freshly
        ' constructed object passed to SaveClientProductParameterSettings therefore writes those
        ' values rather than null.
        dbEnableInvoice = False
        dbIncludeVATValue = False
        dbInvoicePrinting = False
        dbForceToGenerateInvoice = False
        dbRegisterInCurrentAccount = False
        dbID_InvoiceApplicationType = 0
        dbKeyInvoice_DocumentType = 0
    End Sub

#End Region

#Region " Save Methods"


    ''' <summary>
    ''' Copies into a new entity only the identity, payment, receipt, audit, invoice printing and
    ''' invoice copy e-mail fields. NIF, validation, alert, certificate, ERP and electronic
    ''' invoicing fields are not copied, so they reach the data layer at the entity's defaults.
    ''' SaveClientProductParameterSettings is the method that copies the full set.
    ''' </summary>
    Public Function SaveProductSettings(ByVal productSettings As BLProductSettings) As Long
        ' Any failure while copying or saving leaves through the Catch below.
        Try
            Dim pqProductSettings As New PI_ProductSetting()
            ' The incoming dbID picks the record here. Unlike SaveClientProductParameterSettings,
            ' this method does no lookup by client and service type.
            pqProductSettings.ID = productSettings.dbID
            ' Nothing is accepted here. Unlike SaveClientProductParameterSettings, this method
            ' never reads .Value.
            pqProductSettings.PIServiceTypeId_PI_tblMasterserviceType = productSettings.dbPIServiceTypeId_PI_tblMasterServiceType
            pqProductSettings.ClientID_DormeVelClientBasic = productSettings.dbClientID_DormeVelClientBasic
            pqProductSettings.PaymentsRegistration = productSettings.dbPaymentsRegistration
            ' The receipt flag and its two texts are copied together. The texts land in the
            ' CashDetails and ChequeDetails columns.
            pqProductSettings.IsPrintReceipt = productSettings.dbIsPrintReceipt
            pqProductSettings.CashDetails = productSettings.dbCashPrintText
            pqProductSettings.ChequeDetails = productSettings.dbChequePrintText
            pqProductSettings.CreatorUserId = productSettings.dbCreatorUserId
            pqProductSettings.CreationDate = productSettings.dbCreationDate
            pqProductSettings.ModifierUserId = productSettings.dbModifierUserId
            pqProductSettings.IsPrintInvoice = productSettings.dbIsPrintInvoice
            ' IsAsyncResponse is copied, but the paired dbIsPrintInvoiceInCompleteScreen is not,
            ' so only the former reaches the entity.
            pqProductSettings.IsAsyncResponse = productSettings.dbIsAsyncResponse
            pqProductSettings.InvoicePrintingWaitTime = productSettings.dbInvoicePrintingWaitTime
            pqProductSettings.IsTemporaryInvoiceRequired = productSettings.dbIsTemporaryInvoiceRequired
            pqProductSettings.InvoiceCopyEMail = productSettings.dbInvoiceCopyEMail
            pqProductSettings.IsInvoiceCopyEMail = productSettings.dbIsInvoiceCopyEMail
            ' The branch depends on ID alone. An incoming dbID of 0 sets the creator id, and a
            ' dbID of 7 sets the modifier id.
            If pqProductSettings.ID = 0 Then
                pqProductSettings.CreatorUserId = productSettings.dbCreatorUserId
            Else
                pqProductSettings.ModifierUserId = productSettings.dbModifierUserId
            End If
            ' Returns the data layer's Long unchanged. SaveClientProductParameterSettings ends
            ' with the same call, so both save paths share one write routine.
            Return New DLProductSettings().SaveProductSettings(pqProductSettings)
        Catch ex As Exception
            ' The exception is rethrown unchanged, so callers see the same type the data layer
            ' raised.
            Throw ex
        End Try
    End Function

#End Region

#Region "Delete methods"
    ''' <summary>
    ''' Passes the id straight to the data layer and returns its result. No existence or duplicate
    ''' check is made at this level.
    ''' </summary>
    Public Function DeleteProductSetting(ByVal id As Long) As Boolean
        Dim dlProductSettings As New DLProductSettings
        ' The Boolean comes straight from the data layer. This layer adds no meaning to True or
        ' False.
        Return dlProductSettings.DeleteProductSetting(id)
    End Function
#End Region

#Region "Get methods"
    ''' <summary>
    ''' Returns one page of settings and sets recordCount to the total number of matching rows, not
    ''' to the size of the returned page. An empty or null filter pages over every row.
    ''' </summary>
    Public Function GetProductSettingsPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLProductSettings)
        ' Each branch below assigns this list, so the method returns a list, possibly empty,
        ' rather than Nothing. The start index is an Integer product, and Visual Basic checks
        ' integer overflow by default, so a product above Integer.MaxValue throws
        ' OverflowException before any query runs.
        Dim productSettingsData As List(Of BLProductSettings)

        ' pageIndex is zero-based. Page 2 with a page size of 20 skips 40 rows and returns rows 41
        ' to 60. A page index past the end returns an empty list, not an error.
        Dim startIndex As Integer = pageIndex * pageSize
        ' In Visual Basic, = treats Nothing and an empty string as equal, so a null filter also
        ' takes this unfiltered branch.
        If filterCondition = [String].Empty Then
            ' Without a filter, the count and the paging run on the table entity before
            ' projection. Only the rows taken for the page are projected.
            recordCount = DLProductSettings.GetAllProductSettings.Count()
            ' The count and the page come from two separate calls to GetAllProductSettings. With a
            ' page size of 0, Take returns an empty list while recordCount still holds the full
            ' row count.
            productSettingsData = GetData(DLProductSettings.GetAllProductSettings.Skip(startIndex).Take(pageSize)).ToList()
        Else
            ' The filter is a Dynamic LINQ expression parsed against BLProductSettings, not the
            ' table entity. It must use the db-prefixed property names, e.g.
            ' dbClientID_DormeVelClientBasic = 5. A malformed expression throws a parse exception
            ' from Where. The count and the page are separate queries.
            recordCount = GetData(DLProductSettings.GetAllProductSettings()).Where(filterCondition).Count()
            ' Skip and Take apply after the filter, so page numbers refer to the filtered rows and
            ' agree with recordCount.
            productSettingsData = GetData(DLProductSettings.GetAllProductSettings()).Where(filterCondition).Skip(startIndex).Take(pageSize).ToList()
        End If
        ' The list holds at most pageSize objects, each built by GetData.
        Return productSettingsData
    End Function

    ''' <summary>
    ''' Builds a query rather than a list. LINQ to SQL translates the projection to SQL and runs it
    ''' only when the result is enumerated, so callers can add Where, Skip and Take before anything
    ''' is read. Columns read through GetValueOrDefault never come back as Nothing. The rest,
    ''' including the electronic invoicing and ERP settings, pass nulls through. Creator, creation
    ''' date, modifier and modified date are not projected, so loaded objects hold Nothing in those
    ''' four properties.
    ''' </summary>
    Private Shared Function GetData(pqProductSettings As IQueryable(Of PI_ProductSetting)) As IQueryable(Of BLProductSettings)
        ' Some column names differ from the property names they feed: RequiredCertificate,
        ' ValidateImportERPId, ValidateScheduleDate, ID_PI_ImportType, CashDetails, ChequeDetails,
        ' CertificateCCEmail and ScheduleCancelAlert. Dynamic LINQ filters applied to this query
        ' must use the db-prefixed property names. Each object is built with New, so the
        ' constructor defaults are set first and then overwritten by the projected values.
        ' Assigning dbIsAsyncResponse also fills dbIsPrintInvoiceInCompleteScreen.
        Return From a In pqProductSettings _
               Select New BLProductSettings() With _
               {
                   .dbID = a.ID, _
                   .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterserviceType, _
                   .dbClientID_DormeVelClientBasic = a.ClientID_DormeVelClientBasic, _
                   .dbProductName = a.PI_TblMasterServiceType.ProductCode, _
                   .dbClientName = a.DormeVelClientBasic.ClientName, _
                   .dbDefaultNIF = a.DefaultNIF, _
                   .dbNIFRequired = a.NIFRequired.GetValueOrDefault(False), _
                   .dbNIFValidation = a.NIFValidation.GetValueOrDefault(False), _
                   .dbPaymentsRegistration = a.PaymentsRegistration.GetValueOrDefault(False), _
                   .dbIsPrintReceipt = a.IsPrintReceipt.GetValueOrDefault(False), _
                   .dbIsPrintInvoice = a.IsPrintInvoice.GetValueOrDefault(False), _
                   .dbCashPrintText = a.CashDetails, _
                   .dbChequePrintText = a.ChequeDetails, _
                   .dbPostalCodeManadatory = a.PostalCodeManadatory.GetValueOrDefault(False), _
                   .dbRequiredCertificateForInspection = a.RequiredCertificate.GetValueOrDefault(False), _
                   .dbRequiredSalesman = a.RequiredSalesman.GetValueOrDefault(False), _
                   .dbValidateFutureInspection = a.ValidateFutureInspection.GetValueOrDefault(False), _
                   .dbValidateImportInspectionERPId = a.ValidateImportERPId.GetValueOrDefault(False), _
                   .dbValidateSchduleDate = a.ValidateScheduleDate.GetValueOrDefault(False), _
                   .dbCloseInspection = a.CloseInspection, _
                   .dbCloseInspectionLifecycle = a.CloseInspectionLifecycle, _
                   .dbImportTypeId = a.ID_PI_ImportType, _
                   .dbSendEmailDistributor = a.SendEmailDistributor.GetValueOrDefault(False), _
                   .dbDistributorEmailNotifyTimings = a.DistributorEmailNotifyTimings, _
                   .dbDistributorEmailNotifyType = a.DistributorEmailNotifyType, _
                   .dbSendInspectionReportToAll = a.SendInspectionReportToAll.GetValueOrDefault(False), _
                   .dbCCCertificateEmailID = a.CertificateCCEmail, _
                   .dbEnableClientPortal = a.EnableClientPortal.GetValueOrDefault(False), _
                   .dbDistributorCertificateCopy = a.DistributorCertificateCopy.GetValueOrDefault(False), _
                   .dbCC_Email = a.CC_Email.GetValueOrDefault(False), _
                   .dbCC_EmailID = a.CC_EmailID, _
                   .dbCC_Scheduler = a.CC_Scheduler.GetValueOrDefault(False), _
                   .dbReScheduleAlert = a.ReScheduleAlert.GetValueOrDefault(False), _
                   .dbScheduleAlert = a.ScheduleAlert.GetValueOrDefault(False), _
                   .dbScheduleCanceleAlert = a.ScheduleCancelAlert.GetValueOrDefault(False), _
                   .dbScheduleCreateAlert = a.ScheduleCreateAlert.GetValueOrDefault(False), _
                   .dbReportGenerationMandatoryQuestion = a.ReportGenerationMandatoryQuestion.GetValueOrDefault(False), _
                   .dbReInspectionRemindDays = a.ReInspectionRemindDays.GetValueOrDefault(0), _
                   .dbPrintCertificateOriginalwithDuplicate = a.PrintCertificateOriginalWithDuplicate.GetValueOrDefault(False), _
                    .dbIsFinalizarDisplayInResultScreen = a.IsFinalizarDisplayInResultScreen.GetValueOrDefault(False), _
                    .dbIsManageCurrentAccountByERP = a.IsManageCurrentAccountByERP.GetValueOrDefault(False), _
                   .dbOfflineInvoiceLetterContent = a.OfflineInvoiceLetterContent, _
                   .dbOfflineInvoiceEmailContent = a.OfflineInvoiceEmailContent, _
                   .dbExportExcelFormat = a.ExportExcelFormat, _
                   .dbIsAsyncResponse = a.IsAsyncResponse, _
                   .dbInvoicePrintingWaitTime = a.InvoicePrintingWaitTime.GetValueOrDefault(0), _
                   .dbIsTemporaryInvoiceRequired = a.IsTemporaryInvoiceRequired.GetValueOrDefault(False), _
                   .dbInvoiceCopyEMail = a.InvoiceCopyEMail, _
                   .dbIsInvoiceCopyEMail = a.IsInvoiceCopyEMail, _
                   .dbInvoiceAPI_URL = a.InvoiceAPI_URL, _
                   .dbERP_Customer_URL = a.ERP_Customer_URL, _
                   .dbERP_CurrentAccount_URL = a.ERP_CurrentAccount_URL, _
                   .dbUrl_UserName = a.Url_UserName, _
                   .dbUrl_Password = a.Url_Password, _
                   .dbERP_BusinessUnit = a.ERP_BusinessUnit, _
                   .dbERP_CompanyCode = a.ERP_CompanyCode, _
                   .dbEnableInvoice = a.EnableInvoice, _
                   .dbID_InvoiceApplicationType = a.ID_InvoiceApplicationType, _
                   .dbInvoice_AppCode = a.Invoice_AppCode, _
                   .dbKeyInvoice_DocumentType = a.KeyInvoice_DocumentType, _
                   .dbInvoiceAPIKey = a.InvoiceAPIKey, _
                   .dbIncludeVATValue = a.IncludeVATValue, _
                   .dbInvoicePrinting = a.InvoicePrinting, _
                   .dbForceToGenerateInvoice = a.ForceToGenerateInvoice, _
                   .dbRegisterInCurrentAccount = a.RegisterInCurrentAccount _
               }
    End Function
#End Region

#Region "Check for duplicate methods"
    ''' <summary>
    ''' Returns True when no matching row exists, so the client and service type pair is free to
    ''' use, and False when a duplicate is found. A row matches on client and service type, and a
    ''' product of zero or less matches only rows with no service type. A positive id leaves that
    ''' row out: checking record 10 for client 5 and product 3 counts only other rows for that pair.
    ''' An id of zero or less counts every matching row.
    ''' </summary>
    Public Function CheckDuplicateProductSettings(ByVal id As Long, ByVal client As Integer, ByVal product As Integer) As Boolean
        ' Count is set by one of the two branches below before it is compared.
        Dim Count As Integer
        ' Opens its own data context here rather than going through DLProductSettings.
        Dim DLC As BrareVio = New BrareVio()

        ' Only a query is built at this point. Nothing runs against the database until Count is
        ' called.
        Dim lst = From g In DLC.PI_ProductSettings _
                 Where g.ClientID_DormeVelClientBasic = client

        ' Example: product 3 keeps rows for service type 3, while product 0 or -1 keeps only rows
        ' with no service type.
        If product > 0 Then
            lst = lst.Where(Function(a) a.PIServiceTypeId_PI_tblMasterserviceType = product)
        Else
            ' The null case needs Is Nothing, which LINQ to SQL turns into IS NULL. An equality
            ' test against a NULL column is never true in SQL, so the branch above would find
            ' nothing here.
            lst = lst.Where(Function(a) a.PIServiceTypeId_PI_tblMasterserviceType Is Nothing)
        End If

        ' With id 10, row 10 is left out, so an edit that keeps its own client and service type is
        ' not reported as a duplicate.
        If id > 0 Then
            Count = (From a In lst
                     Where a.ID <> id
                     Select a).Count()
        Else
            ' With id 0, for example a record not yet saved, every row for the pair counts.
            Count = (From a In lst
                     Select a).Count()
        End If

        ' A count of 1 or more returns False. For client 5 with product 3 and one other matching
        ' row, the result is False.
        If Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Client Portal Calculation Settings"
    ''' <summary>
    ''' Get the Existing Record by the Equipment and Client
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetExistingRecordbyClientProduct(ByVal clientId As Integer, ByVal productId As Integer) As IQueryable(Of PI_ProductSetting)
        ' The nullable service type column is compared by SQL equality, so rows with no service
        ' type never match. A productId of 0 finds only rows whose stored service type is 0. This
        ' differs from CheckDuplicateProductSettings, which maps zero or less to rows without a
        ' service type. The result is a deferred query, so each caller's FirstOrDefault issues its
        ' own database call.
        Return From a In DLProductSettings.GetAllProductSettings() _
              Where (a.ClientID_DormeVelClientBasic = clientId) AndAlso (a.PIServiceTypeId_PI_tblMasterserviceType = productId) _
              Select a Order By a.ClientID_DormeVelClientBasic
    End Function

    ''' <summary>
    ''' Get the Existing record by the Client and Equipment Category Id
    ''' </summary>
    ''' <param name="clientId">Reference of the Client Manies ID</param>
    ''' <param name="productId">Reference of the Product ID</param>
    ''' <returns>Object of the BL Product Settings</returns>
    ''' <remarks></remarks>
    Public Function GetProductSettingsbyClientProduct(ByVal clientId As Integer, ByVal productId As Integer) As BLProductSettings
        ' Returns Nothing when the client has no settings for that service type. The result is a
        ' plain object, so changes to it are stored only when it is passed to a save method.
        Dim bpTempSetting = GetData(GetExistingRecordbyClientProduct(clientId, productId)).FirstOrDefault
        ' The object comes from GetData, so its four audit properties are Nothing. A caller that
        ' saves it back must set the creator or modifier id itself.
        Return bpTempSetting
    End Function

    ''' <summary>
    ''' Save the Client and equipment Reference parameter Setting
    ''' </summary>
    ''' <param name="productSettings">Object of the Product setting Business Object </param>
    ''' <returns>Id of the Record created/Updated</returns>
    ''' <remarks></remarks>
    Public Function SaveClientProductParameterSettings(ByVal productSettings As BLProductSettings) As Long
        ' An InvalidOperationException from a missing service type also passes through the Catch
        ' below to the caller.
        Try
            ' Values are copied into this new entity field by field. existingSettings is used only
            ' for its ID.
            Dim pqProductSettings As New PI_ProductSetting()
            ' Value throws InvalidOperationException when
            ' dbPIServiceTypeId_PI_tblMasterServiceType is Nothing. A service type is therefore
            ' required, and settings without one cannot be saved through this method.
            Dim existingSettings As PI_ProductSetting = GetExistingRecordbyClientProduct(productSettings.dbClientID_DormeVelClientBasic,
                                                                                         productSettings.dbPIServiceTypeId_PI_tblMasterServiceType.Value).FirstOrDefault()

            ' Every settings field is copied here, including electronic invoicing and ERP values.
            ' Each is passed to the data layer as it stands, so a property left at Nothing or at
            ' its constructor default is sent that way rather than keeping the stored value.
            pqProductSettings.PIServiceTypeId_PI_tblMasterserviceType = productSettings.dbPIServiceTypeId_PI_tblMasterServiceType
            ' The client id is sent as given. Together with the service type, it is the key the
            ' lookup above used.
            pqProductSettings.ClientID_DormeVelClientBasic = productSettings.dbClientID_DormeVelClientBasic
            pqProductSettings.PaymentsRegistration = productSettings.dbPaymentsRegistration
            ' The creator id, creation date and modifier id are copied as they stand. For an
            ' object that came from GetProductSettingsbyClientProduct they are Nothing unless the
            ' caller set them.
            pqProductSettings.CreatorUserId = productSettings.dbCreatorUserId
            pqProductSettings.CreationDate = productSettings.dbCreationDate
            pqProductSettings.ModifierUserId = productSettings.dbModifierUserId

            ' The NIF fields are written only by this method. SaveProductSettings leaves them at
            ' the entity's defaults.
            pqProductSettings.DefaultNIF = productSettings.dbDefaultNIF
            pqProductSettings.NIFRequired = productSettings.dbNIFRequired
            pqProductSettings.NIFValidation = productSettings.dbNIFValidation

            pqProductSettings.PaymentsRegistration = productSettings.dbPaymentsRegistration
            pqProductSettings.IsPrintReceipt = productSettings.dbIsPrintReceipt
            pqProductSettings.CashDetails = productSettings.dbCashPrintText
            pqProductSettings.ChequeDetails = productSettings.dbChequePrintText
            pqProductSettings.IsPrintInvoice = productSettings.dbIsPrintInvoice
            ' Only this method copies PrintCertificateOriginalWithDuplicate. A constructed object
            ' carries Nothing here unless it is set.
            pqProductSettings.PrintCertificateOriginalWithDuplicate = productSettings.dbPrintCertificateOriginalwithDuplicate
            pqProductSettings.PostalCodeManadatory = productSettings.dbPostalCodeManadatory
            ' The property dbRequiredCertificateForInspection feeds the RequiredCertificate
            ' column. The name mismatch mirrors the one in GetData.
            pqProductSettings.RequiredCertificate = productSettings.dbRequiredCertificateForInspection
            pqProductSettings.RequiredSalesman = productSettings.dbRequiredSalesman

            pqProductSettings.ValidateFutureInspection = productSettings.dbValidateFutureInspection
            pqProductSettings.ValidateImportERPId = productSettings.dbValidateImportInspectionERPId
            pqProductSettings.ValidateScheduleDate = productSettings.dbValidateSchduleDate
            ' CloseInspectionLifecycle and CloseInspection pass through without defaults, so
            ' Nothing is written as null.
            pqProductSettings.CloseInspectionLifecycle = productSettings.dbCloseInspectionLifecycle
            pqProductSettings.CloseInspection = productSettings.dbCloseInspection
            pqProductSettings.ID_PI_ImportType = productSettings.dbImportTypeId
            pqProductSettings.SendEmailDistributor = productSettings.dbSendEmailDistributor
            pqProductSettings.DistributorEmailNotifyTimings = productSettings.dbDistributorEmailNotifyTimings
            ' A single nullable character, copied without checks.
            pqProductSettings.DistributorEmailNotifyType = productSettings.dbDistributorEmailNotifyType
            pqProductSettings.SendInspectionReportToAll = productSettings.dbSendInspectionReportToAll
            pqProductSettings.EnableClientPortal = productSettings.dbEnableClientPortal
            pqProductSettings.DistributorCertificateCopy = productSettings.dbDistributorCertificateCopy
            pqProductSettings.CertificateCCEmail = productSettings.dbCCCertificateEmailID
            pqProductSettings.CC_Email = productSettings.dbCC_Email
            pqProductSettings.CC_EmailID = productSettings.dbCC_EmailID
            pqProductSettings.CC_Scheduler = productSettings.dbCC_Scheduler

            pqProductSettings.ReScheduleAlert = productSettings.dbReScheduleAlert
            pqProductSettings.ScheduleAlert = productSettings.dbScheduleAlert
            pqProductSettings.ScheduleCancelAlert = productSettings.dbScheduleCanceleAlert
            pqProductSettings.ScheduleCreateAlert = productSettings.dbScheduleCreateAlert
            pqProductSettings.ReportGenerationMandatoryQuestion = productSettings.dbReportGenerationMandatoryQuestion
            ' The reminder day count is sent as given. An object built by GetData carries 0 for a
            ' stored null.
            pqProductSettings.ReInspectionRemindDays = productSettings.dbReInspectionRemindDays
            pqProductSettings.IsFinalizarDisplayInResultScreen = productSettings.dbIsFinalizarDisplayInResultScreen
            pqProductSettings.IsManageCurrentAccountByERP = productSettings.dbIsManageCurrentAccountByERP

            'Common Settings for All Region(Do Not Identify the Region Exclusive Settings)
            pqProductSettings.OfflineInvoiceEmailContent = productSettings.dbOfflineInvoiceEmailContent
            pqProductSettings.OfflineInvoiceLetterContent = productSettings.dbOfflineInvoiceLetterContent
            pqProductSettings.ExportExcelFormat = productSettings.dbExportExcelFormat
            ' Only IsAsyncResponse is written. dbIsPrintInvoiceInCompleteScreen has no column
            ' assignment in this method.
            pqProductSettings.IsAsyncResponse = productSettings.dbIsAsyncResponse
            pqProductSettings.InvoicePrintingWaitTime = productSettings.dbInvoicePrintingWaitTime
            pqProductSettings.IsTemporaryInvoiceRequired = productSettings.dbIsTemporaryInvoiceRequired
            pqProductSettings.InvoiceCopyEMail = productSettings.dbInvoiceCopyEMail
            pqProductSettings.IsInvoiceCopyEMail = productSettings.dbIsInvoiceCopyEMail
            ' The URL, credential and ERP code strings from here to ERP_CompanyCode are copied
            ' verbatim, so an empty or Nothing value replaces whatever was stored before.
            pqProductSettings.InvoiceAPI_URL = productSettings.dbInvoiceAPI_URL
            pqProductSettings.ERP_Customer_URL = productSettings.dbERP_Customer_URL
            pqProductSettings.ERP_CurrentAccount_URL = productSettings.dbERP_CurrentAccount_URL
            pqProductSettings.Url_UserName = productSettings.dbUrl_UserName
            pqProductSettings.Url_Password = productSettings.dbUrl_Password
            pqProductSettings.ERP_BusinessUnit = productSettings.dbERP_BusinessUnit
            pqProductSettings.ERP_CompanyCode = productSettings.dbERP_CompanyCode
            ' On a constructed object the invoicing flags start as False. On an object loaded by
            ' GetData they may be Nothing and are written back as null.
            pqProductSettings.EnableInvoice = productSettings.dbEnableInvoice
            pqProductSettings.ID_InvoiceApplicationType = productSettings.dbID_InvoiceApplicationType
            pqProductSettings.Invoice_AppCode = productSettings.dbInvoice_AppCode
            pqProductSettings.KeyInvoice_DocumentType = productSettings.dbKeyInvoice_DocumentType
            pqProductSettings.InvoiceAPIKey = productSettings.dbInvoiceAPIKey
            pqProductSettings.IncludeVATValue = productSettings.dbIncludeVATValue
            pqProductSettings.InvoicePrinting = productSettings.dbInvoicePrinting
            pqProductSettings.ForceToGenerateInvoice = productSettings.dbForceToGenerateInvoice
            pqProductSettings.RegisterInCurrentAccount = productSettings.dbRegisterInCurrentAccount

            ' The existing record's ID, not the incoming dbID, decides between the new-record case
            ' (ID 0) and an update. This makes the save an upsert keyed on client and service
            ' type.
            If existingSettings Is Nothing Then
                ' Example: client 5 with service type 3 and no stored row gives ID 0 and a creator
                ' id. The incoming dbID plays no part.
                pqProductSettings.ID = 0
                pqProductSettings.CreatorUserId = productSettings.dbCreatorUserId
            Else
                ' If row 12 holds client 5 and service type 3, ID becomes 12 even when the
                ' incoming dbID is 40.
                pqProductSettings.ID = existingSettings.ID
                pqProductSettings.ModifierUserId = productSettings.dbModifierUserId
            End If

            ' Returns the data layer's Long result, the same call that SaveProductSettings makes.
            Return New DLProductSettings().SaveProductSettings(pqProductSettings)
        Catch ex As Exception
            ' Rethrown without logging or wrapping, as in SaveProductSettings.
            Throw ex
        End Try
    End Function
#End Region

End Class
