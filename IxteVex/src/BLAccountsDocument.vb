' Issues a single-line invoice for an inspection through one of several invoicing connectors, or
' builds one locally for testing, and turns the result into a printable, serializable accounts
' document. The live issuing methods resolve the invoice establishment, register it with the
' connector when it has the data that connector needs, send the amounts, and copy the connector's
' answer into a one-row invoice table. GetDocumentDetails then merges that table with a one-row
' client table and the issuing company's main address into a new BLAccountsDocument, taking
' InvoiceCopy from the calling instance. Separate updater methods register a client with a
' connector and persist the codes it returns. The RENRORO method turns every failure into a
' Nothing result, while the other issuing methods log and rethrow.
Imports PI.Connector
Imports PI.WordReport
Imports System.ServiceModel.Web
Imports BralaVex
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications

<Runtime.Serialization.DataContract()>
Partial Public Class BLAccountsDocument
    Inherits BaseBusiness

#Region "Constructor"

    ''' <summary>
    ''' Only calls the base constructor, so every field starts at its default: strings and the
    ''' nullable amounts are Nothing, Qty is 0 and DocumentDate is the default Date value.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Enum"

    Public Enum enmGenerateInvoiceStatus
        F
        P
        C
    End Enum
    Public Enum enmInvoiceType
        P
        I
    End Enum

#End Region

#Region "Data Members Definition"

    ''' <summary>
    ''' Backing fields for the DataMember properties below. The DataContract serializer works
    ''' through the attributed properties, so the property names, not these field names, are what
    ''' serialized copies carry.
    ''' </summary>
    Private _idDocument As String
    Private _documentDate As Date
    Private _companyAddress As String
    Private _companyPostalCode As String
    Private _companyLocation As String
    Private _companyTelephone As String
    Private _companyFax As String
    Private _companyNIF As String
    Private _clientName As String
    Private _clientAddress As String
    Private _clientPostalCode As String
    Private _clientLocation As String
    Private _clientNIF As String
    Private _cleintEmailId As String
    ''' <summary>
    ''' Qty is a plain Integer, so it stays 0 when GetDocumentDetails finds a non-numeric Qty cell,
    ''' unlike the nullable amounts that follow.
    ''' </summary>
    Private _qty As Integer
    Private _productName As String
    ''' <summary>
    ''' The amounts are nullable so that a cell GetDocumentDetails cannot read as a number leaves
    ''' the value Nothing instead of a misleading zero.
    ''' </summary>
    Private _iVAPercentage As Decimal?
    Private _totalWithoutVAT As Decimal?
    Private _baseValue As Decimal?
    Private _iVAValue As Decimal?
    Private _totalBaseValue As Decimal?
    Private _totalIVA As Decimal?
    Private _totalValue As Decimal?
    Private _certificationShort As String
    Private _certificationNumber As String
    Private _invoiceCopy As String
    Private _documentTitle As String
    Private _invoiceDocumentType As String
    Private _erp_Invoice_Number As String
    Private _invoiceType As String
#End Region

#Region "Property Declaration"

    ''' <summary>
    ''' Filled from the IdDoc cell of the invoice table. On the BVR path that cell holds the
    ''' series-prefixed number, so series ABCDE and returned number 123 give ABCDE/123.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property IdDocument As String
        Get
            Return _idDocument
        End Get
        Set(ByVal value As String)
            _idDocument = value
        End Set
    End Property


    ''' <summary>
    ''' Assigned only when the Date cell is not DBNull and IsDate accepts it; otherwise it keeps the
    ''' default Date value from construction.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property DocumentDate As Date
        Get
            Return _documentDate
        End Get
        Set(ByVal value As Date)
            _documentDate = value
        End Set
    End Property

    ''' <summary>
    ''' The company fields come from the client basics joined to the main client address for
    ''' companyId in GetDocumentDetails, not from the invoice connector's answer.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property CompanyAddress As String
        Get
            Return _companyAddress
        End Get
        Set(ByVal value As String)
            _companyAddress = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property CompanyPostalCode As String
        Get
            Return _companyPostalCode
        End Get
        Set(ByVal value As String)
            _companyPostalCode = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property CompanyLocation As String
        Get
            Return _companyLocation
        End Get
        Set(ByVal value As String)
            _companyLocation = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property CompanyTelephone As String
        Get
            Return _companyTelephone
        End Get
        Set(ByVal value As String)
            _companyTelephone = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property CompanyFax As String
        Get
            Return _companyFax
        End Get
        Set(ByVal value As String)
            _companyFax = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property CompanyNIF As String
        Get
            Return _companyNIF
        End Get
        Set(ByVal value As String)
            _companyNIF = value
        End Set
    End Property

    ''' <summary>
    ''' The client fields are copied from row 0 of the client table, which for a default-NIF client
    ''' on the BVR path already holds the configured display labels instead of the establishment's
    ''' own data.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property ClientName As String
        Get
            Return _clientName
        End Get
        Set(ByVal value As String)
            _clientName = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property ClientAddress As String
        Get
            Return _clientAddress
        End Get
        Set(ByVal value As String)
            _clientAddress = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property ClientPostalCode As String
        Get
            Return _clientPostalCode
        End Get
        Set(ByVal value As String)
            _clientPostalCode = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property ClientLocation As String
        Get
            Return _clientLocation
        End Get
        Set(ByVal value As String)
            _clientLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Left Nothing when the NIF cell is DBNull. The BVR and test paths may overwrite it after
    ''' GetDocumentDetails with the lbl_InvoiceDefaultNIF text.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property ClientNIF As String
        Get
            Return _clientNIF
        End Get
        Set(ByVal value As String)
            _clientNIF = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property CleintEmailId As String
        Get
            Return _cleintEmailId
        End Get
        Set(ByVal value As String)
            _cleintEmailId = value
        End Set
    End Property

    ''' <summary>
    ''' Read through Decimal then Int32, so a cell of 1.00 gives 1. Convert.ToInt32 on a Decimal
    ''' rounds halves to even, so 2.5 would give 2.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property Qty As Integer
        Get
            Return _qty
        End Get
        Set(ByVal value As Integer)
            _qty = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property ProductName As String
        Get
            Return _productName
        End Get
        Set(ByVal value As String)
            _productName = value
        End Set
    End Property

    ''' <summary>
    ''' GetDocumentDetails fills this and BaseValue from the same UnitPrice cell, and when it has to
    ''' derive the VAT amount it subtracts this value from TotalValue.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property TotalWithoutVAT As Decimal?
        Get
            Return _totalWithoutVAT
        End Get
        Set(ByVal value As Decimal?)
            _totalWithoutVAT = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property IVAPercentage As Decimal?
        Get
            Return _iVAPercentage
        End Get
        Set(ByVal value As Decimal?)
            _iVAPercentage = value
        End Set
    End Property

    ''' <summary>
    ''' TotalBaseValue is copied from this value, because every document built here carries exactly
    ''' one line.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property BaseValue As Decimal?
        Get
            Return _baseValue
        End Get
        Set(ByVal value As Decimal?)
            _baseValue = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the TaxValue cell when that is numeric; otherwise, when Tax is numeric, TotalValue
    ''' minus TotalWithoutVAT, which is Nothing if either operand is Nothing under nullable
    ''' arithmetic.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property IVAValue As Decimal?
        Get
            Return _iVAValue
        End Get
        Set(ByVal value As Decimal?)
            _iVAValue = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property TotalBaseValue As Decimal?
        Get
            Return _totalBaseValue
        End Get
        Set(ByVal value As Decimal?)
            _totalBaseValue = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from IVAValue, since a single-line document has the same line VAT and total VAT.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property TotalIVA As Decimal?
        Get
            Return _totalIVA
        End Get
        Set(ByVal value As Decimal?)
            _totalIVA = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property TotalValue As Decimal?
        Get
            Return _totalValue
        End Get
        Set(ByVal value As Decimal?)
            _totalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Taken from the ShortSignature cell: the connector's short hash on the PELSARA and BVR paths,
    ''' and a fixed literal on the test path.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property CertificationShort As String
        Get
            Return _certificationShort
        End Get
        Set(ByVal value As String)
            _certificationShort = value
        End Set
    End Property

    ''' <summary>
    ''' Taken from the CertificationNumber cell; the PELSARA and BVR paths append /AT to the number
    ''' the connector returns before it lands here.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property CertificationNumber As String
        Get
            Return _certificationNumber
        End Get
        Set(ByVal value As String)
            _certificationNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The RENRORO, BVR and test methods set this to the lbl_InvoiceCopy_Original text, default
    ''' Original, on the calling instance before building the result.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property InvoiceCopy As String
        Get
            Return _invoiceCopy
        End Get
        Set(ByVal value As String)
            _invoiceCopy = value
        End Set
    End Property

    ''' <summary>
    ''' Only the BVR and test paths assign this: the lbl_InvoiceDefaultPrintingTitle text for a
    ''' default-NIF client, otherwise an empty string. The RENRORO and PELSARA results leave it
    ''' Nothing.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property DocumentTitle As String
        Get
            Return _documentTitle
        End Get
        Set(ByVal value As String)
            _documentTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The RENRORO, PELSARA and BVR methods copy their raw documentType argument here, not the type
    ''' they actually resolved, so when the type came from configuration this can still be Nothing
    ''' or empty. The test method does not set it.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property InvoiceDocumentType As String
        Get
            Return _invoiceDocumentType
        End Get
        Set(ByVal value As String)
            _invoiceDocumentType = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property ERP_Invoice_Number As String
        Get
            Return _erp_Invoice_Number
        End Get
        Set(value As String)
            _erp_Invoice_Number = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Public Property InvoiceType As String
        Get
            Return _invoiceType
        End Get
        Set(value As String)
            _invoiceType = value
        End Set
    End Property

#End Region

#Region "Generate Credit Invoice Data Functions related to Erps"

