' Stand-in for the ERP/invoicing connector and its servers: the MELTENEX (MivoMex) workshop
' management service. Its master data (users with passwords, companies, workshop sections,
' workshops, brands and their workshop associations, clients, vehicles) is what the store's file
' holds (tables Mx*); appointments and interventions are kept as they are added. Every call must
' carry the user id and password of one of its users.
Namespace PI.Connector.Customer.MELTENEX

    Public Class UserMivomexAuthHeader
        Public Property userid As String
        Public Property password As String
    End Class

    Public Class UtilizadorMivomex
        Public Property CodigoUtilizador As String
        Public Property NomeUtilizador As String
    End Class

    Public Class EmpresaMivomex
        Public Property IdEmpresa As String
        Public Property Descricao As String
    End Class

    Public Class SeccaoOficina
        Public Property CodigoSeccao As String
        Public Property DescricaoSeccao As String
    End Class

    Public Class Oficina
        Public Property CodigoOficina As String
        Public Property DescricaoOficina As String
    End Class

    Public Class ParamOficina
        Public Property codigoEmpresa As String
    End Class

    Public Class Marca
        Public Property CodigoMarca As String
        Public Property DescricaoMarca As String
    End Class

    Public Class ParamMarcaAssoc
        Public Property codigoEmpresa As String
        Public Property codigoOficina As String
    End Class

    Public Class Pais
        Public Property DescricaoPais As String
    End Class

    Public Class Cliente
        Public Property NumeroCliente As Integer
        Public Property Contribuinte As String
        Public Property NomeCliente As String
        Public Property Morada As String()
        Public Property CodigoPostal As String
        Public Property LocalidadePostal As String
        Public Property Telefone1 As String
        Public Property pais As Pais
    End Class

    Public Class IdMarcacao
        Public Property IdEmpresa As String
        Public Property NumInterno As Integer
    End Class

    Public Class DetalheMarcacao
        Public Property seccao As SeccaoOficina
    End Class

    Public Class Marcacao
        Public Property detalheMarcacao As DetalheMarcacao
        Public Property cliente As Cliente
    End Class

    Public Class DetalheMarcacaoMivoMex
        Public Property marcacao As Marcacao
    End Class

    ''' <summary>Options of an appointment lookup; the service needs none.</summary>
    Public Class ConfGetMarcacao
    End Class

    Public Class MELTENEXIntegration

        Private ReadOnly _header As UserMivomexAuthHeader

        Public Sub New(header As UserMivomexAuthHeader, url As String)
            _header = header
        End Sub

        ''' <summary>Runs work on the store once the header's user and password are those of a user.</summary>
        Private Function Serve(Of T)(work As Func(Of DataSet, T)) As T
            Return ConnectorStore.Use(Function(ds)
                                          If _header Is Nothing OrElse String.IsNullOrEmpty(_header.userid) OrElse
                                             ConnectorStore.Find(ds.Tables("MxUsers"), "CodigoUtilizador", _header.userid, "Password", If(_header.password, "")).Count = 0 Then
                                              Throw New UnauthorizedAccessException("MELTENEX: user or password not valid.")
                                          End If
                                          Return work(ds)
                                      End Function)
        End Function

        Public Function GetUsers() As UtilizadorMivomex()
            Return Serve(Function(ds) ConnectorStore.Find(ds.Tables("MxUsers")).Select(Function(r) New UtilizadorMivomex With {.CodigoUtilizador = r("CodigoUtilizador").ToString(), .NomeUtilizador = r("NomeUtilizador").ToString()}).ToArray())
        End Function

        Public Function GetCompanies() As EmpresaMivomex()
            Return Serve(Function(ds) ConnectorStore.Find(ds.Tables("MxCompanies")).Select(Function(r) New EmpresaMivomex With {.IdEmpresa = r("IdEmpresa").ToString(), .Descricao = r("Descricao").ToString()}).ToArray())
        End Function

        Public Function GetWorkshopSection() As SeccaoOficina()
            Return Serve(Function(ds) ConnectorStore.Find(ds.Tables("MxSections")).Select(Function(r) Section(r)).ToArray())
        End Function

        Public Function GetWorkshop(param As ParamOficina) As Oficina()
            Return Serve(Function(ds) ConnectorStore.Find(ds.Tables("MxWorkshops"), "IdEmpresa", param.codigoEmpresa).Select(Function(r) New Oficina With {.CodigoOficina = r("CodigoOficina").ToString(), .DescricaoOficina = r("DescricaoOficina").ToString()}).ToArray())
        End Function

        Public Function GetAllBrand() As Marca()
            Return Serve(Function(ds) ConnectorStore.Find(ds.Tables("MxBrands")).Select(Function(r) Brand(r)).ToArray())
        End Function

        ''' <summary>The brands associated with one workshop of one company.</summary>
        Public Function GetAllBrandAssociates(param As ParamMarcaAssoc) As Marca()
            Return Serve(Function(ds) (From a In ConnectorStore.Find(ds.Tables("MxBrandAssociates"), "IdEmpresa", param.codigoEmpresa, "CodigoOficina", param.codigoOficina)
                                        From b In ConnectorStore.Find(ds.Tables("MxBrands"), "CodigoMarca", a("CodigoMarca"))
                                        Select Brand(b)).ToArray())
        End Function

        ''' <summary>Client numbers found by name (part of it), NIF or telephone (searchType 1, 2, 3).</summary>
        Public Function ClientSearch(text As String, searchType As Integer) As Integer()
            text = If(text, "").Trim()
            Return Serve(Function(ds) (From r In ConnectorStore.Find(ds.Tables("MxClients"))
                                        Where (searchType = 1 AndAlso text <> "" AndAlso r("NomeCliente").ToString().IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0) OrElse
                                              (searchType = 2 AndAlso r("Contribuinte").ToString() = text) OrElse
                                              (searchType = 3 AndAlso text <> "" AndAlso {r("Telefone1").ToString(), r("Telefone2").ToString(), r("Telemovel").ToString()}.Contains(text))
                                        Select CInt(r("NumeroCliente"))).ToArray())
        End Function

        ''' <summary>The client with this number, or Nothing with the reason in message.</summary>
        Public Function GetCliente(numeroCliente As Integer, ByRef message As String) As Cliente
            Dim found = Serve(Function(ds) ConnectorStore.Find(ds.Tables("MxClients"), "NumeroCliente", numeroCliente))
            If found.Count = 0 Then message = "Client " & numeroCliente & " not found." : Return Nothing
            message = String.Empty
            Return Client(found(0))
        End Function

        ''' <summary>
        ''' Appointments found by registration, chassis number, client name (part of it), or their
        ''' internal (work order) number (searchType 1, 2, 3, 4 and 5). Estimates (6) are not held.
        ''' </summary>
        Public Function InspectionSearch(text As String, searchType As Integer) As IdMarcacao()
            text = If(text, "").Trim()
            Return Serve(Function(ds)
                              Dim plates = ConnectorStore.Find(ds.Tables("MxVehicles")).Where(Function(v) searchType = 2 AndAlso v("Chassis").ToString() = text).Select(Function(v) Plate(v("Matricula").ToString())).ToList()
                              Return (From a In ConnectorStore.Find(ds.Tables("MxAppointments"))
                                      Let client = ConnectorStore.Find(ds.Tables("MxClients"), "NumeroCliente", a("NumeroCliente"))
                                      Where (searchType = 1 AndAlso Plate(a("Matricula").ToString()) = Plate(text)) OrElse
                                            (searchType = 2 AndAlso plates.Contains(Plate(a("Matricula").ToString()))) OrElse
                                            (searchType = 3 AndAlso text <> "" AndAlso client.Count > 0 AndAlso client(0)("NomeCliente").ToString().IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0) OrElse
                                            ((searchType = 4 OrElse searchType = 5) AndAlso a("NumInterno").ToString() = text)
                                      Select New IdMarcacao With {.IdEmpresa = a("IdEmpresa").ToString(), .NumInterno = CInt(a("NumInterno"))}).ToArray()
                          End Function)
        End Function

        ''' <summary>The appointment with its workshop section and its client (Nothing when not known), or Nothing when there is none.</summary>
        Public Function GetInspection(idEmpresa As String, numInterno As Integer) As DetalheMarcacaoMivoMex
            Return Serve(Function(ds)
                              For Each a In ConnectorStore.Find(ds.Tables("MxAppointments"), "IdEmpresa", idEmpresa, "NumInterno", numInterno)
                                  Dim sections = ConnectorStore.Find(ds.Tables("MxSections"), "CodigoSeccao", a("CodigoSeccao"))
                                  Dim seccao = If(sections.Count > 0, Section(sections(0)), New SeccaoOficina With {.CodigoSeccao = a("CodigoSeccao").ToString()})
                                  Dim clients = ConnectorStore.Find(ds.Tables("MxClients"), "NumeroCliente", a("NumeroCliente"))
                                  Return New DetalheMarcacaoMivoMex With {.marcacao = New Marcacao With {.detalheMarcacao = New DetalheMarcacao With {.seccao = seccao},
                                                                                                           .cliente = If(clients.Count > 0, Client(clients(0)), Nothing)}}
                              Next
                              Return Nothing
                          End Function)
        End Function

        ''' <summary>
        ''' Adds an appointment for a vehicle in a company and returns its internal (work order)
        ''' number, the next of that company; its client is the vehicle's owner when the vehicle is
        ''' known. Returns 0 with the reason in message when a code is not known.
        ''' </summary>
        Public Function AdicionaMarcacao(idEmpresa As String, codigoMarca As String, marcaAssociada As String, codigoSeccao As String, km As Integer, matricula As String, reclamacao As String,
                                         codigoOficina As String, pedidoCliente As Boolean, avaria As Boolean, descricao As String(), ByRef message As String) As Integer
            Dim reason As String = Nothing
            Dim number = Serve(Function(ds)
                                    reason = Refusal(ds, idEmpresa, codigoOficina)
                                    If reason Is Nothing AndAlso String.IsNullOrEmpty(matricula) Then reason = "The registration is required."
                                    If reason Is Nothing AndAlso Not String.IsNullOrEmpty(codigoSeccao) AndAlso ConnectorStore.Find(ds.Tables("MxSections"), "CodigoSeccao", codigoSeccao).Count = 0 Then reason = "Section " & codigoSeccao & " is not known."
                                    If reason Is Nothing AndAlso Not String.IsNullOrEmpty(codigoMarca) AndAlso ConnectorStore.Find(ds.Tables("MxBrands"), "CodigoMarca", codigoMarca).Count = 0 Then reason = "Brand " & codigoMarca & " is not known."
                                    If reason IsNot Nothing Then Return 0
                                    Dim vehicle = ConnectorStore.Find(ds.Tables("MxVehicles")).Where(Function(v) Plate(v("Matricula").ToString()) = Plate(matricula)).ToList()
                                    Dim n = CInt(ConnectorStore.NextNumber(ds, "MELTENEX|appointment|" & idEmpresa))
                                    ds.Tables("MxAppointments").Rows.Add(idEmpresa, n, matricula, If(vehicle.Count > 0, vehicle(0)("NumeroCliente"), 0), codigoMarca, marcaAssociada, codigoSeccao, codigoOficina, km, _header.userid, Now)
                                    ds.Tables("MxInterventions").Rows.Add(idEmpresa, n, reclamacao, codigoOficina, pedidoCliente, avaria, String.Join(vbLf, If(descricao, {})))
                                    Return n
                                End Function)
            message = If(reason, "Appointment " & number & " added.")
            Return number
        End Function

        ''' <summary>Adds an intervention to an appointment; False with the reason in message when refused.</summary>
        Public Function AddIntervention(idEmpresa As String, numInterno As Integer, reclamacao As String, codigoOficina As String, pedidoCliente As Boolean, avaria As Boolean, descricao As String(), ByRef message As String) As Boolean
            Dim reason As String = Nothing
            Serve(Function(ds)
                       reason = Refusal(ds, idEmpresa, codigoOficina)
                       If reason Is Nothing AndAlso ConnectorStore.Find(ds.Tables("MxAppointments"), "IdEmpresa", idEmpresa, "NumInterno", numInterno).Count = 0 Then reason = "Appointment " & numInterno & " not found."
                       If reason Is Nothing Then ds.Tables("MxInterventions").Rows.Add(idEmpresa, numInterno, reclamacao, codigoOficina, pedidoCliente, avaria, String.Join(vbLf, If(descricao, {})))
                       Return reason
                   End Function)
            message = If(reason, "Intervention added.")
            Return reason Is Nothing
        End Function

        ''' <summary>Changes one contact field (1 phone 1, 2 phone 2, 3 mobile, 4 e-mail) of the appointment's client.</summary>
        Public Function UpdateClientContact(idEmpresa As String, numInterno As Integer, field As Integer, value As String, ByRef message As String) As Boolean
            Dim reason As String = Nothing
            Serve(Function(ds)
                       Dim appointment = ConnectorStore.Find(ds.Tables("MxAppointments"), "IdEmpresa", idEmpresa, "NumInterno", numInterno)
                       Dim client = If(appointment.Count = 0, New List(Of DataRow), ConnectorStore.Find(ds.Tables("MxClients"), "NumeroCliente", appointment(0)("NumeroCliente")))
                       If appointment.Count = 0 Then
                           reason = "Appointment " & numInterno & " not found."
                       ElseIf client.Count = 0 Then
                           reason = "The appointment has no known client."
                       ElseIf field < 1 OrElse field > 4 Then
                           reason = "Contact field " & field & " is not known."
                       Else
                           client(0)({"Telefone1", "Telefone2", "Telemovel", "Email"}(field - 1)) = value
                       End If
                       Return reason
                   End Function)
            message = If(reason, "Contact updated.")
            Return reason Is Nothing
        End Function

        Private Shared Function Refusal(ds As DataSet, idEmpresa As String, codigoOficina As String) As String
            If ConnectorStore.Find(ds.Tables("MxCompanies"), "IdEmpresa", idEmpresa).Count = 0 Then Return "Company " & idEmpresa & " is not known."
            If Not String.IsNullOrEmpty(codigoOficina) AndAlso ConnectorStore.Find(ds.Tables("MxWorkshops"), "IdEmpresa", idEmpresa, "CodigoOficina", codigoOficina).Count = 0 Then Return "Workshop " & codigoOficina & " is not known."
            Return Nothing
        End Function

        Private Shared Function Plate(registration As String) As String
            Return If(registration, "").Replace("-", "").Replace(" ", "").ToUpperInvariant()
        End Function

        Private Shared Function Section(r As DataRow) As SeccaoOficina
            Return New SeccaoOficina With {.CodigoSeccao = r("CodigoSeccao").ToString(), .DescricaoSeccao = r("DescricaoSeccao").ToString()}
        End Function

        Private Shared Function Client(r As DataRow) As Cliente
            Return New Cliente With {.NumeroCliente = CInt(r("NumeroCliente")), .Contribuinte = r("Contribuinte").ToString(), .NomeCliente = r("NomeCliente").ToString(),
                                     .Morada = r("Morada").ToString().Replace(vbCr, "").Split(CChar(vbLf)), .CodigoPostal = r("CodigoPostal").ToString(),
                                     .LocalidadePostal = r("LocalidadePostal").ToString(), .Telefone1 = r("Telefone1").ToString(), .pais = New Pais With {.DescricaoPais = r("DescricaoPais").ToString()}}
        End Function

        Private Shared Function Brand(r As DataRow) As Marca
            Return New Marca With {.CodigoMarca = r("CodigoMarca").ToString(), .DescricaoMarca = r("DescricaoMarca").ToString()}
        End Function

    End Class

End Namespace
