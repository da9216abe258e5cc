Imports BralaVex
Imports WELMERIA.Utilities

Partial Public Class BLDashboard

    ''' <summary>
    ''' Inspections (checklist executions) per inspection day between the two dates, as
    ''' ProjectPlanning counts schedules: a technician or product of 0 or less means all. The
    ''' inspection day is the execution's inspection date, or its start when that is empty.
    ''' </summary>
    Private Function ProjectInspection(ByVal technicianId As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal productId As Integer) As List(Of BLDashboard)

        Dim ProjectInspectionList As New List(Of BLDashboard)

        Try

            Dim loDb As BrareVio = New BrareVio()

            ' Each execution is joined to its schedule and to its service type, so an execution
            ' missing either one drops out. Its day is InspectionDate, or StartDate when that is
            ' empty. Only the date part is compared with the two bounds, so a dateTo of day 5 at
            ' 18:00 still takes in all of day 5, while a dateFrom of day 3 at 08:00 leaves day 3
            ' out.
            Dim projectInspectionQuery = From CE In loDb.PI_ChecklistExecutions Join SC In loDb.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId
                                         Join CL In loDb.DormeVelMastserviceTypes On CE.ServiceTypeID_DormeVelMastServiceType Equals CL.ServiceTypeId
                                         Let InspectionDay = If(CE.InspectionDate, CE.StartDate)
                                         Where InspectionDay.Value.Date >= dateFrom AndAlso InspectionDay.Value.Date <= dateTo

            If technicianId > 0 Then
                ' TechnicoId can be empty. The comparison then yields Nothing, which If turns into
                ' False, so schedules without a technician are left out whenever a technician is
                ' chosen.
                projectInspectionQuery = projectInspectionQuery.Where(Function(a) If(a.SC.TechnicoId = technicianId, False))
            End If

            If productId > 0 Then
                ' Matches on the master service type's PIServiceTypeId, reached through the
                ' execution's service type.
                projectInspectionQuery = projectInspectionQuery.Where(Function(a) a.CL.PI_TblMasterServiceType.PIServiceTypeId = productId)
            End If

            ' The query runs here. It gives one row per calendar day that has at least one
            ' execution, e.g. three executions on one day give a single row with dbInspection 3.
            ' Days with none get no row, and no order is applied.
            ProjectInspectionList = projectInspectionQuery.GroupBy(Function(a) a.InspectionDay.Value.Date, Function(a) a, Function(InspectionDate, a) New With {.InspectionDate = InspectionDate, .InspectionDateGroup = a}) _
                                                          .Select(Function(a) New BLDashboard With {.dbDate = a.InspectionDate, .dbInspection = a.InspectionDateGroup.Count}).ToList()

        Catch ex As Exception
            ' When the query fails, the empty list created above is returned, since the assignment
            ' never happens.
            Logger.ErrorLog("Error in Business BLDashboard Class in ProjectInspection()" & ex.Message, "")
        End Try

        Return ProjectInspectionList

    End Function

    ''' <summary>
    ''' Certificates generated per day between the two dates, with the same technician and
    ''' product filters as ProjectInspection.
    ''' </summary>
    Private Function ProjectCertificateGeneration(ByVal technicianId As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal productId As Integer) As List(Of BLDashboard)

        Dim CertificateList As New List(Of BLDashboard)

        Try

            Dim loDb As BrareVio = New BrareVio()

            ' Each certificate counts on the day of its own CreatedDate, not on its execution's
            ' day. The inner joins drop certificates whose execution, schedule or service type is
            ' missing.
            Dim certificateQuery = From CD In loDb.PI_CertificateDatas Join CE In loDb.PI_ChecklistExecutions On CD.ID_PI_ChecklistExecution Equals CE.ID
                                   Join SC In loDb.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals SC.AgendamentorId
                                   Join CL In loDb.DormeVelMastserviceTypes On CE.ServiceTypeID_DormeVelMastServiceType Equals CL.ServiceTypeId
                                   Where CD.CreatedDate.Value.Date >= dateFrom AndAlso CD.CreatedDate.Value.Date <= dateTo

            If technicianId > 0 Then
                certificateQuery = certificateQuery.Where(Function(a) If(a.SC.TechnicoId = technicianId, False))
            End If

            If productId > 0 Then
                certificateQuery = certificateQuery.Where(Function(a) a.CL.PI_TblMasterServiceType.PIServiceTypeId = productId)
            End If

            ' Groups by certificate creation day, with no order applied. Each row carries its
            ' count in dbCertificateGeneration.
            CertificateList = certificateQuery.GroupBy(Function(a) a.CD.CreatedDate.Value.Date, Function(a) a, Function(CertificateDate, a) New With {.CertificateDate = CertificateDate, .CertificateDateGroup = a}) _
                                              .Select(Function(a) New BLDashboard With {.dbDate = a.CertificateDate, .dbCertificateGeneration = a.CertificateDateGroup.Count}).ToList()

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLDashboard Class in ProjectCertificateGeneration()" & ex.Message, "")
        End Try

        Return CertificateList

    End Function

End Class
