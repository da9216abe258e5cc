Imports BralaVex

Partial Public Class BLStatisticsDGEGCounty

    ''' <summary>
    ''' The period's inspections of establishments of the given natures (all natures when the list
    ''' is empty), cancelled ones left out; see BLStatisticsDGEG.GetDGEGInspections. The county is
    ''' the one of the establishment's postal code; Nothing when it has none.
    ''' </summary>
    Private Function GetInspections(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of DGEGInspectionRow)
        Return BLStatisticsDGEG.GetDGEGInspections(db, isScheduleDate, startDate, endDate, ID_Product, delegationAddressId, False, 0, ids_Natureza)
    End Function

    ''' <summary>
    ''' Caption of a result code as the statistics show it; any code other than A or P is failed.
    ''' </summary>
    Private Shared Function ResultCaption(ByVal resultCode As String) As String
        If resultCode = "A" Then
            Return GetDBString("lbl_ResultApproved", "Aprovado")
        ElseIf resultCode = "P" Then
            Return GetDBString("lbl_ResultPending", "Pendente")
        Else
            Return GetDBString("lbl_ResultFailed", "Reprovado")
        End If
    End Function

    ''' <summary>
    ''' Inspections per county, installation type and inspection type, for the county sheet.
    ''' </summary>
    Private Function PrepareInspectionCountyReport(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGCounty)
        Return (From r In GetInspections(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
                Where r.InstallationTypeId.HasValue AndAlso r.InspectionTypeId.HasValue
                Group By r.CountyId, r.InstallationTypeId, r.InspectionTypeId Into g = Group
                Select New BLStatisticsDGEGCounty With {.CountyId = CountyId, .County = g.First().County,
                                                        .InstallationID = CInt(InstallationTypeId.Value), .Installation = g.First().InstallationType,
                                                        .InspectionID = CInt(InspectionTypeId.Value), .Inspection = g.First().InspectionType,
                                                        .InspectionCount = g.Count()}).ToList()
    End Function

    ''' <summary>
    ''' Inspections with a result per county, inspection type and result, for the elevator sheet.
    ''' ResultType holds the result's caption.
    ''' </summary>
    Private Function PrepareInspectionElavatorReport(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGCounty)
        Return (From r In GetInspections(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
                Where r.InspectionTypeId.HasValue AndAlso r.Result IsNot Nothing
                Group By r.CountyId, r.InspectionTypeId, r.Result Into g = Group
                Select New BLStatisticsDGEGCounty With {.CountyId = CountyId, .County = g.First().County,
                                                        .InspectionID = CInt(InspectionTypeId.Value), .Inspection = g.First().InspectionType,
                                                        .ResultType = ResultCaption(Result), .InspectionCount = g.Count()}).ToList()
    End Function

    ''' <summary>
    ''' Inspections per county, by county name; inspections whose establishment has no county
    ''' form one row with CountyId and County Nothing.
    ''' </summary>
    Private Function PrepareInspectionCounty(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGCounty)
        Return (From r In GetInspections(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
                Group By r.CountyId Into g = Group
                Select New BLStatisticsDGEGCounty With {.CountyId = CountyId, .County = g.First().County, .Total = g.Count()}).OrderBy(Function(c) c.County).ToList()
    End Function

    ''' <summary>
    ''' Inspections per county and inspection type.
    ''' </summary>
    Private Function PrepareInspectionTypeCount(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGCounty)
        Return (From r In GetInspections(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
                Where r.InspectionTypeId.HasValue
                Group By r.CountyId, r.InspectionTypeId Into Count()
                Select New BLStatisticsDGEGCounty With {.CountyId = CountyId, .TypeId = InspectionTypeId, .Total = Count}).ToList()
    End Function

    ''' <summary>
    ''' The inspection types (request types) that occur in the period, once each, by name.
    ''' </summary>
    Private Function PrepareInspectionType(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of BLStatisticsDGEGCounty)
        Return (From r In GetInspections(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
                Where r.InspectionTypeId.HasValue
                Group By r.InspectionTypeId Into g = Group
                Select New BLStatisticsDGEGCounty With {.TypeId = InspectionTypeId, .Type = g.First().InspectionType}).OrderBy(Function(t) t.Type).ToList()
    End Function

    ''' <summary>
    ''' The period's inspections whose establishment has no county, with the address to put right.
    ''' </summary>
    Private Function PrepareInspectionOthersCounty(ByVal db As BrareVio, ByVal isScheduleDate As Boolean, ByVal startDate As Date, ByVal endDate As Date, ByVal ids_Natureza As List(Of Integer), ByVal ID_Product As Long, ByVal delegationAddressId As Long) As List(Of DGEGOthersCounty)
        Return (From r In GetInspections(db, isScheduleDate, startDate, endDate, ids_Natureza, ID_Product, delegationAddressId)
                Where Not r.CountyId.HasValue
                Order By r.ScheduleDate
                Select New DGEGOthersCounty With {.ScheduleCode = r.ScheduleCode, .ScheduleDate = r.ScheduleDate.GetValueOrDefault(),
                                                  .ObjectName = r.ObjectName, .Address = r.Address, .PostalCode = r.PostalCode, .Location = r.Location}).ToList()
    End Function

End Class
