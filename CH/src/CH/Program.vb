Imports System.Configuration
Imports System.Reflection
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Web
Imports System.Xml
Imports Mono.Unix
Imports Mono.Unix.Native

Namespace CH
    ''' <summary>
    ''' The program's start (mono App.exe): one ServiceHost for each service class of this assembly, all on
    ''' the base address of appSettings ServiceBaseAddress, each under its own path; the job runner once a
    ''' minute; runs until SIGTERM or Ctrl-C.
    ''' A service class is any class here that implements a [ServiceContract] interface; it listens at
    ''' its namespace and name: CH.Configuration at /CH/Configuration.svc, TELTATRA.ChecklistProcess at
    ''' /TELTATRA/ChecklistProcess.svc. A contract most of whose operations carry WebInvoke or WebGet is
    ''' served as wrapped JSON on webHttpBinding (IProInspectorJson has two without), any other as SOAP on
    ''' basicHttpBinding with metadata (?wsdl).
    ''' </summary>
    Public Module Program

        Sub Main()
            AddHandler AppDomain.CurrentDomain.UnhandledException, Sub(s, e) Console.Error.WriteLine("unhandled: " & e.ExceptionObject.ToString())
            ' relative folders in App.config are relative to the program
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            Dim baseAddress As New Uri(ConfigurationManager.AppSettings("ServiceBaseAddress"))
            Dim hosts As New List(Of ServiceHost)
            For Each t In ServiceTypes(GetType(Program).Assembly)
                Dim host = OpenHost(t, baseAddress)
                hosts.Add(host)
                Console.WriteLine("{0} listens at {1}", t.FullName, String.Join(", ", host.Description.Endpoints.Select(Function(ep) ep.Address.Uri.ToString() & " (" & ep.Binding.Name & ")")))
            Next
            StartJobs()
            Console.WriteLine("{0} services open; stop with SIGTERM or Ctrl-C", hosts.Count)
            UnixSignal.WaitAny(New UnixSignal() {New UnixSignal(Signum.SIGINT), New UnixSignal(Signum.SIGTERM)})
            For Each host In hosts
                host.Close(TimeSpan.FromSeconds(5))
            Next
        End Sub

        ''' <summary>The classes of an assembly that implement a service contract.</summary>
        Public Function ServiceTypes(ByVal asm As Assembly) As List(Of Type)
            Return asm.GetTypes().Where(Function(t) t.IsClass AndAlso Not t.IsAbstract AndAlso Contracts(t).Any()).ToList()
        End Function

        Private Function Contracts(ByVal serviceType As Type) As IEnumerable(Of Type)
            Return serviceType.GetInterfaces().Where(Function(i) i.IsDefined(GetType(ServiceContractAttribute), False))
        End Function

        ''' <summary>Creates and opens a service's host. Mono's ServiceHost.Open leaves an ambient transaction on
        ''' the calling thread, in which every later SqlClient connection of that thread would enlist: cleared.</summary>
        Public Function OpenHost(ByVal serviceType As Type, ByVal baseAddress As Uri) As ServiceHost
            Dim host = CreateHost(serviceType, baseAddress)
            host.Open()
            System.Transactions.Transaction.Current = Nothing
            Return host
        End Function

        ''' <summary>A service's host at baseAddress + its namespace/name.svc, one endpoint per contract; its calls run side
        ''' by side as under IIS (up to .NET 4's default throttle: 16 calls, 100 sessions per processor).</summary>
        Public Function CreateHost(ByVal serviceType As Type, ByVal baseAddress As Uri) As ServiceHost
            Dim host As New ServiceHost(serviceType, New Uri(baseAddress, serviceType.FullName.Replace(".", "/") & ".svc"))
            host.Description.Behaviors.Add(New MonoWcf.ConcurrentDispatch())
            host.Description.Behaviors.Add(New ServiceThrottlingBehavior() With {.MaxConcurrentCalls = 16 * Environment.ProcessorCount, .MaxConcurrentSessions = 100 * Environment.ProcessorCount})
            For Each contract In Contracts(serviceType)
                Dim operations = contract.GetMethods().Where(Function(m) m.IsDefined(GetType(OperationContractAttribute), False))
                If operations.Count(Function(m) m.IsDefined(GetType(WebInvokeAttribute), False) OrElse m.IsDefined(GetType(WebGetAttribute), False)) * 2 > operations.Count() Then
                    Dim ep = host.AddServiceEndpoint(contract, MonoWcf.ContentTypeGuard.Apply(New WebHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue, .ReaderQuotas = XmlDictionaryReaderQuotas.Max}), "")
                    ep.Behaviors.Add(New MonoWcf.WrappedJsonBehavior())
                Else
                    host.AddServiceEndpoint(contract, MonoWcf.ContentTypeGuard.Apply(New BasicHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue, .ReaderQuotas = XmlDictionaryReaderQuotas.Max}), "")
                    If host.Description.Behaviors.Find(Of ServiceMetadataBehavior)() Is Nothing Then
                        host.Description.Behaviors.Add(New ServiceMetadataBehavior() With {.HttpGetEnabled = True})
                        host.Description.Behaviors.Add(New MonoWcf.SoapFaultHandler())
                    End If
                End If
            Next
            Return host
        End Function

        ' The job runner (Program.Jobs.vb, in the build once the business layer is).
        Partial Private Sub StartJobs()
        End Sub
    End Module
End Namespace
