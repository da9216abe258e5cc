' Defines a report item that holds a workshop, an inspector and a decimal total, marked as a data
' contract, and builds a pivoted management report table from lists of such items.
' GetManagementReport_2 hands its filters to PrepareInspectionData and returns the table it
' produces. PrepareDataTable first adds one column for each workshop/inspector pair plus a total
' column per workshop, along with two header rows. It then fills three metric rows: order totals,
' sales totals, and sales as a percentage of checklist totals. Per-workshop totals come from
' grouping each input list by workshop and summing. Columns must be added before any cell is
' written by name, so the header pass runs before the value pass.
Imports BralaVex
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Collections.Generic
Imports PI.Utilities
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Web
Imports SHLOK.Notifications
Imports SHLOK.Utilities.CustomSendSMSHink
Imports SHLOK.Utilities.CustomSendEmail
Imports SHLOK.Utilities.CustomLinkedResource
Imports SHLOK.Utilities.CustomAlternateView
Imports SHLOK.Utilities.FisComStatus
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

<DataContract()>
Partial Public Class BLManagementReport_2
    Inherits BaseBusiness

#Region "Declarations"

    ''' <summary>
    ''' Each instance holds one workshop/inspector value. PrepareDataTable also uses the same type
    ''' for grouped per-workshop results, where InspectorId and Inspector are left unset.
    ''' </summary>
    Private _workShopId As Long
    Private _workShop As String
    Private _inspectorId As Long
    Private _inspector As String
    Private _total As Decimal

#End Region

#Region "Properties"

    ''' <summary>
    ''' DataMember on each property lets the data contract serializer carry these values. In VB,
    ''' assigning to the property name inside a getter sets its return value.
    ''' </summary>
    <DataMember()>
    Public Property WorkShopId() As Long
        Get
            WorkShopId = _workShopId
        End Get
        Set(ByVal value As Long)
            _workShopId = value
        End Set
    End Property

    <DataMember()>
    Public Property WorkShop() As String
        Get
            WorkShop = _workShop
        End Get
        Set(ByVal value As String)
            _workShop = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectorId() As Long
        Get
            InspectorId = _inspectorId
        End Get
        Set(ByVal value As Long)
            _inspectorId = value
        End Set
    End Property

    <DataMember()>
    Public Property Inspector() As String
        Get
            Inspector = _inspector
        End Get
        Set(ByVal value As String)
            _inspector = value
        End Set
    End Property

    <DataMember()>
    Public Property Total() As Decimal
        Get
            Total = _total
        End Get
        Set(ByVal value As Decimal)
            _total = value
        End Set
    End Property

#End Region

#Region "Constructors"

#End Region

