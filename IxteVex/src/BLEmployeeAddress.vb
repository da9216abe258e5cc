' Exposes employee address records as serializable business objects and wraps the
' DLEmployeeAddress data layer for paging, lookup, insert, update and delete. Reads go through
' GetData, which projects each DormeVelEmployeeAddress row, plus fields from its
' DormeVelEmployeeBasic association, into a BLEmployeeAddress while keeping the query composable.
' Paging and filtering are then added on top, so they run as part of the same database query.
' Writes go the other way: MapToLinqEntity copies a BLEmployeeAddress onto a fresh
' DormeVelEmployeeAddress before the data layer is called.
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLEmployeeAddress
    Inherits BaseBusiness
#Region "BL Properties"
    ''' <summary>
    ''' Both id fields start at Int32.MaxValue rather than zero until they are set; objects built by
    ''' GetData overwrite both.
    ''' </summary>
    Private _dbEmployeeAddressId As Int32 = Int32.MaxValue
    Private _dbEmployeeId As Int32 = Int32.MaxValue
    Private _dbAddress As String
    Private _dbLocalidade As String
    Private _dbConselho As String
    Private _dbDistrito As String
    Private _dbCodigoPostal As String
    Private _dbEmployeeCode As String
    Private _dbEmployeeName As String
    Private _dbIsTecnico As Boolean
    Private _dbIsActive As Boolean
    ''' <summary>
    ''' Nullable because it is copied unchanged from the associated employee record, so "not set"
    ''' survives into the serialized object.
    ''' </summary>
    Private _dbIncludeNotification As Boolean?

    <DataMember()> _
    Public Property dbIncludeNotification() As Boolean?
        Get
            Return Me._dbIncludeNotification
        End Get
        Set(value As Boolean?)
            Me._dbIncludeNotification = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeAddressId() As Int32
        Get
            Return Me._dbEmployeeAddressId
        End Get
        Set(value As Int32)
            Me._dbEmployeeAddressId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeId() As Int32
        Get
            Return Me._dbEmployeeId
        End Get
        Set(value As Int32)
            Me._dbEmployeeId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAddress() As String
        Get
            Return Me._dbAddress
        End Get
        Set(value As String)
            Me._dbAddress = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbLocalidade() As String
        Get
            Return Me._dbLocalidade
        End Get
        Set(value As String)
            Me._dbLocalidade = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbConselho() As String
        Get
            Return Me._dbConselho
        End Get
        Set(value As String)
            Me._dbConselho = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDistrito() As String
        Get
            Return Me._dbDistrito
        End Get
        Set(value As String)
            Me._dbDistrito = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCodigoPostal() As String
        Get
            Return Me._dbCodigoPostal
        End Get
        Set(value As String)
            Me._dbCodigoPostal = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeCode() As String
        Get
            Return Me._dbEmployeeCode
        End Get
        Set(value As String)
            Me._dbEmployeeCode = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeName() As String
        Get
            Return Me._dbEmployeeName
        End Get
        Set(value As String)
            Me._dbEmployeeName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsTecnico() As Boolean
        Get
            Return Me._dbIsTecnico
        End Get
        Set(value As Boolean)
            Me._dbIsTecnico = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsActive() As Boolean
        Get
            Return Me._dbIsActive
        End Get
        Set(value As Boolean)
            Me._dbIsActive = value
        End Set
    End Property

