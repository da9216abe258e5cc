Imports System.Runtime.CompilerServices

Namespace WELMERIA.Utilities

    ''' <summary>
    ''' Conversions between tables and lists. DataTable.ToList gives the rows; ToDataTable on a list
    ''' of rows gives back a table with the rows' own columns, so a table can round-trip.
    ''' </summary>
    Public Module DataExtensions

        <Extension()>
        Public Function ToList(ByVal table As DataTable) As List(Of DataRow)
            If table Is Nothing Then Return New List(Of DataRow)()
            Return table.Rows.Cast(Of DataRow)().ToList()
        End Function

        <Extension()>
        Public Function ToDataTable(Of T)(ByVal source As IEnumerable(Of T)) As DataTable
            Return WELMERIADataConvert.ToDataTable(source)
        End Function

    End Module

End Namespace
