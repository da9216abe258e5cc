' Links a project to RelatorioType entries as a data contract, with a read and a bulk delete over
' DLProjectRelatorioType. GetProjectRelatorioType maps each stored link for one project into an
' instance that carries the linked type's description. deleteProjectRelatorioType converts a list
' of instances back into DormeVelProjectRelatarioType entities and passes them all in a single
' call. Unlike the other classes shown, this one does not inherit BaseBusiness.
Imports System.Runtime.Serialization
Imports BralaVex


<DataContract()> _
Public Class BLProjectRelatarioType
    Private _dbProjectRelatarioTypeId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbProjectId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbRelatorioTypeId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbProjectRelatorioType As String

    <DataMember()> _
    Public Property dbProjectRelatarioTypeId() As Nullable(Of Integer)
        Get
            Return _dbProjectRelatarioTypeId
        End Get
        Set(value As Nullable(Of Integer))
            _dbProjectRelatarioTypeId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbProjectId() As Nullable(Of Integer)
        Get
            Return _dbProjectId
        End Get
        Set(value As Nullable(Of Integer))
            _dbProjectId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbRelatorioTypeId() As Nullable(Of Integer)
        Get
            Return _dbRelatorioTypeId
        End Get
        Set(value As Nullable(Of Integer))
            _dbRelatorioTypeId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectRelatorioType() As String
        Get
            Return _dbProjectRelatorioType
        End Get
        Set(value As String)
            _dbProjectRelatorioType = value
        End Set
    End Property

    ''' <summary>
    ''' Every item needs all three ids set, because .Value on a Nothing id throws
    ''' InvalidOperationException while the list is built, before the data layer is called. The
    ''' description text is not passed on. The result is True whenever the data-layer call returns,
    ''' so a failure shows up only as an exception.
    ''' </summary>
    Public Shared Function deleteProjectRelatorioType(ProjectRelatorioType As List(Of BLProjectRelatarioType)) As Boolean
        DLProjectRelatorioType.deleteProjectRelatorioType((From a In ProjectRelatorioType _
                                                           Select New DormeVelProjectRelatarioType With {.ProjectId = a.dbProjectId.Value, .ProjectRelatarioTypeId = a.dbProjectRelatarioTypeId.Value, .RelatorioTypeId = a.dbRelatorioTypeId.Value}).ToList())
        Return True
    End Function

    ''' <summary>
    ''' dbProjectRelatorioType holds the Description of the linked master report type, read through
    ''' the DormeVelMastRelatorioType association.
    ''' </summary>
    Public Shared Function GetProjectRelatorioType(ProjectId As Integer) As List(Of BLProjectRelatarioType)
        Dim response As List(Of BLProjectRelatarioType)
        response = (From a In DLProjectRelatorioType.GetProjectRelatorioType(ProjectId) _
                    Select New BLProjectRelatarioType With {.dbProjectId = a.ProjectId, .dbProjectRelatarioTypeId = a.ProjectRelatarioTypeId, .dbRelatorioTypeId = a.RelatorioTypeId, .dbProjectRelatorioType = a.DormeVelMastRelatorioType.Description}).ToList()
        Return response
    End Function
End Class