#Region "PELSARA_MABIT"

    ''' <summary>
    ''' Issues the invoice through the KeyInvoice connector with calls that must run in order:
    ''' optional client upsert, document header, one line, close, then fetch. Every call reports
    ''' through the ByRef errorCode, which each one overwrites, so the caller sees only the last
    ''' code. Any exception, including the blank-key one thrown below, is logged and turned into a
    ''' Nothing result.
    ''' </summary>
    Public Function GetCreditInvoiceData_RENRORO(technicianID As Integer, companyId As Integer, isCompanyInvoice As Boolean, idEstablishment_InvoiceAddress As Int64, productDescription As String, DocumentNumber As String, transactionCode As String, documentType As String, price As Decimal, vatPercent As Decimal, description As String, ByRef errorCode As String, loClientParam As BLClientParameters, loConfig As BLConfigurationParameters) As BLAccountsDocument
        Try
            Dim PIData As New BrareVio

#Region "Prepare SaveInvoice Document Header"

            Dim loClient As New BLEstablishment
            Dim InvoiceURL As String = String.Empty
            Dim InvoiceDocTypeAbrv As String
            Dim AddressCode As String = String.Empty
            Dim DocumentHeaderId As Int64
            Dim ClosedDocId As Int64

            ' The URL is used even when empty; the blank check only writes a trace line and does
            ' not stop the flow.
            InvoiceURL = loConfig.dbInvoiceAPI_URL

            If String.IsNullOrEmpty(loConfig.dbInvoiceAPI_URL) Then Logger.TraceLog("Key Invoice Url not Found in Client Parameter")

            Dim loKeyInvoice As PI.Connector.Common.KeyInvoice

            ' Company invoices authenticate with the configured API key; other invoices use the
            ' technician's InvoiceSeries value, looked up by EmployeeId and trimmed, as the key.
            If isCompanyInvoice Then
                'COMPANY INVOICE
                loKeyInvoice = New PI.Connector.Common.KeyInvoice(InvoiceURL, loConfig.dbInvoiceAPIKey)
            Else
                'NON-COMPANY INVOICE
                Dim ApiKey As String
                ApiKey = (From EB In PIData.DormeVelEmployeeBasics Where EB.EmployeeId = technicianID Select EB.InvoiceSeries).FirstOrDefault()
                ' A missing or blank value throws here, but the outer catch turns that into a
                ' Nothing result rather than passing the exception to the caller.
                If ApiKey Is Nothing OrElse String.IsNullOrEmpty(ApiKey.Trim) Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_UserAPIKeyEmpty", "User API Key is Empty"), "GetAccountsDocumentData")
                loKeyInvoice = New PI.Connector.Common.KeyInvoice(InvoiceURL, ApiKey.Trim)
            End If

            Dim loClientInfo As BLEstablishment
            ' GetClientInformationById yields Nothing for an unknown establishment or any query
            ' error; the client upsert is then skipped.
            loClientInfo = GetClientInformationById(idEstablishment_InvoiceAddress)
            Dim address As String = String.Empty
            Dim boolResult As Boolean
            If loClientInfo IsNot Nothing Then
                address = PrepareAddress(loClientInfo)

                ' Without a NIF no client is pushed to the connector; the document header below
                ' still passes the establishment's NIF field, which is then empty or Nothing.
                If Not String.IsNullOrEmpty(loClientInfo.dbNIF) Then
                    ' A False result returns Nothing before any document header exists, so nothing
                    ' has to be undone in the connector.
                    boolResult = loKeyInvoice.InsertOrUpdateClient(loClientInfo.dbNIF, loClientInfo.dbNameofEstablishment, address, loClientInfo.dbPostalCode, loClientInfo.dbLocation, loClientInfo.dbTelephone, "", loClientInfo.dbEMail, loClientInfo.dbObservation, errorCode)
                    If boolResult Then
                        Logger.TraceLog("Client InsertedOrpdate Successfully in Key Invoice")
                    Else
                        Logger.TraceLog("Client InsertedOrpdate Failed in Key Invoice")
                        Return Nothing
                    End If
                End If

            End If

            ' This local table mirrors the columns GetDocumentDetails reads from row 0. It stays
            ' empty until the document is closed and fetched, when it is either replaced by the
            ' connector's client table or given one row built from the establishment.
            Dim dtClient As New DataTable
            dtClient.Columns.Add("NIF")
            dtClient.Columns.Add("Name")
            dtClient.Columns.Add("Address")
            dtClient.Columns.Add("Locality")
            dtClient.Columns.Add("PostalCode")
            dtClient.Columns.Add("Phone")
            dtClient.Columns.Add("Fax")
            dtClient.Columns.Add("Email")
            dtClient.Columns.Add("Comments")
            dtClient.Columns.Add("Erp_AddressCode")
            dtClient.Columns.Add("Erp_ClientCode")

            Dim ProductCode As String = String.Empty

            Logger.TraceLog("New Document")

            ' Must be set before GetDocumentDetails runs at the end, which reads InvoiceCopy from
            ' this instance.
            Me.InvoiceCopy = BaseBusiness.GetDBString("lbl_InvoiceCopy_Original", "Original")

            'get Document Type
            If documentType Is Nothing OrElse String.IsNullOrEmpty(documentType.Trim) Then
                ' A non-blank documentType wins; otherwise the configured type is read, and .Value
                ' throws when it is unset, which the outer catch turns into Nothing.
                InvoiceDocTypeAbrv = loConfig.dbKeyInvoice_DocumentType.Value
            Else
                InvoiceDocTypeAbrv = documentType
            End If

            ' This trace runs after the value was already resolved, and it also fires when a
            ' supplied documentType made the configured value unnecessary.
            If loConfig.dbKeyInvoice_DocumentType.HasValue = False Then Logger.TraceLog("Key Invoice Document Type not Found in Client Parameter")

            ' The header call receives the establishment NIF in two argument positions, the name,
            ' the address joined by PrepareAddress, location and postal code. AddressCode stays
            ' empty on this path.
            DocumentHeaderId = loKeyInvoice.InsertDocumentHeader(loClientInfo.dbNIF, InvoiceDocTypeAbrv, "", loClientInfo.dbNameofEstablishment, loClientInfo.dbNIF, address, loClientInfo.dbLocation, loClientInfo.dbPostalCode, AddressCode, errorCode)
            ' A positive header id means the header exists; zero or negative returns Nothing,
            ' leaving the header call's code in errorCode.
            If (DocumentHeaderId > 0) Then
                Logger.TraceLog("Document Header Inserted in Key Invoice, Header Id: " + DocumentHeaderId.ToString())

                'taxIncluded
                If (loConfig.dbIncludeVATValue.GetValueOrDefault()) Then
                    ' With VAT included, the line price carries the VAT: VAT is rounded to 2
                    ' places, added, and the sum rounded to 2. For 10.005 at 23 percent, VAT is
                    ' 2.30115 rounded to 2.30 and 12.305 rounds to 12.30, because Math.Round on a
                    ' Decimal rounds halves to even. A Nothing setting counts as False, and then
                    ' the net price is kept to 3 places.
                    Dim VatValue As Decimal = Math.Round((price * vatPercent) / 100, 2)
                    price = price + VatValue
                    price = Math.Round(price, 2)
                Else
                    price = Math.Round(price, 3)
                End If

                ' One line with quantity 1 and the adjusted price. vatPercent is passed in both
                ' modes, whether or not the price already includes VAT.
                loKeyInvoice.InsertDocumentLine(DocumentHeaderId, InvoiceDocTypeAbrv, AddressCode, 1, price, vatPercent, productDescription, "0", errorCode)
                ' The line insert is judged only by errorCode, where a negative value aborts.
                ' Convert.ToInt16 throws on a non-numeric code, and the catch then returns Nothing
                ' as well.
                If Convert.ToInt16(errorCode) < 0 Then
                    Logger.TraceLog("Document Line Item Insert failed in Key Invoice, Error Code: " + errorCode)
                    Return Nothing
                End If
            Else
                Logger.TraceLog("Document Header Item Insert failed in Key Invoice, Error Code: " + errorCode)
                Return Nothing
            End If

#End Region


            ' Closing produces its own id, and it is this closed id, not the header id, that both
            ' GetDocument calls below receive.
            ClosedDocId = loKeyInvoice.CloseDocument(DocumentHeaderId, InvoiceDocTypeAbrv, errorCode)
            Dim dtInvoices As DataTable
            Dim DocumentNo As String

            ' Here success is errorCode exactly 1, a narrower test than the negative check on the
            ' line insert. A failed close or failed first fetch is only traced, and the flow still
            ' reaches the second fetch below.
            If (Convert.ToInt16(errorCode) = 1) Then
                Logger.TraceLog("Document Closed in Key Invoice, Closed Id: " + ClosedDocId.ToString())

                dtInvoices = loKeyInvoice.GetDocument(ClosedDocId, InvoiceDocTypeAbrv, errorCode)
                If (Convert.ToInt16(errorCode) = 1) Then
                    If Not IsDBNull(dtInvoices.Rows(0)("IdDoc")) Then DocumentNo = dtInvoices.Rows(0)("IdDoc")
                    If loClientInfo IsNot Nothing Then
                        If Not String.IsNullOrEmpty(loClientInfo.dbNIF) Then
                            ' With a NIF, the connector's own client record replaces the local
                            ' table. The two ERP code columns are added to it and blanked, so its
                            ' row has the same columns the locally built row has.
                            dtClient = loKeyInvoice.GetClientInfo(loClientInfo.dbNIF, errorCode)
                            dtClient.Columns.Add("Erp_AddressCode")
                            dtClient.Columns.Add("Erp_ClientCode")
                            dtClient.Rows(0)("Erp_AddressCode") = ""
                            dtClient.Rows(0)("Erp_ClientCode") = ""
                            If Convert.ToInt16(errorCode) < 0 Then
                                Logger.TraceLog("Get Key Invoice Client Info failed,Error Code: " + errorCode)
                                Return Nothing
                            End If
                        Else
                            ' Without a NIF the row is built from the establishment, with each
                            ' Nothing field mapped to an empty string through IIf and the ERP
                            ' codes left empty.
                            Dim drow As DataRow
                            drow = dtClient.NewRow
                            drow("NIF") = IIf(loClientInfo.dbNIF Is Nothing, "", loClientInfo.dbNIF)
                            drow("Name") = IIf(loClientInfo.dbNameofEstablishment Is Nothing, "", loClientInfo.dbNameofEstablishment)
                            drow("Address") = PrepareAddress(loClientInfo)
                            drow("Locality") = IIf(loClientInfo.dbLocation Is Nothing, "", loClientInfo.dbLocation)
                            drow("PostalCode") = IIf(loClientInfo.dbPostalCode Is Nothing, "", loClientInfo.dbPostalCode)
                            drow("Phone") = IIf(loClientInfo.dbTelephone Is Nothing, "", loClientInfo.dbTelephone)
                            drow("Fax") = ""
                            drow("Email") = IIf(loClientInfo.dbEMail Is Nothing, "", loClientInfo.dbEMail)
                            drow("Comments") = IIf(loClientInfo.dbObservation Is Nothing, "", loClientInfo.dbObservation)
                            drow("Erp_AddressCode") = ""
                            drow("Erp_ClientCode") = ""
                            dtClient.Rows.Add(drow)
                        End If
                    End If
                Else
                    Logger.TraceLog("Key Invoice Get Document Failed, Error Code: " + errorCode)
                End If
            Else
                Logger.TraceLog("Document Closed failed in Key Invoice, Error Code: " + errorCode)
            End If

            ' This second fetch, not the first, supplies the invoice data and decides the outcome:
            ' errorCode 1 builds the result, any other code returns Nothing.
            dtInvoices = loKeyInvoice.GetDocument(ClosedDocId, InvoiceDocTypeAbrv, errorCode)
            If Convert.ToInt16(errorCode) = 1 Then
                'Return Code
                Dim objAccountsDocument As New BLAccountsDocument
                ' GetDocumentDetails reads only row 0 of each table, so the result describes the
                ' first document line and the first client row.
                Dim objAccountsDocumentData = GetDocumentDetails(technicianID, companyId, dtInvoices, dtClient, errorCode)
                objAccountsDocumentData.InvoiceDocumentType = documentType
                Return objAccountsDocumentData
            Else
                Logger.TraceLog("Key Invoice Get Document Failed, Error Code: " + errorCode)
                Return Nothing
            End If

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The parameter order differs from GetCreditInvoiceData_RENRORO: here transactionCode comes
    ''' before productDescription and DocumentNumber, as in the BVR and test builders.
    ''' </summary>
    Public Function GetCreditInvoiceData_PELSARA(technicianID As Integer, companyId As Integer, isCompanyInvoice As Boolean, idEstablishment_InvoiceAddress As Int64, transactionCode As String, productDescription As String, DocumentNumber As String, documentType As String, price As Decimal, vatPercent As Decimal, description As String, ByRef errorCode As String, loClientParam As BLClientParameters, loConfig As BLConfigurationParameters) As BLAccountsDocument
        ' Registers the client with the PELSARA connector, stores the returned client code on the
        ' entity and the address code and ERP name on the establishment, then sends one invoice
        ' and builds the result from the connector's answer. Unlike the RENRORO method, failures
        ' are logged and rethrown rather than turned into Nothing, and no invoice request is built
        ' unless client registration produced both codes.
        Try
            Dim PIData As New BrareVio
            Dim InvoiceURL As String = String.Empty
            Dim InvoiceDocTypeAbrv As String

            Dim strVatValue As Decimal
            Dim strClientCode As String = String.Empty
            Dim strClientAddressCode As String = String.Empty
            Dim strClientName As String = String.Empty
            Dim ProductCode As String = String.Empty

#Region "Prepare PELSARA_Invoice WebService Data"

            ' As on the other paths, a blank URL only writes a trace line; the connector is still
            ' constructed with it.
            InvoiceURL = loConfig.dbInvoiceAPI_URL
            If String.IsNullOrEmpty(loConfig.dbInvoiceAPI_URL) Then Logger.TraceLog("Custom Invoice Url not Found in Client Parameter")

            'Create Invoice
            Dim loInvoice_PELSARA As New PI.Connector.Customer.PELSARA.PELSARAInvoice(InvoiceURL, loConfig.dbUrl_UserName, loConfig.dbUrl_Password)

            Dim loClient As New BLEstablishment
            Dim loContact As New BLContacts
            Dim objLog As New InspectionLogging
            Dim objSGSMABITClient As New PI.Connector.SGSMABIT_Service.ProInspectorClient

            ' Built by hand with the columns GetDocumentDetails reads, and filled only from a
            ' successful AddInvoice answer.
            Dim dtInvoices As New DataTable
            dtInvoices.Columns.Add("IdDoc")
            dtInvoices.Columns.Add("ShortSignature")
            dtInvoices.Columns.Add("DocType")
            dtInvoices.Columns.Add("Date")
            dtInvoices.Columns.Add("ProductName")
            dtInvoices.Columns.Add("Qty")
            dtInvoices.Columns.Add("UnitPrice")
            dtInvoices.Columns.Add("Total")
            dtInvoices.Columns.Add("Tax")
            dtInvoices.Columns.Add("TaxValue")
            dtInvoices.Columns.Add("CertificationNumber")

            Dim drow1 As DataRow
            ' The row is created now but added to the table only in the success branch, so a
            ' failed request never leaves a half-filled row behind.
            drow1 = dtInvoices.NewRow

            'get Document Type
            If String.IsNullOrEmpty(documentType) AndAlso loConfig.dbKeyInvoice_DocumentType.HasValue Then
                ' A blank documentType falls back to configuration only when configuration holds a
                ' value; otherwise the blank documentType itself is kept and handled by the check
                ' that follows.
                InvoiceDocTypeAbrv = loConfig.dbKeyInvoice_DocumentType.Value
            Else
                InvoiceDocTypeAbrv = documentType
            End If

            ' The check is on the resolved value. With no documentType supplied and an unset
            ' configuration, it becomes 0, which this String variable holds as the text "0".
            If String.IsNullOrEmpty(InvoiceDocTypeAbrv) Then
                InvoiceDocTypeAbrv = 0
                Logger.TraceLog("Invoice Document Type not Found in Client Parameter")
            End If

            Dim dtClient As New DataTable
            dtClient.Columns.Add("NIF")
            dtClient.Columns.Add("Name")
            dtClient.Columns.Add("Address")
            dtClient.Columns.Add("Locality")
            dtClient.Columns.Add("PostalCode")
            dtClient.Columns.Add("Phone")
            dtClient.Columns.Add("Fax")
            dtClient.Columns.Add("Email")
            dtClient.Columns.Add("Comments")
            dtClient.Columns.Add("Erp_AddressCode")
            dtClient.Columns.Add("Erp_ClientCode")

            ' A failed lookup comes back as Nothing, which skips registration and later ends in
            ' the blank-code exception rather than an error here.
            loClient = GetClientInformationById(idEstablishment_InvoiceAddress)

            Dim objSGSMABITCreateInvoice As PI.Connector.SGSMABIT_Service.ProInspectorCreateInvoice
            Dim objSGSMABITCreateInvoiceAnswer As PI.Connector.SGSMABIT_Service.ProInspectorCreateInvoiceAnswer

            'Insert or Update Client Information in MABIT
            If loClient IsNot Nothing AndAlso Not String.IsNullOrEmpty(loClient.dbNIF) Then
                ' A missing establishment or NIF skips registration entirely, and the blank-code
                ' check further down then throws. The contact found for the establishment supplies
                ' the contact name, phones, e-mail and notes sent with the client.
                loContact = loContact.GetContactForInspection(0, loClient.dbID, 0, 0)

                Try
                    ' PrepareAddress joins door, floor and block onto the street text before it is
                    ' sent; connector errors are logged and rethrown unchanged.
                    objSGSMABITClient = loInvoice_PELSARA.AddOrGetClient(loClient.dbNIF, loClient.dbNameofEstablishment, loClient.dbTelephone, "", "", loClient.dbEMail, loClient.dbObservation, loClient.Title, "", PrepareAddress(loClient), loClient.dbPostalCode, loClient.dbLocation, "", loContact.dbContactName, loContact.dbTelephone, loContact.dbMobile, loContact.dbEMail, loContact.dbObservations)
                Catch ex As Exception
                    Logger.ErrorLog(ex)
                    Throw ex
                End Try

                ' Both codes must be non-empty for anything to be stored. Otherwise the codes stay
                ' empty and no invoice is sent.
                If objSGSMABITClient.BossClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient.BossClientCode) AndAlso objSGSMABITClient.BossClientAddressCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient.BossClientAddressCode) Then
                    ' Both codes came back, so the client table is refilled and the codes are
                    ' written to storage. When either code is missing, this block is skipped and
                    ' nothing is stored.
                    Logger.TraceLog("Client InsertedOrpdate Successfully in MABIT")
                    strClientCode = objSGSMABITClient.BossClientCode
                    strClientAddressCode = objSGSMABITClient.BossClientAddressCode
                    strClientName = objSGSMABITClient.NameClient

                    ' Clears any rows so that row 0, the only row GetDocumentDetails reads, is the
                    ' one added below.
                    dtClient.Clear()

                    Dim drow As DataRow
                    drow = dtClient.NewRow
                    drow("NIF") = IIf(loClient.dbNIF Is Nothing, "", loClient.dbNIF)
                    ' The printed name is the one the connector returns, not the establishment's
                    ' local name; the address, locality and contact fields still come from the
                    ' establishment.
                    drow("Name") = objSGSMABITClient.NameClient
                    drow("Erp_AddressCode") = objSGSMABITClient.BossClientAddressCode
                    drow("Erp_ClientCode") = objSGSMABITClient.BossClientCode
                    drow("Address") = PrepareAddress(loClient)
                    drow("Locality") = IIf(loClient.dbLocation Is Nothing, "", loClient.dbLocation)
                    drow("PostalCode") = IIf(loClient.dbPostalCode Is Nothing, "", loClient.dbPostalCode)
                    drow("Phone") = IIf(loClient.dbTelephone Is Nothing, "", loClient.dbTelephone)
                    drow("Fax") = ""
                    drow("Email") = IIf(loClient.dbEMail Is Nothing, "", loClient.dbEMail)
                    drow("Comments") = IIf(loClient.dbObservation Is Nothing, "", loClient.dbObservation)
                    dtClient.Rows.Add(drow)

                    Dim objClient As New PI_Entity
                    ' Both records go through the same data context, with SubmitChanges after each
                    ' change: the entity gets only the client code, the establishment gets the ERP
                    ' name and address code. A missing row makes the assignment throw, and the
                    ' outer catch rethrows it.
                    objClient = (From a In PIData.PI_Entities Where a.ID = loClient.dbID_PI_Entity).FirstOrDefault()
                    objClient.Erp_ClientCode = strClientCode

                    PIData.SubmitChanges()

                    Dim objEstablishment As New PI_Establishment
                    objEstablishment = (From a In PIData.PI_Establishments Where a.ID = idEstablishment_InvoiceAddress).FirstOrDefault()

                    objEstablishment.Erp_ClientName = strClientName
                    objEstablishment.Erp_AddressCode = strClientAddressCode
                    PIData.SubmitChanges()
                End If
            End If

            Dim DocumentNo As String = String.Empty

            Logger.TraceLog("New Document")

            ' VAT is computed from the unrounded price and rounded to 2 places before the price
            ' itself is rounded to 3. For 99.9999 at 23 percent, VAT is 22.999977 rounded to 23.00
            ' and the price becomes 100.000, so the total sent is 123.000.
            strVatValue = Math.Round((price * vatPercent) / 100, 2)
            price = Math.Round(price, 3)

            ' This gate stops invoicing when registration did not yield both codes, including when
            ' no NIF was available to register; it throws before any request is built.
            If String.IsNullOrEmpty(strClientCode) OrElse String.IsNullOrEmpty(strClientAddressCode) Then Throw ExceptionContainer.PIException("Invoice Client Code and Address code returned by MABIT service is blank", "MABIT AddOrGetClient")

            'CREATE INVOICE
            objSGSMABITCreateInvoice = New PI.Connector.SGSMABIT_Service.ProInspectorCreateInvoice
            ' Both objects are created fresh for each call, so nothing from an earlier invoice can
            ' leak into this request or answer.
            objSGSMABITCreateInvoiceAnswer = New PI.Connector.SGSMABIT_Service.ProInspectorCreateInvoiceAnswer

            ' The caller's DocumentNumber is sent as the request's invoice id, alongside the two
            ' codes obtained from registration.
            objSGSMABITCreateInvoice.ProInspectorInvoiceId = DocumentNumber
            objSGSMABITCreateInvoice.BossClientCode = strClientCode
            objSGSMABITCreateInvoice.BossClientAddressCode = strClientAddressCode
            objSGSMABITCreateInvoice.Description = description
            objSGSMABITCreateInvoice.BaseValue = price
            ' Vat is sent as a fraction, so 23 percent goes out as 0.23, while VatValue and
            ' TotalValue are the amounts computed above.
            objSGSMABITCreateInvoice.Vat = (vatPercent / 100)
            objSGSMABITCreateInvoice.VatValue = strVatValue
            objSGSMABITCreateInvoice.TotalValue = price + strVatValue

            Try
                objSGSMABITCreateInvoiceAnswer = loInvoice_PELSARA.AddInvoice(objSGSMABITCreateInvoice)
            Catch ex As Exception
                objLog.CaptureLog = "Add Invoice Error " + ex.Message
                Logger.ErrorLog(ex)
                Throw ex
            End Try

            ' Success needs a non-Nothing answer with Ok set to True. The printed unit price,
            ' total and VAT amount are then taken from the answer, not from the values computed
            ' above.
            If objSGSMABITCreateInvoiceAnswer IsNot Nothing AndAlso objSGSMABITCreateInvoiceAnswer.Ok = True Then
                Logger.TraceLog("Invoice Added, Invoice InvoiceNumber: " + objSGSMABITCreateInvoiceAnswer.InvoiceNumber.ToString())

                drow1("IdDoc") = objSGSMABITCreateInvoiceAnswer.InvoiceNumber
                drow1("ShortSignature") = objSGSMABITCreateInvoiceAnswer.ShortHashCode
                drow1("DocType") = InvoiceDocTypeAbrv
                drow1("CertificationNumber") = objSGSMABITCreateInvoiceAnswer.ISACertificationNumber.ToString() + "/AT"
                drow1("ProductName") = productDescription
                ' Quantity is fixed at 1 because each request carries a single line.
                drow1("Qty") = 1
                drow1("UnitPrice") = objSGSMABITCreateInvoiceAnswer.NetValue
                drow1("Total") = objSGSMABITCreateInvoiceAnswer.TotalValue
                drow1("TaxValue") = objSGSMABITCreateInvoiceAnswer.VATValue
                drow1("Tax") = vatPercent

                DocumentNo = objSGSMABITCreateInvoiceAnswer.InvoiceNumber
                drow1("Date") = objSGSMABITCreateInvoiceAnswer.EmissionDate
                dtInvoices.Rows.Add(drow1)
                objLog.CaptureLog = " Add Invoice Success. Original Print, Invoice Number : " + objSGSMABITCreateInvoiceAnswer.InvoiceNumber + " Short Hash Code : " + objSGSMABITCreateInvoiceAnswer.ShortHashCode + " CertificationNumber : " + objSGSMABITCreateInvoiceAnswer.ISACertificationNumber.ToString() + "/AT"
            Else
                objLog.CaptureLog = "Add Invoice Error " + objSGSMABITCreateInvoiceAnswer.Message + " return MABIT AddInvoice"
                Logger.TraceLog("Add Invoice failed in MABIT, Error message: " + objSGSMABITCreateInvoiceAnswer.Message)
                Throw ExceptionContainer.PIException(objSGSMABITCreateInvoiceAnswer.Message + " return by MABIT AddInvoice", "MABIT AddInvoice")
            End If

            Dim objReturn As New BLAccountsDocument
            Dim objReturnData = GetDocumentDetails(technicianID, companyId, dtInvoices, dtClient, errorCode)
            objReturnData.InvoiceDocumentType = documentType
            Return objReturnData

#End Region


        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Resolves the client for a schedule, registers it with the PELSARA connector, and persists
    ''' the returned codes through the business layer's UpdatePIEntity and UpdateEstablishment
    ''' rather than the data context. The codes, ERP name and joined address are also written onto
    ''' the ByRef loClient for the caller. It returns True or throws; no path returns False. A
    ''' different establishment linked to the schedule that still lacks codes is registered as well.
    ''' </summary>
    Private Function UpdateErp_ClientInformation_PELSARA(scheduleId As Int64, idEstablishment_InvoiceAddress As Int64, loConfig As BLConfigurationParameters, ByRef loClient As BLEstablishment) As Boolean
        Try
            Dim PIData As New BrareVio
            Dim strClientCode As String = String.Empty
            Dim strClientAddressCode As String = String.Empty
            Dim strClientName As String = String.Empty
            Dim InvoiceURL As String = String.Empty

            Dim loContact As New BLContacts
            Dim objSGSMABITClient As New PI.Connector.SGSMABIT_Service.ProInspectorClient
            Dim objLog As New InspectionLogging

