' Provides transaction helpers: a deletion check against detail rows, a contact-name lookup,
' employee totals over transactions, and distributor information read from entities and checklist
' executions. AllowDeleteTransaction queries a BrareVio context passed in by the caller, while the
' employee and distributor queries create their own. Employee totals filter transactions by
' AccountSign, using -1 for balances and 1 for excess payments. WebFaultException is rethrown
' unchanged; other exceptions are rethrown, and the transaction, contact and employee methods log
' them first.
Imports System.ServiceModel.Web
Imports System.Data.Linq.SqlClient
Imports PI.WordReport
Imports SHLOK.Web.Libraries
Imports SHLOK.Utilities
Imports BralaVex
Imports System.Data.SqlClient

Partial Public Class BLTransaction
    Inherits BaseBusiness

#Region "Private Methods"
    ''' <summary>
    ''' A transaction can be deleted only when no PI_TransactionDetails row refers to it, either as
    ''' the parent transaction or as the transaction itself.
    ''' </summary>
    Private Function AllowDeleteTransaction(ByVal dc As BrareVio, ByVal transId As Int64) As Boolean
        Try
            ' Either kind of reference blocks deletion, so each check returns False as soon as it
            ' finds matching rows.
            If dc.PI_TransactionDetails.Where(Function(TD) TD.ID_PI_Transaction_Parent = transId).ToList().Count > 0 Then
                Return False
            End If

            If dc.PI_TransactionDetails.Where(Function(TD) TD.ID_PI_Transaction = transId).ToList().Count > 0 Then
                Return False
            End If
            Return True

        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Private Function GetContactName(ByVal projectId As Nullable(Of Int64), ByVal objectId As Nullable(Of Int64), ByVal entityId As Nullable(Of Int64)) As String
        Try
            Dim blContacts As BLContacts = New BLContacts()

            ' Missing ids are turned into 0 so that GetContactForInspection always receives a
            ' number for each of them.
            If projectId Is Nothing Then
                projectId = 0
            End If

            If objectId Is Nothing Then
                objectId = 0
            End If

            If entityId Is Nothing Then
                entityId = 0
            End If

            Return blContacts.GetContactForInspection(projectId, objectId, entityId, 0).dbContactName
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function
#End Region

#Region "PUBLIC : Amount of Balance, Paid, Inspection : Employee "
    ''' <summary>
    ''' Totals an employee's transactions for the inspection amount, the paid amount and the
    ''' remaining balance, and returns all three in one object.
    ''' </summary>
    Public Function GetEmployeeBalanceValue(ByVal employeeId As Int64, ByVal tranactionCode As String) As BLCurrentAccountAmounts
        Try
            Dim objBLCurrentAccountAmounts As BLCurrentAccountAmounts

            objBLCurrentAccountAmounts = New BLCurrentAccountAmounts

            Using dataContext As New BrareVio()
                ' Only transactions with AccountSign -1 count here. An employeeId of 0 or less, or
                ' an empty code, leaves that filter off, so the totals then cover every employee
                ' or every code.
                Dim q = dataContext.PI_Transactions.Where(Function(TR) TR.AccountSign = -1)
                If employeeId > 0 Then
                    q = q.Where(Function(a) a.EmployeeId_ch_tblemployeebasics = employeeId)
                End If
                If Not String.IsNullOrEmpty(tranactionCode) Then
                    q = q.Where(Function(a) a.Code = tranactionCode)
                End If

                ' The cast to Decimal? lets Sum return Nothing on an empty set instead of failing,
                ' which is why GetValueOrDefault is used on the next lines.
                objBLCurrentAccountAmounts.InspectionTotalAmount = q.Select(Function(a) CType(a.TransactionValue, Decimal?)).Sum()
                objBLCurrentAccountAmounts.PaidTotalAmount = q.Select(Function(a) CType(a.PaidValue, Decimal?)).Sum()
                ' Missing totals count as 0, and the balance is clamped so it is never negative.
                ' For example, 500 inspected and 650 paid gives -150, which is stored as 0.
                objBLCurrentAccountAmounts.BalanceTotalAmount = (objBLCurrentAccountAmounts.InspectionTotalAmount.GetValueOrDefault(0) - objBLCurrentAccountAmounts.PaidTotalAmount.GetValueOrDefault(0))
                If Not objBLCurrentAccountAmounts.BalanceTotalAmount.HasValue OrElse objBLCurrentAccountAmounts.BalanceTotalAmount <= 0 Then
                    objBLCurrentAccountAmounts.BalanceTotalAmount = 0
                End If
            End Using

            Return objBLCurrentAccountAmounts
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Public Function GetEmployeeExcessPayment(ByVal employeeId As Int64) As Decimal
        Try
            Dim dataContext As New BrareVio
            Dim sumTransaction As Nullable(Of Decimal)

            ' Only transactions with AccountSign 1 whose value still exceeds the paid amount are
            ' included.
            Dim IQueryable = dataContext.PI_Transactions.Where(Function(TR) TR.AccountSign = 1 AndAlso (TR.TransactionValue - TR.PaidValue) > 0)
            If employeeId > 0 Then
                IQueryable = IQueryable.Where(Function(a) a.EmployeeId_ch_tblemployeebasics = employeeId)
            End If

            ' With AccountSign 1 the expression reduces to TransactionValue minus PaidValue. For
            ' example, a value of 300 with 120 paid adds 180 to the sum. An empty set gives
            ' Nothing, which the next check turns into 0.
            sumTransaction = (From a In IQueryable Select (a.TransactionValue * a.AccountSign) + (a.PaidValue * (a.AccountSign * -1))).Sum()
            If Not sumTransaction.HasValue Then
                sumTransaction = 0
            End If
            Return sumTransaction.Value
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function
#End Region

