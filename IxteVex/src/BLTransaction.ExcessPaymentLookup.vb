' Finds the excess payment transactions that an employee still has open, in date order, and
' returns them as business objects. The query filters and orders in the database and then copies
' each row into a new BLTransaction along with figures it derives. Web faults pass straight back
' to the caller, and any other error is logged before it is raised again.
Imports System.ServiceModel.Web
Imports BralaVex
Imports SHLOK.Utilities
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Imports System.ComponentModel
Imports SHLOK.Web.Libraries

Partial Public Class BLTransaction
    Inherits BaseBusiness

#Region "Private Methods"

    ''' <summary>
    ''' Uses the caller's data context, so the query runs against whatever connection and
    ''' transaction that context holds. Returns one new BLTransaction for each matching open row.
    ''' </summary>
    Private Function GetExcessPaymentTransactions(ByVal dc As BrareVio,
                                                  ByVal employeeId As Integer) As List(Of BLTransaction)
        Dim excessPaymentTransactions As List(Of BLTransaction)

        Try
            ' Both tables come from the same context, so the join below can run as one database
            ' query.
            Dim dbTableTransactions As Table(Of PI_Transaction) = dc.PI_Transactions
            Dim dbTableAgendamentors As Table(Of DormeVelAgendamentor) = dc.DormeVelAgendamentors

            ' The group join with DefaultIfEmpty is a left join, so a transaction with no matching
            ' schedule row is still returned. Only rows for this employee that have code "EP",
            ' AccountSign 1 and an unpaid remainder are kept. For example, a value of 100 with 30
            ' paid leaves 70, so the row is kept and BalanceValue is 70. With 100 paid the
            ' remainder is 0, so the row is dropped. Results are sorted oldest first, and
            ' PaymentMethod is read through the row's payment method reference.
            excessPaymentTransactions = (From TR In dbTableTransactions
                                         Group Join AG In dbTableAgendamentors On TR.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId Into outAgendamentor = Group
                                         From outAgendamentorInfo In outAgendamentor.DefaultIfEmpty()
                                         Where TR.EmployeeId_ch_tblemployeebasics = employeeId AndAlso
                                               TR.Code = "EP" AndAlso
                                               TR.AccountSign = 1 AndAlso
                                               TR.TransactionValue - TR.PaidValue > 0
                                         Order By TR.TransactionDate).OrderBy(Function(a) a.TR.TransactionDate) _
                                        .Select(Function(a) New BLTransaction With {
                                                    .dbID = a.TR.ID,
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
                                                    .dbPaymentMethodReference = a.TR.PaymentMethodReference,
                                                    .PaymentMethod = a.TR.PI_PaymentMethod.Description
                                                }).ToList()

        Catch ex As WebFaultException
            ' Web faults go back up without being logged, so any status the caller set is kept.
            Throw ex
        Catch ex As Exception
            ' Any other failure is logged first, and the caller still receives the exception.
            Logger.ErrorLog(ex)
            Throw ex
        End Try

        ' An employee with no open excess payments gets an empty list, not Nothing.
        Return excessPaymentTransactions
    End Function

#End Region

End Class
