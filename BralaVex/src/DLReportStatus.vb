' Supplies the report statuses for one kind of report: rows whose TypeOfReport equals the given
' string exactly, sorted by StatusDescription and returned as a deferred query.
Imports System.Data.Linq

Public Class DLReportStatus
    Inherits BaseData


    Public Shared Function GetReportStatusForTypeofReport(ByVal pTypeofReport As String) As IQueryable(Of DormeVelMastReportStatus)

        ' Query data as a flat query

        Dim datareports = From a In DataContext.DormeVelMastReportStatus
                          Where a.TypeOfReport = pTypeofReport
                          Select a
                          Order By a.StatusDescription


        Return datareports

    End Function

End Class