#Region "GET DISTRIBTOR DETAILS FOR A PROJECT"

    ''' <summary>
    ''' Returns True whenever an id is supplied; no lookup is made to confirm that the distributor
    ''' exists.
    ''' </summary>
    Private Function GetIsDistributorIsValid(ByVal Id_Distributor As Nullable(Of Int64)) As Boolean
        Dim _response As Boolean
        If Id_Distributor.HasValue Then
            _response = True
        Else
            _response = False
        End If
        Return _response
    End Function

    ''' <summary>
    ''' Returns the Email of the PI_Entities row with this id, Nothing when no row matches, and an
    ''' empty string when no id is given.
    ''' </summary>
    Private Function GetDistributorEmail(ByVal Id_Distributor As Nullable(Of Int64)) As String
        Try
            If Id_Distributor.HasValue Then
                Dim dataContext As New BrareVio
                Dim distributorEmail As String = String.Empty

                Return (From a In dataContext.PI_Entities
                    Where a.ID = Id_Distributor
                    Select a.Email).FirstOrDefault()
            End If

            Return ""
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Reads the first checklist execution for this schedule id. The distributor counts as present
    ''' only when that row exists and its DistributorVisited flag is set and True.
    ''' </summary>
    Private Function GetIsDistributorPresent(ByVal ID_Agendamentor As Int64) As Boolean
        Dim valid As Boolean
        Try
            Dim datacontext As New BrareVio
            Dim validDistributorContact As New PI_ChecklistExecution

            validDistributorContact = (From a In datacontext.PI_ChecklistExecutions
                Where a.AgendamentorId_DormeVelAgendamentor = ID_Agendamentor
                Select a).FirstOrDefault()


            ' The short-circuit order makes sure the nullable flag is compared only after both the
            ' row and the flag are known to exist.
            If validDistributorContact IsNot Nothing AndAlso validDistributorContact.DistributorVisited IsNot Nothing AndAlso validDistributorContact.DistributorVisited = True Then
                valid = True
            Else
                valid = False
            End If

            Return valid
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lookup as GetIsDistributorPresent but returns the visit time instead. It gives
    ''' Nothing when no row exists or when the time is unset.
    ''' </summary>
    Private Function GetIsDistributorSenddateTime(ByVal ID_Agendamentor As Int64) As Nullable(Of DateTime)
        Try

            Dim datacontext As New BrareVio
            Dim validDistributorContact As New PI_ChecklistExecution

            validDistributorContact = (From a In datacontext.PI_ChecklistExecutions
                Where a.AgendamentorId_DormeVelAgendamentor = ID_Agendamentor
                Select a).FirstOrDefault()

            If (validDistributorContact IsNot Nothing) Then
                If (validDistributorContact.DistributorvisitedDateTime.HasValue) Then
                    Return validDistributorContact.DistributorvisitedDateTime.Value
                Else
                    Return Nothing
                End If

            Else
                Return Nothing
            End If
        Catch wex As WebFaultException
            Throw wex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
