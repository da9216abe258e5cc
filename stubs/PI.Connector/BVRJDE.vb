' Stand-in for the ERP/invoicing connector and its servers: the BVR JDE services behind BizTalk,
' the customer file (create/get customer by NIF and business unit) and the account ledger. The
' ledger of a sub-account (an inspector's cash box, the CodigoCaixa of the BVR invoices) holds
' each invoice issued on that cash box, settled ("R") on the day it was issued, until the caller
' confirms it with AccountLedgerValidate. A ledger invoice number is the invoice's printed number
' (series/number) followed by the pay item "001".
Namespace PI.Connector.Customer.BVRJDEClient

    Public Class GetCustomer
        Public Property EntityTaxId As String
        Public Property BusinessUnit As String
    End Class

    Public Class GetCustomerResponse
        ''' <summary>"OK" when found, "KO" otherwise.</summary>
        Public Property CodeRetour As String
        Public Property Message As String
        Public Property CodeClient As String
        Public Property NameClient As String
        Public Property NifClient As String
    End Class

    Public Class CreateCustomer
        Public Property ClientCode As String
        Public Property ProInspectorClientCode As String
        Public Property NifCliente As String
        Public Property BusinessUnit As String
        Public Property TaxExplanationCode As String
        Public Property TaxRateAreaCode As String
        Public Property PaymentTermsCode As String
        Public Property PaymentInstrumentCode As String
        Public Property BVNace As String
        Public Property Market As String
        Public Property MarketSegment As String
        Public Property CurrencyCode As String
        Public Property NameClient As String
        Public Property PhoneClient As String
        Public Property EmailClient As String
        Public Property FaxClient As String
        Public Property MobileClient As String
        Public Property Address As String
        Public Property ZipCode As String
        Public Property City As String
        Public Property Country As String
    End Class

    Public Class CreateCustomerResponse
        Public Property CodeRetour As String
        Public Property Message As String
        Public Property CodeClient As String
    End Class

    Public Class BizTalkServiceInstance

        Public Sub New(url As String)
        End Sub

        Public Function GetCustomer(request As GetCustomer) As GetCustomerResponse
            Dim found = ConnectorStore.Use(Function(ds) ConnectorStore.Find(ds.Tables("Clients"), "Service", "JDE", "NIF", request.EntityTaxId, "BusinessUnit", request.BusinessUnit))
            If found.Count = 0 Then Return New GetCustomerResponse With {.CodeRetour = "KO", .Message = "Customer with tax id " & request.EntityTaxId & " not found in business unit " & request.BusinessUnit & "."}
            Return New GetCustomerResponse With {.CodeRetour = "OK", .Message = "OK", .CodeClient = found(0)("Code").ToString(), .NameClient = found(0)("Name").ToString(), .NifClient = found(0)("NIF").ToString()}
        End Function

        ''' <summary>Adds the customer with the next customer number; refused when the tax id is empty or already in the business unit.</summary>
        Public Function CreateCustomer(request As CreateCustomer) As CreateCustomerResponse
            If String.IsNullOrEmpty(request.NifCliente) OrElse String.IsNullOrEmpty(request.NameClient) Then Return New CreateCustomerResponse With {.CodeRetour = "KO", .Message = "Tax id and name are required."}
            Return ConnectorStore.Use(Function(ds)
                                          If ConnectorStore.Find(ds.Tables("Clients"), "Service", "JDE", "NIF", request.NifCliente, "BusinessUnit", request.BusinessUnit).Count > 0 Then
                                              Return New CreateCustomerResponse With {.CodeRetour = "KO", .Message = "Customer with tax id " & request.NifCliente & " already exists."}
                                          End If
                                          Dim code = ConnectorStore.NextNumber(ds, "JDE|customer").ToString()
                                          ds.Tables("Clients").Rows.Add("JDE", code, request.NifCliente, request.NameClient, request.PhoneClient, request.FaxClient, request.MobileClient, request.EmailClient, Nothing,
                                                                                  request.Address, request.ZipCode, request.City, request.Country, request.BusinessUnit, request.ProInspectorClientCode)
                                          Return New CreateCustomerResponse With {.CodeRetour = "OK", .Message = "OK", .CodeClient = code}
                                      End Function)
        End Function

    End Class

