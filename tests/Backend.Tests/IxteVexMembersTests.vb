Imports BralaVex
Imports IxteVex
Imports Xunit

''' <summary>
''' Members the business layer called on its own types but lacked,
''' through the data layer and the SQL Server stand-in (DatabaseFixture).
''' </summary>
<Collection("Database")>
Public Class IxteVexMembersTests

    Public Sub New(database As DatabaseFixture)
    End Sub

    ''' <summary>Stores an inspector (employee) and returns its id.</summary>
    Private Shared Function AddInspector() As Integer
        Using db As New BrareVio
            Dim row As New DormeVelEmployeeBasic With {.EmployeeName = "Inspector", .EmailId = "inspector@localhost"}
            db.DormeVelEmployeeBasics.InsertOnSubmit(row)
            db.SubmitChanges()
            Return row.EmployeeId
        End Using
    End Function

    ''' <summary>Stores a transaction row (with a transaction type of its code) and returns its id.</summary>
    Private Shared Function AddTransaction(employeeId As Integer, sign As Short, code As String, value As Decimal, day As Date) As Long
        Using db As New BrareVio
            Dim type As New PI_TransactionType With {.Code = code, .Description = code, .AccountSign = sign}
            db.PI_TransactionTypes.InsertOnSubmit(type)
            db.SubmitChanges()
            Dim row As New PI_Transaction With {.EmployeeId_ch_tblemployeebasics = employeeId, .ID_PI_TransactionType = type.ID,
                                                .AccountSign = sign, .Code = code, .TransactionValue = value, .PaidValue = 0D, .TransactionDate = day, .DocumentNumber = code,
                                                .Description = code & " " & value}
            db.PI_Transactions.InsertOnSubmit(row)
            db.SubmitChanges()
            Return row.ID
        End Using
    End Function

    <Fact>
    Public Sub TransactionHistory_ListsWhatAPaymentSettledWithTheAmountItPaidOnEach()
        Dim employeeId As Integer = AddInspector()
        Dim otherEmployeeId As Integer = AddInspector()
        Dim firstCharge As Long = AddTransaction(employeeId, -1, "IP", 100D, New Date(2024, 1, 10))
        Dim secondCharge As Long = AddTransaction(employeeId, -1, "IP", 50D, New Date(2024, 1, 5))
        Dim payment As Long = AddTransaction(employeeId, 1, "CP", 120D, New Date(2024, 2, 1))
        Using db As New BrareVio
            db.PI_TransactionDetails.InsertOnSubmit(New PI_TransactionDetail With {.ID_PI_Transaction = payment, .ID_PI_Transaction_Parent = firstCharge, .PaidValue = 100D})
            db.PI_TransactionDetails.InsertOnSubmit(New PI_TransactionDetail With {.ID_PI_Transaction = payment, .ID_PI_Transaction_Parent = secondCharge, .PaidValue = 20D})
            db.SubmitChanges()
        End Using

        Dim history As List(Of BLTransaction) = New BLTransaction().GetTransactionDataHistory(employeeId, payment)

        ' Oldest first, each with what this payment paid on it, not its whole value.
        Assert.Equal({secondCharge, firstCharge}, history.Select(Function(a) a.dbID).ToArray())
        Assert.Equal({20D, 100D}, history.Select(Function(a) CDec(a.dbPaidValue)).ToArray())
        ' Another inspector's view of the payment shows nothing.
        Assert.Empty(New BLTransaction().GetTransactionDataHistory(otherEmployeeId, payment))
    End Sub

End Class