#Region "Methods"


    ''' <summary>
    ''' GetManagementReport
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function GetManagementReport_2(ByVal technicianId As Integer, ByVal workshopId As Long, ByVal isScheduleDate As Boolean, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal productId As Integer, ByVal delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        Try
            ' A new BrareVio is created for each call and passed with every filter to
            ' PrepareInspectionData. iWorkingDays is passed on ByRef, so any value that method
            ' assigns reaches the caller.
            Dim db As New BrareVio
            Dim dtbManagementReport As New DataTable


            dtbManagementReport = PrepareInspectionData(db, technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)

            GetManagementReport_2 = dtbManagementReport

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function PrepareDataTable(ByVal lstWorkShop As List(Of BLManagementReport_2), ByVal lstWorkShopInspectors As List(Of BLManagementReport_2), ByVal lstDataInfo As List(Of BLManagementReport_2), ByVal lstSalesInfo As List(Of BLManagementReport_2), ByVal lstChecklistArticles As List(Of BLManagementReport_2), ByVal strTitle As String, ByVal iLevel As Short) As DataTable
        Try
            Dim dtManagementReport As DataTable
            Dim lWorkShopId As Long
            Dim lstWorkShop1 As New List(Of BLManagementReport_2)
            Dim lstWorkShop2 As New List(Of BLManagementReport_2)
            Dim lstWorkShop3 As New List(Of BLManagementReport_2)
            ' Each input list is summed per workshop. Rounding uses 2 digits when iLevel is 2 and
            ' 0 otherwise, and Math.Round on Decimal rounds halves to even, so 2.5 becomes 2. The
            ' sum is rounded once, so two inspectors at 1.4 each show 1 while their workshop total
            ' shows round(2.8) = 3.
            lstWorkShop1 = (From _lst As BLManagementReport_2 In lstDataInfo Group By _lst.WorkShopId, _lst.WorkShop Into Group Order By WorkShopId, WorkShop Select New BLManagementReport_2 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop, .Total = Math.Round(Group.Sum(Function(C) C.Total), IIf(iLevel = 2, 2, 0))}).ToList
            lstWorkShop2 = (From _lst As BLManagementReport_2 In lstChecklistArticles Group By _lst.WorkShopId, _lst.WorkShop Into Group Order By WorkShopId, WorkShop Select New BLManagementReport_2 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop, .Total = Math.Round(Group.Sum(Function(C) C.Total), IIf(iLevel = 2, 2, 0))}).ToList
            lstWorkShop3 = (From _lst As BLManagementReport_2 In lstSalesInfo Group By _lst.WorkShopId, _lst.WorkShop Into Group Order By WorkShopId, WorkShop Select New BLManagementReport_2 With {.WorkShopId = WorkShopId, .WorkShop = WorkShop, .Total = Math.Round(Group.Sum(Function(C) C.Total), IIf(iLevel = 2, 2, 0))}).ToList

            dtManagementReport = New DataTable
            lWorkShopId = 0

            ' These rows are created before the ID and Title columns exist and are filled only
            ' afterwards, because writing a cell by a column name that is not in the table throws
            ' ArgumentException.
            Dim row As DataRow = dtManagementReport.NewRow
            Dim row0 As DataRow = dtManagementReport.NewRow
            Dim row2c As DataRow = dtManagementReport.NewRow
            Dim rowNew As DataRow = dtManagementReport.NewRow
            dtManagementReport.Columns.Add("ID")
            dtManagementReport.Columns.Add("Title")
            row("ID") = iLevel
            row("Title") = ""
            row0("Title") = strTitle
            row0("ID") = iLevel


            ' Columns follow lstWorkShop order, with inspectors in lstWorkShopInspectors order,
            ' and are named "workshopId_inspectorId". For example, workshop 7 with inspector 12
            ' gives "7_12", then "7_Total". A repeated workshop or pair would add a duplicate
            ' column name, which DataTable rejects with DuplicateNameException.
            For Each wks As BLManagementReport_2 In lstWorkShop
                lWorkShopId = wks.WorkShopId

                Dim lstInspectors As List(Of BLManagementReport_2)

                lstInspectors = (From inspector In lstWorkShopInspectors Where inspector.WorkShopId = lWorkShopId Select inspector).ToList
                For Each inspector As BLManagementReport_2 In lstInspectors
                    Dim lInspectorId As Long = inspector.InspectorId
                    dtManagementReport.Columns.Add(lWorkShopId.ToString & "_" & lInspectorId.ToString)
                    ' row repeats the workshop name over every column of that workshop and row0
                    ' holds the inspector name, forming a two-level header.
                    row(lWorkShopId.ToString & "_" & lInspectorId.ToString) = wks.WorkShop
                    row0(lWorkShopId.ToString & "_" & lInspectorId.ToString) = inspector.Inspector
                Next
                dtManagementReport.Columns.Add(lWorkShopId.ToString & "_Total")
                row(lWorkShopId.ToString & "_Total") = wks.WorkShop
                ' The second header of the total column comes from GetDBString by key, with a
                ' default text passed as the second argument.
                row0(lWorkShopId.ToString & "_Total") = GetDBString("lbl_NetTotal", "Totais")
            Next

            ' The two header rows are added first, so the metric rows come after them.
            dtManagementReport.Rows.Add(row)
            dtManagementReport.Rows.Add(row0)

            Dim rowY As DataRow = dtManagementReport.NewRow
            Dim rowZ As DataRow = dtManagementReport.NewRow
            Dim rowP As DataRow = dtManagementReport.NewRow

            ' There are three metric rows: rowY holds order totals, rowZ sales totals, and rowP
            ' sales as a percentage of checklist totals.
            rowY("Title") = GetDBString("lbl_OrderTotal", "ORS")

            rowZ("Title") = GetDBString("lbl_SalesTotal", "VENDAS TOTAIS")
            rowP("Title") = GetDBString("lbl_ComercialTotal", "PERFORMANCE COMERCIAL")
            Dim ltotal1, ltotal2, ltotal3, lltotal1 As Nullable(Of Decimal)


            ' Cells are written only for pairs found in lstDataInfo. A pair that has a column but
            ' no entry keeps DBNull in all three metric rows, and an entry whose pair has no
            ' column throws ArgumentException.
            For Each lInspector As BLManagementReport_2 In lstDataInfo
                ltotal1 = 0
                ltotal2 = 0
                ltotal3 = 0
                ltotal1 = lInspector.Total

                ' ID is set inside the loop, so with an empty lstDataInfo the three metric rows
                ' keep a DBNull ID.
                rowY("ID") = iLevel
                rowZ("ID") = iLevel
                rowP("ID") = iLevel


                ' FirstOrDefault over Decimal yields 0 when no sales entry matches, so missing
                ' sales show as 0. When several entries match, only the first is used.
                ltotal2 = (From _lst In lstSalesInfo Where _lst.WorkShopId = lInspector.WorkShopId AndAlso _lst.InspectorId = lInspector.InspectorId Select _lst.Total).FirstOrDefault

                ltotal1 = Math.Round(IIf(ltotal1 Is Nothing, 0, ltotal1), IIf(iLevel = 2, 2, 0))
                ltotal2 = Math.Round(IIf(ltotal2 Is Nothing, 0, ltotal2), IIf(iLevel = 2, 2, 0))

                rowY(lInspector.WorkShopId.ToString & "_" & lInspector.InspectorId.ToString) = ltotal1
                rowZ(lInspector.WorkShopId.ToString & "_" & lInspector.InspectorId.ToString) = ltotal2
                lltotal1 = (From _lst As BLManagementReport_2 In lstChecklistArticles Where _lst.WorkShopId = lInspector.WorkShopId AndAlso _lst.InspectorId = lInspector.InspectorId Select _lst.Total).FirstOrDefault
                ' The percentage cell is written only when the checklist total is positive, which
                ' also avoids dividing by zero. For example, sales of 150 over a checklist total
                ' of 200 give 75, stored as "75%", since Math.Round without digits gives a whole
                ' number.
                If lltotal1 > 0 Then
                    ltotal3 = (ltotal2 / lltotal1) * 100
                    ltotal3 = Math.Round(IIf(ltotal3 Is Nothing, 0, ltotal3))
                    rowP(lInspector.WorkShopId.ToString & "_" & lInspector.InspectorId.ToString) = IIf(IsNumeric(ltotal3), ltotal3 & "%", "")
                End If

                ltotal1 = 0
                ltotal2 = 0
                lltotal1 = 0

                ' The workshop total cells are rewritten for every inspector entry of the same
                ' workshop, each time with the same grouped values, so the order of lstDataInfo
                ' does not change them.
                ltotal1 = (From _lst As BLManagementReport_2 In lstWorkShop1 Where _lst.WorkShopId = lInspector.WorkShopId Select _lst.Total).FirstOrDefault
                ltotal2 = (From _lst As BLManagementReport_2 In lstWorkShop3 Where _lst.WorkShopId = lInspector.WorkShopId Select _lst.Total).FirstOrDefault

                ltotal1 = Math.Round(IIf(ltotal1 Is Nothing, 0, ltotal1), IIf(iLevel = 2, 2, 0))
                ltotal2 = Math.Round(IIf(ltotal2 Is Nothing, 0, ltotal2), IIf(iLevel = 2, 2, 0))
                rowY(lInspector.WorkShopId.ToString & "_Total") = ltotal1
                rowZ(lInspector.WorkShopId.ToString & "_Total") = ltotal2

                lltotal1 = (From _lst As BLManagementReport_2 In lstWorkShop2 Where _lst.WorkShopId = lInspector.WorkShopId Select _lst.Total).FirstOrDefault

                ' The same percentage rule applies to the workshop sums, so the cell stays empty
                ' when the workshop's checklist sum is 0 or absent.
                If lltotal1 > 0 Then
                    ltotal3 = (ltotal2 / lltotal1) * 100
                    ltotal3 = Math.Round(IIf(ltotal3 Is Nothing, 0, ltotal3))
                    rowP(lInspector.WorkShopId.ToString & "_Total") = IIf(IsNumeric(ltotal3), ltotal3 & "%", "")
                End If

            Next

            dtManagementReport.Rows.Add(rowY)
            dtManagementReport.Rows.Add(rowZ)
            dtManagementReport.Rows.Add(rowP)

            ' An empty row is appended last, so a finished table holds six rows: two headers,
            ' three metric rows and this empty one.
            Dim rowX As DataRow = dtManagementReport.NewRow
            dtManagementReport.Rows.Add(rowX)

            PrepareDataTable = dtManagementReport
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region
End Class
