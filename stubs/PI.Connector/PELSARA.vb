' Stand-in for the ERP/invoicing connector and its servers: the PELSARA ERP reached through the
' SGS MABIT service. Clients are kept by NIF with the ERP's own client and address codes; each
' invoice gets the next number of the year's series (FT<year>/n), its VAT worked out from the base
' value and the rate (a fraction: 0.23), and a signature.
Namespace PI.Connector.SGSMABIT_Service

    ''' <summary>
    ''' The ERP's client record as the service returns it. A plain data class: nothing here talks
    ''' to a remote endpoint, so no &lt;client&gt; configuration is needed.
    ''' </summary>
    Public Class ProInspectorClient
        Public Property BossClientCode As String
        Public Property BossClientAddressCode As String
        Public Property NameClient As String
        Public Property NIFClient As String
    End Class

    Public Class ProInspectorCreateInvoice
        Public Property ProInspectorInvoiceId As String
        Public Property BossClientCode As String
        Public Property BossClientAddressCode As String
        Public Property Description As String
        Public Property BaseValue As Decimal
        ''' <summary>VAT as a fraction (0.23 for 23 %).</summary>
        Public Property Vat As Decimal
        Public Property VatValue As Decimal
        Public Property TotalValue As Decimal
    End Class

    Public Class ProInspectorCreateInvoiceAnswer
        Public Property Ok As Boolean
        Public Property Message As String
        Public Property InvoiceNumber As String
        Public Property ShortHashCode As String
        Public Property ISACertificationNumber As String
        Public Property NetValue As Decimal
        Public Property TotalValue As Decimal
        Public Property VATValue As Decimal
        Public Property EmissionDate As Date
    End Class

End Namespace

Namespace PI.Connector.Customer.PELSARA

    Public Class PELSARAInvoice

        Public Sub New(url As String, userName As String, password As String)
        End Sub

        ''' <summary>Returns the client with this NIF (adding it when new) and the code of the given address; empty codes when it cannot be had.</summary>
        Public Function AddOrGetClient(nifClient As String, nameClient As String, phoneClient As String, faxClient As String, mobileClient As String, emailClient As String, notesClient As String,
                                       entityFiscalType As String, addressType As String, address As String, zipcode As String, city As String, notesAddress As String,
                                       nameContact As String, phoneContact As String, mobileContact As String, emailContact As String, notesContact As String) As SGSMABIT_Service.ProInspectorClient
            Dim result As New SGSMABIT_Service.ProInspectorClient
            Dim addressCode As String = Nothing, message As String = Nothing
            Dim row = ConnectorStore.Use(Function(ds) ConnectorStore.AddOrGetClient(ds, "PELSARA", nifClient, nameClient, phoneClient, faxClient, mobileClient, emailClient, notesClient, address, zipcode, city, addressCode, message))
            If row IsNot Nothing Then
                result.BossClientCode = row("Code").ToString() : result.BossClientAddressCode = addressCode
                result.NameClient = row("Name").ToString() : result.NIFClient = row("NIF").ToString()
            End If
            Return result
        End Function

        Public Function AddInvoice(invoice As SGSMABIT_Service.ProInspectorCreateInvoice) As SGSMABIT_Service.ProInspectorCreateInvoiceAnswer
            Dim result As New SGSMABIT_Service.ProInspectorCreateInvoiceAnswer
            Dim message As String = Nothing
            Dim series = "FT" & Now.Year
            Dim doc = ConnectorStore.Use(Function(ds) ConnectorStore.AddInvoice(ds, "PELSARA", series, Nothing, invoice.ProInspectorInvoiceId, invoice.BossClientCode, invoice.BossClientAddressCode,
                                                                                invoice.Description, invoice.BaseValue, invoice.Vat * 100, message))
            result.Ok = doc IsNot Nothing
            result.Message = message
            If doc IsNot Nothing Then
                result.InvoiceNumber = series & "/" & doc("Number").ToString() : result.ShortHashCode = ConnectorStore.ShortHash(doc("Hash").ToString())
                result.ISACertificationNumber = ConnectorStore.CertificationNumber()
                result.NetValue = CDec(doc("Net")) : result.VATValue = CDec(doc("VatValue")) : result.TotalValue = CDec(doc("Total")) : result.EmissionDate = CDate(doc("Date"))
            End If
            Return result
        End Function

    End Class

End Namespace
