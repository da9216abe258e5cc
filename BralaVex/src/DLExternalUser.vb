Imports System.Data.Linq.SqlClient
Imports System.Web

''' <summary>
''' Data access for PI_ExternalUser rows; every query is deferred and runs only when the caller
''' enumerates it.
''' </summary>
Public Class DLExternalUser
    Inherits BaseData

#Region "Select Functions"

    ''' <summary>
    ''' Gets all list of Users
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Returns all External Users</remarks>
    Public Shared Function GetAllExternalUsers() As IQueryable(Of PI_ExternalUser)
        ' Sorted by UserId, so lists and grids show users in user-name order.
        Return From a In DataContext.PI_ExternalUsers Select a Order By a.UserId
    End Function

#End Region

    ''' <summary>
    ''' Save a External Users
    ''' </summary>
    ''' <param name="entityExUsers"></param>
    ''' <returns>ID</returns>
    ''' <remarks>Inserts a External Users to database when a new entry is added</remarks>
    Public Shared Function InsertExternalUsers(ByVal entityExUsers As PI_ExternalUser) As Long
        Dim oDataContext As BrareVio = DataContext
        ' The creation time is set here, so a value supplied by the caller is ignored.
        entityExUsers.CreationDate = GetCurrentDateTime()
        oDataContext.PI_ExternalUsers.InsertOnSubmit(entityExUsers)
        oDataContext.SubmitChanges()
        ' Id is read only after SubmitChanges, so the value from the insert is returned.
        Return entityExUsers.Id
    End Function
    ''' <summary>
    ''' Update a External Users
    ''' </summary>
    ''' <param name="entityExUsers"></param>
    ''' <returns>ID</returns>
    ''' <remarks>updates a External Users to database when editing</remarks>
    Public Shared Function UpdateExternalUsers(ByVal entityExUsers As PI_ExternalUser) As Long
        Dim oDataContext As BrareVio = DataContext
        ' An unknown Id leaves oCurrentData as Nothing, and the next lines fail with a
        ' NullReferenceException.
        Dim oCurrentData As PI_ExternalUser = GetExternalUsers(entityExUsers.Id).FirstOrDefault()
        entityExUsers.ModifiedDate = GetCurrentDateTime()
        ' The stored creator and creation date are copied back, so an edit can never change who
        ' created the user or when.
        entityExUsers.CreatorUserId = oCurrentData.CreatorUserId
        entityExUsers.CreationDate = oCurrentData.CreationDate
        ' Attach compares the entity with the stored row, so the UPDATE writes only the columns
        ' that differ.
        oDataContext.PI_ExternalUsers.Attach(entityExUsers, oCurrentData)
        oDataContext.SubmitChanges()
        Return oCurrentData.Id
    End Function
    ''' <summary>
    ''' Get valid ExUser Details
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <returns>ID</returns>
    ''' <remarks></remarks>
    Public Shared Function GetExternalUsers(ByVal Id As Long) As IQueryable(Of PI_ExternalUser)
        Return From a In DataContext.PI_ExternalUsers Where a.Id = Id Select a
    End Function
    ''' <summary>
    ''' Get the valid client mail id
    ''' </summary>
    ''' <param name="emailId"></param>
    ''' <returns>Return users based the valid mail id</returns>
    ''' <remarks></remarks>
    Public Function GetExternalUsersByEmailId(ByVal emailId As String) As IQueryable(Of PI_ExternalUser)
        ' This is an exact match on Email; whether case matters depends on the database collation.
        Return From a In DataContext.PI_ExternalUsers Where a.Email = emailId Select a
    End Function
    ''' <summary>
    '''  Delete ExternalUser Details based the id based the Id
    ''' </summary>
    ''' <param name="Id"></param>
    ''' <returns>return the id</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteExternalUsers(ByVal Id As Long) As String
        Try
            Dim oDataContext As BrareVio = DataContext
            ' If no row has this Id, DeleteOnSubmit receives Nothing and throws, and the Catch
            ' passes the error on.
            Dim oCurrentData As PI_ExternalUser = (From a In oDataContext.PI_ExternalUsers Where a.Id = Id Select a).FirstOrDefault()
            oDataContext.PI_ExternalUsers.DeleteOnSubmit(oCurrentData)
            oDataContext.SubmitChanges()
            ' The deleted Id is returned converted to a String.
            Return oCurrentData.Id
        Catch ex As Exception

            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get external user based on filter
    ''' </summary>
    ''' <param name="UserId"></param>
    ''' <returns>Returns all the users based on the filter given</returns>
    ''' <remarks></remarks>
    Public Shared Function FilteredExternalUsers(ByVal UserId As String) As IQueryable(Of PI_ExternalUser)
        ' The input goes straight into the LIKE pattern, so %, _ and [ in UserId act as wildcards.
        ' An empty UserId or Nothing gives "%%", which matches every non-null UserId.
        Return From a In DataContext.PI_ExternalUsers Where SqlMethods.Like(a.UserId, "%" + UserId + "%") Select a Order By a.UserId
    End Function
    ''' <summary>
    ''' Get the valid client details based on userId
    ''' </summary>
    ''' <param name="UserId"></param>
    ''' <returns>Based on valid user return the details</returns>
    ''' <remarks></remarks>
    Public Shared Function GetValidClientDetail(ByVal UserId As String) As IQueryable(Of PI_ExternalUser)
        ' This is an exact match and can return more than one row if user names are not unique.
        Return From a In DataContext.PI_ExternalUsers Where a.UserId = UserId Select a
    End Function
    ''' <summary>
    ''' Check Duplication for ExternalUsers (check duplication on update)
    ''' </summary>
    ''' <param name="UserId ,Id"></param>
    ''' <returns>return the duplication count</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckDuplicationForExternalUsers(UserId As String, Id As Integer) As Integer
        Dim iResult As Integer
        ' Id 0 means a new user, so every row with this UserId counts. Otherwise the row being
        ' edited is excluded so its own name does not count. Any result above 0 means the name is
        ' taken.
        If Id = 0 Then
            iResult = (From a In DataContext.PI_ExternalUsers Where a.UserId = UserId Select a).Count
        Else
            iResult = (From a In DataContext.PI_ExternalUsers Where a.UserId = UserId And a.Id <> Id Select a).Count
        End If
        Return iResult
    End Function
End Class
