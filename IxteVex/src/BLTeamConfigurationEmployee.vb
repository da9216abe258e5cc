' Wraps team-membership rows, each pairing a team lead ID with a member user ID, as serializable
' business objects, and passes reads, inserts and deletes through to DLTeamConfiguration. The two
' read methods turn DormeVelPITEAM rows into new instances by filling the private fields directly.
' The insert methods build a DormeVelPITEAM from the instance they are given and hand it to
' DLTeamConfiguration.InsertPIteammember. No state is kept between calls beyond each instance's
' own fields.
Imports System.Runtime.Serialization
Imports BralaVex
Imports TaskManager
Imports WELMERIA.Utilities
Imports PI.Logging
<DataContract()>
Public Class BLTeamConfigurationEmployee
    Inherits BaseBusiness

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The three IDs start at Integer.MaxValue rather than 0, so an instance created with New and
    ''' never filled carries that value.
    ''' </summary>
    Private _dbTeamID As Integer = Integer.MaxValue
    Private _dbTeammemberID As Integer = Integer.MaxValue
    Private _dbTeamleadID As Integer = Integer.MaxValue
    Private _dbUserName As String
    Private _dbDesignationDescrption As String


    ''' <summary>
    ''' Exposed as dbID but backed by _dbTeamID, which the read methods fill from the row's ID.
    ''' </summary>
    <DataMember()>
    Public Property dbID() As Integer
        Get
            Return _dbTeamID
        End Get
        Set(ByVal value As Integer)
            _dbTeamID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbUserName() As String
        Get
            Return _dbUserName
        End Get
        Set(ByVal value As String)
            _dbUserName = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDesignationDescrption() As String
        Get
            Return _dbDesignationDescrption
        End Get
        Set(ByVal value As String)
            _dbDesignationDescrption = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTeammemberID() As Integer
        Get
            Return _dbTeammemberID
        End Get
        Set(ByVal value As Integer)
            _dbTeammemberID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTeamleadID() As Integer
        Get
            Return _dbTeamleadID
        End Get
        Set(ByVal value As Integer)
            _dbTeamleadID = value
        End Set
    End Property

    Public Shared Function GetAllPITeam() As List(Of BLTeamConfigurationEmployee)
        Dim listItems As IQueryable(Of DormeVelPITEAM) = DLTeamConfiguration.GetAllPITeam()
        Return listItems.Select(Function(a) New BLTeamConfigurationEmployee With {._dbTeamID = a.ID, ._dbTeamleadID = CInt(a.ID_TeamLead), ._dbTeammemberID = CInt(a.ID_User)}).ToList
    End Function

    ''' <summary>
    ''' Reads only the lead and member IDs from the argument, not from Me, and leaves the row ID to
    ''' the data layer. Any exception is logged through DLAccessLevel.WriteLog and reported as the
    ''' string "False"; otherwise the result is "Success".
    ''' </summary>
    Public Function InsertPITeams(PITeams As BLTeamConfigurationEmployee) As String
        Dim piTeam As DormeVelPITEAM
        Try
            piTeam = New DormeVelPITEAM With {.ID_TeamLead = PITeams._dbTeamleadID, .ID_User = PITeams._dbTeammemberID}
            DLTeamConfiguration.InsertPIteammember(piTeam)

            Return "Success"
        Catch ex As Exception
            DLAccessLevel.WriteLog(ex.ToString())
            Return "False"
        End Try
    End Function
    ''' <summary>
    ''' Unlike InsertPITeams, this maps through MapToLinqEntity, passes back the data layer's own
    ''' return string and handles no exceptions here.
    ''' </summary>
    Public Function InsertTeammembers(entityEmployee As BLTeamConfigurationEmployee) As String
        Dim internalEmployees As New DormeVelPITEAM
        MapToLinqEntity(entityEmployee, internalEmployees)

        Return DLTeamConfiguration.InsertPIteammember(internalEmployees)

    End Function


    Public Function DeleteTeammembers(clientId As Integer) As String
        Return DLTeamConfiguration.DeletePIteams(clientId)
    End Function


    ''' <summary>
    ''' Same projection as GetAllPITeam, applied to the rows DLTeamConfiguration.GetPITeam returns
    ''' for pCurrentID.
    ''' </summary>
    Public Function GetTeammembers(pCurrentID As Integer) As List(Of BLTeamConfigurationEmployee)
        Dim listItems As IQueryable(Of DormeVelPITEAM) = DLTeamConfiguration.GetPITeam(pCurrentID)
        Return listItems.Select(Function(a) New BLTeamConfigurationEmployee With {._dbTeamID = a.ID, ._dbTeamleadID = CInt(a.ID_TeamLead), ._dbTeammemberID = CInt(a.ID_User)}).ToList
    End Function


End Class
