' The portal's configuration lists and file transfer (CH.Configuration at /CH/Configuration.svc and
' CH.FileTransfer at /CH/FileTransfer.svc) over the business layer and the SQL Server stand-in: request types (through
' SOAP over HTTP, as App.exe serves them), postal codes, document numbers, email templates, the entity and object
' popups, the quarterly objective imports, and files uploaded, synchronized and downloaded (through SOAP).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports BralaVex
Imports IxteVex
Imports Xunit

''' <summary>
''' The "Database" collection makes xUnit share one DatabaseFixture with the other classes of that
''' collection and run their tests one after another, so rows written here are not raced by parallel
''' tests.
''' </summary>
<Collection("Database")>
Public Class ConfigurationServiceTests
    ''' <summary>
    ''' xUnit builds a new class instance for each Fact, so every test gets its own service object.
    ''' Its methods are called in-process, except where a host is opened and the call goes through
    ''' SOAP.
    ''' </summary>
    Private ReadOnly service As New CH.Configuration()

    ''' <summary>
    ''' Taking the collection's fixture as a parameter is what has xUnit create the fixture before
    ''' any test of this class runs.
    ''' </summary>
    Public Sub New(db As DatabaseFixture)
    End Sub

    ''' <summary>
    ''' Returns "K" plus the first 8 hex digits of a new GUID, 9 characters in all, for example
    ''' "K3f2a9c1b". Tests filter on it so they find only their own rows even when earlier runs left
    ''' rows behind. Callers rely on the length: Substring(0, 6) gives "K" and 5 hex digits, and
    ''' Substring(1, 6) gives 6 hex digits.
    ''' </summary>
    Private Shared Function Code() As String
        Return "K" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Inserts a master service type whose product code, description and group are built from the
    ''' given code. It returns the key that SubmitChanges fills in on the inserted object, so
    ''' callers can link rows to the new product.
    ''' </summary>
    Private Shared Function NewProduct(productCode As String) As Integer
        Using db As New BrareVio
            Dim product As New PI_TblMasterServiceType With {.ProductCode = productCode, .Description = "Product " & productCode, .PIServiceGroup = "PRD"}
            db.PI_TblMasterServiceTypes.InsertOnSubmit(product)
            db.SubmitChanges()
            Return product.PIServiceTypeId
        End Using
    End Function

    <Fact>
    Public Sub RequestTypes_InsertAndPageThroughSoap_ThenUpdateAndDelete()
        ' The request type is inserted and paged through a real HTTP host, then read, updated and
        ' deleted by direct calls after the host is closed.
        Dim c = Code()
        Dim product = NewProduct(c)
        Dim id As Long
        Dim host = OpenHost(GetType(CH.Configuration))
        Try
            Dim address = host.BaseAddresses(0)
            ' pData carries the request type in the IxteVex data-contract namespace under prefix
            ' a. Its members are in alphabetical order, the default member order of
            ' DataContractSerializer. dbID is 0 for an insert, and the row is tied to the product
            ' made above.
            Dim data = "<pData xmlns:a=""http://schemas.datacontract.org/2004/07/IxteVex""><a:dbCategory>Periodica</a:dbCategory><a:dbDescription>Inspecao " & c &
                       "</a:dbDescription><a:dbID>0</a:dbID><a:dbPIServiceTypeId_PI_tblMasterServiceType>" & product & "</a:dbPIServiceTypeId_PI_tblMasterServiceType><a:dbRowNo>3</a:dbRowNo></pData>"
            ' messageKey is sent empty because it is a ByRef parameter. WCF returns it as a
            ' sibling of InsertRequestTypeResult inside the response element, which is why both
            ' are read from the same element.
            Dim inserted = SoapCall(address, "IConfiguration", "InsertRequestType", data & "<messageKey/>")
            Assert.Equal("Added", inserted.Element(T + "messageKey").Value)
            id = CLng(inserted.Element(T + "InsertRequestTypeResult").Value)
            Assert.True(id > 0)
            ' The same description again for the product: nothing inserted.
            Assert.Equal("Duplication", SoapCall(address, "IConfiguration", "InsertRequestType", data & "<messageKey/>").Element(T + "messageKey").Value)

            ' The filter is the lower-cased code, while the description holds an upper-case "K". A
            ' match therefore shows that the filter ignores case. recordCount is 1, so the refused
            ' duplicate added no row.
            Dim page = SoapCall(address, "IConfiguration", "GetPagingRequestType", "<pageIndex>0</pageIndex><pageSize>10</pageSize><recordCount>0</recordCount><filterCondition>" & c.ToLower() & "</filterCondition><Sorting/>")
            Assert.Equal("1", page.Element(T + "recordCount").Value)
            ' Descendants in namespace A collects every returned dbDescription, however deep the
            ' result array nests it.
            Assert.Equal({"Inspecao " & c}, page.Descendants(A + "dbDescription").Select(Function(e) e.Value))
        Finally
            ' Aborting in Finally shuts the host down even when an assertion above throws. The
            ' checks below need no host.
            host.Abort()
        End Try

        ' The id returned over SOAP must be visible to direct calls on the same database.
        Assert.Contains(service.GetRequestType(), Function(r) r.dbID = id)
        Dim requestType = service.GetRequestTypeByID(id).Single()
        Assert.Equal("Periodica", requestType.dbCategory)
        requestType.dbDescription = "Reinspecao " & c
        Dim messageKey As String = Nothing
        ' UpdateRequestType reports its outcome only through the ByRef messageKey.
        service.UpdateRequestType(requestType, messageKey)
        Assert.Equal("Updated", messageKey)
        Assert.Equal("Reinspecao " & c, service.GetRequestTypeByID(requestType.dbID).Single().dbDescription)
        service.DeleteRequestType(requestType.dbID)
        ' After the delete, the lookup by ID answers an empty sequence, not Nothing.
        Assert.Empty(service.GetRequestTypeByID(requestType.dbID))
    End Sub

    <Fact>
    Public Sub PostalCodes_InsertFindPageCheckAndDelete()
        ' A code such as "3f2a-517": 4 hex digits, a dash, then Random.Next(100, 999), whose
        ' exclusive upper bound gives 100 to 998.
        Dim c = Guid.NewGuid().ToString("N").Substring(0, 4) & "-" & New Random().Next(100, 999)
        Dim id = service.InsertPostalCode(New BLPostalCode With {.dbCode = c, .dbLocality = "Lisboa", .dbCreateUserId = 1})
        Assert.True(id > 0)
        Assert.Equal(id, service.GetPostalCodeIDbyPostalCode(c).dbID)
        Assert.Equal("Lisboa", service.GetPostalCodeById(CInt(id)).dbLocality)

        Dim recordCount As Integer
        ' The lower-cased code as filter and the sort given as a "dbCode ASC" string. recordCount
        ' comes back through ByRef.
        Dim page = service.GetPagingPostalCode(0, 10, recordCount, c.ToLower(), "dbCode ASC")
        Assert.Equal(1, recordCount)
        Assert.Equal(c, page.Single().dbCode)
        ' The same code and locality is a duplicate for another row, not for itself.
        Assert.NotEqual(0, service.CheckDuplicationForPostalCodeCode(c, "Lisboa", 0))
        ' The third argument is the row's own id, which is left out of the duplicate check. With 0
        ' nothing is left out, so the stored row counts as a duplicate.
        Assert.Equal(0, service.CheckDuplicationForPostalCodeCode(c, "Lisboa", CInt(id)))

        service.DeletesPostalCode(id)
        ' After DeletesPostalCode, the lookup by code answers Nothing rather than throwing.
        Assert.Null(service.GetPostalCodeIDbyPostalCode(c))
    End Sub

    <Fact>
    Public Sub DocumentNumbers_ARuleOfTheYearNumbersOnward_AndAnUnknownTypeIsRefused()
        ' "T" plus 6 upper-cased hex digits gives a document type no other run shares, so the
        ' running number starts from this rule alone.
        Dim type = "T" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim year = Date.Today.Year
        Dim messageKey As String = Nothing
        ' StartNo and RunningNumber are 0 and the rule is for the current year. The first number
        ' handed out is checked below.
        Dim id = service.SaveDocNoManager(New BLDocNoManager With {.dbDocumentType = type, .dbPrefix = "FT", .dbSuffix = "/A", .dbStartNo = 0, .dbRunningNumber = 0,
                                                                   .dbActive = True, .dbCreatedUserId = 1, .dbDocumentYear = year, .dbPrefixYear = "ISD"}, messageKey)
        Assert.Equal("Added", messageKey)
        ' Trim lets the comparison pass when the stored type comes back padded.
        Assert.Equal(type, service.GetDocNoManager(id).dbDocumentType.Trim())
        Assert.True(service.GetDocumentNoExist(type))
        Assert.Contains(type, service.GetAllDocumentTypes())

        ' Two calls in a row with the same arguments. Each call takes the next running number of
        ' the rule.
        Dim first = service.GetDocumentNo(type, 0, Date.Today, Date.Today, 0)
        Dim second = service.GetDocumentNo(type, 0, Date.Today, Date.Today, 0)
        ' The number is the four-digit year, "FT", six zero-padded digits and "/A". The message
        ' argument shows the actual value when the match fails.
        Assert.True(Text.RegularExpressions.Regex.IsMatch(first, "^" & year & "FT\d{6}/A$"), first)
        ' Characters 0 to 3 are the year and 4 to 5 are "FT", so Substring(6, 6) is the running
        ' number. For example, 000001 must be followed by 000002.
        Assert.Equal(CInt(first.Substring(6, 6)) + 1, CInt(second.Substring(6, 6)))

        ' A type with no rule is reported missing, and asking it for a number must throw. Any
        ' exception type passes.
        Assert.False(service.GetDocumentNoExist(type & "X"))
        Dim refused As Exception = Nothing
        Try
            service.GetDocumentNo(type & "X", 0, Date.Today, Date.Today, 0)
        Catch ex As Exception
            refused = ex
        End Try
        Assert.NotNull(refused)
    End Sub

    <Fact>
    Public Sub EmailTemplates_SaveFindPageCheckAndDelete()
        Dim c = Code()
        Dim mailTypeId As Integer
        Using db As New BrareVio
            ' A template is saved for the client of the setup.
            If Not db.DormeVelMastSetups.Any(Function(a) a.ClientID_DormeVelClientBasic IsNot Nothing) Then
                Dim client As New DormeVelClientBasic With {.ClientName = "Client " & c}
                db.DormeVelClientBasics.InsertOnSubmit(client)
                db.SubmitChanges()
                ' This setup row is queued but not yet written. The SubmitChanges of the mail type
                ' below writes it together with the mail type.
                db.DormeVelMastSetups.InsertOnSubmit(New DormeVelMastSetup With {.ClientID_DormeVelClientBasic = client.ClientID})
            End If
            Dim mailType As New PI_MailType With {.Description = "Mail " & c, .EmailTemplateCode = c, .IsStatic = False}
            db.PI_MailTypes.InsertOnSubmit(mailType)
            db.SubmitChanges()
            mailTypeId = mailType.ID
        End Using
        ' GetEmailTypeID answers the mail type's id as a string, looked up by the template code.
        Assert.Equal(mailTypeId.ToString(), service.GetEmailTypeID(c))
        ' True while no template uses this mail type, meaning a new one may be saved.
        Assert.True(service.CheckDuplicationEmailTemplate(0, c, Nothing, Nothing))

        ' Id 0: a new template.
        Dim id = service.UpdateEmailTemplateById(New BLEmailTemplate With {.dbID_PI_MailType = mailTypeId, .dbDescription = "Relatorio " & c, .dbLanguageCode = "pt",
                                                                         .dbMailSubject = "Relatorio", .dbMailMessage = "Segue o relatorio.", .dbNotificationType = "E"})
        Assert.True(id > 0)
        Assert.Equal("Relatorio " & c, service.GetEmailTemplateById(CInt(id)).dbDescription)
        ' Once a template exists for the code, a new one (id 0) is refused. The template's own id
        ' is still accepted.
        Assert.False(service.CheckDuplicationEmailTemplate(0, c, Nothing, Nothing))
        Assert.True(service.CheckDuplicationEmailTemplate(CInt(id), c, Nothing, Nothing))

        Dim pageCount As Integer
        ' The filter is a predicate string comparing dbCode to the code in double quotes.
        ' pageCount comes back through ByRef.
        Dim page = service.GetPagingEmailTemplate(0, 0, 10, pageCount, "dbCode == """ & c & """", False)
        Assert.Equal(1, pageCount)
        Assert.Equal("Segue o relatorio.", page.Single().dbMailMessage)
        Assert.Contains(service.GetallEmailTemplate(), Function(t) t.dbEmailTemplateId = id)

        service.DeleteEmailTemplateById(CInt(id))
        ' Once deleted, the lookup by id answers Nothing.
        Assert.Null(service.GetEmailTemplateById(CInt(id)))
    End Sub

    <Fact>
    Public Sub EquipmentTypes_SaveAnswersTheIdOfTheInsertedAndTheUpdatedType()
        ' The first 6 characters of the code, "K" and 5 hex digits.
        Dim c = Code().Substring(0, 6)
        Dim id = service.SaveORUpdateEquipmentType(New BLEquipmentType With {.dbEquipmentTypeCode = c, .dbEquipmentDescription = "Extintor CO2", .dbCreatorUserId = 1})
        Assert.True(id > 0)
        ' Passing the id turns the save into an update, and the same id comes back rather than a
        ' new one.
        Assert.Equal(id, service.SaveORUpdateEquipmentType(New BLEquipmentType With {.dbEquipmentTypeId = id, .dbEquipmentTypeCode = c, .dbEquipmentDescription = "Extintor CO2 5 kg", .dbModifierUserId = 1}))
        Assert.Equal("Extintor CO2 5 kg", service.GetEquipmentTypeById(id).dbEquipmentDescription)
    End Sub

    <Fact>
    Public Sub EquipmentHistory_AnUpdateKeepsTheStoredCreationDate()
        ' An equipment type and a serial number of it are needed before a history row can point at
        ' the serial.
        Dim type = service.SaveORUpdateEquipmentType(New BLEquipmentType With {.dbEquipmentTypeCode = Code().Substring(0, 6), .dbEquipmentDescription = "Manometro", .dbCreatorUserId = 1})
        Dim serial As New DormeVelEquipmentSerialNumber With {.EquipmentTypeId = type, .SerialNumber = Code(), .ValidFrom = Date.Today, .ValidThru = Date.Today.AddYears(5)}
        Using db As New BrareVio
            db.DormeVelEquipmentSerialNumbers.InsertOnSubmit(serial)
            db.SubmitChanges()
        End Using
        Dim id = service.SaveORUpdateEquipmentHistory(New BLEquipmentHistory With {.dbSerialNoId = serial.EquipmentSerialNumberId, .dbValidFrom = Date.Today, .dbValidTo = Date.Today.AddYears(1), .dbCreatorUserId = 1})
        Using db As New BrareVio
            ' The stored creation date is moved to a fixed past date directly in the database.
            ' This lets the update below show whether it rewrites that column.
            db.PI_EquipmentsHistories.Single(Function(a) a.ID = id).CreationDate = New Date(2020, 1, 2)
            db.SubmitChanges()
        End Using
        ' The update object sets no creation date. Only the stored value can survive.
        service.SaveORUpdateEquipmentHistory(New BLEquipmentHistory With {.dbID = id, .dbSerialNoId = serial.EquipmentSerialNumberId, .dbValidFrom = Date.Today, .dbValidTo = Date.Today.AddYears(2), .dbModifierUserId = 1})
        ' A new BrareVio reads the row again from the database instead of reusing an entity loaded
        ' earlier.
        Assert.Equal(New Date(2020, 1, 2), New BrareVio().PI_EquipmentsHistories.Single(Function(a) a.ID = id).CreationDate.Value)
    End Sub

    <Fact>
    Public Sub Popups_EntitiesOfATypeAndProduct_AndTheObjectsOfAnEntity()
        Dim c = Code()
        ' Indexing the string picks one digit character, 0 to 9, as the entity type code.
        Dim typeCode = "0123456789"(New Random().Next(0, 10))
        Dim messageKey As String = Nothing, fieldKey As String = Nothing
        ' InsertEntityTypes answers the new id and sets messageKey and fieldKey through ByRef.
        Dim typeId = CLng(service.InsertEntityTypes(New BLEntityType With {.dbDescription = "Tipo " & c, .dbEntityType = typeCode, .dbCreatedUserId = 1, .dbCreatedDate = Date.Now}, messageKey, fieldKey))
        Assert.Equal("Added", messageKey)
        Dim product = NewProduct(c)
        Dim otherProduct = NewProduct(c & "B")
        Dim linked, ofType As PI_Entity
        Using db As New BrareVio
            ' Only Alfa gets a NIF: "501" followed by 6 hex digits of the code. The search by NIF
            ' below finds it.
            linked = New PI_Entity With {.Code = c & "1", .Name = "Alfa " & c, .NIF = "501" & c.Substring(1, 6), .ID_PI_EntityType = typeId, .CreationDate = Date.Now}
            ofType = New PI_Entity With {.Code = c & "2", .Name = "Beta " & c, .ID_PI_EntityType = typeId, .CreationDate = Date.Now}
            db.PI_Entities.InsertAllOnSubmit({linked, ofType})
            db.SubmitChanges()
            ' Alfa is linked to the product itself; the product takes Beta's type only for the other product.
            db.PI_EntityProducts.InsertOnSubmit(New PI_EntityProduct With {.ID_PI_Entity = linked.ID, .PIServiceTypeId_PI_TblMasterServiceType = product})
            db.PI_ProductEntities.InsertOnSubmit(New PI_ProductEntity With {.ID_PI_EntityType = typeId, .PIServiceTypeId_PI_tblMasterServiceType = otherProduct})
            ' Sede has address, location and postal code, while Filial has only a location. The
            ' location strings checked at the end depend on this difference.
            db.PI_Establishments.InsertAllOnSubmit({New PI_Establishment With {.ID_PI_Entity = linked.ID, .NameofEstablishment = "Sede " & c, .Addresses = "Rua A", .Location = "Porto", .PostalCode = "4000-001"},
                                                    New PI_Establishment With {.ID_PI_Entity = linked.ID, .NameofEstablishment = "Filial " & c, .Location = "Braga"}})
            db.SubmitChanges()
        End Using

        Dim recordCount As Integer
        ' Both entities share the type code and contain the code in their names. They come back
        ' ordered by name, Alfa then Beta.
        Dim entities = service.GetPagingEntityPopup(typeCode, 0, 10, recordCount, c.ToLower())
        Assert.Equal(2, recordCount)
        Assert.Equal({"Alfa " & c, "Beta " & c}, entities.Select(Function(e) e.dbName))
        ' A type code that matches nothing answers an empty page and still writes 0 into
        ' recordCount.
        Assert.Empty(service.GetPagingEntityPopup("!", 0, 10, recordCount, c.ToLower()))
        Assert.Equal(0, recordCount)

        ' For the product itself only Alfa is found, through its direct entity-product link.
        ' Beta's type is linked only to the other product.
        Dim forProduct = service.GetEntityPopupData(0, 10, recordCount, c, product, typeCode)
        Assert.Equal({"Alfa " & c}, forProduct.Select(Function(e) e.dbEntityName))
        Assert.Equal(linked.ID, forProduct.Single().dbID_PI_Entity)
        ' For the other product, with type argument "IO", both entities of the linked type are
        ' found.
        Assert.Equal(2, service.GetEntityPopupData(0, 10, recordCount, c, otherProduct, "IO").Count)
        ' By the NIF in "name, NIF".
        Assert.Single(service.GetEntityPopupData(0, 10, recordCount, "501" & c.Substring(1, 6), 0, Nothing))

        ' An empty filter lists every establishment of the entity. The order is not fixed, so
        ' names are sorted before they are compared.
        Dim objects = service.GetPagingObjectPopup(CInt(linked.ID), 0, 10, recordCount, "")
        Assert.Equal(2, recordCount)
        Assert.Equal({"Filial " & c, "Sede " & c}, objects.Select(Function(o) o.dbInvoiceObject).OrderBy(Function(n) n))
        Assert.All(objects, Sub(o) Assert.Equal(linked.ID, o.dbID_PI_Entity))
        ' The lower-case "sede" finds "Sede …" only, so this filter also ignores case.
        Assert.Equal({"Sede " & c}, service.GetInvoiceObjectPopup(0, 10, recordCount, "sede", product, linked.ID).Select(Function(o) o.dbObjectName))
        ' The location joins only the filled parts.
        Dim invoiceObjects = service.GetInvoiceObjectPopup(0, 10, recordCount, c.ToLower(), product, linked.ID)
        ' Sede's parts join as "Addresses, Location - PostalCode". Filial has only Location, so it
        ' shows just "Braga" with no separators.
        Assert.Equal("Rua A, Porto - 4000-001", invoiceObjects.Single(Function(o) o.dbObjectName = "Sede " & c).dbLocation)
        Assert.Equal("Braga", invoiceObjects.Single(Function(o) o.dbObjectName = "Filial " & c).dbLocation)
    End Sub

    <Fact>
    Public Sub QuarterlyObjectiveImports_PageTheImportsAndTheirLines_AndRollBack()
        Dim c = Code()
        Dim client As Integer
        Dim scheduleId As Integer
        Dim importId As Long
        Using db As New BrareVio
            ' The schedule below uses status id 4. That row is added only when missing, since
            ' inserting an existing key would fail.
            If Not db.DormeVelMastAgendamentorStatus.Any(Function(a) a.AgendamentorStatusId = 4) Then
                db.DormeVelMastAgendamentorStatus.InsertOnSubmit(New DormeVelMastAgendamentorStatus With {.AgendamentorStatusId = 4, .Description = "Agendado"})
            End If
            Dim clientRow As New DormeVelClientBasic With {.ClientName = "Client " & c}
            db.DormeVelClientBasics.InsertOnSubmit(clientRow)
            Dim project As New DormeVelProjectBasic With {.ProjectName = "Objetivos " & c, .ProjectShortName = c, .ProjectCode = c}
            db.DormeVelProjectBasics.InsertOnSubmit(project)
            ' Submitting here fills ClientID and ProjectId, which the object, schedule and import
            ' rows below need.
            db.SubmitChanges()
            client = clientRow.ClientID
            Dim obj As New DormeVelProjectObject With {.ProjectId = project.ProjectId, .ObjectName = "Loja " & c, .RowNo = 1}
            db.DormeVelProjectObjects.InsertOnSubmit(obj)
            db.SubmitChanges()
            Dim schedule As New DormeVelAgendamentor With {.ProjectObjectId = obj.ProjectObjectId, .ProjectId = project.ProjectId, .Code = c, .ReferenceNumber = c, .AgendamentorStatusId = 4, .ScheduleDate = Date.Today, .RowNo = 1, .CreatedDate = Date.Now}
            db.DormeVelAgendamentors.InsertOnSubmit(schedule)
            ' This import belongs to the client with ID_Verticals 2, one success out of one
            ' inspection. It is the only row the paging below should return.
            Dim import As New PI_INSP_IMPORT With {.FileCode = c, .FileName = c & ".xlsx", .FileStatus = "Success", .CreatedUserId = 1, .CreatedDate = Date.Now,
                                                   .ClientID_DormeVelClientBasic = client, .ID_Verticals = 2, .Insp_Success_Count = 1, .Totla_Inspection = 1}
            ' An inspection import (no client) and another vertical's import are not the client's quarterly objectives.
            db.PI_INSP_IMPORTs.InsertAllOnSubmit({import, New PI_INSP_IMPORT With {.FileCode = c & "I", .FileName = c & "I.xlsx", .FileStatus = "Success", .CreatedUserId = 1, .CreatedDate = Date.Now},
                                                  New PI_INSP_IMPORT With {.FileCode = c & "V", .FileName = c & "V.xlsx", .FileStatus = "Success", .CreatedUserId = 1, .CreatedDate = Date.Now, .ClientID_DormeVelClientBasic = client, .ID_Verticals = 3}})
            db.SubmitChanges()
            ' The detail line ties the import to the object and schedule. Rollback and the line
            ' paging both reach the schedule through this row.
            db.PI_INSP_IMPORT_DETAILs.InsertOnSubmit(New PI_INSP_IMPORT_DETAIL With {.ID_PI_INSP_IMPORT = import.ID, .ProjectObjectId_DormeVelProjectObjects = obj.ProjectObjectId,
                                                                                   .AgendamentorId_DormeVelAgendamentor = schedule.AgendamentorId, .RecordStatus = "Success"})
            db.SubmitChanges()
            scheduleId = schedule.AgendamentorId
            importId = import.ID
        End Using

        Dim recordCount As Integer
        ' The arguments are the client, 1 and 2 (the import's vertical), page 0 of size 10, no
        ' filter, and yesterday to today. Only the matching import created today falls inside.
        Dim list = service.GetQuarterlyObjectiveImportByPaging(client, 1, 2, 0, 10, recordCount, "", Date.Today.AddDays(-1), Date.Today)
        Assert.Equal(1, recordCount)
        Assert.Equal(c & ".xlsx", list.Single().FileName)
        Assert.Equal(1, list.Single().SuccessCount)
        ' A range from nine to two days ago ends before today's import, so nothing is listed.
        Assert.Empty(service.GetQuarterlyObjectiveImportByPaging(client, 1, 2, 0, 10, recordCount, "", Date.Today.AddDays(-9), Date.Today.AddDays(-2)))

        ' The lines of one import carry the schedule id and the object's name through the detail
        ' row.
        Dim lines = service.GetQuarterlyObjectiveImportDetailsByPaging(importId, 0, 10, recordCount, "", Date.Today, Date.Today)
        Assert.Equal(scheduleId, lines.Single().ScheduleId)
        Assert.Equal("Loja " & c, lines.Single().ObjectName)
        ' The same import answers True with vertical argument 2 and False with 3, the vertical it
        ' does not belong to.
        Assert.True(service.GetQuarterlyObjectiveImportDetailsByPaging(client, 1, 2, 1, importId))
        Assert.False(service.GetQuarterlyObjectiveImportDetailsByPaging(client, 1, 3, 1, importId))

        ' A rollback of the import answers True. Afterward the import is no longer listed, its
        ' schedule is marked deleted and its FileStatus becomes "-5003".
        Assert.True(service.DoRollBack(5, client, 2, 1, CInt(importId)))
        Assert.Empty(service.GetQuarterlyObjectiveImportByPaging(client, 1, 2, 0, 10, recordCount, "", Date.Today, Date.Today))
        Using db As New BrareVio
            Assert.True(db.DormeVelAgendamentors.Single(Function(a) a.AgendamentorId = scheduleId).IsDeleted)
            Assert.Equal("-5003", db.PI_INSP_IMPORTs.Single(Function(a) a.ID = importId).FileStatus)
        End Using
        ' Rolled back once only.
        Assert.False(service.DoRollBack(5, client, 2, 1, CInt(importId)))
    End Sub

    <Fact>
    Public Sub Files_SynchronizeThenUploadAndDownloadThroughSoap()
        ' A GUID-based name keeps this file apart from any other in the execution images folder.
        Dim name = Guid.NewGuid().ToString("N") & ".jpg"
        Dim files As New CH.FileTransfer()
        ' The tablet sends an execution image: it lands in Images\Execution of the file location.
        Dim first = Encoding.UTF8.GetBytes("Imagem 1")
        Dim message As String = Nothing
        ' SynchronizeFile writes each listed file and answers True on success. message is a ByRef
        ' reason.
        Assert.True(files.SynchronizeFile(New List(Of BLFileInfo) From {New BLFileInfo With {.dbFileName = name, .dbFileByte = first, .dbLastWriteTime = Date.Now}}, False, message))
        ' Downloading by ExecutionImages finds the synchronized file, so both methods use the same
        ' folder for that type.
        Assert.Equal(first, files.DownloadFile(name, BLFile.FileType.ExecutionImages, Nothing))

        Dim content = Encoding.UTF8.GetBytes("Imagem 2 " & name)
        Dim host = OpenHost(GetType(CH.FileTransfer))
        Try
            Dim address = host.BaseAddresses(0)
            ' The bytes go as base64, the way WCF carries a byte array in XML. The name is
            ' relative to the file location, including the Images\Execution folder.
            Dim uploaded = SoapCall(address, "IFileTransfer", "UploadFile", "<fileBytes>" & Convert.ToBase64String(content) & "</fileBytes><fileName>Images\Execution\" & name & "</fileName>")
            Assert.Equal("1", uploaded.Element(T + "UploadFileResult").Value)
            ' The file type is sent by its enum member name, the form in which
            ' DataContractSerializer writes enum values.
            Dim downloaded = SoapCall(address, "IFileTransfer", "DownloadFile", "<fileName>" & name & "</fileName><fileType>ExecutionImages</fileType>")
            ' The download returns the uploaded content, not the first image, so UploadFile
            ' replaced the existing file.
            Assert.Equal(content, Convert.FromBase64String(downloaded.Element(T + "DownloadFileResult").Value))
        Finally
            host.Abort()
        End Try

        ' The client's copy is the same length: nothing to synchronize; another length: the file is listed.
        Assert.Empty(files.CompareFileToSynchronize(New List(Of BLFileProperty) From {New BLFileProperty With {.dbFileName = "Images\Execution\" & name, .dbFileLength = content.Length}}))
        Assert.Single(files.CompareFileToSynchronize(New List(Of BLFileProperty) From {New BLFileProperty With {.dbFileName = "Images\Execution\" & name, .dbFileLength = 1}}))
        ' An existing file is replaced only when IsOverWrite.
        Assert.True(files.SynchronizeFile(New List(Of BLFileInfo) From {New BLFileInfo With {.dbFileName = name, .dbFileByte = first, .dbLastWriteTime = Date.Now}}, False, message))
        Assert.Equal(content, files.DownloadFile(name, BLFile.FileType.ExecutionImages, Nothing))
        Assert.True(files.SynchronizeFile(New List(Of BLFileInfo) From {New BLFileInfo With {.dbFileName = name, .dbFileByte = first, .dbLastWriteTime = Date.Now}}, True, message))
        Assert.Equal(first, files.DownloadFile(name, BLFile.FileType.ExecutionImages, Nothing))
        ' A name outside the folder is refused, with the reason in strMsg.
        Assert.False(files.SynchronizeFile(New List(Of BLFileInfo) From {New BLFileInfo With {.dbFileName = "../../" & name, .dbFileByte = first}}, True, message))
        ' The refusal gives its reason through the ByRef message.
        Assert.False(String.IsNullOrEmpty(message))
    End Sub

    ''' <summary>
    ''' SOAP 1.1 envelope namespace, used to find the Body of a reply.
    ''' </summary>
    Private Shared ReadOnly S As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    ''' <summary>
    ''' WCF's default service namespace. Operation, parameter, result and ByRef elements are all in
    ''' it.
    ''' </summary>
    Private Shared ReadOnly T As XNamespace = "http://tempuri.org/"
    ''' <summary>
    ''' Data-contract namespace of the IxteVex types, used for members inside pData and inside
    ''' returned objects.
    ''' </summary>
    Private Shared ReadOnly A As XNamespace = "http://schemas.datacontract.org/2004/07/IxteVex"

    ''' <summary>Opens the service class's host on a free port of 127.0.0.1, as App.exe's start does.</summary>
    Private Shared Function OpenHost(serviceType As Type) As ServiceModel.ServiceHost
        ' Port 0 lets the operating system choose a free port. The listener is stopped once the
        ' port is read, so the host can bind it.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim baseAddress As New Uri("http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port & "/")
        l.Stop()
        Return CH.Program.OpenHost(serviceType, baseAddress)
    End Function

    ''' <summary>Posts a SOAP 1.1 request of the contract and returns the response element of the operation.</summary>
    Private Shared Function SoapCall(address As Uri, contract As String, op As String, args As String) As XElement
        ' The request goes to the host's base address. The SOAPAction header, not the URL, selects
        ' the operation.
        Dim req = CType(WebRequest.Create(address), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "text/xml; charset=utf-8"
        req.Headers("SOAPAction") = """http://tempuri.org/" & contract & "/" & op & """"
        ' The operation element declares tempuri as its default namespace. Unprefixed parameter
        ' elements in args therefore inherit it, while pData's members use their own prefix.
        Dim bytes = Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><" & op & " xmlns=""http://tempuri.org/"">" & args & "</" & op & "></s:Body></s:Envelope>")
        Using st = req.GetRequestStream()
            st.Write(bytes, 0, bytes.Length)
        End Using
        ' GetResponse throws a WebException for a non-success status, so a SOAP fault fails the
        ' test as an exception.
        Using resp = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream())
            ' The result is Envelope, then Body, then the element named op plus "Response", for
            ' example InsertRequestTypeResponse. It holds the Result element and any ByRef values.
            Return XDocument.Parse(r.ReadToEnd()).Root.Element(S + "Body").Element(T + (op & "Response"))
        End Using
    End Function

    ' A rule picked by the created date's year numbers the document when the schedule's year has none.
    <Fact>
    Public Sub DocumentNumbers_LastYearsCreatedDateRuleNumbersAScheduleOfThisYear()
        ' "P" plus 6 hex digits, a type with only last year's "PCD" rule.
        Dim type = "P" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim lastYear = Date.Today.Year - 1
        Dim messageKey As String = Nothing
        service.SaveDocNoManager(New BLDocNoManager With {.dbDocumentType = type, .dbPrefix = "FT", .dbSuffix = "/A", .dbStartNo = 0, .dbRunningNumber = 0,
                                                          .dbActive = True, .dbCreatedUserId = 1, .dbDocumentYear = lastYear, .dbPrefixYear = "PCD"}, messageKey)
        ' The third argument falls in last year and the fourth is today. The only rule is last
        ' year's, and StartNo 0 makes the first number 000001 with last year's digits.
        Dim number = service.GetDocumentNo(type, 0, New Date(lastYear, 12, 30), Date.Today, 0)
        Assert.Equal(lastYear & "FT000001/A", number)
    End Sub

    ' The schedule year's own rule is used, not copied again on each call.
    <Fact>
    Public Sub DocumentNumbers_AnExistingRuleOfTheScheduleYearIsUsed_NotCopiedAgain()
        Dim type = "Q" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim year = Date.Today.Year
        Dim messageKey As String = Nothing
        ' Two rules of the same type, one for last year and one for this year, both "ISD".
        For Each y In {year - 1, year}
            service.SaveDocNoManager(New BLDocNoManager With {.dbDocumentType = type, .dbPrefix = "FT", .dbSuffix = "/A", .dbStartNo = 0, .dbRunningNumber = 0,
                                                              .dbActive = True, .dbCreatedUserId = 1, .dbDocumentYear = y, .dbPrefixYear = "ISD"}, messageKey)
        Next
        ' With the third argument in last year and the fourth today, the numbers carry this year's
        ' digits, 000001 then 000002.
        Dim first = service.GetDocumentNo(type, 0, New Date(year - 1, 12, 30), Date.Today, 0)
        Dim second = service.GetDocumentNo(type, 0, New Date(year - 1, 12, 30), Date.Today, 0)
        Assert.Equal(year & "FT000001/A", first)
        Assert.Equal(year & "FT000002/A", second)
        Using db As New BrareVio
            ' Still exactly the two saved rules, so neither call added a rule row.
            Assert.Equal(2, db.DocNoManagers.Count(Function(d) d.DocumentType = type))
        End Using
    End Sub

    ' The rule made for a new year numbers from its first document, so no number is given twice.
    <Fact>
    Public Sub DocumentNumbers_TheYearsNewRuleNumbersFromItsFirstDocument()
        Dim type = "R" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim year = Date.Today.Year
        Dim messageKey As String = Nothing
        ' The only rule is for two years ago.
        service.SaveDocNoManager(New BLDocNoManager With {.dbDocumentType = type, .dbPrefix = "FT", .dbSuffix = "/A", .dbStartNo = 0, .dbRunningNumber = 0,
                                                          .dbActive = True, .dbCreatedUserId = 1, .dbDocumentYear = year - 2, .dbPrefixYear = "PCD"}, messageKey)
        ' Both calls ask for last year's date. They get last year's 000001 and 000002, so the rule
        ' used starts at 1 and then continues.
        Dim first = service.GetDocumentNo(type, 0, New Date(year - 1, 6, 1), Date.Today, 0)
        Dim second = service.GetDocumentNo(type, 0, New Date(year - 1, 6, 1), Date.Today, 0)
        Assert.Equal((year - 1) & "FT000001/A", first)
        Assert.Equal((year - 1) & "FT000002/A", second)
    End Sub

    ' The currency list is served with a currency's decimals unset.
    <Fact>
    Public Sub Currencies_TheShortListIsServed()
        Dim c = Code()
        ' A 3-hex-digit currency code from the code, 2 decimals, active.
        Dim currency As New PI_Currency With {.Code_PI = c.Substring(1, 3), .Description = "Moeda " & c, .Decimals = 2, .Euro_Zone = True, .Active = True,
                                              .CreatorUserID = 1, .CreationDate = Date.Now}
        Using db As New BrareVio
            db.PI_Currencies.InsertOnSubmit(currency)
            db.SubmitChanges()
        End Using
        Dim list = service.GetAllCurrencies()
        ' Written as WCF writes the reply: every member of each currency, its unset decimals too.
        Using stream As New MemoryStream()
            ' DataContractSerializer throws if any member of the list cannot be written. The test
            ' passes only when WriteObject completes, and the stream is not examined.
            Call New System.Runtime.Serialization.DataContractSerializer(list.GetType()).WriteObject(stream, list)
        End Using
        Assert.Contains("Moeda " & c, list.Select(Function(x) x.dbDescription))
        ' The currency row is removed again by its key, filled in by the earlier SubmitChanges.
        service.DeleteCurrency(currency.ID)
    End Sub

    <Fact>
    Public Sub GasTypes_TheSecondPageHoldsTheNextRows_InDescriptionOrder()
        Dim c = Code()
        ' Saved out of order (d, b, c, a), so the pages show the service's sorting rather than
        ' insertion order.
        For Each suffix In {"d", "b", "c", "a"}
            Dim messageKey As String = Nothing
            service.SaveGasType(New BLGasType With {.dbDescription = "Gas " & c & suffix, .dbCreatorUserId = 1}, messageKey)
            Assert.Equal("Added", messageKey)
        Next
        Dim recordCount As Integer
        ' Page index 0 then 1, size 2, sorted by description. recordCount counts every matching
        ' row, 4, not the rows of one page.
        Dim first = service.GetPagingGasType(0, 2, recordCount, c, "dbDescription ASC")
        Dim second = service.GetPagingGasType(1, 2, recordCount, c, "dbDescription ASC")
        Assert.Equal(4, recordCount)
        Assert.Equal({"Gas " & c & "a", "Gas " & c & "b"}, first.Select(Function(g) g.dbDescription))
        Assert.Equal({"Gas " & c & "c", "Gas " & c & "d"}, second.Select(Function(g) g.dbDescription))
    End Sub

    <Fact>
    Public Sub PassCutoffConfiguration_IsAddedWithoutASortOrder_AndUpdatedToAFreeOne()
        Dim c = Code()
        Dim messageKey As String = Nothing, fieldKey As String = Nothing
        ' No sort order on insert. The product comes from a new master service type.
        Dim rule As New BLPassCutoffConfiguration With {.dbDescription = "Corte " & c, .dbResult = "A", .ID_Product = NewProduct(c), .dbCreatorUserId = 1, .dbSortOrder = Nothing}
        ' The returned id is kept on the rule, so the update below targets the same row.
        rule.dbID = CInt(service.InsertPassCutoffConfiguration(rule, messageKey, fieldKey))
        Assert.Equal("Added", messageKey)
        rule.dbSortOrder = 5
        ' The same object now carries sort order 5. messageKey reports "Updated" through ByRef.
        service.UpdatePassCutoffConfiguration(rule, messageKey, fieldKey)
        Assert.Equal("Updated", messageKey)
        Assert.Equal(5, service.GetPassCutoffConfiguration(rule.dbID).Single().dbSortOrder)
    End Sub

End Class
