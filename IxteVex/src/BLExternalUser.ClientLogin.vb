' Checks external-user logins and finds entities that share a user id. Both query a BrareVio
' context. Login re-derives the stored password value from the supplied password and compares it
' with the stored one. The duplicate search returns Nothing on any exception.
Imports BralaVex
Imports WELMERIA.Utilities


Partial Public Class BLExternalUser
    Inherits IxteVex.BaseBusiness

    Public Function GetValidClientLoginDetail(UserId As String, password As String) As BLExternalUser

        Dim BLUser As New BLExternalUser
        Dim Dx As New BrareVio
        Dim iuser As New PI_ExternalUser
        ' Matches only users of type "E" that are joined to an establishment, and takes the first
        ' match.
        iuser = (From Es In Dx.PI_Establishments
                 Join Ex In Dx.PI_ExternalUsers
                  On Es.ID_PI_ExternalUsers Equals Ex.Id
                 Where Es.ID_PI_ExternalUsers = Ex.Id AndAlso Ex.UserId = UserId AndAlso CStr(Ex.UserType) = "E"
                 Select Ex
                ).FirstOrDefault
        If Not iuser Is Nothing Then

            ''''''''''''''''''''''Encrypt password '''''''''''''''''''''''''''''''''''''''
            Dim AppendedStrong As String
            Dim appendedStrongObj As String

            ''Condition if Password is null or an Empty String
            If Not iuser.Password Is Nothing AndAlso Not iuser.Password = String.Empty Then
                ' The last character of the stored password is passed to cryptData. For example, a
                ' stored value ending in "k" passes "k".
                appendedStrongObj = Mid(iuser.Password, Len(iuser.Password), 1)
            Else
                appendedStrongObj = String.Empty

            End If

            ' Login succeeds only if this derived string equals the stored password exactly.
            AppendedStrong = Encrypt.cryptData(password, iuser.Id, iuser.UserId, appendedStrongObj)

            If AppendedStrong = iuser.Password Then
                BLUser.dbId = iuser.Id
                BLUser.dbPassword = iuser.Password
                BLUser.dbUserId = iuser.UserId
                Return BLUser
            Else
                ' A fresh instance, identical to the not-found result, so callers cannot tell a
                ' wrong password from an unknown user.
                Return New BLExternalUser
            End If

        Else
            Return New BLExternalUser
        End If

    End Function
    Public Function GetEmailIdDuplicatedEntities(ByVal entityId As Long, ByVal emailId As String) As List(Of BLEntity)

        Try
            Dim da As New BrareVio
            ' Excludes entities of type "C" and the given entityId itself. An empty list means no
            ' duplicates.
            Return (From En In da.PI_Entities
                       Join Ex In da.PI_ExternalUsers
                        On Ex.Id Equals En.ID_PI_ExternalUsers
                       Where En.PI_EntityType.EntityType <> "C" AndAlso En.ID <> entityId AndAlso Ex.UserId = emailId
                       Select New BLEntity With {.dbID = En.ID, .dbName = En.Name, .dbID_PI_ExternalUsers = Ex.Id}).ToList()
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLExternalUser Class in GetEmailIdDuplicatedEntities()" & ex.Message, "")
            ' Nothing signals an error, unlike an empty list.
            Return Nothing
        End Try
    End Function

End Class
