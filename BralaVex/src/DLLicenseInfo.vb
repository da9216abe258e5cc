Imports System.Linq
Imports System.Linq.Expressions


Public Class DLLicenseInfo
    Inherits BaseData


    ''' <summary>
    ''' Get User wise LicenseInfo Data
    ''' </summary>
    ''' <param name="employeeId"></param>
    ''' <remarks></remarks>
    Public Function GetUserData(employeeId As Integer) As IQueryable(Of PI_LicenseInfo)
        Return From query In DataContext.PI_LicenseInfos Where _
                query.EmployeeId_DormeVelEmployeeBasics = employeeId

    End Function

    ''' <summary>
    ''' Get Client wise LicenseInfo Data
    ''' </summary>
    ''' <param name="ClientId"></param>
    ''' <remarks></remarks>
    Public Function GetClientData(ClientId As Integer) As IQueryable(Of PI_LicenseInfo)
        Return From query In DataContext.PI_LicenseInfos Where _
               query.CientID_DormeVelClientBasic = ClientId
    End Function


    ''' <summary>
    ''' Get DataTable 
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetData() As IQueryable(Of PI_LicenseInfo)
        Return DataContext.PI_LicenseInfos.AsQueryable()
    End Function

    ''' <summary>
    ''' Save or Insert data
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <remarks></remarks>
    Public Function SaveOrUpdate(pData As PI_LicenseInfo) As Long
        Using objDataContext As New BrareVio
        objDataContext.Connection().Open()

        ' Insert for new license info
        If (pData.ID = 0) Then
            pData.CreationDate = BaseData.GetCurrentDateTime()
            objDataContext.PI_LicenseInfos.InsertOnSubmit(pData)
        Else
            ' original comes from the shared BaseData context, not objDataContext; Attach treats
            ' it as the prior state when working out changed columns.
            Dim original = GetData().FirstOrDefault(Function(currentData) currentData.ID = pData.ID)
            ' Creation fields are copied from the stored row, so an update keeps the recorded
            ' creator and creation date.
            pData.CreateUserId = original.CreateUserId
            pData.CreationDate = original.CreationDate
            pData.ModifiedDate = BaseData.GetCurrentDateTime()
            objDataContext.PI_LicenseInfos.Attach(pData, original)
        End If
        objDataContext.SubmitChanges()
        Return pData.ID
        End Using

    End Function

    ''' <summary>
    ''' Delete User Wise LicenseInfo Data
    ''' </summary>
    ''' <param name="EmployeeID"></param>
    ''' <remarks></remarks>
    Public Shared Function DeleteUserData(EmployeeID As Integer) As Boolean
        Dim dsObj As BrareVio = BaseData.DataContext
        ' ToList loads the rows before deletion; with no matches it still submits and returns
        ' True.
        Dim objTechnology = (From a In dsObj.PI_LicenseInfos Where _
                          a.EmployeeId_DormeVelEmployeeBasics = EmployeeID).ToList()
        dsObj.PI_LicenseInfos.DeleteAllOnSubmit(objTechnology)
        dsObj.SubmitChanges()
        Return True
    End Function

    ''' <summary>
    ''' Delete Client Wise LicenseInfo Data
    ''' </summary>
    ''' <param name="ClientID"></param>
    ''' <remarks></remarks>
    Public Shared Function DeleteClientData(ClientID As Integer) As Boolean
        Dim dsObj As BrareVio = BaseData.DataContext
        ' Same as DeleteUserData, but keyed on the client column.
        Dim objTechnology = (From a In dsObj.PI_LicenseInfos Where _
                          a.CientID_DormeVelClientBasic = ClientID).ToList()
        dsObj.PI_LicenseInfos.DeleteAllOnSubmit(objTechnology)
        dsObj.SubmitChanges()
        Return True
    End Function


End Class