#Region "Update Erp_Client Code and Address Code"
            InvoiceURL = loConfig.dbInvoiceAPI_URL
            If String.IsNullOrEmpty(loConfig.dbInvoiceAPI_URL) Then Logger.TraceLog("Custom Invoice Url not Found in Client Parameter")

            Dim loInvoice_PELSARA As New PI.Connector.Customer.PELSARA.PELSARAInvoice(InvoiceURL, loConfig.dbUrl_UserName, loConfig.dbUrl_Password)

            ' The schedule's project supplies ids for the inspection log and the client and
            ' service type used for configuration and entity updates. An unknown schedule yields
            ' Nothing here, and the later member reads on it then throw.
            Dim objProjectdetail = (From a In PIData.DormeVelAgendamentors Where a.AgendamentorId = scheduleId Select New With {a.ProjectId, a.ProjectObjectId, a.DormeVelProjectBasic.ClientId, a.DormeVelProjectBasic.PIServiceTypeID}).FirstOrDefault
            ' The client comes from the schedule; idEstablishment_InvoiceAddress only chooses
            ' which establishment record receives the ERP name and address code.
            loClient = GetClientInformation(scheduleId) 'Project Location

            If loClient IsNot Nothing Then
                ' A missing NIF is replaced by the default NIF from a configuration loaded for the
                ' project's client and service type, not from the loConfig argument.
                If loClient.dbNIF Is Nothing OrElse String.IsNullOrEmpty(loClient.dbNIF) Then
                    Dim loConfigurationParameters As New BLConfigurationParameters
                    loConfigurationParameters = loConfigurationParameters.GetConfigurationParameters(objProjectdetail.ClientId, 0, objProjectdetail.PIServiceTypeID, 0)
                    If loConfigurationParameters IsNot Nothing Then
                        If Not String.IsNullOrEmpty(loConfigurationParameters.dbDefaultNIF) Then
                            loClient.dbNIF = loConfigurationParameters.dbDefaultNIF
                        End If
                    End If
                End If
            End If
            If loClient IsNot Nothing AndAlso Not String.IsNullOrEmpty(loClient.dbNIF) Then
                loContact = loContact.GetContactForInspection(0, loClient.dbID, 0, 0)

                Try
                    objSGSMABITClient = loInvoice_PELSARA.AddOrGetClient(loClient.dbNIF, loClient.dbNameofEstablishment, loClient.dbTelephone, "", "", loClient.dbEMail, loClient.dbObservation, loClient.Title, "", PrepareAddress(loClient), loClient.dbPostalCode, loClient.dbLocation, "", loContact.dbContactName, loContact.dbTelephone, loContact.dbMobile, loContact.dbEMail, loContact.dbObservations)
                Catch ex As Exception
                    objLog.CaptureLog = "AddOrGetClient Error " + ex.Message
                    ' The failure is saved to the inspection log for the schedule's project and
                    ' object before being logged and rethrown.
                    objLog.SaveInspectionLog(objProjectdetail.ProjectId, objProjectdetail.ProjectObjectId, scheduleId, True)
                    Logger.ErrorLog(ex)
                    Throw ex
                End Try

                ' Storage happens only when both codes came back; the check after this block
                ' additionally requires the name.
                If objSGSMABITClient.BossClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient.BossClientCode) AndAlso objSGSMABITClient.BossClientAddressCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient.BossClientAddressCode) Then
                    Logger.TraceLog("Client InsertedOrpdate Successfully in MABIT")
                    loClient.dbErp_ClientCode = objSGSMABITClient.BossClientCode
                    loClient.dbErp_AddressCode = objSGSMABITClient.BossClientAddressCode
                    loClient.dbErp_ClientName = objSGSMABITClient.NameClient

                    strClientCode = objSGSMABITClient.BossClientCode
                    strClientAddressCode = objSGSMABITClient.BossClientAddressCode
                    strClientName = objSGSMABITClient.NameClient
                    ' dbAddressResult receives the joined address from PrepareAddress, so the
                    ' caller's loClient carries the same address text that was sent.
                    loClient.dbAddressResult = PrepareAddress(loClient)

                    Dim objBLEntity As New BLEntity
                    ' GetPIEntity and GetPIEstablishmentbyId return lists, and index 0 requires
                    ' the record to exist; otherwise the access throws and the outer catch
                    ' rethrows.
                    Dim objClient As BLEntity = objBLEntity.GetPIEntity(loClient.dbID_PI_Entity)(0)
                    objClient.dbErp_ClientCode = strClientCode

                    Dim Result As String = String.Empty
                    Dim outEntityName As String = String.Empty
                    ' UpdatePIEntity also receives the project's client and service type; its
                    ' Result and name outputs are not checked here.
                    objClient.UpdatePIEntity(objClient, Result, outEntityName, objProjectdetail.ClientId, objProjectdetail.PIServiceTypeID)

                    Dim objBLEstablishment As New BLEstablishment
                    Dim objEstablishment As BLEstablishment = objBLEstablishment.GetPIEstablishmentbyId(idEstablishment_InvoiceAddress)(0)

                    objEstablishment.dbErp_ClientName = strClientName
                    objEstablishment.dbErp_AddressCode = strClientAddressCode
                    objEstablishment.UpdateEstablishment(objEstablishment)
                End If
            End If

            ' All three values must be non-empty. This also throws when no NIF could be found,
            ' because then the connector was never called and the values are still empty.
            If String.IsNullOrEmpty(strClientCode) OrElse String.IsNullOrEmpty(strClientAddressCode) OrElse String.IsNullOrEmpty(strClientName) Then
                Logger.TraceLog("Invoice Client Code and Address code returned by MABIT service is blank for NIF: ")
                objLog.CaptureLog = "Invoice Client Code and Address code returned by MABIT service is blank for NIF:  " + loClient.dbNIF
                objLog.SaveInspectionLog(objProjectdetail.ProjectId, objProjectdetail.ProjectObjectId, scheduleId, True)
                Throw ExceptionContainer.PIException("Invoice Client Code and Address code returned by MABIT service is blank for NIF:  " + loClient.dbNIF, "MABIT AddOrGetClient")
            End If