#End Region
#Region "Methods"
    Public Overloads Function GetEmployeeAddress(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLEmployeeAddress)
        ' The same page of the same query (GetQuery is DLEmployeeAddress.GetEmployeeAddress); the filter
        ' is a Dynamic LINQ expression over the db* property names, such as "dbIsActive = true".
        Return GetEmployeeAddressPagingData(pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 gives startIndex 20, so rows 21 to 30
    ''' are returned. recordCount is filled with the total number of matching rows before paging, so
    ''' a caller can work out the page count.
    ''' </summary>
    Public Function GetEmployeeAddressPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLEmployeeAddress)
        Dim startIndex As Integer = pageIndex * pageSize
        ' In Visual Basic, a Nothing string compares equal to String.Empty, so a null filter also
        ' takes this unfiltered branch.
        If filterCondition = String.Empty Then
            ' The count and the page are two separate queries against the data layer.
            recordCount = DLEmployeeAddress.GetEmployeeAddress.Count
            ' Without a filter, Skip and Take are applied to the raw entity query, and projection
            ' happens after them.
            Return GetData(DLEmployeeAddress.GetEmployeeAddress.Skip(startIndex).Take(pageSize)).ToList()
        Else
            ' With a filter, the projection comes first, because the Dynamic LINQ expression names
            ' BLEmployeeAddress properties such as dbIsActive, not entity columns. The same filter
            ' is applied again for the page below, so the count and the page match.
            recordCount = GetData(DLEmployeeAddress.GetEmployeeAddress).Where(filterCondition).Count
            Return (From employeeAddress In GetData(DLEmployeeAddress.GetEmployeeAddress).Where(filterCondition) Select employeeAddress).Skip(startIndex).Take(pageSize).ToList()
        End If
    End Function

    ''' <summary>
    ''' Builds a new entity from the business object and returns whatever Long the data layer's
    ''' insert returns.
    ''' </summary>
    Public Function InsertEmployeeAddress(ByVal entityEmployee As BLEmployeeAddress) As Long
        Dim employeeAddress As New DormeVelEmployeeAddress
        MapToLinqEntity(entityEmployee, employeeAddress)
        Return DLEmployeeAddress.InsertEmployeeAddress(employeeAddress)
    End Function
    ''' <summary>
    ''' Also maps onto a new, detached entity rather than a loaded one; the data layer's update
    ''' receives only the mapped values.
    ''' </summary>
    Public Function UpdateEmployeeAddress(ByVal entityEmployee As BLEmployeeAddress) As Long
        Dim employeeAddress As New DormeVelEmployeeAddress
        MapToLinqEntity(entityEmployee, employeeAddress)
        Return DLEmployeeAddress.UpdateEmployeeAddress(employeeAddress)
    End Function
    ''' <summary>
    ''' Despite the name, this only reads. It returns every address whose EmployeeId matches, so the
    ''' list may hold several entries or be empty. The Int32 column is widened to Long for the
    ''' comparison.
    ''' </summary>
    Public Function EditEmployeeAddress(ByVal EmployeeId As Long) As List(Of BLEmployeeAddress)
        Dim queryEmployeeAddress As IQueryable(Of DormeVelEmployeeAddress) = GetQuery()
        Return (From employeeAddress In GetData(queryEmployeeAddress.Where(Function(a) a.EmployeeId = EmployeeId)) Select employeeAddress).ToList()
    End Function

    ''' <summary>
    ''' Single source of the base query, shared by EditEmployeeAddress.
    ''' </summary>
    Private Shared Function GetQuery() As IQueryable(Of DormeVelEmployeeAddress)
        Return DLEmployeeAddress.GetEmployeeAddress()
    End Function

    ''' <summary>
    ''' dbIsActive is passed through CBool, unlike dbIsTecnico and dbIncludeNotification, which are
    ''' assigned as they are.
    ''' </summary>
    Private Shared Function GetData(ByVal pqEmployeeAddress As IQueryable(Of DormeVelEmployeeAddress)) As IQueryable(Of BLEmployeeAddress)
        ' The result stays an IQueryable, so a later Where, Count, Skip or Take becomes part of
        ' the same database query instead of running in memory. Employee code, name and flags are
        ' read through the DormeVelEmployeeBasic association.
        Return (From pEmployeeAddress In pqEmployeeAddress
                Select New BLEmployeeAddress() With {.dbEmployeeId = pEmployeeAddress.DormeVelEmployeeBasic.EmployeeId, .dbEmployeeCode = pEmployeeAddress.DormeVelEmployeeBasic.EmployeeCode, .dbEmployeeName = pEmployeeAddress.DormeVelEmployeeBasic.EmployeeName, _
                        .dbEmployeeAddressId = pEmployeeAddress.EmployeeAddressId, .dbAddress = pEmployeeAddress.Address, .dbLocalidade = pEmployeeAddress.Localidade, .dbConselho = pEmployeeAddress.Conselho, .dbDistrito = pEmployeeAddress.Distrito, .dbCodigoPostal = pEmployeeAddress.CodigoPostal, .dbIncludeNotification = pEmployeeAddress.DormeVelEmployeeBasic.IncludeNotification, .dbIsTecnico = pEmployeeAddress.DormeVelEmployeeBasic.IsTecnico, .dbIsActive = CBool(pEmployeeAddress.DormeVelEmployeeBasic.IsActive)})

    End Function
    ''' <summary>
    ''' Passes the employee id straight to the data layer and returns its string result unchanged.
    ''' </summary>
    Public Function DeleteEmployeeAddress(ByVal EmployeeId As Long) As String
        Return DLEmployeeAddress.DeleteEmployeeAddress(EmployeeId)
    End Function
#End Region

End Class
