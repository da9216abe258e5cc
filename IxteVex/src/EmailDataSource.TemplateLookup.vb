Imports BralaVex

Partial Public Class EmailDataSource

    ''' <summary>
    ''' The e-mail template with this code and notification type for a schedule. A clientID or
    ''' productId of 0 is taken from the schedule's project. Of the stored templates the most
    ''' specific wins: the product's before the generic one, then the client's before the
    ''' generic one, then one in the culture's language before any other language. A template
    ''' with no message body is used only when no other matches. Nothing when none is stored.
    ''' </summary>
    Public Function GetReportEmailTemplate(ByVal culture As String, ByVal templateCode As String, ByVal scheduleId As Integer,
                                           ByVal clientID As Integer, ByVal productId As Integer, ByVal NotificationType As String) As BralaVex.PI_EmailTemplate
        Using dc As New BralaVex.BrareVio
            If scheduleId > 0 AndAlso (clientID <= 0 OrElse productId <= 0) Then
                Dim project = (From AG In dc.DormeVelAgendamentors Join PB In dc.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId
                               Where AG.AgendamentorId = scheduleId
                               Select ProjectClient = PB.ClientId, ProjectProduct = PB.PIServiceTypeID).FirstOrDefault()
                If project IsNot Nothing Then
                    If clientID <= 0 Then clientID = project.ProjectClient.GetValueOrDefault(0)
                    If productId <= 0 Then productId = project.ProjectProduct.GetValueOrDefault(0)
                End If
            End If

            Dim templates = (From a In dc.PI_EmailTemplates Join b In dc.PI_MailTypes On a.ID_PI_MailType Equals b.ID
                             Where b.EmailTemplateCode = templateCode AndAlso a.ServiceTypeId_DormeVelMastserviceType Is Nothing
                             Select a).ToList()

            Return (From a In templates
                    Where (a.PIServiceTypeId_PI_TblMasterServiceType Is Nothing OrElse a.PIServiceTypeId_PI_TblMasterServiceType = productId) _
                      AndAlso (a.ClientID Is Nothing OrElse a.ClientID = clientID) _
                      AndAlso (String.IsNullOrEmpty(NotificationType) OrElse String.IsNullOrEmpty(a.NotificationType) OrElse a.NotificationType.Trim() = NotificationType)
                    Order By String.IsNullOrEmpty(a.MAIL_MESSAGE),
                             a.PIServiceTypeId_PI_TblMasterServiceType Is Nothing,
                             a.ClientID Is Nothing,
                             a.LanguageCode <> culture
                    Select a).FirstOrDefault()
        End Using
    End Function

End Class
