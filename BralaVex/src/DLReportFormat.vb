Imports System
Imports System.Linq

Public Class DLReportFormat
    Inherits BaseData
    ''' <summary>
    ''' get the grid data of  reportFormat module
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetReportFormats() As IQueryable(Of ReportFormat)
        ' The query has no filter or order and runs only when the caller enumerates it.
        Dim ReportData = (From a In DataContext.ReportFormats Select a)
        Return ReportData
    End Function
End Class
