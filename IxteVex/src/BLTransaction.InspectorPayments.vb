' Records inspector payments as transaction rows and links each payment to the transactions it
' settles through detail rows. The cash path saves the incoming payment and spreads its value over
' pending transactions in the order they are returned. Each allocation becomes a detail row
' pointing back to the payment, and any remainder becomes a separate "EP" transaction when the
' account sign is 1. The credit path marks each listed transaction as "IC" and fully paid, saves a
' copy as a new "TC" transaction, and adds a detail row tying the two together. A private helper
' fills and saves an inspection's document header from an accounts document, the invoice address
' establishment and configuration values.
Imports BralaVex
Imports SHLOK.Utilities
Imports System.ServiceModel.Web
Imports PI.TranslationLayer

Partial Public Class BLTransaction
    Inherits BaseBusiness

    ''' <summary>
    ''' Saves the payment, allocates its value to pending transactions, and returns the payment's
    ''' saved ID. When pending transactions exist, messageKey is replaced by a summary of each
    ''' document number and the amount applied to it.
    ''' </summary>
    Public Function UpdateInspectorCashPayment(transactionData As BLTransaction, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long
        Try
            Dim objBrareVio As New BrareVio()
            Dim objTransationsList As New List(Of BLTransaction)
            Dim objTransation As BLTransaction
            Dim sout As String = String.Empty

            'Create Transaction Document to inspector

            'Get the Agendamentorscedules ID
            If (transactionData.dbAgendamentorId_DormeVelAgendamentor > 0) Then
                ' The checklist execution is looked up only when a schedule ID is set and no
                ' execution ID is present yet. Because of the Long? cast, FirstOrDefault yields
                ' Nothing when no row matches.
                If transactionData.dbID_PI_ChecklistExecution Is Nothing Then
                    transactionData.dbID_PI_ChecklistExecution = (From CE In objBrareVio.PI_ChecklistExecutions
                                                                  Where CE.AgendamentorId_DormeVelAgendamentor = transactionData.dbAgendamentorId_DormeVelAgendamentor
                                                                  Select CType(CE.ID, Long?)).FirstOrDefault
                End If
            End If

            ' Update transaction(Create new Transaction )
            If transactionData.dbID > 0 Then
                ' This runs only for a payment that already has an ID, and it runs before the save
                ' below.
                DeletePaymentDetails(transactionData.dbID, lstSelectedTransactionIds, messageKey)
            End If
            ' The returned ID is used to reload the payment, so the checks below read the stored
            ' row rather than the caller's object.
            transactionData.dbID = SaveOrUpdateTransacrions(transactionData, sout)
            ' Create FT transaction

            transactionData = GetTransactionById(transactionData.dbID)
            Dim sPartiallyPaid As String = GetDBString("msg_PartiallyPaid   ", "Partially Paid   ")
            ' Payments coded IC, TC or EP are saved but not allocated. IC and TC are the codes
            ' written by UpdateInspectorCreditPayment, and EP is the code written by the excess
            ' step below.
            If transactionData.dbCode <> "IC" AndAlso transactionData.dbCode <> "TC" AndAlso transactionData.dbCode <> "EP" Then
                'Logic to save FT Details
                If transactionData.dbAccountSign = 1 OrElse lstSelectedTransactionIds.Count > 0 Then
                    ' Allocation follows the order of this list, so earlier entries are settled
                    ' first.
                    objTransationsList = GetPendingPaymentTransactions(transactionData.dbEmployeeId_ch_tblemployeebasics, transactionData.dbCode, lstSelectedTransactionIds)
                    ' TotalPaidvalue holds the part of the payment still left to distribute; it
                    ' shrinks with each allocation.
                    Dim TotalPaidvalue As Decimal = transactionData.dbTransactionValue

                    If objTransationsList.Count > 0 Then
                        ' The message is cleared only when there is something to allocate;
                        ' otherwise it keeps whatever value it already had.
                        messageKey = ""

                        For Each objTransation In objTransationsList
                            If TotalPaidvalue > 0 Then

                                Dim PaidValue As Decimal

                                ' Example: a payment of 100 against balances of 30 and 90. The
                                ' first balance takes 30, leaving 70. The second takes the
                                ' remaining 70 and is left 20 short, so it gets the partial
                                ' prefix. A remaining amount equal to the balance goes to the Else
                                ' branch. A Nothing BalanceValue makes the comparison Nothing,
                                ' which also selects the Else branch.
                                If TotalPaidvalue > objTransation.BalanceValue Then
                                    PaidValue = objTransation.BalanceValue.Value
                                    objTransation.dbPaidValue += PaidValue
                                    TotalPaidvalue -= PaidValue
                                    messageKey = messageKey & objTransation.dbDocumentNumber & "   " & PaidValue.ToString & "; "
                                Else
                                    PaidValue = TotalPaidvalue
                                    objTransation.dbPaidValue += PaidValue
                                    TotalPaidvalue = 0
                                    ' The partial check uses the transaction's own value minus its
                                    ' paid value after this allocation has been added.
                                    If (objTransation.dbTransactionValue - objTransation.dbPaidValue) > 0 Then
                                        messageKey = messageKey & sPartiallyPaid
                                    End If
                                    messageKey = messageKey & objTransation.dbDocumentNumber & "   " & PaidValue.ToString & "; "
                                End If
                                ' The pending transaction is saved before its detail row is built,
                                ' so its ID is available as the parent.
                                objTransation.dbID = SaveOrUpdateTransacrions(objTransation, sout)
                                ' The detail row records the allocated amount, with the pending
                                ' transaction as parent and the payment as dbID_PI_Transaction.
                                Dim objTD As New BLTransactionDetails

                                objTD.dbID = 0
                                objTD.dbID_PI_Transaction_Parent = objTransation.dbID
                                objTD.dbAgendamentorId_DormeVelAgendamentor = objTransation.dbAgendamentorId_DormeVelAgendamentor
                                objTD.dbID_PI_ChecklistExecution = objTransation.dbID_PI_ChecklistExecution
                                objTD.dbID_PI_Transaction = transactionData.dbID
                                objTD.dbCreatedUserId = objTransation.dbCreatedUserId
                                objTD.dbPaidValue = PaidValue
                                objTD.SaveOrUpdateTransacrionDetails(objTD)

                            End If
                        Next
                    End If

                    ' Any leftover is posted as a new EP transaction only when the account sign is
                    ' 1. Example: a payment of 100 against balances totalling 80 creates an EP
                    ' transaction of 20 and appends "Excess Payment: 20" to the message.
                    If transactionData.dbCode <> "EP" AndAlso transactionData.dbAccountSign = 1 AndAlso TotalPaidvalue > 0 Then
                        Dim _transactionDataEx As New BLTransaction()

                        _transactionDataEx.dbID = 0
                        _transactionDataEx.dbEmployeeId_ch_tblemployeebasics = transactionData.dbEmployeeId_ch_tblemployeebasics
                        _transactionDataEx.dbCode = "EP"
                        _transactionDataEx.dbTransactionValue = TotalPaidvalue
                        _transactionDataEx.dbID_PI_PaymentMethod = Nothing
                        _transactionDataEx.dbCreatedUserId = transactionData.dbCreatedUserId
                        _transactionDataEx.dbID = SaveOrUpdateTransacrions(_transactionDataEx, sout)

                        Dim objTD As New BLTransactionDetails

                        objTD.dbID = 0
                        objTD.dbID_PI_Transaction_Parent = _transactionDataEx.dbID
                        ' _transactionDataEx never had its schedule or checklist fields set, so
                        ' these are copied as the new object's defaults.
                        objTD.dbAgendamentorId_DormeVelAgendamentor = _transactionDataEx.dbAgendamentorId_DormeVelAgendamentor
                        objTD.dbID_PI_ChecklistExecution = _transactionDataEx.dbID_PI_ChecklistExecution
                        objTD.dbID_PI_Transaction = transactionData.dbID
                        objTD.dbCreatedUserId = _transactionDataEx.dbCreatedUserId
                        objTD.dbPaidValue = TotalPaidvalue
                        objTD.SaveOrUpdateTransacrionDetails(objTD)

                        messageKey = messageKey & vbCrLf & GetDBString("msgExcessPayment", "Excess Payment: ") & CType(TotalPaidvalue, String)
                        ' Zeroing the leftover makes the line below record the whole payment as
                        ' paid.
                        TotalPaidvalue = 0
                    End If

                    ' A leftover remains only when the excess step did not run. Example: with an
                    ' account sign other than 1, a value of 100 and 60 allocated, the paid value
                    ' becomes 60.
                    transactionData.dbPaidValue = transactionData.dbTransactionValue - TotalPaidvalue
                    ' This second save stores the paid value on the payment itself.
                    transactionData.dbID = SaveOrUpdateTransacrions(transactionData, sout)
                End If


            End If
            ' For IC, TC and EP payments, this is the ID returned by the first save.
            Return transactionData.dbID
        Catch ex As WebFaultException
            ' Web faults pass through without logging, while all other exceptions are logged
            ' before being rethrown.
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Method to create an inspector Credit Payment 
    ''' once the Payment Was made by user using Bank Transfer or Cheque
    ''' </summary>
    ''' <returns>bool value</returns>
    ''' <remarks></remarks>
    Public Function UpdateInspectorCreditPayment(lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
        Try
            ' Each listed transaction is saved twice: first updated in place as IC, then saved
            ' again with dbID 0 as TC. A detail row links the two saves.
            Dim objBrareVio As New BrareVio()

            For Each transactionId As Long In lstTransactionId
                Dim objTransactions = New BLTransaction()

                ' Each ID is reloaded, so the values written below start from the stored row.
                objTransactions = GetTransactionById(transactionId)

                'Get PI_ChecklistExecutions Id
                If (objTransactions.dbAgendamentorId_DormeVelAgendamentor > 0) Then
                    ' This uses the same checklist execution lookup as the cash path, applied to
                    ' the reloaded transaction.
                    If objTransactions.dbID_PI_ChecklistExecution Is Nothing Then
                        objTransactions.dbID_PI_ChecklistExecution = (From CE In objBrareVio.PI_ChecklistExecutions
                                                                      Where CE.AgendamentorId_DormeVelAgendamentor = objTransactions.dbAgendamentorId_DormeVelAgendamentor
                                                                      Select CType(CE.ID, Long?)).FirstOrDefault
                    End If
                End If
                objTransactions.dbCode = "IC"
                objTransactions.dbPaidValue = objTransactions.dbTransactionValue
                objTransactions.dbID = SaveOrUpdateTransacrions(objTransactions, messageKey)

                Dim objTD As New BLTransactionDetails

                objTD.dbID = 0
                ' The IC row's ID must be captured as the parent here, before dbID is reset below.
                objTD.dbID_PI_Transaction_Parent = objTransactions.dbID

                objTransactions.dbCode = "TC"
                ' A dbID of 0 is how new objects are prepared elsewhere in this file, so this save
                ' yields a second transaction with the same values but code TC.
                objTransactions.dbID = 0
                objTransactions.dbPaidValue = objTransactions.dbTransactionValue
                objTransactions.dbID = SaveOrUpdateTransacrions(objTransactions, messageKey)

                objTD.dbAgendamentorId_DormeVelAgendamentor = objTransactions.dbAgendamentorId_DormeVelAgendamentor
                objTD.dbID_PI_ChecklistExecution = objTransactions.dbID_PI_ChecklistExecution
                ' dbID_PI_Transaction now holds the new TC row, while the parent holds the IC row.
                objTD.dbID_PI_Transaction = objTransactions.dbID

                objTD.dbCreatedUserId = objTransactions.dbCreatedUserId
                objTD.dbPaidValue = objTransactions.dbTransactionValue
                objTD.SaveOrUpdateTransacrionDetails(objTD)
            Next
            ' An empty list returns True without saving anything; failures are thrown rather than
            ' reported as False.
            Return True
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reuses the inspection's existing header, or starts a new one with dbId 0. Fields are set and
    ''' saved only when loDocument is given. With no document and no existing header, the method
    ''' returns False; with an existing header, it returns True without saving.
    ''' </summary>
    Private Function SaveDocumentHeader(loginUserId As Integer, scheduleId As Long, scheduleCode As String, transactionCode As String, ByRef errorCode As String, idEstablishment_InvoiceAddress As Long, checkDefaultNIF As Boolean, loDocument As BLAccountsDocument, loConfig As BLConfigurationParameters, inspectionDate As Date?) As Boolean
        Try
            Dim loDocumentHeader = New BLDocumentHeader
            Dim loInvoice = New BLAccountsDocument
            Dim loEstablishmentData = New BLEstablishment
            loDocumentHeader = loDocumentHeader.GetDocumentHeaderByInspectionId(scheduleId)
            If loDocumentHeader Is Nothing Then
                loDocumentHeader = New BLDocumentHeader()
                loDocumentHeader.dbId = 0
            End If

            If loDocument IsNot Nothing Then
                loDocumentHeader.dbDocumentId = loDocument.IdDocument
                loDocumentHeader.dbAgendamentorId_DormeVelAgendamentor = scheduleId
                loDocumentHeader.dbInspectionCode = scheduleCode
                loDocumentHeader.dbDocType = loDocument.InvoiceDocumentType
                loDocumentHeader.dbDocRef = loDocument.CertificationShort
                loDocumentHeader.dbCertificationNumber = loDocument.CertificationNumber
                loDocumentHeader.dbRemoved = False
                loDocumentHeader.dbCreatedUserId = loginUserId
                loDocumentHeader.dbVAT = loDocument.IVAPercentage
                loDocumentHeader.dbNetValue = loDocument.BaseValue
                loDocumentHeader.dbVATValue = loDocument.IVAValue
                loDocumentHeader.dbTotalValue = loDocument.TotalValue
                loDocumentHeader.dbInspectionDate = inspectionDate
                loDocumentHeader.dbInvoiceDate = loDocument.DocumentDate

                'Set Establishment Address fields to Document
                loEstablishmentData = loInvoice.GetClientInformationById(idEstablishment_InvoiceAddress)
                loDocumentHeader.dbClientNIF = loDocument.ClientNIF  'Invoice Client NIF
                loDocumentHeader.dbErp_ClientName = loDocument.ClientName 'Invoice Client Name
                loDocumentHeader.dbClientAddress = loDocument.ClientAddress
                loDocumentHeader.dbLocation = loDocument.ClientLocation
                loDocumentHeader.dbPostalCode = loDocument.ClientPostalCode
                ' Phone, email and ERP codes come from the invoice address establishment, while
                ' NIF, name, address, location and postal code come from the document.
                loDocumentHeader.dbTelephone = loEstablishmentData.dbTelephone 'Invoice Client Phone
                loDocumentHeader.dbEmail = loEstablishmentData.dbEMail
                loDocumentHeader.dbErp_AddressCode = loEstablishmentData.dbErp_AddressCode
                loDocumentHeader.dbErp_ClientCode = loEstablishmentData.dbErp_ClientCode

                'Added for predebit updation
                If transactionCode = "IC" Then
                    loDocumentHeader.dbIsCreditInvoice = True
                Else
                    loDocumentHeader.dbIsCreditInvoice = False
                End If
                Dim loEstablishment As New BLEstablishment()

                'Update default NIF to Document if establishmnt NIF not available
                Dim considerDefaultNIF As Boolean? = If(checkDefaultNIF, loConfig.dbNIFValidation, False)
                considerDefaultNIF = considerDefaultNIF AndAlso loConfig.dbDefaultNIF = loDocumentHeader.dbClientNIF

                ' With the default NIF, a blank establishment is used, so the header's address,
                ' title and country fields come from an empty object. Otherwise the first
                ' establishment found for the invoice address is used; an empty result throws and
                ' ends in the catch below.
                If considerDefaultNIF Then
                    loEstablishment.dbID_PI_Title = Nothing
                    loEstablishment.dbCountryId_DormeVelMastCountry = Nothing
                Else
                    loEstablishment = loEstablishment.GetPIEstablishmentbyId(idEstablishment_InvoiceAddress)(0)
                End If

                If loEstablishment IsNot Nothing Then
                    loDocumentHeader.dbAddresses = loEstablishment.dbAddresses
                    loDocumentHeader.dbID_PI_Title = loEstablishment.dbID_PI_Title
                    loDocumentHeader.dbCountryId_DormeVelMastCountry = loEstablishment.dbCountryId_DormeVelMastCountry

                    loDocumentHeader.dbDoorNo = loEstablishment.dbDoorNo
                    loDocumentHeader.dbFloor = loEstablishment.dbFloor
                    loDocumentHeader.dbBlock = loEstablishment.dbBlock
                    loDocumentHeader.dbObservation = loEstablishment.dbObservation
                End If
                ' The saved ID is written back, so the return value reflects whether the save
                ' produced a positive ID.
                loDocumentHeader.dbId = loDocumentHeader.SaveOrUpdateDocumentHeader(loDocumentHeader)
            End If
            Return loDocumentHeader.dbId > 0

        Catch ex As Exception
            ' Unlike the public methods, failures here are logged and reported as False instead of
            ' being rethrown.
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

End Class
