' Exposes an employee's assigned equipment as serializable business objects and passes saves,
' duplicate checks and deletes to the data layer. Reads go through the private GetData projection,
' which builds UserEquipments instances from data-layer rows and pulls type, brand, model, serial
' number, code and validity dates from the linked serial-number record. The paging method adds a
' Dynamic LINQ string filter, Skip and Take to that projection, and the query does not run until
' ToList. Writes go the other way: a few properties are copied onto a new data-layer entity, which
' is then handed to SaveOrUpdate.
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports WELMERIA.Utilities
<DataContract> _
Public Class UserEquipments
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Backing fields for the DataMember properties below. GetData fills all of them except the
    ''' modified-user id and modified date, which stay at their defaults (0 and Date.MinValue) on
    ''' read.
    ''' </summary>
    Private _dbID As Long
    Private _dbEmployeeId_DormeVelEmployeeBasics As Integer
    Private _dbID_DormeVelEquipmentSerialNumbers As Integer
    Private _dbEquipmentTypeId As Integer
    Private _dbEquipmentTypeDescription As String
    Private _dbSerialNumber As String
    Private _dbMarca As String
    Private _dbModelo As String
    Private _dbCode As String
    Private _dbValidFrom As Date
    Private _dbValidTo As Nullable(Of Date)
    Private _dbComments As String
    Private _dbCreateUserId As Integer
    Private _dbCreationDate As Date
    Private _dbModifiedUserId As Integer
    Private _dbModifiedDate As Date

    <DataMember> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal Value As Long)
            _dbID = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbEmployeeId_DormeVelEmployeeBasics() As Integer
        Get
            Return _dbEmployeeId_DormeVelEmployeeBasics
        End Get
        Set(ByVal Value As Integer)
            _dbEmployeeId_DormeVelEmployeeBasics = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbID_DormeVelEquipmentSerialNumbers() As Integer
        Get
            Return _dbID_DormeVelEquipmentSerialNumbers
        End Get
        Set(ByVal Value As Integer)
            _dbID_DormeVelEquipmentSerialNumbers = Value
        End Set
    End Property


    <DataMember> _
    Public Property dbEquipmentTypeId() As Integer
        Get
            Return _dbEquipmentTypeId
        End Get
        Set(ByVal Value As Integer)
            _dbEquipmentTypeId = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbEquipmentTypeDescription() As String
        Get
            Return _dbEquipmentTypeDescription
        End Get
        Set(ByVal Value As String)
            _dbEquipmentTypeDescription = Value
        End Set
    End Property


    <DataMember> _
    Public Property dbSerialNumber() As String
        Get
            Return _dbSerialNumber
        End Get
        Set(ByVal Value As String)
            _dbSerialNumber = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbMarca() As String
        Get
            Return _dbMarca
        End Get
        Set(ByVal Value As String)
            _dbMarca = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbModelo() As String
        Get
            Return _dbModelo
        End Get
        Set(ByVal Value As String)
            _dbModelo = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal Value As String)
            _dbCode = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbValidFrom() As Date
        Get
            Return _dbValidFrom
        End Get
        Set(ByVal Value As Date)
            _dbValidFrom = Value
        End Set
    End Property

    ''' <summary>
    ''' This property is marked DataMember, so DataContract serialization includes it and a
    ''' WCF client receives ValidThru.
    ''' </summary>
    <DataMember> _
    Public Property dbValidTo() As Nullable(Of Date)
        Get
            Return _dbValidTo
        End Get
        Set(ByVal Value As Nullable(Of Date))
            _dbValidTo = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbComments() As String
        Get
            Return _dbComments
        End Get
        Set(ByVal Value As String)
            _dbComments = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbCreateUserId() As Integer
        Get
            Return _dbCreateUserId
        End Get
        Set(ByVal Value As Integer)
            _dbCreateUserId = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbCreationDate() As Date
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal Value As Date)
            _dbCreationDate = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbModifiedUserId() As Integer
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal Value As Integer)
            _dbModifiedUserId = Value
        End Set
    End Property

    <DataMember> _
    Public Property dbModifiedDate() As Date
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal Value As Date)
            _dbModifiedDate = Value
        End Set
    End Property
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Data-layer object shared by GetUserEquipments and SaveORUpdateUserEqipment. Each of them
    ''' assigns a new instance before using it, so nothing carries over from an earlier call.
    ''' </summary>
    Private objDataUserEquipments As Data.UserEquipments
#End Region

    ''' <summary>
    ''' Purpose: Fetch All Equipments By UserId
    ''' Date: 03/08/2011
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="userEquipmentId"></param>
    Public Function GetUserEquipments(ByVal userId As Integer, ByVal userEquipmentId As Integer) As List(Of UserEquipments)
        objDataUserEquipments = New Data.UserEquipments
        ' Both ids go to the data layer, which decides how the equipment id narrows the user's
        ' rows. The result is mapped and loaded into a list here.
        Dim objData = objDataUserEquipments.GetUserData(userId, userEquipmentId)
        Return GetData(objData).ToList
    End Function

    ''' <summary>
    ''' Purpose: Fetch All Equipments By UserId
    ''' Date: 03/08/2011
    ''' </summary>
    ''' <param name="userId"></param>
    Public Function GetUserEquipmentsInfo(ByVal userId As Integer) As List(Of UserEquipmentsData)
        ' Mapping here is done by UserEquipmentsData's own GetData, not by the private projection
        ' in this class, so the returned shape follows that type.
        Dim obj As New UserEquipmentsData()
        Try
            Dim objData = Data.DLEquipmentSerialNumber.GetUserEquipmentInformation(userId)
            Return obj.GetData(objData).ToList
        Catch ex As Exception
            ' Failures are logged before being rethrown, so callers still receive the exception.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Purpose: Map user equipment records
    ''' Date: 03/08/2011
    ''' </summary>
    ''' <param name="pQuery"></param>
    Private Function GetData(ByVal pQuery As IQueryable(Of Data.PI_UserEquipment)) As IQueryable(Of UserEquipments)
        Dim objQuery = pQuery
        ' The projection is built on the query rather than on loaded rows, so callers can append
        ' Where, Skip and Take, and nothing runs until the result is enumerated.
        Return From data In objQuery Select New UserEquipments With {
                .dbID = data.ID,
                .dbEmployeeId_DormeVelEmployeeBasics = data.EmployeeId_DormeVelEmployeeBasics,
                .dbID_DormeVelEquipmentSerialNumbers = data.ID_DormeVelEquipmentSerialNumbers,
                .dbEquipmentTypeId = data.DormeVelEquipmentSerialNumber.EquipmentTypeId,
                .dbEquipmentTypeDescription = data.DormeVelEquipmentSerialNumber.DormeVelEquipmentType.EquipmentDescription,
                .dbMarca = data.DormeVelEquipmentSerialNumber.Marca,
                .dbModelo = data.DormeVelEquipmentSerialNumber.Modelo,
                .dbSerialNumber = data.DormeVelEquipmentSerialNumber.SerialNumber,
                .dbCode = data.DormeVelEquipmentSerialNumber.Code,
                .dbValidFrom = data.DormeVelEquipmentSerialNumber.ValidFrom,
                .dbValidTo = data.DormeVelEquipmentSerialNumber.ValidThru,
                .dbCreateUserId = data.CreateUserId,
                .dbComments = data.Comments,
                .dbCreationDate = data.CreationDate
                }
    End Function

    ''' <summary>
    ''' pageIndex is zero-based. recordCount is an output that ends up holding the total number of
    ''' rows matching the filter, not the number of rows on the page.
    ''' </summary>
    Public Function GetPagingUserEquipment(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal userId As Integer) As List(Of UserEquipments)
        recordCount = Data.DLEquipmentSerialNumber.GetUserEquipmentInformation(userId).Count()
        Dim lstUserEquipments As List(Of UserEquipments)
        ' Example: pageIndex 2 and pageSize 10 give skipParam 20, so rows 21 to 30 are returned.
        Dim skipParam As Integer = pageIndex * pageSize
        ' In Visual Basic a Nothing string compares equal to String.Empty, so a missing filter
        ' also takes the unfiltered branch.
        If filterCondition = String.Empty Then
            lstUserEquipments = GetData(Data.DLEquipmentSerialNumber.GetUserEquipmentInformation(userId)).Skip(skipParam).Take(pageSize).ToList
            recordCount = Data.DLEquipmentSerialNumber.GetUserEquipmentInformation(userId).Count
        Else
            ' The Dynamic LINQ filter is applied after projection, so it must name UserEquipments
            ' properties such as dbSerialNumber, and an invalid expression throws here.
            lstUserEquipments = GetData(Data.DLEquipmentSerialNumber.GetUserEquipmentInformation(userId)).Where(filterCondition).Skip(skipParam).Take(pageSize).ToList
            ' The filtered query is counted before Skip and Take, which gives the match total
            ' across all pages. For example, 45 matches with pageSize 10 lets a caller show 5
            ' pages.
            recordCount = GetData(Data.DLEquipmentSerialNumber.GetUserEquipmentInformation(userId)).Where(filterCondition).Count
        End If
        Return lstUserEquipments
    End Function

    Public Function CheckDuplicateUserEquipment(ByVal equipmentId As Integer, ByVal userEquipmentId As Integer, ByVal employeeId As Integer) As Integer
        ' The Integer result comes straight from the data layer and is returned unchanged.
        Return Data.UserEquipments.CheckDuplicationForUserEquipment(equipmentId, userEquipmentId, employeeId)
    End Function

    Public Function SaveORUpdateUserEqipment(ByVal data As UserEquipments) As Integer
        objDataUserEquipments = New BralaVex.UserEquipments
        Dim objUserEquipments As New BralaVex.PI_UserEquipment
        ' Only ids and comments are copied. The equipment details shown on reads belong to the
        ' linked serial-number record and are not written from here.
        objUserEquipments.ID = data.dbID
        objUserEquipments.EmployeeId_DormeVelEmployeeBasics = data.dbEmployeeId_DormeVelEmployeeBasics
        objUserEquipments.ID_DormeVelEquipmentSerialNumbers = data.dbID_DormeVelEquipmentSerialNumbers
        objUserEquipments.Comments = data.dbComments
        ' An ID of 0 marks a new record, so only the creator id is copied. For an existing record
        ' only the modifier id is copied, and the creator id is left unset on the entity that is
        ' sent.
        If objUserEquipments.ID = 0 Then
            objUserEquipments.CreateUserId = data.dbCreateUserId
        Else
            objUserEquipments.ModifiedUserId = data.dbModifiedUserId
        End If
        Try
            ' Returns whatever Integer the data layer's SaveOrUpdate yields. Exceptions are logged
            ' and rethrown.
            Return objDataUserEquipments.SaveOrUpdate(objUserEquipments)
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function
    Public Function DeleteUserEquipments(ByVal userEquipmentId As Integer) As String
        ' The String result is the data layer's response, passed through as is.
        Return Data.UserEquipments.Delete(userEquipmentId)
    End Function
End Class
