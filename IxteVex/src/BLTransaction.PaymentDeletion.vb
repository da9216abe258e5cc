' Deletes a payment by reversing its allocations and answers balance and paging queries over
' transactions. DeletePayment hands the payment's id to DeletePaymentDetails. For each detail row,
' that method lowers the paid value on the parent transaction, saves the parent, adds a line to
' messageKey and deletes the detail. DeletePayment then deletes the payment transaction itself.
' The balance methods sum value minus paid over open transactions, and the paging method slices
' the history query while reporting its full count.
Imports System.Linq.Expressions
Imports BralaVex
Imports System.ServiceModel.Web
Imports System.Web
Imports SHLOK.Utilities
Imports PI.WordReport
Imports System.Data.Linq

Partial Public Class BLTransaction
    Inherits BaseBusiness

#Region "Methods"


#Region "Get Method"

#Region "Delete Methods"

    Public Function DeletePayment(ByVal transactionId As Long, ByRef messageKey As String) As Boolean

        Try
            Dim objBLTransaction As New BLTransaction
            Dim objBLTransactionDetail As BLTransactionDetails

            objBLTransaction = objBLTransaction.GetTransactionById(transactionId)

            Dim selectedTransactionIds As New List(Of Long)

            ' The details are reversed and removed before the payment row itself is deleted here;
            ' messageKey comes back holding one line per reversed parent.
            Me.DeletePaymentDetails(transactionId, selectedTransactionIds, messageKey)

            Dim objDLTransaction As New BralaVex.DLTransaction
            ' Returns True when the data layer's delete call returns anything other than zero.
            Return objDLTransaction.DeletesTransaction(transactionId) <> 0

        Catch fault As WebFaultException
            Throw fault
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function

    Private Function DeletePaymentDetails(ByVal transactionId As Long, ByRef lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean

        Try

            Dim objBLTransaction As BLTransaction
            Dim objBLTransactionDetail As New BLTransactionDetails
            Dim result As Boolean
            Dim paymentId As String = ""
            Dim transationDetails As New List(Of BLTransactionDetails)

            ' A zero or negative id skips all work and leaves messageKey exactly as the caller
            ' passed it.
            If transactionId > 0 Then
                'get transaction details by transaction id
                transationDetails = objBLTransactionDetail.GetAllTransactionDetailsByTransactionId(transactionId)
                messageKey = String.Empty

                For Each transDetail As BLTransactionDetails In transationDetails

                    objBLTransaction = New BLTransaction

                    ' The parent id is added to the list even when the parent can't be loaded
                    ' below, so the caller sees every parent the details pointed at.
                    lstSelectedTransactionIds.Add(transDetail.dbID_PI_Transaction_Parent)

                    'get transaction by transaction id 
                    objBLTransaction = objBLTransaction.GetTransactionById(transDetail.dbID_PI_Transaction_Parent)

                    ' When the parent is missing, its paid value and the message are skipped, but
                    ' the detail row is still deleted.
                    If Not (objBLTransaction Is Nothing) Then

                        messageKey = messageKey & objBLTransaction.dbDocumentNumber & vbTab & transDetail.dbPaidValue.ToString & vbNewLine
                        ' Example: a parent with 500 paid and a detail of 200 ends with 300 paid,
                        ' and messageKey gains "documentNumber<Tab>200" plus a newline.
                        objBLTransaction.dbPaidValue -= transDetail.dbPaidValue


                        objBLTransaction.dbID = Me.SaveOrUpdateTransacrions(objBLTransaction, paymentId)

                    End If

                    'Delete Transaction Detail record             
                    result = (objBLTransactionDetail.DeletesTransactionDetails(transDetail.dbID) <> 0)

                Next

            End If

        Catch fault As WebFaultException
            Throw fault
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function

#End Region


    Public Function GetInsectionBalance(ByVal scheduleId As Long, ByVal entityId As Long) As Decimal

        Try

            Dim objDataContext As New BrareVio

            'calculate total
            Dim tableTransaction = objDataContext.PI_Transactions

            ' Only rows with money still owing are kept, so a transaction of 1000 with 400 paid
            ' adds 600, while a fully paid one adds nothing.
            Dim openTransactions = From TR In tableTransaction
                           Where (TR.TransactionValue - TR.PaidValue > 0) _
                           AndAlso TR.AgendamentorId_DormeVelAgendamentor = scheduleId _
                           AndAlso TR.Code <> "RI" _
                           AndAlso TR.Code <> "TC"

            ' Summing as Decimal? lets LINQ to SQL return Nothing for an empty set instead of
            ' throwing, and the check below turns that into 0.
            Dim results = openTransactions.Select(Function(TR) CType(TR.TransactionValue - TR.PaidValue, Decimal?)).Sum()

            If results Is Nothing Then

                results = 0

            End If

            Return results

        Catch fault As WebFaultException
            Throw fault
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Public Function GetInspectorCashBalance(ByVal employeeId As Long, ByVal transactionId As Long) As Decimal

        Try
            Dim objDataContext As New BrareVio
            Dim tableTransaction = objDataContext.PI_Transactions

            Dim prTransaction = From TR In tableTransaction
                           Where (TR.TransactionValue - TR.PaidValue > 0) AndAlso (TR.EmployeeId_ch_tblemployeebasics = employeeId) AndAlso (TR.Code = "IP") Select TR


            ' Outstanding amount on this employee's IP transactions, with an empty set yielding
            ' Nothing.
            Dim results = prTransaction.Select(Function(TR) CType(TR.TransactionValue - TR.PaidValue, Decimal?)).Sum()

            If results Is Nothing Then results = 0

            If (transactionId > 0) Then

                Dim tableTransactionDetail = objDataContext.PI_TransactionDetails

                Dim prTransactionDetail = From TRD In tableTransactionDetail
                                          Where TRD.ID_PI_Transaction = transactionId

                ' Adds what the given transaction's details have already paid to the outstanding
                ' total, e.g. 600 outstanding plus 150 in details gives 750.
                Dim resultsTransactionDetails = prTransactionDetail.Sum(Function(TRD) TRD.PaidValue)

                If resultsTransactionDetails Is Nothing Then resultsTransactionDetails = 0
                
                results += resultsTransactionDetails

            End If

            Return results

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Public Function GetPagingTransactionHistory(ByVal employeeId As Long, ByVal transactionId As Long, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As Object

        Dim prTransactionHistory = Me.GetTransactionDataHistory(employeeId, transactionId)
        Dim lstTransactionHistory = (From transactionHistory In prTransactionHistory
                                    Select transactionHistory
                                    ).Skip(pageIndex).Take(pageSize).ToList

        ' Count runs over the unpaged query, so recordCount is the total row count rather than the
        ' size of this page.
        recordCount = prTransactionHistory.Count

        Return lstTransactionHistory
    End Function

#End Region

#End Region

End Class
