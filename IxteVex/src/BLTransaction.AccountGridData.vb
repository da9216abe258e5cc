Imports BralaVex

Partial Public Class BLTransaction

    ''' <summary>
    ''' One transaction as stored (values unsigned), or Nothing when the id does not exist.
    ''' </summary>
    Public Function GetTransactionById(ByVal transactionId As Long) As BLTransaction
        ' The Using block disposes the context when the method returns. The returned object has
        ' already been read, so it stays usable afterwards.
        Using dc As New BrareVio
            Dim transaction As BLTransaction = ToTransactions(dc.PI_Transactions.Where(Function(TR) TR.ID = transactionId)).FirstOrDefault()
            If transaction IsNot Nothing Then
                ' ReceivedFileName is fetched by a second query on the same id, and only when the
                ' first query found a row.
                transaction.dbReceivedFileName = (From TR In dc.PI_Transactions Where TR.ID = transactionId Select TR.ReceivedFileName).FirstOrDefault()
            End If
            Return transaction
        End Using
    End Function

    ''' <summary>
    ''' The current account of an employee (0: every employee) for the grid: of one transaction
    ''' type (0: all), within the dates (whole days) unless showAll is QueryOptions.ShowAll, newest
    ''' first or, with QueryOptions.OrderAsc, oldest first. Values are shown signed (a charge
    ''' negative, what was paid on it positive); Runningtot is the row's signed open amount,
    ''' BalanceValue the running balance continued from RunningTotal in the listed order, and
    ''' ActualBalanceValue what is still open on the row. The rows are read at once, so the
    ''' caller's filter and paging run on them in memory.
    ''' </summary>
    Public Function GetTransactionData(ByVal employeeId As Long, ByVal tranactionTypeId As Long, ByVal showAll As Byte, ByVal TransactionFromDate As Date, ByVal TransactionToDate As Date) As IQueryable(Of BLTransaction)
        Using dc As New BrareVio
            Dim query = dc.PI_Transactions.AsQueryable()
            ' An id of 0 or below applies no filter. The same holds for tranactionTypeId on the
            ' next line.
            If employeeId > 0 Then query = query.Where(Function(TR) TR.EmployeeId_ch_tblemployeebasics = employeeId)
            If tranactionTypeId > 0 Then query = query.Where(Function(TR) TR.ID_PI_TransactionType = tranactionTypeId)
            If showAll <> QueryOptions.ShowAll Then
                Dim fromDate As Date = TransactionFromDate.Date
                ' The upper bound is the day after TransactionToDate and is exclusive, and time
                ' parts are dropped. For example, the 5th to the 7th covers the 5th at 00:00 up to
                ' just before the 8th at 00:00, so the whole last day is included.
                Dim toDate As Date = TransactionToDate.Date.AddDays(1)
                query = query.Where(Function(TR) TR.TransactionDate >= fromDate AndAlso TR.TransactionDate < toDate)
            End If
            ' Any showAll value other than OrderAsc sorts newest first. The ID tiebreak fixes the
            ' order of rows that share a date, which keeps the running balance and paging
            ' repeatable.
            If showAll = QueryOptions.OrderAsc Then
                query = query.OrderBy(Function(TR) TR.TransactionDate).ThenBy(Function(TR) TR.ID)
            Else
                query = query.OrderByDescending(Function(TR) TR.TransactionDate).ThenByDescending(Function(TR) TR.ID)
            End If

            ' ToList runs the whole query at once. The employee name and payment method
            ' description are read from related tables in that same query.
            Dim transactions As List(Of BLTransaction) = query.Select(Function(TR) New BLTransaction With {
                                       .dbID = TR.ID,
                                       .dbID_PI_ChecklistExecution = TR.ID_PI_ChecklistExecution,
                                       .dbID_PI_Entity = TR.ID_PI_Entity,
                                       .dbID_PI_TransactionType = TR.ID_PI_TransactionType,
                                       .dbEmployeeId_ch_tblemployeebasics = TR.EmployeeId_ch_tblemployeebasics,
                                       .dbEmployeeName = TR.DormeVelEmployeeBasic.EmployeeName,
                                       .dbAgendamentorId_DormeVelAgendamentor = TR.AgendamentorId_DormeVelAgendamentor,
                                       .dbDescription = TR.Description,
                                       .dbAccountSign = TR.AccountSign,
                                       .dbCode = TR.Code,
                                       .dbTransactionValue = TR.TransactionValue,
                                       .dbPaidValue = TR.PaidValue,
                                       .dbDocumentNumber = TR.DocumentNumber,
                                       .dbTransactionDate = TR.TransactionDate,
                                       .dbCreatedDeviceId = TR.CreatedDeviceId,
                                       .dbModifiedDeviceId = TR.ModifiedDeviceId,
                                       .dbCreatedUserId = TR.CreatedUserId,
                                       .dbCreatedDate = TR.CreatedDate,
                                       .dbModifiedUserId = TR.ModifiedUserId,
                                       .dbModifiedDate = TR.ModifiedDate,
                                       .dbID_PI_PaymentMethod = TR.ID_PI_PaymentMethod,
                                       .PaymentMethod = TR.PI_PaymentMethod.Description,
                                       .dbPaymentMethodReference = TR.PaymentMethodReference,
                                       .dbReceivedFileName = TR.ReceivedFileName}).ToList()

            ' This caches schedule details per schedule id, so each schedule is looked up once
            ' even when many transactions point to it.
            Dim schedules As New Dictionary(Of Long, BLTransaction)
            For Each row As BLTransaction In transactions
                ' These two values and BalanceValue must be computed from the stored unsigned
                ' values before the next two lines overwrite them with signed ones. Example with
                ' value 100 and paid 30: ActualBalanceValue is 70; Runningtot is -100 + 30 = -70
                ' when the sign is -1, and 100 - 30 = 70 when it is 1.
                row.ActualBalanceValue = row.dbTransactionValue - row.dbPaidValue
                row.Runningtot = (row.dbTransactionValue * row.dbAccountSign) + (row.dbPaidValue * (row.dbAccountSign * -1))
                row.BalanceValue = GetBalanceValue(row.dbTransactionValue, row.dbPaidValue, row.dbAccountSign)
                row.dbTransactionValue = GetTransactionValue(row.dbTransactionValue, row.dbAccountSign)
                row.dbPaidValue = GetPaidValue(row.dbPaidValue, row.dbAccountSign)
                ' Two queries run per row. Delete is disabled when the row appears in any detail
                ' row, either as parent or as child.
                row.EnabledDelete = AllowDeleteTransaction(dc, row.dbID)
                ' A null or 0 schedule id leaves all schedule fields unset.
                If row.dbAgendamentorId_DormeVelAgendamentor.GetValueOrDefault(0) > 0 Then
                    Dim scheduleId As Long = row.dbAgendamentorId_DormeVelAgendamentor.Value
                    ' The cache key is the schedule id alone. Later rows with the same schedule
                    ' reuse the contact name found for the first row's entity.
                    If Not schedules.ContainsKey(scheduleId) Then schedules(scheduleId) = GetScheduleDetails(dc, scheduleId, row.dbID_PI_Entity)
                    CopyScheduleDetails(schedules(scheduleId), row)
                End If
            Next
            ' The list is fully in memory, so it outlives the disposed context. Further queries on
            ' the result run as LINQ to Objects.
            Return transactions.AsQueryable()
        End Using
    End Function

    ''' <summary>
    ''' The same rows as GetTransactionData for the Excel export, each with the payments that
    ''' settled it (their document numbers, dates and inspectors, comma separated).
    ''' </summary>
    Private Function GetTransactionDataForExcel(ByVal employeeId As Long, ByVal tranactionTypeId As Long, ByVal showAll As Byte, ByVal TransactionFromDate As Date, ByVal TransactionToDate As Date) As IQueryable(Of BLTransaction)
        ' The result wraps an in-memory list, so enumerating it yields the same objects. The
        ' values set below therefore stay on the returned rows.
        Dim transactions As IQueryable(Of BLTransaction) = GetTransactionData(employeeId, tranactionTypeId, showAll, TransactionFromDate, TransactionToDate)
        For Each row As BLTransaction In transactions
            ' Three more lookups run for each row on top of those already made in
            ' GetTransactionData.
            row.Paidtype = GetExcelDetailsdocno(row.dbID)
            row.PaidDate = GetExcelDetailsTransactionDate(row.dbID)
            row.Paidby = GetExcelDetailsInspector(row.dbID)
        Next
        Return transactions
    End Function

    ''' <summary>
    ''' What the grid shows of a transaction's schedule: its code, price and VAT, the distributor
    ''' (trading company), the contact, the invoice address establishment, the posted invoice and
    ''' the salesman.
    ''' </summary>
    Private Function GetScheduleDetails(ByVal dc As BrareVio, ByVal scheduleId As Long, ByVal entityId As Long?) As BLTransaction
        Dim details As New BLTransaction
        Dim schedule = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                        Select AG.Code, AG.ProjectId, AG.Price, AG.VATPercent, AG.ID_PI_Entity_Distributor, AG.ID_Establishment_InvoiceAddress,
                               AG.DormeVelProjectObject.EstablishmentID, SalesMan = AG.DormeVelEmployeeBasic1.EmployeeName).FirstOrDefault()
        ' An unknown schedule returns an empty object. CopyScheduleDetails then writes default
        ' values into the row.
        If schedule Is Nothing Then Return details
        details.ScheduleNumber = schedule.Code
        details.dbPrice = schedule.Price
        details.dbVATPercent = schedule.VATPercent
        ' A null VAT counts as 0. For example, price 80 with VAT 23 gives 80 * 1.23 = 98.40. With
        ' no price, TotalValue is left unset.
        If schedule.Price.HasValue Then details.TotalValue = Math.Round(schedule.Price.Value * (1 + schedule.VATPercent.GetValueOrDefault(0) / 100), 2)
        details.EmployeeBasic_SalesMan = schedule.SalesMan
        ' entityId comes from the transaction row that first needed this schedule.
        details.ContactName = GetContactName(schedule.ProjectId, schedule.EstablishmentID, entityId)
        details.IsValidDistributor = GetIsDistributorIsValid(schedule.ID_PI_Entity_Distributor)
        details.DistributorEmail = GetDistributorEmail(schedule.ID_PI_Entity_Distributor)
        If schedule.ID_PI_Entity_Distributor.HasValue Then
            ' The trading company is the name of the distributor entity.
            details.TradingCompany = (From EN In dc.PI_Entities Where EN.ID = schedule.ID_PI_Entity_Distributor.Value Select EN.Name).FirstOrDefault()
        End If
        ' These two helpers each open their own context and read only the first checklist
        ' execution of the schedule.
        details.IsDistributorPresent = GetIsDistributorPresent(scheduleId)
        details.IsDistributorEmailedDate = GetIsDistributorSenddateTime(scheduleId)
        If schedule.ID_Establishment_InvoiceAddress.HasValue Then
            Dim invoiceAddress = (From ES In dc.PI_Establishments Where ES.ID = schedule.ID_Establishment_InvoiceAddress.Value
                                  Select ES.NameofEstablishment, ES.Addresses, ES.DoorNo, ES.Floor, ES.Block, ES.Location, ES.PostalCode).FirstOrDefault()
            If invoiceAddress IsNot Nothing Then
                details.InvoiceName = invoiceAddress.NameofEstablishment
                details.Address = invoiceAddress.Addresses
                details.DoorNo = invoiceAddress.DoorNo
                details.Floor = invoiceAddress.Floor
                details.Block = invoiceAddress.Block
                details.Location = invoiceAddress.Location
                details.PostalCode = invoiceAddress.PostalCode
                ' Empty or Nothing parts are skipped. Postal code and location are joined with a
                ' space and trimmed, so the part reads as the location alone when there is no
                ' postal code, and is dropped when both are missing.
                details.InvoiceAddress = String.Join(", ", New String() {invoiceAddress.Addresses, invoiceAddress.DoorNo, invoiceAddress.Floor, invoiceAddress.Block,
                                                                         (invoiceAddress.PostalCode & " " & invoiceAddress.Location).Trim()}.Where(Function(a) Not String.IsNullOrEmpty(a)))
            End If
        End If
        ' Only non-credit documents with PostingStatus "C" count. There is no ordering, so when
        ' several match, which one is returned is up to the database.
        Dim invoice = (From DH In dc.PI_DocumentHeaders
                       Where DH.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso DH.IsCreditInvoice = False AndAlso DH.PostingStatus = "C"
                       Select DH.DocumentId, DH.ERP_SalesOrderNumber).FirstOrDefault()
        If invoice IsNot Nothing Then
            details.IsInvoiced = True
            details.InvoiceNumber = invoice.DocumentId
            details.ERP_SalesOrderNumber = invoice.ERP_SalesOrderNumber
        End If
        ' IsInvoiced stays False when no matching document exists.
        Return details
    End Function

    ''' <summary>
    ''' The cached details object is shared by every row of a schedule, so its values are copied
    ''' into each row. Any new field set in GetScheduleDetails has to be copied here too, or the
    ''' grid will not show it.
    ''' </summary>
    Private Shared Sub CopyScheduleDetails(ByVal details As BLTransaction, ByVal row As BLTransaction)
        row.ScheduleNumber = details.ScheduleNumber
        row.dbPrice = details.dbPrice
        row.dbVATPercent = details.dbVATPercent
        row.TotalValue = details.TotalValue
        row.EmployeeBasic_SalesMan = details.EmployeeBasic_SalesMan
        row.ContactName = details.ContactName
        row.IsValidDistributor = details.IsValidDistributor
        row.DistributorEmail = details.DistributorEmail
        row.TradingCompany = details.TradingCompany
        row.IsDistributorPresent = details.IsDistributorPresent
        row.IsDistributorEmailedDate = details.IsDistributorEmailedDate
        row.InvoiceName = details.InvoiceName
        row.InvoiceAddress = details.InvoiceAddress
        row.Address = details.Address
        row.DoorNo = details.DoorNo
        row.Floor = details.Floor
        row.Block = details.Block
        row.Location = details.Location
        row.PostalCode = details.PostalCode
        row.IsInvoiced = details.IsInvoiced
        row.InvoiceNumber = details.InvoiceNumber
        row.ERP_SalesOrderNumber = details.ERP_SalesOrderNumber
    End Sub

End Class
