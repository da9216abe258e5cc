' Holds one project service as a serializable data contract and offers shared methods that move
' project service rows between this object and the BralaVex data layer. Read methods run a
' data-layer query and project each row into a new BLProjectServices, filling only the properties
' that query supplies. Insert methods mark each entity with status 3, insert it, and then write
' one ServiceAllocated status history entry per inserted row. GetAllProjectServciesTypePI works
' straight against a BralaVex.BrareVio context, adding only the service types that are not yet on
' the project object.
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLProjectServices
    Inherits BaseBusiness

    ''' <summary>
    ''' The non-nullable ids start at Integer.MaxValue, not 0, until a setter or an object
    ''' initializer assigns them. The read methods below set only some properties, so the others
    ''' keep these starting values; for example, GetProjectServices leaves dbProjectObjectId at
    ''' Integer.MaxValue.
    ''' </summary>
    Private _dbProjectServiceId As Integer = Integer.MaxValue
    Private _dbProjectObjectId As Integer = Integer.MaxValue
    Private _dbServiceId As Integer = Integer.MaxValue
    ''' <summary>
    ''' Unlike the other ids, this one starts as Nothing and is never filled by any method in this
    ''' class.
    ''' </summary>
    Private _dbProjectId As Integer?
    Private _dbIsRelatorio As Boolean
    ''' <summary>
    ''' Carga starts at Decimal.MaxValue, not Nothing, so a new object that is never assigned a
    ''' Carga still carries a value into InsertAllProjectServices.
    ''' </summary>
    Private _dbCarga As Decimal? = Decimal.MaxValue
    ''' <summary>
    ''' Allocated starts as False rather than Nothing, and nothing in this class changes it.
    ''' </summary>
    Private _Allocated As Boolean? = False
    Private _dbStatusID_PI_StatusInformation As Integer? = Integer.MaxValue
    Private _dbProjectName As String
    Private _dbDescription As String
    Private _dbMastServiceTypeDescription As String
    Private _Hierarchy As String
    Private _Price As Decimal?
    Private _vatPercent As Decimal?
    <DataMember()>
    Public Property dbStatusID_PI_StatusInformation As Integer?
        Get
            Return _dbStatusID_PI_StatusInformation
        End Get
        Set(ByVal value As Integer?)
            _dbStatusID_PI_StatusInformation = value
        End Set
    End Property
    <DataMember()>
    Public Property dbProjectServiceId() As Integer
        Get
            Return _dbProjectServiceId
        End Get
        Set(ByVal value As Integer)
            _dbProjectServiceId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbServiceId() As Integer
        Get
            Return _dbServiceId
        End Get
        Set(ByVal value As Integer)
            _dbServiceId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbProjectId() As Integer?
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbIsRelatorio() As Boolean
        Get
            Return _dbIsRelatorio
        End Get
        Set(ByVal value As Boolean)
            _dbIsRelatorio = value
        End Set
    End Property
    <DataMember()>
    Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property
    <DataMember()>
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember()>
    Public Property dbMastServiceTypeDescription() As String
        Get
            Return _dbMastServiceTypeDescription
        End Get
        Set(ByVal value As String)
            _dbMastServiceTypeDescription = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCarga() As Decimal?
        Get
            Return _dbCarga
        End Get
        Set(ByVal value As Decimal?)
            _dbCarga = value
        End Set
    End Property
    <DataMember()>
    Public Property Hierarchy() As String
        Get
            Return _Hierarchy
        End Get
        Set(ByVal value As String)
            _Hierarchy = value
        End Set
    End Property
    <DataMember()>
    Public Property Allocated() As Boolean?
        Get
            Return _Allocated
        End Get
        Set(ByVal value As Boolean?)
            _Allocated = value
        End Set
    End Property
    <DataMember()>
    Public Property Price() As Decimal?
        Get
            Return _Price
        End Get
        Set(ByVal value As Decimal?)
            _Price = value
        End Set
    End Property
    <DataMember()>
    Public Property VATPercent() As Decimal?
        Get
            Return _vatPercent
        End Get
        Set(ByVal value As Decimal?)
            _vatPercent = value
        End Set
    End Property
    Public Shared Function InsertProjectServices(ByVal ProjectService As BLProjectServices) As Int64
        Dim varProjectService As New BralaVex.DormeVelProjectService()
        ' This sets the status on the caller's own object, so the caller sees status 3 after the
        ' call. It also has to happen before MapToLinqEntity, or the entity would not carry the
        ' status. InsertAllProjectServices sets the same value on each of its entities.
        ProjectService.dbStatusID_PI_StatusInformation = 3
        MapToLinqEntity(ProjectService, varProjectService)
        Dim res As Int64 = BralaVex.DLProjectServices.InsertProjectServices(varProjectService)
        ' This must follow the insert, because res is passed as the project service id of the
        ' history entry. It also reads the DormeVelProjectObject association from the inserted
        ' entity.
        BLStatusHistory.InsertStatusHistory(Nothing, varProjectService.DormeVelProjectObject.ProjectId, varProjectService.ProjectObjectId, res, BLStatusInformation.StatusInformation.ServiceAllocated, varProjectService.DormeVelProjectObject.StartDate, 0, DateTime.MinValue, 0)
        Return res
    End Function
    ''' <summary>
    ''' Returns how many rows the data layer finds for this service type and project object pair. A
    ''' result of 0 means none exist yet for that pair.
    ''' </summary>
    Public Shared Function CheckDuplicationForProjectServiceType(ByVal ServiceTypeId As Integer, ByVal ProjectObjectId As Integer) As Integer
        Dim res As Integer = BralaVex.DLProjectServices.CheckDuplicationForProjectServiceType(ServiceTypeId, ProjectObjectId).Count
        Return res
    End Function
    Public Shared Function GetProjectServiceBySetviceTypeIdAndProjectId(ByVal ServiceTypeId As Integer, ByVal ProjectObjectId As Integer) As Integer
        ' This takes the first row of the same query that CheckDuplicationForProjectServiceType
        ' counts. It therefore relies on at least one matching row, which a nonzero count from
        ' that method confirms first.
        Dim res As Integer = BralaVex.DLProjectServices.CheckDuplicationForProjectServiceType(ServiceTypeId, ProjectObjectId).FirstOrDefault().ProjectServiceId
        Return res
    End Function
    ''' <summary>
    ''' Each view row gives only the id, the ServiceType text as dbDescription, Carga, the service
    ''' id and the report flag. Every other property keeps its field default.
    ''' </summary>
    Public Shared Function GetProjectServices(ByVal ProjectObjectId As Integer) As List(Of BLProjectServices)
        Dim res As List(Of BLProjectServices) = ( _
            From a As CH_dvProjectService In BralaVex.DLProjectServices.GetProjectServices(ProjectObjectId) _
            Select New BLProjectServices With {.dbProjectServiceId = a.ProjectServiceId, _
                                               .dbDescription = a.ServiceType, _
                                               .dbCarga = a.Carga, _
                                               .dbServiceId = a.ServiceId, _
                                               .dbIsRelatorio = a.IsRelatorio _
                                              }).ToList()
        Return res
    End Function
    ''' <summary>
    ''' This is the same projection as GetProjectServices, plus dbMastServiceTypeDescription taken
    ''' from the row's Description.
    ''' </summary>
    Public Shared Function GetPIProjectService(ByVal ProjectObjectId As Integer) As List(Of BLProjectServices)
        Dim res As List(Of BLProjectServices) = ( _
            From a As CH_dvPIProjectService In BralaVex.DLProjectServices.GetPIProjectService(ProjectObjectId) _
            Select New BLProjectServices With {.dbProjectServiceId = a.ProjectServiceId, _
                                               .dbDescription = a.ServiceType, _
                                               .dbCarga = a.Carga, _
                                               .dbServiceId = a.ServiceId, _
                                               .dbMastServiceTypeDescription = a.Description, _
                                               .dbIsRelatorio = a.IsRelatorio _
                                              }).ToList()
        Return res
    End Function
    ''' <summary>
    ''' In this result, dbProjectServiceId holds each row's PIServiceTypeId and dbServiceId holds
    ''' its ServiceTypeId. Neither one is a project service id.
    ''' </summary>
    Public Shared Function GetProjectServicesTypePI(ByVal ProjectObjectId As Integer) As List(Of BLProjectServices)
        Dim res As List(Of BLProjectServices) = ( _
            From a As PI_dvProjectServiceTypePI In BralaVex.DLProjectServices.GetProjectServicesTypePI() _
            Select New BLProjectServices With {.dbProjectServiceId = a.PIServiceTypeId, _
                                               .dbDescription = a.ServiceType, _
                                               .dbCarga = a.Carga, _
                                               .dbServiceId = a.ServiceTypeId _
                                              }).ToList()
        Return res

    End Function
    Public Shared Function GetTechnicoWiseService(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As List(Of BLProjectServices)
        Dim res As List(Of BLProjectServices) = (
            From a In BralaVex.DLProjectServices.GetTechnicoWiseService(ProjectId, TechinicoId)
            Select New BLProjectServices With {.dbProjectObjectId = a.ProjectObjectId,
                                               .dbIsRelatorio = a.IsRelatorio,
                                               .dbServiceId = a.ServiceId,
                                               .dbDescription = a.DormeVelMastserviceType.ServiceType,
                                               .dbProjectServiceId = a.ProjectServiceId
                                              }).Distinct().ToList()
        Return res
    End Function
    Public Shared Function GetProjectServiceDetails(ByVal ProjectServiceid As Integer) As BLProjectServices
        ' FirstOrDefault gives Nothing when no row matches the id, so callers must check for
        ' Nothing before reading properties.
        Dim res As BLProjectServices = (
            From a In BralaVex.DLProjectServices.GetProjectServiceDetails(ProjectServiceid)
            Select New BLProjectServices With {.dbCarga = a.Carga,
                                               .dbProjectServiceId = a.ProjectServiceId,
                                               .dbServiceId = a.ServiceId,
                                               .dbProjectObjectId = a.ProjectObjectId,
                                               .dbIsRelatorio = a.IsRelatorio,
                                                .dbDescription = a.DormeVelMastserviceType.ServiceType
                                              }).FirstOrDefault()
        Return res
    End Function
    ''' <summary>
    ''' Carga is taken here as an Integer, although the property is Decimal?. A caller that omits
    ''' ServiceId passes 0 to the data layer. The Int64 result is whatever the data layer returns.
    ''' </summary>
    Public Shared Function UpdateProjectServices(ByVal ProjectServiceId As Integer, ByVal Carga As Integer, ByVal IsRelatorio As Boolean, Optional ByVal ServiceId As Integer = 0) As Int64
        Dim res As Int64 = BralaVex.DLProjectServices.UpdateProjectServices(ProjectServiceId, Carga, IsRelatorio, ServiceId)
        Return res
    End Function
    ''' <summary>
    ''' This adds a project service for each master service type whose PIServiceTypeId is in the
    ''' list and which the project object does not already have. It returns True only when at least
    ''' one row was inserted. Unlike InsertAllProjectServices, these entities get no status id, and
    ''' no status history entries are written.
    ''' </summary>
    Public Shared Function GetAllProjectServciesTypePI(ByVal listservTypeid As List(Of Integer), ByVal ProjectIdPI As Integer) As Boolean
        ' res stays False unless the insert below runs.
        Dim res As Boolean
        ' This single context serves both the master type query and the per-type existence checks.
        Dim db As New BralaVex.BrareVio()
        ' ProjectIdPI is stored as the project object id of each candidate. For example, if the
        ' list {4, 7} matches types with ServiceTypeId 10 and 11, this yields two candidates, both
        ' with dbIsRelatorio False.
        Dim ServicePI As List(Of BLProjectServices) = (
           From a In db.DormeVelMastserviceTypes
           Where listservTypeid.Contains(a.PIServiceTypeId) _
           Select New BLProjectServices With {.dbCarga = a.Carga,
                                              .dbIsRelatorio = False,
                                              .dbProjectObjectId = ProjectIdPI,
                                             .dbServiceId = a.ServiceTypeId}).ToList()
        Dim res1 As List(Of Integer) = New List(Of Integer)
        ' This runs one count query per candidate against existing project services for the same
        ' service id and project object. With the example above, if service 10 already exists,
        ' res1 ends up as {11}.
        For Each rts In ServicePI
            If (
            From a In db.DormeVelProjectServices
            Where a.ServiceId = rts.dbServiceId AndAlso a.ProjectObjectId = ProjectIdPI
            Select a
        ).Count() = 0 Then
                res1.Add(rts.dbServiceId)
            End If
        Next
        Dim listService As List(Of BLProjectServices) = New List(Of BLProjectServices)
        ' This keeps only the candidates whose service id was recorded as missing. If every
        ' candidate already exists, the list comes out empty.
        listService = ( _
         From a In ServicePI
         Where res1.Contains(a.dbServiceId)
         Select a
         ).ToList()

        Dim result As List(Of BralaVex.DormeVelProjectService) = New List(Of BralaVex.DormeVelProjectService)
        ' Each remaining candidate becomes a new entity with the same service id, project object
        ' and Carga, and a report flag of False.
        For Each serv In listService
            Dim re As BralaVex.DormeVelProjectService = New BralaVex.DormeVelProjectService()
            re.ServiceId = serv.dbServiceId
            re.ProjectObjectId = serv.dbProjectObjectId
            re.IsRelatorio = False
            re.Carga = serv.dbCarga
            result.Add(re)
        Next
        ' With nothing left to add, the insert is skipped and the method returns False.
        If result.Count > 0 Then
            BralaVex.DLProjectServices.InsertAllProjectServices(result)
            res = True
        End If

        Return res
    End Function
    Public Shared Function InsertAllProjectServices(ByVal ProjectService As List(Of BLProjectServices)) As Int64
        ' The projection copies Carga, the report flag, project object id and service id from each
        ' object, and stamps status 3 on every entity. The caller's objects are not changed,
        ' unlike in InsertProjectServices.
        Dim varProjectService As List(Of BralaVex.DormeVelProjectService) = (From a In ProjectService _
                                                                          Select New BralaVex.DormeVelProjectService With {.Carga = a.dbCarga,
                                                                                                                        .IsRelatorio = a.dbIsRelatorio,
                                                                                                                        .ProjectObjectId = a.dbProjectObjectId,
                                                                                                                        .ServiceId = a.dbServiceId,
                                                                                                                        .StatusID_PI_StatusInformation = 3}).ToList()
        Dim res As Int64
        ' res holds whatever Int64 the bulk data-layer insert returns, and that value is what the
        ' method returns.
        res = BralaVex.DLProjectServices.InsertAllProjectServices(varProjectService)
        ' This writes one history entry per inserted entity, in list order. An empty input list
        ' inserts nothing and writes no history.
        For i As Int32 = 0 To varProjectService.Count - 1
            ' This reads ProjectServiceId and the DormeVelProjectObject association from the
            ' inserted entities, so it must run after the bulk insert. Nothing is passed as the
            ' date here, whereas the single insert passes the project object's StartDate.
            BLStatusHistory.InsertStatusHistory(Nothing, varProjectService(i).DormeVelProjectObject.ProjectId, varProjectService(i).ProjectObjectId, varProjectService(i).ProjectServiceId, BLStatusInformation.StatusInformation.ServiceAllocated, Nothing, Nothing, DateTime.MinValue, 0)
        Next
        Return res
    End Function

End Class
