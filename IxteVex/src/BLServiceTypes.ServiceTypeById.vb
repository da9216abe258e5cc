' Looks up the service type records for one id through the data layer and turns each record into a
' new BLServiceTypes object. Most fields are copied one to one. A few nullable values are given
' defaults along the way. The BPM name and product description are read from related records
' rather than from the row itself. The result is returned as a list that has already been fully
' built.
Imports BralaVex
Imports PI.TranslationLayer
Imports SHLOK.Notifications
Imports PI.Utilities
Imports TaskManager.Bundle

Imports Ionic.Zip
Imports System.Runtime.Caching
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Linq.Expressions
Imports SHLOK.Utilities

Imports PI.Connector
Imports SHLOK.Web.Libraries
Imports System.ServiceModel
Imports System.ServiceModel.Web

#Region "ServiceTypes"

#Region " Master Service Type "

Partial Public Class BLServiceTypes
    Inherits BaseBusiness

#Region " Methods (Get) "

    ''' <summary>
    ''' Gets the Service Types for the given service type id
    ''' </summary>
    Public Shared Function GetServiceType(ByVal serviceTypeid As Long) As List(Of BLServiceTypes)
        ' Whatever rows DLServiceType returns for the id pass through unfiltered, so an empty
        ' result simply becomes an empty list.
        Dim oDormeVelMastServiceType = DLServiceType.GetServiceType(serviceTypeid)
        ' The nullable fields get fixed defaults instead of being passed on as empty. For example,
        ' a row whose CloneInspection, IsTemplate and ID_PI_BPMDefinition are all unset yields
        ' dbcloneInspection False, dbIsTemplate False and dbBPMDefinitionId 0. dbBPMName and
        ' dbProductName come from the related BPM definition and master service type records.
        ' ToList runs the projection immediately, so callers receive objects that are already
        ' built rather than a deferred query.
        Return (From a In oDormeVelMastServiceType
            Select New BLServiceTypes With {.dbServiceTypeId = a.ServiceTypeId,
                                             .dbServiceType = a.ServiceType,
                .dbIsAllowClone = a.IsAllowClone,
                 .dbCarga = a.Carga,
                .dbServiceLevel = a.ServiceLevel,
                .dbIsCompanyHistory = a.IsCompanyHistory,
                .dbExcelMacroPath = a.ExcelMacroPath,
                .dbIsParametersRequired = a.IsParametersRequired,
                .dbPIServiceTypeId = a.PIServiceTypeId,
                .dbIsAdminAccess = a.IsAdminAccess,
                .dbActive = a.Active,
               .dbIs_SystemResponse = a.Is_SystemResponse,
               .dbNonCriticalNCCount = a.NonCriticalNCCount,
               .dbCriticalCombinationForResult = a.CriticalCombinationForResult,
               .dbNoCriticalQuestionsNotApproved = a.NoCriticalQuestionsNotApproved,
               .dbcloneInspection = a.CloneInspection.GetValueOrDefault(False),
                .dbscoreCalculation = a.ScoreCalculation,
                .dbWeightage = a.Weightage,
                .dbScoreCalculationType = a.ScoreCalculationType,
                .dbMaximumScore = a.MaximumScore,
                .dbShowScore = a.ShowScore,
                .dbShowResult = a.ShowResult,
                .dbCriticalCombinationLevel = a.CriticalCombinationLevel,
                                                .dbDistributorSignature = a.DistributorSignature,
                                                .dbIsTemplate = a.IsTemplate.GetValueOrDefault(False),
                                                .dbParentId = a.ParentId,
                                                .dbIsEnableValidityDate = a.IsEnableValidityDate,
                                                .dbBPMDefinitionId = a.ID_PI_BPMDefinition.GetValueOrDefault(0L),
                                                .dbBPMName = a.PI_BPMDefinition.BPMName,
                                                .dbProductName = a.PI_TblMasterServiceType.Description,
                                                .dbIsAllowExecution = a.IsAllowExecution,
                                                .dbIsShowAlternateExe = a.IsShowAlternateExe}).ToList
    End Function

#End Region

End Class


#End Region
#End Region
