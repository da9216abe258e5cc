' Declares the WCF service contract for configuration data. Its operations read, page, insert,
' update, delete and duplicate-check the BL* record types, and it adds lookups for popups,
' document numbering, print templates and quarterly objective imports. The interface holds no
' state: an implementing class and a WCF host supply the behaviour, and each client call is an
' independent request. Most paging operations share one shape. A page position and size go in, the
' page comes back as the returned list, and a count comes back through a ByRef argument in the
' same reply. Several save operations also return message or field keys through ByRef arguments.
Imports System.ServiceModel
Imports IxteVex

Namespace CH.ServiceContract
''' <summary>
''' No Name or Namespace is set, so the contract takes the interface name and the WCF default
''' namespace. Renaming the interface therefore changes the contract that clients bind to.
''' </summary>
<ServiceContract()>
Public Interface IConfiguration

#Region "RequestType"

    ''' <summary>
    ''' Only members marked OperationContract become callable service operations, and the attribute
    ''' is also what puts each method into the published metadata.
    ''' </summary>
    <OperationContract()> _
    Function GetRequestType() As List(Of BLRequestType)

    ''' <summary>
    ''' Looks up a record by ID but still returns a list, so callers must read the entry out of the
    ''' list themselves.
    ''' </summary>
    <OperationContract()> _
    Function GetRequestTypeByID(pID As Long) As List(Of BLRequestType)

    ''' <summary>
    ''' ByRef arguments in a WCF operation travel both ways. The caller's messageKey is sent with
    ''' the request, and whatever value the service leaves in it comes back in the reply next to the
    ''' Long result.
    ''' </summary>
    <OperationContract()> _
    Function InsertRequestType(pData As BLRequestType, ByRef messageKey As String) As Long

    <OperationContract()> _
   Function UpdateRequestType(pData As BLRequestType, ByRef messageKey As String) As Long

    ''' <summary>
    ''' This is the paging shape used across the contract. pageIndex and pageSize choose the slice,
    ''' filterCondition and Sorting are plain strings handed to the implementation, and recordCount
    ''' is ByRef so the count arrives in the same reply as the page.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingRequestType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLRequestType)

    <OperationContract()> _
    Function DeleteRequestType(RequestTypeID As Long) As Long

#End Region

#Region "Currency"

    <OperationContract()> _
    Function GetCurrency() As List(Of BLCurrency)

    <OperationContract()> _
    Function GetCurrencyByID(pID As Long) As List(Of BLCurrency)

    <OperationContract()> _
    Function InsertCurrency(pData As BLCurrency, ByRef messageKey As String) As Long

    <OperationContract()> _
   Function UpdateCurrency(pData As BLCurrency, ByRef messageKey As String) As Long

    <OperationContract()> _
    Function GetPagingCurrency(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCurrency)

    <OperationContract()> _
    Function DeleteCurrency(CurrencyID As Long) As Long

    ''' <summary>
    ''' Takes no arguments and returns the same type as GetCurrency, so any difference between the
    ''' two lies in the implementation.
    ''' </summary>
    <OperationContract()> _
    Function GetAllCurrencies() As List(Of BLCurrency)
#End Region

#Region "EACReferenceValue"
    <OperationContract()> _
    Function GetEACReferenceValue(pId As Long) As List(Of BLEACReferenceValue)

    <OperationContract()> _
    Function InsertEACReferenceValue(ByVal pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long

    <OperationContract()> _
    Function UpdateEACReferenceValue(ByVal pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long

    ''' <summary>
    ''' Delete takes the economic activity ID as well as the record ID, so callers need both values
    ''' to remove a reference value.
    ''' </summary>
    <OperationContract()> _
    Function DeleteEACReferenceValue(ByVal pId As Long, pEconomicActivityId As Long) As Long

    ''' <summary>
    ''' Unlike GetPagingRequestType, this paging call has no Sorting argument, so the page order
    ''' cannot be chosen through the contract.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingEACReferenceValue(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEACReferenceValue)

    <OperationContract()> _
    Function GetAllEACReferenceValue() As List(Of BLEACReferenceValue)

    ''' <summary>
    ''' Searches by free text and returns the whole matching list, with no paging arguments and no
    ''' count.
    ''' </summary>
    <OperationContract()> _
    Function GetAllFilterData(ByVal searchText As String) As List(Of BLEACReferenceValue)
