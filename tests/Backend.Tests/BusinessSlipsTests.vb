Imports BralaVex
Imports IxteVex
Imports PI.Logging
Imports Xunit

''' <summary>
''' Slips of the business layer that gave a wrong result or a crash at run time, through the data
''' layer and the SQL Server stand-in (DatabaseFixture).
''' </summary>
<Collection("Database")>
Public Class BusinessSlipsTests

    ''' <summary>
    ''' xUnit passes in the shared "Database" collection fixture. Asking for it makes sure the
    ''' database exists before these tests run.
    ''' </summary>
    Public Sub New(database As DatabaseFixture)
    End Sub

    <Fact>
    Public Sub EmployeeBalance_OfAnInspectorWithoutTransactionsIsZero()
        Dim employeeId As Integer
        Using db As New BrareVio
            Dim row As New DormeVelEmployeeBasic With {.EmployeeName = "Inspector without charges", .EmailId = "nocharges@localhost"}
            db.DormeVelEmployeeBasics.InsertOnSubmit(row)
            db.SubmitChanges()
            employeeId = row.EmployeeId
        End Using

        ' The employee has no PI_Transaction rows at all, so the balance is worked out from an
        ' empty set.
        Dim amounts As BLCurrentAccountAmounts = New BLTransaction().GetEmployeeBalanceValue(employeeId, "")

        ' Reading .Value on an unset nullable throws, so this line also fails if the total comes
        ' back as Nothing instead of 0.
        Assert.Equal(0D, amounts.BalanceTotalAmount.Value)
    End Sub

    <Fact>
    Public Sub ClientData_OfAClientWithoutTheApiIntegrationFlagKeepsItUnset()
        Dim clientId As Integer
        Using db As New BrareVio
            Dim client As New DormeVelClientBasic With {.ClientName = "Client without API flag"}
            db.DormeVelClientBasics.InsertOnSubmit(client)
            db.SubmitChanges()
            clientId = client.ClientID
        End Using

        Dim data As BLClients = New BLClients().GetDataByClientid(clientId)

        Assert.Equal("Client without API flag", data.dbClientName)
        ' The flag was never set on the inserted row. It must stay Nothing rather than be turned
        ' into False.
        Assert.Null(data.dbAPIIntegrationRequired)
    End Sub

    <Fact>
    Public Sub AuditLog_InsertLoggingLeavesARow()
        ' A GUID in the title makes it unique, so the lookup below finds exactly this row even if
        ' rows from earlier runs are in the table.
        Dim action As String = "Audit " & Guid.NewGuid().ToString("N")

        ' The first argument, 7, is checked as the row's EventID. The action and the details
        ' become the row's Title and Message.
        BLLogging.InsertLogging(7, New Date(2024, 3, 1, 10, 0, 0), BLLogging.DeviceType.Browser, action, "details")

        Using db As New BrareVio
            ' Single throws if no row matches or if more than one does, so it checks that exactly
            ' one row was written.
            Dim row As Log = db.Logs.Single(Function(a) a.Title = action)
            Assert.Equal(7, row.EventID)
            Assert.Equal("details", row.Message)
        End Using
    End Sub


    <Fact>
    Public Sub Paging_OfCountiesDistrictsAndEmployeeAddresses_GivesOnePageAfterAnother()
        ' The first 8 hex characters of a new GUID prefix every description. Filtering on this
        ' prefix then sees only this run's rows.
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The employee id returned here is passed as @p1, the EmployeeId, to each of the four
        ' address rows below.
        Dim employee = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico, IncludeNotification, IsActive) VALUES ('Morador', 'morador@localhost', 0, 0, 0, 1)")
        For Each letter In {"A", "B", "C", "D"}
            Insert("INSERT INTO PI_County (Description, CreationDate, CreatorUserId) VALUES (@p0, GETDATE(), 1)", c & letter)
            Insert("INSERT INTO PI_District (Description, CreationDate, CreatorUserId) VALUES (@p0, GETDATE(), 1)", c & letter)
            ' Localidade, Conselho and Distrito all get the same prefixed text, so each employee
            ' address also sorts A to D.
            Insert("INSERT INTO DormeVelEmployeeAddress (EmployeeId, Localidade, Conselho, Distrito, CodigoPostal) VALUES (@p1, @p0, @p0, @p0, '4000-001')", c & letter, employee)
        Next
        Dim count As Integer

        ' Page index 1 (0-based) with size 2 over the four matches sorted A, B, C, D skips A and B
        ' and leaves C and D.
        Assert.Equal({c & "C", c & "D"}, New BLCounty().GetPagingCounty(1, 2, count, c, "dbDescription ASC").Select(Function(a) a.dbDescription))
        Assert.Equal({c & "C", c & "D"}, New BLDistrict().GetPagingDistrict(1, 2, count, c, "dbDescription ASC").Select(Function(a) a.dbDescription))
        ' The filter is empty, so other tests' employee addresses are counted too. Page 1 of size
        ' 2 is full because this test alone added four rows.
        Assert.Equal(2, New BLEmployeeAddress().GetEmployeeAddress(1, 2, count, String.Empty).Count)
        ' The count covers the whole table, so it is at least this test's four addresses and may
        ' be more.
        Assert.True(count >= 4)
    End Sub

    <Fact>
    Public Sub EstablishmentByProject_IsTheEstablishmentOfTheProjectsObject()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The establishment is reached through a chain: entity type, entity, establishment. The
        ' project object then ties the project to the establishment.
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p0, @p1, 0)", c, entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, InvoiceAddress, IsDeleted) VALUES (@p0, @p1, 0, 0)", entity, "Site " & c)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, 0, 0, 0, 0)", c)
        Insert("INSERT INTO DormeVelProjectObjects (ProjectId, GoObjectType, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
               "VALUES (@p0, 'O', @p1, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, establishment)

        ' Single also checks that exactly one establishment comes back for the project.
        Assert.Equal("Site " & c, New BLEstablishment().GetEstablishmentByProjectID(project).Single().dbNameofEstablishment)
    End Sub

    <Fact>
    Public Sub EstablishmentDelete_RefusedByTheDatabase_FailsWithItsError()
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, IsDeleted) VALUES ('Sede', 'Sede', @p0, 0)", entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, InvoiceAddress, IsDeleted) VALUES (@p0, 'Sede', 0, 0)", entity)
        ' This employee refers to the establishment through ID_PI_Establishment. That reference is
        ' what makes the database refuse the delete.
        Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico, ID_PI_Establishment) VALUES ('Residente', 'residente@localhost', 0, 0, @p0)", establishment)

        ' The exception is caught by hand instead of with Assert.Throws, so an exception of any
        ' type counts as the refusal.
        Dim refused As Exception = Nothing
        Try
            Dim deletedId = New BLEstablishment().DeleteEstablishment(establishment)
        Catch ex As Exception
            refused = ex
        End Try

        Assert.NotNull(refused)
        ' After the failed delete, the establishment row must still be in the table.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM PI_Establishment WHERE ID = @p0", establishment)))
    End Sub

    <Fact>
    Public Sub ProjectDocument_InsertedWithAnObjectLink_LinksThatObject()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, 0, 0, 0, 0)", c)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project)
        Dim messageKey As String = String.Empty

        ' The document has no establishment and one link to the object. messageKey is passed ByRef
        ' and reports the outcome.
        Dim documentId = BLProjectDocuments.InsertAllProjectDocumentData(New BLProjectDocuments With {.dbProjectId = project, .dbDescription = "Planta " & c, .dbEstablishmentId_PI_Establishment = Nothing},
                                                                         New List(Of BLProjectObjectDocuments) From {New BLProjectObjectDocuments With {.dbProjectObjectId = obj}}, messageKey)

        Assert.Equal("Added", messageKey)
        ' The link row under the new document id must point at the object given in the list.
        Assert.Equal(obj, CInt(Scalar("SELECT ProjectObjectId FROM DormeVelProjectObjectDocuments WHERE ProjectDocumentId = @p0", documentId)))
    End Sub

    <Fact>
    Public Sub ScheduleSlots_AskedAfterTheWorkingDay_StartOnTheNextDay()
        ' The INSERT runs only when the setup table is empty, so there is a single row for the
        ' UPDATE to set. That row gives working hours of 08:00 to 17:00 with lunch from 12:00 to
        ' 13:00.
        Insert("INSERT INTO DormeVelMastSetup (ReportTollerance) SELECT 15 WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup)")
        Scalar("UPDATE DormeVelMastSetup SET StartTime = '2000-01-01 08:00', EndTime = '2000-01-01 17:00', LunchStartTime = '2000-01-01 12:00', LunchEndTime = '2000-01-01 13:00'")
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico livre', 'livre@localhost', 0, 1)")

        ' Monday 18:00, after the 17:00 end: two hours of work go to Tuesday morning.
        Dim slot = BLAgendamentorSchedule.getStartDate(technician, New Date(2030, 1, 7, 18, 0, 0), 2).Single()

        ' Two hours starting at 08:00 end at 10:00, before lunch, so a single slot on the next
        ' morning is enough.
        Assert.Equal(New Date(2030, 1, 8, 8, 0, 0), slot.dbStartTime.Value)
        Assert.Equal(New Date(2030, 1, 8, 10, 0, 0), slot.dbEndTime.Value)
    End Sub

    <Fact>
    Public Sub PushNotification_OfACancelledSchedule_UsesTheCancellationText()
        ' The label is added only if it is missing, so running this again adds no duplicate
        ' translation.
        Scalar("INSERT INTO Translations (LabelKey, LabelText, UI_Type, ID_Languages, ID_Verticals) SELECT 'lblNotifyScheduleUpdate', 'Agenda alterada', 'LBL', 0, 0 WHERE NOT EXISTS (SELECT 1 FROM Translations WHERE LabelKey = 'lblNotifyScheduleUpdate')")
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico avisado', 'avisado@localhost', 0, 1)")

        ' The call must report success for the new technician. The notification row it writes is
        ' read back below.
        Assert.True(New BLNotifications().PushNotification(0, technician, 1, "SCRM", ""))

        ' Only the start of the message is checked, so whatever text follows it does not matter.
        Assert.StartsWith("Cancelada agenda Detalhes", CStr(Scalar("SELECT Message FROM PI_Notifications WHERE EmployeeId = @p0", technician)))
    End Sub

    <Fact>
    Public Sub FilteredClients_WithoutAFilterCondition_ReturnsOnlyTheAskedPage()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        For Each suffix In {"A", "B", "C"}
            ' Three clients share the prefix and differ only in their last letter, A, B or C.
            Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", "Paged " & c & " " & suffix)
        Next
        Dim recordCount As Integer

        ' Search on the client name, page 1 (0-based) of size 2; clients are ordered by name.
        Dim page = New BLClients().FilteredClients(False, True, False, False, False, False, False, 0, 0, 0, c, 1, 2, recordCount, "")

        ' recordCount counts all three matches, not only the ones on the page.
        Assert.Equal(3, recordCount)
        ' Page 1 of size 2 over A, B, C sorted by name leaves only C.
        Assert.Equal({"Paged " & c & " C"}, page.Select(Function(a) a.dbClientName).ToArray())
    End Sub

    <Fact>
    Public Sub InspectionMassUpdate_OfOnlyTheDate_KeepsTheReinspectionFlag()
        ' The schedule is marked as a reinspection ('R') first, so there is a value that the
        ' update must not overwrite.
        Dim schedule = NewScheduleWithoutProduct(Guid.NewGuid().ToString("N").Substring(0, 8))
        Scalar("UPDATE DormeVelAgendamentor SET InspectionType = 'R' WHERE AgendamentorId = @p0", schedule)

        ' Only the date is given; Reinspection is left unset.
        Assert.True(New BLMassUpdate().InspectionMassUpdate(New List(Of BLMassUpdate) From {New BLMassUpdate With {.AgendamentorId = schedule, .ScheduleDate = Date.Today.AddDays(3)}}))

        Assert.Equal("R", CStr(Scalar("SELECT InspectionType FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        ' .Date drops any time part before the date is compared with three days from today.
        Assert.Equal(Date.Today.AddDays(3), CDate(Scalar("SELECT ScheduleDate FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)).Date)
    End Sub

    ''' <summary>
    ''' Builds an object of type "O" tied to one establishment. Every optional id is Nothing.
    ''' </summary>
    Private Shared Function EstablishmentItem(project As Integer, establishment As Integer, name As String) As BLProjectObjects
        Return New BLProjectObjects With {.dbProjectId = project, .dbObjectName = name, .dbEstablishmentId = establishment, .dbGoObjectType = "O",
                                          .dbParentId = Nothing, .dbCountryId = Nothing, .dbNaturezaId = Nothing, .dbTypologiaId = Nothing, .dbRelatorioTypeId = Nothing}
    End Function

    <Fact>
    Public Sub ProjectObjectsEstablishment_ABatchWithOneExistingObject_InsertsTheNewOnesEachWithItsOwnCode()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Status 3 is added only if it is missing. Inserting project objects needs it to be there.
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 3, 'ObjectCreated' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 3)")
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p0, @p1, 0)", c, entityType)
        ' ToArray runs the three inserts once, right here. Without it, each read of sites would
        ' run the deferred Select again and insert new establishments.
        Dim sites = {"A", "B", "C"}.Select(Function(n) Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, InvoiceAddress, IsDeleted) VALUES (@p0, @p1, 0, 0)", entity, n & " " & c)).ToArray()
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, StartDate, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, '2024-01-01', 0, 0, 0, 0)", c)
        ' The object for site A already exists with code c-01 before the batch is sent.
        Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, GoObjectType, EstablishmentID, Code, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
               "VALUES (@p0, @p1, 'O', @p2, @p3, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, "A " & c, sites(0), c & "-01")

        ' The batch repeats site A next to B and C.
        BLProjectObjects.InsertProjectObjectsEstablishment(New List(Of BLProjectObjects) From {EstablishmentItem(project, sites(0), "A " & c), EstablishmentItem(project, sites(1), "B " & c), EstablishmentItem(project, sites(2), "C " & c)})

        Using db As New BrareVio
            ' ToList brings the codes into memory before sorting. The expected three codes show
            ' that A was not inserted again, and that B and C got -02 and -03.
            Dim codes = db.DormeVelProjectObjects.Where(Function(a) a.ProjectId = project).Select(Function(a) a.Code).ToList().OrderBy(Function(a) a).ToList()
            Assert.Equal({c & "-01", c & "-02", c & "-03"}, codes)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectObjects_TwoForOneProjectInOneCall_GetDistinctRowNo()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 3, 'ObjectCreated' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 3)")
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, 0, 0, 0, 0)", c)
        ' Both items are of type "GO" in the same project, and every optional id is Nothing.
        Dim items = {"G1", "G2"}.Select(Function(name) New BLProjectObjects With {.dbProjectId = project, .dbObjectName = name, .dbGoObjectType = "GO", .dbParentId = Nothing, .dbCountryId = Nothing,
                                                                                 .dbNaturezaId = Nothing, .dbTypologiaId = Nothing, .dbRelatorioTypeId = Nothing, .dbEstablishmentId = Nothing}).ToList()

        ' An empty attribute list is passed, so only the two objects are inserted.
        BLProjectObjects.InsertProjectObjects(items, New List(Of BLProjectObjectAttributes))

        ' G2 gets -02, so the second object in the call was numbered after the first rather than
        ' both getting the same code.
        Assert.Equal(c & "-02", CStr(Scalar("SELECT Code FROM DormeVelProjectObjects WHERE ProjectId = @p0 AND ObjectName = 'G2'", project)))
    End Sub

    <Fact>
    Public Sub TreeviewOfAProjectDocument_CarriesTheDocumentId()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, 0, 0, 0, 0)", c)
        Dim document = Insert("INSERT INTO DormeVelProjectDocuments (ProjectId, Description) VALUES (@p0, @p1)", project, "Planta " & c)
        ' If the new document happened to get the same id as the project, the assertion could not
        ' tell the two apart. A second document is added to get an id that differs.
        If document = project Then document = Insert("INSERT INTO DormeVelProjectDocuments (ProjectId, Description) VALUES (@p0, @p1)", project, "Planta 2 " & c)

        Dim entry = BLProjectDocuments.GetValueForLoadingTreeview(document, project).Single()

        Assert.Equal(document, entry.dbProjectDocumentId)
    End Sub

    <Fact>
    Public Sub InsertAllProjectServices_ReturnsTheNewServiceId()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Statuses 3 and 5 are each added only if they are missing, using the same query with a
        ' different parameter.
        For Each status In {3, 5}
            Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT @p0, 'Estado' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = @p0)", status)
        Next
        Dim service = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES (@p0, 0, 0, 0, 0)", "Servico " & c)
        ' The schedule helper creates a project object, and its id is read back from the schedule
        ' row.
        Dim obj = CInt(Scalar("SELECT ProjectObjectId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", NewScheduleWithoutProduct(c)))

        Dim id = BLProjectServices.InsertAllProjectServices(New List(Of BLProjectServices) From {New BLProjectServices With {.dbProjectObjectId = obj, .dbServiceId = service, .dbCarga = 1}})

        ' The id returned must be the id of the service row actually saved for that object.
        Assert.Equal(CLng(Scalar("SELECT ProjectServiceId FROM DormeVelProjectServices WHERE ProjectObjectId = @p0", obj)), id)
    End Sub

    <Fact>
    Public Sub SaveUserEquipment_New_ReturnsTheNewId()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim user = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico equipado', 'equipado@localhost', 0, 1)")
        ' An equipment type and one serial number under it are created. The serial's number and
        ' model are both the run prefix.
        Dim type = Insert("INSERT INTO DormeVelEquipmentType (EquipmentTypeCode, EquipmentDescription) VALUES ('MAN', 'Manometro')")
        Dim serial = Insert("INSERT INTO DormeVelEquipmentSerialNumbers (EquipmentTypeId, SerialNumber, Modelo, ValidFrom) VALUES (@p0, @p1, @p1, GETDATE())", type, c)

        Dim id = New IxteVex.UserEquipments().SaveORUpdateUserEqipment(New IxteVex.UserEquipments With {.dbEmployeeId_DormeVelEmployeeBasics = user, .dbID_DormeVelEquipmentSerialNumbers = serial, .dbCreateUserId = 1})

        ' The id returned must match the PI_UserEquipments row written for that serial.
        Assert.Equal(CInt(Scalar("SELECT ID FROM PI_UserEquipments WHERE ID_DormeVelEquipmentSerialNumbers = @p0", serial)), id)
    End Sub

    ''' <summary>A schedule (dated now) of a new project created now whose product (PIServiceTypeID) is not set.</summary>
    Private Shared Function NewScheduleWithoutProduct(code As String) As Integer
        ' Status 4 is added only if it is missing. The schedule row below uses status 4.
        Scalar("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT 4, 'Agendado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4)")
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, CreationDate, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, GETDATE(), 0, 0, 0, 0)", code)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project)
        ' PIServiceTypeID is not in the column list, so the new schedule has no product. The id
        ' returned is the schedule's id.
        Return Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, AgendamentorStatusId, Code, ScheduleDate, Is_AdHoc, RowNo, IsDeleted) VALUES (@p0, @p1, 4, @p2, GETDATE(), 0, 1, 0)", obj, project, code)
    End Function

    <Fact>
    Public Sub Transaction_FromAnUnregisteredDevice_HasNoCreatingDevice()
        Dim employee = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Conta corrente', 'contacorrente@localhost', 0, 1)")
        ' Transaction type Q1 has sign -1 and is added only once across runs.
        Scalar("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId) SELECT 'Q1', 'Sem aparelho', -1, 1 WHERE NOT EXISTS (SELECT 1 FROM PI_TransactionType WHERE Code = 'Q1')")
        Dim messageKey As String = Nothing

        ' A DeviceUDID built from a new GUID cannot match any registered device.
        Dim id = New BLTransaction().SaveOrUpdateTransacrions(New BLTransaction With {.dbCode = "Q1", .dbEmployeeId_ch_tblemployeebasics = employee, .dbTransactionValue = 10D,
                                                              .dbCreatedUserId = 1, .DeviceUDID = "unregistered-" & Guid.NewGuid().ToString("N")}, messageKey)

        Assert.Equal("Added", messageKey)
        ' CreatedDeviceId must stay NULL instead of being filled with some other device.
        Assert.Equal(DBNull.Value, Scalar("SELECT CreatedDeviceId FROM PI_Transaction WHERE ID = @p0", id))
    End Sub

    <Fact>
    Public Sub Transaction_OfAScheduleWhoseProjectHasNoProduct_IsNumberedAndSaved()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim docKey As String = Nothing
        ' The document type is "T" plus six upper-cased GUID characters, so this run gets its own
        ' numbering. The returned id is used on the next lines.
        Dim numbering = New BLDocNoManager().SaveDocNoManager(New BLDocNoManager With {.dbDocumentType = "T" & c.Substring(0, 6).ToUpper(), .dbPrefix = "FT", .dbSuffix = "/A", .dbStartNo = 0, .dbRunningNumber = 0,
                                                                                       .dbActive = True, .dbCreatedUserId = 1, .dbDocumentYear = Date.Today.Year, .dbPrefixYear = "ISD"}, docKey)
        Scalar("INSERT INTO PI_TransactionType (Code, Description, AccountSign, CreatedUserId) SELECT 'Q2', 'Sem produto', -1, 1 WHERE NOT EXISTS (SELECT 1 FROM PI_TransactionType WHERE Code = 'Q2')")
        ' Links transaction type Q2 to that numbering, so saving a Q2 transaction has to take its
        ' next number.
        Scalar("UPDATE PI_TransactionType SET ID_DocNoManager = @p0 WHERE Code = 'Q2'", numbering)
        Dim employee = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Conta corrente', 'contacorrente@localhost', 0, 1)")
        Dim messageKey As String = Nothing

        ' The schedule's project has no product. The save must still go through and number the
        ' transaction.
        Dim id = New BLTransaction().SaveOrUpdateTransacrions(New BLTransaction With {.dbCode = "Q2", .dbEmployeeId_ch_tblemployeebasics = employee, .dbTransactionValue = 10D,
                                                              .dbCreatedUserId = 1, .dbAgendamentorId_DormeVelAgendamentor = NewScheduleWithoutProduct(c)}, messageKey)

        Assert.Equal("Added", messageKey)
        ' The saved row must carry a document number that is not empty.
        Assert.False(String.IsNullOrEmpty(CStr(Scalar("SELECT DocumentNumber FROM PI_Transaction WHERE ID = @p0", id))))
    End Sub

    ''' <summary>A booking of the technician on the day, between the hours given, of a new project's object and checklist (those three ids).</summary>
    Private Shared Function ScheduleDay(technician As Integer, day As Date, fromHour As Double, toHour As Double) As DormeVelAgendamentor
        ' Sets the same single setup row and working hours as the other schedule tests, so this
        ' helper works when called on its own.
        Scalar("INSERT INTO DormeVelMastSetup (ReportTollerance) SELECT 15 WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup)")
        Scalar("UPDATE DormeVelMastSetup SET StartTime = '2000-01-01 08:00', EndTime = '2000-01-01 17:00', LunchStartTime = '2000-01-01 12:00', LunchEndTime = '2000-01-01 13:00'")
        Dim agenda = NewScheduleWithoutProduct("Gap")
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES ('Gap', 0, 0, 0, 0)")
        ' INSERT ... SELECT copies the schedule's ProjectObjectId into the new project service, so
        ' both refer to the same object.
        Dim service = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) SELECT ProjectObjectId, @p1, 0, 0 FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", agenda, checklist)
        Scalar("UPDATE DormeVelAgendamentor SET TechnicoId = @p1, ProjectServiceId = @p2 WHERE AgendamentorId = @p0", agenda, technician, service)
        ' Fractional hours become minutes here: AddHours(9.5) gives 09:30.
        Scalar("INSERT INTO DormeVelAgendamentorTimings (AgendamentorId, ScheduleDate, StartTime, EndTime) VALUES (@p0, @p1, @p2, @p3)", agenda, day, day.AddHours(fromHour), day.AddHours(toHour))
        Using db As New BrareVio
            ' The row is loaded after the timing insert and returned once the context is closed.
            ' Callers read only its id columns.
            Return db.DormeVelAgendamentors.Single(Function(a) a.AgendamentorId = agenda)
        End Using
    End Function

    <Fact>
    Public Sub ScheduleSlots_InAGapOfOneAndAHalfHours_EndWhenTheBookingStarts()
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico ocupado', 'ocupado@localhost', 0, 1)")
        ' Monday 2030-01-14: a booking from 09:30 to 11:00 leaves 1.5 hours free from 08:00.
        ScheduleDay(technician, New Date(2030, 1, 14), 9.5, 11)

        ' 1.75 hours are asked for, but only 1.5 are free before the booking. The first slot runs
        ' from 08:00 to 09:30, and only that first slot is checked.
        Dim slots = BLAgendamentorSchedule.getStartDate(technician, New Date(2030, 1, 14, 8, 0, 0), 1.75)

        Assert.Equal(New Date(2030, 1, 14, 8, 0, 0), slots(0).dbStartTime.Value)
        Assert.Equal(New Date(2030, 1, 14, 9, 30, 0), slots(0).dbEndTime.Value)
    End Sub

    <Fact>
    Public Sub ScheduleSlotsPaging_ClashingWithTheItemsBooking_ReturnThatBooking()
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico do item', 'item@localhost', 0, 1)")
        ' Monday 2030-01-21: the item is already booked 09:00 to 11:00.
        Dim booked = ScheduleDay(technician, New Date(2030, 1, 21), 9, 11)
        ' count, exists and otherTechnician are all passed ByRef and filled in by the paging call.
        Dim count As Integer, exists As Boolean, otherTechnician As Boolean

        ' A new agenda of 2 hours from 08:00 (08:00 to 10:00) clashes with it.
        Dim slots = BLAgendamentorSchedule.getStartDatePaging(0, technician, New Date(2030, 1, 21, 8, 0, 0), 2, 0, 10, count, Nothing, booked.ProjectId, booked.ProjectObjectId, booked.ProjectServiceId, exists, False, otherTechnician)

        ' exists reports the clash with the item's own booking.
        Assert.True(exists)
        ' Instead of a free slot, the single result is the existing booking from 09:00 to 11:00.
        Assert.Equal(New Date(2030, 1, 21, 9, 0, 0), slots.Single().dbStartTime.Value)
        Assert.Equal(New Date(2030, 1, 21, 11, 0, 0), slots.Single().dbEndTime.Value)
    End Sub

    <Fact>
    Public Sub ScheduleSlotsPaging_ClashingWithAnotherTechniciansBookingOfTheItem_SayItExists()
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico da tarde', 'tarde@localhost', 0, 1)")
        Dim other = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Outro tecnico', 'outro@localhost', 0, 1)")
        ' Monday 2030-01-28: the technician is busy 15:00 to 16:00 elsewhere; the other one has the item 09:00 to 11:00.
        ScheduleDay(technician, New Date(2030, 1, 28), 15, 16)
        ' The other technician holds the item from 09:00 to 11:00. The first technician's own
        ' booking, 15:00 to 16:00, does not touch the asked slot.
        Dim booked = ScheduleDay(other, New Date(2030, 1, 28), 9, 11)
        Dim count As Integer, exists As Boolean, otherTechnician As Boolean

        ' The new agenda's slot 08:00 to 10:00 ends inside the other technician's booking.
        BLAgendamentorSchedule.getStartDatePaging(0, technician, New Date(2030, 1, 28, 8, 0, 0), 2, 0, 10, count, Nothing, booked.ProjectId, booked.ProjectObjectId, booked.ProjectServiceId, exists, False, otherTechnician)

        ' otherTechnician is set because the item's clashing booking belongs to someone else.
        Assert.True(otherTechnician)
    End Sub

    <Fact>
    Public Sub ScheduleSlots_AskedAtTenOnADayBookedFromTwo_StartAtTen()
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico das duas', 'duas@localhost', 0, 1)")
        ' Monday 2030-02-04: the only booking is 14:00 to 15:00.
        ScheduleDay(technician, New Date(2030, 2, 4), 14, 15)

        ' One hour from 10:00 ends at 11:00. That is before lunch and before the 14:00 booking, so
        ' the slot starts at the asked time.
        Dim slots = BLAgendamentorSchedule.getStartDate(technician, New Date(2030, 2, 4, 10, 0, 0), 1)

        Assert.Equal(New Date(2030, 2, 4, 10, 0, 0), slots(0).dbStartTime.Value)
    End Sub

    <Fact>
    Public Sub SaveAgendamentor_ReturnsTrue()
        Dim agenda = NewScheduleWithoutProduct("Save")
        ' A single one-hour slot, from 09:00 to 10:00, is saved for the new schedule.
        Dim slot As New BLAgendamentorSchedule With {.dbStartTime = New Date(2030, 2, 5, 9, 0, 0), .dbEndTime = New Date(2030, 2, 5, 10, 0, 0)}

        Assert.True(BLAgendamentorSchedule.SaveAgendamentor(New List(Of BLAgendamentorSchedule) From {slot}, agenda, Nothing, 1))
    End Sub

    <Fact>
    Public Sub ScheduleTimeUpdate_OfAnAgendaOnTwoDays_KeepsTheLastTimingOnItsDay()
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico de dois dias', 'doisdias@localhost', 0, 1)")
        ' Monday 2030-02-11 09:00 to 11:00 and Tuesday 2030-02-12 09:00 to 11:00.
        Dim agenda = ScheduleDay(technician, New Date(2030, 2, 11), 9, 11).AgendamentorId
        ' A second timing for the same schedule falls on the next day.
        Dim tuesday = Insert("INSERT INTO DormeVelAgendamentorTimings (AgendamentorId, ScheduleDate, StartTime, EndTime) VALUES (@p0, '2030-02-12', '2030-02-12 09:00', '2030-02-12 11:00')", agenda)

        ' The new span runs from 08:00 on the first day to 12:00 on the second.
        Call New BLAgendamentor().UpdateScheduleTime(agenda, New Date(2030, 2, 11, 8, 0, 0), New Date(2030, 2, 12, 12, 0, 0))

        ' The second day's timing row must keep its own day and not be moved onto the first day.
        Assert.Equal(New Date(2030, 2, 12), CDate(Scalar("SELECT ScheduleDate FROM DormeVelAgendamentorTimings WHERE AgendamentorTimingsId = @p0", tuesday)).Date)
    End Sub

    <Fact>
    Public Sub ApprovedInspectionsPaging_WithAFilter_CountsWhatPassesIt()
        ' count starts at -1, so the check of 0 below proves the method wrote it.
        Dim count As Integer = -1

        Dim rows = New BLCertificateGeneration().GetInspectionApprovedListSort(0, 10, count, "dbChecklistExecutionID > 0", New Date(2030, 1, 1), New Date(2030, 1, 31), Nothing, 0, 3, "I", Nothing, Nothing, 0, 0)

        ' No rows come back, so the count must be 0. The check is that the count follows the
        ' filtered rows.
        Assert.Empty(rows)
        Assert.Equal(0, count)
    End Sub

End Class
