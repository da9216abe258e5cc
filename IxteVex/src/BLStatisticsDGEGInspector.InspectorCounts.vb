Imports BralaVex

Partial Public Class BLStatisticsDGEGInspector

    ''' <summary>
    ''' The period's inspections of one inspector (or of all when technicianId is 0), cancelled
    ''' ones left out; see BLStatisticsDGEG.GetDGEGInspections.
    ''' </summary>
    Private Function GetInspections(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of DGEGInspectionRow)
        ' Each method below calls GetDGEGInspections again with the same arguments, so a report
        ' that uses several of them reads the period's inspections once per call. Here the natures
        ' argument is Nothing and the technicianId filter is passed through.
        Return BLStatisticsDGEG.GetDGEGInspections(dbContext, isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, False, technicianId, Nothing)
    End Function

    ''' <summary>
    ''' The inspection types (request types) that occur in the period, once each, by name.
    ''' </summary>
    Private Function PrepareInspectionType(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGInspector)
        ' Inspections with no InspectionTypeId are dropped. The name comes from the first row of
        ' each id's group, so if rows with the same id carried different names, only the first one
        ' is kept. The sort by name is stable, so types that share a name stay in group order.
        Return (From r In GetInspections(dbContext, isScheduleDate, fromDate, toDate, technicianId, ID_Product, delegationAddressId)
                Where r.InspectionTypeId.HasValue
                Group By r.InspectionTypeId Into g = Group
                Select New BLStatisticsDGEGInspector With {.TypeId = InspectionTypeId, .Type = g.First().InspectionType}).OrderBy(Function(t) t.Type).ToList()
    End Function

    ''' <summary>
    ''' The DGEG installation types that occur in the period, once each, by name.
    ''' </summary>
    Private Function PrepareInstallationType(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGInspector)
        ' TypeId and Type hold installation types here but inspection types in
        ' PrepareInspectionType. Lists from the two methods look alike and must not be mixed.
        Return (From r In GetInspections(dbContext, isScheduleDate, fromDate, toDate, technicianId, ID_Product, delegationAddressId)
                Where r.InstallationTypeId.HasValue
                Group By r.InstallationTypeId Into g = Group
                Select New BLStatisticsDGEGInspector With {.TypeId = InstallationTypeId, .Type = g.First().InstallationType}).OrderBy(Function(t) t.Type).ToList()
    End Function

    ''' <summary>
    ''' Inspections per inspector, month and inspection type.
    ''' </summary>
    Private Function GetInspectionTypesCount(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGInspector)
        ' One row per distinct inspector, year, month and inspection type. For example, two
        ' inspections by inspector 7 in month 3 of the same type give one row with Total 2. No
        ' ordering is applied, so rows follow the order in which each group first appears in the
        ' inspection list.
        Return (From r In GetInspections(dbContext, isScheduleDate, fromDate, toDate, technicianId, ID_Product, delegationAddressId)
                Where r.InspectionTypeId.HasValue
                Group By TechId = r.TechnicianId, r.Year, r.Month, r.InspectionTypeId Into Count()
                Select New BLStatisticsDGEGInspector With {.TechnicianId = TechId, .Year = Year, .Month = Month, .TypeId = InspectionTypeId, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per inspector, month and DGEG installation type.
    ''' </summary>
    Private Function GetInstallationTypesCount(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGInspector)
        ' Inspections without an installation type are left out. Per inspector and month, these
        ' totals can therefore fall short of the ones from GetInspectionToatl.
        Return (From r In GetInspections(dbContext, isScheduleDate, fromDate, toDate, technicianId, ID_Product, delegationAddressId)
                Where r.InstallationTypeId.HasValue
                Group By TechId = r.TechnicianId, r.Year, r.Month, r.InstallationTypeId Into Count()
                Select New BLStatisticsDGEGInspector With {.TechnicianId = TechId, .Year = Year, .Month = Month, .TypeId = InstallationTypeId, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per inspector and month, each inspector's months together and in order;
    ''' inspections with no inspector are not counted.
    ''' </summary>
    Private Function GetInspectionToatl(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGInspector)
        ' Technician is part of the group key. An id that appears with two different names
        ' therefore yields two rows. Sorting by name and then by id keeps two inspectors with the
        ' same name apart.
        Return (From r In GetInspections(dbContext, isScheduleDate, fromDate, toDate, technicianId, ID_Product, delegationAddressId)
                Where r.TechnicianId > 0
                Group By TechId = r.TechnicianId, r.Technician, r.Year, r.Month Into Count()
                Order By Technician, TechId, Year, Month
                Select New BLStatisticsDGEGInspector With {.TechnicianId = TechId, .Technician = Technician, .Year = Year, .Month = Month, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per inspector, month and result code (Type "A", "P" or "F").
    ''' </summary>
    Private Function GetInspectionResultsCount(ByVal dbContext As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal technicianId As Integer, ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGInspector)
        ' The raw result code is grouped and returned in Type, with no caption applied. There is
        ' no TechnicianId filter here, so rows that GetInspectionToatl leaves out are counted in
        ' this method.
        Return (From r In GetInspections(dbContext, isScheduleDate, fromDate, toDate, technicianId, ID_Product, delegationAddressId)
                Where r.Result IsNot Nothing
                Group By TechId = r.TechnicianId, r.Year, r.Month, r.Result Into Count()
                Select New BLStatisticsDGEGInspector With {.TechnicianId = TechId, .Year = Year, .Month = Month, .Type = Result, .Total = Count}).ToList()
    End Function

End Class
