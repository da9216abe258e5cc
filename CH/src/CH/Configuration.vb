Imports IxteVex

Namespace CH
    ''' <summary>
    ''' The configuration lists of the web portal (CH.ServiceContract.IConfiguration), served at /CH/Configuration.svc:
    ''' each operation is the business method that does its work. The operations no business method does are in
    ''' Configuration.PopupsAndImports.vb.
    ''' </summary>
    Partial Public Class Configuration
        Implements CH.ServiceContract.IConfiguration

#Region "RequestType"
        ''' <summary>
        ''' Reads the full request-type list through the Shared BLRequestType.GetRequsetType; the
        ''' call goes through the type name, so no business object is created and nothing is kept
        ''' between requests.
        ''' </summary>
        Public Function GetRequestType() As List(Of BLRequestType) Implements CH.ServiceContract.IConfiguration.GetRequestType
            Return BLRequestType.GetRequsetType()
        End Function

        ''' <summary>
        ''' Calls the one-argument overload of the same Shared BLRequestType.GetRequestType name, so
        ''' a read by ID comes back in the same list shape as the full list above.
        ''' </summary>
        Public Function GetRequestTypeByID(pID As Long) As List(Of BLRequestType) Implements CH.ServiceContract.IConfiguration.GetRequestTypeByID
            Return BLRequestType.GetRequestType(pID)
        End Function

        ''' <summary>
        ''' messageKey is a ByRef parameter of the contract and is handed on unchanged, with no
        ''' message added here; the Long result is returned exactly as
        ''' BLRequestType.InsertRequestType gives it.
        ''' </summary>
        Public Function InsertRequestType(pData As BLRequestType, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.InsertRequestType
            Return BLRequestType.InsertRequestType(pData, messageKey)
        End Function

        ''' <summary>
        ''' Mirrors InsertRequestType: same entity type, same ByRef messageKey hand-off, and the
        ''' Long answer of BLRequestType.UpdateRequestType is passed back with no checks in this
        ''' layer.
        ''' </summary>
        Public Function UpdateRequestType(pData As BLRequestType, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.UpdateRequestType
            Return BLRequestType.UpdateRequestType(pData, messageKey)
        End Function

        ''' <summary>
        ''' All five paging arguments go on in the same order to BLRequestType.GetPagingRequstType;
        ''' recordCount is neither read nor set here, and filterCondition and Sorting travel as raw
        ''' text with nothing checked in this layer.
        ''' </summary>
        Public Function GetPagingRequestType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLRequestType) Implements CH.ServiceContract.IConfiguration.GetPagingRequestType
            Return BLRequestType.GetPagingRequstType(pageIndex, pageSize, recordCount, filterCondition, Sorting)
        End Function

        ''' <summary>
        ''' Deletion is keyed on the ID alone; the Long result comes straight from
        ''' BLRequestType.DeleteRequestType, and no existence check is made before the call.
        ''' </summary>
        Public Function DeleteRequestType(RequestTypeID As Long) As Long Implements CH.ServiceContract.IConfiguration.DeleteRequestType
            Return BLRequestType.DeleteRequestType(RequestTypeID)
        End Function
#End Region

#Region "Currency"
        ''' <summary>
        ''' Uses the parameterless overload of the Shared BLCurrency.GetCurrency; GetAllCurrencies
        ''' below reaches a different method through a new BLCurrency instance.
        ''' </summary>
        Public Function GetCurrency() As List(Of BLCurrency) Implements CH.ServiceContract.IConfiguration.GetCurrency
            Return BLCurrency.GetCurrency()
        End Function

        ''' <summary>
        ''' Same Shared method name as GetCurrency but the ID overload, so a single currency still
        ''' comes back as a list.
        ''' </summary>
        Public Function GetCurrencyByID(pID As Long) As List(Of BLCurrency) Implements CH.ServiceContract.IConfiguration.GetCurrencyByID
            Return BLCurrency.GetCurrency(pID)
        End Function

        ''' <summary>
        ''' Same pattern as the request-type insert: the entity and the ByRef messageKey go to
        ''' BLCurrency.InsertCurrency and its Long result is returned as is.
        ''' </summary>
        Public Function InsertCurrency(pData As BLCurrency, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.InsertCurrency
            Return BLCurrency.InsertCurrency(pData, messageKey)
        End Function

        ''' <summary>
        ''' Update counterpart of InsertCurrency, with the same messageKey hand-off and no work done
        ''' before or after the business call.
        ''' </summary>
        Public Function UpdateCurrency(pData As BLCurrency, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.UpdateCurrency
            Return BLCurrency.UpdateCurrency(pData, messageKey)
        End Function

        ''' <summary>
        ''' Paging with a sort string: pageIndex, pageSize, recordCount, filterCondition and Sorting
        ''' reach BLCurrency.GetPagingCurrency in that order, untouched.
        ''' </summary>
        Public Function GetPagingCurrency(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCurrency) Implements CH.ServiceContract.IConfiguration.GetPagingCurrency
            Return BLCurrency.GetPagingCurrency(pageIndex, pageSize, recordCount, filterCondition, Sorting)
        End Function

        ''' <summary>
        ''' Removes by CurrencyID through the Shared BLCurrency.DeleteCurrency and returns its Long
        ''' result.
        ''' </summary>
        Public Function DeleteCurrency(CurrencyID As Long) As Long Implements CH.ServiceContract.IConfiguration.DeleteCurrency
            Return BLCurrency.DeleteCurrency(CurrencyID)
        End Function

        ''' <summary>
        ''' Unlike the other currency reads, this one builds a fresh BLCurrency and calls its
        ''' instance method GetAllCurrencies; the instance lives only for this call.
        ''' </summary>
        Public Function GetAllCurrencies() As List(Of BLCurrency) Implements CH.ServiceContract.IConfiguration.GetAllCurrencies
            Return New BLCurrency().GetAllCurrencies()
        End Function
#End Region

#Region "EACReferenceValue"
        ''' <summary>
        ''' The contract takes a Long but the business method takes an Integer, so CInt narrows it
        ''' first; an ID above 2,147,483,647, such as 3,000,000,000, throws an OverflowException
        ''' before any data is read.
        ''' </summary>
        Public Function GetEACReferenceValue(pId As Long) As List(Of BLEACReferenceValue) Implements CH.ServiceContract.IConfiguration.GetEACReferenceValue
            Return New BLEACReferenceValue().GetEACReferenceValue(CInt(pId))
        End Function

        ''' <summary>
        ''' Each EAC reference-value operation builds its own BLEACReferenceValue for the one call;
        ''' here the entity and the ByRef messageKey go to InsertEACReferenceValue and its Long is
        ''' returned.
        ''' </summary>
        Public Function InsertEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.InsertEACReferenceValue
            Return New BLEACReferenceValue().InsertEACReferenceValue(pEntity, messageKey)
        End Function

        ''' <summary>
        ''' Same shape as the insert: a new BLEACReferenceValue runs UpdateEACReferenceValue with
        ''' the entity and messageKey.
        ''' </summary>
        Public Function UpdateEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.UpdateEACReferenceValue
            Return New BLEACReferenceValue().UpdateEACReferenceValue(pEntity, messageKey)
        End Function

        ''' <summary>
        ''' Two keys are passed: pId is narrowed with CInt, under the same overflow rule as
        ''' GetEACReferenceValue, while pEconomicActivityId stays a Long.
        ''' </summary>
        Public Function DeleteEACReferenceValue(pId As Long, pEconomicActivityId As Long) As Long Implements CH.ServiceContract.IConfiguration.DeleteEACReferenceValue
            Return New BLEACReferenceValue().DeleteEACReferenceValue(CInt(pId), pEconomicActivityId)
        End Function

        ''' <summary>
        ''' Paging here has no sort argument; the four values go on unchanged and recordCount is
        ''' only handed through.
        ''' </summary>
        Public Function GetPagingEACReferenceValue(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEACReferenceValue) Implements CH.ServiceContract.IConfiguration.GetPagingEACReferenceValue
            Return New BLEACReferenceValue().GetPagingEACReferenceValue(pageIndex, pageSize, recordCount, filterCondition)
        End Function

        ''' <summary>
        ''' Returns every EAC reference value through a new BLEACReferenceValue, with no paging or
        ''' filter.
        ''' </summary>
        Public Function GetAllEACReferenceValue() As List(Of BLEACReferenceValue) Implements CH.ServiceContract.IConfiguration.GetAllEACReferenceValue
            Return New BLEACReferenceValue().GetAllEACReferenceValue()
        End Function

        ''' <summary>
        ''' The contract name differs from the business name: searchText goes to GetFilterData on a
        ''' new BLEACReferenceValue, and the text is not trimmed or checked here.
        ''' </summary>
        Public Function GetAllFilterData(searchText As String) As List(Of BLEACReferenceValue) Implements CH.ServiceContract.IConfiguration.GetAllFilterData
            Return New BLEACReferenceValue().GetFilterData(searchText)
        End Function
#End Region

#Region "BLEcnomicActivities"
        ''' <summary>
        ''' Paging here is driven by startIndex instead of a page index; searchText, startIndex,
        ''' pageSize and the ByRef dataCount go on in that order to a new BLEcnomicActivities.
        ''' </summary>
        Public Function GetAllEcnomicActivities(searchText As String, startIndex As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEcnomicActivities) Implements CH.ServiceContract.IConfiguration.GetAllEcnomicActivities
            Return New BLEcnomicActivities().GetAllEcnomicActivities(searchText, startIndex, pageSize, dataCount)
        End Function

        ''' <summary>
        ''' The contract returns text, so the business result is converted with ToString; for a
        ''' numeric result such as 15 the caller receives "15".
        ''' </summary>
        Public Function InsertEcnomicActivities(entity As BLEcnomicActivities) As String Implements CH.ServiceContract.IConfiguration.InsertEcnomicActivities
            Return New BLEcnomicActivities().InsertEcnomicActivities(entity).ToString()
        End Function

        ''' <summary>
        ''' Same text conversion as InsertEcnomicActivities, applied to the result of
        ''' UpdateEcnomicActivities.
        ''' </summary>
        Public Function UpdateEcnomicActivities(entity As BLEcnomicActivities) As String Implements CH.ServiceContract.IConfiguration.UpdateEcnomicActivities
            Return New BLEcnomicActivities().UpdateEcnomicActivities(entity).ToString()
        End Function

        ''' <summary>
        ''' Single-record read that keeps the list shape; the Long ID is passed without narrowing.
        ''' </summary>
        Public Function GetEcnomicActivities(EcnomicActivitiesID As Long) As List(Of BLEcnomicActivities) Implements CH.ServiceContract.IConfiguration.GetEcnomicActivities
            Return New BLEcnomicActivities().GetEcnomicActivities(EcnomicActivitiesID)
        End Function

        ''' <summary>
        ''' The contract name and the business name are spelled differently; the call goes to
        ''' DeleteEconomicActivities, whose String result is returned without the ToString step the
        ''' insert and update use.
        ''' </summary>
        Public Function DeleteEcnomicActivities(economicActivitiesID As Long) As String Implements CH.ServiceContract.IConfiguration.DeleteEcnomicActivities
            Return New BLEcnomicActivities().DeleteEconomicActivities(economicActivitiesID)
        End Function

        ''' <summary>
        ''' Duplicate check on the code; ecnomicActivityId is passed with it, and the Integer answer
        ''' comes straight from the business method, which alone decides what its values mean.
        ''' </summary>
        Public Function CheckDuplicationForEcnomicActivitiesCode(Code As String, ecnomicActivityId As Long) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForEcnomicActivitiesCode
            Return New BLEcnomicActivities().CheckDuplicationForEcnomicActivitiesCode(Code, ecnomicActivityId)
        End Function

        ''' <summary>
        ''' Same check as the code variant but on Description; both checks take the activity ID as
        ''' their second argument.
        ''' </summary>
        Public Function CheckDuplicationForEcnomicActivities(Description As String, ecnomicActivityId As Long) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForEcnomicActivities
            Return New BLEcnomicActivities().CheckDuplicationForEcnomicActivities(Description, ecnomicActivityId)
        End Function

        ''' <summary>
        ''' Five-argument paging with Sorting, routed to GetPagingEconomicActivities on a new
        ''' BLEcnomicActivities; this and GetAllEcnomicActivities are two separate paging paths over
        ''' the same business class.
        ''' </summary>
        Public Function GetPagingEconomicActivities(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEcnomicActivities) Implements CH.ServiceContract.IConfiguration.GetPagingEconomicActivities
            Return New BLEcnomicActivities().GetPagingEconomicActivities(pageIndex, pageSize, recordCount, filterCondition, Sorting)
        End Function
#End Region

#Region "RiskFactor"
        ''' <summary>
        ''' Risk-factor operations call Shared methods on BLRiskFactor through the type name, so no
        ''' instance is made.
        ''' </summary>
        Public Function GetAllRiskFactor() As List(Of BLRiskFactor) Implements CH.ServiceContract.IConfiguration.GetAllRiskFactor
            Return BLRiskFactor.GetAllRiskFactor()
        End Function

        ''' <summary>
        ''' The contract name says scale value, but the call is BLRiskFactor.GetAllRiskFactorScale,
        ''' and the scale rows come back typed as BLRiskFactor.
        ''' </summary>
        Public Function GetAllRiskScaleValue(RiskFactorId As Integer) As List(Of BLRiskFactor) Implements CH.ServiceContract.IConfiguration.GetAllRiskScaleValue
            Return BLRiskFactor.GetAllRiskFactorScale(RiskFactorId)
        End Function

        ''' <summary>
        ''' The factor and its scale list are sent together in one call, so the business method
        ''' receives both at once; the Long it returns is passed back.
        ''' </summary>
        Public Function InsertRiskFactor(pEntity As BLRiskFactor, Riskscale As List(Of BLRiskFactor)) As Long Implements CH.ServiceContract.IConfiguration.InsertRiskFactor
            Return BLRiskFactor.InsertRiskFactor(pEntity, Riskscale)
        End Function

        ''' <summary>
        ''' Besides the entity and scale list, p_EditRiskfactCode sits in the middle position, the
        ''' order BLRiskFactor.UpdateRiskFactor takes it in.
        ''' </summary>
        Public Function UpdateRiskFactor(pEntity As BLRiskFactor, p_EditRiskfactCode As Integer, Riskscale As List(Of BLRiskFactor)) As Long Implements CH.ServiceContract.IConfiguration.UpdateRiskFactor
            Return BLRiskFactor.UpdateRiskFactor(pEntity, p_EditRiskfactCode, Riskscale)
        End Function

        ''' <summary>
        ''' Checks a code and a description in one call and returns the business method's Long
        ''' unchanged.
        ''' </summary>
        Public Function CheckDuplicationRisk(pCode As Integer, pDescription As String) As Long Implements CH.ServiceContract.IConfiguration.CheckDuplicationRisk
            Return BLRiskFactor.CheckDuplicationRisk(pCode, pDescription)
        End Function

        ''' <summary>
        ''' Risk factors are deleted by Integer code, not by a Long ID as in the regions above.
        ''' </summary>
        Public Function DeleteRisk(pCode As Integer) As Long Implements CH.ServiceContract.IConfiguration.DeleteRisk
            Return BLRiskFactor.DeleteRisk(pCode)
        End Function

        ''' <summary>
        ''' Reads by the same Integer code that DeleteRisk uses and returns the list from
        ''' BLRiskFactor.GetRiskFactor.
        ''' </summary>
        Public Function GetRiskFactor(pCode As Integer) As List(Of BLRiskFactor) Implements CH.ServiceContract.IConfiguration.GetRiskFactor
            Return BLRiskFactor.GetRiskFactor(pCode)
        End Function

        ''' <summary>
        ''' Four-argument paging without a sort string; recordCount is only handed through.
        ''' </summary>
        Public Function GetPagingRiskFactor(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRiskFactor) Implements CH.ServiceContract.IConfiguration.GetPagingRiskFactor
            Return BLRiskFactor.GetPagingRiskFactor(pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "Equipment Type"
        ''' <summary>
        ''' One operation serves both save and update; which one happens is decided inside
        ''' SaveORUpdateEquipmentType, and its Integer result is returned.
        ''' </summary>
        Public Function SaveORUpdateEquipmentType(data As BLEquipmentType) As Integer Implements CH.ServiceContract.IConfiguration.SaveORUpdateEquipmentType
            Return New BLEquipmentType().SaveORUpdateEquipmentType(data)
        End Function

        ''' <summary>
        ''' Returns a single BLEquipmentType object rather than a list, unlike the ID reads of the
        ''' earlier regions.
        ''' </summary>
        Public Function GetEquipmentTypeById(equipmentTypeId As Integer) As BLEquipmentType Implements CH.ServiceContract.IConfiguration.GetEquipmentTypeById
            Return New BLEquipmentType().GetEquipmentTypeById(equipmentTypeId)
        End Function

        ''' <summary>
        ''' Full equipment-type list from a new BLEquipmentType, with no filter or paging.
        ''' </summary>
        Public Function GetEquipmentsType() As List(Of BLEquipmentType) Implements CH.ServiceContract.IConfiguration.GetEquipmentsType
            Return New BLEquipmentType().GetEquipmentsType()
        End Function

        ''' <summary>
        ''' The business method is named DeleteEquipment but is called on BLEquipmentType, so this
        ''' removes an equipment type; the equipment delete further down runs a method of the same
        ''' name on BLEquipment.
        ''' </summary>
        Public Function DeleteEquipmentType(EquipmentTypeId As Long) As String Implements CH.ServiceContract.IConfiguration.DeleteEquipmentType
            Return New BLEquipmentType().DeleteEquipment(EquipmentTypeId)
        End Function

        ''' <summary>
        ''' Duplicate check by code and current ID, routed to CheckDuplicationForEquipment on
        ''' BLEquipmentType.
        ''' </summary>
        Public Function CheckDuplicationForEquipmentType(code As String, equipmentTypeId As Integer) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForEquipmentType
            Return New BLEquipmentType().CheckDuplicationForEquipment(code, equipmentTypeId)
        End Function

        ''' <summary>
        ''' Routed to GetPagingEquipment on BLEquipmentType; the equipment list of the next region
        ''' uses a method of the same name on BLEquipment.
        ''' </summary>
        Public Function GetPagingEquipmentType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipmentType) Implements CH.ServiceContract.IConfiguration.GetPagingEquipmentType
            Return New BLEquipmentType().GetPagingEquipment(pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "Equipment "
        ''' <summary>
        ''' Same save-or-update shape as the equipment type, on BLEquipment, returning its Integer.
        ''' </summary>
        Public Function SaveORUpdateEquipment(data As BLEquipment) As Integer Implements CH.ServiceContract.IConfiguration.SaveORUpdateEquipment
            Return New BLEquipment().SaveORUpdateEquipment(data)
        End Function

        ''' <summary>
        ''' History records have their own business class; a new BLEquipmentHistory saves or updates
        ''' the record and returns its Integer.
        ''' </summary>
        Public Function SaveORUpdateEquipmentHistory(data As BLEquipmentHistory) As Integer Implements CH.ServiceContract.IConfiguration.SaveORUpdateEquipmentHistory
            Return New BLEquipmentHistory().SaveORUpdateEquipmentHistory(data)
        End Function

        ''' <summary>
        ''' Single BLEquipment object by Integer ID.
        ''' </summary>
        Public Function GetEquipmentById(equipmentId As Integer) As BLEquipment Implements CH.ServiceContract.IConfiguration.GetEquipmentById
            Return New BLEquipment().GetEquipmentById(equipmentId)
        End Function

        ''' <summary>
        ''' Full equipment list from a new BLEquipment.
        ''' </summary>
        Public Function GetEquipments() As List(Of BLEquipment) Implements CH.ServiceContract.IConfiguration.GetEquipments
            Return New BLEquipment().GetEquipments()
        End Function

        ''' <summary>
        ''' Calls DeleteEquipment on BLEquipmentHistory, so the ID given here is handled by the
        ''' history class, not by BLEquipment.
        ''' </summary>
        Public Function DeleteEquipmentHistory(EquipmentId As Long) As String Implements CH.ServiceContract.IConfiguration.DeleteEquipmentHistory
            Return New BLEquipmentHistory().DeleteEquipment(EquipmentId)
        End Function

        ''' <summary>
        ''' The equipment delete itself, on BLEquipment; it does not call DeleteEquipmentHistory, so
        ''' the two deletes are separate operations for the client.
        ''' </summary>
        Public Function DeleteEquipment(EquipmentId As Long) As String Implements CH.ServiceContract.IConfiguration.DeleteEquipment
            Return New BLEquipment().DeleteEquipment(EquipmentId)
        End Function

        ''' <summary>
        ''' Four-argument paging on BLEquipment, passed on unchanged.
        ''' </summary>
        Public Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipment) Implements CH.ServiceContract.IConfiguration.GetPagingEquipment
            Return New BLEquipment().GetPagingEquipment(pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "PassCutoffConfiguration"
        ''' <summary>
        ''' Pass-cutoff operations are Shared on BLPassCutoffConfiguration; this one lists the
        ''' configurations for the product ID given.
        ''' </summary>
        Public Function GetAllPassCutoffConfiguration(id_product As Long) As List(Of BLPassCutoffConfiguration) Implements CH.ServiceContract.IConfiguration.GetAllPassCutoffConfiguration
            Return BLPassCutoffConfiguration.GetAllPassCutoffConfiguration(id_product)
        End Function

        ''' <summary>
        ''' Two ByRef values, messageKey and fieldKey, are handed on together and neither is set
        ''' here; the Long result is returned unchanged.
        ''' </summary>
        Public Function InsertPassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements CH.ServiceContract.IConfiguration.InsertPassCutoffConfiguration
            Return BLPassCutoffConfiguration.InsertPassCutoffConfiguration(pEntity, messageKey, fieldKey)
        End Function

        ''' <summary>
        ''' Update counterpart with the same two ByRef keys, passed in the same order.
        ''' </summary>
        Public Function UpdatePassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements CH.ServiceContract.IConfiguration.UpdatePassCutoffConfiguration
            Return BLPassCutoffConfiguration.UpdatePassCutoffConfiguration(pEntity, messageKey, fieldKey)
        End Function

        ''' <summary>
        ''' Read by ID, returned in list shape.
        ''' </summary>
        Public Function GetPassCutoffConfiguration(pID As Long) As List(Of BLPassCutoffConfiguration) Implements CH.ServiceContract.IConfiguration.GetPassCutoffConfiguration
            Return BLPassCutoffConfiguration.GetPassCutoffConfiguration(pID)
        End Function

        ''' <summary>
        ''' This delete returns the business method's text, while the request-type and currency
        ''' deletes return a Long.
        ''' </summary>
        Public Function DeletePassCutoffConfiguration(pId As Long) As String Implements CH.ServiceContract.IConfiguration.DeletePassCutoffConfiguration
            Return BLPassCutoffConfiguration.DeletePassCutoffConfiguration(pId)
        End Function

        ''' <summary>
        ''' Filters by description text, passed without trimming.
        ''' </summary>
        Public Function FilterPassCutoffConfiguration(pDescription As String) As List(Of BLPassCutoffConfiguration) Implements CH.ServiceContract.IConfiguration.FilterPassCutoffConfiguration
            Return BLPassCutoffConfiguration.FilterPassCutoffConfiguration(pDescription)
        End Function

        ''' <summary>
        ''' This paging takes a userid in front of the usual four arguments and passes all five in
        ''' that order.
        ''' </summary>
        Public Function GetPagingPassCutoffConfiguration(userid As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration) Implements CH.ServiceContract.IConfiguration.GetPagingPassCutoffConfiguration
            Return BLPassCutoffConfiguration.GetPagingPassCutoffConfiguration(userid, pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "Natureza"
        ''' <summary>
        ''' Natureza operations each build a new BLNatureza; this one returns every record.
        ''' </summary>
        Public Function GetAllNaturezas() As List(Of BLNatureza) Implements CH.ServiceContract.IConfiguration.GetAllNaturezas
            Return New BLNatureza().GetAllNaturezas()
        End Function

        ''' <summary>
        ''' Save-or-update in one call, with the Long result returned as is.
        ''' </summary>
        Public Function SaveORUpdateNatureza(blnatureza As BLNatureza) As Long Implements CH.ServiceContract.IConfiguration.SaveORUpdateNatureza
            Return New BLNatureza().SaveORUpdateNatureza(blnatureza)
        End Function

        ''' <summary>
        ''' Single BLNatureza by Integer ID, though DeleteNatureza below takes a Long.
        ''' </summary>
        Public Function GetNaturezaById(naturezaId As Integer) As BLNatureza Implements CH.ServiceContract.IConfiguration.GetNaturezaById
            Return New BLNatureza().GetNaturezaById(naturezaId)
        End Function

        ''' <summary>
        ''' Delete by Long ID, returning the business method's text.
        ''' </summary>
        Public Function DeleteNatureza(naturezaId As Long) As String Implements CH.ServiceContract.IConfiguration.DeleteNatureza
            Return New BLNatureza().DeleteNatureza(naturezaId)
        End Function

        ''' <summary>
        ''' Duplicate check on description together with the current ID.
        ''' </summary>
        Public Function CheckDuplicationForNatureza(description As String, naturezaId As Integer) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForNatureza
            Return New BLNatureza().CheckDuplicationForNatureza(description, naturezaId)
        End Function

        ''' <summary>
        ''' The contract name is singular and the business name GetPagingNaturezas plural; the four
        ''' arguments go on unchanged.
        ''' </summary>
        Public Function GetPagingNatureza(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLNatureza) Implements CH.ServiceContract.IConfiguration.GetPagingNatureza
            Return New BLNatureza().GetPagingNaturezas(pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "Asset Number"
        ''' <summary>
        ''' The region is named for asset numbers, yet the rows are BLEstablishment items from the
        ''' Shared GetPagingAssetNumberPopUp.
        ''' </summary>
        Public Function GetPagingAssetNumber(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment) Implements CH.ServiceContract.IConfiguration.GetPagingAssetNumber
            Return BLEstablishment.GetPagingAssetNumberPopUp(pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "Postal Code"
        ''' <summary>
        ''' Five-argument paging with Sorting through the Shared BLPostalCode method.
        ''' </summary>
        Public Function GetPagingPostalCode(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPostalCode) Implements CH.ServiceContract.IConfiguration.GetPagingPostalCode
            Return BLPostalCode.GetPagingPostalCode(pageIndex, pageSize, recordCount, filterCondition, Sorting)
        End Function

        ''' <summary>
        ''' Popup variant without Sorting; a separate Shared method from the paging above.
        ''' </summary>
        Public Function GetPagingPostalCodePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPostalCode) Implements CH.ServiceContract.IConfiguration.GetPagingPostalCodePopup
            Return BLPostalCode.GetPagingPostalCodePopup(pageIndex, pageSize, recordCount, filterCondition)
        End Function

        ''' <summary>
        ''' Countries come from a new BLCountry and sit in this region next to the postal codes.
        ''' </summary>
        Public Function GetAllCountrys() As List(Of BLCountry) Implements CH.ServiceContract.IConfiguration.GetAllCountrys
            Return New BLCountry().GetAllCountrys()
        End Function

        ''' <summary>
        ''' Shared delete on BLPostalCode, returning its text.
        ''' </summary>
        Public Function DeletesPostalCode(ParamId As Long) As String Implements CH.ServiceContract.IConfiguration.DeletesPostalCode
            Return BLPostalCode.DeletesPostalCode(ParamId)
        End Function

        ''' <summary>
        ''' Read by Integer ID through an instance, while the delete above is Shared, so postal code
        ''' calls mix both styles.
        ''' </summary>
        Public Function GetPostalCodeById(ParamID As Integer) As BLPostalCode Implements CH.ServiceContract.IConfiguration.GetPostalCodeById
            Return New BLPostalCode().GetPostalCodeById(ParamID)
        End Function

        ''' <summary>
        ''' Three values go to the Shared duplicate check: the code, the locality and the current
        ''' ID; the Integer answer is returned unchanged.
        ''' </summary>
        Public Function CheckDuplicationForPostalCodeCode(Code As String, locality As String, ID As Integer) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForPostalCodeCode
            Return BLPostalCode.CheckDuplicationForPostalCodeCode(Code, locality, ID)
        End Function

        ''' <summary>
        ''' Insert through a new BLPostalCode, returning its Long.
        ''' </summary>
        Public Function InsertPostalCode(ParamPostalcode As BLPostalCode) As Long Implements CH.ServiceContract.IConfiguration.InsertPostalCode
            Return New BLPostalCode().InsertPostalCode(ParamPostalcode)
        End Function

        ''' <summary>
        ''' Update counterpart with the same shape.
        ''' </summary>
        Public Function UpdatePostalCode(ParamPostalcode As BLPostalCode) As Long Implements CH.ServiceContract.IConfiguration.UpdatePostalCode
            Return New BLPostalCode().UpdatePostalCode(ParamPostalcode)
        End Function

        ''' <summary>
        ''' ID_Country is a nullable Integer and is passed on as is, so Nothing reaches the business
        ''' method without a default being filled in here.
        ''' </summary>
        Public Function GetAllPostalCodeByCountryId(ID_Country As Integer?) As List(Of BLPostalCode) Implements CH.ServiceContract.IConfiguration.GetAllPostalCodeByCountryId
            Return New BLPostalCode().GetAllPostalCodeByCountryId(ID_Country)
        End Function

        ''' <summary>
        ''' Looks up by the postal code text and returns one BLPostalCode.
        ''' </summary>
        Public Function GetPostalCodeIDbyPostalCode(PostalCode As String) As BLPostalCode Implements CH.ServiceContract.IConfiguration.GetPostalCodeIDbyPostalCode
            Return New BLPostalCode().GetPostalCodeIDbyPostalCode(PostalCode)
        End Function
#End Region

#Region "Postal Code For Ipad"
        ''' <summary>
        ''' searchText, existingRecordCount, pageSize and the ByRef dataCount go to
        ''' GetAllDDPostalCode, and the rows come back as PostalcodeIpad rather than BLPostalCode.
        ''' </summary>
        Public Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad) Implements CH.ServiceContract.IConfiguration.GetAllPostalCode
            Return New BLPostalCode().GetAllDDPostalCode(searchText, existingRecordCount, pageSize, dataCount)
        End Function
#End Region

#Region "EntityType"
        ''' <summary>
        ''' Entity-type operations are Shared on BLEntityType; this returns the full list.
        ''' </summary>
        Public Function GetAllEntityTypes() As List(Of BLEntityType) Implements CH.ServiceContract.IConfiguration.GetAllEntityTypes
            Return BLEntityType.GetAllEntityTypes()
        End Function

        ''' <summary>
        ''' A separate Shared read from GetAllEntityTypes; both take no arguments.
        ''' </summary>
        Public Function GetEntityTypesInfo() As List(Of BLEntityType) Implements CH.ServiceContract.IConfiguration.GetEntityTypesInfo
            Return BLEntityType.GetEntityTypesInfo()
        End Function

        ''' <summary>
        ''' Selects by the single-character entity type code rather than by ID.
        ''' </summary>
        Public Function GetByEntityTypes(pEntityType As Char) As List(Of BLEntityType) Implements CH.ServiceContract.IConfiguration.GetByEntityTypes
            Return BLEntityType.GetByEntityTypes(pEntityType)
        End Function

        ''' <summary>
        ''' Two ByRef keys are handed through, and the business result is converted with ToString
        ''' because the contract returns text; a result of 7 reaches the caller as "7".
        ''' </summary>
        Public Function InsertEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String Implements CH.ServiceContract.IConfiguration.InsertEntityTypes
            Return BLEntityType.InsertEntityTypes(pEntityType, messageKey, fieldKey).ToString()
        End Function

        ''' <summary>
        ''' Same conversion and key hand-off as InsertEntityTypes.
        ''' </summary>
        Public Function UpdateEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String Implements CH.ServiceContract.IConfiguration.UpdateEntityTypes
            Return BLEntityType.UpdateEntityTypes(pEntityType, messageKey, fieldKey).ToString()
        End Function

        ''' <summary>
        ''' Read by Long ID, in list shape.
        ''' </summary>
        Public Function GetEntityTypes(pEntityTypeId As Long) As List(Of BLEntityType) Implements CH.ServiceContract.IConfiguration.GetEntityTypes
            Return BLEntityType.GetEntityTypes(pEntityTypeId)
        End Function

        ''' <summary>
        ''' Delete by Long ID with a text result.
        ''' </summary>
        Public Function DeletesEntityTypes(pEntityTypeId As Long) As String Implements CH.ServiceContract.IConfiguration.DeletesEntityTypes
            Return BLEntityType.DeletesEntityTypes(pEntityTypeId)
        End Function

        ''' <summary>
        ''' Filter by description text, passed as given.
        ''' </summary>
        Public Function FilterEntityType(description As String) As List(Of BLEntityType) Implements CH.ServiceContract.IConfiguration.FilterEntityType
            Return BLEntityType.FilterEntityType(description)
        End Function

        ''' <summary>
        ''' Duplicate check on the description, with ID as the current record.
        ''' </summary>
        Public Function CheckDuplicationForEntityTypeDescription(Description As String, ID As Integer) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForEntityTypeDescription
            Return BLEntityType.CheckDuplicationForEntityTypeDescription(Description, ID)
        End Function

        ''' <summary>
        ''' Duplicate check on the one-character type code, with the same current-ID argument as the
        ''' description check.
        ''' </summary>
        Public Function CheckDuplicationForEntityType(EntityType As Char, ID As Integer) As Integer Implements CH.ServiceContract.IConfiguration.CheckDuplicationForEntityType
            Return BLEntityType.CheckDuplicationForEntityType(EntityType, ID)
        End Function

        ''' <summary>
        ''' Five-argument paging with Sorting.
        ''' </summary>
        Public Function GetPagingEntityTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEntityType) Implements CH.ServiceContract.IConfiguration.GetPagingEntityTypes
            Return BLEntityType.GetPagingEntityTypes(pageIndex, pageSize, recordCount, filterCondition, Sorting)
        End Function
#End Region

#Region "Document Number Management"
        ''' <summary>
        ''' Document-number operations build a new BLDocNoManager per call; here the entity and the
        ''' ByRef messageKey go to SaveDocNoManager and its Long is returned.
        ''' </summary>
        Public Function SaveDocNoManager(pDocNoManager As BLDocNoManager, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.SaveDocNoManager
            Return New BLDocNoManager().SaveDocNoManager(pDocNoManager, messageKey)
        End Function

        ''' <summary>
        ''' Single BLDocNoManager by Long ID.
        ''' </summary>
        Public Function GetDocNoManager(pDocNoManagerID As Long) As BLDocNoManager Implements CH.ServiceContract.IConfiguration.GetDocNoManager
            Return New BLDocNoManager().GetDocNoManager(pDocNoManagerID)
        End Function

        ''' <summary>
        ''' Returns a Boolean from the business method, the only delete here with that return type.
        ''' </summary>
        Public Function DeleteDocNoManager(pDocNoManager As Long) As Boolean Implements CH.ServiceContract.IConfiguration.DeleteDocNoManager
            Return New BLDocNoManager().DeleteDocNoManager(pDocNoManager)
        End Function

        ''' <summary>
        ''' Paging without any filter or sort argument; only the page values and the ByRef
        ''' recordCount go on.
        ''' </summary>
        Public Function GetPagingDocumentNumberManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLDocNoManager) Implements CH.ServiceContract.IConfiguration.GetPagingDocumentNumberManagement
            Return New BLDocNoManager().GetPagingDocumentNumberManagement(pageIndex, pageSize, recordCount)
        End Function

        ''' <summary>
        ''' The document types come back as plain strings, not as business objects.
        ''' </summary>
        Public Function GetAllDocumentTypes() As List(Of String) Implements CH.ServiceContract.IConfiguration.GetAllDocumentTypes
            Return New BLDocNoManager().GetAllDocumentTypes()
        End Function

        ' The dates and the product pick the numbering rule of the year (GetDocumentNoBasedOnYear).
        Public Function GetDocumentNo(DocType As String, EmployeeId As Long, InspectionCreateddate As DateTime, Inspectionscheduledate As DateTime, productId As Integer) As String Implements CH.ServiceContract.IConfiguration.GetDocumentNo
            Return New BLDocNoManager().GetDocumentNoBasedOnYear(DocType, EmployeeId, InspectionCreateddate, Inspectionscheduledate, productId)
        End Function

        ''' <summary>
        ''' A Shared call on BLDocNoManager keyed by document type alone, unlike the instance calls
        ''' around it.
        ''' </summary>
        Public Function GetDocumentNoExist(DocType As String) As Boolean Implements CH.ServiceContract.IConfiguration.GetDocumentNoExist
            Return BLDocNoManager.GetDocumentNoExist(DocType)
        End Function
#End Region

#Region "PrintTemplate - Title"
        ''' <summary>
        ''' Title templates build a new BLTitle per call; the entity and ByRef messageKey go to
        ''' SaveTitle.
        ''' </summary>
        Public Function SaveTitle(entity As BLTitle, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.SaveTitle
            Return New BLTitle().SaveTitle(entity, messageKey)
        End Function

        ''' <summary>
        ''' Single BLTitle by Long ID.
        ''' </summary>
        Public Function GetTitle(p_TitleId As Long) As BLTitle Implements CH.ServiceContract.IConfiguration.GetTitle
            Return New BLTitle().GetTitle(p_TitleId)
        End Function

        ''' <summary>
        ''' Delete with a Long result from DeleteTitle.
        ''' </summary>
        Public Function DeleteTitle(p_TitleId As Long) As Long Implements CH.ServiceContract.IConfiguration.DeleteTitle
            Return New BLTitle().DeleteTitle(p_TitleId)
        End Function

        ''' <summary>
        ''' The parameter is spelled filterContition; it is passed in the filter position, as in the
        ''' other paging methods.
        ''' </summary>
        Public Function GetTitlePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLTitle) Implements CH.ServiceContract.IConfiguration.GetTitlePagingData
            Return New BLTitle().GetTitlePagingData(pageIndex, pageSize, recordCount, filterContition)
        End Function
#End Region

#Region "PrintTemplate - ParseText"
        ''' <summary>
        ''' The contract name SaveParse maps to SaveParseText on a new BLParseText, with the ByRef
        ''' messageKey.
        ''' </summary>
        Public Function SaveParse(entity As BLParseText, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.SaveParse
            Return New BLParseText().SaveParseText(entity, messageKey)
        End Function

        ''' <summary>
        ''' The parameter is named p_TitleId but is the key passed to GetParseText.
        ''' </summary>
        Public Function GetParse(p_TitleId As Long) As BLParseText Implements CH.ServiceContract.IConfiguration.GetParse
            Return New BLParseText().GetParseText(p_TitleId)
        End Function

        ''' <summary>
        ''' Delete through DeleteParse, keyed by the same p_TitleId-named value.
        ''' </summary>
        Public Function DeleteParse(p_TitleId As Long) As Long Implements CH.ServiceContract.IConfiguration.DeleteParse
            Return New BLParseText().DeleteParse(p_TitleId)
        End Function

        ''' <summary>
        ''' Paging for parse texts, with the same argument shape as GetTitlePagingData.
        ''' </summary>
        Public Function GetParsePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLParseText) Implements CH.ServiceContract.IConfiguration.GetParsePagingData
            Return New BLParseText().GetParsePagingData(pageIndex, pageSize, recordCount, filterContition)
        End Function

        ''' <summary>
        ''' Passes an ID and a placeholder text to GetMaxSortNo and returns its Long.
        ''' </summary>
        Public Function GetMaxSortNo(Id As Long, PlaceHolderText As String) As Long Implements CH.ServiceContract.IConfiguration.GetMaxSortNo
            Return New BLParseText().GetMaxSortNo(Id, PlaceHolderText)
        End Function
#End Region

#Region "ParseTextStyle"
        ''' <summary>
        ''' Save through a new BLParseTextStyle with the ByRef messageKey.
        ''' </summary>
        Public Function SaveParseTextStyle(entity As BLParseTextStyle, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.SaveParseTextStyle
            Return New BLParseTextStyle().SaveParseTextStyle(entity, messageKey)
        End Function

        ' The check is on the phrase and inspection type pair (parsestyleId is not part of it).
        Public Function IsExisParseStyle(parsestyleId As Integer, PraseTableId As Integer, InspectionTypeId As Integer) As Boolean Implements CH.ServiceContract.IConfiguration.IsExisParseStyle
            Return New BLParseTextStyle().IsExisParseStyle(PraseTableId, InspectionTypeId)
        End Function

        Public Function GetDataByParseTableId(ParseTextId As Integer) As List(Of BLParseTextStyle) Implements CH.ServiceContract.IConfiguration.GetDataByParseTableId
            ' Styles are listed by the parse-text ID.
            Return New BLParseTextStyle().GetDataByParseTableId(ParseTextId)
        End Function

        Public Function GetParseTableStyleById(p_ParseStyleId As Long) As BLParseTextStyle Implements CH.ServiceContract.IConfiguration.GetParseTableStyleById
            ' Single style by Long ID.
            Return New BLParseTextStyle().GetParseTableStyleById(p_ParseStyleId)
        End Function

        Public Function DeleteParseStyleByid(p_ParseStyleId As Long) As Long Implements CH.ServiceContract.IConfiguration.DeleteParseStyleByid
            ' The contract name DeleteParseStyleByid maps to DeleteParseTableStyle.
            Return New BLParseTextStyle().DeleteParseTableStyle(p_ParseStyleId)
        End Function
#End Region

#Region "BLEmailTemplate"
        Public Function GetallEmailTemplate() As List(Of BLEmailTemplate) Implements CH.ServiceContract.IConfiguration.GetallEmailTemplate
            ' Full email template list from a new BLEmailTemplate, with no filter or paging.
            Return New BLEmailTemplate().GetAllEmailTemplate()
        End Function

        Public Function GetEmailTypeID(code As String) As String Implements CH.ServiceContract.IConfiguration.GetEmailTypeID
            ' The business result is converted with ToString so the contract can return text.
            Return New BLEmailTemplate().GetEmailTypeID(code).ToString()
        End Function

        Public Function GetPagingEmailTemplate(technicianID As Long, Pageno As Integer, PageSize As Integer, ByRef PageCount As Integer, filter As String, IsStatic As Boolean) As List(Of BLEmailTemplate) Implements CH.ServiceContract.IConfiguration.GetPagingEmailTemplate
            ' Six arguments in order: technician ID, page number, page size, the ByRef PageCount,
            ' filter and IsStatic.
            Return New BLEmailTemplate().GetPagingEmailTemplate(technicianID, Pageno, PageSize, PageCount, filter, IsStatic)
        End Function

        Public Function GetEmailTemplateById(templateId As Integer) As BLEmailTemplate Implements CH.ServiceContract.IConfiguration.GetEmailTemplateById
            ' Single template by Integer ID.
            Return New BLEmailTemplate().GetEmailTemplateById(templateId)
        End Function

        Public Function DeleteEmailTemplateById(templateId As Integer) As String Implements CH.ServiceContract.IConfiguration.DeleteEmailTemplateById
            ' The contract name DeleteEmailTemplateById maps to DeleteEmailTemplate.
            Return New BLEmailTemplate().DeleteEmailTemplate(templateId)
        End Function

        Public Function UpdateEmailTemplateById(templateId As BLEmailTemplate) As Long Implements CH.ServiceContract.IConfiguration.UpdateEmailTemplateById
            ' Though the parameter is named templateId, it is a whole BLEmailTemplate handed to
            ' Update_EmailTemplate.
            Return New BLEmailTemplate().Update_EmailTemplate(templateId)
        End Function

        Public Function CheckDuplicationEmailTemplate(TempateId As Integer, Description As String, productId As Integer?, checkListId As Integer?) As Boolean Implements CH.ServiceContract.IConfiguration.CheckDuplicationEmailTemplate
            ' productId and checkListId are nullable and passed as is, so a Nothing stays Nothing.
            Return New BLEmailTemplate().CheckDuplicationEmailTemplate(TempateId, Description, productId, checkListId)
        End Function
#End Region

#Region "BLGasType"
        Public Function SaveGasType(entity As BLGasType, ByRef messageKey As String) As Long Implements CH.ServiceContract.IConfiguration.SaveGasType
            ' Gas types build a new BLGasType per call; saving passes the ByRef messageKey.
            Return New BLGasType().SaveGasType(entity, messageKey)
        End Function

        Public Function GetGasType(GasTypeId As Long) As BLGasType Implements CH.ServiceContract.IConfiguration.GetGasType
            ' Single BLGasType by Long ID.
            Return New BLGasType().GetGasType(GasTypeId)
        End Function

        Public Function GetPagingGasType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLGasType) Implements CH.ServiceContract.IConfiguration.GetPagingGasType
            ' Five-argument paging with Sorting.
            Return New BLGasType().GetPagingGasType(pageIndex, pageSize, recordCount, filterCondition, Sorting)
        End Function

        Public Function DeleteGasType(GasTypeId As Long) As String Implements CH.ServiceContract.IConfiguration.DeleteGasType
            ' Delete with a text result.
            Return New BLGasType().DeleteGasType(GasTypeId)
        End Function
#End Region

#Region "BLInvoiceReport"
        ' The invoice addresses (establishments) of the invoice entity; the entity was already picked for the product.
        Public Function GetInvoiceObjectPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport) Implements CH.ServiceContract.IConfiguration.GetInvoiceObjectPopup
            ' productId is not forwarded; the call reuses BLInvoiceReport.GetObject, the method
            ' the GetObject operation below also uses, with 0 in its EntityTypeID position.
            Return New BLInvoiceReport().GetObject(pageIndex, pageSize, recordCount, filterCondition, 0, entityId)
        End Function

        Public Function GetInvoiceEntityPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, endityId As Long) As List(Of BLInvoiceReport) Implements CH.ServiceContract.IConfiguration.GetInvoiceEntityPopup
            ' Unlike the object popup, both productId and the entity ID (spelled endityId) are
            ' passed on.
            Return New BLInvoiceReport().GetInvoiceEntityPopup(pageIndex, pageSize, recordCount, filterCondition, productId, endityId)
        End Function