#Region "Update Establishment with Erp_Client Code and Address Code"
            Dim objCurrentEstablishment = New BLEstablishment
            ' GetEstablishmentInformation gives the schedule's own establishment. It is registered
            ' only when it is a different record from the invoice client and is missing either ERP
            ' code, so an already coded establishment costs no call.
            objCurrentEstablishment = GetEstablishmentInformation(scheduleId)
            If objCurrentEstablishment IsNot Nothing AndAlso objCurrentEstablishment.dbID <> loClient.dbID Then

                Dim loObjContacts As New BLContacts
                Dim objSGSMABITClient_Location As New PI.Connector.SGSMABIT_Service.ProInspectorClient
                loObjContacts = loObjContacts.GetContactForInspection(0, objCurrentEstablishment.dbID, 0, 0)

                If String.IsNullOrEmpty(objCurrentEstablishment.dbErp_ClientCode) OrElse String.IsNullOrEmpty(objCurrentEstablishment.dbErp_AddressCode) Then
                    If Not String.IsNullOrEmpty(objCurrentEstablishment.dbNIF) Then
                        Try
                            ' This call sends dbAddresses as stored, without the door, floor and
                            ' block that PrepareAddress would join in.
                            objSGSMABITClient_Location = loInvoice_PELSARA.AddOrGetClient(objCurrentEstablishment.dbNIF, objCurrentEstablishment.dbNameofEstablishment, objCurrentEstablishment.dbTelephone, "", "", objCurrentEstablishment.dbEMail, objCurrentEstablishment.dbObservation, objCurrentEstablishment.Title, "", objCurrentEstablishment.dbAddresses, objCurrentEstablishment.dbPostalCode, objCurrentEstablishment.dbLocation, "", loObjContacts.dbContactName, loObjContacts.dbTelephone, loObjContacts.dbMobile, loObjContacts.dbEMail, loObjContacts.dbObservations)
                        Catch ex As Exception
                            Logger.ErrorLog(ex)
                            Throw ex
                        End Try

                        ' Failing to get codes here is silent: nothing is stored, and the method
                        ' still returns True.
                        If objSGSMABITClient_Location.BossClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient_Location.BossClientCode) AndAlso objSGSMABITClient_Location.BossClientAddressCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient_Location.BossClientAddressCode) Then
                            Logger.TraceLog("Client InsertedOrUpdate Successfully in MABIT")

                            'Update Client with Erp_ClientCode and Erp_AddressCode
                            Dim objBLClientEntity As New BLEntity
                            Dim objEntity As BLEntity = objBLClientEntity.GetPIEntity(objCurrentEstablishment.dbID_PI_Entity)(0)
                            objEntity.dbErp_ClientCode = objSGSMABITClient_Location.BossClientCode

                            Dim Result As String = String.Empty
                            Dim outEntityName As String = String.Empty
                            objEntity.UpdatePIEntity(objEntity, Result, outEntityName, objProjectdetail.ClientId, objProjectdetail.PIServiceTypeID)

                            'Update Establishment with Erp_ClientName and Erp_AddressCode
                            Dim objBLEstablishment As New BLEstablishment
                            Dim objEstablishment As BLEstablishment = objBLEstablishment.GetPIEstablishmentbyId(objCurrentEstablishment.dbID)(0)
                            objEstablishment.dbErp_ClientName = objSGSMABITClient_Location.NameClient
                            objEstablishment.dbErp_AddressCode = objSGSMABITClient_Location.BossClientAddressCode
                            objEstablishment.UpdateEstablishment(objEstablishment)
                        End If
                    End If
                End If
            End If
