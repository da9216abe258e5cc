Imports BralaVex

''' <summary>
''' One inspection (schedule) as the DGEG statistics count it: the month it falls in, its
''' inspector, its inspection type (request type), the DGEG installation type of its
''' establishment's nature, the establishment's county and the result of its latest execution.
''' </summary>
Friend Class DGEGInspectionRow
    Public Property ScheduleId As Integer
    Public Property ScheduleCode As String
    Public Property ScheduleDate As Date?
    Public Property Year As Integer
    Public Property Month As Integer
    Public Property TechnicianId As Integer
    Public Property Technician As String
    Public Property InspectionTypeId As Long?
    Public Property InspectionType As String
    Public Property InstallationTypeId As Long?
    Public Property InstallationType As String
    Public Property NaturezaId As Integer?
    Public Property CountyId As Long?
    Public Property County As String
    Public Property Result As String
    Public Property ObjectName As String
    Public Property Address As String
    Public Property PostalCode As String
    Public Property Location As String
End Class

Partial Public Class BLStatisticsDGEG

    ''' <summary>
    ''' Status ids of a cancelled schedule (project, process or schedule cancelled).
    ''' </summary>
    Private Shared ReadOnly CancelledStatusIds As Integer() = {BLStatusInformation.StatusInformation.ProjectCancelled,
                                                              BLStatusInformation.StatusInformation.ProcessosCancelled,
                                                              BLStatusInformation.StatusInformation.ScheduleCancelled}

    ''' <summary>
    ''' The inspections the DGEG statistics count. A schedule counts in the month of its schedule
    ''' date (isScheduleDate) or of its latest execution's inspection date; the period runs from
    ''' fromDate up to toDate, where a toDate on the 1st is the first day after the period and
    ''' any other toDate (31 December) is its last day. Deleted schedules never count, cancelled
    ''' ones only with includeCancelled. A product, delegation, inspector or natures filter of
    ''' 0 (or an empty list) means all.
    ''' </summary>
    Friend Shared Function GetDGEGInspections(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date,
                                              ByVal productId As Long, ByVal delegationAddressId As Long, ByVal includeCancelled As Boolean,
                                              ByVal technicianId As Integer, ByVal ids_Natureza As List(Of Integer)) As List(Of DGEGInspectionRow)
        Dim endDate As Date = If(toDate.Day = 1, toDate.Date, toDate.Date.AddDays(1))

        Dim query = From a In db.DormeVelAgendamentors Where Not a.IsDeleted

        If isScheduleDate Then
            query = query.Where(Function(a) a.ScheduleDate >= fromDate AndAlso a.ScheduleDate < endDate)
        Else
            query = query.Where(Function(a) a.PI_ChecklistExecutions.Any(Function(x) x.InspectionDate >= fromDate AndAlso x.InspectionDate < endDate))
        End If
        If Not includeCancelled Then
            query = query.Where(Function(a) a.StatusID_PI_StatusInformation Is Nothing OrElse Not CancelledStatusIds.Contains(a.StatusID_PI_StatusInformation.Value))
        End If
        If productId > 0 Then
            query = query.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.PIServiceTypeID = productId)
        End If
        If delegationAddressId > 0 Then
            query = query.Where(Function(a) a.DormeVelProjectObject.DormeVelProjectBasic.ClientAddressId_DormeVelClientAddress = delegationAddressId)
        End If
        If technicianId > 0 Then
            query = query.Where(Function(a) a.TechnicoId = technicianId)
        End If
        If ids_Natureza IsNot Nothing AndAlso ids_Natureza.Count > 0 Then
            query = query.Where(Function(a) ids_Natureza.Contains(a.DormeVelProjectObject.PI_Establishment.NaturezaId_DormeVelMastNatureza.Value))
        End If

        Dim rows = (From a In query
                    Select a.AgendamentorId, a.Code, a.ScheduleDate, a.TechnicoId,
                           Technician = a.DormeVelEmployeeBasic2.EmployeeName,
                           RequestTypeId = If(a.ID_PI_RequestType, a.DormeVelProjectObject.ID_PI_RequestType),
                           RequestType = If(a.PI_RequestType.Description, a.DormeVelProjectObject.PI_RequestType.Description),
                           NaturezaId = a.DormeVelProjectObject.PI_Establishment.NaturezaId_DormeVelMastNatureza,
                           InstallationTypeId = a.DormeVelProjectObject.PI_Establishment.DormeVelMastNatureza.ID_PI_DGEG_InstalltionType,
                           InstallationType = a.DormeVelProjectObject.PI_Establishment.DormeVelMastNatureza.PI_DGEG_InstallationType.Description,
                           CountyId = a.DormeVelProjectObject.PI_Establishment.PI_PostalCode.ID_PI_County,
                           County = a.DormeVelProjectObject.PI_Establishment.PI_PostalCode.PI_County.Description,
                           ObjectName = If(a.DormeVelProjectObject.PI_Establishment.NameofEstablishment, a.DormeVelProjectObject.ObjectName),
                           Address = a.DormeVelProjectObject.PI_Establishment.Addresses,
                           PostalCode = a.DormeVelProjectObject.PI_Establishment.PostalCode,
                           Location = a.DormeVelProjectObject.PI_Establishment.Location,
                           InspectionDate = (From x In a.PI_ChecklistExecutions Order By x.ID Descending Select x.InspectionDate).FirstOrDefault(),
                           Result = (From x In a.PI_ChecklistExecutions Order By x.ID Descending Select If(x.Result, x.SystemResult)).FirstOrDefault()).ToList()

        Dim inspections As New List(Of DGEGInspectionRow)
        For Each r In rows
            Dim countedDate As Date? = If(isScheduleDate, r.ScheduleDate, r.InspectionDate)
            ' In inspection date mode the latest execution decides the month; a schedule whose
            ' only dated execution is an older one falls outside the period.
            If Not countedDate.HasValue OrElse countedDate.Value < fromDate OrElse countedDate.Value >= endDate Then
                Continue For
            End If
            inspections.Add(New DGEGInspectionRow With {.ScheduleId = r.AgendamentorId, .ScheduleCode = r.Code, .ScheduleDate = r.ScheduleDate,
                                                   .Year = countedDate.Value.Year, .Month = countedDate.Value.Month,
                                                   .TechnicianId = r.TechnicoId.GetValueOrDefault(0), .Technician = r.Technician,
                                                   .InspectionTypeId = r.RequestTypeId, .InspectionType = r.RequestType,
                                                   .InstallationTypeId = r.InstallationTypeId, .InstallationType = r.InstallationType,
                                                   .NaturezaId = r.NaturezaId, .CountyId = r.CountyId, .County = r.County,
                                                   .Result = If(r.Result.HasValue, r.Result.Value.ToString(), Nothing),
                                                   .ObjectName = r.ObjectName, .Address = r.Address, .PostalCode = r.PostalCode, .Location = r.Location})
        Next
        Return inspections
    End Function

    Private Function GetInspections(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of DGEGInspectionRow)
        Return GetDGEGInspections(New BrareVio, isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp, 0, Nothing)
    End Function

    ''' <summary>
    ''' The inspection types (request types) that occur in the period, once each, by name.
    ''' </summary>
    Private Function PrepareInspectionType(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetInspections(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
                Where r.InspectionTypeId.HasValue
                Group By r.InspectionTypeId Into g = Group
                Select New BLStatisticsDGEG With {.TypeId = InspectionTypeId, .Type = g.First().InspectionType}).OrderBy(Function(t) t.Type).ToList()
    End Function

    ''' <summary>
    ''' The DGEG installation types that occur in the period, once each, by name.
    ''' </summary>
    Private Function PrepareInstallationType(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetInspections(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
                Where r.InstallationTypeId.HasValue
                Group By r.InstallationTypeId Into g = Group
                Select New BLStatisticsDGEG With {.TypeId = InstallationTypeId, .Type = g.First().InstallationType}).OrderBy(Function(t) t.Type).ToList()
    End Function

    ''' <summary>
    ''' Inspections per month and inspection type.
    ''' </summary>
    Private Function GetInspectionTypesCount(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetInspections(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
                Where r.InspectionTypeId.HasValue
                Group By r.Year, r.Month, r.InspectionTypeId Into Count()
                Select New BLStatisticsDGEG With {.Year = Year, .Month = Month, .TypeId = InspectionTypeId, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per month and DGEG installation type.
    ''' </summary>
    Private Function GetInstallationTypesCount(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetInspections(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
                Where r.InstallationTypeId.HasValue
                Group By r.Year, r.Month, r.InstallationTypeId Into Count()
                Select New BLStatisticsDGEG With {.Year = Year, .Month = Month, .TypeId = InstallationTypeId, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per month, in month order: one row per month that has any.
    ''' </summary>
    Private Function GetInspectionToatl(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetInspections(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
                Group By r.Year, r.Month Into Count()
                Order By Year, Month
                Select New BLStatisticsDGEG With {.Year = Year, .Month = Month, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per month and result code (Type "A", "P" or "F"); inspections without a
    ''' result are not counted here.
    ''' </summary>
    Private Function GetInspectionResultsCount(ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetInspections(isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp)
                Where r.Result IsNot Nothing
                Group By r.Year, r.Month, r.Result Into Count()
                Select New BLStatisticsDGEG With {.Year = Year, .Month = Month, .Type = Result, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' Inspections with a result per DGEG installation type and result, for the workbook.
    ''' </summary>
    Private Function PrepareInspectionStatisticsReport(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal ID_Product As Long, ByVal delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean) As List(Of BLStatisticsDGEG)
        Return (From r In GetDGEGInspections(db, isScheduleDate, fromDate, toDate, ID_Product, delegationAddressId, isShowCancelledInsp, 0, Nothing)
                Where r.InstallationTypeId.HasValue AndAlso r.Result IsNot Nothing
                Group By r.InstallationTypeId, r.Result Into g = Group
                Select New BLStatisticsDGEG With {.DGEGInstallationID = CInt(InstallationTypeId.Value), .DGEGInstallationDesc = g.First().InstallationType,
                                                  .Result = Result, .InspectionCount = g.Count()}).ToList()
    End Function

End Class
