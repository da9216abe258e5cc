Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ProductSettings")>  _
Public Class PI_ProductSetting
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ClientID_DormeVelClientBasic As Integer
	
	Private _PIServiceTypeId_PI_tblMasterserviceType As System.Nullable(Of Integer)
	
	Private _PaymentsRegistration As System.Nullable(Of Boolean)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _NIFRequired As System.Nullable(Of Boolean)
	
	Private _NIFValidation As System.Nullable(Of Boolean)
	
	Private _DefaultNIF As String
	
	Private _PostalCodeManadatory As System.Nullable(Of Boolean)
	
	Private _RequiredSalesman As System.Nullable(Of Boolean)
	
	Private _ValidateScheduleDate As System.Nullable(Of Boolean)
	
	Private _RequiredCertificate As System.Nullable(Of Boolean)
	
	Private _ValidateFutureInspection As System.Nullable(Of Boolean)
	
	Private _ValidateImportERPId As System.Nullable(Of Boolean)
	
	Private _CloseInspectionLifecycle As System.Nullable(Of Integer)
	
	Private _CloseInspection As String
	
	Private _ID_PI_ImportType As System.Nullable(Of Long)
	
	Private _SendEmailDistributor As System.Nullable(Of Boolean)
	
	Private _DistributorEmailNotifyType As System.Nullable(Of Char)
	
	Private _DistributorEmailNotifyTimings As System.Nullable(Of Date)
	
	Private _SendInspectionReportToAll As System.Nullable(Of Boolean)
	
	Private _EnableClientPortal As System.Nullable(Of Boolean)
	
	Private _DistributorCertificateCopy As System.Nullable(Of Boolean)
	
	Private _CertificateCCEmail As String
	
	Private _ScheduleAlert As System.Nullable(Of Boolean)
	
	Private _CC_Email As System.Nullable(Of Boolean)
	
	Private _CC_EmailID As String
	
	Private _CC_Scheduler As System.Nullable(Of Boolean)
	
	Private _ScheduleCreateAlert As System.Nullable(Of Boolean)
	
	Private _ReScheduleAlert As System.Nullable(Of Boolean)
	
	Private _ScheduleCancelAlert As System.Nullable(Of Boolean)
	
	Private _ReportGenerationMandatoryQuestion As System.Nullable(Of Boolean)
	
	Private _ReInspectionRemindDays As System.Nullable(Of Integer)
	
	Private _IsPrintReceipt As System.Nullable(Of Boolean)
	
	Private _CashDetails As String
	
	Private _ChequeDetails As String
	
	Private _IsPrintInvoice As System.Nullable(Of Boolean)
	
	Private _PrintCertificateOriginalWithDuplicate As System.Nullable(Of Boolean)
	
	Private _IsCustomerSatisfaction As System.Nullable(Of Boolean)
	
	Private _IsFinalizarDisplayInResultScreen As System.Nullable(Of Boolean)
	
	Private _IsManageCurrentAccountByERP As System.Nullable(Of Boolean)
	
	Private _OfflineInvoiceEmailContent As String
	
	Private _OfflineInvoiceLetterContent As String
	
	Private _ExportExcelFormat As String
	
	Private _IsPrintInvoiceInCompleteScreen As System.Nullable(Of Boolean)
	
	Private _InvoicePrintingWaitTime As System.Nullable(Of Integer)
	
	Private _IsTemporaryInvoiceRequired As System.Nullable(Of Boolean)
	
	Private _InvoiceAPI_URL As String
	
	Private _ERP_Customer_URL As String
	
	Private _ERP_CurrentAccount_URL As String
	
	Private _Url_UserName As String
	
	Private _Url_Password As String
	
	Private _ERP_BusinessUnit As String
	
	Private _ERP_CompanyCode As String
	
	Private _EnableInvoice As System.Nullable(Of Boolean)
	
	Private _ID_InvoiceApplicationType As System.Nullable(Of Integer)
	
	Private _Invoice_AppCode As String
	
	Private _KeyInvoice_DocumentType As System.Nullable(Of Integer)
	
	Private _InvoiceAPIKey As String
	
	Private _IncludeVATValue As System.Nullable(Of Boolean)
	
	Private _InvoicePrinting As System.Nullable(Of Boolean)
	
	Private _IsAsyncResponse As System.Nullable(Of Boolean)
	
	Private _ForceToGenerateInvoice As System.Nullable(Of Boolean)
	
	Private _RegisterInCurrentAccount As System.Nullable(Of Boolean)
	
	Private _IsInvoiceCopyEMail As System.Nullable(Of Boolean)
	
	Private _CertificatePrintingSendEmail As String
	
	Private _InvoiceCopyEMail As String
	
	Private _InvoicePrintingTemplate As String
	
	Private _IsInvoiceReceiptSendEmailByiPad As System.Nullable(Of Boolean)
	
	Private _GoogleMapAPIKey As String
	
	Private _IsQRCodePrint As System.Nullable(Of Boolean)
	
	Private _LockBufferDays As System.Nullable(Of Integer)
	
	Private _DormeVelClientBasic As Global.System.Data.Linq.EntityRef(Of DormeVelClientBasic)
	
	Private _PI_ImportType As Global.System.Data.Linq.EntityRef(Of PI_ImportType)
	
	Private _PI_TblMasterServiceType As Global.System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelClientBasic = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelClientBasic))
		Me._PI_ImportType = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_ImportType))
		Me._PI_TblMasterServiceType = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_TblMasterServiceType))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int NOT NULL")>  _
	Public Property ClientID_DormeVelClientBasic As Integer
		Get
			Return Me._ClientID_DormeVelClientBasic
		End Get
		Set
			If ((Me._ClientID_DormeVelClientBasic = value)  _
						= false) Then
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ClientID_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_tblMasterserviceType", DbType:="Int")>  _
	Public Property PIServiceTypeId_PI_tblMasterserviceType As System.Nullable(Of Integer)
		Get
			Return Me._PIServiceTypeId_PI_tblMasterserviceType
		End Get
		Set
			If (Me._PIServiceTypeId_PI_tblMasterserviceType.Equals(value) = false) Then
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_tblMasterserviceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_tblMasterserviceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PaymentsRegistration", DbType:="Bit")>  _
	Public Property PaymentsRegistration As System.Nullable(Of Boolean)
		Get
			Return Me._PaymentsRegistration
		End Get
		Set
			If (Me._PaymentsRegistration.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PaymentsRegistration = value
				Me.SendPropertyChanged("PaymentsRegistration")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIFRequired", DbType:="Bit")>  _
	Public Property NIFRequired As System.Nullable(Of Boolean)
		Get
			Return Me._NIFRequired
		End Get
		Set
			If (Me._NIFRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NIFRequired = value
				Me.SendPropertyChanged("NIFRequired")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIFValidation", DbType:="Bit")>  _
	Public Property NIFValidation As System.Nullable(Of Boolean)
		Get
			Return Me._NIFValidation
		End Get
		Set
			If (Me._NIFValidation.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NIFValidation = value
				Me.SendPropertyChanged("NIFValidation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DefaultNIF", DbType:="VarChar(50)")>  _
	Public Property DefaultNIF As String
		Get
			Return Me._DefaultNIF
		End Get
		Set
			If (String.Equals(Me._DefaultNIF, value) = false) Then
				Me.SendPropertyChanging
				Me._DefaultNIF = value
				Me.SendPropertyChanged("DefaultNIF")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PostalCodeManadatory", DbType:="Bit")>  _
	Public Property PostalCodeManadatory As System.Nullable(Of Boolean)
		Get
			Return Me._PostalCodeManadatory
		End Get
		Set
			If (Me._PostalCodeManadatory.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PostalCodeManadatory = value
				Me.SendPropertyChanged("PostalCodeManadatory")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RequiredSalesman", DbType:="Bit")>  _
	Public Property RequiredSalesman As System.Nullable(Of Boolean)
		Get
			Return Me._RequiredSalesman
		End Get
		Set
			If (Me._RequiredSalesman.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RequiredSalesman = value
				Me.SendPropertyChanged("RequiredSalesman")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidateScheduleDate", DbType:="Bit")>  _
	Public Property ValidateScheduleDate As System.Nullable(Of Boolean)
		Get
			Return Me._ValidateScheduleDate
		End Get
		Set
			If (Me._ValidateScheduleDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidateScheduleDate = value
				Me.SendPropertyChanged("ValidateScheduleDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RequiredCertificate", DbType:="Bit")>  _
	Public Property RequiredCertificate As System.Nullable(Of Boolean)
		Get
			Return Me._RequiredCertificate
		End Get
		Set
			If (Me._RequiredCertificate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RequiredCertificate = value
				Me.SendPropertyChanged("RequiredCertificate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidateFutureInspection", DbType:="Bit")>  _
	Public Property ValidateFutureInspection As System.Nullable(Of Boolean)
		Get
			Return Me._ValidateFutureInspection
		End Get
		Set
			If (Me._ValidateFutureInspection.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidateFutureInspection = value
				Me.SendPropertyChanged("ValidateFutureInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidateImportERPId", DbType:="Bit")>  _
	Public Property ValidateImportERPId As System.Nullable(Of Boolean)
		Get
			Return Me._ValidateImportERPId
		End Get
		Set
			If (Me._ValidateImportERPId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidateImportERPId = value
				Me.SendPropertyChanged("ValidateImportERPId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CloseInspectionLifecycle", DbType:="Int")>  _
	Public Property CloseInspectionLifecycle As System.Nullable(Of Integer)
		Get
			Return Me._CloseInspectionLifecycle
		End Get
		Set
			If (Me._CloseInspectionLifecycle.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CloseInspectionLifecycle = value
				Me.SendPropertyChanged("CloseInspectionLifecycle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CloseInspection", DbType:="Char(3)")>  _
	Public Property CloseInspection As String
		Get
			Return Me._CloseInspection
		End Get
		Set
			If (String.Equals(Me._CloseInspection, value) = false) Then
				Me.SendPropertyChanging
				Me._CloseInspection = value
				Me.SendPropertyChanged("CloseInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ImportType", DbType:="BigInt")>  _
	Public Property ID_PI_ImportType As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ImportType
		End Get
		Set
			If (Me._ID_PI_ImportType.Equals(value) = false) Then
				If Me._PI_ImportType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ImportType = value
				Me.SendPropertyChanged("ID_PI_ImportType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SendEmailDistributor", DbType:="Bit")>  _
	Public Property SendEmailDistributor As System.Nullable(Of Boolean)
		Get
			Return Me._SendEmailDistributor
		End Get
		Set
			If (Me._SendEmailDistributor.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SendEmailDistributor = value
				Me.SendPropertyChanged("SendEmailDistributor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorEmailNotifyType", DbType:="Char(1)")>  _
	Public Property DistributorEmailNotifyType As System.Nullable(Of Char)
		Get
			Return Me._DistributorEmailNotifyType
		End Get
		Set
			If (Me._DistributorEmailNotifyType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorEmailNotifyType = value
				Me.SendPropertyChanged("DistributorEmailNotifyType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorEmailNotifyTimings", DbType:="DateTime")>  _
	Public Property DistributorEmailNotifyTimings As System.Nullable(Of Date)
		Get
			Return Me._DistributorEmailNotifyTimings
		End Get
		Set
			If (Me._DistributorEmailNotifyTimings.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorEmailNotifyTimings = value
				Me.SendPropertyChanged("DistributorEmailNotifyTimings")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SendInspectionReportToAll", DbType:="Bit")>  _
	Public Property SendInspectionReportToAll As System.Nullable(Of Boolean)
		Get
			Return Me._SendInspectionReportToAll
		End Get
		Set
			If (Me._SendInspectionReportToAll.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SendInspectionReportToAll = value
				Me.SendPropertyChanged("SendInspectionReportToAll")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableClientPortal", DbType:="Bit")>  _
	Public Property EnableClientPortal As System.Nullable(Of Boolean)
		Get
			Return Me._EnableClientPortal
		End Get
		Set
			If (Me._EnableClientPortal.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EnableClientPortal = value
				Me.SendPropertyChanged("EnableClientPortal")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorCertificateCopy", DbType:="Bit")>  _
	Public Property DistributorCertificateCopy As System.Nullable(Of Boolean)
		Get
			Return Me._DistributorCertificateCopy
		End Get
		Set
			If (Me._DistributorCertificateCopy.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorCertificateCopy = value
				Me.SendPropertyChanged("DistributorCertificateCopy")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateCCEmail", DbType:="NVarChar(1000)")>  _
	Public Property CertificateCCEmail As String
		Get
			Return Me._CertificateCCEmail
		End Get
		Set
			If (String.Equals(Me._CertificateCCEmail, value) = false) Then
				Me.SendPropertyChanging
				Me._CertificateCCEmail = value
				Me.SendPropertyChanged("CertificateCCEmail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleAlert", DbType:="Bit")>  _
	Public Property ScheduleAlert As System.Nullable(Of Boolean)
		Get
			Return Me._ScheduleAlert
		End Get
		Set
			If (Me._ScheduleAlert.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleAlert = value
				Me.SendPropertyChanged("ScheduleAlert")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CC_Email", DbType:="Bit")>  _
	Public Property CC_Email As System.Nullable(Of Boolean)
		Get
			Return Me._CC_Email
		End Get
		Set
			If (Me._CC_Email.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CC_Email = value
				Me.SendPropertyChanged("CC_Email")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CC_EmailID", DbType:="NVarChar(400)")>  _
	Public Property CC_EmailID As String
		Get
			Return Me._CC_EmailID
		End Get
		Set
			If (String.Equals(Me._CC_EmailID, value) = false) Then
				Me.SendPropertyChanging
				Me._CC_EmailID = value
				Me.SendPropertyChanged("CC_EmailID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CC_Scheduler", DbType:="Bit")>  _
	Public Property CC_Scheduler As System.Nullable(Of Boolean)
		Get
			Return Me._CC_Scheduler
		End Get
		Set
			If (Me._CC_Scheduler.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CC_Scheduler = value
				Me.SendPropertyChanged("CC_Scheduler")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleCreateAlert", DbType:="Bit")>  _
	Public Property ScheduleCreateAlert As System.Nullable(Of Boolean)
		Get
			Return Me._ScheduleCreateAlert
		End Get
		Set
			If (Me._ScheduleCreateAlert.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleCreateAlert = value
				Me.SendPropertyChanged("ScheduleCreateAlert")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReScheduleAlert", DbType:="Bit")>  _
	Public Property ReScheduleAlert As System.Nullable(Of Boolean)
		Get
			Return Me._ReScheduleAlert
		End Get
		Set
			If (Me._ReScheduleAlert.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReScheduleAlert = value
				Me.SendPropertyChanged("ReScheduleAlert")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleCancelAlert", DbType:="Bit")>  _
	Public Property ScheduleCancelAlert As System.Nullable(Of Boolean)
		Get
			Return Me._ScheduleCancelAlert
		End Get
		Set
			If (Me._ScheduleCancelAlert.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleCancelAlert = value
				Me.SendPropertyChanged("ScheduleCancelAlert")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportGenerationMandatoryQuestion", DbType:="Bit")>  _
	Public Property ReportGenerationMandatoryQuestion As System.Nullable(Of Boolean)
		Get
			Return Me._ReportGenerationMandatoryQuestion
		End Get
		Set
			If (Me._ReportGenerationMandatoryQuestion.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReportGenerationMandatoryQuestion = value
				Me.SendPropertyChanged("ReportGenerationMandatoryQuestion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReInspectionRemindDays", DbType:="Int")>  _
	Public Property ReInspectionRemindDays As System.Nullable(Of Integer)
		Get
			Return Me._ReInspectionRemindDays
		End Get
		Set
			If (Me._ReInspectionRemindDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReInspectionRemindDays = value
				Me.SendPropertyChanged("ReInspectionRemindDays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsPrintReceipt", DbType:="Bit")>  _
	Public Property IsPrintReceipt As System.Nullable(Of Boolean)
		Get
			Return Me._IsPrintReceipt
		End Get
		Set
			If (Me._IsPrintReceipt.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsPrintReceipt = value
				Me.SendPropertyChanged("IsPrintReceipt")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CashDetails", DbType:="VarChar(1000)")>  _
	Public Property CashDetails As String
		Get
			Return Me._CashDetails
		End Get
		Set
			If (String.Equals(Me._CashDetails, value) = false) Then
				Me.SendPropertyChanging
				Me._CashDetails = value
				Me.SendPropertyChanged("CashDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ChequeDetails", DbType:="VarChar(1000)")>  _
	Public Property ChequeDetails As String
		Get
			Return Me._ChequeDetails
		End Get
		Set
			If (String.Equals(Me._ChequeDetails, value) = false) Then
				Me.SendPropertyChanging
				Me._ChequeDetails = value
				Me.SendPropertyChanged("ChequeDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsPrintInvoice", DbType:="Bit")>  _
	Public Property IsPrintInvoice As System.Nullable(Of Boolean)
		Get
			Return Me._IsPrintInvoice
		End Get
		Set
			If (Me._IsPrintInvoice.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsPrintInvoice = value
				Me.SendPropertyChanged("IsPrintInvoice")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrintCertificateOriginalWithDuplicate", DbType:="Bit")>  _
	Public Property PrintCertificateOriginalWithDuplicate As System.Nullable(Of Boolean)
		Get
			Return Me._PrintCertificateOriginalWithDuplicate
		End Get
		Set
			If (Me._PrintCertificateOriginalWithDuplicate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PrintCertificateOriginalWithDuplicate = value
				Me.SendPropertyChanged("PrintCertificateOriginalWithDuplicate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsCustomerSatisfaction", DbType:="Bit")>  _
	Public Property IsCustomerSatisfaction As System.Nullable(Of Boolean)
		Get
			Return Me._IsCustomerSatisfaction
		End Get
		Set
			If (Me._IsCustomerSatisfaction.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCustomerSatisfaction = value
				Me.SendPropertyChanged("IsCustomerSatisfaction")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsFinalizarDisplayInResultScreen", DbType:="Bit")>  _
	Public Property IsFinalizarDisplayInResultScreen As System.Nullable(Of Boolean)
		Get
			Return Me._IsFinalizarDisplayInResultScreen
		End Get
		Set
			If (Me._IsFinalizarDisplayInResultScreen.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsFinalizarDisplayInResultScreen = value
				Me.SendPropertyChanged("IsFinalizarDisplayInResultScreen")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsManageCurrentAccountByERP", DbType:="Bit")>  _
	Public Property IsManageCurrentAccountByERP As System.Nullable(Of Boolean)
		Get
			Return Me._IsManageCurrentAccountByERP
		End Get
		Set
			If (Me._IsManageCurrentAccountByERP.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsManageCurrentAccountByERP = value
				Me.SendPropertyChanged("IsManageCurrentAccountByERP")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OfflineInvoiceEmailContent", DbType:="NVarChar(1000)")>  _
	Public Property OfflineInvoiceEmailContent As String
		Get
			Return Me._OfflineInvoiceEmailContent
		End Get
		Set
			If (String.Equals(Me._OfflineInvoiceEmailContent, value) = false) Then
				Me.SendPropertyChanging
				Me._OfflineInvoiceEmailContent = value
				Me.SendPropertyChanged("OfflineInvoiceEmailContent")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OfflineInvoiceLetterContent", DbType:="NVarChar(1000)")>  _
	Public Property OfflineInvoiceLetterContent As String
		Get
			Return Me._OfflineInvoiceLetterContent
		End Get
		Set
			If (String.Equals(Me._OfflineInvoiceLetterContent, value) = false) Then
				Me.SendPropertyChanging
				Me._OfflineInvoiceLetterContent = value
				Me.SendPropertyChanged("OfflineInvoiceLetterContent")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ExportExcelFormat", DbType:="VarChar(20)")>  _
	Public Property ExportExcelFormat As String
		Get
			Return Me._ExportExcelFormat
		End Get
		Set
			If (String.Equals(Me._ExportExcelFormat, value) = false) Then
				Me.SendPropertyChanging
				Me._ExportExcelFormat = value
				Me.SendPropertyChanged("ExportExcelFormat")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsPrintInvoiceInCompleteScreen", DbType:="Bit")>  _
	Public Property IsPrintInvoiceInCompleteScreen As System.Nullable(Of Boolean)
		Get
			Return Me._IsPrintInvoiceInCompleteScreen
		End Get
		Set
			If (Me._IsPrintInvoiceInCompleteScreen.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsPrintInvoiceInCompleteScreen = value
				Me.SendPropertyChanged("IsPrintInvoiceInCompleteScreen")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoicePrintingWaitTime", DbType:="Int")>  _
	Public Property InvoicePrintingWaitTime As System.Nullable(Of Integer)
		Get
			Return Me._InvoicePrintingWaitTime
		End Get
		Set
			If (Me._InvoicePrintingWaitTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._InvoicePrintingWaitTime = value
				Me.SendPropertyChanged("InvoicePrintingWaitTime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTemporaryInvoiceRequired", DbType:="Bit")>  _
	Public Property IsTemporaryInvoiceRequired As System.Nullable(Of Boolean)
		Get
			Return Me._IsTemporaryInvoiceRequired
		End Get
		Set
			If (Me._IsTemporaryInvoiceRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsTemporaryInvoiceRequired = value
				Me.SendPropertyChanged("IsTemporaryInvoiceRequired")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceAPI_URL", DbType:="VarChar(200)")>  _
	Public Property InvoiceAPI_URL As String
		Get
			Return Me._InvoiceAPI_URL
		End Get
		Set
			If (String.Equals(Me._InvoiceAPI_URL, value) = false) Then
				Me.SendPropertyChanging
				Me._InvoiceAPI_URL = value
				Me.SendPropertyChanged("InvoiceAPI_URL")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_Customer_URL", DbType:="VarChar(200)")>  _
	Public Property ERP_Customer_URL As String
		Get
			Return Me._ERP_Customer_URL
		End Get
		Set
			If (String.Equals(Me._ERP_Customer_URL, value) = false) Then
				Me.SendPropertyChanging
				Me._ERP_Customer_URL = value
				Me.SendPropertyChanged("ERP_Customer_URL")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_CurrentAccount_URL", DbType:="VarChar(200)")>  _
	Public Property ERP_CurrentAccount_URL As String
		Get
			Return Me._ERP_CurrentAccount_URL
		End Get
		Set
			If (String.Equals(Me._ERP_CurrentAccount_URL, value) = false) Then
				Me.SendPropertyChanging
				Me._ERP_CurrentAccount_URL = value
				Me.SendPropertyChanged("ERP_CurrentAccount_URL")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Url_UserName", DbType:="VarChar(30)")>  _
	Public Property Url_UserName As String
		Get
			Return Me._Url_UserName
		End Get
		Set
			If (String.Equals(Me._Url_UserName, value) = false) Then
				Me.SendPropertyChanging
				Me._Url_UserName = value
				Me.SendPropertyChanged("Url_UserName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Url_Password", DbType:="VarChar(30)")>  _
	Public Property Url_Password As String
		Get
			Return Me._Url_Password
		End Get
		Set
			If (String.Equals(Me._Url_Password, value) = false) Then
				Me.SendPropertyChanging
				Me._Url_Password = value
				Me.SendPropertyChanged("Url_Password")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_BusinessUnit", DbType:="VarChar(20)")>  _
	Public Property ERP_BusinessUnit As String
		Get
			Return Me._ERP_BusinessUnit
		End Get
		Set
			If (String.Equals(Me._ERP_BusinessUnit, value) = false) Then
				Me.SendPropertyChanging
				Me._ERP_BusinessUnit = value
				Me.SendPropertyChanged("ERP_BusinessUnit")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_CompanyCode", DbType:="VarChar(20)")>  _
	Public Property ERP_CompanyCode As String
		Get
			Return Me._ERP_CompanyCode
		End Get
		Set
			If (String.Equals(Me._ERP_CompanyCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ERP_CompanyCode = value
				Me.SendPropertyChanged("ERP_CompanyCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableInvoice", DbType:="Bit")>  _
	Public Property EnableInvoice As System.Nullable(Of Boolean)
		Get
			Return Me._EnableInvoice
		End Get
		Set
			If (Me._EnableInvoice.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EnableInvoice = value
				Me.SendPropertyChanged("EnableInvoice")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_InvoiceApplicationType", DbType:="Int")>  _
	Public Property ID_InvoiceApplicationType As System.Nullable(Of Integer)
		Get
			Return Me._ID_InvoiceApplicationType
		End Get
		Set
			If (Me._ID_InvoiceApplicationType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_InvoiceApplicationType = value
				Me.SendPropertyChanged("ID_InvoiceApplicationType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Invoice_AppCode", DbType:="VarChar(10)")>  _
	Public Property Invoice_AppCode As String
		Get
			Return Me._Invoice_AppCode
		End Get
		Set
			If (String.Equals(Me._Invoice_AppCode, value) = false) Then
				Me.SendPropertyChanging
				Me._Invoice_AppCode = value
				Me.SendPropertyChanged("Invoice_AppCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_KeyInvoice_DocumentType", DbType:="Int")>  _
	Public Property KeyInvoice_DocumentType As System.Nullable(Of Integer)
		Get
			Return Me._KeyInvoice_DocumentType
		End Get
		Set
			If (Me._KeyInvoice_DocumentType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._KeyInvoice_DocumentType = value
				Me.SendPropertyChanged("KeyInvoice_DocumentType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceAPIKey", DbType:="NVarChar(200)")>  _
	Public Property InvoiceAPIKey As String
		Get
			Return Me._InvoiceAPIKey
		End Get
		Set
			If (String.Equals(Me._InvoiceAPIKey, value) = false) Then
				Me.SendPropertyChanging
				Me._InvoiceAPIKey = value
				Me.SendPropertyChanged("InvoiceAPIKey")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IncludeVATValue", DbType:="Bit")>  _
	Public Property IncludeVATValue As System.Nullable(Of Boolean)
		Get
			Return Me._IncludeVATValue
		End Get
		Set
			If (Me._IncludeVATValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IncludeVATValue = value
				Me.SendPropertyChanged("IncludeVATValue")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoicePrinting", DbType:="Bit")>  _
	Public Property InvoicePrinting As System.Nullable(Of Boolean)
		Get
			Return Me._InvoicePrinting
		End Get
		Set
			If (Me._InvoicePrinting.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._InvoicePrinting = value
				Me.SendPropertyChanged("InvoicePrinting")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAsyncResponse", DbType:="Bit")>  _
	Public Property IsAsyncResponse As System.Nullable(Of Boolean)
		Get
			Return Me._IsAsyncResponse
		End Get
		Set
			If (Me._IsAsyncResponse.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsAsyncResponse = value
				Me.SendPropertyChanged("IsAsyncResponse")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ForceToGenerateInvoice", DbType:="Bit")>  _
	Public Property ForceToGenerateInvoice As System.Nullable(Of Boolean)
		Get
			Return Me._ForceToGenerateInvoice
		End Get
		Set
			If (Me._ForceToGenerateInvoice.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ForceToGenerateInvoice = value
				Me.SendPropertyChanged("ForceToGenerateInvoice")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RegisterInCurrentAccount", DbType:="Bit")>  _
	Public Property RegisterInCurrentAccount As System.Nullable(Of Boolean)
		Get
			Return Me._RegisterInCurrentAccount
		End Get
		Set
			If (Me._RegisterInCurrentAccount.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RegisterInCurrentAccount = value
				Me.SendPropertyChanged("RegisterInCurrentAccount")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsInvoiceCopyEMail", DbType:="Bit")>  _
	Public Property IsInvoiceCopyEMail As System.Nullable(Of Boolean)
		Get
			Return Me._IsInvoiceCopyEMail
		End Get
		Set
			If (Me._IsInvoiceCopyEMail.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsInvoiceCopyEMail = value
				Me.SendPropertyChanged("IsInvoiceCopyEMail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificatePrintingSendEmail", DbType:="NVarChar(400)")>  _
	Public Property CertificatePrintingSendEmail As String
		Get
			Return Me._CertificatePrintingSendEmail
		End Get
		Set
			If (String.Equals(Me._CertificatePrintingSendEmail, value) = false) Then
				Me.SendPropertyChanging
				Me._CertificatePrintingSendEmail = value
				Me.SendPropertyChanged("CertificatePrintingSendEmail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceCopyEMail", DbType:="NVarChar(400)")>  _
	Public Property InvoiceCopyEMail As String
		Get
			Return Me._InvoiceCopyEMail
		End Get
		Set
			If (String.Equals(Me._InvoiceCopyEMail, value) = false) Then
				Me.SendPropertyChanging
				Me._InvoiceCopyEMail = value
				Me.SendPropertyChanged("InvoiceCopyEMail")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoicePrintingTemplate", DbType:="VarChar(MAX)")>  _
	Public Property InvoicePrintingTemplate As String
		Get
			Return Me._InvoicePrintingTemplate
		End Get
		Set
			If (String.Equals(Me._InvoicePrintingTemplate, value) = false) Then
				Me.SendPropertyChanging
				Me._InvoicePrintingTemplate = value
				Me.SendPropertyChanged("InvoicePrintingTemplate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsInvoiceReceiptSendEmailByiPad", DbType:="Bit")>  _
	Public Property IsInvoiceReceiptSendEmailByiPad As System.Nullable(Of Boolean)
		Get
			Return Me._IsInvoiceReceiptSendEmailByiPad
		End Get
		Set
			If (Me._IsInvoiceReceiptSendEmailByiPad.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsInvoiceReceiptSendEmailByiPad = value
				Me.SendPropertyChanged("IsInvoiceReceiptSendEmailByiPad")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GoogleMapAPIKey", DbType:="NVarChar(400)")>  _
	Public Property GoogleMapAPIKey As String
		Get
			Return Me._GoogleMapAPIKey
		End Get
		Set
			If (String.Equals(Me._GoogleMapAPIKey, value) = false) Then
				Me.SendPropertyChanging
				Me._GoogleMapAPIKey = value
				Me.SendPropertyChanged("GoogleMapAPIKey")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsQRCodePrint", DbType:="Bit")>  _
	Public Property IsQRCodePrint As System.Nullable(Of Boolean)
		Get
			Return Me._IsQRCodePrint
		End Get
		Set
			If (Me._IsQRCodePrint.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsQRCodePrint = value
				Me.SendPropertyChanged("IsQRCodePrint")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LockBufferDays", DbType:="Int")>  _
	Public Property LockBufferDays As System.Nullable(Of Integer)
		Get
			Return Me._LockBufferDays
		End Get
		Set
			If (Me._LockBufferDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LockBufferDays = value
				Me.SendPropertyChanged("LockBufferDays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ProductSetting", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.PI_ProductSettings.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ProductSettings.Add(Me)
					Me._ClientID_DormeVelClientBasic = value.ClientID
				Else
					Me._ClientID_DormeVelClientBasic = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ImportType_PI_ProductSetting", Storage:="_PI_ImportType", ThisKey:="ID_PI_ImportType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ImportType As PI_ImportType
		Get
			Return Me._PI_ImportType.Entity
		End Get
		Set
			Dim previousValue As PI_ImportType = Me._PI_ImportType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ImportType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ImportType.Entity = Nothing
					previousValue.PI_ProductSettings.Remove(Me)
				End If
				Me._PI_ImportType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ProductSettings.Add(Me)
					Me._ID_PI_ImportType = value.ID
				Else
					Me._ID_PI_ImportType = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ImportType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ProductSetting", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterserviceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.PI_ProductSettings.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ProductSettings.Add(Me)
					Me._PIServiceTypeId_PI_tblMasterserviceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_tblMasterserviceType = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