#End Region
#End Region

            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the PELSARA variant, with three differences. The client is sent to the ERP even
    ''' without a NIF, and only the client code and name are required. When NIF validation is on and
    ''' the ERP returns the default NIF, the client gets display placeholders and nothing is stored.
    ''' </summary>
    Private Function UpdateErp_ClientInformation_BVR(scheduleId As Long, idEstablishment_InvoiceAddress As Int64, ByRef loClient As BLEstablishment, loClientParam As BLClientParameters, loConfig As BLConfigurationParameters) As Boolean
        ' Registers the schedule's client with the BVR connector and writes the returned codes
        ' onto the ByRef loClient and, for a normal client, into storage through the business
        ' layer. It returns True on success or on a tolerated default-NIF answer, and throws
        ' otherwise.
        Try
            Dim PIData As New BrareVio
            Dim strClientCode As String = String.Empty
            Dim strClientAddressCode As String = String.Empty
            Dim strClientName As String = String.Empty
            Dim InvoiceURL As String = String.Empty

            Dim loBVClient As New PI.Connector.Customer.BVR.Client
            Dim loContact As New BLContacts
            Dim objLog As New InspectionLogging

            'Update Client Info in BVR Erp

#Region "Update Erp_Client Code and Address Code"

            InvoiceURL = loConfig.dbInvoiceAPI_URL
            If String.IsNullOrEmpty(loConfig.dbInvoiceAPI_URL) Then Logger.TraceLog("Custom Invoice Url not Found in Client Parameter")
            Dim loInvoice_BVR As New PI.Connector.Customer.BVR.BVRInvoice(InvoiceURL, loConfig.dbUrl_UserName, loConfig.dbUrl_Password)

            Dim objProjectdetail = (From a In PIData.DormeVelAgendamentors Where a.AgendamentorId = scheduleId Select New With {a.ProjectId, a.ProjectObjectId, a.DormeVelProjectBasic.ClientId, a.DormeVelProjectBasic.PIServiceTypeID}).FirstOrDefault
            loClient = GetClientInformation(scheduleId) 'Project Location

            If loClient IsNot Nothing Then
                If loClient.dbNIF Is Nothing OrElse String.IsNullOrEmpty(loClient.dbNIF) Then
                    Dim loConfigurationParameters As New BLConfigurationParameters
                    loConfigurationParameters = loConfigurationParameters.GetConfigurationParameters(objProjectdetail.ClientId, 0, objProjectdetail.PIServiceTypeID, 0)
                    If loConfigurationParameters IsNot Nothing Then
                        If Not String.IsNullOrEmpty(loConfigurationParameters.dbDefaultNIF) Then
                            loClient.dbNIF = loConfigurationParameters.dbDefaultNIF
                        End If
                    End If
                End If
            End If

            ' The client is sent whenever it exists, so one with neither its own NIF nor a
            ' configured default still goes out with an empty NIF.
            If loClient IsNot Nothing Then
                loContact = loContact.GetContactForInspection(0, loClient.dbID, 0, 0)

                Try
                    loBVClient = loInvoice_BVR.AddOrGetClient(loClient.dbNIF, loClient.dbNameofEstablishment, loClient.dbTelephone, "", "", loClient.dbEMail, loClient.dbObservation, loClient.Title, "", PrepareAddress(loClient), loClient.dbPostalCode, loClient.dbLocation, "", loContact.dbContactName, loContact.dbTelephone, loContact.dbMobile, loContact.dbEMail, loContact.dbObservations)

                Catch ex As Exception
                    objLog.CaptureLog = "BVR Erp InserirAtualizarFichaCliente Error " + ex.Message
                    objLog.SaveInspectionLog(objProjectdetail.ProjectId, objProjectdetail.ProjectObjectId, scheduleId, True)
                    Logger.ErrorLog(ex)
                    Throw ex
                End Try
                ' The codes are captured before the default-NIF test, so the check after this
                ' block sees them whichever branch runs.
                If loBVClient.ClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(loBVClient.ClientCode) Then
                    strClientCode = loBVClient.ClientCode
                    strClientAddressCode = loBVClient.ClientAddressCode
                    strClientName = loBVClient.NameClient
                End If

                ' The comparison uses the NIF the connector reports back against loConfig, while
                ' the fallback NIF above came from the separately loaded configuration.
                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = loBVClient.NIFClient Then
                    'Client NIF is Default NIF then show default NIF No show real Client NIF in Invoice
                    loClient.dbNIF = BaseBusiness.GetDBString("lbl_InvoiceDefaultNIF", "- - - - - - - - -")
                    loClient.dbErp_ClientName = BaseBusiness.GetDBString("lbl_InvoiceDefaultName", "Consumidor final")
                    loClient.dbErp_AddressCode = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddressCode", "")
                    ' The real client code is kept while the other fields become display labels;
                    ' this branch writes nothing to storage.
                    loClient.dbErp_ClientCode = strClientCode
                    loClient.dbAddressResult = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddress", "")
                    loClient.dbLocation = BaseBusiness.GetDBString("lbl_InvoiceDefaultLocation", "")
                    loClient.dbPostalCode = BaseBusiness.GetDBString("lbl_InvoiceDefaultPostalCode", "")
                    loClient.dbTelephone = BaseBusiness.GetDBString("lbl_InvoiceDefaultPhone", "")
                    loClient.dbEMail = BaseBusiness.GetDBString("lbl_InvoiceDefaultEmail", "")
                    loClient.dbObservation = BaseBusiness.GetDBString("lbl_InvoiceDefaultObservation", "")

                ElseIf loBVClient.ClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(loBVClient.ClientCode) Then
                    Logger.TraceLog("Client InserirAtualizarFichaCliente Successfully in BVR Erp")
                    strClientCode = loBVClient.ClientCode
                    strClientAddressCode = loBVClient.ClientAddressCode
                    strClientName = loBVClient.NameClient

                    loClient.dbErp_ClientName = loBVClient.NameClient
                    loClient.dbErp_AddressCode = loBVClient.ClientAddressCode
                    loClient.dbErp_ClientCode = loBVClient.ClientCode
                    loClient.dbAddressResult = PrepareAddress(loClient)

                    Dim objBLEntity As New BLEntity
                    Dim objClient As BLEntity = objBLEntity.GetPIEntity(loClient.dbID_PI_Entity)(0)
                    objClient.dbErp_ClientCode = strClientCode

                    Dim Result As String = String.Empty
                    Dim outEntityName As String = String.Empty
                    objClient.UpdatePIEntity(objClient, Result, outEntityName, objProjectdetail.ClientId, objProjectdetail.PIServiceTypeID)

                    Dim objBLEstablishment As New BLEstablishment
                    Dim objEstablishment As BLEstablishment = objBLEstablishment.GetPIEstablishmentbyId(idEstablishment_InvoiceAddress)(0)

                    objEstablishment.dbErp_ClientName = strClientName
                    objEstablishment.dbErp_AddressCode = strClientAddressCode
                    objEstablishment.UpdateEstablishment(objEstablishment)

                End If
            End If

            ' The address code is not required here, unlike the PELSARA variant. For a default-NIF
            ' answer the problem is logged to the trace and inspection log but tolerated, so the
            ' method can return True with empty codes.
            If String.IsNullOrEmpty(strClientCode) OrElse String.IsNullOrEmpty(strClientName) Then
                Dim message As String = String.Empty
                If loBVClient IsNot Nothing Then message = loBVClient.Message
                Logger.TraceLog("Invoice Client Code and Address code returned by BVR Erp service is blank for NIF: " + loClient.dbNIF + " ERP Message: " + message)
                objLog.CaptureLog = "Invoice Client Code and Address code returned by BVR Erp service is blank for NIF: " + loClient.dbNIF + " ERP Message: " + message
                objLog.SaveInspectionLog(objProjectdetail.ProjectId, objProjectdetail.ProjectObjectId, scheduleId, True)

                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = loBVClient.NIFClient Then
                    'Client NIF is Default NIF so no need to show error
                    Logger.TraceLog("NIF is default, NIF : " + loClient.dbNIF)
                Else
                    Throw ExceptionContainer.PIException("Invoice Client Code and Address code returned by BVR Erp service is blank for NIF: " + loClient.dbNIF + " ERP Message: " + message, "BVR Erp InserirAtualizarFichaCliente")
                End If
            End If

#Region "Update Establishment with Erp_Client Code and Address Code"
            Dim objCurrentEstablishment = New BLEstablishment
            objCurrentEstablishment = GetEstablishmentInformation(scheduleId)

            ' Same second-establishment registration as the PELSARA variant, except that a client
            ' code alone is enough to store the result.
            If objCurrentEstablishment IsNot Nothing AndAlso objCurrentEstablishment.dbID <> loClient.dbID Then

                Dim loObjContacts As New BLContacts
                Dim objSGSMABITClient_Location As New PI.Connector.Customer.BVR.Client
                loObjContacts = loObjContacts.GetContactForInspection(0, objCurrentEstablishment.dbID, 0, 0)

                If String.IsNullOrEmpty(objCurrentEstablishment.dbErp_ClientCode) OrElse String.IsNullOrEmpty(objCurrentEstablishment.dbErp_AddressCode) Then
                    If Not String.IsNullOrEmpty(objCurrentEstablishment.dbNIF) Then
                        Try
                            objSGSMABITClient_Location = loInvoice_BVR.AddOrGetClient(objCurrentEstablishment.dbNIF, objCurrentEstablishment.dbNameofEstablishment, objCurrentEstablishment.dbTelephone, "", "", objCurrentEstablishment.dbEMail, objCurrentEstablishment.dbObservation, objCurrentEstablishment.Title, "", objCurrentEstablishment.dbAddresses, objCurrentEstablishment.dbPostalCode, objCurrentEstablishment.dbLocation, "", loObjContacts.dbContactName, loObjContacts.dbTelephone, loObjContacts.dbMobile, loObjContacts.dbEMail, loObjContacts.dbObservations)
                        Catch ex As Exception
                            Logger.ErrorLog(ex)
                            Throw ex
                        End Try

                        If objSGSMABITClient_Location.ClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(objSGSMABITClient_Location.ClientCode) Then
                            Logger.TraceLog("Client InserirAtualizarFichaCliente Successfully in BVR Erp")
                            'Update Client with Erp_ClientCode and Erp_AddressCode
                            Dim objBLClientEntity As New BLEntity
                            Dim objEntity As BLEntity = objBLClientEntity.GetPIEntity(objCurrentEstablishment.dbID_PI_Entity)(0)
                            objEntity.dbErp_ClientCode = objSGSMABITClient_Location.ClientCode
                            Dim Result As String = String.Empty
                            Dim outEntityName As String = String.Empty

                            objEntity.UpdatePIEntity(objEntity, Result, outEntityName, objProjectdetail.ClientId, objProjectdetail.PIServiceTypeID)

                            'Update Establishment with Erp_ClientName and Erp_AddressCode
                            Dim objBLEstablishment As New BLEstablishment
                            Dim objEstablishment As BLEstablishment = objBLEstablishment.GetPIEstablishmentbyId(objCurrentEstablishment.dbID)(0)
                            objEstablishment.dbErp_ClientName = objSGSMABITClient_Location.NameClient
                            objEstablishment.dbErp_AddressCode = objSGSMABITClient_Location.ClientAddressCode
                            objEstablishment.UpdateEstablishment(objEstablishment)

                        End If
                    End If

                End If
            End If

#End Region
#End Region

            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up the establishment's customer through customerServices by NIF with business unit PT,
    ''' creates it when the lookup fails, then stores the customer code as both client code and
    ''' address code. The returned establishment carries the shortened name, address and location
    ''' and any X values written for the create request, so the caller sees the values that were
    ''' sent.
    ''' </summary>
    Public Function UpdateErp_ClientInformation_JDE(idEstablishment As Int64, loClientParam As BLClientParameters, loConfig As BLConfigurationParameters, countryCode As String, erpDeligationCode As String, taxRateAreaCode As String, paymentTermsCode As String, paymentInstrumentCode As String) As BLEstablishment
        Try
            Dim PIData As New BrareVio
            Dim strAddress As String = String.Empty
            Dim objJDEFLEXErpClient As New PI.Connector.Customer.BVRJDEClient.GetCustomerResponse
            Dim response As New PI.Connector.Customer.BVRJDEClient.GetCustomerResponse

#Region "Update Erp_Client Code and Address Code"

            Dim objClient As New BLEstablishment
            If String.IsNullOrEmpty(loConfig.dbERP_Customer_URL) Then Logger.TraceLog("Customer Url not Found in Client Parameter")
            Dim customerServices As New PI.Connector.Customer.BVRJDEClient.BizTalkServiceInstance(loConfig.dbERP_Customer_URL)

            ' Unlike the schedule-based updaters, the default NIF here comes straight from
            ' loConfig.
            objClient = GetClientInformationById(idEstablishment)

            If objClient IsNot Nothing Then
                If objClient.dbNIF Is Nothing OrElse String.IsNullOrEmpty(objClient.dbNIF) Then
                    If loConfig IsNot Nothing AndAlso Not String.IsNullOrEmpty(loConfig.dbDefaultNIF) Then
                        objClient.dbNIF = loConfig.dbDefaultNIF
                    End If
                End If
            End If

            Dim getCustomer As New PI.Connector.Customer.BVRJDEClient.GetCustomer
            ' An unknown establishment skips every call and the method returns Nothing.
            If objClient IsNot Nothing Then
                getCustomer.EntityTaxId = objClient.dbNIF
                ' The business unit is fixed to PT for both the lookup and the create request.
                getCustomer.BusinessUnit = "PT"
                response = customerServices.GetCustomer(getCustomer)

                ' Lengths are capped before any create request: name at 40, address at 160 and
                ' location at 25 characters, so a 45-character name keeps its first 40. The caps
                ' change objClient itself, so the returned object holds the shortened values.
                If objClient.dbNameofEstablishment IsNot Nothing AndAlso objClient.dbNameofEstablishment.Length > 40 Then objClient.dbNameofEstablishment = objClient.dbNameofEstablishment.Substring(0, 40)
                strAddress = PrepareAddress(objClient)
                If strAddress IsNot Nothing AndAlso strAddress.Length > 160 Then strAddress = strAddress.Substring(0, 160)
                objClient.dbAddresses = strAddress
                If objClient.dbLocation IsNot Nothing AndAlso objClient.dbLocation.Length > 25 Then objClient.dbLocation = objClient.dbLocation.Substring(0, 25)


                ' A Nothing answer or a CodeRetour of KO counts as an unknown customer, so it is
                ' created and then looked up again with the same request.
                If response Is Nothing OrElse response.CodeRetour = "KO" Then
                    Dim createCustomer As New PI.Connector.Customer.BVRJDEClient.CreateCustomer
                    createCustomer.ClientCode = String.Empty
                    createCustomer.ProInspectorClientCode = objClient.dbID
                    createCustomer.NifCliente = objClient.dbNIF
                    createCustomer.BusinessUnit = "PT"
                    createCustomer.TaxExplanationCode = "V"
                    createCustomer.TaxRateAreaCode = taxRateAreaCode
                    createCustomer.PaymentTermsCode = paymentTermsCode
                    createCustomer.PaymentInstrumentCode = paymentInstrumentCode
                    createCustomer.BVNace = "UND"
                    createCustomer.Market = "UND"
                    createCustomer.MarketSegment = "UND"
                    createCustomer.CurrencyCode = loClientParam.dbERP_CurrencyCode
                    createCustomer.NameClient = objClient.dbNameofEstablishment
                    ' Empty phone and e-mail become X in both the request and objClient; fax and
                    ' mobile are always sent as X.
                    If String.IsNullOrEmpty(objClient.dbTelephone) Then objClient.dbTelephone = "X"
                    createCustomer.PhoneClient = objClient.dbTelephone
                    If String.IsNullOrEmpty(objClient.dbEMail) Then objClient.dbEMail = "X"
                    createCustomer.EmailClient = objClient.dbEMail
                    createCustomer.FaxClient = "X"
                    createCustomer.MobileClient = "X"
                    createCustomer.Address = strAddress
                    createCustomer.ZipCode = objClient.dbPostalCode
                    createCustomer.City = objClient.dbLocation
                    createCustomer.Country = countryCode

                    Dim createResponse As New PI.Connector.Customer.BVRJDEClient.CreateCustomerResponse
                    Try
                        ' The create call's success is judged only by the lookup that follows.
                        customerServices.CreateCustomer(createCustomer)
                    Catch ex As Exception
                        ' Connector errors are rethrown as the exception built by
                        ' ExceptionContainer.PIException, carrying the connector's message text.
                        Throw ExceptionContainer.PIException("JDE/FLEX Create Customer ERP Service error:" + ex.Message, "JDE/FLEX Create Customer")
                    End Try
                    Try
                        response = customerServices.GetCustomer(getCustomer)
                        If response IsNot Nothing AndAlso response.Message = "KO" Then
                            Throw ExceptionContainer.PIException("JDE/FLEX Get Customer ERP Service error:" + response.Message, "JDE/FLEX Get Customer")
                        End If
                    Catch ex As Exception
                        Throw ExceptionContainer.PIException("JDE/FLEX Get Customer ERP Service error:" + ex.Message, "JDE/FLEX Get Customer")
                    End Try

                End If
                ' After the optional create, the customer must exist with CodeRetour OK; otherwise
                ' the method throws, naming the NIF that was looked up.
                If response Is Nothing Then
                    Throw ExceptionContainer.PIException("JDE/FLEX Get Customer ERP Service: Could not get the customer information for NIF :" + getCustomer.EntityTaxId, "JDE/FLEX Get Customer")
                End If
                If response IsNot Nothing AndAlso response.CodeRetour <> "OK" Then
                    Throw ExceptionContainer.PIException("JDE/FLEX Get Customer ERP Service: Could not get the customer information for NIF :" + getCustomer.EntityTaxId + " JDE Message: " + response.Message, "JDE/FLEX Get Customer")
                End If

                ' A default-NIF customer gets display labels and keeps the connector's customer
                ' code; nothing is stored for it.
                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = response.NifClient Then
                    objClient.dbNIF = BaseBusiness.GetDBString("lbl_InvoiceDefaultNIF", "- - - - - - - - -")
                    'Client NIF is Default NIF then show default NIF No show real Client NIF in Invoice
                    objClient.dbErp_ClientName = BaseBusiness.GetDBString("lbl_InvoiceDefaultName", "Consumidor final")
                    objClient.dbErp_AddressCode = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddressCode", "")
                    objClient.dbErp_ClientCode = response.CodeClient
                    objClient.dbAddresses = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddress", "")
                    objClient.dbLocation = BaseBusiness.GetDBString("lbl_InvoiceDefaultLocation", "")
                    objClient.dbPostalCode = BaseBusiness.GetDBString("lbl_InvoiceDefaultPostalCode", "")
                    objClient.dbTelephone = BaseBusiness.GetDBString("lbl_InvoiceDefaultPhone", "")
                    objClient.dbEMail = BaseBusiness.GetDBString("lbl_InvoiceDefaultEmail", "")
                    objClient.dbObservation = BaseBusiness.GetDBString("lbl_InvoiceDefaultObservation", "")
                ElseIf response.CodeClient IsNot Nothing AndAlso Not String.IsNullOrEmpty(response.CodeClient) Then
                    ' In the normal branch the customer code serves as both client code and
                    ' address code, in memory and in storage, and the entity and establishment are
                    ' saved with separate SubmitChanges calls.
                    objClient.dbNIF = IIf(objClient.dbNIF Is Nothing, "", objClient.dbNIF)
                    objClient.dbErp_ClientCode = response.CodeClient
                    objClient.dbErp_ClientName = response.NameClient.ToString()
                    objClient.dbErp_AddressCode = response.CodeClient

                    Dim objClientEntity As New PI_Entity
                    objClientEntity = (From a In PIData.PI_Entities Where a.ID = objClient.dbID_PI_Entity).FirstOrDefault()
                    objClientEntity.Erp_ClientCode = response.CodeClient

                    PIData.SubmitChanges()

                    Dim objEstablishment As New PI_Establishment
                    objEstablishment = (From a In PIData.PI_Establishments Where a.ID = idEstablishment).FirstOrDefault()
                    objEstablishment.Erp_ClientName = response.NameClient.ToString()
                    objEstablishment.Erp_AddressCode = response.CodeClient

                    PIData.SubmitChanges()
                End If
            End If

