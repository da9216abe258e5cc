Imports PI.Connector
Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports SHLOK.Utilities.Logger
Imports PI.Utilities.Enums
Imports PI.Utilities.Extensions
Imports PI.TranslationLayer
Imports System.ServiceModel.Web
Imports PI.WordReport

Partial Public Class BLTransaction
    Inherits BaseBusiness
#Region "Private Methods"

    ''' <summary>
    ''' Lists an employee's transactions that still have an open balance, oldest TransactionDate
    ''' first. It leaves out rows whose code equals transactionCode, and it always leaves out IC and
    ''' TC. BalanceValue is the value minus the paid amount. For example, a row of 500 with 200 paid
    ''' comes back with 300, while a row of 500 fully paid is dropped by the balance filter.
    ''' ScheduleNumber is taken from the joined schedule's Code.
    ''' </summary>
    Private Function GetPendingPaymentTransactions(employeeId As Integer, transactionCode As String, lstSelectedTransactionIds As List(Of Long)) As List(Of BLTransaction)

        Try
            Dim dc As New BrareVio

            ' The group join with DefaultIfEmpty is a left join. Transactions without a schedule
            ' are still returned.
            Dim transactions = From TR In dc.PI_Transactions
                               Group Join AG In dc.DormeVelAgendamentors
                               On TR.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                               Into outAgendamentor = Group
                               From outAgendamentorInfo In outAgendamentor.DefaultIfEmpty
                               Where TR.EmployeeId_ch_tblemployeebasics = employeeId _
                                    AndAlso TR.Code <> transactionCode _
                                    AndAlso TR.Code <> "IC" _
                                    AndAlso TR.Code <> "TC" _
                                    AndAlso TR.TransactionValue - TR.PaidValue > 0

            ' Chosen IDs replace the credit-only filter rather than adding to it. An empty list
            ' means credits only (AccountSign -1). The list must not be Nothing.
            If lstSelectedTransactionIds.Count > 0 Then
                ' Contains is translated into a SQL IN test, and the employee, code and balance
                ' filters above still apply. With chosen IDs 5 and 9, a row is returned only if it
                ' is one of those and is still open.
                transactions = From a In transactions Where lstSelectedTransactionIds.Contains(a.TR.ID)
            Else
                ' Without chosen IDs, every open row of this employee with account sign -1 is
                ' listed, whatever schedule it belongs to.
                transactions = From a In transactions Where a.TR.AccountSign = -1
            End If

            ' The query only runs at ToList, so database errors are raised inside the Try and get
            ' logged.
            Return (From a In transactions Order By a.TR.TransactionDate
                    Select New BLTransaction With {.dbID = a.TR.ID,
                                                   .dbID_PI_ChecklistExecution = a.TR.ID_PI_ChecklistExecution,
                                                   .dbID_PI_Entity = a.TR.ID_PI_Entity,
                                                   .dbID_PI_TransactionType = a.TR.ID_PI_TransactionType,
                                                   .dbEmployeeId_ch_tblemployeebasics = a.TR.EmployeeId_ch_tblemployeebasics,
                                                   .dbAgendamentorId_DormeVelAgendamentor = a.TR.AgendamentorId_DormeVelAgendamentor,
                                                   .ScheduleNumber = a.outAgendamentorInfo.Code,
                                                   .dbDescription = a.TR.Description,
                                                   .dbAccountSign = a.TR.AccountSign,
                                                   .dbCode = a.TR.Code,
                                                   .dbTransactionValue = a.TR.TransactionValue,
                                                   .dbPaidValue = a.TR.PaidValue,
                                                   .BalanceValue = a.TR.TransactionValue - a.TR.PaidValue,
                                                   .dbDocumentNumber = a.TR.DocumentNumber,
                                                   .dbTransactionDate = a.TR.TransactionDate,
                                                   .dbCreatedDeviceId = a.TR.CreatedDeviceId,
                                                   .dbModifiedDeviceId = a.TR.ModifiedDeviceId,
                                                   .dbCreatedUserId = a.TR.CreatedUserId,
                                                   .dbCreatedDate = a.TR.CreatedDate,
                                                   .dbModifiedUserId = a.TR.ModifiedUserId,
                                                   .dbModifiedDate = a.TR.ModifiedDate,
                                                   .dbID_PI_PaymentMethod = a.TR.ID_PI_PaymentMethod,
                                                   .dbPaymentMethodReference = a.TR.PaymentMethodReference}).ToList


        Catch fex As WebFaultException
            ' This catch must stay before the general one so web faults pass through without being
            ' logged.
            Throw fex
        Catch ex As Exception
            ' ErrorLog is reached through the Imports of SHLOK.Utilities.Logger, the same logger
            ' the other files call as Logger.ErrorLog.
            ErrorLog(ex)
            ' After logging, the exception goes on to the caller, so no partial list is returned
            ' when the query fails.
            Throw ex
        End Try

    End Function

#End Region


    End Class
