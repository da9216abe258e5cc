' SQL Server stand-in (stubs/SqlServer): one client connection. Answers PRELOGIN/LOGIN7, runs each SQL batch,
' RPC (sp_executesql, stored procedures) and transaction-manager request on its own PostgreSQL connection, and
' streams the results back with SQL Server's column types.
'
' Stored procedures are PostgreSQL routines in schema dbo with the T-SQL parameter names without '@' (matched in any
' case; quote them in their T-SQL spelling where callers read them back from INFORMATION_SCHEMA.PARAMETERS):
'  - a FUNCTION returning a table/setof: its rows are the result set; returning integer: the return status;
'    returning refcursor or SETOF refcursor: each cursor is one result set, in order;
'  - a PROCEDURE: its INOUT parameters come back as the OUTPUT parameters of the same name, INOUT refcursor
'    parameters are result sets (in order), an INOUT parameter return_value is the return status.
' Arguments are cast to the routine's declared parameter types; parameters the caller doesn't send need DEFAULTs.
' datetime / smalldatetime: DATETIME parameters come at 1/300 s, each tick at its nearest microsecond; the tables the
' stand-in creates round their datetime / smalldatetime columns so on every write (a trigger, tsql_compat.sql), and
' GETDATE() is tsql_getdate(), so stored values equal the values LINQ to SQL compares them with.
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Npgsql.BackendMessages
Imports NpgsqlTypes

