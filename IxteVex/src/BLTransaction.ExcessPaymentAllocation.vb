' Allocates an employee's excess-payment transactions against their pending transactions,
' recording each allocation and building a text summary in messageKey. Each excess payment's
' balance is spent on the pending list in order until either runs out. Every payment updates the
' pending transaction's paid value, saves it, and then saves a detail record that links it to the
' excess payment. The excess payment is then saved with the amount it used.
Imports PI.Business
Imports BralaVex
Imports System.Linq
Imports WELMERIA.Utilities
Imports System.Data.Linq.SqlClient
Imports System.ServiceModel.Web

Partial Public Class BLTransaction
    Inherits BaseBusiness

#Region "Get methods"
    ''' <summary>
    ''' messageKey is appended to rather than reset. Each payment adds a line with the document
    ''' number, a tab and the amount. Returns True once the loops finish.
    ''' </summary>
    Public Function AllocateInspectorExcessPayment(ByVal employeeId As Integer, ByVal lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean
        Try
            'Get the transactions from database to save 
            Dim _objData As New BrareVio

            Dim lstUpdateDBEP As New List(Of BLTransaction)

            Dim lstUpdateDBPending As New List(Of BLTransaction)

            Dim paymentValue As Decimal

            Dim excessValue As Decimal

            Dim strResult As String = String.Empty

            Dim msg_partiallyPaid As String = GetDBString("msg_PartiallyPaid   ", "Partially Paid   ")
            'get transaction to assign excess payment
            lstUpdateDBEP = GetExcessPaymentTransactions(_objData, employeeId)

            For Each copyEPValueTransactio As BLTransaction In lstUpdateDBEP
                'Set the EP Value to allocate
                excessValue = CType(copyEPValueTransactio.BalanceValue, Decimal)
                'get pending transactions
                lstUpdateDBPending = GetPendingPaymentTransactions(employeeId, "EP", lstSelectedTransactionIds)
                ' Once nothing is pending, the loop ends and any remaining excess payments are not
                ' changed or saved.
                If lstUpdateDBPending.Count <= 0 Then
                    Exit For
                End If

                For Each item As BLTransaction In lstUpdateDBPending
                    ' With 100 excess against balances 60 and 70, the first is paid 60 in full,
                    ' leaving 40. The second then takes the Else branch and is paid 40. An excess
                    ' exactly equal to a balance also goes to the Else branch.
                    If excessValue > item.BalanceValue Then
                        paymentValue = CType(item.BalanceValue, Decimal)
                        item.dbPaidValue = item.dbPaidValue + paymentValue
                        excessValue = excessValue - paymentValue
                        messageKey = messageKey + String.Concat(item.dbDocumentNumber, vbTab, paymentValue.ToString(), vbLf)
                    Else ' amount less than or equal to pending
                        paymentValue = excessValue
                        item.dbPaidValue = item.dbPaidValue + paymentValue
                        ' A partially-paid line is added only when the transaction value still
                        ' exceeds the accumulated paid value.
                        If (item.dbTransactionValue - item.dbPaidValue) > 0 Then
                            messageKey = messageKey + String.Concat(msg_partiallyPaid, copyEPValueTransactio.dbDocumentNumber, vbLf)
                        End If
                        messageKey = messageKey + String.Concat(item.dbDocumentNumber, vbTab, paymentValue.ToString(), vbLf)

                        excessValue = 0
                    End If
                    ' Saved before the detail is built because the detail's parent id uses the
                    ' dbID returned here.
                    item.dbID = SaveOrUpdateTransacrions(item, strResult)

                    Dim objTransactionDetail = New BLTransactionDetails With {.dbID = 0, _
                                                           .dbID_PI_Transaction_Parent = item.dbID,
                     .dbAgendamentorId_DormeVelAgendamentor = item.dbAgendamentorId_DormeVelAgendamentor,
                     .dbID_PI_ChecklistExecution = item.dbID_PI_ChecklistExecution,
                     .dbID_PI_Transaction = copyEPValueTransactio.dbID, _
                     .dbCreatedUserId = item.dbCreatedUserId, _
                     .dbPaidValue = paymentValue
                                                      }

                    objTransactionDetail.SaveOrUpdateTransacrionDetails(objTransactionDetail)
                    ' Stops at the first pending transaction that exhausts the excess.
                    If excessValue = 0 Then
                        Exit For
                    End If


                Next
                ' For a value of 100 with 20 left unallocated, the paid value becomes 80.
                copyEPValueTransactio.dbPaidValue = copyEPValueTransactio.dbTransactionValue - excessValue
                copyEPValueTransactio.dbID = SaveOrUpdateTransacrions(copyEPValueTransactio, strResult)
                excessValue = 0
            Next

            Return True
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            ' Only exceptions other than WebFaultException are logged before being rethrown.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function


#End Region

End Class
