' Most overloads fill the alert from a DormeVelAlertTemplate matched by alert code, set Status to
' Active, take both times from GetCurrentDateTime and read the retry count from the BaseEmailRetry
' app setting. They differ in where the message body comes from: the template, the caller's
' content, or entities the caller built in full. None of the methods runs inside BaseData's
' dbtrans transaction.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
''' <summary>
''' Queues e-mail alerts as WELMERIAAlert rows. Each method uses its own new DataContext and
''' submits immediately.
''' </summary>
Public Class DLSHLOKAlert : Inherits BaseData
    ''' <summary>
    ''' The body comes from the template content, and the method returns the alert code it was
    ''' given. If no template matches, indexing element 0 of the empty list throws, and the
    ''' exception is rethrown.
    ''' </summary>
    Public Shared Function InsertWELMERIAAlert(ByVal AlertCode As String, _
                                   ByVal ToId As String, ByVal CCId As String, ByVal BCCId As String, ByVal DeadlineDate As Date) As String
        Dim dataContext As BrareVio = New BrareVio
        Try
            Dim alert As WELMERIAAlert = New WELMERIAAlert
            Dim baseRetry As Integer
            ' A missing setting leaves baseRetry at 0. A value of "3" gives 3, and a non-numeric
            ' value makes CInt throw.
            If Configuration.ConfigurationManager.AppSettings("BaseEmailRetry") IsNot Nothing Then
                baseRetry = CInt(Configuration.ConfigurationManager.AppSettings("BaseEmailRetry"))
            End If

            Dim alertTemplate = (From a In dataContext.DormeVelAlertTemplates Where a.AlertCode = AlertCode Select a).ToList()
            Dim msg As String = alertTemplate(0).Content
            ' "Hi" CR LF "Bye" becomes "Hi<br>Bye". Only CR LF pairs are converted; a lone LF
            ' stays.
            msg = msg.Replace(ControlChars.CrLf, "<br>")

            alert.AlertCode = AlertCode
            alert.AlertDesc = alertTemplate(0).AlertDesc
            ' AlertTime and LastModified each call GetCurrentDateTime separately, so they may
            ' differ slightly.
            alert.AlertTime = GetCurrentDateTime()
            alert.BCCId = BCCId
            alert.CCId = CCId
            alert.FromId = alertTemplate(0).FromEmailId
            alert.ToId = ToId
            alert.LastModified = GetCurrentDateTime()
            alert.Message = msg
            alert.Recurrence = alertTemplate(0).Recurrence
            alert.PeriodValue = alertTemplate(0).Day.GetValueOrDefault(0)
            alert.Status = "Active"
            alert.Subject = alertTemplate(0).Subject
            ' Date.MaxValue means no deadline, and DeadlineDate is then left unset.
            If Not DeadlineDate = Date.MaxValue Then
                alert.DeadlineDate = DeadlineDate
            End If
            alert.BaseRetryCount = baseRetry
            dataContext.WELMERIAAlerts.InsertOnSubmit(alert)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try

        Return AlertCode
    End Function

    ''' <summary>
    ''' Uses no template: AlertCode is null, recurrence is off, and CC, BCC and deadline are not
    ''' set.
    ''' </summary>
    Public Shared Function InsertWELMERIAAlert(ByVal FromId As String, _
                                   ByVal ToId As String, ByVal Subject As String, ByVal Content As String) As Boolean
        Dim dataContext As BrareVio = New BrareVio
        Try
            Dim alert As WELMERIAAlert = New WELMERIAAlert
            Dim baseRetry As Integer
            If Configuration.ConfigurationManager.AppSettings("BaseEmailRetry") IsNot Nothing Then
                baseRetry = CInt(Configuration.ConfigurationManager.AppSettings("BaseEmailRetry"))
            End If

            Content = Content.Replace(ControlChars.CrLf, "<br>")

            alert.AlertCode = Nothing
            alert.AlertDesc = "From Internal Messaging"
            alert.AlertTime = GetCurrentDateTime()

            alert.FromId = FromId
            alert.ToId = ToId
            alert.LastModified = GetCurrentDateTime()
            alert.Message = Content
            alert.Recurrence = False
            alert.PeriodValue = 0
            alert.Status = "Active"
            alert.Subject = Subject
            alert.BaseRetryCount = baseRetry
            dataContext.WELMERIAAlerts.InsertOnSubmit(alert)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same as the template overload, except that the body is the caller's content with CR LF
    ''' turned into &lt;br&gt;.
    ''' </summary>
    Public Shared Function InsertWELMERIAAlertForAgendamentor(ByVal AlertCode As String, _
                                    ByVal ToId As String, ByVal Content As String, ByVal BCCId As String, ByVal CCId As String, ByVal DeadlineDate As Date) As Boolean
        Dim dataContext As BrareVio = New BrareVio
        Try
            Dim alert As WELMERIAAlert = New WELMERIAAlert
            Dim baseRetry As Integer
            If Configuration.ConfigurationManager.AppSettings("BaseEmailRetry") IsNot Nothing Then
                baseRetry = CInt(Configuration.ConfigurationManager.AppSettings("BaseEmailRetry"))
            End If
            Dim alertTemplate = (From a In dataContext.DormeVelAlertTemplates Where a.AlertCode = AlertCode Select a).ToList()

            Content = Content.Replace(ControlChars.CrLf, "<br>")

            alert.AlertCode = AlertCode
            alert.AlertDesc = alertTemplate(0).AlertDesc
            alert.AlertTime = GetCurrentDateTime()
            alert.BCCId = BCCId
            alert.CCId = CCId
            alert.FromId = alertTemplate(0).FromEmailId
            alert.ToId = ToId
            alert.LastModified = GetCurrentDateTime()
            alert.Message = Content
            alert.Recurrence = alertTemplate(0).Recurrence
            alert.PeriodValue = alertTemplate(0).Day.GetValueOrDefault(0)
            alert.Status = "Active"
            alert.Subject = alertTemplate(0).Subject
            If Not DeadlineDate = Date.MaxValue Then
                alert.DeadlineDate = DeadlineDate
            End If
            alert.BaseRetryCount = baseRetry
            dataContext.WELMERIAAlerts.InsertOnSubmit(alert)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Returns Nothing when no template matches, whereas the inserting overloads index element 0
    ''' and throw.
    ''' </summary>
    Public Shared Function GetAlertTemplate(ByVal alertCode As String) As DormeVelAlertTemplate
        Dim dataContext As BrareVio = New BrareVio
        Return (From a In dataContext.DormeVelAlertTemplates Where a.AlertCode = alertCode).FirstOrDefault

    End Function
    ''' <summary>
    ''' Inserts the caller's entities as they are, without defaults, in one SubmitChanges.
    ''' </summary>
    Public Shared Function InsertWELMERIAAlert(ByVal Alerts As List(Of WELMERIAAlert)) As Boolean
        Dim dataContext As BrareVio = New BrareVio
        Try
            dataContext.WELMERIAAlerts.InsertAllOnSubmit(Alerts)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function
    Public Shared Function InsertWELMERIAAlert(ByVal Alert As WELMERIAAlert) As Boolean
        Dim dataContext As BrareVio = New BrareVio
        Try
            dataContext.WELMERIAAlerts.InsertOnSubmit(Alert)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The content is stored unchanged, with no CR LF conversion, and no deadline is set.
    ''' </summary>
    Public Shared Function InsertWELMERIAAlert(ByVal AlertCode As String, _
                                   ByVal ToId As String, ByVal CCId As String, ByVal BCCId As String, ByVal content As String) As String
        Dim dataContext As BrareVio = New BrareVio
        Try
            Dim alert As WELMERIAAlert = New WELMERIAAlert
            Dim baseRetry As Integer
            If Configuration.ConfigurationManager.AppSettings("BaseEmailRetry") IsNot Nothing Then
                baseRetry = CInt(Configuration.ConfigurationManager.AppSettings("BaseEmailRetry"))
            End If

            Dim alertTemplate = (From a In dataContext.DormeVelAlertTemplates Where a.AlertCode = AlertCode Select a).ToList()

            alert.AlertCode = AlertCode
            alert.AlertDesc = alertTemplate(0).AlertDesc
            alert.AlertTime = GetCurrentDateTime()
            alert.BCCId = BCCId
            alert.CCId = CCId
            alert.FromId = alertTemplate(0).FromEmailId
            alert.ToId = ToId
            alert.LastModified = GetCurrentDateTime()
            alert.Message = content
            alert.Recurrence = alertTemplate(0).Recurrence
            alert.PeriodValue = alertTemplate(0).Day.GetValueOrDefault(0)
            alert.Status = "Active"
            alert.Subject = alertTemplate(0).Subject
            alert.BaseRetryCount = baseRetry
            dataContext.WELMERIAAlerts.InsertOnSubmit(alert)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try

        Return AlertCode
    End Function

    ''' <summary>
    ''' Attach adds the detached alert, and Refresh with KeepCurrentValues reloads the database
    ''' values as originals while keeping the entity's values. SubmitChanges then sees the
    ''' differences and writes them.
    ''' </summary>
    Public Shared Function UpdateWELMERIAAlert(ByVal Alert As WELMERIAAlert) As Boolean
        Dim dataContext As BrareVio = New BrareVio
        Try
            dataContext.WELMERIAAlerts.Attach(Alert)
            dataContext.Refresh(RefreshMode.KeepCurrentValues, dataContext.WELMERIAAlerts)
            dataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function
End Class
