' The outside services the jobs reach: the EU VAT number check, through the business layer's own
' SOAP client (BLNIFService) against the EuVat stand-in on 127.0.0.1, and the ERP/invoicing
' connector (stubs/PI.Connector) with the calls BLAccountsDocument.GetCreditInvoiceData_RENRORO
' makes (client, header, line, close, get document). The invoice test uses its own KeyInvoice
' account, so the connector's process-wide store needs no clearing.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' In the Database collection so that its fixture reads the configuration first: Mono's configuration, first
' read on two threads at once (a test and an HttpListener's), can come up empty.
<Collection("Database")>
Public Class OutsideServicesTests

    <Fact>
    Public Sub VatCheck_RegisteredNumberAnswersValidWithNameAndAddress_OtherNumberNot()
        Dim registrations = Path.GetTempFileName()
        File.WriteAllText(registrations, "<registrations><vat countryCode=""PT"" vatNumber=""123456789"" name=""OFICINA CENTRAL LDA"">RUA DO OURO 10" & vbLf & "2 ESQ" & vbLf & "1100-060 LISBOA</vat></registrations>")
        Dim port = FreePort()
        ' In xunit's test AppDomain (not in App.exe's), Mono's ASMX client call installs System.Web's configuration
        ' system in place of the test assembly's .config: put it back for the tests that follow.
        Dim configSystem = GetType(System.Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim testConfig = configSystem.GetValue(Nothing)
        Try
            Using server As New EuVat.VatServer(port, registrations)
                ' The address a client parameter gives (BLEstablishment.GetEstablishmentFromNIFService).
                Dim service As New IxteVex.BLNIFService With {.Url = "http://127.0.0.1:" & port & "/checkVatService"}

                Dim registered = service.GetNIFAddress("PT", "123456789")
                Assert.True(CBool(registered(3)))
                Assert.Equal("OFICINA CENTRAL LDA", CStr(registered(4)))
                Assert.Equal("RUA DO OURO 10" & vbLf & "2 ESQ" & vbLf & "1100-060 LISBOA", CStr(registered(5)))

                ' A well-formed NIF that is not registered.
                Assert.False(CBool(service.GetNIFAddress("PT", "501964843")(3)))
            End Using
        Finally
            configSystem.SetValue(Nothing, testConfig)
        End Try
        File.Delete(registrations)
    End Sub

    <Fact>
    Public Sub KeyInvoice_ClosedDocumentsGetTheNextNumbersOfTheirSeries_AndAreReadBack()
        Dim keyInvoice As New PI.Connector.Common.KeyInvoice("http://127.0.0.1/keyinvoice", Guid.NewGuid().ToString())
        Dim errorCode As String = Nothing
        Assert.True(keyInvoice.InsertOrUpdateClient("123456789", "Oficina Central", "Rua do Ouro 10", "1100-060", "Lisboa", "210000000", "", "geral@oficina.pt", "", errorCode))

        Dim first = Issue(keyInvoice, 50D)
        Dim second = Issue(keyInvoice, 100D)
        Assert.Equal(first + 1, second)

        Dim document = keyInvoice.GetDocument(second, "FT", errorCode)
        Assert.Equal("1", errorCode)
        Assert.Equal(second.ToString(), CStr(document.Rows(0)("IdDoc")))
        Assert.Equal(23D, Convert.ToDecimal(document.Rows(0)("TaxValue")))
        Assert.Equal(123D, Convert.ToDecimal(document.Rows(0)("Total")))
        Assert.Equal("Oficina Central", CStr(keyInvoice.GetClientInfo("123456789", errorCode).Rows(0)("Name")))
    End Sub

    ''' <summary>One invoice of one line at 23 % VAT: header, line, close. Returns its number.</summary>
    Private Shared Function Issue(keyInvoice As PI.Connector.Common.KeyInvoice, price As Decimal) As Long
        Dim errorCode As String = Nothing
        Dim headerId = keyInvoice.InsertDocumentHeader("123456789", "FT", "", "Oficina Central", "123456789", "Rua do Ouro 10", "Lisboa", "1100-060", "", errorCode)
        Assert.True(headerId > 0)
        keyInvoice.InsertDocumentLine(headerId, "FT", "", 1, price, 23D, "Inspection", "0", errorCode)
        Assert.Equal("1", errorCode)
        Dim number = keyInvoice.CloseDocument(headerId, "FT", errorCode)
        Assert.Equal("1", errorCode)
        Return number
    End Function

End Class