#End Region
            Return objClient
        Catch ex As ServiceModel.Web.WebFaultException
            ' WebFaultException passes through without logging; every other exception is logged
            ' first. Both are rethrown.
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

#End Region

#End Region

#Region "Save Document"

    Public Function GetClientInformationById(objectId As Int64) As BLEstablishment
        Try
            Dim PIData As New BrareVio

            Dim loClient As BLEstablishment
            ' Loads one establishment with its title and country description. The join to
            ' countries is an inner join, so an establishment whose country id matches no country
            ' row comes back as Nothing, as does an unknown id or any query error. Erp_ClientCode
            ' is read from the owning entity, while the address code and ERP name come from the
            ' establishment.
            loClient = (From ES In PIData.PI_Establishments
                        Join CN In PIData.DormeVelMastCountries _
                            On ES.CountryId_DormeVelMastCountry Equals CN.CountryId _
                        Where ES.ID = objectId).Select(Function(a) New BLEstablishment() With {
                            .dbID_PI_Entity = a.ES.ID_PI_Entity,
                            .dbErp_ClientCode = a.ES.PI_Entity.Erp_ClientCode,
                            .dbID = a.ES.ID,
                            .dbNIF = a.ES.NIF,
                            .dbNameofEstablishment = a.ES.NameofEstablishment,
                            .dbAddresses = a.ES.Addresses,
                            .dbDoorNo = a.ES.DoorNo,
                            .dbFloor = a.ES.Floor,
                            .dbBlock = a.ES.Block,
                            .dbPostalCode = a.ES.PostalCode,
                            .dbLocation = a.ES.Location,
                            .dbTelephone = a.ES.Telephone,
                            .dbEMail = a.ES.EMail,
                            .dbObservation = a.ES.Observation,
                            .Title = a.ES.PI_Title.Description,
                            .dbErp_AddressCode = a.ES.Erp_AddressCode,
                            .dbErp_ClientName = a.ES.Erp_ClientName,
                            .dbCountry = a.CN.Description
                        }).FirstOrDefault

            Return loClient

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies address detail, title, country and notes from the invoice establishment onto the
    ''' header, saves it, and reports success by the saved id being positive. When default-NIF
    ''' checking applies and the header's NIF equals the configured default, the establishment is
    ''' not loaded and the header gets the empty fields of a new BLEstablishment. Any error returns
    ''' False.
    ''' </summary>
    Public Function SaveDocumentHeader(loDocHeader As BLDocumentHeader, idEstablishment_InvoiceAddress As Int64, checkDefaultNIF As Boolean, loClientParameter As BLClientParameters, loConfig As BLConfigurationParameters) As Boolean
        Try
            Dim loClient As New BLEstablishment

            Dim boolDefaultNIF As Boolean?
            ' checkDefaultNIF lets the caller switch the test off even when configuration enables
            ' NIF validation.
            boolDefaultNIF = If(checkDefaultNIF, loConfig.dbNIFValidation, False)
            If boolDefaultNIF AndAlso loConfig.dbDefaultNIF = loDocHeader.dbClientNIF Then
                'Client NIF is Default NIF no need to get ClientInformation
                loClient.dbID_PI_Title = Nothing
                loClient.dbCountryId_DormeVelMastCountry = Nothing
            Else
                ' Index 0 throws on an empty list; the catch then returns False without saving the
                ' header.
                loClient = loClient.GetPIEstablishmentbyId(idEstablishment_InvoiceAddress)(0)
            End If

            If loClient IsNot Nothing Then
                loDocHeader.dbAddresses = loClient.dbAddresses
                loDocHeader.dbID_PI_Title = loClient.dbID_PI_Title
                loDocHeader.dbCountryId_DormeVelMastCountry = loClient.dbCountryId_DormeVelMastCountry
                loDocHeader.dbDoorNo = loClient.dbDoorNo
                loDocHeader.dbFloor = loClient.dbFloor
                loDocHeader.dbBlock = loClient.dbBlock
                loDocHeader.dbObservation = loClient.dbObservation
            End If

            ' The saved id is written back onto loDocHeader, so the caller's header object holds
            ' it after return.
            loDocHeader.dbId = loDocHeader.SaveOrUpdateDocumentHeader(loDocHeader)

            If loDocHeader.dbId > 0 Then
                ' Return True if the Document Header is Entered Successfully
                Return True
            Else
                ' Return False  if the Document Header is not Entered Successfully
                Return False
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the printable document from row 0 of the invoice and client tables plus the issuing
    ''' company's NIF, phone, fax and main address, found by companyId. Numeric cells are read only
    ''' when IsNumeric accepts them, so unreadable amounts stay Nothing. An empty invoice table
    ''' gives Nothing; any error on the way is logged and also gives Nothing.
    ''' </summary>
    Private Function GetDocumentDetails(technicianID As Long, companyId As Long, dtDocument As DataTable, dtClient As DataTable, ByRef errorCode As String) As BLAccountsDocument
        Try
            Dim PIData As New BrareVio
            Dim objDocumentHeader As New BLDocumentHeader
            If dtDocument.Rows.Count > 0 Then
                Dim objReturn As New BLAccountsDocument
                ' Joins the client to its addresses and keeps the main one; if several are flagged
                ' main, FirstOrDefault takes the first the query returns.
                objReturn = (From CL In PIData.DormeVelClientBasics Join CA In PIData.DormeVelClientAddresses On CL.ClientID Equals CA.ClientId
                             Where CL.ClientID = companyId And CA.IsMainAddress = True
                             Select New BLAccountsDocument() With {.CompanyNIF = CL.NIF, .CompanyAddress = CA.Address, .CompanyPostalCode = CA.CodigpoPostal, .CompanyLocation = CA.Localidade, .CompanyTelephone = CL.Phone, .CompanyFax = CL.Fax}).FirstOrDefault

                ' Only row 0 is read, matching the single-line invoice tables the issuing methods
                ' build or fetch.
                objReturn.IdDocument = dtDocument.Rows(0)("IdDoc")
                If Not IsDBNull(dtDocument.Rows(0)("Date")) AndAlso IsDate(dtDocument.Rows(0)("Date")) Then objReturn.DocumentDate = dtDocument.Rows(0)("Date")
                ' The copy label comes from the calling instance, not from the invoice data. The
                ' issuing methods set Me.InvoiceCopy before calling here.
                ' GetCreditInvoiceData_PELSARA never sets it, so its printout carries whatever
                ' value the caller left on the instance.
                objReturn.InvoiceCopy = Me.InvoiceCopy

                ' A Nothing client table leaves every client field unset; a table without rows
                ' throws on Rows(0), and the method then returns Nothing.
                If dtClient IsNot Nothing Then
                    objReturn.ClientName = dtClient.Rows(0)("Name")
                    objReturn.ClientAddress = dtClient.Rows(0)("Address")
                    objReturn.ClientPostalCode = dtClient.Rows(0)("PostalCode")
                    objReturn.ClientLocation = dtClient.Rows(0)("Locality")
                    If Not DBNull.Value.Equals(dtClient.Rows(0)("NIF")) Then objReturn.ClientNIF = dtClient.Rows(0)("NIF")
                End If

                objReturn.ProductName = dtDocument.Rows(0)("ProductName")

                ' Quantity goes through Decimal first so that text such as 1.00 is accepted before
                ' conversion to Int32.
                If IsNumeric(dtDocument.Rows(0)("Qty")) Then objReturn.Qty = Convert.ToInt32(Convert.ToDecimal(dtDocument.Rows(0)("Qty")))
                If IsNumeric(dtDocument.Rows(0)("UnitPrice")) Then
                    objReturn.TotalWithoutVAT = Convert.ToDecimal(dtDocument.Rows(0)("UnitPrice"))
                    objReturn.BaseValue = Convert.ToDecimal(dtDocument.Rows(0)("UnitPrice"))
                End If
                If IsNumeric(dtDocument.Rows(0)("Total")) Then objReturn.TotalValue = Convert.ToDecimal(dtDocument.Rows(0)("Total"))
                ' When Tax is numeric, VAT is first derived as Total minus UnitPrice, so 123 minus
                ' 100 gives 23. A numeric TaxValue then overrides it, so the derived amount
                ' survives only when the answer carried no usable VAT amount.
                If IsNumeric(dtDocument.Rows(0)("Tax")) Then
                    objReturn.IVAPercentage = Convert.ToDecimal(dtDocument.Rows(0)("Tax"))
                    objReturn.IVAValue = objReturn.TotalValue - objReturn.TotalWithoutVAT
                End If
                If IsNumeric(dtDocument.Rows(0)("TaxValue")) Then objReturn.IVAValue = Convert.ToDecimal(dtDocument.Rows(0)("TaxValue"))
                ' With one line per document, the totals equal the line values.
                objReturn.TotalBaseValue = objReturn.BaseValue
                objReturn.TotalIVA = objReturn.IVAValue

                ' Both cells are assigned without a DBNull check, so they must hold values for the
                ' method to return a document.
                objReturn.CertificationShort = dtDocument.Rows(0)("ShortSignature")
                objReturn.CertificationNumber = dtDocument.Rows(0)("CertificationNumber")

                Return objReturn
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Appends door, floor and block to the street text: the first part present follows a comma and
    ''' each later one a hyphen. Street S with door 12, floor 3 and block B gives S,12-3-B; floor 3
    ''' and block B alone give S,3-B; block B alone gives S,B. A Nothing street joins as empty text,
    ''' so door 12 alone gives ,12. A Nothing client returns an empty string.
    ''' </summary>
    Private Function PrepareAddress(loClient As BLEstablishment) As String
        Try
            'Prepare Client Address
            Dim strAddress As String = String.Empty
            ' Starting from the stored street text means each branch below only ever appends; the
            ' street itself is never altered.
            strAddress = loClient.dbAddresses

            If Not String.IsNullOrEmpty(loClient.dbDoorNo) Then
                strAddress = strAddress & "," & loClient.dbDoorNo
                If Not String.IsNullOrEmpty(loClient.dbFloor) Then
                    strAddress = strAddress & "-" & loClient.dbFloor
                    If Not String.IsNullOrEmpty(loClient.dbBlock) Then
                        strAddress = strAddress & "-" & loClient.dbBlock
                    End If
                ElseIf Not String.IsNullOrEmpty(loClient.dbBlock) Then
                    strAddress = strAddress & "-" & loClient.dbBlock
                End If
            ElseIf Not String.IsNullOrEmpty(loClient.dbFloor) Then
                strAddress = strAddress & "," & loClient.dbFloor
                If Not String.IsNullOrEmpty(loClient.dbBlock) Then
                    strAddress = strAddress & "-" & loClient.dbBlock
                End If
            ElseIf Not String.IsNullOrEmpty(loClient.dbBlock) Then
                strAddress = strAddress & "," & loClient.dbBlock
            End If

            Return strAddress
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

#End Region

#Region "BVR"

    ''' <summary>
    ''' Registers the invoice client with the BVR connector, sends one invoice with the technician's
    ''' series and PackageCode, and builds the printable document from the connector's answer. Codes
    ''' returned for a normal client are saved through the data context; a default-NIF client gets
    ''' display labels and nothing is saved. The document type comes only from configuration, and
    ''' documentType is just copied to the result. Failures are logged and rethrown.
    ''' </summary>
    Public Function GetCreditInvoiceData_BVR(technicianID As Integer, companyId As Integer, isCompanyInvoice As Boolean, idEstablishment_InvoiceAddress As Int64, transactionCode As String, productDescription As String, DocumentNumber As String, documentType As String, price As Decimal, vatPercent As Decimal, description As String, contractRef As String, ByRef errorCode As String, loClientParam As BLClientParameters, loConfig As BLConfigurationParameters) As BLAccountsDocument
        Try
            Dim PIData As New BrareVio
            Dim loBVClient As New PI.Connector.Customer.BVR.Client
            Dim InvoiceURL As String = String.Empty
            Dim InvoiceDocTypeAbrv As String

            Dim strVatValue As Decimal
            Dim strClientCode As String = String.Empty
            Dim strClientName As String = String.Empty
            Dim strContractNumber As String = String.Empty
            Dim strAddress As String = String.Empty
            Dim VatMessage As String = String.Empty
            Dim strInvoicingGroup As String = String.Empty
            Dim strClientAddressCode As String = String.Empty
            Dim loInvoice_BVR As PI.Connector.Customer.BVR.BVRInvoice

