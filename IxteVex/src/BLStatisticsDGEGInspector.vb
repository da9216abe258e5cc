' Builds report tables of inspection statistics per technician and month, one detailed table for
' display and a condensed one for spreadsheet export. The class is both the data-contract record
' that the query helpers return (technician, year, month, type, total) and the business object
' whose methods assemble DataTables from those records. Both methods turn a month range into a
' date window, fetch aggregated lists once through the helpers, then walk the per-technician
' monthly totals in order. Each walk writes a caption row, technician heading rows, detail rows
' and running subtotal and grand-total rows, closing a technician's group whenever TechnicianId
' changes, so the totals list must keep each technician's rows together.
Imports System.Runtime.Serialization

Imports BralaVex
Imports WELMERIA.Utilities
<DataContract()> _
Partial Public Class BLStatisticsDGEGInspector
    Inherits BaseBusiness
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Grouping key for the report walks, which treat 0 as "no technician seen yet".
    ''' </summary>
    <DataMember()> _
    Public Property TechnicianId() As Integer

    <DataMember()> _
    Public Property Technician() As String

    <DataMember()> _
    Public Property Year() As Integer

    <DataMember()> _
    Public Property Month() As Integer

    ''' <summary>
    ''' Count for the record's grouping; the lookups below read a missing value as 0.
    ''' </summary>
    <DataMember()> _
    Public Property Total() As Integer?

    ''' <summary>
    ''' Identifies an inspection or installation type; its text form becomes part of a column name
    ''' in the display table.
    ''' </summary>
    <DataMember()> _
    Public Property TypeId() As Long?

    ''' <summary>
    ''' Holds a type's display caption, or for result records a result code that the walk matches
    ''' against "A", "P" or "F".
    ''' </summary>
    <DataMember()> _
    Public Property Type() As String

    ''' <summary>
    ''' Builds the display table: a caption row, then for each technician a heading row, one row per
    ''' year and month with totals per inspection type, per installation type and per result code,
    ''' and a subtotal row, and finally one grand-total row. The ByRef counts report how many type
    ''' columns of each family were added. errorCode is never assigned. Any exception is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Function GetStatisticsDGEGInspector(ByVal isScheduleDate As Boolean, ByVal fromMonth As Integer, ByVal fromYear As Integer, ByVal toMonth As Integer, ByVal toYear As Integer, ByVal technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByRef errorCode As String) As DataTable
        Try
            Dim dbContext As New BrareVio
            Dim inspectionTypeList As New List(Of BLStatisticsDGEGInspector)
            Dim installationTypeList As New List(Of BLStatisticsDGEGInspector)
            Dim resultInspectionCountList As New List(Of BLStatisticsDGEGInspector)
            Dim resultInstallationCountList As New List(Of BLStatisticsDGEGInspector)
            Dim inspectionTotalData As New List(Of BLStatisticsDGEGInspector)
            Dim resultInspectionTotalCountList As New List(Of BLStatisticsDGEGInspector)

            Dim toM As Integer
            Dim toDay As Integer
            ' For toMonth below 12 the window ends on day 1 of the following month of toYear, e.g.
            ' toMonth 3 gives day 1 of month 4. December cannot roll into the next year here, so
            ' the end is day 31 of month 12 instead.
            If toMonth = 12 Then
                toM = 12
                toDay = 31
            Else
                toM = toMonth + 1
                toDay = 1
            End If

            ' The DateTime constructor throws for a month outside 1 to 12; the Catch below turns
            ' that into a logged error and a Nothing result.
            Dim fromYearMonth As New DateTime(fromYear, fromMonth, 1)
            Dim toYearMonth As New DateTime(toYear, toM, toDay)
            Dim resultInspectionDataTable As New DataTable
            ' Column names are internal keys; the visible captions live in the first row, each
            ' taken from GetDBString with a key and a default text.
            resultInspectionDataTable.Columns.Add("0-Year")
            resultInspectionDataTable.Columns.Add("1-Month")
            resultInspectionDataTable.Columns.Add("2-Total")
            Dim newrowLabel As DataRow = resultInspectionDataTable.NewRow
            newrowLabel("0-Year") = GetDBString("lbl_Year", "Ano")
            newrowLabel("1-Month") = GetDBString("lbl_Month", "Mês")
            newrowLabel("2-Total") = GetDBString("lbl_Total", "Total")

            inspectionTypeList = PrepareInspectionType(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)
            For Each itl In inspectionTypeList
                ' Inspection type columns are "00" plus TypeId and installation type columns "000"
                ' plus TypeId, so the same id in both families gives distinct names, e.g. 5 gives
                ' "005" and "0005". Columns.Add throws on a duplicate name, so each list must hold
                ' distinct TypeIds.
                resultInspectionDataTable.Columns.Add("00" & itl.TypeId.ToString)
                newrowLabel("00" & itl.TypeId.ToString) = itl.Type
            Next

            installationTypeList = PrepareInstallationType(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)
            For Each itl In installationTypeList
                resultInspectionDataTable.Columns.Add("000" & itl.TypeId.ToString)
                newrowLabel("000" & itl.TypeId.ToString) = itl.Type
            Next

            ' Result-code columns; the default captions below read approved, pending and failed.
            resultInspectionDataTable.Columns.Add("A")
            resultInspectionDataTable.Columns.Add("P")
            resultInspectionDataTable.Columns.Add("F")

            newrowLabel("A") = GetDBString("lbl_ResultApproved", "Aprovado")
            newrowLabel("P") = GetDBString("lbl_ResultPending", "Pendente")
            newrowLabel("F") = GetDBString("lbl_ResultFailed", "Reprovado")

            ' The caption row is added first so it is always row 0.
            resultInspectionDataTable.Rows.Add(newrowLabel)

            Dim currentTechnician As Integer
            Dim currentYear As Integer = 0
            Dim currentMonth As Integer = 0
            Dim currentType As Long = 0
            ' Declared with upper bound 12 so a month number indexes its key directly; slot 0
            ' stays unused.
            Dim MonthName(12) As String
            MonthName(1) = "lbl_January"
            MonthName(2) = "lbl_February"
            MonthName(3) = "lbl_March"
            MonthName(4) = "lbl_April"
            MonthName(5) = "lbl_May"
            MonthName(6) = "lbl_June"
            MonthName(7) = "lbl_July"
            MonthName(8) = "lbl_August"
            MonthName(9) = "lbl_September"
            MonthName(10) = "lbl_October"
            MonthName(11) = "lbl_November"
            MonthName(12) = "lbl_December"

            ' The four count lists are fetched once here and then searched in memory for every
            ' detail row.
            resultInspectionCountList = GetInspectionTypesCount(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)
            inspectionTypeCount = inspectionTypeList.Count
            resultInstallationCountList = GetInstallationTypesCount(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)
            installationTypeCount = installationTypeList.Count
            inspectionTotalData = GetInspectionToatl(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)
            resultInspectionTotalCountList = GetInspectionResultsCount(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)

            Dim totalCol As Long = 0
            ' A VB array bound is the highest index, so each array has Count + 1 slots, one more
            ' than the type loops use; the result arrays use slots 0 to 2.
            Dim totalColInspection(inspectionTypeCount) As Long
            Dim totalColinstallation(installationTypeCount) As Long
            Dim totalColResult(3) As Long

            ' These accumulators feed the grand-total row and, unlike the per-technician ones
            ' above, are never reset.
            Dim totalSummary As Long = 0
            Dim totalColSummaryInspection(inspectionTypeCount) As Long
            Dim totalColSummaryinstallation(installationTypeCount) As Long
            Dim totalColSummaryResult(3) As Long
            Dim index As Integer = 0
            currentTechnician = 0
            ' dataRowSum is the current technician's subtotal row, added only when the next
            ' technician starts or after the loop; dataRowSummary is the grand-total row.
            Dim dataRowSum As DataRow = resultInspectionDataTable.NewRow
            Dim dataRowSummary As DataRow = resultInspectionDataTable.NewRow
            dataRowSummary("0-Year") = ""
            dataRowSummary("1-Month") = GetDBString("lbl_Total", "Total")
            For Each itl In inspectionTotalData
                Dim newrow As DataRow = resultInspectionDataTable.NewRow

                ' The zero test marks the first record. Should a TechnicianId itself be 0, the
                ' first branch is taken for every record and a heading row precedes each detail
                ' row.
                If (currentTechnician <> itl.TechnicianId OrElse currentTechnician = 0) Then
                    If currentTechnician = 0 Then
                        currentTechnician = itl.TechnicianId
                        newrow("0-Year") = itl.Technician
                        resultInspectionDataTable.Rows.Add(newrow)
                        ' The heading row is already in the table, so a fresh row is taken for
                        ' this record's monthly figures.
                        newrow = resultInspectionDataTable.NewRow
                    Else
                        ' Closes the previous technician: its subtotal row goes in before the new
                        ' heading, and the per-technician accumulators restart. E.g. technician 7
                        ' with monthly totals 3 and 2 gets a subtotal of 5 ahead of the next
                        ' technician's heading.
                        resultInspectionDataTable.Rows.Add(dataRowSum)
                        dataRowSum = resultInspectionDataTable.NewRow
                        totalCol = 0
                        totalColInspection = New Long(inspectionTypeCount) {}
                        totalColinstallation = New Long(installationTypeCount) {}
                        totalColResult = New Long(3) {}
                        currentTechnician = itl.TechnicianId
                        newrow("0-Year") = itl.Technician
                        resultInspectionDataTable.Rows.Add(newrow)
                        newrow = resultInspectionDataTable.NewRow
                    End If
                End If

                currentYear = itl.Year
                currentMonth = itl.Month
                newrow("0-Year") = itl.Year
                ' Month must lie in 1 to 12, or indexing MonthName throws.
                newrow("1-Month") = GetDBString(MonthName(itl.Month), "")
                newrow("2-Total") = itl.Total
                totalCol += itl.Total
                totalSummary += itl.Total
                dataRowSummary("2-Total") = totalSummary
                ' The subtotal row's labels are rewritten on each pass, so a row still carries
                ' them however many months its group has.
                dataRowSum("0-Year") = ""
                dataRowSum("1-Month") = GetDBString("lbl_Total", "Total")
                dataRowSum("2-Total") = totalCol

                ' Resetting index keeps each type's position in the list aligned with its
                ' accumulator slot.
                index = 0
                For Each typeItem In inspectionTypeList
                    currentType = typeItem.TypeId
                    ' Takes the first count matching technician, type, year and month; with no
                    ' match FirstOrDefault yields 0, so every type cell is filled. The stored cell
                    ' is then read back to update both sums.
                    newrow("00" & typeItem.TypeId.ToString) = (From a As BLStatisticsDGEGInspector In resultInspectionCountList Where a.TechnicianId = currentTechnician AndAlso a.TypeId = currentType AndAlso a.Year = currentYear AndAlso a.Month = currentMonth Select a.Total.GetValueOrDefault(0)).FirstOrDefault()
                    totalColInspection(index) += newrow("00" & typeItem.TypeId.ToString)
                    dataRowSum("00" & typeItem.TypeId.ToString) = totalColInspection(index)

                    totalColSummaryInspection(index) += newrow("00" & typeItem.TypeId.ToString)
                    dataRowSummary("00" & typeItem.TypeId.ToString) = totalColSummaryInspection(index)
                    index += 1

                Next
                index = 0
                For Each typeItem In installationTypeList
                    currentType = typeItem.TypeId
                    ' Same lookup against the installation counts, filling the "000" columns.
                    newrow("000" & typeItem.TypeId.ToString) = (From a As BLStatisticsDGEGInspector In resultInstallationCountList Where a.TechnicianId = currentTechnician AndAlso a.TypeId = currentType AndAlso a.Year = currentYear AndAlso a.Month = currentMonth Select a.Total.GetValueOrDefault(0)).FirstOrDefault()
                    totalColinstallation(index) += newrow("000" & typeItem.TypeId.ToString)
                    dataRowSum("000" & typeItem.TypeId.ToString) = totalColinstallation(index)

                    totalColSummaryinstallation(index) += newrow("000" & typeItem.TypeId.ToString)
                    dataRowSummary("000" & typeItem.TypeId.ToString) = totalColSummaryinstallation(index)
                    index += 1

                Next

                ' Result columns use the same lookup keyed by the result code in Type rather than
                ' by TypeId.
                newrow("A") = (From a As BLStatisticsDGEGInspector In resultInspectionTotalCountList Where a.TechnicianId = currentTechnician AndAlso a.Type = "A" AndAlso a.Year = currentYear AndAlso a.Month = currentMonth Select a.Total.GetValueOrDefault(0)).FirstOrDefault()
                totalColResult(0) += newrow("A")
                dataRowSum("A") = totalColResult(0)

                totalColSummaryResult(0) += newrow("A")
                dataRowSummary("A") = totalColSummaryResult(0)

                newrow("P") = (From a As BLStatisticsDGEGInspector In resultInspectionTotalCountList Where a.TechnicianId = currentTechnician AndAlso a.Type = "P" AndAlso a.Year = currentYear AndAlso a.Month = currentMonth Select a.Total.GetValueOrDefault(0)).FirstOrDefault()
                totalColResult(1) += newrow("P")
                dataRowSum("P") = totalColResult(1)

                totalColSummaryResult(1) += newrow("P")
                dataRowSummary("P") = totalColSummaryResult(1)

                newrow("F") = (From a As BLStatisticsDGEGInspector In resultInspectionTotalCountList Where a.TechnicianId = currentTechnician AndAlso a.Type = "F" AndAlso a.Year = currentYear AndAlso a.Month = currentMonth Select a.Total.GetValueOrDefault(0)).FirstOrDefault()
                totalColResult(2) += newrow("F")
                dataRowSum("F") = totalColResult(2)

                totalColSummaryResult(2) += newrow("F")
                dataRowSummary("F") = totalColSummaryResult(2)

                ' The detail row is added only after all its columns are filled, so it follows its
                ' heading or the previous month.
                resultInspectionDataTable.Rows.Add(newrow)
            Next

            ' The last technician's subtotal is added after the loop, then the grand total. With
            ' no records the table holds the caption row, an empty subtotal row and a grand-total
            ' row with only its label.
            resultInspectionDataTable.Rows.Add(dataRowSum)
            resultInspectionDataTable.Rows.Add(dataRowSummary)
            Return resultInspectionDataTable
        Catch ex As Exception
            ' Any ByRef counts already set stay set when Nothing is returned.
            Logger.ErrorLog(ex)
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Builds the export table: a caption row, one row per technician with the name and its summed
    ''' total, an empty row, then a grand-total row. The date window is computed as in
    ''' GetStatisticsDGEGInspector. errorCode and the two ByRef type counts are never assigned.
    ''' Exceptions are logged and Nothing is returned.
    ''' </summary>
    Public Function GetStatisticsDGEGInspectorExportExcel(ByVal isScheduleDate As Boolean, ByVal fromMonth As Integer, ByVal fromYear As Integer, ByVal toMonth As Integer, ByVal toYear As Integer, ByVal technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByRef errorCode As String) As DataTable
        Try
            Dim dbContext As New BrareVio
            Dim InspectorTotalData As New List(Of BLStatisticsDGEGInspector)


            Dim labelTechnician As String = "InspectorName"
            Dim labelTotal As String = "Total"
            Dim toM As Integer
            Dim toDay As Integer
            If toMonth = 12 Then
                toM = 12
                toDay = 31
            Else
                toM = toMonth + 1
                toDay = 1
            End If

            Dim fromYearMonth As New DateTime(fromYear, fromMonth, 1)
            Dim toYearMonth As New DateTime(toYear, toM, toDay)
            Dim resultInspectionDataTable As New DataTable
            Dim dataRowSum As DataRow = Nothing
            resultInspectionDataTable.Columns.Add(labelTechnician)
            resultInspectionDataTable.Columns.Add(labelTotal)


            InspectorTotalData = GetInspectionToatl(dbContext, isScheduleDate, fromYearMonth, toYearMonth, technicianId, ID_Product, delegationAddressId)
            ' Sorting by name keeps each technician's records adjacent as long as no two
            ' technicians share a name; the grouping below depends on that adjacency.
            InspectorTotalData = InspectorTotalData.OrderBy(Function(a) a.Technician).ToList
            Dim newrowLabel As DataRow = resultInspectionDataTable.NewRow
            newrowLabel("InspectorName") = GetDBString("lbl_TechnicoName", "Technico Name")
            newrowLabel("Total") = GetDBString("lbl_TotalInspCount", "Total")
            resultInspectionDataTable.Rows.Add(newrowLabel)
            Dim total As Long = 0
            Dim sum(3) As Long
            Dim totalsum As Long = 0
            Dim totalsume(3) As Long
            Dim currentTechnician As Integer = 0

            Dim dataRowSummary As DataRow = resultInspectionDataTable.NewRow
            Dim dataRowTotal As DataRow = resultInspectionDataTable.NewRow
            For Each itl In InspectorTotalData
                ' Each new technician gets one row holding the name, added at once and updated in
                ' place as records arrive.
                If (currentTechnician <> itl.TechnicianId OrElse currentTechnician = 0) Then
                    dataRowSum = resultInspectionDataTable.NewRow
                    If currentTechnician = 0 Then
                        currentTechnician = itl.TechnicianId
                        dataRowSum.Item(labelTechnician) = itl.Technician
                        resultInspectionDataTable.Rows.Add(dataRowSum)
                    Else
                        total = 0
                        sum = New Long(3) {}
                        currentTechnician = itl.TechnicianId
                        dataRowSum.Item(labelTechnician) = itl.Technician
                        resultInspectionDataTable.Rows.Add(dataRowSum)
                    End If
                End If
                ' The running total is written into the row already in the table, e.g. records of
                ' 4 and 6 leave it showing 10.
                total += itl.Total
                dataRowSum.Item(labelTotal) = total
                totalsum += itl.Total
                dataRowTotal.Item(labelTechnician) = GetDBString("lbl_Total", "Total")
                dataRowTotal.Item(labelTotal) = totalsum
            Next
            ' dataRowSummary is never filled, so it appears as a blank separator before the
            ' grand-total row.
            resultInspectionDataTable.Rows.Add(dataRowSummary)
            resultInspectionDataTable.Rows.Add(dataRowTotal)
            Return resultInspectionDataTable
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return Nothing
        End Try


    End Function

End Class
