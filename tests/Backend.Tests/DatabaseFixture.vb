' The database for the tests: PostgreSQL (stubs/SqlServer/start-db.sh, a fresh database "bralavex_test") and the
' SQL Server stand-in in front of it (stubs/SqlServer/bin/SqlServerStandIn.exe), started once for the whole test run
' and stopped when it ends. The stand-in creates the tables from BralaVex's mappings and applies
' BralaVex/Database/*.sql. Its port is the one in the connection string
' "BralaVex.My.MySettings.ConnectionString" of the test configuration (else 14331).
' Use: <Collection("Database")> on the test class and a constructor parameter As DatabaseFixture, or
' TestDatabase.ConnectionString from anywhere.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports Xunit

Public Class DatabaseFixture
    Public ReadOnly Property ConnectionString As String = TestDatabase.ConnectionString
End Class

<CollectionDefinition("Database")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of DatabaseFixture)
End Class

Public Module TestDatabase
    Private ReadOnly started As New Lazy(Of String)(AddressOf Start)
    Private standIn As Process
    Private pgPort As String = If(Environment.GetEnvironmentVariable("STANDIN_PGPORT"), "54329")

    ''' <summary>The SqlClient / LINQ to SQL connection string of the stand-in (started on first use).</summary>
    Public ReadOnly Property ConnectionString As String
        Get
            Return started.Value
        End Get
    End Property

    ''' <summary>The repository's root folder (BACKEND_ROOT, else found above the test assembly).</summary>
    Public ReadOnly Property RepoRoot As String
        Get
            Dim d = Environment.GetEnvironmentVariable("BACKEND_ROOT")
            If d IsNot Nothing Then Return d
            d = AppDomain.CurrentDomain.BaseDirectory
            While d IsNot Nothing AndAlso Not File.Exists(Path.Combine(d, "Directory.Build.props"))
                d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return d
        End Get
    End Property

    ''' <summary>Runs T-SQL through the stand-in with the values as @p0, @p1 ... (Nothing as NULL); its first value.</summary>
    Public Function Scalar(sql As String, ParamArray values As Object()) As Object
        Using con As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Inserts a row (as Scalar) and returns its identity.</summary>
    Public Function Insert(sql As String, ParamArray values As Object()) As Integer
        Return CInt(Scalar(sql & "; SELECT CONVERT(Int, SCOPE_IDENTITY())", values))
    End Function

    ''' <summary>A TCP port on 127.0.0.1 that is free now.</summary>
    Public Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ''' <summary>Runs SQL (PostgreSQL's dialect) on the test database directly, e.g. to define a procedure.</summary>
    Public Sub ExecutePostgres(sql As String)
        Dim unused = ConnectionString
        Run("/usr/lib/postgresql/15/bin/psql", "-h 127.0.0.1 -p " & pgPort & " -U postgres -d bralavex_test -v ON_ERROR_STOP=1 -q", sql)
    End Sub

    Private Function Run(file As String, args As String, Optional input As String = Nothing) As String
        Dim psi As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True,
            .RedirectStandardError = True, .RedirectStandardInput = input IsNot Nothing, .WorkingDirectory = RepoRoot}
        Using p = Process.Start(psi)
            If input IsNot Nothing Then p.StandardInput.Write(input) : p.StandardInput.Close()
            Dim err = p.StandardError.ReadToEndAsync()
            Dim out = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException(file & " failed: " & out & err.Result)
            Return out
        End Using
    End Function

    Private Function Start() As String
        Dim root = RepoRoot
        Dim configured = ConfigurationManager.ConnectionStrings("BralaVex.My.MySettings.ConnectionString")?.ConnectionString
        Dim cs As New SqlConnectionStringBuilder(If(configured, "Data Source=127.0.0.1,14331;Initial Catalog=BralaVex;User ID=sa;Password=standin"))
        cs.Encrypt = False
        Dim port = cs.DataSource.Split(","c).Last()
        Run("bash", "stubs/SqlServer/start-db.sh bralavex_test --fresh")
        Dim log = Path.Combine(root, ".run", "standin-tests.log")
        Directory.CreateDirectory(Path.GetDirectoryName(log))
        File.Delete(log)
        Dim psi As New ProcessStartInfo("mono", String.Format("stubs/SqlServer/bin/SqlServerStandIn.exe Port={0} ""PostgreSql=Host=127.0.0.1;Port={1};Username=postgres;Database=bralavex_test"" ""Log={2}""", port, pgPort, log)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = root}
        ' A stand-in an earlier run left behind (its pid file) would keep the port.
        Dim pidFile = Path.Combine(root, ".run", "standin-tests.pid")
        If File.Exists(pidFile) Then
            Try
                Process.GetProcessById(CInt(File.ReadAllText(pidFile))).Kill()
            Catch ex As ArgumentException
            End Try
        End If
        standIn = Process.Start(psi)
        File.WriteAllText(pidFile, standIn.Id.ToString())
        Dim [stop] = Sub() If Not standIn.HasExited Then standIn.Kill()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() [stop]()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() [stop]()
        Dim errors = standIn.StandardError.ReadToEndAsync()
        Dim line As String
        Do
            line = standIn.StandardOutput.ReadLine()
            If line Is Nothing Then Throw New InvalidOperationException("the SQL Server stand-in stopped: " & errors.Result)
        Loop Until line.StartsWith("ready")
        standIn.StandardOutput.ReadToEndAsync()
        Return cs.ConnectionString
    End Function
End Module
