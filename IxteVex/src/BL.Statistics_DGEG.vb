' Builds two views of inspection statistics for a month range: a DataTable with one row per year
' and month plus a running-total row, and an Excel workbook that groups inspection counts by
' installation description and result. Both public methods turn the month range into a date pair
' the same way and pass it, with the product, delegation address, schedule-date flag and cancelled
' flag, to query helpers that return lists of this same class. Each instance then serves as one
' result row. In the DataTable, the first row holds column captions and the last holds cumulative
' sums. Column names encode their source: "00"+TypeId for inspection types, "000"+TypeId for
' installation types, and A, P, F for results.
Imports System.Runtime.Serialization
Imports System.Drawing
Imports OfficeOpenXml
Imports BralaVex
Imports WELMERIA.Utilities
<DataContract()>
Partial Public Class BLStatisticsDGEG
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Year, Month, TypeId, Type and Total are read when building the DataTable;
    ''' DGEGInstallationID, DGEGInstallationDesc, Result and InspectionCount are read when building
    ''' the workbook.
    ''' </summary>
    <DataMember()>
    Public Property Year() As Integer

    <DataMember()>
    Public Property Month() As Integer

    ''' <summary>
    ''' Nullable; the per-type and per-result lookups below turn a missing Total into 0 through
    ''' If(a.Total, 0).
    ''' </summary>
    <DataMember()>
    Public Property Total() As Integer?

    <DataMember()>
    Public Property TypeId() As Long?

    <DataMember()>
    Public Property Type() As String

    <DataMember()>
    Public Property DGEGInstallationID() As Integer

    <DataMember()>
    Public Property Result() As String

    <DataMember()>
    Public Property DGEGInstallationDesc() As String

    <DataMember()>
    Public Property InspectionCount() As Integer


#End Region
#Region "Constructors"
    Public Sub New()

    End Sub
#End Region
#Region "Methods"
    ''' <summary>
    ''' The ByRef counts receive the number of inspection-type and installation-type columns, so
    ''' callers can locate each column family. errorCode is never assigned here; on any exception
    ''' the error is logged and Nothing is returned.
    ''' </summary>
    Public Function GetStatisticsDGEG(ByVal isScheduleDate As Boolean, ByVal fromMonth As Integer, ByVal fromYear As Integer, ByVal toMonth As Integer, ByVal toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean, ByRef errorCode As String) As DataTable
        Try
            Dim inspectionTypes As New List(Of BLStatisticsDGEG)
            Dim installationTypes As New List(Of BLStatisticsDGEG)
            Dim inspectionTypesForTable As New List(Of BLStatisticsDGEG)
            Dim installationTypesForTable As New List(Of BLStatisticsDGEG)
            Dim totalNoOfInspections As New List(Of BLStatisticsDGEG)
            Dim inspectionResults As New List(Of BLStatisticsDGEG)
            Dim toMonth1, toDay As Integer
            ' Sets the end of the range. For toMonth 5 the end is day 1 of month 6 in toYear; for
            ' toMonth 12 it is day 31 of month 12, so the year never rolls over.
            If toMonth = 12 Then
                toMonth1 = 12
                toDay = 31
            Else
                toMonth1 = toMonth + 1
                toDay = 1
            End If
            ' A month outside 1..12 makes the Date constructor throw, which ends in the Catch
            ' below.
            Dim fromDate As New Date(fromYear, fromMonth, 1)
            Dim toDate As New Date(toYear, toMonth1, toDay)

            ' Columns are added without a type, so they hold strings; the numeric sums later rely
            ' on VB converting the cell text back to a number.
            Dim dt As New DataTable()
            dt.Columns.Add("0-Year")
            dt.Columns.Add("1-Month")
            dt.Columns.Add("2-Total")
            ' This first row holds only captions. It is added before any data row, so it is always
            ' row 0.
            Dim dr As DataRow = dt.NewRow
            dr("0-Year") = GetDBString("lbl_Year", "Ano")
            dr("1-Month") = GetDBString("lbl_Month", "Mês")
            dr("2-Total") = GetDBString("lbl_Total", "Total")
            inspectionTypes = PrepareInspectionType(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)

            For Each item In inspectionTypes
                ' The "00" prefix keeps inspection-type columns apart from the "000"
                ' installation-type columns. Adding the same TypeId twice would throw a
                ' duplicate-column error.
                dt.Columns.Add("00" + item.TypeId.ToString)
                dr("00" + item.TypeId.ToString) = item.Type
            Next

            installationTypes = PrepareInstallationType(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)

            For Each item In installationTypes
                dt.Columns.Add("000" + item.TypeId.ToString)
                dr("000" + item.TypeId.ToString) = item.Type
            Next

            dt.Columns.Add("A")
            dt.Columns.Add("P")
            dt.Columns.Add("F")
            dr("A") = GetDBString("lbl_ResultApproved", "Aprovado")
            dr("P") = GetDBString("lbl_ResultPending", "Pendente")
            dr("F") = GetDBString("lbl_ResultFailed", "Reprovado")
            ' The A/P/F columns come last, so column order is fixed as year, month, total,
            ' inspection types, installation types, then results.
            dt.Rows.Add(dr)
            Dim Year As Integer = 0
            Dim Month As Integer = 0
            Dim typeId As Long = 0
            ' Declared with upper bound 12, so indexes 0..12 exist; index 0 stays unused and a
            ' month number maps directly, for example 3 to "lbl_March".
            Dim CurrentArray(12) As String
            CurrentArray(1) = "lbl_January"
            CurrentArray(2) = "lbl_February"
            CurrentArray(3) = "lbl_March"
            CurrentArray(4) = "lbl_April"
            CurrentArray(5) = "lbl_May"
            CurrentArray(6) = "lbl_June"
            CurrentArray(7) = "lbl_July"
            CurrentArray(8) = "lbl_August"
            CurrentArray(9) = "lbl_September"
            CurrentArray(10) = "lbl_October"
            CurrentArray(11) = "lbl_November"
            CurrentArray(12) = "lbl_December"
            inspectionTypesForTable = GetInspectionTypesCount(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
            ' Both counts come from the caption lists that defined the columns, not from the
            ' per-month count lists.
            inspectionTypeCount = inspectionTypes.Count
            installationTypesForTable = GetInstallationTypesCount(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
            installationTypeCount = installationTypes.Count
            totalNoOfInspections = GetInspectionToatl(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
            inspectionResults = GetInspectionResultsCount(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)

            Dim totalCount As Long = 0
            ' Upper bound equals the count, which leaves one spare slot. Slots 0..count-1 follow
            ' the same order as the type columns because counter walks the same list.
            Dim inspectionTypeTotalCount(inspectionTypeCount) As Long
            Dim installationTypeTotalCount(installationTypeCount) As Long
            ' Only slots 0, 1 and 2 are used, for A, P and F in that order.
            Dim inspectionTypeResultSubTotal(3) As Long
            Dim counter As Integer = 0
            ' Filled cell by cell inside the loop and overwritten each month with the running
            ' value, so after the last month it holds totals for the whole range. It is appended
            ' even when there are no month rows, and then its cells stay empty.
            Dim drSubTotal As DataRow = dt.NewRow

            ' Produces one output row for each element of the totals list, in that list's order;
            ' the year and month of that element key every lookup below.
            For Each itemTotal In totalNoOfInspections
                dr = dt.NewRow
                Year = itemTotal.Year
                Month = itemTotal.Month

                dr("0-Year") = itemTotal.Year
                ' Month indexes CurrentArray directly; a value above 12 would throw and be caught
                ' below.
                dr("1-Month") = GetDBString(CurrentArray(itemTotal.Month), "")
                dr("2-Total") = itemTotal.Total ' Total

                ' Grand total running sum. For monthly totals 4, 6, 2 the subtotal cell reads 4,
                ' then 10, then 12.
                totalCount = totalCount + itemTotal.Total
                drSubTotal("0-Year") = ""
                drSubTotal("1-Month") = GetDBString("lbl_Total", "Total")
                drSubTotal("2-Total") = totalCount

                counter = 0
                For Each inspType In inspectionTypes
                    typeId = inspType.TypeId
                    ' Takes the first entry matching type, year and month. With no match,
                    ' FirstOrDefault on the integer sequence gives 0, so a type with no
                    ' inspections that month shows 0 rather than being empty.
                    dr("00" + inspType.TypeId.ToString) = (From a In inspectionTypesForTable Where a.TypeId = typeId AndAlso a.Year = Year AndAlso a.Month = Month Select If(a.Total, 0)).FirstOrDefault
                    ' Reads the value just stored back from the string cell and adds it to the
                    ' running total for this type. Monthly values 2, 0, 5 give subtotals 2, 2, 7.
                    inspectionTypeTotalCount(counter) = inspectionTypeTotalCount(counter) + dr("00" + inspType.TypeId.ToString)
                    drSubTotal("00" + inspType.TypeId.ToString) = inspectionTypeTotalCount(counter)
                    counter = counter + 1
                Next
                counter = 0
                For Each installType In installationTypes
                    typeId = installType.TypeId
                    ' Same lookup as for inspection types, but against the installation-type
                    ' counts and the "000" columns.
                    dr("000" + installType.TypeId.ToString) = (From a In installationTypesForTable Where a.TypeId = typeId AndAlso a.Year = Year AndAlso a.Month = Month Select If(a.Total, 0)).FirstOrDefault
                    installationTypeTotalCount(counter) = installationTypeTotalCount(counter) + dr("000" + installType.TypeId.ToString)
                    drSubTotal("000" + installType.TypeId.ToString) = installationTypeTotalCount(counter)
                    counter = counter + 1
                Next

                ' Result rows are matched on Type holding "A", "P" or "F"; a month with no such
                ' row gets 0.
                dr("A") = (From a In inspectionResults Where a.Type = "A" AndAlso a.Year = Year AndAlso a.Month = Month Select If(a.Total, 0)).FirstOrDefault()
                inspectionTypeResultSubTotal(0) = inspectionTypeResultSubTotal(0) + dr("A")
                drSubTotal("A") = inspectionTypeResultSubTotal(0)

                dr("P") = (From a In inspectionResults Where a.Type = "P" AndAlso a.Year = Year AndAlso a.Month = Month Select If(a.Total, 0)).FirstOrDefault()
                inspectionTypeResultSubTotal(1) = inspectionTypeResultSubTotal(1) + dr("P")
                drSubTotal("P") = inspectionTypeResultSubTotal(1)

                dr("F") = (From a In inspectionResults Where a.Type = "F" AndAlso a.Year = Year AndAlso a.Month = Month Select If(a.Total, 0)).FirstOrDefault()
                inspectionTypeResultSubTotal(2) = inspectionTypeResultSubTotal(2) + dr("F")
                drSubTotal("F") = inspectionTypeResultSubTotal(2)

                dt.Rows.Add(dr)
            Next
            ' Added after every month row, so the subtotal is always the last row.
            dt.Rows.Add(drSubTotal)

            Return dt
        Catch ex As Exception
            ' Logging and returning Nothing is the only failure signal; the ByRef counts may
            ' already be set when this happens.
            Logger.ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Unlike GetStatisticsDGEG, errorCode is set here, to "No records found", when the query
    ''' returns nothing. The ByRef counts are left untouched, and exceptions reach the caller.
    ''' </summary>
    Public Function GetStatisticsDGEGReport(ByVal isScheduleDate As Boolean, ByVal fromMonth As Integer, ByVal fromYear As Integer, ByVal toMonth As Integer, ByVal toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ByVal ID_Product As Long, ByVal ProductName As String, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean, ByRef errorCode As String) As OfficeOpenXml.ExcelPackage
        Try
            ' This instance is passed only to the report query below.
            Dim db As New BrareVio
            Dim toMonth1, toDay As Integer
            If toMonth = 12 Then
                toMonth1 = 12
                toDay = 31
            Else
                toMonth1 = toMonth + 1
                toDay = 1
            End If
            ' Same range logic as in GetStatisticsDGEG: for toMonth 12 the range ends on day 31,
            ' otherwise on day 1 of the next month.
            Dim fromDate As New Date(fromYear, fromMonth, 1)
            Dim toDate As New Date(toYear, toMonth1, toDay)
            Dim lstDGEGData As New List(Of BLStatisticsDGEG)
            lstDGEGData = PrepareInspectionStatisticsReport(db, isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)

            Dim xlPkg As New OfficeOpenXml.ExcelPackage()
            xlPkg.Workbook.Properties.Company = "Sample Solutions Co."

            Dim headerBackColor = ColorTranslator.FromHtml("#ffc000")
            Dim fontColor = ColorTranslator.FromHtml("#FFFFFF")

            Dim wsMain = xlPkg.Workbook.Worksheets.Add(GetDBString("lbl_DGEGQtyOfInspectionPerResult", "Qde Inspecções por Concelho / Resultado"))

            ' Blocks start at row 4, column 2. Row 2 is filled last with the product header, and
            ' column 1 holds only the final "Total" label.
            Dim rowCount As Integer = 4 'starting row
            Dim columnCount As Integer = 2

            ' Descriptions are ordered by installation ID; Distinct keeps the first occurrence, so
            ' blocks appear in ID order.
            Dim posList = lstDGEGData.OrderBy(Function(o) o.DGEGInstallationID).Select(Function(s) s.DGEGInstallationDesc).Distinct.ToArray

            If posList.Length = 0 Then
                errorCode = "No records found"
                ' The returned package still contains the empty worksheet added above.
                Return xlPkg
            End If

            For Each pos In posList
                columnCount = 2

                ' Built from the whole list, not only this description, so every block gets the
                ' same result columns. A result a description lacks shows 0 and 0.00.
                Dim InspResultList = lstDGEGData.OrderBy(Function(o) o.DGEGInstallationDesc).Select(Function(s) s.Result).Distinct.ToArray

                ' Sum of InspectionCount for this description. It is both the block's total and
                ' the denominator of its percentages.
                Dim groupedData = (From lst In lstDGEGData Where lst.DGEGInstallationDesc = pos Order By lst.DGEGInstallationDesc Select lst).Distinct.Sum(Function(a) a.InspectionCount)

                ' posList is non-empty at this point, so this list has at least one entry and the
                ' block is always drawn.
                If InspResultList.Count > 0 Then

                    ' Each result takes two columns, Nº and %. With 3 results the header spans
                    ' columns 2..7, and the block total then lands in column 8, outside the merged
                    ' header.
                    Dim widthHeader = (InspResultList.Count * 2) - 1
                    Dim posMergeColumn = columnCount + widthHeader

                    Using mergeCell = wsMain.Cells(rowCount, columnCount, rowCount, posMergeColumn) 'header for position name
                        mergeCell.Merge = True
                        mergeCell.Style.Font.Bold = True
                        mergeCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                        mergeCell.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        mergeCell.Style.Fill.BackgroundColor.SetColor(headerBackColor)
                        mergeCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                        mergeCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        mergeCell.Value = pos
                    End Using

                    ' For each result: row+1 holds the merged result caption over two columns,
                    ' row+2 holds the "Nº" and "%" captions, and row+3 holds the count and the
                    ' percentage.
                    For resultCount As Integer = 0 To InspResultList.Count - 1
                        Dim res = InspResultList(resultCount)
                        Dim resInspCount = lstDGEGData.Where(Function(w) w.DGEGInstallationDesc = pos AndAlso w.Result = res).OrderBy(Function(o) o.DGEGInstallationDesc).Sum(Function(s) s.InspectionCount)

                        Using mergeCell = wsMain.Cells(rowCount + 1, columnCount, rowCount + 1, columnCount + 1)
                            mergeCell.Merge = True
                            mergeCell.Style.Font.Bold = True
                            mergeCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                            mergeCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                            mergeCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                            ' Any code other than "A" or "P" receives the failed caption.
                            If InspResultList(resultCount) = "A" Then
                                mergeCell.Value = GetDBString("lbl_ResultApproved", "Aprovado")
                            ElseIf InspResultList(resultCount) = "P" Then
                                mergeCell.Value = GetDBString("lbl_ResultPending", "Pendente")
                            Else
                                mergeCell.Value = GetDBString("lbl_ResultFailed", "Reprovado")
                            End If
                            mergeCell.AutoFitColumns()
                        End Using

                        Using percentCell = wsMain.Cells(rowCount + 2, columnCount) 'header % for result rate
                            percentCell.Style.Font.Bold = True
                            percentCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                            percentCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                            percentCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                            percentCell.Value = "Nº"
                        End Using

                        Using percentCell = wsMain.Cells(rowCount + 2, columnCount + 1)
                            percentCell.Style.Font.Bold = True
                            percentCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                            percentCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                            percentCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                            percentCell.Value = "%"
                        End Using

                        Using noOfInspCell = wsMain.Cells(rowCount + 3, columnCount)
                            noOfInspCell.Style.Font.Bold = True
                            noOfInspCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                            noOfInspCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                            noOfInspCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                            noOfInspCell.Value = resInspCount
                        End Using

                        Using percentCell = wsMain.Cells(rowCount + 3, columnCount + 1)
                            percentCell.Style.Font.Bold = True
                            percentCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                            percentCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                            percentCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                            percentCell.Style.Numberformat.Format = "#,##0.00"
                            ' For a count of 3 out of a block total of 12, this gives 25,
                            ' displayed as 25.00 by the format above.
                            percentCell.Value = ((resInspCount * 100) / groupedData)
                        End Using
                        ' Moves to the next two-column pair; after the loop columnCount points at
                        ' the block-total column.
                        columnCount = columnCount + 2
                    Next

                    Using GroupTotalText = wsMain.Cells(rowCount + 2, columnCount)
                        GroupTotalText.Style.Font.Bold = True
                        GroupTotalText.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                        GroupTotalText.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                        GroupTotalText.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        GroupTotalText.Value = "Total"
                        GroupTotalText.AutoFitColumns()
                    End Using

                    Using groupTotalCell = wsMain.Cells(rowCount + 3, columnCount)
                        groupTotalCell.Style.Font.Bold = True
                        groupTotalCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                        groupTotalCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                        groupTotalCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        groupTotalCell.Value = groupedData
                        groupTotalCell.AutoFitColumns()
                    End Using

                    ' Each block uses rows rowCount..rowCount+3; stepping by 5 leaves one blank
                    ' row between blocks.
                    rowCount = rowCount + 5
                End If
            Next

            ' The grand-total row sits immediately after the last block.
            Using groupTotal = wsMain.Cells(rowCount, 1)
                groupTotal.Style.Font.Bold = True
                groupTotal.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                groupTotal.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                groupTotal.Value = "Total"
                groupTotal.AutoFitColumns()
            End Using

            columnCount = 2
            ' Uses the same ordering as InspResultList, so each grand-total pair lines up under
            ' the matching block columns.
            Dim resultList = lstDGEGData.OrderBy(Function(o) o.DGEGInstallationDesc).Select(Function(s) s.Result).Distinct.ToArray
            ' Denominator for the grand-total percentages; it is the sum of every row's
            ' InspectionCount.
            Dim totalOverallInsp = lstDGEGData.OrderBy(Function(o) o.DGEGInstallationDesc).Select(Function(s) s).Distinct.Sum(Function(a) a.InspectionCount)

            For Each res In resultList
                Dim groupTotal = (From lst In lstDGEGData Where lst.Result = res Order By lst.DGEGInstallationDesc Select lst).Distinct.Sum(Function(a) a.InspectionCount)

                Using groupCell = wsMain.Cells(rowCount, columnCount)
                    groupCell.Style.Font.Bold = True
                    groupCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                    groupCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    groupCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                    groupCell.Value = groupTotal
                    groupCell.AutoFitColumns()
                End Using

                Using groupPercentCell = wsMain.Cells(rowCount, columnCount + 1)
                    groupPercentCell.Style.Font.Bold = True
                    groupPercentCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                    groupPercentCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    groupPercentCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                    groupPercentCell.Style.Numberformat.Format = "#,##0.00"
                    ' Share of this result across all descriptions. For 30 approvals out of 120
                    ' inspections this gives 25.00.
                    groupPercentCell.Value = ((groupTotal * 100) / totalOverallInsp)
                    groupPercentCell.AutoFitColumns()
                End Using
                columnCount = columnCount + 2
            Next

            Using groupTotalCell = wsMain.Cells(rowCount, columnCount)
                groupTotalCell.Style.Font.Bold = True
                groupTotalCell.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                groupTotalCell.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                groupTotalCell.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                groupTotalCell.Value = totalOverallInsp
                groupTotalCell.AutoFitColumns()
            End Using
            ' 2n+2 for n results is the grand-total column. For 3 results that is column 8, so the
            ' product header spans columns 2..8.
            Dim MergeColumn = (resultList.Count * 2) + 2
            Using mergeHeader = wsMain.Cells(2, 2, 2, MergeColumn)
                mergeHeader.Merge = True
                mergeHeader.Style.Font.Bold = True
                mergeHeader.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                mergeHeader.Style.Fill.BackgroundColor.SetColor(headerBackColor)
                mergeHeader.Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                mergeHeader.Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                mergeHeader.Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                mergeHeader.Value = ProductName
            End Using

            Return xlPkg

        Catch ex As Exception
            ' Rethrows to the caller, whereas GetStatisticsDGEG logs the error and returns
            ' Nothing.
            Throw ex
        End Try
    End Function
#End Region
End Class
