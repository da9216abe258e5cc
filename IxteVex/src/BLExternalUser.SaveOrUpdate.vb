Imports BralaVex

Partial Public Class BLExternalUser
    Inherits BaseBusiness

    ''' <summary>
    ''' Gives the portal login of this user id (e-mail) and type a new password and mails it to
    ''' the user. A login not found is inserted first, because the stored password is keyed on
    ''' the login's id. With pCheckDuplicate an existing login of this type is refused:
    ''' errorMessage is set and 0 is returned. Otherwise the login id is returned.
    ''' </summary>
    Public Function SaveOrUpdateExternalUsers(ByVal pExternalUser As BLExternalUser, ByVal pUserType As String, ByRef errorMessage As String,
                                              ByVal pCheckDuplicate As Boolean, ByVal clientId As Integer, ByVal languageId As Integer) As Long
        Dim existingUser As BLExternalUser = GetExternalUserByEmailId(pExternalUser.dbUserId, pUserType)
        If existingUser IsNot Nothing AndAlso pCheckDuplicate Then
            errorMessage = GetDBString("msg_ExternalUserExists", "A portal login already exists for this e-mail.")
            Return 0
        End If

        pExternalUser.dbUserType = pUserType
        pExternalUser.dbActive = True
        If existingUser Is Nothing Then
            pExternalUser.dbId = CInt(InsertExternalUser(pExternalUser))
        Else
            pExternalUser.dbId = existingUser.dbId
        End If

        ' The id and user id are inputs of the encryption, so the password is set once the id is known.
        Dim newPassword As String = GenericUtilities.GeneratePassword(8)
        pExternalUser.dbPassword = Encrypt.cryptData(newPassword, pExternalUser.dbId, pExternalUser.dbUserId, "")
        UpdateExternalUser(pExternalUser)

        Dim objEmailBusiness As New EmailBusiness
        objEmailBusiness.SendExternalUserPassword(newPassword, pExternalUser.EntityName, pExternalUser.dbUserId, pExternalUser.dbEmail,
                                                  pExternalUser.EntityId, clientId, String.Empty, languageId)
        Return pExternalUser.dbId
    End Function

    ''' <summary>
    ''' Links the establishment to this portal login. False when the establishment does not exist.
    ''' </summary>
    Public Function UpdateEstablishmentExternalUserId(ByVal establishmentId As Long, ByVal externalUserId As Long) As Boolean
        Using objBrareVio As New BrareVio
            Dim establishment As PI_Establishment = objBrareVio.PI_Establishments.FirstOrDefault(Function(a) a.ID = establishmentId)
            If establishment Is Nothing Then
                Return False
            End If
            establishment.ID_PI_ExternalUsers = externalUserId
            objBrareVio.SubmitChanges()
        End Using
        Return True
    End Function

End Class
