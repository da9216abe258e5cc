' Builds inspection statistics for a month range, either as formatted Excel workbooks saved to
' temporary files or as a DataTable. Each public method turns fromMonth/fromYear and
' toMonth/toYear into a start date on day 1 and an end date. It passes those dates, with the
' nature ids, product and delegation address, to a Prepare query on a new BrareVio context, then
' lays out the rows that come back. The two report methods share one scheme: grouped headings near
' the top, one row per county below them, and a bottom row of SUM formulas built from the cell
' addresses recorded while writing the first county row. The class is also the row type those
' queries return, and only the DataMember properties take part in serialization.
Imports System.Data
Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports OfficeOpenXml.Style
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports WELMERIA.Utilities
Imports WELMERIA.Utilities.ExportExcel
Imports System.Runtime.CompilerServices
Imports OfficeOpenXml
Imports System.Drawing
Imports OfficeOpenXml.Table
Imports System.Text.RegularExpressions

<DataContract()> _
Partial Public Class BLStatisticsDGEGCounty
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Nothing marks a row without a county; GetStatisticsDGEGCounty rewrites such ids to 0 so the
    ''' Others row and its type counts can be matched.
    ''' </summary>
    <DataMember()> _
    Public Property CountyId As Long?

    ''' <summary>
    ''' Grouping key for the report rows; a null or empty name is shown under the localized Others
    ''' label.
    ''' </summary>
    <DataMember()> _
    Public Property County As String

    ''' <summary>
    ''' Besides holding a row's type, this property is overwritten on the instance that runs
    ''' GetStatisticsDGEGCounty, and that method's lookup lambda reads it back.
    ''' </summary>
    <DataMember()> _
    Public Property TypeId As Long?

    <DataMember()> _
    Public Property Type As String

    ''' <summary>
    ''' Count per county or per county and type; the type lookup reads Nothing here as 0.
    ''' </summary>
    <DataMember()> _
    Public Property Total As Integer?

    ''' <summary>
    ''' In the county report this names a sub-column under an installation group; in the elevator
    ''' report it is the group heading itself.
    ''' </summary>
    Public Property Inspection As String

    Public Property InspectionID As Integer

    ''' <summary>
    ''' Group heading in the county report; all rows sharing it fill one block of columns.
    ''' </summary>
    Public Property Installation As String

    ''' <summary>
    ''' Only used to order the installation groups from left to right.
    ''' </summary>
    Public Property InstallationID As Integer

    ''' <summary>
    ''' Sub-column under each inspection group in the elevator report, sorted as text.
    ''' </summary>
    Public Property ResultType As String

    ''' <summary>
    ''' The number summed into every report cell; rows that agree on all keys of one cell are added
    ''' together.
    ''' </summary>
    Public Property InspectionCount As Integer

#End Region