End Namespace

Namespace PI.Connector.Customer.BVRJDEAccountLedger

    Public Class accountLedgerInquiryRequest
        Public Property business_Unit As String
        Public Property company As String
        Public Property ledger_Type As String
        Public Property [object] As String
        Public Property reconcilation_Code As String
        Public Property sub_Account As String
    End Class

    Public Class accountLedgerInquiryResponse
        Public Property accountLedgerInquiryResponseDetail1 As AccountLedgerValidateMethodAccountLedger()
    End Class

    ''' <summary>One ledger entry, as the inquiry returns it and as the caller confirms it.</summary>
    Public Class AccountLedgerValidateMethodAccountLedger
        Public Property JDE_Invoice_Number As String
        Public Property amount As Decimal
        Public Property business_Unit As String
        Public Property company As String
        Public Property invoice_Date As Date
        Public Property ledger_Type As String
        Public Property [object] As String
        Public Property reconciliation_Code As String
        Public Property reconciliation_Date As Date
        Public Property sub_Account As String
    End Class

    Public Class BizTalkServiceInstance

        Private Const PayItem As String = "001"

        Public Sub New(url As String)
        End Sub

        ''' <summary>The sub-account's entries with the asked reconciliation code that are not confirmed yet.</summary>
        Public Function GetAccountLedgerInquiry(request As accountLedgerInquiryRequest) As accountLedgerInquiryResponse
            Dim entries As New List(Of AccountLedgerValidateMethodAccountLedger)
            If request.reconcilation_Code = "R" Then
                ConnectorStore.Use(Function(ds)
                                       For Each doc In ConnectorStore.Find(ds.Tables("Documents"), "CashBox", If(request.sub_Account, "").Trim(), "Closed", True, "Validated", False)
                                           entries.Add(New AccountLedgerValidateMethodAccountLedger With {
                                               .JDE_Invoice_Number = LedgerNumber(doc), .amount = CDec(doc("Total")), .business_Unit = request.business_Unit,
                                               .company = request.company, .invoice_Date = CDate(doc("Date")), .ledger_Type = request.ledger_Type, .[object] = request.[object],
                                               .reconciliation_Code = "R", .reconciliation_Date = CDate(doc("Date")).Date, .sub_Account = request.sub_Account})
                                       Next
                                       Return entries
                                   End Function)
            End If
            Return New accountLedgerInquiryResponse With {.accountLedgerInquiryResponseDetail1 = entries.ToArray()}
        End Function

        ''' <summary>The invoice number as the ERP printed it (series/number) followed by the pay item.</summary>
        Private Shared Function LedgerNumber(doc As DataRow) As String
            Return If(doc("Series").ToString() = "", "", doc("Series").ToString() & "/") & doc("Number").ToString() & PayItem
        End Function

        ''' <summary>Marks the confirmed entries, so that later inquiries no longer return them.</summary>
        Public Sub AccountLedgerValidate(entries As AccountLedgerValidateMethodAccountLedger())
            ConnectorStore.Use(Function(ds)
                                   For Each entry In entries
                                       For Each doc In ConnectorStore.Find(ds.Tables("Documents"), "CashBox", If(entry.sub_Account, "").Trim())
                                           If LedgerNumber(doc) = If(entry.JDE_Invoice_Number, "").Trim() AndAlso CDec(doc("Total")) = entry.amount Then doc("Validated") = True
                                       Next
                                   Next
                                   Return entries.Length
                               End Function)
        End Sub

    End Class

End Namespace
