' Business object for links between employees and client addresses, serialized through DataMember
' properties that wrap plain backing fields. The save and id-lookup helpers build a
' CompanyBranchUser entity from plain ids and hand it to DLCompanyBranchUsers. The address lookup
' queries the BrareVio context directly and turns a missing link into 0. Delete passes a link id
' through to the data layer.
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLCompanyBranchUsers
    Inherits BaseBusiness
#Region "Properties"
    <DataMember()>
    Public Property dbCompanyBranchUsersId() As Integer
        Get
            Return _dbCompanyBranchUsersId
        End Get
        Set(ByVal value As Integer)
            _dbCompanyBranchUsersId = value
        End Set
    End Property
    Dim _dbCompanyBranchUsersId As Integer

    <DataMember()>
    Public Property dbEmployeeId_DormeVelEmployeeBasics() As Integer
        Get
            Return _dbEmployeeId_DormeVelEmployeeBasics
        End Get
        Set(ByVal value As Integer)
            _dbEmployeeId_DormeVelEmployeeBasics = value
        End Set
    End Property
    Dim _dbEmployeeId_DormeVelEmployeeBasics As Integer


    <DataMember()>
    Public Property dbClientAddressId_DormeVelClientAddress() As Integer
        Get
            Return _dbClientAddressId_DormeVelClientAddress
        End Get
        Set(ByVal value As Integer)
            _dbClientAddressId_DormeVelClientAddress = value
        End Set
    End Property
    Dim _dbClientAddressId_DormeVelClientAddress As Integer

    <DataMember()>
    Public Property dbCreatorUserID() As Nullable(Of Integer)
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatorUserID = value
        End Set
    End Property
    Dim _dbCreatorUserID As Nullable(Of Integer)

    <DataMember()>
    Public Property dbCreationDate() As Nullable(Of Date)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbCreationDate = value
        End Set
    End Property
    Dim _dbCreationDate As Nullable(Of Date)

#End Region


    ''' <summary>
    ''' The clientId parameter is stored as the entity's client address id. No creation date is set
    ''' here. The Long returned is the data layer save's result.
    ''' </summary>
    Public Function SaveOrUpdateCompanyBranchUsers(ByVal EmployeeId As Integer, ByVal clientId As Integer, ByVal CreatedUserId As Integer) As Long
        Dim ObjDb As New BralaVex.BrareVio
        Dim objCompanyBranchUsersdb As New BralaVex.CompanyBranchUser
        objCompanyBranchUsersdb.EmployeeId_DormeVelEmployeeBasics = EmployeeId
        objCompanyBranchUsersdb.ClientAddressId_DormeVelClientAddress = clientId
        objCompanyBranchUsersdb.CreatorUserID = CreatedUserId
        Return BralaVex.DLCompanyBranchUsers.SaveOrUpdateCompanyBranchUser(objCompanyBranchUsersdb)
    End Function

    ''' <summary>
    ''' Fills only the employee and address ids, so the data layer can find the link's id from that
    ''' pair.
    ''' </summary>
    Public Function GetCompanyBranchId(ByVal EmployeeId As Integer, ByVal ClientAddressId As Integer) As Integer
        Dim ObjDb As New BralaVex.BrareVio
        Dim objCompanyBranchUsersdb As New BralaVex.CompanyBranchUser
        objCompanyBranchUsersdb.EmployeeId_DormeVelEmployeeBasics = EmployeeId
        objCompanyBranchUsersdb.ClientAddressId_DormeVelClientAddress = ClientAddressId
        Return BralaVex.DLCompanyBranchUsers.GetId(objCompanyBranchUsersdb)
    End Function

    Public Function GetAddressIdByEmployeeId(ByVal employeeId As Integer) As Integer
        Try
            Dim result As Nullable(Of Integer)
            Using ctx As New Data.BrareVio
                ' FirstOrDefault takes the first matching link's address. If the employee has no
                ' link, the result is either empty or zero, and both end up as 0 below.
                result = ctx.CompanyBranchUsers.Where(Function(a) a.EmployeeId_DormeVelEmployeeBasics = employeeId).Select(Function(a) a.ClientAddressId_DormeVelClientAddress).FirstOrDefault()
            End Using
            ' Maps a missing value to 0, so callers get 0 when the employee has no branch link.
            If (Not result.HasValue) Then
                result = 0
            End If
            Return result.Value
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The Long argument is the link's own id. The Boolean comes straight from the data layer
    ''' delete.
    ''' </summary>
    Public Function DeleteCompany(ByVal companyBranchUser As Long) As Boolean
        Return Data.DLCompanyBranchUsers.DeleteCompanyBranchUser(companyBranchUser)
    End Function

End Class
