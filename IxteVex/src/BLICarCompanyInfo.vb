Imports System.Data
Imports System.Runtime.Serialization
Imports SHLOK.Utilities
Imports BralaVex

''' <summary>
''' Links a client address to a company, workshop and section identified by the mivoMex web
''' service, together with audit columns.
''' </summary>
<DataContract()> _
Public Class BLICarCompanyInfo : Inherits BaseBusiness

#Region "Properties"

#Region "mivoMexCompanyInfo"

    ''' <summary>
    ''' Primary Key of mivoMexCompanyInfo table.
    ''' </summary>
    <DataMember()>
    Public Property dbID() As Long

    ''' <summary>
    ''' Foreign Key from DormeVelClientAddress table.
    ''' </summary>
    <DataMember()>
    Public Property dbClientAddressId_DormeVelClientAddress() As Nullable(Of Long)

    ''' <summary>
    ''' Company Id from mivoMex web service.
    ''' </summary>
    <DataMember()>
    Public Property dbCompanyId() As String

    ''' <summary>
    ''' Workshop Id from mivoMex web service.
    ''' </summary>
    <DataMember()>
    Public Property dbWorkshopId() As String

    ''' <summary>
    ''' Foreign Key from PI_MivoMex_Section table.
    ''' </summary>
    <DataMember()>
    Public Property dbSectionId() As Nullable(Of Long)

    <DataMember()>
    Public Property dbCreatedUserId() As Nullable(Of Integer)

    <DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)

#End Region

#Region "mivoMexCompany"

    <DataMember()>
    Public Property dbCompany_Description() As String

#End Region

#Region "mivoMexWorkshop"

    <DataMember()>
    Public Property dbWorkshop_Description() As String

#End Region

#Region "mivoMexSection"

    <DataMember()>
    Public Property dbSection_Description() As String

#End Region

#Region "Default Columns"

    <DataMember()>
    Public Property dbCreatedDate() As Nullable(Of DateTime)

    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)

#End Region

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Uses the first record found for the client address. If there is none, an empty object
    ''' with dbID 0 is returned, never Nothing. Section and modified fields are not filled here.
    ''' </summary>
    Public Function GetDatabyClientAddressId(clientAddressId As Integer) As BLICarCompanyInfo
        Dim objMivoMexCompanyInfo As PI_MivoMex_CompanyInfo = (From Eq In New DLICarCompanyInfo().GetData(clientAddressId)).FirstOrDefault()
        Dim blObjMivoMexCompanyInfo = New BLICarCompanyInfo
        If objMivoMexCompanyInfo IsNot Nothing Then
            blObjMivoMexCompanyInfo.dbID = objMivoMexCompanyInfo.ID
            blObjMivoMexCompanyInfo.dbClientAddressId_DormeVelClientAddress = objMivoMexCompanyInfo.ClientAddressId_DormeVelClientAddress
            blObjMivoMexCompanyInfo.dbCompany_Description = objMivoMexCompanyInfo.Company_Description
            blObjMivoMexCompanyInfo.dbCompanyId = objMivoMexCompanyInfo.CompanyId
            blObjMivoMexCompanyInfo.dbWorkshopId = objMivoMexCompanyInfo.WorkshopId
            blObjMivoMexCompanyInfo.dbWorkshop_Description = objMivoMexCompanyInfo.Workshop_Description
            blObjMivoMexCompanyInfo.dbCreatedDate = objMivoMexCompanyInfo.CreatedDate
            blObjMivoMexCompanyInfo.dbCreatedUserId = objMivoMexCompanyInfo.CreatedUserId
        End If
        Return blObjMivoMexCompanyInfo
    End Function

    ''' <summary>
    ''' Saves keyed by client address: an existing record for that address is updated, otherwise
    ''' a new one is inserted. dbClientAddressId_DormeVelClientAddress must have a value that fits
    ''' in an Integer. Otherwise reading .Value or CInt throws, and the exception is wrapped and
    ''' rethrown.
    ''' </summary>
    Public Function SaveData(objEntity As BLICarCompanyInfo) As Long
        Try
            Dim objDL As New DLICarCompanyInfo()
            Dim obj As New PI_MivoMex_CompanyInfo()

            obj = (From a In objDL.GetData(CInt(objEntity.dbClientAddressId_DormeVelClientAddress.Value))).FirstOrDefault()
            If obj Is Nothing Then
                obj = New PI_MivoMex_CompanyInfo()
            End If

            ' The Long value is narrowed to Nullable(Of Integer), so it must be within Integer
            ' range.
            obj.ClientAddressId_DormeVelClientAddress = CType(objEntity.dbClientAddressId_DormeVelClientAddress, Nullable(Of Integer))
            obj.Company_Description = objEntity.dbCompany_Description
            obj.CompanyId = objEntity.dbCompanyId
            obj.WorkshopId = objEntity.dbWorkshopId
            obj.Workshop_Description = objEntity.dbWorkshop_Description

            ' ID 0 marks a record not yet stored. Only then are the created date and user set.
            ' Updates change only the modified date and user, so the original creation stamp
            ' is kept.
            If obj.ID = 0 Then
                obj.CreatedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
                obj.CreatedUserId = objEntity.dbCreatedUserId
                Return objDL.InsertData(obj)
            Else
                obj.ModifiedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
                obj.ModifiedUserId = objEntity.dbModifiedUserId
                Return objDL.UpdateData(obj)
            End If

        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveData() in BLICarCompanyInfo")
        End Try
    End Function

    ''' <summary>
    ''' clientID is passed straight to the data layer. Any failure is wrapped by
    ''' ExceptionContainer.PIException with this method's name and rethrown.
    ''' </summary>
    Public Function DeleteData(clientID As Integer) As Long
        Try
            Dim objDL As New DLICarCompanyInfo()
            Return objDL.DeleteData(clientID)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteData() in BLICarCompanyInfo")
        End Try
    End Function
#End Region

End Class
