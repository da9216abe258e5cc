' Builds a month's list of schedule entries, each enriched with project name, object name and
' hierarchy. An access lookup decides the scope: technicians and technician coordinators see only
' their own timed entries; everyone else sees all technicians' timed entries plus the untimed
' ones. Cancelled projects are skipped, and a null Cancelled flag counts as not cancelled.
Imports BralaVex

Partial Public Class BLGetAgendamentor
  Inherits BLAgendamentor
#Region "Get"

  ''' <summary>
  ''' Month and Year are matched against the agendamentor's own ScheduleDate, not the timing dates,
  ''' so a timing row falling in another month still appears if its parent falls in this one.
  ''' </summary>
  Public Shared Function GetAgendamentorObjects(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of BLGetAgendamentor)
      Dim ag = New BrareVio
      Dim result As List(Of AgendamentorObjects)
      Dim randomSchedule = New List(Of AgendamentorObjects)
      Dim timedAgendamentorIds As List(Of Integer)
      Dim agAccess As AgendamentorAccess = AgendamentorAccess.GetAgendamentorAccess(TechnicoId)
      ' Only this branch filters by TechnicoId. In it, randomSchedule stays empty, so the merge
      ' below yields just the timed entries.
      If agAccess.dbDesignationId = Designation.Technico OrElse agAccess.dbDesignationId = Designation.TechnicoCoordinator Then
          ' The date returned is the timing's ScheduleDate. An agendamentor with three timings on
          ' different dates gives three rows.
          result = (From a In ag.DormeVelAgendamentors
                    Where (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
                    Join b In ag.DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId
                    Where (a.TechnicoId = TechnicoId And CDate(a.ScheduleDate).Month = Month And CDate(a.ScheduleDate).Year = Year)
                    Select New AgendamentorObjects With {.ProjectId = a.ProjectId, .ProjectObjectId = a.ProjectObjectId, .ScheduleDate = b.ScheduleDate}).Distinct.ToList

      Else
          ' Collects the ids of agendamentors that have at least one timing row this month. The
          ' next query uses them to exclude those agendamentors and keep only untimed ones.
          timedAgendamentorIds = (From ag1 In ag.DormeVelAgendamentors
                          Where (ag1.DormeVelProjectBasic.Cancelled <> True Or ag1.DormeVelProjectBasic.Cancelled Is Nothing)
                          Join ag2 In ag.DormeVelAgendamentorTimings On ag1.AgendamentorId Equals ag2.AgendamentorId
                          Where CDate(ag1.ScheduleDate).Month = Month And CDate(ag1.ScheduleDate).Year = Year
                          Select ag2.AgendamentorId).Distinct.ToList

          ' Untimed entries keep the agendamentor's own ScheduleDate because there is no timing
          ' date to use.
          randomSchedule = (From a In ag.DormeVelAgendamentors
                            Where (Not timedAgendamentorIds.Contains(a.AgendamentorId) And (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) And CDate(a.ScheduleDate).Month = Month And CDate(a.ScheduleDate).Year = Year)
                            Select New AgendamentorObjects With {.ProjectObjectId = a.ProjectObjectId, .ScheduleDate = a.ScheduleDate, .ProjectId = a.ProjectId}).Distinct.ToList()

          result = (From a In ag.DormeVelAgendamentors
                    Where (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing)
                    Join b In ag.DormeVelAgendamentorTimings On a.AgendamentorId Equals b.AgendamentorId
                    Where CDate(a.ScheduleDate).Month = Month And CDate(a.ScheduleDate).Year = Year
                    Select New AgendamentorObjects With {.ProjectId = a.ProjectId, .ProjectObjectId = a.ProjectObjectId, .ScheduleDate = b.ScheduleDate}).Distinct.ToList
      End If

      ' Merges the untimed and timed lists on (ProjectId, ProjectObjectId), always selecting each
      ' side's own date. The left join keeps every untimed row and the inner join repeats the
      ' matched ones. The final left join keeps every timed row, and Distinct then removes the
      ' repeats.
      Dim allSchedules = (From lunSch In randomSchedule
                          Group Join lSch In result On lunSch.ProjectId Equals lSch.ProjectId And lunSch.ProjectObjectId Equals lSch.ProjectObjectId Into results = Group
                          From res In results.DefaultIfEmpty()
                          Select lunSch.ProjectId, lunSch.ProjectObjectId, lunSch.ScheduleDate) _
                         .Concat(From uns In randomSchedule
                                 Join s In result On uns.ProjectId Equals s.ProjectId And uns.ProjectObjectId Equals s.ProjectObjectId
                                 Select uns.ProjectId, uns.ProjectObjectId, uns.ScheduleDate) _
                         .Concat(From rSch In result
                                 Group Join rUnSch In randomSchedule On rSch.ProjectId Equals rUnSch.ProjectId And rSch.ProjectObjectId Equals rUnSch.ProjectObjectId Into results = Group
                                 From res In results.DefaultIfEmpty()
                                 Select rSch.ProjectId, rSch.ProjectObjectId, rSch.ScheduleDate) _
                         .Distinct.ToList()

      ' Drops entries whose project or project object has no matching record. GetHierarcy runs
      ' once for each returned row.
      Return (From a In allSchedules
              Join b In ag.DormeVelProjectBasics On a.ProjectId Equals b.ProjectId
              Join c In ag.DormeVelProjectObjects On a.ProjectObjectId Equals c.ProjectObjectId And b.ProjectId Equals c.ProjectId
              Where c.ProjectId = a.ProjectId
              Select New BLGetAgendamentor With {.dbProjectObjectId = a.ProjectObjectId, .dbObjectName = c.ObjectName, .dbProjectName = b.ProjectName, .dbProjectId = a.ProjectId, .dbScheduleDate = a.ScheduleDate, .ObjectHierarchy = GetHierarcy(a.ProjectObjectId)}).ToList()
  End Function

#End Region

End Class
