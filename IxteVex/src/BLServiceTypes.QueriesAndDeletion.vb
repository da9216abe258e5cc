' Business-layer lookups and deletion for service types, each a Shared method with no state kept
' between calls. Most methods pass their arguments straight to DLServiceType and either return its
' result unchanged or copy each returned row's columns into the db-prefixed fields of a new
' BLServiceTypes. Every list result is built with ToList, so the data-layer query runs in full
' before the method returns. The project lookup is the one method that combines two sources,
' project services and the full service-type list.
Imports BralaVex


Partial Public Class BLServiceTypes
    Inherits BaseBusiness
#Region "Methods"

    ''' <summary>
    ''' Copies PIServiceTypeId but not IsParametersRequired, so returned objects leave the latter at
    ''' its default. IsTemplate is nullable in the row, and If(a.IsTemplate, False) turns a missing
    ''' value into False.
    ''' </summary>
    Public Shared Function GetServiceByPIServiceTypeId(PIServiceTypeId As Long) As List(Of BLServiceTypes)
        Return (From a In DLServiceType.GetPI_ServiceBYPIServiceId(PIServiceTypeId)
                Select New BLServiceTypes() With {
                .dbServiceTypeId = a.ServiceTypeId,
                .dbServiceType = a.ServiceType,
                .dbCarga = a.Carga,
                .dbIsCompanyHistory = a.IsCompanyHistory,
                .dbServiceLevel = a.ServiceLevel,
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
                .dbIsTemplate = If(a.IsTemplate, False),
                .dbParentId = a.ParentId,
                .dbIsAllowExecution = a.IsAllowExecution,
                .dbIsShowAlternateExe = a.IsShowAlternateExe
        }).ToList()
    End Function

    ''' <summary>
    ''' Passes the data layer's string reply back unchanged; this layer does no checks of its own
    ''' before deleting.
    ''' </summary>
    Public Shared Function DeleteServiceType(ByVal serviceTypeId As Long) As String
        Return DLServiceType.DeleteServiceType(serviceTypeId)
    End Function

    ''' <summary>
    ''' Copies the same columns as the lookup above, except that it sets IsParametersRequired
    ''' instead of PIServiceTypeId. All filtering, including how the string flags and SearchText are
    ''' read, is done by the data layer.
    ''' </summary>
    Public Shared Function FilteredServiceTypes(ByVal IsServiceType As Boolean, ByVal ISCarga As String, ByVal ISExcelMacro As String, ByVal ServiceLevel As String, ByVal SearchText As String) As List(Of BLServiceTypes)
        Return (From a In DLServiceType.FilteredServiceTypes(IsServiceType, ISCarga, ISExcelMacro, ServiceLevel, SearchText)
                Select New BLServiceTypes() With {
                .dbServiceTypeId = a.ServiceTypeId,
                .dbServiceType = a.ServiceType,
                .dbCarga = a.Carga,
                .dbIsCompanyHistory = a.IsCompanyHistory,
                .dbServiceLevel = a.ServiceLevel,
                .dbExcelMacroPath = a.ExcelMacroPath,
                .dbIsParametersRequired = a.IsParametersRequired,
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
                .dbIsTemplate = If(a.IsTemplate, False),
                .dbParentId = a.ParentId,
                .dbIsAllowExecution = a.IsAllowExecution,
                .dbIsShowAlternateExe = a.IsShowAlternateExe
        }).ToList()
    End Function

    ''' <summary>
    ''' Both overloads return the data layer's integer count unchanged; the three-argument form also
    ''' scopes the check by PIServiceTypeId.
    ''' </summary>
    Public Shared Function CheckDuplicationForServiceTypes(ByVal desServicetype As String, ByVal serviceTypeId As Integer) As Integer
        Return DLServiceType.CheckDuplicationForServiceTypes(desServicetype, serviceTypeId)
    End Function
    Public Shared Function CheckDuplicationForServiceTypes(ByVal desServicetype As String, ByVal PIServiceTypeId As Integer, ByVal serviceTypeId As Integer) As Integer
        Return DLServiceType.CheckDuplicationForServiceTypes(desServicetype, PIServiceTypeId, serviceTypeId)
    End Function


    ''' <summary>
    ''' Fills only the id, IsCompanyHistory and name, so every other field of the returned objects
    ''' keeps its default.
    ''' </summary>
    Public Shared Function GetServiceTypesFormObjectService(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer, ByVal ProjectServiceId As Integer, ByVal Goid As Integer, ByVal TechnicoId As Integer) As List(Of BLServiceTypes)
        Return (From b In DLServiceType.GetServiceTypesFormObjectService(ProjectId, ProjectObjectId, ProjectServiceId, Goid, TechnicoId)
                Select New BLServiceTypes() With {.dbServiceTypeId = b.ServiceTypeId, .dbIsCompanyHistory = b.IsCompanyHistory, .dbServiceType = b.ServiceType}).ToList()
    End Function

    ''' <summary>
    ''' Only the first matching row's Carga is used; any later rows are ignored.
    ''' </summary>
    Public Shared Function GetCarga(serviceTypeid As Long) As Decimal
        Return DLServiceType.GetServiceType(serviceTypeid).Select(Function(a) a.Carga).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Collects the service ids of the project's services, then keeps the service types whose
    ''' PIServiceTypeId is among them. For example, services with ids 3 and 7 keep only the types
    ''' whose dbPIServiceTypeId is 3 or 7. A project with no services gives an empty list.
    ''' </summary>
    Public Shared Function GetAllServiceTypesForProject(ByVal ProjectObjectId As Integer) As List(Of BLServiceTypes)
        Dim PIServiceIds = (From a In BLProjectServices.GetProjectServices(ProjectObjectId)
                            Select a.dbServiceId).ToList
        Return (From a In GetAllServiceTypes
               Where PIServiceIds.Contains(a.dbPIServiceTypeId)).ToList
    End Function

#End Region
End Class