#End Region

#Region "BLEcnomicActivities"
    ''' <summary>
    ''' The position argument here is named startIndex, while GetPagingEconomicActivities at the end
    ''' of this region takes pageIndex. The two should not be assumed to mean the same unit. The
    ''' count comes back through ByRef dataCount.
    ''' </summary>
    <OperationContract()> _
    Function GetAllEcnomicActivities(searchText As String, startIndex As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEcnomicActivities)

    ''' <summary>
    ''' Insert and update return a String here instead of the Long plus ByRef messageKey used in the
    ''' regions above, so clients read any outcome from the returned text.
    ''' </summary>
    <OperationContract()> _
    Function InsertEcnomicActivities(entity As BLEcnomicActivities) As String

    <OperationContract()> _
    Function UpdateEcnomicActivities(entity As BLEcnomicActivities) As String

    <OperationContract()> _
    Function GetEcnomicActivities(EcnomicActivitiesID As Long) As List(Of BLEcnomicActivities)

    <OperationContract()> _
    Function DeleteEcnomicActivities(economicActivitiesID As Long) As String

    ''' <summary>
    ''' Code and description are checked by separate calls. Each call takes the activity's own ID
    ''' next to the value being tested and returns an Integer.
    ''' </summary>
    <OperationContract()> _
    Function CheckDuplicationForEcnomicActivitiesCode(Code As String, ecnomicActivityId As Long) As Integer

    <OperationContract()> _
    Function CheckDuplicationForEcnomicActivities(Description As String, ecnomicActivityId As Long) As Integer

    <OperationContract()> _
    Function GetPagingEconomicActivities(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEcnomicActivities)
#End Region

#Region "RiskFactor"
    <OperationContract()> _
    Function GetAllRiskFactor() As List(Of BLRiskFactor)

    ''' <summary>
    ''' Scale values come back as BLRiskFactor items, the same type as the factors themselves,
    ''' selected by an Integer RiskFactorId.
    ''' </summary>
    <OperationContract()> _
    Function GetAllRiskScaleValue(RiskFactorId As Integer) As List(Of BLRiskFactor)

    ''' <summary>
    ''' The factor and its scale rows go in as the entity plus a List of BLRiskFactor, so both reach
    ''' the service in a single request message.
    ''' </summary>
    <OperationContract()> _
    Function InsertRiskFactor(ByVal pEntity As BLRiskFactor, ByVal Riskscale As List(Of BLRiskFactor)) As Long

    ''' <summary>
    ''' Update passes p_EditRiskfactCode separately from the entity, together with the replacement
    ''' scale list.
    ''' </summary>
    <OperationContract()> _
    Function UpdateRiskFactor(ByVal pEntity As BLRiskFactor, p_EditRiskfactCode As Integer, ByVal Riskscale As List(Of BLRiskFactor)) As Long

    ''' <summary>
    ''' Checks the Integer code and the description together in one call and returns a Long.
    ''' </summary>
    <OperationContract()> _
    Function CheckDuplicationRisk(pCode As Integer, pDescription As String) As Long

    <OperationContract()> _
    Function DeleteRisk(pCode As Integer) As Long

    <OperationContract()> _
    Function GetRiskFactor(ByVal pCode As Integer) As List(Of BLRiskFactor)

    <OperationContract()> _
    Function GetPagingRiskFactor(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRiskFactor)
#End Region

