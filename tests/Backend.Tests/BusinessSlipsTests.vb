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

        Dim amounts As BLCurrentAccountAmounts = New BLTransaction().GetEmployeeBalanceValue(employeeId, "")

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
        Assert.Null(data.dbAPIIntegrationRequired)
    End Sub

    <Fact>
    Public Sub AuditLog_InsertLoggingLeavesARow()
        Dim action As String = "Audit " & Guid.NewGuid().ToString("N")

        BLLogging.InsertLogging(7, New Date(2024, 3, 1, 10, 0, 0), BLLogging.DeviceType.Browser, action, "details")

        Using db As New BrareVio
            Dim row As Log = db.Logs.Single(Function(a) a.Title = action)
            Assert.Equal(7, row.EventID)
            Assert.Equal("details", row.Message)
        End Using
    End Sub


    <Fact>
    Public Sub Paging_OfCountiesDistrictsAndEmployeeAddresses_GivesOnePageAfterAnother()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim employee = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico, IncludeNotification, IsActive) VALUES ('Morador', 'morador@localhost', 0, 0, 0, 1)")
        For Each letter In {"A", "B", "C", "D"}
            Insert("INSERT INTO PI_County (Description, CreationDate, CreatorUserId) VALUES (@p0, GETDATE(), 1)", c & letter)
            Insert("INSERT INTO PI_District (Description, CreationDate, CreatorUserId) VALUES (@p0, GETDATE(), 1)", c & letter)
            Insert("INSERT INTO DormeVelEmployeeAddress (EmployeeId, Localidade, Conselho, Distrito, CodigoPostal) VALUES (@p1, @p0, @p0, @p0, '4000-001')", c & letter, employee)
        Next
        Dim count As Integer

        Assert.Equal({c & "C", c & "D"}, New BLCounty().GetPagingCounty(1, 2, count, c, "dbDescription ASC").Select(Function(a) a.dbDescription))
        Assert.Equal({c & "C", c & "D"}, New BLDistrict().GetPagingDistrict(1, 2, count, c, "dbDescription ASC").Select(Function(a) a.dbDescription))
        Assert.Equal(2, New BLEmployeeAddress().GetEmployeeAddress(1, 2, count, String.Empty).Count)
        Assert.True(count >= 4)
    End Sub

    <Fact>
    Public Sub EstablishmentByProject_IsTheEstablishmentOfTheProjectsObject()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p0, @p1, 0)", c, entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, InvoiceAddress, IsDeleted) VALUES (@p0, @p1, 0, 0)", entity, "Site " & c)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, 0, 0, 0, 0)", c)
        Insert("INSERT INTO DormeVelProjectObjects (ProjectId, GoObjectType, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
               "VALUES (@p0, 'O', @p1, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, establishment)

        Assert.Equal("Site " & c, New BLEstablishment().GetEstablishmentByProjectID(project).Single().dbNameofEstablishment)
    End Sub

    <Fact>
    Public Sub EstablishmentDelete_RefusedByTheDatabase_FailsWithItsError()
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, IsDeleted) VALUES ('Sede', 'Sede', @p0, 0)", entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, InvoiceAddress, IsDeleted) VALUES (@p0, 'Sede', 0, 0)", entity)
        Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico, ID_PI_Establishment) VALUES ('Residente', 'residente@localhost', 0, 0, @p0)", establishment)

        Dim refused As Exception = Nothing
        Try
            Dim deletedId = New BLEstablishment().DeleteEstablishment(establishment)
        Catch ex As Exception
            refused = ex
        End Try

        Assert.NotNull(refused)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM PI_Establishment WHERE ID = @p0", establishment)))
    End Sub

    <Fact>
    Public Sub ProjectDocument_InsertedWithAnObjectLink_LinksThatObject()
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, 0, 0, 0, 0)", c)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project)
        Dim messageKey As String = String.Empty

        Dim documentId = BLProjectDocuments.InsertAllProjectDocumentData(New BLProjectDocuments With {.dbProjectId = project, .dbDescription = "Planta " & c, .dbEstablishmentId_PI_Establishment = Nothing},
                                                                         New List(Of BLProjectObjectDocuments) From {New BLProjectObjectDocuments With {.dbProjectObjectId = obj}}, messageKey)

        Assert.Equal("Added", messageKey)
        Assert.Equal(obj, CInt(Scalar("SELECT ProjectObjectId FROM DormeVelProjectObjectDocuments WHERE ProjectDocumentId = @p0", documentId)))
    End Sub

    <Fact>
    Public Sub ScheduleSlots_AskedAfterTheWorkingDay_StartOnTheNextDay()
        Insert("INSERT INTO DormeVelMastSetup (ReportTollerance) SELECT 15 WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup)")
        Scalar("UPDATE DormeVelMastSetup SET StartTime = '2000-01-01 08:00', EndTime = '2000-01-01 17:00', LunchStartTime = '2000-01-01 12:00', LunchEndTime = '2000-01-01 13:00'")
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico livre', 'livre@localhost', 0, 1)")

        ' Monday 18:00, after the 17:00 end: two hours of work go to Tuesday morning.
        Dim slot = BLAgendamentorSchedule.getStartDate(technician, New Date(2030, 1, 7, 18, 0, 0), 2).Single()

        Assert.Equal(New Date(2030, 1, 8, 8, 0, 0), slot.dbStartTime.Value)
        Assert.Equal(New Date(2030, 1, 8, 10, 0, 0), slot.dbEndTime.Value)
    End Sub

    <Fact>
    Public Sub PushNotification_OfACancelledSchedule_UsesTheCancellationText()
        Scalar("INSERT INTO Translations (LabelKey, LabelText, UI_Type, ID_Languages, ID_Verticals) SELECT 'lblNotifyScheduleUpdate', 'Agenda alterada', 'LBL', 0, 0 WHERE NOT EXISTS (SELECT 1 FROM Translations WHERE LabelKey = 'lblNotifyScheduleUpdate')")
        Dim technician = Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, EmailId, RelGestAccess, IsTecnico) VALUES ('Tecnico avisado', 'avisado@localhost', 0, 1)")

        Assert.True(New BLNotifications().PushNotification(0, technician, 1, "SCRM", ""))

        Assert.StartsWith("Cancelada agenda Detalhes", CStr(Scalar("SELECT Message FROM PI_Notifications WHERE EmployeeId = @p0", technician)))
    End Sub

End Class
