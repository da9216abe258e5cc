' Carries one project object row across a serialization boundary as a data contract, together with
' its project name and a computed hierarchy string. GetProjectObjects is the only producer here.
' It reads rows from DLProjectObjects for a set of project ids and copies each row's columns into
' a new instance. It takes the project name through the row's DormeVelProjectBasic association and
' asks BLGetAgendamentor for the hierarchy of that object id.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLProjectObjectTree
    Inherits BaseBusiness

    ''' <summary>
    ''' Integer fields start at Integer.MaxValue instead of 0, and the nullable parent id starts
    ''' with HasValue True at that same value, so an instance never filled from a row reports
    ''' MaxValue rather than 0 or Nothing.
    ''' </summary>
    Private _dbProjectObjectId As Integer = Integer.MaxValue
    Private _dbProjectId As Integer = Integer.MaxValue
    Private _dbObjectName As String
    Private _dbProjectName As String
    Private _dbParentId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbGoObjectType As String
    Private _ObjectHierarchy As String

    <DataMember()> _
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbProjectId() As Integer
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectName() As String
        Get
            Return _dbObjectName
        End Get
        Set(ByVal value As String)
            _dbObjectName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbParentId() As Nullable(Of Integer)
        Get
            Return _dbParentId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbParentId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbGoObjectType() As String
        Get
            Return _dbGoObjectType
        End Get
        Set(ByVal value As String)
            _dbGoObjectType = value
        End Set
    End Property


    <DataMember()> _
    Public Property ObjectHierarchy() As String
        Get
            Return _ObjectHierarchy
        End Get
        Set(ByVal value As String)
            _ObjectHierarchy = value
        End Set
    End Property

    ''' <summary>
    ''' Returns one entry per row the data layer yields for ProjectIds, in the order it yields them,
    ''' or an empty list when it yields none. ToList runs the query at once, so the hierarchy lookup
    ''' is made once per row before the method returns.
    ''' </summary>
    Public Shared Function GetProjectObjects(ProjectIds As List(Of Integer)) As List(Of BLProjectObjectTree)

        Dim Response As List(Of BLProjectObjectTree) = (From a In DLProjectObjects.GetProjectObjects(ProjectIds, False) _
                                             Select New BLProjectObjectTree With { _
                                                 .dbProjectObjectId = a.ProjectObjectId, _
                                                 .dbObjectName = a.ObjectName, _
                                                 .dbProjectId = a.ProjectId, _
                                                 .dbParentId = a.ParentId, _
                                                 .dbProjectName = a.DormeVelProjectBasic.ProjectName, _
                                                  .dbGoObjectType = a.GoObjectType, _
                                                 .ObjectHierarchy = BLGetAgendamentor.GetHierarcy(a.ProjectObjectId)}).ToList()

        Return Response

    End Function

End Class
