Imports BralaVex
Imports System.ServiceModel.Web
Imports System.Linq.Dynamic.Core
Imports SHLOK.Utilities
Imports PI.Utilities

<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Partial Public Class BLEmployeeBasics
    Inherits BaseBusiness
    ''' <summary>
    ''' A fresh instance holds Integer.MaxValue here rather than 0 until a caller assigns the id;
    ''' GetData always overwrites it from the row.
    ''' </summary>
    Private _dbEmployeeId As Integer = Integer.MaxValue
    Private _dbEmployeeCode As String
    Private _dbShortName As String
    ''' <summary>
    ''' Many nullable fields start at their type's MaxValue instead of Nothing, so on a new instance
    ''' HasValue is True and the value is MaxValue. Code that checks HasValue to detect an unset
    ''' field will treat these as set. UpdateEmployeeDetails turns a MaxValue user group id back
    ''' into Nothing before saving.
    ''' </summary>
    Private _dbDesignationId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbEmployeeName As String
    Private _dbSex As String
    Private _dbRelgestAccess As Boolean
    Private _dbUserName As String
    Private _dbAccessLevelId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbPassword As String
    Private _dbIsTecnico As Boolean
    Private _dbTechnicoTypeId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbFathersName As String
    Private _dbMothersName As String
    Private _dbCivilStatusID As System.Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' The date fields follow the same rule and start at DateTime.MaxValue, not Nothing.
    ''' </summary>
    Private _dbDateOfBirth As System.Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbIdentityCardNo As String
    Private _dbIssuedDate As System.Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbExpiryDate As System.Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbBankid As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbNIB As String
    Private _dbEmailId As String
    Private _dbCreateUserId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbCreationDate As System.Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbModifiedUserId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbModifiedDate As System.Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbPermissionId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbisChecked As Boolean
    ''' <summary>
    ''' Starts as Nothing; within this class only GetTechincos fills it, with the rounded load sum
    ''' of a technician.
    ''' </summary>
    Private _Carga As System.Nullable(Of Double) = Nothing
    ''' <summary>
    ''' Non-nullable, so it cannot be Nothing; it holds Decimal.MaxValue until GetData or
    ''' GetTechincos copies MaximumCarga in.
    ''' </summary>
    Private _dbMaximumCarga As Decimal = Decimal.MaxValue
    Private _viewallTechnico As Boolean
    ''' <summary>
    ''' These nullable flags start as False rather than Nothing; GetData replaces them with the
    ''' column value, which may itself be Nothing.
    ''' </summary>
    Private _dbNeedReportCompletedAlert As System.Nullable(Of Boolean) = False
    Private _dbProjectObjectId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbIsActive As System.Nullable(Of Boolean) = False
    ''' <summary>
    ''' These strings start empty rather than Nothing, but GetData assigns the column value
    ''' directly, so a loaded instance can hold Nothing here.
    ''' </summary>
    Private _dbProfile As String = String.Empty
    Private _dbSign_Image_Url As String = String.Empty
    Private _dbTelephone As String = String.Empty
    ''' <summary>
    ''' Left as Nothing by default; filled by GetData and written back by the insert and update
    ''' methods.
    ''' </summary>
    Private _dbIsSalesMan As System.Nullable(Of Boolean)
    Private _dbIDEmployee_DefaultSalesMan As System.Nullable(Of Integer)
    Private _dbIncludeNotification As System.Nullable(Of Boolean)
    Private _dbVATPercent As System.Nullable(Of Decimal)
    Private _dbColorCode As String
    ''' <summary>
    ''' Backs the dbClientPortalAccess property; GetData always stores a value here, using False
    ''' when the column is Nothing.
    ''' </summary>
    Private _dbClientPoratlAccess As System.Nullable(Of Boolean) = False
    Private _dbLanguageID As System.Nullable(Of Long)
    Private _dbPackageCode As String = String.Empty
    Private _dbInvoiceSeries As String = String.Empty
    ''' <summary>
    ''' Defaults to Nothing; GetData copies ID_PI_UserGroup into it and both the insert and update
    ''' methods write it back.
    ''' </summary>
    Private _dbUserGroupId As System.Nullable(Of Long) = Nothing
    Private _userGroup As String
    ''' <summary>
    ''' GetData sets none of ClientId, UserToken, dbLanguageID and dbERPUserId, so instances it
    ''' builds keep the defaults of those fields.
    ''' </summary>
    Private _clientId As System.Nullable(Of Integer) = Nothing
    Private _dbERPUserName As String = String.Empty
    Private _dbERPPassword As String = String.Empty
    Private _userToken As String = String.Empty
    Private _dbERPUserId As System.Nullable(Of Long) = Nothing


    ''' <summary>
    ''' Each property from here to dbERPUserId is a plain get and set over one backing field, with
    ''' no validation or conversion; the DataMember attribute puts it in the data contract, so
    ''' renaming a property changes the serialized member name.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIncludeNotification() As System.Nullable(Of Boolean)
        Get
            Return _dbIncludeNotification
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbIncludeNotification = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmployeeId() As Integer
        Get
            Return _dbEmployeeId
        End Get
        Set(ByVal value As Integer)
            _dbEmployeeId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbColorCode() As String
        Get
            Return _dbColorCode
        End Get
        Set(ByVal value As String)
            _dbColorCode = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmployeeCode() As String
        Get
            Return _dbEmployeeCode
        End Get
        Set(ByVal value As String)
            _dbEmployeeCode = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbShortName() As String
        Get
            Return _dbShortName
        End Get
        Set(ByVal value As String)
            _dbShortName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDesignationId() As System.Nullable(Of Integer)
        Get
            Return _dbDesignationId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbDesignationId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmployeeName() As String
        Get
            Return _dbEmployeeName
        End Get
        Set(ByVal value As String)
            _dbEmployeeName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbSex() As String
        Get
            Return _dbSex
        End Get
        Set(ByVal value As String)
            _dbSex = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbRelgestAccess() As Boolean
        Get
            Return _dbRelgestAccess
        End Get
        Set(ByVal value As Boolean)
            _dbRelgestAccess = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbUserName() As String
        Get
            Return _dbUserName
        End Get
        Set(ByVal value As String)
            _dbUserName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbAccessLevelId() As System.Nullable(Of Integer)
        Get
            Return _dbAccessLevelId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbAccessLevelId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPassword() As String
        Get
            Return _dbPassword
        End Get
        Set(ByVal value As String)
            _dbPassword = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIsTecnico() As Boolean
        Get
            Return _dbIsTecnico
        End Get
        Set(ByVal value As Boolean)
            _dbIsTecnico = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTechnicoTypeId() As System.Nullable(Of Integer)
        Get
            Return _dbTechnicoTypeId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbTechnicoTypeId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFathersName() As String
        Get
            Return _dbFathersName
        End Get
        Set(ByVal value As String)
            _dbFathersName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbMothersName() As String
        Get
            Return _dbMothersName
        End Get
        Set(ByVal value As String)
            _dbMothersName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCivilStatusID() As System.Nullable(Of Integer)
        Get
            Return _dbCivilStatusID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbCivilStatusID = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDateOfBirth() As System.Nullable(Of DateTime)
        Get
            Return _dbDateOfBirth
        End Get
        Set(ByVal value As System.Nullable(Of DateTime))
            _dbDateOfBirth = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIdentityCardNo() As String
        Get
            Return _dbIdentityCardNo
        End Get
        Set(ByVal value As String)
            _dbIdentityCardNo = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIssuedDate() As System.Nullable(Of DateTime)
        Get
            Return _dbIssuedDate
        End Get
        Set(ByVal value As System.Nullable(Of DateTime))
            _dbIssuedDate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbExpiryDate() As System.Nullable(Of DateTime)
        Get
            Return _dbExpiryDate
        End Get
        Set(ByVal value As System.Nullable(Of DateTime))
            _dbExpiryDate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbBankid() As System.Nullable(Of Integer)
        Get
            Return _dbBankid
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbBankid = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbNIB() As String
        Get
            Return _dbNIB
        End Get
        Set(ByVal value As String)
            _dbNIB = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmailId() As String
        Get
            Return _dbEmailId
        End Get
        Set(ByVal value As String)
            _dbEmailId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreateUserId() As System.Nullable(Of Integer)
        Get
            Return _dbCreateUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbCreateUserId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreationDate() As System.Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As System.Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate() As System.Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPermissionId() As System.Nullable(Of Integer)
        Get
            Return _dbPermissionId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbPermissionId = value
        End Set
    End Property


    ''' <summary>
    ''' Not read from the employee table: GetData never sets it, and GetTechincos computes it from
    ''' the load sums.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property Carga() As System.Nullable(Of Double)
        Get
            Return _Carga
        End Get
        Set(ByVal value As System.Nullable(Of Double))
            _Carga = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbMaximumCarga() As Decimal
        Get
            Return _dbMaximumCarga
        End Get
        Set(ByVal value As Decimal)
            _dbMaximumCarga = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbisChecked() As Boolean
        Get
            Return _dbisChecked
        End Get
        Set(ByVal value As Boolean)
            _dbisChecked = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property viewallTechnico() As Boolean
        Get
            Return _viewallTechnico
        End Get
        Set(ByVal value As Boolean)
            _viewallTechnico = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbNeedReportCompletedAlert() As System.Nullable(Of Boolean)
        Get
            Return _dbNeedReportCompletedAlert
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbNeedReportCompletedAlert = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbProjectObjectId() As System.Nullable(Of Integer)
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbProjectObjectId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbIsActive() As System.Nullable(Of Boolean)
        Get
            Return _dbIsActive
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbIsActive = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbProfile() As String
        Get
            Return _dbProfile
        End Get
        Set(ByVal value As String)
            _dbProfile = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbSign_Image_Url() As String
        Get
            Return _dbSign_Image_Url
        End Get
        Set(ByVal value As String)
            _dbSign_Image_Url = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbTelephone() As String
        Get
            Return _dbTelephone
        End Get
        Set(ByVal value As String)
            _dbTelephone = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbIsSalesMan() As System.Nullable(Of Boolean)
        Get
            Return _dbIsSalesMan
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbIsSalesMan = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbIDEmployee_DefaultSalesMan() As System.Nullable(Of Integer)
        Get
            Return _dbIDEmployee_DefaultSalesMan
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _dbIDEmployee_DefaultSalesMan = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbVATPercent() As System.Nullable(Of Decimal)
        Get
            Return _dbVATPercent
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            _dbVATPercent = value
        End Set
    End Property

    ''' <summary>
    ''' The property name is spelled differently from its backing field _dbClientPoratlAccess; only
    ''' the property name appears in the serialized contract.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbClientPortalAccess() As System.Nullable(Of Boolean)
        Get
            Return _dbClientPoratlAccess
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            _dbClientPoratlAccess = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbLanguageID() As System.Nullable(Of Long)
        Get
            Return _dbLanguageID
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            _dbLanguageID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPackageCode() As String
        Get
            Return _dbPackageCode
        End Get

        Set(ByVal value As String)
            _dbPackageCode = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbInvoiceSeries() As String
        Get
            Return _dbInvoiceSeries
        End Get

        Set(ByVal value As String)
            _dbInvoiceSeries = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbUserGroupId() As System.Nullable(Of Long)
        Get
            Return _dbUserGroupId
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            _dbUserGroupId = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetData from the Description of the related PI_UserGroup row, not from a column of
    ''' the employee row itself.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property UserGroup() As String
        Get
            Return _userGroup
        End Get
        Set(ByVal value As String)
            _userGroup = value

        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property ClientId() As System.Nullable(Of Integer)
        Get
            Return _clientId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _clientId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbERPUserName() As String
        Get
            Return _dbERPUserName
        End Get
        Set(ByVal value As String)
            _dbERPUserName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbERPPassword() As String
        Get
            Return _dbERPPassword
        End Get
        Set(ByVal value As String)
            _dbERPPassword = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property UserToken() As String
        Get
            Return _userToken
        End Get
        Set(ByVal value As String)
            _userToken = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Overloads Property dbERPUserId() As System.Nullable(Of Long)
        Get
            Return _dbERPUserId
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            _dbERPUserId = value
        End Set
    End Property

    ''' <summary>
    ''' Gets all employeedetails
    ''' </summary>
    ''' <param name="enterpriseId">id of enterprise</param>
    ''' <returns>employeedetails list object</returns>
    ''' <remarks></remarks>
    Public Function GetAllEmployeeDetails(Optional enterpriseId As Integer = 0) As List(Of BLEmployeeBasics)
        ' Converts the enterprise-scoped query to BLEmployeeBasics and runs it; an enterpriseId of
        ' 0 is passed on unchanged to DLEmployeeBasics.GetAllEmployeeDetails.
        Dim CBLEmployeeBasics = GetData(GetQuery(enterpriseId))
        Return CBLEmployeeBasics.ToList()
    End Function

    ''' <summary>
    ''' The employee with this id, as a list of at most one.
    ''' </summary>
    Public Function GetEmployeeDetails(ByVal employeeId As Integer) As List(Of BLEmployeeBasics)
        ' The id filter is applied to the data entity before GetData projects it, so it runs
        ' inside the query; an unknown id gives an empty list.
        Return GetData(GetQuery().Where(Function(a) a.EmployeeId = employeeId)).ToList()
    End Function

    ''' <summary>
    ''' Gets team paging details
    ''' </summary>
    ''' <param name="pageIndex">page Index no</param>
    ''' <param name="pageSize">page size</param>
    ''' <param name="recordCount">total number of records</param>
    ''' <param name="filterCondition">condition to filter</param>
    ''' <returns>employee basics</returns>
    ''' <remarks></remarks>
    Public Function GetEmployeesPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLEmployeeBasics)
        'GetData returns the IQueryable result
        recordCount = DLEmployeeBasics.GetAllEmployeeDetails(0).Count
        ' recordCount is first set to the unfiltered total and replaced only when a filter is
        ' given. pageIndex is passed straight to Skip, so it is a row offset, not a page number:
        ' pageIndex 20 with pageSize 10 returns rows 21 to 30.
        If filterCondition = String.Empty Then
            'get the records of current page
            Return GetData(DLEmployeeBasics.GetAllEmployeeDetails(0).Skip(pageIndex).Take(pageSize)).ToList()
        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression string applied after
            ' GetData, so it must name BLEmployeeBasics properties such as dbEmployeeName, not
            ' entity columns. The count and the page each run the full query again.
            recordCount = GetData(DLEmployeeBasics.GetAllEmployeeDetails(0)).Where(filterCondition).Count
            Return GetData(DLEmployeeBasics.GetAllEmployeeDetails(0)).Where(filterCondition).Skip(pageIndex).Take(pageSize).ToList()
        End If
    End Function

    Public Function GetEmployeeInProject(ProjectID As Integer) As List(Of BLEmployeeBasics)
        ' Only id, email and name are filled; all other properties keep their field defaults.
        Return (From a In DLEmployeeBasics.GetEmployeeInProject(ProjectID)
                Select New BLEmployeeBasics With {.dbEmployeeId = a.EmployeeId, .dbEmailId = a.EmailId, .dbEmployeeName = a.EmployeeName}).Distinct.ToList()
    End Function


    ''' <summary>
    ''' Gets password history
    ''' </summary>
    ''' <param name="employeeId">employee id</param>
    ''' <returns>List(Of BLEmployeeBasics)</returns>
    ''' <remarks></remarks>
    Public Function GetPasswordHistory(employeeId As Long) As List(Of BLEmployeeBasics)
        ' Returns at most the three most recent password history rows of the employee, newest
        ' first, each holding only id, user name, creation date and stored password; an employee
        ' with no history gives an empty list. The list is materialized inside the Using block,
        ' before the context is disposed.
        Dim eId = employeeId
        Dim V_EmployeeDetail = New List(Of BLEmployeeBasics)
        Using _dbContext = New BrareVio()
            Dim passwordhistoryqb = From EB In _dbContext.PI_PasswordHistories Where EB.EmployeeId_DormeVelEmployeeBasics = eId Order By EB.CreationDate Descending Select EB
            Dim V_LoanDetailFiltered = passwordhistoryqb.Select(Function(EB) New BLEmployeeBasics() With {.dbEmployeeId = EB.EmployeeId_DormeVelEmployeeBasics, .dbUserName = EB.UserName, .dbCreationDate = EB.CreationDate, .dbPassword = EB.Password}).Take(3).ToList()
            Return V_LoanDetailFiltered
        End Using
    End Function

    ''' <summary>
    ''' Gets external employee details of technician
    ''' </summary>
    ''' <param name="employeeId">Id of employee</param>
    ''' <returns>BLEmployeeBasics</returns>
    ''' <remarks></remarks>
    Public Function GetExternalEmployeeDetails(employeeId As Long) As List(Of BLEmployeeBasics)
        ' Reads the external user row with this id and keeps at most one; the row's UserId goes
        ' into dbUserName and Email into dbEmailId, and the list is built before the context
        ' closes.
        Dim eId = employeeId
        Dim V_EmployeeDetail = New List(Of BLEmployeeBasics)
        Using _dbContext = New BrareVio()
            Dim externaluserqb = From EB In _dbContext.PI_ExternalUsers Where EB.Id = eId Order By EB.CreationDate Descending Select EB
            Dim V_LoanDetailFiltered = externaluserqb.Select(Function(EB) New BLEmployeeBasics() With {.dbEmployeeId = EB.Id, .dbUserName = EB.UserId, .dbPassword = EB.Password, .dbEmailId = EB.Email, .dbCreateUserId = EB.CreatorUserId, .dbCreationDate = EB.CreationDate}).Take(1).ToList()
            Return V_LoanDetailFiltered
        End Using
    End Function

    Public Function UpdatExternalEmployeeBasic(entityEmployee As BLEmployeeBasics) As Long
        ' ModifiedDate is stamped with the local DateTime.Now and ModifierUserId is taken from the
        ' entity before the new PI_ExternalUser goes to the data layer.
        Return DLEmployeeBasics.UpdateExternalEmployeeDetails(New PI_ExternalUser With {.UserType = entityEmployee.dbPassword, .ModifiedDate = DateTime.Now, .ModifierUserId = entityEmployee.dbModifiedUserId})

    End Function

    ''' <summary>
    ''' Get the Record For Given Name. 
    ''' </summary>
    ''' <param name="employeeName">Emp Name.</param>
    ''' <returns>records.</returns>
    ''' <remarks></remarks>
    Public Function GetEmployeeDetailsByName(ByVal employeeName As String) As BLEmployeeBasics
        ' Matches case-insensitively on either EmployeeName or UserName; only the argument is
        ' trimmed, so " Admin " matches a stored "admin" but not a stored "admin " with a trailing
        ' space. A Nothing employeeName raises an exception on ToLower.
        Dim CBLEmployeeBasics = From a In GetQuery() Where a.EmployeeName.ToLower = employeeName.ToLower.Trim Or a.UserName.ToLower = employeeName.ToLower.Trim Select a

        ' Returns the first match in query order, or Nothing when no employee matches.
        Return GetData(CBLEmployeeBasics).FirstOrDefault
    End Function

    ''' <summary>
    ''' Gets query to retrieve basic employees
    ''' </summary>
    ''' <param name="enterpriseId">enterpriseId</param>
    ''' <returns>list of employees</returns>
    ''' <remarks></remarks>
    Public Shared Function GetQuery(Optional enterpriseId As Integer = 0) As IQueryable(Of DormeVelEmployeeBasic)
        ' Most list methods here build on this query, so a change to
        ' DLEmployeeBasics.GetAllEmployeeDetails affects all of them; 0 is the default enterprise
        ' argument.
        Return DLEmployeeBasics.GetAllEmployeeDetails(enterpriseId)
    End Function

    Public Shared Function GetData(convertToBusiness As IQueryable(Of DormeVelEmployeeBasic)) As IQueryable(Of BLEmployeeBasics)
        ' Projects inside the query, so the result stays IQueryable and later Where, Skip and Take
        ' calls on BLEmployeeBasics properties still run as part of the database query.
        ' ClientPortalAccess is the only column given a fallback (False); every other nullable
        ' column is copied as is. dbPermissionId, Carga, dbLanguageID, ClientId, UserToken and
        ' dbERPUserId are not mapped and keep their field defaults.
        Return From a In convertToBusiness Select New BLEmployeeBasics With {.dbEmployeeId = a.EmployeeId,
        .dbEmployeeCode = a.EmployeeCode,
        .dbShortName = a.ShortName,
        .dbDesignationId = a.DesignationId,
        .dbEmployeeName = a.EmployeeName,
        .dbSex = a.Sex,
        .dbRelgestAccess = a.RelgestAccess,
        .dbUserName = a.UserName,
        .dbAccessLevelId = a.AccessLevelId,
        .dbPassword = a.Password,
        .dbIsTecnico = a.IsTecnico,
        .dbTechnicoTypeId = a.TechnicoTypeId,
        .dbFathersName = a.FathersName,
        .dbMothersName = a.MothersName,
        .dbCivilStatusID = a.CivilStatusID,
        .dbDateOfBirth = a.DateOfBirth,
        .dbIdentityCardNo = a.IdentityCardNo,
        .dbIssuedDate = a.IssuedDate,
        .dbExpiryDate = a.ExpiryDate,
        .dbBankid = a.Bankid,
        .dbNIB = a.NIB,
        .dbEmailId = a.EmailId,
        .dbMaximumCarga = a.MaximumCarga,
        .dbCreateUserId = a.CreateUserId,
        .dbCreationDate = a.CreationDate,
        .dbModifiedUserId = a.ModifiedUserId,
        .dbModifiedDate = a.ModifiedDate,
        .dbNeedReportCompletedAlert = a.NeedReportCompletedAlert,
        .dbIsActive = a.IsActive,
        .dbProfile = a.Profile,
        .dbSign_Image_Url = a.Sign_Image_Url,
        .dbIsSalesMan = a.IsSalesman,
        .dbIncludeNotification = a.IncludeNotification,
        .dbIDEmployee_DefaultSalesMan = a.ID_Employees_DefaultSalesman,
        .dbTelephone = a.Telephone,
        .dbColorCode = a.ColorCode,
        .dbVATPercent = a.VATPercent,
        .dbClientPortalAccess = a.ClientPortalAccess.GetValueOrDefault(False),
        .dbPackageCode = a.PackageCode,
        .dbInvoiceSeries = a.InvoiceSeries,
        .dbUserGroupId = a.ID_PI_UserGroup,
        .UserGroup = a.PI_UserGroup.Description,
        .dbERPUserName = a.ERP_UserName,
        .dbERPPassword = a.ERP_Password}

    End Function

    Public Function InsertEmployeeDetails(ByVal entityEmployee As BLEmployeeBasics) As Integer
        ' After MapToLinqEntity, the fields set below are copied explicitly onto the new entity
        ' before the insert; the returned integer is whatever
        ' DLEmployeeBasics.InsertEmployeeDetails returns.
        Dim LinqEmployee As New DormeVelEmployeeBasic()
        MapToLinqEntity(entityEmployee, LinqEmployee)
        LinqEmployee.IsSalesman = entityEmployee.dbIsSalesMan
        LinqEmployee.ID_Employees_DefaultSalesman = entityEmployee.dbIDEmployee_DefaultSalesMan
        LinqEmployee.IncludeNotification = entityEmployee.dbIncludeNotification
        LinqEmployee.VATPercent = entityEmployee.dbVATPercent
        LinqEmployee.ColorCode = entityEmployee.dbColorCode
        LinqEmployee.ID_PI_UserGroup = entityEmployee.dbUserGroupId
        LinqEmployee.CreateUserId = entityEmployee.dbCreateUserId
        Return DLEmployeeBasics.InsertEmployeeDetails(LinqEmployee)
    End Function
    Public Shared Function InsertDeviceEmployeeDetails(ByVal entityEmployee As BLEmployeeBasics) As Integer
        ' Shared variant: it writes only what MapToLinqEntity puts on the entity, without the
        ' salesman, notification, VAT, color, user group and creator fields that the instance
        ' InsertEmployeeDetails adds.
        Dim LinqEmployee As New DormeVelEmployeeBasic()
        MapToLinqEntity(entityEmployee, LinqEmployee)
        Return DLEmployeeBasics.InsertEmployeeDetails(LinqEmployee)
    End Function

    Public Function UpdateEmployeeDetails(ByVal entityEmployee As BLEmployeeBasics) As Long
        ' The entity is built fresh from entityEmployee, not loaded from the database, so every
        ' value it holds comes from the caller's object.
        Dim LinqEmployee As New DormeVelEmployeeBasic()
        MapToLinqEntity(entityEmployee, LinqEmployee)
        LinqEmployee.IsSalesman = entityEmployee.dbIsSalesMan
        LinqEmployee.ID_Employees_DefaultSalesman = entityEmployee.dbIDEmployee_DefaultSalesMan
        LinqEmployee.IncludeNotification = entityEmployee.dbIncludeNotification
        LinqEmployee.VATPercent = entityEmployee.dbVATPercent
        LinqEmployee.ColorCode = entityEmployee.dbColorCode
        LinqEmployee.ClientPortalAccess = entityEmployee.dbClientPortalAccess
        LinqEmployee.Id_Language = entityEmployee.dbLanguageID
        LinqEmployee.PackageCode = entityEmployee.dbPackageCode
        LinqEmployee.InvoiceSeries = entityEmployee.dbInvoiceSeries
        LinqEmployee.ERP_UserName = entityEmployee.dbERPUserName
        LinqEmployee.ERP_Password = entityEmployee.dbERPPassword
        LinqEmployee.ModifiedUserId = entityEmployee.dbModifiedUserId
        ' A user group id of Integer.MaxValue is treated as absent and stored as Nothing; this
        ' also changes the caller's object, since entityEmployee is a reference. When the id is
        ' already Nothing the comparison yields Nothing, the If is skipped and Nothing passes
        ' through unchanged.
        If entityEmployee.dbUserGroupId = Integer.MaxValue Then
            entityEmployee.dbUserGroupId = Nothing
        End If
        LinqEmployee.ID_PI_UserGroup = entityEmployee.dbUserGroupId
        Return DLEmployeeBasics.UpdateEmployeeDetails(LinqEmployee)
    End Function

    Public Function UpdateEmployeeSignatureImage(ByVal entityEmployee As BLEmployeeBasics) As Integer
        Try
            ' The entity carries only the id, the signature URL and the modifier id.
            Dim dlEmployee As New DLEmployeeBasics()
            Dim linqEmployeeBasic As New DormeVelEmployeeBasic()
            linqEmployeeBasic.EmployeeId = entityEmployee.dbEmployeeId
            linqEmployeeBasic.Sign_Image_Url = entityEmployee.dbSign_Image_Url
            linqEmployeeBasic.ModifiedUserId = entityEmployee.dbModifiedUserId
            Return dlEmployee.UpdateEmployeeSignatureImage(linqEmployeeBasic)
        Catch ex As Exception
            ' The error is logged with the method name and message, then Throw without an argument
            ' rethrows it with its original stack trace.
            Logger.ErrorLog("Error in Business BLEmployeeBasics Class in UpdateEmployeeSignatureImage() " & ex.Message, "")
            Throw
        End Try
    End Function
    Public Function UpdateEmployeeDetailsOthers(ByVal loginUserId As Integer, ByVal employeeId As Integer, ByVal PackageCode As String, ByVal InvoiceSeries As String) As Long
        Try
            Dim LinqEmployee As New DormeVelEmployeeBasic()
            Dim EmployeeDetailsAll = New List(Of BLEmployeeBasics)
            ' Starts from the stored record of the employee rather than from caller data, then
            ' overrides package code, invoice series and modification values. If no employee has
            ' this id, indexing item 0 throws ArgumentOutOfRangeException, which is logged and
            ' rethrown.
            EmployeeDetailsAll = GetEmployeeDetails(employeeId)
            MapToLinqEntity(EmployeeDetailsAll(0), LinqEmployee)
            LinqEmployee.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
            LinqEmployee.ModifiedUserId = loginUserId
            LinqEmployee.PackageCode = PackageCode
            LinqEmployee.InvoiceSeries = InvoiceSeries
            Return DLEmployeeBasics.UpdateEmployeeDetails(LinqEmployee)
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    Public Function DeleteEmployeeDetails(ByVal EmployeeId As Long) As String
        Return DLEmployeeBasics.DeleteEmployeeDetails(EmployeeId)
    End Function

    Public Function GetValidEmployeeDetail(uName As String, password As String, Optional enterpriseId As Integer = 0) As List(Of BLEmployeeBasics)
        Try
            'Step 1: Check whether user name is valid, if valid than Step 2
            Dim uNametbl = New List(Of BLEmployeeBasics)
            ' Only the first employee with this exact user name is checked; the optional
            ' enterpriseId narrows the query as in GetQuery.
            Dim queryEmployeeDetails = From a In GetQuery(enterpriseId) Where a.UserName = uName

            uNametbl = GetData(queryEmployeeDetails).ToList()

            If uNametbl.Count > 0 Then
                'Step 2: Check whether password matches with user name 
                Dim eId As Integer
                Dim pswdLastChar As String
                If uNametbl(0).dbPassword IsNot Nothing AndAlso uNametbl(0).dbPassword <> String.Empty Then
                    ' Takes the last character of the stored password value, e.g. "abcX" gives
                    ' "X"; a Nothing or empty stored value gives an empty string. This character,
                    ' the employee id as text and the stored user name are passed with the typed
                    ' password to Encrypt.cryptData, and the result is compared with the stored
                    ' value.
                    pswdLastChar = Mid(uNametbl(0).dbPassword, Len(uNametbl(0).dbPassword), 1)
                Else
                    pswdLastChar = String.Empty
                End If
                eId = uNametbl(0).dbEmployeeId
                Dim user = Encrypt.cryptData(password, eId.ToString, uNametbl(0).dbUserName, pswdLastChar)
                ' dbIsActive is nullable: when it is Nothing, both this test and the Not test
                ' below come out as Nothing, which If treats as False, so the call returns an
                ' empty list. An active user with a wrong password also gets an empty list; only
                ' an inactive user whose flag is False gets the exception.
                If user = uNametbl(0).dbPassword And uNametbl(0).dbIsActive Then
                    Return uNametbl
                ElseIf Not uNametbl(0).dbIsActive Then
                    ' GetDBString supplies the message, with "Inactive user" as the fallback text;
                    ' the exception is raised inside the Try and passes out through the catch
                    ' blocks below.
                    Throw ExceptionContainer.PIException(GetDBString("msg_InactiveUser", "Inactive user"), "GetValidEmployeeDetail")
                Else
                    Return New List(Of BLEmployeeBasics)
                End If

            Else
                ' An unknown user name gives an empty list, the same result as a wrong password,
                ' so callers cannot tell the two apart.
                Return New List(Of BLEmployeeBasics)
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetEmployeeForCleints() As List(Of BLEmployeeBasics)
        Dim CBLEmployeeBasics = New List(Of BLEmployeeBasics)
        ' Non-technician employees whose DesignationId is 5 or 2.
        CBLEmployeeBasics = GetData(GetQuery().Where(Function(a) a.IsTecnico = False AndAlso (a.DesignationId = 5 OrElse a.DesignationId = 2))).ToList

        Return CBLEmployeeBasics
    End Function

    Public Function GetEmployeeForPIClients() As List(Of BLEmployeeBasics)
        Dim CBLEmployeeBasics = New List(Of BLEmployeeBasics)
        ' Same as GetEmployeeForCleints but limited to DesignationId 2.
        CBLEmployeeBasics = GetData(GetQuery().Where(Function(a) a.IsTecnico = False AndAlso a.DesignationId = 2)).ToList

        Return CBLEmployeeBasics
    End Function

    Public Function CheckDuplicateEmployeeCode(ByVal EmployeeCode As String, ByVal EmployeeId As Integer) As Integer
        Return DLEmployeeBasics.CheckDuplicateEmployeeCode(EmployeeCode, EmployeeId)
    End Function
    Public Function CheckDuplicateEmployeeName(ByVal EmployeeName As String, ByVal EmployeeId As Integer) As Integer
        Return DLEmployeeBasics.CheckDuplicateEmployeeName(EmployeeName, EmployeeId)
    End Function
    Public Function CheckDuplicateEmployeeUserName(ByVal UserName As String, ByVal EmployeeId As Integer) As Integer
        Return DLEmployeeBasics.CheckDuplicateEmployeeUserName(UserName, EmployeeId)
    End Function
    Public Function CheckDuplicateEmployeeEmail(ByVal EmployeeEmail As String, ByVal EmployeeId As Integer) As Integer
        Return DLEmployeeBasics.CheckDuplicateEmployeeEmail(EmployeeEmail, EmployeeId)
    End Function
    Public Function FilterEmployeeBasic(EmpCode As String, UserName As String, EmpName As String, EmpDesignationId As Integer, Sex As String, Region As List(Of Integer), Service As List(Of Integer), pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress)
        Dim tempList As List(Of BLEmployeeAddress)
        ' Each row from the data layer is reduced to id, code, name, address, locality, postal
        ' code and technician flag before any filtering.
        Dim list = DLEmployeeBasics.FilterEmployeeBasic(EmpCode, UserName, EmpName, EmpDesignationId, Sex, Region, Service).Select(Function(a) New BLEmployeeAddress() With {.dbEmployeeId = a.EmployeeId, .dbEmployeeCode = a.EmployeeCode, .dbEmployeeName = a.EmployeeName, .dbAddress = a.Address, .dbLocalidade = a.Localidade, .dbCodigoPostal = a.CodigoPostal, .dbIsTecnico = a.IsTecnico}).Distinct
        ' filterContition is a System.Linq.Dynamic.Core expression over BLEmployeeAddress
        ' properties. Unlike GetEmployeesPagingData, pageIndex here is a page number: pageIndex 2
        ' with pageSize 10 skips 20 rows and returns rows 21 to 30. recordCount is the total
        ' before paging.
        If filterContition <> String.Empty Then
            recordCount = list.Where(filterContition).Count
            tempList = list.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        Else
            recordCount = list.Count
            tempList = list.Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
        Return tempList
    End Function
    Public Function GetAllEmployeeEmailId() As List(Of BLEmployeeBasics)
        Dim CBLEmployeeBasics = New List(Of BLEmployeeBasics)
        ' Rows are chosen by a UserName that is not Nothing and not only spaces; the email column
        ' itself is not tested.
        CBLEmployeeBasics = GetData(GetQuery().Where(Function(a) a.UserName <> Nothing AndAlso a.UserName.Trim() <> "")).ToList

        Return CBLEmployeeBasics
    End Function

    ''' <summary>
    ''' Gets email.
    ''' </summary>
    ''' <param name="EmployeeId">Primary key of Employee Table.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetEmployeeEmailId(ByVal EmployeeId As Integer) As String
        ' The If operator turns a missing employee or a Nothing email into an empty string.
        Return If(GetData(GetQuery().Where(Function(a) a.EmployeeId = EmployeeId)).Select(Function(a) a.dbEmailId).FirstOrDefault(), String.Empty)
    End Function

    Public Function GetEmployeeFromClient(pEmployeeId As Integer) As Integer
        ' Returns only the number of rows that DLEmployeeBasics.GetEmployeeFromClient gives for
        ' the employee.
        Return DLEmployeeBasics.GetEmployeeFromClient(pEmployeeId).Count
    End Function


    ''' <summary>
    ''' GetTechincos with Carga
    ''' </summary>
    ''' <param name="pRegionId">region ids</param>
    ''' <returns>list of technicos carga</returns>
    ''' <remarks></remarks>
    Public Function GetTechincos(pRegionId As List(Of Integer)) As List(Of BLEmployeeBasics)
        Dim TechicaSum As List(Of BLEmployeeBasics)
        Dim resultsTechinicaSum = New List(Of BLEmployeeBasics)
        ' Two reads: the technicians of the given regions, and a per-technician load sum from
        ' GetTechnicosCarga; they are matched in memory by employee id in the loop below.
        Dim queryTechnico = DLEmployeeBasics.GetTechincos(pRegionId)
        TechicaSum = (From a In queryTechnico Select New BLEmployeeBasics With {.dbEmployeeName = a.EmployeeName, .dbEmployeeId = a.EmployeeId, .dbDesignationId = a.DesignationId, .dbMaximumCarga = a.MaximumCarga, .dbEmailId = a.EmailId}).ToList

        ' Both lists are fully materialized here, so the loop works in memory and searches
        ' resultsTechinica once per technician.
        Dim resultsTechinica = (From Order In DLEmployeeBasics.GetTechnicosCarga()
                                Select New BLEmployeeBasics With {.dbEmployeeId = Order.TechnicoId, .Carga = Convert.ToDouble(Order.sum), .dbEmailId = Order.EmailId, .dbDesignationId = Order.DesignationId}).ToList()

        For i As Integer = 0 To TechicaSum.Count - 1
            Dim entityResultTechinica As New BLEmployeeBasics
            Dim dbCarga As Decimal
            ' Takes the first load entry for this technician, rounded to two decimals, e.g. a sum
            ' of 3.14159 gives 3.14. A technician with no entry gets 0 because FirstOrDefault of a
            ' Double is 0, so Carga is never Nothing in the result.
            dbCarga = CType(resultsTechinica.Where(Function(a) a.dbEmployeeId = TechicaSum(i).dbEmployeeId).Select(Function(a) Math.Round(a.Carga.GetValueOrDefault(), 2)).FirstOrDefault, Decimal)

            ' A new object is built per technician with only these six values; other properties
            ' keep their defaults.
            entityResultTechinica.dbEmployeeId = TechicaSum(i).dbEmployeeId
            entityResultTechinica.dbEmployeeName = TechicaSum(i).dbEmployeeName
            entityResultTechinica.Carga = Convert.ToDouble(dbCarga)
            entityResultTechinica.dbMaximumCarga = TechicaSum(i).dbMaximumCarga
            entityResultTechinica.dbEmailId = TechicaSum(i).dbEmailId
            entityResultTechinica.dbDesignationId = TechicaSum(i).dbDesignationId

            resultsTechinicaSum.Add(entityResultTechinica)
        Next
        Return resultsTechinicaSum
    End Function
    Public Function GetEmployeePermissionId(ByVal EmployeeId As Integer) As Integer
        Dim CBLEmployeeBasics = New List(Of BLEmployeeBasics)

        ' Convert.ToInt32 of a Nothing access level gives 0, so 0 is returned both when the
        ' employee is unknown and when the level is not set. The value read is dbAccessLevelId,
        ' not dbPermissionId.
        Return Convert.ToInt32(GetData(GetQuery().Where(Function(a) a.EmployeeId = EmployeeId)).Select(Function(a) a.dbAccessLevelId).FirstOrDefault())
    End Function

    Public Function GetDesignationType(ByVal Designationid As Integer) As List(Of BLEmployeeBasics)
        Dim CBLEmployeeBasics = New List(Of BLEmployeeBasics)
        ' Returns every employee with this DesignationId, mapped through GetData.
        CBLEmployeeBasics = GetData(GetQuery().Where(Function(a) a.DesignationId = Designationid)).ToList
        Return CBLEmployeeBasics
    End Function


    Public Function GetEmployeeLoginDetail(ByVal EmployeeId As String) As List(Of BLEmployeeBasics)
        Dim CBLEmployeeBasics = New List(Of BLEmployeeBasics)
        CBLEmployeeBasics = GetData(GetQuery().Where(Function(a) a.EmployeeId = EmployeeId)).ToList
        Return CBLEmployeeBasics
    End Function

    Public Function GetObjectWiseEmployee(ByVal ProjectObjectId As Integer) As List(Of BLEmployeeBasics)
        Using _dbContext As New BrareVio
            ' Joins DormeVelAgendamentors rows to DormeVelProjectObjects on ProjectObjectId and
            ' keeps rows that have a TechnicoId. There is no Distinct, so a technician with
            ' several rows for the object appears several times in the result.
            Dim TechnicosByObject = (From a In _dbContext.DormeVelAgendamentors
                                    Join b In _dbContext.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId
                                    Where a.ProjectObjectId = ProjectObjectId And a.TechnicoId IsNot Nothing).ToList()

            ' The employee is reached through the DormeVelEmployeeBasic navigation of each row;
            ' this runs inside the Using block, while the context is still open.
            Return (From p In TechnicosByObject
                   Select New BLEmployeeBasics() With {.dbEmployeeName = p.a.DormeVelEmployeeBasic.EmployeeName, .dbEmployeeId = p.a.DormeVelEmployeeBasic.EmployeeId, .dbEmailId = p.a.DormeVelEmployeeBasic.EmailId}).ToList()


        End Using


    End Function

    Public Function GetEmployeeDefaultId(ByVal UserId As Integer) As Integer
        Dim employee As Integer
        Using _dbContext = New BrareVio()
            ' Returns 0 when the employee is not found or has no default salesman.
            employee = (From employe In _dbContext.DormeVelEmployeeBasics Where employe.EmployeeId = UserId Select employe.ID_Employees_DefaultSalesman.GetValueOrDefault(0)).FirstOrDefault
        End Using
        Return employee
    End Function

    Public Function GetEmployeeInProjectService(pProjectId As Integer, pProjectObjectId As Integer) As List(Of BLEmployeeBasics)
        ' Only id and name are filled on each entry.
        Return (From a In DLEmployeeBasics.GetEmployeeInProjectService(pProjectId, pProjectObjectId)
                Select New BLEmployeeBasics With {.dbEmployeeId = a.EmployeeId, .dbEmployeeName = a.EmployeeName}).Distinct.ToList()
    End Function
    Public Shared Function GetAllTechnicoFortheSelectedProducts(ByVal LstSerlist As List(Of Integer)) As List(Of BLEmployeeBasics)
        Dim LstEmployeeIDForSerList = New List(Of Integer)
        Dim EmpForServiceBo = New BLEmployeeServices()
        ' First resolves the employee ids linked to the given product list through
        ' BLEmployeeServices, then loads those employees from the data layer.
        LstEmployeeIDForSerList = EmpForServiceBo.GetEmployeeIdsForProductId(LstSerlist)
        Dim TechnicosAll As List(Of BLEmployeeBasics)
        TechnicosAll = (From a In DLEmployeeBasics.GetTechincosForSelectedList(LstEmployeeIDForSerList)
                        Select New BLEmployeeBasics With {.dbEmployeeName = a.EmployeeName, .dbEmployeeId = a.EmployeeId, .dbIsTecnico = a.IsTecnico, .dbIsActive = a.IsActive}).ToList
        ' When no employee matches, a single placeholder with an empty name and id 0 is added, so
        ' the result is never empty.
        If TechnicosAll.Count = 0 Then
            TechnicosAll.Add(New BLEmployeeBasics With {.dbEmployeeName = String.Empty, .dbEmployeeId = 0})
        End If
        ' Sorted by name after the placeholder is added.
        Return TechnicosAll.OrderBy(Function(a) a.dbEmployeeName).ToList()

    End Function

    Public Function GetEmployeesBySelection(ByVal data As List(Of BLEmployeeBasics), ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEmployeeBasics)
        Dim _dbcontext As New BrareVio
        Dim employees As List(Of BLEmployeeBasics)
        If String.IsNullOrEmpty(searchText) Then
            ' Works on the caller's in-memory list, keeping technicians whose dbIsActive is True;
            ' with searchText, names must also start with it, using the culture-sensitive,
            ' case-sensitive StartsWith.
            employees = data.Where(Function(a) If(a.dbIsTecnico = False, False, a.dbIsActive = True)).Select(Function(a) a).ToList()
        Else
            employees = data.Where(Function(a) If(a.dbIsTecnico = False, False, a.dbIsActive = True) AndAlso a.dbEmployeeName.StartsWith(searchText)).Select(Function(a) a).ToList()
        End If
        ' dataCount is the match count before paging.
        dataCount = employees.Count
        ' existingRecordCount is the number of rows the caller already holds: with 25 matches,
        ' existingRecordCount 20 and pageSize 10, rows 21 to 25 come back and dataCount is 25. A
        ' value of 0 or less returns the first pageSize rows.
        If existingRecordCount <= 0 Then
            employees = employees.Take(pageSize).ToList()
        Else
            employees = employees.Skip(existingRecordCount).Take(pageSize).ToList()
        End If
        Return employees

    End Function
    Public Function GetEmployeeImagesByID(ByVal EmployeeId As Integer) As List(Of BLEmployeeBasics)
        Dim TechnicosAll = New List(Of BLEmployeeBasics)
        Using _dbContext As New BrareVio()
        ' Only id and signature URL are filled on each entry.
        TechnicosAll = (From a In _dbContext.DormeVelEmployeeBasics
                       Where a.EmployeeId = EmployeeId And a.Sign_Image_Url <> Nothing
                        Select New BLEmployeeBasics With {.dbEmployeeId = a.EmployeeId, .dbSign_Image_Url = a.Sign_Image_Url}).ToList
        End Using

        Return TechnicosAll
    End Function

    Public Function GetEmployeeByCode(ByVal EmployeeCode As String) As Integer
        Dim TechnicosAll = 0
        Using _dbContext As New BrareVio()
        ' Returns the first matching id, or 0 when no employee has this code.
        TechnicosAll = (From a In _dbContext.DormeVelEmployeeBasics
                       Where a.EmployeeCode = EmployeeCode
                        ).Select(Function(a) a.EmployeeId).FirstOrDefault
        End Using

        Return TechnicosAll
    End Function

    Public Function GetTechnicoPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal ProductId As Integer, ByVal DelegationID As Integer) As List(Of BLEmployeeBasics)
        Dim Result As List(Of BLEmployeeBasics)

        Dim lstProductID As List(Of Integer) = New List(Of Integer)
        Dim lstEmployeeID As List(Of Integer) = New List(Of Integer)
        Dim EmpForServiceBo As New BLEmployeeServices()
        Dim dbContext As New BrareVio()
        Dim queryemp As IQueryable(Of DormeVelEmployeeBasic)
        ' Three paths share the same paging: with a delegation, active technicians linked to the
        ' product and to a CompanyBranchUsers row for that delegation; with no delegation and
        ' product 0, all active technicians; otherwise active technicians with a
        ' DormeVelEmployeeServices row for the product.
        If DelegationID > 0 Then
            lstProductID.Add(ProductId)
            lstEmployeeID = EmpForServiceBo.GetEmployeeIdsForProductId(lstProductID)
            ' With a delegation, ProductId is always added to the id list, including 0. This path
            ' has no Order By, so page order is whatever the query returns.
            queryemp = From EB In dbContext.DormeVelEmployeeBasics Join CBU In dbContext.CompanyBranchUsers On EB.EmployeeId Equals CBU.EmployeeId_DormeVelEmployeeBasics Where lstEmployeeID.Contains(EB.EmployeeId) AndAlso EB.IsTecnico = True AndAlso EB.IsActive = True AndAlso (CBU.ClientAddressId_DormeVelClientAddress = DelegationID OrElse DelegationID = 0) Select EB
            If filterCondition <> String.Empty Then
                ' The employee name is lowercased but filterCondition is not, so a filter with
                ' upper-case letters cannot match: "ab" matches "Abc" while "Ab" matches nothing.
                queryemp = queryemp.Where(Function(a) a.EmployeeName.ToLower.Contains(filterCondition)).Select(Function(a) a)
            End If
            ' recordCount is taken after the name filter and before paging; pageIndex goes to Skip
            ' as a row offset, as in GetEmployeesPagingData.
            recordCount = queryemp.Count
            Result = GetData(queryemp.Skip(pageIndex).Take(pageSize)).ToList
        Else

            If ProductId = 0 Then
                Dim employeeQuery = (From PO In dbContext.DormeVelEmployeeBasics Where PO.IsTecnico = True AndAlso PO.IsActive = True).AsQueryable
                If filterCondition <> String.Empty Then
                    employeeQuery = employeeQuery.Where(Function(a) a.EmployeeName.ToLower.Contains(filterCondition)).Select(Function(a) a)
                End If
                recordCount = employeeQuery.Count
                ' Ordering by name before Skip and Take keeps page contents consistent between
                ' calls.
                Dim query = From a In employeeQuery Select a Order By a.EmployeeName
                Result = GetData(query.Skip(pageIndex).Take(pageSize)).ToList()
            Else
                Dim employeeQuery = From EB In dbContext.DormeVelEmployeeBasics
                         Join ES In dbContext.DormeVelEmployeeServices On EB.EmployeeId Equals ES.EmployeeId
                         Where EB.IsTecnico = True AndAlso EB.IsActive = True AndAlso ES.ID_PI_TblMasterServiceType = ProductId Select EB
                If filterCondition <> String.Empty Then
                    ' queryemp serves only as a temporary here; the filtered query is assigned
                    ' back to employeeQuery, which the count and page use.
                    queryemp = employeeQuery.Where(Function(a) a.EmployeeName.ToLower.Contains(filterCondition)).Select(Function(a) a)
                    employeeQuery = queryemp.AsQueryable
                End If
                recordCount = employeeQuery.Count
                Dim query = From EB In employeeQuery Select EB Order By EB.EmployeeName
                Result = GetData(query.Skip(pageIndex).Take(pageSize)).ToList
            End If
        End If
        Return Result
    End Function

    Public Function IsActiveUser(userId As Integer) As Boolean
        Dim userStatus As Boolean = False
        Using _dbContext As New BrareVio
            ' True when an active employee has this id; an unknown id or an inactive employee
            ' gives False.
            userStatus = (From eb In _dbContext.DormeVelEmployeeBasics Where eb.IsActive = True And eb.EmployeeId = userId).Count() > 0
        End Using
        Return userStatus
    End Function


    ''' <summary>
    ''' Adds ERPUsernam and password
    ''' </summary>
    ''' <param name="entity">entity</param>
    ''' <returns>Long</returns>
    ''' <remarks></remarks>
    Public Function UpdateERPUserNameAndPassword(entity As BLEmployeeBasics) As Long
        ' The entity carries only the id and the two ERP values.
        Return DLEmployeeBasics.UpdateERPUserNameAndPassword(New DormeVelEmployeeBasic With {.EmployeeId = entity.dbEmployeeId, .ERP_UserName = entity.dbERPUserName, .ERP_Password = entity.dbERPPassword})
    End Function

    Public Function GetERPUserNameAndPassword(userId As Integer) As BLEmployeeBasics
        ' Returns Nothing when no row comes back; only id and the ERP user name and password are
        ' filled.
        Return (From a In CType(DLEmployeeBasics.GetMivoMexERPUserNamePassword(userId), IQueryable(Of DormeVelEmployeeBasic))
                Select New BLEmployeeBasics With {.dbEmployeeId = a.EmployeeId, .dbERPUserName = a.ERP_UserName, .dbERPPassword = a.ERP_Password}).FirstOrDefault()
    End Function
    Public Function GetEmployeeNamebyId(employeeId As Integer?) As String
        Dim EmployeeName As String = String.Empty
        ' An id of Nothing, 0 or less returns an empty string without a query; a valid id with no
        ' active employee returns Nothing, because FirstOrDefault of a string is Nothing.
        If employeeId.HasValue AndAlso employeeId.Value > 0 Then
            Using _dbContext As New BrareVio
                EmployeeName = (From eb In _dbContext.DormeVelEmployeeBasics Where eb.IsActive = True And eb.EmployeeId = employeeId Select EmpName = eb.EmployeeName).FirstOrDefault
            End Using
        End If
        Return EmployeeName
    End Function

    Public Function GetTechnicianList(ByVal TechnicianID As Long) As List(Of BLEmployeeBasics)
        Dim EmployeeDetails As List(Of BLEmployeeBasics)
        Using _dbContext As New BrareVio

            ' TechnicianID 0 returns all active technicians; any other value returns at most that
            ' one, and only if it is active and a technician. Each entry holds only id and package
            ' code.
            If (TechnicianID = 0) Then
                'Physical Persons
                EmployeeDetails = (From EB In _dbContext.DormeVelEmployeeBasics Where EB.IsActive = True And EB.IsTecnico = True
                                   Select New BLEmployeeBasics With {.dbEmployeeId = EB.EmployeeId, .dbPackageCode = EB.PackageCode}).ToList()

            Else
                'Internal Agencies
                EmployeeDetails = (From EB In _dbContext.DormeVelEmployeeBasics Where EB.IsActive = True And EB.IsTecnico = True And EB.EmployeeId = TechnicianID
                                   Select New BLEmployeeBasics With {.dbEmployeeId = EB.EmployeeId, .dbPackageCode = EB.PackageCode}).ToList()

            End If
        End Using
        Return EmployeeDetails
    End Function


    ''' <summary>
    ''' Gets employee by package Code
    ''' </summary>
    ''' <param name="strPackageCode">package code</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEmployeeIdByPackageCode(strPackageCode As String) As Integer
        Dim id As Integer
        Using con As New BrareVio
            ' Returns the first employee id with this package code, or 0 when none has it.
            id = (From a In con.DormeVelEmployeeBasics
                                  Where a.PackageCode = strPackageCode
                                  Select a.EmployeeId).FirstOrDefault()
        End Using
        Return id
    End Function

    ''' <summary>
    ''' Gets userid from email
    ''' </summary>
    ''' <param name="Email">EmailId</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUserID(Email As String) As Integer
        Using _dbContext As New BrareVio()
        ' Returns the first employee id whose EmailId equals Email, compared by the database, or 0
        ' when none matches.
        Dim UserID As Integer = (From a In _dbContext.DormeVelEmployeeBasics
                Where a.EmailId = Email
                Select a.EmployeeId).FirstOrDefault()
        Return UserID
        End Using
    End Function

    ''' <summary>
    ''' Gets User Details
    ''' </summary>
    ''' <param name="UserID">Integer</param>
    ''' <returns>BLEmployeeBasics</returns>
    ''' <remarks></remarks>
    Public Function GetUserDetails(UserID As Integer) As BLEmployeeBasics
        Using _dbContext As New BrareVio()
        ' Returns Nothing for an unknown id; only user name, email and active flag are filled.
        Dim User = (From a In _dbContext.DormeVelEmployeeBasics
                                  Where a.EmployeeId = UserID
                                  Select New BLEmployeeBasics With {.dbUserName = a.UserName, .dbEmailId = a.EmailId, .dbIsActive = a.IsActive}).FirstOrDefault
        Return User
        End Using
    End Function
    Public Function GetEmployeeByErpUserId(ByVal erpUserId As Long) As Integer
        Dim empId = 0
        Using _dbContext As New BrareVio()
            ' Returns 0 when no employee has this ERP user id.
            empId = (From a In _dbContext.DormeVelEmployeeBasics
                    Where a.ERP_UserId = erpUserId
                    Select a.EmployeeId).FirstOrDefault()
        End Using
        Return empId
    End Function
End Class
