' Queries the element-mapping view for either a whole project or a single project object, keeping
' only rows whose NCType is filled in and ordering them by ZonaId.
Imports System.Data.Linq
Public Class DLGetElementsForMapping
    Inherits BaseData

    Public Shared Function GetElementsForMapping(ProjectId As Integer, ProjectObjectId As Integer) As IQueryable(Of CH_dvGetElementsForMapping)
        ' A ProjectObjectId of zero selects by ProjectId instead; any other value ignores
        ' ProjectId.
        If ProjectObjectId = 0 Then
            Return From a In DataContext.CH_dvGetElementsForMappings Where a.Projectid = ProjectId AndAlso a.NCType <> "" AndAlso a.NCType IsNot Nothing Select a Order By a.ZonaId
        Else
            Return From a In DataContext.CH_dvGetElementsForMappings Where a.ProjectObjectid = ProjectObjectId AndAlso a.NCType <> "" AndAlso a.NCType IsNot Nothing Select a Order By a.ZonaId
        End If
    End Function
End Class
