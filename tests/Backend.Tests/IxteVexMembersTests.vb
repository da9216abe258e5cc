Imports BralaVex
Imports IxteVex
Imports Xunit

''' <summary>
''' Members the business layer called on its own types but lacked,
''' through the data layer and the SQL Server stand-in (DatabaseFixture).
''' </summary>
<Collection("Database")>
Public Class IxteVexMembersTests

    ''' <summary>
    ''' Taking the fixture makes xUnit prepare the shared database before these tests run. Nothing
    ''' from it is kept.
    ''' </summary>
    Public Sub New(database As DatabaseFixture)
    End Sub

    ''' <summary>Stores an inspector (employee) and returns its id.</summary>
    Private Shared Function AddInspector() As Integer
        ' Every call stores a new employee with the same name and email, so callers tell
        ' inspectors apart only by the returned id. That id is available after SubmitChanges.
        Using db As New BrareVio
            Dim row As New DormeVelEmployeeBasic With {.EmployeeName = "Inspector", .EmailId = "inspector@localhost"}
            db.DormeVelEmployeeBasics.InsertOnSubmit(row)
            db.SubmitChanges()
            Return row.EmployeeId
        End Using
    End Function

    ''' <summary>Stores a transaction row (with a transaction type of its code) and returns its id.</summary>
    Private Shared Function AddTransaction(employeeId As Integer, sign As Short, code As String, value As Decimal, day As Date) As Long
        ' Each call creates its own transaction type, even when the code repeats. The type is
        ' submitted first because the transaction needs its generated ID.
        Using db As New BrareVio
            Dim type As New PI_TransactionType With {.Code = code, .Description = code, .AccountSign = sign}
            db.PI_TransactionTypes.InsertOnSubmit(type)
            db.SubmitChanges()
            ' The transaction copies the sign and code of its type and starts with nothing paid.
            ' Its document number and description are derived from the code and value.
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
        ' Two charges with sign -1 are created. The second is dated earlier than the first, so
        ' date order differs from insertion order.
        Dim firstCharge As Long = AddTransaction(employeeId, -1, "IP", 100D, New Date(2024, 1, 10))
        Dim secondCharge As Long = AddTransaction(employeeId, -1, "IP", 50D, New Date(2024, 1, 5))
        ' The payment of 120 is split in the detail rows below as 100 on the first charge and 20
        ' on the second, and 100 + 20 = 120.
        Dim payment As Long = AddTransaction(employeeId, 1, "CP", 120D, New Date(2024, 2, 1))
        Using db As New BrareVio
            db.PI_TransactionDetails.InsertOnSubmit(New PI_TransactionDetail With {.ID_PI_Transaction = payment, .ID_PI_Transaction_Parent = firstCharge, .PaidValue = 100D})
            db.PI_TransactionDetails.InsertOnSubmit(New PI_TransactionDetail With {.ID_PI_Transaction = payment, .ID_PI_Transaction_Parent = secondCharge, .PaidValue = 20D})
            db.SubmitChanges()
        End Using

        ' The history is requested for the inspector and the payment, and is built from the
        ' payment's detail rows.
        Dim history As List(Of BLTransaction) = New BLTransaction().GetTransactionDataHistory(employeeId, payment)

        ' Oldest first, each with what this payment paid on it, not its whole value.
        Assert.Equal({secondCharge, firstCharge}, history.Select(Function(a) a.dbID).ToArray())
        ' The expected amounts are 20 and 100 from the detail rows, not the charges' own values of
        ' 50 and 100.
        Assert.Equal({20D, 100D}, history.Select(Function(a) CDec(a.dbPaidValue)).ToArray())
        ' Another inspector's view of the payment shows nothing.
        Assert.Empty(New BLTransaction().GetTransactionDataHistory(otherEmployeeId, payment))
    End Sub

    ' A password long enough that its encrypted characters pass code 255, for any key the encryption draws.
    <Fact>
    Public Sub PasswordChange_APasswordOfThirtyCharacters_IsSetAndOpensTheLogin()
        ' The employee is inserted with a fixed id so that the password calls below can name it
        ' directly.
        Scalar("INSERT INTO DormeVelEmployeeBasics (EmployeeId, EmployeeName, UserName, EmailId, RelGestAccess, IsTecnico, IsActive, MaximumCarga) " &
               "VALUES (9700, 'LongPassword', 'LongPassword', 'longo@localhost', 0, 1, 1, 0)")
        Dim password As String = "muito comprida para entrar no"
        Dim service As New CH.ProInspectorJson()
        ' The call is expected to return the password it stored. Logging in with that password
        ' must succeed, and a password differing only in its last character must fail.
        Assert.Equal(password, service.ReGeneratePassword(9700, 0, 0, password, 0))
        Assert.True(service.ValidateLogin("LongPassword", password).IsValid)
        Assert.False(service.ValidateLogin("LongPassword", "muito comprida para entrar na").IsValid)
    End Sub

    <Fact>
    Public Sub SentMessages_SearchedInTheMessageText_FindTheMessageWhoseTextHasIt()
        Dim sender As Integer = AddInspector()
        Dim recipient As Integer = AddInspector()
        ' The message is stored in group 9701, and the recipient below is a member of that group.
        ' The search then has to match text inside the message body.
        Insert("INSERT INTO DormeVelTranInternalMessages (GroupId, Subject, Message, MessageTime, SenderId, IsSenderDelete) VALUES (9701, 'Visita', 'Levar o extintor de reserva', GETDATE(), @p0, 0)", sender)
        Insert("INSERT INTO DormeVelTranGroupMembers (GroupId, EmployeeId, MessageStatus, IsMessageRead, IsReceiverDelete) VALUES (9701, @p0, 'N', 0, 0)", recipient)

        ' Searching the sender's messages for a word in the body finds exactly that group, while a
        ' word absent from the text finds nothing.
        Dim found As List(Of BLFilterInternalMessage) = New BLFilterSentMessage().FilteredSentMessage(False, False, True, 0, 0, "0", "extintor", sender)
        Assert.Equal(9701, found.Single().dbGroupId.Value)
        Assert.Empty(New BLFilterSentMessage().FilteredSentMessage(False, False, True, 0, 0, "0", "relatorio", sender))
    End Sub

End Class
