' Pulls a technician's reconciled current-account entries from the ERP ledger service and applies
' them to local transactions. The sync routine goes through each technician with a package code
' and each of that technician's services whose configuration selects the JDE custom invoice. For
' each, it queries the ledger, stages the returned rows, and reads them back by package code and
' one shared timestamp. It matches each staged row to an existing "IP" transaction through the
' invoice number, records the payment, and confirms matched rows back to the ledger service. It
' then persists the commit flags and clears committed staging rows.
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
Public Class BLCurrentAccountSynch
    Inherits BaseBusiness

    ''' <summary>
    ''' Serializable mirror of one staged current-account row; the sync routine itself works with
    ''' PI_Erp_CurrentAccountData objects rather than these properties.
    ''' </summary>
    <DataMember>
    Public Property dbID As Long
    <DataMember>
    Public Property dbJDE_Invoice_Number As String
    <DataMember>
    Public Property dbTransactionAmount As Decimal?
    <DataMember>
    Public Property dbBusiness_Unit As String
    <DataMember>
    Public Property dbCompany_Code As String
    <DataMember>
    Public Property dbInvoice_Date As Date?
    <DataMember>
    Public Property dbLedger_Type As String
    <DataMember>
    Public Property dbObjectCode As String
    <DataMember>
    Public Property dbReconciliation_Code As String
    <DataMember>
    Public Property dbReconciliation_Date As Date?
    <DataMember>
    Public Property dbSub_Account As String
    <DataMember>
    Public Property dbCreatedDate As Date?
    <DataMember>
    Public Property dbIsCommited As Boolean
    <DataMember>
    Public Property dbResponseStatus As String

    ''' <summary>
    ''' Insert,Update,Fetch ERP Current Account values
    ''' </summary>
    Public Sub ERPCurrentAccountSynch(TechnicianID As Long, TransactionType As Integer)
        ' Any exception anywhere in the run, from the ledger call, the data layer or a null value,
        ' is logged and swallowed. Technicians and services not yet reached in that run are
        ' skipped, and the caller gets no failure signal.
        Try
            Dim blClientParameter As New BLClientParameters
            Dim dlCurrentAccount As New DLCurrentAccountSynch
            Dim ERPConfigList As New BLConfigurationParameters
            Dim blEmployeeService As New BLEmployeeServices
            Dim objERPConfigParameters As BLConfigurationParameters
            Dim listEmployeeService As List(Of BLEmployeeServices)
            Dim objClientParamerters As BLClientParameters = blClientParameter.GetClientParameters()
            Dim objInspector As BLEmployeeBasics
            Dim listTechnicianPack As List(Of BLEmployeeBasics)
            Dim Erp_BU_Code As String
            Dim listCurrentAccountData As List(Of PI_Erp_CurrentAccountData)
            Dim objCurrentAccDetails As PI_Erp_CurrentAccountData
            Dim ERPSourceReconcilicationCode As String

            ' Nothing happens unless client parameters exist and the ERP transaction process flag
            ' is on.
            If objClientParamerters IsNot Nothing Then
                If objClientParamerters.dbIsEnableERPTransactionProcess = True Then
                    Dim blPackage As New BLEmployeeBasics
                    ' This reconciliation code is sent in the inquiry and repeated in each
                    ' validation record. The staged-row filter below compares against the same
                    ' literal "R".
                    ERPSourceReconcilicationCode = "R"
                    listTechnicianPack = blPackage.GetTechnicianList(TechnicianID)
                    Erp_BU_Code = "0322"
                    Dim erpCurrentAccountQueryObj As New PI.Connector.Customer.BVRJDEAccountLedger.accountLedgerInquiryRequest
                    ' The package code becomes the ledger sub-account, so technicians without one
                    ' are skipped entirely.
                    For Each objInspector In listTechnicianPack
                        If Not String.IsNullOrEmpty(objInspector.dbPackageCode) Then

                            listEmployeeService = blEmployeeService.GetEmployeeService(objInspector.dbEmployeeId)
                            For Each objEmployeeService In listEmployeeService

                                ' Configuration is looked up per master service type, with the
                                ' other selectors passed as 0. A service with a null service type
                                ' makes .Value throw, which ends the run through the catch.
                                objERPConfigParameters = ERPConfigList.GetConfigurationParameters(0, 0, objEmployeeService.dbID_PI_TblMasterServiceType.Value, 0)

                                If objERPConfigParameters IsNot Nothing Then
                                    ' Only services configured for the custom invoice type with
                                    ' app code JDE (compared trimmed and upper-cased) and a
                                    ' non-empty current-account URL reach the ledger.
                                    If objERPConfigParameters.dbID_InvoiceApplicationType = BLClientParameters.InvoiceType.CUSTOM_INVOICE Then
                                        If objERPConfigParameters.dbInvoice_AppCode.ToUpper().Trim() = BLCompleteInspection.CustomInvoice.JDE.ToString() Then
                                            If Not (String.IsNullOrEmpty(objERPConfigParameters.dbERP_CurrentAccount_URL)) Then
                                                Dim objTransactionType As PI_TransactionType = New PI_TransactionType()
                                                Dim blInspector As BLEmployeeBasics = New BLEmployeeBasics()
                                                Dim blTransaction As BLTransaction = Nothing
                                                Dim transactionIdList = New List(Of Long)
                                                Dim strState As String = String.Empty
                                                ' Taken once per service. It is the CreatedDate for
                                                ' every row staged here and the key used to read
                                                ' that same batch back.
                                                Dim currentDateTime = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)

                                                Dim bizTalkService As PI.Connector.Customer.BVRJDEAccountLedger.BizTalkServiceInstance
                                                bizTalkService = New PI.Connector.Customer.BVRJDEAccountLedger.BizTalkServiceInstance(objERPConfigParameters.dbERP_CurrentAccount_URL)
                                                erpCurrentAccountQueryObj = New PI.Connector.Customer.BVRJDEAccountLedger.accountLedgerInquiryRequest
                                                ' Business unit is right-aligned to 12 characters.
                                                ' For example "1234" becomes eight spaces plus
                                                ' "1234", and a value already 12 or more characters
                                                ' long is left unchanged. The padded value is reused
                                                ' in the validation records.
                                                Erp_BU_Code = objERPConfigParameters.dbERP_BusinessUnit.PadLeft(12)
                                                erpCurrentAccountQueryObj = New PI.Connector.Customer.BVRJDEAccountLedger.accountLedgerInquiryRequest()
                                                erpCurrentAccountQueryObj.business_Unit = Erp_BU_Code
                                                erpCurrentAccountQueryObj.company = objERPConfigParameters.dbERP_CompanyCode
                                                erpCurrentAccountQueryObj.ledger_Type = "AA"
                                                erpCurrentAccountQueryObj.[object] = "530000"
                                                erpCurrentAccountQueryObj.reconcilation_Code = ERPSourceReconcilicationCode
                                                erpCurrentAccountQueryObj.sub_Account = objInspector.dbPackageCode

                                                listCurrentAccountData = New List(Of PI_Erp_CurrentAccountData)
                                                ' When the response carries no detail array, an
                                                ' empty list is still passed to the insert, so the
                                                ' read-back only finds rows already stored under
                                                ' this package and timestamp.
                                                Dim response = bizTalkService.GetAccountLedgerInquiry(erpCurrentAccountQueryObj)
                                                If response.accountLedgerInquiryResponseDetail1 IsNot Nothing Then
                                                    For Each objCurrentAccountData In response.accountLedgerInquiryResponseDetail1
                                                        objCurrentAccDetails = New PI_Erp_CurrentAccountData()
                                                        ' Invoice numbers are trimmed before staging. A null
                                                        ' invoice number in the response throws here.
                                                        objCurrentAccDetails.JDE_Invoice_Number = objCurrentAccountData.JDE_Invoice_Number.Trim()
                                                        objCurrentAccDetails.TransactionAmount = objCurrentAccountData.amount
                                                        objCurrentAccDetails.Business_Unit = objCurrentAccountData.business_Unit
                                                        objCurrentAccDetails.Company_Code = objCurrentAccountData.company
                                                        objCurrentAccDetails.Invoice_Date = objCurrentAccountData.invoice_Date
                                                        objCurrentAccDetails.Ledger_Type = objCurrentAccountData.ledger_Type
                                                        objCurrentAccDetails.ObjectCode = objCurrentAccountData.[object]
                                                        objCurrentAccDetails.Reconciliation_Code = objCurrentAccountData.reconciliation_Code
                                                        objCurrentAccDetails.Reconciliation_Date = objCurrentAccountData.reconciliation_Date
                                                        objCurrentAccDetails.Sub_Account = objCurrentAccountData.sub_Account
                                                        objCurrentAccDetails.CreatedDate = currentDateTime
                                                        ' New rows start uncommitted. The loop below decides
                                                        ' which ones get marked committed.
                                                        objCurrentAccDetails.IsCommitted = False
                                                        listCurrentAccountData.Add(objCurrentAccDetails)
                                                    Next
                                                End If


                                                ' Rows are inserted and then re-read from storage,
                                                ' so the loop below works on what was persisted for
                                                ' this package code and timestamp, not on the
                                                ' in-memory list.
                                                dlCurrentAccount.InsertCurrentAccountData(listCurrentAccountData)
                                                listCurrentAccountData = dlCurrentAccount.GetCurrentAccountData(objInspector.dbPackageCode, currentDateTime)

                                                For Each currentSynchObj In listCurrentAccountData
                                                    ' Only rows with reconciliation code "R" and a
                                                    ' non-empty invoice number are processed. Other rows
                                                    ' keep IsCommitted False.
                                                    If currentSynchObj.Reconciliation_Code = "R" AndAlso Not String.IsNullOrEmpty(currentSynchObj.JDE_Invoice_Number) Then
                                                        Dim erp_invoice_number = currentSynchObj.JDE_Invoice_Number.Trim()
                                                        ' Drops the last three characters of the trimmed
                                                        ' ledger invoice number before the lookup, e.g.
                                                        ' "10045ABC" becomes "10045". A number shorter than
                                                        ' three characters gives Left a negative length,
                                                        ' which throws and ends the run.
                                                        erp_invoice_number = Left(erp_invoice_number, Len(erp_invoice_number) - 3)
                                                        blTransaction = New BLTransaction()
                                                        objTransactionType = DLTransactionType.GetTransTypeByINTCode("R")
                                                        blTransaction.dbID = 0
                                                        blTransaction.dbTransactionDate = currentSynchObj.Reconciliation_Date
                                                        ' The employee is resolved from the row's own
                                                        ' sub-account, trimmed, rather than from the
                                                        ' technician being iterated.
                                                        blTransaction.dbEmployeeId_ch_tblemployeebasics = blInspector.GetEmployeeIdByPackageCode(currentSynchObj.Sub_Account.Trim())
                                                        blTransaction.dbID_PI_TransactionType = objTransactionType.ID
                                                        blTransaction.dbDescription = objTransactionType.Description
                                                        ' A null amount or reconciliation date on a staged
                                                        ' row throws at its .Value, here or in the
                                                        ' validation record.
                                                        blTransaction.dbTransactionValue = currentSynchObj.TransactionAmount.Value
                                                        blTransaction.dbTransactionDate = currentSynchObj.Reconciliation_Date
                                                        blTransaction.dbAccountSign = objTransactionType.AccountSign
                                                        blTransaction.dbCode = objTransactionType.Code
                                                        blTransaction.dbPaidValue = 0
                                                        blTransaction.dbCreatedDeviceId = 0

                                                        ' The lookup returns 0 when no "IP" transaction
                                                        ' shares the shortened invoice number. Such rows are
                                                        ' marked committed without any payment being
                                                        ' recorded, so they are treated as finished.
                                                        Dim transactionId = GetTransactionIdByERPInvoiceNumber(erp_invoice_number)
                                                        transactionIdList = New List(Of Long)()
                                                        If (transactionId > 0) Then
                                                            transactionIdList.Add(transactionId)
                                                        Else
                                                            currentSynchObj.IsCommitted = True
                                                        End If
                                                        If (transactionIdList.Count > 0) Then
                                                            ' Only a positive result from the payment update
                                                            ' counts as success. Only then is the row committed
                                                            ' and echoed back to the ledger.
                                                            If blTransaction.UpdateInspectorCashPayment(blTransaction, transactionIdList, strState) > 0 Then
                                                                currentSynchObj.IsCommitted = True
                                                                ' Builds a one-element validation batch for this
                                                                ' row. It mirrors the inquiry's business unit,
                                                                ' company, ledger type, object code and
                                                                ' reconciliation code, plus the row's invoice
                                                                ' number, amount and dates, and sends it right away.
                                                                Dim ObjerpAccount = New PI.Connector.Customer.BVRJDEAccountLedger.AccountLedgerValidateMethodAccountLedger()
                                                                Dim listCurrentAccResult = New List(Of PI.Connector.Customer.BVRJDEAccountLedger.AccountLedgerValidateMethodAccountLedger)
                                                                ObjerpAccount.JDE_Invoice_Number = currentSynchObj.JDE_Invoice_Number
                                                                ObjerpAccount.amount = currentSynchObj.TransactionAmount.Value
                                                                ObjerpAccount.business_Unit = Erp_BU_Code
                                                                ObjerpAccount.company = objERPConfigParameters.dbERP_CompanyCode
                                                                ObjerpAccount.invoice_Date = currentSynchObj.Invoice_Date.Value
                                                                ObjerpAccount.ledger_Type = "AA"
                                                                ObjerpAccount.[object] = "530000"
                                                                ObjerpAccount.reconciliation_Code = ERPSourceReconcilicationCode
                                                                ObjerpAccount.reconciliation_Date = currentSynchObj.Reconciliation_Date.Value
                                                                ObjerpAccount.sub_Account = objInspector.dbPackageCode
                                                                listCurrentAccResult.Add(ObjerpAccount)
                                                                bizTalkService.AccountLedgerValidate(listCurrentAccResult.ToArray())
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                ' Commit flags are written before the cleanup call,
                                                ' so the cleanup works on this run's outcomes. Rows
                                                ' left uncommitted after a failed update or skipped
                                                ' filter are not marked.
                                                dlCurrentAccount.CommitCurrentAccountData(listCurrentAccountData)
                                                dlCurrentAccount.DeleteCommittedCurrentAccountData()
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Errors are only logged here and are not rethrown.
            Logger.ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Records one reconciled ledger entry as a payment, but only for reconciliation code "R"; any
    ''' other code returns 0 without touching data. Unlike the sync loop, the invoice number is used
    ''' as given, not trimmed or shortened. An empty or unmatched number still calls
    ''' UpdateInspectorCashPayment with an empty id list, and that call's result is returned.
    ''' </summary>
    Public Function CreateTransaction(erp_InvoiceNo As String, transactionAmount As Decimal,
                                          businessUnit As String, company As String, invoiceDate As Date, ledgerType As String,
                                           objectDesc As String, reconcilicationCode As String, reconcilicationDate As Date, sub_AccountCode As String) As Long
        Dim objTransactionType As PI_TransactionType = Nothing
        Dim blInspector As BLEmployeeBasics = New BLEmployeeBasics()
        Dim blTransaction As BLTransaction = New BLTransaction()
        Dim transactionIdList = New List(Of Long)()
        Dim strState As String = String.Empty
        If reconcilicationCode = "R" Then
            ' The transaction type is fetched by the "R" code. Its id, description, sign and code
            ' are copied onto the new transaction, so a missing type makes these lines throw.
            objTransactionType = DLTransactionType.GetTransTypeByINTCode("R")
            blTransaction.dbID = 0
            blTransaction.dbTransactionDate = reconcilicationDate
            ' The sub-account code is passed untrimmed here, while the sync loop trims it first.
            blTransaction.dbEmployeeId_ch_tblemployeebasics = blInspector.GetEmployeeIdByPackageCode(sub_AccountCode)
            blTransaction.dbID_PI_TransactionType = objTransactionType.ID
            blTransaction.dbDescription = objTransactionType.Description
            blTransaction.dbTransactionValue = transactionAmount
            blTransaction.dbTransactionDate = reconcilicationDate
            blTransaction.dbAccountSign = objTransactionType.AccountSign
            blTransaction.dbCode = objTransactionType.Code
            blTransaction.dbPaidValue = 0
            blTransaction.dbCreatedDeviceId = 0
            If (Not String.IsNullOrEmpty(erp_InvoiceNo)) Then
                Dim existingTransId = GetTransactionIdByERPInvoiceNumber(erp_InvoiceNo)
                If (existingTransId > 0) Then
                    transactionIdList.Add(existingTransId)
                End If
            End If
            Return blTransaction.UpdateInspectorCashPayment(blTransaction, transactionIdList, strState)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Joins transactions to document headers on their shared scheduling key and filters by the
    ''' header's ERP invoice number and transaction code "IP". It returns the first matching
    ''' transaction ID, or 0 when none exists, since FirstOrDefault yields 0 for Long. Callers treat
    ''' any value above 0 as a match. With several matches, which ID comes first is not fixed,
    ''' because the query has no ordering.
    ''' </summary>
    Private Function GetTransactionIdByERPInvoiceNumber(erpInvoiceNo As String) As Long
        Dim dbTransactionId As Long
        Using context = New BrareVio()
            dbTransactionId = (From TR In context.PI_Transactions
                               Join DH In context.PI_DocumentHeaders On TR.AgendamentorId_DormeVelAgendamentor Equals DH.AgendamentorId_DormeVelAgendamentor
                               Where DH.ERP_Invoice_Number = erpInvoiceNo AndAlso TR.Code = "IP"
                               Select TR.ID).FirstOrDefault()
        End Using
        Return dbTransactionId
    End Function
End Class
