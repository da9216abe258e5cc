' Turns per-month workshop and inspector totals into a display grid held in a DataTable. The
' public method obtains its table from PrepareInspectionData, and the two private builders lay out
' the same shape from lists of this class used as plain records. That shape is two header rows,
' twelve month rows, a net-total row and a trailing blank row. Columns are keyed
' "workshopId_inspectorId" plus one "workshopId_Total" per workshop. Row cells are looked up by
' those keys, so the columns must be built before any figure is written.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.ServiceModel.Web

<DataContract()>
Partial Public Class BLManagementReport_3 : Inherits BaseBusiness

#Region "Properties"

    ''' <summary>
    ''' Month number matched against the loop counter 1 to 12 in the builders; a record with any
    ''' other value never reaches a month row.
    ''' </summary>
    <DataMember()>
    Public Property MonthValue As Integer

    <DataMember()>
    Public Property WorkShopId As Long

    <DataMember()>
    Public Property WorkShop As String

    <DataMember()>
    Public Property InspectorId As Long

    <DataMember()>
    Public Property Inspector As String

    ''' <summary>
    ''' Figure summed and rounded per cell; in the commercial layout it is printed with a "%"
    ''' suffix.
    ''' </summary>
    <DataMember()>
    Public Property Total As Decimal

#End Region

