' Stand-in for the ERP/invoicing connector and its servers: the KeyInvoice invoicing service.
' Each API key is one account with its own clients (by NIF), draft documents and series (one per
' document type). errorCode is "1" on success, "-1" when what is named is not found and "-2" when
' the request is refused.
Namespace PI.Connector.Common

    Public Class KeyInvoice

        Private ReadOnly _account As String

        Public Sub New(url As String, key As String)
            _account = "KeyInvoice|" & key
        End Sub

        ''' <summary>Adds the client with this NIF, or updates it when the account has it.</summary>
        Public Function InsertOrUpdateClient(nif As String, name As String, address As String, postalCode As String, locality As String, phone As String, fax As String, email As String, comments As String, ByRef errorCode As String) As Boolean
            If String.IsNullOrEmpty(nif) OrElse String.IsNullOrEmpty(name) Then errorCode = "-2" : Return False
            ConnectorStore.Use(Function(ds)
                                   Dim found = ConnectorStore.Find(ds.Tables("Clients"), "Service", _account, "NIF", nif)
                                   Dim row = If(found.Count > 0, found(0), ds.Tables("Clients").Rows.Add(_account, nif, nif))
                                   row("Name") = name : row("Address") = address : row("PostalCode") = postalCode : row("Locality") = locality
                                   row("Phone") = phone : row("Fax") = fax : row("Email") = email : row("Comments") = comments
                                   Return row
                               End Function)
            errorCode = "1"
            Return True
        End Function

        ''' <summary>The client with this NIF as a one-row table, or an empty one with errorCode "-1".</summary>
        Public Function GetClientInfo(nif As String, ByRef errorCode As String) As DataTable
            Dim table As New DataTable("Client")
            For Each column In {"NIF", "Name", "Address", "Locality", "PostalCode", "Phone", "Fax", "Email", "Comments"}
                table.Columns.Add(column)
            Next
            Dim found = ConnectorStore.Use(Function(ds) ConnectorStore.Find(ds.Tables("Clients"), "Service", _account, "NIF", nif))
            For Each row In found
                table.Rows.Add(row("NIF"), row("Name"), row("Address"), row("Locality"), row("PostalCode"), row("Phone"), row("Fax"), row("Email"), row("Comments"))
            Next
            errorCode = If(found.Count > 0, "1", "-1")
            Return table
        End Function

        ''' <summary>Opens a draft document and returns its header id (0 when refused).</summary>
        Public Function InsertDocumentHeader(clientNif As String, docType As String, reference As String, name As String, nif As String, address As String, locality As String, postalCode As String, addressCode As String, ByRef errorCode As String) As Long
            If String.IsNullOrEmpty(docType) Then errorCode = "-2" : Return 0
            Dim code As String = "1"
            Dim id = ConnectorStore.Use(Function(ds)
                                            If Not String.IsNullOrEmpty(clientNif) AndAlso ConnectorStore.Find(ds.Tables("Clients"), "Service", _account, "NIF", clientNif).Count = 0 Then code = "-1" : Return 0L
                                            Dim headerId = ConnectorStore.NextNumber(ds, _account & "|header")
                                            Dim doc = ds.Tables("Documents").NewRow()
                                            doc("Service") = _account : doc("Series") = docType : doc("Number") = 0 : doc("HeaderId") = headerId : doc("DocType") = docType
                                            doc("ClientCode") = clientNif : doc("AddressCode") = addressCode : doc("NIF") = nif : doc("Name") = name
                                            doc("Address") = address : doc("Locality") = locality : doc("PostalCode") = postalCode : doc("Reference") = reference
                                            doc("Closed") = False : doc("Validated") = False
                                            ds.Tables("Documents").Rows.Add(doc)
                                            Return headerId
                                        End Function)
            errorCode = code
            Return id
        End Function

        ''' <summary>Adds a line to an open draft; the discount is a percentage. Returns the line count.</summary>
        Public Function InsertDocumentLine(headerId As Long, docType As String, reference As String, qty As Decimal, price As Decimal, vat As Decimal, description As String, discount As Decimal, ByRef errorCode As String) As Long
            Dim code As String = "1"
            Dim count = ConnectorStore.Use(Function(ds)
                                               Dim doc = Draft(ds, headerId, docType, code)
                                               If doc Is Nothing Then Return 0L
                                               If qty <= 0 OrElse price < 0 OrElse vat < 0 OrElse discount < 0 OrElse discount > 100 Then code = "-2" : Return 0L
                                               Dim net = Math.Round(qty * price * (100 - discount) / 100, 2)
                                               ds.Tables("Lines").Rows.Add(_account, headerId, reference, description, qty, price, vat, discount, net, Math.Round(net * vat / 100, 2))
                                               Return CLng(ConnectorStore.Find(ds.Tables("Lines"), "Service", _account, "HeaderId", headerId).Count)
                                           End Function)
            errorCode = code
            Return count
        End Function

        ''' <summary>Closes a draft with lines: it gets the next number of its document type's series, its totals and its signature. Returns that number.</summary>
        Public Function CloseDocument(headerId As Long, docType As String, ByRef errorCode As String) As Long
            Dim code As String = "1"
            Dim number = ConnectorStore.Use(Function(ds)
                                                Dim doc = Draft(ds, headerId, docType, code)
                                                If doc Is Nothing Then Return 0L
                                                Dim lines = ConnectorStore.Find(ds.Tables("Lines"), "Service", _account, "HeaderId", headerId)
                                                If lines.Count = 0 Then code = "-2" : Return 0L
                                                Dim net As Decimal = 0, vatValue As Decimal = 0
                                                For Each line In lines
                                                    net += CDec(line("Net")) : vatValue += CDec(line("VatValue"))
                                                Next
                                                doc("Number") = ConnectorStore.NextNumber(ds, _account & "|" & docType)
                                                doc("Date") = Now : doc("Net") = net : doc("VatValue") = vatValue : doc("Total") = net + vatValue : doc("Closed") = True
                                                doc("Hash") = ConnectorStore.Sign(ds, _account & "|" & docType, Now, docType & " " & doc("Number").ToString(), net + vatValue)
                                                Return CLng(doc("Number"))
                                            End Function)
            errorCode = code
            Return number
        End Function

        ''' <summary>The closed document of this type and number, one row per line, or an empty table with errorCode "-1".</summary>
        Public Function GetDocument(number As Long, docType As String, ByRef errorCode As String) As DataTable
            Dim table As New DataTable("Document")
            For Each column In {"IdDoc", "ShortSignature", "DocType", "Date", "ProductName", "Qty", "UnitPrice", "Total", "Tax", "TaxValue", "CertificationNumber"}
                table.Columns.Add(column)
            Next
            ConnectorStore.Use(Function(ds)
                                   For Each doc In ConnectorStore.Find(ds.Tables("Documents"), "Service", _account, "DocType", docType, "Number", number, "Closed", True)
                                       For Each line In ConnectorStore.Find(ds.Tables("Lines"), "Service", _account, "HeaderId", doc("HeaderId"))
                                           table.Rows.Add(doc("Number"), ConnectorStore.ShortHash(doc("Hash").ToString()), docType, doc("Date"), line("Description"), line("Qty"), line("UnitPrice"),
                                                          CDec(line("Net")) + CDec(line("VatValue")), line("Vat"), line("VatValue"), ConnectorStore.CertificationNumber() & "/AT")
                                       Next
                                   Next
                                   Return table
                               End Function)
            errorCode = If(table.Rows.Count > 0, "1", "-1")
            Return table
        End Function

        Private Function Draft(ds As DataSet, headerId As Long, docType As String, ByRef code As String) As DataRow
            Dim found = ConnectorStore.Find(ds.Tables("Documents"), "Service", _account, "HeaderId", headerId)
            If found.Count = 0 Then code = "-1" : Return Nothing
            If CBool(found(0)("Closed")) OrElse found(0)("DocType").ToString() <> docType Then code = "-2" : Return Nothing
            Return found(0)
        End Function

    End Class

End Namespace
