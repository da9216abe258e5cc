Imports System.Linq.Dynamic.Core
Imports IxteVex
Imports PI.Entity

Namespace CH

    ' The mobile app's JSON service, second half (the operations IProInspectorJson declares after its line 1300; the
    ' class is declared in ProInspectorJson.vb): each operation hands its work to the business layer; where no business
    ' method does it, the few lines here do it over the business and data layers. Operations returning String answer
    ' JSON text (JsonServicesText). A list's filterCondition is a Dynamic LINQ condition over its rows' members, as the
    ' business layer's paging methods take it, except in pick-lists (lookups), where it is text searched. The
    ' attribute families (attFamily) are numbered as the pick-lists number the same records (BLLookupItems.LookupTypes).
    Partial Public Class ProInspectorJson

        ''' <summary>
        ''' Each operation here opens its own data context or business objects for the call, and the
        ''' only shared field here is the read-only list of cancelled statuses. Lists go through
        ''' PageOf, which applies the filter, counts into recordCount, then skips pageIndex rows and
        ''' takes pageSize, so in every list built on it recordCount is the filtered total before
        ''' paging. Generic forms use the attribute-family helpers: FamilyType picks the business
        ''' class, FamilyRecord and FamilyRecords read records, ValuesOf turns a record into
        ''' name/value pairs without the db prefix, and SaveFamilyRecord applies the app's pairs
        ''' back through ApplyValues before the business insert or update. Inspection lists start
        ''' from InspectionRows narrowed by ScheduleFilter, and CopyAs converts between contract and
        ''' business classes by member name.
        ''' </summary>
        Public Function ReGeneratePassword(userId As Int32, clientId As Int32, VerticalId As Int64, newPassword As String, languageId As Int32, Optional userName As String = "", Optional emailId As String = "") As String Implements CH.ServiceContract.IProInspectorJson.ReGeneratePassword
            ' The user's own new password (a generated one when none is given), mailed to him when generated.
            Return SetUserPassword(userId, clientId, VerticalId, newPassword, languageId, False, userName, emailId)
        End Function

        ''' <summary>
        ''' The answer comes straight from the membership and enterprise tables, so no business rule
        ''' filters it further. Ordering by enterprise name lets the app show the list as it
        ''' arrives.
        ''' </summary>
        Public Function GetEnterprise(pUserId As Int32) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetEnterprise
            ' The enterprises the user belongs to.
            Using db As New BralaVex.BrareVio()
                ' The Lookup rows are built inside the query, so the projection runs in SQL.
                ' ToList materializes them before End Using disposes the context. A user with two
                ' membership rows for one enterprise gets it twice, because no Distinct is
                ' applied.
                Return (From eu In db.EnterpriseUsers Join e In db.Enterprises On eu.EnterpriseId Equals e.Id
                        Where eu.EmployeeId = pUserId Order By e.EnterpriseName
                        Select New Lookup With {.Value = e.Id, .Description = e.EnterpriseName, .SubDescription = e.Description}).ToList()
            End Using
        End Function

        Public Function GetPasswordExpiry(pUserId As Int32) As Boolean Implements CH.ServiceContract.IProInspectorJson.GetPasswordExpiry
            ' True when the user's password is older than the client's periodic expiry (PI_EnterpriseSettings, in days;
            ' 0: passwords never expire). The age runs from the last change kept in the password history, else from
            ' when the user was created.
            Dim clientId As Integer = SetupClientId()
            ' The settings, history and employee tables are all read through this one context,
            ' which is disposed when the result is returned.
            Using db As New BralaVex.BrareVio()
                ' When the client has no settings row, or the row has no expiry value, days comes
                ' out as 0, and the next line treats that as passwords that never expire.
                Dim days As Integer = db.PI_EnterpriseSettings.Where(Function(a) a.ClientID_DormeVelClientBasic = clientId).Select(Function(a) a.PasswordPeriodicexpiry).FirstOrDefault()
                ' Any value of 0 or less ends the check early, so no history query is run for
                ' clients without a periodic expiry.
                If days <= 0 Then Return False
                ' Only the user's own internal history counts: rows flagged as external users are
                ' skipped, and a row whose IsExternalUser is empty counts as internal. Sorting
                ' newest first makes FirstOrDefault return the last change.
                Dim changed As Date? = db.PI_PasswordHistories.Where(Function(a) a.EmployeeId_DormeVelEmployeeBasics = pUserId AndAlso Not a.IsExternalUser.GetValueOrDefault()).
                    OrderByDescending(Function(a) a.CreationDate).Select(Function(a) a.CreationDate).FirstOrDefault()
                ' Without any history row the account's creation date is used. If that is missing
                ' too, changed stays empty and the function answers False.
                If Not changed.HasValue Then changed = db.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeId = pUserId).Select(Function(a) a.CreationDate).FirstOrDefault()
                ' Only whole days are compared. With days = 90 and a last change on day D at
                ' 17:00, the password counts as expired from day D+90 onward, whatever the hour of
                ' the change.
                Return changed.HasValue AndAlso changed.Value.Date.AddDays(days) <= Date.Today
            End Using
        End Function

        ''' <summary>
        ''' The verticals are loaded in memory from BLTranslation, while the client's vertical ids
        ''' come from the database. The two are matched in memory below.
        ''' </summary>
        Public Function GetVertical(pEnterpriseId As Int32) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetVertical
            ' The verticals the client (enterprise) works in, by their descriptions (BUSINESSVERTICALS and Verticals).
            Dim verticals = New BLTranslation().GetVerticals()
            Using db As New BralaVex.BrareVio()
                ' A business-vertical row whose IsActive is empty counts as active. ToList loads
                ' the id list before the context is disposed, so the match below runs on plain
                ' integers.
                Dim ids = db.BUSINESSVERTICALs.Where(Function(a) a.ID_CLIENTBASIC = pEnterpriseId AndAlso a.IsActive.GetValueOrDefault(True)).Select(Function(a) a.ID_VERTICALS).ToList()
                ' Order, descriptions, codes and IsDefault all come from GetVerticals, not from
                ' the client's business-vertical row. Only membership in ids decides which
                ' verticals are kept.
                Return verticals.Where(Function(v) ids.Contains(v.ID)).
                    Select(Function(v) New Lookup With {.Value = v.ID, .Description = v.Description, .SubDescription = v.Code, .IsDefault = v.IsDefault}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' Each value's IDParent carries its dbID_PI_LookupMaster, so the app can group the values
        ''' by master. No filter or paging is applied.
        ''' </summary>
        Public Function GetLookUpDataItem(ByVal lookUpId As Int32) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetLookUpDataItem
            ' The values of an internal table (lookup master).
            Return BLLookupValues.GetAllLookupValues(lookUpId).
                Select(Function(a) New Lookup With {.Value = a.dbID, .Description = a.dbDescription, .IDParent = a.dbID_PI_LookupMaster}).ToList()
        End Function

        ''' <summary>
        ''' Filtering, paging and the count all belong to BLLookupItems. recordCount flows back to
        ''' the caller by reference unchanged.
        ''' </summary>
        Public Function GetLookUpDataItemsPaging(ByVal technicianId As Integer, ByVal lookupType As Integer, ByVal parentId As Int64, ByVal filterWhere As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems) Implements CH.ServiceContract.IProInspectorJson.GetLookUpDataItemsPaging
            Return New BLLookupItems().GetLookUpDataItemsPaging(technicianId, lookupType, parentId, filterWhere, pageSize, pageIndex, recordCount)
        End Function

        ''' <summary>
        ''' Only the user's service rows flagged IsDefault are returned; a row with no flag is not a
        ''' default. A missing product or checklist id becomes 0, and the descriptions are read
        ''' through the rows' navigation properties in the same query.
        ''' </summary>
        Public Function GetUsersDefaultProductChecklist(ByVal userId As Int32) As List(Of UserSettings) Implements CH.ServiceContract.IProInspectorJson.GetUsersDefaultProductChecklist
            ' The user's default products and checklists (the default rows of the user's services).
            Using db As New BralaVex.BrareVio()
                ' The UserSettings objects are built in the query and materialized by ToList
                ' before the context is disposed.
                Return (From es In db.DormeVelEmployeeServices
                        Where es.EmployeeId = userId AndAlso es.IsDefault.GetValueOrDefault()
                        Select New UserSettings With {.UserId = userId, .ProductId = es.ID_PI_TblMasterServiceType.GetValueOrDefault(),
                                                      .ProductDescription = es.PI_TblMasterServiceType.Description,
                                                      .ChecklistId = es.ServiceId.GetValueOrDefault(), .ChecklistDescription = es.DormeVelMastserviceType.ServiceType}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' ClientID, languageId and VerticalID are not read. The family is defined by attFamily
        ''' alone, and FamilyType throws a business error for an unknown number before any attribute
        ''' is built. Code and Description both carry the business class name, so family 42 reads as
        ''' BLEstablishment.
        ''' </summary>
        Public Function GetAttributeFamily(ByVal ClientID As Int32, ByVal languageId As Int32, ByVal VerticalID As Int64, ByVal attFamily As Int32, Optional ByVal attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As AttributeFamily Implements CH.ServiceContract.IProInspectorJson.GetAttributeFamily
            ' The family with its attributes (the members its records have).
            Dim family As New AttributeFamily With {.ID = If(attributesFamilyId > 0, attributesFamilyId, attFamily), .AttFamily = attFamily,
                                                    .Code = FamilyType(attFamily).Name, .Description = FamilyType(attFamily).Name,
                                                    .ObjectGroupId = If(objectGroupID > 0, objectGroupID, CType(Nothing, Integer?))}
            ' Column type 0 asks FamilyAttributes for both the fixed members of the business class
            ' and the client-defined object attributes.
            family.Attributes = FamilyAttributes(attFamily, 0)
            ' ObjectGroupId stays empty unless a positive objectGroupID is sent. ID is
            ' attributesFamilyId when positive, otherwise the family number itself.
            Return family
        End Function

        ''' <summary>
        ''' A positive attributesFamilyId only changes the AttributesFamilyId label of the list.
        ''' Which attributes are listed depends on AttFamily and AttColumntype alone, and
        ''' objectGroupID is not read.
        ''' </summary>
        Public Function GetAttributeList(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal AttFamily As Int32, ByVal AttColumntype As Int32, Optional ByVal attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As AttributeList Implements CH.ServiceContract.IProInspectorJson.GetAttributeList
            Return AttributeListOf(AttFamily, AttColumntype, attributesFamilyId)
        End Function

        ''' <summary>
        ''' The task type, product and client do not change the answer: tasks have the same members
        ''' whatever their type.
        ''' </summary>
        Public Function GetTaskAttributeList(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal taskType As Int32, ByVal productId As Int32, ByVal AttFamily As Int32) As AttributeList Implements CH.ServiceContract.IProInspectorJson.GetTaskAttributeList
            ' Tasks (dbo.TM_Task) have fixed members only.
            Dim attributes = TypeAttributes(GetType(Global.TaskManager.Task), "ID")
            ' AttFamily is echoed as the list's family id. When it is 2 the static list is empty,
            ' and the dynamic list is always empty, so tasks never get client-defined attributes.
            Return New AttributeList With {.AttributesFamilyId = AttFamily,
                                           .StaticAttributes = If(AttFamily = 2, New List(Of PI.Entity.Attribute), attributes),
                                           .DynamicAttributes = New List(Of PI.Entity.Attribute)}
        End Function

        ''' <summary>
        ''' The rows come from the same member list as GetTaskAttributeList, so AttributeId is the
        ''' same 1-based position there and the two lists line up. userId is not consulted, and
        ''' IsMandatory is set only for the member named TaskTitle.
        ''' </summary>
        Public Function GetAttributesStateByStatusId(ByVal userId As Int64, ByVal taskWorkFlowDetailsId As Int64, ByVal statusId As Int64) As List(Of TaskWorkFlowDetailsAttributesStatus) Implements CH.ServiceContract.IProInspectorJson.GetAttributesStateByStatusId
            ' Every task attribute is shown and editable at every status (the key read-only, the title required).
            Return TypeAttributes(GetType(Global.TaskManager.Task), "ID").
                Select(Function(a) New TaskWorkFlowDetailsAttributesStatus With {.TaskWorkFlowDetailsId = taskWorkFlowDetailsId, .StatusId = statusId, .AttributeId = a.ID,
                                                                                 .ColumnName = a.ColumnName, .IsVisible = True, .IsReadOnly = a.IsReadOnly,
                                                                                 .IsMandatory = a.ColumnName = "TaskTitle"}).ToList()
        End Function

        ''' <summary>
        ''' ClientId, VerticalId and attributesFamilyId are not read. This is the same attribute
        ''' list GetAttributeFamily builds, but for the column type asked: 1 fixed, 2
        ''' client-defined, 0 both.
        ''' </summary>
        Public Function GetAttributeDetails(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal AttFamily As Int32, ByVal AttColumntype As Int32, Optional ByVal attributesFamilyId As Int64 = 0) As List(Of PI.Entity.Attribute) Implements CH.ServiceContract.IProInspectorJson.GetAttributeDetails
            Return FamilyAttributes(AttFamily, AttColumntype)
        End Function

        ''' <summary>
        ''' The values are saved with user id 0 because this operation takes no user. The project
        ''' code that SaveFamilyRecord reports by reference is dropped, and whether the save is an
        ''' insert or an update depends on whether the values carry the family's key.
        ''' </summary>
        Public Function SaveAttributeValues(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal attFamily As Int32, ByVal lstAttributeValues As List(Of CustomDictionary), Optional attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveAttributeValues
            Dim code As String = String.Empty
            Return SaveFamilyRecord(attFamily, clientId, 0, lstAttributeValues, code)
        End Function

        ''' <summary>
        ''' Answers 1 when the record existed and its business delete reported success, 0 otherwise,
        ''' including for an unknown id. An unknown attFamily throws from FamilyType.
        ''' </summary>
        Public Function DeleteAttributeValue(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal attFamily As Int32, ByVal id As Int64, Optional attributesFamilyId As Int64 = 0) As Int32 Implements CH.ServiceContract.IProInspectorJson.DeleteAttributeValue
            Return If(DeleteFamilyRecord(attFamily, id), 1, 0)
        End Function

        ''' <summary>
        ''' Every record of the family is loaded through the business layer. filterWhere is then
        ''' applied as Dynamic LINQ over the business member names (dbName…), the result is paged in
        ''' memory and written as JSON with the db prefix removed. recordCount is the filtered
        ''' total.
        ''' </summary>
        Public Function GetAttributeValuesPaging(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterWhere As String, ByVal attFamily As Int32, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAttributeValuesPaging
            Return Json(FamilyRecords(attFamily), filterWhere, pageIndex, pageSize, recordCount)
        End Function

        ''' <summary>
        ''' An unknown id gives the JSON text null, because FamilyRecord answers Nothing, ValuesOf
        ''' passes Nothing through, and ToJson writes null.
        ''' </summary>
        Public Function GetAttributeValuesbyId(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal attFamily As Int32, ByVal id As Int64, Optional attributesFamilyId As Int64 = 0, Optional objectGroupID As Int32 = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAttributeValuesbyId
            Return JsonServicesText.ToJson(ValuesOf(FamilyRecord(attFamily, id)))
        End Function

        Public Function GetAllInternalTablesByMasterID(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal parentId As Int64, ByRef recordCount As Int64) As List(Of InternalTables) Implements CH.ServiceContract.IProInspectorJson.GetAllInternalTablesByMasterID
            ' A page of the values of an internal table (the lookup master parentId); filterCondition is text searched
            ' in the descriptions.
            Dim count As Integer
            ' A pageSize of 0 or less asks for Integer.MaxValue rows, which means every value from
            ' pageIndex on. A null filterCondition becomes an empty search, and the text is
            ' lowered before the business layer gets it.
            Dim page = BLLookupValues.GetPagingLookupValues(parentId, pageIndex, If(pageSize > 0, pageSize, Integer.MaxValue), count, If(filterCondition, "").ToLower(), Nothing)
            ' The business layer counts in Integer; the count is widened into the contract's
            ' Int64.
            recordCount = count
            ' Each value is mapped by ToInternalTable, which uses the value's id as its code and
            ' marks it active.
            Return page.Select(Function(a) ToInternalTable(a)).ToList()
        End Function

        ''' <summary>
        ''' Answers Nothing when no value has this id, because ToInternalTable passes Nothing
        ''' through.
        ''' </summary>
        Public Function GetInternalTableValuebyId(ByVal ID As Int64) As InternalTables Implements CH.ServiceContract.IProInspectorJson.GetInternalTableValuebyId
            Return ToInternalTable(BLLookupValues.GetLookupValuesbyId(ID))
        End Function

        Public Function GetAllDynamicInternalTableValues(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal parentId As Int64, ByVal ID As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllDynamicInternalTableValues
            ' The values of an internal table (or the one value ID) as pick-list rows; filterCondition is text searched.
            Dim values As IEnumerable(Of BLLookupValues) = If(ID > 0, {BLLookupValues.GetLookupValuesbyId(ID)}.Where(Function(a) a IsNot Nothing), BLLookupValues.GetAllLookupValues(parentId))
            ' Matches keeps every value when filterCondition is empty. Sorting by description
            ' before paging keeps the pages in the same order from call to call.
            values = values.Where(Function(a) Matches(filterCondition, a.dbDescription)).OrderBy(Function(a) a.dbDescription)
            ' PageOf gets Nothing as its Dynamic LINQ condition because the text search has
            ' already been applied, so recordCount counts the values that matched the text.
            Return PageOf(values, Nothing, pageIndex, pageSize, recordCount).
                Select(Function(a) New Lookup With {.Value = a.dbID, .Description = a.dbDescription, .IDParent = a.dbID_PI_LookupMaster}).ToList()
        End Function

        Public Function GetMassUpdateAttributeList(ByVal ClientId As Int32, ByVal languageid As Int32, ByVal VerticalId As Int32, ByVal AttFamily As Int32, ByVal AttColumntype As Int32) As AttributeList Implements CH.ServiceContract.IProInspectorJson.GetMassUpdateAttributeList
            ' The attributes a mass update may set: those the app may edit (not read-only).
            Dim list = AttributeListOf(AttFamily, AttColumntype, 0)
            ' Only the fixed list's key member is ever marked read-only, and dynamic attributes
            ' are built without that flag. So this filter removes the key and keeps every other
            ' attribute.
            list.StaticAttributes = list.StaticAttributes.Where(Function(a) Not a.IsReadOnly).ToList()
            list.DynamicAttributes = list.DynamicAttributes.Where(Function(a) Not a.IsReadOnly).ToList()
            ' The same AttributeList object is returned with its two lists replaced.
            Return list
        End Function

        Public Function GetMobileDynamicMenus(ByVal technicianId As Integer, ByVal uiType As String, ByVal businessverticalsId As Int64, Optional ByVal entityID As Int64 = 0) As List(Of BLMobileDynamicMenus) Implements CH.ServiceContract.IProInspectorJson.GetMobileDynamicMenus
            ' The menus of the UI type enabled for the business vertical (Enterprise_UI) that the technician's access
            ' level may view, in menu order; for an entity, those of its products (or of no product) only.
            Using db As New BralaVex.BrareVio()
                ' The technician's access level decides which UI rows may be viewed. A technician
                ' without one gives an empty value, which the access-level comparison below has to
                ' match.
                Dim accessLevelId As Integer? = db.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeId = technicianId).Select(Function(a) a.AccessLevelId).FirstOrDefault()
                ' products stays a query without ToList, so the product test below becomes a
                ' sub-query of the same SQL. With entityID 0 the first term of that test already
                ' holds for every row.
                Dim products = db.PI_EntityProducts.Where(Function(a) a.ID_PI_Entity = entityID).Select(Function(a) a.PIServiceTypeId_PI_TblMasterServiceType)
                ' Three joins: the access-level row must grant view on the UI, the UI must be
                ' active and of the type asked, and the enterprise row must enable it for the
                ' business vertical. One result row is made per enabled enterprise row, in OrderNo
                ' order.
                Return (From al In db.WELMERIA_UI_AccessLevels Join ui In db.WELMERIA_UIs On al.ID_WELMERIA_UI Equals ui.ID
                        Join eu In db.Enterprise_UIs On eu.ID_WELMERIA_UI Equals ui.ID
                        Where al.GroupID_DormeVelAccessLevel = accessLevelId AndAlso al.PermissionView.GetValueOrDefault() AndAlso ui.IsActive AndAlso ui.UI_Type = uiType AndAlso
                              eu.ID_Businessverticals = businessverticalsId AndAlso (entityID = 0 OrElse eu.PIServiceTypeId_PI_TblMasterServiceType Is Nothing OrElse products.Contains(eu.PIServiceTypeId_PI_TblMasterServiceType))
                        Order By ui.OrderNo
                        Select New BLMobileDynamicMenus With {.dbID_WELMERIA_UI = ui.ID, .dbMenuCode = ui.MenuCode, .dbUI_Name = ui.UI_Name, .dbDisplayName = ui.DisplayName,
                                                              .dbID_AttributesFamily = eu.ID_AttributesFamily.GetValueOrDefault(), .dbIsDynamicMenu = ui.IsDynamicMenu.GetValueOrDefault(),
                                                              .dbOrderNo = ui.OrderNo, .dbPIServiceTypeId_PI_TblMasterServiceType = eu.PIServiceTypeId_PI_TblMasterServiceType.GetValueOrDefault(),
                                                              .dbMenuImageURL = eu.MenuIconName}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' DataType is always text. ColumnOrder is the 1-based position in the order GetGridColumn
        ''' returns, and the label is GetDBString keyed by the column name with the name itself as
        ''' the default text. A column with no Visible value counts as visible.
        ''' </summary>
        Public Function GetListSettings(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal listCode As String, Optional attributesFamilyId As Int64 = 0) As List(Of ListSettings) Implements CH.ServiceContract.IProInspectorJson.GetListSettings
            ' The list's columns as kept for all users (GridColumns), in order, with their labels.
            Return New BLGridColumns().GetGridColumn(listCode, Nothing, Nothing).
                Select(Function(a, i) New ListSettings With {.ListCode = listCode, .ColumnName = a.dbColumnName, .DisplayLabel = BaseBusiness.GetDBString(a.dbColumnName, a.dbColumnName),
                                                             .ColumnOrder = i + 1, .DataType = "T", .Visible = a.dbVisible.GetValueOrDefault(True)}).ToList()
        End Function

        ''' <summary>
        ''' attFamily is not read: the entity family is always used. An unknown id gives Nothing.
        ''' </summary>
        Public Function GetEntitybyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal attFamily As Int32, ByVal id As Int64) As Dictionary(Of String, Object) Implements CH.ServiceContract.IProInspectorJson.GetEntitybyId
            Return ValuesOf(FamilyRecord(BLLookupItems.LookupTypes.Entity, id))
        End Function

        ''' <summary>
        ''' UserID is not applied here, so every entity is listed and filtered; GetAllEntityNew is
        ''' the operation that restricts the list to the user's entities.
        ''' </summary>
        Public Function GetAllEntity(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllEntity
            Return Json(FamilyRecords(BLLookupItems.LookupTypes.Entity), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        ''' <summary>
        ''' Any IsUserEntity other than 1 passes user 0, which UserEntities treats as every entity.
        ''' orgHierarchyId is not read.
        ''' </summary>
        Public Function GetAllEntityNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal IsUserEntity As Int32, ByVal UserID As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional ByVal orgHierarchyId As Int64 = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllEntityNew
            ' IsUserEntity 1: only the entities the user may work with (all when he has access to all entities).
            Return Json(UserEntities(If(IsUserEntity = 1, UserID, 0)), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        ''' <summary>
        ''' AttFamily is not read; the entity family is always used. UserId becomes the creator on
        ''' insert or the modifier on update, depending on whether the values carry an ID.
        ''' </summary>
        Public Overloads Function SaveEntity(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal AttFamily As Int32, lstAttributeValues As List(Of CustomDictionary)) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveEntity
            Dim code As String = String.Empty
            Return SaveFamilyRecord(BLLookupItems.LookupTypes.Entity, clientId, UserId, lstAttributeValues, code)
        End Function

        ''' <summary>
        ''' An unknown id answers False without calling the business delete, because
        ''' DeleteFamilyRecord checks first that the record exists.
        ''' </summary>
        Public Function DeleteEntity(ByVal clientId As Int32, ByVal verticalId As Int32, ByVal id As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteEntity
            Return DeleteFamilyRecord(BLLookupItems.LookupTypes.Entity, id)
        End Function

        Public Function GetAllLookupEntity(clientId As Int32, filterCondition As String, pageIndex As Int32, pageSize As Int32, ByRef recordCount As Int32) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllLookupEntity
            ' filterCondition is text searched in the code, name and NIF.
            Dim count As Long
            ' Every entity is loaded through the business layer, searched in memory, sorted by
            ' name and then paged, so recordCount counts only the entities that matched the text.
            Dim page = PageOf(New BLEntity().GetAllPIEntities().Where(Function(a) Matches(filterCondition, a.dbCode, a.dbName, a.dbNIF)).OrderBy(Function(a) a.dbName), Nothing, pageIndex, pageSize, count)
            ' PageOf counts in Long; the count is narrowed to the contract's Int32, and CInt
            ' throws an OverflowException for a count above Integer.MaxValue.
            recordCount = CInt(count)
            Return page.Select(Function(a) New Lookup With {.Value = a.dbID, .Description = a.dbName, .SubDescription = a.dbNIF}).ToList()
        End Function

        Public Function GetObjectbyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal attFamily As Int32, ByVal id As Int64, ByVal scheduleId As Int32) As Dictionary(Of String, Object) Implements CH.ServiceContract.IProInspectorJson.GetObjectbyId
            ' The object as it is now (the schedule is not needed to read it).
            Return ValuesOf(FamilyRecord(BLLookupItems.LookupTypes.Objects, id))
        End Function

        ''' <summary>
        ''' The answer is a DataTable whose columns are all the keys the rows carry, typed Object,
        ''' in the order they first appear. clientId, languageId, verticalId and organisationId are
        ''' not read.
        ''' </summary>
        Public Function GetAllObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal IsUserEstablishment As Int32, ByVal UserID As Int64, ByVal entityId As Int64, ByVal ObjectId As Int64, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, ByVal organisationId As Int64) As DataTable Implements CH.ServiceContract.IProInspectorJson.GetAllObject
            Dim table As New DataTable("Objects")
            ' IsUserEstablishment becomes ObjectRows' isUserObject, so 1 keeps only the objects of
            ' the user's entities. An objectTypeId of 0 means any object type.
            For Each row In ObjectRows(IsUserEstablishment, UserID, entityId, ObjectId, 0, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount)
                ' Columns are added while the rows are read, so a key first seen on a later row
                ' still gets a column, and the earlier rows read DBNull in it.
                For Each key In row.Keys.Where(Function(k) Not table.Columns.Contains(k))
                    table.Columns.Add(key, GetType(Object))
                Next
                Dim values = table.NewRow()
                For Each pair In row
                    ' A missing value is stored as DBNull, the table's way of marking an empty
                    ' cell.
                    values(pair.Key) = If(pair.Value, DBNull.Value)
                Next
                table.Rows.Add(values)
            Next
            Return table
        End Function

        ''' <summary>
        ''' These are the same rows as GetAllObject but with no user-entity restriction
        ''' (isUserObject 0), and the answer is JSON text in which each row is one object.
        ''' </summary>
        Public Function GetAllObjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int64, ByVal entityId As Int64, ByVal ObjectId As Int64, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllObjectNew
            Return JsonServicesText.ToJson(ObjectRows(0, UserID, entityId, ObjectId, 0, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount))
        End Function

        Public Function GetAllObjectStaticDynamic(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int64, ByVal entityId As Int64, ByVal ObjectId As Int64, ByVal ObjectTypeId As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal objectGroupCode As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of Contacts), List(Of Transfers)) Implements CH.ServiceContract.IProInspectorJson.GetAllObjectStaticDynamic
            ' The page of objects as JSON and as rows, their dynamic attribute values (of their project objects), their
            ' contacts and where each is now.
            Dim rows = ObjectRows(0, UserID, entityId, ObjectId, ObjectTypeId, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount)
            ' Each row is ValuesOf of a BLEstablishment, so the key ID is its dbID with the prefix
            ' removed.
            Dim ids = rows.Select(Function(r) CLng(r("ID"))).ToList()
            ' DynamicValuesOf opens its own context and reads every project object of the object,
            ' so there are one or more queries per row. The list is aligned with rows by position.
            Dim dynamicValues = ids.Select(Function(id) DynamicValuesOf(id)).ToList()
            ' The E contacts of every object are flattened into one list, so the app matches them
            ' to their objects by the contact's parent id.
            Dim contacts = ids.SelectMany(Function(id) GetContactListByParentId(id, "E")).ToList()
            ' GetCurrentLocation answers Nothing for an unknown object. That Nothing stays in
            ' place, so locations stays aligned with rows by position.
            Dim locations = ids.Select(Function(id) GetCurrentLocation(CInt(id))).ToList()
            Return Tuple.Create(JsonServicesText.ToJson(rows), rows, dynamicValues, contacts, locations)
        End Function

        ''' <summary>
        ''' AttFamily and objectGroupID are not read; the values are always saved in the objects
        ''' family.
        ''' </summary>
        Public Function SaveObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal lstAttributeValues As List(Of CustomDictionary), ByVal AttFamily As Int32, Optional ByVal objectGroupID As Int32 = 0) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveObject
            Dim code As String = String.Empty
            Return SaveFamilyRecord(BLLookupItems.LookupTypes.Objects, clientId, UserId, lstAttributeValues, code)
        End Function

        Public Function GetAllLookupObject(ByVal entityId As Int64, ByVal filterCondition As String, ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllLookupObject
            ' The objects of an entity (all for 0); filterCondition is text searched in the name and NIF.
            Dim count As Long
            ' Every object is loaded through the business layer and filtered in memory. entityId 0
            ' keeps the objects of every entity.
            Dim objects = New BLEstablishment().GetAllEstablishment().Where(Function(a) (entityId = 0 OrElse a.dbID_PI_Entity = entityId) AndAlso Matches(filterCondition, a.dbNameofEstablishment, a.dbNIF))
            ' Objects are sorted by name before paging, and the text search has already run, so
            ' PageOf gets no Dynamic LINQ condition.
            Dim page = PageOf(objects.OrderBy(Function(a) a.dbNameofEstablishment), Nothing, pageIndex, pageSize, count)
            ' The Long count from PageOf is narrowed to the contract's Int32.
            recordCount = CInt(count)
            Return page.Select(Function(a) New Lookup With {.Value = a.dbID, .Description = a.dbNameofEstablishment, .IDParent = a.dbID_PI_Entity, .SubDescription = a.dbNIF}).ToList()
        End Function

        ''' <summary>
        ''' attFamily and attributesFamilyId are not read; the projects family is always used. An
        ''' unknown id gives Nothing.
        ''' </summary>
        Public Function GetProjectNewbyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal attFamily As Int32, ByVal id As Int64, Optional attributesFamilyId As Int64 = 0) As Dictionary(Of String, Object) Implements CH.ServiceContract.IProInspectorJson.GetProjectNewbyId
            Return ValuesOf(FamilyRecord(BLLookupItems.LookupTypes.Projects, id))
        End Function

        ''' <summary>
        ''' clientId is not applied. AsEnumerable runs ToProjectBasics in memory on the loaded row,
        ''' and FirstOrDefault gives Nothing for an unknown id.
        ''' </summary>
        Public Function GetProjectbyId(ByVal id As Int64, clientId As Int32) As ProjectBasics Implements CH.ServiceContract.IProInspectorJson.GetProjectbyId
            Using db As New BralaVex.BrareVio()
                Return db.DormeVelProjectBasics.Where(Function(a) a.ProjectId = id).AsEnumerable().Select(Function(a) ToProjectBasics(a)).FirstOrDefault()
            End Using
        End Function

        ''' <summary>
        ''' Every project is loaded through the business layer, then filtered by Dynamic LINQ over
        ''' the BLProjects members and paged in memory. clientId and verticalId are not applied.
        ''' </summary>
        Public Function GetAllProject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProject
            Return Json(FamilyRecords(BLLookupItems.LookupTypes.Projects), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function GetAllProjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal ScheduleID As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional attributesFamilyId As Int64 = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProjectNew
            ' The projects with a schedule of the user (all users for 0) between the dates, or the project of the
            ' schedule given.
            Dim projectIds As List(Of Integer)
            Using db As New BralaVex.BrareVio()
                ' Only schedules that have a project count. Distinct keeps each project once even
                ' when it has many schedules, and ToList runs the query before the context closes.
                projectIds = ScheduleFilter(db.DormeVelAgendamentors, ScheduleID, UserID, StartDate, EndDate).Where(Function(a) a.ProjectId.HasValue).Select(Function(a) a.ProjectId.Value).Distinct().ToList()
            End Using
            ' projectIds is an in-memory list, matched against the business layer's full project
            ' list before the filter and paging.
            Return Json(BLProjects.GetAllProjects().Where(Function(p) projectIds.Contains(p.dbProjectId)), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function SaveProject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal loData As ProjectBasics, ByRef code As String) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveProject
            ' The project sent saved (over the stored one when it has an id); code gets its code.
            Dim project = If(loData.ProjectId > 0, BLProjects.GetProjects(loData.ProjectId).FirstOrDefault(), New BLProjects())
            ' A sent id that is not found is a business error, so an unknown id never turns into
            ' an insert.
            If project Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_RecordNotFound", "The record does not exist."), "SaveProject")
            ' An empty code or name keeps the stored one. The short name, address, coordinates and
            ' observations below are overwritten even when the app sends them empty.
            project.dbProjectCode = If(loData.ProjectCode, project.dbProjectCode)
            project.dbProjectName = If(loData.ProjectName, project.dbProjectName)
            project.dbProjectShortName = loData.ProjectShortName
            ' The caller's clientId is used when the project carries none, on update as well as on
            ' insert.
            project.dbClientId = If(loData.ClientId, clientId)
            ' A missing entity or product becomes 0 and replaces the stored value.
            project.dbEntityId_PI_Entity = loData.EntityId.GetValueOrDefault()
            project.dbPIServiceTypeID = loData.ProductId.GetValueOrDefault()
            ' The dates and the status are set only when sent, so an update keeps the stored ones
            ' otherwise.
            If loData.StartDate.HasValue Then project.dbStartDate = loData.StartDate.Value
            If loData.EndDate.HasValue Then project.dbEndDate = loData.EndDate.Value
            If loData.RequestDate.HasValue Then project.dbRequestDate = loData.RequestDate.Value
            If loData.StatusId.HasValue Then project.dbStatusID_PI_StatusInformation = loData.StatusId.Value
            ' Cancelled becomes False when it is not sent, even on update.
            project.dbCancelled = loData.Cancelled.GetValueOrDefault()
            project.dbAddress = loData.Address
            project.dbLocalidade = loData.Localidade
            project.dbCodigoPostal = loData.CodigoPostal
            project.dbLattitude = loData.Lattitude
            project.dbLongitude = loData.Longitude
            project.dbProjectObservations = loData.ProjectObservations
            Dim messageKey As String = String.Empty
            Dim savedId As Long
            ' Insert or update is decided by the sent id, the same test used to load the project
            ' above.
            If loData.ProjectId > 0 Then
                project.dbModifierUserId = UserId
                savedId = BLProjects.UpdateProjectData(project, messageKey)
            Else
                project.dbCreatorUserId = UserId
                ' A new project's creation date is taken from the business layer's clock, not the
                ' database's.
                project.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                savedId = BLProjects.InsertProjectsData(project, messageKey)
            End If
            ' Only the Duplication message key raises an error. Any other key the business layer
            ' sets is not reported, and the save counts as done.
            If messageKey = "Duplication" Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_Duplication", "A record with these values already exists."), "SaveProject")
            ' The code is read back from the stored project, so the caller gets the stored code
            ' even when none was sent.
            code = BLProjects.GetProjects(savedId).Select(Function(a) a.dbProjectCode).FirstOrDefault()
            ' The business layer's Long id is narrowed to the contract's Int32.
            Return CInt(savedId)
        End Function

        Public Function SaveProjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, lstAttributeValues As List(Of CustomDictionary), ByRef code As String, Optional attributesFamilyId As Int64 = 0) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveProjectNew
            ' The projects family's save fills code by reference from the saved project. The id is
            ' narrowed to Int32.
            Return CInt(SaveFamilyRecord(BLLookupItems.LookupTypes.Projects, clientId, UserId, lstAttributeValues, code))
        End Function

        Public Function GetCancelProjectDetailsbyId(ByVal projectId As Int64, ByVal clientId As Int32, ByVal verticalId As Int32, languageId As Int32, ByVal userId As Int32) As List(Of CancelProjectDetails) Implements CH.ServiceContract.IProInspectorJson.GetCancelProjectDetailsbyId
            ' The project's cancelled schedules, who cancelled them and why.
            Using db As New BralaVex.BrareVio()
                ' A schedule counts as cancelled when its status is one of the three cancelled
                ' statuses, or when it has any cancellation reason. The inner join on statuses
                ' drops schedules that have no status row.
                Return (From ag In db.DormeVelAgendamentors
                        Join st In db.PI_StatusInformations On st.ID Equals ag.StatusID_PI_StatusInformation
                        Where ag.ProjectId = projectId AndAlso (CancelledStatuses.Contains(st.ID) OrElse ag.CancelledReason IsNot Nothing)
                        Select New CancelProjectDetails With {.ProjectId = projectId, .ScheduleId = ag.AgendamentorId, .ScheduleCode = ag.Code, .StatusId = st.ID, .Status = st.Description,
                                                              .CancelledReason = ag.CancelledReason, .CancelledDate = ag.ModifiedDate,
                                                              .CancelledBy = db.DormeVelEmployeeBasics.Where(Function(e) e.EmployeeId = ag.ModifiedUserId).Select(Function(e) e.EmployeeName).FirstOrDefault()}).ToList()
            End Using
        End Function

        ''' <summary>
        ''' Each row of the data layer's result is mapped in memory. A missing establishment id
        ''' becomes 0, and Name repeats ObjectName.
        ''' </summary>
        Public Function GetProjectObjectDetails(ByVal objectID As Int32) As List(Of ProjectObjectDetails) Implements CH.ServiceContract.IProInspectorJson.GetProjectObjectDetails
            Return BralaVex.DLProjectObjects.GetProjectObjectDetails(objectID).AsEnumerable().
                Select(Function(a) New ProjectObjectDetails With {.ProjectObjectId = a.ProjectObjectId, .ObjectName = a.ObjectName, .Address = a.Address, .PostalCode = a.CodigoPostal,
                                                                  .Location = a.Localidade, .County = a.Conselho, .District = a.Distrito, .StartDate = a.StartDate, .EndDate = a.EndDate,
                                                                  .Latitude = a.Lattitude, .Longitude = a.Longitude, .EMail = a.EmailId, .Telephone = a.Phone,
                                                                  .ObjectID = a.EstablishmentID.GetValueOrDefault(), .NIF = a.NIF, .Name = a.ObjectName, .DoorNo = a.DoorNo, .Floor = a.Floor,
                                                                  .Block = a.Block, .NaturezaId_DormeVelMastNatureza = a.NaturezaId, .Observation = a.Observations, .dbServiceNo = a.ServiceNo, .dbPrice = a.Price}).ToList()
        End Function

        Public Function GetProjectObjectSchedules(ByVal projectServiceID As Int32, ByVal currentScheduleId As Int32) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.GetProjectObjectSchedules
            ' currentScheduleId is passed on unchanged; which schedules are listed, and how, is up
            ' to BLAgendamentor.
            Return New BLAgendamentor().GetProjectObjectSchedules(projectServiceID, currentScheduleId)
        End Function

        Public Function GetAllProjectObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal projectId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProjectObject
            ' Every object of the project is loaded, then filtered by Dynamic LINQ over the
            ' BLProjectObjects members (dbObjectName…) and paged in memory.
            Return Json(BLProjectObjects.GetProjectObjectForProjectId(projectId), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function GetAllProjectObjectNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal projectId As Int32, ByVal ScheduleID As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional ByVal ChecklistId As Int32 = 0, Optional attributesFamilyId As Int64 = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProjectObjectNew
            ' The project's objects with a schedule of the user (any for 0) between the dates, of the schedule and
            ' checklist given (any for 0).
            Dim objectIds As List(Of Integer)
            Using db As New BralaVex.BrareVio()
                ' The checklist test compares the schedule's ordered product's ServiceId. Distinct
                ' keeps each project object once however many schedules it has.
                objectIds = ScheduleFilter(db.DormeVelAgendamentors.Where(Function(a) a.ProjectId = projectId AndAlso (ChecklistId = 0 OrElse a.DormeVelProjectService.ServiceId = ChecklistId)),
                                           ScheduleID, UserID, StartDate, EndDate).Select(Function(a) a.ProjectObjectId).Distinct().ToList()
            End Using
            ' objectIds is in memory, so the project's objects are matched against it before the
            ' filter and paging.
            Return Json(BLProjectObjects.GetProjectObjectForProjectId(projectId).Where(Function(a) objectIds.Contains(a.dbProjectObjectId)), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function SaveProjectObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal loData As ProjectObjects) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveProjectObject
            ' A positive id loads the stored object in its editable form; otherwise a blank
            ' business object starts the insert.
            Dim projectObject = If(loData.ProjectObjectId > 0, BLProjectObjects.GetProjectObjectForEdit(loData.ProjectObjectId).FirstOrDefault(), New BLProjectObjects())
            ' A sent id that is not found is a business error rather than an insert.
            If projectObject Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_RecordNotFound", "The record does not exist."), "SaveProjectObject")
            ' ApplyProjectObject overlays the sent values, leaving the stored ones where the app
            ' sent none.
            ApplyProjectObject(loData, projectObject)
            ' SaveProjectObjectRecord decides between insert and update from the object's id and
            ' answers the saved id.
            Return SaveProjectObjectRecord(projectObject)
        End Function

        Public Function DeleteProjectObject(ByVal id As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteProjectObject
            ' CInt narrows the id. True when the business delete reports at least one row.
            Return BLProjectObjects.DeleteProjectObjects(CInt(id)) > 0
        End Function

        Public Function SaveCloneProjectObject(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal OldProjectid As Int32, ByVal NewProjectid As Int32, ByVal LoginUserId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveCloneProjectObject
            ' The old project's objects copied into the new project (new codes, same values).
            Dim objects = BLProjectObjects.GetProjectObjectForProjectId(OldProjectid)
            ' An old project with no objects answers False and nothing is copied.
            If objects.Count = 0 Then Return False
            For Each item In objects
                ' Each object is read again in its editable form so that the copy carries every
                ' stored field.
                Dim copy = BLProjectObjects.GetProjectObjectForEdit(item.dbProjectObjectId).First()
                ' A missing object type becomes O, the same default SaveProjectObjectRecord
                ' applies.
                copy.dbGoObjectType = If(item.dbGoObjectType, "O")
                copy.dbProjectId = NewProjectid
                ' Id 0 makes SaveProjectObjectRecord insert, so each copy gets a new id under the
                ' new project.
                copy.dbProjectObjectId = 0
                SaveProjectObjectRecord(copy)
            Next
            ' True once every object has been passed to the save; the ids the inserts answer are
            ' not checked.
            Return True
        End Function

        Public Function SaveMultipleProjectObject(ByVal userId As Int32, ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal projectID As Int32, ByVal checklistID As Int32, ByVal ID_PI_RequestType As Int32, ByVal scheduleDate As DateTime, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal loPOData As List(Of ProjectObjects), ByRef errorCode As String) As List(Of Int32) Implements CH.ServiceContract.IProInspectorJson.SaveMultipleProjectObject
            ' Each object saved in the project with the checklist ordered and a schedule of the user on the date and
            ' times given; the schedules' ids are answered. errorCode tells an object that could not be scheduled.
            errorCode = String.Empty
            Dim scheduleIds As New List(Of Integer)
            ' A null list saves nothing and answers an empty list.
            For Each item In If(loPOData, New List(Of ProjectObjects))
                ' Every object is put into the project of the call, whatever project it carried.
                item.ProjectId = projectID
                ' The request type of the batch only fills objects that carry none of their own.
                If ID_PI_RequestType > 0 AndAlso Not item.RequestTypeId.HasValue Then item.RequestTypeId = ID_PI_RequestType
                ' Saved through the public SaveProjectObject, so an object with an id is updated
                ' and one without is inserted.
                Dim projectObjectId = SaveProjectObject(clientId, languageId, verticalId, item)
                ' The checklist is ordered for the object only when
                ' CheckDuplicationForProjectServiceType returns 0.
                If BLProjectServices.CheckDuplicationForProjectServiceType(checklistID, projectObjectId) = 0 Then
                    SaveProjectService(clientId, languageId, verticalId, New ProjectServices With {.ProjectObjectId = projectObjectId, .ServiceId = checklistID})
                End If
                Dim message As String = String.Empty
                Dim projectServiceId As Integer
                ' The schedule gets the checklist id as its product id, the date part of
                ' scheduleDate, status 1, the primary flag and source MOBILE. startTime and
                ' endTime are passed as given, not combined with the date.
                Dim scheduleId = BLAgendamentor.InsertAgendamentorNew(New BLAgendamentor With {.dbProjectId = projectID, .dbProjectObjectId = projectObjectId, .dbProjectServiceId = checklistID,
                                                                                              .dbTechnicoId = userId, .dbCreatedUserId = userId, .dbScheduleDate = scheduleDate.Date,
                                                                                              .dbStartTime = startTime, .dbEndTime = endTime, .dbID_PI_RequestType = If(ID_PI_RequestType > 0, ID_PI_RequestType, CType(Nothing, Long?)),
                                                                                              .dbAgendamentorStatusId = 1, .dbIs_Primary = True, .dbSource = "MOBILE"}, message, projectServiceId)
                ' A failed schedule records the error key, but the loop carries on. errorCode ends
                ' up reflecting the last failure, and the failed object simply has no id in the
                ' answer.
                If scheduleId > 0 Then scheduleIds.Add(scheduleId) Else errorCode = "msg_ScheduleNotCreated"
            Next
            Return scheduleIds
        End Function

        Public Function SaveProjectService(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal loData As ProjectServices) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveProjectService
            ' The product (checklist) ordered for the project object: its load and report flag updated when it has an id.
            If loData.ProjectServiceId > 0 Then
                ' The update path changes only the load, the report flag and the checklist;
                ' ProjectObjectId is not read. A missing load becomes 0.
                Return CInt(BLProjectServices.UpdateProjectServices(loData.ProjectServiceId, CInt(loData.Carga.GetValueOrDefault()), loData.IsRelatorio, loData.ServiceId))
            End If
            ' The insert path orders the checklist for the project object, with a missing load
            ' stored as 0.
            Return CInt(BLProjectServices.InsertProjectServices(New BLProjectServices With {.dbProjectObjectId = loData.ProjectObjectId, .dbServiceId = loData.ServiceId,
                                                                                           .dbIsRelatorio = loData.IsRelatorio, .dbCarga = loData.Carga.GetValueOrDefault()}))
        End Function

        Public Function GetSchedulebyId(ByVal id As Int64, ByVal clientId As Int32) As Schedule Implements CH.ServiceContract.IProInspectorJson.GetSchedulebyId
            ' clientId is not applied; an unknown id gives Nothing.
            Using db As New BralaVex.BrareVio()
                ' AsEnumerable runs ToSchedule in memory on the loaded row.
                Return db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = id).AsEnumerable().Select(Function(a) ToSchedule(a)).FirstOrDefault()
            End Using
        End Function

        Public Overloads Function SaveSchedule(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal loData As Schedule, ByRef code As String) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveSchedule
            ' A new schedule of the project object, or the stored one updated; code gets its code.
            Dim schedule = New BLAgendamentor With {.dbAgendamentorId = loData.AgendamentorId, .dbProjectId = loData.ProjectId.GetValueOrDefault(), .dbProjectObjectId = loData.ProjectObjectId,
                                                    .dbProjectServiceId = loData.ChecklistId, .dbTechnicoId = loData.TechnicoId, .dbCreatedUserId = loData.TechnicoId, .dbScheduleDate = loData.ScheduleDate,
                                                    .dbStartTime = loData.StartTime, .dbEndTime = loData.EndTime, .dbReferenceNumber = loData.ReferenceNumber,
                                                    .dbAgendamentorStatusId = If(loData.AgendamentorStatusId > 0, loData.AgendamentorStatusId, 1),
                                                    .dbStatusID_PI_StatusInformation = loData.StatusId, .dbID_PI_RequestType = loData.RequestTypeId, .dbPrice = loData.Price,
                                                    .dbVATPercent = loData.VATPercent, .dbParent_ScheduleId = loData.ParentAgendamentorId, .dbIs_Primary = True}
            ' Only the first character of InspectionType is kept, matching the single character
            ' ToSchedule turns back into text.
            If Not String.IsNullOrEmpty(loData.InspectionType) Then schedule.dbInspectionType = loData.InspectionType(0)
            ' The sent id decides between insert and update; scheduleId then carries the id that
            ' is answered.
            Dim scheduleId As Integer = loData.AgendamentorId
            If scheduleId > 0 Then
                ' On update a sent ProjectServiceId replaces the checklist id set above. On insert
                ' dbProjectServiceId keeps the checklist id.
                If loData.ProjectServiceId.HasValue Then schedule.dbProjectServiceId = loData.ProjectServiceId
                ' The update's own result is not used; the schedule is re-read below to fill in
                ' its code.
                Call New BLAgendamentor().UpdateAgendamentor(schedule)
            Else
                Dim message As String = String.Empty
                Dim projectServiceId As Integer
                ' The insert answers the new id. Its message and project service id are not passed
                ' back to the app.
                scheduleId = BLAgendamentor.InsertAgendamentorNew(schedule, message, projectServiceId)
            End If
            ' The schedule is read back to get its code. The ?. operator leaves code as Nothing
            ' when nothing is found, for example when the insert answered 0.
            code = GetSchedulebyId(scheduleId, clientId)?.Code
            Return scheduleId
        End Function

        Public Function UpdateScheduleTime(ByVal scheduleId As Int32, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional technicoId As Int32 = 0, Optional loginUserId As Int32 = 0) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateScheduleTime
            ' The times and the optional technician go to the business layer unchanged; 0 leaves
            ' those choices to it.
            Return New BLAgendamentor().UpdateScheduleTime(scheduleId, startTime, endTime, technicoId, loginUserId)
        End Function

        Public Function GetAllInspectionsList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal IsShowClosedInspection As Int16, ByVal pageSize As Integer, ByVal pageIndex As Integer, EstablishmentID As Int64, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllInspectionsList
            ' The object's inspections (all objects for 0), closed ones only when asked.
            Using db As New BralaVex.BrareVio()
                ' InspectionRows is still a query here, so these conditions become part of its
                ' SQL. A schedule counts as open while its ClosedDate is empty.
                Dim rows = InspectionRows(db).Where(Function(a) (EstablishmentID = 0 OrElse a.ObjectId = EstablishmentID) AndAlso (IsShowClosedInspection = 1 OrElse a.ClosedDate Is Nothing))
                ' PageOf applies filterCondition as Dynamic LINQ over the InspectionRow members,
                ' counts, then skips and takes in SQL.
                Return JsonServicesText.ToJson(PageOf(rows, filterCondition, pageIndex, pageSize, recordCount))
            End Using
        End Function

        Public Function GetAllInspectionsListNew(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal InspectorID As Int32, EstablishmentID As Int64, ByVal productId As Int32, ByVal ChecklistID As Int32, ByVal objectTypeId As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal IsShowClosedInspection As Int16, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional attributesFamilyId As Int64 = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllInspectionsListNew
            ' The inspections of an inspector, object, product, checklist and object type (nature) between the dates
            ' (each any for 0 or empty), closed ones only when asked.
            Using db As New BralaVex.BrareVio()
                ' ids stays a query, so Contains below becomes a sub-query of the same SQL rather
                ' than a list sent as parameters. UserID is not read; InspectorID narrows the
                ' technician.
                Dim ids = ScheduleFilter(db.DormeVelAgendamentors, 0, InspectorID, StartDate, EndDate).Select(Function(a) a.AgendamentorId)
                ' Each condition holds for every row when its argument is 0; ObjectTypeId is the
                ' project object's nature.
                Dim rows = InspectionRows(db).Where(Function(a) ids.Contains(a.ScheduleId) AndAlso (EstablishmentID = 0 OrElse a.ObjectId = EstablishmentID) AndAlso
                                                        (productId = 0 OrElse a.ProductId = productId) AndAlso (ChecklistID = 0 OrElse a.ChecklistId = ChecklistID) AndAlso
                                                        (objectTypeId = 0 OrElse a.ObjectTypeId = objectTypeId) AndAlso (IsShowClosedInspection = 1 OrElse a.ClosedDate Is Nothing))
                ' The filtered query is paged in SQL and the page is written as JSON.
                Return JsonServicesText.ToJson(PageOf(rows, filterCondition, pageIndex, pageSize, recordCount))
            End Using
        End Function

        Public Function SaveInspectionDetailsV3(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal loData As InspectionDetails) As InspectionDetails Implements CH.ServiceContract.IProInspectorJson.SaveInspectionDetailsV3
            ' The inspection set up in one go by the business layer's quick inspection (Inspection.SaveInspectionDetail,
            ' SaveType as its QuickUpdationType; 0: all of it), answered with the ids and codes it was saved under.
            Dim data As New BLInspectionData With {.dbClientID = clientId, .dbCreatorUserId = userId, .dbCreationDate = Date.Now,
                                                   .dbEntityID = loData.EntityId, .dbEntityCode = loData.EntityCode, .dbEntityName = loData.EntityName, .dbEntityNIF = loData.EntityNIF,
                                                   .dbID_PI_EntityType = loData.EntityTypeId, .dbObjectID = loData.ObjectId, .dbObjectName = loData.ObjectName,
                                                   .dbObjectAddresses = loData.ObjectAddress, .dbObjectPostalCode = loData.ObjectPostalCode, .dbObjectLocation = loData.ObjectLocation,
                                                   .dbContactName = loData.ContactName, .dbContactTelephone = loData.ContactTelephone, .dbContactEmail = loData.ContactEmail,
                                                   .dbProjectId = loData.ProjectId, .dbProjectCode = loData.ProjectCode, .dbProjectProductTypeID = loData.ProductId,
                                                   .dbServiceTypeID = loData.ChecklistId, .dbProjectObjectId = loData.ProjectObjectId, .dbScheduleID = loData.ScheduleId,
                                                   .dbScheduleCode = loData.ScheduleCode, .dbTechnicalAssignedID = loData.TechnicoId.GetValueOrDefault(),
                                                   .dbProjectRequestTypeID = loData.RequestTypeId.GetValueOrDefault(), .SaveType = loData.SaveType}
            ' The schedule date and hours are set only when sent, so BLInspectionData keeps its
            ' own values otherwise.
            If loData.ScheduleDate.HasValue Then data.dbScheduleDate = loData.ScheduleDate.Value
            If loData.StartTime.HasValue Then data.dbScheduleFromHour = loData.StartTime.Value
            If loData.EndTime.HasValue Then data.dbScheduleToHour = loData.EndTime.Value
            Dim messageKey As String = String.Empty
            Dim fieldKey As String = String.Empty
            ' A SaveType of 0 or less means QuickUpdationType.All, which sets up the whole
            ' inspection.
            Dim type As Integer = If(loData.SaveType > 0, loData.SaveType, Inspection.QuickUpdationType.All)
            ' SaveInspectionDetail fills the ids and codes on data, and those are copied back onto
            ' loData below.
            Call New Inspection().SaveInspectionDetail(data, messageKey, fieldKey, type, True)
            loData.EntityId = data.dbEntityID
            loData.EntityCode = data.dbEntityCode
            loData.ObjectId = data.dbObjectID
            loData.ProjectId = data.dbProjectId
            loData.ProjectCode = data.dbProjectCode
            loData.ProjectObjectId = data.dbProjectObjectId
            loData.ScheduleId = data.dbScheduleID
            loData.ScheduleCode = data.dbScheduleCode
            ' The business layer's message key goes back inside the answer; no error is thrown for
            ' it here.
            loData.MessageKey = messageKey
            ' The same InspectionDetails object the app sent is returned, with the saved ids and
            ' codes filled in.
            Return loData
        End Function

        Public Function UpdateEstablishmentValidityDate(ByVal userId As Integer, ByVal scheduleId As Int64, ByVal ValidityDate As DateTime, ByVal ValidityIntervalType As String, ByVal ValidityInterval As Integer) As Int64 Implements CH.ServiceContract.IProInspectorJson.UpdateEstablishmentValidityDate
            ' The validity date and interval go to the business layer as sent; it answers the
            ' Int64 this operation returns.
            Return New BLEstablishment().UpdateEstablishmentValidityDate(userId, scheduleId, ValidityDate, ValidityIntervalType, ValidityInterval)
        End Function

        Public Function GetAllLookUpItems(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, lookUpType As Lookup.LookupTypes, ByVal parentId As Int64, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional entityIds As String = "", Optional ProductID As String = "") As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllLookUpItems
            ' A page of the pick-list of a type under a parent; filterCondition is text searched in the descriptions;
            ' entityIds (or else ProductID), comma separated, keep the items under those parents.
            Dim items As IEnumerable(Of BLLookupItems) = New BLLookupItems().GetLookUpDataItems(lookUpType, parentId)
            ' entityIds wins over ProductID when both are given. Either is a comma list whose
            ' blank entries are skipped, and CLng throws on an entry that is not a number.
            Dim parents = If(String.IsNullOrWhiteSpace(entityIds), If(ProductID, ""), entityIds).Split(","c).
                Where(Function(a) Not String.IsNullOrWhiteSpace(a)).Select(Function(a) CLng(a.Trim())).ToList()
            ' Filtering by parent happens in memory after the business layer has loaded every item
            ' of the type under parentId.
            If parents.Count > 0 Then items = items.Where(Function(a) parents.Contains(a.IDParent))
            ' The search is a case-insensitive substring match, so items without a description
            ' never match a non-empty search.
            If Not String.IsNullOrEmpty(filterCondition) Then items = items.Where(Function(a) If(a.Description, "").IndexOf(filterCondition, StringComparison.OrdinalIgnoreCase) >= 0)
            ' recordCount counts the items left after both filters; pageIndex is a row offset.
            Return ToLookups(PageOf(items, Nothing, pageIndex, pageSize, recordCount))
        End Function

        Public Function GetProductTaskTypes(ByVal userId As Int32, productId As Int64) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetProductTaskTypes
            ' The checklists (task types) of the product the user works with.
            Using db As New BralaVex.BrareVio()
                ' Only service rows of the product that name a checklist count. Distinct removes
                ' rows that are equal in every column, so a checklist listed twice with the same
                ' default flag appears once.
                Return (From es In db.DormeVelEmployeeServices
                        Where es.EmployeeId = userId AndAlso es.ID_PI_TblMasterServiceType = productId AndAlso es.ServiceId.HasValue
                        Select New Lookup With {.Value = es.ServiceId.Value, .Description = es.DormeVelMastserviceType.ServiceType,
                                                .IDParent = productId, .IsDefault = es.IsDefault.GetValueOrDefault()}).Distinct().ToList()
            End Using
        End Function

        Public Function GetLookUpItemDescription(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal lookUpType As Lookup.LookupTypes, ByVal Id As Int64, ByRef isActive As Int32) As String Implements CH.ServiceContract.IProInspectorJson.GetLookUpItemDescription
            ' The description of one item of a pick-list; isActive 1 when the item is among the type's active items,
            ' 0 when it is a deactivated checklist or unknown.
            Dim item = BLLookupItems.GetData(Nothing, lookUpType, Id).FirstOrDefault()
            ' An item found among the type's active items answers its description with isActive 1.
            If item IsNot Nothing Then
                isActive = 1
                Return item.Description
            End If
            isActive = 0
            ' Only checklists have a deactivated fallback. Other types answer empty text with
            ' isActive 0 for an inactive or unknown id.
            If lookUpType = BLLookupItems.LookupTypes.CheckList Then
                Dim inactive = New BLLookupItems().GetDeActiveCheckList(Id)
                If inactive IsNot Nothing Then Return inactive.Description
            End If
            Return String.Empty
        End Function

        Public Function GetLookUpObjects(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal ProjectID As Int64, ByVal parentId As Int64, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64, Optional ByVal objectTypeId As Int32 = 0) As List(Of ObjectLookup) Implements CH.ServiceContract.IProInspectorJson.GetLookUpObjects
            ' The objects in the project (all projects for 0) under a parent object (any for 0), of a type (nature;
            ' any for 0); filterCondition is text searched in the name, NIF and address.
            Using db As New BralaVex.BrareVio()
                ' Deleted objects never appear. The parent and type tests hold for every row when
                ' their arguments are 0.
                Dim objects = db.PI_Establishments.Where(Function(a) Not a.IsDeleted AndAlso (parentId = 0 OrElse a.ParentId = parentId) AndAlso (objectTypeId = 0 OrElse a.NaturezaId_DormeVelMastNatureza = objectTypeId))
                ' This becomes an EXISTS over the project's objects that point at the
                ' establishment, so an object used twice in the project is listed once.
                If ProjectID > 0 Then objects = objects.Where(Function(a) db.DormeVelProjectObjects.Any(Function(p) p.ProjectId = ProjectID AndAlso p.EstablishmentID = a.ID))
                ' ObjectLookups sorts by name in SQL. The text search then runs in memory, so
                ' recordCount and the page reflect only the matched objects.
                Return PageOf(ObjectLookups(objects).AsEnumerable().Where(Function(a) Matches(filterCondition, a.Name, a.NIF, a.Address)), Nothing, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetParentObject(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, EntityId As Int64, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, isShowParentObject As Integer, ByRef recordCount As Int64, Optional ByVal ObjectId As Int64 = 0, Optional ByVal ObjectTypeId As Int32 = 0, Optional ByVal ProductId As String = "") As List(Of Establishment) Implements CH.ServiceContract.IProInspectorJson.GetParentObject
            ' The objects of an entity (any for 0) that may be parents (isShowParentObject 1: only those with no parent
            ' themselves), of a type and products (any when empty); filterCondition is text searched.
            Using db As New BralaVex.BrareVio()
                ' ObjectId excludes the object itself, so it is never offered as its own parent.
                ' isShowParentObject 1 keeps only objects with no parent of their own.
                Dim objects = db.PI_Establishments.Where(Function(a) Not a.IsDeleted AndAlso (EntityId = 0 OrElse a.ID_PI_Entity = EntityId) AndAlso (ObjectId = 0 OrElse a.ID <> ObjectId) AndAlso
                                                             (ObjectTypeId = 0 OrElse a.NaturezaId_DormeVelMastNatureza = ObjectTypeId) AndAlso (isShowParentObject <> 1 OrElse a.ParentId Is Nothing))
                ' ProductId is a comma list with blanks skipped; CInt throws on an entry that is
                ' not a number.
                Dim productIds = If(ProductId, "").Split(","c).Where(Function(a) Not String.IsNullOrWhiteSpace(a)).Select(Function(a) CInt(a.Trim())).ToList()
                ' An object qualifies when its entity has at least one of the listed products.
                If productIds.Count > 0 Then objects = objects.Where(Function(a) db.PI_EntityProducts.Any(Function(p) p.ID_PI_Entity = a.ID_PI_Entity AndAlso productIds.Contains(p.PIServiceTypeId_PI_TblMasterServiceType.Value)))
                ' The objects are sorted and loaded, then mapped and searched in memory in the
                ' name, NIF and address before paging.
                Return PageOf(objects.OrderBy(Function(a) a.NameofEstablishment).AsEnumerable().Select(Function(a) ToEstablishment(a)).Where(Function(a) Matches(filterCondition, a.NameofEstablishment, a.NIF, a.Addresses)),
                              Nothing, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetContactForInspection(ByVal projectId As Int64, ByVal objectId As Int64, ByVal entityId As Int64, ByVal projectObjectId As Int64) As BLContacts Implements CH.ServiceContract.IProInspectorJson.GetContactForInspection
            ' The contact for the inspection is chosen by BLContacts from the four ids as given.
            Return New BLContacts().GetContactForInspection(projectId, objectId, entityId, projectObjectId)
        End Function

        Public Function InsertContact(ByVal pEntityContactDetails As BLContacts) As Int64 Implements CH.ServiceContract.IProInspectorJson.InsertContact
            ' Inserted as sent; the main-contact reset that SaveContacts does is not applied here.
            Return New BLContacts().InsertContact(pEntityContactDetails)
        End Function

        Public Function UpdateContact(ByVal pEntityContactDetails As BLContacts) As Int64 Implements CH.ServiceContract.IProInspectorJson.UpdateContact
            ' Updated as sent; no other contact of the parent is changed here.
            Return New BLContacts().UpdateContact(pEntityContactDetails)
        End Function

        Public Function GetContactbyParentId(ByVal parentId As Int64, ByVal contactType As String) As Contacts Implements CH.ServiceContract.IProInspectorJson.GetContactbyParentId
            ' The list is ordered with the main contact first, so this is the main contact when
            ' there is one, and Nothing when the parent has no contacts.
            Return GetContactListByParentId(parentId, contactType).FirstOrDefault()
        End Function

        Public Function GetContactListByParentId(ByVal parentId As Int64, ByVal contactType As String) As List(Of Contacts) Implements CH.ServiceContract.IProInspectorJson.GetContactListByParentId
            ' The contacts of an entity, object, project ... (contactType as PI_Contacts keeps it), the main one first.
            Return New BLContacts().GetContacts(parentId, contactType, 0).OrderByDescending(Function(a) a.dbIsMainContact.GetValueOrDefault()).
                Select(Function(a) CopyAs(Of Contacts)(a)).ToList()
        End Function

        ''' <summary>
        ''' The steps are built without a task (taskId 0), so no step is current, and with user 0
        ''' every step is allowed.
        ''' </summary>
        Public Function GetTaskWorflowExecution(ByVal TaskTypeId As Int32, ProductId As Int32, ByVal EntityId As Int64, ByVal ScheduleId As Int64, clientId As Int32, verticalId As Int32) As TaskWorkflowExecution Implements CH.ServiceContract.IProInspectorJson.GetTaskWorflowExecution
            ' The task statuses (TM_Status) in their order are the workflow every task type and product follows.
            Return New TaskWorkflowExecution With {.WorkflowId = 0, .Description = BaseBusiness.GetDBString("lbl_TaskWorkflow", "Task workflow"), .TaskTypeId = TaskTypeId,
                                                   .ProductId = ProductId, .Details = WorkflowSteps(0, 0)}
        End Function

        Public Function GetTaskWorflowExecutionByUserId(ByVal TaskId As Int64, ByVal LoggedInUserId As Int32) As List(Of TaskWorkflowExecutionDetails) Implements CH.ServiceContract.IProInspectorJson.GetTaskWorflowExecutionByUserId
            ' LoggedInUserId decides IsAllowed: True when the user owns or created the task.
            Return WorkflowSteps(TaskId, LoggedInUserId)
        End Function

        Public Function GetInspectionUser(ByVal scheduleId As Int64) As List(Of EntityProductUsersList) Implements CH.ServiceContract.IProInspectorJson.GetInspectionUser
            ' The users who may inspect the schedule: those of its project's entity and product.
            Using db As New BralaVex.BrareVio()
                ' The inner join with projects means a schedule with no project gives no row.
                Dim project = (From ag In db.DormeVelAgendamentors Join pb In db.DormeVelProjectBasics On ag.ProjectId Equals pb.ProjectId
                               Where ag.AgendamentorId = scheduleId Select pb.EntityId_PI_Entity, pb.PIServiceTypeID).FirstOrDefault()
                ' An unknown schedule, or one without a project, answers an empty list rather than
                ' every user.
                If project Is Nothing Then Return New List(Of EntityProductUsersList)
                ' A missing entity or product becomes 0; product 0 means any product.
                Return GetEntityProductUsersList(project.EntityId_PI_Entity.GetValueOrDefault(), project.PIServiceTypeID.GetValueOrDefault())
            End Using
        End Function

        Public Function GetTaskWorflowExecutionWorkflowID(ByVal workflowId As Int64, ByVal taskId As Int64, ByVal isDefault As Boolean) As List(Of TaskWorkflowExecutionDetails) Implements CH.ServiceContract.IProInspectorJson.GetTaskWorflowExecutionWorkflowID
            ' workflowId and isDefault are not read. User 0 makes every step allowed.
            Return WorkflowSteps(taskId, 0)
        End Function

        Public Function GetEntityProductUsersList(entityId As Int64, productId As Int32) As List(Of EntityProductUsersList) Implements CH.ServiceContract.IProInspectorJson.GetEntityProductUsersList
            ' The active users who may inspect for the entity and product: those of the entity or with access to all
            ' entities, who work with the product (any product for 0).
            Using db As New BralaVex.BrareVio()
                ' A user whose IsActive is empty counts as active.
                Dim users = db.DormeVelEmployeeBasics.Where(Function(e) e.IsActive.GetValueOrDefault(True) AndAlso (e.ID_PI_Entity = entityId OrElse e.AccessAllEntities.GetValueOrDefault()))
                ' Only users who have a service row of the product are kept. The test runs as an
                ' EXISTS in the same SQL.
                If productId > 0 Then users = users.Where(Function(e) db.DormeVelEmployeeServices.Any(Function(s) s.EmployeeId = e.EmployeeId AndAlso s.ID_PI_TblMasterServiceType = productId))
                ' Ordered by name and materialized before the context closes.
                Return users.OrderBy(Function(e) e.EmployeeName).
                    Select(Function(e) New EntityProductUsersList With {.EmployeeId = e.EmployeeId, .EmployeeName = e.EmployeeName, .Email = e.EmailId, .EntityId = entityId, .ProductId = productId}).ToList()
            End Using
        End Function

        Public Overloads Function SaveContacts(ByVal objData As Contacts) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveContacts
            ' A contact made main stops the parent's other contacts being main.
            Dim contact = CopyAs(Of BLContacts)(objData)
            ' One business object serves both the main-contact reset and the save.
            Dim business As New BLContacts()
            ' The reset runs before the save, so the contact written next keeps its own main flag.
            If objData.IsMainContact.GetValueOrDefault() Then business.updateIsMainContactinfoToFalse(objData.Type, objData.ParentID)
            ' A positive ID updates the stored contact; otherwise a new contact is inserted.
            If objData.ID > 0 Then Return business.UpdateContact(contact)
            Return business.InsertContact(contact)
        End Function

        Public Function GetAllEnterpriceProduct(clientId As Int32) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllEnterpriceProduct
            ' The products (PI service types) of the client.
            Return IxteVex.BLPIServiceTypes.GetAllPIServiceTypes(clientId).
                Select(Function(a) New Lookup With {.Value = a.dbPIServiceTypeId, .Description = a.dbDescription}).ToList()
        End Function

        ''' <summary>
        ''' The ByRef count is relayed through an Integer local. jtSorting, clientID and loginUserId
        ''' are not read.
        ''' </summary>
        Public Function GetPagingPIServiceType(clientID As Integer, loginUserId As Integer, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Entity.BLPIServiceTypes) Implements CH.ServiceContract.IProInspectorJson.GetPagingPIServiceType
            Dim count As Integer = recordCount
            ' filterCondition and the paging are applied by the business layer.
            Dim page = IxteVex.BLPIServiceTypes.GetPagingPIServiceType(pageIndex, pageSize, count, filterCondition)
            recordCount = count
            ' CopyAs maps the business members onto the contract type by name, with or without the
            ' db prefix.
            Return page.Select(Function(a) CopyAs(Of PI.Entity.BLPIServiceTypes)(a)).ToList()
        End Function

        Public Function GetProductDataPaging(ByVal technicianId As Integer, ByVal filterWhere As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of PI.Entity.BLPIServiceTypes) Implements CH.ServiceContract.IProInspectorJson.GetProductDataPaging
            ' A page of the products the technician works with (his services); filterWhere as the business layer's
            ' paging methods take it.
            Return GetAllProductByUserPaging(0, technicianId, filterWhere, pageSize, pageIndex, recordCount)
        End Function

        Public Function GetAllProductByUserPaging(ByVal clientId As Integer, ByVal technicianId As Integer, ByVal filterWhere As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of PI.Entity.BLPIServiceTypes) Implements CH.ServiceContract.IProInspectorJson.GetAllProductByUserPaging
            ' A page of the client's products the technician works with (all of them for technician 0).
            Dim products As IEnumerable(Of IxteVex.BLPIServiceTypes) = IxteVex.BLPIServiceTypes.GetAllPIServiceTypes(clientId)
            ' Technician 0 keeps every product of the client.
            If technicianId > 0 Then
                Using db As New BralaVex.BrareVio()
                    ' The distinct products the technician's service rows name; rows without a
                    ' product are skipped.
                    Dim ids = db.DormeVelEmployeeServices.Where(Function(a) a.EmployeeId = technicianId AndAlso a.ID_PI_TblMasterServiceType.HasValue).
                        Select(Function(a) a.ID_PI_TblMasterServiceType.Value).Distinct().ToList()
                    ' The product list is in memory, so this filter runs in memory against the id
                    ' list.
                    products = products.Where(Function(a) ids.Contains(a.dbPIServiceTypeId))
                End Using
            End If
            ' The copy is made before filtering, so filterWhere names the contract type's members.
            Return PageOf(products.Select(Function(a) CopyAs(Of PI.Entity.BLPIServiceTypes)(a)), filterWhere, pageIndex, pageSize, recordCount)
        End Function

        Public Function GetCurrentLocation(ByVal EstablishmentID As Int32) As Transfers Implements CH.ServiceContract.IProInspectorJson.GetCurrentLocation
            ' Where the object is now: under its parent object.
            Using db As New BralaVex.BrareVio()
                ' TransferDate is the last modification date, or the creation date when the object
                ' was never modified; the user follows the same rule.
                Return db.PI_Establishments.Where(Function(a) a.ID = EstablishmentID).
                    Select(Function(a) New Transfers With {.EstablishmentId = a.ID, .ToParentId = a.ParentId, .ToParentName = a.ParentEstablishmentName,
                                                           .TransferDate = If(a.ModifiedDate, a.CreationDate), .UserId = If(a.ModifiedUserId, a.CreatedUserId).GetValueOrDefault()}).FirstOrDefault()
            End Using
        End Function

        Public Function SaveTransfer(ByVal objData As Transfers) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveTransfer
            ' The object moves under the parent object sent (none: it stands alone).
            Using db As New BralaVex.BrareVio()
                ' The establishment row is loaded into this context so that its change is saved by
                ' SubmitChanges.
                Dim item = db.PI_Establishments.FirstOrDefault(Function(a) a.ID = objData.EstablishmentId)
                ' An unknown object is a business error; nothing is created.
                If item Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_RecordNotFound", "The record does not exist."), "SaveTransfer")
                item.ParentId = objData.ToParentId
                ' The parent's name is stored on the object itself, read from the parent row at
                ' the moment of the move. With no parent the name is cleared.
                item.ParentEstablishmentName = If(objData.ToParentId.HasValue, db.PI_Establishments.Where(Function(a) a.ID = objData.ToParentId.Value).Select(Function(a) a.NameofEstablishment).FirstOrDefault(), Nothing)
                ' A transfer with no date takes the server's current time.
                item.ModifiedDate = If(objData.TransferDate, Date.Now)
                item.ModifiedUserId = objData.UserId
                db.SubmitChanges()
                ' Answers the object's id once the move is saved.
                Return item.ID
            End Using
        End Function

        Public Function GetAllTranslations(ByVal ClientID As Int64, ByVal verticalId As Int64, ByVal languageId As Int64, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation) Implements CH.ServiceContract.IProInspectorJson.GetAllTranslations
            ' The general labels of the vertical and language, a page of them (BLTranslation.GetTranslations).
            Return New BLTranslation().GetTranslations(verticalId, languageId, startIndex, PageSize, RecordCount)
        End Function

        Public Function GetAllIPadTranslations(ByVal ClientID As Int64, ByVal verticalId As Int64, ByVal languageId As Int64, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation) Implements CH.ServiceContract.IProInspectorJson.GetAllIPadTranslations
            ' The iPad app reads the same labels.
            Return GetAllTranslations(ClientID, verticalId, languageId, startIndex, PageSize, RecordCount)
        End Function

        Public Function GetDefaultPage(ByVal ClientID As Long, ByVal VerticalId As Long, ByVal EmployeeID As Long, ByVal UI_Type As Long) As Welmeria_UI Implements CH.ServiceContract.IProInspectorJson.GetDefaultPage
            ' The client's home screen (PI_EnterpriseSettings.HomeScreen) when it is of the UI type asked (0: any);
            ' else the first active home screen of that type the employee's access level may view.
            Using db As New BralaVex.BrareVio()
                ' With no settings row, or no home screen set, homeId is 0.
                Dim homeId As Long = db.PI_EnterpriseSettings.Where(Function(a) a.ClientID_DormeVelClientBasic = ClientID).Select(Function(a) a.HomeScreen).FirstOrDefault().GetValueOrDefault()
                ' UI_Type is stored as text, so the number is compared as its string; 0 leaves the
                ' type open.
                Dim typeText As String = If(UI_Type > 0, UI_Type.ToString(), Nothing)
                ' The client's home screen is used only when it has the asked type.
                Dim home = db.WELMERIA_UIs.FirstOrDefault(Function(a) a.ID = homeId AndAlso (typeText Is Nothing OrElse a.UI_Type = typeText))
                If home IsNot Nothing Then Return home
                ' Without an access level the employee reads 0.
                Dim accessLevelId As Integer = db.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeId = EmployeeID).Select(Function(a) a.AccessLevelId).FirstOrDefault().GetValueOrDefault()
                ' The first active home screen in OrderNo order that the access level may view;
                ' Nothing when there is none.
                Return (From ui In db.WELMERIA_UIs Join al In db.WELMERIA_UI_AccessLevels On al.ID_WELMERIA_UI Equals ui.ID
                        Where ui.IsActive AndAlso ui.IsHomeScreen.GetValueOrDefault() AndAlso al.GroupID_DormeVelAccessLevel = accessLevelId AndAlso al.PermissionView.GetValueOrDefault() AndAlso
                              (typeText Is Nothing OrElse ui.UI_Type = typeText)
                        Order By ui.OrderNo Select ui).FirstOrDefault()
            End Using
        End Function

        Public Function V3GenerateReport(ByVal ClientID As Integer, ByVal LanguageID As Integer, ByVal VerticalID As Integer, ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByRef errorCode As String, Optional ByVal reportOutputFormat As String = "PDF", Optional answerTypeIds As String = "") As String Implements CH.ServiceContract.IProInspectorJson.V3GenerateReport
            ' The schedule's report in its own format (with the template given), as a URL.
            Dim reportGenerationId As Long
            ' ClientID and answerTypeIds are not read. The report generation id the business layer
            ' fills is not passed back.
            Return New BLReportGeneration().GenerateReport(scheduleId, reportTemplateId, 0, PI.WordReport.ReportFormatType.Null, errorCode, reportGenerationId, reportOutputFormat, String.Empty, VerticalID, LanguageID)
        End Function

        Public Function V3GenerateProjectReport(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal projectId As Int32, ByVal scheduleId As Int32, ByVal reportTemplateId As Int32, ByRef errorCode As String, Optional ByVal reportOutputFormat As String = "PDF", Optional Domain As String = "FO") As String Implements CH.ServiceContract.IProInspectorJson.V3GenerateProjectReport
            ' The project's report from its Word template (the product's default when none is given), as a URL.
            Dim business As New BLReportGeneration()
            Dim templateId As Integer = reportTemplateId
            Dim versionId As Integer
            ' templateId and versionId go by reference: with template 0 the business layer picks
            ' the product's default and reports its version.
            Dim reportGenerationId = business.GetProjectReportGenerationData(userId, projectId, PI.WordReport.ReportFormatType.InspRptWordTemplate, True, templateId, versionId, errorCode)
            ' A generation id of 0 or less is a business error, carrying the business layer's
            ' error code when it gave one.
            If reportGenerationId <= 0 Then Throw ExceptionContainer.PIException(If(String.IsNullOrEmpty(errorCode), BaseBusiness.GetDBString("lblReportGenerationIdError", "Error in ReportGeneration"), errorCode), "V3GenerateProjectReport")
            Dim filePath As String = String.Empty
            ' A report file already made for this generation is reused; otherwise it is produced
            ' from the Word template, as PDF when no output format is given.
            If Not business.GetProjectReportFile(reportGenerationId, projectId, filePath) Then
                filePath = IxteVex.CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(reportGenerationId, True, "G2", False, versionId.ToString(), True, IxteVex.CHReports.ReportGeneration.REPORT_FORMAT_WORD,
                                                                                                             "", "", If(String.IsNullOrEmpty(reportOutputFormat), "PDF", reportOutputFormat), scheduleId, Domain, verticalId, languageId)
            End If
            ' The file path is turned into the URL the app opens.
            Return business.GetFileURL(filePath)
        End Function

        Public Function EntityDailyReport(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64) As String Implements CH.ServiceContract.IProInspectorJson.EntityDailyReport
            ' The entity's inspections of today.
            Using db As New BralaVex.BrareVio()
                ' Today is taken from the business layer's clock.
                Dim today = BaseBusiness.GetCurrentDateTime().Date
                Dim tomorrow = today.AddDays(1)
                ' The half-open range from today to tomorrow takes schedules at any hour of today.
                Return JsonServicesText.ToJson(InspectionRows(db).Where(Function(a) a.EntityId = entityId AndAlso a.ScheduleDate >= today AndAlso a.ScheduleDate < tomorrow).ToList())
            End Using
        End Function

        Public Function TaskNonConformityReport(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal taskId As Int64) As String Implements CH.ServiceContract.IProInspectorJson.TaskNonConformityReport
            ' The task (non-conformity) with its details and the answer it was raised on.
            Using db As New BralaVex.BrareVio()
                Dim task = db.TM_Tasks.FirstOrDefault(Function(a) a.ID = taskId)
                ' An unknown task answers the JSON text null.
                If task Is Nothing Then Return JsonServicesText.ToJson(Nothing)
                ' ValuesOf removes the db prefixes, and its dictionary ignores case, so the keys
                ' added below replace any member of the same name.
                Dim values = ValuesOf(task)
                ' The status description is read from TM_Status; an unknown status gives null.
                values("Status") = db.TM_Status.Where(Function(s) s.ID = task.ID_TM_Status).Select(Function(s) s.Description).FirstOrDefault()
                ' The answer text is that of the execution detail the task was raised on.
                values("Answer") = db.PI_ChecklistExecutionDetails.Where(Function(d) d.ID = task.ID_PI_ChecklistExecutionDetails).Select(Function(d) d.PI_ChecklistConfiguration.Description).FirstOrDefault()
                ' The details are loaded with ToList first, so ValuesOf reflects over loaded rows
                ' and not inside the query.
                values("Details") = db.TM_TaskDetails.Where(Function(d) d.ID_TM_Task = taskId).OrderBy(Function(d) d.ID).ToList().Select(Function(d) ValuesOf(d)).ToList()
                Return JsonServicesText.ToJson(values)
            End Using
        End Function

        Public Function GetAllWorkOrderList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, EstablishmentID As Int64, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllWorkOrderList
            ' The work orders (projects) of the object (all for 0).
            Return Json(BLProjects.GetAllProjects().Where(Function(p) EstablishmentID = 0 OrElse ProjectIdsOfObject(EstablishmentID, False).Contains(p.dbProjectId)), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function GetAllScheduledWorkOrderList(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, EstablishmentID As Int64, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllScheduledWorkOrderList
            ' The work orders (projects) of the object (all for 0) that have a schedule.
            Dim scheduled = ProjectIdsOfObject(EstablishmentID, True)
            ' With EstablishmentID 0, ProjectIdsOfObject looks at every project object, so this
            ' lists every project that has a schedule that is not deleted.
            Return Json(BLProjects.GetAllProjects().Where(Function(p) scheduled.Contains(p.dbProjectId)), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function GetACTReport(ByVal UserID As Integer, ByVal ClientID As Integer, ByVal LanguageID As Integer, ByVal VerticalID As Integer, ByVal scheduleId As Integer, ByVal ChecklistExecutionID As Int64, ByVal reportTemplateId As Integer, ByRef errorCode As String) As String Implements CH.ServiceContract.IProInspectorJson.GetACTReport
            Dim reportGenerationId As Long
            ' ChecklistExecutionID, UserID and ClientID are not read; the report is always PDF.
            Return New BLReportGeneration().GenerateReport(scheduleId, reportTemplateId, 0, PI.WordReport.ReportFormatType.Null, errorCode, reportGenerationId, "PDF", String.Empty, VerticalID, LanguageID)
        End Function

        Public Function GenerateSPFTReprot(ByVal executionId As Int64) As SPFTReportGeneration Implements CH.ServiceContract.IProInspectorJson.GenerateSPFTReprot
            ' The execution id is passed on, and the business layer's result object is answered as
            ' it is.
            Return New SPFTReportGeneration().GenerateSPFTReprot(executionId)
        End Function

        Public Function GetReportFormats() As List(Of BLReportFormat) Implements CH.ServiceContract.IProInspectorJson.GetReportFormats
            ' Every report format the business layer lists, with no filter.
            Return BLReportFormat.GetReportFormats()
        End Function

        Public Function GetReportTemplates(ByVal intProductID As Integer) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.GetReportTemplates
            ' Every report template of the product, whatever its checklist (checklist 0).
            Return New BLRelatorioTemplate().GetReportTemplates(intProductID, 0)
        End Function

        Public Function GetReportTemplatesByScheduleID(ByVal scheduleID As Int64) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.GetReportTemplatesByScheduleID
            ' The report templates of the schedule's product and checklist.
            Using db As New BralaVex.BrareVio()
                ' The schedule's product comes from its project and its checklist from its ordered
                ' product.
                Dim schedule = db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = scheduleID).
                    Select(Function(a) New With {a.DormeVelProjectBasic.PIServiceTypeID, a.DormeVelProjectService.ServiceId}).FirstOrDefault()
                ' An unknown schedule answers an empty list.
                If schedule Is Nothing Then Return New List(Of LookupData)
                ' A missing product becomes 0.
                Return New BLRelatorioTemplate().GetReportTemplates(schedule.PIServiceTypeID.GetValueOrDefault(), schedule.ServiceId)
            End Using
        End Function

        Public Function GetTemplateVersions(ByVal ReportTemplateId As Integer) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.GetTemplateVersions
            ' Every version of the template, as the business layer lists them.
            Return New BLRelatorioTemplateVersion().GetTemplateVersions(ReportTemplateId)
        End Function

        Public Function GenerateSPFTCertificate(technicoId As Integer, pScheduleID As Integer, pExecutionid As Integer, ByRef strurl As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.GenerateSPFTCertificate
            ' technicoId moves to the third argument for the business call; strurl comes back by
            ' reference.
            Return New BLProcessosInspection().GenerateSPFTCertificate(pScheduleID, pExecutionid, technicoId, strurl)
        End Function

        Public Function GetInspectionStatistics(inspectionID As Int64) As IxteVex.InspectionStatistics Implements CH.ServiceContract.IProInspectorJson.GetInspectionStatistics
            ' InspectionStatisticsOf treats the id as a schedule id and answers Nothing for an
            ' unknown one.
            Return InspectionStatisticsOf(inspectionID)
        End Function

        Public Function GetUserGroupInspectionsList(ByVal clientId As Int32, verticalId As Int32, userId As Int32, startDate As String, endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetUserGroupInspectionsList
            ' The inspections of the users of the user's group between the dates.
            Using db As New BralaVex.BrareVio()
                ' A user without a group reads 0.
                Dim groupId As Long = db.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeId = userId).Select(Function(a) a.ID_PI_UserGroup).FirstOrDefault().GetValueOrDefault()
                ' With group 0 only the user himself counts; otherwise every user of his group,
                ' active or not.
                Dim users = db.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeId = userId OrElse (groupId > 0 AndAlso a.ID_PI_UserGroup = groupId)).Select(Function(a) a.EmployeeId).ToList()
                ' Schedules are narrowed by date in SQL; the users list is in memory and is sent
                ' as parameters.
                Dim ids = ScheduleFilter(db.DormeVelAgendamentors, 0, 0, startDate, endDate).Where(Function(a) users.Contains(a.TechnicoId.GetValueOrDefault())).Select(Function(a) a.AgendamentorId).ToList()
                ' The rows of those schedules are filtered by Dynamic LINQ, paged and written as
                ' JSON.
                Return JsonServicesText.ToJson(PageOf(InspectionRows(db).Where(Function(a) ids.Contains(a.ScheduleId)), filterCondition, pageIndex, pageSize, recordCount))
            End Using
        End Function

        Public Function GetUsersByObjectId(ByVal clientId As Int32, objectid As Int32, filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As List(Of ObjectUsers) Implements CH.ServiceContract.IProInspectorJson.GetUsersByObjectId
            ' The users of the object (those whose object or entity it is), a page of them; filterCondition is text searched.
            Using db As New BralaVex.BrareVio()
                ' An unknown object gives entity 0, and then only users attached to the object
                ' itself match.
                Dim entityId As Long = db.PI_Establishments.Where(Function(a) a.ID = objectid).Select(Function(a) a.ID_PI_Entity).FirstOrDefault()
                Dim users = db.DormeVelEmployeeBasics.Where(Function(e) e.IsActive.GetValueOrDefault(True) AndAlso (e.ID_PI_Establishment = objectid OrElse (entityId > 0 AndAlso e.ID_PI_Entity = entityId))).
                    OrderBy(Function(e) e.EmployeeName).
                    Select(Function(e) New ObjectUsers With {.ObjectId = objectid, .EmployeeId = e.EmployeeId, .EmployeeName = e.EmployeeName, .Email = e.EmailId, .Telephone = e.Telephone}).ToList()
                ' Users are loaded first, so the text search in name and e-mail and the paging run
                ' in memory.
                Return PageOf(users.Where(Function(a) Matches(filterCondition, a.EmployeeName, a.Email)), Nothing, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetCustomEntityLookupPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal filtercondition As String, ByVal pagesize As Int32, ByVal pageindex As Int32, ByRef recordCount As Int64) As List(Of EntityLookup) Implements CH.ServiceContract.IProInspectorJson.GetCustomEntityLookupPaging
            ' The entities the user may work with; filtercondition is text searched in the code, name and NIF.
            Return PageOf(UserEntities(userId).Where(Function(a) Matches(filtercondition, a.dbCode, a.dbName, a.dbNIF)).OrderBy(Function(a) a.dbName), Nothing, pageindex, pagesize, recordCount).
                Select(Function(a) New EntityLookup With {.ID = a.dbID, .Code = a.dbCode, .Name = a.dbName, .NIF = a.dbNIF, .Address = a.dbAddress, .PostalCode = a.dbPostalCode, .Location = a.dbLocation}).ToList()
        End Function

        Public Function GetCustomObjectLookupPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, entityId As Int32, projectId As Int32, ByVal filtercondition As String, ByVal pagesize As Int32, ByVal pageindex As Int32, ByRef recordCount As Int64) As List(Of ObjectLookup) Implements CH.ServiceContract.IProInspectorJson.GetCustomObjectLookupPaging
            ' The objects of an entity (any for 0) in a project (any for 0); filtercondition is text searched.
            Return GetLookUpObjects(clientId, languageId, verticalId, userId, projectId, 0, filtercondition, pagesize, pageindex, recordCount).
                Where(Function(a) entityId = 0 OrElse a.EntityId = entityId).ToList()
        End Function

        Public Function GetAllCustomChecklist(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int32, ByVal isIncludeTemplate As Int16, objectId As Int64) As List(Of Checklist) Implements CH.ServiceContract.IProInspectorJson.GetAllCustomChecklist
            ' The active checklists of the product (parentId; all for 0), templates only when asked, marked when
            ' already executed on the object.
            Using db As New BralaVex.BrareVio()
                ' With objectId 0 the condition is false for every execution, so nothing is marked
                ' executed. The query stays deferred and becomes a sub-query.
                Dim executed = db.PI_ChecklistExecutions.Where(Function(e) objectId > 0 AndAlso e.DormeVelAgendamentor.DormeVelProjectObject.EstablishmentID = objectId).Select(Function(e) e.ServiceTypeID_DormeVelMastServiceType)
                ' A checklist with no Active value counts as active; templates are left out unless
                ' isIncludeTemplate is 1.
                Return db.DormeVelMastserviceTypes.Where(Function(c) c.Active.GetValueOrDefault(True) AndAlso (parentId = 0 OrElse c.PIServiceTypeId = parentId) AndAlso (isIncludeTemplate = 1 OrElse Not c.IsTemplate.GetValueOrDefault())).
                    OrderBy(Function(c) c.ServiceType).
                    Select(Function(c) New Checklist With {.ID = c.ServiceTypeId, .Description = c.ServiceType, .ProductId = c.PIServiceTypeId, .ParentId = c.ParentId,
                                                           .IsTemplate = c.IsTemplate.GetValueOrDefault(), .ObjectId = If(objectId > 0, objectId, CType(Nothing, Long?)),
                                                           .IsExecuted = executed.Contains(c.ServiceTypeId)}).ToList()
            End Using
        End Function

        Public Function GetParentObjectBySubObject(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal parentId As Int32) As List(Of Establishment) Implements CH.ServiceContract.IProInspectorJson.GetParentObjectBySubObject
            ' The chain of parents of an object, nearest first.
            Dim result As New List(Of Establishment)
            Using db As New BralaVex.BrareVio()
                ' The walk starts at the object itself, but only its ancestors are added to the
                ' result.
                Dim current = db.PI_Establishments.FirstOrDefault(Function(a) a.ID = parentId)
                ' It stops after 50 ancestors, which also ends the walk if parent links lead back
                ' round to an object already visited.
                Do While current IsNot Nothing AndAlso current.ParentId.HasValue AndAlso result.Count < 50
                    Dim nextId = current.ParentId.Value
                    ' nextId is copied into a local so that the query reads a fixed value.
                    current = db.PI_Establishments.FirstOrDefault(Function(a) a.ID = nextId)
                    ' A ParentId that points at no row ends the walk.
                    If current IsNot Nothing Then result.Add(ToEstablishment(current))
                Loop
            End Using
            Return result
        End Function

        Public Function GetProjectObjectsChecklists(ByVal userId As Int32, clientId As Int32, verticalId As Int32, ByVal ProjectId As Int64) As List(Of Checklist) Implements CH.ServiceContract.IProInspectorJson.GetProjectObjectsChecklists
            ' The checklists ordered for the project's objects, with whether each has been executed.
            Using db As New BralaVex.BrareVio()
                ' One row per ordered checklist per project object. IsExecuted is an EXISTS over
                ' the executions of that order.
                Return (From ps In db.DormeVelProjectServices Join po In db.DormeVelProjectObjects On ps.ProjectObjectId Equals po.ProjectObjectId
                        Where po.ProjectId = ProjectId
                        Select New Checklist With {.ID = ps.ServiceId, .Description = ps.DormeVelMastserviceType.ServiceType, .ProductId = ps.DormeVelMastserviceType.PIServiceTypeId,
                                                   .ObjectId = po.EstablishmentID, .ProjectObjectId = po.ProjectObjectId, .IsTemplate = ps.DormeVelMastserviceType.IsTemplate.GetValueOrDefault(),
                                                   .IsExecuted = db.PI_ChecklistExecutions.Any(Function(e) e.ProjectServiceID_DormeVelProjectServices = ps.ProjectServiceId)}).ToList()
            End Using
        End Function

        Public Function GetInspectionAssets(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal scheduleId As Int32) As List(Of InspectionAssets) Implements CH.ServiceContract.IProInspectorJson.GetInspectionAssets
            ' The assets (the objects under the schedule's object) with the state of their inspection in the schedule.
            Using db As New BralaVex.BrareVio()
                Dim schedule = db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = scheduleId).Select(Function(a) New With {a.DormeVelProjectObject.EstablishmentID, a.DormeVelProjectService.ServiceId}).FirstOrDefault()
                ' An unknown schedule, or one whose project object has no establishment, answers
                ' an empty list.
                If schedule Is Nothing OrElse Not schedule.EstablishmentID.HasValue Then Return New List(Of InspectionAssets)
                ' The schedule's execution, as the data layer finds it, is shared by every asset;
                ' answers are matched by asset inside it.
                Dim executionId As Long = BralaVex.DLCheckListExecution.GetAgendamentorExecution(scheduleId)
                ' The assets are loaded with ToList first, because AssetOf runs further queries
                ' for each asset on the same context.
                Return db.PI_Establishments.Where(Function(a) a.ParentId = schedule.EstablishmentID.Value AndAlso Not a.IsDeleted).OrderBy(Function(a) a.NameofEstablishment).ToList().
                    Select(Function(a) AssetOf(db, a, scheduleId, schedule.ServiceId, executionId)).ToList()
            End Using
        End Function

        Public Function GetAllAssetCategoryEntitiesPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of AssetCategoryEntities) Implements CH.ServiceContract.IProInspectorJson.GetAllAssetCategoryEntitiesPaging
            ' The asset categories of the entity's inspected answers (the categories of their sub-categories).
            Using db As New BralaVex.BrareVio()
                ' The entity name is read once and repeated on every category row.
                Dim entityName = db.PI_Entities.Where(Function(e) e.ID = parentId).Select(Function(e) e.Name).FirstOrDefault()
                ' These are the distinct categories over every answer of the entity's projects
                ' that names a sub-category.
                Dim categories = (From d In db.PI_ChecklistExecutionDetails Join pb In db.DormeVelProjectBasics On d.ProjectID_DormeVelProjectBasics Equals pb.ProjectId
                                  Where pb.EntityId_PI_Entity = parentId AndAlso d.ID_PI_ObjectSubCategory.HasValue
                                  Select d.PI_ObjectSubCategory.PI_ObjectCategory).Distinct().
                                 Select(Function(c) New AssetCategoryEntities With {.ID = c.ID, .EntityId = parentId, .EntityName = entityName, .AssetCategoryId = CInt(c.ID), .AssetCategoryDescription = c.Description})
                ' filterCondition is Dynamic LINQ over AssetCategoryEntities members; the page is
                ' taken in SQL.
                Return PageOf(categories, filterCondition, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetAllAssetCategoryContractsPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of AssetCategory) Implements CH.ServiceContract.IProInspectorJson.GetAllAssetCategoryContractsPaging
            ' The asset categories (object categories).
            Using db As New BralaVex.BrareVio()
                ' Every object category, whatever parentId; Code is the id as text, parentId is
                ' only echoed, and IsActive is always True.
                Dim categories = db.PI_ObjectCategories.OrderBy(Function(a) a.Description).
                    Select(Function(a) New AssetCategory With {.ID = CInt(a.ID), .ParentId = parentId, .Code = a.ID.ToString(), .Description = a.Description, .IsActive = True})
                ' filterCondition is applied over AssetCategory members before counting.
                Return PageOf(categories, filterCondition, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetAllAssetBrandContractsPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of Brand) Implements CH.ServiceContract.IProInspectorJson.GetAllAssetBrandContractsPaging
            Using db As New BralaVex.BrareVio()
                ' Every brand, ordered by description; parentId is only echoed.
                Dim brands = db.PI_ObjectBrands.OrderBy(Function(a) a.Description).
                    Select(Function(a) New Brand With {.ID = CInt(a.ID), .ParentId = parentId, .Code = a.Code, .Description = a.Description})
                ' filterCondition is Dynamic LINQ over Brand members, applied in SQL before the
                ' count.
                Return PageOf(brands, filterCondition, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetAllAssetMasterPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of AssetMaster) Implements CH.ServiceContract.IProInspectorJson.GetAllAssetMasterPaging
            ' The assets (objects with an asset number) under a parent object (all for 0), with their brand and model.
            Using db As New BralaVex.BrareVio()
                ' Only objects with an asset number count as assets. BrandId and ModelId come from
                ' the first object-attribute row, if any.
                Dim assets = db.PI_Establishments.Where(Function(a) Not a.IsDeleted AndAlso a.AssetNumber IsNot Nothing AndAlso (parentId = 0 OrElse a.ParentId = parentId)).
                    OrderBy(Function(a) a.AssetNumber).
                    Select(Function(a) New AssetMaster With {.ID = a.ID, .Code = a.AssetNumber, .Description = a.NameofEstablishment, .SerialNumber = a.CUIId, .ObjectId = a.ParentId,
                                                             .BrandId = a.PI_ObjectAttributes.Select(Function(o) CType(o.ID_PI_ObjectBrand, Integer?)).FirstOrDefault(),
                                                             .ModelId = a.PI_ObjectAttributes.Select(Function(o) CType(o.ID_PI_ObjectModel, Integer?)).FirstOrDefault()})
                ' Filtered over AssetMaster members and paged in SQL.
                Return PageOf(assets, filterCondition, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function GetAllContractAssetsPaging(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, parentId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As List(Of ContractAssets) Implements CH.ServiceContract.IProInspectorJson.GetAllContractAssetsPaging
            ' The assets (objects) of the contract's projects.
            Using db As New BralaVex.BrareVio()
                ' ID is the project object id. AssetCode is the asset number, or the project
                ' object's code when there is none; ValidityDate prefers the project object's date
                ' over the object's.
                Dim assets = From po In db.DormeVelProjectObjects Join pb In db.DormeVelProjectBasics On po.ProjectId Equals pb.ProjectId
                             Join es In db.PI_Establishments On es.ID Equals po.EstablishmentID
                             Where pb.ID_PI_ContractMaster = parentId AndAlso Not po.IsDeleted
                             Order By es.NameofEstablishment
                             Select New ContractAssets With {.ID = po.ProjectObjectId, .ContractId = parentId, .AssetId = es.ID, .AssetCode = If(es.AssetNumber, po.Code),
                                                             .AssetDescription = es.NameofEstablishment, .ValidityDate = If(po.ValidityDate, es.ValidityDate)}
                ' Filtered over ContractAssets members, counted and paged.
                Return PageOf(assets, filterCondition, pageIndex, pageSize, recordCount)
            End Using
        End Function

        Public Function SaveInspectionAsset(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal loData As InspectionAssets) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveInspectionAsset
            ' A new asset under the schedule's object (or the stored one renamed), its id answered.
            Using db As New BralaVex.BrareVio()
                ' The parent is the establishment of the schedule's project object.
                Dim parent = db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = loData.ScheduleId).Select(Function(a) a.DormeVelProjectObject.EstablishmentID).FirstOrDefault()
                ' An unknown schedule, or one without an establishment, is a business error.
                If Not parent.HasValue Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_RecordNotFound", "The record does not exist."), "SaveInspectionAsset")
                Dim parentObject = db.PI_Establishments.First(Function(a) a.ID = parent.Value)
                ' An asset id that is not found falls through to creating a new asset.
                Dim asset = If(loData.AssetId > 0, db.PI_Establishments.FirstOrDefault(Function(a) a.ID = loData.AssetId), Nothing)
                If asset Is Nothing Then
                    ' A new asset belongs to the parent object's entity and is marked as created
                    ' from MOBILE.
                    asset = New BralaVex.PI_Establishment With {.ID_PI_Entity = parentObject.ID_PI_Entity, .CreationDate = Date.Now, .CreatedUserId = userId, .CreatedFrom = "MOBILE"}
                    db.PI_Establishments.InsertOnSubmit(asset)
                End If
                ' An empty description or code keeps the stored one.
                asset.NameofEstablishment = If(loData.AssetDescription, asset.NameofEstablishment)
                asset.AssetNumber = If(loData.AssetCode, asset.AssetNumber)
                ' The asset is always put under the schedule's object, even when it stood under
                ' another one before.
                asset.ParentId = parentObject.ID
                asset.ParentEstablishmentName = parentObject.NameofEstablishment
                asset.ModifiedDate = Date.Now
                asset.ModifiedUserId = userId
                ' The insert or update is saved here, and the new id is readable after
                ' SubmitChanges.
                db.SubmitChanges()
                Return asset.ID
            End Using
        End Function

        Public Function GetAssetbyId(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal userId As Int32, ByVal attFamily As Int32, ByVal id As Int64) As Dictionary(Of String, Object) Implements CH.ServiceContract.IProInspectorJson.GetAssetbyId
            ' Assets are objects (with an asset number, under a parent object).
            Return ValuesOf(FamilyRecord(BLLookupItems.LookupTypes.Objects, id))
        End Function

        Public Function SaveAssets(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, lstAttributeValues As List(Of CustomDictionary)) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveAssets
            ' Saved in the objects family; the ID key in the values decides insert or update.
            Dim code As String = String.Empty
            Return SaveFamilyRecord(BLLookupItems.LookupTypes.Objects, clientId, UserId, lstAttributeValues, code)
        End Function

        Public Function SaveAssetCategory(ByVal clientId As Int32, ByVal langugaeId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, objData As AssetCategory) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveAssetCategory
            ' An asset (object) category, new or renamed.
            Using db As New BralaVex.BrareVio()
                ' A category id that is not found falls through to a new category.
                Dim category = If(objData.ID > 0, db.PI_ObjectCategories.FirstOrDefault(Function(a) a.ID = objData.ID), Nothing)
                If category Is Nothing Then
                    category = New BralaVex.PI_ObjectCategory With {.CreatorUserId = userId, .CreationDate = Date.Now}
                    db.PI_ObjectCategories.InsertOnSubmit(category)
                Else
                    category.ModifierUserId = userId
                    category.ModifiedDate = Date.Now
                End If
                ' The description is overwritten, even with an empty one.
                category.Description = objData.Description
                db.SubmitChanges()
                ' The category id is narrowed to the contract's Int32.
                Return CInt(category.ID)
            End Using
        End Function

        Public Function SaveBrand(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, objData As Brand) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveBrand
            Dim messageKey As String = String.Empty
            ' The creator and modifier fields are both set to the user and the current time, and
            ' BLObjectBrand's save works from this object.
            Dim brand As New BLObjectBrand With {.dbID = objData.ID, .dbCode = objData.Code, .dbDescription = objData.Description, .dbCreatorUserID = userId, .dbModifiedUserId = userId, .dbCreationDate = Date.Now, .dbModifiedDate = Date.Now}
            Dim result = brand.SaveBrand(brand, messageKey)
            ' Only the Duplication key raises an error.
            If messageKey = "Duplication" Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_Duplication", "A record with these values already exists."), "SaveBrand")
            Return CInt(result)
        End Function

        Public Function CompleteAssetsInspection(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal scheduleId As Int64, ByVal lstInspectionAssetIds As List(Of Int64), ByRef inspectionCompleteInfo As InspectionCompleteInfo, ByRef errorCode As String) As List(Of AssetExecutionInfo) Implements CH.ServiceContract.IProInspectorJson.CompleteAssetsInspection
            ' The assets' results (F with a negative answer, else P; completed when answered); when every asset is
            ' answered the inspection is completed (InspectionCompleted) and inspectionCompleteInfo tells its result.
            Dim result As List(Of AssetExecutionInfo)
            Using db As New BralaVex.BrareVio()
                ' The schedule's execution id, as the data layer finds it.
                Dim executionId As Long = BralaVex.DLCheckListExecution.GetAgendamentorExecution(scheduleId)
                ' A null list gives no results.
                result = If(lstInspectionAssetIds, New List(Of Long)).Select(Function(id) AssetResult(db, executionId, id)).ToList()
            End Using
            ' Every asset must be answered, and an empty result never completes the inspection.
            If result.Count > 0 AndAlso result.All(Function(a) a.IsCompleted) Then
                ' errorCode is handed to InspectionCompleted; start and end are both the server's
                ' current time.
                inspectionCompleteInfo = InspectionCompleted(userId, CInt(scheduleId), Date.Now, Date.Now, errorCode)
            Else
                ' Any unanswered asset, or an empty list, leaves the inspection open with
                ' errorCode -10010.
                errorCode = "-10010"
            End If
            Return result
        End Function

        Public Function ValidateInspectionAssetDefaultAnswers(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, ByVal scheduleId As Int32, ByVal lstInspectionAssetIds As List(Of Int64), ByRef errorCode As String) As List(Of AssetDefaultAnswersInfo) Implements CH.ServiceContract.IProInspectorJson.ValidateInspectionAssetDefaultAnswers
            ' The questions of the assets still answered with their default answer; errorCode -10010 when there are any.
            Using db As New BralaVex.BrareVio()
                Dim executionId As Long = BralaVex.DLCheckListExecution.GetAgendamentorExecution(scheduleId)
                Dim ids = If(lstInspectionAssetIds, New List(Of Long))
                ' An answer counts as default when the question's default answer is that answer;
                ' details without an asset never match the asset join.
                Dim result = (From d In db.PI_ChecklistExecutionDetails
                              Join an In db.PI_ChecklistConfigurations On d.ID_PI_ChecklistConfiguration Equals an.ID
                              Join qu In db.PI_ChecklistConfigurations On an.ParentId Equals qu.ID
                              Join es In db.PI_Establishments On es.ID Equals d.ID_PI_InspectionAssets
                              Where d.ID_PI_ChecklistExecution = executionId AndAlso ids.Contains(d.ID_PI_InspectionAssets.Value) AndAlso qu.ID_PI_ChecklistConfiguration_DefaultAnswer = an.ID
                              Select New AssetDefaultAnswersInfo With {.InspectionAssetId = es.ID, .AssetCode = es.AssetNumber, .QuestionId = qu.ID, .Question = qu.Description,
                                                                       .DefaultAnswerId = an.ID, .DefaultAnswer = an.Description}).ToList()
                ' errorCode is "0" when no asset still holds a default answer.
                errorCode = If(result.Count > 0, "-10010", "0")
                Return result
            End Using
        End Function

        Public Function Delete(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal Level As Integer, ByVal ID As Integer, parentId As Integer, Optional ByVal attributesFamilyId As Int64 = 0) As Boolean Implements CH.ServiceContract.IProInspectorJson.Delete
            ' A record of the family Level (attribute family numbers; attributesFamilyId when Level is 0).
            Return DeleteFamilyRecord(If(Level > 0, Level, CInt(attributesFamilyId)), ID)
        End Function

        Public Function GetBulkObjectbyIds(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int64, ByVal UserID As Int32, ByVal attFamily As Int32, ByVal IDs() As Int64) As List(Of Dictionary(Of String, Object)) Implements CH.ServiceContract.IProInspectorJson.GetBulkObjectbyIds
            ' Ids with no object are dropped from the answer rather than given as null.
            Return IDs.Select(Function(id) ValuesOf(FamilyRecord(BLLookupItems.LookupTypes.Objects, id))).Where(Function(a) a IsNot Nothing).ToList()
        End Function

        Public Function GetBulkProjectbyIds(ByVal UserId As Integer, ByVal IDs() As Integer) As List(Of ProjectBasics) Implements CH.ServiceContract.IProInspectorJson.GetBulkProjectbyIds
            ' A null array gives an empty list.
            Dim projectIds = If(IDs, New Integer() {}).ToList()
            Using db As New BralaVex.BrareVio()
                ' The mapping runs in memory after the rows are loaded.
                Return db.DormeVelProjectBasics.Where(Function(a) projectIds.Contains(a.ProjectId)).AsEnumerable().Select(Function(a) ToProjectBasics(a)).ToList()
            End Using
        End Function

        Public Function GetProjectListDetails(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserID As Int32, ByVal ProductID As Int32, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetProjectListDetails
            ' The projects of the product (all for 0) with a schedule of the user between the dates.
            Dim projectIds As List(Of Integer)
            Using db As New BralaVex.BrareVio()
                ' Schedules of the user between the dates; only those with a project count.
                projectIds = ScheduleFilter(db.DormeVelAgendamentors, 0, UserID, StartDate, EndDate).Where(Function(a) a.ProjectId.HasValue).Select(Function(a) a.ProjectId.Value).Distinct().ToList()
            End Using
            ' The product filter runs in memory on the business layer's project list.
            Return Json(BLProjects.GetAllProjects().Where(Function(p) projectIds.Contains(p.dbProjectId) AndAlso (ProductID = 0 OrElse p.dbPIServiceTypeID = ProductID)), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        Public Function SaveCardDetails(ByVal objCardDetails As PTCardDetails) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveCardDetails
            ' Always throws the not-available business error.
            Throw NotAvailable("SaveCardDetails")
        End Function

        Public Function SaveAddressPINDetails(ByVal Pin As String, ByVal DeviceID As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveAddressPINDetails
            ' Always throws the not-available business error.
            Throw NotAvailable("SaveAddressPINDetails")
        End Function

        Public Function GetCardDetails(ByVal DeviceID As String) As PTCardDetails Implements CH.ServiceContract.IProInspectorJson.GetCardDetails
            ' Always throws the not-available business error.
            Throw NotAvailable("GetCardDetails")
        End Function

        Public Function SendSMSNotification(ByVal PhoneNo As String, ByVal MessageText As String, ByVal sendDate As String, ByVal periodicityLimitDate As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SendSMSNotification
            ' Sent now through the SMS gateway, from the configured sender (the gateway takes no send date).
            Return New EmailDataSource().SendSMSToDestination(System.Configuration.ConfigurationManager.AppSettings("MAIL_FROM"), PhoneNo, String.Empty, String.Empty, String.Empty, MessageText)
        End Function

        Public Function GetSMSContent(ByVal ProductCode As Integer) As PI_EmailTemplates Implements CH.ServiceContract.IProInspectorJson.GetSMSContent
            ' The product's SMS template.
            Using db As New BralaVex.BrareVio()
                ' The first template of the product marked S, or whose mail type code contains
                ' SMS.
                Return db.PI_EmailTemplates.Where(Function(a) a.PIServiceTypeId_PI_TblMasterServiceType = ProductCode AndAlso
                                                      (a.NotificationType = "S" OrElse a.PI_MailType.EmailTemplateCode.Contains("SMS"))).FirstOrDefault()
            End Using
        End Function

        Public Function GetCAEbyEntityID(clientId As Int32, languageId As Int32, verticalId As Int32, ByVal attFamily As Int32, EntityID As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetCAEbyEntityID
            ' The entity's economic activities (CAE), principal and secondary.
            Dim entity = New BLEntity().GetPIEntity(EntityID).FirstOrDefault()
            ' An unknown entity answers the JSON text null.
            If entity Is Nothing Then Return JsonServicesText.ToJson(Nothing)
            ' The keys are fixed names; missing activities are written as null.
            Return JsonServicesText.ToJson(New Dictionary(Of String, Object) From {{"EntityId", EntityID},
                                                                                  {"ID_PI_EconomicActivity_CAEPrincipal", entity.dbID_PI_EconomicActivity_CAEPrincipal},
                                                                                  {"ID_PI_EconomicActivity_CAESecondary", entity.dbID_PI_EconomicActivity_CAESecondary}})
        End Function

        Public Function SavePrintingDetails(ByVal EntityID As Int64, ByVal ProjectID As Int64, ByVal TechnicianID As Int64, ByVal ScheduleID As Int64, ByVal Inspection_Code As String, ByVal Name As String, ByVal NIF As String, ByVal Address As String, ByVal PostalCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SavePrintingDetails
            ' Always throws the not-available business error.
            Throw NotAvailable("SavePrintingDetails")
        End Function

        Public Sub GetPrintingDetails(ByVal DeviceID As String) Implements CH.ServiceContract.IProInspectorJson.GetPrintingDetails
            ' Always throws the not-available business error.
            Throw NotAvailable("GetPrintingDetails")
        End Sub

        Public Function SendSMSToDestination(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBcc As String, ByVal subject As String, ByVal SMSText As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SendSMSToDestination
            ' All six values go to the gateway unchanged.
            Return New EmailDataSource().SendSMSToDestination(mailFrom, mailTo, mailCC, mailBcc, subject, SMSText)
        End Function

        Public Function CloneInspectionDetails(ByVal ScheduleID As Int64, ByVal ScheduleDate As String, ByVal ScheduleStartTime As String, ByVal ScheduleEndTime As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.CloneInspectionDetails
            ' A follow-up of the schedule at the new date and times, by its technician, at its price and request type,
            ' with the inspection's answers copied (BLCloneInspection).
            Using db As New BralaVex.BrareVio()
                Dim schedule = db.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = ScheduleID)
                ' An unknown schedule answers False without cloning.
                If schedule Is Nothing Then Return False
                Dim technicianId As Integer = schedule.TechnicoId.GetValueOrDefault()
                ' The schedule's technician is passed as both the acting user and the follow-up's
                ' technician; missing price, VAT and request type become 0. Only the result's
                ' bReturn flag is answered.
                Return New BLCloneInspection().CloneInspectionDetails(technicianId, ScheduleID, technicianId, ScheduleDate, ScheduleStartTime, ScheduleEndTime,
                                                                      schedule.Price.GetValueOrDefault(), schedule.VATPercent.GetValueOrDefault(), True, schedule.ID_PI_RequestType.GetValueOrDefault()).bReturn
            End Using
        End Function

        Public Function GetCascadingDropdownValues(ByVal pMasterID As Int32) As List(Of CascadingDropdown) Implements CH.ServiceContract.IProInspectorJson.GetCascadingDropdownValues
            Using db As New BralaVex.BrareVio()
                ' Ordered by level, then description, so each level's options come together.
                Return db.PI_CCCascadingDropdowns.Where(Function(a) a.ID_PI_CCCascadingDropdownMaster = pMasterID).OrderBy(Function(a) a.Level).ThenBy(Function(a) a.Description).
                    Select(Function(a) New CascadingDropdown With {.ID = a.ID, .ID_PI_CCCascadingDropdownMaster = a.ID_PI_CCCascadingDropdownMaster, .Level = a.Level,
                                                                  .Description = a.Description, .ParentID = a.ParentID, .BookmarkName = a.BookmarkName}).ToList()
            End Using
        End Function

        Public Function GetMSCARClients(userId As Int32, ByVal searchText As String, ByVal searchType As Int32, ByVal clientId As Int32) As List(Of BLEntity) Implements CH.ServiceContract.IProInspectorJson.GetMSCARClients
            ' searchType is taken as the number of a BLICarIntegration.InspectionSearchType, the
            ' numbers GetMSCARClientSearchType lists. userId is not read.
            Return New BLICarIntegration().GetInspectionsDetails(searchText, CType(searchType, BLICarIntegration.InspectionSearchType), clientId)
        End Function

        Public Function GetMivoMexIntegrationAccess(ByVal accessType As Int32, ByVal clientId As Int32, ByRef message As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.GetMivoMexIntegrationAccess
            ' accessType is taken as the number of a CarIntegartionSettings; message comes back by
            ' reference.
            Return New BLICarIntegration().GetMivoMexIntegrationAccess(CType(accessType, BLICarIntegration.CarIntegartionSettings), clientId, message)
        End Function

        Public Function GetMSCARClientSearchType() As Dictionary(Of Integer, String) Implements CH.ServiceContract.IProInspectorJson.GetMSCARClientSearchType
            ' The search types GetMSCARClients takes, by number.
            Return [Enum].GetValues(GetType(BLICarIntegration.InspectionSearchType)).Cast(Of BLICarIntegration.InspectionSearchType)().ToDictionary(Function(a) CInt(a), Function(a) a.ToString())
        End Function

        Public Function ModifyClient(ByVal userId As Int32, ByVal fieldType As Int32, ByVal newValue As String, ByVal clientId As Int32, ByVal scheduleId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.ModifyClient
            ' A contact field of the schedule's work order client in mivoMex (the work order is the schedule's supplier
            ' number, the company that of the user's mivoMex section).
            Dim internalNumber As Integer
            Using db As New BralaVex.BrareVio()
                ' The work order number is the schedule's supplier number, kept as text.
                Dim workOrder = db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = scheduleId).Select(Function(a) a.SupplierNo).FirstOrDefault()
                ' The company is the one of the user's mivoMex section.
                Dim company = db.PI_MivoMex_EmployeeSections.Where(Function(a) a.EmployeeId_DormeVelEmployeeBasics = userId).Select(Function(a) a.PI_MivoMex_CompanyInfo.CompanyId).FirstOrDefault()
                ' The supplier number must parse as an integer and the user must have a company;
                ' otherwise False, without calling the integration.
                If Not Integer.TryParse(workOrder, internalNumber) OrElse company Is Nothing Then Return False
                ' fieldType is taken as the number of a BLICarIntegration.ContactField.
                Return New BLICarIntegration().UpdateClientContact(userId, company, internalNumber, CType(fieldType, BLICarIntegration.ContactField), newValue, clientId)
            End Using
        End Function

        Public Function UploadLPRImage(ByRef protocol As String, ByRef basePath As String, ByRef requestURl As String, ByRef queryString As String, imageBase64String As String, ByVal fileName As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.UploadLPRImage
            ' The licence plate image stored (BLFile); protocol, basePath and requestURl tell where it is served (the
            ' site's address and the file's path under the file store), queryString is empty.
            Dim filePath As String = String.Empty
            ' FromBase64String throws a FormatException on text that is not Base64. An answer of 0
            ' or less from the upload means the image was not stored.
            If New BLFile().UploadLPRImage(Convert.FromBase64String(imageBase64String), fileName, filePath) <= 0 Then Return False
            ' SiteURL must be an absolute URL; the Uri constructor throws otherwise.
            Dim site As New Uri(System.Configuration.ConfigurationManager.AppSettings("SiteURL"))
            Dim store As String = If(System.Configuration.ConfigurationManager.AppSettings("FileTransferLocation"), String.Empty)
            protocol = site.Scheme
            ' Authority keeps the host and any port, and a trailing slash is dropped from the
            ' path.
            basePath = site.Authority & site.AbsolutePath.TrimEnd("/"c)
            ' With store C:\Files and file C:\Files\lpr\a.jpg this gives /lpr/a.jpg; a file
            ' outside the store gives only its name.
            requestURl = If(filePath.StartsWith(store, StringComparison.OrdinalIgnoreCase), filePath.Substring(store.Length), IO.Path.GetFileName(filePath)).Replace("\", "/")
            queryString = String.Empty
            Return True
        End Function

        Public Function GetObjectAttributeValues(ByVal objectID As Int64) As BLPIObjectAttributes Implements CH.ServiceContract.IProInspectorJson.GetObjectAttributeValues
            ' The object id is passed on, and the business object is answered as loaded.
            Return New BLPIObjectAttributes().GetObjectAttributesValues(objectID)
        End Function

        Public Function SaveOrUpdateObjectAttributes(ByVal objAttributes As BLPIObjectAttributes, ByVal userID As Int32, ByRef messageKey As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveOrUpdateObjectAttributes
            ' The user id moves to the first argument for the business call; messageKey comes back
            ' by reference.
            Return New BLPIObjectAttributes().SaveOrUpdateObjectAttributes(userID, objAttributes, messageKey)
        End Function

        Public Function ValidateExternalUserLogin(ByVal emailId As String, password As String, userType As String, clientId As Int32) As ExternalUser Implements CH.ServiceContract.IProInspectorJson.ValidateExternalUserLogin
            ' The active external user of that e-mail and type whose password matches (as BLExternalUser checks it);
            ' Nothing when none does.
            Dim found = New BLExternalUser().GetExternalUserByEmailId(emailId, userType)
            ' No such user, or no stored password, is a failed login.
            If found Is Nothing OrElse String.IsNullOrEmpty(found.dbPassword) Then Return Nothing
            ' The sent password goes to cryptData with the stored id, the user id and the last
            ' character of the stored value; the output must equal the stored value exactly.
            If Encrypt.cryptData(password, found.dbId, found.dbUserId, Mid(found.dbPassword, Len(found.dbPassword), 1)) <> found.dbPassword Then Return Nothing
            Using db As New BralaVex.BrareVio()
                ' The active flag and the client are checked after the password. clientId 0
                ' accepts any client.
                Return (From u In db.PI_ExternalUsers Where u.Id = found.dbId AndAlso u.Active.GetValueOrDefault() AndAlso (clientId = 0 OrElse u.ClientID_DormeVelClientBasic = clientId)
                        Select New ExternalUser With {.Id = u.Id, .UserId = u.UserId, .Email = u.Email, .UserType = CStr(u.UserType), .Active = u.Active,
                                                      .EntityId = u.ID_PI_Entity, .EntityName = u.PI_Entity.Name, .ClientId = u.ClientID_DormeVelClientBasic,
                                                      .AccessLevelId = u.AccessLevelId_DormeVelAccessLevel}).FirstOrDefault()
            End Using
        End Function

        Public Function GetInspectionsListForClientPortal(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, entityId As Int32, objectId As Int64, statusId As Int32, startDate As String, endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetInspectionsListForClientPortal
            ' The inspections of an entity and object (any for 0) in a status (any for 0) between the dates.
            Using db As New BralaVex.BrareVio()
                ' Schedules are narrowed by date only; userId is not read.
                Dim ids = ScheduleFilter(db.DormeVelAgendamentors, 0, 0, startDate, endDate).Select(Function(a) a.AgendamentorId)
                ' Each condition holds for every row when its argument is 0.
                Dim rows = InspectionRows(db).Where(Function(a) ids.Contains(a.ScheduleId) AndAlso (entityId = 0 OrElse a.EntityId = entityId) AndAlso
                                                        (objectId = 0 OrElse a.ObjectId = objectId) AndAlso (statusId = 0 OrElse a.StatusId = statusId))
                ' Filtered by Dynamic LINQ, paged in SQL and written as JSON.
                Return JsonServicesText.ToJson(PageOf(rows, filterCondition, pageIndex, pageSize, recordCount))
            End Using
        End Function

        Public Function GetSyncTablesbyTableCode(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, tableCode As String, referenceId As Int64) As BLFOSyncTables Implements CH.ServiceContract.IProInspectorJson.GetSyncTablesbyTableCode
            ' userId, languageId and verticalId are not read.
            Return New BLFOSyncTables().GetSyncTablesbyTableCode(clientId, tableCode, referenceId)
        End Function

        Public Function GetSyncTablesListByTableCode(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal userId As Int32, tableCode As String) As List(Of BLFOSyncTables) Implements CH.ServiceContract.IProInspectorJson.GetSyncTablesListByTableCode
            ' Every sync table of the client under that code.
            Return New BLFOSyncTables().GetSyncTablesListbyTableCode(clientId, tableCode)
        End Function

        Public Function UpdateofflineInspectionStatus(ByVal userId As Int32, scheduleId As Int32, isDownloaded As Int32) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateofflineInspectionStatus
            ' Any non-zero isDownloaded counts as downloaded.
            Return New BLAgendamentor().UpdateOfflineInspectionStatus(userId, scheduleId, isDownloaded <> 0)
        End Function

        Public Function UpdateBulkofflineInspectionStatus(ByVal userId As Int32, scheduleId As List(Of Int32), isDownloaded As Boolean) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateBulkofflineInspectionStatus
            ' Every listed schedule gets the same flag.
            Return New BLAgendamentor().UpdateBulkOfflineInspectionStatus(userId, scheduleId, isDownloaded)
        End Function

        Public Function GetDocumentDetails(ByVal clientId As Integer, ByVal filterCondition As String, ByVal startIndex As Integer, ByVal pageSize As Integer, ByVal sorting As String, ByRef recordCount As Long) As List(Of Documents) Implements CH.ServiceContract.IProInspectorJson.GetDocumentDetails
            ' A page of the library's documents; filterCondition as BLDocumentsList takes it.
            Return New BLDocumentsList().GetDocumentListPagingData(startIndex, pageSize, recordCount, filterCondition, 0).Select(Function(a) ToDocument(a)).ToList()
        End Function

        Public Function SaveIPadTheme(ByVal clientId As Integer, ByVal vertcalId As Long, objData As MobilityThemeConfiguration) As Long Implements CH.ServiceContract.IProInspectorJson.SaveIPadTheme
            ' Always throws the not-available business error.
            Throw NotAvailable("SaveIPadTheme")
        End Function

        Public Function GetIPadTheme(ByVal clientId As Int32, ByVal vertcalId As Int64, ComponentId As Int32) As MobilityThemeConfiguration Implements CH.ServiceContract.IProInspectorJson.GetIPadTheme
            ' Always throws the not-available business error.
            Throw NotAvailable("GetIPadTheme")
        End Function

        Public Function GetActivityTrackerList(ByVal userId As Int32, ByVal startDate As DateTime, scheduleId As Int32) As List(Of BLActivityTracker) Implements CH.ServiceContract.IProInspectorJson.GetActivityTrackerList
            ' The date and schedule go to the business layer unchanged.
            Return New BLActivityTracker().GetActivityTrackerList(userId, startDate, scheduleId)
        End Function

        Public Function UpdateActivityTrackerList(scheduleId As Int32, breakTime As String, breakDescription As String, lookupId As Int64) As List(Of BLActivityTracker) Implements CH.ServiceContract.IProInspectorJson.UpdateActivityTrackerList
            ' The break time is taken as text.
            Return New BLActivityTracker().UpdateActivityTrackerBreakTime(scheduleId, breakTime, breakDescription, lookupId)
        End Function

        Public Function GetObjectByCode(ByVal userId As Int32, ByVal code As String) As String Implements CH.ServiceContract.IProInspectorJson.GetObjectByCode
            ' When no object has the code, the JSON answer is null.
            Return JsonServicesText.ToJson(ValuesOf(New BLEstablishment().GetEstablishmentByCode(code)))
        End Function

        Public Function GetAllObjectInspectionHistory(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, objectId As Int64, startDate As String, endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllObjectInspectionHistory
            ' The object's history (dbo.PI_ObjectInspectionHistory) between the dates, latest first.
            Using db As New BralaVex.BrareVio()
                Dim rows = db.PI_ObjectInspectionHistories.Where(Function(a) a.ID_PI_Establishment = objectId)
                Dim fromDate, toDate As Date
                ' An unparsable or empty start date leaves that side open.
                If Date.TryParse(startDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fromDate) Then rows = rows.Where(Function(a) a.CreatedDate >= fromDate.Date)
                ' The end date includes its whole day.
                If Date.TryParse(endDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, toDate) Then rows = rows.Where(Function(a) a.CreatedDate < toDate.Date.AddDays(1))
                ' Sorting by id descending stands for latest first. The filter applies to the
                ' history rows' own members, before ValuesOf.
                Return JsonServicesText.ToJson(PageOf(rows.OrderByDescending(Function(a) a.ID), filterCondition, pageIndex, pageSize, recordCount).Select(Function(a) ValuesOf(a)).ToList())
            End Using
        End Function

        Public Function GetAllInspectionNonConformitiesHistory(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, executionId As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllInspectionNonConformitiesHistory
            ' The tasks (non-conformities) raised on the execution's answers.
            Using db As New BralaVex.BrareVio()
                ' Only tasks raised on this execution's details, newest first.
                Dim rows = From t In db.TM_Tasks Join d In db.PI_ChecklistExecutionDetails On t.ID_PI_ChecklistExecutionDetails Equals d.ID
                           Where d.ID_PI_ChecklistExecution = executionId Order By t.ID Descending Select t
                ' Filtered over TM_Task members, paged in SQL, then each task is written without
                ' its db prefix.
                Return JsonServicesText.ToJson(PageOf(rows, filterCondition, pageIndex, pageSize, recordCount).Select(Function(a) ValuesOf(a)).ToList())
            End Using
        End Function

        Public Function GetAllObjectContacts(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, userId As Int32, objectId As Int64, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetAllObjectContacts
            ' The object's E contacts, main one first; filterCondition is over the Contacts
            ' members.
            Return JsonServicesText.ToJson(PageOf(GetContactListByParentId(objectId, "E"), filterCondition, pageIndex, pageSize, recordCount))
        End Function

        Public Function GetProjectDocumentList(ByVal projectId As Int64, ByVal projectObjectId As Int64, ByVal objectId As Int64, ByVal entityId As Int64, ByVal search As String, ByVal jtStartIndex As Int32, jtPageSize As Int32, jtSorting As String, ByRef RecordCount As Int64) As List(Of ProjectDocuments) Implements CH.ServiceContract.IProInspectorJson.GetProjectDocumentList
            ' The search is in the description and document name, ignoring case, over the business
            ' layer's list.
            Dim documents = BLProjectDocuments.GetAllProjectDocumentsByProjectObjectId(CType(projectObjectId, Integer?), CInt(projectId), objectId).
                Where(Function(a) String.IsNullOrEmpty(search) OrElse (If(a.dbDescription, "") & " " & If(a.dbDocumentName, "")).IndexOf(search, StringComparison.OrdinalIgnoreCase) >= 0).
                Select(Function(a) ToProjectDocument(a)).AsQueryable()
            ' jtSorting is a Dynamic LINQ ordering: a member name with optional ASC or DESC.
            If Not String.IsNullOrWhiteSpace(jtSorting) Then documents = documents.OrderBy(jtSorting)
            ' jtStartIndex is a row offset.
            Return PageOf(documents, Nothing, jtStartIndex, jtPageSize, RecordCount)
        End Function

        Public Function GetProjectdocuments(ByVal id As Int64) As ProjectDocuments Implements CH.ServiceContract.IProInspectorJson.GetProjectdocuments
            ' Nothing when no document has the id.
            Return ToProjectDocument(BLProjectDocuments.GetProjectDocument(id).FirstOrDefault())
        End Function

        Public Function SaveProjectdocuments(ByVal clientId As Int32, verticalId As Int32, ByVal languageId As Int32, objProjectDocuments As ProjectDocuments) As Int32 Implements CH.ServiceContract.IProInspectorJson.SaveProjectdocuments
            ' CopyAs maps the contract names onto the db-prefixed business members.
            Dim document = CopyAs(Of BLProjectDocuments)(objProjectDocuments)
            ' These two members are named differently on each side, so CopyAs cannot match them.
            document.dbEstablishmentId_PI_Establishment = objProjectDocuments.EstablishmentId
            document.dbID_PI_lookupvalues = objProjectDocuments.DocumentTypeId
            Dim messageKey As String = String.Empty
            ' A positive id updates the stored document; otherwise it is inserted.
            If objProjectDocuments.ProjectDocumentId > 0 Then
                document.dbModifiedDate = Date.Now
                ' The object documents list is empty, so this save sets none.
                Return CInt(BLProjectDocuments.UpdateProjectDocumentData(document, New List(Of BLProjectObjectDocuments), messageKey))
            End If
            document.dbCreationDate = Date.Now
            ' The insert's id is narrowed to Int32.
            Return CInt(BLProjectDocuments.InsertAllProjectDocumentData(document, New List(Of BLProjectObjectDocuments), messageKey))
        End Function

        Public Function DeleteProjectdocuments(ByVal id As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteProjectdocuments
            ' An unknown id answers False without calling the delete.
            If Not BLProjectDocuments.GetProjectDocument(id).Any() Then Return False
            BLProjectDocuments.DeleteProjectDocument(id)
            Return True
        End Function

        Public Function GetPIData(ByVal clientId As Int32, verticalId As Int32, ByVal tableName As String) As String Implements CH.ServiceContract.IProInspectorJson.GetPIData
            ' The offline tables of the client kept under that table code.
            Return JsonServicesText.ToJson(New BLFOSyncTables().GetSyncTablesListbyTableCode(clientId, tableName).Select(Function(a) ValuesOf(a)).ToList())
        End Function

        Public Function GetAllUsersinUserGroup(userId As Int32, ByVal UserGroupId As Int64, ByVal ProductId As Int64) As List(Of Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllUsersinUserGroup
            ' The active users of a user group (all groups for 0) who work with the product (any for 0).
            Using db As New BralaVex.BrareVio()
                ' A user whose IsActive is empty counts as active.
                Dim users = db.DormeVelEmployeeBasics.Where(Function(e) e.IsActive.GetValueOrDefault(True) AndAlso (UserGroupId = 0 OrElse e.ID_PI_UserGroup = UserGroupId))
                ' Only users with a service row of the product.
                If ProductId > 0 Then users = users.Where(Function(e) db.DormeVelEmployeeServices.Any(Function(s) s.EmployeeId = e.EmployeeId AndAlso s.ID_PI_TblMasterServiceType = ProductId))
                ' IDParent is the user's group, 0 when there is none.
                Return users.OrderBy(Function(e) e.EmployeeName).
                    Select(Function(e) New Lookup With {.Value = e.EmployeeId, .Description = e.EmployeeName, .IDParent = e.ID_PI_UserGroup.GetValueOrDefault(), .SubDescription = e.EmailId}).ToList()
            End Using
        End Function

        Public Function GetAllNotificationListV3(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal UserID As Int64, ByVal dateFrom As String, ByVal dateTo As String, ByVal Status As String, ByVal startIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByRef unRead As Int32) As List(Of Notifications) Implements CH.ServiceContract.IProInspectorJson.GetAllNotificationListV3
            ' The user's notifications (dates as yyyy-MM-dd, empty: any); unRead the count of those not yet read.
            Dim fromDate, toDate As Date
            ' An unparsable dateFrom leaves Date.MinValue, so there is no lower bound.
            Date.TryParse(dateFrom, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fromDate)
            ' An unparsable dateTo becomes Date.MaxValue.
            If Not Date.TryParse(dateTo, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, toDate) Then toDate = Date.MaxValue
            Dim business As New BLNotifications()
            ' startIndex, pageSize and recordCount go to the business layer as given.
            Dim page = business.GetAllNotificationList(UserID, String.Empty, fromDate, toDate, Status, startIndex, pageSize, recordCount)
            ' The count is taken separately, without the dates or status.
            unRead = CInt(business.GetNotificationCount(UserID, String.Empty))
            Return page.Select(Function(a) New Notifications With {.ID = a.dbID, .EmployeeId = CInt(UserID), .NotificationCode = a.dbNotificationCode, .Message = a.dbMessage,
                                                                   .ReferenceValue = a.dbReferenceValue, .Status = a.dbStatus,
                                                                   .IsSystemNotification = a.dbIsSysNotification, .CreationDate = a.dbCreationDate}).ToList()
        End Function

        Public Function UpdateNotification(ByVal NotificationId As Int64) As Int64 Implements CH.ServiceContract.IProInspectorJson.UpdateNotification
            ' The notification is marked read ("O") for the user it was sent to.
            Dim employeeId As Integer?
            Using db As New BralaVex.BrareVio()
                employeeId = db.PI_Notifications.Where(Function(a) a.ID = NotificationId).Select(Function(a) a.EmployeeId).FirstOrDefault()
            End Using
            ' A notification without an employee is left as it is; the id is answered either way.
            If employeeId.HasValue Then Call New BralaVex.DLNotifications().UpdateStatusInNotification(employeeId.Value, NotificationId)
            Return NotificationId
        End Function

        Public Function GetAllObjectChecklistSettingV3(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal UserID As Int64) As List(Of ObjectChecklistSettings) Implements CH.ServiceContract.IProInspectorJson.GetAllObjectChecklistSettingV3
            ' The checklists each of the user's products uses (its checklist groups), the first of each product its default.
            Using db As New BralaVex.BrareVio()
                ' products stays a query and becomes a sub-query below.
                Dim products = db.DormeVelEmployeeServices.Where(Function(a) a.EmployeeId = UserID).Select(Function(a) a.ID_PI_TblMasterServiceType)
                ' UserID 0 takes every product's groups.
                Dim groups = db.PI_ProductChecklistGroups.Where(Function(a) UserID = 0 OrElse products.Contains(a.PIServiceTypeId_PI_TblMasterServiceType)).
                    OrderBy(Function(a) a.PIServiceTypeId_PI_TblMasterServiceType).ThenBy(Function(a) a.OrderNo).ToList()
                ' IsDefault compares references: the first group of each product in OrderNo order
                ' is its default.
                Return groups.Select(Function(a) New ObjectChecklistSettings With {.ID = a.ID, .ProductId = a.PIServiceTypeId_PI_TblMasterServiceType, .ChecklistId = a.ServiceTypeId_DormeVelMastserviceType,
                                                                                   .ChecklistDescription = a.DormeVelMastserviceType.ServiceType,
                                                                                   .IsDefault = groups.First(Function(g) g.PIServiceTypeId_PI_TblMasterServiceType = a.PIServiceTypeId_PI_TblMasterServiceType) Is a}).ToList()
            End Using
        End Function

        Public Function GetBusinessVerticalsByID(ByVal clientId As Int32, ByVal verticalId As Int32) As BusinessVerticals Implements CH.ServiceContract.IProInspectorJson.GetBusinessVerticalsByID
            Using db As New BralaVex.BrareVio()
                ' Nothing when the client has no row for the vertical.
                Return db.BUSINESSVERTICALs.Where(Function(a) a.ID_CLIENTBASIC = clientId AndAlso a.ID_VERTICALS = verticalId).
                    Select(Function(a) New BusinessVerticals With {.ID = a.ID, .ClientId = a.ID_CLIENTBASIC, .VerticalId = a.ID_VERTICALS, .IsActive = a.IsActive, .LicenseType = a.LicenseType,
                                                                   .IsScannerEnable = a.IsScannerEnable, .QRScanner = a.QRScanner, .LPRScanner = a.LPRScanner}).FirstOrDefault()
            End Using
        End Function

        Public Function GetBusinessVerticalsByIDFeedbackModule(ByVal clientId As Int32, ByVal verticalId As Int32) As BusinessVerticals Implements CH.ServiceContract.IProInspectorJson.GetBusinessVerticalsByIDFeedbackModule
            ' The feedback module reads the same vertical row.
            Return GetBusinessVerticalsByID(clientId, verticalId)
        End Function

        Public Function GetDynamicAttributesByObjectTypeId(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal languageId As Int32, ByVal ObjectTypeId As Int32) As List(Of DynamicAttributeConfig) Implements CH.ServiceContract.IProInspectorJson.GetDynamicAttributesByObjectTypeId
            ' The client's object attributes; they apply to objects of every type.
            Return New BLObjectAttribute().GetAllObjectAttributes().
                Select(Function(a, i) New DynamicAttributeConfig With {.ID = a.dbObjectAttributeId, .ObjectTypeId = ObjectTypeId, .ColumnName = a.dbDescription,
                                                                       .DisplayLabel = a.dbDescription, .DataType = "String", .ControlType = "T", .SortOrder = i + 1}).ToList()
        End Function

        Public Function GetDynamicAttributesValuesByObjectId(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal languageId As Int32, ByVal ObjectId As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetDynamicAttributesValuesByObjectId
            ' ObjectId here is a project object id.
            Return JsonServicesText.ToJson(ProjectObjectValues(ObjectId))
        End Function

        Public Function DeleteDynamicAttributes(ByVal ClientId As Int32, ByVal VerticalId As Int64, ByVal languageId As Int32, ByVal ObjectId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteDynamicAttributes
            ' Always True; the outcome of the delete is not reported.
            BralaVex.DLProjectObjectAttributes.DeleteAttributevalues(CInt(ObjectId))
            Return True
        End Function

        Public Function SaveDynamicAttributes(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal ObjectId As Int64, ByVal ObjectTypeId As Int32, ByVal LoginId As Int32, lstAttributeValues As List(Of CustomDictionary)) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveDynamicAttributes
            ' The object's attribute values replaced by those sent (keys: the attribute's name or id); keys naming no
            ' attribute are left out.
            Dim attributes = New BLObjectAttribute().GetAllObjectAttributes()
            ' ObjectId is a project object id, and the project object must exist.
            Dim projectObject = BLProjectObjects.GetProjectObjectForEdit(CInt(ObjectId)).FirstOrDefault()
            If projectObject Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_RecordNotFound", "The record does not exist."), "SaveDynamicAttributes")
            Dim rows As New List(Of BralaVex.DormeVelProjectObjectAttribute)
            For Each pair In If(lstAttributeValues, New List(Of CustomDictionary)).Where(Function(a) a IsNot Nothing)
                ' A key matches an attribute by its description, ignoring case, or by its id as
                ' text.
                Dim attribute = attributes.FirstOrDefault(Function(a) String.Equals(a.dbDescription, pair.Key, StringComparison.OrdinalIgnoreCase) OrElse a.dbObjectAttributeId.ToString() = pair.Key)
                If attribute Is Nothing Then Continue For
                rows.Add(New BralaVex.DormeVelProjectObjectAttribute With {.ProjectId = projectObject.dbProjectId, .ProjectObjectId = CInt(ObjectId), .Project_Go_ObjectType = "O",
                                                                          .ObjectAttributeId = attribute.dbObjectAttributeId, .AttributeValue = pair.Value})
            Next
            ' Everything is deleted, then the new values are inserted, so an empty or all-unknown
            ' list clears every value.
            BralaVex.DLProjectObjectAttributes.DeleteAttributevalues(CInt(ObjectId))
            If rows.Count > 0 Then BralaVex.DLProjectObjectAttributes.InsertProjectObjectAttributeValue(rows)
            Return ObjectId
        End Function

        Public Overloads Function CreateReInspection(ByVal ObjectValidity As ObjectValidity) As Boolean Implements CH.ServiceContract.IProInspectorJson.CreateReInspection
            ' A re-inspection of the schedule on the date asked (else when the validity ends), by its technician at its
            ' price and request type (Inspection.ScheduleReInspection).
            Using db As New BralaVex.BrareVio()
                Dim schedule = db.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = ObjectValidity.ScheduleId)
                If schedule Is Nothing Then Return False
                ' The date is ReInspectionDate, else ValidityDate, else now; only the date part is
                ' kept.
                Dim day As Date = If(ObjectValidity.ReInspectionDate, If(ObjectValidity.ValidityDate, BaseBusiness.GetCurrentDateTime())).Date
                Dim message As String = String.Empty
                ' The schedule's hours move to the new day: 09:30 to 11:00 gives the new day's
                ' 09:30 and 11:00. Without a start time it starts at midnight.
                Return ScheduleReInspection(schedule.AgendamentorId, ObjectValidity.UserId, schedule.TechnicoId.GetValueOrDefault(), day, day.Add(If(schedule.StartTime, day).TimeOfDay),
                                            If(schedule.EndTime.HasValue, day.Add(schedule.EndTime.Value.TimeOfDay), CType(Nothing, Date?)), schedule.Price.GetValueOrDefault(),
                                            schedule.VATPercent.GetValueOrDefault(), schedule.ID_PI_RequestType.GetValueOrDefault(), message) > 0
            End Using
        End Function

        Public Function GetAllValidityDateSetting(ByVal CheckListID As Int32) As List(Of ValidityDateSetting) Implements CH.ServiceContract.IProInspectorJson.GetAllValidityDateSetting
            ' The result is not filtered; every interval is listed.
            Return ValiditySettings(CheckListID, Nothing)
        End Function

        Public Function GetObjectValidityDate(ByVal ScheduleID As Int32) As ObjectValidity Implements CH.ServiceContract.IProInspectorJson.GetObjectValidityDate
            ' The object's validity as the schedule's inspection left it.
            Using db As New BralaVex.BrareVio()
                ' The inner join means a schedule whose project object has no establishment gives
                ' Nothing.
                Return (From ag In db.DormeVelAgendamentors Join es In db.PI_Establishments On es.ID Equals ag.DormeVelProjectObject.EstablishmentID
                        Where ag.AgendamentorId = ScheduleID
                        Select New ObjectValidity With {.ScheduleId = ScheduleID, .ObjectId = es.ID, .ChecklistId = ag.DormeVelProjectService.ServiceId,
                                                        .InspectionResult = db.PI_ChecklistExecutions.Where(Function(e) e.AgendamentorId_DormeVelAgendamentor = ScheduleID).Select(Function(e) e.ResultDisplayText).FirstOrDefault(),
                                                        .ValidityDate = es.ValidityDate, .ValidityApplyDate = es.ValidityApplyDate,
                                                        .IntervalType = If(es.ValidityIntervalType.HasValue, es.ValidityIntervalType.Value.ToString(), Nothing), .Interval = es.ValidityInterval,
                                                        .RemindDays = db.DormeVelClientBasics.Where(Function(c) c.ClientID = ag.DormeVelProjectBasic.ClientId).Select(Function(c) c.ValidityRemindDays).FirstOrDefault(),
                                                        .UserId = ag.TechnicoId.GetValueOrDefault()}).FirstOrDefault()
            End Using
        End Function

        Public Function SaveQuickSchedule(ByVal clientId As Int32, ByVal languageId As Int32, ByVal verticalId As Int32, ByVal UserId As Int32, ByVal loData As ProjectBasics, quickSchedule As QuickProcess, ByRef scheduleIds As String, ByRef scheduleCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveQuickSchedule
            ' The quick schedule made by the business layer (QuickProcess.CreateQuickSchedule) in the project sent;
            ' scheduleIds and scheduleCode get the new schedules' ids and codes, comma separated.
            If loData IsNot Nothing AndAlso loData.ProjectId > 0 Then quickSchedule.dbProjectId = loData.ProjectId
            ' A missing creator becomes the calling user.
            If quickSchedule.dbCreatedUserId Is Nothing Then quickSchedule.dbCreatedUserId = UserId
            Dim message As String = String.Empty
            Dim ids As New List(Of String)
            ' CreateQuickSchedule takes a list, and it fills ids by reference.
            Dim created = New QuickProcess().CreateQuickSchedule(New List(Of QuickProcess) From {quickSchedule}, message, ids)
            ' A Nothing list counts as no schedules.
            If ids Is Nothing Then ids = New List(Of String)
            scheduleIds = String.Join(",", ids)
            ' CInt throws on an id that is not a number.
            Dim numbers = ids.Select(Function(a) CInt(a)).ToList()
            Using db As New BralaVex.BrareVio()
                ' The codes come in database order, which need not match the order of scheduleIds.
                scheduleCode = String.Join(",", db.DormeVelAgendamentors.Where(Function(a) numbers.Contains(a.AgendamentorId)).Select(Function(a) a.Code).ToList())
            End Using
            Return created
        End Function

        Public Function GetAllProductObjectMapping(ByVal clientId As Int32, ByVal userId As Int32) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProductObjectMapping
            ' The user's products (all of the client's for user 0) with the checklists each uses.
            Using db As New BralaVex.BrareVio()
                Dim products = db.DormeVelEmployeeServices.Where(Function(a) a.EmployeeId = userId).Select(Function(a) a.ID_PI_TblMasterServiceType)
                ' User 0 takes every product's groups; the rows are loaded and then mapped in
                ' memory.
                Return JsonServicesText.ToJson(db.PI_ProductChecklistGroups.Where(Function(a) userId = 0 OrElse products.Contains(a.PIServiceTypeId_PI_TblMasterServiceType)).
                                OrderBy(Function(a) a.PIServiceTypeId_PI_TblMasterServiceType).ThenBy(Function(a) a.OrderNo).ToList().
                                Select(Function(a) New Dictionary(Of String, Object) From {{"ProductId", a.PIServiceTypeId_PI_TblMasterServiceType}, {"Product", a.PI_TblMasterServiceType.Description},
                                                                                        {"ChecklistId", a.ServiceTypeId_DormeVelMastserviceType}, {"Checklist", a.DormeVelMastserviceType.ServiceType},
                                                                                        {"GroupType", a.GroupType}, {"OrderNo", a.OrderNo}}).ToList())
            End Using
        End Function

        Public Function GetTaskByListingByExecutionDetailsID(userId As Int64, businessVerticalsId As Int64, executionDetailsId As Int64, searchText As String, verticalId As Int32, ByVal pageSize As Integer, ByVal pageIndex As Int32, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetTaskByListingByExecutionDetailsID
            ' The tasks raised on one answer; searchText is text searched in their titles.
            Using db As New BralaVex.BrareVio()
                ' The tasks are loaded, then searched in memory in their titles.
                Dim rows = db.TM_Tasks.Where(Function(t) t.ID_PI_ChecklistExecutionDetails = executionDetailsId).OrderByDescending(Function(t) t.ID).ToList().
                    Where(Function(t) Matches(searchText, t.TaskTitle))
                ' Paged in memory, then each task is written without its db prefix.
                Return JsonServicesText.ToJson(PageOf(rows, Nothing, pageIndex, pageSize, recordCount).Select(Function(a) ValuesOf(a)).ToList())
            End Using
        End Function

        Public Function GenerateV4Report(ByVal scheduleId As Integer, ByRef errorCode As String) As String Implements CH.ServiceContract.IProInspectorJson.GenerateV4Report
            Dim reportGenerationId As Long
            ' Template, vertical and language are 0; the output is always PDF.
            Return New BLReportGeneration().GenerateReport(scheduleId, 0, 0, PI.WordReport.ReportFormatType.Null, errorCode, reportGenerationId, "PDF", String.Empty, 0, 0)
        End Function

        Public Function GetValiditySettingbySchedule(ScheduleId As Int32, CheckListId As Int32, InspectionResult As String) As ValidityDateSetting Implements CH.ServiceContract.IProInspectorJson.GetValiditySettingbySchedule
            ' Nothing when the client or checklist uses no validity.
            Return ValiditySettings(CheckListId, InspectionResult).FirstOrDefault()
        End Function

        Public Function UploadSignatureImageFile(ByVal AgendamentorId_DormeVelAgendamentor As Int64, ByVal UserId As Int32, ByVal imageBase64String As String, ByVal Name As String, ByVal ActivityId As Int64, Optional signatureFor As String = "") As Boolean Implements CH.ServiceContract.IProInspectorJson.UploadSignatureImageFile
            ' signatureFor defaults to TEC; ActivityId is not read.
            Return SaveSignature(AgendamentorId_DormeVelAgendamentor, UserId, If(String.IsNullOrEmpty(signatureFor), "TEC", signatureFor), Name, imageBase64String)
        End Function

        Public Function GetAllDocumentsList(ByVal ProductId As Int32, ByVal clientId As Int32, ByVal search As String, ByVal jtStartIndex As Int32, jtPageSize As Int32, jtSorting As String, ByRef recordCount As Int64) As List(Of Documents) Implements CH.ServiceContract.IProInspectorJson.GetAllDocumentsList
            ' A page of the product's documents; search is text searched in the name and description.
            Dim documents = New BLDocumentsList().GetDocuments(ProductId).Where(Function(a) Matches(search, a.dbName, a.dbDescription)).Select(Function(a) ToDocument(a)).AsQueryable()
            ' jtSorting is a Dynamic LINQ ordering of the Documents members.
            If Not String.IsNullOrWhiteSpace(jtSorting) Then documents = documents.OrderBy(jtSorting)
            ' jtStartIndex is a row offset.
            Return PageOf(documents, Nothing, jtStartIndex, jtPageSize, recordCount)
        End Function

        Public Function GetAdvanceScheduleData(ByVal ClientId As Int32, ByVal VerticalId As Int32, ByVal LanguageId As Int32, ByVal UserId As Int32, ByVal ScheduleId As Int64) As AdvanceSchedule Implements CH.ServiceContract.IProInspectorJson.GetAdvanceScheduleData
            ' The schedule an advance schedule repeats: its technician, date and times (no recurrence yet).
            Using db As New BralaVex.BrareVio()
                ' The end date is the project's end date; no recurrence is read.
                Return db.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = ScheduleId).
                    Select(Function(a) New AdvanceSchedule With {.ScheduleId = ScheduleId, .TechnicoId = a.TechnicoId, .StartDate = a.ScheduleDate, .EndDate = a.DormeVelProjectBasic.EndDate,
                                                                 .StartTime = a.StartTime, .EndTime = a.EndTime, .RecurrenceType = Nothing, .RecurrenceInterval = 0}).FirstOrDefault()
            End Using
        End Function

        Public Function CreateAdvanceSchedule(ByVal AdvanceSchedule As AdvanceSchedule, ByVal ClientId As Int32, ByVal VerticalId As Int32, ByVal LanguageId As Int32, ByVal UserId As Int32) As Boolean Implements CH.ServiceContract.IProInspectorJson.CreateAdvanceSchedule
            ' One more schedule of the same project object and checklist every RecurrenceInterval days (D), weeks (W)
            ' or months (M) after StartDate, up to EndDate and NumberOfOccurrences.
            Using db As New BralaVex.BrareVio()
                Dim schedule = db.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = AdvanceSchedule.ScheduleId)
                ' A schedule, a positive interval and a start date are needed; otherwise False.
                If schedule Is Nothing OrElse AdvanceSchedule.RecurrenceInterval <= 0 OrElse Not AdvanceSchedule.StartDate.HasValue Then Return False
                Dim checklistId As Integer? = If(schedule.DormeVelProjectService Is Nothing, CType(Nothing, Integer?), schedule.DormeVelProjectService.ServiceId)
                ' The first occurrence is one interval after StartDate, not StartDate itself.
                Dim day As Date = AdvanceSchedule.StartDate.Value.Date
                Dim created As Integer
                Do
                    ' Weekly with interval 2 from day D gives D+14, then D+28, and so on.
                    day = NextOccurrence(day, AdvanceSchedule.RecurrenceType, AdvanceSchedule.RecurrenceInterval)
                    If AdvanceSchedule.EndDate.HasValue AndAlso day > AdvanceSchedule.EndDate.Value.Date Then Exit Do
                    ' With neither EndDate nor NumberOfOccurrences, nothing is created.
                    If Not AdvanceSchedule.EndDate.HasValue AndAlso Not AdvanceSchedule.NumberOfOccurrences.HasValue Then Exit Do
                    Dim start = If(AdvanceSchedule.StartTime, schedule.StartTime)
                    Dim finish = If(AdvanceSchedule.EndTime, schedule.EndTime)
                    Dim message As String = String.Empty
                    Dim projectServiceId As Integer
                    ' Each new schedule hangs under the original schedule, with its price, request
                    ' type and status.
                    Dim newId = BLAgendamentor.InsertAgendamentorNew(New BLAgendamentor With {.dbProjectId = schedule.ProjectId.GetValueOrDefault(), .dbProjectObjectId = schedule.ProjectObjectId,
                                                                                             .dbProjectServiceId = checklistId, .dbTechnicoId = If(AdvanceSchedule.TechnicoId, schedule.TechnicoId),
                                                                                             .dbCreatedUserId = UserId, .dbScheduleDate = day,
                                                                                             .dbStartTime = If(start.HasValue, day.Add(start.Value.TimeOfDay), CType(Nothing, Date?)),
                                                                                             .dbEndTime = If(finish.HasValue, day.Add(finish.Value.TimeOfDay), CType(Nothing, Date?)),
                                                                                             .dbPrice = schedule.Price, .dbVATPercent = schedule.VATPercent, .dbID_PI_RequestType = schedule.ID_PI_RequestType,
                                                                                             .dbAgendamentorStatusId = schedule.AgendamentorStatusId, .dbIs_Primary = True, .dbParent_ScheduleId = schedule.AgendamentorId}, message, projectServiceId)
                    ' Only successful inserts count toward NumberOfOccurrences; without a number,
                    ' the loop runs until EndDate is passed.
                    If newId > 0 Then created += 1
                Loop While Not AdvanceSchedule.NumberOfOccurrences.HasValue OrElse created < AdvanceSchedule.NumberOfOccurrences.Value
                ' True when at least one schedule was created.
                Return created > 0
            End Using
        End Function

        Public Function SaveInvoiceObjectAddress(ByVal clientId As Int32, verticalId As Int32, ByVal languageId As Int32, ByVal userId As Int32, scheduleId As Int32, objectId As Int64, changeInvoiceAddress As Int32, lstInvoiceEntity As List(Of CustomDictionary), lstInvoiceObject As List(Of CustomDictionary), ByRef invoiceObjectId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveInvoiceObjectAddress
            ' The invoice entity and its invoice address (an object marked as invoice address) saved from the app's
            ' values; with changeInvoiceAddress 1 the schedule is invoiced to that address. invoiceObjectId gets it.
            Dim code As String = String.Empty
            Dim invoiceEntityId As Long = 0
            ' The invoice entity is saved only when values are sent.
            If lstInvoiceEntity IsNot Nothing AndAlso lstInvoiceEntity.Count > 0 Then invoiceEntityId = SaveFamilyRecord(BLLookupItems.LookupTypes.Entity, clientId, userId, lstInvoiceEntity, code)
            Dim values As New List(Of CustomDictionary)(If(lstInvoiceObject, New List(Of CustomDictionary)))
            ' Appended last, so it overrides any sent key of the same name.
            values.Add(New CustomDictionary With {.Key = "InvoiceAddress", .Value = "true"})
            ' The new entity id likewise overrides a sent ID_PI_Entity.
            If invoiceEntityId > 0 Then values.Add(New CustomDictionary With {.Key = "ID_PI_Entity", .Value = invoiceEntityId.ToString()})
            invoiceObjectId = SaveFamilyRecord(BLLookupItems.LookupTypes.Objects, clientId, userId, values, code)
            If changeInvoiceAddress = 1 AndAlso invoiceObjectId > 0 Then
                Using db As New BralaVex.BrareVio()
                    Dim schedule = db.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
                    ' An unknown schedule answers False even though the address was saved.
                    If schedule Is Nothing Then Return False
                    schedule.ID_Establishment_InvoiceAddress = invoiceObjectId
                    schedule.ModifiedUserId = userId
                    schedule.ModifiedDate = Date.Now
                    db.SubmitChanges()
                End Using
            End If
            ' True when the address object was saved.
            Return invoiceObjectId > 0
        End Function

        Public Function GetAllPreviousInspectionsReport(userId As Int32, scheduleId As Int32, productId As Int32, checklistId As Int32, isAllChecklist As Boolean, isAllInspector As Boolean, pageIndex As Int32, pageSize As Int32, ByRef recordCount As Int32) As String Implements CH.ServiceContract.IProInspectorJson.GetAllPreviousInspectionsReport
            ' The earlier inspections of the schedule's object (of its checklist and inspector unless all are asked, of a
            ' product and checklist when given), latest first.
            Using db As New BralaVex.BrareVio()
                ' An unknown schedule answers an empty JSON list with count 0.
                Dim current = InspectionRows(db).FirstOrDefault(Function(a) a.ScheduleId = scheduleId)
                If current Is Nothing Then
                    recordCount = 0
                    Return JsonServicesText.ToJson(New List(Of InspectionRow))
                End If
                ' Same object, on or before the current date. Positive checklistId and userId
                ' replace the current schedule's values.
                Dim rows = InspectionRows(db).Where(Function(a) a.ScheduleId <> scheduleId AndAlso a.ObjectId = current.ObjectId AndAlso a.ScheduleDate <= current.ScheduleDate AndAlso
                                                        (productId = 0 OrElse a.ProductId = productId) AndAlso
                                                        (isAllChecklist OrElse a.ChecklistId = If(checklistId > 0, checklistId, current.ChecklistId)) AndAlso
                                                        (isAllInspector OrElse a.TechnicoId = If(userId > 0, userId, current.TechnicoId)))
                Dim count As Long
                ' Paged in SQL with no Dynamic LINQ filter.
                Dim page = PageOf(rows, Nothing, pageIndex, pageSize, count)
                ' The count is narrowed to Int32.
                recordCount = CInt(count)
                Return JsonServicesText.ToJson(page)
            End Using
        End Function

        Public Function GetEmployeebalanceValue(EmployeeId As Int32) As BLCurrentAccountAmounts Implements CH.ServiceContract.IProInspectorJson.GetEmployeebalanceValue
            ' The second argument is empty text.
            Return New BLTransaction().GetEmployeeBalanceValue(EmployeeId, "")
        End Function

        Public Function GetEntityObjectsList(ByVal clientId As Int32, ByVal languageId As Int32, verticalId As Int32, ByVal userId As Int32, ByVal entityId As Int64, ByVal objectTypeId As Int64, ByVal filterCondition As String, ByVal pageSize As Int32, ByVal pageIndex As Int32, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetEntityObjectsList
            ' The objects of an entity (of one type, nature, when objectTypeId is given).
            Return JsonServicesText.ToJson(ObjectRows(0, userId, entityId, 0, CInt(objectTypeId), Nothing, Nothing, filterCondition, pageSize, pageIndex, recordCount))
        End Function

#Region "Helpers of the second half"

        ''' <summary>
        ''' One page of rows: filterCondition, when given, is a Dynamic LINQ condition over the rows' members (as
        ''' the business layer's paging methods take it), recordCount the filtered total, pageIndex the row offset
        ''' (as BLLookupItems.GetLookUpDataItemsPaging takes it) and a pageSize of 0 or less every row from there.
        ''' </summary>
        Private Shared Function PageOf(Of T)(ByVal rows As IQueryable(Of T), ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Long) As List(Of T)
            ' The filter runs before counting, so recordCount is the filtered total.
            If Not String.IsNullOrWhiteSpace(filterCondition) Then rows = rows.Where(filterCondition)
            recordCount = rows.Count()
            ' pageIndex is a row offset: 20 with pageSize 10 returns rows 21 to 30. A negative
            ' offset counts as 0.
            rows = rows.Skip(Math.Max(0, pageIndex))
            ' A pageSize of 0 or less takes every remaining row.
            If pageSize > 0 Then rows = rows.Take(pageSize)
            Return rows.ToList()
        End Function

        Private Shared Function PageOf(Of T)(ByVal rows As IEnumerable(Of T), ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Long) As List(Of T)
            ' AsQueryable over a sequence in memory lets Dynamic LINQ run as LINQ to Objects.
            Return PageOf(rows.AsQueryable(), filterCondition, pageIndex, pageSize, recordCount)
        End Function

        ''' <summary>The business layer's pick-list rows as the contract's Lookup rows.</summary>
        Private Shared Function ToLookups(ByVal items As IEnumerable(Of BLLookupItems)) As List(Of Lookup)
            ' Nothing gives an empty list.
            If items Is Nothing Then Return New List(Of Lookup)
            Return items.Select(Function(a) New Lookup With {.Value = a.Value, .Description = a.Description, .IsDefault = a.IsDefault,
                                                             .IDParent = a.IDParent, .SubDescription = a.SubDescription}).ToList()
        End Function

        ''' <summary>
        ''' A new T with the public properties of source that T has under the same name, with or without the
        ''' business layer's db prefix (dbName: Name), and a type they fit.
        ''' </summary>
        Private Shared Function CopyAs(Of T As New)(ByVal source As Object) As T
            Dim target As New T()
            ' A Nothing source gives a default T, not Nothing.
            If source Is Nothing Then Return target
            Dim targetProperties = GetType(T).GetProperties()
            For Each p In source.GetType().GetProperties()
                If Not p.CanRead OrElse p.GetIndexParameters().Length > 0 Then Continue For
                ' Match by exact name, or with db added on either side, ignoring case.
                Dim q = targetProperties.FirstOrDefault(Function(x) x.CanWrite AndAlso x.GetIndexParameters().Length = 0 AndAlso
                                                             (String.Equals(x.Name, p.Name, StringComparison.OrdinalIgnoreCase) OrElse
                                                              String.Equals("db" & x.Name, p.Name, StringComparison.OrdinalIgnoreCase) OrElse
                                                              String.Equals(x.Name, "db" & p.Name, StringComparison.OrdinalIgnoreCase)))
                If q Is Nothing Then Continue For
                Dim value = p.GetValue(source, Nothing)
                Dim targetType = If(Nullable.GetUnderlyingType(q.PropertyType), q.PropertyType)
                If value Is Nothing Then
                    ' Nothing is written only into reference or Nullable members; plain value
                    ' members keep their default.
                    If Not q.PropertyType.IsValueType OrElse Nullable.GetUnderlyingType(q.PropertyType) IsNot Nothing Then q.SetValue(target, Nothing, Nothing)
                ElseIf q.PropertyType.IsAssignableFrom(value.GetType()) Then
                    ' A value whose type fits is copied as it is.
                    q.SetValue(target, value, Nothing)
                ElseIf TypeOf value Is IConvertible AndAlso GetType(IConvertible).IsAssignableFrom(targetType) Then
                    ' Convertible values are converted with the invariant culture, e.g. Integer 5
                    ' into a Long? member; a conversion the framework refuses throws.
                    q.SetValue(target, Convert.ChangeType(value, targetType, Globalization.CultureInfo.InvariantCulture), Nothing)
                End If
            Next
            Return target
        End Function

        ''' <summary>
        ''' The app's name/value pairs set on the business object's members: a key names a member as the object
        ''' has it (dbName) or without its db prefix (Name), in any case; the text is converted to the member's
        ''' type (empty text: no value). Keys the object has no member for are left out.
        ''' </summary>
        Private Shared Sub ApplyValues(ByVal target As Object, ByVal values As IEnumerable(Of CustomDictionary))
            If values Is Nothing Then Return
            Dim properties = target.GetType().GetProperties().Where(Function(x) x.CanWrite AndAlso x.GetIndexParameters().Length = 0).ToList()
            For Each pair In values.Where(Function(x) x IsNot Nothing AndAlso Not String.IsNullOrEmpty(x.Key))
                Dim key As String = pair.Key
                ' An exact name wins over the db-prefixed one.
                Dim p = properties.FirstOrDefault(Function(x) String.Equals(x.Name, key, StringComparison.OrdinalIgnoreCase))
                If p Is Nothing Then p = properties.FirstOrDefault(Function(x) String.Equals(x.Name, "db" & key, StringComparison.OrdinalIgnoreCase))
                If p Is Nothing Then Continue For
                Dim targetType = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                ' Empty text clears Nullable and reference members, and leaves plain value members
                ' as they are. String members take the empty text as is.
                If String.IsNullOrEmpty(pair.Value) AndAlso targetType IsNot GetType(String) Then
                    If Not p.PropertyType.IsValueType OrElse Nullable.GetUnderlyingType(p.PropertyType) IsNot Nothing Then p.SetValue(target, Nothing, Nothing)
                ElseIf targetType Is GetType(Guid) Then
                    ' Guid.Parse throws on text that is not a Guid.
                    p.SetValue(target, Guid.Parse(pair.Value), Nothing)
                ElseIf targetType Is GetType(Char) Then
                    ' Only the first character is kept.
                    p.SetValue(target, pair.Value(0), Nothing)
                ElseIf targetType Is GetType(Boolean) AndAlso (pair.Value = "0" OrElse pair.Value = "1") Then
                    p.SetValue(target, pair.Value = "1", Nothing)
                ElseIf GetType(IConvertible).IsAssignableFrom(targetType) Then
                    ' Invariant culture: 12.5 goes into a Decimal as 12.5; text that cannot be
                    ' parsed throws a FormatException.
                    p.SetValue(target, Convert.ChangeType(pair.Value, targetType, Globalization.CultureInfo.InvariantCulture), Nothing)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The data members of a business object by name without the db prefix (dbName: Name), the form
        ''' the ...byId operations answer and ApplyValues takes back.
        ''' </summary>
        Private Shared Function ValuesOf(ByVal source As Object) As Dictionary(Of String, Object)
            If source Is Nothing Then Return Nothing
            ' Keys ignore case, so later writers replace a member of the same name.
            Dim result As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each p In source.GetType().GetProperties()
                ' Only simple values are kept, so navigation and collection members are skipped.
                If Not p.CanRead OrElse p.GetIndexParameters().Length > 0 OrElse Not IsJsonValue(p.PropertyType) Then Continue For
                ' Members marked IgnoreDataMember are skipped.
                If System.Attribute.IsDefined(p, GetType(Runtime.Serialization.IgnoreDataMemberAttribute)) Then Continue For
                ' The db prefix test is case-sensitive; a member named just db keeps its name.
                Dim name As String = If(p.Name.StartsWith("db") AndAlso p.Name.Length > 2, p.Name.Substring(2), p.Name)
                Dim value = p.GetValue(source, Nothing)
                ' Enums are written as Int64 numbers.
                result(name) = If(TypeOf value Is [Enum], Convert.ToInt64(value), value)
            Next
            Return result
        End Function

        Private Shared Function IsJsonValue(ByVal t As Type) As Boolean
            ' A Nullable type counts as its underlying type.
            t = If(Nullable.GetUnderlyingType(t), t)
            Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(Date) OrElse t Is GetType(Guid)
        End Function

#End Region

#Region "Mappings of the second half"

        Private Shared Function ToProjectDocument(ByVal document As BLProjectDocuments) As ProjectDocuments
            ' Nothing passes through.
            If document Is Nothing Then Return Nothing
            Dim result = CopyAs(Of ProjectDocuments)(document)
            ' These two members are named differently on each side, so CopyAs cannot match them.
            result.EstablishmentId = document.dbEstablishmentId_PI_Establishment
            result.DocumentTypeId = document.dbID_PI_lookupvalues
            Return result
        End Function

#End Region

#Region "Attribute families"

        ''' <summary>
        ''' The attribute families: the kinds of record the app's generic forms read and write, numbered as the
        ''' pick-lists number the same kinds (BLLookupItems.LookupTypes): 4 entities, 42 objects, 3 projects,
        ''' 46 objects of projects. Their attributes are the data members of the business classes, named
        ''' without the db prefix.
        ''' </summary>
        Private Shared Function FamilyType(ByVal attFamily As Integer) As Type
            ' The family numbers are the BLLookupItems.LookupTypes values.
            Select Case attFamily
                Case BLLookupItems.LookupTypes.Entity : Return GetType(BLEntity)
                Case BLLookupItems.LookupTypes.Objects : Return GetType(BLEstablishment)
                Case BLLookupItems.LookupTypes.Projects : Return GetType(BLProjects)
                Case BLLookupItems.LookupTypes.ObjectsinProject : Return GetType(BLProjectObjects)
            End Select
            ' Any other number is a business error.
            Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_UnknownAttributeFamily", "Unknown attribute family."), "AttributeFamily")
        End Function

        Private Shared Function FamilyKey(ByVal attFamily As Integer) As String
            Select Case attFamily
                Case BLLookupItems.LookupTypes.Projects : Return "ProjectId"
                Case BLLookupItems.LookupTypes.ObjectsinProject : Return "ProjectObjectId"
            End Select
            ' Entities and objects use ID as their key.
            Return "ID"
        End Function

        Private Shared Function FamilyRecord(ByVal attFamily As Integer, ByVal id As Long) As Object
            ' Dispatch is by class name, so an unknown family throws before any read; Case Else is
            ' the project objects family.
            Select Case FamilyType(attFamily).Name
                Case NameOf(BLEntity) : Return New BLEntity().GetPIEntity(id).FirstOrDefault()
                Case NameOf(BLEstablishment) : Return New BLEstablishment().GetPIEstablishmentbyId(id).FirstOrDefault()
                Case NameOf(BLProjects) : Return BLProjects.GetProjects(id).FirstOrDefault()
                ' CInt narrows the id.
                Case Else : Return BLProjectObjects.GetProjectObjectForEdit(CInt(id)).FirstOrDefault()
            End Select
        End Function

        Private Shared Function FamilyRecords(ByVal attFamily As Integer) As IEnumerable(Of Object)
            Select Case FamilyType(attFamily).Name
                Case NameOf(BLEntity) : Return New BLEntity().GetAllPIEntities()
                Case NameOf(BLEstablishment) : Return New BLEstablishment().GetAllEstablishment()
                Case NameOf(BLProjects) : Return BLProjects.GetAllProjects()
                ' Project objects are gathered project by project, with one business call per
                ' project.
                Case Else : Return BLProjects.GetAllProjects().SelectMany(Function(p) BLProjectObjects.GetProjectObjectForProjectId(p.dbProjectId))
            End Select
        End Function

        ''' <summary>
        ''' Saves a record of the family from the app's values: an update of the stored record when the values
        ''' carry its key (ID, ProjectId ...), else a new one. code gets the saved project's code. A duplicate the
        ''' business layer refuses is a business error.
        ''' </summary>
        Private Shared Function SaveFamilyRecord(ByVal attFamily As Integer, ByVal clientId As Integer, ByVal userId As Integer, ByVal values As List(Of CustomDictionary), ByRef code As String) As Long
            Dim key As String = FamilyKey(attFamily)
            Dim id As Long
            ' A missing or unparsable key leaves id 0, which means a new record.
            Long.TryParse(If(values, New List(Of CustomDictionary)).Where(Function(a) a IsNot Nothing AndAlso String.Equals(a.Key, key, StringComparison.OrdinalIgnoreCase)).Select(Function(a) a.Value).FirstOrDefault(), id)
            ' A new record is a fresh instance of the family's business class.
            Dim record As Object = If(id > 0, FamilyRecord(attFamily, id), Activator.CreateInstance(FamilyType(attFamily)))
            ' An id that is not found is a business error.
            If record Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_RecordNotFound", "The record does not exist."), "SaveAttributeValues")
            ' A new business object holds MaxValue in its key until set; a new record's key is 0.
            If id = 0 Then ApplyValues(record, New List(Of CustomDictionary) From {New CustomDictionary With {.Key = key, .Value = "0"}})
            ' The app's values are applied after the key reset, so they can still override it.
            ApplyValues(record, values)
            Dim messageKey As String = String.Empty
            Dim fieldKey As String = String.Empty
            Dim savedId As Long
            Select Case True
                Case TypeOf record Is BLEntity
                    Dim entity = DirectCast(record, BLEntity)
                    If id > 0 Then
                        entity.dbModifiedUserId = userId
                        ' An update sets the modifier; the client goes to the business call.
                        savedId = entity.UpdatePIEntity(entity, messageKey, fieldKey, clientId)
                    Else
                        entity.dbCreatorUserId = userId
                        ' An insert sets the creator.
                        savedId = entity.InsertPIEntity(entity, messageKey, fieldKey, clientId)
                    End If
                Case TypeOf record Is BLEstablishment
                    Dim establishment = DirectCast(record, BLEstablishment)
                    If id > 0 Then
                        establishment.dbModifiedUserId = userId
                        ' An update of an object records who changed it.
                        savedId = establishment.UpdateEstablishment(establishment)
                    Else
                        establishment.dbCreatedUserId = userId
                        ' An insert of an object records who created it.
                        savedId = establishment.InsertEstablishment(establishment)
                    End If
                Case TypeOf record Is BLProjects
                    Dim project = DirectCast(record, BLProjects)
                    If id > 0 Then
                        project.dbModifierUserId = userId
                        savedId = BLProjects.UpdateProjectData(project, messageKey)
                    Else
                        project.dbCreatorUserId = userId
                        project.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
                        ' A new project's ClientId still at MaxValue, because none was sent, takes
                        ' the caller's.
                        If project.dbClientId = Integer.MaxValue Then project.dbClientId = clientId
                        savedId = BLProjects.InsertProjectsData(project, messageKey)
                    End If
                    ' The code is read back after the insert or update.
                    code = BLProjects.GetProjects(savedId).Select(Function(a) a.dbProjectCode).FirstOrDefault()
                Case Else
                    ' Project objects are saved by SaveProjectObjectRecord.
                    savedId = SaveProjectObjectRecord(DirectCast(record, BLProjectObjects))
            End Select
            ' Only Duplication raises an error.
            If messageKey = "Duplication" Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_Duplication", "A record with these values already exists."), "SaveAttributeValues")
            Return savedId
        End Function

        ''' <summary>Saves a project object: an update when it has an id, else a new object of its project (its id answered).</summary>
        Private Shared Function SaveProjectObjectRecord(ByVal projectObject As BLProjectObjects) As Integer
            ' MaxValue marks a new business object's key that was never set.
            If projectObject.dbProjectObjectId > 0 AndAlso projectObject.dbProjectObjectId <> Integer.MaxValue Then
                BLProjectObjects.UpdateProjectObject(projectObject)
                Return projectObject.dbProjectObjectId
            End If
            ' Any other id is reset to 0 for the insert.
            projectObject.dbProjectObjectId = 0
            ' An object type left empty becomes O.
            If String.IsNullOrEmpty(projectObject.dbGoObjectType) Then projectObject.dbGoObjectType = "O"
            Using db As New BralaVex.BrareVio()
                ' An object without a report type takes its project's (the business layer dates the object by it).
                If projectObject.dbRelatorioTypeId.GetValueOrDefault(Integer.MaxValue) = Integer.MaxValue Then
                    ' The report type is taken from the project.
                    projectObject.dbRelatorioTypeId = db.DormeVelProjectBasics.Where(Function(a) a.ProjectId = projectObject.dbProjectId).Select(Function(a) a.RelatorioTypeId).FirstOrDefault()
                End If
                ' Inserted with no attributes; the new id is narrowed.
                Return CInt(BLProjectObjects.InsertProjectObjects(New List(Of BLProjectObjects) From {projectObject}, New List(Of BLProjectObjectAttributes)))
            End Using
        End Function

        Private Shared Function DeleteFamilyRecord(ByVal attFamily As Integer, ByVal id As Long) As Boolean
            ' An unknown record answers False.
            If FamilyRecord(attFamily, id) Is Nothing Then Return False
            Select Case FamilyType(attFamily).Name
                Case NameOf(BLEntity) : Return New BLEntity().DeletePIEntity(id) > 0
                Case NameOf(BLEstablishment) : Return New BLEstablishment().DeleteEstablishment(id) > 0
                ' Projects are checked after deleting.
                Case NameOf(BLProjects) : Return DeleteProject(id)
                Case Else : Return BLProjectObjects.DeleteProjectObjects(CInt(id)) > 0
            End Select
        End Function

        ''' <summary>A project is deleted when it has no objects left (BLProjects.DeleteProjects refuses it otherwise).</summary>
        Private Shared Function DeleteProject(ByVal id As Long) As Boolean
            ' The delete's result is not read.
            BLProjects.DeleteProjects(id)
            ' True when the project is gone.
            Return BLProjects.GetProjects(id).Count = 0
        End Function

        ''' <summary>
        ''' The attributes of a family: columnType 1 the fixed ones (the business class's members), 2 the
        ''' client-defined ones (object attributes for objects, none for the other families), 0 both.
        ''' </summary>
        Private Shared Function FamilyAttributes(ByVal attFamily As Integer, ByVal columnType As Integer) As List(Of PI.Entity.Attribute)
            Dim result As New List(Of PI.Entity.Attribute)
            ' Column type 2 skips the fixed members.
            If columnType <> 2 Then result.AddRange(TypeAttributes(FamilyType(attFamily), FamilyKey(attFamily)))
            ' Column type 1 skips the client-defined ones.
            If columnType <> 1 Then result.AddRange(DynamicAttributes(attFamily))
            Return result
        End Function

        Private Shared Function AttributeListOf(ByVal attFamily As Integer, ByVal columnType As Integer, ByVal attributesFamilyId As Long) As AttributeList
            ' A positive attributesFamilyId relabels the list.
            Return New AttributeList With {.AttributesFamilyId = If(attributesFamilyId > 0, attributesFamilyId, attFamily),
                                           .StaticAttributes = If(columnType = 2, New List(Of PI.Entity.Attribute), TypeAttributes(FamilyType(attFamily), FamilyKey(attFamily))),
                                           .DynamicAttributes = If(columnType = 1, New List(Of PI.Entity.Attribute), DynamicAttributes(attFamily))}
        End Function

        ''' <summary>The data members of a business class as attributes (the key read-only; value types without a value left mandatory).</summary>
        Private Shared Function TypeAttributes(ByVal t As Type, ByVal key As String) As List(Of PI.Entity.Attribute)
            ' Grouping by name keeps the first of same-named members, as a redeclared property
            ' appears twice.
            Dim members = t.GetProperties().Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 AndAlso IsJsonValue(p.PropertyType)).
                GroupBy(Function(p) p.Name).Select(Function(g) g.First()).ToList()
            ' IDs are 1-based positions, so they shift when members change.
            Return members.Select(Function(p, i)
                                      Dim name As String = If(p.Name.StartsWith("db") AndAlso p.Name.Length > 2, p.Name.Substring(2), p.Name)
                                      Dim valueType = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                                      ' ControlType D for dates, C for booleans, T otherwise;
                                      ' IsMandatory is set for a member named Name.
                                      Return New PI.Entity.Attribute With {.ID = i + 1, .Code = name, .ColumnName = name, .ColumnType = 1,
                                                                           .DisplayLabel = BaseBusiness.GetDBString("lbl_" & name, name),
                                                                           .DataType = valueType.Name, .ControlType = If(valueType Is GetType(Date), "D", If(valueType Is GetType(Boolean), "C", "T")),
                                                                           .IsMandatory = String.Equals(name, "Name", StringComparison.OrdinalIgnoreCase),
                                                                           .IsVisible = True, .IsReadOnly = String.Equals(name, key, StringComparison.OrdinalIgnoreCase), .SortOrder = i + 1}
                                  End Function).ToList()
        End Function

        ''' <summary>The client-defined attributes: for objects and objects of projects, the object attributes (DormeVelMastObjectAttributes).</summary>
        Private Shared Function DynamicAttributes(ByVal attFamily As Integer) As List(Of PI.Entity.Attribute)
            ' Other families have no client-defined attributes.
            If attFamily <> BLLookupItems.LookupTypes.Objects AndAlso attFamily <> BLLookupItems.LookupTypes.ObjectsinProject Then Return New List(Of PI.Entity.Attribute)
            ' ID is the attribute's own id, not a position.
            Return New BLObjectAttribute().GetAllObjectAttributes().
                Select(Function(a, i) New PI.Entity.Attribute With {.ID = a.dbObjectAttributeId, .Code = a.dbDescription, .ColumnName = a.dbDescription, .ColumnType = 2,
                                                                    .DisplayLabel = a.dbDescription, .DataType = "String", .ControlType = "T", .IsVisible = True, .SortOrder = i + 1}).ToList()
        End Function

        ''' <summary>A page of business records as JSON text: each by ValuesOf; filterCondition over the business members (dbName ...).</summary>
        Private Shared Function Json(ByVal records As IEnumerable(Of Object), ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Long) As String
            Dim rows As IEnumerable(Of Object) = records
            ' Dynamic LINQ needs the concrete element type to resolve member names.
            If Not String.IsNullOrWhiteSpace(filterCondition) AndAlso records.Any() Then
                ' The first record's type is used for all of them.
                Dim elementType = records.First().GetType()
                ' The filtered list is materialized in memory.
                rows = records.AsQueryable().Cast(elementType).Where(filterCondition).Cast(Of Object)().ToList()
            End If
            ' Paged with no further condition, then each record goes through ValuesOf.
            Return JsonServicesText.ToJson(PageOf(rows, Nothing, pageIndex, pageSize, recordCount).Select(Function(r) ValuesOf(r)).ToList())
        End Function

        ''' <summary>True when text is empty or found (any case) in one of the values.</summary>
        Private Shared Function Matches(ByVal text As String, ByVal ParamArray values() As String) As Boolean
            ' For example, ana matches Banana.
            Return String.IsNullOrEmpty(text) OrElse values.Any(Function(v) v IsNot Nothing AndAlso v.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0)
        End Function

        ''' <summary>The entities a user may work with (his own, those he created, all with access to all entities); every entity for user 0.</summary>
        Private Shared Function UserEntities(ByVal userId As Long) As IEnumerable(Of BLEntity)
            Dim entities = New BLEntity().GetAllPIEntities()
            ' User 0 gets every entity.
            If userId <= 0 Then Return entities
            Using db As New BralaVex.BrareVio()
                Dim user = db.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeId = userId).Select(Function(a) New With {a.AccessAllEntities, a.ID_PI_Entity}).FirstOrDefault()
                ' An unknown user gets none.
                If user Is Nothing Then Return New List(Of BLEntity)
                ' A user with access to all entities gets all of them.
                If user.AccessAllEntities.GetValueOrDefault() Then Return entities
                Dim ownEntity As Long = user.ID_PI_Entity.GetValueOrDefault()
                ' His own entity, plus those he created.
                Dim ids = db.PI_Entities.Where(Function(a) a.ID = ownEntity OrElse a.CreatorUserId = userId).Select(Function(a) a.ID).ToList()
                ' The match runs in memory.
                Return entities.Where(Function(a) ids.Contains(a.dbID)).ToList()
            End Using
        End Function

        ''' <summary>
        ''' A page of objects as rows of values: those of the user's entities (isUserObject 1), of an entity, one
        ''' object, of a type (nature), created between the dates (yyyy-MM-dd, empty: any); filterCondition over
        ''' the business members (dbNameofEstablishment ...).
        ''' </summary>
        Private Shared Function ObjectRows(ByVal isUserObject As Integer, ByVal userId As Long, ByVal entityId As Long, ByVal objectId As Long, ByVal objectTypeId As Integer,
                                           ByVal startDate As String, ByVal endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of Dictionary(Of String, Object))
            Dim objects As IEnumerable(Of BLEstablishment) = New BLEstablishment().GetAllEstablishment()
            If isUserObject = 1 Then
                ' Entity ids widened to Long.
                Dim entityIds = UserEntities(userId).Select(Function(a) CLng(a.dbID)).ToList()
                ' Objects of those entities only.
                objects = objects.Where(Function(a) entityIds.Contains(a.dbID_PI_Entity))
            End If
            If entityId > 0 Then objects = objects.Where(Function(a) a.dbID_PI_Entity = entityId)
            If objectId > 0 Then objects = objects.Where(Function(a) a.dbID = objectId)
            If objectTypeId > 0 Then objects = objects.Where(Function(a) a.dbNaturezaId_DormeVelMastNatureza = objectTypeId)
            Dim fromDate, toDate As Date
            ' The dates filter on creation date; an unparsable date is open.
            If Date.TryParse(startDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fromDate) Then objects = objects.Where(Function(a) a.dbCreationDate >= fromDate.Date)
            ' The end date includes its whole day.
            If Date.TryParse(endDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, toDate) Then objects = objects.Where(Function(a) a.dbCreationDate < toDate.Date.AddDays(1))
            ' Sorted by name before the filter.
            Dim rows = objects.OrderBy(Function(a) a.dbNameofEstablishment).AsQueryable()
            ' Dynamic LINQ over BLEstablishment members.
            If Not String.IsNullOrWhiteSpace(filterCondition) Then rows = rows.Where(filterCondition)
            ' Paged, then written without the db prefix.
            Return PageOf(rows, Nothing, pageIndex, pageSize, recordCount).Select(Function(a) ValuesOf(a)).ToList()
        End Function

#End Region

#Region "Projects, objects and schedules"

        ''' <summary>The statuses of a cancelled schedule or project (as BLDynamicMobileList counts them).</summary>
        Private Shared ReadOnly CancelledStatuses As Integer() = {BLStatusInformation.StatusInformation.ProjectCancelled, BLStatusInformation.StatusInformation.ProcessosCancelled, BLStatusInformation.StatusInformation.ScheduleCancelled}

        ''' <summary>The values of the dynamic attributes of a project object, by attribute name.</summary>
        Private Shared Function ProjectObjectValues(ByVal projectObjectId As Long) As Dictionary(Of String, Object)
            ' ToDictionary throws if two attributes share an id.
            Dim names = New BLObjectAttribute().GetAllObjectAttributes().ToDictionary(Function(a) a.dbObjectAttributeId, Function(a) a.dbDescription)
            ' The key ProjectObjectId comes first.
            Dim result As New Dictionary(Of String, Object) From {{"ProjectObjectId", projectObjectId}}
            ' Values with no attribute id, or an unknown one, are skipped.
            For Each value In BLProjectObjectAttributes.GetAttributeValues(CInt(projectObjectId)).Where(Function(a) a.dbObjectAttributeId.HasValue AndAlso names.ContainsKey(a.dbObjectAttributeId.Value))
                ' For two values of the same attribute, the later one wins.
                result(names(value.dbObjectAttributeId.Value)) = value.dbAttributeValue
            Next
            Return result
        End Function

        ''' <summary>The values of the dynamic attributes of an object: those of its project objects, the latest one's winning.</summary>
        Private Shared Function DynamicValuesOf(ByVal objectId As Long) As Dictionary(Of String, Object)
            Dim result As New Dictionary(Of String, Object) From {{"ObjectId", objectId}}
            Using db As New BralaVex.BrareVio()
                ' Ordered by id, so later project objects overwrite earlier values.
                For Each projectObjectId In db.DormeVelProjectObjects.Where(Function(a) a.EstablishmentID = objectId).OrderBy(Function(a) a.ProjectObjectId).Select(Function(a) a.ProjectObjectId).ToList()
                    ' The ProjectObjectId key is dropped.
                    For Each pair In ProjectObjectValues(projectObjectId).Where(Function(a) a.Key <> "ProjectObjectId")
                        result(pair.Key) = pair.Value
                    Next
                Next
            End Using
            Return result
        End Function

        Private Shared Function ToProjectBasics(ByVal a As BralaVex.DormeVelProjectBasic) As ProjectBasics
            ' Result is turned into text; a missing one stays Nothing.
            Return New ProjectBasics With {.ProjectId = a.ProjectId, .ProjectCode = a.ProjectCode, .ProjectName = a.ProjectName, .ProjectShortName = a.ProjectShortName,
                                           .ClientId = a.ClientId, .EntityId = a.EntityId_PI_Entity, .ProductId = a.PIServiceTypeID, .StartDate = a.StartDate, .EndDate = a.EndDate,
                                           .RequestDate = a.RequestDate, .StatusId = a.StatusID_PI_StatusInformation, .Cancelled = a.Cancelled, .CancelledReason = a.CancelledReason,
                                           .Address = a.Address, .Localidade = a.Localidade, .CodigoPostal = a.CodigoPostal, .Lattitude = a.Lattitude, .Longitude = a.Longitude,
                                           .ProjectObservations = a.ProjectObservations, .Result = If(a.Result.HasValue, a.Result.Value.ToString(), Nothing),
                                           .ResultDisplayText = a.ResultDisplayText, .BPMDefinitionId = a.ID_PI_BPMDefinition, .TypeofAudit = a.TypeofAudit,
                                           .ScopeofAudit = a.ScopeofAudit, .ApproverStatus = a.ApproverStatus}
        End Function

        Private Shared Function ToSchedule(ByVal a As BralaVex.DormeVelAgendamentor) As Schedule
            ' ChecklistId is Nothing without an ordered product.
            Return New Schedule With {.AgendamentorId = a.AgendamentorId, .Code = a.Code, .ReferenceNumber = a.ReferenceNumber, .CustomerReferenceNumber = a.CustomerReferenceNumber,
                                      .ProjectId = a.ProjectId, .ProjectObjectId = a.ProjectObjectId, .ProjectServiceId = a.ProjectServiceId,
                                      .ChecklistId = If(a.DormeVelProjectService Is Nothing, CType(Nothing, Integer?), a.DormeVelProjectService.ServiceId),
                                      .TechnicoId = a.TechnicoId, .ScheduleDate = a.ScheduleDate, .StartTime = a.StartTime, .EndTime = a.EndTime,
                                      .AgendamentorStatusId = a.AgendamentorStatusId, .StatusId = a.StatusID_PI_StatusInformation, .RequestTypeId = a.ID_PI_RequestType,
                                      .InspectionType = If(a.InspectionType.HasValue, a.InspectionType.Value.ToString(), Nothing), .ParentAgendamentorId = a.ParentAgendamentorId,
                                      .Description = a.Description, .Price = a.Price, .VATPercent = a.VATPercent, .Longitude_X = a.Longitude_X, .Lattitude_Y = a.Lattitude_Y,
                                      .PinColorCode = a.PinColorCode, .IsHoldInspection = a.IsHoldInspection}
        End Function

        ''' <summary>The app's project object on the business one (values it leaves empty keep the stored ones).</summary>
        Private Shared Sub ApplyProjectObject(ByVal source As ProjectObjects, ByVal target As BLProjectObjects)
            ' Project 0 keeps the stored project.
            target.dbProjectId = If(source.ProjectId > 0, source.ProjectId, target.dbProjectId)
            ' Nothing keeps the stored value.
            target.dbObjectName = If(source.ObjectName, target.dbObjectName)
            target.dbCode = If(source.Code, target.dbCode)
            ' The establishment id is narrowed.
            If source.EstablishmentID.HasValue Then target.dbEstablishmentId = CInt(source.EstablishmentID.Value)
            If source.ParentId.HasValue Then target.dbParentId = source.ParentId
            target.dbAddress = If(source.Address, target.dbAddress)
            target.dbCodigoPostal = If(source.CodigoPostal, target.dbCodigoPostal)
            target.dbLocalidade = If(source.Localidade, target.dbLocalidade)
            target.dbLattitude = If(source.Lattitude, target.dbLattitude)
            target.dbLongitude = If(source.Longitude, target.dbLongitude)
            target.dbEmailId = If(source.EmailId, target.dbEmailId)
            target.dbPhone = If(source.Phone, target.dbPhone)
            If source.StartDate.HasValue Then target.dbStartDate = source.StartDate
            If source.EndDate.HasValue Then target.dbEndDate = source.EndDate
            If source.StatusId.HasValue Then target.dbStatusID_PI_StatusInformation = source.StatusId
            ' An empty name is taken from the establishment.
            If String.IsNullOrEmpty(target.dbObjectName) AndAlso source.EstablishmentID.HasValue Then
                target.dbObjectName = New BLEstablishment().GetPIEstablishmentbyId(source.EstablishmentID.Value).Select(Function(a) a.dbNameofEstablishment).FirstOrDefault()
            End If
        End Sub

        ''' <summary>
        ''' Schedules narrowed to one schedule (0: any), one technician (0: any) and a schedule date between
        ''' the dates given as text (yyyy-MM-dd; empty: open).
        ''' </summary>
        Private Shared Function ScheduleFilter(ByVal schedules As IQueryable(Of BralaVex.DormeVelAgendamentor), ByVal scheduleId As Integer, ByVal userId As Long,
                                               ByVal startDate As String, ByVal endDate As String) As IQueryable(Of BralaVex.DormeVelAgendamentor)
            ' Schedule 0 means any.
            If scheduleId > 0 Then schedules = schedules.Where(Function(a) a.AgendamentorId = scheduleId)
            ' User 0 means any.
            If userId > 0 Then schedules = schedules.Where(Function(a) a.TechnicoId = userId)
            Dim fromDate, toDate As Date
            If Date.TryParse(startDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fromDate) Then
                ' The time is dropped from the start date.
                fromDate = fromDate.Date
                schedules = schedules.Where(Function(a) a.ScheduleDate >= fromDate)
            End If
            If Date.TryParse(endDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, toDate) Then
                ' An end date D keeps schedules before D+1, so all of day D.
                toDate = toDate.Date.AddDays(1)
                schedules = schedules.Where(Function(a) a.ScheduleDate < toDate)
            End If
            ' Deleted schedules are always excluded.
            Return schedules.Where(Function(a) Not a.IsDeleted)
        End Function

        ''' <summary>The projects with an object on the object (establishment); with schedules only when scheduledOnly.</summary>
        Private Shared Function ProjectIdsOfObject(ByVal objectId As Long, ByVal scheduledOnly As Boolean) As List(Of Integer)
            Using db As New BralaVex.BrareVio()
                ' Object 0 means every project object.
                Dim objects = db.DormeVelProjectObjects.Where(Function(a) objectId = 0 OrElse a.EstablishmentID = objectId)
                ' Schedules that are not deleted only.
                If scheduledOnly Then objects = objects.Where(Function(a) db.DormeVelAgendamentors.Any(Function(s) s.ProjectObjectId = a.ProjectObjectId AndAlso Not s.IsDeleted))
                ' Distinct project ids.
                Return objects.Select(Function(a) a.ProjectId).Distinct().ToList()
            End Using
        End Function

        ''' <summary>One inspection (schedule) as the lists show it; list filters name these members.</summary>
        Public Class InspectionRow
            Public Property ScheduleId As Integer
            Public Property Code As String
            Public Property ReferenceNumber As String
            Public Property ScheduleDate As Date?
            Public Property StartTime As Date?
            Public Property EndTime As Date?
            Public Property StatusId As Integer?
            Public Property Status As String
            Public Property ProjectId As Integer?
            Public Property ProjectCode As String
            Public Property ProductId As Integer?
            ''' <summary>
            ''' Not nullable, unlike ObjectId.
            ''' </summary>
            Public Property ProjectObjectId As Integer
            ''' <summary>
            ''' The establishment of the project object.
            ''' </summary>
            Public Property ObjectId As Long?
            Public Property ObjectName As String
            Public Property ObjectTypeId As Integer?
            Public Property EntityId As Long?
            Public Property EntityName As String
            Public Property ChecklistId As Integer?
            Public Property Checklist As String
            Public Property TechnicoId As Integer?
            Public Property TechnicoName As String
            ''' <summary>
            ''' Empty means the inspection is open.
            ''' </summary>
            Public Property ClosedDate As Date?
            ''' <summary>
            ''' The latest execution's display text.
            ''' </summary>
            Public Property Result As String
        End Class

        ''' <summary>The schedules (not deleted) as inspection rows, the latest first.</summary>
        Private Shared Function InspectionRows(ByVal db As BralaVex.BrareVio) As IQueryable(Of InspectionRow)
            ' A deferred query, so callers' filters and PageOf join the same SQL.
            Return From ag In db.DormeVelAgendamentors
                   Where Not ag.IsDeleted
                   Order By ag.ScheduleDate Descending, ag.AgendamentorId Descending
                   Select New InspectionRow With {
                       .ScheduleId = ag.AgendamentorId, .Code = ag.Code, .ReferenceNumber = ag.ReferenceNumber, .ScheduleDate = ag.ScheduleDate,
                       .StartTime = ag.StartTime, .EndTime = ag.EndTime, .StatusId = ag.StatusID_PI_StatusInformation,
                       .Status = db.PI_StatusInformations.Where(Function(s) s.ID = ag.StatusID_PI_StatusInformation).Select(Function(s) s.Description).FirstOrDefault(),
                       .ProjectId = ag.ProjectId, .ProjectCode = ag.DormeVelProjectBasic.ProjectCode, .ProductId = ag.DormeVelProjectBasic.PIServiceTypeID,
                       .ProjectObjectId = ag.ProjectObjectId, .ObjectId = ag.DormeVelProjectObject.EstablishmentID, .ObjectName = ag.DormeVelProjectObject.ObjectName,
                       .ObjectTypeId = ag.DormeVelProjectObject.NaturezaId,
                       .EntityId = ag.DormeVelProjectBasic.EntityId_PI_Entity, .EntityName = ag.DormeVelProjectBasic.PI_Entity.Name,
                       .ChecklistId = ag.DormeVelProjectService.ServiceId, .Checklist = ag.DormeVelProjectService.DormeVelMastserviceType.ServiceType,
                       .TechnicoId = ag.TechnicoId, .TechnicoName = ag.DormeVelEmployeeBasic2.EmployeeName, .ClosedDate = ag.ClosedDate,
                       .Result = db.PI_ChecklistExecutions.Where(Function(e) e.AgendamentorId_DormeVelAgendamentor = ag.AgendamentorId).OrderByDescending(Function(e) e.ID).Select(Function(e) e.ResultDisplayText).FirstOrDefault()}
        End Function

#End Region

#Region "Lookups, tasks, assets, reports and settings"

        Private Shared Function ToInternalTable(ByVal value As BLLookupValues) As InternalTables
            ' Nothing passes through.
            If value Is Nothing Then Return Nothing
            ' Code is the id as text.
            Return New InternalTables With {.ID = value.dbID, .ParentId = value.dbID_PI_LookupMaster, .Code = value.dbID.ToString(), .Description = value.dbDescription, .IsActive = True}
        End Function

        Private Shared Function ObjectLookups(ByVal objects As IQueryable(Of BralaVex.PI_Establishment)) As IQueryable(Of ObjectLookup)
            ' Sorted by name in SQL.
            Return objects.OrderBy(Function(a) a.NameofEstablishment).
                Select(Function(a) New ObjectLookup With {.ID = a.ID, .Code = a.AssetNumber, .Name = a.NameofEstablishment, .EntityId = a.ID_PI_Entity, .EntityName = a.PI_Entity.Name,
                                                          .ParentId = a.ParentId, .ObjectTypeId = a.NaturezaId_DormeVelMastNatureza, .NIF = a.NIF, .Address = a.Addresses,
                                                          .PostalCode = a.PostalCode, .Location = a.Location})
        End Function

        Private Shared Function ToEstablishment(ByVal a As BralaVex.PI_Establishment) As Establishment
            ' The entity navigation is checked, as this runs in memory.
            Return New Establishment With {.ID = a.ID, .ID_PI_Entity = a.ID_PI_Entity, .EntityName = If(a.PI_Entity Is Nothing, Nothing, a.PI_Entity.Name),
                                           .NameofEstablishment = a.NameofEstablishment, .NIF = a.NIF, .Addresses = a.Addresses, .DoorNo = a.DoorNo, .Floor = a.Floor,
                                           .Block = a.Block, .PostalCode = a.PostalCode, .Location = a.Location, .County = a.County, .District = a.District,
                                           .CountryId = a.CountryId_DormeVelMastCountry, .Latitude = a.Latitude, .Longitude = a.Longitude, .EMail = a.EMail,
                                           .Telephone = a.Telephone, .ParentId = a.ParentId, .ParentEstablishmentName = a.ParentEstablishmentName, .ValidityDate = a.ValidityDate}
        End Function

        Private Shared Function ToDocument(ByVal a As BLDocumentsList) As Documents
            ' The fields are copied one by one.
            Return New Documents With {.ID = a.dbID, .Name = a.dbName, .Description = a.dbDescription, .FileName = a.dbFileName, .FilePath = a.dbDocumentFilePath,
                                       .PublicAccess = a.dbpublicAccess, .ProductId = a.dbPIServiceTypeId_PI_tblMasterServiceType, .ProductDescription = a.dbServiceType,
                                       .CreationDate = a.dbCreationDate}
        End Function

        ''' <summary>A business error for an operation whose data the database has no place for.</summary>
        Private Shared Function NotAvailable(ByVal operation As String) As Exception
            ' Returned, not thrown, so callers write Throw NotAvailable, and the compiler sees the
            ' method end.
            Return ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_OperationNotAvailable", "This operation is not available: the database keeps no such data."), operation)
        End Function

        ''' <summary>
        ''' The task statuses (TM_Status) in their order as the steps of a task's workflow: each leads to the next,
        ''' the task's own status is the current one, and a user may move the task when he owns or created it (any
        ''' user for user 0, or without a task).
        ''' </summary>
        Private Shared Function WorkflowSteps(ByVal taskId As Long, ByVal userId As Integer) As List(Of TaskWorkflowExecutionDetails)
            Using db As New BralaVex.BrareVio()
                ' Statuses in id order.
                Dim statuses = db.TM_Status.OrderBy(Function(a) a.ID).ToList()
                ' Nothing when no task has the id.
                Dim task = db.TM_Tasks.FirstOrDefault(Function(a) a.ID = taskId)
                ' User 0, or no task, allows every step.
                Dim allowed As Boolean = userId = 0 OrElse task Is Nothing OrElse task.ID_User_Internal_Owner.GetValueOrDefault() = userId OrElse task.CreateUserId.GetValueOrDefault() = userId
                ' Statuses 1, 2 and 3 give NextStatusId 2, 3 and none.
                Return statuses.Select(Function(s, i) New TaskWorkflowExecutionDetails With {
                    .ID = s.ID, .WorkflowId = 0, .StatusId = s.ID, .StatusDescription = s.Description, .SortOrder = i + 1,
                    .NextStatusId = If(i + 1 < statuses.Count, statuses(i + 1).ID, CType(Nothing, Long?)),
                    .IsCurrent = task IsNot Nothing AndAlso task.ID_TM_Status.GetValueOrDefault() = s.ID, .IsAllowed = allowed}).ToList()
            End Using
        End Function

        ''' <summary>An asset of a schedule: inspected when its answers are in the schedule's execution.</summary>
        Private Shared Function AssetOf(ByVal db As BralaVex.BrareVio, ByVal asset As BralaVex.PI_Establishment, ByVal scheduleId As Integer, ByVal checklistId As Integer?, ByVal executionId As Long) As InspectionAssets
            ' The asset's result in the schedule's execution.
            Dim result = AssetResult(db, executionId, asset.ID)
            ' Status C when completed, P otherwise.
            Return New InspectionAssets With {.ID = asset.ID, .ScheduleId = scheduleId, .AssetId = asset.ID, .AssetCode = asset.AssetNumber, .AssetDescription = asset.NameofEstablishment,
                                              .ChecklistId = checklistId, .ChecklistExecutionId = If(executionId > 0, executionId, CType(Nothing, Long?)),
                                              .Status = If(result.IsCompleted, "C", "P"), .Result = result.Result}
        End Function

        ''' <summary>An asset's result in an execution: F when one of its answers is negative, else P; completed when it has answers.</summary>
        Private Shared Function AssetResult(ByVal db As BralaVex.BrareVio, ByVal executionId As Long, ByVal assetId As Long) As AssetExecutionInfo
            ' An answer type of False marks a negative answer.
            Dim answers = (From d In db.PI_ChecklistExecutionDetails Join an In db.PI_ChecklistConfigurations On d.ID_PI_ChecklistConfiguration Equals an.ID
                           Where d.ID_PI_ChecklistExecution = executionId AndAlso d.ID_PI_InspectionAssets = assetId
                           Select IsNegative = (an.PI_TblMastType.Type = False)).ToList()
            ' Completed when the asset has any answer.
            Dim completed = answers.Count > 0
            ' One negative answer is enough to give F.
            Dim result As String = If(Not completed, Nothing, If(answers.Any(Function(a) a), "F", "P"))
            ' errorCode -10010 when the asset is not answered.
            Return New AssetExecutionInfo With {.InspectionAssetId = assetId, .ChecklistExecutionId = If(executionId > 0, executionId, CType(Nothing, Long?)), .Result = result,
                                                .ResultDisplayText = If(result Is Nothing, Nothing, BaseBusiness.GetDBString("lbl_Result_" & result, result)),
                                                .IsCompleted = completed, .ErrorCode = If(completed, "0", "-10010")}
        End Function

        ''' <summary>
        ''' A schedule's figures: planned and actual times, the earlier inspections of its object, and for it and the
        ''' last earlier one, the technician, positive and negative answers and photos.
        ''' </summary>
        Private Shared Function InspectionStatisticsOf(ByVal scheduleId As Long) As InspectionStatistics
            Using db As New BralaVex.BrareVio()
                ' Nothing for an unknown schedule.
                Dim row = InspectionRows(db).FirstOrDefault(Function(a) a.ScheduleId = scheduleId)
                If row Is Nothing Then Return Nothing
                ' The latest execution of the schedule.
                Dim execution = db.PI_ChecklistExecutions.Where(Function(e) e.AgendamentorId_DormeVelAgendamentor = scheduleId).OrderByDescending(Function(e) e.ID).FirstOrDefault()
                ' Same object, strictly earlier date.
                Dim earlier = InspectionRows(db).Where(Function(a) a.ObjectId = row.ObjectId AndAlso a.ScheduleId <> row.ScheduleId AndAlso a.ScheduleDate < row.ScheduleDate).ToList()
                ' Max over an empty list gives Nothing.
                Dim statistics As New InspectionStatistics With {.ProjectName = row.ProjectCode, .ObjectName = row.ObjectName, .ChecklistName = row.Checklist,
                                                                 .PlannedStartDate = If(row.StartTime, If(row.ScheduleDate, Date.MinValue)),
                                                                 .PlannedDuration = ChecklistBasicBinding.Minutes(row.StartTime, row.EndTime),
                                                                 .TotalPreviousInspections = earlier.Count,
                                                                 .LastInspectionDate = earlier.Select(Function(a) a.ScheduleDate).Max()}
                If execution IsNot Nothing Then
                    ' A missing start becomes MinValue.
                    statistics.ActualStartDate = If(execution.StartDate, Date.MinValue)
                    statistics.ActualCompletedDate = execution.EndDate
                    statistics.ActualDuration = ChecklistBasicBinding.Minutes(execution.StartDate, execution.EndDate)
                End If
                ' Counts for the current schedule.
                statistics.CurrentInspectionStatistics = AnswerStatistics(db, row)
                Dim last = earlier.OrderByDescending(Function(a) a.ScheduleDate).FirstOrDefault()
                ' And for the last earlier schedule.
                If last IsNot Nothing Then statistics.LastInspectionStatistics = AnswerStatistics(db, last)
                Return statistics
            End Using
        End Function

        Private Shared Function AnswerStatistics(ByVal db As BralaVex.BrareVio, ByVal row As InspectionRow) As InspectionStatisticsInformation
            ' Every answer of the schedule's executions.
            Dim answers = (From d In db.PI_ChecklistExecutionDetails Join e In db.PI_ChecklistExecutions On d.ID_PI_ChecklistExecution Equals e.ID
                           Join an In db.PI_ChecklistConfigurations On d.ID_PI_ChecklistConfiguration Equals an.ID
                           Where e.AgendamentorId_DormeVelAgendamentor = row.ScheduleId
                           Select d.ID, Kind = an.PI_TblMastType.Type).ToList()
            ' Detail ids for the photo count.
            Dim detailIds = answers.Select(Function(a) a.ID).ToList()
            ' An empty Kind counts as neutral.
            Return New InspectionStatisticsInformation With {.Technician = row.TechnicoName,
                                                            .PositiveResultsCount = answers.Where(Function(a) a.Kind = True).Count(),
                                                            .NegativeResultsCount = answers.Where(Function(a) a.Kind = False).Count(),
                                                            .NeutralResultsCount = answers.Where(Function(a) Not a.Kind.HasValue).Count(),
                                                            .TotalPhotosCount = db.PI_CheckListExecutionImages.Count(Function(i) detailIds.Contains(i.ID_PI_ChecklistExecutionDetails))}
        End Function

        ''' <summary>
        ''' How long an inspection keeps an object valid: the client's object validity (its intervals, the first one
        ''' the default, of its interval type, reminded its remind days before), for a checklist that uses validity
        ''' dates; none when the client or the checklist does not.
        ''' </summary>
        Private Shared Function ValiditySettings(ByVal checklistId As Integer, ByVal inspectionResult As String) As List(Of ValidityDateSetting)
            Using db As New BralaVex.BrareVio()
                ' The setup's client.
                Dim clientId As Integer = SetupClientId()
                Dim client = db.DormeVelClientBasics.FirstOrDefault(Function(a) a.ClientID = clientId)
                ' The checklist's validity flag.
                Dim enabled = db.DormeVelMastserviceTypes.Where(Function(a) a.ServiceTypeId = checklistId).Select(Function(a) a.IsEnableValidityDate).FirstOrDefault()
                ' Either one being off gives none.
                If client Is Nothing OrElse Not client.EnableObjectValidity.GetValueOrDefault() OrElse Not enabled.GetValueOrDefault() Then Return New List(Of ValidityDateSetting)
                ' "3, 6;12" gives 3, 6 and 12; Val reads a leading number, and non-positive values
                ' are dropped.
                Dim intervals = If(client.ObjectValidityIntervals, "").Split(New Char() {","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries).
                    Select(Function(a) CInt(Val(a))).Where(Function(a) a > 0).ToList()
                ' Interval type M by default; the first interval has ID 1.
                Return intervals.Select(Function(interval, i) New ValidityDateSetting With {.ID = i + 1, .ChecklistId = checklistId, .InspectionResult = inspectionResult,
                                                                                           .IntervalType = If(client.ObjectValidityIntervalType.HasValue, client.ObjectValidityIntervalType.Value.ToString(), "M"),
                                                                                           .Interval = interval, .RemindDays = client.ValidityRemindDays}).ToList()
            End Using
        End Function

        ''' <summary>The client the installation is set up for (its setup row; 0 without one).</summary>
        Private Shared Function SetupClientId() As Integer
            ' 0 without a setup row.
            Return BLSetup.GetSetupData().Select(Function(a) a.dbClientID_DormeVelClientBasic).FirstOrDefault().GetValueOrDefault()
        End Function

        ''' <summary>The day interval days (D), weeks (W) or months (M, or any other type) after day.</summary>
        Private Shared Function NextOccurrence(ByVal day As Date, ByVal recurrenceType As String, ByVal interval As Integer) As Date
            ' The type is matched ignoring case.
            Select Case If(recurrenceType, "").ToUpperInvariant()
                Case "D" : Return day.AddDays(interval)
                Case "W" : Return day.AddDays(7 * interval)
                ' AddMonths clamps: the 31st plus one month falls on the last day of a shorter
                ' month, and later steps start from there.
                Case Else : Return day.AddMonths(interval)
            End Select
        End Function

#End Region

    End Class
End Namespace
