' Moves service-type records between the business class BLServiceTypes and the data entity
' DormeVelMastserviceType, with DLServiceType doing the storage work. To read, the code fetches
' every record, keeps the public ones and copies their fields into new business objects. To insert
' or update, it copies business fields into a fresh data entity and returns whatever the data
' layer returns. A last helper picks a PI service type id out of a list already in memory. Every
' method is Shared and no state is kept between calls.
Imports BralaVex
Partial Public Class BLServiceTypes
    Inherits BaseBusiness
    ''' <summary>
    ''' Builds one business object for each stored service type whose IS_Public flag equals True.
    ''' </summary>
    Public Shared Function GetPublicServiceTypes() As List(Of BLServiceTypes)
        Dim serviceTypes = DLServiceType.GetAllServiceTypes().Where(Function(a) a.IS_Public = True)
        ' Only the fields listed here are filled. Others, such as dbIsPublic, dbIsAllowClone,
        ' dbDistributorSignature, dbBPMDefinitionId and the created and modified fields, keep
        ' their defaults in the result. dbisChecked always starts False, and a missing IsTemplate
        ' value becomes False.
        Return serviceTypes.Select(Function(a) New BLServiceTypes With {
                                       .dbServiceTypeId = a.ServiceTypeId,
                                       .dbServiceType = a.ServiceType,
                                       .dbCarga = a.Carga,
                                       .dbServiceLevel = a.ServiceLevel,
                                       .dbExcelMacroPath = a.ExcelMacroPath,
                                       .dbPIServiceTypeId = a.PIServiceTypeId,
                                       .dbIsCompanyHistory = a.IsCompanyHistory,
                                       .dbIsParametersRequired = a.IsParametersRequired,
                                       .dbCriticalCombinationForResult = a.CriticalCombinationForResult,
                                       .dbisChecked = False,
                                       .dbIsAdminAccess = a.IsAdminAccess,
                                       .dbActive = a.Active,
                                       .dbIs_SystemResponse = a.Is_SystemResponse,
                                       .dbcloneInspection = a.CloneInspection,
                                       .dbscoreCalculation = a.ScoreCalculation,
                                       .dbWeightage = a.Weightage,
                                       .dbScoreCalculationType = a.ScoreCalculationType,
                                       .dbMaximumScore = a.MaximumScore,
                                       .dbShowScore = a.ShowScore,
                                       .dbShowResult = a.ShowResult,
                                       .dbCriticalCombinationLevel = a.CriticalCombinationLevel,
                                       .dbIsTemplate = a.IsTemplate.GetValueOrDefault(False),
                                       .dbParentId = a.ParentId,
                                       .dbIsAllowExecution = a.IsAllowExecution,
                                       .dbIsShowAlternateExe = a.IsShowAlternateExe}).ToList()
    End Function
    ''' <summary>
    ''' Passes the data layer's maximum service id straight through to the caller.
    ''' </summary>
    Public Shared Function GetMaxServiceId() As Long
        Return DLServiceType.GetMaxServiceId()
    End Function
    ''' <summary>
    ''' Copies the caller's business object into a new data entity field by field. It then inserts
    ''' the entity and returns the Long that DLServiceType.InsertServiceTypes gives back. Only
    ''' creation audit fields are copied here, not modification ones.
    ''' </summary>
    Public Shared Function InsertServiceTypes(entity As BLServiceTypes) As Long
        Dim serv As New DormeVelMastserviceType
        serv.ServiceTypeId = entity.dbServiceTypeId

        ' The PI service type link is set only for positive ids. For 0 or a negative value, the
        ' entity's PIServiceTypeId keeps whatever value a new DormeVelMastserviceType has.
        If entity.dbPIServiceTypeId > 0 Then
            serv.PIServiceTypeId = entity.dbPIServiceTypeId
        End If
        serv.ServiceType = entity.dbServiceType
        serv.IsAllowClone = entity.dbIsAllowClone
        serv.ServiceLevel = entity.dbServiceLevel
        serv.Carga = entity.dbCarga
        serv.ExcelMacroPath = entity.dbExcelMacroPath
        serv.IsCompanyHistory = entity.dbIsCompanyHistory
        serv.IsParametersRequired = entity.dbIsParametersRequired
        serv.Active = entity.dbActive
        serv.IsAdminAccess = entity.dbIsAdminAccess
        serv.IS_Public = entity.dbIsPublic
        serv.Is_SystemResponse = entity.dbIs_SystemResponse
        serv.CriticalCombinationForResult = entity.dbCriticalCombinationForResult
        serv.NoCriticalQuestionsNotApproved = entity.dbNoCriticalQuestionsNotApproved
        serv.NonCriticalNCCount = entity.dbNonCriticalNCCount
        serv.CriticalCombinationLevel = entity.dbCriticalCombinationLevel
        serv.CloneInspection = entity.dbcloneInspection
        serv.Weightage = entity.dbWeightage
        serv.ScoreCalculation = entity.dbscoreCalculation
        serv.ScoreCalculationType = entity.dbScoreCalculationType
        serv.MaximumScore = entity.dbMaximumScore
        serv.ShowResult = entity.dbShowResult
        serv.ShowScore = entity.dbShowScore
        serv.DistributorSignature = entity.dbDistributorSignature
        serv.CreatedUserId = entity.dbCreatedUserId
        serv.CreatedDate = entity.dbCreatedDate
        serv.IsTemplate = entity.dbIsTemplate
        serv.ParentId = entity.dbParentId
        serv.IsEnableValidityDate = entity.dbIsEnableValidityDate
        ' A BPM definition id of 0 is replaced with Nothing on the caller's own object before it
        ' is copied. Where the property is nullable, a zero therefore reaches the data layer as no
        ' link rather than as id 0.
        If entity.dbBPMDefinitionId = 0 Then
            entity.dbBPMDefinitionId = Nothing
        End If
        serv.ID_PI_BPMDefinition = entity.dbBPMDefinitionId
        serv.IsAllowExecution = entity.dbIsAllowExecution
        serv.IsShowAlternateExe = entity.dbIsShowAlternateExe
        Return DLServiceType.InsertServiceTypes(serv)
    End Function
    ''' <summary>
    ''' Builds the same kind of entity as the insert path, with three differences. PIServiceTypeId
    ''' is copied as is, including 0. dbBPMDefinitionId gets no zero-to-Nothing step. ModifiedDate
    ''' and ModifiedUserId are set instead of the creation fields.
    ''' </summary>
    Public Shared Function UpdateServiceTypes(entity As BLServiceTypes) As Long
        Dim serv As New DormeVelMastserviceType() With {
                                    .ServiceTypeId = entity.dbServiceTypeId,
                                    .ServiceType = entity.dbServiceType,
                                    .ServiceLevel = entity.dbServiceLevel,
                                    .Carga = entity.dbCarga,
                                    .IsAllowClone = entity.dbIsAllowClone,
                                    .IsCompanyHistory = entity.dbIsCompanyHistory,
                                    .ExcelMacroPath = entity.dbExcelMacroPath,
                                    .IsParametersRequired = entity.dbIsParametersRequired,
                                    .PIServiceTypeId = entity.dbPIServiceTypeId,
                                    .Active = entity.dbActive,
                                    .IsAdminAccess = entity.dbIsAdminAccess,
                                    .IS_Public = entity.dbIsPublic,
                                    .CriticalCombinationForResult = entity.dbCriticalCombinationForResult,
                                    .Is_SystemResponse = entity.dbIs_SystemResponse,
                                    .NoCriticalQuestionsNotApproved = entity.dbNoCriticalQuestionsNotApproved,
                                    .NonCriticalNCCount = entity.dbNonCriticalNCCount,
                                    .CriticalCombinationLevel = entity.dbCriticalCombinationLevel,
                                    .CloneInspection = entity.dbcloneInspection,
                                    .Weightage = entity.dbWeightage,
                                    .ScoreCalculation = entity.dbscoreCalculation,
                                    .ScoreCalculationType = entity.dbScoreCalculationType,
                                    .MaximumScore = entity.dbMaximumScore,
                                    .ShowResult = entity.dbShowResult,
                                    .ShowScore = entity.dbShowScore,
                                    .DistributorSignature = entity.dbDistributorSignature,
                                    .ModifiedDate = entity.dbModifiedDate,
                                    .ModifiedUserId = entity.dbModifiedUserId,
                                    .IsTemplate = entity.dbIsTemplate,
                                    .ParentId = entity.dbParentId,
                                    .IsEnableValidityDate = entity.dbIsEnableValidityDate,
                                    .ID_PI_BPMDefinition = entity.dbBPMDefinitionId,
                                    .IsAllowExecution = entity.dbIsAllowExecution,
                                    .IsShowAlternateExe = entity.dbIsShowAlternateExe
                                    }
        ' The Long from the data layer's update is returned unchanged.
        Return DLServiceType.UpdateServiceTypes(serv)
    End Function
    ''' <summary>
    ''' Fetches the records that GetPI_ServiceTypeWithUncheckedValueId returns for the given PI id,
    ''' widened to Long. It hands them to UpdatePIServiceTypes and returns that call's result.
    ''' </summary>
    Public Shared Function UpdateServices_PIServiceTypeId(entity As Generic.List(Of BLServiceTypes), PIservicetypeID As Integer) As Long
        Dim amsId As Long
        Dim itemsToLoop As New List(Of DormeVelMastserviceType)
        itemsToLoop = DLServiceType.GetPI_ServiceTypeWithUncheckedValueId(CLng(PIservicetypeID)).ToList()

        ' The Select returns each fetched record as is, so UpdatePIServiceTypes gets a new list
        ' holding the same entity objects.
        amsId = DLServiceType.UpdatePIServiceTypes(itemsToLoop.Select(Function(GUI)

                                                                          Return GUI
                                                                      End Function).ToList())


        Return amsId
    End Function


    ''' <summary>
    ''' Finds the first item in the in-memory list whose dbServiceTypeId equals serviceId and
    ''' returns its dbPIServiceTypeId. For example, with items for ids 3 and 7, serviceId 7 returns
    ''' the PI id of the id-7 item, while serviceId 5 gets Nothing. An empty list also gives
    ''' Nothing, and with duplicate ids the earliest match wins.
    ''' </summary>
    Public Shared Function updateServuicePIss(serviceId As Integer, entity As List(Of BLServiceTypes)) As Integer?

        Dim PISID = (From P In entity Where P.dbServiceTypeId = serviceId).FirstOrDefault()

        If PISID IsNot Nothing Then
            Return PISID.dbPIServiceTypeId
        Else
            ' When nothing matches, Nothing means no PI service type was found, not a PI id of
            ' zero.
            Return Nothing
        End If

    End Function
End Class
