' SQL Server stand-in (stubs/SqlServer): T-SQL to PostgreSQL. The T-SQL is parsed with Microsoft's ScriptDom;
' its token stream is written out again with chosen parts of the tree replaced (TOP, CONVERT/CAST and types,
' T-SQL functions, LIKE, sort order NULLs, APPLY, table hints, identifiers, N'' literals, CREATE TABLE columns).
' What PostgreSQL can be taught itself (string +, bit = 1, SUM/AVG types, DATEADD ...) is in tsql_compat.sql.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Namespace SqlServerStandIn

    ''' <summary>
    ''' Each parsed statement becomes a Statement record. SET options, CREATE DATABASE, USE and EXEC
    ''' are returned as a kind plus data, without translated SQL. Every other statement is written
    ''' out token by token from the shared toks list. The Collector visitor first fills specials and
    ''' identTokens, and Translate must run it before Emit. Emit and Special call each other
    ''' recursively, and busy keeps a fragment from being replaced again inside its own replacement.
    ''' </summary>
    Friend Enum StmtKind
        Query
        Ignore
        Use
        Exec
    End Enum

    ''' <summary>An argument of EXEC: Name without '@' (Nothing when positional), its value as PostgreSQL SQL,
    ''' and the variable an OUTPUT argument goes back into.</summary>
    Friend Class ProcArg
        Public Name As String, Sql As String, OutputVar As String
    End Class

    Friend Class Statement
        Public Kind As StmtKind
        Public Sql As String
        ''' <summary>TDS DONE CurCmd: &amp;HC1 select, &amp;HC3 insert, &amp;HC4 delete, &amp;HC5 update, 0 other.</summary>
        Public CurCmd As Integer
        ''' <summary>Result labels as the select list writes them, by position (Nothing where it has a *).</summary>
        Public Labels As List(Of String)
        Public ProcSchema As String, ProcName As String, ReturnVar As String, Args As List(Of ProcArg)
        ''' <summary>CREATE TABLE: the table and each column's name and declared SQL Server type, for the catalog.</summary>
        Public Table As String, Columns As List(Of KeyValuePair(Of String, String))
    End Class

    ''' <summary>A T-SQL error with its SQL Server error number.</summary>
    Friend Class TSqlError
        Inherits Exception
        Public ReadOnly Number As Integer
        Public Sub New(number As Integer, message As String)
            MyBase.New(message)
            Me.Number = number
        End Sub
    End Class

    Friend Class Translator
        Private toks As IList(Of TSqlParserToken)
        Private ReadOnly specials As New Dictionary(Of Integer, List(Of TSqlFragment))
        Private ReadOnly identTokens As New HashSet(Of Integer)
        Private ReadOnly busy As New HashSet(Of TSqlFragment)

        Public Function Translate(tsql As String) As List(Of Statement)
            Dim errors As IList(Of ParseError) = Nothing
            Dim script = DirectCast(New TSql150Parser(True).Parse(New StringReader(tsql), errors), TSqlScript)
            If errors.Count > 0 Then Throw New TSqlError(102, "Incorrect syntax: " & errors(0).Message & " (line " & errors(0).Line & ")")
            toks = script.ScriptTokenStream
            script.Accept(New Collector(Me))
            Dim result As New List(Of Statement)
            For Each batch In script.Batches
                For Each st In batch.Statements
                    result.Add(Convert(st))
                Next
            Next
            Return result
        End Function

        Private Function Convert(st As TSqlStatement) As Statement
            Dim s As New Statement With {.Kind = StmtKind.Query}
            ' These statements are returned as Ignore with no SQL, while SQL Server applies them
            ' to the session or creates the database.
            If TypeOf st Is SetOnOffStatement OrElse TypeOf st Is SetCommandStatement OrElse TypeOf st Is SetTransactionIsolationLevelStatement OrElse
               TypeOf st Is SetTextSizeStatement OrElse TypeOf st Is SetRowCountStatement OrElse TypeOf st Is CreateDatabaseStatement Then
                s.Kind = StmtKind.Ignore
                Return s
            End If
            If TypeOf st Is UseStatement Then
                s.Kind = StmtKind.Use
                s.Sql = DirectCast(st, UseStatement).DatabaseName.Value
                Return s
            End If
            Dim ex = TryCast(st, ExecuteStatement)
            If ex IsNot Nothing Then
                Dim epr = TryCast(ex.ExecuteSpecification.ExecutableEntity, ExecutableProcedureReference)
                ' SQL Server also runs EXEC of a string or of a procedure named by a variable, but
                ' here both raise error 2812.
                If epr Is Nothing OrElse epr.ProcedureReference.ProcedureReference Is Nothing Then Throw New TSqlError(2812, "The stand-in runs EXEC of a named procedure only.")
                Dim name = epr.ProcedureReference.ProcedureReference.Name
                s.Kind = StmtKind.Exec
                s.ProcSchema = PgName(If(name.SchemaIdentifier Is Nothing, "dbo", name.SchemaIdentifier.Value))
                s.ProcName = PgName(name.BaseIdentifier.Value)
                s.ReturnVar = ex.ExecuteSpecification.Variable?.Name
                s.Args = New List(Of ProcArg)
                For Each p In epr.Parameters
                    Dim a As New ProcArg With {.Name = p.Variable?.Name.TrimStart("@"c), .Sql = Text(p.ParameterValue)}
                    If p.IsOutput AndAlso TypeOf p.ParameterValue Is VariableReference Then a.OutputVar = DirectCast(p.ParameterValue, VariableReference).Name
                    s.Args.Add(a)
                Next
                Return s
            End If
            If TypeOf st Is SelectStatement Then
                s.CurCmd = &HC1
                s.Labels = SelectLabels(DirectCast(st, SelectStatement).QueryExpression)
            ElseIf TypeOf st Is InsertStatement Then
                s.CurCmd = &HC3
            ElseIf TypeOf st Is DeleteStatement Then
                s.CurCmd = &HC4
            ElseIf TypeOf st Is UpdateStatement Then
                s.CurCmd = &HC5
            ElseIf TypeOf st Is CreateTableStatement Then
                Dim ct = DirectCast(st, CreateTableStatement)
                s.Table = PgName(ct.SchemaObjectName.BaseIdentifier.Value)
                s.Columns = New List(Of KeyValuePair(Of String, String))
                For Each cd In ct.Definition.ColumnDefinitions
                    s.Columns.Add(New KeyValuePair(Of String, String)(cd.ColumnIdentifier.Value, Raw(cd.DataType).ToUpperInvariant()))
                Next
            End If
            s.Sql = Emit(st.FirstTokenIndex, st.LastTokenIndex).Trim().TrimEnd(";"c)
            Return s
        End Function

        Private Function SelectLabels(q As QueryExpression) As List(Of String)
            Do
                If TypeOf q Is BinaryQueryExpression Then
                    q = DirectCast(q, BinaryQueryExpression).FirstQueryExpression
                ElseIf TypeOf q Is QueryParenthesisExpression Then
                    q = DirectCast(q, QueryParenthesisExpression).QueryExpression
                Else
                    Exit Do
                End If
            Loop
            Dim qs = TryCast(q, QuerySpecification)
            If qs Is Nothing Then Return Nothing
            Dim labels As New List(Of String)
            For Each e In qs.SelectElements
                Dim sse = TryCast(e, SelectScalarExpression)
                If sse Is Nothing Then Return Nothing
                If sse.ColumnName IsNot Nothing Then
                    labels.Add(If(sse.ColumnName.Identifier IsNot Nothing, sse.ColumnName.Identifier.Value, sse.ColumnName.Value))
                ElseIf TypeOf sse.Expression Is ColumnReferenceExpression AndAlso DirectCast(sse.Expression, ColumnReferenceExpression).MultiPartIdentifier IsNot Nothing Then
                    labels.Add(DirectCast(sse.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value)
                Else
                    labels.Add("")
                End If
            Next
            Return labels
        End Function

        ' ---- names ----

        ''' <summary>A T-SQL name as PostgreSQL keeps it: lower case; over 63 bytes shortened with a hash.</summary>
        Public Shared Function PgName(name As String) As String
            ' SQL Server allows names of up to 128 characters. Here a lowered name over 63 bytes
            ' becomes its first 54 characters, "_" and 8 hex digits of its MD5. For example, a
            ' 70-character ASCII name comes out 63 characters long, so it no longer matches the
            ' name SQL Server keeps.
            name = name.ToLowerInvariant()
            If Encoding.UTF8.GetByteCount(name) > 63 Then
                Using md5 = System.Security.Cryptography.MD5.Create()
                    Dim h = BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(name))).Replace("-", "").Substring(0, 8).ToLowerInvariant()
                    name = name.Substring(0, 54) & "_" & h
                End Using
            End If
            Return name
        End Function

        Public Shared Function Ident(name As String) As String
            Return """" & PgName(name).Replace("""", """""") & """"
        End Function

        ' ---- the tree walk: remember the fragments to replace ----

        Private Sub Add(f As TSqlFragment)
            If f Is Nothing OrElse f.FirstTokenIndex < 0 Then Return
            Dim l As List(Of TSqlFragment) = Nothing
            If Not specials.TryGetValue(f.FirstTokenIndex, l) Then
                l = New List(Of TSqlFragment)
                specials(f.FirstTokenIndex) = l
            End If
            l.Add(f)
        End Sub

        Private Class Collector
            Inherits TSqlFragmentVisitor
            Private ReadOnly t As Translator
            Public Sub New(t As Translator)
                Me.t = t
            End Sub
            Public Overrides Sub Visit(n As Identifier)
                t.identTokens.Add(n.FirstTokenIndex)
            End Sub
            Public Overrides Sub Visit(n As QuerySpecification)
                If n.TopRowFilter IsNot Nothing Then t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As FunctionCall)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As ConvertCall)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As CastCall)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As ParameterlessCall)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As DataTypeReference)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As LikePredicate)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As CoalesceExpression)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As GlobalVariableExpression)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As NamedTableReference)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As ColumnDefinition)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As ExpressionWithSortOrder)
                t.Add(n)
            End Sub
            Public Overrides Sub Visit(n As UnqualifiedJoin)
                If n.UnqualifiedJoinType <> UnqualifiedJoinType.CrossJoin Then t.Add(n)
            End Sub
        End Class

        ' ---- writing out ----

        Private Function Emit(first As Integer, last As Integer) As String
            Dim sb As New StringBuilder()
            Dim i = first
            While i <= last
                Dim f As TSqlFragment = Nothing
                Dim l As List(Of TSqlFragment) = Nothing
                If specials.TryGetValue(i, l) Then
                    For Each x In l
                        If x.LastTokenIndex <= last AndAlso Not busy.Contains(x) AndAlso (f Is Nothing OrElse x.LastTokenIndex > f.LastTokenIndex) Then f = x
                    Next
                End If
                If f IsNot Nothing Then
                    busy.Add(f)
                    Try
                        sb.Append(Special(f))
                    Finally
                        busy.Remove(f)
                    End Try
                    i = f.LastTokenIndex + 1
                Else
                    sb.Append(Tok(i))
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        Private Function Text(f As TSqlFragment) As String
            Return Emit(f.FirstTokenIndex, f.LastTokenIndex)
        End Function

        Private Function Raw(f As TSqlFragment) As String
            Dim sb As New StringBuilder()
            For i = f.FirstTokenIndex To f.LastTokenIndex
                sb.Append(toks(i).Text)
            Next
            Return sb.ToString()
        End Function

        Private Function Tok(i As Integer) As String
            Dim t = toks(i)
            Select Case t.TokenType
                Case TSqlTokenType.QuotedIdentifier
                    Dim inner = t.Text.Substring(1, t.Text.Length - 2)
                    Return Ident(If(t.Text.StartsWith("["), inner.Replace("]]", "]"), inner.Replace("""""", """")))
                Case TSqlTokenType.Identifier
                    Return If(identTokens.Contains(i), Ident(t.Text), t.Text)
                Case TSqlTokenType.UnicodeStringLiteral
                    Return t.Text.Substring(1)
                Case Else
                    Return t.Text
            End Select
        End Function

        Private Function Special(f As TSqlFragment) As String
            If TypeOf f Is QuerySpecification Then
                Dim q = DirectCast(f, QuerySpecification)
                Dim top = q.TopRowFilter
                ' SQL Server runs TOP n PERCENT and TOP n WITH TIES, but here either one raises
                ' error 102 as if it were bad syntax.
                If top.Percent OrElse top.WithTies Then Throw New TSqlError(102, "TOP PERCENT / WITH TIES is not supported by the stand-in.")
                Return Emit(q.FirstTokenIndex, top.FirstTokenIndex - 1) & Emit(top.LastTokenIndex + 1, q.LastTokenIndex) & " LIMIT " & Text(top.Expression)
            ElseIf TypeOf f Is FunctionCall Then
                Return [Function](DirectCast(f, FunctionCall))
            ElseIf TypeOf f Is ConvertCall Then
                Dim c = DirectCast(f, ConvertCall)
                Dim type = PgType(c.DataType)
                ' The style is used only when the target is a string type. SQL Server also uses it
                ' when parsing a string into datetime, so CONVERT(datetime, x, 103) loses its
                ' style here.
                If c.Style IsNot Nothing AndAlso (type.StartsWith("varchar") OrElse type.StartsWith("char") OrElse type = "text") Then
                    Return "CAST(tsql_convert_style(" & Text(c.Parameter) & ", " & Text(c.Style) & ") AS " & type & ")"
                End If
                Return "CAST(" & Text(c.Parameter) & " AS " & type & ")"
            ElseIf TypeOf f Is CastCall Then
                Dim c = DirectCast(f, CastCall)
                Return "CAST(" & Text(c.Parameter) & " AS " & PgType(c.DataType) & ")"
            ElseIf TypeOf f Is ParameterlessCall Then
                Return If(DirectCast(f, ParameterlessCall).ParameterlessCallType = ParameterlessCallType.CurrentTimestamp, "tsql_getdate()", "current_user")
            ElseIf TypeOf f Is CoalesceExpression Then
                Return IsNull(DirectCast(f, CoalesceExpression).Expressions.ToList())
            ElseIf TypeOf f Is DataTypeReference Then
                Return PgType(DirectCast(f, DataTypeReference))
            ElseIf TypeOf f Is ColumnDefinition Then
                ' T-SQL type -> PostgreSQL type, strings case-insensitive, IDENTITY -> identity column
                Dim cd = DirectCast(f, ColumnDefinition)
                Dim type = PgType(cd.DataType)
                Dim sb As New StringBuilder(Ident(cd.ColumnIdentifier.Value) & " " & type)
                If type.StartsWith("varchar") OrElse type.StartsWith("char") OrElse type = "text" Then sb.Append(" COLLATE ""ci""")
                If cd.IdentityOptions IsNot Nothing Then
                    sb.Append(Emit(cd.DataType.LastTokenIndex + 1, cd.IdentityOptions.FirstTokenIndex - 1))
                    sb.Append("GENERATED BY DEFAULT AS IDENTITY")
                    sb.Append(Emit(cd.IdentityOptions.LastTokenIndex + 1, cd.LastTokenIndex))
                Else
                    sb.Append(Emit(cd.DataType.LastTokenIndex + 1, cd.LastTokenIndex))
                End If
                Return sb.ToString()
            ElseIf TypeOf f Is ExpressionWithSortOrder Then
                ' SQL Server sorts NULLs first ascending and last descending
                Dim so = DirectCast(f, ExpressionWithSortOrder)
                Return Text(so.Expression) & If(so.SortOrder = SortOrder.Descending, " DESC NULLS LAST", " ASC NULLS FIRST")
            ElseIf TypeOf f Is LikePredicate Then
                ' LIKE is case-insensitive under the CI collation; PostgreSQL 15 can't LIKE on a nondeterministic
                ' collation, so ILIKE under ICU's deterministic root collation
                Dim lp = DirectCast(f, LikePredicate)
                Return "(" & Text(lp.FirstExpression) & ") COLLATE ""und-x-icu""" & If(lp.NotDefined, " NOT", "") & " ILIKE " & Text(lp.SecondExpression) &
                    If(lp.EscapeExpression IsNot Nothing, " ESCAPE " & Text(lp.EscapeExpression), "")
            ElseIf TypeOf f Is NamedTableReference Then
                ' table hints (NOLOCK ...) dropped; INFORMATION_SCHEMA is the stand-in's own
                Dim nt = DirectCast(f, NamedTableReference)
                Dim so = nt.SchemaObject
                Dim schema = so.SchemaIdentifier?.Value
                ' Only the schema and table names are kept. A database or server part is dropped,
                ' so db.dbo.t reads dbo.t in the current database, where SQL Server would read the
                ' named database.
                Dim name = If(schema IsNot Nothing AndAlso schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase), """tsql_information_schema"".",
                              If(schema Is Nothing, "", Ident(schema) & ".")) & Ident(so.BaseIdentifier.Value)
                Return name & If(nt.Alias IsNot Nothing, " AS " & Ident(nt.Alias.Value), "")
            ElseIf TypeOf f Is GlobalVariableExpression Then
                ' session values come in as parameters the session adds when it runs the statement
                Select Case DirectCast(f, GlobalVariableExpression).Name.ToUpperInvariant()
                    ' In SQL Server, @@IDENTITY also sees identities made in other scopes, such as
                    ' triggers, and SCOPE_IDENTITY does not. Here both map to the same call. Other
                    ' variables SQL Server knows, such as @@ERROR, raise error 137.
                    Case "@@IDENTITY" : Return "tsql_scope_identity()"
                    Case "@@ROWCOUNT" : Return "CAST(@standin_rowcount AS int)"
                    Case "@@TRANCOUNT" : Return "CAST(@standin_trancount AS int)"
                    Case "@@SPID" : Return "pg_backend_pid()"
                    Case "@@VERSION" : Return "'Microsoft SQL Server 2008 R2 (10.50.1600) - SQL Server stand-in on ' || version()"
                End Select
                Throw New TSqlError(137, "The stand-in does not know " & DirectCast(f, GlobalVariableExpression).Name & ".")
            ElseIf TypeOf f Is UnqualifiedJoin Then
                Dim j = DirectCast(f, UnqualifiedJoin)
                If j.UnqualifiedJoinType = UnqualifiedJoinType.CrossApply Then Return Text(j.FirstTableReference) & " CROSS JOIN LATERAL " & Text(j.SecondTableReference)
                Return Text(j.FirstTableReference) & " LEFT JOIN LATERAL " & Text(j.SecondTableReference) & " ON TRUE"
            End If
            Return Text(f)
        End Function

        Private Function [Function](fc As FunctionCall) As String
            Dim args = fc.Parameters.Select(Function(p) Text(p)).ToList()
            Dim distinct = If(fc.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "")
            Dim over = If(fc.OverClause IsNot Nothing, " " & Text(fc.OverClause), "")
            Dim Call0 = Function(pgName As String) pgName & "(" & distinct & String.Join(", ", args) & ")" & over
            If fc.CallTarget IsNot Nothing Then ' dbo.udf(...)
                Return Emit(fc.FirstTokenIndex, fc.FunctionName.FirstTokenIndex - 1) & Call0(Ident(fc.FunctionName.Value))
            End If
            ' DATEADD(day, ...): the date part as a string for the tsql_ functions
            Dim part = Function() "'" & Raw(fc.Parameters(0)).Trim("["c, "]"c, """"c, "'"c, " "c).ToLowerInvariant() & "'"
            Select Case fc.FunctionName.Value.ToUpperInvariant()
                Case "COUNT" : Return "CAST(count(" & distinct & If(args.Count = 0, "*", args(0)) & ")" & over & " AS int)"
                Case "COUNT_BIG" : Return Call0("count")
                Case "SUM" : Return Call0("tsql_sum")
                Case "AVG" : Return Call0("tsql_avg")
                Case "SCOPE_IDENTITY" : Return "tsql_scope_identity()"
                Case "GETDATE", "SYSDATETIME" : Return "tsql_getdate()"
                Case "GETUTCDATE", "SYSUTCDATETIME" : Return "(now() AT TIME ZONE 'UTC')"
                Case "ISNULL" : Return IsNull(fc.Parameters.ToList())
                Case "LEN" : Return "tsql_len(" & args(0) & ")"
                Case "DATALENGTH" : Return "tsql_datalength(" & args(0) & ")"
                Case "NEWID" : Return "gen_random_uuid()"
                Case "CHARINDEX" : Return Call0("tsql_charindex")
                Case "REPLACE" : Return Call0("tsql_replace")
                Case "DATEADD" : Return "tsql_dateadd(" & part() & ", " & args(1) & ", " & args(2) & ")"
                Case "DATEDIFF" : Return "tsql_datediff(" & part() & ", " & args(1) & ", " & args(2) & ")"
                Case "DATEPART" : Return "tsql_datepart(" & part() & ", " & args(1) & ")"
                Case "DAY", "MONTH", "YEAR" : Return "tsql_datepart('" & fc.FunctionName.Value.ToLowerInvariant() & "', " & args(0) & ")"
                Case "LOG" : Return Call0("ln")
                Case "LOG10" : Return Call0("log")
                ' SQL Server seeds its generator with the argument of RAND(seed), but here any
                ' argument is dropped.
                Case "RAND" : Return "random()"
                Case "SPACE" : Return "repeat(' ', " & args(0) & ")"
                Case "REPLICATE" : Return Call0("repeat")
                Case "CHAR", "NCHAR" : Return Call0("chr")
                Case "UNICODE" : Return Call0("ascii")
                Case "DB_NAME" : Return "current_database()"
            End Select
            Return Call0(fc.FunctionName.Value.ToLowerInvariant())
        End Function

        ''' <summary>ISNULL and two-argument COALESCE: tsql_isnull, which also takes a bit column with an integer
        ''' default (LINQ's GetValueOrDefault).</summary>
        Private Function IsNull(args As List(Of ScalarExpression)) As String
            Return If(args.Count = 2, "tsql_isnull(", "COALESCE(") & String.Join(", ", args.Select(Function(a) Text(a))) & ")"
        End Function

        Public Shared Function PgType(d As DataTypeReference) As String
            Dim s = TryCast(d, SqlDataTypeReference)
            If s Is Nothing Then
                Dim n = d.Name.BaseIdentifier.Value.ToLowerInvariant()
                If n = "variant" OrElse n = "sql_variant" Then Return "text"
                If n = "sysname" Then Return "varchar(128)"
                Return Ident(n)
            End If
            Dim p0 = If(s.Parameters.Count > 0, s.Parameters(0).Value, Nothing)
            Dim p1 = If(s.Parameters.Count > 1, s.Parameters(1).Value, Nothing)
            Select Case s.SqlDataTypeOption
                Case SqlDataTypeOption.Int : Return "int"
                Case SqlDataTypeOption.BigInt : Return "bigint"
                ' SQL Server's tinyint holds only 0 to 255. As smallint, the column also takes
                ' negative values and values up to 32767.
                Case SqlDataTypeOption.SmallInt, SqlDataTypeOption.TinyInt : Return "smallint"
                Case SqlDataTypeOption.Bit : Return "boolean"
                Case SqlDataTypeOption.Decimal, SqlDataTypeOption.Numeric : Return "numeric(" & If(p0, "18") & "," & If(p1, "0") & ")"
                Case SqlDataTypeOption.Money : Return "numeric(19,4)"
                Case SqlDataTypeOption.SmallMoney : Return "numeric(10,4)"
                Case SqlDataTypeOption.Float : Return If(p0 IsNot Nothing AndAlso CInt(p0) <= 24, "real", "double precision")
                Case SqlDataTypeOption.Real : Return "real"
                Case SqlDataTypeOption.DateTime, SqlDataTypeOption.SmallDateTime, SqlDataTypeOption.DateTime2 : Return "timestamp"
                ' SQL Server's datetimeoffset keeps the offset it was given. PostgreSQL's
                ' timestamptz stores only the instant and returns it in the session time zone.
                Case SqlDataTypeOption.DateTimeOffset : Return "timestamptz"
                Case SqlDataTypeOption.Date : Return "date"
                Case SqlDataTypeOption.Time : Return "time"
                Case SqlDataTypeOption.Char, SqlDataTypeOption.NChar : Return "char(" & If(p0, "1") & ")"
                Case SqlDataTypeOption.VarChar, SqlDataTypeOption.NVarChar
                    Return If(p0 Is Nothing OrElse p0.Equals("max", StringComparison.OrdinalIgnoreCase), "text", "varchar(" & p0 & ")")
                Case SqlDataTypeOption.Text, SqlDataTypeOption.NText, SqlDataTypeOption.Sql_Variant : Return "text"
                ' SQL Server fills a timestamp or rowversion column by itself on each insert and
                ' update. As bytea it is a plain column that gets no value of its own.
                Case SqlDataTypeOption.Binary, SqlDataTypeOption.VarBinary, SqlDataTypeOption.Image, SqlDataTypeOption.Timestamp, SqlDataTypeOption.Rowversion : Return "bytea"
                Case SqlDataTypeOption.UniqueIdentifier : Return "uuid"
            End Select
            Throw New TSqlError(2715, "The stand-in has no type for " & s.SqlDataTypeOption.ToString() & ".")
        End Function
    End Class

End Namespace
