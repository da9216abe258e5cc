' Pages device-version records: GetVersionsPagingData queries active device-info rows that have an
' employee and a non-empty version, sorts them by version descending, optionally narrows them by
' device family, and passes the query to GetData, which maps each row to a BLVersions. A dynamic
' filter string is applied after that mapping. The total match count is set in recordCount before
' the requested page is taken.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
<DataContract()> _
Public Class BLVersions
    Inherits BaseBusiness

    Private _dbID As Int64
    ''' <summary>
    ''' Identity column
    ''' </summary>
    <DataMember()> _
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property

    Private _dbEmployeeName As String
    <DataMember()> _
    Public Property dbEmployeeName() As String
        Get
            Return _dbEmployeeName
        End Get
        Set(ByVal value As String)
            _dbEmployeeName = value
        End Set
    End Property


    Private _dbVersion As String
    <DataMember()> _
    Public Property dbVersion() As String
        Get
            Return _dbVersion
        End Get
        Set(ByVal value As String)
            _dbVersion = value
        End Set
    End Property

    Private _dbDeviceFamily As String
    <DataMember()> _
    Public Property dbDeviceFamily() As String
        Get
            Return _dbDeviceFamily
        End Get
        Set(ByVal value As String)
            _dbDeviceFamily = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetData from ModifiedDate, or from CreatedDate when ModifiedDate is null.
    ''' </summary>
    Private _dbLastAccessedDate As Nullable(Of Date)
    <DataMember()> _
    Public Property dbLastAccessedDate() As Nullable(Of Date)
        Get
            Return _dbLastAccessedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbLastAccessedDate = value
        End Set
    End Property

    ''' <summary>
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 20 skips 40 rows and returns up to 20.
    ''' </summary>
    Public Function GetVersionsPagingData(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal filterContition As String, Optional ByVal deviceType As String = "") As List(Of BLVersions)
        Dim pQuery As IQueryable(Of PI_DeviceInfo)
        Dim dbContext As BrareVio = New BrareVio()
        pQuery = From a In dbContext.PI_DeviceInfos
                Where a.EmployeeId.HasValue AndAlso a.Active = True AndAlso a.Version <> String.Empty
                Select a _
                        Order By a.Version Descending, a.ModifiedDate.GetValueOrDefault(a.CreatedDate) Descending, _
                                 a.DormeVelEmployeeBasic.EmployeeName
        ' An empty deviceType leaves the query unfiltered by family.
        If (deviceType <> "") Then
            pQuery = From a In pQuery
                    Where a.DeviceFamily = deviceType
        End If
        If (filterContition = String.Empty) Then
            ' Counting before Skip and Take gives the total across all pages.
            recordCount = pQuery.Count()
            Return GetData(pQuery.Skip(pageIndex * pageSize).Take(pageSize)).ToList()
        Else
            ' The filter is parsed by System.Linq.Dynamic.Core against BLVersions, so it must name
            ' projected properties such as dbVersion. The count and the page each run the query
            ' separately.
            recordCount = (GetData(pQuery).Where(filterContition)).Count()
            Return GetData(pQuery).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
    End Function
    ''' <summary>
    ''' Returns an IQueryable rather than a list, so callers can keep adding Where, Skip and Take to
    ''' it.
    ''' </summary>
    Private Function GetData(ByVal pQuery As IQueryable(Of PI_DeviceInfo)) As IQueryable(Of BLVersions)
        Dim clientVersions As IQueryable(Of BLVersions)
        clientVersions = From a In pQuery
                            Select New BLVersions With {.dbID = a.ID, _
                                                        .dbVersion = a.Version, _
                                                        .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName, _
                                                        .dbDeviceFamily = a.DeviceFamily, _
                                                        .dbLastAccessedDate = a.ModifiedDate.GetValueOrDefault(a.CreatedDate)}

        Return clientVersions
    End Function

End Class