#Region "Methods"

    ''' <summary>
    ''' Opens a BralaVex.BrareVio and passes it with every filter to PrepareInspectionData,
    ''' returning that table as is.
    ''' </summary>
    Public Function GetManagementReport_3(ByVal technicianId As Integer,
                                      ByVal workshopId As Long,
                                      ByVal isScheduleDate As Boolean,
                                      ByVal fromDate As DateTime,
                                      ByVal toDate As DateTime,
                                      ByVal productId As Integer,
                                      ByVal delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable

        Try

            Dim db As New BralaVex.BrareVio
            Dim lstData As New DataTable
            ' iWorkingDays is ByRef on both sides, so whatever PrepareInspectionData assigns to it
            ' reaches this method's caller.
            lstData = PrepareInspectionData(db, technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
            Return lstData

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds the grid from three lists: lstWorkShop sets column order by workshop,
    ''' lstWorkShopInspectors gives each workshop's inspectors, and lstDataInfo holds the per-month
    ''' figures. strTitle labels the second header row, and iLevel fills the ID column of every row
    ''' except the final blank one.
    ''' </summary>
    Private Function PrepareDataTable(lstWorkShop As List(Of BLManagementReport_3), lstWorkShopInspectors As List(Of BLManagementReport_3), lstDataInfo As List(Of BLManagementReport_3), strTitle As String, iLevel As Int16) As DataTable

        Try


            Dim lstGroupedData As New List(Of BLManagementReport_3)
            Dim lstDataT3 As New List(Of BLManagementReport_3)

            ' Yearly figure per workshop and inspector: each group's Totals across all months are
            ' summed, then rounded once.
            lstGroupedData = (From e In lstDataInfo
                 Group By e.WorkShopId, e.WorkShop, e.InspectorId, e.Inspector Into Grouped = Group
                 Order By WorkShopId, WorkShop, InspectorId, Inspector
                 Select New BLManagementReport_3 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop,
                                                     .InspectorId = InspectorId, .Inspector = Inspector,
                                                    .Total = Math.Round(Grouped.Sum(Function(C) C.Total))}).ToList()

            Dim lstData As New DataTable
            Dim intWorkShopId As Long = 0

            Dim dr As DataRow
            ' The three fixed rows are created here but filled and appended only after the columns
            ' below exist.
            dr = lstData.NewRow()
            Dim dr2 As DataRow
            dr2 = lstData.NewRow()
            Dim drT As DataRow
            drT = lstData.NewRow()

            ' Columns.Add with only a name makes String columns, so every figure written later is
            ' stored as text.
            lstData.Columns.Add("ID")
            lstData.Columns.Add("Title")

            dr("ID") = iLevel
            dr("Title") = ""

            dr2("ID") = iLevel
            dr2("Title") = strTitle

            ' A duplicate workshop id in lstWorkShop, or a repeated inspector within one workshop,
            ' makes Columns.Add throw because the column name already exists.
            For Each _Workshop As BLManagementReport_3 In lstWorkShop
                intWorkShopId = _Workshop.WorkShopId
                Dim lstInspectors As List(Of BLManagementReport_3) = lstWorkShopInspectors.Where(Function(e) e.WorkShopId = intWorkShopId).Select(Function(e) e).ToList()
                For Each _inspector As BLManagementReport_3 In lstInspectors
                    Dim idx As Long = _inspector.InspectorId
                    lstData.Columns.Add(intWorkShopId.ToString() & "_" & _inspector.InspectorId.ToString())
                    dr(intWorkShopId.ToString() & "_" & _inspector.InspectorId.ToString()) = _Workshop.WorkShop
                    dr2(intWorkShopId.ToString() & "_" & _inspector.InspectorId.ToString()) = _inspector.Inspector
                Next
                ' The total column follows that workshop's inspector columns, so each workshop
                ' forms one contiguous block.
                lstData.Columns.Add(intWorkShopId.ToString() & "_Total")
                dr(intWorkShopId.ToString() & "_Total") = _Workshop.WorkShop
                dr2(intWorkShopId.ToString() & "_Total") = BaseBusiness.GetDBString("lbl_NetTotal", "Totais")
            Next

            ' Header rows go in first: the first repeats the workshop name over its whole block,
            ' and the second holds inspector names and the total label.
            lstData.Rows.Add(dr)
            lstData.Rows.Add(dr2)

            ' Sized 13 so the month number indexes it directly; slot 0 stays unused.
            Dim TheMonth As String() = New String(12) {}
            TheMonth(1) = "lbl_January"
            TheMonth(2) = "lbl_February"
            TheMonth(3) = "lbl_March"
            TheMonth(4) = "lbl_April"
            TheMonth(5) = "lbl_May"
            TheMonth(6) = "lbl_June"
            TheMonth(7) = "lbl_July"
            TheMonth(8) = "lbl_August"
            TheMonth(9) = "lbl_September"
            TheMonth(10) = "lbl_October"
            TheMonth(11) = "lbl_November"
            TheMonth(12) = "lbl_December"

            ' Exactly twelve month rows are added even when a month has no data; its cells stay
            ' empty.
            For i As Integer = 1 To 12

                Dim drRow As DataRow

                drRow = lstData.NewRow()

                drRow("ID") = iLevel
                drRow("Title") = BaseBusiness.GetDBString(TheMonth(i), "")

                lstDataT3 = New List(Of BLManagementReport_3)

                lstDataT3 = lstDataInfo.Where(Function(e) e.MonthValue = i).Select(Function(e) e).ToList()

                'Set Scores
                For Each itm In lstDataT3

                    ' Each record's workshop/inspector pair must have a column from the lists
                    ' above, or the indexer throws. Two records for the same pair in one month
                    ' overwrite each other, so the last one wins. Math.Round on Decimal rounds
                    ' halves to even, so 2.5 shows as 2 and 3.5 as 4.
                    drRow(itm.WorkShopId.ToString() & "_" & itm.InspectorId.ToString()) = IIf(IsNumeric(itm.Total), Math.Round(itm.Total), "")

                Next

                ' The monthly workshop total sums raw figures before rounding, so it can differ
                ' from the shown cells. For example, inspectors at 10.4 and 20.4 display 10 and
                ' 20, but the total is Round(30.8) = 31.
                lstDataT3 = (From e In lstDataT3
                 Group By e.MonthValue, e.WorkShopId, e.WorkShop Into Grouped = Group
                 Order By WorkShopId, WorkShop
                 Select New BLManagementReport_3 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop,
                                                    .Total = Math.Round(Grouped.Sum(Function(C) C.Total))}).ToList()


                For Each itm In lstDataT3

                    drRow(itm.WorkShopId.ToString() & "_Total") = IIf(IsNumeric(itm.Total), itm.Total, "")

                Next

                lstData.Rows.Add(drRow)

            Next

            drT("ID") = iLevel
            drT("Title") = BaseBusiness.GetDBString("lbl_NetTotal", "Totais")

            ' Net-total row per inspector uses the yearly sums from the first grouping.
            For Each itm In lstGroupedData

                drT(itm.WorkShopId.ToString() & "_" & itm.InspectorId.ToString()) = IIf(IsNumeric(itm.Total), itm.Total, "")

            Next

            ' MonthValue was never set on the grouped records, so it is the same for all of them
            ' and this groups by workshop only. The sum adds figures already rounded per
            ' inspector, which can differ from summing raw values.
            lstGroupedData = (From e In lstGroupedData
                Group By e.MonthValue, e.WorkShopId, e.WorkShop Into Grouped = Group
                Order By WorkShopId, WorkShop
                Select New BLManagementReport_3 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop,
                             .Total = Math.Round(Grouped.Sum(Function(C) C.Total))}).ToList()

            For Each itm In lstGroupedData

                ' Level 3 marks only the workshop net totals as percentages; the inspector cells
                ' in this row stay plain numbers.
                If iLevel = 3 Then
                    drT(itm.WorkShopId.ToString() & "_Total") = IIf(IsNumeric(itm.Total), CStr(itm.Total) & "%", "")
                Else
                    drT(itm.WorkShopId.ToString() & "_Total") = IIf(IsNumeric(itm.Total), itm.Total, "")
                End If

            Next

            lstData.Rows.Add(drT)

            ' A fresh empty row closes the table, so it ends with 16 rows.
            drT = lstData.NewRow()
            lstData.Rows.Add(drT)

            Return lstData
        Catch ex As Exception

            Throw ex

        End Try

    End Function
     
    ''' <summary>
    ''' Same layout and grouping steps as PrepareDataTable, except every figure cell carries a "%"
    ''' suffix. lstChecklistArticles plays the role of lstDataInfo.
    ''' </summary>
    Private Function PrepareComercialDataTable(lstWorkShop As List(Of BLManagementReport_3), lstWorkShopInspectors As List(Of BLManagementReport_3), lstChecklistArticles As List(Of BLManagementReport_3), strTitle As String, iLevel As Int16) As DataTable

        Try


            Dim lstGroupedData As New List(Of BLManagementReport_3)
            Dim lstDataT3 As New List(Of BLManagementReport_3)

            lstGroupedData = (From e In lstChecklistArticles
                 Group By e.WorkShopId, e.WorkShop, e.InspectorId, e.Inspector Into Grouped = Group
                 Order By WorkShopId, WorkShop, InspectorId, Inspector
                 Select New BLManagementReport_3 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop,
                                                     .InspectorId = InspectorId, .Inspector = Inspector,
                                                    .Total = Math.Round(Grouped.Sum(Function(C) C.Total))}).ToList()

            Dim lstData As New DataTable
            Dim intWorkShopId As Long = 0

            Dim dr As DataRow
            dr = lstData.NewRow()
            Dim dr2 As DataRow
            dr2 = lstData.NewRow()
            Dim drT As DataRow
            drT = lstData.NewRow()

            lstData.Columns.Add("ID")
            lstData.Columns.Add("Title")

            dr("ID") = iLevel
            dr("Title") = ""

            dr2("ID") = iLevel
            dr2("Title") = strTitle

            For Each _Workshop As BLManagementReport_3 In lstWorkShop
                intWorkShopId = _Workshop.WorkShopId
                Dim lstInspectors As List(Of BLManagementReport_3) = lstWorkShopInspectors.Where(Function(e) e.WorkShopId = intWorkShopId).Select(Function(e) e).ToList()
                For Each _inspector As BLManagementReport_3 In lstInspectors
                    Dim idx As Long = _inspector.InspectorId
                    lstData.Columns.Add(intWorkShopId.ToString() & "_" & _inspector.InspectorId.ToString())
                    dr(intWorkShopId.ToString() & "_" & _inspector.InspectorId.ToString()) = _Workshop.WorkShop
                    dr2(intWorkShopId.ToString() & "_" & _inspector.InspectorId.ToString()) = _inspector.Inspector
                Next
                lstData.Columns.Add(intWorkShopId.ToString() & "_Total")
                dr(intWorkShopId.ToString() & "_Total") = _Workshop.WorkShop
                dr2(intWorkShopId.ToString() & "_Total") = BaseBusiness.GetDBString("lbl_NetTotal", "Totais")
            Next

            lstData.Rows.Add(dr)
            lstData.Rows.Add(dr2)

            Dim TheMonth As String() = New String(12) {}
            TheMonth(1) = "lbl_January"
            TheMonth(2) = "lbl_February"
            TheMonth(3) = "lbl_March"
            TheMonth(4) = "lbl_April"
            TheMonth(5) = "lbl_May"
            TheMonth(6) = "lbl_June"
            TheMonth(7) = "lbl_July"
            TheMonth(8) = "lbl_August"
            TheMonth(9) = "lbl_September"
            TheMonth(10) = "lbl_October"
            TheMonth(11) = "lbl_November"
            TheMonth(12) = "lbl_December"

            For i As Integer = 1 To 12

                Dim drRow As DataRow

                drRow = lstData.NewRow()

                drRow("ID") = iLevel
                drRow("Title") = BaseBusiness.GetDBString(TheMonth(i), "")

                lstDataT3 = New List(Of BLManagementReport_3)

                lstDataT3 = lstChecklistArticles.Where(Function(e) e.MonthValue = i).Select(Function(e) e).ToList()

                'Set Scores
                For Each itm In lstDataT3

                    ' Rounded per record before the suffix; CStr formats the Decimal with the
                    ' current culture, so the decimal separator can vary.
                    drRow(itm.WorkShopId.ToString() & "_" & itm.InspectorId.ToString()) = IIf(IsNumeric(itm.Total), CStr(Math.Round(itm.Total)) & "%", "")

                Next

                lstDataT3 = (From e In lstDataT3
                 Group By e.MonthValue, e.WorkShopId, e.WorkShop Into Grouped = Group
                 Order By WorkShopId, WorkShop
                 Select New BLManagementReport_3 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop,
                                                    .Total = Math.Round(Grouped.Sum(Function(C) C.Total))}).ToList()


                For Each itm In lstDataT3

                    ' Month totals here sum raw percentages per workshop, e.g. inspectors at 40%
                    ' and 35% yield "75%", not an average.
                    drRow(itm.WorkShopId.ToString() & "_Total") = IIf(IsNumeric(itm.Total), CStr(itm.Total) & "%", "")

                Next

                lstData.Rows.Add(drRow)

            Next

            drT("ID") = iLevel
            drT("Title") = BaseBusiness.GetDBString("lbl_NetTotal", "Totais")

            For Each itm In lstGroupedData

                ' Yearly inspector values are twelve-month sums of percentages, so with full data
                ' they can go past 100%.
                drT(itm.WorkShopId.ToString() & "_" & itm.InspectorId.ToString()) = IIf(IsNumeric(itm.Total), CStr(itm.Total) & "%", "")

            Next

            ' Regrouping again falls to workshop only, because MonthValue is unset on these
            ' records.
            lstGroupedData = (From e In lstGroupedData
                Group By e.MonthValue, e.WorkShopId, e.WorkShop Into Grouped = Group
                Order By WorkShopId, WorkShop
                Select New BLManagementReport_3 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop,
                             .Total = Math.Round(Grouped.Sum(Function(C) C.Total))}).ToList()

            For Each itm In lstGroupedData

                drT(itm.WorkShopId.ToString() & "_Total") = IIf(IsNumeric(itm.Total), CStr(itm.Total) & "%", "")

            Next

            lstData.Rows.Add(drT)

            ' Trailing blank row, matching the one at the end of PrepareDataTable.
            drT = lstData.NewRow()
            lstData.Rows.Add(drT)

            Return lstData
        Catch ex As Exception

            Throw ex

        End Try

    End Function
     
#End Region

End Class
