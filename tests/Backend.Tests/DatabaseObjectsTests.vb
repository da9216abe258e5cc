' The database objects of BralaVex/Database (procedures, functions and views written for PostgreSQL) through the
' SQL Server stand-in, called as the program calls them: through the data layer's own methods where 002 has the
' caller; for callers in 001 (DocNoManagerMaster, BLInvoiceReport, BLInvoiceReceipt) with the same
' SqlCommand shape as that caller (command type, parameter types, OUTPUT parameters, DataTable/DataSet, the
' columns and types it reads).
Imports System.Data.SqlClient
Imports BralaVex
Imports Xunit

''' <summary>
''' Sharing the "Database" collection gives every test the same DatabaseFixture, and xUnit runs the
''' tests of one collection one after another, not in parallel. Rows therefore stay in the database
''' across tests, which is why the tests use unique codes and names.
''' </summary>
<Collection("Database")>
Public Class DatabaseObjectsTests
    ''' <summary>
    ''' This connection string comes from the fixture. Each helper and test opens its own
    ''' short-lived SqlConnection with it instead of holding one connection open.
    ''' </summary>
    Private ReadOnly cs As String

    Public Sub New(db As DatabaseFixture)
        cs = db.ConnectionString
    End Sub

    ''' <summary>
    ''' The "N" format gives 32 hex digits with no hyphens, and the first 8 are kept. For example,
    ''' Unique("INS-") yields "INS-" followed by 8 hex characters. This keeps codes and names from
    ''' colliding with rows left by other tests or earlier runs.
    ''' </summary>
    Private Shared Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Runs an INSERT (T-SQL) and returns the new row's identity.</summary>

    ''' <summary>Runs a stored procedure as DLADOConnection.ExecuteCommand / ExecuteCommands do (SqlDataAdapter.Fill).</summary>
    Private Function Fill(cmd As SqlCommand) As DataSet
        ' SqlDataAdapter.Fill opens the closed connection and closes it again itself. It also
        ' reads the results to the end, so OUTPUT parameters such as @recordCount hold their
        ' values once Fill returns. Setting the command type here lets callers build the command
        ' from just the procedure name.
        Dim ds As New DataSet()
        Using con As New SqlConnection(cs)
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            ' Call is needed because VB cannot use a method call on a New expression as a
            ' statement on its own.
            Call New SqlDataAdapter(cmd).Fill(ds)
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' The caller keeps the returned parameter and reads its Value after Fill or ExecuteNonQuery
    ''' has run. Only the DbType is set, with no size.
    ''' </summary>
    Private Shared Function Output(cmd As SqlCommand, name As String, type As DbType) As SqlParameter
        Dim p As New SqlParameter With {.ParameterName = name, .Direction = ParameterDirection.Output, .DbType = type}
        cmd.Parameters.Add(p)
        Return p
    End Function

    ''' <summary>DocNoManagerMaster.SaveDocNoManager: inserts (@ID 0) or updates a numbering scheme, id in @DocumentId.</summary>
    Private Function SaveScheme(id As Long, docType As String, clientId As Integer?, validFrom As Date, active As Boolean) As Long
        ' @ID 0 makes the procedure insert a row, and an existing id makes it update that row.
        ' ValidTo is always 364 days after validFrom, so a scheme starting on the first day of a
        ' 365-day year ends on that year's last day. Renewal is always on and the creating user is
        ' always 1.
        Using cmd As New SqlCommand("udp_InsertorUpdateDocumentNumberManager")
            cmd.Parameters.Add("@ID", SqlDbType.Int).Value = id
            cmd.Parameters.Add("@DocumentType", SqlDbType.VarChar).Value = docType
            cmd.Parameters.Add("@ClientID_DormeVelClientBasic", SqlDbType.Int).Value = clientId
            cmd.Parameters.Add("@ValidFrom", SqlDbType.DateTime).Value = validFrom
            cmd.Parameters.Add("@ValidTo", SqlDbType.DateTime).Value = validFrom.AddDays(364)
            cmd.Parameters.Add("@IsAutoRenewal", SqlDbType.Bit).Value = True
            cmd.Parameters.Add("@IsActive", SqlDbType.Bit).Value = active
            cmd.Parameters.Add("@CreatedUserId", SqlDbType.Int).Value = 1
            cmd.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = Date.Now
            cmd.Parameters.Add("@ModifiedUserId", SqlDbType.Int).Value = Nothing
            cmd.Parameters.Add("@ModifiedDate", SqlDbType.DateTime).Value = Nothing
            ' The new or updated id comes back as an Int64 OUTPUT, although @ID is sent as Int.
            Dim docId = Output(cmd, "@DocumentId", DbType.Int64)
            Using con As New SqlConnection(cs)
                cmd.Connection = con
                cmd.CommandType = CommandType.StoredProcedure
                ' ExecuteNonQuery, unlike Fill, needs a connection that is already open.
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
            ' The OUTPUT value stays on the parameter after the connection is disposed, so it can
            ' be read outside the inner Using.
            Return CType(docId.Value, Long)
        End Using
    End Function

    ''' <summary>DocNoManagerMaster.SaveDocNoManagerChild: a part of a number, id in @DocumentChildId.</summary>
    Private Function SavePart(id As Long, masterId As Long, valueType As String, value As String, runningNumber As Long, sortOrder As Integer) As Long
        ' StartNo is always 100 here, and the procedure-listing test checks that value on the
        ' running-number part. SortOrder fixes where the part stands within the composed number.
        Using cmd As New SqlCommand("udp_InsertorUpdateDocumentNumberManagerDetails")
            cmd.Parameters.Add("@ID", SqlDbType.Int).Value = id
            cmd.Parameters.Add("@ValueType", SqlDbType.VarChar).Value = valueType
            cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = value
            cmd.Parameters.Add("@StartNo", SqlDbType.BigInt).Value = 100L
            cmd.Parameters.Add("@RunningNumber", SqlDbType.BigInt).Value = runningNumber
            cmd.Parameters.Add("@SortOrder", SqlDbType.Int).Value = sortOrder
            cmd.Parameters.Add("@Id_DocNoManagerMaster", SqlDbType.BigInt).Value = masterId
            cmd.Parameters.Add("@CreatedUserId", SqlDbType.Int).Value = 1
            cmd.Parameters.Add("@CreatedDate", SqlDbType.DateTime).Value = Date.Now
            cmd.Parameters.Add("@ModifiedUserId", SqlDbType.Int).Value = Nothing
            cmd.Parameters.Add("@ModifiedDate", SqlDbType.DateTime).Value = Nothing
            Dim childId = Output(cmd, "@DocumentChildId", DbType.Int64)
            Using con As New SqlConnection(cs)
                cmd.Connection = con
                cmd.CommandType = CommandType.StoredProcedure
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return CType(childId.Value, Long)
        End Using
    End Function

    ''' <summary>
    ''' Each call creates a separate client with a unique name and returns its id.
    ''' </summary>
    Private Function NewClient() As Integer
        Return Insert("INSERT INTO DormeVelClientBasic (ClientName) VALUES (@p0)", Unique("Client "))
    End Function

    ''' <summary>A schedule with its customer entity, establishment, project, object, checklist and execution.</summary>
    Private Function NewSchedule(code As String, Optional ByRef projectId As Integer = 0, Optional ByRef executionId As Integer = 0) As Integer
        ' The schedule insert below uses status 4. That status is added only when it is missing,
        ' so repeated calls and other tests sharing the database don't insert it twice. The same
        ' command is reused with new text for the insert.
        Using con As New SqlConnection(cs), cmd As New SqlCommand("SELECT COUNT(*) FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = 4", con)
            con.Open()
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) VALUES (4, 'Agendado')"
                cmd.ExecuteNonQuery()
            End If
        End Using
        ' The chain of rows is built in dependency order. Client and entity come first, then the
        ' establishment of the entity, then the project of both, then the project object at the
        ' establishment. Next come the checklist and the service linking them, then the schedule,
        ' and last the execution of the schedule.
        Dim client = NewClient()
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        Dim entity = Insert("INSERT INTO PI_Entity (Code, Name, NIF, ID_PI_EntityType, IsDeleted) VALUES (@p0, @p1, '500100200', @p2, 0)", code, "Entity " & code, entityType)
        Dim establishment = Insert("INSERT INTO PI_Establishment (ID_PI_Entity, NameofEstablishment, Addresses, DoorNo, PostalCode, Location, InvoiceAddress, IsDeleted) " &
                                   "VALUES (@p0, @p1, 'Rua Augusta', '12', '1100-053', 'Lisboa', 0, 0)", entity, "Loja " & code)
        ' @p0 fills both the short name and the project code.
        projectId = Insert("INSERT INTO DormeVelProjectBasics (ProjectShortName, ProjectCode, ClientId, EntityId_PI_Entity, IsTaxadeUrgencia, IsTraducao, IsRelatorioProjectLevel, IsDeleted) " &
                           "VALUES (@p0, @p0, @p1, @p2, 0, 0, 0, 0)", code, client, entity)
        Dim obj = Insert("INSERT INTO DormeVelProjectObjects (ProjectId, ObjectName, EstablishmentID, IsAddressInherited, IsRelatorioapplicable, RowNo, INS_DIS_COUNT, INS_NO_DISP_COUNT, REINS_DIS_COUNT, REINS_NO_DISP_COUNT, TOTAL_COUNT, IsDeleted) " &
                         "VALUES (@p0, @p1, @p2, 0, 0, 1, 0, 0, 0, 0, 0, 0)", projectId, "Object " & code, establishment)
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES (@p0, 0, 0, 0, 0)", "Checklist " & code)
        Dim service = Insert("INSERT INTO DormeVelProjectServices (ProjectObjectId, ServiceId, IsRelatorio, PracticeSchedule) VALUES (@p0, @p1, 0, 0)", obj, checklist)
        ' The schedule has price 100 at 23 % VAT, so the report view's price with VAT works out to
        ' 100 + 23 = 123. Its fixed schedule date falls inside the month range used by the
        ' project-group list test.
        Dim schedule = Insert("INSERT INTO DormeVelAgendamentor (ProjectObjectId, ProjectId, ProjectServiceId, AgendamentorStatusId, Code, ScheduleDate, Price, VATPercent, Is_AdHoc, RowNo, IsDeleted) " &
                              "VALUES (@p0, @p1, @p2, 4, @p3, '2024-05-02T10:30:00', 100, 23, 0, 1, 0)", obj, projectId, service, code)
        ' The execution carries result 'A', which the report test expects the view to show as
        ' "Aprovado". It links back to service, project, checklist and schedule.
        executionId = Insert("INSERT INTO PI_ChecklistExecution (ProjectServiceID_DormeVelProjectServices, ProjectID_DormeVelProjectBasics, ServiceTypeID_DormeVelMastServiceType, AgendamentorId_DormeVelAgendamentor, InspectionDate, Result, IsArchive) " &
                             "VALUES (@p0, @p1, @p2, @p3, '2024-05-03T09:15:00', 'A', 0)", service, projectId, checklist, schedule)
        ' Only the schedule id is returned. The project and execution ids reach callers through
        ' the optional ByRef parameters.
        Return schedule
    End Function

    <Fact>
    Public Sub DocumentNumberSchemeIsSavedAndReadThroughItsProcedures()
        Dim client = NewClient()
        ' This first scheme starts out active. It is saved again below as inactive, so that only
        ' the second scheme matches the lookup.
        Dim id = SaveScheme(0, "LICENSE", client, #1/1/2024#, True)
        Assert.True(id > 0)
        ' saved again with its id: the same row is updated
        Assert.Equal(id, SaveScheme(id, "LICENSE", client, #1/1/2024#, False))
        Dim second = SaveScheme(0, "LICENSE", client, #1/1/2025#, True)
        ' The running-number part is stored first but with sort order 2.
        Assert.True(SavePart(0, second, "D", "RunningNumber", 0, 2) > 0)
        ' The literal part gets sort order 1 and is then saved again through its id with a new
        ' value. Only "LY-" should therefore remain, ahead of the running number.
        Dim literal = SavePart(0, second, "T", "LX-", 0, 1)
        SavePart(literal, second, "T", "LY-", 0, 1)

        ' GetDocumentNumberBasedonYear: the active masters of the type and client, then the first one's parts in order
        Dim cmd As New SqlCommand("udp_GetAllDocumentMasters")
        cmd.Parameters.Add("@documentType", SqlDbType.VarChar).Value = "LICENSE"
        cmd.Parameters.Add("@productId", SqlDbType.Int).Value = 7
        cmd.Parameters.Add("@clientId", SqlDbType.Int).Value = client
        Dim masters = Fill(cmd).Tables(0)
        ' Exactly one master is expected because the first scheme of this client was deactivated
        ' above.
        Assert.Equal(1, masters.Rows.Count)
        Dim m = masters.Rows(0)
        Assert.Equal(second, m.Field(Of Long)("ID"))
        Assert.Equal("LICENSE", m.Field(Of String)("DocumentType"))
        Assert.Equal(client, m.Field(Of Int32)("ClientID_DormeVelClientBasic"))
        Assert.Equal(#12/31/2025#, m.Field(Of Date)("ValidTo"))
        Assert.True(m.Field(Of Boolean)("IsAutoRenewal"))

        cmd = New SqlCommand("udp_GetAllChildDocumentDetails")
        ' The parent id is sent as VarChar even though ids are Long, mirroring the calling code.
        cmd.Parameters.Add("@parentId", SqlDbType.VarChar).Value = second
        Dim parts = Fill(cmd).Tables(0)
        ' Parts come back ordered by SortOrder, not by insertion order. The literal (1) therefore
        ' comes before the running number (2).
        Assert.Equal({"LY-", "RunningNumber"}, parts.AsEnumerable().Select(Function(r) r.Field(Of String)("Value")).ToArray())
        Assert.Equal(100L, parts.Rows(1).Field(Of Long)("StartNo"))
        Assert.Equal(second, parts.Rows(1).Field(Of Long?)("Id_DocNoManagerMaster"))

        ' GetDocumentMaster: the old period is there, inactive
        cmd = New SqlCommand("udp_GetDocNoManagerMaster")
        ' The parameter is Int while saved ids are Long, so the id is narrowed with CInt.
        cmd.Parameters.Add("@DocumentId", SqlDbType.Int).Value = CInt(id)
        Assert.False(Fill(cmd).Tables(0).Rows(0).Field(Of Boolean)("IsActive"))
    End Sub

    <Fact>
    Public Sub DocumentNumberingPageHoldsOnePageAndCountsAll()
        Dim client = NewClient()
        ' Three active INVOICE schemes for one client, one period per year, give three rows to
        ' page over.
        For Each y In {2022, 2023, 2024}
            SaveScheme(0, "INVOICE", client, New Date(y, 1, 1), True)
        Next
        ' DocNoManagerMaster.GetDocNoManagerPaging
        Dim cmd As New SqlCommand("udp_Document_Numbering_sel_Paging")
        cmd.Parameters.Add("@clientId", SqlDbType.Int).Value = client
        ' The lower-case search text has to match "INVOICE", so the procedure's search ignores
        ' case.
        cmd.Parameters.Add("@search", SqlDbType.VarChar).Value = "inv"
        ' Page indexes start at 0 here. With 3 rows, newest period first, and 2 per page, page 0
        ' holds the two newest periods and page 1 holds only the oldest.
        cmd.Parameters.Add("@pageIndex", SqlDbType.Int).Value = 1
        cmd.Parameters.Add("@pageSize", SqlDbType.Int).Value = 2
        Dim count = Output(cmd, "@recordCount", DbType.Int64)
        Dim page = Fill(cmd).Tables(0)
        ' @recordCount counts every matching row (3), not just the rows of the returned page.
        Assert.Equal(3L, Convert.ToInt64(count.Value))
        ' latest period first: the second page holds the oldest
        Assert.Equal(1, page.Rows.Count)
        Assert.Equal(#1/1/2022#, page.Rows(0).Field(Of Date)("ValidFrom"))
        Assert.Equal(client, page.Rows(0).Field(Of Int32?)("ClientID_DormeVelClientBasic"))
    End Sub

    <Fact>
    Public Sub EntityLookupPagesTheMatchingEntities()
        Dim name = Unique("Lookup ")
        Dim entityType = Insert("INSERT INTO PI_EntityType (Description, EntityType, CreatorUserId, CreationDate) VALUES ('Cliente', 'C', 1, GETDATE())")
        ' The names are inserted in the order c, a, b, so the assertion shows the rows are sorted
        ' by name.
        For Each suffix In {"c", "a", "b"}
            Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, Location, IsDeleted) VALUES ('E', @p0, @p1, 'Porto', 0)", name & suffix, entityType)
        Next
        ' This entity is flagged as deleted. It must not be counted, so the total stays 3 rather
        ' than 4.
        Insert("INSERT INTO PI_Entity (Code, Name, ID_PI_EntityType, IsDeleted) VALUES ('E', @p0, @p1, 1)", name & "deleted", entityType)
        ' BLInvoiceReport.GetEntityByEntityTypeID
        Dim cmd As New SqlCommand("[usp_Lookup_Entity]")
        cmd.Parameters.Add("@entityTypeId", SqlDbType.Int).Value = entityType
        cmd.Parameters.Add("@entityId", SqlDbType.BigInt).Value = 0L
        ' The filter is upper-cased while the names are mixed case, so matching has to ignore
        ' case.
        cmd.Parameters.Add("@commonFilter", SqlDbType.VarChar).Value = name.ToUpperInvariant()
        cmd.Parameters.Add("@pageSize", SqlDbType.Int).Value = 2
        ' Page 0 of size 2 returns the first two names in order ("a", "b"), while the count still
        ' reports all 3.
        cmd.Parameters.Add("@pageIndex", SqlDbType.Int).Value = 0
        Dim count = Output(cmd, "@recordCount", DbType.Int64)
        Dim rows = Fill(cmd).Tables(0)
        Assert.Equal(3L, Convert.ToInt64(count.Value))
        Assert.Equal({name & "a", name & "b"}, rows.AsEnumerable().Select(Function(r) r.Field(Of String)("dbEntityName")).ToArray())
        Assert.True(rows.Rows(0).Field(Of Long)("dbEntityID") > 0)
        Assert.Equal("Porto", rows.Rows(0).Field(Of String)("dbLocation"))
    End Sub

    <Fact>
    Public Sub ReportViewGivesTheScheduleOfAnExecution()
        Dim code = Unique("INS-")
        Dim executionId As Integer
        NewSchedule(code, executionId:=executionId)
        ' DLWelmeriaReportService.GetDataForReport reads PI_vwCommonColumnsForTemplateMappping by execution
        Dim data = New DLWelmeriaReportService().GetDataForReport(executionId)
        Assert.Equal(1, data.Rows.Count)
        Dim r = data.Rows(0)
        Assert.Equal(code, r("ScheduleCode"))
        Assert.Equal("Entity " & code, r("EntityName"))
        ' The full address is built from the establishment's street, door number, postal code and
        ' location as set up in NewSchedule.
        Assert.Equal("Rua Augusta 12, 1100-053 Lisboa", r("EstablishmentFullAddress"))
        ' The dates come back as day/month/year text, not as date values.
        Assert.Equal("02/05/2024", r("ScheduleDate"))
        Assert.Equal("03/05/2024", r("InspectionDate"))
        Assert.Equal("Aprovado", r("InspectionResultText"))
        ' Price 100 plus 23 % VAT gives 123.
        Assert.Equal(123D, CDec(r("InvoicePriceWithVAT")))
    End Sub

    <Fact>
    Public Sub InvoiceReceiptGivesTemplateFieldsAndTheScheduleRow()
        Dim code = Unique("REC-")
        Dim schedule = NewSchedule(code)
        ' BLTemplateMappingGrid.PIGetInvoiceMappingViews: schedule 0, only the columns are used
        Dim cmd As New SqlCommand("usp_GenerateInvoiceReceipt")
        ' Schedule 0 matches no row. The result is an empty table that still carries every column,
        ' which is all that caller uses.
        cmd.Parameters.Add("@scheduleId", SqlDbType.Int).Value = 0
        Dim fields = Fill(cmd).Tables(0)
        Assert.Equal(0, fields.Rows.Count)
        Assert.True(fields.Columns.Contains("ScheduleCode") AndAlso fields.Columns.Contains("ReceiptNumber"))
        ' BLInvoiceReceipt.PIGetInvoiceMappingViews: the schedule's row
        cmd = New SqlCommand("usp_GenerateInvoiceReceipt")
        cmd.Parameters.Add("@scheduleId", SqlDbType.Int).Value = schedule
        Dim row = Fill(cmd).Tables(0).Rows(0)
        Assert.Equal(code, row("ScheduleCode"))
        ' 23 % of the price of 100 gives a VAT value of 23.
        Assert.Equal(23D, CDec(row("InvoiceVATValue")))
    End Sub

    <Fact>
    Public Sub DeletingAProjectDeletesWhatReferencesIt()
        Dim code = Unique("DEL-")
        Dim projectId, keptProject As Integer
        Dim schedule = NewSchedule(code, projectId)
        ' A second project with its own schedule is created so the test can show the delete
        ' reaches only the named project.
        Dim kept = NewSchedule(code & "k", keptProject)
        ' CH_spCasecadeDelete 'DormeVelProjectBasics','ProjectId=n','1' in one transaction
        Assert.Equal(CStr(projectId), DLProjects.DeleteProjects(projectId))
        Using db As New BrareVio(cs)
            ' After the delete, the project, its schedule and its checklist executions are all
            ' gone, while the other project's schedule remains.
            Assert.Equal(0, db.DormeVelProjectBasics.Count(Function(p) p.ProjectId = projectId))
            Assert.Equal(0, db.DormeVelAgendamentors.Count(Function(a) a.AgendamentorId = schedule))
            Assert.Equal(0, db.PI_ChecklistExecutions.Count(Function(x) x.ProjectID_DormeVelProjectBasics = projectId))
            Assert.Equal(1, db.DormeVelAgendamentors.Count(Function(a) a.AgendamentorId = kept))
        End Using
    End Sub

    <Fact>
    Public Sub ChecklistTreeGetsItsChildFlagsAndParentPaths()
        Dim checklist = Insert("INSERT INTO DormeVelMastserviceType (ServiceType, Carga, IsAdminAccess, Is_SystemResponse, IS_Public) VALUES (@p0, 0, 0, 0, 0)", Unique("Tree "))
        ' The parent id is an integer returned by Insert and is written into the SQL as a literal,
        ' or NULL for a root. The checklist and type go in as parameters.
        Dim node = Function(parent As Integer?, type As String) Insert(
            "INSERT INTO PI_ChecklistConfiguration (ServiceTypeID_DormeVelMastServiceType, Description, ParentId, Type, IsActive, IsMultiLineObservation, Terminate, PedidoCliente, AvariaImobilizante, IncludeObservation) " &
            "VALUES (@p0, 'node', " & If(parent.HasValue, CStr(parent), "NULL") & ", @p1, 1, 0, 0, 0, 0, 0)", checklist, type)
        ' This builds a three-level chain: level, then question under it, then answer under the
        ' question.
        Dim level = node(Nothing, "L")
        Dim question = node(level, "Q")
        Dim answer = node(question, "A")
        ' BLCheckListConfig: after nodes were copied to a new service
        Assert.True(DLCheckListConfig.RegenerateHasChildProperties(checklist))
        Using db As New BrareVio(cs)
            Dim rows = db.PI_ChecklistConfigurations.Where(Function(c) c.ServiceTypeID_DormeVelMastServiceType = checklist).ToDictionary(Function(c) c.ID)
            Assert.True(rows(level).HasChild)
            Assert.True(rows(question).HasChild)
            Assert.False(rows(answer).HasChild)
            Assert.Equal(level & "," & question, rows(answer).ParentIDs)
            Assert.Equal("", rows(level).ParentIDs)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectGroupListRunsTheWhereFragmentTheCodeBuilds()
        Dim code = Unique("GRP-")
        Dim projectId As Integer
        NewSchedule(code, projectId)
        Dim clientId As Integer
        Using db As New BrareVio(cs)
            ' NewSchedule does not return the client, so it is read back through the project.
            ' ClientId is nullable and is set by NewSchedule.
            clientId = db.DormeVelProjectBasics.Where(Function(p) p.ProjectId = projectId).Select(Function(p) p.ClientId.Value).First()
        End Using
        ' BLDynamicMobileList.GetProjectListPagingData: the list's procedure from PI_Lists, then the fragment for
        ' 01/05/2024 to 31/05/2024, schedules not closed
        Dim procedure As String
        ' The client id is formatted into the SQL the way the caller does it. The list row may
        ' belong to this client or be shared (NULL client), and ExecuteScalar takes the first such
        ' row's procedure name.
        Using con As New SqlConnection(cs), cmd As New SqlCommand(String.Format("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic = {0} OR ClientID_DormeVelClientBasic IS NULL)", clientId), con)
            cmd.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = "PROJECTGROUPLIST"
            con.Open()
            procedure = CStr(cmd.ExecuteScalar())
        End Using
        ' The procedure appends this fragment to its own query. Style 111 turns the date into
        ' year/month/day text so that BETWEEN compares it in date order. The date is the schedule
        ' date, or the project's creation date when there is none, and closed schedules are
        ' excluded.
        Dim where = " AND CONVERT(varchar(10),Isnull(AG.ScheduleDate,PB.CreationDate),111) Between '2024/05/01' AND '2024/05/31' " & " AND AG.ClosedDate is null "
        ' The name read from PI_Lists is bracketed so it is used as a single identifier.
        Dim list As New SqlCommand("[" & procedure & "]")
        list.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
        list.Parameters.Add("@userId", SqlDbType.Int).Value = 0
        ' The code is lower-cased, so the filter must ignore case to find the schedule.
        list.Parameters.Add("@commonFilter", SqlDbType.NVarChar).Value = code.ToLowerInvariant()
        list.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = where
        list.Parameters.Add("@strSort", SqlDbType.NVarChar).Value = String.Empty
        list.Parameters.Add("@strGroupBy", SqlDbType.NVarChar).Value = String.Empty
        list.Parameters.Add("@pageSize", SqlDbType.Int).Value = 10
        list.Parameters.Add("@pageIndex", SqlDbType.Int).Value = 0
        Dim count = Output(list, "@recordCount", DbType.Int64)
        Dim rows = Fill(list).Tables(0)
        Assert.Equal(1L, Convert.ToInt64(count.Value))
        Assert.Equal(code, rows.Rows(0)("InspectionCode"))
        ' a date range that leaves it out
        list.Parameters("@strWhere").Value = where.Replace("2024/05/", "2024/06/")
        Assert.Equal(0, Fill(list).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub TemplateMappingGridListsTheViewColumnsWithTheirTypes()
        ' DLTemplateMappingGrid: the columns of CH_dvGetColumnFromProjectForTemplateMappping, names ending in Id left out
        Dim columns = New DLTemplateMappingGrid().GetRelatorioMappingViews().ToList()
        Assert.Equal(CByte(167), columns.Single(Function(c) c.ColumnName = "ProjectName").ColumnType)
        Assert.Equal(CByte(104), columns.Single(Function(c) c.ColumnName = "IsTaxadeUrgencia").ColumnType)
        ' EndsWith is case-sensitive here, so only names ending exactly in "Id" are checked.
        Assert.False(columns.Any(Function(c) c.ColumnName.EndsWith("Id")))
    End Sub

    <Fact>
    Public Sub CloseProjectPI_CompletesARescheduledSlot_AndKeepsItsData()
        Dim code = Unique("S")
        Dim schedule = NewSchedule(code)
        For Each status In {6, 9}
            ' Each status is inserted only if it does not already exist. @p0 appears both in the
            ' SELECT and in the NOT EXISTS check.
            Scalar("INSERT INTO DormeVelMastAgendamentorStatus (AgendamentorStatusId, Description) SELECT @p0, 'Estado' WHERE NOT EXISTS (SELECT 1 FROM DormeVelMastAgendamentorStatus WHERE AgendamentorStatusId = @p0)", status)
        Next
        ' The schedule is moved into status 6 first, the state this call is expected to complete.
        Scalar("UPDATE DormeVelAgendamentor SET AgendamentorStatusId = 6 WHERE AgendamentorId = @p0", schedule)

        ' The call is expected to return 1 for the single schedule it closes.
        Assert.Equal(1, DLAgendamentor.CloseProjectPI(schedule, 77))

        ' Closing moves the status from 6 to 9 and records the user passed (77). The schedule's
        ' code and price stay as they were.
        Assert.Equal(9, CInt(Scalar("SELECT AgendamentorStatusId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        Assert.Equal(77, CInt(Scalar("SELECT ModifiedUserId FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        Assert.Equal(code, CStr(Scalar("SELECT Code FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
        Assert.Equal(100D, CDec(Scalar("SELECT Price FROM DormeVelAgendamentor WHERE AgendamentorId = @p0", schedule)))
    End Sub

    <Fact>
    Public Sub InsertTblReportGeneration_ReusingAVersionedRow_KeepsVersionAndProject()
        Dim projectId, executionId As Integer
        NewSchedule(Unique("R"), projectId, executionId)
        ' This existing non-default row already has version "2", a file id and a file name.
        ' Reusing it must keep those values.
        Dim report = Insert("INSERT INTO PI_ReportGeneration (ID_PI_ChecklistExecution, ProjectId_DormeVelProjectBasics, IsDefault, VersionNumber, FileID, ReportFile) " &
                            "VALUES (@p0, @p1, 0, '2', 'F1', 'old.docx')", executionId, projectId)

        ' The call must hand back the existing row's id for this execution instead of inserting a
        ' new row.
        Assert.Equal(report, DLGerarRelatorio.InsertTblReportGeneration(executionId, 1, 0, 0, "novo", 1, "new.docx"))

        ' Only the report file is replaced. Version, project and FileID remain what the row
        ' already held.
        Assert.Equal("new.docx", CStr(Scalar("SELECT ReportFile FROM PI_ReportGeneration WHERE ID = @p0", report)))
        Assert.Equal("2", CStr(Scalar("SELECT VersionNumber FROM PI_ReportGeneration WHERE ID = @p0", report)))
        Assert.Equal(projectId, CInt(Scalar("SELECT ProjectId_DormeVelProjectBasics FROM PI_ReportGeneration WHERE ID = @p0", report)))
        Assert.Equal("F1", CStr(Scalar("SELECT FileID FROM PI_ReportGeneration WHERE ID = @p0", report)))
    End Sub

    <Fact>
    Public Sub InsertTblReportGenerationDefault_UpdatesADefaultRowWithoutVersion()
        Dim projectId, executionId As Integer
        NewSchedule(Unique("D"), projectId, executionId)
        ' This row has no default flag and no version, which is the case the default variant
        ' updates.
        Dim report = Insert("INSERT INTO PI_ReportGeneration (ID_PI_ChecklistExecution, ProjectId_DormeVelProjectBasics, ReportFile) VALUES (@p0, @p1, 'mail.docx')", executionId, projectId)

        ' The existing row's id is returned again, and the row is reused, not duplicated.
        Assert.Equal(report, DLGerarRelatorio.InsertTblReportGenerationDefault(executionId, 1, 0, 0, "def", 1, "def.docx"))

        Assert.Equal("def.docx", CStr(Scalar("SELECT ReportFile FROM PI_ReportGeneration WHERE ID = @p0", report)))
        ' The reused row now holds the new file and is marked as the default, while its project is
        ' unchanged.
        Assert.True(CBool(Scalar("SELECT IsDefault FROM PI_ReportGeneration WHERE ID = @p0", report)))
        Assert.Equal(projectId, CInt(Scalar("SELECT ProjectId_DormeVelProjectBasics FROM PI_ReportGeneration WHERE ID = @p0", report)))
    End Sub

    <Fact>
    Public Sub DeleteInspectionImportDetails_DeletesTheImportsDetail()
        Dim import = Insert("INSERT INTO PI_INSP_IMPORT (FileCode, FileName, FileStatus, CreatedUserId, CreatedDate) VALUES (@p0, 'import.xlsx', 'OK', 1, GETDATE())", Unique("I"))
        ' One detail row under the import is enough to see the delete take effect.
        Insert("INSERT INTO PI_INSP_IMPORT_DETAILS (ID_PI_INSP_IMPORT, RecordStatus) VALUES (@p0, 'OK')", import)

        ' The delete is asked for by the import's id. It must report success and leave no detail
        ' rows for that import.
        Assert.True(New IxteVex.BLInspectionImportDetails().DeleteInspectionImportDetails(import))

        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM PI_INSP_IMPORT_DETAILS WHERE ID_PI_INSP_IMPORT = @p0", import)))
    End Sub

    <Fact>
    Public Sub GetDocumentNumberBasedonYear_CalledFromManyThreadsAtOnce_GivesDistinctNumbers()
        Dim client = NewClient()
        ' The validity runs from yesterday to tomorrow, so today's date always falls inside it.
        ' The scheme is active and does not renew.
        Dim scheme = Insert("INSERT INTO DocNoManager (DocumentType, ClientID_DormeVelClientBasic, ValidFrom, ValidTo, IsAutoRenewal, IsActive) VALUES ('REPORT', @p0, @p1, @p2, 0, 1)", client, Date.Today.AddDays(-1), Date.Today.AddDays(1))
        ' The parts are the literal "R-" followed by the running number, whose StartNo is 100 and
        ' whose counter starts at 0.
        Scalar("INSERT INTO DocNoManagerDetails (Id_DocNoManagerMaster, ValueType, Value, StartNo, RunningNumber, SortOrder) VALUES (@p0, 'T', 'R-', 0, 0, 1), (@p0, 'D', 'RunningNumber', 100, 0, 2)", scheme)
        ' A ConcurrentBag is used because all the tasks add to it at the same time.
        Dim numbers As New Concurrent.ConcurrentBag(Of String)
        ' There are 8 tasks with 3 calls each, 24 calls in all. LongRunning gives each task its
        ' own thread so the calls overlap, and each task uses its own DocNoManagerMaster.
        Dim calls = Enumerable.Range(0, 8).Select(Function(i) Task.Factory.StartNew(
            Sub()
                Dim master As New IxteVex.DocNoManagerMaster
                For n = 1 To 3
                    numbers.Add(master.GetDocumentNumberBasedonYear("REPORT", 0, Date.Today, Date.Today, 0, client))
                Next
            End Sub, TaskCreationOptions.LongRunning)).ToArray()
        Task.WaitAll(calls)

        Assert.Equal(24, numbers.Count)
        ' All 24 numbers must differ, so no two concurrent calls received the same counter value.
        Assert.Equal(24, numbers.Distinct().Count())
        ' The counter must end at 124, which is StartNo 100 plus one step for each of the 24
        ' calls, so no increment was lost.
        Assert.Equal(124L, CLng(Scalar("SELECT RunningNumber FROM DocNoManagerDetails WHERE Id_DocNoManagerMaster = @p0 AND Value = 'RunningNumber'", scheme)))
    End Sub
End Class
