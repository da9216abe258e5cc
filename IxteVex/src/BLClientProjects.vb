' Holds one project of a client as a data contract and reads a client's projects through
' DLClientProjects. GetProjectsForClients narrows the base query from GetQuery by client id, then
' GetData turns each DormeVelProjectBasic row into a new BLClientProjects inside the same query,
' and the result is returned as a list.
#Region "Imports"

Imports BralaVex
Imports PI.Logging
Imports PI.Utilities
Imports PI.TranslationLayer
Imports System.Runtime.Serialization

#End Region

''' <summary>
''' Only the DataContract attribute is applied, so DataContractSerializer writes just the members
''' marked DataMember, which here are all seven properties.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class BLClientProjects
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Starts at Integer.MaxValue rather than 0, as does dbClientId; GetData always assigns both,
    ''' so only instances built by hand can show that value.
    ''' </summary>
    Private _dbProjectId As Integer = Integer.MaxValue
    <DataMember()> Public Property dbProjectId() As Integer
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectId = value
        End Set
    End Property

    Private _dbProjectName As String
    <DataMember()> Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property

    Private _dbObservation As String
    <DataMember()> Public Property dbObservation() As String
        Get
            Return _dbObservation
        End Get
        Set(ByVal value As String)
            _dbObservation = value
        End Set
    End Property

    Private _dbStartDate As DateTime? = Nothing
    <DataMember()> Public Property dbStartDate() As DateTime?
        Get
            Return _dbStartDate
        End Get
        Set(ByVal value As DateTime?)
            _dbStartDate = value
        End Set
    End Property

    Private _dbEndDate As DateTime? = Nothing
    <DataMember()> Public Property dbEndDate() As DateTime?
        Get
            Return _dbEndDate
        End Get
        Set(ByVal value As DateTime?)
            _dbEndDate = value
        End Set
    End Property

    Private _dbStatus As String
    <DataMember()> Public Property dbStatus() As String
        Get
            Return _dbStatus
        End Get
        Set(ByVal value As String)
            _dbStatus = value
        End Set
    End Property

    Private _dbClientId As Integer = Integer.MaxValue
    <DataMember()> Public Property dbClientId() As Integer
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer)
            _dbClientId = value
        End Set
    End Property

#End Region

#Region "Get Projects for Client"
    Public Function GetProjectsForClients(ByVal clientId As Integer) As List(Of BLClientProjects)
        Dim qClientProjects = GetQuery()
        ' The client filter runs on the row's ClientId column before projection; a client with no
        ' projects gives an empty list.
        Return GetData(From a In qClientProjects Where a.ClientId = clientId Select a).ToList()
    End Function
#End Region

#Region "Links"


    Private Shared Function GetQuery() As IQueryable(Of DormeVelProjectBasic)
        ' As in the address class, the data layer is called with 0 and the caller adds the client
        ' filter.
        Return DLClientProjects.GetProjectsForClients(0)
    End Function

    ''' <summary>
    ''' dbObservation comes from ProjectObservations. dbStatus is the Description of the row's
    ''' DormeVelProjectSynchronizationStatus, read within the same query.
    ''' </summary>
    Private Shared Function GetData(ByVal pqClientProjects As IQueryable(Of DormeVelProjectBasic)) As IQueryable(Of BLClientProjects)
        ' All seven properties are assigned, so none of the initial field values survive on the
        ' returned objects.
        Return (From a In pqClientProjects
        Select  _
        New BLClientProjects() With {.dbProjectId = a.ProjectId, .dbProjectName = a.ProjectName, .dbObservation = a.ProjectObservations, .dbStartDate = a.StartDate, .dbEndDate = a.EndDate, .dbStatus = a.DormeVelProjectSynchronizationStatus.Description, .dbClientId = a.ClientId}
        )
    End Function
#End Region

End Class
