' Builds EPPlus ExcelPackage workbooks in memory, either from lists of objects read through
' reflection or from DataTable and DataSet contents, and returns them to the caller to save or
' stream. Each exporter writes headings to the first sheet row, gives them bold text on a dark
' gray fill, and chooses number formats from the runtime type or parse result of each value. The
' list exporters pair each item's getter values from GetMyProperties by position with the names
' from GetPropertyName, so both must read the same type in the same order.
' ExportExcelWriteColumnHeading and ExportExcelWriteRows split the selected-columns export into
' two calls that share the property-name and order lists, so rows can be appended to one sheet
' over several passes.
Imports System
Imports OfficeOpenXml
Imports System.Drawing
Imports System.Reflection
Imports System.Data
Imports System.Web.HttpContext
Imports OfficeOpenXml.Style
''' <summary>
''' Declares no fields of its own; every export method creates and returns a new package, so calls
''' share no state beyond the lists callers pass between the two split selected-columns methods.
''' </summary>
Public Class ExportExcel
    Inherits BaseBusiness

#Region "Export Excel"
    ''' <summary>
    ''' Export Excel
    ''' </summary>
    Public Function ExportExceldynamic(Of T)(ByVal lst As List(Of T), ByVal listHeading As List(Of String)) As ExcelPackage
        ' ExcelPackage is IDisposable, so the caller that receives it owns it and must dispose it
        ' after saving.
        Dim ExcelWorkBook As New ExcelPackage
        ExcelWorkBook.Workbook.Properties.Author = "Alex Morgan"
        Dim ExcelWorkSheet1 As ExcelWorksheet = ExcelWorkBook.Workbook.Worksheets.Add("Sample")
        ' r is the 1-based column for each heading, written in list order to row 1; headings do
        ' not need to match the number of properties.
        Dim r As Integer = 1
        For Each heading As String In listHeading
            ExcelWorkSheet1.Cells(1, r).Value = heading
            r = r + 1
        Next
        Dim i As Integer = 0
        Dim listCount As Integer = lst.Count
        ' Item j-1 goes to sheet row j+1, leaving row 1 for headings; with three items, rows 2 to
        ' 4 are filled.
        For j As Integer = 1 To listCount
            ' Columns restart at 1 for each item and values are placed by position, so the k-th
            ' heading sits over the k-th getter result.
            i = 0
            Dim currentCellValue As Object = lst(j - 1)
            Dim myList As New List(Of Object)
            myList = Me.GetMyProperties(currentCellValue)

            For Each obj As Object In myList
                i = i + 1
                ' Date and DateTime are the same type in VB, so either test matches a date value;
                ' the cell receives the text of ToShortDateString in the current thread's culture.
                If TypeOf obj Is Date Or TypeOf obj Is DateTime Then
                    If Not obj Is Nothing Then
                        Dim Date1 As Date = obj
                        ExcelWorkSheet1.Cells(j + 1, i).Value = Date1.ToShortDateString
                        ExcelWorkSheet1.Cells(j + 1, i).Style.Numberformat.Format = "dd/mm/yyyy"
                    Else
                        ExcelWorkSheet1.Cells(j + 1, i).Value = ""
                    End If
                ElseIf TypeOf obj Is Decimal Or TypeOf obj Is [Decimal] Then
                    ' Formatting and parsing back both use the current culture, so the value is
                    ' rounded to two places but stored as a number; 1234.567 becomes "1,234.57"
                    ' and then 1234.57.
                    Dim value As String = Format(CDec(obj), "#,##0.00")
                    ExcelWorkSheet1.Cells(j + 1, i).Value = Decimal.Parse(value, System.Threading.Thread.CurrentThread.CurrentCulture)
                    ExcelWorkSheet1.Cells(j + 1, i).Style.Numberformat.Format = "#,##0.00"
                ElseIf TypeOf obj Is Integer Or TypeOf obj Is Long Then
                    ' Integer and Long stay numeric with grouping and no decimals, so 12345
                    ' displays as 12,345.
                    ExcelWorkSheet1.Cells(j + 1, i).Value = obj
                    ExcelWorkSheet1.Cells(j + 1, i).Style.Numberformat.Format = "#,##0"
                Else
                    ' Every other value, including strings and booleans, gets the text format "@"
                    ' before its value is set, so Excel shows it as given instead of
                    ' reinterpreting it.
                    ExcelWorkSheet1.Cells(j + 1, i).Style.Numberformat.Format = "@"
                    ExcelWorkSheet1.Cells(j + 1, i).Value = obj

                End If
            Next
        Next
        'Make Bold Headers
        Using Range As ExcelRange = ExcelWorkSheet1.Cells(1, 1, 1, listHeading.Count)
            ' The styled range is exactly as wide as listHeading. AutoFitColumns runs last, after
            ' all data rows have been written.
            Range.Style.Font.Bold = True
            Range.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
            Range.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
            Range.Style.Font.Color.SetColor(System.Drawing.Color.Black)
            Range.AutoFitColumns()
        End Using


        Return ExcelWorkBook
    End Function
    ''' <summary>
    ''' Calls every public property getter of obj through reflection and returns the values in the
    ''' order GetProperties reports, which is the order GetPropertyName also uses. A null obj, or a
    ''' property with no public getter, makes this throw.
    ''' </summary>
    Public Function GetMyProperties(ByVal obj As Object) As List(Of Object)
        Dim myList As New List(Of Object)
        Dim properties() As PropertyInfo = obj.GetType.GetProperties()
        For i As Integer = 0 To properties.Length - 1
            Dim method As MethodInfo = properties(i).GetGetMethod()
            myList.Add(method.Invoke(obj, Nothing))
        Next
        Return myList
    End Function

    'Export to Excel Inspection data for Inspection Responses(Excel file chosen Normal,Pro) and for dataDictionary
    Public Function ExportToExcelInspectionResponses(ByVal sheetName As String, ByVal dsData As DataSet, ByVal IsProInspectorFormate As Boolean) As ExcelPackage
        ' Tables(0) supplies banner rows whose column 0 is the text and column 1 an address.
        ' Tables(1) supplies the grid, and its row 0 holds the column headings.
        Try
            Dim pck As New ExcelPackage
            pck.Workbook.Properties.Author = "Welmeria"
            Dim Worksheet As ExcelWorksheet = pck.Workbook.Worksheets.Add(sheetName)
            Dim i As Integer
            Dim j As Integer
            Dim dtData As DataTable
            Dim startRow As Integer
            Dim cellvalue As String = ""
            Dim oCellColour As Color
            Dim header As String = ""
            dtData = dsData.Tables(0)
            Dim HeaderPresent As Boolean = False
            ' Banners are drawn only in the Pro format when Tables(0) has rows; then the grid
            ' starts at sheet row 2, otherwise at row 1. VB And evaluates both sides.
            If dtData.Rows.Count > 0 And IsProInspectorFormate Then

                'Export Header
                For i = 0 To dtData.Rows.Count - 1
                    ' Column 1 of each banner row is an A1-style address such as "A1:D1", so one
                    ' banner can span several cells before it is merged.
                    Using oRange As ExcelRange = Worksheet.Cells(dtData.Rows(i)(1))
                        oRange.Value = dtData.Rows(i)(0)
                        oRange.AutoFitColumns()
                        oRange.Merge = True
                        oRange.Style.WrapText = True
                        oRange.Style.Font.Bold = True
                        oRange.Style.Border.BorderAround(Style.ExcelBorderStyle.Thin, Color.Black)
                        oRange.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                        oRange.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        oRange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                        oRange.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
                        oRange.Style.Font.Color.SetColor(System.Drawing.Color.Black)

                    End Using
                Next
                startRow = 2
                HeaderPresent = True
            Else
                startRow = 1
            End If

            ' dtData now points at the grid table for the rest of the method, including the final
            ' heading styling.
            dtData = dsData.Tables(1)
            ' Export data to template
            For i = 0 To dtData.Rows.Count - 1
                For j = 0 To dtData.Columns.Count - 1
                    ' DBNull becomes an empty string; any other value is converted to String by
                    ' assignment.
                    If dtData.Rows(i)(j) Is DBNull.Value Then
                        cellvalue = ""
                    Else
                        cellvalue = dtData.Rows(i)(j)
                    End If
                    ' The heading is always read from row 0 of column j but is only used while i =
                    ' 0.
                    If dtData.Rows(0)(j) Is DBNull.Value Then
                        header = ""
                    Else
                        header = dtData.Rows(0)(j)
                    End If
                    ' A heading prefix picks the fill and is removed: "COLORGREEN_Passed" gives
                    ' text "Passed" on light green, "colorred_Fail" gives "Fail" on red
                    ' (case-insensitive). Any other prefix gives light gray but keeps its text
                    ' here. A heading with no underscore leaves oCellColour as the previous column
                    ' set it.
                    If i = 0 Then
                        Dim headerData() As String = header.Split("_")
                        If headerData.Length > 1 Then
                            If headerData(0).ToUpper = "COLORGREEN" Then
                                header = Replace(header, headerData(0) & "_", "")
                                cellvalue = header
                                oCellColour = Color.LightGreen
                            ElseIf headerData(0).ToUpper = "COLORRED" Then
                                header = Replace(header, headerData(0) & "_", "")
                                cellvalue = header
                                oCellColour = Color.Red
                            Else
                                oCellColour = Color.LightGray
                            End If
                        End If
                    End If
                    ' In the normal format the first underscore segment is also removed from the
                    ' heading text, so "Section_Question" shows "Question", and
                    ' "COLORGREEN_Section_Q" ends as "Q" after both steps. The Pro format skips
                    ' this step.
                    If i = 0 Then
                        If IsProInspectorFormate = False Then
                            Dim headerData() As String = cellvalue.Split("_")
                            If headerData.Length > 1 Then
                                cellvalue = Replace(cellvalue, headerData(0) & "_", "")
                            End If
                        End If
                    End If

                    ' Only the heading row receives the per-column fill chosen above.
                    If i = 0 Then
                        With Worksheet.Cells(i + startRow, j + 1)
                            .Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                            .Style.Fill.BackgroundColor.SetColor(oCellColour)
                        End With
                    End If
                    ' Grid row i lands on sheet row i + startRow, and every cell gets a thin black
                    ' border.
                    With Worksheet.Cells(i + startRow, j + 1)
                        .AutoFitColumns()
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin, Color.Black)
                        .Value = cellvalue
                    End With
                Next

            Next
            If dtData.Columns.Count > 0 Then
                ' With banners, row 1 is restyled bold on dark gray across the grid's column
                ' count, on top of the banner styling.
                If HeaderPresent Then
                    Using oRange As ExcelRange = Worksheet.Cells(1, 1, 1, dtData.Columns.Count)
                        oRange.Style.Font.Bold = True
                        oRange.AutoFitColumns()
                        oRange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                        oRange.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
                        oRange.Style.Font.Color.SetColor(System.Drawing.Color.Black)
                    End Using
                End If
                ' The heading row is bolded without resetting its fill. In the normal format this
                ' is row 1, so the per-column colours stay.
                Using oRange As ExcelRange = Worksheet.Cells(startRow, 1, startRow, dtData.Columns.Count)
                    oRange.Style.Font.Bold = True
                    oRange.AutoFitColumns()
                    oRange.Style.Font.Color.SetColor(System.Drawing.Color.Black)
                End Using
            End If
            Return pck
        Catch ex As Exception
            ' Any failure reaches the caller, and no package is returned.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Common Function to export Excel from datatable
    ''' </summary>
    ''' <param name="sheetName">Name of the Sheet</param>
    ''' <param name="dtData">DataTable Containing the Exported Data</param>
    ''' <returns>Excel Package</returns>
    Public Function ExportToExcelFromDataTable(ByVal sheetName As String, ByVal dtData As DataTable) As ExcelPackage
        ' Row 0 of dtData is written as the heading row on sheet row 1; column names are not
        ' written, and data row i lands on sheet row i + 1.
        Try
            Dim pck As New ExcelPackage
            pck.Workbook.Properties.Author = "Welmeria"
            Dim Worksheet As ExcelWorksheet = pck.Workbook.Worksheets.Add(sheetName)
            Dim i As Integer
            Dim j As Integer
            'Collect Columns to be Merged 
            Dim ColumnNumber As Integer
            ' Columns named with the MERGEROW_ prefix are marked for vertical merging of runs of
            ' equal values. The prefix is removed from the caller's DataTable column name.
            Dim rowMergeList As New List(Of ExcelRowMerge)
            For Each column As DataColumn In dtData.Columns
                ColumnNumber = ColumnNumber + 1
                If column.ColumnName.ToString.StartsWith("MERGEROW_") Then
                    column.ColumnName = column.ColumnName.Replace("MERGEROW_", "")
                    Dim clsMergedRow As New ExcelRowMerge
                    clsMergedRow.ColumnNumber = ColumnNumber
                    rowMergeList.Add(clsMergedRow)
                End If
            Next
            ' Starts at data row 1 because row 0 is the heading. Ranges use Chr(ColumnNumber +
            ' 64), so column 1 becomes "A" and 3 becomes "C"; the letter form holds for columns 1
            ' to 26.
            For i = 1 To dtData.Rows.Count - 1
                For Each rowmergedata As ExcelRowMerge In rowMergeList
                    ' Suppose rows 1 to 3 in column A hold X, X, Y and row 1 has opened a run at
                    ' sheet row 2. At i = 3 the value changes, InitialRow 2 differs from 3, and
                    ' ",A2:A3" is appended before a new run opens at sheet row 4.
                    If rowmergedata.InitialRowValue <> dtData.Rows(i)(rowmergedata.ColumnNumber - 1) Then
                        If i > 1 Then
                            ' A run of one row has InitialRow equal to i, so single cells are
                            ' never merged; with X then Y the range A2:A2 is not added.
                            If Not rowmergedata.InitialRow = i Then
                                rowmergedata.MergeCellRange = rowmergedata.MergeCellRange & "," & Chr(rowmergedata.ColumnNumber + 64) & rowmergedata.InitialRow.ToString & ":" & Chr(rowmergedata.ColumnNumber + 64) & i.ToString
                            End If

                        End If
                        rowmergedata.InitialRowValue = dtData.Rows(i)(rowmergedata.ColumnNumber - 1)
                        rowmergedata.InitialRow = i + 1
                    Else
                        ' A run still open on the last row is closed here; X, X, X in rows 1 to 3
                        ' yields ",A2:A4".
                        If i = dtData.Rows.Count - 1 Then
                            rowmergedata.MergeCellRange = rowmergedata.MergeCellRange & "," & Chr(rowmergedata.ColumnNumber + 64) & rowmergedata.InitialRow.ToString & ":" & Chr(rowmergedata.ColumnNumber + 64) & (i + 1).ToString
                        End If


                    End If


                Next



            Next

            ColumnNumber = 0
            ' Export data to template
            For i = 0 To dtData.Rows.Count - 1
                For j = 0 To dtData.Columns.Count - 1
                    With Worksheet.Cells(i + 1, j + 1)


                        .AutoFitColumns()
                        .Style.Border.Top.Style = Style.ExcelBorderStyle.Thin
                        .Style.Border.Top.Color.SetColor(Color.Black)
                        .Style.Border.Bottom.Style = Style.ExcelBorderStyle.Thin
                        .Style.Border.Bottom.Color.SetColor(Color.Black)
                        .Style.Border.Left.Style = Style.ExcelBorderStyle.Thin
                        .Style.Border.Left.Color.SetColor(Color.Black)
                        .Style.Border.Right.Style = Style.ExcelBorderStyle.Thin
                        .Style.Border.Right.Color.SetColor(Color.Black)


                        ' IsNumeric also accepts numeric strings. Whole values such as "42" become
                        ' Int64 with format "#0", while "12.5" fails the Long parse and becomes
                        ' Double 12.5 with format "#0.00". Values neither parser accepts are
                        ' stored unchanged, and all of them are right-aligned.
                        If IsNumeric(dtData.Rows(i)(j)) Then
                            Dim intEvaluationResult As Long
                            Dim dblEvaluationResult As Double
                            If Long.TryParse(dtData.Rows(i)(j), intEvaluationResult) Then
                                .Value = System.Convert.ToInt64(dtData.Rows(i)(j))
                                .Style.Numberformat.Format = "#0"
                            ElseIf Double.TryParse(dtData.Rows(i)(j), dblEvaluationResult) Then
                                .Value = System.Convert.ToDouble(dtData.Rows(i)(j))
                                .Style.Numberformat.Format = "#0.00"
                            Else
                                .Value = dtData.Rows(i)(j)
                            End If
                            .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
                        Else
                            ' Sheet row 1 is the heading row, so the MERGEROW_ prefix is also
                            ' removed from the heading text.
                            If i + 1 = 1 Then
                                .Value = dtData.Rows(i)(j).Replace("MERGEROW_", "")
                            Else
                                .Value = dtData.Rows(i)(j)
                            End If

                        End If

                    End With
                Next
            Next
            If dtData.Columns.Count > 0 Then

                ' AutoFitColumns is called before and after the fill; both calls measure the same
                ' heading cells.
                Using oRange As ExcelRange = Worksheet.Cells(1, 1, 1, dtData.Columns.Count)
                    oRange.Style.Font.Bold = True
                    oRange.AutoFitColumns()
                    oRange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                    oRange.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
                    oRange.Style.Font.Color.SetColor(System.Drawing.Color.Black)
                    oRange.AutoFitColumns()
                End Using
                ' MergeCellRange starts with a comma, so Split yields an empty first piece that
                ' the inner check skips.
                For Each rowmergedata As ExcelRowMerge In rowMergeList
                    If Not String.IsNullOrEmpty(rowmergedata.MergeCellRange) Then
                        Dim creamergeRange() As String = rowmergedata.MergeCellRange.Split(",")
                        For Each cellrange As String In creamergeRange
                            If Not String.IsNullOrEmpty(cellrange) Then

                                Using oRange As ExcelRange = Worksheet.Cells(cellrange)
                                    ' Merged runs are centered vertically so the single kept value
                                    ' sits in the middle of its block.
                                    oRange.Merge = True
                                    oRange.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                                    oRange.AutoFitColumns()
                                End Using

                            End If

                        Next

                    End If
                Next

                ' The last sheet row is dtData.Rows.Count because data row i sits on sheet row i +
                ' 1, so this range covers every row below the heading.
                Using oRange As ExcelRange = Worksheet.Cells(2, 1, dtData.Rows.Count, dtData.Columns.Count)
                    oRange.AutoFitColumns()
                End Using
            End If

            Return pck
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Common Function to export Excel from datatable
    ''' </summary>
    ''' <param name="sheetName">Name of the Sheet</param>
    ''' <param name="dtData">DataTable Containing the Exported Data</param>
    ''' <param name="listHeading">Column Heading</param>
    ''' <returns>Excel Package</returns>
    Public Function ExportToExcelFromDataTableWithHeading(ByVal sheetName As String, ByVal dtData As DataTable, ByVal listHeading As List(Of String)) As ExcelPackage
        Try
            Dim pck As New ExcelPackage
            pck.Workbook.Properties.Author = "Welmeria"
            Dim Worksheet As ExcelWorksheet = pck.Workbook.Worksheets.Add(sheetName)

            ' LoadFromDataTable with True writes the column names into row 1, so the bold range
            ' below covers exactly those names. The given headings then replace them by position.
            Worksheet.Cells("A1").LoadFromDataTable(dtData, True, OfficeOpenXml.Table.TableStyles.None)
            ' Headings replace the column names by position. Fewer headings leave the remaining
            ' column names in place, and any extra headings fall outside the styled range below.
            For headingIndex As Integer = 0 To listHeading.Count - 1
                Worksheet.Cells(1, headingIndex + 1).Value = listHeading(headingIndex)
            Next
            Using oRange As ExcelRange = Worksheet.Cells(1, 1, 1, dtData.Columns.Count)
                oRange.Style.Font.Bold = True
                oRange.AutoFitColumns()
                oRange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                oRange.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
                oRange.Style.Font.Color.SetColor(System.Drawing.Color.Black)
            End Using
            Return pck
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Project Admin - selected columns export"
    ''' <summary>
    ''' Writes only the properties named in columnlist. Headings come from GetDBString, and columns
    ''' follow the class's property order, not columnlist order.
    ''' </summary>
    Public Function ExportVisibleColumns(Of T)(ByVal lst As List(Of T), ByVal columnlist As List(Of String), ByVal lblKeyCode As String) As ExcelPackage
        Dim ExcelWorkBook As New ExcelPackage
        ExcelWorkBook.Workbook.Properties.Author = "Alex Morgan"
        Dim ExcelWorkSheet1 As ExcelWorksheet = ExcelWorkBook.Workbook.Worksheets.Add("Inspections")

        'Write the column heading
        Dim lstHeadings As New List(Of String)
        Dim lstOrder As New List(Of String)
        Dim r As Integer = 1
        ' Names come from the first item, so an empty list throws here.
        lstHeadings = GetPropertyName(lst(0))
        For Each heading As String In lstHeadings
            If columnlist.Contains(heading) Then
                ' The label key joins the parts, e.g. code INS and property Status give
                ' "lbl_INS_Status", and the property name is passed as the second argument. r
                ' advances only for selected properties, so headings pack to the left.
                ExcelWorkSheet1.Cells(1, r).Value = GetDBString("lbl_" + lblKeyCode + "_" + heading, heading)
                r = r + 1
                ' lstOrder sets the column count used for the heading style and decides which
                ' properties are written.
                lstOrder.Add(heading)
            End If
        Next
        'Write the Data
        Dim i As Integer = 0
        Dim listCount As Integer = lst.Count
        For j As Integer = 1 To listCount
            i = 0
            Dim k As Integer = 0
            Dim currentCellValue As Object = lst(j - 1)
            Dim myList As New List(Of Object)
            ' Getter values are read in the same order as lstHeadings, which lets k index both
            ' lists in step.
            myList = Me.GetMyProperties(currentCellValue)

            For Each obj As Object In myList
                ' The property is looked up on T by the name at position k.
                Dim pi As PropertyInfo = GetType(T).GetProperty(lstHeadings(k))
                If pi <> Nothing Then
                    ' Unselected properties are skipped without advancing i, so each value lands
                    ' under its own heading.
                    If lstOrder.Contains(pi.Name) Then
                        i = i + 1
                        If TypeOf obj Is Date Or TypeOf obj Is DateTime Then
                            If Not obj Is Nothing Then
                                Dim Date1 As Date = obj
                                ExcelWorkSheet1.Cells(j + 1, i).Value = Date1.ToShortDateString
                            Else
                                ExcelWorkSheet1.Cells(j + 1, i).Value = ""
                            End If
                        ElseIf TypeOf obj Is Decimal Or TypeOf obj Is [Decimal] Then
                            Dim value As String = Format(CDec(obj), "#,##0.00")
                            ExcelWorkSheet1.Cells(j + 1, i).Value = Decimal.Parse(value, System.Threading.Thread.CurrentThread.CurrentCulture)
                            ExcelWorkSheet1.Cells(j + 1, i).Style.Numberformat.Format = "#,##0.00"
                        ElseIf TypeOf obj Is Integer Or TypeOf obj Is Long Then
                            ExcelWorkSheet1.Cells(j + 1, i).Value = obj
                            ExcelWorkSheet1.Cells(j + 1, i).Style.Numberformat.Format = "#,##0"
                        Else
                            ' An InspectionDate that is not a date value keeps only its first 10
                            ' characters, and a shorter string makes Substring throw.
                            If pi.Name = "InspectionDate" AndAlso obj IsNot Nothing Then
                                ExcelWorkSheet1.Cells(j + 1, i).Value = obj.ToString.Substring(0, 10)
                            Else
                                ' Null values of non-numeric, non-date properties become empty
                                ' cells instead of being left unset.
                                If obj Is Nothing Then
                                    ExcelWorkSheet1.Cells(j + 1, i).Value = ""
                                Else
                                    ExcelWorkSheet1.Cells(j + 1, i).Value = obj
                                End If
                            End If

                        End If
                    End If
                End If
                k = k + 1
            Next
        Next

        'Make Bold Headers
        Using Range As ExcelRange = ExcelWorkSheet1.Cells(1, 1, 1, lstOrder.Count)
            Range.Style.Font.Bold = True
            Range.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
            Range.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
            Range.Style.Font.Color.SetColor(System.Drawing.Color.Black)
            Range.AutoFitColumns()
        End Using
        Return ExcelWorkBook
    End Function

    ''' <summary>
    ''' Fills PropertyNameList from the first item (replacing the caller's reference) and appends
    ''' selected names to OrderList, which the caller must pass non-null. Call it before
    ''' ExportExcelWriteRows and pass both lists on unchanged.
    ''' </summary>
    Public Function ExportExcelWriteColumnHeading(Of T)(ByVal Worksheet As ExcelWorksheet, ByVal lst As List(Of T), ByVal columnlist As List(Of String), ByVal lblKeyCode As String, ByRef PropertyNameList As List(Of String), ByRef OrderList As List(Of String)) As ExcelWorksheet
        Dim r As Integer = 1
        PropertyNameList = GetPropertyName(lst(0))
        For Each heading As String In PropertyNameList
            If columnlist.Contains(heading) Then
                Worksheet.Cells(1, r).Value = GetDBString("lbl_" + lblKeyCode + "_" + heading, heading)
                r = r + 1
                OrderList.Add(heading)
            End If
        Next
        Return Worksheet
    End Function

    Public Function ExportExcelWriteRows(Of T)(ByVal Worksheet As ExcelWorksheet, ByVal lst As List(Of T), ByVal PropertyNameList As List(Of String), ByVal OrderList As List(Of String)) As ExcelWorksheet
        ' Rows are appended after the last used row. With only headings written End.Row is 1, so
        ' the first item goes to row 2, and a later call continues below. Dimension is empty on a
        ' blank sheet, so the headings must exist first.
        Dim RowsWritten As Integer = Worksheet.Dimension.End.Row    'For checking in existing sheet
        'Write the Data
        Dim i As Integer = 0
        Dim listCount As Integer = lst.Count
        For j As Integer = 1 To listCount
            i = 0
            Dim k As Integer = 0
            Dim currentCellValue As Object = lst(j - 1)
            Dim myList As New List(Of Object)
            myList = Me.GetMyProperties(currentCellValue)
            For Each obj As Object In myList
                ' Same positional pairing as ExportVisibleColumns: k walks PropertyNameList in
                ' step with the getter values.
                Dim pi As PropertyInfo = GetType(T).GetProperty(PropertyNameList(k))
                If pi <> Nothing Then
                    ' Only names in OrderList get a column, and i counts just those, so columns
                    ' match the headings written earlier.
                    If OrderList.Contains(pi.Name) Then
                        i = i + 1
                        If TypeOf obj Is Date Or TypeOf obj Is DateTime Then
                            If Not obj Is Nothing Then
                                Dim Date1 As Date = obj
                                Worksheet.Cells(RowsWritten + 1, i).Value = Date1.ToShortDateString
                            Else
                                Worksheet.Cells(RowsWritten + 1, i).Value = ""
                            End If
                        ElseIf TypeOf obj Is Decimal Or TypeOf obj Is [Decimal] Then
                            Dim value As String = Format(CDec(obj), "#,##0.00")
                            Worksheet.Cells(RowsWritten + 1, i).Value = Decimal.Parse(value, System.Threading.Thread.CurrentThread.CurrentCulture)
                            Worksheet.Cells(RowsWritten + 1, i).Style.Numberformat.Format = "#,##0.00"
                        ElseIf TypeOf obj Is Integer Or TypeOf obj Is Long Then
                            Worksheet.Cells(RowsWritten + 1, i).Value = obj
                            Worksheet.Cells(RowsWritten + 1, i).Style.Numberformat.Format = "#,##0"
                        Else
                            If pi.Name = "InspectionDate" AndAlso obj IsNot Nothing Then
                                ' An InspectionDate that is not a date value is cut to its first
                                ' 10 characters, as in ExportVisibleColumns.
                                Worksheet.Cells(RowsWritten + 1, i).Value = obj.ToString.Substring(0, 10)
                            Else
                                If obj Is Nothing Then
                                    Worksheet.Cells(RowsWritten + 1, i).Value = ""
                                Else
                                    Worksheet.Cells(RowsWritten + 1, i).Value = obj
                                End If
                            End If
                        End If
                    End If
                End If
                k = k + 1
            Next
            ' The counter advances once per item, even when no selected column was written for it.
            RowsWritten = RowsWritten + 1
        Next
        Return Worksheet
    End Function

    ''' <summary>
    ''' Returns public property names in GetProperties order, the same order GetMyProperties reads
    ''' values in, which the positional pairing above depends on. A null obj makes GetType throw.
    ''' </summary>
    Public Function GetPropertyName(ByVal obj As Object) As List(Of String)
        Dim myList As New List(Of String)
        Dim properties() As PropertyInfo = obj.GetType.GetProperties()
        For Each prop In properties
            myList.Add(prop.Name)
        Next
        Return myList
    End Function
#End Region
End Class
