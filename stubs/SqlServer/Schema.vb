' SQL Server stand-in (stubs/SqlServer): the tables of a new database, from BralaVex's own LINQ to SQL mappings.
' BrareVio.CreateDatabase() sends LINQ to SQL's own DDL through the stand-in, which creates them in PostgreSQL and
' keeps each column's declared SQL Server type and spelling (Program.RecordTable).
Imports System.Data.SqlClient

Namespace SqlServerStandIn

    Module Schema
        Sub CreateTables(port As Integer)
            Dim cs = "Data Source=127.0.0.1," & port & ";Initial Catalog=BralaVex;User ID=standin;Password=standin;Pooling=false"
            Try
                Using db As New BralaVex.BrareVio(cs)
                    db.CreateDatabase()
                End Using
            Catch e As SqlException
                ' the statements that failed are reported (SQL Server, too, goes on with the batch); the rest stands
                For Each er As SqlError In e.Errors
                    Console.Error.WriteLine("schema: " & er.Message)
                Next
            End Try
        End Sub
    End Module

End Namespace
