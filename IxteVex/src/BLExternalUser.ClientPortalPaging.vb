Imports BralaVex
Imports BralaVex.ExtensionMethods
Imports System.Linq.Dynamic.Core
Partial Public Class BLExternalUser
    Inherits BaseBusiness

    ''' <summary>
    ''' Points every establishment linked to an external user of type "E" with UserId emailId at
    ''' externalUserId, which may be Nothing. Each establishment is saved through
    ''' UpdateEstablishment, so that method's default-site and invoice-address rules apply to each
    ''' one in turn.
    ''' </summary>
    Public Function UpdateAllEstablishmentExternalUserId(ByVal emailId As String, ByVal externalUserId As Long?) As Boolean

        Dim objBusinessEstablishment As New BLEstablishment()
        Dim objBLEstablishment As New List(Of BLEstablishment)
        Dim objBrareVio As New BrareVio()

        objBLEstablishment = BLEstablishment.GetDataForExternalusers(From En In objBrareVio.PI_Establishments Join Ex In objBrareVio.PI_ExternalUsers On En.ID_PI_ExternalUsers Equals Ex.ID Where Ex.UserType = "E" AndAlso Ex.UserId = emailId Select En).ToList()
        For Each objBLEstablishmentTemp In objBLEstablishment
            objBLEstablishmentTemp.dbID_PI_ExternalUsers = externalUserId
            ' A region or natureza of 0 is written back as Nothing, so 0 is not saved as if it
            ' were a real reference.
            If objBLEstablishmentTemp.dbRegionId_DormeVelMastRegions.HasValue AndAlso objBLEstablishmentTemp.dbRegionId_DormeVelMastRegions.Value = 0 Then
                objBLEstablishmentTemp.dbRegionId_DormeVelMastRegions = Nothing
            End If
            If objBLEstablishmentTemp.dbNaturezaId_DormeVelMastNatureza.HasValue AndAlso objBLEstablishmentTemp.dbNaturezaId_DormeVelMastNatureza.Value = 0 Then
                objBLEstablishmentTemp.dbNaturezaId_DormeVelMastNatureza = Nothing
            End If
            ' The update result overwrites dbID on this in-memory copy. UpdateEstablishment
            ' returns 0 when another active invoice address blocks the save, which leaves dbID at
            ' 0.
            objBLEstablishmentTemp.dbID = objBLEstablishmentTemp.UpdateEstablishment(objBLEstablishmentTemp)
        Next
        ' True is returned whenever no exception escapes, whatever each update returned.
        Return True
    End Function

    ''' <summary>
    ''' used to regenerate password
    ''' </summary>
    ''' <param name="emailid">email id</param>
    ''' <param name="usertype">usertype "Cst" - customer "Dis" - Entity</param>
    ''' <returns>returns long</returns>
    Public Function RegeneratePassword(ByVal emailid As String, ByVal usertype As String) As Long
        ' Any usertype other than "Dis" or "Cst" assigns nothing, so the function returns the Long
        ' default of 0.
        If usertype = "Dis" Then
            RegeneratePassword = RegenerateEntityPassword(emailid)
        ElseIf usertype = "Cst" Then
            RegeneratePassword = RegenerateCustomerPassword(emailid)
        End If
    End Function

    ''' <summary>
    ''' method to get paged data of the external users used in ClientPortal module
    ''' </summary>
    ''' <param name="pageIndex">PageIndex as in integer</param>
    ''' <param name="pageSize">PageSize as in integer</param>
    ''' <param name="recordCount">recordCount as in integer</param>
    ''' <param name="filterContition">filterContition as in string</param>
    ''' <param name="entityId">entityId as in Long</param>
    ''' <returns>List of BLExternalUser</returns>
    Public Function GetClientPortalUsersPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal entityId As Long) As List(Of BLExternalUser)
        Try
            ' pageIndex is reused as the number of rows to skip: page 3 with pageSize 25 skips 75.
            pageIndex = pageIndex * pageSize
            Dim pqEstablishment As IQueryable(Of PI_ExternalUser) = DLExternalUser.GetAllExternalUsers()
            ' Only users of this entity are kept. Sorting by UserId before paging keeps the order
            ' of the pages fixed between requests.
            Dim pqOrderBy As IQueryable(Of PI_ExternalUser) = pqEstablishment.Where(Function(x) x.ID_PI_Entity = entityId).OrderBy(Function(r) r.UserId)
            If (filterContition = String.Empty) Then
                recordCount = pqOrderBy.Count
                Return GetData(pqOrderBy.Skip(pageIndex).Take(pageSize)).ToList
            Else
                ' The Dynamic LINQ filter runs on the BLExternalUser projection, so it can use the
                ' db-prefixed names and EntityName. The count and the page share the same filter.
                recordCount = GetData(pqOrderBy).Where(filterContition).Count
                Return GetData(pqOrderBy).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function GetExternalUsersById(ByVal externalUsersId As Long) As BLExternalUser
        Try
            Dim pqEstablishment As IQueryable(Of PI_ExternalUser) = DLExternalUser.GetAllExternalUsers()
            ' Returns Nothing when no user has this Id.
            Return GetData(pqEstablishment.Where(Function(x) x.Id = externalUsersId)).FirstOrDefault()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns an unexecuted query, so the callers' Where, Skip and Take compose onto it before it
    ''' runs. EntityName is read through the user's PI_Entity link.
    ''' </summary>
    Private Function GetData(ByVal pqEstablishment As IQueryable(Of PI_ExternalUser)) As IQueryable(Of BLExternalUser)
        Dim objBrareVio As New BrareVio
        Return pqEstablishment.[Select](Function(a) New BLExternalUser() With {
                                                   .dbId = a.Id,
                                                   .dbUserId = a.UserId,
                                                   .dbPassword = a.Password,
                                                   .dbUserType = a.UserType,
                                                   .dbEmail = a.Email,
                                                   .dbActive = a.Active,
                                                   .dbId_PI_EntityID = a.ID_PI_Entity,
                                                   .EntityName = a.PI_Entity.Name
                                                   }
                                        )
    End Function
    Public Function DeleteExternalUser(ByVal externalUserId As Long) As Long
        Try
            ' Any exception from the data layer is rethrown to the caller.
            Return DLExternalUser.DeleteExternalUsers(externalUserId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
