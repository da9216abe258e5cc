' Business-layer record for one employee-to-service link, exposed as a DataContract, plus its read
' and write operations. Reads start from GetQuery, add a LINQ filter, and pass through GetData,
' which projects each DormeVelEmployeeService row into a new BLEmployeeServices; nothing runs
' until ToList. Writes copy each business object onto a fresh DormeVelEmployeeService with
' MapToLinqEntity and pass it to DLEmployeeServices.
Imports BralaVex
Imports System.Runtime.Serialization
<DataContract()> _
Public Class BLEmployeeServices
    Inherits BaseBusiness


    ''' <summary>
    ''' Ids start at Integer.MaxValue rather than 0 until assigned or filled by GetData.
    ''' </summary>
    Private _dbEmployeeServicesId As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbEmployeeServicesId() As Integer
        Get
            Return _dbEmployeeServicesId
        End Get
        Set(ByVal value As Integer)
            _dbEmployeeServicesId = value
        End Set
    End Property

    Private _dbEmployeeId As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbEmployeeId() As Integer
        Get
            Return _dbEmployeeId
        End Get
        Set(ByVal value As Integer)
            _dbEmployeeId = value
        End Set
    End Property
    ''' <summary>
    ''' Initialised to Integer.MaxValue, so a new instance has HasValue True, not Nothing.
    ''' </summary>
    Private _dbServiceId As Nullable(Of Integer) = Integer.MaxValue
    <DataMember()> _
    Public Property dbServiceId() As Nullable(Of Integer)
        Get
            Return _dbServiceId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbServiceId = value
        End Set
    End Property
    Private _dbID_PI_TblMasterServiceType As Nullable(Of Integer) = Integer.MaxValue
    <DataMember()> _
    Public Property dbID_PI_TblMasterServiceType() As Nullable(Of Integer)
        Get
            Return _dbID_PI_TblMasterServiceType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbID_PI_TblMasterServiceType = value
        End Set
    End Property

    Private _dbServiceType As String
    <DataMember()> _
    Public Property dbServiceType() As String
        Get
            Return _dbServiceType
        End Get
        Set(ByVal value As String)
            _dbServiceType = value
        End Set
    End Property

    Private _dbIsDefault As Nullable(Of Boolean)
    <DataMember()> _
    Public Property dbIsDefault() As Nullable(Of Boolean)
        Get
            Return _dbIsDefault
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsDefault = value
        End Set
    End Property

    ''' <summary>
    ''' GetData never sets this, so objects returned by the read methods carry Nothing here.
    ''' </summary>
    Private _createUserId As Nullable(Of Integer) = Nothing
    <DataMember()> _
    Public Property CreateUserId() As Nullable(Of Integer)
        Get
            Return _createUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _createUserId = value
        End Set
    End Property


    Public Function GetEmployeeService(EmployeeId As Integer) As List(Of BLEmployeeServices)

        ' Same filter as EditEmployeeService, but that method takes a Long id.
        Dim LinqQuery = From a In GetQuery() Where a.EmployeeId = EmployeeId Select a


        Return GetData(LinqQuery).ToList

    End Function


    ''' <summary>
    ''' Returns whatever DLEmployeeServices.InsertEmployeeService returns for the mapped batch.
    ''' </summary>
    Public Function InsertEmployeeService(ByVal EmployeeServices As List(Of BLEmployeeServices)) As Integer

        Dim DLEmployeeServicesDBList As New List(Of DormeVelEmployeeService)

        For i = 0 To EmployeeServices.Count - 1
            Dim EmployeeServicesDB = New DormeVelEmployeeService

            MapToLinqEntity(EmployeeServices(i), EmployeeServicesDB)

            DLEmployeeServicesDBList.Add(EmployeeServicesDB)
        Next
        Dim notification As New BLNotifications
        ' Equivalent to Count > 0; an empty list skips the notification but still calls the insert
        ' with an empty batch.
        If Not EmployeeServices.Count <= 0 Then
            ' Uses only the first item's CreateUserId and is sent before the insert runs.
            notification.PushNotificationInternalTables(EmployeeServices(0).CreateUserId, "ITPR")
        End If
        Return DLEmployeeServices.InsertEmployeeService(DLEmployeeServicesDBList)
    End Function

    Public Function UpdateEmployeeService(ByVal EmployeeService As BLEmployeeServices) As Long

        ' A new entity is mapped rather than a loaded row, so the update relies on the mapped ids
        ' to find the record.
        Dim EmployeeServiceDB = New DormeVelEmployeeService

        MapToLinqEntity(EmployeeService, EmployeeServiceDB)

        Return DLEmployeeServices.UpdateEmployeeService(EmployeeServiceDB)

    End Function

    Public Function DeleteEmployeeService(EmployeeId As Long) As String


        Return DLEmployeeServices.DeleteEmployeeService(EmployeeId)

    End Function

    Public Function EditEmployeeService(EmployeeId As Long) As List(Of BLEmployeeServices)

        Dim LinqQuery = From a In GetQuery()
                         Where a.EmployeeId = EmployeeId
                             Select a

        Return GetData(LinqQuery).ToList

    End Function
    Public Function GetMultipleEmployeeServices(ByVal EmployeeIds As List(Of Integer)) As List(Of BLEmployeeServices)



        ' Contains becomes a set test on the query; an empty EmployeeIds list matches no rows.
        Dim LinqQuery = From a In GetQuery() Where EmployeeIds.Contains(a.EmployeeId) Select a
        Return GetData(LinqQuery).ToList

    End Function
