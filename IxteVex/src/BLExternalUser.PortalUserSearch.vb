Imports BralaVex

Partial Public Class BLExternalUser
    Inherits BaseBusiness

    ''' <summary>
    ''' Portal logins of customers (user type "E"), each with the establishment that holds the
    ''' login, ordered by login. searchText, when given, matches the login, the e-mail or the
    ''' establishment's name.
    ''' </summary>
    Private Function GetAllPortalCustomers(ByVal searchText As String) As IQueryable(Of BLExternalUser)
        Dim dc As New BrareVio
        Dim search As String = If(searchText, String.Empty).Trim()
        Return From Ex In dc.PI_ExternalUsers
               Join ES In dc.PI_Establishments On CType(Ex.Id, Long?) Equals ES.ID_PI_ExternalUsers
               Where Ex.UserType = "E"c AndAlso (search = "" OrElse Ex.UserId.Contains(search) OrElse Ex.Email.Contains(search) OrElse ES.NameofEstablishment.Contains(search))
               Order By Ex.UserId
               Select New BLExternalUser With {.dbId = Ex.Id, .dbUserId = Ex.UserId, .dbPassword = Ex.Password, .dbUserType = Ex.UserType,
                                               .dbEmail = Ex.Email, .dbActive = Ex.Active, .dbId_PI_EntityID = Ex.ID_PI_Entity,
                                               .EntityId = ES.ID, .EntityName = ES.NameofEstablishment,
                                               .dbCreatorUserId = Ex.CreatorUserId, .dbCreationDate = Ex.CreationDate,
                                               .dbModifierUserId = Ex.ModifierUserId, .dbModifiedDate = Ex.ModifiedDate}
    End Function

    ''' <summary>
    ''' Every other portal login (entities such as distributors, any user type but "E"), each with
    ''' its entity, ordered by login. searchText, when given, matches the login, the e-mail or the
    ''' entity's name.
    ''' </summary>
    Private Function GetAllOtherPortalUsers(ByVal searchText As String) As IQueryable(Of BLExternalUser)
        Dim dc As New BrareVio
        Dim search As String = If(searchText, String.Empty).Trim()
        Return From Ex In dc.PI_ExternalUsers
               Where Ex.UserType <> "E"c AndAlso (search = "" OrElse Ex.UserId.Contains(search) OrElse Ex.Email.Contains(search) OrElse Ex.PI_Entity.Name.Contains(search))
               Order By Ex.UserId
               Select New BLExternalUser With {.dbId = Ex.Id, .dbUserId = Ex.UserId, .dbPassword = Ex.Password, .dbUserType = Ex.UserType,
                                               .dbEmail = Ex.Email, .dbActive = Ex.Active, .dbId_PI_EntityID = Ex.ID_PI_Entity,
                                               .EntityId = Ex.ID_PI_Entity.GetValueOrDefault(0), .EntityName = Ex.PI_Entity.Name,
                                               .dbCreatorUserId = Ex.CreatorUserId, .dbCreationDate = Ex.CreationDate,
                                               .dbModifierUserId = Ex.ModifierUserId, .dbModifiedDate = Ex.ModifiedDate}
    End Function

End Class
