' Stand-in for the ERP/invoicing connector and its servers: the BVR ERP (client file and sales
' documents). Clients are kept by NIF with the ERP's own codes; each invoice gets the next number
' of its series (Serie), its VAT worked out from the base value, and a signature.
Namespace PI.Connector.Customer.BVR

    Public Class Client
        Public Property ClientCode As String
        Public Property ClientAddressCode As String
        Public Property NameClient As String
        Public Property NIFClient As String
        Public Property Message As String
    End Class

    Public Class Invoice
        Public Property Serie As String
        Public Property CodigoCaixa As String
        Public Property ProInspectorInvoiceId As String
        Public Property ClientCode As String
        Public Property Description As String
        Public Property BaseValue As Decimal
        ''' <summary>VAT as a percentage (23 for 23 %).</summary>
        Public Property Vat As Decimal
        Public Property VatValue As Decimal
        Public Property TotalValue As Decimal
    End Class

    Public Class InvoiceReturn
        Public Property OK As Boolean
        Public Property Message As String
        ''' <summary>The number within the series (the caller prints Serie/number).</summary>
        Public Property InvoiceNumber As String
        Public Property ShortHashCode As String
        Public Property ISACertificationNumber As String
        Public Property NetValue As Decimal
        Public Property TotalValue As Decimal
        Public Property VatValue As Decimal
        Public Property Data As Date
    End Class

    Public Class BVRInvoice

        Public Sub New(url As String, userName As String, password As String)
        End Sub

        ''' <summary>Returns the client with this NIF (adding it when new) and the code of the given address.</summary>
        Public Function AddOrGetClient(nifClient As String, nameClient As String, phoneClient As String, faxClient As String, mobileClient As String, emailClient As String, notesClient As String,
                                       entityFiscalType As String, addressType As String, address As String, zipcode As String, city As String, notesAddress As String,
                                       nameContact As String, phoneContact As String, mobileContact As String, emailContact As String, notesContact As String) As Client
            Dim result As New Client
            Dim addressCode As String = Nothing, message As String = Nothing
            Dim row = ConnectorStore.Use(Function(ds) ConnectorStore.AddOrGetClient(ds, "BVR", nifClient, nameClient, phoneClient, faxClient, mobileClient, emailClient, notesClient, address, zipcode, city, addressCode, message))
            If row IsNot Nothing Then
                result.ClientCode = row("Code").ToString() : result.ClientAddressCode = addressCode
                result.NameClient = row("Name").ToString() : result.NIFClient = row("NIF").ToString()
            End If
            result.Message = message
            Return result
        End Function

        Public Function AddInvoice(invoice As Invoice) As InvoiceReturn
            Dim result As New InvoiceReturn
            Dim message As String = Nothing
            Dim doc = ConnectorStore.Use(Function(ds) ConnectorStore.AddInvoice(ds, "BVR", If(invoice.Serie, ""), invoice.CodigoCaixa, invoice.ProInspectorInvoiceId, invoice.ClientCode, Nothing,
                                                                                invoice.Description, invoice.BaseValue, invoice.Vat, message))
            result.OK = doc IsNot Nothing
            result.Message = message
            If doc IsNot Nothing Then
                result.InvoiceNumber = doc("Number").ToString() : result.ShortHashCode = ConnectorStore.ShortHash(doc("Hash").ToString())
                result.ISACertificationNumber = ConnectorStore.CertificationNumber()
                result.NetValue = CDec(doc("Net")) : result.VatValue = CDec(doc("VatValue")) : result.TotalValue = CDec(doc("Total")) : result.Data = CDate(doc("Date"))
            End If
            Return result
        End Function

    End Class

End Namespace