#Region "Equipment Type"
    ''' <summary>
    ''' A single operation covers both save and update. The implementation decides which path to
    ''' take from the BLEquipmentType it receives, and returns an Integer.
    ''' </summary>
    <OperationContract()> _
    Function SaveORUpdateEquipmentType(data As BLEquipmentType) As Integer

    ''' <summary>
    ''' Returns a single BLEquipmentType rather than a list, unlike the by-ID lookups in the
    ''' RequestType and Currency regions.
    ''' </summary>
    <OperationContract()> _
    Function GetEquipmentTypeById(equipmentTypeId As Integer) As BLEquipmentType

    <OperationContract()> _
    Function GetEquipmentsType() As List(Of BLEquipmentType)

    <OperationContract()> _
    Function DeleteEquipmentType(EquipmentTypeId As Long) As String

    <OperationContract()> _
    Function CheckDuplicationForEquipmentType(code As String, equipmentTypeId As Integer) As Integer

    <OperationContract()> _
    Function GetPagingEquipmentType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipmentType)
#End Region

#Region "Equipment "
    <OperationContract()> _
    Function SaveORUpdateEquipment(data As BLEquipment) As Integer

    ''' <summary>
    ''' History records are saved through their own operation with a BLEquipmentHistory, kept apart
    ''' from SaveORUpdateEquipment.
    ''' </summary>
    <OperationContract()> _
    Function SaveORUpdateEquipmentHistory(data As BLEquipmentHistory) As Integer

    <OperationContract()> _
    Function GetEquipmentById(equipmentId As Integer) As BLEquipment

    <OperationContract()> _
    Function GetEquipments() As List(Of BLEquipment)

    ''' <summary>
    ''' Takes an equipment ID, the same key name and type as DeleteEquipment below.
    ''' </summary>
    <OperationContract()> _
    Function DeleteEquipmentHistory(EquipmentId As Long) As String

    <OperationContract()> _
    Function DeleteEquipment(EquipmentId As Long) As String

    <OperationContract()> _
    Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipment)
#End Region

#Region "PassCutoffConfiguration"
    <OperationContract()> _
    Function GetAllPassCutoffConfiguration(id_product As Long) As List(Of BLPassCutoffConfiguration)

    ''' <summary>
    ''' Insert and update each carry two ByRef keys, messageKey and fieldKey. Both are sent with the
    ''' request and returned with the reply, alongside the Long result.
    ''' </summary>
    <OperationContract()> _
    Function InsertPassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String,
                                 ByRef fieldKey As String) As Long

    <OperationContract()> _
    Function UpdatePassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String,
                                 ByRef fieldKey As String) As Long


    <OperationContract()> _
    Function GetPassCutoffConfiguration(pID As Long) As List(Of BLPassCutoffConfiguration)

    <OperationContract()> _
    Function DeletePassCutoffConfiguration(pId As Long) As String

    <OperationContract()> _
    Function FilterPassCutoffConfiguration(pDescription As String) As List(Of BLPassCutoffConfiguration)

    ''' <summary>
    ''' Takes userid ahead of the usual page arguments and has no Sorting argument.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingPassCutoffConfiguration(userid As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration)

#End Region


#Region "Natureza"

    <OperationContract()> _
    Function GetAllNaturezas() As List(Of BLNatureza)

    ''' <summary>
    ''' A single operation covers insert and update and returns a Long.
    ''' </summary>
    <OperationContract()> _
    Function SaveORUpdateNatureza(blnatureza As BLNatureza) As Long

    <OperationContract()> _
    Function GetNaturezaById(naturezaId As Integer) As BLNatureza

    <OperationContract()> _
    Function DeleteNatureza(naturezaId As Long) As String


    ''' <summary>
    ''' Takes the description together with the record's own Integer ID and returns an Integer.
    ''' </summary>
    <OperationContract()> _
    Function CheckDuplicationForNatureza(description As String, naturezaId As Integer) As Integer

    <OperationContract()> _
    Function GetPagingNatureza(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLNatureza)


#End Region

#Region "Asset Number"
    ''' <summary>
    ''' Asset number paging returns BLEstablishment items rather than a type of its own.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingAssetNumber(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment)
#End Region

#Region "Postal Code"

    <OperationContract()> _
    Function GetPagingPostalCode(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPostalCode)

    ''' <summary>
    ''' The popup variant of postal code paging has no Sorting argument.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingPostalCodePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPostalCode)

    <OperationContract()> _
    Function GetAllCountrys() As List(Of BLCountry)

    ''' <summary>
    ''' This method and the five after it carry no OperationContract attribute, so WCF leaves them
    ''' out of the service contract and its metadata. Remote clients cannot call them; only code
    ''' that holds an IConfiguration reference directly can. Any implementing class must still
    ''' provide them.
    ''' </summary>
    Function DeletesPostalCode(ParamId As Long) As String

    Function GetPostalCodeById(ParamID As Integer) As BLPostalCode

    ''' <summary>
    ''' The duplication check takes both the code and the locality, together with the record's ID.
    ''' </summary>
    Function CheckDuplicationForPostalCodeCode(Code As String, locality As String, ID As Integer) As Integer

    Function InsertPostalCode(ParamPostalcode As BLPostalCode) As Long

    Function UpdatePostalCode(ParamPostalcode As BLPostalCode) As Long

    ''' <summary>
    ''' ID_Country is Integer?, so callers may pass Nothing.
    ''' </summary>
    Function GetAllPostalCodeByCountryId(ID_Country As Integer?) As List(Of BLPostalCode)

    ''' <summary>
    ''' Looks up by postal code text and returns a single BLPostalCode, not a list.
    ''' </summary>
    <OperationContract()> _
    Function GetPostalCodeIDbyPostalCode(PostalCode As String) As BLPostalCode
