' Turns service-type records from the DLServiceType data layer into BLServiceTypes business
' objects for the rest of the program. Each of the three shared functions passes its Long key to a
' matching DLServiceType query. It then builds one new BLServiceTypes per returned row with an
' object initializer and returns the results as a List. Nothing is shared between calls. The
' instances hold no link to the data-layer rows, so changing a returned object does not write
' anything back.
Imports BralaVex
Imports BralaVex.DLServiceType


Partial Public Class BLServiceTypes
    Inherits BaseBusiness

    ''' <summary>
    ''' Returns the service types the data layer links to the given object id, with the widest field
    ''' mapping of the three functions. These include parameter, admin-access and
    ''' critical-combination settings that the other two leave at their defaults. An empty query
    ''' result gives an empty list, not Nothing.
    ''' </summary>
    Public Shared Function GetServiceTypeForObject(ByVal pObjectId As Long) As List(Of BLServiceTypes)
        ' ToList runs the query and the projection right away, so the caller gets a fixed list
        ' rather than a deferred sequence. CChar narrows ServiceLevel to a single Char. IsTemplate
        ' is nullable, and GetValueOrDefault(False) maps a missing value to False; every other
        ' column is copied as it stands.
        Return DLServiceType.GetServiceTypeForObject(pObjectId).Select(Function(a) New BLServiceTypes With {
                                                                           .dbServiceTypeId = a.ServiceTypeId,
                                                                           .dbServiceType = a.ServiceType,
                                                                           .dbCarga = a.Carga,
                                                                           .dbServiceLevel = CChar(a.ServiceLevel),
                                                                           .dbIsCompanyHistory = a.IsCompanyHistory,
                                                                           .dbExcelMacroPath = a.ExcelMacroPath,
                                                                           .dbIsParametersRequired = a.IsParametersRequired,
                                                                           .dbPIServiceTypeId = a.PIServiceTypeId,
                                                                           .dbIsAdminAccess = a.IsAdminAccess,
                                                                            .dbActive = a.Active,
                                                                            .dbCriticalCombinationForResult = a.CriticalCombinationForResult,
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
                                                                           .dbIsShowAlternateExe = a.IsShowAlternateExe
                                                                                     }
                                                                                     ).ToList

    End Function
    ''' <summary>
    ''' Builds a light list of the service types that
    ''' DLServiceType.GetPI_ServiceTypeWithUncheckedValueId returns for the given id. Each item
    ''' carries only its ids, its name and a checklist-mapping value. Other fields keep their
    ''' default values.
    ''' </summary>
    Public Shared Function GetPI_ServiceTypeWithUncheckedValueId(ByVal PIservicetypeID As Long) As List(Of BLServiceTypes)

        ' Rows are sorted by ServiceType name before projection, so the list comes back in name
        ' order whatever order the data layer used. dbIsChecklistMapping is filled by calling
        ' GetProjectServiceByServiceId once for each row, during ToList. A result of 30 rows
        ' therefore makes 30 such calls, and any failure in one of them ends the whole call.
        Return DLServiceType.GetPI_ServiceTypeWithUncheckedValueId(PIservicetypeID).OrderBy(
                                                                Function(a) a.ServiceType).Select(Function(a) New BLServiceTypes With {
                                                                        .dbServiceTypeId = a.ServiceTypeId,
                                                                          .dbServiceType = a.ServiceType,
                                                                          .dbPIServiceTypeId = a.PIServiceTypeId,
                                                                          .dbIsChecklistMapping = GetProjectServiceByServiceId(a.ServiceTypeId)
                                                          }).ToList()

    End Function
    ''' <summary>
    ''' Looks up service types through DLServiceType.GetPI_ServiceBYPIServiceId using the given
    ''' PIServiceTypeId. The mapping matches GetServiceTypeForObject except for three fields:
    ''' dbIsParametersRequired, dbIsAdminAccess and dbCriticalCombinationForResult are not set here.
    ''' </summary>
    Public Shared Function GetPIServicebyServiceId(ByVal PIServiceTypeId As Long) As List(Of BLServiceTypes)
        ' The conversions work as in GetServiceTypeForObject: CChar narrows ServiceLevel, and a
        ' null IsTemplate becomes False. Callers that read the three unset fields will see their
        ' default values rather than data from the store. ToList makes the result a fixed list,
        ' and an empty query returns an empty list.
        Return DLServiceType.GetPI_ServiceBYPIServiceId(PIServiceTypeId).Select(Function(a) New BLServiceTypes With {
                                                                            .dbServiceTypeId = a.ServiceTypeId,
                                                                            .dbServiceType = a.ServiceType,
                                                                            .dbCarga = a.Carga,
                                                                            .dbIsCompanyHistory = a.IsCompanyHistory,
                                                                            .dbServiceLevel = CChar(a.ServiceLevel),
                                                                            .dbExcelMacroPath = a.ExcelMacroPath,
                                                                            .dbPIServiceTypeId = a.PIServiceTypeId,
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
                                                                           .dbIsShowAlternateExe = a.IsShowAlternateExe
                                                                                }).ToList
    End Function
End Class
