' Looks up an external user by the id passed in, either through an active entity whose entity type
' and user type are not "C", or through an establishment with user type "E". It copies the matched
' row into a new BLExternalUser and passes that object to SaveOrUpdateExternalUsers. The lookup
' methods log any exception and return 0. GetPortalUsers picks one of two queries by user type,
' stores the full match count in recordCount and returns a slice of the result.
Imports BralaVex
Imports SHLOK.Utilities
Imports PI.Logging
Imports System.Security.Cryptography
Imports System.ServiceModel

Partial Public Class BLExternalUser
    Inherits BaseBusiness

    ''' <summary>
    ''' Returns the id from SaveOrUpdateExternalUsers, or 0 when no row matches or an exception
    ''' occurs, so the caller cannot tell those two cases apart.
    ''' </summary>
    Private Function RegenerateEntityPassword(ByVal emailId As String) As Int64
        Try
            Dim idUser As Int64 = 0
            Dim dataContext As New BrareVio
            Dim entity As New BLEntity
            Dim EnUser As New BLExternalUser
            Dim entityType As String = String.Empty
            ' The inner join on entity ID keeps only active users whose UserId equals emailId, and
            ' FirstOrDefault yields Nothing when there is no match.
            Dim entityData = (From En In dataContext.PI_Entities Join Ex In dataContext.PI_ExternalUsers On En.ID Equals Ex.ID_PI_Entity _
            Where En.PI_EntityType.EntityType <> "C" _
            AndAlso Ex.UserId = emailId _
            AndAlso Ex.Active = True _
            AndAlso Ex.UserType <> "C" _
            Select New BLEntity With {.dbID = En.ID, .dbName = En.Name, .dbEntityType = En.PI_EntityType.EntityType, _
            .dbID_PI_ExternalUsers = Ex.Id}).FirstOrDefault
            If entityData IsNot Nothing Then
                EnUser.dbEmail = emailId
                EnUser.dbUserId = emailId
                EnUser.EntityName = entityData.dbName
                EnUser.EntityId = entityData.dbID
                EnUser.dbUserType = entityData.dbEntityType
                ' The entity ID is used as the creator user id and as the entity link.
                EnUser.dbCreatorUserId = entityData.dbID
                EnUser.dbId_PI_EntityID = entityData.dbID
                ' The row's entity type is passed as the second argument, while the third stays
                ' empty.
                idUser = Me.SaveOrUpdateExternalUsers(EnUser, entityData.dbEntityType, entityType, False, 0, 0)
                EnUser.dbId = idUser
            End If
            Return idUser
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLExternalUser Class in RegeneratePassword()" + ex.Message, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Follows the entity flow but queries establishments, with user type fixed to "E".
    ''' </summary>
    Private Function RegenerateCustomerPassword(ByVal emailId As String) As Int64
        Try
            Dim idUser As Int64 = 0
            Dim dataContext As New BrareVio
            Dim entity As New BLEntity
            Dim EnUser As New BLExternalUser
            Dim entityType As String = String.Empty
            ' The join needs both the external user id and the email to agree, so an establishment
            ' whose EMail differs from the user's Email is not matched.
            Dim entityData = (From En In dataContext.PI_Establishments Join Ex In dataContext.PI_ExternalUsers On En.ID_PI_ExternalUsers Equals Ex.Id And En.EMail Equals Ex.Email _
            Where Ex.UserId = emailId _
            AndAlso Ex.UserType = "E" _
            Select New BLEntity With {.dbID = En.ID, .dbName = En.NameofEstablishment, _
            .dbID_PI_ExternalUsers = Ex.Id}).FirstOrDefault
            If entityData IsNot Nothing Then
                EnUser.dbEmail = emailId
                EnUser.dbUserId = emailId
                EnUser.EntityName = entityData.dbName
                EnUser.EntityId = entityData.dbID
                EnUser.dbUserType = "E"
                EnUser.dbCreatorUserId = entityData.dbID
                idUser = Me.SaveOrUpdateExternalUsers(EnUser, "E", entityType, False, 0, 0)
                EnUser.dbId = idUser
            End If
            Return idUser
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLExternalUser Class in RegeneratePassword()" + ex.Message, "")
            Return 0
        End Try
    End Function

    Public Function GetPortalUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, _
                                    ByVal userType As Integer, ByVal searchText As String) As List(Of BLExternalUser)
        Try
            Dim dataContext As New BrareVio
            Dim result As IQueryable(Of BLExternalUser)
            ' Customer selects customers; any other value selects the other portal users.
            If userType = PortalUserType.Customer Then
                result = GetAllPortalCustomers(searchText)
            Else
                result = GetAllOtherPortalUsers(searchText)
            End If
            ' Count runs on the whole filtered query, so recordCount holds every match and not
            ' just the returned slice.
            recordCount = result.Count
            ' pageIndex is used directly as the number of rows to skip. For example, pageIndex 20
            ' with pageSize 10 returns rows 21 to 30.
            Return result.Skip(pageIndex).Take(pageSize).ToList
        Catch ex As Exception
            ' Unlike the lookup methods, errors here reach the caller.
            Throw ex
        End Try
    End Function
End Class