#Region "SaveClientInfoInBVR"
            'Save the client information in BVR Erp if not exist and get the client code and address code from BVR Erp

            InvoiceURL = loConfig.dbInvoiceAPI_URL
            ' A blank URL only writes a trace line; the connector is still constructed with it on
            ' the next line.
            If String.IsNullOrEmpty(loConfig.dbInvoiceAPI_URL) Then Logger.TraceLog("Custom Invoice Url not Found in Client Parameter")

            loInvoice_BVR = New PI.Connector.Customer.BVR.BVRInvoice(InvoiceURL, loConfig.dbUrl_UserName, loConfig.dbUrl_Password)

            Dim loClient As New BLEstablishment
            Dim loObjContacts As New BLContacts
            Dim objLog As New InspectionLogging

            Dim dtInvoices As DataTable = New DataTable
            dtInvoices.Columns.Add("IdDoc")
            dtInvoices.Columns.Add("ShortSignature")
            dtInvoices.Columns.Add("DocType")
            dtInvoices.Columns.Add("Date")
            dtInvoices.Columns.Add("ProductName")
            dtInvoices.Columns.Add("Qty")
            dtInvoices.Columns.Add("UnitPrice")
            dtInvoices.Columns.Add("Total")
            dtInvoices.Columns.Add("Tax")
            dtInvoices.Columns.Add("TaxValue")
            dtInvoices.Columns.Add("CertificationNumber")

            Dim drow1 As DataRow
            drow1 = dtInvoices.NewRow

            ' The variable stays Nothing unless configuration has a value, so the 0 default below
            ' applies whenever the configured type is unset.
            If loConfig.dbKeyInvoice_DocumentType.HasValue Then InvoiceDocTypeAbrv = loConfig.dbKeyInvoice_DocumentType.Value
            If InvoiceDocTypeAbrv Is Nothing Then
                InvoiceDocTypeAbrv = 0
                Logger.TraceLog("Invoice Document Type not Found in Client Parameter. Set Default Doc type :" + InvoiceDocTypeAbrv.ToString())
            End If

            Dim dtClient As New DataTable
            dtClient.Columns.Add("NIF")
            dtClient.Columns.Add("Name")
            dtClient.Columns.Add("Address")
            dtClient.Columns.Add("Locality")
            dtClient.Columns.Add("PostalCode")
            dtClient.Columns.Add("Phone")
            dtClient.Columns.Add("Fax")
            dtClient.Columns.Add("Email")
            dtClient.Columns.Add("Comments")
            dtClient.Columns.Add("Erp_AddressCode")
            dtClient.Columns.Add("Erp_ClientCode")

            ' An unknown establishment skips registration and leaves the client table empty, and
            ' the check before invoicing then throws.
            loClient = GetClientInformationById(idEstablishment_InvoiceAddress) 'Project Location

            If loClient IsNot Nothing Then
                loObjContacts = loObjContacts.GetContactForInspection(0, loClient.dbID, 0, 0)
                Try
                    loBVClient = loInvoice_BVR.AddOrGetClient(loClient.dbNIF, loClient.dbNameofEstablishment, loClient.dbTelephone, "", "", loClient.dbEMail, loClient.dbObservation, loClient.Title, "", PrepareAddress(loClient), loClient.dbPostalCode, loClient.dbLocation, "", loObjContacts.dbContactName, loObjContacts.dbTelephone, loObjContacts.dbMobile, loObjContacts.dbEMail, loObjContacts.dbObservations)
                Catch ex As Exception
                    Logger.ErrorLog(ex)
                    Throw ex
                End Try

                Dim drow As DataRow
                ' NewRow creates a detached row, so the Clear that follows does not remove it; it
                ' is attached only by the Rows.Add below.
                drow = dtClient.NewRow
                dtClient.Clear()

                ' The codes are captured before the default-NIF test, so they are available in
                ' both branches.
                If loBVClient.ClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(loBVClient.ClientCode) Then
                    strClientCode = loBVClient.ClientCode
                    strClientAddressCode = loBVClient.ClientAddressCode
                    strClientName = loBVClient.NameClient
                End If

                ' For a default-NIF answer the printed client becomes the configured labels, while
                ' Erp_ClientCode keeps the captured client code.
                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = loBVClient.NIFClient Then
                    'Client NIF is Default NIF then show default NIF No show real Client NIF in Invoice
                    drow("NIF") = BaseBusiness.GetDBString("lbl_InvoiceDefaultNIF", "- - - - - - - - -")
                    drow("Name") = BaseBusiness.GetDBString("lbl_InvoiceDefaultName", "Consumidor final")
                    drow("Erp_AddressCode") = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddressCode", "")
                    drow("Erp_ClientCode") = strClientCode
                    drow("Address") = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddress", "")
                    drow("Locality") = BaseBusiness.GetDBString("lbl_InvoiceDefaultLocation", "")
                    drow("PostalCode") = BaseBusiness.GetDBString("lbl_InvoiceDefaultPostalCode", "")
                    drow("Phone") = BaseBusiness.GetDBString("lbl_InvoiceDefaultPhone", "")
                    drow("Fax") = BaseBusiness.GetDBString("lbl_InvoiceDefaultFax", "")
                    drow("Email") = BaseBusiness.GetDBString("lbl_InvoiceDefaultEmail", "")
                    drow("Comments") = BaseBusiness.GetDBString("lbl_InvoiceDefaultObservation", "")
                ElseIf loBVClient.ClientCode IsNot Nothing AndAlso Not String.IsNullOrEmpty(loBVClient.ClientCode) Then
                    Logger.TraceLog("Client InserirAtualizarFichaCliente Successfully in BVR Erp")
                    strClientCode = loBVClient.ClientCode
                    strClientAddressCode = loBVClient.ClientAddressCode
                    strClientName = loBVClient.NameClient
                    drow("NIF") = IIf(loClient.dbNIF Is Nothing, "", loClient.dbNIF)
                    drow("Name") = loBVClient.NameClient
                    drow("Erp_AddressCode") = loBVClient.ClientAddressCode
                    drow("Erp_ClientCode") = loBVClient.ClientCode
                    drow("Address") = PrepareAddress(loClient)
                    drow("Locality") = IIf(loClient.dbLocation Is Nothing, "", loClient.dbLocation)
                    drow("PostalCode") = IIf(loClient.dbPostalCode Is Nothing, "", loClient.dbPostalCode)
                    drow("Phone") = IIf(loClient.dbTelephone Is Nothing, "", loClient.dbTelephone)
                    drow("Fax") = ""
                    drow("Email") = IIf(loClient.dbEMail Is Nothing, "", loClient.dbEMail)
                    drow("Comments") = IIf(loClient.dbObservation Is Nothing, "", loClient.dbObservation)

                    Dim objClient As New PI_Entity
                    objClient = (From a In PIData.PI_Entities Where a.ID = loClient.dbID_PI_Entity).FirstOrDefault()
                    objClient.Erp_ClientCode = strClientCode
                    PIData.SubmitChanges()

                    Dim objEstablishment As New PI_Establishment
                    objEstablishment = (From a In PIData.PI_Establishments Where a.ID = idEstablishment_InvoiceAddress).FirstOrDefault()

                    objEstablishment.Erp_ClientName = strClientName
                    objEstablishment.Erp_AddressCode = strClientAddressCode
                    PIData.SubmitChanges()
                End If
                ' The row is added even when neither branch filled it. Every cell then stays
                ' DBNull, and no invoice is sent.
                dtClient.Rows.Add(drow)
            End If
#End Region

            Dim DocumentNo As String = String.Empty

            Dim loService As New PI.Connector.Customer.BVR.Invoice
            ' The gate before invoicing is a row 0 whose Erp_ClientCode cell is not DBNull; either
            ' filled branch above sets that cell.
            If dtClient.Rows.Count = 0 OrElse IsDBNull(dtClient.Rows(0)("Erp_ClientCode")) Then Throw ExceptionContainer.PIException("Invoice Client Code returned by BVR Erp service is blank", "BVR Erp InserirAtualizarFichaCliente")
            Logger.TraceLog("New Document")

            Me.InvoiceCopy = BaseBusiness.GetDBString("lbl_InvoiceCopy_Original", "Original")
            ' Same rounding as the PELSARA path: VAT to 2 places from the unrounded price, price
            ' to 3 places, and total = price + VAT.
            strVatValue = Math.Round((price * vatPercent) / 100, 2)
            price = Math.Round(price, 3)

            Dim InvoiceCreditNo As String = String.Empty
            Dim objBVRInvoiceReturn As New PI.Connector.Customer.BVR.InvoiceReturn

            ' Serie and CodigoCaixa come from the technician's InvoiceSeries and PackageCode, each
            ' capped at 5 characters, so a series ABCDEFG is sent as ABCDE. An unknown technician
            ' leaves both unassigned here.
            Dim invoiceAPIKey = (From EB In PIData.DormeVelEmployeeBasics Where EB.EmployeeId = technicianID Select New With {Key .EmployeeId = EB.EmployeeId, Key .PackageCode = EB.PackageCode, Key .InvoiceSeries = EB.InvoiceSeries}).FirstOrDefault()
            If invoiceAPIKey IsNot Nothing Then
                If Not String.IsNullOrEmpty(invoiceAPIKey.InvoiceSeries) AndAlso invoiceAPIKey.InvoiceSeries.Length > 5 Then
                    loService.Serie = invoiceAPIKey.InvoiceSeries.Substring(0, 5)
                Else
                    loService.Serie = invoiceAPIKey.InvoiceSeries
                End If
                If Not String.IsNullOrEmpty(invoiceAPIKey.PackageCode) AndAlso invoiceAPIKey.PackageCode.Length > 5 Then
                    loService.CodigoCaixa = invoiceAPIKey.PackageCode.Substring(0, 5)
                Else
                    loService.CodigoCaixa = invoiceAPIKey.PackageCode
                End If
            End If

            ' Fields are capped before sending: contract reference at 20, client code at 12 and
            ' description at 512 characters. The contract reference, not DocumentNumber, goes out
            ' as the request's invoice id; DocumentNumber appears only in the capture log.
            If Not String.IsNullOrEmpty(contractRef) AndAlso contractRef.Length > 20 Then contractRef = contractRef.Substring(0, 20)
            loService.ProInspectorInvoiceId = contractRef

            If Not String.IsNullOrEmpty(strClientCode) AndAlso strClientCode.Length > 12 Then strClientCode = strClientCode.Substring(0, 12)
            loService.ClientCode = strClientCode

            strInvoicingGroup = description
            If Not String.IsNullOrEmpty(strInvoicingGroup) AndAlso strInvoicingGroup.Length > 512 Then strInvoicingGroup = strInvoicingGroup.Substring(0, 512)
            loService.Description = strInvoicingGroup

            ' BaseValue is the price rounded to 3 places, and TotalValue adds the VAT amount
            ' computed from the unrounded price, so 50 at 23 percent sends 50.000, 11.50 and
            ' 61.500.
            loService.BaseValue = price
            ' Sent as a percentage (23, not 0.23), unlike the PELSARA request, which divides by
            ' 100.
            loService.Vat = vatPercent
            loService.VatValue = strVatValue
            loService.TotalValue = price + strVatValue
            ' The log shows Vat divided by 100, while the request itself carries the percentage.
            objLog.CaptureLog = "Invoice DocumentNo : " & DocumentNumber & " Erp_ClientCode : " & strClientCode & " Erp_ClientAddressCode : " & strClientAddressCode & "BaseValue : " & price & " Vat : " & vatPercent / 100
            Try
                objBVRInvoiceReturn = loInvoice_BVR.AddInvoice(loService)
            Catch ex As Exception
                Logger.ErrorLog(ex)
                Throw ex
            End Try

            ' On success the printed number is the series, a slash and the returned number, so
            ' series ABCDE and number 123 give ABCDE/123. Without a series, or with an empty
            ' returned number, the returned number is used alone.
            If objBVRInvoiceReturn IsNot Nothing AndAlso objBVRInvoiceReturn.OK = True Then
                If Not String.IsNullOrEmpty(objBVRInvoiceReturn.InvoiceNumber) AndAlso loService.Serie IsNot Nothing Then
                    InvoiceCreditNo = loService.Serie + "/" + objBVRInvoiceReturn.InvoiceNumber
                Else
                    InvoiceCreditNo = objBVRInvoiceReturn.InvoiceNumber
                End If

                Logger.TraceLog("Invoice Added, Invoice InvoiceNumber: " + InvoiceCreditNo.ToString())

                drow1("IdDoc") = InvoiceCreditNo
                drow1("ShortSignature") = objBVRInvoiceReturn.ShortHashCode
                drow1("DocType") = InvoiceDocTypeAbrv
                drow1("CertificationNumber") = objBVRInvoiceReturn.ISACertificationNumber.ToString() + "/AT"
                drow1("ProductName") = productDescription
                drow1("Qty") = 1
                ' The amounts in the row come from the answer, not from the values computed above.
                drow1("UnitPrice") = objBVRInvoiceReturn.NetValue
                drow1("Total") = objBVRInvoiceReturn.TotalValue
                drow1("TaxValue") = objBVRInvoiceReturn.VatValue
                drow1("Tax") = vatPercent
                drow1("Date") = objBVRInvoiceReturn.Data
                dtInvoices.Rows.Add(drow1)
            Else
                Logger.TraceLog("Add Invoice - CriaDocumentoVenda Error " + objBVRInvoiceReturn.Message + " return BVR Erp CriaDocumentoVenda")
                Throw ExceptionContainer.PIException(objBVRInvoiceReturn.Message + " return by BVR Erp  CriaDocumentoVenda", "BVR Erp CriaDocumentoVenda")
            End If
            Dim objReturn As New BLAccountsDocument
            ' GetDocumentDetails reads InvoiceCopy from this instance, which was set before the
            ' request was sent.
            objReturn = GetDocumentDetails(technicianID, companyId, dtInvoices, dtClient, errorCode)

            If objReturn IsNot Nothing Then
                ' The placeholder NIF and the default printing title apply only when the NIF
                ' reported by the ERP equals the configured default. Every other invoice gets an
                ' empty title.
                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = loBVClient.NIFClient Then
                    objReturn.ClientNIF = BaseBusiness.GetDBString("lbl_InvoiceDefaultNIF", "---------")
                    objReturn.DocumentTitle = BaseBusiness.GetDBString("lbl_InvoiceDefaultPrintingTitle", "Fatura Simplificada")
                Else
                    objReturn.DocumentTitle = String.Empty
                End If
            End If
            objReturn.InvoiceDocumentType = documentType
            Return objReturn
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

