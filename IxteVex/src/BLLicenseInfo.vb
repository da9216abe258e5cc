' Carries license records between DLLicenseInfo and callers as data-contract objects. Reads ask
' DLLicenseInfo for a user's or client's query, then project each PI_LicenseInfo row into this
' type through GetData and take the first result or Nothing. Writes map the other way into a new
' PI_LicenseInfo and pass it to SaveOrUpdate. Whether ID is 0 decides which audit user field is
' filled.
Imports System.Data.Linq.SqlClient
Imports System.Runtime.Serialization
Imports System.Web.HttpContext
Imports WELMERIA.Utilities
Imports BralaVex

<DataContract()>
Public Class BLLicenseInfo
    Inherits BaseBusiness


#Region " Properties "

    <DataMember()>
    Public Property dbID() As Long

    <DataMember()>
    Public Property dbEmployeeId_DormeVelEmployeeBasics() As Nullable(Of Integer)

    <DataMember()>
    Public Property dbLicenseNumber() As String

    <DataMember()>
    Public Property dbLicense() As String

    <DataMember()>
    Public Property dbValidFrom() As Nullable(Of Date)

    <DataMember()>
    Public Property dbValidThru() As Nullable(Of Date)

    <DataMember()>
    Public Property dbCreateUserId() As Integer

    <DataMember()>
    Public Property dbCreationDate() As Nullable(Of Date)

    <DataMember()>
    Public Property dbModifiedUserId() As Integer

    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of Date)

    <DataMember()>
    Public Property dbCientID_DormeVelClientBasic() As Nullable(Of Integer)

#End Region

    ''' <summary>
    ''' Every public method replaces this with a fresh DLLicenseInfo at its start, so no data-layer
    ''' state carries over between calls.
    ''' </summary>
    Private objLicenseInfo As DLLicenseInfo

    Public Function GetUserLicenseInfo(ByVal userId As Integer) As BLLicenseInfo
        objLicenseInfo = New DLLicenseInfo
        ' FirstOrDefault yields Nothing when the user has no license row, and only the first row
        ' otherwise; GetClientLicenseInfo behaves the same per client.
        Return GetData(objLicenseInfo.GetUserData(userId)).FirstOrDefault

    End Function

    Public Function GetClientLicenseInfo(ByVal ClientId As Integer) As BLLicenseInfo
        objLicenseInfo = New DLLicenseInfo
        Return GetData(objLicenseInfo.GetClientData(ClientId)).FirstOrDefault
    End Function

    ''' <summary>
    ''' The projection is composed onto the incoming query rather than run in memory, so the
    ''' caller's FirstOrDefault applies to the combined query. dbModifiedUserId is not assigned here
    ''' and keeps its default of 0.
    ''' </summary>
    Private Function GetData(ByVal pQuery As IQueryable(Of PI_LicenseInfo)) As IQueryable(Of BLLicenseInfo)
        Return (From data In pQuery Select New BLLicenseInfo() With
                                             {.dbID = data.ID,
                                        .dbEmployeeId_DormeVelEmployeeBasics = data.EmployeeId_DormeVelEmployeeBasics,
                                        .dbLicenseNumber = data.LicenseNumber,
                                        .dbLicense = data.License,
                                        .dbValidFrom = data.ValidFrom,
                                        .dbValidThru = data.ValidThru,
                                        .dbCientID_DormeVelClientBasic = data.CientID_DormeVelClientBasic,
                     .dbCreateUserId = data.CreateUserId,
                     .dbCreationDate = data.CreationDate,
                     .dbModifiedDate = data.ModifiedDate
        })
    End Function

    Public Function SaveORUpdateLicenseInfo(ByVal data As BLLicenseInfo) As Int32
        objLicenseInfo = New DLLicenseInfo
        Dim objLicense = New PI_LicenseInfo()

        objLicense.ID = data.dbID
        objLicense.LicenseNumber = data.dbLicenseNumber
        objLicense.License = data.dbLicense
        objLicense.CientID_DormeVelClientBasic = data.dbCientID_DormeVelClientBasic
        objLicense.ValidFrom = data.dbValidFrom
        objLicense.ValidThru = data.dbValidThru
        objLicense.EmployeeId_DormeVelEmployeeBasics = data.dbEmployeeId_DormeVelEmployeeBasics


        ' ID 0 marks a new record, so only CreateUserId is set; any other ID is treated as an
        ' update, and only ModifiedUserId is set. Neither creation nor modification dates are
        ' filled in here.
        If objLicense.ID = 0 Then
            objLicense.CreateUserId = data.dbCreateUserId
        Else
            objLicense.ModifiedUserId = data.dbModifiedUserId
        End If

        ' Failures are written through Logger.ErrorLog before being rethrown to the caller.
        Try
            objLicenseInfo.SaveOrUpdate(objLicense)
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function
End Class
