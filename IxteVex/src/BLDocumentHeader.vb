' Maps invoice document headers between the data layer's PI_DocumentHeader rows and this
' serializable business object, and drives invoice generation for headers whose posting status is
' the name of enmGenerateInvoiceStatus.F. Reads go through DLDocumentHeader or a BrareVio context
' and copy each row into a BLDocumentHeader field by field, and saves copy the fields back onto a
' new row and hand it to DLDocumentHeader.SaveOrUpdate. The two generation methods follow the same
' path. They fetch pending headers, then join DormeVelAgendamentors to DormeVelProjectBasics to
' find each schedule's client, service type and project. Configuration is reloaded only when the
' client or service type changes, and each header goes to a BLAccountsDocument generator chosen by
' invoice application type and code, with the outcome written through InspectionLogging. The
' selected-ID path stops at the first failed generation, while the batch path records failures and
' carries on.
Imports System.Xml.Serialization
Imports System.Data.Linq.SqlClient
Imports System.Data
Imports System.Web
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
Imports System.Linq.Expressions
Imports System.Linq


''' <summary>
''' The same class is both the data contract returned to callers and the service that loads, saves
''' and invoices headers; every method works on its arguments or on instances it creates, not on the
''' properties of the instance it is called on.
''' </summary>
<DataContract()>
Public Class BLDocumentHeader
    Inherits BaseBusiness

    ''' <summary>
    ''' Gets and sets the Document header Id
    ''' </summary>
    <DataMember()>
    Public Property dbId As Int64


    ''' <summary>
    ''' Gets and sets Agendamentor Id
    ''' </summary>
    <DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor As Int64
    ''' <summary>
    ''' Gets and sets Inspection Code
    ''' </summary>
    <DataMember()>
    Public Property dbInspectionCode As String
    ''' <summary>
    ''' Gets and sets Document Id
    ''' </summary>
    <DataMember()>
    Public Property dbDocumentId As String
    ''' <summary>
    ''' Gets and set Document Type
    ''' </summary>
    <DataMember()>
    Public Property dbDocType As String
    ''' <summary>
    ''' Gets and sets Document Reference
    ''' </summary>
    <DataMember()>
    Public Property dbDocRef As String
    ''' <summary>
    ''' Gets and sets Removed
    ''' </summary>
    <DataMember()>
    Public Property dbRemoved As Boolean
    ''' <summary>
    ''' Gets and sets Created by User Id
    ''' </summary>
    <DataMember()>
    Public Property dbCreatedUserId As Integer
    ''' <summary>
    ''' Gets and sets Created Date
    ''' </summary>
    <DataMember()>
    Public Property dbCreatedDate As Date
    ''' <summary>
    ''' Gets and sets Modified by User Id
    ''' </summary>
    <DataMember()>
    Public Property dbModifiedUserId As Nullable(Of Integer)
    ''' <summary>
    ''' Gets and sets Modified Date
    ''' </summary>
    <DataMember()>
    Public Property dbModifiedDate As Nullable(Of Date)
    ''' <summary>
    ''' Gets and sets Certification Number
    ''' </summary>
    <DataMember()>
    Public Property dbCertificationNumber As String
    ''' <summary>
    ''' Gets and sets VAT value
    ''' </summary>
    <DataMember()>
    Public Property dbVAT As Nullable(Of Decimal)
    ''' <summary>
    ''' Gets and sets Net Value
    ''' </summary>
    <DataMember()>
    Public Property dbNetValue As Nullable(Of Decimal)
    ''' <summary>
    ''' Gets and sets VAT Value
    ''' </summary>
    <DataMember()>
    Public Property dbVATValue As Nullable(Of Decimal)
    ''' <summary>
    ''' Gets and sets Total Value
    ''' </summary>
    <DataMember()>
    Public Property dbTotalValue As Nullable(Of Decimal)
    ''' <summary>
    ''' Gets and sets Client NIF
    ''' </summary>
    <DataMember()>
    Public Property dbClientNIF As String
    ''' <summary>
    ''' Gets and sets ERP Client Name
    ''' </summary>
    <DataMember()>
    Public Property dbErp_ClientName As String
    ''' <summary>
    ''' Gets and sets ERP Client Code
    ''' </summary>
    <DataMember()>
    Public Property dbErp_ClientCode As String
    ''' <summary>
    ''' Gets and sets ERP Address Code
    ''' </summary>
    <DataMember()>
    Public Property dbErp_AddressCode As String
    ''' <summary>
    ''' Gets and sets Client Address
    ''' </summary>
    <DataMember()>
    Public Property dbClientAddress As String
    ''' <summary>
    ''' Gets and sets Location
    ''' </summary>
    <DataMember()>
    Public Property dbLocation As String
    ''' <summary>
    ''' Gets and sets Postal Code
    ''' </summary>
    <DataMember()>
    Public Property dbPostalCode As String
    ''' <summary>
    ''' Gets and sets Client Telephone
    ''' </summary>
    <DataMember()>
    Public Property dbTelephone As String
    ''' <summary>
    ''' Gets and sets Client Email
    ''' </summary>
    <DataMember()>
    Public Property dbEmail As String
    ''' <summary>
    ''' Gets and sets Print Count
    ''' </summary>
    <DataMember()>
    Public Property dbPrintCount As Int64
    ''' <summary>
    ''' Gets and sets Invoice Date
    ''' </summary>
    <DataMember()>
    Public Property dbInvoiceDate As Nullable(Of Date)
    ''' <summary>
    ''' Gets and sets PI Title
    ''' </summary>
    <DataMember()>
    Public Property dbID_PI_Title As Nullable(Of Int64)
    ''' <summary>
    ''' Gets and sets Country Id
    ''' </summary>
    <DataMember()>
    Public Property dbCountryId_DormeVelMastCountry As Nullable(Of Integer)
    ''' <summary>
    ''' Gets and sets Addresses
    ''' </summary>
    <DataMember()>
    Public Property dbAddresses As String
    ''' <summary>
    ''' Gets and sets Door No
    ''' </summary>
    <DataMember()>
    Public Property dbDoorNo As String
    ''' <summary>
    ''' Gets and sets Floor
    ''' </summary>
    <DataMember()>
    Public Property dbFloor As String
    ''' <summary>
    ''' Gets and sets Block
    ''' </summary>
    <DataMember()>
    Public Property dbBlock As String
    ''' <summary>
    ''' Gets and sets Observation
    ''' </summary>
    <DataMember()>
    Public Property dbObservation As String
    ''' <summary>
    ''' Gets and sets Inspection Date
    ''' </summary>
    <DataMember()>
    Public Property dbInspectionDate As Nullable(Of Date)
    ''' <summary>
    ''' Gets and sets Is Credit Invoice
    ''' </summary>
    <DataMember()>
    Public Property dbIsCreditInvoice As Nullable(Of Boolean)
    ''' <summary>
    ''' Gets and sets Posting Preparation ON
    ''' </summary>
    <DataMember()>
    Public Property dbPostingPreparationOn As Nullable(Of Date)
    ''' <summary>
    ''' Gets and sets Posting Completed On
    ''' </summary>
    <DataMember()>
    Public Property dbPostingCompletedOn As Nullable(Of Date)
    ''' <summary>
    ''' Gets and sets Posting Status
    ''' </summary>
    <DataMember()>
    Public Property dbPostingStatus As String
    ''' <summary>
    ''' Gets and sets Payment Method Id
    ''' </summary>
    <DataMember()>
    Public Property dbID_PI_PaymentMethod As Nullable(Of Int64)
    ''' <summary>
    ''' Gets and sets Payment Method Reference
    ''' </summary>
    <DataMember()>
    Public Property dbPaymentMethodReference As String
    ''' <summary>
    ''' Gets and sets Article Description
    ''' </summary>
    <DataMember()>
    Public Property dbArticleDescription As String

    ''' <summary>
    ''' Gets and sets ERP Invoice Number
    ''' </summary>
    <DataMember()>
    Public Property dbERP_Invoice_Number As String
    ''' <summary>
    ''' Gets and sets ERP Sales Order Number
    ''' </summary>
    <DataMember()>
    Public Property dbERP_SalesOrderNumber As String
    ''' <summary>
    ''' Gets and sets the online invoice status 
    ''' </summary>
    <DataMember()>
    Public Property dbIsOnlineInvoice As Nullable(Of Boolean)

    ''' <summary>
    ''' Gets and sets the Invoice Provided By
    ''' </summary>
    <DataMember()>
    Public Property dbInvoiceProvidedBy As String

    ''' <summary>
    ''' Get Document Header details by Inspection Id
    ''' </summary>
    ''' <param name="scheduleId">Pass Inspection ID</param>
    ''' <returns>BL Document Header</returns>
    Public Function GetDocumentHeaderByInspectionId(ByVal scheduleId As Int64) As BLDocumentHeader
        ' Returns the first header for the schedule that is not flagged Removed, or Nothing when
        ' none matches; no ordering is applied, so if several rows match, which one comes back is
        ' up to the database. Any error is logged and rethrown.
        Dim blDocumentHeader As BLDocumentHeader
        Try
            Dim iqTransaction As IQueryable(Of PI_DocumentHeader) = New DLDocumentHeader().GetData()
            ' The Where is applied to the queryable before the projection, so the schedule and
            ' Removed filter become part of the single database query run by FirstOrDefault.
            iqTransaction = iqTransaction.Where(Function(doc) doc.AgendamentorId_DormeVelAgendamentor = scheduleId And doc.Removed = False)
            ' This field mapping is the same one the private GetData builds; a column added to
            ' PI_DocumentHeader must be added here, in GetData and in SaveOrUpdateDocumentHeader,
            ' or it will be dropped on one of the paths.
            blDocumentHeader = (From doc In iqTransaction
                       Select New BLDocumentHeader With {
                            .dbId = doc.ID,
                            .dbAgendamentorId_DormeVelAgendamentor = doc.AgendamentorId_DormeVelAgendamentor,
                            .dbInspectionCode = doc.InspectionCode,
                            .dbDocumentId = doc.DocumentId,
                            .dbDocType = doc.DocType,
                            .dbDocRef = doc.DocRef,
                            .dbRemoved = doc.Removed,
                            .dbCreatedUserId = doc.CreatedUserId,
                            .dbCreatedDate = doc.CreatedDate,
                            .dbModifiedUserId = doc.ModifiedUserId,
                            .dbModifiedDate = doc.ModifiedDate,
                            .dbCertificationNumber = doc.CertificationNumber,
                            .dbVAT = doc.VAT,
                            .dbNetValue = doc.NetValue,
                            .dbVATValue = doc.VATValue,
                            .dbTotalValue = doc.TotalValue,
                            .dbClientNIF = doc.ClientNIF,
                            .dbErp_ClientName = doc.Erp_ClientName,
                            .dbErp_ClientCode = doc.Erp_ClientCode,
                            .dbErp_AddressCode = doc.Erp_AddressCode,
                            .dbClientAddress = doc.ClientAddress,
                            .dbLocation = doc.Location,
                            .dbPostalCode = doc.PostalCode,
                            .dbTelephone = doc.Telephone,
                            .dbEmail = doc.Email,
                            .dbPrintCount = doc.PrintCount,
                            .dbInvoiceDate = doc.InvoiceDate,
                            .dbID_PI_Title = doc.ID_PI_Title,
                            .dbCountryId_DormeVelMastCountry = doc.CountryId_DormeVelMastCountry,
                            .dbAddresses = doc.Addresses,
                            .dbDoorNo = doc.DoorNo,
                            .dbFloor = doc.Floor,
                            .dbBlock = doc.Block,
                            .dbObservation = doc.Observation,
                            .dbInspectionDate = doc.InspectionDate,
                            .dbIsCreditInvoice = doc.IsCreditInvoice,
                            .dbPostingPreparationOn = doc.PostingPreparationOn,
                            .dbPostingCompletedOn = doc.PostingCompletedOn,
                            .dbPostingStatus = doc.PostingStatus,
                            .dbID_PI_PaymentMethod = doc.ID_PI_PaymentMethod,
                            .dbPaymentMethodReference = doc.PaymentMethodReference,
                            .dbArticleDescription = doc.ArticleDescription,
                            .dbERP_Invoice_Number = doc.ERP_Invoice_Number,
                            .dbERP_SalesOrderNumber = doc.ERP_SalesOrderNumber,
                            .dbIsOnlineInvoice = doc.IsOnlineInvoice,
                            .dbInvoiceProvidedBy = doc.InvoiceProvidedBy
                       }).FirstOrDefault
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
        Return blDocumentHeader
    End Function

    Public Function SaveOrUpdateDocumentHeader(ByVal pDocHeader As BLDocumentHeader) As Int64
        ' Copies the business fields onto a fresh PI_DocumentHeader and lets
        ' DLDocumentHeader.SaveOrUpdate store it, passing its Int64 result straight back.
        ' CreatedDate, ModifiedDate and PrintCount are not copied from pDocHeader. If anything
        ' throws, the error is logged and the function falls through, returning 0, the default for
        ' Int64.
        Try
            Dim obDataContext As BrareVio = New BrareVio
            Dim pi_dh As PI_DocumentHeader = New PI_DocumentHeader
            ' The incoming dbId decides the audit branch below: 0 is handled as a new row, any
            ' other value as an existing one.
            pi_dh.ID = pDocHeader.dbId
            pi_dh.AgendamentorId_DormeVelAgendamentor = pDocHeader.dbAgendamentorId_DormeVelAgendamentor
            pi_dh.InspectionCode = pDocHeader.dbInspectionCode
            pi_dh.DocumentId = pDocHeader.dbDocumentId
            pi_dh.DocType = pDocHeader.dbDocType
            pi_dh.DocRef = pDocHeader.dbDocRef
            pi_dh.Removed = pDocHeader.dbRemoved
            pi_dh.CertificationNumber = pDocHeader.dbCertificationNumber
            pi_dh.VAT = pDocHeader.dbVAT
            pi_dh.VATValue = pDocHeader.dbVATValue
            pi_dh.NetValue = pDocHeader.dbNetValue
            pi_dh.TotalValue = pDocHeader.dbTotalValue
            pi_dh.ClientNIF = pDocHeader.dbClientNIF
            pi_dh.Erp_ClientName = pDocHeader.dbErp_ClientName
            pi_dh.Erp_ClientCode = pDocHeader.dbErp_ClientCode
            pi_dh.Erp_AddressCode = pDocHeader.dbErp_AddressCode
            pi_dh.ClientAddress = pDocHeader.dbClientAddress
            pi_dh.Location = pDocHeader.dbLocation
            pi_dh.PostalCode = pDocHeader.dbPostalCode
            pi_dh.Telephone = pDocHeader.dbTelephone
            pi_dh.Email = pDocHeader.dbEmail
            pi_dh.InvoiceDate = pDocHeader.dbInvoiceDate
            pi_dh.ID_PI_Title = pDocHeader.dbID_PI_Title
            pi_dh.CountryId_DormeVelMastCountry = pDocHeader.dbCountryId_DormeVelMastCountry
            pi_dh.Addresses = pDocHeader.dbAddresses
            pi_dh.DoorNo = pDocHeader.dbDoorNo
            pi_dh.Floor = pDocHeader.dbFloor
            pi_dh.Block = pDocHeader.dbBlock
            pi_dh.Observation = pDocHeader.dbObservation
            pi_dh.InspectionDate = pDocHeader.dbInspectionDate
            pi_dh.IsCreditInvoice = pDocHeader.dbIsCreditInvoice
            pi_dh.PostingPreparationOn = pDocHeader.dbPostingPreparationOn
            pi_dh.PostingCompletedOn = pDocHeader.dbPostingCompletedOn
            pi_dh.PostingStatus = pDocHeader.dbPostingStatus
            pi_dh.ID_PI_PaymentMethod = pDocHeader.dbID_PI_PaymentMethod
            pi_dh.PaymentMethodReference = pDocHeader.dbPaymentMethodReference
            pi_dh.ArticleDescription = pDocHeader.dbArticleDescription
            pi_dh.ERP_Invoice_Number = pDocHeader.dbERP_Invoice_Number
            pi_dh.ERP_SalesOrderNumber = pDocHeader.dbERP_SalesOrderNumber
            pi_dh.IsOnlineInvoice = pDocHeader.dbIsOnlineInvoice
            pi_dh.InvoiceProvidedBy = pDocHeader.dbInvoiceProvidedBy

            ' Only one audit user is sent: a new row takes dbCreatedUserId and an existing row
            ' takes dbModifiedUserId. For example, dbId 42 with dbCreatedUserId 7 and
            ' dbModifiedUserId 9 sends only 9, while dbId 0 with the same values sends only 7.
            If pi_dh.ID = 0 Then
                pi_dh.CreatedUserId = pDocHeader.dbCreatedUserId
            Else
                pi_dh.ModifiedUserId = pDocHeader.dbModifiedUserId
            End If

            ' The value returned is whatever DLDocumentHeader.SaveOrUpdate returns for the row.
            Return New DLDocumentHeader().SaveOrUpdate(pi_dh)
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Update Document Print Count 
    ''' </summary>
    ''' <param name="ID_Schedule"></param>
    ''' <returns></returns>
    Public Function UpdateDocumentPrintCount(ByVal ID_Schedule As Int64, Optional ByVal strInvoiceProvidedBy As String = "") As Boolean
        ' Fills in a default provider when none is given and then delegates the print count update
        ' to DLDocumentHeader, returning its Boolean unchanged; nothing here is caught or logged.
        Dim lReturn As Boolean

        Dim dlDoc As DLDocumentHeader = New DLDocumentHeader
        ' VB's = treats Nothing as equal to String.Empty, so both an omitted argument and an
        ' explicit Nothing fall back to the default.
        If strInvoiceProvidedBy = String.Empty Then
            ' The enum member's name, "IPAD", is what reaches the data layer, not its numeric
            ' value.
            strInvoiceProvidedBy = InvoiceProvidedBy.IPAD.ToString
        End If
        lReturn = dlDoc.UpdateDocumentPrintCount(ID_Schedule, strInvoiceProvidedBy)
        Return lReturn
    End Function

    ''' <summary>
    ''' Get Invoice Number by schedule id
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <returns></returns>
    Public Function GetInvoiceNumber(ByVal scheduleId As Int64) As String
        ' Looks first at the header for the schedule and falls back to the transactions table; the
        ' result is Nothing when neither source yields a number.
        Try
            Dim obDataContext As BrareVio = New BrareVio
            Dim strInvoiceNumber As String
            ' This lookup matches on schedule alone and takes the first DocumentId the database
            ' returns, whatever the row's Removed flag.
            strInvoiceNumber = (From a In obDataContext.PI_DocumentHeaders
                                Where a.AgendamentorId_DormeVelAgendamentor = scheduleId
                                Select a.DocumentId).FirstOrDefault()
            ' The fallback runs both when no header exists and when the header's DocumentId is
            ' null or empty; it takes the DocumentNumber of a transaction with code "IC", a paid
            ' value above zero and the same schedule.
            If String.IsNullOrEmpty(strInvoiceNumber) Then
                strInvoiceNumber = (From a In obDataContext.PI_Transactions
                                    Where a.Code = "IC" AndAlso a.PaidValue > 0 AndAlso a.AgendamentorId_DormeVelAgendamentor = scheduleId
                                    Select a.DocumentNumber).FirstOrDefault()
            End If
            Return strInvoiceNumber
        Catch ex As Exception
            ' Unlike the other public methods, this handler rethrows without writing to Logger.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A method for Generate Pending Invoice Sync by selected schedule ids
    ''' </summary>
    ''' <returns></returns>
    Public Function GeneratePendingInvoiceList(ByVal selectedIDs As String()) As Boolean
        ' Handles the selected schedule ids one at a time, in the order given. It returns True
        ' only after every id has been handled, and it throws at the first failed generation, so
        ' ids after that one are not handled while invoices already generated for earlier ids stay
        ' in place.
        Try
            Dim blDocHeader As BLDocumentHeader
            blDocHeader = New BLDocumentHeader
            Dim blClientParameters As BLClientParameters = New BLClientParameters()
            Dim blConfigurationParameters As BLConfigurationParameters = New BLConfigurationParameters()
            Dim bInvoiceRegister As Boolean = False
            Dim iInvoiceApplication_Type As Integer = 0
            Dim strInvoiceApplication_Code As String = String.Empty
            ' iLastClientID and iServicesTypID record the client and service type the current
            ' configuration was loaded for; both start at 0.
            Dim iLastClientID, iServicesTypID As Integer
            Dim blAccountsDocument As BLAccountsDocument = New BLAccountsDocument()
            Dim bSuccess As Boolean?
            Dim inspLog As InspectionLogging = New InspectionLogging
            Dim iServiceTypeId, iClientId, iProjectID, iProjectObjectId As Integer

            'Get Client Details
            blClientParameters = blClientParameters.GetClientParameters()

            For Each strID As String In selectedIDs
                ' Only a header whose posting status is F for this schedule comes back; an id with
                ' no such header gives Nothing and is skipped without any log entry.
                blDocHeader = GetPendingInvoiceListByIDs(strID)
                If Not blDocHeader Is Nothing Then
                    Logger.TraceLog("GeneratePendingInvoiceList(); Pending Invoice Schedule Code" & blDocHeader.dbInspectionCode, "")

                    ''Get PI_ServiceTypeId, ClientNumber from DormeVelProjectBasic
                    Using obDataContext As BrareVio = New BrareVio
                        ' Joins the schedule to its project by ProjectId to get the client id,
                        ' service type, project id and project object id for this header.
                        Dim obCHInspection = (From AG In obDataContext.DormeVelAgendamentors.Join(obDataContext.DormeVelProjectBasics, Function(AG) AG.ProjectId, _
                                                  Function(PB) PB.ProjectId, Function(AG, PB) New With {.AG = AG, .PB = PB}) _
                                                  Where (AG.AG.AgendamentorId = blDocHeader.dbAgendamentorId_DormeVelAgendamentor) _
                                                        Select New With {AG.PB.PIServiceTypeID, AG.PB.ClientId, AG.AG.ProjectId, .ProjectObjectId = AG.AG.ProjectObjectId}).FirstOrDefault()
                        ' When no joined row is found, the four ids keep the values from the
                        ' previous header, so this header is handled with the previous header's
                        ' configuration and logged against its project.
                        If Not obCHInspection Is Nothing Then
                            iClientId = obCHInspection.ClientId
                            iServiceTypeId = obCHInspection.PIServiceTypeID
                            iProjectID = obCHInspection.ProjectId
                            iProjectObjectId = obCHInspection.ProjectObjectId
                        End If
                    End Using

                    ' Need to get the values of Invoice Application Type & Invoice Application Code from parameter values.
                    If (iClientId <> iLastClientID) OrElse (iServicesTypID <> iServiceTypeId) Then
                        ' Configuration is fetched only when the client or service type differs
                        ' from the pair last loaded. For headers with (client 5, service 2), (5,
                        ' 2) and then (7, 2), it is loaded for the first and third only. A first
                        ' header with client 0 and service 0 loads nothing, leaving
                        ' bInvoiceRegister False, so that header is skipped.
                        iServicesTypID = iServiceTypeId
                        iLastClientID = iClientId
                        blConfigurationParameters = blConfigurationParameters.GetConfigurationParameters(iLastClientID, 0, iServicesTypID, 0)
                        ' If the lookup returns Nothing, the enable flag, type and code from the
                        ' previous configuration stay in force. The same holds below for each
                        ' value left unset: it keeps the value from an earlier client instead of
                        ' being reset.
                        If Not blConfigurationParameters Is Nothing Then
                            If (blConfigurationParameters.dbEnableInvoice.HasValue) Then
                                bInvoiceRegister = blConfigurationParameters.dbEnableInvoice
                            End If
                            If (blConfigurationParameters.dbID_InvoiceApplicationType.HasValue) Then
                                iInvoiceApplication_Type = blConfigurationParameters.dbID_InvoiceApplicationType
                            End If
                            ' A null code becomes String.Empty so the ToUpper calls below never
                            ' run on Nothing.
                            strInvoiceApplication_Code = If(blConfigurationParameters.dbInvoice_AppCode, String.Empty)
                        End If
                    End If

                    ' Generation happens only when invoicing is enabled and dbPaymentsRegistration
                    ' is also true; the inner If keeps dbPaymentsRegistration from being read at
                    ' all when invoicing is off.
                    If (If(bInvoiceRegister = True, blConfigurationParameters.dbPaymentsRegistration, False)) Then
                        ' Reset for each header: a value still Nothing after the branches means no
                        ' generator was called for it.
                        bSuccess = Nothing
                        If iInvoiceApplication_Type = BLClientParameters.InvoiceType.KEY_INVOICE Then
                            If iInvoiceApplication_Type = BLClientParameters.InvoiceType.KEY_INVOICE Then
                                ' dbIsCreditInvoice is nullable, and a Nothing flag compared with
                                ' False yields Nothing, which If treats as False. So the Key
                                ' Invoice, SGS and BVR generators skip both credit invoices and
                                ' headers with no credit flag.
                                If (blDocHeader.dbIsCreditInvoice = False) Then
                                    bSuccess = blAccountsDocument.InvoiceGeneration_KeyInvoice(blDocHeader, blClientParameters, blConfigurationParameters)
                                End If
                            End If
                        End If

                        If iInvoiceApplication_Type = BLClientParameters.InvoiceType.CUSTOM_INVOICE Then
                            ' The configured code is upper-cased and trimmed before it is compared
                            ' with the enum name, so " sgs " matches SGS. A code that matches none
                            ' of the three names calls no generator and the header is passed over.
                            If strInvoiceApplication_Code.ToUpper.Trim = BLCompleteInspection.CustomInvoice.SGS.ToString Then
                                If (blDocHeader.dbIsCreditInvoice = False) Then
                                    bSuccess = blAccountsDocument.InvoiceGeneration_SGS(blDocHeader, blClientParameters, blConfigurationParameters)
                                End If
                            ElseIf strInvoiceApplication_Code.ToUpper.Trim = BLCompleteInspection.CustomInvoice.BVR.ToString Then
                                If (blDocHeader.dbIsCreditInvoice = False) Then
                                    bSuccess = blAccountsDocument.InvoiceGeneration_BVR(blDocHeader, blClientParameters, blConfigurationParameters)
                                End If
                            ElseIf strInvoiceApplication_Code.ToUpper.Trim = BLCompleteInspection.CustomInvoice.JDE.ToString Then
                                ' The JDE branch has no credit-invoice check, so credit invoices
                                ' and headers with no flag are passed to the JDE generator as
                                ' well.
                                bSuccess = blAccountsDocument.InvoiceGeneration_JDE(blDocHeader, blClientParameters, blConfigurationParameters)
                            End If
                        End If

                        ' A header for which no generator ran gets no inspection log entry and
                        ' does not count as a failure.
                        If Not bSuccess.HasValue Then Continue For
                        If bSuccess Then
                            ' The outcome text is stored on the shared InspectionLogging instance,
                            ' which SaveInspectionLog reads just after.
                            inspLog.CaptureLog = "Inspection Id: " & blDocHeader.dbAgendamentorId_DormeVelAgendamentor & " Invoice Generation success"
                        Else
                            inspLog.CaptureLog = "Inspection Id: " & blDocHeader.dbAgendamentorId_DormeVelAgendamentor & " Invoice Generation failed"
                        End If

                        ' The last argument is True for a failed generation and False for a
                        ' successful one; bSuccess always holds a value here because of the check
                        ' above.
                        inspLog.SaveInspectionLog(iProjectID, iProjectObjectId, blDocHeader.dbAgendamentorId_DormeVelAgendamentor, If(bSuccess = False, True, False))
                        If (bSuccess = False) Then
                            ' The failure is raised only after its log entry is saved. Unless the
                            ' exception is a WebFaultException, it is logged again by the general
                            ' handler and rethrown.
                            Throw ExceptionContainer.PIException(inspLog.CaptureLog, "GeneratePendingInvoiceList")
                        End If
                    End If
                End If
            Next
            ' Assigning the function name sets the return value; it is reached only when the loop
            ' finishes without an exception.
            GeneratePendingInvoiceList = True
        Catch ex As WebFaultException
            ' A WebFaultException is passed on to the caller as it is, without being logged; every
            ' other exception is logged by the next handler and rethrown.
            If TypeOf (ex) Is WebFaultException Then
                Throw DirectCast(ex, WebFaultException)
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' A method for Generate Pending Invoice by invoice period
    ''' </summary>
    ''' <param name="invoicePeriod"></param>
    Public Sub GeneratePendingInvoice(ByVal invoicePeriod As Date)
        ' The batch counterpart of GeneratePendingInvoiceList, working over every pending header
        ' with an invoice date on or after invoicePeriod. A failed generation is recorded in the
        ' inspection log and the loop moves on. Any exception is logged and swallowed, so the
        ' caller gets no signal of success or failure.
        Try
            Dim lstDocHeader As List(Of BLDocumentHeader)
            lstDocHeader = New List(Of BLDocumentHeader)
            Dim blClientParameters As BLClientParameters = New BLClientParameters()
            Dim blConfigurationParameters As BLConfigurationParameters = New BLConfigurationParameters()
            Dim bConfigureInvoice As Boolean = False
            Dim bInvoiceRegister As Boolean = False
            Dim iInvoiceApplication_Type As Integer = 0
            Dim strInvoiceApplication_Code As String = String.Empty

            ' Same caching pair as in GeneratePendingInvoiceList: configuration is reloaded only
            ' when the client or service type changes from one header to the next.
            Dim iLastClientID As Integer = 0, iServicesTypID As Integer = 0
            Dim blAccountsDocument As BLAccountsDocument = New BLAccountsDocument()
            Dim bSuccess As Boolean?
            Dim inspLog As InspectionLogging = New InspectionLogging
            Dim iServiceTypeId, iClientId, iProjectID, iProjectObjectId As Integer

            'Get Client Details
            blClientParameters = blClientParameters.GetClientParameters()
            ''Get Pending Invoice List
            lstDocHeader = GetPendingInvoiceList(invoicePeriod)
            ' GetPendingInvoiceList returns Nothing after its own error; the For Each then throws
            ' on Nothing, and the handler at the end logs it.
            For Each blDocHeader As BLDocumentHeader In lstDocHeader
                Logger.TraceLog("GeneratePendingInvoice(); Pending Invoice Schedule Code" & blDocHeader.dbInspectionCode, "")

                ''Get PI_ServiceTypeId, ClientNumber from DormeVelProjectBasic
                Using obDataContext As BrareVio = New BrareVio
                    Dim obCHInspection = (From AG In obDataContext.DormeVelAgendamentors.Join(obDataContext.DormeVelProjectBasics, Function(AG) AG.ProjectId, _
                                         Function(PB) PB.ProjectId, Function(AG, PB) New With {.AG = AG, .PB = PB}) _
                                         Where (AG.AG.AgendamentorId = blDocHeader.dbAgendamentorId_DormeVelAgendamentor) _
                                               Select New With {AG.PB.PIServiceTypeID, AG.PB.ClientId, AG.AG.ProjectId, .ProjectObjectId = AG.AG.ProjectObjectId}).FirstOrDefault()
                    ' As in the selected-ID path, a schedule with no joined row keeps the ids and
                    ' configuration of the previous header.
                    If Not obCHInspection Is Nothing Then
                        iClientId = obCHInspection.ClientId
                        iServiceTypeId = obCHInspection.PIServiceTypeID
                        iProjectID = obCHInspection.ProjectId
                        iProjectObjectId = obCHInspection.ProjectObjectId
                    End If
                End Using

                ' Need to get the values of Invoice Application Type & Invoice Application Code from parameter values.
                If (iClientId <> iLastClientID) OrElse (iServicesTypID <> iServiceTypeId) Then
                    iServicesTypID = iServiceTypeId
                    iLastClientID = iClientId
                    blConfigurationParameters = blConfigurationParameters.GetConfigurationParameters(iLastClientID, 0, iServicesTypID, 0)
                    If Not blConfigurationParameters Is Nothing Then
                        If (blConfigurationParameters.dbEnableInvoice.HasValue) Then
                            bInvoiceRegister = blConfigurationParameters.dbEnableInvoice
                        End If
                        If (blConfigurationParameters.dbID_InvoiceApplicationType.HasValue) Then
                            iInvoiceApplication_Type = blConfigurationParameters.dbID_InvoiceApplicationType
                        End If

                        ' Amounts to invoicing disabled or an invoice application type of 0. Exit
                        ' Sub ends the whole batch, not just this header. For example, if the
                        ' third distinct client in the list has invoicing off, its headers and all
                        ' later ones are not processed by this call.
                        If ((Not (bInvoiceRegister = True)) OrElse (bInvoiceRegister = True AndAlso iInvoiceApplication_Type = 0)) Then
                            Logger.TraceLog("Invoice configuration didn't configure in Product Settings", "Generate Pending Invoice")
                            Exit Sub
                        End If
                        ' The code may be Nothing here; only the custom-invoice branch reads it,
                        ' and that case is checked just below.
                        strInvoiceApplication_Code = blConfigurationParameters.dbInvoice_AppCode
                        If (iInvoiceApplication_Type = BLClientParameters.InvoiceType.CUSTOM_INVOICE) Then
                            ' A custom invoice type with no application code also ends the whole
                            ' batch.
                            If (strInvoiceApplication_Code Is Nothing OrElse String.IsNullOrEmpty(strInvoiceApplication_Code)) Then
                                Logger.TraceLog("Invoice Application Code didn't configure in Product Settings", "Generate Pending Invoice")
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' Same gating as the selected-ID path: invoicing enabled and payments registration
                ' on, with dbPaymentsRegistration read only when invoicing is enabled.
                If (If(bInvoiceRegister = True, blConfigurationParameters.dbPaymentsRegistration, False)) Then
                    bSuccess = Nothing
                    If iInvoiceApplication_Type = BLClientParameters.InvoiceType.KEY_INVOICE Then
                        If iInvoiceApplication_Type = BLClientParameters.InvoiceType.KEY_INVOICE Then
                            ' As before, a Nothing credit flag makes this condition Nothing, which
                            ' If treats as False, so the header is skipped.
                            If (blDocHeader.dbIsCreditInvoice = False) Then
                                bSuccess = blAccountsDocument.InvoiceGeneration_KeyInvoice(blDocHeader, blClientParameters, blConfigurationParameters)
                            End If
                        End If
                    End If

                    If iInvoiceApplication_Type = BLClientParameters.InvoiceType.CUSTOM_INVOICE Then
                        ' Unlike the earlier check, the code here comes straight from
                        ' configuration, so the Nothing check above is what keeps ToUpper from
                        ' running on Nothing for custom invoices.
                        If strInvoiceApplication_Code.ToUpper.Trim = BLCompleteInspection.CustomInvoice.SGS.ToString Then
                            If (blDocHeader.dbIsCreditInvoice = False) Then
                                bSuccess = blAccountsDocument.InvoiceGeneration_SGS(blDocHeader, blClientParameters, blConfigurationParameters)
                            End If
                        ElseIf strInvoiceApplication_Code.ToUpper.Trim = BLCompleteInspection.CustomInvoice.BVR.ToString Then
                            If (blDocHeader.dbIsCreditInvoice = False) Then
                                bSuccess = blAccountsDocument.InvoiceGeneration_BVR(blDocHeader, blClientParameters, blConfigurationParameters)
                            End If
                        ElseIf strInvoiceApplication_Code.ToUpper.Trim = BLCompleteInspection.CustomInvoice.JDE.ToString Then
                            ' The JDE branch again has no credit-invoice check.
                            bSuccess = blAccountsDocument.InvoiceGeneration_JDE(blDocHeader, blClientParameters, blConfigurationParameters)
                        End If
                    End If

                    ' No generator ran for this header, so nothing is logged for it.
                    If Not bSuccess.HasValue Then Continue For
                    If bSuccess Then
                        inspLog.CaptureLog = "Inspection Id: " & blDocHeader.dbAgendamentorId_DormeVelAgendamentor & " Invoice Generation success by Batch generation"
                    Else
                        inspLog.CaptureLog = "Inspection Id: " & blDocHeader.dbAgendamentorId_DormeVelAgendamentor & " Invoice Generation failed by Batch generation"
                    End If

                    ' No exception follows a failure here, unlike the selected-ID path; the
                    ' failure is kept only in the inspection log and the next header is handled.
                    inspLog.SaveInspectionLog(iProjectID, iProjectObjectId, blDocHeader.dbAgendamentorId_DormeVelAgendamentor, If(bSuccess = False, True, False))
                End If
            Next blDocHeader
        Catch ex As Exception
            ' The exception is logged and not rethrown.
            Logger.ErrorLog(ex)

        End Try
    End Sub

#Region "Private Method(s)"

    ''' <summary>
    ''' Get Document Header SELECT QUERY
    ''' </summary>
    ''' <param name="iqDocHeader"></param>
    ''' <returns></returns>
    Private Function GetData(ByVal iqDocHeader As IQueryable(Of PI_DocumentHeader)) As IQueryable(Of BLDocumentHeader)
        ' Builds, but does not run, the projection from PI_DocumentHeader to BLDocumentHeader. The
        ' result stays an IQueryable, so the caller's earlier Where and its later FirstOrDefault
        ' or ToList are sent to the database as one query. The caller must enumerate it while the
        ' BrareVio context behind iqDocHeader is still open.
        Dim iqDH As IQueryable(Of BLDocumentHeader)
        iqDH = From doc In iqDocHeader
                Select New BLDocumentHeader With {
                     .dbId = doc.ID,
                     .dbAgendamentorId_DormeVelAgendamentor = doc.AgendamentorId_DormeVelAgendamentor,
                     .dbInspectionCode = doc.InspectionCode,
                     .dbDocumentId = doc.DocumentId,
                     .dbDocType = doc.DocType,
                     .dbDocRef = doc.DocRef,
                     .dbRemoved = doc.Removed,
                     .dbCreatedUserId = doc.CreatedUserId,
                     .dbCreatedDate = doc.CreatedDate,
                     .dbModifiedUserId = doc.ModifiedUserId,
                     .dbModifiedDate = doc.ModifiedDate,
                     .dbCertificationNumber = doc.CertificationNumber,
                     .dbVAT = doc.VAT,
                     .dbNetValue = doc.NetValue,
                     .dbVATValue = doc.VATValue,
                     .dbTotalValue = doc.TotalValue,
                     .dbClientNIF = doc.ClientNIF,
                     .dbErp_ClientName = doc.Erp_ClientName,
                     .dbErp_ClientCode = doc.Erp_ClientCode,
                     .dbErp_AddressCode = doc.Erp_AddressCode,
                     .dbClientAddress = doc.ClientAddress,
                     .dbLocation = doc.Location,
                     .dbPostalCode = doc.PostalCode,
                     .dbTelephone = doc.Telephone,
                     .dbEmail = doc.Email,
                     .dbPrintCount = doc.PrintCount,
                     .dbInvoiceDate = doc.InvoiceDate,
                     .dbID_PI_Title = doc.ID_PI_Title,
                     .dbCountryId_DormeVelMastCountry = doc.CountryId_DormeVelMastCountry,
                     .dbAddresses = doc.Addresses,
                     .dbDoorNo = doc.DoorNo,
                     .dbFloor = doc.Floor,
                     .dbBlock = doc.Block,
                     .dbObservation = doc.Observation,
                     .dbInspectionDate = doc.InspectionDate,
                     .dbIsCreditInvoice = doc.IsCreditInvoice,
                     .dbPostingPreparationOn = doc.PostingPreparationOn,
                     .dbPostingCompletedOn = doc.PostingCompletedOn,
                     .dbPostingStatus = doc.PostingStatus,
                     .dbID_PI_PaymentMethod = doc.ID_PI_PaymentMethod,
                     .dbPaymentMethodReference = doc.PaymentMethodReference,
                     .dbArticleDescription = doc.ArticleDescription,
                     .dbERP_Invoice_Number = doc.ERP_Invoice_Number,
                     .dbERP_SalesOrderNumber = doc.ERP_SalesOrderNumber,
                     .dbIsOnlineInvoice = doc.IsOnlineInvoice,
                     .dbInvoiceProvidedBy = doc.InvoiceProvidedBy
                 }
        Return iqDH
    End Function

    ''' <summary>
    ''' Get Pending Invoice List By invoicePeriod
    ''' </summary>
    ''' <param name="invoicePeriod"></param>
    ''' <returns></returns>
    Private Function GetPendingInvoiceList(ByVal invoicePeriod As Date) As List(Of BLDocumentHeader)
        Try
            Dim PendingInvoiceList As List(Of BLDocumentHeader)
            PendingInvoiceList = New List(Of BLDocumentHeader)
            Using obDataContext As BrareVio = New BrareVio
                ' Selects headers whose posting status equals the name of
                ' enmGenerateInvoiceStatus.F and whose InvoiceDate is on or after invoicePeriod.
                ' Rows with a null InvoiceDate never meet the SQL comparison and are left out.
                ' ToList runs inside the Using, so the query runs before the context is disposed.
                PendingInvoiceList = GetData((From DH In obDataContext.PI_DocumentHeaders
                    Where (DH.PostingStatus = BLAccountsDocument.enmGenerateInvoiceStatus.F.ToString()) _
                      AndAlso (DH.InvoiceDate >= invoicePeriod)
                    Select DH)).ToList
            End Using
            Return PendingInvoiceList
        Catch ex As Exception
            Logger.ErrorLog(ex)
            ' On error the caller gets Nothing rather than an empty list.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Get Invoice List by schedule id 
    ''' </summary>
    ''' <param name="selectedIDs"></param>
    ''' <returns></returns>
    Private Function GetPendingInvoiceListByIDs(ByVal selectedIDs As String) As BLDocumentHeader
        ' Despite the name, this returns at most one header: the first one with posting status F
        ' for the given schedule id, or Nothing when there is none. Errors are logged and
        ' rethrown.
        Try
            Dim docHeader As BLDocumentHeader
            docHeader = New BLDocumentHeader
            Using obDataContext As BrareVio = New BrareVio
                ' FirstOrDefault is called inside the Using so the query runs before the context
                ' is disposed; the instance created above is simply replaced by the result.
                docHeader = GetData((From DH In obDataContext.PI_DocumentHeaders
                   Where (DH.PostingStatus = BLAccountsDocument.enmGenerateInvoiceStatus.F.ToString()) _
                     AndAlso (DH.AgendamentorId_DormeVelAgendamentor = selectedIDs)
                   Select DH)).FirstOrDefault()
            End Using
            Return docHeader
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function
#End Region
#Region "Properties"
    ''' <summary>
    ''' Values are passed on by name through ToString, so renaming a member changes the text handed
    ''' to the data layer for the invoice provider.
    ''' </summary>
    Public Enum InvoiceProvidedBy
        ''' <summary>
        ''' Used as the default provider by UpdateDocumentPrintCount when the caller gives an empty
        ''' string or Nothing.
        ''' </summary>
        IPAD
        BACKOFFICE
        BATCHPROCESS
    End Enum

#End Region
End Class