#Region "Function"

    ''' <summary>
    ''' Methods for DGEGCounty Report
    ''' </summary>
    Public Function GetStatisticsDGEGCountyReport(ByVal isScheduleDate As Boolean, _
                                     ByVal fromMonth As Integer, _
                                     ByVal fromYear As Integer, _
                                     ByVal toMonth As Integer, _
                                     ByVal toYear As Integer, _
                                     ByVal ids_Natureza As List(Of Integer), _
                                     ByRef inspectionTypeCount As Integer, _
                                     ByVal ID_Product As Long, ByVal delegationAddressId As Long, _
                                     ByRef errorCode As String, _
                                     ByRef recordCount As Integer) As String
        ' A fresh context is created for each call and handed only to the Prepare query.
        Dim db As New BrareVio()

        Dim nextMonth As Integer
        Dim nextDay As Integer

        ' The end date is day 1 of the month after toMonth, or day 31 when toMonth is 12, because
        ' month 13 cannot be built. For example, toMonth 3 gives day 1 of month 4, and toMonth 12
        ' gives day 31 of month 12 of toYear.
        If toMonth = 12 Then
            nextMonth = 12
            nextDay = 31
        Else
            nextMonth = toMonth + 1
            nextDay = 1
        End If

        ' New Date throws ArgumentOutOfRangeException for a month outside 1 to 12, so both month
        ' arguments have to be valid; toMonth + 1 stays valid because the 12 case is handled
        ' above.
        Dim startDate As New Date(fromYear, fromMonth, 1)
        Dim endDate As New Date(toYear, nextMonth, nextDay)
        Dim lstGetResult As New List(Of BLStatisticsDGEGCounty)
        lstGetResult = PrepareInspectionCountyReport(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
        ' recordCount reports the raw number of query rows, not the number of counties or columns.
        recordCount = lstGetResult.Count()

        ' Create Excel file 
        Dim p As New ExcelPackage()
        p.Workbook.Properties.Company = "Example Software Company"

        Dim headerColor As Color = ColorTranslator.FromHtml("#ffc000")

        'Create Worksheet
        Dim ws As ExcelWorksheet = p.Workbook.Worksheets.Add(BaseBusiness.GetDBString("lbl_DGEGGASInspectionSheetname", "Quantity of Inspections per County"))

        ' Headings start at row 3, column 2. Column 1 is kept for county names and row 1 for the
        ' title written at the end.
        Dim rowIndex As Integer = 3
        Dim colIndex As Integer = 2
        ' Sorted, de-duplicated county names; each one becomes one data row.
        Dim orderByRes = lstGetResult.OrderBy(Function(o) o.County).Select(Function(s) s.County).Distinct().ToArray()
        ' Installation names are taken in InstallationID order before duplicates are dropped,
        ' which fixes the order of the groups; the data loop walks this same array so its cells
        ' line up under these headings.
        Dim moreInstAoarray = lstGetResult.OrderBy(Function(o) o.InstallationID).Select(Function(s) s.Installation).Distinct().ToArray()
        For Each insta In moreInstAoarray
            Dim moreInst = insta
            ' The inspection names of one installation become its sub-columns. The data loop
            ' repeats this exact query, so the two must stay identical or counts would land under
            ' the wrong headings.
            Dim cld = lstGetResult.Where(Function(w) w.Installation = moreInst).OrderBy(Function(o) o.Installation).Select(Function(s) s.Inspection).Distinct().ToArray()
            ' to_col is one past the last inspection column and holds the group's Total. With 3
            ' inspections starting at column 2, the inspections fill columns 2 to 4 and Total sits
            ' in column 5.
            Dim to_col As Integer = colIndex + cld.Count()
            ' The installation name is merged across the whole group on row 3, including its Total
            ' column.
            Using r As ExcelRange = ws.Cells(rowIndex, colIndex, rowIndex, to_col)
                r.Merge = True
                r.Style.Font.Bold = True
                r.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                r.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                r.Style.Fill.BackgroundColor.SetColor(headerColor)
                r.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                r.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                r.Value = moreInst
            End Using
            ' Row 4 carries each inspection name, and row 5 a Nº caption beneath it.
            For index As Integer = 0 To cld.Count() - 1
                Using cell As OfficeOpenXml.ExcelRange = ws.Cells(4, colIndex + index)
                    cell.Style.Font.Bold = True
                    cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    cell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    cell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                    cell.Value = cld(index)
                    cell.AutoFitColumns()
                End Using
                Using n As OfficeOpenXml.ExcelRange = ws.Cells(5, colIndex + index)
                    n.Style.Font.Bold = True
                    n.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    n.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    n.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                    n.Value = "Nº"
                End Using
            Next
            ' The Total heading is merged over rows 4 and 5 in the group's last column.
            Using cell As OfficeOpenXml.ExcelRange = ws.Cells(4, to_col, 5, to_col)
                cell.Merge = True
                cell.Style.Font.Bold = True
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                cell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                cell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                cell.Value = BaseBusiness.GetDBString("lbl_Total", "Total")
                cell.AutoFitColumns()
            End Using
            ' Moves past the group's columns, its Total and one empty spacer column: starting at 2
            ' with 3 inspections, the next group starts at column 7.
            colIndex = colIndex + cld.Count() + 2
        Next

        ' Maps each cell address of the first county row, such as B6, to its column number; the
        ' totals row later turns every entry into a SUM down that column. Keys stay distinct
        ' because each column is added once.
        Dim cells As New Dictionary(Of String, Integer)
        For i = 0 To orderByRes.Count() - 1
            Dim countyName = orderByRes(i)
            ' Data starts at row 6, under the three heading rows.
            rowIndex = i + 6
            ' colIndex restarts at 1 for each county, and inspection cells go to colIndex +
            ' inspData + 1, so the first group begins at column 2 just like its heading.
            colIndex = 1

            Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, colIndex)
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                ' Null and empty county names are both shown with the localized Others label.
                cell.Value = If(String.IsNullOrEmpty(countyName), BaseBusiness.GetDBString("lbl_DGEG_OthersCounty", "Others"), countyName)
            End Using

            For j = 0 To moreInstAoarray.Count - 1
                Dim instName = moreInstAoarray(j)

                ' Same query as the heading loop, giving the same column order for this group.
                Dim inst = lstGetResult.Where(Function(w) w.Installation = instName).OrderBy(Function(o) o.Installation).Select(Function(s) s.Inspection).Distinct().ToArray()

                ' Running sum of this county's counts across the group, written into the group's
                ' Total cell.
                Dim cntdata = 0
                Dim currentColIndex = 0
                For inspData = 0 To inst.Count() - 1

                    Dim inspName = inst(inspData)
                    ' Missing combinations give 0, and when several rows match their counts are
                    ' summed. VB's = treats Nothing and "" as equal, so the Others row matches
                    ' both.
                    Dim inspTotal = lstGetResult.Where(Function(w) w.County = countyName AndAlso w.Installation = instName AndAlso w.Inspection = inspName).Sum(Function(s) s.InspectionCount)
                    currentColIndex = colIndex + inspData + 1

                    Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, currentColIndex)
                        cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                        cell.Value = inspTotal
                        ' Only the first county row registers addresses, because every SUM formula
                        ' starts from that row.
                        If i = 0 Then
                            Dim columnIndex As Integer = cell.Columns
                            cells.Add(cell.Address, currentColIndex)
                        End If
                    End Using
                    cntdata = cntdata + inspTotal
                Next

                ' Advances by the same step as the heading loop, so the next group's cells fall
                ' under its heading.
                colIndex = colIndex + inst.Count() + 2

                ' The group total goes just right of the last inspection cell, which is the to_col
                ' used for the Total heading.
                Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, (currentColIndex + 1))
                    cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    cell.Value = cntdata
                    If i = 0 Then
                        Dim columnIndex As Integer = cell.Columns
                        cells.Add(cell.Address, currentColIndex + 1)
                    End If
                End Using

            Next
        Next

        ' With no rows the sheet has no cells and ws.Dimension is Nothing, so the totals row and
        ' title are added only when rows exist; otherwise an empty sheet is saved.
        If lstGetResult.Count > 0 Then
            ' The last used row, which is the last county row.
            Dim rowCount = ws.Dimension.End.Row
            Using cell As ExcelRange = ws.Cells(rowCount + 1, 1)
                cell.Style.Font.Bold = True
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                cell.Value = BaseBusiness.GetDBString("lbl_Total", "Total")
            End Using
            For Each cel In cells
                ' Strips digits and dots from the address to leave the column letters. Key B6
                ' gives B, and with rowCount 10 the formula becomes =sum(B6:B10).
                Dim columnname As String = Regex.Replace(cel.Key, "[0-9.]", "")

                Using cell As ExcelRange = ws.Cells(rowCount + 1, cel.Value)
                    cell.Style.Font.Bold = True
                    cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    cell.Formula = "=sum(" & cel.Key & ":" & columnname & rowCount.ToString & ")"
                    cell.Style.Font.Size = 13
                End Using
            Next

            ' The title spans row 1 up to the widest used column; only startDate's year is placed
            ' in it.
            Using headerImageRow As ExcelRange = ws.Cells(1, 1, 1, ws.Dimension.End.Column)
                headerImageRow.Merge = True
                headerImageRow.Style.Font.Bold = True
                headerImageRow.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                headerImageRow.Style.Font.Size = 18
                headerImageRow.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                headerImageRow.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                headerImageRow.Style.Fill.BackgroundColor.SetColor(headerColor)
                headerImageRow.Value = String.Format(BaseBusiness.GetDBString("lbl_DGEGGASReportTitle", "Number of inspection carried out in {0}, in Portugal"), startDate.Year.ToString())
            End Using

            ' Sizes the county column to its longest name or label.
            ws.Column(1).AutoFit()
        End If

        ' Save file

        Dim tempFileName As String = Path.GetTempPath()
        ' Each call saves under a new GUID name in the temp folder, so concurrent calls do not
        ' overwrite each other. The caller receives the path, and nothing here deletes the file.
        tempFileName = tempFileName & Guid.NewGuid().ToString & ".xlsx"
        Dim fi As New FileInfo(tempFileName)
        p.SaveAs(fi)
        ' Disposing after SaveAs frees the package; the saved file remains.
        p.Dispose()

        Return tempFileName
    End Function
    ''' <summary>
    ''' Elevator layout: columns are grouped by Inspection, each with one sub-column per ResultType
    ''' plus a Total. Two fixed columns in front hold the county name and its overall count. The
    ''' date handling, totals row, title and temp-file saving work as in
    ''' GetStatisticsDGEGCountyReport.
    ''' </summary>
    Public Function GetStatisticsDGEGElevatorReport(ByVal isScheduleDate As Boolean, _
                                     ByVal fromMonth As Integer, _
                                     ByVal fromYear As Integer, _
                                     ByVal toMonth As Integer, _
                                     ByVal toYear As Integer, _
                                     ByVal ids_Natureza As List(Of Integer), _
                                     ByRef inspectionTypeCount As Integer, _
                                     ByVal ID_Product As Long, _
                                     ByVal delegationAddressId As Long, _
                                     ByRef errorCode As String, ByRef RecordCount As Integer) As String

        Dim db As New BrareVio()

        Dim nextMonth As Integer
        Dim nextDay As Integer

        ' Same end-date rule as the county report: day 1 of the next month, or day 31 for
        ' December.
        If toMonth = 12 Then
            nextMonth = 12
            nextDay = 31
        Else
            nextMonth = toMonth + 1
            nextDay = 1
        End If

        Dim startDate As New Date(fromYear, fromMonth, 1)
        Dim endDate As New Date(toYear, nextMonth, nextDay)
        Dim lstGetResult As New List(Of BLStatisticsDGEGCounty)
        lstGetResult = PrepareInspectionElavatorReport(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
        ' Besides being returned, this count decides below whether the totals row and title are
        ' written.
        RecordCount = lstGetResult.Count()

        ' Create Excel file 
        Dim p As New ExcelPackage()
        p.Workbook.Properties.Company = "Example Software Company"

        Dim headerColor As Color = ColorTranslator.FromHtml("#ffc000")

        'Create Worksheet
        Dim ws As ExcelWorksheet = p.Workbook.Worksheets.Add(BaseBusiness.GetDBString("lbl_DGEGElavatorSheetName", "ELEVADORES Report"))

        Dim rowIndex As Integer = 3
        ' Groups start at column 4, because column 1 holds counties, column 2 the per-county
        ' count, and column 3 stays empty.
        Dim colIndex As Integer = 4
        Dim orderByRes = lstGetResult.OrderBy(Function(o) o.County).Select(Function(s) s.County).Distinct().ToArray()
        ' Inspection names are sorted before duplicates are dropped, so the groups appear in name
        ' order; the data loop reuses this array.
        Dim moreInstAoarray = lstGetResult.OrderBy(Function(o) o.Inspection).Select(Function(s) s.Inspection).Distinct().ToArray()
        ' The County heading is merged over rows 3 and 4 of column 1.
        Using cell As OfficeOpenXml.ExcelRange = ws.Cells(3, 1, 4, 1)
            cell.Merge = True
            cell.Style.Font.Bold = True
            cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
            cell.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
            cell.Style.Fill.BackgroundColor.SetColor(headerColor)
            cell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            cell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            cell.Value = BaseBusiness.GetDBString("lbl_County", "County")
        End Using
        ' The overall-count heading is merged over rows 3 and 4 of column 2.
        Using cell As OfficeOpenXml.ExcelRange = ws.Cells(3, 2, 4, 2)
            cell.Merge = True
            cell.Style.Font.Bold = True
            cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
            cell.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
            cell.Style.Fill.BackgroundColor.SetColor(headerColor)
            cell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            cell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            cell.Value = BaseBusiness.GetDBString("lbl_ElavatorInspectionCount", "Elavator Process Count")
            cell.AutoFitColumns()
        End Using

        For Each instName As String In moreInstAoarray
            ' Sorted result types of one inspection become its sub-columns; the data loop repeats
            ' this query so both stay aligned.
            Dim requiredType = lstGetResult.Where(Function(w) w.Inspection = instName).OrderBy(Function(o) o.ResultType).Select(Function(s) s.ResultType).Distinct().ToArray()
            ' to_col again includes the group's Total: 2 result types starting at column 4 fill
            ' columns 4 and 5, with Total in column 6.
            Dim to_col As Integer = colIndex + requiredType.Count()
            Using r As ExcelRange = ws.Cells(rowIndex, colIndex, rowIndex, to_col)
                r.Merge = True
                r.Style.Font.Bold = True
                r.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                r.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                r.Style.Fill.BackgroundColor.SetColor(headerColor)
                r.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                r.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                r.Value = instName
            End Using
            For index As Integer = 0 To requiredType.Count() - 1
                Using cell As OfficeOpenXml.ExcelRange = ws.Cells(4, colIndex + index)
                    cell.Style.Font.Bold = True
                    cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    cell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    cell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                    cell.Value = requiredType(index)
                    cell.AutoFitColumns()
                End Using
            Next
            ' Here the Total heading sits on row 4 only, since this layout has no third heading
            ' row.
            Using cell As OfficeOpenXml.ExcelRange = ws.Cells(4, colIndex + requiredType.Count())
                cell.Style.Font.Bold = True
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                cell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                cell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                cell.Value = BaseBusiness.GetDBString("lbl_Total", "Total")
                cell.AutoFitColumns()
            End Using
            ' Skips the group, its Total and one spacer column, so the next group starts at column
            ' 8 in the example above.
            colIndex = colIndex + requiredType.Count() + 2
        Next


        Dim cells As New Dictionary(Of String, Integer)
        For i = 0 To orderByRes.Count() - 1
            Dim countyName = orderByRes(i)
            ' Only two heading rows here, so data starts at row 5.
            rowIndex = i + 5
            colIndex = 1

            Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, colIndex)
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                cell.Value = If(String.IsNullOrEmpty(countyName), BaseBusiness.GetDBString("lbl_DGEG_OthersCounty", "Others"), countyName)
            End Using

            ' Sums all of this county's rows, whatever their inspection or result type.
            Dim cntdata = lstGetResult.Where(Function(w) w.County = countyName).Sum(Function(s) s.InspectionCount)
            Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, colIndex + 1)
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                cell.Value = cntdata
                ' Registers column 2 so the totals row also sums the overall counts.
                If i = 0 Then
                    Dim columnIndex As Integer = cell.Columns
                    cells.Add(cell.Address, colIndex + 1)
                End If
            End Using

            For j = 0 To moreInstAoarray.Count - 1
                Dim instName = moreInstAoarray(j)
                Dim requiredType = lstGetResult.Where(Function(w) w.Inspection = instName).OrderBy(Function(o) o.ResultType).Select(Function(s) s.ResultType).Distinct().ToArray()

                Dim currentColIndex = 0
                For k = 0 To requiredType.Count() - 1
                    Dim resultName = requiredType(k)
                    ' A missing combination gives 0. When several rows match, their counts are
                    ' summed, as the group Total below does.
                    Dim currentResult = lstGetResult.Where(Function(w) w.County = countyName AndAlso w.Inspection = instName AndAlso w.ResultType = resultName).Sum(Function(s) s.InspectionCount)
                    ' From colIndex 1, k + 3 puts the first group's results at column 4, under its
                    ' heading. colIndex then grows by count + 2, so with 2 result types it becomes
                    ' 5 and the next group starts at 5 + 3 = 8, matching the headings.
                    currentColIndex = colIndex + k + 3
                    Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, currentColIndex)
                        cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                        cell.Value = currentResult

                        If i = 0 Then
                            Dim columnIndex As Integer = cell.Columns
                            cells.Add(cell.Address, currentColIndex)
                        End If
                    End Using
                Next

                ' The group total for this county and inspection, taken across every result type.
                Dim Total = lstGetResult.Where(Function(w) w.County = countyName AndAlso w.Inspection = instName).Sum(Function(s) s.InspectionCount)
                Using cell As OfficeOpenXml.ExcelRange = ws.Cells(rowIndex, currentColIndex + 1)
                    cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    cell.Value = Total
                    If i = 0 Then
                        Dim columnIndex As Integer = cell.Columns
                        cells.Add(cell.Address, currentColIndex + 1)
                    End If
                End Using

                colIndex = colIndex + requiredType.Count() + 2

            Next
        Next

        ' Same reason as in the county report: ws.Dimension is Nothing on an empty sheet, and
        ' RecordCount is 0 exactly when no rows came back.
        If RecordCount > 0 Then
            Dim rowCount = ws.Dimension.End.Row
            Using cell As ExcelRange = ws.Cells(rowCount + 1, 1)
                cell.Style.Font.Bold = True
                cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                cell.Value = "Total"
            End Using
            For Each cel In cells
                ' Column letters from the first-row address feed a SUM from that row down to the
                ' last county row.
                Dim columnname As String = Regex.Replace(cel.Key, "[0-9.]", "")

                Using cell As ExcelRange = ws.Cells(rowCount + 1, cel.Value)
                    cell.Style.Font.Bold = True
                    cell.Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                    cell.Formula = "=sum(" & cel.Key & ":" & columnname & rowCount.ToString & ")"
                    cell.Style.Font.Size = 13
                End Using
            Next

            ' The title spans row 1 across every used column.
            Using headerImageRow As ExcelRange = ws.Cells(1, 1, 1, ws.Dimension.End.Column)
                headerImageRow.Merge = True
                headerImageRow.Style.Font.Bold = True
                headerImageRow.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                headerImageRow.Style.Font.Size = 18
                headerImageRow.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                headerImageRow.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                headerImageRow.Style.Fill.BackgroundColor.SetColor(headerColor)
                headerImageRow.Value = BaseBusiness.GetDBString("lbl_DGEGElavatorSheetName", "Quantity of Inspection per County")
            End Using

            ws.Column(1).AutoFit()
        End If

        ' Save file

        Dim tempFileName As String = Path.GetTempPath()

        ' Temp file with a unique GUID name; its path is the return value, and nothing here
        ' removes the file.
        tempFileName = tempFileName & Guid.NewGuid().ToString & ".xlsx"

        Dim fi As New FileInfo(tempFileName)

        p.SaveAs(fi)

        p.Dispose()

        Return tempFileName

    End Function
    ''' <summary>
    ''' Methods for DGEGCounty Report
    ''' </summary>
    Public Function GetStatisticsDGEGCounty(ByVal isScheduleDate As Boolean, _
                                     ByVal fromMonth As Integer, _
                                     ByVal fromYear As Integer, _
                                     ByVal toMonth As Integer, _
                                     ByVal toYear As Integer, _
                                     ByVal ids_Natureza As List(Of Integer), _
                                     ByRef inspectionTypeCount As Integer, _
                                     ByVal ID_Product As Long, ByVal delegationAddressId As Long, _
                                     ByRef errorCode As String) As DataTable

        ' Builds a DataTable rather than a file: a caption row, then one row per county with a
        ' count for each inspection type and its total, then a totals row. Any exception is logged
        ' and Nothing is returned instead of a table.
        Try


            Dim db As New BrareVio()

            Dim nextMonth As Integer
            Dim nextDay As Integer

            ' Same end-date rule as the Excel reports.
            If toMonth = 12 Then
                nextMonth = 12
                nextDay = 31
            Else
                nextMonth = toMonth + 1
                nextDay = 1
            End If

            Dim startDate As New Date(fromYear, fromMonth, 1)
            Dim endDate As New Date(toYear, nextMonth, nextDay)

            Dim lstGetResult As New List(Of BLStatisticsDGEGCounty)
            Dim lstCounty As New List(Of BLStatisticsDGEGCounty)
            Dim lstGroupByCountyAndType As List(Of BLStatisticsDGEGCounty)
            Dim lstTypeCount As New List(Of BLStatisticsDGEGCounty)
            ' County totals and county-by-type counts come from two separate queries with the same
            ' filters; they are joined below by county and type id.
            lstCounty = PrepareInspectionCounty(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
            lstTypeCount = PrepareInspectionTypeCount(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)

            'Get Others County
            Dim othCount = lstCounty.Where(Function(w) w.CountyId Is Nothing).FirstOrDefault
            ' The first county without an id becomes the Others row, with id 0 and the localized
            ' label; any later county without an id keeps Nothing.
            If Not othCount Is Nothing Then
                othCount.CountyId = 0
                othCount.County = BaseBusiness.GetDBString("lbl_DGEG_OthersCounty", "Others")
            End If

            ' Type counts without a county also get id 0, so the lookup below attributes them to
            ' the Others row.
            lstGroupByCountyAndType = lstTypeCount.Where(Function(w) w.CountyId Is Nothing).ToList()
            For Each itm In lstGroupByCountyAndType
                If Not itm Is Nothing Then
                    itm.CountyId = 0
                End If
            Next


            Dim dtResult As New DataTable

            ' Columns added by name only are String-typed, so every value, counts included, is
            ' stored as text.
            dtResult.Columns.Add("0-CountyID")
            dtResult.Columns.Add("0-County")

            ' The first table row holds captions rather than counts, so data rows begin after it.
            Dim drHeader As DataRow = dtResult.NewRow()
            drHeader("0-County") = BaseBusiness.GetDBString("lblConselho", "Concelho")

            'Inspection Type Details
            lstGetResult = PrepareInspectionType(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)

            ' inspectionTypeCount returns the number of type columns to the caller.
            inspectionTypeCount = lstGetResult.Count()
            For Each typ In lstGetResult
                ' Each type column is named 00 followed by the type id, so TypeId 5 gives 005; a
                ' repeated id would make Columns.Add throw DuplicateNameException.
                dtResult.Columns.Add("00" & typ.TypeId.ToString())
                drHeader("00" & typ.TypeId.ToString()) = typ.Type
            Next
            dtResult.Columns.Add("1-Total")
            drHeader("1-Total") = BaseBusiness.GetDBString("lbl_Total", "Total")
            dtResult.Rows.Add(drHeader)

            ' VB sizes an array by its upper bound, giving inspectionTypeCount + 1 slots. Slot i
            ' follows the same order as the type columns.
            Dim upperTotal(inspectionTypeCount) As Long
            Dim grandTotal As Long
            Dim TotalCountyID As Long? = 0

            ' totalRow is created up front and refreshed for every county, so after the loop it
            ' holds the column sums. It is appended last, after all county rows.
            Dim totalRow As DataRow = dtResult.NewRow()
            For Each obj In lstCounty
                Dim row As DataRow = dtResult.NewRow()
                ' The lookup lambda reads this variable, so it must hold the current county's id
                ' before the inner loop runs.
                TotalCountyID = obj.CountyId
                row("0-CountyID") = obj.CountyId
                row("0-County") = obj.County
                row("1-Total") = obj.Total
                ' The grand total adds the county Total values, not the type cells, so it equals
                ' the type sums only when the two queries agree.
                grandTotal = grandTotal + obj.Total
                Dim i As Integer = 0

                For Each typxe In lstGetResult
                    ' This writes the instance's own TypeId property, which the lambda on the next
                    ' line reads as its type filter.
                    TypeId = typxe.TypeId
                    ' Takes the first matching type count, or 0 when the county has no entry for
                    ' this type, because FirstOrDefault on Integer gives 0 and a Nothing Total is
                    ' read as 0.
                    row("00" & typxe.TypeId.ToString()) = lstTypeCount.Where(Function(a) a.CountyId = TotalCountyID AndAlso a.TypeId = TypeId).Select(Function(f) f.Total.GetValueOrDefault(0)).FirstOrDefault()
                    ' Adds the cell just written to its column's running sum; counts of 4 and 6
                    ' for two counties leave 10 in totalRow.
                    upperTotal(i) = upperTotal(i) + row("00" & typxe.TypeId.ToString())
                    totalRow("00" & typxe.TypeId.ToString()) = upperTotal(i)
                    i = i + 1
                Next
                dtResult.Rows.Add(row)


            Next
            totalRow("0-County") = BaseBusiness.GetDBString("lbl_Total", "Total")
            totalRow("1-Total") = grandTotal
            dtResult.Rows.Add(totalRow)

            ' Table shape: the caption row, one row per county, then the totals row.
            Return dtResult
        Catch ex As Exception
            ' Errors are only logged; the caller sees Nothing and errorCode is left as it was.
            Logger.ErrorLog(ex)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Methods For Exporting
    ''' </summary>
    Public Function GetExportToExcelStatisticsDGEGOthersCounty(ByVal isScheduleDate As Boolean,
                                             ByVal fromMonth As Integer,
                                             ByVal fromYear As Integer,
                                             ByVal toMonth As Integer,
                                             ByVal toYear As Integer,
                                             ByVal ids_Natureza As List(Of Integer),
                                             ByRef inspectionTypeCount As Integer,
                                             ByVal ID_Product As Long,
                                             ByVal delegationAddressId As Long,
                                             ByRef errorCode As String) As String

        ' Exports the rows from PrepareInspectionOthersCounty as a flat sheet, one column per
        ' field, with a grey bold header and DateTime columns formatted. It returns the temp file
        ' path, or Nothing after a logged exception.
        Try
            Dim p As New ExcelPackage()
            Dim eE As New ExportExcel
            Dim sFileName As String = String.Empty

            Dim ws As ExcelWorksheet = p.Workbook.Worksheets.Add("OthersCounty")

            Dim db As New BrareVio()

            Dim nextMonth As Integer
            Dim nextDay As Integer

            ' Same end-date rule as the other methods.
            If toMonth = 12 Then
                nextMonth = 12
                nextDay = 31
            Else
                nextMonth = toMonth + 1
                nextDay = 1
            End If

            Dim startDate As New Date(fromYear, fromMonth, 1)
            Dim endDate As New Date(toYear, nextMonth, nextDay)

            Dim lstGroupOthersByCounty As New List(Of DGEGOthersCounty)
            ' One row per record from the query; the columns follow from the conversion to a
            ' DataTable below.
            Dim PortariaNames As List(Of DGEGOthersCounty) = PrepareInspectionOthersCounty(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)

            Dim dt As New DataTable()
            dt = WELMERIADataConvert.ToDataTable(PortariaNames)
            p.Workbook.Properties.Author = "Example Software"
            ' With no columns nothing is written, and the workbook is saved with an empty sheet.
            If dt.Columns.Count > 0 Then
                ' Passing True writes the column names in row 1 and the data from row 2 on, in
                ' DataTable column order starting at column A.
                ws.Cells("A1").LoadFromDataTable(dt, True, TableStyles.None)
                'To Assign Datetime format
                Dim eColumnCount As Integer = 0
                ' eColumnCount counts from 1 in the same order, so it is the Excel column of each
                ' DataTable column. The range runs from row 1 to Rows.Count + 1 to cover the
                ' header and every data row.
                For Each ecol In dt.Columns
                    eColumnCount += 1
                    If dt.Columns(ecol.ColumnName).DataType.ToString() = "System.DateTime" Then
                        Using col As ExcelRange = ws.Cells(1, eColumnCount, dt.Rows.Count + 1, eColumnCount)
                            col.Style.Numberformat.Format = "dd/MM/yyyy HH:mm"
                        End Using
                    End If
                Next
                ' Styles only row 1 across all loaded columns, and autofits their widths from that
                ' row.
                Using header As ExcelRange = ws.Cells(1, 1, 1, dt.Columns.Count)
                    header.Style.Font.Bold = True
                    header.AutoFitColumns()
                    header.Style.Fill.PatternType = ExcelFillStyle.Solid
                    header.Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.DarkGray)
                    header.Style.Font.Color.SetColor(System.Drawing.Color.Black)
                End Using
            End If

            sFileName = Path.GetTempPath()
            ' Temp folder plus a fresh GUID and the xlsx extension gives a name that does not
            ' collide between calls.
            sFileName = String.Format("{0}{1}{2}", sFileName, Guid.NewGuid().ToString(), ".xlsx")

            Dim fi As New FileInfo(sFileName)

            'saving the file
            p.SaveAs(fi)
            ' Disposing after saving frees the package; the file stays for the caller to use and
            ' delete.
            p.Dispose()

            '---Returning file
            Return sFileName
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return Nothing
        End Try

    End Function
#End Region


End Class
