' SQL Server stand-in (stubs/SqlServer): SQL Server can't be had here, so this program stands in for it. It listens
' for TDS on 127.0.0.1 (Port in SqlServerStandIn.exe.config), so that Mono's System.Data.SqlClient and LINQ to SQL
' talk to it unchanged (connection strings without Encrypt=True), and runs everything on PostgreSQL 15 through
' Npgsql (PostgreSql in the config). Settings may be given as Key=Value arguments too.
' When its database is new it prepares it: tsql_compat.sql, the tables from BralaVex's LINQ to SQL mappings
' (BrareVio.CreateDatabase sent through the stand-in itself), then every *.sql in DatabaseScripts (the database
' objects, written for PostgreSQL). It prints "ready" when it takes connections.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Npgsql

Namespace SqlServerStandIn

    Module Program
        Public ReadOnly Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public PgConnectionString As String
        ''' <summary>lower-case name -> the mappings' spelling, for result labels.</summary>
        Public ReadOnly Names As New Concurrent.ConcurrentDictionary(Of String, String)
        ''' <summary>"table oid:attnum" -> declared SQL Server type, for the types PostgreSQL lacks.</summary>
        Public ReadOnly Declared As New Concurrent.ConcurrentDictionary(Of String, String)
        Private logWriter As TextWriter

        Public Sub Log(s As String)
            If logWriter Is Nothing Then Return
            SyncLock logWriter
                logWriter.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & s)
                logWriter.Flush()
            End SyncLock
        End Sub

        Function Main(args As String()) As Integer
            For Each k In ConfigurationManager.AppSettings.AllKeys
                Settings(k) = ConfigurationManager.AppSettings(k)
            Next
            For Each a In args
                Dim i = a.IndexOf("="c)
                If i > 0 Then Settings(a.Substring(0, i)) = a.Substring(i + 1)
            Next
            For Each k In {"Log", "DatabaseScripts"}
                If Not Settings.ContainsKey(k) Then Settings(k) = ""
            Next
            Dim here = AppDomain.CurrentDomain.BaseDirectory
            If Settings("Log") <> "" Then logWriter = New StreamWriter(Path.Combine(here, Settings("Log")), True)
            PgConnectionString = New NpgsqlConnectionStringBuilder(Settings("PostgreSql")) With {.SearchPath = "dbo,public", .Enlist = False}.ToString()
            Dim port = Integer.Parse(Settings("Port"))

            Dim listener As New TcpListener(IPAddress.Loopback, port)
            listener.Start()
            Dim isNew = PrepareDatabase()
            Dim accept As New Thread(Sub() AcceptLoop(listener)) With {.IsBackground = True}
            accept.Start()
            If isNew Then
                Schema.CreateTables(port)
                If Settings("DatabaseScripts") <> "" Then ApplyScripts(Path.GetFullPath(Path.Combine(here, Settings("DatabaseScripts"))))
                Using c As New NpgsqlConnection(PgConnectionString)
                    c.Open()
                    Using cmd As New NpgsqlCommand("CREATE TABLE public.standin_schema AS SELECT now() AS created", c)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End If
            LoadCatalog()
            Console.WriteLine("ready: SQL Server stand-in on 127.0.0.1:" & port)
            accept.Join()
            Return 0
        End Function

        Private Sub AcceptLoop(listener As TcpListener)
            Dim spid = 50
            Do
                Dim c = listener.AcceptTcpClient()
                spid += 1
                Dim s As New Session(c, spid)
                Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
                t.Start()
            Loop
        End Sub

        ''' <summary>On a new database (no standin_schema mark): schema dbo emptied, tsql_compat.sql applied. True then.</summary>
        Private Function PrepareDatabase() As Boolean
            Using c As New NpgsqlConnection(PgConnectionString)
                c.Open()
                Using cmd As New NpgsqlCommand("SELECT to_regclass('public.standin_schema') IS NULL", c)
                    If Not CBool(cmd.ExecuteScalar()) Then Return False
                End Using
                Dim compat As String
                Using s = GetType(Program).Assembly.GetManifestResourceStream("tsql_compat.sql"), r As New StreamReader(s)
                    compat = r.ReadToEnd()
                End Using
                Using cmd As New NpgsqlCommand("DROP SCHEMA IF EXISTS dbo CASCADE;" & vbLf & compat & vbLf &
                                               "TRUNCATE public.standin_columns, public.standin_names", c)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Console.WriteLine("new database: creating the schema")
            Return True
        End Function

        ''' <summary>Runs each *.sql of the folder (PostgreSQL's dialect), in name order.</summary>
        Private Sub ApplyScripts(folder As String)
            If Not Directory.Exists(folder) Then Return
            Using c As New NpgsqlConnection(PgConnectionString)
                c.Open()
                For Each f In Directory.GetFiles(folder, "*.sql").OrderBy(Function(x) x, StringComparer.Ordinal)
                    Try
                        Using cmd As New NpgsqlCommand(File.ReadAllText(f), c)
                            cmd.ExecuteNonQuery()
                        End Using
                    Catch e As Exception
                        Console.Error.WriteLine("database script " & Path.GetFileName(f) & ": " & e.Message)
                    End Try
                Next
            End Using
        End Sub

        ''' <summary>Remembers a table's columns (names as written, declared types) after its CREATE TABLE ran; gives
        ''' its datetime columns their precision.</summary>
        Public Sub RecordTable(pg As NpgsqlConnection, tx As NpgsqlTransaction, st As Statement)
            Using cmd As New NpgsqlCommand("INSERT INTO public.standin_columns VALUES (@t, @c, @s) ON CONFLICT DO NOTHING;" &
                                           "INSERT INTO public.standin_names VALUES (@c, @n) ON CONFLICT DO NOTHING", pg, tx)
                Dim t = cmd.Parameters.AddWithValue("t", st.Table)
                Dim c = cmd.Parameters.AddWithValue("c", "")
                Dim s = cmd.Parameters.AddWithValue("s", "")
                Dim n = cmd.Parameters.AddWithValue("n", "")
                For Each col In st.Columns
                    c.Value = Translator.PgName(col.Key)
                    s.Value = col.Value
                    n.Value = col.Key
                    cmd.ExecuteNonQuery()
                    Names.TryAdd(Translator.PgName(col.Key), col.Key)
                Next
            End Using
            ' datetime / smalldatetime columns keep SQL Server's precision whatever writes them (tsql_compat.sql)
            Dim dates = st.Columns.Where(Function(c) c.Value = "DATETIME" OrElse c.Value = "SMALLDATETIME").
                Select(Function(c) "'" & If(c.Value = "SMALLDATETIME", "~", "") & Translator.PgName(c.Key).Replace("'", "''") & "'").ToList()
            If dates.Count = 0 Then Return
            Using cmd As New NpgsqlCommand("CREATE TRIGGER standin_datetime BEFORE INSERT OR UPDATE ON " & Translator.Ident(st.Table) &
                                           " FOR EACH ROW EXECUTE FUNCTION public.tsql_round_datetimes(" & String.Join(", ", dates) & ")", pg, tx)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Sub LoadCatalog()
            Using c As New NpgsqlConnection(PgConnectionString)
                c.Open()
                Using cmd As New NpgsqlCommand("SELECT lower_name, name FROM public.standin_names", c), r = cmd.ExecuteReader()
                    While r.Read()
                        Names.TryAdd(r.GetString(0), r.GetString(1))
                    End While
                End Using
                Using cmd As New NpgsqlCommand("SELECT cl.oid::bigint, a.attnum, sc.sqltype FROM public.standin_columns sc " &
                        "JOIN pg_class cl ON cl.relname = sc.table_name JOIN pg_namespace n ON n.oid = cl.relnamespace AND n.nspname = 'dbo' " &
                        "JOIN pg_attribute a ON a.attrelid = cl.oid AND a.attname = sc.column_name WHERE sc.sqltype LIKE 'TINYINT%'", c), r = cmd.ExecuteReader()
                    While r.Read()
                        Declared(r.GetInt64(0) & ":" & r.GetInt16(1)) = r.GetString(2)
                    End While
                End Using
            End Using
        End Sub
    End Module

End Namespace
