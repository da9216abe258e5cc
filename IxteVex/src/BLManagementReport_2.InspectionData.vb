Imports BralaVex

Partial Public Class BLManagementReport_2

    ''' <summary>
    ''' The management report of the period: per workshop (the delegation, the project's client
    ''' address) and inspector, the orders (inspections), the sales (inspections paid) and the
    ''' commercial performance (paid over ordered, in percent), once as numbers (level 1) and
    ''' once as values, the schedule prices ordered against the payments (level 2), one table under
    ''' the other. iWorkingDays gets the period's working days.
    ''' </summary>
    Private Function PrepareInspectionData(ByVal db As BrareVio, ByVal technicianId As Integer, ByVal workshopId As Long, ByVal isScheduleDate As Boolean, ByVal fromDate As DateTime,
                                           ByVal toDate As DateTime, ByVal productId As Integer, ByVal delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        ' Working days depend on the dates alone, so they are counted even when no inspection
        ' matches.
        iWorkingDays = NumberofWorkingDays(fromDate.Date, toDate.Date)
        ' The inspections come from the same query as the monthly report, as an in-memory list, so
        ' all the grouping below runs on that list and not in the database.
        Dim inspections = BLManagementReport_3.GetManagementInspections(db, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId)
        ' Workshops and inspectors are listed by ID. They are also grouped by name, so one ID with
        ' two different names would give two rows.
        Dim lstWorkShop As List(Of BLManagementReport_2) = (From i In inspections Group By WsId = i.WorkShopId, WsName = i.WorkShop Into Group Order By WsId
                                                            Select New BLManagementReport_2 With {.WorkShopId = WsId, .WorkShop = WsName}).ToList()
        Dim lstInspectors As List(Of BLManagementReport_2) = (From i In inspections Group By WsId = i.WorkShopId, InspId = i.InspectorId, InspName = i.Inspector Into Group Order By WsId, InspId
                                                              Select New BLManagementReport_2 With {.WorkShopId = WsId, .InspectorId = InspId, .Inspector = InspName}).ToList()
        ' Totals cover the whole period per workshop and inspector. An inspection counts as paid
        ' when its payments add up to more than 0; for example, 10 inspections of which 6 have
        ' payments give Orders 10 and PaidOrders 6.
        Dim totals = (From i In inspections Group By WsId = i.WorkShopId, WsName = i.WorkShop, InspId = i.InspectorId, InspName = i.Inspector Into Group
                      Select New With {.WorkShopId = WsId, .WorkShop = WsName, .InspectorId = InspId, .Inspector = InspName, .Orders = Group.Count(), .PaidOrders = Group.Count(Function(g) g.Paid > 0),
                                       .Ordered = Group.Sum(Function(g) g.Ordered), .Paid = Group.Sum(Function(g) g.Paid)}).ToList()

        ' Level 1 passes the ordered count, the paid count and the ordered count again. The label
        ' comes from GetDBString with a Portuguese fallback.
        Dim report As DataTable = PrepareDataTable(lstWorkShop, lstInspectors,
                                                   totals.Select(Function(t) New BLManagementReport_2 With {.WorkShopId = t.WorkShopId, .WorkShop = t.WorkShop, .InspectorId = t.InspectorId, .Inspector = t.Inspector, .Total = t.Orders}).ToList(),
                                                   totals.Select(Function(t) New BLManagementReport_2 With {.WorkShopId = t.WorkShopId, .WorkShop = t.WorkShop, .InspectorId = t.InspectorId, .Inspector = t.Inspector, .Total = t.PaidOrders}).ToList(),
                                                   totals.Select(Function(t) New BLManagementReport_2 With {.WorkShopId = t.WorkShopId, .WorkShop = t.WorkShop, .InspectorId = t.InspectorId, .Inspector = t.Inspector, .Total = t.Orders}).ToList(),
                                                   GetDBString("lbl_Quantity", "Quantidade"), 1)
        ' Level 2 has the same layout with the ordered and paid values, and Merge brings its rows
        ' into report under the level-1 rows.
        report.Merge(PrepareDataTable(lstWorkShop, lstInspectors,
                                      totals.Select(Function(t) New BLManagementReport_2 With {.WorkShopId = t.WorkShopId, .WorkShop = t.WorkShop, .InspectorId = t.InspectorId, .Inspector = t.Inspector, .Total = t.Ordered}).ToList(),
                                      totals.Select(Function(t) New BLManagementReport_2 With {.WorkShopId = t.WorkShopId, .WorkShop = t.WorkShop, .InspectorId = t.InspectorId, .Inspector = t.Inspector, .Total = t.Paid}).ToList(),
                                      totals.Select(Function(t) New BLManagementReport_2 With {.WorkShopId = t.WorkShopId, .WorkShop = t.WorkShop, .InspectorId = t.InspectorId, .Inspector = t.Inspector, .Total = t.Ordered}).ToList(),
                                      GetDBString("lbl_Value", "Valor"), 2))
        Return report
    End Function

End Class
