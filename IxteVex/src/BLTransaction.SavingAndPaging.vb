Imports BralaVex
Imports PI.Connector
Imports TaskManager

Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.Web
Imports System.Data.Linq
Imports System.Data.Objects
Imports IxteVex.SupplierManagementEnums
Imports System.Dynamic
Imports System.Data.Linq.SqlClient
Imports PI.WordReport
Imports SHLOK.Utilities
Imports PI.Utilities
Imports IxteVex.CompanyExpenseManagementEnums
Imports IxteVex.UserTransactionEnum
Imports PI.Logging
Imports SHLOK.Notifications
Imports System.Web
Imports System.ServiceModel.Activation
Imports System.Linq.Dynamic.Core
Partial Public Class BLTransaction
    Inherits BaseBusiness
    ''' <summary>
    ''' Builds a PI_Transaction row from pTransaction and returns whatever
    ''' DLTransaction.SaveOrUpdate returns. DeletePaymentDetails stores that value back into dbID. A
    ''' dbID of 0 is treated as a new record: it may get a generated document number, and messageKey
    ''' becomes "Added". Any other dbID keeps the caller's document number, and messageKey becomes
    ''' "Updated". The caller's object is also changed: zero links become Nothing, and an empty
    ''' description is filled in.
    ''' </summary>
    Public Function SaveOrUpdateTransacrions(ByVal pTransaction As BLTransaction, ByRef messageKey As String) As Long
        Try

            Dim context As New BrareVio()
            Dim obj As New BralaVex.PI_Transaction()
            Dim objTransactionType As New PI_TransactionType()
            Dim deviceIdentityId As Long?
            Dim docNoManager As BLDocNoManager
            ' A schedule id of 0 means no schedule, so it is stored as Nothing rather than as 0.
            If pTransaction.dbAgendamentorId_DormeVelAgendamentor = 0 Then
                pTransaction.dbAgendamentorId_DormeVelAgendamentor = Nothing
            End If
            If pTransaction.dbID_PI_ChecklistExecution = 0 Then
                pTransaction.dbID_PI_ChecklistExecution = Nothing
            End If
            ' When a schedule is given but no checklist execution, the first execution of that
            ' schedule is linked. The link stays Nothing when the schedule has none.
            If pTransaction.dbAgendamentorId_DormeVelAgendamentor > 0 Then
                If pTransaction.dbID_PI_ChecklistExecution Is Nothing Then
                    pTransaction.dbID_PI_ChecklistExecution = (From CE In context.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = pTransaction.dbAgendamentorId_DormeVelAgendamentor Select CType(CE.ID, Long?)).FirstOrDefault
                End If
            End If

            ' The transaction type is found by matching its Code to dbCode. If several types share
            ' a code, only the first is used.
            objTransactionType = (From a In context.PI_TransactionTypes Where a.Code = pTransaction.dbCode Select a).FirstOrDefault

            If objTransactionType Is Nothing Then

                ' A code with no matching type stops the save here, before anything is written.
                Throw ExceptionContainer.PIException(GetDBString("msg_CurrentAccountTransactionTypeEmpty", "Please configure the Current account Transaction Types"), "SaveOrUpdateTransacrions")
            End If

            obj.Code = pTransaction.dbCode
            If objTransactionType IsNot Nothing Then
                obj.ID_PI_TransactionType = objTransactionType.ID
                ' The sign always comes from the type, so any dbAccountSign the caller set is
                ' ignored on save.
                obj.AccountSign = objTransactionType.AccountSign
                ' The type's description is used only when the caller left dbDescription empty.
                If String.IsNullOrEmpty(pTransaction.dbDescription) Then
                    pTransaction.dbDescription = objTransactionType.Description
                End If
            End If
            obj.ID = pTransaction.dbID
            obj.ID_PI_ChecklistExecution = pTransaction.dbID_PI_ChecklistExecution
            obj.AgendamentorId_DormeVelAgendamentor = pTransaction.dbAgendamentorId_DormeVelAgendamentor
            obj.ID_PI_Entity = pTransaction.dbID_PI_Entity
            obj.EmployeeId_ch_tblemployeebasics = pTransaction.dbEmployeeId_ch_tblemployeebasics
            obj.Description = pTransaction.dbDescription
            obj.TransactionValue = pTransaction.dbTransactionValue
            obj.PaidValue = pTransaction.dbPaidValue
            obj.ID_PI_PaymentMethod = pTransaction.dbID_PI_PaymentMethod
            obj.PaymentMethodReference = pTransaction.dbPaymentMethodReference
            obj.ReceivedFileName = pTransaction.dbReceivedFileName
            ' The device is looked up by DeviceUDID. An unknown UDID leaves the created or
            ' modified device id as Nothing.
            deviceIdentityId = (From a In context.PI_DeviceInfos Where a.DeviceID = pTransaction.DeviceUDID Select CType(a.ID, Long?)).FirstOrDefault
            docNoManager = New BLDocNoManager
            If obj.ID = 0 Then
                ' A new record gets a generated number only when its type points to a
                ' document-number manager with an id above 0. Otherwise the number is an empty
                ' string.
                If objTransactionType.ID_DocNoManager.HasValue Then

                    If objTransactionType.ID_DocNoManager > 0 Then
                        Dim docType As String = String.Empty
                        docType = docNoManager.GetDocNoManager(objTransactionType.ID_DocNoManager.Value).dbDocumentType
                        If pTransaction.dbAgendamentorId_DormeVelAgendamentor IsNot Nothing Then
                            ' With a schedule, the number is based on the project's creation date,
                            ' the schedule date and the service type. If no row is found or either
                            ' date is missing, no number is assigned here.
                            Dim objAG = (From AG In context.DormeVelAgendamentors Join PB In context.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId Where (AG.AgendamentorId = pTransaction.dbAgendamentorId_DormeVelAgendamentor) Select PB.CreationDate, AG.ScheduleDate, PB.PIServiceTypeID).FirstOrDefault
                            If objAG IsNot Nothing Then
                                If (objAG.CreationDate.HasValue AndAlso objAG.ScheduleDate.HasValue) Then
                                    obj.DocumentNumber = docNoManager.GetDocumentNoBasedOnYear(docType, 0, objAG.CreationDate.Value, objAG.ScheduleDate.Value, objAG.PIServiceTypeID.GetValueOrDefault(0), Nothing, Nothing)
                                End If
                            End If
                        Else
                            ' Without a schedule, today's date is passed as both dates and the
                            ' service type is 0.
                            obj.DocumentNumber = docNoManager.GetDocumentNoBasedOnYear(docType, 0, GetCurrentDateTime.Date, GetCurrentDateTime.Date, 0, Nothing, Nothing)
                        End If
                    Else
                        obj.DocumentNumber = String.Empty
                    End If
                Else
                    obj.DocumentNumber = String.Empty
                End If
                messageKey = "Added"
                obj.CreatedDeviceId = deviceIdentityId
                obj.CreatedUserId = pTransaction.dbCreatedUserId
            Else
                messageKey = "Updated"
                ' On update the document number is copied from the caller, so a record must carry
                ' its number or the stored one is replaced.
                obj.DocumentNumber = pTransaction.dbDocumentNumber
                obj.ModifiedDeviceId = deviceIdentityId
                obj.ModifiedUserId = pTransaction.dbModifiedUserId
            End If
            SHLOK.Utilities.Logger.TraceLog("Current Account Transaction Id:" & obj.ID.ToString & " Trans Value :" & obj.TransactionValue.ToString & " messageKey:" & messageKey, "SaveOrUpdateTransacrions")

            Return New DLTransaction().SaveOrUpdate(obj)

        Catch wex As WebFaultException(Of ExceptionContainer)
            ' Web faults of this type are rethrown without logging. Any other error is logged
            ' first and then rethrown.
            Throw wex
        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Returns one page of GetTransactionData. pageIndex counts pages, not rows. With pageIndex 2
    ''' and pageSize 10, count is 20, so rows 21 to 30 are returned. RunningTotal receives the sum
    ''' of Runningtot over the 20 rows before the page, so the page's totals can continue from it.
    ''' </summary>
    Public Function GetPagingTransaction(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal employeeId As Long, ByVal tranactionTypeId As Long, ByVal showAll As Byte, ByVal TransactionFromDate As DateTime, ByVal TransactionToDate As DateTime) As List(Of BLTransaction)
        Dim count As Integer = pageIndex * pageSize
        ' RunningTotal is shared per thread, so it is reset at the start of each call before being
        ' set.
        RunningTotal = 0
        Dim transactions As IQueryable(Of BLTransaction) = GetTransactionData(employeeId, tranactionTypeId, showAll, TransactionFromDate, TransactionToDate)
        If (filterCondition = String.Empty) Then
            ' On the first page Take 0 sums nothing. The Nothing result becomes 0.
            RunningTotal = If((Aggregate a In transactions Take count Into Sum(a.Runningtot)), 0D)
            Dim listData = (From a In transactions Skip count Take pageSize).ToList
            ' recordCount is the full size of the list before paging.
            recordCount = transactions.Count
            Return listData
        Else
            ' The filter is split on "AND". In each piece that names dbPaidValue, BalanceValue or
            ' dbTransactionValue, a decimal comma is turned into a point, and the pieces are
            ' joined again with " AND ". For example, "dbPaidValue > 10,5 AND dbCode = \"IP\""
            ' becomes "dbPaidValue > 10.5 AND dbCode = \"IP\"", ignoring the extra spaces.
            Dim filterparam() As String = filterCondition.Split(New String() {"AND"}, System.StringSplitOptions.RemoveEmptyEntries)
            If filterparam.Length > 0 Then
                filterCondition = String.Empty
                Dim i = 1
                For Each str As String In filterparam
                    Dim newcondtion = String.Empty
                    If str.Contains("dbPaidValue") Then
                        newcondtion = str.Replace(",", ".")
                    ElseIf str.Contains("BalanceValue") Then
                        newcondtion = str.Replace(",", ".")
                    ElseIf str.Contains("dbTransactionValue") Then
                        newcondtion = str.Replace(",", ".")
                    Else
                        newcondtion = str
                    End If
                    ' Only the last piece is added without a trailing " AND ".
                    If (i = filterparam.Length) Then
                        filterCondition += newcondtion
                    Else
                        filterCondition += newcondtion + " AND "
                    End If

                    i = i + 1
                Next
            Else
                If filterCondition.Contains("dbPaidValue") Then
                    filterCondition.Replace(",", ".")
                ElseIf filterCondition.Contains("BalanceValue") Then
                    filterCondition.Replace(",", ".")
                ElseIf filterCondition.Contains("dbTransactionValue") Then
                    filterCondition.Replace(",", ".")
                End If
            End If
            ' The rebuilt string is parsed by System.Linq.Dynamic.Core against BLTransaction
            ' property names. Running total, page and count then work as in the unfiltered branch,
            ' but over the filtered rows only.
            RunningTotal = If((Aggregate a In transactions.Where(filterCondition) Take count Into Sum(a.Runningtot)), 0D)
            Dim listData = (From a In transactions.Where(filterCondition) Skip count Take pageSize).ToList
            recordCount = transactions.Where(filterCondition).Count
            Return listData

        End If
    End Function
End Class
