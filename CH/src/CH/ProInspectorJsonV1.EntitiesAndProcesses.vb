Imports BralaVex
Imports IxteVex
Imports PI.Business
Imports PI.Entity

Namespace CH
    Partial Public Class ProInspectorJsonV1

#Region "Entities, lookups, documents"
        ''' <summary>A page of entities (BLEntity.GetEntityPagingData: text in code, name, NIF or type), or the one entity entityId, as JSON.</summary>
        Public Function GetEntityListPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetEntityListPaging
            ' entities ends up holding either the single-entity lookup or one page of the search;
            ' each branch must also set the ByRef recordCount, because the caller reads it
            ' alongside the JSON.
            Dim entities As List(Of BLEntity)
            ' A positive entityId takes priority over the search. filterCondition, pageSize and
            ' pageIndex are then ignored, and recordCount is simply the number of rows GetPIEntity
            ' returned.
            If entityId > 0 Then
                entities = New BLEntity().GetPIEntity(entityId)
                recordCount = entities.Count
            Else
                Dim count As Integer
                ' The start row is Math.Max(pageIndex, 0) * pageSize, so a negative pageIndex acts
                ' as page 0. For example, pageIndex 2 and pageSize 20 ask for rows from 40, 20 of
                ' them. A pageSize of 0 gives start 0 and Integer.MaxValue rows, meaning
                ' everything. The filter turns Nothing into "", is trimmed and lowercased, and the
                ' rows are sorted by name; count receives the total before paging.
                entities = New BLEntity().GetEntityPagingData(Math.Max(pageIndex, 0) * pageSize, If(pageSize > 0, pageSize, Integer.MaxValue), count, If(filterCondition, "").Trim().ToLower(), "dbName ASC")
                ' count is an Integer filled by GetEntityPagingData; it widens into the Long
                ' recordCount.
                recordCount = count
            End If
            ' The anonymous projection passes only these fields to ToJson, with member names
            ' inferred from the BLEntity properties (dbID, dbCode, …). Any other BLEntity member
            ' never reaches the output.
            Return ToJson(entities.Select(Function(e) New With {e.dbID, e.dbCode, e.dbName, e.dbNIF, e.dbID_PI_EntityType, e.dbEntityType, e.dbTelephone, e.dbEmail,
                e.dbAddress, e.dbDoorNo, e.dbFloor, e.dbBlock, e.dbPostalCode, e.dbLocation, e.dbCountry, e.dbLatitude, e.dbLongitude, e.dbErp_ClientCode}))
        End Function

        ''' <summary>
        ''' Reads the client's sync-table rows for tableCode through BLFOSyncTables and copies them
        ''' field by field into FOSyncTable items, in the order the business layer returns them.
        ''' </summary>
        Public Function GetSyncListByTableCode(clientId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of FOSyncTable) Implements CH.ServiceContract.IProInspectorJsonV1.GetSyncListByTableCode
            ' Each source row gives exactly one FOSyncTable; ToList materializes the mapping
            ' before the method returns.
            Return New BLFOSyncTables().GetSyncTablesListbyTableCode(clientId, tableCode).Select(Function(s) New FOSyncTable With {.ID = s.dbId, .TableName = s.dbTableName,
                .TableCode = s.dbTableCode, .RefreshValue = s.dbRefreshValue, .ReferenceId = s.dbReferenceId, .ClientID = s.dbClientID, .ModifiedDate = s.dbModifiedDate, .IsDeleted = s.dbIsDeleted}).ToList()
        End Function

        ''' <summary>The checklists the user is assigned to (dbo.DormeVelEmployeeServices), active ones, as JSON lookup rows.</summary>
        Public Function GetUserChecklistLookUp(clientId As Integer, userId As Integer) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetUserChecklistLookUp
            ' The BrareVio context is disposed at End Using, so the query is materialized with
            ' ToList inside the block. ToJson therefore gets a list, not a deferred query that
            ' would run against a disposed context.
            Using db As New BrareVio
                ' The join key is cast to Integer? so that both sides have the same type as
                ' es.ServiceId; assignments with no ServiceId never match. A checklist assigned to
                ' the user twice yields two rows, each carrying its own IsDefault.
                Return ToJson((From es In db.DormeVelEmployeeServices
                               Join st In db.DormeVelMastserviceTypes On es.ServiceId Equals CType(st.ServiceTypeId, Integer?)
                               Where es.EmployeeId = userId AndAlso st.Active <> False
                               Order By st.ServiceType
                               Select New With {.Value = st.ServiceTypeId, .Description = st.ServiceType, .IDParent = st.PIServiceTypeId, .IsDefault = es.IsDefault}).ToList())
            End Using
        End Function

        ''' <summary>The entities' products (dbo.PI_EntityProduct) of the client's products, as JSON.</summary>
        Public Function GetUserEntityProductLookUp(clientId As Integer) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetUserEntityProductLookUp
            ' The context is disposed at End Using, so ToList runs the query before ToJson sees
            ' the rows.
            Using db As New BrareVio
                ' The product filter works as follows: clientId 0 returns every link; otherwise
                ' products of that client and products with no client at all are kept. For
                ' example, clientId 5 sees client 5's products plus client-less ones. Inner joins
                ' drop links whose entity or product row is missing. Rows are sorted by entity
                ' name, then product description.
                Return ToJson((From ep In db.PI_EntityProducts
                               Join e In db.PI_Entities On ep.ID_PI_Entity Equals CType(e.ID, Long?)
                               Join p In db.PI_TblMasterServiceTypes On ep.PIServiceTypeId_PI_TblMasterServiceType Equals CType(p.PIServiceTypeId, Integer?)
                               Where clientId = 0 OrElse p.ClientID_DormeVelClientBasic Is Nothing OrElse p.ClientID_DormeVelClientBasic = clientId
                               Order By e.Name, p.Description
                               Select New With {ep.ID, .EntityId = e.ID, .EntityName = e.Name, .ProductId = p.PIServiceTypeId, .Product = p.Description, ep.IsDefault}).ToList())
            End Using
        End Function

        ''' <summary>The lookup items of a type under each of several parents (parentId "1,2,3"; empty: all), searched by text and paged.</summary>
        Public Function GetAllLookUpItemsForMultipleParent(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJsonV1.GetAllLookUpItemsForMultipleParent
            ' IdList's result is split on commas and empty pieces are dropped, so the pieces "1",
            ' "", "3" give parents 1 and 3. CLng throws an InvalidCastException on any piece that
            ' is not a number.
            Dim parents = IdList(parentId).Split(","c).Where(Function(s) s <> "").Select(Function(s) CLng(s)).ToList()
            ' With no parent ids, parent 0 is used, so GetLookUpDataItems is still called once;
            ' what parent 0 returns is decided by that method.
            If parents.Count = 0 Then parents.Add(0)
            Dim lookup As New BLLookupItems
            ' Items of each parent are concatenated in parent order, so an item returned under two
            ' parents appears twice. The text filter runs in memory, after every parent's items
            ' are fetched: a whitespace-only filter keeps all; otherwise it is a case-insensitive
            ' substring test on Description under the current culture, with a Nothing description
            ' treated as "".
            Dim items = parents.SelectMany(Function(p) lookup.GetLookUpDataItems(lookUpType, p)).
                Where(Function(i) String.IsNullOrWhiteSpace(filterCondition) OrElse (If(i.Description, "").IndexOf(filterCondition.Trim(), StringComparison.CurrentCultureIgnoreCase) >= 0)).ToList()
            ' recordCount is the filtered total before paging, so the client can compute the
            ' number of pages.
            recordCount = items.Count
            ' A pageSize of 0 or less returns every item. Otherwise, pageIndex 1 with pageSize 10
            ' keeps items 10 to 19 of the filtered list, and a negative pageIndex acts as 0.
            If pageSize > 0 Then items = items.Skip(Math.Max(pageIndex, 0) * pageSize).Take(pageSize).ToList()
            ' Each item is copied into a new Lookup with only these five members set.
            Return items.Select(Function(i) New Lookup With {.Value = i.Value, .Description = i.Description, .IsDefault = i.IsDefault, .IDParent = i.IDParent, .SubDescription = i.SubDescription}).ToList()
        End Function

        ''' <summary>The public library documents (BLDocumentsList.GetDocuments) of the products (ProductIds "1,2"), by name, a page of them.</summary>
        Public Function GetDocumentDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, ProductIds As String, ByRef recordCount As Long) As Documentlist Implements CH.ServiceContract.IProInspectorJsonV1.GetDocumentDetails
            ' One BLDocumentsList instance serves the GetDocuments call of every product.
            Dim list As New BLDocumentsList
            ' Product ids come from IdList's result split on commas, with empty pieces skipped;
            ' CInt throws on a piece that is not a number. Documents of all products are joined
            ' and then sorted by dbName. OrderBy is stable, so equal names keep the order of the
            ' products. An empty list gives no documents and a count of 0.
            Dim docs = IdList(ProductIds).Split(","c).Where(Function(s) s <> "").SelectMany(Function(p) list.GetDocuments(CInt(p))).OrderBy(Function(d) d.dbName).ToList()
            ' The total is taken before paging, and the same value is put into the returned
            ' Documentlist.RecordCount, so both carry the unpaged count.
            recordCount = docs.Count
            ' Paging follows the usual rule: pageSize 0 or less returns all; otherwise (page ×
            ' size) rows are skipped and size rows taken, with a negative page treated as 0.
            If pageSize > 0 Then docs = docs.Skip(Math.Max(pageIndex, 0) * pageSize).Take(pageSize).ToList()
            ' Each document is copied into a Documents item; ProductDescription comes from
            ' dbServiceType.
            Return New Documentlist With {.RecordCount = recordCount, .Documents = docs.Select(Function(d) New Documents With {.ID = d.dbID, .Name = d.dbName, .Description = d.dbDescription,
                .FileName = d.dbFileName, .FilePath = d.dbDocumentFilePath, .PublicAccess = d.dbpublicAccess, .ProductId = d.dbPIServiceTypeId_PI_tblMasterServiceType,
                .ProductDescription = d.dbServiceType, .CreationDate = d.dbCreationDate}).ToList()}
        End Function

        ''' <summary>The project's documents filed under a report bookmark.</summary>
        Public Function GetAttachmentforBookmark(ProjectId As Long, Bookmark As String) As List(Of LayoutFile) Implements CH.ServiceContract.IProInspectorJsonV1.GetAttachmentforBookmark
            ' The query runs and is materialized by ToList before the context is disposed.
            Using db As New BrareVio
                ' BookmarkName must match exactly, and results come in ProjectDocumentId order.
                ' ProjectId in each LayoutFile is the parameter, not read from the row; it is
                ' equal anyway, since it is part of the filter.
                Return (From d In db.DormeVelProjectDocuments Where d.ProjectId = ProjectId AndAlso d.BookmarkName = Bookmark Order By d.ProjectDocumentId
                        Select New LayoutFile With {.ProjectId = ProjectId, .BookmarkName = d.BookmarkName, .FileName = d.DocumentName, .FilePath = d.DocumentPath, .Description = d.Description}).ToList()
            End Using
        End Function

        ''' <summary>Links a product to an entity (dbo.PI_EntityProduct), once; the link's id.</summary>
        Public Function InsertEntityProduct(UserId As Integer, ProductId As Integer?, EntityId As Long?) As Long Implements CH.ServiceContract.IProInspectorJsonV1.InsertEntityProduct
            ' A missing product or entity returns 0 without touching the database; 0 is the "no
            ' link" answer callers get.
            If Not ProductId.HasValue OrElse Not EntityId.HasValue Then Return 0
            ' One context serves both the existence check and the insert.
            Using db As New BrareVio
                ' An existing link for the same entity and product is reused, so repeated calls
                ' return the same id instead of adding duplicates.
                Dim row = db.PI_EntityProducts.FirstOrDefault(Function(p) p.ID_PI_Entity = EntityId AndAlso p.PIServiceTypeId_PI_TblMasterServiceType = ProductId)
                If row Is Nothing Then
                    ' A new link is never marked default, and it records the caller as creator
                    ' with the time from BaseBusiness.GetCurrentDateTime.
                    row = New PI_EntityProduct With {.ID_PI_Entity = EntityId, .PIServiceTypeId_PI_TblMasterServiceType = ProductId, .IsDefault = False,
                        .CreatedUserId = UserId, .CreatedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)}
                    db.PI_EntityProducts.InsertOnSubmit(row)
                    ' The row is submitted before row.ID is read below, so a key assigned by the
                    ' database on insert can be returned.
                    db.SubmitChanges()
                End If
                ' Either the existing link's id or the newly inserted one is returned.
                Return row.ID
            End Using
        End Function

        ''' <summary>The active users, those of the entity (its external users) marked selected; FilterCondition searches name and e-mail.</summary>
        Public Function GetEntityUserDetails(EntityId As Long, FilterCondition As String) As List(Of EntityProductUsers) Implements CH.ServiceContract.IProInspectorJsonV1.GetEntityUserDetails
            ' A Nothing filter becomes "" and is trimmed; an empty text disables the name and
            ' e-mail search.
            Dim text = If(FilterCondition, "").Trim()
            Using db As New BrareVio
                ' Every active user is listed, not only the entity's. Contains becomes a LIKE in
                ' SQL, so case sensitivity follows the database collation. ToList runs the query
                ' first, and the second Select runs in memory. There, a user with no entity counts
                ' as 0, so EntityId 0 marks every user without an entity as selected.
                Return (From e In db.DormeVelEmployeeBasics
                        Where e.IsActive = True AndAlso (text = "" OrElse e.EmployeeName.Contains(text) OrElse e.EmailId.Contains(text))
                        Order By e.EmployeeName
                        Select e.EmployeeId, e.EmployeeName, e.EmailId, e.ID_PI_Entity).ToList().
                        Select(Function(e) New EntityProductUsers With {.EntityId = EntityId, .EmployeeId = e.EmployeeId, .EmployeeName = e.EmployeeName, .Email = e.EmailId,
                            .IsSelected = e.ID_PI_Entity.GetValueOrDefault() = EntityId}).ToList()
            End Using
        End Function

        ''' <summary>Makes the user one of the entity's users.</summary>
        Public Function UpdateEntityUserDetails(EntityId As Long, EmployeeId As Integer, UserId As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UpdateEntityUserDetails
            ' One context loads and saves the employee row.
            Using db As New BrareVio
                ' SingleOrDefault throws if two employees share the id, and returns Nothing when
                ' there is none.
                Dim row = db.DormeVelEmployeeBasics.SingleOrDefault(Function(e) e.EmployeeId = EmployeeId)
                ' An unknown employee returns False and saves nothing.
                If row Is Nothing Then Return False
                ' ID_PI_Entity holds a single entity, so this replaces any entity the user
                ' belonged to before.
                row.ID_PI_Entity = EntityId
                ' The caller is recorded as modifier, with the time taken from
                ' BaseBusiness.GetCurrentDateTime.
                row.ModifiedUserId = UserId
                row.ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                ' All three column changes are written in one SubmitChanges.
                db.SubmitChanges()
                Return True
            End Using
        End Function

        ''' <summary>
        ''' Asks BLEstablishment to look up the NIF for the country. The answer is built from the
        ''' inputs plus the looked-up name, addresses, postal code and location, and strMessage
        ''' carries back whatever message the lookup set.
        ''' </summary>
        Public Function GetObjectAddressNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService Implements CH.ServiceContract.IProInspectorJsonV1.GetObjectAddressNIFService
            ' found may be Nothing. Every ?. below then yields Nothing, and dbIsValid becomes
            ' False because the name is empty.
            Dim found = New BLEstablishment().GetEstablishmentFromNIFService(pCountryCode, pNIFNumber, pEstablishmentId, pTitleId, strMessage)
            Return New EstablishmentService With {.dbID = pEstablishmentId, .dbNIF = pNIFNumber, .dbCountryCode = pCountryCode, .dbID_PI_Title = pTitleId,
                .dbIsValid = Not String.IsNullOrEmpty(found?.dbEntityName), .dbEntityName = found?.dbEntityName, .dbAddresses = found?.dbAddresses,
                .dbPostalCode = found?.dbPostalCode, .dbLocation = found?.dbLocation}
        End Function
#End Region

#Region "Inspection data"
        ''' <summary>The changes of the answers of a checklist execution (dbo.PI_ChecklistExecutionDetails_Log), oldest first.</summary>
        Public Function GetExecutionDetailsHistory(projectID As Integer, executionID As Long, checklistID As Integer) As List(Of ExecutionDetailsLog) Implements CH.ServiceContract.IProInspectorJsonV1.GetExecutionDetailsHistory
            ' The context must stay open while the correlated subqueries below run, so ToList is
            ' called inside the Using.
            Using db As New BrareVio
                ' Each filter argument of 0 switches that filter off; all three 0 return every log
                ' row. The inner join with executions, needed for the checklist filter, drops log
                ' rows whose execution row is missing. The question, answer and creator names come
                ' from subqueries whose FirstOrDefault gives Nothing when no matching row exists.
                ' Rows are sorted by log ID.
                Return (From l In db.PI_ChecklistExecutionDetails_Logs
                        Join ce In db.PI_ChecklistExecutions On l.ID_PI_ChecklistExecution Equals ce.ID
                        Where (projectID = 0 OrElse l.ProjectID_DormeVelProjectBasics = projectID) AndAlso (executionID = 0 OrElse l.ID_PI_ChecklistExecution = executionID) _
                              AndAlso (checklistID = 0 OrElse ce.ServiceTypeID_DormeVelMastServiceType = checklistID)
                        Order By l.ID
                        Select New ExecutionDetailsLog With {.ID = l.ID, .ProjectId = l.ProjectID_DormeVelProjectBasics, .ObjectId = l.ID_PI_Establishment,
                            .ChecklistExecutionId = l.ID_PI_ChecklistExecution, .ChecklistExecutionDetailsId = l.ID_PI_ChecklistExecutionDetails,
                            .QuestionId = l.ID_PI_ChecklistConfiguration_Question, .AnswerId = l.ID_PI_ChecklistConfiguration_Answer,
                            .Question = db.PI_ChecklistConfigurations.Where(Function(c) c.ID = l.ID_PI_ChecklistConfiguration_Question).Select(Function(c) c.Description).FirstOrDefault(),
                            .Answer = db.PI_ChecklistConfigurations.Where(Function(c) c.ID = l.ID_PI_ChecklistConfiguration_Answer).Select(Function(c) c.Description).FirstOrDefault(),
                            .Observations = l.Observations, .ActionType = l.ActionType, .Disagree = l.Disagree, .ImageName = l.ChecklistExecutionImageName,
                            .CreatorUserId = l.CreatorUserId, .CreationDate = l.CreationDate,
                            .CreatorUserName = db.DormeVelEmployeeBasics.Where(Function(e) CType(e.EmployeeId, Integer?) = l.CreatorUserId).Select(Function(e) e.EmployeeName).FirstOrDefault()}).ToList()
            End Using
        End Function

        ''' <summary>The signatures taken on a checklist execution (dbo.PI_CED_Signatures; ActivityExecutionId: those of one activity), as JSON.</summary>
        Public Function GetAdditonalSignatures(UserId As Integer, ServiceTypeId As Integer, ExecutionId As Long, ActivityExecutionId As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetAdditonalSignatures
            ' The query runs and is materialized before the context is disposed.
            Using db As New BrareVio
                ' ExecutionId is always applied; ActivityExecutionId 0 returns the execution's
                ' signatures of every activity. Rows are sorted by signature ID.
                Return ToJson((From s In db.PI_CED_Signatures
                               Where s.ID_PI_ChecklistExecution = ExecutionId AndAlso (ActivityExecutionId = 0 OrElse s.ID_PI_BPMActivitiesExecution = ActivityExecutionId)
                               Order By s.ID
                               Select New With {s.ID, s.ID_PI_ChecklistExecution, s.ID_PI_ChecklistExecutionDetails, s.Name, s.SignFileName, s.ImageType, s.ID_PI_BPMActivitiesExecution, s.CreationDate}).ToList())
            End Using
        End Function

        ''' <summary>
        ''' What the app's "complete inspection" screen shows and offers for a schedule: the checklist's result and
        ''' score settings and signatures, the execution's result and score, the client's printing and mail options.
        ''' </summary>
        Public Function GetCompleteScreenParameters(UserId As Integer, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, ScheduleId As Long, ActivityId As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetCompleteScreenParameters
            ' The Let subqueries and navigation properties are translated into one SQL query,
            ' which FirstOrDefault runs inside the Using.
            Using db As New BrareVio
                ' ce is the schedule's execution with the highest ID, and cl is the client of the
                ' schedule's project. ce.ID is cast to Long? so that a schedule with no execution
                ' yields a null ExecutionId instead of failing when a null is assigned to a Long.
                ' An unknown ScheduleId makes data Nothing.
                Dim data = (From a In db.DormeVelAgendamentors Where a.AgendamentorId = ScheduleId
                            Let st = a.DormeVelProjectService.DormeVelMastserviceType
                            Let ce = db.PI_ChecklistExecutions.Where(Function(x) x.AgendamentorId_DormeVelAgendamentor = a.AgendamentorId).OrderByDescending(Function(x) x.ID).FirstOrDefault()
                            Let cl = db.DormeVelClientBasics.Where(Function(c) CType(c.ClientID, Integer?) = a.DormeVelProjectBasic.ClientId).FirstOrDefault()
                            Select New With {.ScheduleId = a.AgendamentorId, .ChecklistId = st.ServiceTypeId, .Checklist = st.ServiceType, st.ShowResult, st.ShowScore, st.ScoreCalculation,
                                st.DistributorSignature, st.AdditionalSignature, st.IsAllowClone, .ExecutionId = CType(ce.ID, Long?), .Result = ce.Result, ce.ResultDisplayText, ce.Score, ce.ScorePercentage,
                                cl.MobileTicketPrinting, cl.SendPDFReportEmail, cl.InvoicePrinting, cl.EnableInvoice, cl.DistributorRequired}).FirstOrDefault()
                ' data is Nothing when no schedule row matched ScheduleId, and that value is what
                ' ToJson receives.
                Return ToJson(data)
            End Using
        End Function

        ''' <summary>
        ''' The inspections of an activity of a project: one for each object, of the checklist, inspector and time
        ''' given, saved as the whole inspection save does (Inspection.SaveInspectionDetail, All). How many were saved.
        ''' </summary>
        Public Function SaveInspections(scheduleDetails As BPMScheduleDetails) As Integer Implements CH.ServiceContract.IProInspectorJsonV1.SaveInspections
            ' Only objects whose save produced a schedule id are counted.
            Dim saved = 0
            ' productId is Integer?, so a missing project leaves it Nothing, and it becomes 0 in
            ' every inspection below.
            Dim productId As Integer?
            ' The project's product is read once, in its own context that closes before any save
            ' begins.
            Using db As New BrareVio
                productId = db.DormeVelProjectBasics.Where(Function(p) p.ProjectId = scheduleDetails.ProjectId).Select(Function(p) p.PIServiceTypeID).FirstOrDefault()
            End Using
            ' A Nothing ObjectIds list is treated as empty, so nothing is saved and 0 is returned.
            For Each objectId In If(scheduleDetails.ObjectIds, New List(Of Long))
                ' Each object gets its own BLInspectionData built from the same schedule details.
                ' The contact and invoice address are fixed at 0 and the inspection type at "N"c
                ' for every object.
                Dim data As New BLInspectionData With {.dbClientID = scheduleDetails.ClientId, .dbCreatorUserId = scheduleDetails.UserId, .dbProjectId = scheduleDetails.ProjectId,
                    .dbEntityID = scheduleDetails.EntityId, .dbObjectID = objectId, .dbServiceTypeID = scheduleDetails.ChecklistId, .dbTechnicalAssignedID = scheduleDetails.TechnicoId,
                    .dbScheduleDate = scheduleDetails.ScheduleDate, .dbScheduleFromHour = scheduleDetails.StartTime, .dbScheduleToHour = scheduleDetails.EndTime,
                    .dbProjectProductTypeID = productId.GetValueOrDefault(), .dbContactID = 0, .dbID_Establishment_InvoiceAddress = 0, .dbProjectInspectionType = "N"c}
                ' messageKey and fieldKey start empty and are handed to SaveInspectionDetail with
                ' each call; their values afterwards are not read here.
                Dim messageKey As String = String.Empty, fieldKey As String = String.Empty
                ' The enum member All is held as an Integer because that is the type passed as the
                ' update type.
                Dim type As Integer = Inspection.QuickUpdationType.All
                ' A fresh Inspection instance is used for every object.
                Call New Inspection().SaveInspectionDetail(data, messageKey, fieldKey, type)
                ' An object counts only when dbScheduleID on data is positive after the call, so a
                ' save that leaves it at 0 is not counted.
                If data.dbScheduleID > 0 Then saved += 1
            Next
            ' The result can be less than the number of objects when some saves produced no
            ' schedule id.
            Return saved
        End Function

        ''' <summary>
        ''' Inserts the given bill-of-materials lines as new rows: the incoming ID is ignored, and
        ''' every row records UserId as creator.
        ''' </summary>
        Public Function InsertChecklistExecutionDetailsBOM(UserId As Integer, ChecklistExecutionDetailsBOM As List(Of PI.Entity.ChecklistExecutionDetailsBOM)) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.InsertChecklistExecutionDetailsBOM
            ' One timestamp is taken so all lines of the call share the same CreationDate.
            Dim now = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            Using db As New BrareVio
                ' A Nothing list becomes empty; then nothing is queued and SubmitChanges has
                ' nothing to write.
                db.PI_ChecklistExecutionDetailsBOMs.InsertAllOnSubmit(If(ChecklistExecutionDetailsBOM, New List(Of PI.Entity.ChecklistExecutionDetailsBOM)).Select(Function(b) New PI_ChecklistExecutionDetailsBOM With {
                    .ID_PI_CheckListExecutionDetails = b.ID_PI_CheckListExecutionDetails, .ID_PI_BPMActivitiesExecutionBOM = b.ID_PI_BPMActivitiesExecutionBOM, .UNSPSCCode = b.UNSPSCCode,
                    .ShortDescription = b.ShortDescription, .Price = b.Price, .ComponentDescription = b.ComponentDescription, .Section = b.Section, .Length = b.Length, .Usage = b.Usage,
                    .BookingQty = b.BookingQty, .CreatedUserId = UserId, .CreationDate = now}))
                ' All queued rows go in one SubmitChanges, which LINQ to SQL runs in a
                ' transaction, so a failing row leaves none of them inserted.
                db.SubmitChanges()
            End Using
            ' True is returned whenever no exception was raised, including for an empty list.
            Return True
        End Function

        ''' <summary>
        ''' Deletes one bill-of-materials line by id; the answer is False when no line has that id.
        ''' </summary>
        Public Function DeleteChecklistExecutionDetailsBOM(Id As Long) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.DeleteChecklistExecutionDetailsBOM
            Using db As New BrareVio
                ' SingleOrDefault returns Nothing when the id is absent, and throws if the id is
                ' not unique.
                Dim row = db.PI_ChecklistExecutionDetailsBOMs.SingleOrDefault(Function(b) b.ID = Id)
                If row Is Nothing Then Return False
                ' The delete only takes effect at SubmitChanges.
                db.PI_ChecklistExecutionDetailsBOMs.DeleteOnSubmit(row)
                db.SubmitChanges()
                Return True
            End Using
        End Function

        ''' <summary>The bill-of-materials lines of the answers of a schedule's checklist execution (ChecklistExecutionId 0: any of the schedule's), a page of them.</summary>
        Public Function GetChecklistExecutionDetailsBOM(ScheduleId As Long, ChecklistExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.ChecklistExecutionDetailsBOM) Implements CH.ServiceContract.IProInspectorJsonV1.GetChecklistExecutionDetailsBOM
            ' Count, paging and ToList all run against the open context, so they stay inside the
            ' Using.
            Using db As New BrareVio
                ' Lines reach their schedule through answer → execution. The Long? cast matches
                ' the nullable key on the BOM row, so lines with no answer never join. Each 0
                ' argument switches that filter off.
                Dim q = From b In db.PI_ChecklistExecutionDetailsBOMs
                        Join ed In db.PI_ChecklistExecutionDetails On b.ID_PI_CheckListExecutionDetails Equals CType(ed.ID, Long?)
                        Join ce In db.PI_ChecklistExecutions On ed.ID_PI_ChecklistExecution Equals ce.ID
                        Where (ScheduleId = 0 OrElse ce.AgendamentorId_DormeVelAgendamentor = ScheduleId) AndAlso (ChecklistExecutionId = 0 OrElse ce.ID = ChecklistExecutionId)
                        Order By b.ID
                        Select b
                ' The total is counted in SQL before paging, so RecordCount is the full number of
                ' matching lines.
                RecordCount = q.Count()
                ' The query is already ordered by b.ID, which Skip and Take need for a stable
                ' page. A PageSize of 0 or less returns all lines.
                If PageSize > 0 Then q = q.Skip(Math.Max(PageIndex, 0) * PageSize).Take(PageSize)
                ' ToList fetches only the page; the copy into the entity type then runs in memory.
                Return q.ToList().Select(Function(b) New PI.Entity.ChecklistExecutionDetailsBOM With {.ID = b.ID, .ID_PI_CheckListExecutionDetails = b.ID_PI_CheckListExecutionDetails,
                    .ID_PI_BPMActivitiesExecutionBOM = b.ID_PI_BPMActivitiesExecutionBOM, .UNSPSCCode = b.UNSPSCCode, .ShortDescription = b.ShortDescription, .Price = b.Price,
                    .ComponentDescription = b.ComponentDescription, .Section = b.Section, .Length = b.Length, .Usage = b.Usage, .BookingQty = b.BookingQty,
                    .CreatedUserId = b.CreatedUserId, .CreationDate = b.CreationDate}).ToList()
            End Using
        End Function

        ''' <summary>The inspection list's PDF export (BLDynamicList.GetGenericReportExportToPDF) for a product, entities ("1,2"), checklist and period: JSON {Headers, Content}.</summary>
        Public Function GetGenericReportExportToPDFFO(ClientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, productId As Long, entityId As String, checklistId As Long, StartDate As String, EndDate As String) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetGenericReportExportToPDFFO
            ' Each entry is a SQL condition that becomes one formula filter column for the export.
            Dim where As New List(Of String)
            ' productId 0 or less adds no product condition.
            If productId > 0 Then where.Add("PB.PIServiceTypeID = " & productId)
            ' IdList's result goes as it stands into the IN list; an empty result adds no entity
            ' condition.
            Dim entities = IdList(entityId)
            If entities <> "" Then where.Add("PB.EntityId_PI_Entity IN (" & entities & ")")
            ' A checklist is matched through the project services whose ServiceId is checklistId;
            ' 0 or less adds no condition.
            If checklistId > 0 Then where.Add("AG.ProjectServiceId IN (SELECT ProjectServiceId FROM DormeVelProjectServices WHERE ServiceId = " & checklistId & ")")
            Dim fromDate, toDate As Date
            ' The period applies only when both texts parse under the current culture; if either
            ' one fails, no date condition is added at all.
            If Date.TryParse(StartDate, fromDate) AndAlso Date.TryParse(EndDate, toDate) Then
                ' The date used is the schedule date, or the project's creation date when there is
                ' none. Both sides are formatted as yyyy/MM/dd (SQL Server style 111 on the column
                ' side, invariant culture on the bounds), so the strings compare in date order.
                ' BETWEEN keeps both end days, since only the day part is compared.
                where.Add("CONVERT(varchar(10),Isnull(AG.ScheduleDate,PB.CreationDate),111) Between '" & fromDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "' AND '" & toDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "'")
            End If
            ' Each condition text serves as both ColumnName and ColumnValue, with the FormulaSql
            ' condition; the same DataType is set on every column.
            Dim columns = where.Select(Function(w) New BLListFilterColumns With {.DataType = "X", .ColumnName = w, .ColumnValue = w, .FilterCondition = PI.TranslationLayer.Functions.enmFilterConditions.FormulaSql}).ToList()
            ' The export is run for the InspectionListCode list, with the three other text
            ' arguments left empty.
            Dim report = New BLDynamicList().GetGenericReportExportToPDF(ClientId, languageId, verticalId, userID, InspectionListCode, String.Empty, columns, String.Empty, String.Empty)
            ' A Nothing report gives ToJson Nothing; otherwise the tuple's first item becomes
            ' Headers and the second becomes Content.
            Return ToJson(If(report Is Nothing, Nothing, New With {.Headers = report.Item1, .Content = report.Item2}))
        End Function

        ''' <summary>Mails the project's inspectors (the user in copy; the user alone when it has none) that the project was created (EmailBusiness.SendBPMCreationMail). The mail's log id, as text.</summary>
        Public Function SendEmailNotifyProjectCreate(ProjectId As Long, UserId As Integer) As String Implements CH.ServiceContract.IProInspectorJsonV1.SendEmailNotifyProjectCreate
            ' One context reads the project, the user, the inspectors and the checklist.
            Using db As New BrareVio
                Dim project = db.DormeVelProjectBasics.SingleOrDefault(Function(p) p.ProjectId = ProjectId)
                ' An unknown project throws a PIException whose message comes from
                ' msg_ProjectNotFound, with a built-in English default.
                If project Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ProjectNotFound", "Project not found"), "SendEmailNotifyProjectCreate")
                ' user may be Nothing; the ?. uses below then give Nothing for its mail and name.
                Dim user = db.DormeVelEmployeeBasics.SingleOrDefault(Function(e) e.EmployeeId = UserId)
                ' Inspectors are the employees named as TechnicoId on the project's schedules that
                ' are not deleted; each e-mail appears once.
                Dim inspectors = (From a In db.DormeVelAgendamentors Join e In db.DormeVelEmployeeBasics On a.TechnicoId Equals CType(e.EmployeeId, Integer?)
                                  Where a.ProjectId = ProjectId AndAlso Not a.IsDeleted Select e.EmailId).Distinct().ToList()
                ' The checklist is that of whichever project schedule the query returns first,
                ' with no order and no IsDeleted filter applied.
                Dim checklistId = db.DormeVelAgendamentors.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a.DormeVelProjectService.ServiceId).FirstOrDefault()
                ' With inspectors a and b, To is "a;b" and Cc is the user's mail. With no
                ' inspectors, To is the user's mail and Cc is "".
                Dim mailTo = If(inspectors.Count > 0, String.Join(";", inspectors), user?.EmailId)
                Dim mailCc = If(inspectors.Count > 0, user?.EmailId, String.Empty)
                ' Missing client and product ids are passed as 0; the mail call's result is
                ' returned as text.
                Return New EmailBusiness().SendBPMCreationMail(project.ClientId.GetValueOrDefault(), mailTo, mailCc, project.ProjectCode, user?.EmployeeName, checklistId, project.PIServiceTypeID.GetValueOrDefault()).ToString()
            End Using
        End Function
#End Region

#Region "Process (BPM) definitions"
        ''' <summary>The process of a project (ProjectId), else of the checklist: its definition (dbo.PI_BPMDefinition). Its activities are not in the data layer.</summary>
        Public Function GetActivities(userID As Integer, entityId As Long, checklistID As Integer, Optional activityId As Long = 0, Optional ProjectId As Integer = 0, Optional IsAudit As Integer = 0) As GetActivitiesResult Implements CH.ServiceContract.IProInspectorJsonV1.GetActivities
            ' Stays Nothing unless a project or checklist row supplies a definition id.
            Dim definitionId As Long?
            Using db As New BrareVio
                ' The project's definition, when ProjectId is positive, takes priority over the
                ' checklist's.
                If ProjectId > 0 Then definitionId = db.DormeVelProjectBasics.Where(Function(p) p.ProjectId = ProjectId).Select(Function(p) p.ID_PI_BPMDefinition).FirstOrDefault()
                ' The checklist's definition is used when there is no project, or when the project
                ' row or its definition id is missing.
                If Not definitionId.HasValue Then definitionId = db.DormeVelMastserviceTypes.Where(Function(s) s.ServiceTypeId = checklistID).Select(Function(s) s.ID_PI_BPMDefinition).FirstOrDefault()
            End Using
            ' With no definition found, id 0 is looked up, which returns Nothing unless a
            ' definition has ID 0.
            Dim result = GetBPMDefinitionByID(userID, definitionId.GetValueOrDefault())
            ' The project id is stamped onto the result only for a real definition and a positive
            ' ProjectId.
            If result IsNot Nothing AndAlso ProjectId > 0 Then result.ProjectId = ProjectId
            Return result
        End Function

        ''' <summary>
        ''' Loads one process definition by id and copies its id, name, description and
        ''' ParallelExecution flag; the answer is Nothing when no row has that id.
        ''' </summary>
        Public Function GetBPMDefinitionByID(userID As Integer, id_BPMDefinition As Long) As GetActivitiesResult Implements CH.ServiceContract.IProInspectorJsonV1.GetBPMDefinitionByID
            Using db As New BrareVio
                ' The projection runs in SQL, so only these four columns are read.
                Return db.PI_BPMDefinitions.Where(Function(d) d.ID = id_BPMDefinition).Select(Function(d) New GetActivitiesResult With {.BPMDefinitionId = d.ID, .BPMName = d.BPMName,
                    .BPMDescription = d.BPMDescription, .ParallelExecution = d.ParallelExecution}).FirstOrDefault()
            End Using
        End Function
#End Region

#Region "Users"
        ''' <summary>
        ''' Loads one employee's profile. CompanyName is the name of the entity in the employee's
        ''' ID_PI_Entity, read through a subquery, or Nothing when there is none; the whole result
        ''' is Nothing for an unknown employee.
        ''' </summary>
        Public Function GetUserProfile(employeeId As Integer) As ProfileDetails Implements CH.ServiceContract.IProInspectorJsonV1.GetUserProfile
            Using db As New BrareVio
                ' The subquery's Long? cast lets it match the nullable ID_PI_Entity, so employees
                ' without an entity get a Nothing company.
                Return (From e In db.DormeVelEmployeeBasics Where e.EmployeeId = employeeId
                        Select New ProfileDetails With {.EmployeeId = e.EmployeeId, .UserName = e.EmployeeName, .Email = e.EmailId, .MobileNumber = e.Telephone,
                            .ProfileImage = e.Profile, .CompanyName = db.PI_Entities.Where(Function(x) CType(x.ID, Long?) = e.ID_PI_Entity).Select(Function(x) x.Name).FirstOrDefault()}).FirstOrDefault()
            End Using
        End Function

        ''' <summary>The user's name and picture (profileImage base64: stored as the employee image "id_profile.jpg"); the profile as saved, with the client's name as company.</summary>
        Public Function SaveUserProfile(employeeId As Long, userName As String, companyName As String, profileImage As String, ClientId As Integer) As ProfileDetails Implements CH.ServiceContract.IProInspectorJsonV1.SaveUserProfile
            ' The first context saves the changes and is closed before the profile is read back.
            Using db As New BrareVio
                Dim row = db.DormeVelEmployeeBasics.SingleOrDefault(Function(e) e.EmployeeId = employeeId)
                ' An unknown employee throws a PIException (msg_UserNotFound) before anything is
                ' written.
                If row Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_UserNotFound", "User not found"), "SaveUserProfile")
                ' An empty or Nothing userName leaves the stored name as it was.
                If Not String.IsNullOrEmpty(userName) Then row.EmployeeName = userName
                If Not String.IsNullOrEmpty(profileImage) Then
                    ' The picture name is derived from the id, so employee 42 gets
                    ' "42_profile.jpg"; a new picture overwrites the same name.
                    row.Profile = employeeId & "_profile.jpg"
                    ' FromBase64String throws a FormatException on text that is not valid base64.
                    ' Because the upload comes before SubmitChanges, an exception here means the
                    ' name change is never saved either.
                    Call New BLFile().UploadFile(Convert.FromBase64String(profileImage), row.Profile, BLFile.FileType.EmployeeImages)
                End If
                ' The employee is recorded as its own modifier; CInt throws an OverflowException
                ' when employeeId exceeds the Integer range.
                row.ModifiedUserId = CInt(employeeId)
                row.ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                ' The name, picture name and modification columns are written together here.
                db.SubmitChanges()
            End Using
            ' The profile is read back in a new context after the save, so it shows the stored
            ' values.
            Dim profile = GetUserProfile(CInt(employeeId))
            ' ClientId is set on the returned profile only; it is not stored.
            profile.ClientId = ClientId
            Using db As New BrareVio
                ' Company priority is the client's name when ClientId matches a client, else the
                ' entity name from GetUserProfile, else the companyName argument. For example, an
                ' unknown client and an employee without an entity return companyName as passed.
                profile.CompanyName = If(db.DormeVelClientBasics.Where(Function(c) c.ClientID = ClientId).Select(Function(c) c.ClientName).FirstOrDefault(), If(profile.CompanyName, companyName))
            End Using
            Return profile
        End Function

        ''' <summary>How many users already have the e-mail (errorCode msg_EmailExists when any).</summary>
        Public Function CheckRegistrationMailExists(email As String, ByRef errorCode As String) As Integer Implements CH.ServiceContract.IProInspectorJsonV1.CheckRegistrationMailExists
            ' The duplicate count comes from BLEmployeeBasics, with 0 as the second argument.
            Dim count = New BLEmployeeBasics().CheckDuplicateEmployeeEmail(email, 0)
            ' errorCode is set only on a duplicate; otherwise it keeps whatever value the caller
            ' passed in.
            If count > 0 Then errorCode = "msg_EmailExists"
            Return count
        End Function

        ''' <summary>1 when an active (verified) user has the e-mail, else 0 (errorCode msg_EmailNotVerified).</summary>
        Public Function CheckRegistrationMailVerified(email As String, ByRef errorCode As String) As Integer Implements CH.ServiceContract.IProInspectorJsonV1.CheckRegistrationMailVerified
            Using db As New BrareVio
                ' The e-mail must match exactly, as the database collation compares it. A hit
                ' returns 1 and leaves errorCode untouched.
                If db.DormeVelEmployeeBasics.Any(Function(e) e.EmailId = email AndAlso e.IsActive = True) Then Return 1
            End Using
            ' Reached both when no user has the e-mail and when its only users are inactive.
            errorCode = "msg_EmailNotVerified"
            Return 0
        End Function
#End Region

#Region "Not in the data layer"
        ' The data layer (BrareVio) has no table for a process's activity executions (PI_BPMActivitiesExecution,
        ' referenced only by PI_CED_Signatures.ID_PI_BPMActivitiesExecution and
        ' PI_ChecklistExecutionDetailsBOM.ID_PI_BPMActivitiesExecutionBOM), their BOM files, layouts and reviews,
        ' task workflows, self-registrations or a project's publish log: these operations answer with a business error.
        Private Const Activities As String = "process activity executions (PI_BPMActivitiesExecution)"
        ''' <summary>
        ''' Named in the message of every operation on activity bill-of-materials files.
        ''' </summary>
        Private Const ActivityBOM As String = "activity bill-of-materials files (PI_BPMActivitiesExecutionBOM)"
        ''' <summary>
        ''' Named in the message of every self-registration operation.
        ''' </summary>
        Private Const Registrations As String = "user self-registrations"

        ''' <summary>
        ''' Builds the exception without throwing it; each caller throws the result itself. The
        ''' message comes from msg_NotAvailable, with {0} replaced by the operation and {1} by what
        ''' is absent. With the default text, Unavailable("CancelActivity", Activities) reads
        ''' "CancelActivity is not available: the data layer has no process activity executions
        ''' (PI_BPMActivitiesExecution)". The operation name is also passed as the exception's
        ''' second argument.
        ''' </summary>
        Private Shared Function Unavailable(operation As String, missing As String) As Exception
            Return ExceptionContainer.PIException(String.Format(BaseBusiness.GetDBString("msg_NotAvailable", "{0} is not available: the data layer has no {1}"), operation, missing), operation)
        End Function

        ''' <summary>
        ''' Throws before any database access, so no comments are read.
        ''' </summary>
        Public Function GetWorkflowActivityComments(projectID As Long) As BPMcommentslist Implements CH.ServiceContract.IProInspectorJsonV1.GetWorkflowActivityComments
            Throw Unavailable("GetWorkflowActivityComments", Activities)
        End Function
        Public Function GetTaskWorkflowDetailsByUserId(userId As Long, Optional taskWorkFlowId As Long = 0) As List(Of TaskWorkFlow) Implements CH.ServiceContract.IProInspectorJsonV1.GetTaskWorkflowDetailsByUserId
            ' The missing part is given as the literal "task workflows" rather than a constant, as
            ' in the next method; both messages must be kept alike by hand.
            Throw Unavailable("GetTaskWorkflowDetailsByUserId", "task workflows")
        End Function
        Public Function GetWorkFlowDetailsAttributesStatus(userId As Long, Optional taskWorkflowId As Long = 0) As List(Of TaskWorkFlowDetailsAttributesStatus) Implements CH.ServiceContract.IProInspectorJsonV1.GetWorkFlowDetailsAttributesStatus
            Throw Unavailable("GetWorkFlowDetailsAttributesStatus", "task workflows")
        End Function
        ''' <summary>
        ''' Throws before anything else runs, so recordCount keeps the value the caller passed in.
        ''' </summary>
        Public Function GetActivityDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As BaseFilters) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetActivityDashboardDetails
            Throw Unavailable("GetActivityDashboardDetails", Activities)
        End Function
        Public Function GetProjectReviewLevel(verticalId As Integer, clientId As Integer, projectId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetProjectReviewLevel
            Throw Unavailable("GetProjectReviewLevel", Activities)
        End Function
        ''' <summary>
        ''' No activity is saved and no id is returned; the caller always gets the exception.
        ''' </summary>
        Public Function SaveUserActivity(activityDetails As BPMActivitiesExecution) As Long Implements CH.ServiceContract.IProInspectorJsonV1.SaveUserActivity
            Throw Unavailable("SaveUserActivity", Activities)
        End Function
        Public Function CancelActivity(ActivityExecutionID As Long, UserID As Integer, ClientID As Integer) As Long Implements CH.ServiceContract.IProInspectorJsonV1.CancelActivity
            Throw Unavailable("CancelActivity", Activities)
        End Function
        ''' <summary>
        ''' scheduleDetails is not read before the throw.
        ''' </summary>
        Public Function AcceptAllActivities(scheduleDetails As ReviewList, UserID As Integer) As Integer Implements CH.ServiceContract.IProInspectorJsonV1.AcceptAllActivities
            Throw Unavailable("AcceptAllActivities", Activities)
        End Function
        Public Function InsertReviewAll(ReviewAllActivityID As Long, UserID As Integer, ActivityID As Long) As Long Implements CH.ServiceContract.IProInspectorJsonV1.InsertReviewAll
            Throw Unavailable("InsertReviewAll", Activities)
        End Function
        ''' <summary>
        ''' The base64 image is not decoded or stored before the throw.
        ''' </summary>
        Public Function UploadBPMActivitySignatureImages(userId As Integer, activityExecutionId As Long, imageBase64String As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UploadBPMActivitySignatureImages
            Throw Unavailable("UploadBPMActivitySignatureImages", Activities)
        End Function
        Public Function GetAllInspectionActivityList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetAllInspectionActivityList
            Throw Unavailable("GetAllInspectionActivityList", Activities)
        End Function
        Public Function GetLayoutActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, Optional ActivityId As Integer = 0) As LayoutActivitesList Implements CH.ServiceContract.IProInspectorJsonV1.GetLayoutActivityUserDetails
            Throw Unavailable("GetLayoutActivityUserDetails", Activities)
        End Function
        ''' <summary>
        ''' RecordCount is left as the caller passed it, because the throw comes first.
        ''' </summary>
        Public Function GetInspectionLayoutActivityDetails(ClientId As Integer, VerticalId As Long, UserId As Integer, ProjectId As Long, EntityId As Integer, ChecklistId As Integer, FilterCondition As String, PageSize As Integer, PageIndex As Integer, Domain As String, ByRef RecordCount As Long) As ProjectLayoutScheduleList Implements CH.ServiceContract.IProInspectorJsonV1.GetInspectionLayoutActivityDetails
            Throw Unavailable("GetInspectionLayoutActivityDetails", Activities)
        End Function
        Public Function UploadBPMActvityLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UploadBPMActvityLayoutImage
            Throw Unavailable("UploadBPMActvityLayoutImage", Activities)
        End Function
        ''' <summary>
        ''' Neither sort order is changed; the throw comes before any work.
        ''' </summary>
        Public Function UpdateBPMActivityExecutionSortOrder(UserId As Integer, SBPMExecutionId As Long, SSortOrder As Long, DBPMExecutionId As Long, DSortOrder As Long) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UpdateBPMActivityExecutionSortOrder
            Throw Unavailable("UpdateBPMActivityExecutionSortOrder", Activities)
        End Function
        Public Function DeleteCloneActivity(BPMExecutionId As Long) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.DeleteCloneActivity
            Throw Unavailable("DeleteCloneActivity", Activities)
        End Function
        Public Function GetLayoutCloneActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, ActivityId As Integer, BPMExecutionId As Integer) As LayoutActivitesList Implements CH.ServiceContract.IProInspectorJsonV1.GetLayoutCloneActivityUserDetails
            Throw Unavailable("GetLayoutCloneActivityUserDetails", Activities)
        End Function
        Public Function DeleteLayout(UserId As Integer, BPMExecutionId As Long) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.DeleteLayout
            Throw Unavailable("DeleteLayout", Activities)
        End Function
        Public Function UploadBPMActvityOutputLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UploadBPMActvityOutputLayoutImage
            Throw Unavailable("UploadBPMActvityOutputLayoutImage", Activities)
        End Function
        ''' <summary>
        ''' Uses the ActivityBOM text, not Activities, so the message names the bill-of-materials
        ''' files.
        ''' </summary>
        Public Function GetBPMActivitiesExecutionBOM(BPMExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As String Implements CH.ServiceContract.IProInspectorJsonV1.GetBPMActivitiesExecutionBOM
            Throw Unavailable("GetBPMActivitiesExecutionBOM", ActivityBOM)
        End Function
        Public Function DeleteBPMActivitiesExecutionBOM(BPMexecutionId As Long) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.DeleteBPMActivitiesExecutionBOM
            Throw Unavailable("DeleteBPMActivitiesExecutionBOM", ActivityBOM)
        End Function
        ''' <summary>
        ''' MsgUpload is not set, because the throw comes before any import work.
        ''' </summary>
        Public Function ImportActivityExecutionBOM(UserId As Integer, BPMExecutionId As Long, FilePath As String, SourceFile As String, ByRef MsgUpload As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.ImportActivityExecutionBOM
            Throw Unavailable("ImportActivityExecutionBOM", ActivityBOM)
        End Function
        Public Function UpdateBPMActivityExecutionBOMFile(UserId As Integer, BPMExecutionId As Long, SourceFile As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UpdateBPMActivityExecutionBOMFile
            Throw Unavailable("UpdateBPMActivityExecutionBOMFile", ActivityBOM)
        End Function
        ''' <summary>
        ''' No file path is produced; the caller gets the exception instead.
        ''' </summary>
        Public Function DownloadBOMFile(ProjectId As Long, ClientId As Integer) As String Implements CH.ServiceContract.IProInspectorJsonV1.DownloadBOMFile
            Throw Unavailable("DownloadBOMFile", ActivityBOM)
        End Function
        Public Function UpdateProjectPublishStatus(UserId As Integer, ProjectId As Long, Status As String, Comments As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.UpdateProjectPublishStatus
            ' The publish-log text is a literal repeated in GetProjectPublishComments, so the two
            ' messages stay the same only if both are edited together.
            Throw Unavailable("UpdateProjectPublishStatus", "project publish log (PI_ProjectPublishStatusLog)")
        End Function
        Public Function GetProjectPublishComments(ProjectId As Long) As List(Of PI_ProjectPublishStatusLog) Implements CH.ServiceContract.IProInspectorJsonV1.GetProjectPublishComments
            Throw Unavailable("GetProjectPublishComments", "project publish log (PI_ProjectPublishStatusLog)")
        End Function
        ''' <summary>
        ''' No user row is created and no id is returned.
        ''' </summary>
        Public Function UserRegistration(userName As String, mobileNumber As String, emailId As String, LanguageId As Integer) As Integer Implements CH.ServiceContract.IProInspectorJsonV1.UserRegistration
            Throw Unavailable("UserRegistration", Registrations)
        End Function
        ''' <summary>
        ''' errorCode stays as passed, because the throw precedes any check.
        ''' </summary>
        Public Function SaveRegistrationUsers(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, password As String, ByRef errorCode As String) As Long Implements CH.ServiceContract.IProInspectorJsonV1.SaveRegistrationUsers
            Throw Unavailable("SaveRegistrationUsers", Registrations)
        End Function
        Public Function GetUserRegistrationDetails(Email As String, GUID As String) As UserRegistration Implements CH.ServiceContract.IProInspectorJsonV1.GetUserRegistrationDetails
            Throw Unavailable("GetUserRegistrationDetails", Registrations)
        End Function
        ''' <summary>
        ''' The ByRef password is never assigned, because the throw comes first.
        ''' </summary>
        Public Function ResendMailVerification(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, UniqueGuid As Guid, ByRef password As String) As Boolean Implements CH.ServiceContract.IProInspectorJsonV1.ResendMailVerification
            Throw Unavailable("ResendMailVerification", Registrations)
        End Function
        ''' <summary>
        ''' No account is activated; every call ends in the exception built by Unavailable.
        ''' </summary>
        Public Function AccountActivation(UniqueGuid As String) As Long Implements CH.ServiceContract.IProInspectorJsonV1.AccountActivation
            Throw Unavailable("AccountActivation", Registrations)
        End Function
#End Region

    End Class
End Namespace
