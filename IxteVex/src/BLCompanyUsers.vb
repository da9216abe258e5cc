' Business object for links between employees and client companies, serialized through DataMember
' properties that wrap plain backing fields. The save helper builds a CompanyUser entity from
' plain ids and passes it to DLCompanyUsers. Delete forwards a link id to the data layer. Neither
' helper reads this object's own properties.
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLCompanyUsers
    Inherits BaseBusiness
#Region "Properties"
    <DataMember()>
    Public Property dbCompanyId() As Long
        Get
            Return _dbCompanyId
        End Get
        Set(ByVal value As Long)
            _dbCompanyId = value
        End Set
    End Property
    Dim _dbCompanyId As Long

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
    Public Property dbClientID_DormeVelClientBasic() As Integer
        Get
            Return _dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Integer)
            _dbClientID_DormeVelClientBasic = value
        End Set
    End Property
    Dim _dbClientID_DormeVelClientBasic As Integer

    <DataMember()>
    Public Property dbID_SHLOK_UI() As Nullable(Of Long)
        Get
            Return _dbID_SHLOK_UI
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_SHLOK_UI = value
        End Set
    End Property
    Dim _dbID_SHLOK_UI As Nullable(Of Long)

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
    ''' Sets only the employee, client and creator ids. The link id and creation date are left for
    ''' the data layer. The Long returned is that save call's result.
    ''' </summary>
    Public Function SaveOrUpdateCompanyUsers(ByVal EmployeeId As Integer, ByVal ClientBasicsId As Integer, ByVal CreatedUserId As Integer) As Long
        Dim ObjDb As New BralaVex.BrareVio
        Dim objCompanyUsersdb As New BralaVex.CompanyUser
        objCompanyUsersdb.EmployeeId_DormeVelEmployeeBasics = EmployeeId
        objCompanyUsersdb.ClientID_DormeVelClientBasic = ClientBasicsId
        objCompanyUsersdb.CreatorUserID = CreatedUserId
        Return BralaVex.DLCompanyUsers.SaveOrUpdateCompanyUser(objCompanyUsersdb)
    End Function

    ''' <summary>
    ''' Returns the data layer's delete result as a Long, unlike the branch-user delete, which
    ''' returns a Boolean.
    ''' </summary>
    Public Function DeleteCompany(ByVal companyUserId As Long) As Long
        Return Data.DLCompanyUsers.DeleteCompanyUser(companyUserId)
    End Function

End Class