Namespace SqlServerStandIn

    Friend Class Session
        Private ReadOnly client As TcpClient
        Private ReadOnly spid As Integer
        Private w As TdsWriter
        Private pg As NpgsqlConnection
        Private tx As NpgsqlTransaction
        Private txId As Long
        Private database As String = "master"
        Private lastRowCount As Long

        Private Shared ReadOnly Cache As New Concurrent.ConcurrentDictionary(Of String, List(Of Statement))
        ' Npgsql 4.1 keeps each result column's type, modifier and source column (table oid, attnum) internally
        Private Shared ReadOnly FieldOf As MethodInfo = GetType(NpgsqlDataReader).GetMethod("CheckRowDescriptionAndGetField", BindingFlags.NonPublic Or BindingFlags.Instance)
        Private Shared ReadOnly FieldProps As PropertyInfo() = {"TypeOID", "TypeModifier", "TableOID", "ColumnAttributeNumber"}.Select(
            Function(n) GetType(FieldDescription).GetProperty(n, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)).ToArray()

        Public Sub New(client As TcpClient, spid As Integer)
            Me.client = client
            Me.spid = spid
        End Sub

        Private Sub Log(s As String)
            Program.Log("[" & spid & "] " & s)
        End Sub

        Public Sub Run()
            Dim ns = client.GetStream()
            w = New TdsWriter(ns)
            Dim r As New TdsReader(ns)
            Try
                Do
                    Dim type As Byte
                    Dim msg = r.ReadMessage(type)
                    Try
                        If (r.Status And &H18) <> 0 Then EndTransaction(False, False) ' RESETCONNECTION(SKIPTRAN): pooled connection reused
                        Select Case type
                            Case PktPreLogin : PreLogin()
                            Case PktLogin7 : Login(msg)
                            Case PktSqlBatch : Batch(msg)
                            Case PktRpc : Rpc(msg)
                            Case PktTransMgr : TransMgr(msg)
                            ' Messages are handled one at a time, so any request an attention
                            ' could cancel has already run to its end when the attention is read;
                            ' only the acknowledging DONE is sent.
                            Case PktAttention : w.Done(TokDone, DoneAttn, 0, 0) : w.Finish()
                            Case Else : Throw New TSqlError(8009, String.Format("TDS message type 0x{0:X2} is not supported by the stand-in.", type))
                        End Select
                    Catch e As Exception When Not TypeOf e Is IOException
                        ' a request the stand-in can't read or run: an error to the client, and the session goes on
                        Log("request failed: " & e.ToString())
                        w = New TdsWriter(ns) With {.PacketSize = w.PacketSize}
                        SendError(e)
                        w.Done(TokDone, DoneError, 0, 0)
                        w.Finish()
                    End Try
                Loop
            Catch e As Exception ' the client went away
            Finally
                Try
                    tx?.Dispose()
                    pg?.Dispose()
                Catch
                End Try
                client.Close()
            End Try
        End Sub

        ' ---- login ----

        Private Sub PreLogin()
            ' VERSION 10.50.1600, ENCRYPTION = not supported, INSTOPT, THREADID, MARS off
            Dim opts = {New Byte() {10, 50, 6, &H40, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
            Dim head As New MemoryStream(), body As New MemoryStream()
            For i = 0 To opts.Length - 1
                Dim off = opts.Length * 5 + 1 + CInt(body.Length)
                head.Write({CByte(i), CByte(off >> 8), CByte(off And &HFF), 0, CByte(opts(i).Length)}, 0, 5)
                body.Write(opts(i), 0, opts(i).Length)
            Next
            head.WriteByte(&HFF)
            body.WriteTo(head)
            w.Raw(head.ToArray())
            w.Finish()
        End Sub

        Private Sub Login(m As Byte())
            Dim str = Function(pos As Integer) Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, pos), BitConverter.ToUInt16(m, pos + 2) * 2)
            Dim packetSize = BitConverter.ToInt32(m, 8)
            ' Only the database name is read from LOGIN7. The user name and password are never
            ' checked, unlike SQL Server, which rejects a bad login with error 18456.
            Dim db = str(68)
            If db <> "" Then database = db
            Try
                pg = New NpgsqlConnection(Program.PgConnectionString)
                pg.Open()
                AddHandler pg.Notice, Sub(s, e) w.Message(False, 0, 0, e.Notice.MessageText) ' RAISE NOTICE = PRINT
            Catch e As Exception
                w.Message(True, 4060, 11, "Cannot open database """ & database & """ requested by the login: " & e.Message)
                w.Done(TokDone, DoneError, 0, 0) : w.Finish()
                Return
            End Try
            w.EnvChange(1, database, "master")
            w.Message(False, 5701, 0, "Changed database context to '" & database & "'.")
            w.EnvChangeBin(7, Collation, Nothing)
            w.EnvChange(2, "us_english", "")
            w.Message(False, 5703, 0, "Changed language setting to us_english.")
            w.LoginAck()
            w.EnvChange(4, packetSize.ToString(), "4096")
            w.Done(TokDone, DoneFinal, 0, 0)
            w.Finish()
            w.PacketSize = packetSize
            Log("login, database " & database)
        End Sub

        Private Shared Function SkipHeaders(m As Byte()) As Integer
            Return BitConverter.ToInt32(m, 0) ' ALL_HEADERS total length (transaction descriptor: one transaction per session)
        End Function

        ' ---- requests ----

        Private Sub Batch(m As Byte())
            Dim p = SkipHeaders(m)
            Dim sql = Encoding.Unicode.GetString(m, p, m.Length - p)
            Log("batch: " & sql)
            RunSql(sql, New List(Of RpcParam), Nothing)
            w.Finish()
        End Sub

        Private Sub Rpc(m As Byte())
            Dim r As New BufReader(m, SkipHeaders(m))
            While Not r.Eof
                Dim nameLen = r.U16()
                Dim proc As String
                ' SQL Server also accepts the other well-known procedure ids, such as sp_prepare,
                ' sp_execute and the cursor procedures. Here every id but 10 (sp_executesql) is
                ' answered with error 2812.
                If nameLen = &HFFFF Then
                    Dim id = r.U16()
                    proc = If(id = 10, "sp_executesql", "procid " & id)
                Else
                    proc = r.Ucs(nameLen)
                End If
                r.U16() ' option flags
                Dim ps As New List(Of RpcParam)
                While Not r.Eof AndAlso r.B(r.Pos) <> &H80 AndAlso r.B(r.Pos) < &HFE
                    ps.Add(RpcParam.Read(r))
                End While
                Log("rpc " & proc & ": " & String.Join(", ", ps.Select(Function(x) x.Name & "=" & If(x.Value, "NULL").ToString())))
                Dim status = 0
                Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                Dim ok As Boolean
                If proc = "sp_executesql" Then
                    Dim args = ps.Skip(2).ToList()
                    For Each p In args
                        values(p.Name) = p.Value
                    Next
                    ok = RunSql(CStr(ps(0).Value), args, values)
                ElseIf proc.StartsWith("procid ") Then
                    w.Message(True, 2812, 16, "The stand-in runs sp_executesql and named procedures only (" & proc & ").")
                    ok = False
                Else
                    Dim nameParts = proc.Split("."c).Select(Function(x) x.Trim("["c, "]"c)).ToArray()
                    Dim st As New Statement With {.Kind = StmtKind.Exec, .Args = New List(Of ProcArg),
                        .ProcSchema = Translator.PgName(If(nameParts.Length > 1, nameParts(nameParts.Length - 2), "dbo")),
                        .ProcName = Translator.PgName(nameParts.Last())}
                    For Each p In ps
                        st.Args.Add(New ProcArg With {.Name = p.Name.TrimStart("@"c), .Sql = p.Name, .OutputVar = If(p.IsOutput, p.Name, Nothing)})
                        values(p.Name) = p.Value
                    Next
                    ok = RunStatement(st, ps, values, True, DoneMore, status)
                End If
                w.ReturnStatus(If(ok, status, -6))
                For i = 0 To ps.Count - 1
                    If ps(i).IsOutput Then w.ReturnValue(i, ps(i).Name, ColType.ForParam(ps(i)), values(ps(i).Name))
                Next
                w.Done(TokDoneProc, If(ok, DoneFinal, DoneError) Or If(r.Eof, 0, DoneMore), 0, 0)
                If Not r.Eof Then r.U8() ' batch separator
            End While
            w.Finish()
        End Sub

        Private Sub TransMgr(m As Byte())
            Dim r As New BufReader(m, SkipHeaders(m))
            Dim req = r.U16()
            Try
                Select Case req
                    Case 5 ' TM_BEGIN_XACT
                        Dim iso = r.U8()
                        r.BVarChar()
                        BeginTransaction(iso)
                    Case 7, 8 ' TM_COMMIT_XACT, TM_ROLLBACK_XACT
                        Dim name = r.BVarChar()
                        Dim flags = If(r.Eof, 0, r.U8())
                        If req = 8 AndAlso name <> "" AndAlso tx IsNot Nothing Then
                            tx.Rollback(name) ' to a savepoint
                        Else
                            EndTransaction(req = 7, True)
                            If (flags And 1) <> 0 Then ' and begin a new one
                                Dim iso = r.U8()
                                r.BVarChar()
                                BeginTransaction(iso)
                            End If
                        End If
                    Case 9 ' TM_SAVE_XACT
                        tx.Save(r.BVarChar())
                    Case Else
                        Throw New TSqlError(8501, "Distributed transactions are not supported by the stand-in (request " & req & ").")
                End Select
                w.Done(TokDone, DoneFinal, 0, 0)
            Catch e As Exception
                SendError(e)
                w.Done(TokDone, DoneError, 0, 0)
            End Try
            w.Finish()
        End Sub

        Private Sub BeginTransaction(iso As Integer)
            ' In TDS, level 0 means "keep the current isolation level" and 5 is snapshot. Here 0
            ' and any value past the table give read committed, and snapshot becomes PostgreSQL's
            ' repeatable read.
            Dim levels = {IsolationLevel.ReadCommitted, IsolationLevel.ReadUncommitted, IsolationLevel.ReadCommitted,
                          IsolationLevel.RepeatableRead, IsolationLevel.Serializable, IsolationLevel.RepeatableRead}
            tx = pg.BeginTransaction(levels(If(iso < levels.Length, iso, 0)))
            txId += 1
            w.EnvChangeBin(8, BitConverter.GetBytes(txId), Nothing)
            Log("begin transaction " & txId)
        End Sub

        Private Sub EndTransaction(commit As Boolean, notify As Boolean)
            If tx Is Nothing Then Return
            Try
                If commit Then tx.Commit() Else tx.Rollback()
            Finally
                tx.Dispose()
                tx = Nothing
                If notify Then w.EnvChangeBin(If(commit, 9, 10), Nothing, BitConverter.GetBytes(txId))
                Log(If(commit, "commit ", "rollback ") & txId)
            End Try
        End Sub

        ' ---- statements ----

        ''' <summary>Runs a T-SQL batch (the text of a batch or of sp_executesql). values: sp_executesql's parameters
        ''' (Nothing for a plain batch), receiving what EXEC ... OUTPUT hands back. False when a statement failed.</summary>
        Private Function RunSql(tsql As String, ps As List(Of RpcParam), values As Dictionary(Of String, Object)) As Boolean
            Dim inProc = values IsNot Nothing
            Dim doneTok = If(inProc, TokDoneInProc, TokDone)
            Dim stmts As List(Of Statement) = Nothing
            If Not Cache.TryGetValue(tsql, stmts) Then
                Try
                    stmts = New Translator().Translate(tsql)
                Catch e As Exception
                    Log("translation failed: " & e.Message)
                    SendError(e)
                    w.Done(doneTok, DoneError Or If(inProc, DoneMore, 0), 0, 0)
                    Return False
                End Try
                If Cache.Count > 5000 Then Cache.Clear()
                Cache(tsql) = stmts
            End If
            Dim ok = True
            For i = 0 To stmts.Count - 1
                Dim more = If(inProc OrElse i < stmts.Count - 1, DoneMore, 0)
                Dim st = stmts(i)
                Select Case st.Kind
                    Case StmtKind.Ignore
                        w.Done(doneTok, more, 0, 0)
                    Case StmtKind.Use
                        w.EnvChange(1, st.Sql, database)
                        w.Message(False, 5701, 0, "Changed database context to '" & st.Sql & "'.")
                        database = st.Sql
                        w.Done(doneTok, more, 0, 0)
                    Case Else
                        Dim status = 0
                        If RunStatement(st, ps, values, inProc, more, status) Then
                            If st.Kind = StmtKind.Exec Then
                                If st.ReturnVar IsNot Nothing AndAlso inProc Then values(st.ReturnVar) = status
                                If Not inProc Then w.ReturnStatus(status)
                                w.Done(doneTok, more, 0, 0)
                            End If
                        Else
                            ok = False
                            w.Done(doneTok, more Or DoneError, 0, 0)
                        End If
                End Select
            Next
            If stmts.Count = 0 AndAlso Not inProc Then w.Done(TokDone, DoneFinal, 0, 0)
            Return ok
        End Function

        ''' <summary>Runs one query or procedure call on PostgreSQL; inside a transaction a failing statement is rolled
        ''' back alone (a savepoint), as SQL Server does. Sends an error and returns False when it fails.</summary>
        Private Function RunStatement(st As Statement, ps As List(Of RpcParam), values As Dictionary(Of String, Object), inProc As Boolean, more As Integer, ByRef status As Integer) As Boolean
            If tx IsNot Nothing Then Exec("SAVEPOINT standin_statement")
            Try
                If st.Kind = StmtKind.Exec Then
                    status = CallProcedure(st, ps, values)
                Else
                    Query(st, ps, If(inProc, TokDoneInProc, TokDone), more)
                End If
                Return True
            Catch e As Exception
                Log("error: " & e.Message & " in " & st.Sql)
                If tx IsNot Nothing Then Exec("ROLLBACK TO SAVEPOINT standin_statement")
                SendError(e)
                Return False
            End Try
        End Function

        Private Sub Exec(sql As String)
            Using cmd As New NpgsqlCommand(sql, pg, tx)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Function Command(sql As String, ps As List(Of RpcParam)) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, pg, tx)
            For Each p In ps
                If Regex.IsMatch(sql, Regex.Escape(p.Name) & "(?![\w@#$])", RegexOptions.IgnoreCase) Then cmd.Parameters.Add(ToNpgsql(p))
            Next
            If sql.Contains("@standin_") Then
                cmd.Parameters.AddWithValue("standin_rowcount", lastRowCount)
                cmd.Parameters.AddWithValue("standin_trancount", If(tx Is Nothing, 0, 1))
            End If
            Return cmd
        End Function

        Private Sub Query(st As Statement, ps As List(Of RpcParam), doneTok As Byte, more As Integer)
            Log("pg: " & st.Sql)
            Using cmd = Command(st.Sql, ps)
                Using rd = cmd.ExecuteReader()
                    If rd.FieldCount > 0 Then
                        lastRowCount = WriteResult(rd, st.Labels)
                        w.Done(doneTok, more Or DoneCount, st.CurCmd, lastRowCount)
                        Return
                    End If
                    While rd.NextResult() : End While
                    lastRowCount = Math.Max(rd.RecordsAffected, 0)
                End Using
            End Using
            If st.Table IsNot Nothing Then Program.RecordTable(pg, tx, st)
            w.Done(doneTok, more Or If(st.CurCmd <> 0, DoneCount, 0), st.CurCmd, lastRowCount)
        End Sub

        ''' <summary>Runs a stored procedure (see the top of this file); returns its return status and puts the
        ''' OUTPUT values into values.</summary>
        Private Function CallProcedure(st As Statement, ps As List(Of RpcParam), values As Dictionary(Of String, Object)) As Integer
            Dim kind As String = Nothing, retSet As Boolean, retType As String = Nothing, proname As String = Nothing
            Dim names As String() = Nothing, modes As String() = Nothing, types As String() = Nothing
            Using cmd As New NpgsqlCommand("SELECT p.prokind::text, p.proretset, p.prorettype::regtype::text, coalesce(p.proargnames, '{}'), " &
                    "coalesce(p.proargmodes::text[], '{}'), ARRAY(SELECT format_type(t, NULL) FROM unnest(coalesce(p.proallargtypes, p.proargtypes::oid[])) WITH ORDINALITY u(t, o) ORDER BY o), p.proname::text " &
                    "FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE n.nspname = @s AND lower(p.proname) = @n LIMIT 1", pg, tx)
                cmd.Parameters.AddWithValue("s", st.ProcSchema)
                cmd.Parameters.AddWithValue("n", st.ProcName)
                Using rd = cmd.ExecuteReader()
                    If Not rd.Read() Then Throw New TSqlError(2812, "Could not find stored procedure '" & st.ProcName & "'.")
                    kind = rd.GetString(0) : retSet = rd.GetBoolean(1) : retType = rd.GetString(2)
                    names = rd.GetFieldValue(Of String())(3) : modes = rd.GetFieldValue(Of String())(4) : types = rd.GetFieldValue(Of String())(5)
                    proname = rd.GetString(6)
                End Using
            End Using
            ' arguments, cast to the declared types; positional ones fill the input parameters in order
            Dim inputs = Enumerable.Range(0, types.Length).Where(Function(i) modes.Length = 0 OrElse modes(i) = "i" OrElse modes(i) = "b").ToList()
            Dim args As New List(Of String)
            For k = 0 To st.Args.Count - 1
                Dim a = st.Args(k)
                If a.Name Is Nothing Then
                    If k >= inputs.Count Then Throw New TSqlError(8144, "Procedure or function " & st.ProcName & " has too many arguments specified.")
                    args.Add("CAST(" & a.Sql & " AS " & types(inputs(k)) & ")")
                Else
                    Dim idx = Array.FindIndex(names, Function(x) String.Equals(x, a.Name, StringComparison.OrdinalIgnoreCase))
                    If idx < 0 Then Throw New TSqlError(8145, "@" & a.Name & " is not a parameter for procedure " & st.ProcName & ".")
                    args.Add(Quoted(names(idx)) & " => CAST(" & a.Sql & " AS " & types(idx) & ")")
                End If
            Next
            Dim sql = If(kind = "p", "CALL ", "SELECT * FROM ") & Translator.Ident(st.ProcSchema) & "." & Quoted(proname) & "(" & String.Join(", ", args) & ")"
            Log("pg: " & sql)
            Dim cursors = retType = "refcursor" OrElse (kind = "p" AndAlso types.Contains("refcursor"))
            Dim localTx = If(cursors AndAlso tx Is Nothing, pg.BeginTransaction(), Nothing)
            Dim status = 0
            Try
                Using cmd = Command(sql, ps)
                    If kind = "p" Then
                        Dim outs As New List(Of KeyValuePair(Of String, Object))
                        Using rd = cmd.ExecuteReader()
                            If rd.FieldCount > 0 AndAlso rd.Read() Then
                                For i = 0 To rd.FieldCount - 1
                                    outs.Add(New KeyValuePair(Of String, Object)(If(rd.GetDataTypeName(i) = "refcursor", Nothing, rd.GetName(i)), rd.GetValue(i)))
                                Next
                            End If
                        End Using
                        For Each o In outs
                            If o.Key Is Nothing Then
                                FetchCursor(o.Value)
                            ElseIf o.Key.Equals("return_value", StringComparison.OrdinalIgnoreCase) Then
                                status = If(TypeOf o.Value Is DBNull, 0, Convert.ToInt32(o.Value))
                            Else
                                Dim a = st.Args.FirstOrDefault(Function(x) x.OutputVar IsNot Nothing AndAlso String.Equals(x.Name, o.Key, StringComparison.OrdinalIgnoreCase))
                                If a IsNot Nothing AndAlso values IsNot Nothing Then values(a.OutputVar) = o.Value
                            End If
                        Next
                    ElseIf retType = "refcursor" Then
                        Dim cursorNames As New List(Of Object)
                        Using rd = cmd.ExecuteReader()
                            While rd.Read() : cursorNames.Add(rd.GetValue(0)) : End While
                        End Using
                        For Each c In cursorNames
                            FetchCursor(c)
                        Next
                    ElseIf retType = "void" Then
                        cmd.ExecuteNonQuery()
                    ElseIf retType = "integer" AndAlso Not retSet Then
                        Dim v = cmd.ExecuteScalar()
                        status = If(TypeOf v Is DBNull, 0, Convert.ToInt32(v))
                    Else
                        Using rd = cmd.ExecuteReader()
                            Dim n = WriteResult(rd, Nothing)
                            w.Done(TokDoneInProc, DoneMore Or DoneCount, &HC1, n)
                        End Using
                    End If
                End Using
                localTx?.Commit()
            Catch
                localTx?.Rollback()
                Throw
            Finally
                localTx?.Dispose()
            End Try
            Return status
        End Function

        Private Shared Function Quoted(name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        Private Sub FetchCursor(name As Object)
            If TypeOf name Is DBNull Then Return
            Dim c = Quoted(CStr(name))
            Using cmd As New NpgsqlCommand("FETCH ALL FROM " & c, pg, tx)
                Using rd = cmd.ExecuteReader()
                    Dim n = WriteResult(rd, Nothing)
                    w.Done(TokDoneInProc, DoneMore Or DoneCount, &HC1, n)
                End Using
            End Using
            Exec("CLOSE " & c)
        End Sub

        ' ---- results ----

        ''' <summary>Writes COLMETADATA and the rows; returns the row count.</summary>
        Private Function WriteResult(rd As NpgsqlDataReader, labels As List(Of String)) As Long
            Dim n = rd.FieldCount
            Dim cols As New List(Of ColType)
            Dim unscaled As New List(Of Integer)
            For i = 0 To n - 1
                Dim f = FieldOf.Invoke(rd, New Object() {i})
                Dim c = MapType(FieldProps.Select(Function(p) Convert.ToInt64(p.GetValue(f))).ToArray())
                If c Is Nothing Then unscaled.Add(i) : c = ColType.Decimal(38, 0)
                Dim name = rd.GetName(i)
                If labels IsNot Nothing AndAlso i < labels.Count Then
                    name = labels(i)
                ElseIf name = "?column?" Then
                    name = ""
                Else
                    Dim canonical As String = Nothing
                    If Program.Names.TryGetValue(name, canonical) Then name = canonical
                End If
                c.Name = name
                cols.Add(c)
            Next
            Dim count As Long = 0
            Dim vals(n - 1) As Object
            ' SQL Server's column metadata follows the declared type. Here a numeric without a
            ' declared scale is sent as decimal(38, s), where s is the largest scale among its
            ' values, so every row is buffered first and the scale can differ between runs of the
            ' same query. For example, the values 1.5 and 2.25 give decimal(38, 2).
            If unscaled.Count > 0 Then ' numeric without a declared scale: the rows give it
                Dim rows As New List(Of Object())
                While rd.Read()
                    Dim v(n - 1) As Object
                    rd.GetValues(v)
                    rows.Add(v)
                End While
                For Each i In unscaled
                    Dim s = rows.Select(Function(r) If(TypeOf r(i) Is Decimal, (Decimal.GetBits(CDec(r(i)))(3) >> 16) And &HFF, 0)).DefaultIfEmpty(0).Max()
                    Dim label = cols(i).Name
                    cols(i) = ColType.Decimal(38, s)
                    cols(i).Name = label
                Next
                w.ColMetadata(cols)
                For Each r In rows
                    w.Row(cols, r)
                Next
                Return rows.Count
            End If
            w.ColMetadata(cols)
            While rd.Read()
                rd.GetValues(vals)
                w.Row(cols, vals)
                count += 1
            End While
            Return count
        End Function

        ''' <summary>The SQL Server type of a PostgreSQL result column (Nothing: numeric without scale).</summary>
        Private Shared Function MapType(f As Long()) As ColType ' type oid, type modifier, table oid, attnum
            Dim declared As String = Nothing
            If f(2) <> 0 AndAlso Program.Declared.TryGetValue(f(2) & ":" & f(3), declared) Then
                If declared.StartsWith("TINYINT") Then Return ColType.Int(1)
            End If
            Dim m = CInt(f(1))
            Select Case f(0)
                Case 16 : Return ColType.Bit()
                Case 20, 26 : Return ColType.Int(8)
                Case 21 : Return ColType.Int(2)
                Case 23 : Return ColType.Int(4)
                Case 700 : Return ColType.Float(4)
                Case 701 : Return ColType.Float(8)
                Case 1700 : Return If(m < 0, Nothing, ColType.Decimal(((m - 4) >> 16) And &HFFFF, (m - 4) And &HFFFF))
                Case 1114, 1184 : Return ColType.DateTime()
                Case 1082 : Return ColType.Date()
                Case 1083 : Return ColType.Time()
                Case 2950 : Return ColType.Guid()
                Case 17 : Return ColType.VarBinary()
                Case 1042, 1043 : Return ColType.NVarChar(If(m < 0, -1, m - 4))
                Case Else : Return ColType.NVarChar(-1)
            End Select
        End Function

        Private Shared Function ToNpgsql(p As RpcParam) As NpgsqlParameter
            Dim np As New NpgsqlParameter(p.Name.TrimStart("@"c), If(p.Value, DBNull.Value))
            Select Case p.Type
                Case &H26
                    np.NpgsqlDbType = If(p.MaxLen = 8, NpgsqlDbType.Bigint, If(p.MaxLen = 4, NpgsqlDbType.Integer, NpgsqlDbType.Smallint))
                    If p.MaxLen < 4 AndAlso p.Value IsNot Nothing Then np.Value = Convert.ToInt16(p.Value)
                Case &H68 : np.NpgsqlDbType = NpgsqlDbType.Boolean
                Case &H6D : np.NpgsqlDbType = If(p.MaxLen = 4, NpgsqlDbType.Real, NpgsqlDbType.Double)
                Case &H6E, &H6A, &H6C : np.NpgsqlDbType = NpgsqlDbType.Numeric
                Case &H6F, &H2A : np.NpgsqlDbType = NpgsqlDbType.Timestamp
                Case &H2B : np.NpgsqlDbType = NpgsqlDbType.TimestampTz
                Case &H28 : np.NpgsqlDbType = NpgsqlDbType.Date
                Case &H29 : np.NpgsqlDbType = NpgsqlDbType.Time
                Case &H24 : np.NpgsqlDbType = NpgsqlDbType.Uuid
                Case &HA5, &HAD, &H22 : np.NpgsqlDbType = NpgsqlDbType.Bytea
                ' CHAR/NCHAR as bpchar: compared without trailing blanks, as SQL Server compares them (a char(2) 'C '
                ' read back from a row matches the row in LINQ to SQL's update check).
                Case &HAF, &HEF : np.NpgsqlDbType = NpgsqlDbType.Char
                ' NVARCHAR/VARCHAR as varchar, not text: against a char column PostgreSQL then compares as bpchar, without
                ' trailing blanks as SQL Server does ('E ' read from a char(2) matches it again), not as text.
                Case Else : np.NpgsqlDbType = NpgsqlDbType.Varchar
            End Select
            Return np
        End Function

        Private Sub SendError(e As Exception)
            Dim number = 50000
            Dim text = e.Message
            If TypeOf e Is TSqlError Then
                number = DirectCast(e, TSqlError).Number
            ElseIf TypeOf e Is PostgresException Then
                Dim pe = DirectCast(e, PostgresException)
                text = pe.MessageText & If(pe.Detail IsNot Nothing, " " & pe.Detail, "")
                Select Case pe.SqlState
                    Case "23505" : number = 2627 ' unique / primary key
                    Case "23503" : number = 547  ' foreign key
                    Case "23502" : number = 515  ' NOT NULL
                    Case "42P01" : number = 208  ' no such table
                    Case "42703" : number = 207  ' no such column
                    Case "42883" : number = 4121 ' no such function
                    Case "22001" : number = 8152 ' string would be truncated
                    Case "22003" : number = 8115 ' arithmetic overflow
                    Case "22012" : number = 8134 ' divide by zero
                    Case "40P01" : number = 1205 ' deadlock
                    Case "42601" : number = 102  ' syntax
                End Select
            End If
            ' Every error goes out at severity 16, while SQL Server gives some errors other levels
            ' (deadlock 1205 comes at level 13, for one). The text is PostgreSQL's wording, not
            ' SQL Server's message for that number.
            w.Message(True, number, 16, text)
        End Sub
    End Class

End Namespace
