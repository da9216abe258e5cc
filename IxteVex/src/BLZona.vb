' Defines a serializable zone record and shared routines that move zones between callers and the
' data layer. InsertZona sends a list of records to the data layer, which inserts or updates each
' one depending on its ID. DeleteZona removes a zone, but only if no service execution refers to
' it. Several loaders fill only the properties they need, so fields that are not loaded keep their
' defaults. GetServiceWiseZona maps a service type and project object to an AgendamentorId, then
' reuses LoadZona.
Imports System.Linq
Imports BralaVex
Imports PI.Logging
Imports System.Runtime.Serialization
<DataContract()> Public Class BLZona
    Inherits BaseBusiness

#Region "Properties"

    ''' <summary>
    ''' The integer properties start at Integer.MaxValue, not 0. InsertZona treats a zone ID of
    ''' MaxValue, like 0, as a zone that has not been stored yet.
    ''' </summary>
    Private _dbZonaID As Integer = Integer.MaxValue

    <DataMember()> Public Property dbZonaID() As Integer
        Get
            Return _dbZonaID
        End Get
        Set(ByVal value As Integer)
            _dbZonaID = value
        End Set
    End Property

    Private _dbElementId As Integer = Integer.MaxValue

    <DataMember()> Public Property dbElementID() As Integer
        Get
            Return _dbElementId
        End Get
        Set(ByVal value As Integer)
            _dbElementId = value
        End Set
    End Property

    Private _dbAgendamentorId As Integer = Integer.MaxValue

    <DataMember()> Public Property dbAgendamentorId() As Integer
        Get
            Return _dbAgendamentorId
        End Get
        Set(ByVal value As Integer)
            _dbAgendamentorId = value
        End Set
    End Property

    Private _dbServiceId As Integer = Integer.MaxValue

    <DataMember()> Public Property dbServiceId() As Integer
        Get
            Return _dbServiceId
        End Get
        Set(ByVal value As Integer)
            _dbServiceId = value
        End Set
    End Property

    Private _dbZonaName As String

    <DataMember()> Public Property dbZonaName() As String
        Get
            Return _dbZonaName
        End Get
        Set(ByVal value As String)
            _dbZonaName = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by LoadZona, from the zone's related location; other loaders leave it Nothing.
    ''' </summary>
    Private _dbLocname As String
    <DataMember()> Public Property dbLocname() As String
        Get
            Return _dbLocname
        End Get
        Set(ByVal value As String)
            _dbLocname = value
        End Set
    End Property

    Private _dbElementDesc As String
    <DataMember()> Public Property dbElementDesc() As String
        Get
            Return _dbElementDesc
        End Get
        Set(ByVal value As String)
            _dbElementDesc = value
        End Set
    End Property

    Private _dbServiceName As String

    <DataMember()> Public Property dbServiceName() As String
        Get
            Return _dbServiceName
        End Get
        Set(ByVal value As String)
            _dbServiceName = value
        End Set
    End Property

    Private _dbLocal As Integer = Integer.MaxValue

    <DataMember()> Public Property dbLocal() As Integer
        Get
            Return _dbLocal
        End Get
        Set(ByVal value As Integer)
            _dbLocal = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Splits the input by ID: records with ID 0 or MaxValue are inserted, and all others are
    ''' edited. For example, IDs {MaxValue, 5} send one record to InsertZona and one to EditZona.
    ''' Both calls always happen, even with empty lists. The result is True whenever no exception is
    ''' thrown.
    ''' </summary>
    Public Shared Function InsertZona(zonas As List(Of BLZona)) As Boolean
        Dim listsvuser As List(Of DormeVelZona) = New List(Of DormeVelZona)()
        ' New records carry their own ID value (0 or MaxValue) to the data layer, which is left to
        ' assign the stored ID.
        DLZona.InsertZona((From a In zonas Where a.dbZonaID = 0 Or a.dbZonaID = 0 Or a.dbZonaID = Integer.MaxValue
                           Select New DormeVelZona() With {.ZonaID = a.dbZonaID, .AgendamentorId = a.dbAgendamentorId,
                                                        .ZonaName = a.dbZonaName, .LocalId = a.dbLocal}).ToList)
        DLZona.EditZona((From a In zonas Where a.dbZonaID <> 0 AndAlso a.dbZonaID <> 0 AndAlso a.dbZonaID <> Integer.MaxValue
                         Select New DormeVelZona() With {.AgendamentorId = a.dbAgendamentorId, .ZonaID = a.dbZonaID, .ZonaName = a.dbZonaName, .LocalId = a.dbLocal}).ToList)
        Return True
    End Function

    ''' <summary>
    ''' Nothing happens, and no error is raised, if the zone is still used by any service execution.
    ''' </summary>
    Public Shared Sub DeleteZona(ByVal pZonaId As Int32, ByVal pPAgendamentorId As Integer)
        Dim tblServices = From a In New BrareVio().DormeVelServiceExecutions Where a.ZonaId = pZonaId Select a
        ' Count runs against a fresh context, so the check reflects rows stored at the time of the
        ' call.
        If tblServices.Count = 0 Then
            DLZona.DeleteZona(pZonaId, pPAgendamentorId)
        End If
    End Sub

    Public Shared Function LoadZona(pAgendamentorId As Long) As List(Of BLZona)
        ' The location name is read through the zone's DormeVelMastLocal relation.
        Dim tblZona0 = From a In New BrareVio().DormeVelZonas Where a.AgendamentorId = pAgendamentorId Select New BLZona With {.dbZonaName = a.ZonaName, .dbZonaID = a.ZonaID, .dbLocname = a.DormeVelMastLocal.LocalName, .dbLocal = a.LocalId}
        Return tblZona0.ToList()
    End Function

    ''' <summary>
    ''' Only the element ID and description are filled; the zone fields keep their defaults.
    ''' </summary>
    Public Shared Function LoadElement(serviceid As Integer) As List(Of BLZona)
        Dim tblZona0 = From a In New BrareVio().DormeVelMastElements Where a.ServiceId = serviceid Select New BLZona With {.dbElementID = a.ElementID, .dbElementDesc = a.Description}
        Return tblZona0.ToList()
    End Function

    Public Shared Function GetMaxId() As Integer
        Return DLZona.GetMaxId()
    End Function

    ''' <summary>
    ''' Fills only the zone ID and name from DLZona.GetAllZona, so location and agendamentor fields
    ''' stay at their defaults.
    ''' </summary>
    Public Shared Function GetAllZona() As List(Of BLZona)
        Dim _returnZona As List(Of BLZona) = (From objService As DormeVelZona In DLZona.GetAllZona()
                                              Select New BLZona() With {.dbZonaID = objService.ZonaID, .dbZonaName = objService.ZonaName}).ToList()
        Return _returnZona
    End Function

    ''' <summary>
    ''' Follows project service, then service execution, then the zones sharing that execution's
    ''' AgendamentorId. One context serves both lookups.
    ''' </summary>
    Public Shared Function GetServiceWiseZona(ServiceTypeId As Integer, ProjectObjectID As Integer) As List(Of BLZona)
        Dim dbContext As New BrareVio
        Dim serviceWiseBlock As List(Of BLZona)
        ' FirstOrDefault yields 0 when no project service matches both IDs.
        Dim projectserviceid As Integer = (From projectservice In dbContext.DormeVelProjectServices
                     Where projectservice.ServiceId = ServiceTypeId And projectservice.ProjectObjectId = ProjectObjectID
                     Select projectservice Select psId = projectservice.ProjectServiceId).FirstOrDefault
        ' Despite its name, this holds the AgendamentorId of the first matching execution, or 0 if
        ' none exists.
        Dim zonaid As Integer = (From tblserviceexe In dbContext.DormeVelServiceExecutions
                                            Where tblserviceexe.ProjectServiceId = projectserviceid
                                            Select tblserviceexe.AgendamentorId).FirstOrDefault

        ' A 0 from either lookup still reaches LoadZona, which then returns the zones whose
        ' AgendamentorId is 0, if any.
        serviceWiseBlock = BLZona.LoadZona(zonaid)
        Return serviceWiseBlock
    End Function

End Class
