Imports BralaVex

Partial Public Class BLTransaction

    ''' <summary>
    ''' How GetTransactionData lists an employee's transactions (its showAll argument).
    ''' </summary>
    Public Enum QueryOptions As Byte
        ''' <summary>Transactions of the date range, newest first.</summary>
        OrderDesc = 0
        ''' <summary>Every transaction, whatever its date, newest first.</summary>
        ShowAll = 1
        ''' <summary>Transactions of the date range, oldest first, so running totals add up.</summary>
        OrderAsc = 2
    End Enum

    ''' <summary>
    ''' The charge (account sign -1) booked for a schedule, the oldest when there are several.
    ''' An employeeId above 0 keeps only that inspector's. Nothing when there is none.
    ''' </summary>
    Public Function GetTransactionByEmployee(ByVal scheduleId As Long, ByVal employeeId As Long) As BLTransaction
        Using dc As New BrareVio
            Dim charges = From TR In dc.PI_Transactions
                          Where TR.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso TR.AccountSign = -1
            If employeeId > 0 Then
                charges = charges.Where(Function(TR) TR.EmployeeId_ch_tblemployeebasics = employeeId)
            End If
            Return ToTransactions(charges.OrderBy(Function(TR) TR.TransactionDate)).FirstOrDefault()
        End Using
    End Function

    ''' <summary>
    ''' What a payment settled: the transactions its detail rows pay off, each with the amount
    ''' this payment paid on it (dbPaidValue), oldest first. An employeeId above 0 keeps only
    ''' that inspector's transactions.
    ''' </summary>
    Public Function GetTransactionDataHistory(ByVal employeeId As Long, ByVal transactionId As Long) As List(Of BLTransaction)
        Using dc As New BrareVio
            Dim details = (From TD In dc.PI_TransactionDetails Where TD.ID_PI_Transaction = transactionId
                           Select TD.ID_PI_Transaction_Parent, TD.PaidValue).ToList()
            Dim parentIds = details.Select(Function(d) d.ID_PI_Transaction_Parent).ToList()
            Dim settled = From TR In dc.PI_Transactions Where parentIds.Contains(TR.ID)
            If employeeId > 0 Then
                settled = settled.Where(Function(TR) TR.EmployeeId_ch_tblemployeebasics = employeeId)
            End If
            Dim history As List(Of BLTransaction) = ToTransactions(settled.OrderBy(Function(TR) TR.TransactionDate))
            For Each item As BLTransaction In history
                item.dbPaidValue = details.Where(Function(d) d.ID_PI_Transaction_Parent = item.dbID).Sum(Function(d) d.PaidValue.GetValueOrDefault(0))
            Next
            Return history
        End Using
    End Function

    Private Shared Function ToTransactions(ByVal transactions As IQueryable(Of PI_Transaction)) As List(Of BLTransaction)
        Return transactions.Select(Function(TR) New BLTransaction With {
                                       .dbID = TR.ID,
                                       .dbID_PI_ChecklistExecution = TR.ID_PI_ChecklistExecution,
                                       .dbID_PI_Entity = TR.ID_PI_Entity,
                                       .dbID_PI_TransactionType = TR.ID_PI_TransactionType,
                                       .dbEmployeeId_ch_tblemployeebasics = TR.EmployeeId_ch_tblemployeebasics,
                                       .dbAgendamentorId_DormeVelAgendamentor = TR.AgendamentorId_DormeVelAgendamentor,
                                       .dbDescription = TR.Description,
                                       .dbAccountSign = TR.AccountSign,
                                       .dbCode = TR.Code,
                                       .dbTransactionValue = TR.TransactionValue,
                                       .dbPaidValue = TR.PaidValue,
                                       .BalanceValue = TR.TransactionValue - TR.PaidValue,
                                       .dbDocumentNumber = TR.DocumentNumber,
                                       .dbTransactionDate = TR.TransactionDate,
                                       .dbCreatedDeviceId = TR.CreatedDeviceId,
                                       .dbModifiedDeviceId = TR.ModifiedDeviceId,
                                       .dbCreatedUserId = TR.CreatedUserId,
                                       .dbCreatedDate = TR.CreatedDate,
                                       .dbModifiedUserId = TR.ModifiedUserId,
                                       .dbModifiedDate = TR.ModifiedDate,
                                       .dbID_PI_PaymentMethod = TR.ID_PI_PaymentMethod,
                                       .dbPaymentMethodReference = TR.PaymentMethodReference}).ToList()
    End Function

End Class