#End Region

#Region "BLCommon"
        Public Function GetEntityTypeByID(EntityTypeID As Long) As String Implements CH.ServiceContract.IConfiguration.GetEntityTypeByID
            ' The region is BLCommon, yet the call goes to BLInvoiceReport; it returns text for
            ' the type ID.
            Return New BLInvoiceReport().GetEntityTypeByID(EntityTypeID)
        End Function

        Public Function GetEntityByEntityTypeID(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport) Implements CH.ServiceContract.IConfiguration.GetEntityByEntityTypeID
            ' Lists entities of a type, paged; both the type ID and EntityID go on.
            Return New BLInvoiceReport().GetEntityByEntityTypeID(pageIndex, pageSize, recordCount, filterCondition, EntityTypeID, EntityID)
        End Function

        Public Function GetObject(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport) Implements CH.ServiceContract.IConfiguration.GetObject
            ' Paging over objects by entity type and entity; GetInvoiceObjectPopup reaches this
            ' same business method.
            Return New BLInvoiceReport().GetObject(pageIndex, pageSize, recordCount, filterCondition, EntityTypeID, EntityID)
        End Function

        Public Function GetCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLInvoiceReport) Implements CH.ServiceContract.IConfiguration.GetCounty
            ' Paged county list, also from BLInvoiceReport.
            Return New BLInvoiceReport().GetCounty(pageIndex, pageSize, recordCount, filterCondition)
        End Function
#End Region

#Region "List GetReport"
        Public Function GetReport() As List(Of PIList) Implements CH.ServiceContract.IConfiguration.GetReport
            ' The contract name GetReport maps to GetReportList; the items are PIList.
            Return New BLInvoiceReport().GetReportList()
        End Function
#End Region

    End Class
End Namespace