#End Region

#Region "Postal Code For Ipad"

    ''' <summary>
    ''' Takes existingRecordCount as its position argument instead of a page index, returns
    ''' PostalcodeIpad items, and reports a count through ByRef dataCount.
    ''' </summary>
    <OperationContract()> _
    Function GetAllPostalCode(searchText As String, existingRecordCount As Int32, pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)

#End Region

#Region "EntityType"

    <OperationContract()> _
    Function GetAllEntityTypes() As List(Of BLEntityType)

    <OperationContract()> _
    Function GetEntityTypesInfo() As List(Of BLEntityType)

    ''' <summary>
    ''' Selects entity types by a single Char value rather than by ID.
    ''' </summary>
    <OperationContract()> _
     Function GetByEntityTypes(pEntityType As Char) As List(Of BLEntityType)

    ''' <summary>
    ''' Returns a String, and messageKey and fieldKey also come back ByRef in the reply.
    ''' </summary>
    <OperationContract()> _
    Function InsertEntityTypes(pEntityType As BLEntityType,
                           ByRef messageKey As String,
                           ByRef fieldKey As String) As String

    <OperationContract()> _
   Function UpdateEntityTypes(pEntityType As BLEntityType,
                           ByRef messageKey As String,
                           ByRef fieldKey As String) As String


    <OperationContract()> _
    Function GetEntityTypes(pEntityTypeId As Long) As List(Of BLEntityType)

    <OperationContract()> _
    Function DeletesEntityTypes(ByVal pEntityTypeId As Long) As String
    <OperationContract()> _
         Function FilterEntityType(ByVal description As String) As List(Of BLEntityType)
    <OperationContract()> _
    Function CheckDuplicationForEntityTypeDescription(Description As String, ID As Integer) As Integer
    ''' <summary>
    ''' Checks the Char entity type value for duplicates, while the call above checks the
    ''' description. Each takes the record's ID.
    ''' </summary>
    <OperationContract()> _
    Function CheckDuplicationForEntityType(EntityType As Char, ID As Integer) As Integer
    <OperationContract()> _
    Function GetPagingEntityTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEntityType)

