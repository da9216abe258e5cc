' Returns every relatorio type row as a deferred query through the shared context from BaseData,
' ordered alphabetically by Description.
Imports System.Data.Linq

Public Class DLRelatorioType
    Inherits BaseData

    Public Shared Function GetAllRelatorioTypes() As IQueryable(Of DormeVelMastRelatorioType)

        ' Query data as a flat query
        Dim datesreports = From a In DataContext.DormeVelMastRelatorioTypes
                           Select a
                           Order By a.Description

        Return datesreports

    End Function

End Class
