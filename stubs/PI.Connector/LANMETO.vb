' Stand-in for the ERP/invoicing connector and its servers: the LANMETO ERP's client file. Clients
' are kept by NIF with the ERP's own client and address codes.
Namespace PI.Connector.Customer.LANMETO

    Public Class Client
        Public Property ClientCode As String
        Public Property ClientAddressCode As String
        Public Property NameClient As String
        Public Property NIFClient As String
    End Class

    Public Class LANMETOInvoice

        Public Sub New(url As String, userName As String, password As String)
        End Sub

        ''' <summary>Returns the client with this NIF (adding it when new) and the code of the given address; empty codes when it cannot be had.</summary>
        Public Function AddOrGetClient(nifClient As String, nameClient As String, phoneClient As String, faxClient As String, mobileClient As String, emailClient As String, notesClient As String,
                                       entityFiscalType As String, addressType As String, address As String, zipcode As String, city As String, notesAddress As String,
                                       nameContact As String, phoneContact As String, mobileContact As String, emailContact As String, notesContact As String) As Client
            Dim result As New Client
            Dim addressCode As String = Nothing, message As String = Nothing
            Dim row = ConnectorStore.Use(Function(ds) ConnectorStore.AddOrGetClient(ds, "LANMETO", nifClient, nameClient, phoneClient, faxClient, mobileClient, emailClient, notesClient, address, zipcode, city, addressCode, message))
            If row IsNot Nothing Then
                result.ClientCode = row("Code").ToString() : result.ClientAddressCode = addressCode
                result.NameClient = row("Name").ToString() : result.NIFClient = row("NIF").ToString()
            End If
            Return result
        End Function

    End Class

End Namespace