#End Region

#Region "Testing Code"

    ''' <summary>
    ''' Builds a document in the BVR path's shape without calling any connector: the number,
    ''' signature, certification, date and amounts are produced locally. It still reads the
    ''' technician's series and the client establishment, and applies the default-NIF display rules
    ''' after GetDocumentDetails. It does not set InvoiceDocumentType on the result.
    ''' </summary>
    Public Function GetTestCreditInvoiceData(technicianID As Integer, companyId As Integer, isCompanyInvoice As Boolean, idEstablishment_InvoiceAddress As Int64, transactionCode As String, productDescription As String, DocumentNumber As String, documentType As String, price As Decimal, vatPercent As Decimal, description As String, ByRef errorCode As String, loClientParam As BLClientParameters, loConfig As BLConfigurationParameters) As BLAccountsDocument
        Try
            Dim PIData As New BrareVio
            Dim InvoiceURL As String = String.Empty
            Dim InvoiceDocTypeAbrv As String
            Dim ClosedDocId As Int64

            Dim loClient As New BLEstablishment
            Dim objLog As New InspectionLogging
            Dim loService As New PI.Connector.Customer.BVR.Invoice

            Dim strVatValue As Decimal
            Dim strClientCode As String = String.Empty
            Dim strClientAddressCode As String = String.Empty
            Dim strClientName As String = String.Empty
            Dim strContractNumber As String = String.Empty
            Dim strAddress As String = String.Empty

            ' Only the series is taken from the technician, capped at 5 characters as on the BVR
            ' path.
            Dim objTechnician = (From a In PIData.DormeVelEmployeeBasics Where a.EmployeeId = technicianID Select New With {a.EmployeeId, a.PackageCode, a.InvoiceSeries}).FirstOrDefault()
            If objTechnician IsNot Nothing Then
                If Not String.IsNullOrEmpty(objTechnician.InvoiceSeries) AndAlso objTechnician.InvoiceSeries.Length > 5 Then
                    loService.Serie = objTechnician.InvoiceSeries.Substring(0, 5)
                Else
                    loService.Serie = objTechnician.InvoiceSeries
                End If
            End If


            Dim DocumentNo As String

            'FAKE INVOICE INITIAL
            Dim dtInvoices As DataTable = New DataTable
            ' The invoice table has the columns GetDocumentDetails reads, and its single row is
            ' filled further down from local values.
            dtInvoices.Columns.Add("IdDoc")
            dtInvoices.Columns.Add("ShortSignature")
            dtInvoices.Columns.Add("DocType")
            dtInvoices.Columns.Add("Date")
            dtInvoices.Columns.Add("ProductName")
            dtInvoices.Columns.Add("Qty")
            dtInvoices.Columns.Add("UnitPrice")
            dtInvoices.Columns.Add("Total")
            dtInvoices.Columns.Add("Tax")
            dtInvoices.Columns.Add("TaxValue")
            dtInvoices.Columns.Add("CertificationNumber")

            Dim drow1 As DataRow
            drow1 = dtInvoices.NewRow

            'get Document Type
            If String.IsNullOrEmpty(documentType) Then
                ' Unlike the BVR path, a non-empty documentType is honoured here; the configured
                ' type is the fallback and 0 the last resort.
                If loConfig.dbKeyInvoice_DocumentType.HasValue Then InvoiceDocTypeAbrv = loConfig.dbKeyInvoice_DocumentType.Value
            Else
                InvoiceDocTypeAbrv = documentType
            End If

            If InvoiceDocTypeAbrv Is Nothing Then
                InvoiceDocTypeAbrv = 0
                Logger.TraceLog("Invoice Document Type not Found in Client Parameter. Set Default Doc type :" + InvoiceDocTypeAbrv.ToString())
            End If


            Dim dtClient As DataTable = New DataTable
            dtClient.Columns.Add("NIF")
            dtClient.Columns.Add("Name")
            dtClient.Columns.Add("Address")
            dtClient.Columns.Add("Locality")
            dtClient.Columns.Add("PostalCode")
            dtClient.Columns.Add("Phone")
            dtClient.Columns.Add("Fax")
            dtClient.Columns.Add("Email")
            dtClient.Columns.Add("Comments")
            dtClient.Columns.Add("Erp_AddressCode")
            dtClient.Columns.Add("Erp_ClientCode")

            loClient = GetClientInformationById(idEstablishment_InvoiceAddress)
            If loClient IsNot Nothing Then

                dtClient.Clear()
                Dim drow As DataRow
                drow = dtClient.NewRow

                ' The default-NIF branch keeps the real NIF in the row, which lets the check after
                ' GetDocumentDetails match it against the default and swap in the
                ' lbl_InvoiceDefaultNIF text.
                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = loClient.dbNIF Then
                    drow("NIF") = loClient.dbNIF
                    drow("Name") = BaseBusiness.GetDBString("lbl_InvoiceDefaultName", "Consumidor final")
                    drow("Erp_AddressCode") = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddressCode", "")
                    drow("Erp_ClientCode") = BaseBusiness.GetDBString("lbl_InvoiceDefaultClientCode", "")
                    drow("Address") = BaseBusiness.GetDBString("lbl_InvoiceDefaultAddress", "")
                    drow("Locality") = BaseBusiness.GetDBString("lbl_InvoiceDefaultLocation", "")
                    drow("PostalCode") = BaseBusiness.GetDBString("lbl_InvoiceDefaultPostalCode", "")
                    drow("Phone") = BaseBusiness.GetDBString("lbl_InvoiceDefaultPhone", "")
                    drow("Fax") = BaseBusiness.GetDBString("lbl_InvoiceDefaultFax", "")
                    drow("Email") = BaseBusiness.GetDBString("lbl_InvoiceDefaultEmail", "")
                    drow("Comments") = BaseBusiness.GetDBString("lbl_InvoiceDefaultObservation", "")
                Else
                    drow("NIF") = IIf(loClient.dbNIF Is Nothing, "", loClient.dbNIF)
                    drow("Name") = loClient.dbNameofEstablishment
                    drow("Erp_AddressCode") = ""
                    drow("Erp_ClientCode") = ""
                    drow("Address") = PrepareAddress(loClient)
                    drow("Locality") = IIf(loClient.dbLocation Is Nothing, "", loClient.dbLocation)
                    drow("PostalCode") = IIf(loClient.dbPostalCode Is Nothing, "", loClient.dbPostalCode)
                    drow("Phone") = IIf(loClient.dbTelephone Is Nothing, "", loClient.dbTelephone)
                    drow("Fax") = ""
                    drow("Email") = IIf(loClient.dbEMail Is Nothing, "", loClient.dbEMail)
                    drow("Comments") = IIf(loClient.dbObservation Is Nothing, "", loClient.dbObservation)
                End If
                dtClient.Rows.Add(drow)
            End If

            Logger.TraceLog("New Document")
            Me.InvoiceCopy = BaseBusiness.GetDBString("lbl_InvoiceCopy_Original", "Original")
            strVatValue = Math.Round((price * vatPercent) / 100, 2)
            ' Price is rounded to 2 places here, not 3 as on the live paths, after VAT was
            ' computed from the unrounded price. For 10.006 at 23 percent, VAT is 2.30138 rounded
            ' to 2.30 and the price 10.01, giving a total of 12.31.
            price = Math.Round(price, 2)

            ' The number follows the BVR format of series, slash and number, here using the
            ' caller's DocumentNumber, so ABCDE and 42 give ABCDE/42. DocumentNumber is used alone
            ' when either part is missing.
            If Not String.IsNullOrEmpty(DocumentNumber) AndAlso loService.Serie IsNot Nothing Then
                DocumentNo = loService.Serie + "/" + DocumentNumber
            Else
                DocumentNo = DocumentNumber
            End If

            Logger.TraceLog("Invoice Added, Invoice InvoiceNumber: " + DocumentNo.ToString())
            drow1("IdDoc") = DocumentNo
            ' Fixed literal values fill the signature and certification cells, so the result never
            ' carries a number issued by a connector.
            drow1("ShortSignature") = "tEsT"
            drow1("DocType") = InvoiceDocTypeAbrv

            drow1("Date") = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
            drow1("CertificationNumber") = "0000/XX"
            drow1("ProductName") = productDescription
            drow1("Qty") = 1
            drow1("UnitPrice") = price
            drow1("Total") = price + strVatValue
            drow1("TaxValue") = strVatValue
            drow1("Tax") = vatPercent
            dtInvoices.Rows.Add(drow1)

            'FAKE INVOICE ENDS
            Dim objReturn As New BLAccountsDocument
            ' The returned document's amounts are the locally computed ones, because the row was
            ' filled from price and strVatValue above.
            Dim objavReturn = GetDocumentDetails(technicianID, companyId, dtInvoices, dtClient, errorCode)
            If objavReturn IsNot Nothing Then
                ' ClientNIF here is the real NIF copied from the row, so a default-NIF client is
                ' detected at this point and gets the lbl_InvoiceDefaultNIF text and the default
                ' printing title.
                If loConfig.dbNIFValidation AndAlso loConfig.dbDefaultNIF = objavReturn.ClientNIF Then
                    objavReturn.ClientNIF = BaseBusiness.GetDBString("lbl_InvoiceDefaultNIF", "---------")
                    objavReturn.DocumentTitle = BaseBusiness.GetDBString("lbl_InvoiceDefaultPrintingTitle", "Fatura Simplificada")
                Else
                    objavReturn.DocumentTitle = String.Empty
                End If
            End If
            Return objavReturn
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

#End Region

End Class
