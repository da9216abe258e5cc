Imports BralaVex

Partial Public Class EmailBusiness
    Inherits BaseBusiness

    ''' <summary>
    ''' Adds the e-mail addresses of the contacts of a client ("C"), entity ("EN") or
    ''' establishment ("E") to the recipients: contacts whose reports go to "CC" are added to
    ''' strCc, all others to strTo, comma separated. A serviceTypeId above 0 keeps only contacts
    ''' for that checklist or with none. mainContactOnly keeps only the main contact and
    ''' sendReportsOnly only contacts that receive reports. With appendToExisting False the
    ''' caller's strTo and strCc are replaced, otherwise they are kept in front.
    ''' </summary>
    Public Sub GetEntity_ContactEmail(ByVal parentId As Long, ByVal serviceTypeId As Integer, ByRef strTo As String, ByRef strCc As String,
                                      ByVal contactType As String, ByVal mainContactOnly As Boolean, ByVal sendReportsOnly As Boolean, ByVal appendToExisting As Boolean)
        Dim sendTo As New List(Of String)
        Dim sendCc As New List(Of String)
        If Not appendToExisting Then
            strTo = String.Empty
            strCc = String.Empty
        End If
        If Not String.IsNullOrEmpty(strTo) Then sendTo.Add(strTo)
        If Not String.IsNullOrEmpty(strCc) Then sendCc.Add(strCc)

        If parentId > 0 Then
            Using db As New BrareVio
                Dim contacts = From a In db.PI_Contacts Where a.ParentID = parentId AndAlso a.Type = contactType AndAlso a.EMail IsNot Nothing AndAlso a.EMail <> ""
                If serviceTypeId > 0 Then
                    contacts = contacts.Where(Function(a) a.ServiceTypeId_DormeVelMastserviceType Is Nothing OrElse a.ServiceTypeId_DormeVelMastserviceType = serviceTypeId)
                End If
                If mainContactOnly Then
                    contacts = contacts.Where(Function(a) a.IsMainContact = True)
                End If
                If sendReportsOnly Then
                    contacts = contacts.Where(Function(a) a.SendReports = True)
                End If
                For Each contact In contacts.ToList()
                    If contact.SendReportTo = "CC" Then
                        sendCc.Add(contact.EMail.Trim())
                    Else
                        sendTo.Add(contact.EMail.Trim())
                    End If
                Next
            End Using
        End If

        strTo = String.Join(",", sendTo.Distinct())
        strCc = String.Join(",", sendCc.Distinct())
    End Sub

    ''' <summary>
    ''' Sender address of the mails of a schedule: the e-mail of the schedule's client (when
    ''' clientId is 0), else of the client this installation is set up for. Falls back to the
    ''' MAIL_FROM setting when that client has no address. productId does not change the sender.
    ''' </summary>
    Public Function GetFromEmailId(ByVal scheduleId As Integer, ByVal productId As Integer, ByVal clientId As Integer) As String
        Dim fromEmail As String = Nothing
        Using db As New BrareVio
            If clientId <= 0 AndAlso scheduleId > 0 Then
                Dim scheduleClientId As Integer? = (From AG In db.DormeVelAgendamentors Join PB In db.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId
                                                    Where AG.AgendamentorId = scheduleId
                                                    Select CType(PB.ClientId, Integer?)).FirstOrDefault()
                clientId = scheduleClientId.GetValueOrDefault(0)
            End If
            If clientId <= 0 Then
                clientId = New BLClients().GetClientID()
            End If
            fromEmail = (From a In db.DormeVelClientBasics Where a.ClientID = clientId Select a.EmailId).FirstOrDefault()
        End Using
        If String.IsNullOrEmpty(fromEmail) Then
            fromEmail = CONFIG_MAIL_FROM
        End If
        Return fromEmail
    End Function

    ''' <summary>
    ''' Mails a letter of a schedule to one of its parties and returns the mail id (0 when not
    ''' sent). entityType picks the recipients among the contacts, as the letter jobs name them:
    ''' "C" the owner entity of the inspected establishment, "CO" the establishment itself, "D"
    ''' the distributor; an entityId above 0 is taken as that party's id. The mail uses the
    ''' template with the schedule's data, and the letter (pdfURL) is attached when
    ''' isAttachedReport and the template allow it.
    ''' </summary>
    Public Shared Function SendLetterMails(ByVal scheduleId As Integer, ByVal entityId As Long, ByVal pLoginUserid As Integer, ByVal templateCode As String,
                                           ByVal pdfURL As String, ByVal entityType As String, ByVal productEntityId As Long, ByVal isAttachedReport As Boolean,
                                           ByVal notificationType As String, ByVal displayFileName As String, ByVal mailSubject As String) As Long
        Dim mailFrom As String = String.Empty
        Dim mailTo As String = String.Empty
        Dim mailCC As String = String.Empty
        Dim lstEmailDataSource As List(Of EmailDataSource)
        Dim objEmailDataSource As New EmailDataSource
        Dim objEmailBusiness As New EmailBusiness
        Using db As New BrareVio
            Dim schedule = (From AG In db.DormeVelAgendamentors Join PO In db.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                            Where AG.AgendamentorId = scheduleId
                            Select AG.TechnicoId, PO.EstablishmentID, Owner = PO.PI_Establishment.ID_PI_Entity,
                                   Distributor = If(AG.ID_PI_Entity_Distributor, PO.ID_PI_Entity_Distributor)).FirstOrDefault()
            If schedule Is Nothing Then
                Return 0
            End If
            If entityType = "C" Then
                objEmailBusiness.GetEntity_ContactEmail(If(entityId > 0, entityId, schedule.Owner), 0, mailTo, mailCC, "EN", False, True, True)
            ElseIf entityType = "CO" Then
                objEmailBusiness.GetEntity_ContactEmail(If(entityId > 0, entityId, schedule.EstablishmentID.GetValueOrDefault(0)), 0, mailTo, mailCC, "E", False, True, True)
            ElseIf entityType = "D" Then
                objEmailBusiness.GetEntity_ContactEmail(If(entityId > 0, entityId, schedule.Distributor.GetValueOrDefault(0)), 0, mailTo, mailCC, "EN", False, True, True)
            End If
            lstEmailDataSource = objEmailDataSource.BuildEmailDataSource(db, scheduleId, schedule.TechnicoId.GetValueOrDefault(0), pLoginUserid, mailFrom)
        End Using
        If String.IsNullOrEmpty(mailTo) Then
            mailTo = mailCC
            mailCC = String.Empty
        End If
        If String.IsNullOrEmpty(mailTo) Then
            Return 0
        End If
        Return objEmailDataSource.buildMailContent(templateCode, lstEmailDataSource, mailFrom, mailTo, mailCC, mailSubject, scheduleId,
                                                   If(isAttachedReport, pdfURL, String.Empty), Nothing, notificationType, productEntityId, entityType, displayFileName)
    End Function

End Class
