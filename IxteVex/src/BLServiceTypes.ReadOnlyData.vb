' Builds read-only lists of service types. GetFilteredServiceTypes chooses a source query over
' master service-type rows, may narrow it by a name prefix, and then passes it to GetData.
' GetReadOnlyData turns such rows into BLServiceTypes objects. Queries stay deferred IQueryable
' values until ToList runs, so filtering is composed before any rows are read.
Imports BralaVex
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports PI.Utilities
Imports PI.Utilities.StringHelper
Imports PI.Utilities.SecurityHelper
Imports PI.Utilities.CollectionHelper
Imports PI.Connector
Imports PI.Connector.CRM
Imports PI.Connector.CMS
Imports PI.TranslationLayer
Imports System.Web
Imports PI.WordReport
Imports PI.Logging
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports PI.Connector.Document
Imports System.Linq.Dynamic.Core
Imports TaskManager
Imports SHLOK.Notifications
Imports SHLOK.Web.Libraries
Imports SHLOK.Utilities
Imports SHLOK.Utilities.SharedFunctions
Imports SHLOK.Utilities.AsyncHelpers
Imports PI.Utilities.AsyncHelpers

Partial Public Class BLServiceTypes
    Inherits BaseBusiness

#Region "Private Methods"

    ''' <summary>
    ''' Maps each row to a new BLServiceTypes inside the query, so the mapping runs only when the
    ''' result is enumerated. dbisChecked always starts False, and a null IsTemplate becomes False.
    ''' CriticalCombinationLevel is cast to a Char and then to a one-character string. Description
    ''' and BPMName come from the related master-service-type and BPM-definition records.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqServiceTypes As IQueryable(Of DormeVelMastserviceType)) As IQueryable(Of BLServiceTypes)
        Return (From a In iqServiceTypes _
                Select New BLServiceTypes() With { _
             .dbServiceTypeId = a.ServiceTypeId, _
                    .dbServiceType = a.ServiceType, _
                     .dbCarga = a.Carga, _
                    .dbServiceLevel = a.ServiceLevel, _
                                    .dbExcelMacroPath = a.ExcelMacroPath,
                                    .dbPIServiceTypeId = a.PIServiceTypeId,
                    .dbIsCompanyHistory = a.IsCompanyHistory,
                    .dbIsParametersRequired = a.IsParametersRequired,
                    .dbDescription = a.PI_TblMasterServiceType.Description,
                    .dbisChecked = False,
                    .dbActive = a.Active, _
                    .dbIs_SystemResponse = a.Is_SystemResponse, _
                    .dbNonCriticalNCCount = a.NonCriticalNCCount,
                                .dbCriticalCombinationForResult = a.CriticalCombinationForResult,
                                .dbNoCriticalQuestionsNotApproved = a.NoCriticalQuestionsNotApproved, _
                    .dbcloneInspection = a.CloneInspection,
                    .dbscoreCalculation = a.ScoreCalculation,
                    .dbWeightage = a.Weightage,
                    .dbScoreCalculationType = a.ScoreCalculationType,
                    .dbMaximumScore = a.MaximumScore,
                    .dbShowScore = a.ShowScore,
                    .dbShowResult = a.ShowResult,
                     .dbCriticalCombinationLevel = CStr(CType((a.CriticalCombinationLevel), Char)),
                     .dbIsTemplate = a.IsTemplate.GetValueOrDefault(False),
                    .dbParentId = a.ParentId,
                    .dbBPMDefinitionId = a.ID_PI_BPMDefinition,
                    .dbBPMName = a.PI_BPMDefinition.BPMName,
                    .dbIsAllowExecution = a.IsAllowExecution,
                    .dbIsShowAlternateExe = a.IsShowAlternateExe
                })


    End Function

    ''' <summary>
    ''' Returns True only when no PI project service has the given service id. For id 7 with no
    ''' matching rows the count is 0 and the result is True; one or more matches leave it False.
    ''' </summary>
    Private Shared Function GetProjectServiceByServiceId(ByVal intServiceId As Integer) As Boolean
        Dim blHasPIProjectService As Boolean = False
        If DLServiceType.GetAllPIProjectService().Where(Function(_p) _p.ServiceId = intServiceId).Count = 0 Then
            blHasPIProjectService = True
        End If

        Return blHasPIProjectService
    End Function


#End Region

#Region "Public Function"

    Public Shared Function GetFilteredServiceTypes(ByVal PIServiceTypeId As Integer, ByVal SearchText As String) As List(Of BLServiceTypes)
        Dim iqServiceTypes As IQueryable(Of DormeVelMastserviceType)
        ' A PIServiceTypeId of 0 selects every service type, and any other value restricts the
        ' source to that PI service type.
        If Not PIServiceTypeId = 0 Then
            iqServiceTypes = DLServiceType.GetPI_ServiceBYPIServiceId(PIServiceTypeId)
        Else
            iqServiceTypes = DLServiceType.GetAllServiceTypes()
        End If

        ' Null or empty search text skips the prefix filter. Otherwise only service types whose
        ' name starts with the text are kept.
        If Not String.IsNullOrEmpty(SearchText) Then
            iqServiceTypes = (From ser In iqServiceTypes Where ser.ServiceType.StartsWith(SearchText) Select ser)
        End If

        ' Hands the composed query to GetData, and ToList then reads the rows once into a
        ' materialized list.
        Return GetData(iqServiceTypes).ToList

    End Function

#End Region


End Class
