Imports BralaVex

Partial Public Class BLAgendamentor

    ''' <summary>
    ''' The inspections (schedules) shown in the app's lists, ordered by schedule date and start
    ''' time, as a query the callers count and page. Whose: technicianID's own; with isGroupUsers,
    ''' those of every user of technicianID's user group (only filterTechnicianId's when that is
    ''' above 0); with AllInspection 1, everyone's. The other filters apply when given: schedule
    ''' day from dateFrom to dateTo (Date.MinValue leaves that end open), entity name, search text
    ''' (schedule, object and project codes and names, reference and address), closed inspections
    ''' only with isShowClosedInspection, status, product, project and establishment. Cancelled
    ''' and deleted schedules are never listed.
    ''' </summary>
    Private Function GetScheduledProjectsDetails(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date,
                                                 ByVal searchText As String, ByVal isShowClosedInspection As Boolean, ByVal statusId As Integer,
                                                 ByVal filterTechnicianId As Integer, ByVal isGroupUsers As Boolean, ByVal productId As Integer,
                                                 ByVal AllInspection As Integer, ByVal projectId As Integer, ByVal establishmentId As Long) As IQueryable(Of ScheduledProjects)
        ' The query is only built here and runs when a caller counts, pages or enumerates the
        ' returned IQueryable, so this context must stay alive until then.
        Dim dc As New BrareVio
        ' The three execution-state labels are looked up once, with English fallbacks, so the
        ' projection below only embeds plain strings.
        Dim notStartedText As String = GetDBString("lbl_NotStarted", "Not Started")
        Dim startedText As String = GetDBString("lbl_InProgress", "In Progress")
        Dim completedText As String = GetDBString("lbl_Completed", "Completed")
        ' The status ids are copied into Integer locals so the query compares against captured
        ' values instead of the enum members.
        Dim cancelledId As Integer = BLStatusInformation.StatusInformation.ScheduleCancelled
        Dim deletedId As Integer = BLStatusInformation.StatusInformation.AgendamentorScheduleDeleted

        ' Schedule, object and project are inner joins, so a schedule without a project object or
        ' project basic row is never listed. Everything else is a left join and may be Nothing in
        ' the projection. A schedule with several checklist executions yields one row per
        ' execution. The checklist type comes from the execution's service type when there is one,
        ' and otherwise from the project service. A schedule with no status reads as 0 and stays
        ' in the list.
        Dim schedules = From AG In dc.DormeVelAgendamentors
                        Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                        Join PB In dc.DormeVelProjectBasics On PO.ProjectId Equals PB.ProjectId
                        Group Join ES In dc.PI_Establishments On PO.EstablishmentID Equals CType(ES.ID, Long?) Into ESs = Group
                        From ES In ESs.DefaultIfEmpty()
                        Group Join EN In dc.PI_Entities On ES.ID_PI_Entity Equals EN.ID Into ENs = Group
                        From EN In ENs.DefaultIfEmpty()
                        Group Join PS In dc.DormeVelProjectServices On AG.ProjectServiceId Equals CType(PS.ProjectServiceId, Integer?) Into PSs = Group
                        From PS In PSs.DefaultIfEmpty()
                        Group Join EX In dc.PI_ChecklistExecutions On CType(AG.AgendamentorId, Integer?) Equals EX.AgendamentorId_DormeVelAgendamentor Into EXs = Group
                        From EX In EXs.DefaultIfEmpty()
                        Group Join CHK In dc.DormeVelMastserviceTypes On If(CType(EX.ServiceTypeID_DormeVelMastServiceType, Integer?), CType(PS.ServiceId, Integer?)) Equals CType(CHK.ServiceTypeId, Integer?) Into CHKs = Group
                        From CHK In CHKs.DefaultIfEmpty()
                        Group Join ST In dc.PI_StatusInformations On AG.StatusID_PI_StatusInformation Equals CType(ST.ID, Integer?) Into STs = Group
                        From ST In STs.DefaultIfEmpty()
                        Group Join EMP In dc.DormeVelEmployeeBasics On AG.TechnicoId Equals CType(EMP.EmployeeId, Integer?) Into EMPs = Group
                        From EMP In EMPs.DefaultIfEmpty()
                        Group Join RG In dc.DormeVelMastRegions On ES.RegionId_DormeVelMastRegions Equals CType(RG.RegionId, Integer?) Into RGs = Group
                        From RG In RGs.DefaultIfEmpty()
                        Where AG.StatusID_PI_StatusInformation.GetValueOrDefault(0) <> cancelledId AndAlso AG.StatusID_PI_StatusInformation.GetValueOrDefault(0) <> deletedId
                        Select AG, PO, PB, ES, EN, EX, CHK, ST, EMP, RG

        ' When isGroupUsers is set, AllInspection is ignored. A filterTechnicianId above 0
        ' overrides the group lookup entirely.
        If isGroupUsers Then
            If filterTechnicianId > 0 Then
                schedules = schedules.Where(Function(a) a.AG.TechnicoId = filterTechnicianId)
            Else
                ' Takes the user group of technicianID's employee row. If that employee is missing
                ' or has no group, groupId is Nothing and the list falls back to technicianID's
                ' own schedules.
                Dim groupId As Long? = (From E In dc.DormeVelEmployeeBasics Where E.EmployeeId = technicianID Select E.ID_PI_UserGroup).FirstOrDefault()
                If groupId.HasValue Then
                    ' Matches on the assigned technician's group, so schedules without a
                    ' technician (EMP is Nothing) are not in any group's list.
                    schedules = schedules.Where(Function(a) a.EMP.ID_PI_UserGroup = groupId.Value)
                Else
                    schedules = schedules.Where(Function(a) a.AG.TechnicoId = technicianID)
                End If
            End If
        ElseIf AllInspection <> 1 Then
            ' With AllInspection 1 and no group mode, no technician filter is added and every
            ' technician's schedules remain.
            schedules = schedules.Where(Function(a) a.AG.TechnicoId = technicianID)
        End If
        If dateFrom <> Date.MinValue Then
            ' Only the date part counts, so a dateFrom with a time of day still includes that
            ' whole day.
            Dim fromDay As Date = dateFrom.Date
            schedules = schedules.Where(Function(a) a.AG.ScheduleDate >= fromDay)
        End If
        If dateTo <> Date.MinValue Then
            ' The end bound is midnight at the start of the day after dateTo, compared with a
            ' strict less-than. For example, a dateTo of noon on some day becomes the next day's
            ' midnight, so a schedule at 23:30 on dateTo is still included.
            Dim toDay As Date = dateTo.Date.AddDays(1)
            schedules = schedules.Where(Function(a) a.AG.ScheduleDate < toDay)
        End If
        If Not String.IsNullOrEmpty(entityName) Then
            ' A substring match on the entity name, reached through the establishment's left
            ' joins.
            schedules = schedules.Where(Function(a) a.EN.Name.Contains(entityName))
        End If
        If Not String.IsNullOrEmpty(searchText) Then
            ' A row passes when any one of the nine fields contains the text as a substring.
            schedules = schedules.Where(Function(a) a.AG.Code.Contains(searchText) OrElse a.AG.ReferenceNumber.Contains(searchText) OrElse a.PO.Code.Contains(searchText) OrElse
                                            a.PO.ObjectName.Contains(searchText) OrElse a.PB.ProjectCode.Contains(searchText) OrElse a.PB.ProjectName.Contains(searchText) OrElse
                                            a.ES.NameofEstablishment.Contains(searchText) OrElse a.ES.Addresses.Contains(searchText) OrElse a.EN.Name.Contains(searchText))
        End If
        If Not isShowClosedInspection Then
            ' A schedule counts as closed when its ClosedDate is set. With the flag set, no filter
            ' is added, so open and closed schedules are listed together.
            schedules = schedules.Where(Function(a) a.AG.ClosedDate Is Nothing)
        End If
        ' Each of the remaining filters applies only for an id above 0, so 0 or a negative value
        ' leaves it off.
        If statusId > 0 Then
            schedules = schedules.Where(Function(a) a.AG.StatusID_PI_StatusInformation = statusId)
        End If
        If productId > 0 Then
            schedules = schedules.Where(Function(a) a.PB.PIServiceTypeID = productId)
        End If
        ' Filters on the project id of the joined project basic row.
        If projectId > 0 Then
            schedules = schedules.Where(Function(a) a.PB.ProjectId = projectId)
        End If
        If establishmentId > 0 Then
            ' Compares with the project object's establishment, not with the left-joined
            ' establishment row.
            schedules = schedules.Where(Function(a) a.PO.EstablishmentID = establishmentId)
        End If

        ' The schedule id is the last sort key, so rows with equal date and start time keep a
        ' fixed order across pages. ObjectName prefers the establishment name over the object
        ' name. ExecutionStatus is Not Started without an execution, In Progress while EndDate is
        ' empty, and Completed otherwise. ReportID is the highest report generation id for the
        ' execution, or 0 if there is none. IsCoordinate needs both latitude and longitude to be
        ' non-empty. LastSentDate takes the first mail row with no ordering. MapAddress joins
        ' address, postal code and location with spaces, treating missing parts as empty.
        Return From a In schedules
               Order By a.AG.ScheduleDate, a.AG.StartTime, a.AG.AgendamentorId
               Select New ScheduledProjects With {
                   .ProjectName = a.PB.ProjectName, .ObjectName = If(a.ES.NameofEstablishment, a.PO.ObjectName), .Checklist = a.CHK.ServiceType,
                   .ScheduleDate = a.AG.ScheduleDate, .Status = a.ST.Description,
                   .ExecutionStatus = If(a.EX Is Nothing, notStartedText, If(a.EX.EndDate Is Nothing, startedText, completedText)),
                   .ReportID = If((From RPG In dc.PI_ReportGenerations Where RPG.ID_PI_ChecklistExecution = a.EX.ID Order By RPG.ID Descending Select CType(RPG.ID, Long?)).FirstOrDefault(), 0),
                   .ProjectID = a.PB.ProjectId, .PIServiceTypeId = a.PB.PIServiceTypeID, .ProjectObjectID = a.PO.ProjectObjectId,
                   .ScheduleID = a.AG.AgendamentorId, .ExecutionID = CType(a.EX.ID, Long?),
                   .ChecklistID = If(CType(a.CHK.ServiceTypeId, Integer?), 0), .ProjectServiceID = If(a.AG.ProjectServiceId, 0),
                   .ReferenceNumber = a.AG.ReferenceNumber,
                   .IsCoordinate = (a.ES.Latitude IsNot Nothing AndAlso a.ES.Latitude <> "" AndAlso a.ES.Longitude IsNot Nothing AndAlso a.ES.Longitude <> ""),
                   .Latitude = a.ES.Latitude, .Longitude = a.ES.Longitude, .Radius = a.ES.Radius,
                   .EntityID = CInt(If(CType(a.ES.ID_PI_Entity, Long?), 0)), .EstablishmentId = CInt(If(a.PO.EstablishmentID, 0)),
                   .StartTime = a.AG.StartTime, .EndTime = a.AG.EndTime, .ProjectCode = a.PB.ProjectCode, .ObjectCode = a.PO.Code, .ScheduleCode = a.AG.Code,
                   .RegionId = a.ES.RegionId_DormeVelMastRegions, .Region = a.RG.Description, .RegionColor = a.RG.ColorCode,
                   .Result = If(a.EX.Result Is Nothing, Nothing, CStr(a.EX.Result)), .ResultDisplayText = a.EX.ResultDisplayText,
                   .Localidade = a.ES.Location, .Entity = a.EN.Name, .EmailId = a.ES.EMail, .ObjectType = a.PO.GoObjectType,
                   .dbPIStatusInformationId = a.AG.StatusID_PI_StatusInformation, .Carga = If(a.AG.Carga, 0D), .NIFVaLue = a.ES.NIF,
                   .ID_InvoiceAddress = CType(a.AG.ID_Establishment_InvoiceAddress, Integer?),
                   .InspectionType = If(a.AG.InspectionType Is Nothing, Nothing, CStr(a.AG.InspectionType)),
                   .ObjectAddress = a.ES.Addresses, .PostalCode = a.ES.PostalCode, .Price = a.AG.Price, .VATPercent = a.AG.VATPercent,
                   .ObjectDoor = a.ES.DoorNo, .ObjectFloor = a.ES.Floor, .ObjectBlock = a.ES.Block,
                   .TechnicoName = a.EMP.EmployeeName, .TechnicoID = If(a.AG.TechnicoId, 0), .TechnicoColor = a.EMP.ColorCode,
                   .CUIId = a.ES.CUIId, .AssetNumber = a.ES.AssetNumber, .ValidityDate = a.ES.ValidityDate,
                   .ValidityIntervalType = If(a.ES.ValidityIntervalType Is Nothing, Nothing, CStr(a.ES.ValidityIntervalType)),
                   .ValidityInterval = a.ES.ValidityInterval, .ValidityApplyDate = a.ES.ValidityApplyDate,
                   .LastSentDate = (From IM In dc.PI_dvInspectionMails Where IM.AgendamentorId_DormeVelAgendamentor = a.AG.AgendamentorId Select IM.LastSentDate).FirstOrDefault(),
                   .ExecutionStartDate = a.EX.StartDate, .ExecutionEndDate = a.EX.EndDate,
                   .MapAddress = If(a.ES.Addresses, "") & " " & If(a.ES.PostalCode, "") & " " & If(a.ES.Location, ""),
                   .ClosedDate = a.AG.ClosedDate}
    End Function

End Class
