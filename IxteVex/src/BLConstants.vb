Public Class BLConstants

    Public Const EmailDelimiters As String = ","

    ''' <summary>
    ''' Prepares HTML String from DataTable for Mailing
    ''' </summary>
    ''' <param name="dt">Pass DataTable as a Parameter</param>
    ''' <returns>Returns HTML String</returns>
    Public Function ConvertDataTableToHTML(dt As DataTable) As String
        Dim strHTMLTable As String = ""
        ' An empty table gives an empty string, with no table markup at all.
        If dt.Rows.Count > 0 Then

            strHTMLTable = "<table style='width:600px; border: 1px solid #ddd;border-collapse: collapse'>"
            strHTMLTable += "<tr style='border: 1px solid #ddd;padding: 5px'>" 'First Loop the Column Headings

            ' Header cells use the column names, in the same column order as the data cells below.
            For colno As Integer = 0 To dt.Columns.Count - 1
                strHTMLTable += "<td style='font-weight: bold; border: 1px solid #ddd;padding: 5px'>" & dt.Columns(colno).ColumnName & "</td>"
            Next
            strHTMLTable += "</tr>"

            For rowno As Integer = 0 To dt.Rows.Count - 1
                strHTMLTable += "<tr style='border: 1px solid #ddd;padding: 5px'>" ' Loop through each row and its data
                For colno As Integer = 0 To dt.Columns.Count - 1
                    ' Each value goes in through ToString, so a DBNull cell shows as an empty
                    ' cell.
                    strHTMLTable += "<td style='border: 1px solid #ddd;padding: 5px'>" & System.Net.WebUtility.HtmlEncode(dt.Rows(rowno)(colno).ToString()) & "</td>"
                Next
                strHTMLTable += "</tr>"
            Next
            strHTMLTable += "</table><br/>"
        End If
        Return strHTMLTable
    End Function
End Class
