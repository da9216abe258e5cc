' The data layer through the SQL Server stand-in (stubs/SqlServer): LINQ to SQL (BrareVio, the DL classes) and
' Mono's SqlClient against PostgreSQL.
Imports System.Data.SqlClient
Imports BralaVex
Imports Xunit

''' <summary>
''' Tests in the "Database" collection never run in parallel with each other. All of them share the
''' DatabaseFixture's connection string. Most rows written here are left in place, so each test
''' gives its rows a Unique suffix to keep other tests' rows out of its asserts.
''' </summary>
<Collection("Database")>
Public Class SqlServerStandInTests
    Private ReadOnly cs As String

    Public Sub New(db As DatabaseFixture)
        cs = db.ConnectionString
    End Sub

    ''' <summary>
    ''' Appends a space and the first 8 hex digits of a new GUID, e.g. "Paging 3f2a9c01", so runs
    ''' against the same database don't reuse a description or list code.
    ''' </summary>
    Private Shared Function Unique(prefix As String) As String
        Return prefix & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub LinqInsertIsReadBack()
        Dim description = Unique("Caldeira de Chão")
        Dim id = DLTypologia.InsertTypologia(New DormeVelMastTypologia With {.Description = description})
        ' A positive id shows that InsertTypologia handed back the identity the database assigned.
        Assert.True(id > 0)
        Assert.Equal(description, DLTypologia.GetTypologia(id).First().Description)
    End Sub

    <Fact>
    Public Sub LinqPagesAList()
        Dim prefix = Unique("Paging")
        ' The rows are inserted out of alphabetical order, so the page below depends on the order
        ' FilterTypologia returns, not on insert order.
        For Each s In {"d", "b", "a", "c"}
            DLTypologia.InsertTypologia(New DormeVelMastTypologia With {.Description = prefix & " " & s})
        Next
        ' The expected page holds only if the prefix's rows come back sorted by description.
        ' Sorted, they are a, b, c, d; Skip(1).Take(2) then leaves b and c.
        Dim page = DLTypologia.FilterTypologia(prefix).Skip(1).Take(2).Select(Function(t) t.Description).ToList()
        Assert.Equal({prefix & " b", prefix & " c"}, page)
    End Sub

    <Fact>
    Public Sub CaseInsensitiveLookupFindsItsRow()
        Dim description = Unique("Esquentador")
        DLTypologia.InsertTypologia(New DormeVelMastTypologia With {.Description = description})
        ' The description is looked up upper-cased, so a count of 1 shows that the duplicate check
        ' compares without regard to case.
        Assert.Equal(1, DLTypologia.CheckDuplicationForTypologia(description.ToUpperInvariant(), 0))
    End Sub

    <Fact>
    Public Sub RawSqlCommandWithAParameter()
        Dim code = Unique("List")
        Using db As New BrareVio(cs)
            db.PI_Lists.InsertOnSubmit(New PI_List With {.ListCode = code, .StoredProcedure = "usp_ObjectList"})
            db.SubmitChanges()
        End Using
        ' the query BLDynamicList sends
        Using con As New SqlConnection(cs), cmd As New SqlCommand("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic IS NULL)", con)
            ' The code was stored in its original case but is sent lower-cased, so ExecuteScalar
            ' finds the row only if the WHERE comparison ignores case.
            cmd.Parameters.AddWithValue("@listCode", code.ToLowerInvariant())
            con.Open()
            Assert.Equal("usp_ObjectList", cmd.ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub TransactionRollsBack()
        Dim description = Unique("Rolled back")
        Using db As New BrareVio(cs)
            ' The connection is opened and db.Transaction is set before SubmitChanges, so the
            ' insert runs inside this transaction instead of committing on its own.
            db.Connection.Open()
            db.Transaction = db.Connection.BeginTransaction()
            db.DormeVelMastTypologias.InsertOnSubmit(New DormeVelMastTypologia With {.Description = description})
            db.SubmitChanges()
            ' Inside the transaction the uncommitted row is visible; after the rollback, a
            ' separate lookup must count 0.
            Assert.Equal(1, db.DormeVelMastTypologias.Count(Function(t) t.Description = description))
            db.Transaction.Rollback()
        End Using
        Assert.Equal(0, DLTypologia.CheckDuplicationForTypologia(description, 0))
    End Sub

    <Fact>
    Public Sub FailedStatementInATransactionRollsBackAlone()
        Dim description = Unique("Kept")
        Using con As New SqlConnection(cs)
            con.Open()
            Using tx = con.BeginTransaction()
                Dim insert As New SqlCommand("INSERT INTO DormeVelMastTypologia (Description) VALUES (@d)", con, tx)
                insert.Parameters.AddWithValue("@d", description)
                insert.ExecuteNonQuery()
                ' The NULL Description makes this statement fail while the first insert in the
                ' same transaction has already succeeded.
                Dim bad As New SqlCommand("INSERT INTO DormeVelMastTypologia (TypologiaId, Description) VALUES (-1, NULL)", con, tx)
                ' If no SqlException is raised, number stays 0 and the 515 assert fails, so a
                ' statement that silently succeeds cannot pass.
                Dim number = 0
                Try
                    bad.ExecuteNonQuery()
                Catch e As SqlException
                    number = e.Number
                End Try
                Assert.Equal(515, number) ' cannot insert NULL
                ' Commit comes after the failed statement. The later count of 1 holds only if the
                ' failure undid that statement alone and left the transaction usable, as on SQL
                ' Server; an aborted PostgreSQL transaction would lose the first row.
                tx.Commit()
            End Using
        End Using
        Assert.Equal(1, DLTypologia.CheckDuplicationForTypologia(description, 0))
    End Sub

    <Fact>
    Public Sub TinyintColumnReadsAsByte()
        Using db As New BrareVio(cs)
            Dim mail As New tblMail With {.MAIL_TO = "a@example.org", .MAIL_SUBJECT = Unique("s"), .MAIL_STATUS = 2}
            db.tblMails.InsertOnSubmit(mail)
            db.SubmitChanges()
            ' The projection is compared with CByte(2), so the tinyint column must read back as
            ' Byte, not as a wider integer.
            Assert.Equal(CByte(2), db.tblMails.Where(Function(m) m.MAIL_ID = mail.MAIL_ID).Select(Function(m) m.MAIL_STATUS).First())
        End Using
    End Sub

    <Fact>
    Public Sub ProcedureGivesOutputParameterAndReturnValue()
        ' The INOUT recordcount and return_value are what the caller's Output and ReturnValue
        ' parameters are expected to receive. The ICU collation with ILIKE counts rows by prefix
        ' regardless of case.
        TestDatabase.ExecutePostgres(
            "CREATE OR REPLACE PROCEDURE dbo.standin_test_count(prefix text, INOUT recordcount bigint DEFAULT NULL, INOUT return_value int DEFAULT NULL)
             LANGUAGE plpgsql AS $$ BEGIN
               SELECT count(*) INTO recordcount FROM dbo.dormevelmasttypologia WHERE (description) COLLATE ""und-x-icu"" ILIKE prefix || '%';
               return_value := CASE WHEN recordcount > 0 THEN 1 ELSE 0 END;
             END $$;")
        Dim prefix = Unique("Counted")
        DLTypologia.InsertTypologia(New DormeVelMastTypologia With {.Description = prefix & " 1"})
        DLTypologia.InsertTypologia(New DormeVelMastTypologia With {.Description = prefix & " 2"})
        Using con As New SqlConnection(cs), cmd As New SqlCommand("standin_test_count", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@prefix", prefix)
            ' The caller spells it @recordCount while the procedure's unquoted name folds to
            ' recordcount, so the binding must match names without regard to case.
            Dim count = cmd.Parameters.Add("@recordCount", SqlDbType.BigInt)
            count.Direction = ParameterDirection.Output
            Dim ret = cmd.Parameters.Add("@RETURN_VALUE", SqlDbType.Int)
            ret.Direction = ParameterDirection.ReturnValue
            con.Open()
            cmd.ExecuteNonQuery()
            ' Two rows share the prefix, so recordcount is 2 (a Long, from bigint) and
            ' return_value is 1 because the count is above 0.
            Assert.Equal(2L, count.Value)
            Assert.Equal(1, ret.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ProcedureReturnValueThroughExecOfSpExecuteSql()
        TestDatabase.ExecutePostgres("CREATE OR REPLACE FUNCTION dbo.standin_test_status(a int) RETURNS int LANGUAGE sql AS 'SELECT a * 2';")
        ' the shape LINQ to SQL sends for a mapped procedure
        Using con As New SqlConnection(cs), cmd As New SqlCommand("EXEC @RETURN_VALUE = [dbo].[standin_test_status] @a = @p0", con)
            cmd.Parameters.AddWithValue("@p0", 21)
            Dim ret = cmd.Parameters.Add("@RETURN_VALUE", SqlDbType.Int)
            ' In this EXEC form the statement itself assigns @RETURN_VALUE, so it is bound as
            ' Output, not ReturnValue; 21 * 2 gives 42.
            ret.Direction = ParameterDirection.Output
            con.Open()
            cmd.ExecuteNonQuery()
            Assert.Equal(42, ret.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ProcedureResultSetsFillADataSet()
        ' The function opens two cursors and returns each one, so the caller gets two result sets
        ' from one call.
        TestDatabase.ExecutePostgres(
            "CREATE OR REPLACE FUNCTION dbo.standin_test_receipt(scheduleid int) RETURNS SETOF refcursor LANGUAGE plpgsql AS $$
             DECLARE a refcursor; b refcursor; BEGIN
               OPEN a FOR SELECT scheduleid AS ""ScheduleId"", 'Lisboa'::varchar(20) AS ""City"";
               RETURN NEXT a;
               OPEN b FOR SELECT g AS ""Line"", g * 1.5 AS ""Amount"" FROM generate_series(1, 3) g;
               RETURN NEXT b;
             END $$;")
        Dim ds As New DataSet()
        Using con As New SqlConnection(cs), cmd As New SqlCommand("standin_test_receipt", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@scheduleId", 7)
            ' Fill adds one DataTable per result set, in order: the echoed schedule row first,
            ' then the three generated lines.
            Call New SqlDataAdapter(cmd).Fill(ds)
        End Using
        Assert.Equal(2, ds.Tables.Count)
        Assert.Equal(7, ds.Tables(0).Rows(0).Field(Of Integer)("ScheduleId"))
        Assert.Equal("Lisboa", ds.Tables(0).Rows(0)("City"))
        Assert.Equal(3, ds.Tables(1).Rows.Count)
        ' The third line's Amount is 3 * 1.5 = 4.5; it is numeric, so it reads as Decimal.
        Assert.Equal(4.5D, ds.Tables(1).Rows(2).Field(Of Decimal)("Amount"))
    End Sub

    <Fact>
    Public Sub DatetimeWrittenInSqlIsFoundAgainByLinq()
        ' LINQ to SQL finds the row it updates or deletes by all its original values, a datetime sent at 1/300 s and a
        ' smalldatetime in minutes: what T-SQL writes is stored at those precisions, as on SQL Server
        Dim name = Unique("Contact")
        Using con As New SqlConnection(cs), cmd As New SqlCommand("INSERT INTO PI_Contacts (ContactName, Role, ParentID, CreationDate) VALUES (@n, 'r', 1, '2024-05-02T10:30:00.007'); " &
                                                                  "INSERT INTO LiteLog (ProjectName, [Date]) VALUES (@n, '2024-05-02T10:30:40')", con)
            cmd.Parameters.AddWithValue("@n", name)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
        Using db As New BrareVio(cs)
            Dim id = db.PI_Contacts.Single(Function(c) c.ContactName = name).ID
            ' DeleteContact is expected to return the id only if it finds the row by its original
            ' values, including CreationDate as stored from the T-SQL literal.
            Assert.Equal(id, DLContacts.DeleteContact(id))
            Dim log = db.LiteLogs.Single(Function(l) l.ProjectName = name)
            ' smalldatetime keeps whole minutes and rounds, so the 40 seconds written in SQL turn
            ' 10:30:40 into 10:31:00.
            Assert.Equal(New DateTime(2024, 5, 2, 10, 31, 0), log.Date.Value)
            db.LiteLogs.DeleteOnSubmit(log)
            ' Deleting the log row through LINQ again matches on the rounded Date it read back.
            db.SubmitChanges()
        End Using
    End Sub

    <Fact>
    Public Sub ProcedureParametersInTheCallersSpelling()
        ' BLDynamicList sends only the parameters INFORMATION_SCHEMA.PARAMETERS lists, compared case-sensitively
        TestDatabase.ExecutePostgres(
            "CREATE OR REPLACE PROCEDURE dbo.standin_test_list(""clientId"" int DEFAULT 0, ""strWhere"" varchar DEFAULT NULL, INOUT ""recordCount"" bigint DEFAULT NULL)
             LANGUAGE plpgsql AS $$ BEGIN ""recordCount"" := ""clientId"" + length(""strWhere""); END $$;")
        Using con As New SqlConnection(cs), names As New SqlCommand("SELECT parameter_name FROM INFORMATION_SCHEMA.parameters WHERE SPECIFIC_NAME = @spName", con)
            names.Parameters.AddWithValue("@spName", "standin_test_list")
            con.Open()
            Dim listed As New List(Of String)
            Using rd = names.ExecuteReader()
                While rd.Read()
                    listed.Add(rd.GetString(0))
                End While
            End Using
            ' The listed names carry "@" and the procedure's quoted camel-case spelling. An
            ' ordinal sort gives clientId, recordCount, strWhere.
            Assert.Equal({"@clientId", "@recordCount", "@strWhere"}, listed.OrderBy(Function(x) x, StringComparer.Ordinal))
            ' The bracketed T-SQL form of the name must still resolve to the procedure.
            Dim cmd As New SqlCommand("[standin_test_list]", con) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add("@clientId", SqlDbType.Int).Value = 40
            cmd.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = " AND"
            Dim count = cmd.Parameters.Add("@recordCount", SqlDbType.BigInt)
            count.Direction = ParameterDirection.Output
            cmd.ExecuteNonQuery()
            ' 40 plus length(" AND"), which is 4, gives 44.
            Assert.Equal(44L, count.Value)
        End Using
    End Sub
End Class
