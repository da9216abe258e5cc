''' <summary>
''' Builds two deferred queries over the inherited DataContext's template mapping grid views, each
''' leaving out rows whose ColumnName ends with "Id".
''' </summary>
Public Class DLTemplateMappingGrid
    Inherits BaseData

    ''' <summary>
    ''' Callers can add further filters to the returned query before it runs.
    ''' </summary>
    Public Function GetRelatorioMappingViews() As IQueryable(Of CH_dvTemplateMappingGrid)

        Return From a In DataContext.CH_dvTemplateMappingGrids _
               Where Not a.ColumnName.EndsWith("Id") _
               Select a
    End Function

    ''' <summary>
    ''' Applies the same filter as above to the PI_ view set.
    ''' </summary>
    Public Function PIGetRelatorioMappingViews() As IQueryable(Of PI_dvTemplateMappingGrid)

        Return From a In DataContext.PI_dvTemplateMappingGrids _
               Where Not a.ColumnName.EndsWith("Id") _
               Select a
    End Function

End Class