#End Region

#Region "Document Number Management"
    ''' <summary>
    ''' One save operation covers document number managers and returns a Long with a ByRef
    ''' messageKey.
    ''' </summary>
    <OperationContract()> _
    Function SaveDocNoManager(pDocNoManager As BLDocNoManager, ByRef messageKey As String) As Long

    <OperationContract()> _
    Function GetDocNoManager(pDocNoManagerID As Long) As BLDocNoManager

    <OperationContract()> _
    Function DeleteDocNoManager(pDocNoManager As Long) As Boolean

    ''' <summary>
    ''' This paging call takes no filter or sorting argument, only the page position, size and ByRef
    ''' count.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingDocumentNumberManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLDocNoManager)

    <OperationContract()> _
    Function GetAllDocumentTypes() As List(Of String)

    ''' <summary>
    ''' Returns the document number as a String for the given document type, employee, the two
    ''' inspection dates and the product.
    ''' </summary>
    <OperationContract()> _
    Function GetDocumentNo(DocType As String, EmployeeId As Long, InspectionCreateddate As DateTime, Inspectionscheduledate As DateTime, productId As Integer) As String

    <OperationContract()> _
    Function GetDocumentNoExist(DocType As String) As Boolean

#End Region

#Region "PrintTemplate - Title"
    <OperationContract()> _
    Function SaveTitle(entity As BLTitle, ByRef messageKey As String) As Long

    <OperationContract()> _
    Function GetTitle(p_TitleId As Long) As BLTitle

    <OperationContract()> _
    Function DeleteTitle(p_TitleId As Long) As Long

    ''' <summary>
    ''' The filter argument is spelled filterContition here and in the ParseText paging call. WCF
    ''' uses parameter names as element names in the message, so renaming it changes the wire
    ''' contract.
    ''' </summary>
    <OperationContract()> _
    Function GetTitlePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLTitle)

#End Region

#Region "PrintTemplate - ParseText"
    <OperationContract()> _
    Function SaveParse(entity As BLParseText, ByRef messageKey As String) As Long

    ''' <summary>
    ''' GetParse and DeleteParse take an argument named p_TitleId, the same name the Title region
    ''' uses.
    ''' </summary>
    <OperationContract()> _
    Function GetParse(p_TitleId As Long) As BLParseText

    <OperationContract()> _
    Function DeleteParse(p_TitleId As Long) As Long

    <OperationContract()> _
    Function GetParsePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLParseText)
#End Region

#Region "PrintTemplate - GetMaxSortNo"
    <OperationContract()> _
    Function GetMaxSortNo(Id As Long, PlaceHolderText As String) As Long

#End Region


#Region "ParseTextStyle"
    <OperationContract()> _
    Function SaveParseTextStyle(entity As BLParseTextStyle, ByRef messageKey As String) As Long

    ''' <summary>
    ''' Returns a Boolean for a combination of parse style, parse table and inspection type IDs.
    ''' </summary>
    <OperationContract()> _
    Function IsExisParseStyle(parsestyleId As Integer, PraseTableId As Integer, InspectionTypeId As Integer) As Boolean

    <OperationContract()> _
    Function GetDataByParseTableId(ParseTextId As Integer) As List(Of BLParseTextStyle)

    <OperationContract()> _
    Function GetParseTableStyleById(p_ParseStyleId As Long) As BLParseTextStyle

    <OperationContract()> _
    Function DeleteParseStyleByid(p_ParseStyleId As Long) As Long


#End Region

#Region "BLEmailTemplate"
    <OperationContract()> _
    Function GetallEmailTemplate() As List(Of BLEmailTemplate)

    <OperationContract()> _
    Function GetEmailTypeID(code As String) As String

    ''' <summary>
    ''' Paging here uses Pageno, PageSize and a ByRef PageCount, and also takes technicianID and an
    ''' IsStatic flag.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingEmailTemplate(technicianID As Long, Pageno As Integer, PageSize As Integer, ByRef PageCount As Integer, filter As String, IsStatic As Boolean) As List(Of BLEmailTemplate)

    <OperationContract()> _
    Function GetEmailTemplateById(templateId As Integer) As BLEmailTemplate

    <OperationContract()> _
    Function DeleteEmailTemplateById(templateId As Integer) As String

    ''' <summary>
    ''' Receives a whole BLEmailTemplate through the argument named templateId.
    ''' </summary>
    <OperationContract()> _
    Function UpdateEmailTemplateById(templateId As BLEmailTemplate) As Long

    ''' <summary>
    ''' productId and checkListId are Integer?, so callers may pass Nothing for either.
    ''' </summary>
    <OperationContract()> _
    Function CheckDuplicationEmailTemplate(TempateId As Integer, Description As String, productId As Integer?, checkListId As Integer?) As Boolean
