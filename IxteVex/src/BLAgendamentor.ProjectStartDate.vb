' Fills in missing project start dates from the earliest schedule date recorded for each project,
' and passes other agendamentor queries and updates through to DLAgendamentor.
' ProjectStartDateUpdation gathers projects with no StartDate and takes the minimum ScheduleDate
' per project from the schedule rows. It joins those minimums back to the project rows, rebuilds
' full project objects carrying the new date, and hands the list to the data layer in one call.
' The remaining methods forward straight to DLAgendamentor, except GetTechnicoSchedule, which
' filters and reshapes its rows into BLAgendamentor items.
Imports BralaVex
Imports WELMERIA.Utilities
Imports PI.Utilities
Imports PI.Logging

Partial Public Class BLAgendamentor
    Inherits BaseBusiness

    ''' <summary>
    ''' Worked example: project 7 has no StartDate and schedule rows dated D1 and D2, with D2 the
    ''' earlier, so project 7 is passed on with StartDate D2. A project that has no schedule rows
    ''' gets no date and stays unset.
    ''' </summary>
    Public Shared Sub ProjectStartDateUpdation()
        Using context As BrareVio = New BrareVio()
        Dim projectIdsWithoutStartDate As List(Of Integer)
        Dim empIds As New List(Of DormeVelProjectBasic)
        ' ToList runs this query at once and outside the Try, so a failure here propagates
        ' directly rather than through the Catch below.
        projectIdsWithoutStartDate = (From a In context.DormeVelProjectBasics
        Where a.StartDate.HasValue = False
        Select (a.ProjectId)).ToList()
        Try
            ' With no undated projects, nothing is queried further and the data layer is not
            ' called.
            If projectIdsWithoutStartDate.Count > 0 Then
                ' Contains on the local id list restricts the grouping to the undated projects.
                ' Only projects with at least one schedule row produce a group, and schdate is the
                ' minimum ScheduleDate within it.
                Dim scheDates = (From a In context.DormeVelAgendamentors
           Where projectIdsWithoutStartDate.Contains(a.ProjectId)
           Group By a.ProjectId Into schdate = Min(a.ScheduleDate))

                ' The inner join drops any project absent from scheDates, so only undated projects
                ' with a schedule row reach the update. The join does not test StartDate again;
                ' that filter comes from scheDates alone.
                Dim datedProjects = (From a In context.DormeVelProjectBasics
              Order By a.CreationDate Descending
              Join b In scheDates On a.ProjectId Equals b.ProjectId
              Select New BLProjects With {.dbProjectId = a.ProjectId, _
                                      .dbProjectName = a.ProjectName, _
                                      .dbProjectShortName = a.ProjectShortName, _
                                      .dbClientId = a.ClientId, _
                                      .dbGestorCommercialId = a.GestorCommercialId, _
                                      .dbStartDate = b.schdate, _
                                      .dbEndDate = a.EndDate, _
                                    .dbIsTaxadeUrgencia = a.IsTaxadeUrgencia, _
                                   .dbIsTraducao = a.IsTraducao, _
                                   .dbClientInformation = a.ClientInformation, _
                                   .dbTecnicoInformation = a.TecnicoInformation, _
                                   .dbProjectSynchronousStatusId = a.ProjectSynchronousStatusId, _
                                     .dbAddress = a.Address, _
                                     .dbLocalidade = a.Localidade, _
                                     .dbLattitude = a.Lattitude, _
                                     .dbLongitude = a.Longitude, _
                                     .dbConselho = a.Conselho, _
                                     .dbDistrito = a.Distrito, _
                                     .dbMobile = a.Mobile, _
                                     .dbCodigoPostal = a.CodigoPostal, _
                                     .dbIsRelatorioProjectLevel = a.IsRelatorioProjectLevel, _
                                     .dbProjectObservations = a.ProjectObservations, _
                                     .dbCreatorUserId = a.CreatorUserId, _
                                     .dbCreationDate = a.CreationDate, _
                                     .dbModifierUserId = a.ModifierUserId, _
                                     .dbModifiedDate = a.ModifiedDate, _
                                     .dbGestorCommercialId2 = a.GestorCommercialId2, _
                                     .dbClosedDate = a.ClosedDate
                                      }).ToList()

                ' New DormeVelProjectBasic objects are built with every column copied from the row
                ' just read and only StartDate replaced. A column added to the table must be
                ' carried through both projections, or it is handed over at its default value.
                DLAgendamentor.ProjectStartDateUpdation((From a In datedProjects
                    Select New DormeVelProjectBasic With {.ProjectId = a.dbProjectId.Value, _
                                     .ProjectName = a.dbProjectName, _
                                     .ProjectShortName = a.dbProjectShortName, _
                                     .ClientId = a.dbClientId, _
                                     .GestorCommercialId = a.dbGestorCommercialId, _
                                     .StartDate = a.dbStartDate, _
                                     .EndDate = a.dbEndDate, _
                                      .IsTaxadeUrgencia = a.dbIsTaxadeUrgencia, _
                                   .IsTraducao = a.dbIsTraducao, _
                                   .ClientInformation = a.dbClientInformation, _
                                   .TecnicoInformation = a.dbTecnicoInformation, _
                                   .ProjectSynchronousStatusId = a.dbProjectSynchronousStatusId, _
                                     .Address = a.dbAddress, _
                                     .Localidade = a.dbLocalidade, _
                                     .Lattitude = a.dbLattitude, _
                                     .Longitude = a.dbLongitude, _
                                     .Conselho = a.dbConselho, _
                                     .Distrito = a.dbDistrito, _
                                     .Mobile = a.dbMobile, _
                                     .CodigoPostal = a.dbCodigoPostal, _
                                     .IsRelatorioProjectLevel = a.dbIsRelatorioProjectLevel, _
                                     .ProjectObservations = a.dbProjectObservations, _
                                     .CreatorUserId = a.dbCreatorUserId, _
                                     .CreationDate = a.dbCreationDate, _
                                     .ModifierUserId = a.dbModifierUserId, _
                                     .ModifiedDate = a.dbModifiedDate, _
                                     .GestorCommercialId2 = a.dbGestorCommercialId2, _
                                     .ClosedDate = a.dbClosedDate}).ToList())
            End If
        Catch ex As Exception
            Throw ex
        End Try
        End Using
    End Sub
    ''' <summary>
    ''' The query is returned unexecuted, so callers can add filters and paging before it runs
    ''' against the database.
    ''' </summary>
    Public Shared Function GetQuery() As IQueryable(Of DormeVelAgendamentor)
        Return DLAgendamentor.getAgendamentorQuery()
    End Function

    ''' <summary>
    ''' The result comes entirely from DLAgendamentor for this object and schedule date.
    ''' </summary>
    Public Shared Function CheckAgendamentorProjectObjectStatus(pProjectObjectId As Integer, pScheduleDate As DateTime) As Boolean
        Return DLAgendamentor.CheckAgendamentorProjectObjectStatus(pProjectObjectId, pScheduleDate)
    End Function

    ''' <summary>
    ''' Keeps only rows for the given object that have a TechnicoId and maps each one to its
    ''' schedule date and the employee name. The name is read through the DormeVelEmployeeBasic
    ''' navigation, so that related row must be reachable from each remaining row.
    ''' </summary>
    Public Shared Function GetTechnicoSchedule(ProjectObjectId As Long) As List(Of BLAgendamentor)
        Return (From a In DLAgendamentor.GetAllAgendamentors()
                Where a.ProjectObjectId = ProjectObjectId AndAlso a.TechnicoId IsNot Nothing
                Select New BLAgendamentor With {.dbScheduleDate = a.ScheduleDate, .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName}).Distinct().ToList
    End Function

    ''' <summary>
    ''' Whatever integer DLAgendamentor returns is passed back unchanged. Exceptions are caught and
    ''' raised again, so the caller still sees the failure.
    ''' </summary>
    Public Shared Function UpdateServiceInitialize(pAgendamentorId As Integer) As Integer
        Try
            Return DLAgendamentor.UpdateServiceInitialize(pAgendamentorId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
