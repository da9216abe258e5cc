''' <summary>
''' Reads and deletes DormeVelProjectRelatarioType rows through DataContext, always matching rows by
''' ProjectId.
''' </summary>
Public Class DLProjectRelatorioType
    Inherits BaseData
    Public Shared Function deleteProjectRelatorioType(ByVal ProjectRelatorioType As List(Of DormeVelProjectRelatarioType)) As Boolean

        Dim array As List(Of Integer) = ProjectRelatorioType.Select(Function(a) a.ProjectId).ToList
        ' Matches by project, not by row, so passing one item with ProjectId 5 deletes every row
        ' for project 5; an empty list deletes nothing yet still returns True.
        Dim itemsToDel = (From a In DataContext.DormeVelProjectRelatarioTypes Where array.Contains(a.ProjectId) Select a).ToList
        DataContext.DormeVelProjectRelatarioTypes.DeleteAllOnSubmit(itemsToDel)
        DataContext.SubmitChanges()
        Return True
    End Function

    Public Shared Function GetProjectRelatorioType(ByVal ProjectId As Integer) As IQueryable(Of DormeVelProjectRelatarioType)

        ' The query is deferred and only runs against DataContext when it is enumerated.
        Return From a In DataContext.DormeVelProjectRelatarioTypes _
                    Where a.ProjectId = ProjectId _
                    Select a
    End Function

End Class
