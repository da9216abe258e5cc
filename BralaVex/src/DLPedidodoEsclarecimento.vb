' Marks as "Sent" the e-mail alerts whose code embeds one given ID. Matching alerts are loaded,
' copied into new detached objects with Status set to "Sent" and the other listed columns carried
' over, then attached back to a context and refreshed, so that SubmitChanges writes the change.
' Returns True once the submit completes.
Imports System.Data.Linq
Public Class DLPedidodoEsclarecimento : Inherits BaseData


    Public Shared Function PEAlterStatusChange(ByVal pPeID As Integer) As Boolean
        Dim context As BrareVio = DataContext

        Dim objEmailAlert As New List(Of WELMERIAAlert)

        ' The trailing hyphen keeps IDs from matching by prefix. With pPeID = 12, "EML09-12-3"
        ' matches but "EML09-123-1" does not. Both the EML09 and the EML11 forms are accepted.
        objEmailAlert = (From a In context.WELMERIAAlerts Where ((a.AlertCode.IndexOf(String.Concat("EML09-", pPeID.ToString(), "-")) > -1) OrElse (a.AlertCode.IndexOf(String.Concat("EML11-", pPeID.ToString(), "-")) > -1))).ToList()

        ' Each column is copied because the new objects' values become the current values after
        ' the refresh. Any column not listed here would keep its default and be written over the
        ' stored value.
        Dim l As List(Of WELMERIAAlert) = (From a In objEmailAlert Select New WELMERIAAlert() With {.AlertId = a.AlertId, _
                                                                                                    .AlertCode = a.AlertCode, _
                                                                                                    .AlertDesc = a.AlertDesc, _
                                                                                                    .Subject = a.Subject, _
                                                                                                    .Message = a.Message, _
                                                                                                    .Recurrence = a.Recurrence, _
                                                                                                    .PeriodValue = a.PeriodValue, _
                                                                                                    .AlertTime = a.AlertTime, _
                                                                                                    .LastModified = a.LastModified, _
                                                                                                    .FromId = a.FromId, _
                                                                                                    .ToId = a.ToId, _
                                                                                                    .CCId = a.CCId, _
                                                                                                    .BCCId = a.BCCId, _
                                                                                                    .Status = "Sent", _
                                                                                                    .DeadlineDate = a.DeadlineDate, _
                                                                                                    .ToEmployeeId = a.ToEmployeeId, _
                                                                                                    .RetryCount = a.RetryCount, _
                                                                                                    .BaseRetryCount = a.BaseRetryCount}).ToList

        ' ToList returns a list even when nothing matched. An empty match therefore still reaches
        ' this branch, attaches nothing and returns True.
        If (Not objEmailAlert Is Nothing) Then
            context = DataContext
            context.WELMERIAAlerts.AttachAll(l)
            ' KeepCurrentValues loads the stored rows as originals, so the Status change to "Sent"
            ' is detected and written as an UPDATE.
            context.Refresh(RefreshMode.KeepCurrentValues, context.WELMERIAAlerts)
            context.SubmitChanges()
            Return True
        End If
        Return False
    End Function
End Class
