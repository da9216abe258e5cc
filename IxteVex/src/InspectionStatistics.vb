' Works out a pass, fail or accept result for a checklist execution, either for the whole
' execution or for one inspection asset, from pass cut-off configurations and their rule rows, and
' carries serializable inspection statistics. Each Process method collects the distinct cut-off
' configuration IDs involved and counts the matching rows per configuration. It then hands each
' non-zero count to PrepareCriticalCombinationResult, which sets a result code, sort order and
' display text from the first rule that matches. The Process method folds these per-configuration
' results into one: "F" beats "P", which beats "A".
Imports System.Data.Linq.SqlClient
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports BralaVex
''' <summary>
''' Only the properties marked DataMember are serialized; the private backing fields are not, so
''' values pass through the property getters and setters.
''' </summary>
<DataContract()>
Public Class InspectionStatistics
    Inherits BaseBusiness
#Region " declarations "
#End Region

#Region " Constructors "
#End Region

#Region " Directives "
    <DataMember()>
    Public Property ProjectName As String
    <DataMember()>
    Public Property ObjectName As String
    <DataMember()>
    Public Property ChecklistName As String
        <DataMember()>
    Public Property PlannedStartDate As DateTime
    <DataMember()>
    Public Property PlannedDuration As Integer
    <DataMember()>
    Public Property ActualStartDate As DateTime
    ''' <summary>
    ''' ActualCompletedDate and LastInspectionDate may be Nothing. ActualStartDate and
    ''' PlannedStartDate are plain DateTime values and read as DateTime.MinValue when never set.
    ''' </summary>
    <DataMember()>
    Public Property ActualCompletedDate As Nullable(Of DateTime)
    <DataMember()>
    Public Property ActualDuration As Integer
    <DataMember()>
    Public Property LastInspectionDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Backing field for TotalPreviousInspections; the property reads and writes it with no checks.
    ''' </summary>
    Private _totalPreviousInspection As Integer
    <DataMember()>
    Public Property TotalPreviousInspections As Integer
        Get
            Return _totalPreviousInspection
        End Get
        Set(ByVal value As Integer)
            _totalPreviousInspection = value
        End Set
    End Property
    ''' <summary>
    ''' Holds Nothing until a caller assigns it, as does _lastInspectionStatistics below.
    ''' </summary>
    Private _currentInspectionStatistics As InspectionStatisticsInformation
    <DataMember()>
    Public Property CurrentInspectionStatistics As InspectionStatisticsInformation
        Get
            Return _currentInspectionStatistics
        End Get
        Set(ByVal value As InspectionStatisticsInformation)
            _currentInspectionStatistics = value
        End Set
    End Property

    Private _lastInspectionStatistics As InspectionStatisticsInformation
    <DataMember()>
    Public Property LastInspectionStatistics As InspectionStatisticsInformation
        Get
            Return _lastInspectionStatistics
        End Get
        Set(ByVal value As InspectionStatisticsInformation)
            _lastInspectionStatistics = value
        End Set
    End Property
#End Region


