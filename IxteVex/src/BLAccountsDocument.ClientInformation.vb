Imports BralaVex

Partial Public Class BLAccountsDocument

    ''' <summary>
    ''' The schedule's client: its invoice-address establishment (the schedule's, else its
    ''' object's, else the object's own establishment), read as GetClientInformationById does.
    ''' </summary>
    Private Function GetClientInformation(scheduleId As Long) As BLEstablishment
        Using PIData As New BrareVio
            Dim establishmentId = (From AG In PIData.DormeVelAgendamentors
                                   Join PO In PIData.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                                   Where AG.AgendamentorId = scheduleId
                                   Select If(AG.ID_Establishment_InvoiceAddress, If(PO.ID_Establishment_InvoiceAddress, PO.EstablishmentID))).FirstOrDefault()
            If Not establishmentId.HasValue Then Return Nothing
            Return GetClientInformationById(establishmentId.Value)
        End Using
    End Function

    ''' <summary>
    ''' The schedule's own establishment: the one its project object stands at.
    ''' </summary>
    Private Function GetEstablishmentInformation(scheduleId As Long) As BLEstablishment
        Using PIData As New BrareVio
            Dim objectEstablishmentId = (From AG In PIData.DormeVelAgendamentors
                                   Join PO In PIData.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                                   Where AG.AgendamentorId = scheduleId
                                   Select PO.EstablishmentID).FirstOrDefault()
            If Not objectEstablishmentId.HasValue Then Return Nothing
            Return GetClientInformationById(objectEstablishmentId.Value)
        End Using
    End Function

End Class
