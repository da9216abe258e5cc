' Exposes a serializable record of a project object (id, name, type) and two shared queries that
' read project objects linked to agendamentor rows in ExecutionStarted status for one technician.
' Each query opens its own BrareVio context. It first builds a distinct set of started objects,
' then joins that set back to DormeVelProjectObjects by ParentId to choose the rows it returns.
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.Data.Linq
Imports BralaVex

<DataContract()>
Public Class BLProjectInfo
    Inherits BaseBusiness

    <DataMember()> _
    Public Property dbProjectObjectId As Integer = Int32.MaxValue
    <DataMember()> _
    Public Property dbObjectName As String
    <DataMember()> _
    Public Property dbGoObjectType As String

    ''' <summary>
    ''' Returns, for one project and technician, each parent whose type is not "P" plus each child
    ''' whose parent is of type "P"; those children carry the parent's type rather than their own.
    ''' </summary>
    Public Shared Function GetGoObjects(pProjectid As Integer, pTechnicoId As Int64) As List(Of BLProjectObjects)
        Dim db As New BrareVio
        ' Distinct collapses repeated agendamentor rows: object 10 under parent 5 with two started
        ' rows for the technician yields a single (10, 5) pair.
        Dim result = From a In db.DormeVelProjectObjects
                     Join b In db.DormeVelAgendamentors On a.ProjectObjectId Equals b.ProjectObjectId
                     Where a.ProjectId = pProjectid And b.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ExecutionStarted And b.TechnicoId = pTechnicoId
                     Select a.ProjectObjectId, a.ParentId Distinct

        Dim parents = From parent In db.DormeVelProjectObjects
                      Join child In result On parent.ProjectObjectId Equals child.ParentId
                      Where parent.GoObjectType <> "P"
                      Select New BLProjectObjects With {.dbProjectObjectId = parent.ProjectObjectId,
                                                        .dbObjectName = parent.ObjectName,
                                                        .dbGoObjectType = parent.GoObjectType}

        Dim result1 = From a In db.DormeVelProjectObjects
                      Join b In db.DormeVelAgendamentors On a.ProjectObjectId Equals b.ProjectObjectId
                      Where a.ProjectId = pProjectid And b.TechnicoId = pTechnicoId And b.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ExecutionStarted
                      Select a.ProjectObjectId, a.ObjectName, a.ParentId Distinct

        Dim children = From parent In db.DormeVelProjectObjects
                       Join child In result1 On parent.ProjectObjectId Equals child.ParentId
                       Where parent.GoObjectType = "P"
                       Select New BLProjectObjects With {.dbProjectObjectId = child.ProjectObjectId,
                                                         .dbObjectName = child.ObjectName,
                                                         .dbGoObjectType = parent.GoObjectType}

        Return parents.Union(children).ToList
    End Function
    ''' <summary>
    ''' Lists the children of pProjectObjectId in pProjectid that have a started agendamentor for
    ''' the technician; only the name and id are filled, and dbGoObjectType is left unset.
    ''' </summary>
    Public Shared Function Getobjects(pProjectid As Integer, pProjectObjectId As Integer, pTechnicoId As Int64) As List(Of BLProjectObjects)
        Dim db As New BrareVio
        Dim result = From a In db.DormeVelProjectObjects
                     Join b In db.DormeVelAgendamentors On a.ProjectObjectId Equals b.ProjectObjectId
                     Where b.TechnicoId = pTechnicoId And b.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ExecutionStarted
                     Select a.ParentId, a.ProjectObjectId, a.ObjectName Distinct

        ' The project filter applies to the parent alone, because the started set in result is not
        ' limited to any project.
        Return (From parent In db.DormeVelProjectObjects
                Join child In result On parent.ProjectObjectId Equals child.ParentId
                Where parent.ProjectObjectId = pProjectObjectId And parent.ProjectId = pProjectid
                Select New BLProjectObjects With {.dbObjectName = child.ObjectName,
                                                  .dbProjectObjectId = child.ProjectObjectId}).ToList
    End Function

End Class
