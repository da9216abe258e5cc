Imports BralaVex
Imports IxteVex
Imports PI.Logging
Imports Xunit

''' <summary>
''' Slips of the business layer that gave a wrong result or a crash at run time, through the data
''' layer and the SQL Server stand-in (DatabaseFixture).
''' </summary>
<Collection("Database")>
Public Class BusinessSlipsTests

    Public Sub New(database As DatabaseFixture)
    End Sub

    <Fact>
    Public Sub EmployeeBalance_OfAnInspectorWithoutTransactionsIsZero()
        Dim employeeId As Integer
        Using db As New BrareVio
            Dim row As New DormeVelEmployeeBasic With {.EmployeeName = "Inspector without charges", .EmailId = "nocharges@localhost"}
            db.DormeVelEmployeeBasics.InsertOnSubmit(row)
            db.SubmitChanges()
            employeeId = row.EmployeeId
        End Using

        Dim amounts As BLCurrentAccountAmounts = New BLTransaction().GetEmployeeBalanceValue(employeeId, "")

        Assert.Equal(0D, amounts.BalanceTotalAmount.Value)
    End Sub

    <Fact>
    Public Sub ClientData_OfAClientWithoutTheApiIntegrationFlagKeepsItUnset()
        Dim clientId As Integer
        Using db As New BrareVio
            Dim client As New DormeVelClientBasic With {.ClientName = "Client without API flag"}
            db.DormeVelClientBasics.InsertOnSubmit(client)
            db.SubmitChanges()
            clientId = client.ClientID
        End Using

        Dim data As BLClients = New BLClients().GetDataByClientid(clientId)

        Assert.Equal("Client without API flag", data.dbClientName)
        Assert.Null(data.dbAPIIntegrationRequired)
    End Sub

    <Fact>
    Public Sub AuditLog_InsertLoggingLeavesARow()
        Dim action As String = "Audit " & Guid.NewGuid().ToString("N")

        BLLogging.InsertLogging(7, New Date(2024, 3, 1, 10, 0, 0), BLLogging.DeviceType.Browser, action, "details")

        Using db As New BrareVio
            Dim row As Log = db.Logs.Single(Function(a) a.Title = action)
            Assert.Equal(7, row.EventID)
            Assert.Equal("details", row.Message)
        End Using
    End Sub

End Class
