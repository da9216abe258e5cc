' Group B of the business layer (statistics, dashboard, projects) through the SQL Server stand-in: the DGEG monthly
' statistics and the inspections grid, each over schedules of a product of their own so other tests' rows stay out.
Imports System.Data.SqlClient
Imports IxteVex
Imports Xunit

''' <summary>
''' Shares the Database collection's fixture and its connection string. The tests never run beside
''' the other database tests.
''' </summary>
<Collection("Database")>
Public Class StatisticsProjectsTests
    Private ReadOnly cs As String

    Public Sub New(db As DatabaseFixture)
        cs = db.ConnectionString
    End Sub

    ''' <summary>Runs an INSERT (T-SQL) and returns the new row's identity.</summary>

    ''' <summary>
    ''' A product with one project whose object is a gas installation (nature of DGEG installation type "Gás"), and
    ''' a function adding a schedule of it (request type "Periódica") with its status and, given a result, an execution.
    ''' </summary>
    Private Function NewProduct(ByRef projectId As Integer, ByRef addSchedule As Func(Of Date, Integer?, String, Integer)) As Integer
        ' Every schedule below uses AgendamentorStatusId 4. The status row is added only when
        ' absent, since an earlier test or run may already have created it.
        Using con As New SqlConnection(cs), cmd As New SqlCommand("SELECT COUNT(*) FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4", con)
            con.Open()
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) VALUES (4, 'Agendado')"
                cmd.ExecuteNonQuery()
            End If
        End Using
        ' Each product gets a description with a full GUID, so the product id passed to the
        ' business layer selects only this call's schedules.
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES ('DGEG', @p0, 'G')", "DGEG " & Guid.NewGuid().ToString("N"))
        Dim installation = Insert("INSERT INTO PI_DGEG_InstallationType (Description) VALUES ('Gás')")
        ' Each Insert returns an identity that later rows use as a foreign key. The installation
        ' type leads to the nature, then the establishment. The entity type leads to the entity,
        ' then the establishment and the project. Project and establishment make the object; the
        ' product makes the checklist service type; object and checklist make the project service.
        Dim nature = Insert("INSERT INTO DormeVelMastNatureza (Description, ID_PI_DGEG_InstalltionType) VALUES ('Instalação de gás', @p0)", installation)
        Dim requestType = Insert("INSERT INTO PI_RequestType (Description) VALUES ('Periódica')")
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES ('E', 'Entity', '500100200', @p0, 0)", entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, PostalCode, Location, NaturezaId_DormeVelMastNatureza, InvoiceAddress, IsDeleted) " &
                                   "VALUES (@p0, 'Prédio', 'Rua Augusta 12', '1100-053', 'Lisboa', @p1, 0, 0)", entity, nature)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, ProjectCode, PIServiceTypeID, EntityId_PI_Entity, CreationDate, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) " &
                             "VALUES ('P', 'P', @p0, @p1, '2031-03-01', 0, 0, 0, 0)", product, entity)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, GoObjectType, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, 'Object', 'O', @p1, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, establishment)
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public, PIServiceTypeId) VALUES ('Checklist', 0, 0, 0, 0, @p0)", product)
        Dim service = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", obj, checklist)
        ' The product id is returned; the project id and the schedule adder go back through the
        ' ByRef parameters.
        projectId = project
        ' The lambda captures this call's object, project, service and request type, so every
        ' schedule it adds belongs to the same single project object and service.
        addSchedule = Function(scheduleDate As Date, status As Integer?, result As String)
                          ' The Code is "S" plus month and day, e.g. 3 June gives "S0603", which
                          ' the list test compares against.
                          Dim schedule = Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, StatusID_PI_StatusInformation, ID_PI_RequestType, Code, ScheduleDate, Is_AdHoc, RowNo, IsDeleted) " &
                                                "VALUES (@p0, @p1, @p2, 4, @p3, @p4, @p5, @p6, 0, 1, 0)", obj, project, service, status, requestType, "S" & scheduleDate.ToString("MMdd"), scheduleDate)
                          ' With a result, an execution dated one day after the schedule is added;
                          ' without one, the schedule stays unexecuted.
                          If result IsNot Nothing Then
                              Insert("INSERT INTO PI_ChecklistExecution (ProjectServiceID_DormeVelProjectServices, ProjectID_DormeVelProjectBasics, ServiceTypeID_DormeVelMastServiceType, AgendamentorId_DormeVelAgendamentor, InspectionDate, Result, IsArchive) " &
                                     "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 0)", service, project, checklist, schedule, scheduleDate.AddDays(1), result)
                          End If
                          Return schedule
                      End Function
        Return product
    End Function

    <Fact>
    Public Sub StatisticsDGEG_CountsEachMonthsInspectionsByTypeInstallationAndResult()
        Dim projectId As Integer
        Dim addSchedule As Func(Of Date, Integer?, String, Integer) = Nothing
        Dim product = NewProduct(projectId, addSchedule)
        ' March gets two status-10 schedules (one "A", one "F") and one cancelled "A". April gets
        ' one status-7 schedule with no execution.
        addSchedule(#3/10/2031 10:00#, 10, "A")
        addSchedule(#3/20/2031 10:00#, 10, "F")
        addSchedule(#3/15/2031 10:00#, BLStatusInformation.StatusInformation.ScheduleCancelled, "A")
        addSchedule(#4/5/2031 9:00#, 7, Nothing)
        addSchedule(#5/1/2031 9:00#, 7, Nothing) ' after the period

        Dim inspectionTypes, installationTypes As Integer
        ' The first argument True counts by schedule date. The period runs from March 2031 to
        ' April 2031. The last argument False leaves cancelled schedules out.
        Dim table = New BLStatisticsDGEG().GetStatisticsDGEG(True, 3, 2031, 4, 2031, inspectionTypes, installationTypes, product, 0, False, Nothing)
        Assert.Equal(1, inspectionTypes)
        Assert.Equal(1, installationTypes)
        ' Caption row, March, April, totals; columns Year, Month, Total, the type, the installation, A, P, F.
        Assert.Equal({"Periódica", "Gás"}, {CStr(table.Rows(0)(3)), CStr(table.Rows(0)(4))})
        ' cells(row) reads columns 2 to 7 of a row: Total, the type, the installation, A, P, F.
        Dim cells = Function(row As Integer) Enumerable.Range(2, 6).Select(Function(c) CStr(table.Rows(row)(c))).ToArray()
        Assert.Equal(4, table.Rows.Count)
        ' March without the cancelled one: two schedules, each counted in Total, type and
        ' installation, with one A, no P and one F.
        Assert.Equal({"2", "2", "2", "1", "0", "1"}, cells(1))
        ' April's schedule counts in Total, type and installation, but having no execution it adds
        ' to none of A, P or F.
        Assert.Equal({"1", "1", "1", "0", "0", "0"}, cells(2))
        ' Totals add March and April: 2 + 1 = 3, with one A and one F.
        Assert.Equal({"3", "3", "3", "1", "0", "1"}, cells(3))

        ' With cancelled inspections shown, the cancelled approved one counts in March.
        table = New BLStatisticsDGEG().GetStatisticsDGEG(True, 3, 2031, 4, 2031, inspectionTypes, installationTypes, product, 0, True, Nothing)
        ' Showing cancelled schedules adds the cancelled "A" to March: 3 in all, with two A.
        Assert.Equal({"3", "3", "3", "2", "0", "1"}, cells(1))

        ' By inspection date (the execution's, a day after the schedule) only executed schedules count.
        table = New BLStatisticsDGEG().GetStatisticsDGEG(False, 3, 2031, 4, 2031, inspectionTypes, installationTypes, product, 0, False, Nothing)
        ' By inspection date only executions count, on 11 and 21 March. April has none, so the
        ' table is caption, March and totals.
        Assert.Equal(3, table.Rows.Count)
        Assert.Equal({"2", "2", "2", "1", "0", "1"}, cells(1))
    End Sub

    <Fact>
    Public Sub ProjectScheduleList_FiltersPagesAndCountsTheProductsSchedules()
        Dim projectId As Integer
        Dim addSchedule As Func(Of Date, Integer?, String, Integer) = Nothing
        Dim product = NewProduct(projectId, addSchedule)
        ' Three June schedules fall in the period; only 2 June's has an execution, with result
        ' "A".
        Dim approved = addSchedule(#6/2/2031 10:00#, 10, "A")
        addSchedule(#6/3/2031 11:30#, 7, Nothing)
        addSchedule(#6/4/2031 12:00#, 7, Nothing)
        addSchedule(#7/1/2031 9:00#, 7, Nothing) ' after the period

        Dim count As Integer
        ' The third argument, 2, is the page size the asserts rely on. count receives the number
        ' of matching schedules before paging.
        Dim page = BLProjectsList.GetProjectScheduleList(0, 0, 2, count, String.Empty, #6/1/2031#, #6/30/2031#, 0, String.Empty, 0, False, True, String.Empty, String.Empty,
                                                         product, String.Empty, String.Empty, String.Empty, 0, 0, 0, String.Empty, True, String.Empty)
        ' The three June schedules match; the July one is after the period.
        Assert.Equal(3, count)
        ' Newest first, two to a page; the rows carry the project, the establishment and the latest execution.
        Assert.Equal({"S0604", "S0603"}, page.Select(Function(r) r.AgenCode).ToArray())
        Assert.Equal(projectId, page(0).dbProjectId.Value)
        ' RequerenteNome carries the establishment's name from NewProduct.
        Assert.Equal("Prédio", page(0).RequerenteNome)

        ' A grid filter string and the result filter narrow the same rows.
        page = BLProjectsList.GetProjectScheduleList(0, 0, 10, count, "AgenCode == ""S0603""", #6/1/2031#, #6/30/2031#, 0, String.Empty, 0, False, True, String.Empty, String.Empty,
                                                     product, String.Empty, String.Empty, String.Empty, 0, 0, 0, String.Empty, True, String.Empty)
        Assert.Equal(1, count)
        Assert.Equal(#6/3/2031 11:30#, page.Single().ScheduleDate.Value)
        ' The "A" result argument keeps only schedules whose execution has that result: the 2 June
        ' one.
        page = BLProjectsList.GetProjectScheduleList(0, 0, 10, count, String.Empty, #6/1/2031#, #6/30/2031#, 0, String.Empty, 0, False, True, "A", String.Empty,
                                                     product, String.Empty, String.Empty, String.Empty, 0, 0, 0, String.Empty, True, String.Empty)
        ' ScheduleID is a Long, so the Integer identity is converted before comparing.
        Assert.Equal(CLng(approved), page.Single().ScheduleID.Value)
        ' The same filters give 1 where the schedule count was 3, since all three June schedules
        ' share NewProduct's single project.
        Assert.Equal(1, BLProjectsList.GetProjectsCount(0, String.Empty, #6/1/2031#, #6/30/2031#, 0, String.Empty, 0, False, True, String.Empty, String.Empty,
                                                        product, String.Empty, String.Empty, String.Empty, 0, 0, 0, String.Empty, True, String.Empty))
    End Sub

End Class
