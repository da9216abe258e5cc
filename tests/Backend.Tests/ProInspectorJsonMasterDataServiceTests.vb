' The mobile app's JSON service (CH.ProInspectorJson), the operations of ProInspectorJson.MasterDataOperations.vb, over the
' business layer and the SQL Server stand-in: entities, objects and attribute families, projects and schedules,
' contacts, task workflow, assets, lookups and internal tables, notifications, an invoice address through a
' JSON POST as App.exe serves it, and the clients of mivoMex work orders.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports IxteVex
Imports PI.Entity
Imports Xunit

''' <summary>
''' In the shared "Database" xunit collection, so these tests run one after another with the other
''' database tests and never read or change each other's rows while those run.
''' </summary>
<Collection("Database")>
Public Class ProInspectorJsonMasterDataServiceTests
    ''' <summary>
    ''' xunit builds a new instance of the class for each Fact, so each test gets its own service
    ''' object and none of its state carries into another test.
    ''' </summary>
    Private ReadOnly service As New CH.ProInspectorJson()

    Private Shared Function Code() As String
        ' "K" plus the first 8 of the 32 hex digits that format "N" gives, e.g. "K3f9a0c12".
        ' Names, codes and filters built on it match only the rows of the test that made it, so
        ' counts such as the single entity found by code stay exact even though rows from earlier
        ' tests remain in the database.
        Return "K" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    Private Shared Function Values(ParamArray pairs As String()) As List(Of CustomDictionary)
        ' Reads the arguments two at a time as key and value: Values("Code", "K1", "Name", "E")
        ' gives two items, Code=K1 and Name=E. The integer division drops a trailing key that has
        ' no value. The keys are the column names that the save operations take.
        Return Enumerable.Range(0, pairs.Length \ 2).Select(Function(i) New CustomDictionary With {.Key = pairs(2 * i), .Value = pairs(2 * i + 1)}).ToList()
    End Function

    Private Function NewEntity(name As String) As Long
        ' Each entity gets an entity type of its own, so no test depends on a type row that
        ' another test made.
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        ' The extra arguments bind to @p0, @p1, @p2 in order. The NIF is fixed and the code is
        ' fresh, and the caller gets back the new entity's id.
        Return Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p1, '500100200', @p2, 0)", Code(), name, entityType)
    End Function

    Private Function NewObject(entityId As Long, name As String) As Long
        ' InvoiceAddress 0 marks a plain object. The invoice address test later tells its new row
        ' apart by InvoiceAddress = 1.
        Return Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, PostalCode, Location, InvoiceAddress, IsDeleted, CreationDate) VALUES (@p0, @p1, 'Rua 1', '4000-001', 'Porto', 0, 0, GETDATE())", entityId, name)
    End Function

    ''' <summary>A project of a new entity and object with a checklist ordered, and a schedule of it for the technician today.</summary>
    Private Function NewSchedule(technicianId As Integer, ByRef objectId As Long, ByRef entityId As Long) As Integer
        ' One code names every row of the chain: entity, object, checklist, project, project
        ' object, project service and schedule. Each insert takes the id of the one before it, so
        ' the order of these inserts cannot change.
        Dim c = Code()
        entityId = NewEntity("Entity " & c)
        objectId = NewObject(entityId, "Object " & c)
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES (@p0, 0, 0, 0, 0)", c)
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, EntityId_PI_Entity, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, @p1, 0, 0, 0, 0)", "Project " & c, entityId)
        ' The project object links the project to the establishment made above. The inspection
        ' lists filter through it by objectId.
        Dim projectObject = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, EstablishmentID, Code, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                                   "VALUES (@p0, @p1, @p2, @p3, 0, 0, 1, 0, 0, 0, 0, 0, 0)", project, "Object " & c, objectId, c)
        ' The project service pairs the project object with the checklist. The schedule carries
        ' all three ids.
        Dim projectService = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", projectObject, checklist)
        ' Statuses 1 and 4 are inserted only when they are missing. Repeated calls, in this test
        ' run or a later one, then never insert a second row with the same status id.
        For Each status In {1, 4}
            Scalar("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT @p0, 'Estado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = @p0)", status)
        Next
        ' The schedule starts in status 4, dated today, priced 40, with the code as its reference.
        ' objectId and entityId return through ByRef for the test's later calls.
        Return Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ReferenceNumber, ScheduleDate, TechnicoId, Price, Is_AdHoc, RowNo, IsDeleted) " &
                      "VALUES (@p0, @p1, @p2, 4, @p3, @p3, @p4, @p5, 40, 0, 1, 0)", projectObject, project, projectService, c, Date.Today, technicianId)
    End Function

    Private Function NewTechnician() As Integer
        ' An active technician (IsTecnico 1, IsActive 1) with the fresh code as both name and user
        ' name. The id serves as technician, task owner and notification user in the tests below.
        Return Insert("INSERT INTO DormeVelEmployeeBasics (EmployeeName, UserName, EmailId, RelGestAccess, IsTecnico, IsActive, MaximumCarga) VALUES (@p0, @p0, 'tecnico@localhost', 0, 1, 1, 0)", Code())
    End Function

    ''' <summary>A POST of a JSON body to the service as App.exe's start opens it on a free port; answers the status and body.</summary>
    Private Shared Function Post(path As String, json As String) As Tuple(Of HttpStatusCode, String)
        ' Port 0 lets the operating system choose a free port. The listener is started only to
        ' read that port and is stopped so that the host can bind to it.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim baseAddress As New Uri("http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port & "/")
        l.Stop()
        Dim host = CH.Program.OpenHost(GetType(CH.ProInspectorJson), baseAddress)
        Try
            ' The operation's path is resolved under the .svc address, relative to the base
            ' address the host was opened on.
            Dim req = CType(WebRequest.Create(New Uri(baseAddress, "CH/ProInspectorJson.svc/" & path)), HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "application/json"
            Dim bytes = Encoding.UTF8.GetBytes(json)
            Using s = req.GetRequestStream()
                s.Write(bytes, 0, bytes.Length)
            End Using
            ' A status other than success makes GetResponse throw a WebException. The handler
            ' below reads that answer too, so a failing call comes back as its status and body for
            ' the assertions. A failure with no response at all is still thrown.
            Try
                Using resp = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
                    Return Tuple.Create(resp.StatusCode, r.ReadToEnd())
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                Using resp = CType(ex.Response, HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
                    Return Tuple.Create(resp.StatusCode, r.ReadToEnd())
                End Using
            End Try
        Finally
            ' The host is aborted in Finally, so it is closed whether the request succeeds, fails
            ' or throws.
            host.Abort()
        End Try
    End Function

    <Fact>
    Public Sub EntitiesAndObjects_AreSavedFromTheAppsValues_ReadBack_Listed_AndDeleted()
        Dim c = Code()
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        ' An entity with no ID among its values is inserted, and SaveEntity answers the new id.
        ' The key names are PI_Entity columns, and the entity type's id goes in as text.
        Dim entityId = service.SaveEntity(0, 0, 0, 1, BLLookupItems.LookupTypes.Entity, Values("Code", c, "Name", "Entity " & c, "NIF", "501234567", "ID_PI_EntityType", entityType.ToString()))
        Assert.True(entityId > 0)
        Assert.Equal("Entity " & c, service.GetEntitybyId(0, 0, 0, BLLookupItems.LookupTypes.Entity, entityId)("Name"))
        ' An update changes only the values sent.
        service.SaveEntity(0, 0, 0, 1, BLLookupItems.LookupTypes.Entity, Values("ID", entityId.ToString(), "Telephone", "220000000"))
        ' Reading the entity again after the partial save shows both the new telephone and the NIF
        ' from the first save.
        Dim entity = service.GetEntitybyId(0, 0, 0, BLLookupItems.LookupTypes.Entity, entityId)
        Assert.Equal("220000000", entity("Telephone"))
        Assert.Equal("501234567", entity("NIF"))

        ' SaveObject takes the lookup type after the values, unlike SaveEntity. The object hangs
        ' under the new entity through ID_PI_Entity.
        Dim objectId = service.SaveObject(0, 0, 0, 1, Values("ID_PI_Entity", entityId.ToString(), "NameofEstablishment", "Object " & c, "Addresses", "Rua 2"), BLLookupItems.LookupTypes.Objects)
        Assert.Equal("Rua 2", service.GetObjectbyId(0, 0, 0, 0, objectId, 0)("Addresses"))
        Dim count As Long
        ' Filtered by the new entity, which has just one object, so the ByRef count must be 1 and
        ' the returned page must contain the object's name.
        Dim page = service.GetAllObjectNew(0, 0, 0, 0, entityId, 0, "", "", Nothing, 10, 0, count)
        Assert.Equal(1, count)
        Assert.Contains("Object " & c, page)
        ' The filter expression compares the code with the fresh code in quotes, so only this
        ' entity matches and count is set to 1 again.
        Assert.Contains("Entity " & c, service.GetAllEntity(0, 0, 0, 0, "dbCode == """ & c & """", 10, 0, count))
        Assert.Equal(1, count)
        ' The attribute family of objects lists the columns that an object's values may name,
        ' NameofEstablishment among them.
        Assert.Contains(service.GetAttributeFamily(0, 0, 0, BLLookupItems.LookupTypes.Objects).Attributes, Function(a) a.ColumnName = "NameofEstablishment")
    End Sub

    <Fact>
    Public Sub ProjectsAndSchedules_SaveWithTheirCodes_AndTheInspectionListsFilter()
        Dim technician = NewTechnician()
        Dim objectId, entityId As Long
        Dim scheduleId = NewSchedule(technician, objectId, entityId)
        ' The code comes from the service's own reading of the schedule, and the list below must
        ' contain it.
        Dim scheduleCode = service.GetSchedulebyId(scheduleId, 0).Code

        Dim count As Long
        ' Filtered by the schedule's object, which has only this one schedule, so count is 1.
        Dim list = service.GetAllInspectionsList(0, 0, 0, Nothing, 0, 10, 0, objectId, count)
        Assert.Equal(1, count)
        Assert.Contains(scheduleCode, list)
        ' Closed inspections are listed only when asked.
        Scalar("UPDATE DormeVelAgendamentor SET ClosedDate = GETDATE() WHERE AgendamentorId = @p0", scheduleId)
        ' With 0 in the fifth argument the closed schedule is left out, so count is 0. With 1 it
        ' is counted again.
        service.GetAllInspectionsList(0, 0, 0, Nothing, 0, 10, 0, objectId, count)
        Assert.Equal(0, count)
        service.GetAllInspectionsList(0, 0, 0, Nothing, 1, 10, 0, objectId, count)
        Assert.Equal(1, count)

        ' A new schedule of the same project object gets the next code of the object.
        Dim first = service.GetSchedulebyId(scheduleId, 0)
        Dim newCode As String = Nothing
        ' Only project, project object, checklist, technician and a date a week ahead are given.
        ' The code comes back through the ByRef newCode.
        Dim newId = service.SaveSchedule(0, 0, 0, New Schedule With {.ProjectId = first.ProjectId, .ProjectObjectId = first.ProjectObjectId, .ChecklistId = first.ChecklistId,
                                                                     .TechnicoId = technician, .ScheduleDate = Date.Today.AddDays(7)}, newCode)
        Assert.True(newId > scheduleId)
        ' This is the object's second schedule, hence the suffix 02.
        Assert.EndsWith("-02", newCode)
        ' ProjectServiceId was not sent, yet the new schedule carries the first one's. The service
        ' finds it from the project object and checklist it was given.
        Assert.Equal(first.ProjectServiceId, service.GetSchedulebyId(newId, 0).ProjectServiceId)
        Assert.Equal(first.ProjectId, service.GetProjectbyId(first.ProjectId.Value, 0).ProjectId)
    End Sub

    <Fact>
    Public Sub NewProjects_TakeTheCallersClientAndADate_AndAnObjectWithItsEstablishment()
        Dim c = Code()
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", c)
        Dim country = Insert("INSERT INTO DormeVelMastCountry (Description) VALUES ('Portugal')")
        Scalar("INSERT INTO DormeVelClientAddress (ClientId, IsMainAddress, Address, CodigpoPostal, CountryId) VALUES (@p0, 1, 'Rua 1', '4000-001', @p1)", client, country)
        ' A setup row with a report tolerance is ensured, and one left NULL is set to 15, so
        ' project saves find a value whether or not the table already had a row.
        Scalar("INSERT INTO DormeVelMastSetup (ReportTollerance) SELECT 15 WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup)")
        Scalar("UPDATE DormeVelMastSetup SET ReportTollerance = 15 WHERE ReportTollerance IS NULL")
        ' Status 3 exists for the object-created history row checked below.
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 3, 'ObjectCreated' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 3)")
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", c)
        Dim entityId = NewEntity("Entity " & c)
        Dim projectCode As String = Nothing
        ' The project is saved from key/value pairs, with the product as PIServiceTypeID. The code
        ' the service settles on returns through ByRef projectCode.
        Dim first = service.SaveProjectNew(client, 0, 0, 1, Values("ProjectCode", c & "A", "ProjectShortName", c, "PIServiceTypeID", product.ToString()), projectCode)
        ' The same kind of save from a typed ProjectBasics with entity, product and start date.
        Dim second = service.SaveProject(client, 0, 0, 1, New ProjectBasics With {.ProjectCode = c & "B", .ProjectShortName = c, .EntityId = entityId, .ProductId = product, .StartDate = Date.Today}, projectCode)
        ' The first project carries the caller's client id, the first argument, although its
        ' values named no client.
        Assert.Equal(client, CInt(Scalar("SELECT ClientId FROM DormeVelProjectBasics WHERE ProjectId = @p0", first)))
        ' COUNT(column) counts only non-NULL values, so 2 means both saves stamped a creation
        ' date.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(CreationDate) FROM DormeVelProjectBasics WHERE ProjectId IN (@p0, @p1)", first, second)))
        ' The project has no report type; its new object keeps its establishment and is recorded as created.
        Dim objectId = NewObject(entityId, "Object " & c)
        ' The project object is saved with the establishment made just above.
        Dim projectObject = service.SaveProjectObject(client, 0, 0, New ProjectObjects With {.ProjectId = second, .ObjectName = c, .EstablishmentID = objectId})
        Assert.Equal(objectId, CLng(Scalar("SELECT EstablishmentID FROM DormeVelProjectObjects WHERE ProjectObjectId = @p0", projectObject)))
        ' The history row's status is 3, the row ensured earlier.
        Assert.Equal(3, CInt(Scalar("SELECT StatusID FROM PI_StatusHistory WHERE ProjectObjectId_DormeVelProjectObjects = @p0", projectObject)))
    End Sub

    <Fact>
    Public Sub ProjectUpdate_KeepsTheLocationTheCallerDidNotSend()
        Dim c = Code()
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", c)
        Dim country = Insert("INSERT INTO DormeVelMastCountry (Description) VALUES ('Portugal')")
        Scalar("INSERT INTO DormeVelClientAddress (ClientId, IsMainAddress, Address, CodigpoPostal, CountryId) VALUES (@p0, 1, 'Rua 1', '4000-001', @p1)", client, country)
        Dim product = Insert("INSERT INTO PI_TblMasterServiceType (ProductCode, Description, PIServiceGroup) VALUES (@p0, @p0, 'PRD')", c)
        Dim projectCode As String = Nothing
        Dim project = service.SaveProjectNew(client, 0, 0, 1, Values("ProjectCode", c, "ProjectShortName", c, "PIServiceTypeID", product.ToString(),
                                                                     "Localidade", "Porto", "Distrito", "Porto", "Conselho", "Matosinhos", "CodigoPostal", "4450-001"), projectCode)
        ' The update sends only the project id and a new short name, and none of the four location
        ' values.
        service.SaveProjectNew(client, 0, 0, 1, Values("ProjectId", project.ToString(), "ProjectShortName", c & "B"), projectCode)
        Assert.Equal(c & "B", CStr(Scalar("SELECT ProjectShortName FROM DormeVelProjectBasics WHERE ProjectId = @p0", project)))
        ' CONCAT turns NULL into an empty string, so a lost value would show as an empty segment,
        ' as in "|Porto|Matosinhos|4450-001".
        Assert.Equal("Porto|Porto|Matosinhos|4450-001", CStr(Scalar("SELECT CONCAT(Localidade, '|', Distrito, '|', Conselho, '|', CodigoPostal) FROM DormeVelProjectBasics WHERE ProjectId = @p0", project)))
    End Sub

    <Fact>
    Public Sub Contacts_TheNewMainContactIsTheOneAnInspectionGets()
        Dim entityId = NewEntity("Entity " & Code())
        Dim objectId = NewObject(entityId, "Object")
        Dim first = service.SaveContacts(New Contacts With {.ContactName = "Ana", .Role = "Gerente", .ParentID = objectId, .Type = "E", .IsMainContact = True})
        ' A second contact for the same object is also marked main.
        Dim second = service.SaveContacts(New Contacts With {.ContactName = "Rui", .Role = "Tecnico", .ParentID = objectId, .Type = "E", .IsMainContact = True})
        Assert.Equal(second, service.GetContactbyParentId(objectId, "E").ID)
        ' GetValueOrDefault makes a NULL flag count as not main, so the check holds whether the
        ' earlier contact's flag was cleared to False or to NULL.
        Assert.False(service.GetContactListByParentId(objectId, "E").Single(Function(a) a.ID = first).IsMainContact.GetValueOrDefault())
        ' The inspection's contact comes from the object's main contact, the one saved last.
        Assert.Equal("Rui", service.GetContactForInspection(0, objectId, entityId, 0).dbContactName)
    End Sub

    <Fact>
    Public Sub TaskWorkflow_StepsThroughTheStatusesInOrder_FromTheTasksOwn()
        ' The two statuses are made in this order. The workflow places the second after the first,
        ' as the NextStatusId check shows.
        Dim first = Insert("INSERT INTO TM_Status (Description) VALUES (@p0)", Code())
        Dim second = Insert("INSERT INTO TM_Status (Description) VALUES (@p0)", Code())
        Dim owner = NewTechnician()
        ' The task is in the second status and is owned by the new technician.
        Dim task = Insert("INSERT INTO TM_Task (TaskTitle, ID_TM_Status, ID_User_Internal_Owner) VALUES ('Extintor', @p0, @p1)", second, owner)
        Dim steps = service.GetTaskWorflowExecutionByUserId(task, owner)
        Dim own = steps.Single(Function(a) a.IsCurrent)
        Assert.Equal(second, own.StatusId)
        ' Exactly one step has StatusId first, and its NextStatusId points to the second.
        Assert.Equal(CType(second, Long?), steps.Single(Function(a) a.StatusId = first).NextStatusId)
        Assert.True(own.IsAllowed)
        ' A different, newly made technician gets a first step that is not allowed, so the
        ' permission follows the task's owner.
        Assert.False(service.GetTaskWorflowExecutionByUserId(task, NewTechnician()).First().IsAllowed)
    End Sub

    <Fact>
    Public Sub Assets_AreAddedUnderTheScheduledObject_AndMove()
        Dim objectId, entityId As Long
        Dim scheduleId = NewSchedule(NewTechnician(), objectId, entityId)
        ' The asset is tied only to the schedule. The service places it under the schedule's
        ' object.
        Dim assetId = service.SaveInspectionAsset(0, 0, 0, 1, New InspectionAssets With {.ScheduleId = scheduleId, .AssetCode = "EXT-1", .AssetDescription = "Extintor"})
        Dim asset = service.GetInspectionAssets(0, 0, 0, 1, scheduleId).Single()
        Assert.Equal(assetId, asset.AssetId)
        ' A newly added asset has status "P".
        Assert.Equal("P", asset.Status)
        Assert.Equal(objectId, service.GetCurrentLocation(CInt(assetId)).ToParentId)

        Dim other = NewObject(entityId, "Armazem")
        ' The transfer names the asset in its EstablishmentId field and the new object as its
        ' destination.
        service.SaveTransfer(New Transfers With {.EstablishmentId = assetId, .ToParentId = other, .UserId = 1})
        Assert.Equal("Armazem", service.GetCurrentLocation(CInt(assetId)).ToParentName)
        ' After the move the asset is no longer listed under the schedule, whose object it has
        ' left.
        Assert.Empty(service.GetInspectionAssets(0, 0, 0, 1, scheduleId))
    End Sub

    <Fact>
    Public Sub LookupsAndInternalTables_PageTheValuesOfAMaster()
        ' The master's ID is given explicitly, one above the current maximum (1 on an empty
        ' table), so it does not collide with an existing master.
        Dim master = CInt(Scalar("SELECT COALESCE(MAX(ID), 0) + 1 FROM PI_LookupMaster"))
        Scalar("INSERT INTO PI_LookupMaster (ID, Description) VALUES (@p0, @p1)", master, Code())
        For Each v In {"Azul", "Verde", "Amarelo"}
            Insert("INSERT INTO PI_LookupValues (ID_PI_LookupMaster, Description) VALUES (@p0, @p1)", master, v)
        Next
        ' Sorted before comparing, so the check does not depend on the order the service returns.
        Assert.Equal({"Amarelo", "Azul", "Verde"}, service.GetLookUpDataItem(master).Select(Function(a) a.Description).OrderBy(Function(a) a).ToArray())
        Dim count As Long
        ' The search "az" finds only Azul, written with a capital A, and count is 1.
        Dim page = service.GetAllInternalTablesByMasterID(0, 0, 0, "az", 1, 0, master, count)
        Assert.Equal(1, count)
        Assert.Equal("Azul", page.Single().Description)
        ' count stays the total of all three values even when fewer are returned, here 2.
        Assert.Equal(2, service.GetAllInternalTablesByMasterID(0, 0, 0, Nothing, 2, 1, master, count).Count)
        Assert.Equal(3, count)
        ' "ver" matches only Verde among the master's dynamic values.
        Dim values = service.GetAllDynamicInternalTableValues(0, 0, 0, 0, master, 0, "ver", 10, 0, count)
        Assert.Equal("Verde", values.Single().Description)
        ' An item's Value is the id by which the same value reads back.
        Assert.Equal("Verde", service.GetInternalTableValuebyId(values.Single().Value).Description)
    End Sub

    <Fact>
    Public Sub Notifications_AreListed_WithTheUnreadCount()
        Dim user = NewTechnician()
        ' Both notifications start with status 'N' and are not system notifications. The first
        ' one's id is kept so it can be updated below.
        Dim read = Insert("INSERT INTO PI_Notifications (EmployeeId, Message, Status, CreatorUserId, CreationDate, IsSystemNotification) VALUES (@p0, 'Nova inspeccao', 'N', 1, GETDATE(), 0)", user)
        Insert("INSERT INTO PI_Notifications (EmployeeId, Message, Status, CreatorUserId, CreationDate, IsSystemNotification) VALUES (@p0, 'Relatorio', 'N', 1, GETDATE(), 0)", user)
        Dim count, unread As Integer
        ' Both notifications of the user are listed, and the ByRef unread count is 2.
        Assert.Equal(2, service.GetAllNotificationListV3(0, 0, user, "", "", Nothing, 0, 10, count, unread).Count)
        Assert.Equal(2, unread)
        ' Updating one notification lowers the unread count from 2 to 1 on the next listing.
        service.UpdateNotification(read)
        service.GetAllNotificationListV3(0, 0, user, "", "", Nothing, 0, 10, count, unread)
        Assert.Equal(1, unread)
    End Sub

    <Fact>
    Public Sub InvoiceAddress_ThroughAJsonPost_IsSavedAndTheScheduleInvoicedToIt()
        Dim objectId, entityId As Long
        Dim scheduleId = NewSchedule(NewTechnician(), objectId, entityId)
        ' The JSON property names are the operation's parameter names. changeInvoiceAddress 1
        ' together with invoiceObjectId 0 asks for a new invoice object built from
        ' lstInvoiceObject under the schedule's entity.
        Dim body = "{""clientId"":0,""verticalId"":0,""languageId"":0,""userId"":1,""scheduleId"":" & scheduleId & ",""objectId"":" & objectId & ",""changeInvoiceAddress"":1," &
                   """lstInvoiceEntity"":[],""lstInvoiceObject"":[{""Key"":""ID_PI_Entity"",""Value"":""" & entityId & """},{""Key"":""NameofEstablishment"",""Value"":""Faturacao""}],""invoiceObjectId"":0}"
        Dim r = Post("SaveInvoiceObjectAddress", body)
        Assert.Equal(HttpStatusCode.OK, r.Item1)
        ' The id of the new invoice object is read from the column the save writes on the
        ' schedule.
        Dim invoiceObjectId = CLng(Scalar("SELECT ID_Establishment_InvoiceAddress FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", scheduleId))
        ' The whole body is compared: the operation's result wrapped under
        ' SaveInvoiceObjectAddressResult, followed by the ByRef invoiceObjectId.
        Assert.Equal("{""SaveInvoiceObjectAddressResult"":true,""invoiceObjectId"":" & invoiceObjectId & "}", r.Item2)
        ' The new row is flagged InvoiceAddress = 1, unlike the objects NewObject makes.
        Assert.Equal("Faturacao", Scalar("SELECT NameofEstablishment FROM PI_Establishment WHERE ID = @p0 AND InvoiceAddress = 1", invoiceObjectId))
    End Sub

    <Fact>
    Public Sub MSCARClients_AreTheClientsOfTheWorkOrdersFoundInMivoMex()
        ' The workshop system's users, clients and work orders are those of connector/PI.Connector.xml (PIConnectorDataFolder).
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES ('Oficina')")
        ' The integration row gives the client a web service address and credentials. The search
        ' below goes through it.
        Insert("INSERT INTO PI_MivoMexIntegration (ClientID_DormeVelClientBasic, IsMivoMexIntegration, WebServiceUrl, UserName, Password, CreatedDate, CreatedUser) " &
               "VALUES (@p0, 1, 'http://127.0.0.1/meltenex', 'oficina', 'segredo', GETDATE(), 1)", client)
        ' Searching by customer name for "Costa" finds exactly one client. Name, NIF, ERP client
        ' code and address are joined with "|" so all four are checked in one comparison.
        Dim found = service.GetMSCARClients(1, "Costa", BLICarIntegration.InspectionSearchType.CustomerName, client)
        Assert.Equal({"Joao Costa|500100300|502| Avenida da Liberdade 5"}, found.Select(Function(e) String.Join("|", e.dbName, e.dbNIF, e.dbErp_ClientCode, e.dbAddress)))
        ' The broader search "a" finds two clients.
        Assert.Equal(2, service.GetMSCARClients(1, "a", BLICarIntegration.InspectionSearchType.CustomerName, client).Count)
    End Sub

    ' A mivoMex access flag left NULL answers False.
    <Fact>
    Public Sub MivoMexAccess_AFlagLeftUnsetAnswersFalse()
        ' A new client id keeps the integration row from mixing with those of other tests.
        Dim client = Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES ('Oficina')")
        ' The insert leaves every per-operation flag column unset, the AddIntervention flag among
        ' them.
        Insert("INSERT INTO PI_MivoMexIntegration (ClientID_DormeVelClientBasic, IsMivoMexIntegration, WebServiceUrl, UserName, Password, CreatedDate, CreatedUser) " &
               "VALUES (@p0, 1, 'http://127.0.0.1/meltenex', 'oficina', 'segredo', GETDATE(), 1)", client)
        Dim message As String = Nothing
        Assert.False(service.GetMivoMexIntegrationAccess(BLICarIntegration.CarIntegartionSettings.AddIntervention, client, message))
        ' No message is set along with the False answer; it comes back empty.
        Assert.Equal(String.Empty, message)
    End Sub

    ' The entity read from mivoMex is the customer asked for (502), not the tenant's id (9500) taken as a customer number.
    <Fact>
    Public Sub MivoMexEntity_IsTheCustomerAskedFor_NotTheTenant()
        ' A fixed id, inserted explicitly, so the tenant's id is far from the customer number 502.
        Const client = 9500
        Scalar("INSERT INTO DormeVelClientBasic (ClientId, ClientName) VALUES (@p0, 'Oficina')", client)
        Insert("INSERT INTO PI_MivoMexIntegration (ClientID_DormeVelClientBasic, IsMivoMexIntegration, WebServiceUrl, UserName, Password, CreatedDate, CreatedUser) " &
               "VALUES (@p0, 1, 'http://127.0.0.1/meltenex', 'oficina', 'segredo', GETDATE(), 1)", client)
        ' Both the tenant id and the customer number 502 are passed. The name and NIF checked must
        ' be those of customer 502.
        Dim entity = New BLICarIntegration().GetEntity(client, 502)
        Assert.Equal("Joao Costa|500100300", entity.dbName & "|" & entity.dbNIF)
    End Sub

    ' A new project object's id is what the insert answers, and a global edit of it answers True.
    <Fact>
    Public Sub ProjectObjects_TheInsertAnswersTheNewId_AndAGlobalEditAnswersTrue()
        Dim c = Code()
        ' The same setup row and status 3 as in the project test, ensured in case this test runs
        ' first.
        Scalar("INSERT INTO DormeVelMastSetup (ReportTollerance) SELECT 15 WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastSetup)")
        Scalar("INSERT INTO PI_StatusInformation (ID, Description) SELECT 3, 'ObjectCreated' WHERE NOT EXISTS (SELECT 1 FROM PI_StatusInformation WHERE ID = 3)")
        ' The project is inserted directly, with no entity or client, so only the business layer's
        ' own insert is under test.
        Dim project = Insert("INSERT INTO DormeVelProjectBasics (ProjectName, ProjectShortName, ProjectCode, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) VALUES (@p0, @p0, @p0, 0, 0, 0, 0)", c)
        ' One project object of type "O" with no attributes. The id that comes back is compared
        ' with the table's highest id for this project.
        Dim newId = BLProjectObjects.InsertProjectObjects(New List(Of BLProjectObjects) From {New BLProjectObjects With {.dbProjectId = project, .dbObjectName = c, .dbGoObjectType = "O"}}, New List(Of BLProjectObjectAttributes))
        Assert.Equal(CLng(Scalar("SELECT MAX(ProjectObjectId) FROM DormeVelProjectObjects WHERE ProjectId = @p0", project)), newId)
        ' The edit carries the new id and zeros for nature, typology and report type.
        Dim edit As New BLProjectObjects With {.dbProjectObjectId = CInt(newId), .dbObjectName = c & "B", .dbNaturezaId = 0, .dbTypologiaId = 0, .dbRelatorioTypeId = 0}
        Assert.True(BLProjectObjects.UpdateProjectObjectGlobalEdit(New List(Of BLProjectObjects) From {edit}, Nothing))
        ' The global edit did write the name, which now has the "B" suffix.
        Assert.Equal(c & "B", Scalar("SELECT ObjectName FROM DormeVelProjectObjects WHERE ProjectObjectId = @p0", newId))
    End Sub

End Class
