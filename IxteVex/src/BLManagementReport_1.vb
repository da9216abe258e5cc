' Builds a pivot-style DataTable for a management report, with one row per article and, for each
' workshop, one column per inspector followed by a workshop total column. The class is both the
' serializable record and the element type of the flat input lists that PrepareDataTable groups
' with LINQ. The output is two header rows (workshop name, then inspector name), then article
' rows, a net total row and an empty row. Amounts are rounded to two decimals when iLevel is 2 and
' to whole numbers otherwise.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLManagementReport_1
    Inherits BaseBusiness

#Region "Properties"
    <DataMember()> _
    Public Property ArticlesId As Long

    <DataMember()> _
    Public Property Articles As String

    <DataMember()> _
    Public Property WorkShopId As Long

    <DataMember()> _
    Public Property WorkShop As String

    <DataMember()> _
    Public Property InspectorId As Long

    <DataMember()> _
    Public Property Inspector As String

    <DataMember()> _
    Public Property Total As Decimal
#End Region


#Region "Methods"
    ''' <summary>
    ''' Columns come only from lstWorkShop and lstWorkShopInspectors, while cell values come from
    ''' lstArticlesWorkShop. Every workshop/inspector pair in the values must already have a column,
    ''' or setting the cell throws. A pair listed twice for columns makes Columns.Add throw a
    ''' duplicate-name exception.
    ''' </summary>
    Private Function PrepareDataTable(lstArticles As List(Of BLManagementReport_1), lstWorkShop As List(Of BLManagementReport_1), lstWorkShopInspectors As List(Of BLManagementReport_1), lstArticlesWorkShop As List(Of BLManagementReport_1), strTitle As String, iLevel As Int16) As DataTable
        Try

            Dim lstArticlesQuantities As New List(Of BLManagementReport_1)
            Dim lstColsWithoutInspector As New List(Of BLManagementReport_1)
            Dim lstCols As New List(Of BLManagementReport_1)
            Dim lstInspectors As List(Of BLManagementReport_1)
            Dim lstQunatityWorkShop As List(Of BLManagementReport_1)

            'Create DataTable
            Dim dt As DataTable
            Dim dr As DataRow
            Dim drStatistic As DataRow
            Dim drWorkShops As DataRow
            Dim drTotal As DataRow
            Dim iWorkShopId As Long

            'I have to get the distinct Workshops
            lstColsWithoutInspector = (From a In lstArticlesWorkShop Group By Key = New With {.WorkShopId = a.WorkShopId, .WorkShop = a.WorkShop} Into Group Order By Key.WorkShopId, Key.WorkShop Select New BLManagementReport_1 With {.WorkShopId = Key.WorkShopId, .WorkShop = Key.WorkShop, .Total = Math.Round(Group.Sum(Function(C) C.Total), IIf(iLevel = 2, 2, 0))}).ToList
            ' Grand total per workshop and inspector across all articles, placed in the net total
            ' row.
            lstCols = (From a In lstArticlesWorkShop Group By Key = New With {.WorkShopId = a.WorkShopId, .WorkShop = a.WorkShop, .InspectorId = a.InspectorId, .Inspector = a.Inspector} Into Group Order By Key.WorkShopId, Key.WorkShop, Key.InspectorId, Key.Inspector Select New BLManagementReport_1 With {.WorkShopId = Key.WorkShopId, .WorkShop = Key.WorkShop, .InspectorId = Key.InspectorId, .Inspector = Key.Inspector, .Total = Math.Round(Group.Sum(Function(C) C.Total), IIf(iLevel = 2, 2, 0))}).ToList

            'Add Cols
            dt = New DataTable
            iWorkShopId = 0
            ' These three rows are created before the dynamic columns are added and are filled as
            ' each column appears. They are appended only after the loop, so the header rows stay
            ' above the article rows.
            drStatistic = dt.NewRow
            drWorkShops = dt.NewRow
            drTotal = dt.NewRow
            dt.Columns.Add("ID")
            dt.Columns.Add("Articles")
            ' Every row except the trailing empty one carries iLevel in ID.
            drStatistic.Item("ID") = iLevel
            drStatistic.Item("Articles") = ""
            drWorkShops.Item("ID") = iLevel
            drWorkShops.Item("Articles") = strTitle

            For Each WorkShop As BLManagementReport_1 In lstWorkShop
                iWorkShopId = WorkShop.WorkShopId

                lstInspectors = (From a In lstWorkShopInspectors Where a.WorkShopId = iWorkShopId Select a).ToList
                For Each Inspector As BLManagementReport_1 In lstInspectors
                    ' The column key is "<WorkShopId>_<InspectorId>", for example workshop 5 and
                    ' inspector 12 give "5_12". The same format places values when cells are
                    ' filled and when the total row is filled.
                    dt.Columns.Add(iWorkShopId.ToString & "_" & Inspector.InspectorId.ToString)
                    drStatistic.Item(iWorkShopId.ToString & "_" & Inspector.InspectorId.ToString) = WorkShop.WorkShop
                    drWorkShops.Item(iWorkShopId.ToString & "_" & Inspector.InspectorId.ToString) = Inspector.Inspector
                Next

                ' A total column such as "5_Total" follows that workshop's inspector columns.
                dt.Columns.Add(iWorkShopId.ToString & "_Total")
                drStatistic.Item(iWorkShopId.ToString & "_Total") = WorkShop.WorkShop
                drWorkShops.Item(iWorkShopId.ToString & "_Total") = GetDBString("lbl_NetTotal", "Totais")
            Next

            dt.Rows.Add(drStatistic)
            dt.Rows.Add(drWorkShops)

            'We have to loop in Articles
            Dim objArticles As BLManagementReport_1
            For Each objArticles In lstArticles
                dr = dt.NewRow
                dr.Item("ID") = iLevel
                dr.Item("Articles") = objArticles.Articles

                ' If an article has no entry for a workshop/inspector pair, that cell stays
                ' DBNull.
                lstQunatityWorkShop = (From a In lstArticlesWorkShop Where a.ArticlesId = objArticles.ArticlesId Select a).ToList
                For Each item In lstQunatityWorkShop
                    ' A repeated article/workshop/inspector entry overwrites this cell, whereas
                    ' the workshop subtotal below sums all such entries.
                    dr.Item(item.WorkShopId.ToString & "_" & item.InspectorId.ToString) = Math.Round(item.Total, IIf(iLevel = 2, 2, 0))
                Next

                ' Sums this article's inspector amounts per workshop to fill its
                ' "<WorkShopId>_Total" cell.
                lstArticlesQuantities = (From a In lstArticlesWorkShop Where a.ArticlesId = objArticles.ArticlesId Group By Key = New With {.ArticlesId = a.ArticlesId, .Articles = a.Articles, .WorkShopId = a.WorkShopId, .WorkShop = a.WorkShop} Into Group Order By Key.ArticlesId, Key.Articles, Key.WorkShopId, Key.WorkShop Select New BLManagementReport_1 With {.ArticlesId = Key.ArticlesId, .Articles = Key.Articles, .WorkShopId = Key.WorkShopId, .WorkShop = Key.WorkShop, .Total = Math.Round(Group.Sum(Function(C) C.Total), IIf(iLevel = 2, 2, 0))}).ToList

                For Each WorkShopTotal In lstArticlesQuantities
                    dr.Item(WorkShopTotal.WorkShopId.ToString & "_Total") = WorkShopTotal.Total
                Next

                dt.Rows.Add(dr)
            Next

            'Total
            For Each WorkShop As BLManagementReport_1 In lstColsWithoutInspector
                ' Only workshops present in lstArticlesWorkShop get a total, and the rest stay
                ' DBNull.
                drTotal.Item(WorkShop.WorkShopId.ToString & "_Total") = WorkShop.Total
            Next

            For Each WorkShopInspector In lstCols
                drTotal.Item(WorkShopInspector.WorkShopId.ToString & "_" & WorkShopInspector.InspectorId.ToString) = WorkShopInspector.Total
            Next

            'Net Total
            drTotal.Item("ID") = iLevel
            drTotal.Item("Articles") = GetDBString("lbl_NetTotal", "Totais")
            dt.Rows.Add(drTotal)

            'Line Feed
            dr = dt.NewRow
            ' Every column of this row is DBNull, so it renders as a blank line after the totals.
            dt.Rows.Add(dr)


            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

End Class
