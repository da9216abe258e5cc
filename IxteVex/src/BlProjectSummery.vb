' Builds an ordered project summary. The first row holds the project name. Then, for each object
' directly under the project's "P" root, it adds either a row named after a "GO" object plus one
' GetProjectsObjectServices call per child of that object, or a "---" row plus one call for an "O"
' object. Rows collect in a shared list under a lock that stays held across those calls.
Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()>
Partial Public Class BlProjectSummery : Inherits BaseBusiness

    <DataMember()>
    Public Property dbProjectName As String
    <DataMember()>
    Public Property dbGoName As String
    <DataMember()>
    Public Property dbObjectName As String
    <DataMember()>
    Public Property dbServiceName As String
    <DataMember()>
    Public Property dbTechnicoName As String
    <DataMember()>
    Public Property dbRelatorio As Integer? = Integer.MaxValue
    <DataMember()>
    Public Property dbTechnicoCarga As String
    <DataMember()>
    Public Property dbRelatorioResponsible As String
    <DataMember()>
    Public Property dbReportStatus As String

    ''' <summary>
    ''' Shared by every call and every thread; each call clears it before rebuilding, so it holds
    ''' only the latest project's rows.
    ''' </summary>
    Private Shared ProjectSummery As New List(Of BlProjectSummery)
    Private Shared ReadOnly ProjectSummeryLock As New Object()

    Public Shared Function GetAllProjectsSummery(ProjectId As Integer) As List(Of BlProjectSummery)
        Dim db As New BrareVio()
        Dim ObjPSummery As New BlProjectSummery
        Dim lstDiretoObjects As New List(Of DormeVelProjectObject)
        Dim lstObject As New DormeVelProjectObject
        Dim lst As List(Of DormeVelProjectObject)
        Dim OTypeObject As New DormeVelProjectObject
        Dim lstGoObjects As New List(Of DormeVelProjectObject)

        ' The list is shared across calls, so it is filled under a lock and each caller receives
        ' its own copy.
        SyncLock ProjectSummeryLock
        ProjectSummery.Clear()
        ' Takes the project's "P" root object; if none exists, FirstOrDefault yields Nothing and
        ' Nothing becomes the first element.
        ObjPSummery = (From a In db.DormeVelProjectObjects Where (a.ProjectId = ProjectId And a.GoObjectType = "P") Select New BlProjectSummery With {
                                                        .dbProjectName = a.DormeVelProjectBasic.ProjectName}).FirstOrDefault()

        ProjectSummery.Add(ObjPSummery)

        ' Id of the same root row; with no root it falls back to 0, so the child query below then
        ' looks for ParentId 0.
        Dim ProjectObjectId As Integer = (From a In db.DormeVelProjectObjects Where (a.ProjectId = ProjectId And a.GoObjectType = "P") Select PObjectId = a.ProjectObjectId).FirstOrDefault()

        lstDiretoObjects = (From a In db.DormeVelProjectObjects Where (a.ProjectId = ProjectId And a.GoObjectType <> "P") Select a).ToList
        ' Only objects directly under the root drive the loop; the whole non-root set in
        ' lstDiretoObjects serves for names and children.
        lstGoObjects = (From a In db.DormeVelProjectObjects Where (a.ProjectId = ProjectId And a.GoObjectType <> "P" And (a.ParentId = ProjectObjectId)) Select a).ToList
        If lstGoObjects.Count > 0 Then
            For Each item In lstGoObjects
                Dim ObjectId As Integer = item.ProjectObjectId
                If item.GoObjectType.Trim() = "O" Then
                    ' The filter repeats the item's own id, parent and type, so it returns the
                    ' current item itself.
                    OTypeObject = lstGoObjects.Where(Function(a) a.GoObjectType.Trim() = "O" And a.ProjectObjectId = ObjectId And a.ParentId = ProjectObjectId).Select(Function(a) a).FirstOrDefault()
                Else
                    ' Compares the untrimmed type, so this matches the current item only when
                    ' GoObjectType is exactly "GO".
                    lstObject = lstGoObjects.Where(Function(a) a.GoObjectType = "GO" And a.ProjectObjectId = ObjectId And a.ParentId = ProjectObjectId).Select(Function(a) a).FirstOrDefault()
                End If
                'GO part
                If item.GoObjectType.Trim() = "GO" Then
                    If lstObject.GoObjectType = "GO" Then
                        Dim GoObj As New BlProjectSummery
                        GoObj = lstDiretoObjects.Where(Function(a) a.ProjectObjectId = lstObject.ProjectObjectId).Select(Function(a) New BlProjectSummery With {
                                                     .dbGoName = a.ObjectName}).FirstOrDefault()
                        ProjectSummery.Add(GoObj)
                        ' Children of this group: group 11 with children 12 and 13 gives the group
                        ' row, then calls for 12 and 13, before the next top-level object.
                        lst = lstDiretoObjects.Where(Function(a) a.ParentId = lstObject.ProjectObjectId).Select(Function(a) a).ToList()
                        If lst.Count > 0 Then
                            For ix As Integer = 0 To lst.Count - 1
                                GetProjectsObjectServices(lst(ix).ProjectObjectId)
                            Next
                        End If
                    End If
                    'O part
                ElseIf OTypeObject.GoObjectType.Trim() = "O" Then
                    Dim TObjectD As New BlProjectSummery
                    ' Placeholder name marking the row for an "O" object, which has no group row
                    ' of its own.
                    TObjectD.dbGoName = "---"
                    ProjectSummery.Add(TObjectD)
                    GetProjectsObjectServices(OTypeObject.ProjectObjectId)
                End If
            Next
        End If

        Return New List(Of BlProjectSummery)(ProjectSummery)
        End SyncLock
    End Function

End Class
