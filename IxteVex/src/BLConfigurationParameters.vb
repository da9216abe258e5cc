' Holds per-product and per-checklist configuration as a serializable settings object and loads it
' from the BrareVio data context. GetConfigurationParameters builds one instance in layers. It
' starts from the product's PI_ProductSettings row, copied into the inherited db-prefixed fields.
' It then overlays checklist values from the master service type and checklist tables, sets the
' validity-date flags from result descriptions, and finally adds the asset-number, invoice-price,
' distributor and default entity values. GetConfigurationParameterList repeats a reduced form of
' the product step for each service type assigned to a user. Each method opens and disposes its
' own context, so they need no call order; when clientId is 0, both loaders use the client of the
' first DormeVelMastSetups row returned.
Imports BralaVex
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities

''' <summary>
''' DataContract makes serialization opt-in, so only the members marked DataMember in this class are
''' written and read through the contract; the private fields travel only through those properties.
''' </summary>
<DataContract()>
Public Class BLConfigurationParameters
    Inherits BLProductSettings

#Region "Properites"

    ''' <summary>
    ''' Filled from the master service type's ResultType, converted with ToString, during the
    ''' checklist overlay; it stays Nothing when no checklistId is given or the checklist join finds
    ''' no row.
    ''' </summary>
    Private _resultType As String
    ''' <summary>
    ''' Filled from the checklist service type row during the checklist overlay, converted with
    ''' ToString, and left Nothing otherwise.
    ''' </summary>
    Private _criticalCombinationLevel As String
    ''' <summary>
    ''' Non-nullable, so it reads False until a loader sets it; both loaders set it on every product
    ''' they process.
    ''' </summary>
    Private _assetNumberRequired As Boolean
    ''' <summary>
    ''' Stays False unless a product entity joined to an entity type with EntityType "D" exists for
    ''' the product.
    ''' </summary>
    Private _distributorMandatory As Boolean
    ''' <summary>
    ''' Taken from the Description of the matched "D" entity type, and Nothing when there is no such
    ''' entity.
    ''' </summary>
    Private _distributorLabel As String
    Private _paymentsRegistration As Boolean
    ''' <summary>
    ''' Declared nullable, but the ShowResult setter turns Nothing into False, so the field only
    ''' holds Nothing before it is first assigned.
    ''' </summary>
    Private _showResult As Boolean?
    ''' <summary>
    ''' Same rule as the ShowResult field: it is Nothing only if never assigned, and False or True
    ''' after any assignment.
    ''' </summary>
    Private _showScore As Boolean?
    ''' <summary>
    ''' Same rule again: the ScoreCalculation setter stores False for Nothing.
    ''' </summary>
    Private _scoreCalculation As Boolean?
    Private _scoreCalculationType As String
    ''' <summary>
    ''' Holds the checklist's MaximumScore; the loader substitutes Decimal.Zero for a missing value,
    ''' so after a checklist overlay it is never Nothing.
    ''' </summary>
    Private _maximumScoreValue As Decimal?
    Private _cloneInspection As Boolean?
    Private _distributorSignature As Boolean?
    ''' <summary>
    ''' The three validity flags are filled only when a checklist has result description rows, and
    ''' each one is picked by a single ResultType letter.
    ''' </summary>
    Private _enableValidityDate_Pass As Boolean?
    Private _enableValidityDate_Pending As Boolean?
    Private _enableValidityDate_Fail As Boolean?
    Private _IsInvoicePriceRequired As Boolean?
    Private _DisplayField As String
    ''' <summary>
    ''' Holds the ID of the entity type of the product's "C" entity, not the ID of the product
    ''' entity row itself.
    ''' </summary>
    Private _defaultEntityTypeID As Long?

    ''' <summary>
    ''' Gets or sets the ResultType
    ''' </summary>
    <DataMember()>
    Public Property ResultType() As String
        Get
            Return _resultType
        End Get
        Set(ByVal value As String)
            _resultType = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the CriticalCombinationLevel
    ''' </summary>
    <DataMember()>
    Public Property CriticalCombinationLevel() As String
        Get
            Return _criticalCombinationLevel
        End Get
        Set(ByVal value As String)
            _criticalCombinationLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the AssetNumberRequired
    ''' </summary>
    <DataMember()>
    Public Property AssetNumberRequired() As Boolean
        Get
            Return _assetNumberRequired
        End Get
        Set(ByVal value As Boolean)
            _assetNumberRequired = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the DistributorMandatory
    ''' </summary>
    <DataMember()>
    Public Property DistributorMandatory() As Boolean
        Get
            Return _distributorMandatory
        End Get
        Set(ByVal value As Boolean)
            _distributorMandatory = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Distributor Label
    ''' </summary>
    <DataMember()>
    Public Property DistributorLabel() As String
        Get
            Return _distributorLabel
        End Get
        Set(ByVal value As String)
            _distributorLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most nullable properties here, this setter normalises Nothing to False.
    ''' </summary>
    <DataMember()>
    Public Property ShowResult() As Boolean?
        Get
            Return _showResult
        End Get
        Set(ByVal value As Boolean?)
            ' Assigning Nothing stores False, so after any assignment the getter returns True or
            ' False; an instance that never had the setter called still returns Nothing.
            If value Is Nothing Then
                _showResult = False
            Else
                _showResult = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same normalisation as ShowResult: assigning Nothing stores False.
    ''' </summary>
    <DataMember()>
    Public Property ScoreCalculation() As Boolean?
        Get
            Return _scoreCalculation
        End Get
        Set(ByVal value As Boolean?)
            ' For example, assigning Nothing and then reading back gives False, not Nothing.
            If value Is Nothing Then
                _scoreCalculation = False
            Else
                _scoreCalculation = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same normalisation as ShowResult and ScoreCalculation.
    ''' </summary>
    <DataMember()>
    Public Property ShowScore() As Boolean?
        Get
            Return _showScore
        End Get
        Set(ByVal value As Boolean?)
            ' Nothing becomes False here too, so consumers can treat a set value as a plain
            ' Boolean.
            If value Is Nothing Then
                _showScore = False
            Else
                _showScore = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Scrore Calculation Type Property
    ''' </summary>
    <DataMember()> _
    Public Property ScoreCalculationType() As String
        Get
            Return _scoreCalculationType
        End Get
        Set(ByVal value As String)
            _scoreCalculationType = value
        End Set
    End Property
    ''' <summary>
    ''' Score Calculation Qty  Property
    ''' </summary>
    <DataMember()> _
    Public Property MaximumScoreValue() As Decimal?
        Get
            Return _maximumScoreValue
        End Get
        Set(ByVal value As Decimal?)
            _maximumScoreValue = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike ShowResult, this setter stores Nothing as given; the loader avoids that by passing
    ''' GetValueOrDefault(False).
    ''' </summary>
    <DataMember()>
    Public Property CloneInspection() As Boolean?
        Get
            Return _cloneInspection
        End Get
        Set(ByVal value As Boolean?)
            _cloneInspection = value
        End Set
    End Property
    ''' <summary>
    ''' Distributor Signature
    ''' </summary>
    <DataMember()>
    Public Property DistributorSignature() As Boolean?
        Get
            Return _distributorSignature
        End Get
        Set(ByVal value As Boolean?)
            _distributorSignature = value
        End Set
    End Property


    ''' <summary>
    ''' Set from the first result description row with ResultType "A"; it stays Nothing when no
    ''' checklist or no result descriptions were loaded.
    ''' </summary>
    <DataMember()>
    Public Property EnableValidityDate_Pass() As Boolean?
        Get
            Return _enableValidityDate_Pass
        End Get
        Set(ByVal value As Boolean?)
            _enableValidityDate_Pass = value
        End Set
    End Property
    ''' <summary>
    ''' Set from the first result description row with ResultType "P", with the same Nothing rule as
    ''' EnableValidityDate_Pass.
    ''' </summary>
    <DataMember()>
    Public Property EnableValidityDate_Pending() As Boolean?
        Get
            Return _enableValidityDate_Pending
        End Get
        Set(ByVal value As Boolean?)
            _enableValidityDate_Pending = value
        End Set
    End Property
    ''' <summary>
    ''' Set from the first result description row with ResultType "F", with the same Nothing rule as
    ''' EnableValidityDate_Pass.
    ''' </summary>
    <DataMember()>
    Public Property EnableValidityDate_Fail() As Boolean?
        Get
            Return _enableValidityDate_Fail
        End Get
        Set(ByVal value As Boolean?)
            _enableValidityDate_Fail = value
        End Set
    End Property

    ''' <summary>
    ''' Can end up Nothing from GetConfigurationParameters when no master service type row matches
    ''' the product; GetConfigurationParameterList always sets True or False.
    ''' </summary>
    <DataMember()>
    Public Property IsInvoicePriceRequired() As Boolean?
        Get
            Return _IsInvoicePriceRequired
        End Get
        Set(ByVal value As Boolean?)
            _IsInvoicePriceRequired = value
        End Set
    End Property

    ''' <summary>
    ''' GetConfigurationParameters fills this from the checklist's joined master service type, while
    ''' GetConfigurationParameterList reads it straight from the product's master service type row.
    ''' </summary>
    <DataMember()>
    Public Property DisplayField() As String
        Get
            Return _DisplayField
        End Get
        Set(ByVal value As String)
            _DisplayField = value
        End Set
    End Property
    ''' <summary>
    ''' Only GetConfigurationParameters fills this; list entries leave it Nothing.
    ''' </summary>
    <DataMember()>
    Public Property DefaultEntityTypeID() As Long?
        Get
            Return _defaultEntityTypeID
        End Get
        Set(ByVal value As Long?)
            _defaultEntityTypeID = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Get Configuration Parameters
    ''' </summary>
    Public Function GetConfigurationParameters(clientId As Integer, userId As Integer, productId As Integer, checklistId As Integer) As BLConfigurationParameters
        ' Any exception inside is passed to Logger.ErrorLog and then thrown again, so the caller
        ' still receives the failure after it has been logged.
        Try
            ' This blank instance is the result only on the productId <= 0 path; the productId > 0
            ' path replaces it with the settings query result.
            Dim _BLConfigurationParameters As New BLConfigurationParameters
            ' Both nullable locals stay Nothing unless a master service type row is found for
            ' productId, which matters for IsInvoicePriceRequired further down.
            Dim _dbAssetNumberRequired As Boolean?
            Dim _dbInvoicePriceRequired As Boolean?
            Dim _PI_ResultDescriptionCollection As List(Of PI_ResultDescription)
            ' Every query runs inside this Using, and navigation properties such as PI_EntityType
            ' are read before the context is disposed at End Using.
            Using _dataContext As New BrareVio

                ' With clientId 0, the client comes from the first DormeVelMastSetups row
                ' returned; for example, if that row has client 3 and productId is 7, the settings
                ' for client 3 and product 7 are loaded.
                If clientId = 0 Then
                    clientId = (From a In _dataContext.DormeVelMastSetups Select a.ClientID_DormeVelClientBasic).FirstOrDefault
                End If

                ' A positive productId builds the full product configuration; otherwise the else
                ' branch only works out whether any of the user's services registers payments.
                If productId > 0 Then
                    ' Copies one PI_ProductSettings row for the client and product into the
                    ' inherited db fields, with null flags becoming False and null numbers
                    ' becoming 0, while text values are copied as they are; if several rows match,
                    ' only the first is used.
                    _BLConfigurationParameters = (From PS In _dataContext.PI_ProductSettings _
                                                  Where PS.ClientID_DormeVelClientBasic = clientId AndAlso PS.PIServiceTypeId_PI_tblMasterserviceType = productId Select New BLConfigurationParameters With _
                                                              {.dbClientID_DormeVelClientBasic = PS.ClientID_DormeVelClientBasic, _
                                                               .dbPIServiceTypeId_PI_tblMasterServiceType = PS.PIServiceTypeId_PI_tblMasterserviceType.GetValueOrDefault(0), _
                                                               .dbNIFRequired = PS.NIFRequired.GetValueOrDefault(False), _
                                                               .dbNIFValidation = PS.NIFValidation.GetValueOrDefault(False), _
                                                               .dbDefaultNIF = PS.DefaultNIF, _
                                                               .dbPostalCodeManadatory = PS.PostalCodeManadatory.GetValueOrDefault(False), _
                                                               .dbRequiredSalesman = PS.RequiredSalesman.GetValueOrDefault(False), _
                                                               .dbPaymentsRegistration = PS.PaymentsRegistration.GetValueOrDefault(False), _
                                                               .dbIsPrintReceipt = PS.IsPrintReceipt.GetValueOrDefault(False), _
                                                               .dbCashPrintText = PS.CashDetails, _
                                                               .dbChequePrintText = PS.ChequeDetails, _
                                                               .dbIsPrintInvoice = PS.IsPrintInvoice.GetValueOrDefault(False), _
                                                               .dbValidateSchduleDate = PS.ValidateScheduleDate.GetValueOrDefault(False), _
                                                               .dbValidateFutureInspection = PS.ValidateFutureInspection.GetValueOrDefault(False), _
                                                               .dbRequiredCertificateForInspection = PS.RequiredCertificate.GetValueOrDefault(False), _
                                                               .dbValidateImportInspectionERPId = PS.ValidateImportERPId.GetValueOrDefault(False), _
                                                               .dbCloseInspectionLifecycle = PS.CloseInspectionLifecycle.GetValueOrDefault(0), _
                                                               .dbCloseInspection = PS.CloseInspection, _
                                                               .dbImportTypeId = PS.ID_PI_ImportType, _
                                                               .dbSendEmailDistributor = PS.SendEmailDistributor.GetValueOrDefault(False), .dbDistributorEmailNotifyTimings = PS.DistributorEmailNotifyTimings, .dbDistributorEmailNotifyType = PS.DistributorEmailNotifyType, _
                                                               .dbSendInspectionReportToAll = PS.SendInspectionReportToAll.GetValueOrDefault(False), _
                                                               .dbEnableClientPortal = PS.EnableClientPortal.GetValueOrDefault(False), _
                                                               .dbDistributorCertificateCopy = PS.DistributorCertificateCopy.GetValueOrDefault(False), _
                                                               .dbCCCertificateEmailID = PS.CertificateCCEmail, _
                                                               .dbReportGenerationMandatoryQuestion = PS.ReportGenerationMandatoryQuestion, _
                                                               .dbReInspectionRemindDays = PS.ReInspectionRemindDays, _
                                                               .dbScheduleAlert = PS.ScheduleAlert.GetValueOrDefault(False), .dbScheduleCreateAlert = PS.ScheduleCreateAlert.GetValueOrDefault(False), .dbReScheduleAlert = PS.ReScheduleAlert.GetValueOrDefault(False), .dbScheduleCanceleAlert = PS.ScheduleCancelAlert.GetValueOrDefault(False), _
                                                               .dbIsFinalizarDisplayInResultScreen = PS.IsFinalizarDisplayInResultScreen.GetValueOrDefault(False), _
                                                               .dbIsManageCurrentAccountByERP = PS.IsManageCurrentAccountByERP.GetValueOrDefault(False), _
                                                               .dbOfflineInvoiceEmailContent = PS.OfflineInvoiceEmailContent, _
                                                               .dbOfflineInvoiceLetterContent = PS.OfflineInvoiceLetterContent, _
                                                               .dbIsAsyncResponse = PS.IsAsyncResponse.GetValueOrDefault(False), _
                                                               .dbInvoicePrintingWaitTime = PS.InvoicePrintingWaitTime.GetValueOrDefault(0), _
                                                               .dbIsTemporaryInvoiceRequired = PS.IsTemporaryInvoiceRequired.GetValueOrDefault(False), _
                                                               .dbCC_Email = PS.CC_Email.GetValueOrDefault(False), _
                                                               .dbCC_EmailID = PS.CC_EmailID, _
                                                               .dbCC_Scheduler = PS.CC_Scheduler.GetValueOrDefault(False), _
                                                               .dbPrintCertificateOriginalwithDuplicate = PS.PrintCertificateOriginalWithDuplicate.GetValueOrDefault(False), _
                                                               .dbExportExcelFormat = PS.ExportExcelFormat, _
                                                               .dbInvoiceCopyEMail = PS.InvoiceCopyEMail, _
                                                               .dbIsInvoiceCopyEMail = PS.IsInvoiceCopyEMail.GetValueOrDefault(False), _
                                                               .dbInvoiceAPI_URL = PS.InvoiceAPI_URL, _
                                                               .dbERP_Customer_URL = PS.ERP_Customer_URL, _
                                                               .dbERP_CurrentAccount_URL = PS.ERP_CurrentAccount_URL, _
                                                               .dbUrl_UserName = PS.Url_UserName, _
                                                               .dbUrl_Password = PS.Url_Password, _
                                                               .dbERP_BusinessUnit = PS.ERP_BusinessUnit, _
                                                               .dbERP_CompanyCode = PS.ERP_CompanyCode, _
                                                               .dbEnableInvoice = PS.EnableInvoice.GetValueOrDefault(False), _
                                                               .dbID_InvoiceApplicationType = PS.ID_InvoiceApplicationType.GetValueOrDefault(0), .dbInvoice_AppCode = PS.Invoice_AppCode, .dbKeyInvoice_DocumentType = PS.KeyInvoice_DocumentType.GetValueOrDefault(0), .dbInvoiceAPIKey = PS.InvoiceAPIKey, _
                                                               .dbIncludeVATValue = PS.IncludeVATValue.GetValueOrDefault(False), _
                                                               .dbInvoicePrinting = PS.InvoicePrinting.GetValueOrDefault(False), _
                                                               .dbForceToGenerateInvoice = PS.ForceToGenerateInvoice.GetValueOrDefault(False), _
                                                               .dbRegisterInCurrentAccount = PS.RegisterInCurrentAccount.GetValueOrDefault(False)}).FirstOrDefault



                    ' When no settings row exists, a blank instance takes its place so the
                    ' checklist, asset, invoice and entity steps below can still fill their
                    ' values.
                    If _BLConfigurationParameters Is Nothing Then
                        _BLConfigurationParameters = New BLConfigurationParameters
                    End If

                    ' The checklist overlay runs only for a positive checklistId; otherwise the
                    ' checklist-based properties and the validity flags stay unset.
                    If checklistId > 0 Then
                        Dim _PI_ProductIDB As New BLConfigurationParameters
                        ' Joins master service types to checklist service types on PIServiceTypeId
                        ' and filters only on checklistId, so ResultType and DisplayField come
                        ' from whichever product type the checklist row is joined to.
                        _PI_ProductIDB = (From P In _dataContext.PI_TblMasterServiceTypes
                                          Join CL In _dataContext.DormeVelMastserviceTypes
                                          On P.PIServiceTypeId Equals CL.PIServiceTypeId
                                          Where CL.ServiceTypeId = checklistId
                                          Select New BLConfigurationParameters With
                                                {.ResultType = P.ResultType.ToString,
                                                .CriticalCombinationLevel = CL.CriticalCombinationLevel.ToString,
                                                 .ShowResult = CL.ShowResult.GetValueOrDefault(False),
                                                 .ShowScore = CL.ShowScore.GetValueOrDefault(False),
                                                 .ScoreCalculation = CL.ScoreCalculation.GetValueOrDefault(False),
                                                 .ScoreCalculationType = CL.ScoreCalculationType,
                                                 .MaximumScoreValue = CL.MaximumScore.GetValueOrDefault(Decimal.Zero),
                                                 .CloneInspection = CL.CloneInspection.GetValueOrDefault(False),
                                                 .DistributorSignature = CL.DistributorSignature.GetValueOrDefault(False),
                                                 .DisplayField = P.DisplayField
                                                }).FirstOrDefault


                        ' The overlay copies field by field into the settings-based instance,
                        ' because the query built a separate object and replacing the whole
                        ' instance would discard the db fields loaded above.
                        If _PI_ProductIDB IsNot Nothing Then
                            _BLConfigurationParameters.ResultType = _PI_ProductIDB.ResultType
                            _BLConfigurationParameters.CriticalCombinationLevel = _PI_ProductIDB.CriticalCombinationLevel
                            _BLConfigurationParameters.ShowScore = _PI_ProductIDB.ShowScore
                            _BLConfigurationParameters.ShowResult = _PI_ProductIDB.ShowResult
                            _BLConfigurationParameters.ScoreCalculation = _PI_ProductIDB.ScoreCalculation
                            _BLConfigurationParameters.ScoreCalculationType = _PI_ProductIDB.ScoreCalculationType
                            _BLConfigurationParameters.MaximumScoreValue = _PI_ProductIDB.MaximumScoreValue
                            _BLConfigurationParameters.CloneInspection = _PI_ProductIDB.CloneInspection
                            _BLConfigurationParameters.DistributorSignature = _PI_ProductIDB.DistributorSignature
                            _BLConfigurationParameters.DisplayField = _PI_ProductIDB.DisplayField
                        End If

                        '' Validity date for inspection result
                        _PI_ResultDescriptionCollection = New List(Of PI_ResultDescription)
                        ' Loads every result description row for the checklist into memory, so the
                        ' three letter lookups below run on the list without further database
                        ' round trips.
                        _PI_ResultDescriptionCollection = (From RD In _dataContext.PI_ResultDescriptions
                                                           Where RD.ServiceTypeId_DormeVelMastServiceType = checklistId
                                                           Select RD).ToList()
                        ' With no rows, all three validity flags stay Nothing; with at least one
                        ' row, each flag becomes True or False.
                        If _PI_ResultDescriptionCollection.Count > 0 Then
                            ' FirstOrDefault over a Boolean sequence yields False when no row
                            ' matches the letter; for example, rows "A" with EnableValidityDate
                            ' True and "F" with Nothing give Pass True, Pending False and Fail
                            ' False.
                            _BLConfigurationParameters.EnableValidityDate_Pass = (From a In _PI_ResultDescriptionCollection Where a.ResultType.Value = "A").Select(Function(a) a.EnableValidityDate.GetValueOrDefault(False)).FirstOrDefault
                            _BLConfigurationParameters.EnableValidityDate_Pending = (From a In _PI_ResultDescriptionCollection Where a.ResultType.Value = "P").Select(Function(a) a.EnableValidityDate.GetValueOrDefault(False)).FirstOrDefault
                            _BLConfigurationParameters.EnableValidityDate_Fail = (From a In _PI_ResultDescriptionCollection Where a.ResultType.Value = "F").Select(Function(a) a.EnableValidityDate.GetValueOrDefault(False)).FirstOrDefault
                        End If

                    End If

                    ' The query is deferred until FirstOrDefault on the next line, which fetches
                    ' only the two required columns of the product's master service type.
                    Dim data = From a In _dataContext.PI_TblMasterServiceTypes Where a.PIServiceTypeId = productId
                    Dim res = data.Select(Function(a) New With {.AssetNumberRequired = a.AssetNumberRequired, .IsInvoicePriceRequired = a.IsInvoicePriceRequired}).FirstOrDefault

                    ' Null column values collapse to False; when no row exists, both locals stay
                    ' Nothing.
                    If res IsNot Nothing Then
                        If res.AssetNumberRequired Is Nothing Then
                            _dbAssetNumberRequired = False
                        Else
                            _dbAssetNumberRequired = res.AssetNumberRequired
                        End If
                        If res.IsInvoicePriceRequired Is Nothing Then
                            _dbInvoicePriceRequired = False
                        Else
                            _dbInvoicePriceRequired = res.IsInvoicePriceRequired
                        End If
                    End If
                    ' GetValueOrDefault turns a missing row into False for this non-nullable
                    ' property.
                    _BLConfigurationParameters.AssetNumberRequired = _dbAssetNumberRequired.GetValueOrDefault(False)
                    ' Assigned without a fallback, so a product with no master service type row
                    ' leaves IsInvoicePriceRequired as Nothing.
                    _BLConfigurationParameters.IsInvoicePriceRequired = _dbInvoicePriceRequired

                    ' The new PI_ProductEntity is overwritten by the query result at once; the
                    ' query takes the first product entity whose entity type has EntityType "D".
                    Dim _dbPI_ProductEntity As New PI_ProductEntity
                    _dbPI_ProductEntity = (From PE In _dataContext.PI_ProductEntities
                                           Join ET In _dataContext.PI_EntityTypes
                                           On PE.ID_PI_EntityType Equals ET.ID
                                           Where PE.PIServiceTypeId_PI_tblMasterServiceType = productId AndAlso ET.EntityType = "D"
                                           Select PE).FirstOrDefault

                    ' With no "D" entity, DistributorMandatory stays False and DistributorLabel
                    ' stays Nothing; the label is read through the navigation property while the
                    ' context is still open.
                    If _dbPI_ProductEntity IsNot Nothing Then ''Distributor empty condition
                        _BLConfigurationParameters.DistributorMandatory = _dbPI_ProductEntity.Mandatory
                        _BLConfigurationParameters.DistributorLabel = _dbPI_ProductEntity.PI_EntityType.Description
                    End If


                    ' Same join as the "D" lookup, but for EntityType "C".
                    Dim _dbPI_ProductEntityC As New PI_ProductEntity
                    _dbPI_ProductEntityC = (From PE In _dataContext.PI_ProductEntities
                                            Join ET In _dataContext.PI_EntityTypes
                                            On PE.ID_PI_EntityType Equals ET.ID
                                            Where PE.PIServiceTypeId_PI_tblMasterServiceType = productId AndAlso ET.EntityType = "C"
                                            Select PE).FirstOrDefault

                    ' Only the entity type ID is kept from the "C" entity; without a match,
                    ' DefaultEntityTypeID stays Nothing.
                    If _dbPI_ProductEntityC IsNot Nothing Then
                        _BLConfigurationParameters.DefaultEntityTypeID = _dbPI_ProductEntityC.ID_PI_EntityType
                    End If


                Else
                    ' Counts the employee service rows for userId whose service type has a
                    ' settings row with PaymentsRegistration True; the join has no client filter,
                    ' so settings rows of any client count.
                    Dim _dbEmployeeServicesCollection = (From ES In _dataContext.DormeVelEmployeeServices
                                         Join PS In _dataContext.PI_ProductSettings
                                         On ES.ID_PI_TblMasterServiceType Equals PS.PIServiceTypeId_PI_tblMasterserviceType
                                         Where ES.EmployeeId = userId And PS.PaymentsRegistration = True).Count

                    ' Any match marks the otherwise blank instance; for example, a user with two
                    ' services, one of which registers payments, gets a count of 1 and
                    ' dbPaymentsRegistration True.
                    If _dbEmployeeServicesCollection > 0 Then
                        _BLConfigurationParameters.dbPaymentsRegistration = True
                    End If
                End If
            End Using

            ' On the productId <= 0 path every other property keeps its default, so callers only
            ' read dbPaymentsRegistration from this result.
            Return _BLConfigurationParameters
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get Configuration Parameters List
    ''' </summary>
    Public Function GetConfigurationParameterList(clientId As Integer, userId As Integer) As List(Of BLConfigurationParameters)
        ' Failures are logged through Logger.ErrorLog and then thrown again, as in
        ' GetConfigurationParameters.
        Try
            Dim _IDs As New List(Of Integer)
            Dim _BLConfigurationParameters As New BLConfigurationParameters
            Dim _BLConfigurationParametersC As List(Of BLConfigurationParameters)
            _BLConfigurationParametersC = New List(Of BLConfigurationParameters)
            Using _dataContext As New BrareVio

                ' The same clientId 0 fallback as the single loader, so both methods resolve the
                ' same client for a 0 argument.
                If clientId = 0 Then
                    clientId = (From a In _dataContext.DormeVelMastSetups Select a.ClientID_DormeVelClientBasic).FirstOrDefault
                End If

                ' A userId of 0 widens the query to every employee's services; null service types
                ' become 0 and are skipped below; for example, service types 5, 5, null and 8 give
                ' the IDs 5, 0 and 8.
                _IDs = (From ES In _dataContext.DormeVelEmployeeServices Where (ES.EmployeeId = userId OrElse userId = 0) Select ES.ID_PI_TblMasterServiceType.GetValueOrDefault(0)).Distinct.ToList

                ' The list order follows the order in which the distinct IDs come back from the
                ' query.
                For Each PID As Integer In _IDs

                    ' Skips the 0 produced by null service type IDs, so each list entry stands for
                    ' a real service type.
                    If PID > 0 Then
                        _BLConfigurationParameters = New BLConfigurationParameters
                        ' Same settings projection as GetConfigurationParameters, so a settings
                        ' change there should be mirrored here to keep single and list results
                        ' consistent.
                        _BLConfigurationParameters = (From PS In _dataContext.PI_ProductSettings
                                                      Where PS.ClientID_DormeVelClientBasic = clientId AndAlso PS.PIServiceTypeId_PI_tblMasterserviceType = PID Select New BLConfigurationParameters With _
                                                                {.dbClientID_DormeVelClientBasic = PS.ClientID_DormeVelClientBasic, _
                                                                 .dbPIServiceTypeId_PI_tblMasterServiceType = PS.PIServiceTypeId_PI_tblMasterserviceType.GetValueOrDefault(0), _
                                                                 .dbNIFRequired = PS.NIFRequired.GetValueOrDefault(False), _
                                                                 .dbNIFValidation = PS.NIFValidation.GetValueOrDefault(False), _
                                                                 .dbDefaultNIF = PS.DefaultNIF, _
                                                                 .dbPostalCodeManadatory = PS.PostalCodeManadatory.GetValueOrDefault(False), _
                                                                 .dbRequiredSalesman = PS.RequiredSalesman.GetValueOrDefault(False), _
                                                                 .dbPaymentsRegistration = PS.PaymentsRegistration.GetValueOrDefault(False), _
                                                                 .dbIsPrintReceipt = PS.IsPrintReceipt.GetValueOrDefault(False), _
                                                                 .dbCashPrintText = PS.CashDetails, _
                                                                 .dbChequePrintText = PS.ChequeDetails, _
                                                                 .dbIsPrintInvoice = PS.IsPrintInvoice.GetValueOrDefault(False), _
                                                                 .dbValidateSchduleDate = PS.ValidateScheduleDate.GetValueOrDefault(False), _
                                                                 .dbValidateFutureInspection = PS.ValidateFutureInspection.GetValueOrDefault(False), _
                                                                 .dbRequiredCertificateForInspection = PS.RequiredCertificate.GetValueOrDefault(False), _
                                                                 .dbValidateImportInspectionERPId = PS.ValidateImportERPId.GetValueOrDefault(False), _
                                                                 .dbCloseInspectionLifecycle = PS.CloseInspectionLifecycle.GetValueOrDefault(0), _
                                                                 .dbCloseInspection = PS.CloseInspection, _
                                                                 .dbImportTypeId = PS.ID_PI_ImportType, _
                                                                 .dbSendEmailDistributor = PS.SendEmailDistributor.GetValueOrDefault(False), .dbDistributorEmailNotifyTimings = PS.DistributorEmailNotifyTimings, .dbDistributorEmailNotifyType = PS.DistributorEmailNotifyType, _
                                                                 .dbSendInspectionReportToAll = PS.SendInspectionReportToAll.GetValueOrDefault(False), _
                                                                 .dbEnableClientPortal = PS.EnableClientPortal.GetValueOrDefault(False), _
                                                                 .dbDistributorCertificateCopy = PS.DistributorCertificateCopy.GetValueOrDefault(False), _
                                                                 .dbCCCertificateEmailID = PS.CertificateCCEmail, _
                                                                 .dbReportGenerationMandatoryQuestion = PS.ReportGenerationMandatoryQuestion, _
                                                                 .dbReInspectionRemindDays = PS.ReInspectionRemindDays, _
                                                                 .dbScheduleAlert = PS.ScheduleAlert.GetValueOrDefault(False), .dbScheduleCreateAlert = PS.ScheduleCreateAlert.GetValueOrDefault(False), .dbReScheduleAlert = PS.ReScheduleAlert.GetValueOrDefault(False), .dbScheduleCanceleAlert = PS.ScheduleCancelAlert.GetValueOrDefault(False), _
                                                                 .dbIsFinalizarDisplayInResultScreen = PS.IsFinalizarDisplayInResultScreen.GetValueOrDefault(False), _
                                                                 .dbIsManageCurrentAccountByERP = PS.IsManageCurrentAccountByERP.GetValueOrDefault(False), _
                                                                 .dbOfflineInvoiceEmailContent = PS.OfflineInvoiceEmailContent, _
                                                                 .dbOfflineInvoiceLetterContent = PS.OfflineInvoiceLetterContent, _
                                                                 .dbIsAsyncResponse = PS.IsAsyncResponse.GetValueOrDefault(False), _
                                                                 .dbInvoicePrintingWaitTime = PS.InvoicePrintingWaitTime.GetValueOrDefault(0), _
                                                                 .dbIsTemporaryInvoiceRequired = PS.IsTemporaryInvoiceRequired.GetValueOrDefault(False), _
                                                                 .dbCC_Email = PS.CC_Email.GetValueOrDefault(False), _
                                                                 .dbCC_EmailID = PS.CC_EmailID, _
                                                                 .dbCC_Scheduler = PS.CC_Scheduler.GetValueOrDefault(False), _
                                                                 .dbPrintCertificateOriginalwithDuplicate = PS.PrintCertificateOriginalWithDuplicate.GetValueOrDefault(False), _
                                                                 .dbExportExcelFormat = PS.ExportExcelFormat, _
                                                                 .dbInvoiceCopyEMail = PS.InvoiceCopyEMail, _
                                                                 .dbIsInvoiceCopyEMail = PS.IsInvoiceCopyEMail.GetValueOrDefault(False), _
                                                                 .dbInvoiceAPI_URL = PS.InvoiceAPI_URL, _
                                                                 .dbERP_Customer_URL = PS.ERP_Customer_URL, _
                                                                 .dbERP_CurrentAccount_URL = PS.ERP_CurrentAccount_URL, _
                                                                 .dbUrl_UserName = PS.Url_UserName, _
                                                                 .dbUrl_Password = PS.Url_Password, _
                                                                 .dbERP_BusinessUnit = PS.ERP_BusinessUnit, _
                                                                 .dbERP_CompanyCode = PS.ERP_CompanyCode, _
                                                                 .dbEnableInvoice = PS.EnableInvoice.GetValueOrDefault(False), _
                                                                 .dbID_InvoiceApplicationType = PS.ID_InvoiceApplicationType.GetValueOrDefault(0), .dbInvoice_AppCode = PS.Invoice_AppCode, .dbKeyInvoice_DocumentType = PS.KeyInvoice_DocumentType.GetValueOrDefault(0), .dbInvoiceAPIKey = PS.InvoiceAPIKey, _
                                                                 .dbIncludeVATValue = PS.IncludeVATValue.GetValueOrDefault(False), _
                                                                 .dbInvoicePrinting = PS.InvoicePrinting.GetValueOrDefault(False), _
                                                                 .dbForceToGenerateInvoice = PS.ForceToGenerateInvoice.GetValueOrDefault(False), _
                                                                 .dbRegisterInCurrentAccount = PS.RegisterInCurrentAccount.GetValueOrDefault(False)}).FirstOrDefault


                        ' A product with no settings row still gets an entry, with its db fields
                        ' left at their defaults.
                        If _BLConfigurationParameters Is Nothing Then
                            _BLConfigurationParameters = New BLConfigurationParameters
                        End If

                        ' Both flags start at False on each pass of the loop, so no value carries
                        ' over from the previous product.
                        Dim _dbAssetNumberRequired As Boolean? = False
                        Dim _dbInvoicePriceRequired As Boolean? = False

                        ' One query fetches all three master service type columns; there is no
                        ' checklist overlay in this method, so ResultType, the score settings and
                        ' the validity flags stay unset.
                        Dim res = (From a In _dataContext.PI_TblMasterServiceTypes Where a.PIServiceTypeId = PID Select New With {.AssetNumberRequired = a.AssetNumberRequired, .IsInvoicePriceRequired = a.IsInvoicePriceRequired, .DisplayField = a.DisplayField}).FirstOrDefault

                        ' OrElse short-circuits, so res.AssetNumberRequired is not read when res
                        ' is Nothing.
                        If res Is Nothing OrElse res.AssetNumberRequired Is Nothing Then
                            _dbAssetNumberRequired = False
                        Else
                            _dbAssetNumberRequired = res.AssetNumberRequired
                        End If
                        ' Same pattern for the invoice price flag: a missing row or a null column
                        ' both give False.
                        If res Is Nothing OrElse res.IsInvoicePriceRequired Is Nothing Then
                            _dbInvoicePriceRequired = False
                        Else
                            _dbInvoicePriceRequired = res.IsInvoicePriceRequired
                        End If

                        ' Value cannot throw here, because both branches above leave a non-Nothing
                        ' value.
                        _BLConfigurationParameters.AssetNumberRequired = _dbAssetNumberRequired.Value
                        ' Here the flag is always True or False, unlike in
                        ' GetConfigurationParameters, where it can be Nothing.
                        _BLConfigurationParameters.IsInvoicePriceRequired = _dbInvoicePriceRequired
                        ' A missing master service type row gives a Nothing DisplayField instead
                        ' of an error.
                        _BLConfigurationParameters.DisplayField = If(res Is Nothing, Nothing, res.DisplayField)

                        Dim _dbPI_ProductEntity As New PI_ProductEntity
                        ' First product entity of entity type "D" for this service type, the same
                        ' lookup as in the single loader.
                        _dbPI_ProductEntity = (From PE In _dataContext.PI_ProductEntities
                                               Join ET In _dataContext.PI_EntityTypes
                                               On PE.ID_PI_EntityType Equals ET.ID
                                               Where PE.PIServiceTypeId_PI_tblMasterServiceType = PID AndAlso ET.EntityType = "D"
                                               Select PE).FirstOrDefault

                        ' Without a "D" entity, DistributorMandatory stays False and
                        ' DistributorLabel stays Nothing for this entry.
                        If _dbPI_ProductEntity IsNot Nothing Then ''Distributor empty condition
                            _BLConfigurationParameters.DistributorMandatory = _dbPI_ProductEntity.Mandatory
                            _BLConfigurationParameters.DistributorLabel = _dbPI_ProductEntity.PI_EntityType.Description
                        End If

                        ' Added whether or not a settings row was found, so the list has exactly
                        ' one entry for each positive distinct service type ID.
                        _BLConfigurationParametersC.Add(_BLConfigurationParameters)
                    End If

                Next


            End Using

            ' The list is empty when the user has no service assignments with a positive service
            ' type ID.
            Return _BLConfigurationParametersC
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Gets Defualt NIF by Client ID
    ''' </summary>
    ''' <param name="clientId"></param>
    Public Function GetDefualtNIFbyClientId(clientId As Integer) As List(Of String)
        ' The result holds one entry per settings row, so the same DefaultNIF can appear more than
        ' once when several products of the client share it.
        Dim _List As List(Of String)
        ' ToList runs the query before the context is disposed, so the returned list does not
        ' depend on the context.
        Using _dataContext As New BrareVio
            ' There is no fallback for a clientId of 0 here; the filter drops rows whose
            ' DefaultNIF equals String.Empty.
            _List = (From a In _dataContext.PI_ProductSettings Where a.ClientID_DormeVelClientBasic = clientId AndAlso a.DefaultNIF <> String.Empty Select a.DefaultNIF).ToList
        End Using

        Return _List
    End Function


    ''' <summary>
    ''' Gets Postal Code Manadatory
    ''' </summary>
    Public Function GetPostalCodeManadatory(productId As Integer) As Boolean
        ' Kept nullable so that a missing row and a null column can both reach the final
        ' GetValueOrDefault.
        Dim postalCodeMandatory As Boolean?
        Dim clientId As Integer
        Using _dataContext As New BrareVio
            ' The client always comes from the first DormeVelMastSetups row returned, because this
            ' method takes no clientId.
            clientId = (From a In _dataContext.DormeVelMastSetups Select a.ClientID_DormeVelClientBasic).FirstOrDefault
            ' Selecting the nullable column means FirstOrDefault returns Nothing both when no
            ' settings row matches and when the column itself is null.
            postalCodeMandatory = (From a In _dataContext.PI_ProductSettings
                         Where a.ClientID_DormeVelClientBasic = clientId AndAlso a.PIServiceTypeId_PI_tblMasterserviceType = productId
                         Select a.PostalCodeManadatory).FirstOrDefault
        End Using

        ' Both Nothing cases become False; for example, a product with no settings row for the
        ' setup client reports that a postal code is not mandatory.
        Return postalCodeMandatory.GetValueOrDefault(False)
    End Function

#End Region

End Class
