Imports System.Reflection

Namespace WELMERIA.Utilities

    ''' <summary>
    ''' Turns a list of objects into a DataTable: one column per public property, one row per item.
    ''' A list of DataRows gives a table with the rows' own columns.
    ''' </summary>
    Public Class WELMERIADataConvert

        ''' <summary>
        ''' Converts the items to a table whose columns are the public properties of T (so an empty
        ''' source still gives the columns). Nullable(Of X) becomes a column of X that allows DBNull;
        ''' Nothing becomes DBNull. The source (a list or a deferred query) is enumerated here.
        ''' </summary>
        Public Shared Function ToDataTable(Of T)(ByVal source As IEnumerable(Of T)) As DataTable
            Return BuildTable(GetType(T), source)
        End Function

        ''' <summary>
        ''' The same for a source whose element type is only known at run time: the columns come
        ''' from the element type of the list, or else from the first item.
        ''' </summary>
        Public Shared Function ToDataTable(ByVal source As IEnumerable) As DataTable
            Dim itemType As Type = Nothing
            If source IsNot Nothing Then
                For Each itf In source.GetType().GetInterfaces()
                    If itf.IsGenericType AndAlso itf.GetGenericTypeDefinition() Is GetType(IEnumerable(Of )) Then
                        itemType = itf.GetGenericArguments()(0)
                        Exit For
                    End If
                Next
            End If
            If itemType Is Nothing OrElse itemType Is GetType(Object) Then
                itemType = GetType(Object)
                If source IsNot Nothing Then
                    For Each item In source
                        If item IsNot Nothing Then itemType = item.GetType() : Exit For
                    Next
                End If
            End If
            Return BuildTable(itemType, source)
        End Function

        Private Shared Function BuildTable(ByVal itemType As Type, ByVal source As IEnumerable) As DataTable
            ' Rows (DataTable.ToList) keep the columns of the table they came from.
            If GetType(DataRow).IsAssignableFrom(itemType) Then Return CopyRows(source)
            Dim table As New DataTable(itemType.Name)
            Dim props = itemType.GetProperties(BindingFlags.Public Or BindingFlags.Instance).
                Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0).ToArray()
            For Each prop In props
                Dim colType As Type = prop.PropertyType
                Dim underlying As Type = Nullable.GetUnderlyingType(colType)
                Dim column As New DataColumn(prop.Name, If(underlying, colType))
                column.AllowDBNull = True
                table.Columns.Add(column)
            Next
            If source Is Nothing Then Return table
            For Each item In source
                Dim row As DataRow = table.NewRow()
                If item IsNot Nothing Then
                    For Each prop In props
                        Dim value As Object = prop.GetValue(item, Nothing)
                        row(prop.Name) = If(value, DBNull.Value)
                    Next
                End If
                table.Rows.Add(row)
            Next
            Return table
        End Function

        Private Shared Function CopyRows(ByVal source As IEnumerable) As DataTable
            Dim table As DataTable = Nothing
            If source Is Nothing Then Return New DataTable()
            For Each row As DataRow In source
                If table Is Nothing Then table = row.Table.Clone()
                table.ImportRow(row)
            Next
            Return If(table, New DataTable())
        End Function

    End Class

    ''' <summary>
    ''' The same converter under the SHLOK brand's name (callers use both names).
    ''' </summary>
    Public Class SHLOKDataConvert
        Inherits WELMERIADataConvert
    End Class

End Namespace