#End Region

#Region "BLGasType"
    <OperationContract()> _
    Function SaveGasType(entity As BLGasType, ByRef messageKey As String) As Long

    <OperationContract()> _
    Function GetGasType(GasTypeId As Long) As BLGasType

    <OperationContract()> _
    Function GetPagingGasType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLGasType)

    <OperationContract()> _
    Function DeleteGasType(GasTypeId As Long) As String

#End Region

#Region "BLInvoiceReport"

    <OperationContract()> _
    Function GetInvoiceObjectPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport)

    ''' <summary>
    ''' Both invoice popups page with productId and an entity ID. This one names that argument
    ''' endityId, and the name is part of the message.
    ''' </summary>
    <OperationContract()> _
    Function GetInvoiceEntityPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, endityId As Long) As List(Of BLInvoiceReport)

#End Region

#Region "BLCommon"

    ''' <summary>
    ''' EntityType is passed as a String here, whereas the EntityType region uses Char.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingEntityPopup(EntityType As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEntity)

    <OperationContract()> _
    Function GetEntityTypeByID(EntityTypeID As Long) As String

    <OperationContract()> _
    Function GetEntityByEntityTypeID(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport)

    <OperationContract()> _
    Function GetObject(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport)

    <OperationContract()> _
    Function GetCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLInvoiceReport)
#End Region


#Region "List GetReport"

    <OperationContract()> _
    Function GetReport() As List(Of PIList)

#End Region

#Region "Quarterly Objective Import / Export"
    ''' <summary>
    ''' ImportFromDate and ImportToDate are plain DateTime, not nullable, so every caller must
    ''' supply both bounds.
    ''' </summary>
    <OperationContract()> _
   Function GetQuarterlyObjectiveImportByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of PI.Entity.QuarterlyObjectiveImport)
    <OperationContract()> _
    Function GetQuarterlyObjectiveImportDetailsByPaging(ID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of PI.Entity.QuarterlyObjectiveImportDetails)
    ''' <summary>
    ''' WCF rejects a contract in which two operations share a name. This overload therefore gets
    ''' its own wire name through Name, and clients call it as
    ''' GetQuarterlyObjectiveImportDetailsByPagingForUser, while the paging overload above keeps the
    ''' method name.
    ''' </summary>
    <OperationContract(Name:="GetQuarterlyObjectiveImportDetailsByPagingForUser")> _
    Function GetQuarterlyObjectiveImportDetailsByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, UserID As Integer, ID As Long) As Boolean
    <OperationContract()> _
    Function DoRollBack(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, importId As Integer) As Boolean
#End Region

#Region "BLAssociatedEntities"

    <OperationContract()> _
    Function GetEntityPopupData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Integer, entityType As String) As List(Of BLAssociatedEntities)

    ''' <summary>
    ''' Pages the objects of one entity, given as an Integer entityId ahead of the page arguments.
    ''' </summary>
    <OperationContract()> _
    Function GetPagingObjectPopup(entityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLAssociatedEntities)
#End Region

End Interface
End Namespace
