' Stand-in for the EU VAT number check service: the program that runs it until it is stopped.
' mono EuVat.exe [port [registrations file]]; without arguments the appSettings EuVatPort and
' EuVatDataFile of EuVat.exe.config are used.
Imports System.Configuration
Imports System.IO

Namespace EuVat

    Module Program

        Sub Main(args As String())
            Dim port = CInt(If(args.Length > 0, args(0), ConfigurationManager.AppSettings("EuVatPort")))
            Dim dataFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(args.Length > 1, args(1), ConfigurationManager.AppSettings("EuVatDataFile")))
            Using server As New VatServer(port, dataFile)
                Console.WriteLine("EuVat stand-in on http://127.0.0.1:" & port & "/checkVatService, registrations in " & dataFile)
                Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End Using
        End Sub

    End Module

End Namespace
