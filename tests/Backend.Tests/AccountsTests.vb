Imports BralaVex
Imports IxteVex
Imports Xunit

''' <summary>
''' The inspectors' current account (BLTransaction) through the data layer and the SQL Server
''' stand-in (DatabaseFixture).
''' </summary>
<Collection("Database")>
Public Class AccountsTests

    ''' <summary>
    ''' xUnit passes in the shared fixture of the "Database" collection, so the database is set up
    ''' before any test here runs; tests in one collection do not run in parallel with each other.
    ''' The parameter is only requested and is not kept.
    ''' </summary>
    Public Sub New(database As DatabaseFixture)
    End Sub

    ''' <summary>
    ''' Each call adds a new employee row and returns the EmployeeId that SubmitChanges fills in.
    ''' Two calls give two separate inspectors.
    ''' </summary>
    Private Shared Function AddInspector() As Integer
        Using db As New BrareVio
            Dim row As New DormeVelEmployeeBasic With {.EmployeeName = "Account inspector", .EmailId = "account@localhost"}
            db.DormeVelEmployeeBasics.InsertOnSubmit(row)
            db.SubmitChanges()
            Return row.EmployeeId
        End Using
    End Function

    ''' <summary>
    ''' Each call creates its own PI_TransactionType with the given code and sign, so every row's
    ''' type id and AccountSign always agree. The document number is the code plus the day of the
    ''' month, so the first charge gets "IP5".
    ''' </summary>
    Private Shared Function AddTransaction(employeeId As Integer, sign As Short, code As String, value As Decimal, paid As Decimal, day As Date) As Long
        Using db As New BrareVio
            Dim type As New PI_TransactionType With {.Code = code, .Description = code, .AccountSign = sign}
            db.PI_TransactionTypes.InsertOnSubmit(type)
            ' The type is submitted first so that type.ID is filled in before the transaction row
            ' refers to it.
            db.SubmitChanges()
            Dim row As New PI_Transaction With {.EmployeeId_ch_tblemployeebasics = employeeId, .ID_PI_TransactionType = type.ID, .AccountSign = sign,
                                                .Code = code, .TransactionValue = value, .PaidValue = paid, .TransactionDate = day, .DocumentNumber = code & day.Day, .Description = code}
            db.PI_Transactions.InsertOnSubmit(row)
            db.SubmitChanges()
            Return row.ID
        End Using
    End Function

    <Fact>
    Public Sub CurrentAccount_ListsTheInspectorsPeriodOldestFirstWithSignedValuesAndARunningBalance()
        Dim employeeId As Integer = AddInspector()
        Dim firstCharge As Long = AddTransaction(employeeId, -1, "IP", 100D, 0D, New Date(2024, 1, 5))
        Dim secondCharge As Long = AddTransaction(employeeId, -1, "IP", 50D, 20D, New Date(2024, 1, 10))
        ' On the last day of the period, in the afternoon: the period runs to the end of that day.
        Dim payment As Long = AddTransaction(employeeId, 1, "CP", 20D, 20D, New Date(2024, 1, 31, 15, 0, 0))
        ' This charge is the day after the period ends. It is missing from the list but still
        ' counts in the balance at the end.
        AddTransaction(employeeId, -1, "IP", 70D, 0D, New Date(2024, 2, 1))
        ' This charge belongs to a second inspector and falls inside the period. It must not show
        ' up anywhere in the first inspector's account.
        AddTransaction(AddInspector(), -1, "IP", 40D, 0D, New Date(2024, 1, 6))

        Dim balance As Decimal
        ' balance is passed ByRef and is filled in alongside the returned list.
        Dim account As List(Of BLTransaction) = New BLTransaction().GetTransaction(employeeId, 0, New Date(2024, 1, 1), New Date(2024, 1, 31), balance)

        ' The three rows inside the period come back in date order. The payment, stamped 15:00 on
        ' the last day, is still included.
        Assert.Equal({firstCharge, secondCharge, payment}, account.Select(Function(a) a.dbID).ToArray())
        ' A charge shows negative and what was paid on it positive; the balance runs down the list.
        Assert.Equal({-100D, -50D, 20D}, account.Select(Function(a) a.dbTransactionValue).ToArray())
        Assert.Equal({0D, 20D, -20D}, account.Select(Function(a) a.dbPaidValue).ToArray())
        ' Each running balance is the previous balance plus the signed value plus the signed paid
        ' amount: -100, then -100 - 50 + 20 = -130, then -130 + 20 - 20 = -130.
        Assert.Equal({-100D, -130D, -130D}, account.Select(Function(a) a.BalanceValue.Value).ToArray())
        ' The actual balance is what is still open on each row: 100 - 0, 50 - 20, and 20 - 20.
        Assert.Equal({100D, 30D, 0D}, account.Select(Function(a) a.ActualBalanceValue.Value).ToArray())
        ' What the inspector still owes on all his charges, whatever their date.
        Assert.Equal(200D, balance)
    End Sub

    <Fact>
    Public Sub Delegations_OfAnEmployeeAreTheClientAddressesHeIsABranchUserOf()
        Dim employeeId As Integer = AddInspector()
        Dim clientId, headOffice, branch As Integer
        Using db As New BrareVio
            Dim country As New DormeVelMastCountry With {.Description = "Portugal"}
            Dim client As New DormeVelClientBasic With {.ClientName = "Delegations client"}
            db.DormeVelMastCountries.InsertOnSubmit(country)
            db.DormeVelClientBasics.InsertOnSubmit(client)
            db.SubmitChanges()
            clientId = client.ClientID
            ' Both addresses share the client and country. Only "Head office" is marked as the
            ' main address.
            Dim addresses = {"Head office", "Branch"}.Select(Function(a) New DormeVelClientAddress With {.ClientId = clientId, .Address = a, .CodigpoPostal = "1000-001",
                                                                                                    .CountryId = country.CountryId, .IsMainAddress = (a = "Head office")}).ToList()
            db.DormeVelClientAddresses.InsertAllOnSubmit(addresses)
            db.SubmitChanges()
            headOffice = addresses(0).ClientAddressId
            branch = addresses(1).ClientAddressId
            ' The employee is made a branch user of the branch address only.
            db.CompanyBranchUsers.InsertOnSubmit(New CompanyBranchUser With {.EmployeeId_DormeVelEmployeeBasics = employeeId, .ClientAddressId_DormeVelClientAddress = branch})
            db.SubmitChanges()
        End Using

        Dim count As Integer
        ' Asked with the employee id, the method returns only the address he is a branch user of,
        ' and sets count to 1.
        Dim ofEmployee = New BLClientAddress().GetDelegationAdressPagingData(clientId, employeeId, 0, 10, count, String.Empty)
        Assert.Equal({branch}, ofEmployee.Select(Function(a) CInt(a.dbClientAddressId)).ToArray())
        Assert.Equal(1, count)
        ' Asked with employee id 0, the method returns all of the client's addresses, so count is
        ' 2.
        Dim all = New BLClientAddress().GetDelegationAdressPagingData(clientId, 0, 0, 10, count, String.Empty)
        ' Both sides are sorted before the comparison, so the check does not depend on the order
        ' the method returns.
        Assert.Equal({branch, headOffice}.OrderBy(Function(a) a), all.Select(Function(a) CInt(a.dbClientAddressId)).OrderBy(Function(a) a))
        Assert.Equal(2, count)
    End Sub

End Class
