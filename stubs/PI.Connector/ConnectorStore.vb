' Stand-in for the ERP/invoicing connector library and the servers behind it (KeyInvoice, BVR,
' BVR JDE, LANMETO, PELSARA/SGS MABIT, MELTENEX), which cannot be had here. This file is the store
' they all keep what they are given in (clients, addresses, documents, lines, numbering, MELTENEX
' records) and answer from. It lives in memory; when the appSettings key PIConnectorDataFolder
' names a folder (relative to the program's folder), it is read from and written to
' PI.Connector.xml there, so numbers and documents survive a restart. The same file may hold
' master data written by hand (e.g. the MELTENEX users, companies, workshops, clients).
' The URL each connector class is given names the server: every URL is served from this one store.
Imports System.Configuration
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace PI.Connector

    Friend NotInheritable Class ConnectorStore

        Private Shared ReadOnly _lock As New Object
        Private Shared _data As DataSet

        ''' <summary>
        ''' Runs one call's work on the store under a lock. Its changes are saved when it succeeds
        ''' and undone when it throws.
        ''' </summary>
        Friend Shared Function Use(Of T)(work As Func(Of DataSet, T)) As T
            SyncLock _lock
                If _data Is Nothing Then _data = Load()
                Try
                    Dim result = work(_data)
                    If _data.HasChanges() Then
                        Dim file = DataFile()
                        If file IsNot Nothing Then _data.WriteXml(file)
                        _data.AcceptChanges()
                    End If
                    Return result
                Catch
                    _data.RejectChanges()
                    Throw
                End Try
            End SyncLock
        End Function

        Private Shared Function DataFile() As String
            Dim folder = ConfigurationManager.AppSettings("PIConnectorDataFolder")
            If String.IsNullOrEmpty(folder) Then Return Nothing
            folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder)
            Directory.CreateDirectory(folder)
            Return Path.Combine(folder, "PI.Connector.xml")
        End Function

        Private Shared Function Load() As DataSet
            Dim ds As New DataSet("PIConnector")
            AddTable(ds, "Counters", "Name", "Value")
            AddTable(ds, "Clients", "Service", "Code", "NIF", "Name", "Phone", "Fax", "Mobile", "Email", "Comments", "Address", "PostalCode", "Locality", "Country", "BusinessUnit", "Reference")
            AddTable(ds, "Addresses", "Service", "ClientCode", "AddressCode", "Address", "PostalCode", "Locality")
            AddTable(ds, "Documents", "Service", "Series", "Number:L", "HeaderId:L", "DocType", "ClientCode", "AddressCode", "NIF", "Name", "Address", "Locality", "PostalCode", "Reference", "Description", "CashBox", "Date:T", "Net:D", "VatRate:D", "VatValue:D", "Total:D", "Hash", "Closed:B", "Validated:B")
            AddTable(ds, "Lines", "Service", "HeaderId:L", "Reference", "Description", "Qty:D", "UnitPrice:D", "Vat:D", "Discount:D", "Net:D", "VatValue:D")
            ' MELTENEX: users, companies, sections, workshops, brands, clients and vehicles are the
            ' workshop system's master data (from the file); appointments and interventions come
            ' from the calls.
            AddTable(ds, "MxUsers", "CodigoUtilizador", "NomeUtilizador", "Password")
            AddTable(ds, "MxCompanies", "IdEmpresa", "Descricao")
            AddTable(ds, "MxSections", "CodigoSeccao", "DescricaoSeccao")
            AddTable(ds, "MxWorkshops", "IdEmpresa", "CodigoOficina", "DescricaoOficina")
            AddTable(ds, "MxBrands", "CodigoMarca", "DescricaoMarca")
            AddTable(ds, "MxBrandAssociates", "IdEmpresa", "CodigoOficina", "CodigoMarca")
            AddTable(ds, "MxClients", "NumeroCliente:I", "Contribuinte", "NomeCliente", "Morada", "CodigoPostal", "LocalidadePostal", "Telefone1", "Telefone2", "Telemovel", "Email", "DescricaoPais")
            AddTable(ds, "MxVehicles", "Matricula", "Chassis", "NumeroCliente:I", "CodigoMarca")
            AddTable(ds, "MxAppointments", "IdEmpresa", "NumInterno:I", "Matricula", "NumeroCliente:I", "CodigoMarca", "MarcaAssociada", "CodigoSeccao", "CodigoOficina", "Km:I", "Utilizador", "Date:T")
            AddTable(ds, "MxInterventions", "IdEmpresa", "NumInterno:I", "Reclamacao", "CodigoOficina", "PedidoCliente:B", "Avaria:B", "Descricao")
            Dim file = DataFile()
            If file IsNot Nothing AndAlso IO.File.Exists(file) Then ds.ReadXml(file, XmlReadMode.IgnoreSchema)
            ds.AcceptChanges()
            Return ds
        End Function

        ''' <summary>Columns are text unless marked :L (Long), :I (Integer), :D (Decimal), :T (Date) or :B (Boolean).</summary>
        Private Shared Sub AddTable(ds As DataSet, name As String, ParamArray columns() As String)
            Dim table = ds.Tables.Add(name)
            For Each column In columns
                Dim parts = column.Split(":"c)
                Dim type = GetType(String)
                If parts.Length > 1 Then type = {GetType(Long), GetType(Integer), GetType(Decimal), GetType(Date), GetType(Boolean)}("LIDTB".IndexOf(parts(1)))
                table.Columns.Add(parts(0), type)
            Next
        End Sub

        ''' <summary>Rows whose columns equal the given values: Find(table, "Service", "BVR", "NIF", nif).</summary>
        Friend Shared Function Find(table As DataTable, ParamArray match() As Object) As List(Of DataRow)
            Dim found As New List(Of DataRow)
            For Each row As DataRow In table.Rows
                Dim same = True
                For i = 0 To match.Length - 2 Step 2
                    Dim column = table.Columns(CStr(match(i)))
                    Dim value As Object = If(match(i + 1) Is Nothing OrElse TypeOf match(i + 1) Is DBNull, DBNull.Value, Convert.ChangeType(match(i + 1), column.DataType))
                    If Not Object.Equals(row(column), value) Then same = False : Exit For
                Next
                If same Then found.Add(row)
            Next
            Return found
        End Function

        ''' <summary>The next number of a numbering (a series, a client list ...), starting at 1.</summary>
        Friend Shared Function NextNumber(ds As DataSet, name As String) As Long
            Dim rows = Find(ds.Tables("Counters"), "Name", name)
            Dim row = If(rows.Count > 0, rows(0), ds.Tables("Counters").Rows.Add(name, "0"))
            row("Value") = (CLng(row("Value")) + 1).ToString()
            Return CLng(row("Value"))
        End Function

        ''' <summary>
        ''' Signs a closed document as certified invoicing software does: a hash over its date,
        ''' number and total chained to the previous document of the series. The printed short form
        ''' is characters 1, 11, 21 and 31 of it.
        ''' </summary>
        Friend Shared Function Sign(ds As DataSet, series As String, docDate As Date, number As String, total As Decimal) As String
            Dim name = "hash|" & series
            Dim rows = Find(ds.Tables("Counters"), "Name", name)
            Dim row = If(rows.Count > 0, rows(0), ds.Tables("Counters").Rows.Add(name, ""))
            Dim text = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:yyyy-MM-dd};{0:yyyy-MM-ddTHH:mm:ss};{1};{2:0.00};{3}", docDate, number, total, row("Value"))
            Using sha As SHA256 = SHA256.Create()
                row("Value") = Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(text)))
            End Using
            Return row("Value").ToString()
        End Function

        Friend Shared Function ShortHash(hash As String) As String
            Return hash.Substring(0, 1) & hash.Substring(10, 1) & hash.Substring(20, 1) & hash.Substring(30, 1)
        End Function

        ''' <summary>The invoicing software's certificate number (appSettings PIConnectorCertificationNumber).</summary>
        Friend Shared Function CertificationNumber() As String
            Dim number = ConfigurationManager.AppSettings("PIConnectorCertificationNumber")
            Return If(String.IsNullOrEmpty(number), "0", number)
        End Function

        ''' <summary>
        ''' AddOrGetClient of the ERPs that number their own clients (BVR, PELSARA, LANMETO): a NIF
        ''' seen before gets its client back, a new NIF gets the next client code, and each distinct
        ''' address of a client gets its own address code. Returns Nothing with a message when the
        ''' client cannot be had.
        ''' </summary>
        Friend Shared Function AddOrGetClient(ds As DataSet, service As String, nif As String, name As String, phone As String, fax As String, mobile As String, email As String, notes As String,
                                              address As String, zipcode As String, city As String, ByRef addressCode As String, ByRef message As String) As DataRow
            If String.IsNullOrEmpty(nif) Then message = "The client's NIF is required." : Return Nothing
            Dim client As DataRow
            Dim found = Find(ds.Tables("Clients"), "Service", service, "NIF", nif.Trim())
            If found.Count > 0 Then
                client = found(0)
            Else
                If String.IsNullOrEmpty(name) Then message = "The client's name is required." : Return Nothing
                client = ds.Tables("Clients").Rows.Add(service, NextNumber(ds, service & "|client").ToString(), nif.Trim(), name, phone, fax, mobile, email, notes, address, zipcode, city)
            End If
            Dim code = client("Code").ToString()
            Dim sameAddress = Find(ds.Tables("Addresses"), "Service", service, "ClientCode", code, "Address", If(address, ""), "PostalCode", If(zipcode, ""), "Locality", If(city, ""))
            If sameAddress.Count > 0 Then
                addressCode = sameAddress(0)("AddressCode").ToString()
            Else
                addressCode = NextNumber(ds, service & "|address|" & code).ToString()
                ds.Tables("Addresses").Rows.Add(service, code, addressCode, If(address, ""), If(zipcode, ""), If(city, ""))
            End If
            message = If(found.Count > 0, "Client found.", "Client added.")
            Return client
        End Function

        ''' <summary>
        ''' AddInvoice of the ERPs that issue an invoice in one call (BVR, PELSARA): the client code
        ''' must be one the ERP gave; the invoice gets the next number of its series, the VAT is
        ''' worked out from the base value, and the document is signed. Returns Nothing with a
        ''' message when it is refused.
        ''' </summary>
        Friend Shared Function AddInvoice(ds As DataSet, service As String, series As String, cashBox As String, reference As String, clientCode As String, addressCode As String,
                                          description As String, baseValue As Decimal, vatPercent As Decimal, ByRef message As String) As DataRow
            Dim clients = Find(ds.Tables("Clients"), "Service", service, "Code", clientCode)
            If String.IsNullOrEmpty(clientCode) OrElse clients.Count = 0 Then message = "Client code '" & clientCode & "' is not known." : Return Nothing
            If baseValue < 0 OrElse vatPercent < 0 Then message = "Base value and VAT must not be negative." : Return Nothing
            Dim address = Find(ds.Tables("Addresses"), "Service", service, "ClientCode", clientCode, "AddressCode", If(addressCode, ""))
            If Not String.IsNullOrEmpty(addressCode) AndAlso address.Count = 0 Then message = "Address code '" & addressCode & "' is not known for client '" & clientCode & "'." : Return Nothing
            If address.Count = 0 Then address = Find(ds.Tables("Addresses"), "Service", service, "ClientCode", clientCode, "AddressCode", "1")

            Dim number = NextNumber(ds, service & "|" & series)
            Dim vatValue = Math.Round(baseValue * vatPercent / 100, 2)
            Dim doc = ds.Tables("Documents").NewRow()
            doc("Service") = service : doc("Series") = series : doc("Number") = number : doc("HeaderId") = 0 : doc("DocType") = "FT"
            doc("ClientCode") = clientCode : doc("AddressCode") = addressCode : doc("NIF") = clients(0)("NIF") : doc("Name") = clients(0)("Name")
            If address.Count > 0 Then doc("Address") = address(0)("Address") : doc("PostalCode") = address(0)("PostalCode") : doc("Locality") = address(0)("Locality")
            doc("Reference") = reference : doc("Description") = description : doc("CashBox") = If(cashBox, "").Trim()
            doc("Date") = Now : doc("Net") = baseValue : doc("VatRate") = vatPercent : doc("VatValue") = vatValue : doc("Total") = baseValue + vatValue
            doc("Hash") = Sign(ds, service & "|" & series, Now, series & "/" & number, baseValue + vatValue)
            doc("Closed") = True : doc("Validated") = False
            ds.Tables("Documents").Rows.Add(doc)
            message = "Invoice " & series & "/" & number & " added."
            Return doc
        End Function

    End Class

End Namespace