#Region "PrivateFunctions"


    Private Shared Function GetQuery() As Linq.IQueryable(Of DormeVelEmployeeService)

        ' Every read builds on this base query, always requested with 0.
        Return DLEmployeeServices.GetEmployeeService(0)
    End Function

    Private Shared Function GetData(pqEmployeeServices As Linq.IQueryable(Of DormeVelEmployeeService)) As Linq.IQueryable(Of BLEmployeeServices)

        ' Projection runs inside the query, so the filters applied by callers act on the database
        ' rows before mapping.
        Return From a In pqEmployeeServices
               Select New BLEmployeeServices With
                      {
                       .dbEmployeeId = a.EmployeeId,
                       .dbEmployeeServicesId = a.EmployeeServicesId,
                       .dbServiceId = a.ServiceId.GetValueOrDefault(0),
                       .dbID_PI_TblMasterServiceType = a.ID_PI_TblMasterServiceType,
                       .dbServiceType = a.DormeVelMastserviceType.ServiceType,
                       .dbIsDefault = a.IsDefault
                      }
    End Function

#End Region

    Public Function GetEmployeeIdsForProductId(ByVal ServiceIds As List(Of Integer)) As List(Of Integer)
        Dim db As New BrareVio
        ' Only the first element is checked. For example, {5, 0} filters by type 5, but {0, 5}
        ' falls to the Else branch and returns every employee.
        If ServiceIds.Count > 0 AndAlso ServiceIds(0) > 0 Then
            ' Null EmployeeIds become 0, and Distinct merges them into one 0 entry.
            Dim Query = From a In GetQuery() Where ServiceIds.Contains(a.ID_PI_TblMasterServiceType) Select a.EmployeeId.GetValueOrDefault(0)
            Return Query.Distinct.ToList
        Else
            Dim Query = From a In GetQuery() Select a.EmployeeId.GetValueOrDefault(0)
            Return Query.Distinct.ToList
        End If

    End Function

    ''' <summary>
    ''' Queries the context directly instead of GetQuery. The &gt; 0 test also drops rows whose type
    ''' id is null, so only positive ids are returned.
    ''' </summary>
    Shared Function GetEmployeeProducts(employeeId As Integer) As List(Of Integer?)

        Dim db As New BrareVio
        Dim ServiceIds = From ES In db.DormeVelEmployeeServices
                        Where ES.ID_PI_TblMasterServiceType > 0 _
                               AndAlso ES.EmployeeId = employeeId Select ES.ID_PI_TblMasterServiceType


        Return ServiceIds.ToList


    End Function


End Class
