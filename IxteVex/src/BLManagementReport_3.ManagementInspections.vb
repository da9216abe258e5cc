Imports BralaVex

Partial Public Class BLManagementReport_3

    ''' <summary>
    ''' One inspection of the management reports: its month, workshop (the delegation, the
    ''' project's client address), inspector, ordered value (the schedule's price) and paid value
    ''' (the payments recorded for its execution).
    ''' </summary>
    Friend Class ManagementInspection
        ''' <summary>
        ''' This is the month number of the filter date, 1 to 12. The year is not kept, so January
        ''' of two different years falls in the same month.
        ''' </summary>
        Public Property MonthValue As Integer
        ''' <summary>
        ''' This is never 0, because rows without a client address are left out.
        ''' </summary>
        Public Property WorkShopId As Long
        Public Property WorkShop As String
        Public Property InspectorId As Long
        Public Property Inspector As String
        ''' <summary>
        ''' This is the schedule's price, or 0 when it has none.
        ''' </summary>
        Public Property Ordered As Decimal
        ''' <summary>
        ''' This is the sum of the execution's payments, or 0 when there are none.
        ''' </summary>
        Public Property Paid As Decimal
    End Class

    ''' <summary>
    ''' The inspections of the period (schedule date when isScheduleDate, else inspection date,
    ''' whole days) that have an inspector and a delegation, of the workshop (workshopId), product
    ''' and delegation when given. Deleted schedules are left out.
    ''' </summary>
    Friend Shared Function GetManagementInspections(ByVal db As BrareVio, ByVal workshopId As Long, ByVal isScheduleDate As Boolean, ByVal fromDate As DateTime, ByVal toDate As DateTime,
                                                    ByVal productId As Integer, ByVal delegationAddressId As Long) As List(Of ManagementInspection)
        ' Whole days again: the end moves to the next midnight and is itself excluded.
        Dim dateFrom As Date = fromDate.Date
        Dim dateTo As Date = toDate.Date.AddDays(1)
        ' There is one row per checklist execution joined to its schedule, so a schedule appears
        ' once for each of its executions. The Where keeps only rows with an inspector and a
        ' client address, which lets the projection below take their Value.
        Dim rows = From CE In db.PI_ChecklistExecutions
                   Join AG In db.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                   Let PB = AG.DormeVelProjectBasic
                   Let FilterDate = If(isScheduleDate, AG.ScheduleDate, CE.InspectionDate)
                   Where AG.IsDeleted = False AndAlso AG.TechnicoId IsNot Nothing AndAlso PB.ClientAddressId_DormeVelClientAddress IsNot Nothing AndAlso
                         FilterDate >= dateFrom AndAlso FilterDate < dateTo
                   Select CE, AG, PB, FilterDate
        ' workshopId and delegationAddressId filter the same column, so when both are given with
        ' different values no row remains.
        If workshopId > 0 Then rows = rows.Where(Function(a) a.PB.ClientAddressId_DormeVelClientAddress = workshopId)
        If delegationAddressId > 0 Then rows = rows.Where(Function(a) a.PB.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        If productId > 0 Then rows = rows.Where(Function(a) a.PB.PIServiceTypeID = productId)
        ' ToList runs the query. Paid sums PI_TransactionDetails per execution, and a sum over no
        ' rows gives Nothing, which is turned into 0. FilterDate has passed the range filter, so
        ' its Value is set.
        Return (From a In rows
                Select New ManagementInspection With {
                    .MonthValue = a.FilterDate.Value.Month,
                    .WorkShopId = a.PB.ClientAddressId_DormeVelClientAddress.Value,
                    .WorkShop = a.PB.DormeVelClientAddress.Address,
                    .InspectorId = a.AG.TechnicoId.Value,
                    .Inspector = a.AG.DormeVelEmployeeBasic2.EmployeeName,
                    .Ordered = If(a.AG.Price, 0D),
                    .Paid = If((From TD In db.PI_TransactionDetails Where TD.ID_PI_ChecklistExecution = a.CE.ID Select TD.PaidValue).Sum(), 0D)}).ToList()
    End Function

    ''' <summary>
    ''' The monthly management report: per workshop and inspector, the number of inspections
    ''' (level 1), the value paid (level 2) and the commercial performance, paid over ordered value
    ''' in percent (level 3), one table under the other. iWorkingDays gets the period's working days.
    ''' </summary>
    Private Function PrepareInspectionData(ByVal db As BrareVio, ByVal technicianId As Integer, ByVal workshopId As Long, ByVal isScheduleDate As Boolean, ByVal fromDate As DateTime,
                                           ByVal toDate As DateTime, ByVal productId As Integer, ByVal delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        iWorkingDays = NumberofWorkingDays(fromDate.Date, toDate.Date)
        Dim inspections As List(Of ManagementInspection) = GetManagementInspections(db, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId)
        Dim lstWorkShop As List(Of BLManagementReport_3) = (From i In inspections Group By WsId = i.WorkShopId, WsName = i.WorkShop Into Group Order By WsId
                                                            Select New BLManagementReport_3 With {.WorkShopId = WsId, .WorkShop = WsName}).ToList()
        Dim lstInspectors As List(Of BLManagementReport_3) = (From i In inspections Group By WsId = i.WorkShopId, InspId = i.InspectorId, InspName = i.Inspector Into Group Order By WsId, InspId
                                                              Select New BLManagementReport_3 With {.WorkShopId = WsId, .InspectorId = InspId, .Inspector = InspName}).ToList()
        ' Unlike the period totals of the other report, groups are split by month. An inspector
        ' with 3 inspections in January and 2 in February gets two entries, with Count 3 and Count
        ' 2.
        Dim monthly = (From i In inspections Group By Mth = i.MonthValue, WsId = i.WorkShopId, WsName = i.WorkShop, InspId = i.InspectorId, InspName = i.Inspector Into Group
                       Select New With {.MonthValue = Mth, .WorkShopId = WsId, .WorkShop = WsName, .InspectorId = InspId, .Inspector = InspName, .Count = Group.Count(), .Ordered = Group.Sum(Function(g) g.Ordered), .Paid = Group.Sum(Function(g) g.Paid)}).ToList()
        Dim counts As List(Of BLManagementReport_3) = monthly.Select(Function(m) New BLManagementReport_3 With {.MonthValue = m.MonthValue, .WorkShopId = m.WorkShopId, .WorkShop = m.WorkShop, .InspectorId = m.InspectorId, .Inspector = m.Inspector, .Total = m.Count}).ToList()
        Dim sales As List(Of BLManagementReport_3) = monthly.Select(Function(m) New BLManagementReport_3 With {.MonthValue = m.MonthValue, .WorkShopId = m.WorkShopId, .WorkShop = m.WorkShop, .InspectorId = m.InspectorId, .Inspector = m.Inspector, .Total = m.Paid}).ToList()
        ' Groups with no ordered value are left out because the Decimal division would throw, so
        ' they get no performance entry. For example, 450 paid of 600 ordered gives 75, and paid
        ' above ordered gives more than 100.
        Dim performance As List(Of BLManagementReport_3) = monthly.Where(Function(m) m.Ordered > 0).Select(Function(m) New BLManagementReport_3 With {.MonthValue = m.MonthValue, .WorkShopId = m.WorkShopId, .WorkShop = m.WorkShop, .InspectorId = m.InspectorId, .Inspector = m.Inspector, .Total = m.Paid / m.Ordered * 100}).ToList()

        Dim report As DataTable = PrepareDataTable(lstWorkShop, lstInspectors, counts, GetDBString("lbl_InspectionsCount", "Inspeções"), 1)
        report.Merge(PrepareDataTable(lstWorkShop, lstInspectors, sales, GetDBString("lbl_SalesTotal", "VENDAS TOTAIS"), 2))
        ' Levels 1 and 2 go through PrepareDataTable, while level 3 goes through
        ' PrepareComercialDataTable.
        report.Merge(PrepareComercialDataTable(lstWorkShop, lstInspectors, performance, GetDBString("lbl_ComercialTotal", "PERFORMANCE COMERCIAL"), 3))
        Return report
    End Function

End Class
