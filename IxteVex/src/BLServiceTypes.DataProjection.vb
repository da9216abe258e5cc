' Turns a query over DormeVelMastserviceType rows into a query that yields BLServiceTypes objects,
' copying each source column into the matching db-prefixed property. The mapping lives in one
' shared private function, so the class's other members can build a row query and pass it here for
' a uniform projection. The result stays a query, so execution waits until it is enumerated.
Imports BralaVex
Imports PI.Logging
Imports PI.Connector
Imports PI.Utilities


Imports System.Web
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications
Imports PI.TranslationLayer

Partial Public Class BLServiceTypes
    Inherits BaseBusiness
    

#Region "Private Functions"


    ''' <summary>
    ''' Takes an unexecuted query and returns another. Filters or sorting applied to the input or to
    ''' the result combine into the same query, and nothing runs until the caller enumerates it.
    ''' </summary>
    Private Shared Function GetData(pqServiceType As IQueryable(Of DormeVelMastserviceType)) As IQueryable(Of BLServiceTypes)
        ' Description and ResultType come from the related PI_TblMasterServiceType record rather
        ' than from the row itself. A null IsTemplate becomes False, and DbIsChecked starts as
        ' False for every projected object.
        Return From a In pqServiceType
               Select New BLServiceTypes With _
                       {
                      .dbServiceTypeId = a.ServiceTypeId,
                       .dbServiceType = a.ServiceType,
                                        .dbCarga = a.Carga,
                                        .dbServiceLevel = a.ServiceLevel,
                                        .dbExcelMacroPath = a.ExcelMacroPath,
                                        .dbPIServiceTypeId = a.PIServiceTypeId,
                                        .dbIsCompanyHistory = a.IsCompanyHistory,
                                        .dbIsParametersRequired = a.IsParametersRequired,
                                        .dbDescription = a.PI_TblMasterServiceType.Description,
                                        .DbIsChecked = False,
                          .dbActive = a.Active,
                         .dbIs_SystemResponse = a.Is_SystemResponse,
                        .dbNonCriticalNCCount = a.NonCriticalNCCount,
                       .dbCriticalCombinationForResult = a.CriticalCombinationForResult,
                       .dbNoCriticalQuestionsNotApproved = a.NoCriticalQuestionsNotApproved,
                        .dbResultType = a.PI_TblMasterServiceType.ResultType,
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
                         .dbIsShowAlternateExe = a.IsShowAlternateExe
                        }
    End Function

#End Region


End Class