#Region "Critical Configuration"
    ''' <summary>
    ''' Execution-wide result built from the PI_CED_CriticalCombinations rows of one execution,
    ''' using the cut-off configuration stored on each of those rows.
    ''' </summary>
    Private Function ProcessResultFromCriticalConfigurationAtExecutionLevel(dc As BrareVio, executionId As Long) As InspectionResult
        Dim inspectionResultText As String
        Dim blCriticalConfiguration As List(Of Long)
        Dim resultList As List(Of InspectionResult)
        Dim inspectionResult As InspectionResult
        Dim displayText As String
        'get distinct pass configuration info from checkpoint results
        blCriticalConfiguration = (From CECC In dc.PI_CED_CriticalCombinations Where CECC.ID_PI_ChecklistExecution = executionId Select CECC.ID_PI_PassCutoffConfiguration).Distinct().ToList
        resultList = New List(Of InspectionResult)
        displayText = String.Empty
        For Each passConfigurationId As Long In blCriticalConfiguration
            ' AllowedCount comes from the first configuration returned for the ID. ExecutedCount
            ' is the number of critical-combination rows in this execution that carry that ID.
            inspectionResult = New InspectionResult()
            'Get Allowed Count based on cut-off configuration id
            inspectionResult.AllowedCount = BLPassCutoffConfiguration.GetPassCutoffConfiguration(passConfigurationId).FirstOrDefault.dbNegativeResponseCount
            ' Get Executed Count based on cut-off configuration id
            inspectionResult.ExecutedCount = (From CECC In dc.PI_CED_CriticalCombinations _
                                            Where CType(CECC.ID_PI_PassCutoffConfiguration, Long?) = passConfigurationId _
                                            AndAlso CECC.ID_PI_ChecklistExecution = executionId).Count()

            'Set Result,Display Text and Sort order 
            If inspectionResult.ExecutedCount <> 0 Then
                ' When the count is zero the result keeps no Result code, so it matches none of
                ' "F", "P" or "A" in the fold below.
                inspectionResult = PrepareCriticalCombinationResult(dc, passConfigurationId, inspectionResult)
            End If
            resultList.Add(inspectionResult)
        Next

        'If Result=Fail exists, assign result to Fail, else, If result=Pass exists, assign result to Pass else, result=Accept
        If resultList.Where(Function(a) a.Result = "F").Count() > 0 Then
            ' Among several failing configurations, the display text comes from the one with the
            ' lowest SortOrder. For example, failures with sort orders 3 and 1 give the text of
            ' the one with sort order 1.
            inspectionResultText = "F"
            displayText = resultList.Where(Function(a) a.Result = "F").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
        Else
            If resultList.Where(Function(a) a.Result = "P").Count() > 0 Then
                inspectionResultText = "P"
                displayText = resultList.Where(Function(a) a.Result = "P").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
            Else
                If resultList.Where(Function(a) a.Result = "A").Count() > 0 Then
                    inspectionResultText = "A"
                    displayText = resultList.Where(Function(a) a.Result = "A").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
                Else
                    ' Reached when the list is empty or no rule matched any configuration. The
                    ' result is "A" and displayText stays String.Empty.
                    inspectionResultText = "A"
                End If
            End If
        End If
        ' A fresh object is returned, so the counts and sort order of the per-configuration
        ' results are not passed on; only Result and DisplayText are.
        inspectionResult = New InspectionResult()
        inspectionResult.Result = inspectionResultText
        inspectionResult.DisplayText = displayText
        Return inspectionResult
    End Function
    ''' <summary>
    ''' Per-asset result built from answers: the cut-off configuration comes from the checklist
    ''' configuration that each execution detail of this asset points to, not from
    ''' critical-combination rows.
    ''' </summary>
    Private Function ProcessAssetResultFromCriticalConfigurationAtAnswerLevel(dc As BrareVio, executionId As Long, inspectionAssetId As Long) As InspectionResult
        Dim inspectionResultText As String
        Dim blCriticalConfiguration As List(Of Nullable(Of Long))
        Dim resultList As List(Of InspectionResult)
        Dim inspectionResult As InspectionResult
        Dim displayText As String
        'get distinct pass configuration info from answer results
        blCriticalConfiguration = (From CE In dc.PI_ChecklistExecutionDetails
                                         Join CCAnswer In dc.PI_ChecklistConfigurations
                                         On CE.ID_PI_ChecklistConfiguration Equals CCAnswer.ID
                                         Where CCAnswer.ID_PI_PassCutoffConfiguration IsNot Nothing _
                                         AndAlso CE.ID_PI_ChecklistExecution = executionId _
                                         AndAlso CE.ID_PI_InspectionAssets = inspectionAssetId Select CCAnswer.ID_PI_PassCutoffConfiguration).Distinct().ToList
        resultList = New List(Of InspectionResult)
        displayText = String.Empty
        ' The query keeps only configurations whose cut-off ID is not Nothing, so converting each
        ' Nullable(Of Long) to Long in the loop does not meet a null.
        For Each passConfigurationId As Long In blCriticalConfiguration
            inspectionResult = New InspectionResult()
            inspectionResult.AllowedCount = BLPassCutoffConfiguration.GetPassCutoffConfiguration(passConfigurationId).FirstOrDefault.dbNegativeResponseCount
            ' Counts execution detail rows of this execution and asset whose checklist
            ' configuration uses this cut-off ID. The join through PI_ChecklistExecutions ties the
            ' count to the execution's own ID.
            inspectionResult.ExecutedCount = (From CE In dc.PI_ChecklistExecutions
                                           Join CED In dc.PI_ChecklistExecutionDetails
                                           On CE.ID Equals CED.ID_PI_ChecklistExecution
                                           Join CCAnswer In dc.PI_ChecklistConfigurations
                                           On CED.ID_PI_ChecklistConfiguration Equals CCAnswer.ID
                                           Where CCAnswer.ID_PI_PassCutoffConfiguration = passConfigurationId _
                                           AndAlso CE.ID = executionId AndAlso CED.ID_PI_InspectionAssets = inspectionAssetId).Count()
            ' Same rule evaluation and zero-count handling as the execution-level method.
            If inspectionResult.ExecutedCount <> 0 Then
                inspectionResult = PrepareCriticalCombinationResult(dc, passConfigurationId, inspectionResult)
            End If
            resultList.Add(inspectionResult)
        Next

        'If Result=Fail exists, assign result to Fail, else, If result=Pass exists, assign result to Pass else, result=Accept
        If resultList.Where(Function(a) a.Result = "F").Count() > 0 Then
            inspectionResultText = "F"
            displayText = resultList.Where(Function(a) a.Result = "F").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
        Else
            If resultList.Where(Function(a) a.Result = "P").Count() > 0 Then
                inspectionResultText = "P"
                displayText = resultList.Where(Function(a) a.Result = "P").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
            Else
                If resultList.Where(Function(a) a.Result = "A").Count() > 0 Then
                    inspectionResultText = "A"
                    displayText = resultList.Where(Function(a) a.Result = "A").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
                Else
                    inspectionResultText = "A"
                End If
            End If
        End If
        ' As in the other methods, only Result and DisplayText reach the caller.
        inspectionResult = New InspectionResult()
        inspectionResult.Result = inspectionResultText
        inspectionResult.DisplayText = displayText
        Return inspectionResult
    End Function
    ''' <summary>
    ''' Per-asset variant of the execution-level method. Critical-combination rows are joined to
    ''' their execution detail so that only rows of the given inspection asset count.
    ''' </summary>
    Private Function ProcessAssetResultFromCriticalConfigurationAtExecutionLevel(dc As BrareVio, executionId As Long, inspectionAssetId As Long) As InspectionResult
        Dim inspectionResultText As String
        Dim blCriticalConfiguration As List(Of Long)
        Dim resultList As List(Of InspectionResult)
        Dim inspectionResult As InspectionResult
        Dim displayText As String
        'get distinct pass configuration info from checkpoint results
        blCriticalConfiguration = (From CECC In dc.PI_CED_CriticalCombinations Join CED In dc.PI_ChecklistExecutionDetails _
                                   On CECC.ID_PI_ChecklistExecutionDetails Equals CED.ID _
                                   Where CECC.ID_PI_ChecklistExecution = executionId _
                                   AndAlso CED.ID_PI_InspectionAssets = inspectionAssetId Select CECC.ID_PI_PassCutoffConfiguration).Distinct().ToList
        ' The configuration IDs above are limited to critical-combination rows whose detail
        ' belongs to inspectionAssetId in this execution.
        resultList = New List(Of InspectionResult)
        displayText = String.Empty
        For Each passConfigurationId As Long In blCriticalConfiguration
            inspectionResult = New InspectionResult()
            inspectionResult.AllowedCount = BLPassCutoffConfiguration.GetPassCutoffConfiguration(passConfigurationId).FirstOrDefault.dbNegativeResponseCount
            ' The count uses the same join and filters as the ID query, narrowed to one cut-off
            ' ID. Rows whose cut-off ID is null never match.
            inspectionResult.ExecutedCount = (From CECC In dc.PI_CED_CriticalCombinations _
                                                Join CED In dc.PI_ChecklistExecutionDetails _
                                                On CECC.ID_PI_ChecklistExecutionDetails Equals CED.ID _
                                                Where CType(CECC.ID_PI_PassCutoffConfiguration, Long?) = passConfigurationId _
                                                AndAlso CECC.ID_PI_ChecklistExecution = executionId _
                                                AndAlso CED.ID_PI_InspectionAssets = inspectionAssetId).Count()

            If inspectionResult.ExecutedCount <> 0 Then
                inspectionResult = PrepareCriticalCombinationResult(dc, passConfigurationId, inspectionResult)
            End If
            resultList.Add(inspectionResult)
        Next

        'If Result=Fail exists, assign result to Fail, else, If result=Pass exists, assign result to Pass else, result=Accept
        If resultList.Where(Function(a) a.Result = "F").Count() > 0 Then
            inspectionResultText = "F"
            displayText = resultList.Where(Function(a) a.Result = "F").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
        Else
            If resultList.Where(Function(a) a.Result = "P").Count() > 0 Then
                inspectionResultText = "P"
                displayText = resultList.Where(Function(a) a.Result = "P").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
            Else
                If resultList.Where(Function(a) a.Result = "A").Count() > 0 Then
                    inspectionResultText = "A"
                    displayText = resultList.Where(Function(a) a.Result = "A").OrderBy(Function(a) a.SortOrder).Select(Function(a) a.DisplayText).FirstOrDefault()
                Else
                    inspectionResultText = "A"
                End If
            End If
        End If
        inspectionResult = New InspectionResult()
        inspectionResult.Result = inspectionResultText
        inspectionResult.DisplayText = displayText
        Return inspectionResult
    End Function
    ''' <summary>
    ''' Sets Result, SortOrder and DisplayText on the passed InspectionResult from the first rule
    ''' row of cut-off configuration lPCID that the ExecutedCount satisfies. The same instance is
    ''' modified and returned.
    ''' </summary>
    Private Function PrepareCriticalCombinationResult(dc As BrareVio, lPCID As Long, InspectionResult As InspectionResult) As InspectionResult
        Dim lstCriticalCombinationDetails As New List(Of BLPassCutoffConfiguration)
        ' Rules are ordered by their Result code, so they are tried alphabetically by code, not by
        ' SortOrder. For example, with rules "A" (< 2) and "F" (> 2) and an ExecutedCount of 3,
        ' the "A" rule fails (3 < 2 is false) and the "F" rule matches (3 > 2), giving "F".
        lstCriticalCombinationDetails = (From PIConfigDetails In dc.PI_PassCutoffConfigurationDetails Join PCC In dc.PI_PassCutoffConfigurations _
                                         On PIConfigDetails.ID_PI_PassCutoffConfiguration Equals PCC.ID Where PCC.ID = lPCID Order By PIConfigDetails.Result _
                                         Select New BLPassCutoffConfiguration() With {.dbNegativeResponseCount = PIConfigDetails.NCCount,
                                                                                                     .Operation = PIConfigDetails.Operation, .dbResult = PIConfigDetails.Result,
                                                                                                     .dbSortOrder = PCC.SortOrder.GetValueOrDefault(0), .DisplayText = PIConfigDetails.DisplayText}).ToList()
        For Each blCriticalCombinationConfiguration As BLPassCutoffConfiguration In lstCriticalCombinationDetails
            ' Only ">", "<" and "=" are evaluated; a rule with any other Operation text is passed
            ' over, as is a rule whose comparison is false.
            Select Case blCriticalCombinationConfiguration.Operation
                Case ">"
                    If InspectionResult.ExecutedCount > blCriticalCombinationConfiguration.dbNegativeResponseCount Then
                        InspectionResult.Result = blCriticalCombinationConfiguration.dbResult
                        InspectionResult.SortOrder = blCriticalCombinationConfiguration.dbSortOrder
                        InspectionResult.DisplayText = blCriticalCombinationConfiguration.DisplayText
                        ' Exit For makes the first satisfied rule final; later rules of the same
                        ' configuration are not considered.
                        Exit For
                    End If
                Case "<"
                    If InspectionResult.ExecutedCount < blCriticalCombinationConfiguration.dbNegativeResponseCount Then
                        InspectionResult.Result = blCriticalCombinationConfiguration.dbResult
                        InspectionResult.SortOrder = blCriticalCombinationConfiguration.dbSortOrder
                        InspectionResult.DisplayText = blCriticalCombinationConfiguration.DisplayText
                        Exit For
                    End If
                Case "="
                    If InspectionResult.ExecutedCount = blCriticalCombinationConfiguration.dbNegativeResponseCount Then
                        InspectionResult.Result = blCriticalCombinationConfiguration.dbResult
                        InspectionResult.SortOrder = blCriticalCombinationConfiguration.dbSortOrder
                        InspectionResult.DisplayText = blCriticalCombinationConfiguration.DisplayText
                        Exit For
                    End If
            End Select
        Next
        ' If no rule matched, the object comes back with the counts it arrived with and no Result
        ' code set here.
        Return InspectionResult
    End Function
#End Region
End Class
