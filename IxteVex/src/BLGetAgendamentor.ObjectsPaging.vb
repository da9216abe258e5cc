' Builds one page of a month's visit records, together with the total row count. Depending on the
' caller's designation, it reads either that technico's timed visits or every visit in the month,
' split into untimed and timed, and then unions the two lists in memory. The union is matched
' against projects, project objects and project services, and a row is kept only where the service
' has PracticeSchedule set. The rows are then sorted newest first, filtered by an optional Dynamic
' LINQ string and cut to the requested page.
Imports BralaVex
Imports IxteVex.Utility
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic.Core

Partial Public Class BLGetAgendamentor
    Inherits BLAgendamentor

#Region "Get Records Paging DATA"
    ''' <summary>
    ''' Month and Year pick visits by the calendar month of ScheduleDate. TechnicoId chooses the
    ''' branch and, for technico roles, also restricts the rows. pageIndex is zero-based, and
    ''' recordCount receives the number of matching rows before paging so the caller can size its
    ''' pager.
    ''' </summary>
    Public Shared Function GetAgendamentorObjectsPagingData(ByVal Month As Integer, ByVal Year As Integer, ByVal TechnicoId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLGetAgendamentor)
        Dim dbContext As New BrareVio
        Dim returnList As New List(Of BLGetAgendamentor)

        Dim timedVisits As List(Of AgendamentorObjects)
        Dim untimedVisits As New List(Of AgendamentorObjects)

        Dim dbAcc = AgendamentorAccess.GetAgendamentorAccess(TechnicoId)
        ' Only Technico and TechnicoCoordinator designations see just their own visits; any other
        ' designation gets every technico's visits for the month.
        If dbAcc.dbDesignationId = Designation.Technico OrElse dbAcc.dbDesignationId = Designation.TechnicoCoordinator Then
            ' The inner join with the timings table keeps only visits that have at least one
            ' timing row. It yields one row per timing, so a visit with several timings appears
            ' several times before the Distinct. Cancelled projects are excluded, and a null
            ' Cancelled counts as not cancelled.
            timedVisits = (From a In dbContext.DormeVelAgendamentors
                         Where (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
                         Join b In dbContext.DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId
                         Where a.TechnicoId = TechnicoId And Convert.ToDateTime(a.ScheduleDate).Month = Month And Convert.ToDateTime(a.ScheduleDate).Year = Year
                         Select New AgendamentorObjects With {.ProjectId = a.ProjectId, .pTechnicoId = a.TechnicoId, .pTechnicoName = a.DormeVelEmployeeBasic.ShortName, .pAgendamentorId = a.AgendamentorId, .pAgendamentorStatusId = a.AgendamentorStatusId, .ProjectObjectId = a.ProjectObjectId, .ProjectServiceId = a.ProjectServiceId, .ScheduleDate = a.ScheduleDate}).Distinct.ToList()
            ' The untimed list stays empty in this branch, so the merge below returns just this
            ' list.
        Else
            ' These are the ids of the month's visits that have timings; the next query uses them
            ' to pick out the visits that have none.
            Dim lst = (From ag In dbContext.DormeVelAgendamentors
                       Where (ag.DormeVelProjectBasic.Cancelled <> True Or ag.DormeVelProjectBasic.Cancelled Is Nothing)
                       Join agt In dbContext.DormeVelAgendamentorTimings On ag.AgendamentorId Equals agt.AgendamentorId
                       Where Convert.ToDateTime(ag.ScheduleDate).Month = Month And Convert.ToDateTime(ag.ScheduleDate).Year = Year
                       Select agt.AgendamentorId).Distinct.ToList()
            ' Visits of the month with no timing row, across all technicos, again skipping
            ' cancelled projects.
            Dim objQry2 = From a In dbContext.DormeVelAgendamentors
                   Where Not lst.Contains(a.AgendamentorId) And (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And Convert.ToDateTime(a.ScheduleDate).Month = Month And Convert.ToDateTime(a.ScheduleDate).Year = Year
                   Select a
            untimedVisits = (From a In objQry2
                                  Select New AgendamentorObjects With {.ProjectObjectId = a.ProjectObjectId, .ScheduleDate = a.ScheduleDate, .pAgendamentorId = a.AgendamentorId, .pAgendamentorStatusId = a.AgendamentorStatusId, .pTechnicoId = a.TechnicoId, .pTechnicoName = a.DormeVelEmployeeBasic.ShortName, .ProjectServiceId = a.ProjectServiceId, .ProjectId = a.ProjectId}).Distinct.ToList()

            ' This is the same as the technico query but without the TechnicoId condition, so the
            ' timed and untimed lists together cover all non-cancelled visits of the month.
            timedVisits = (From a In dbContext.DormeVelAgendamentors
                   Where (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
                   Join b In dbContext.DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId
                   Where Convert.ToDateTime(a.ScheduleDate).Month = Month And Convert.ToDateTime(a.ScheduleDate).Year = Year
                   Select New AgendamentorObjects With {.ProjectId = a.ProjectId, .ProjectObjectId = a.ProjectObjectId, .pTechnicoId = a.TechnicoId, .pAgendamentorId = a.AgendamentorId, .pTechnicoName = a.DormeVelEmployeeBasic.ShortName, .pAgendamentorStatusId = a.AgendamentorStatusId, .ProjectServiceId = a.ProjectServiceId, .ScheduleDate = a.ScheduleDate}).Distinct.ToList()
        End If

        ' Each of the three concatenated parts selects only the fields of its own side, so
        ' together they hold every untimed row and every timed row. Distinct then drops the
        ' repeats the joins create when a project, object and service combination occurs in both
        ' lists. With an empty untimed list, as in the technico branch, only the last part yields
        ' rows.
        Dim scheduleList = (From lunSch In untimedVisits
                            Group Join lSch In timedVisits On lunSch.ProjectId Equals lSch.ProjectId And lunSch.ProjectObjectId Equals lSch.ProjectObjectId And lunSch.ProjectServiceId Equals lSch.ProjectServiceId Into results = Group
                            From result In results.DefaultIfEmpty()
                            Select lunSch.ProjectId, lunSch.ProjectObjectId, lunSch.ScheduleDate, lunSch.ProjectServiceId, lunSch.pTechnicoId, lunSch.pAgendamentorId, lunSch.pAgendamentorStatusId, lunSch.pTechnicoName).Concat(
                           (From uns In untimedVisits
                            Join s In timedVisits On uns.ProjectId Equals s.ProjectId And uns.ProjectObjectId Equals s.ProjectObjectId And uns.ProjectServiceId Equals s.ProjectServiceId
                            Select uns.ProjectId, uns.ProjectObjectId, uns.ScheduleDate, uns.ProjectServiceId, uns.pTechnicoId, uns.pAgendamentorId, uns.pAgendamentorStatusId, uns.pTechnicoName)).Concat(
                           (From rSch In timedVisits
                            Group Join rUnSch In untimedVisits On rSch.ProjectId Equals rUnSch.ProjectId And rSch.ProjectObjectId Equals rUnSch.ProjectObjectId And rSch.ProjectServiceId Equals rUnSch.ProjectServiceId Into results = Group
                            From result In results.DefaultIfEmpty()
                            Select rSch.ProjectId, rSch.ProjectObjectId, rSch.ScheduleDate, rSch.ProjectServiceId, rSch.pTechnicoId, rSch.pAgendamentorId, rSch.pAgendamentorStatusId, rSch.pTechnicoName)).Distinct.ToList

        ' A visit is left out if it lacks a matching project, an object of that project or a
        ' service of that object, or if its service does not have PracticeSchedule set to True.
        ' GetHierarcy is called once per returned row.
        returnList = (From a In scheduleList
            Join b In dbContext.DormeVelProjectBasics On a.ProjectId Equals b.ProjectId
            Join c In dbContext.DormeVelProjectObjects On a.ProjectObjectId Equals c.ProjectObjectId And b.ProjectId Equals c.ProjectId
            Join d In dbContext.DormeVelProjectServices On c.ProjectObjectId Equals d.ProjectObjectId And a.ProjectServiceId Equals d.ProjectServiceId
            Where d.PracticeSchedule = True
            Order By a.ScheduleDate Descending
            Select New BLGetAgendamentor With {.dbProjectObjectId = a.ProjectObjectId, .dbObjectName = c.ObjectName, .dbProjectObjectName = _
                                               c.ObjectName, .dbProjectName = b.ProjectName, .dbChecklistname = d.DormeVelMastserviceType.ServiceType, .dbProjectId = a.ProjectId, .dbProjectServiceId = a.ProjectServiceId, .dbTechnicoId = a.pTechnicoId, .dbTechnicoName = a.pTechnicoName, .dbAgendamentorId = a.pAgendamentorId, .dbAgendamentorStatusId = a.pAgendamentorStatusId.Value, .dbScheduleDate = a.ScheduleDate, .ObjectHierarchy = GetHierarcy(a.ProjectObjectId)}).ToList

        ' In Visual Basic, comparing Nothing with String.Empty gives True, so a null filter also
        ' means no filtering.
        If filterContition = String.Empty Then
            recordCount = returnList.Count
            ' For example, pageIndex 2 and pageSize 10 skip 20 rows and return rows 21 to 30; a
            ' page past the end returns an empty list.
            returnList = returnList.Skip(pageIndex * pageSize).Take(pageSize).ToList
        Else
            ' The filter is parsed by System.Linq.Dynamic.Core against the BLGetAgendamentor
            ' properties. The count is taken after filtering and before paging, and the date order
            ' is kept.
            recordCount = returnList.AsQueryable.Where(filterContition).Count
            returnList = returnList.AsQueryable.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
        End If

        Return returnList
    End Function
#End Region

End Class
