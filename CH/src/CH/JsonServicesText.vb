Imports System.Collections
Imports System.Globalization
Imports System.Reflection
Imports System.Text

Namespace CH
    ''' <summary>
    ''' The JSON text the mobile operations answer with where their contract returns a String (lists, details):
    ''' a DataTable as an array of row objects keyed by column name, a list as an array, an object by its
    ''' public properties; dates as "yyyy-MM-ddTHH:mm:ss", DBNull and Nothing as null. The app parses the
    ''' string a second time (IProInspectorJsonV1's header).
    ''' </summary>
    Friend Module JsonServicesText

        ''' <summary>
        ''' ToJson writes the value into one StringBuilder in a single pass. Write chooses the JSON
        ''' form from the runtime type and recurses into table rows, dictionaries, sequences and the
        ''' public properties of any other object. WriteString escapes every string value and key.
        ''' The type tests run in order, so strings are caught before the general IEnumerable case,
        ''' which would otherwise write a string as an array of characters, and dictionaries are
        ''' caught before it too, which would otherwise become arrays of entries.
        ''' </summary>
        Public Function ToJson(value As Object) As String
            Dim sb As New StringBuilder()
            Write(sb, value)
            Return sb.ToString()
        End Function

        Private Sub Write(sb As StringBuilder, value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                sb.Append("null")
            ElseIf TypeOf value Is String OrElse TypeOf value Is Char OrElse TypeOf value Is Guid Then
                WriteString(sb, value.ToString())
            ElseIf TypeOf value Is Boolean Then
                sb.Append(If(CBool(value), "true", "false"))
            ElseIf TypeOf value Is Date Then
                ' No offset and no fraction of a second are written, and the date's Kind is
                ' dropped: 14:05:09.500 becomes "…T14:05:09".
                WriteString(sb, CDate(value).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture))
            ElseIf TypeOf value Is [Enum] Then
                ' An enum becomes its underlying number, not its name, so the app reads the same
                ' value the database keeps.
                sb.Append(Convert.ToInt64(value).ToString(CultureInfo.InvariantCulture))
            ElseIf value.GetType().IsPrimitive OrElse TypeOf value Is Decimal Then
                ' Invariant culture keeps a dot as the decimal separator, so 1.5 is written 1.5
                ' even on a server set up for a comma culture.
                sb.Append(Convert.ToString(value, CultureInfo.InvariantCulture))
            ElseIf TypeOf value Is DataTable Then
                Dim table = DirectCast(value, DataTable)
                sb.Append("["c)
                For i = 0 To table.Rows.Count - 1
                    If i > 0 Then sb.Append(","c)
                    WriteRow(sb, table.Rows(i))
                Next
                sb.Append("]"c)
            ElseIf TypeOf value Is DataRow Then
                WriteRow(sb, DirectCast(value, DataRow))
            ElseIf TypeOf value Is IDictionary Then
                sb.Append("{"c)
                Dim first = True
                For Each entry As DictionaryEntry In DirectCast(value, IDictionary)
                    If Not first Then sb.Append(","c)
                    first = False
                    WriteString(sb, entry.Key.ToString())
                    sb.Append(":"c)
                    Write(sb, entry.Value)
                Next
                sb.Append("}"c)
            ElseIf TypeOf value Is IEnumerable Then
                sb.Append("["c)
                Dim first = True
                For Each item In DirectCast(value, IEnumerable)
                    If Not first Then sb.Append(","c)
                    first = False
                    Write(sb, item)
                Next
                sb.Append("]"c)
            Else
                sb.Append("{"c)
                Dim first = True
                For Each p In value.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                    ' Indexed and write-only properties are skipped because they have no single
                    ' readable value.
                    If p.GetIndexParameters().Length > 0 OrElse Not p.CanRead Then Continue For
                    If Not first Then sb.Append(","c)
                    first = False
                    WriteString(sb, p.Name)
                    sb.Append(":"c)
                    Write(sb, p.GetValue(value, Nothing))
                Next
                sb.Append("}"c)
            End If
        End Sub

        Private Sub WriteRow(sb As StringBuilder, row As DataRow)
            sb.Append("{"c)
            For i = 0 To row.Table.Columns.Count - 1
                If i > 0 Then sb.Append(","c)
                WriteString(sb, row.Table.Columns(i).ColumnName)
                sb.Append(":"c)
                Write(sb, row(i))
            Next
            sb.Append("}"c)
        End Sub

        Private Sub WriteString(sb As StringBuilder, s As String)
            sb.Append(""""c)
            For Each c In s
                Select Case c
                    Case """"c : sb.Append("\""")
                    Case "\"c : sb.Append("\\")
                    Case ControlChars.Cr : sb.Append("\r")
                    Case ControlChars.Lf : sb.Append("\n")
                    Case ControlChars.Tab : sb.Append("\t")
                    Case Else
                        If AscW(c) < 32 Then sb.Append("\u").Append(AscW(c).ToString("x4")) Else sb.Append(c)
                End Select
            Next
            sb.Append(""""c)
        End Sub
    End Module
End Namespace
