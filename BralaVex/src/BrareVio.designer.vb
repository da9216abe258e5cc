Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.Reflection


<System.Data.Linq.Mapping.DatabaseAttribute([Name]:="live.app-host.example-V4_Dev_20220118")>  _
Partial Public Class BrareVio
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource()
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New(Global.System.Configuration.ConfigurationManager.ConnectionStrings("BralaVex.My.MySettings.ConnectionString").ConnectionString, mappingSource)
		OnCreated
	End Sub
	
	Public Sub New(ByVal connection As String)
		MyBase.New(connection, mappingSource)
		OnCreated
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection)
		MyBase.New(connection, mappingSource)
		OnCreated
	End Sub
	
	Public Sub New(ByVal connection As String, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
		OnCreated
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
		OnCreated
	End Sub
	
	Public ReadOnly Property DormeVelMastBanks() As System.Data.Linq.Table(Of DormeVelMastBank)
		Get
			Return Me.GetTable(Of DormeVelMastBank)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastCivilStatus() As System.Data.Linq.Table(Of DormeVelMastCivilStatus)
		Get
			Return Me.GetTable(Of DormeVelMastCivilStatus)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastClientTypes() As System.Data.Linq.Table(Of DormeVelMastClientType)
		Get
			Return Me.GetTable(Of DormeVelMastClientType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastGoAttributes() As System.Data.Linq.Table(Of DormeVelMastGoAttribute)
		Get
			Return Me.GetTable(Of DormeVelMastGoAttribute)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastObjectAttributes() As System.Data.Linq.Table(Of DormeVelMastObjectAttribute)
		Get
			Return Me.GetTable(Of DormeVelMastObjectAttribute)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastPerfilOfClients() As System.Data.Linq.Table(Of DormeVelMastPerfilOfClient)
		Get
			Return Me.GetTable(Of DormeVelMastPerfilOfClient)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastProjectAttributes() As System.Data.Linq.Table(Of DormeVelMastProjectAttribute)
		Get
			Return Me.GetTable(Of DormeVelMastProjectAttribute)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastTechnicoTypes() As System.Data.Linq.Table(Of DormeVelMastTechnicoType)
		Get
			Return Me.GetTable(Of DormeVelMastTechnicoType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastTypologias() As System.Data.Linq.Table(Of DormeVelMastTypologia)
		Get
			Return Me.GetTable(Of DormeVelMastTypologia)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastDesignations() As System.Data.Linq.Table(Of DormeVelMastDesignation)
		Get
			Return Me.GetTable(Of DormeVelMastDesignation)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEmployeeRegions() As System.Data.Linq.Table(Of DormeVelEmployeeRegion)
		Get
			Return Me.GetTable(Of DormeVelEmployeeRegion)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEmployeeAddresses() As System.Data.Linq.Table(Of DormeVelEmployeeAddress)
		Get
			Return Me.GetTable(Of DormeVelEmployeeAddress)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEquipmentServices() As System.Data.Linq.Table(Of DormeVelEquipmentService)
		Get
			Return Me.GetTable(Of DormeVelEquipmentService)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectObjectAttributes() As System.Data.Linq.Table(Of DormeVelProjectObjectAttribute)
		Get
			Return Me.GetTable(Of DormeVelProjectObjectAttribute)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectSynchronizationStatus() As System.Data.Linq.Table(Of DormeVelProjectSynchronizationStatus)
		Get
			Return Me.GetTable(Of DormeVelProjectSynchronizationStatus)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelTranMessageGroups() As System.Data.Linq.Table(Of DormeVelTranMessageGroup)
		Get
			Return Me.GetTable(Of DormeVelTranMessageGroup)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectObjectDocuments() As System.Data.Linq.Table(Of DormeVelProjectObjectDocument)
		Get
			Return Me.GetTable(Of DormeVelProjectObjectDocument)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEquipmentTypes() As System.Data.Linq.Table(Of DormeVelEquipmentType)
		Get
			Return Me.GetTable(Of DormeVelEquipmentType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEquipmentSerialNumbers() As System.Data.Linq.Table(Of DormeVelEquipmentSerialNumber)
		Get
			Return Me.GetTable(Of DormeVelEquipmentSerialNumber)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelRelatorioTemplateVersions() As System.Data.Linq.Table(Of DormeVelRelatorioTemplateVersion)
		Get
			Return Me.GetTable(Of DormeVelRelatorioTemplateVersion)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelTemplateMapings() As System.Data.Linq.Table(Of DormeVelTemplateMaping)
		Get
			Return Me.GetTable(Of DormeVelTemplateMaping)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastReportStatus() As System.Data.Linq.Table(Of DormeVelMastReportStatus)
		Get
			Return Me.GetTable(Of DormeVelMastReportStatus)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastElements() As System.Data.Linq.Table(Of DormeVelMastElement)
		Get
			Return Me.GetTable(Of DormeVelMastElement)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastMedidas() As System.Data.Linq.Table(Of DormeVelMastMedida)
		Get
			Return Me.GetTable(Of DormeVelMastMedida)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelTemplateMapingItems() As System.Data.Linq.Table(Of DormeVelTemplateMapingItem)
		Get
			Return Me.GetTable(Of DormeVelTemplateMapingItem)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastAgendamentorStatus() As System.Data.Linq.Table(Of DormeVelMastAgendamentorStatus)
		Get
			Return Me.GetTable(Of DormeVelMastAgendamentorStatus)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelRelatorioSubTemplateVersions() As System.Data.Linq.Table(Of DormeVelRelatorioSubTemplateVersion)
		Get
			Return Me.GetTable(Of DormeVelRelatorioSubTemplateVersion)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastTemplateMerges() As System.Data.Linq.Table(Of DormeVelMastTemplateMerge)
		Get
			Return Me.GetTable(Of DormeVelMastTemplateMerge)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastTemplateMergeDetails() As System.Data.Linq.Table(Of DormeVelMastTemplateMergeDetail)
		Get
			Return Me.GetTable(Of DormeVelMastTemplateMergeDetail)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastPEStatus() As System.Data.Linq.Table(Of DormeVelMastPEStatus)
		Get
			Return Me.GetTable(Of DormeVelMastPEStatus)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelPhotoManagements() As System.Data.Linq.Table(Of DormeVelPhotoManagement)
		Get
			Return Me.GetTable(Of DormeVelPhotoManagement)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvEmployeeDetails() As System.Data.Linq.Table(Of CH_dvEmployeeDetail)
		Get
			Return Me.GetTable(Of CH_dvEmployeeDetail)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvProjectObjectAttributes() As System.Data.Linq.Table(Of CH_dvProjectObjectAttribute)
		Get
			Return Me.GetTable(Of CH_dvProjectObjectAttribute)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvProjectRastrabilidadeforgrids() As System.Data.Linq.Table(Of CH_dvProjectRastrabilidadeforgrid)
		Get
			Return Me.GetTable(Of CH_dvProjectRastrabilidadeforgrid)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvprojectRastrabilidades() As System.Data.Linq.Table(Of CH_dvprojectRastrabilidade)
		Get
			Return Me.GetTable(Of CH_dvprojectRastrabilidade)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvSentMessages() As System.Data.Linq.Table(Of CH_dvSentMessage)
		Get
			Return Me.GetTable(Of CH_dvSentMessage)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelAgendamentorLogs() As System.Data.Linq.Table(Of DormeVelAgendamentorLog)
		Get
			Return Me.GetTable(Of DormeVelAgendamentorLog)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelTranGroupMembers() As System.Data.Linq.Table(Of DormeVelTranGroupMember)
		Get
			Return Me.GetTable(Of DormeVelTranGroupMember)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvReadorUnreadMessages() As System.Data.Linq.Table(Of CH_dvReadorUnreadMessage)
		Get
			Return Me.GetTable(Of CH_dvReadorUnreadMessage)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectRelatarioTypes() As System.Data.Linq.Table(Of DormeVelProjectRelatarioType)
		Get
			Return Me.GetTable(Of DormeVelProjectRelatarioType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelRelatorioSubTemplateServices() As System.Data.Linq.Table(Of DormeVelRelatorioSubTemplateService)
		Get
			Return Me.GetTable(Of DormeVelRelatorioSubTemplateService)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelParameterZones() As System.Data.Linq.Table(Of DormeVelParameterZone)
		Get
			Return Me.GetTable(Of DormeVelParameterZone)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelZonas() As System.Data.Linq.Table(Of DormeVelZona)
		Get
			Return Me.GetTable(Of DormeVelZona)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastMainRelatorios() As System.Data.Linq.Table(Of DormeVelMastMainRelatorio)
		Get
			Return Me.GetTable(Of DormeVelMastMainRelatorio)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelSubTemplateMapingItems() As System.Data.Linq.Table(Of DormeVelSubTemplateMapingItem)
		Get
			Return Me.GetTable(Of DormeVelSubTemplateMapingItem)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelPedidodoEsclarecimentos() As System.Data.Linq.Table(Of DormeVelPedidodoEsclarecimento)
		Get
			Return Me.GetTable(Of DormeVelPedidodoEsclarecimento)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelPEAttachments() As System.Data.Linq.Table(Of DormeVelPEAttachment)
		Get
			Return Me.GetTable(Of DormeVelPEAttachment)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastClassifications() As System.Data.Linq.Table(Of DormeVelMastClassification)
		Get
			Return Me.GetTable(Of DormeVelMastClassification)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastServiceClasses() As System.Data.Linq.Table(Of DormeVelMastServiceClass)
		Get
			Return Me.GetTable(Of DormeVelMastServiceClass)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastElementClasses() As System.Data.Linq.Table(Of DormeVelMastElementClass)
		Get
			Return Me.GetTable(Of DormeVelMastElementClass)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelAgendamentorTimings() As System.Data.Linq.Table(Of DormeVelAgendamentorTiming)
		Get
			Return Me.GetTable(Of DormeVelAgendamentorTiming)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastRelatorioTypes() As System.Data.Linq.Table(Of DormeVelMastRelatorioType)
		Get
			Return Me.GetTable(Of DormeVelMastRelatorioType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectHistories() As System.Data.Linq.Table(Of DormeVelProjectHistory)
		Get
			Return Me.GetTable(Of DormeVelProjectHistory)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelPedidodoEsclarecimentoHistories() As System.Data.Linq.Table(Of DormeVelPedidodoEsclarecimentoHistory)
		Get
			Return Me.GetTable(Of DormeVelPedidodoEsclarecimentoHistory)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastMainRelatorio1s() As System.Data.Linq.Table(Of DormeVelMastMainRelatorio1)
		Get
			Return Me.GetTable(Of DormeVelMastMainRelatorio1)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvGetAgendamentorObjects() As System.Data.Linq.Table(Of CH_dvGetAgendamentorObject)
		Get
			Return Me.GetTable(Of CH_dvGetAgendamentorObject)
		End Get
	End Property
	
	Public ReadOnly Property IsReportInProcesses() As System.Data.Linq.Table(Of IsReportInProcess)
		Get
			Return Me.GetTable(Of IsReportInProcess)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelRelatorioSubTemplates() As System.Data.Linq.Table(Of DormeVelRelatorioSubTemplate)
		Get
			Return Me.GetTable(Of DormeVelRelatorioSubTemplate)
		End Get
	End Property
	
	Public ReadOnly Property ch_dvSysDatabases() As System.Data.Linq.Table(Of ch_dvSysDatabase)
		Get
			Return Me.GetTable(Of ch_dvSysDatabase)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastLocals() As System.Data.Linq.Table(Of DormeVelMastLocal)
		Get
			Return Me.GetTable(Of DormeVelMastLocal)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelTranInternalMessages() As System.Data.Linq.Table(Of DormeVelTranInternalMessage)
		Get
			Return Me.GetTable(Of DormeVelTranInternalMessage)
		End Get
	End Property
	
	Public ReadOnly Property VW_TechnicoForServices() As System.Data.Linq.Table(Of VW_TechnicoForService)
		Get
			Return Me.GetTable(Of VW_TechnicoForService)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvTemplateMappingGrids() As System.Data.Linq.Table(Of CH_dvTemplateMappingGrid)
		Get
			Return Me.GetTable(Of CH_dvTemplateMappingGrid)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelReportHistories() As System.Data.Linq.Table(Of DormeVelReportHistory)
		Get
			Return Me.GetTable(Of DormeVelReportHistory)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvGetColumnFromProjectForTemplateMapppings() As System.Data.Linq.Table(Of CH_dvGetColumnFromProjectForTemplateMappping)
		Get
			Return Me.GetTable(Of CH_dvGetColumnFromProjectForTemplateMappping)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectSubReports() As System.Data.Linq.Table(Of DormeVelProjectSubReport)
		Get
			Return Me.GetTable(Of DormeVelProjectSubReport)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvProjectRelatorios() As System.Data.Linq.Table(Of CH_dvProjectRelatorio)
		Get
			Return Me.GetTable(Of CH_dvProjectRelatorio)
		End Get
	End Property
	
	Public ReadOnly Property LiteLogs() As System.Data.Linq.Table(Of [LiteLog])
		Get
			Return Me.GetTable(Of [LiteLog])
		End Get
	End Property
	
	Public ReadOnly Property WelmeriaReportServices() As System.Data.Linq.Table(Of WelmeriaReportService)
		Get
			Return Me.GetTable(Of WelmeriaReportService)
		End Get
	End Property
	
	Public ReadOnly Property WELMERIAAlerts() As System.Data.Linq.Table(Of WELMERIAAlert)
		Get
			Return Me.GetTable(Of WELMERIAAlert)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvProjectRelatorioForGrids() As System.Data.Linq.Table(Of CH_dvProjectRelatorioForGrid)
		Get
			Return Me.GetTable(Of CH_dvProjectRelatorioForGrid)
		End Get
	End Property
	
	Public ReadOnly Property PI_dvProjectServiceTypePIs() As System.Data.Linq.Table(Of PI_dvProjectServiceTypePI)
		Get
			Return Me.GetTable(Of PI_dvProjectServiceTypePI)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblMastTypes() As System.Data.Linq.Table(Of PI_TblMastType)
		Get
			Return Me.GetTable(Of PI_TblMastType)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblMastEconomicActivities() As System.Data.Linq.Table(Of PI_TblMastEconomicActivity)
		Get
			Return Me.GetTable(Of PI_TblMastEconomicActivity)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelServiceObservations() As System.Data.Linq.Table(Of DormeVelServiceObservation)
		Get
			Return Me.GetTable(Of DormeVelServiceObservation)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectRastrabilidades() As System.Data.Linq.Table(Of DormeVelProjectRastrabilidade)
		Get
			Return Me.GetTable(Of DormeVelProjectRastrabilidade)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvProjectDocuments() As System.Data.Linq.Table(Of CH_dvProjectDocument)
		Get
			Return Me.GetTable(Of CH_dvProjectDocument)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvGetElementsForMappings() As System.Data.Linq.Table(Of CH_dvGetElementsForMapping)
		Get
			Return Me.GetTable(Of CH_dvGetElementsForMapping)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblServiceExecutionResults() As System.Data.Linq.Table(Of PI_TblServiceExecutionResult)
		Get
			Return Me.GetTable(Of PI_TblServiceExecutionResult)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblServiceRiskFactors() As System.Data.Linq.Table(Of PI_TblServiceRiskFactor)
		Get
			Return Me.GetTable(Of PI_TblServiceRiskFactor)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblServieCompanyHistories() As System.Data.Linq.Table(Of PI_TblServieCompanyHistory)
		Get
			Return Me.GetTable(Of PI_TblServieCompanyHistory)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastParameters() As System.Data.Linq.Table(Of DormeVelMastParameter)
		Get
			Return Me.GetTable(Of DormeVelMastParameter)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastDiagnosticos() As System.Data.Linq.Table(Of DormeVelMastDiagnostico)
		Get
			Return Me.GetTable(Of DormeVelMastDiagnostico)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblImageTypeMasters() As System.Data.Linq.Table(Of PI_TblImageTypeMaster)
		Get
			Return Me.GetTable(Of PI_TblImageTypeMaster)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastDiagnosticoObsColumns() As System.Data.Linq.Table(Of DormeVelMastDiagnosticoObsColumn)
		Get
			Return Me.GetTable(Of DormeVelMastDiagnosticoObsColumn)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblCapitalCoverings() As System.Data.Linq.Table(Of PI_TblCapitalCovering)
		Get
			Return Me.GetTable(Of PI_TblCapitalCovering)
		End Get
	End Property
	
	Public ReadOnly Property CH_DVFillProjectGrids() As System.Data.Linq.Table(Of CH_DVFillProjectGrid)
		Get
			Return Me.GetTable(Of CH_DVFillProjectGrid)
		End Get
	End Property
	
	Public ReadOnly Property PI_EntityObjects() As System.Data.Linq.Table(Of PI_EntityObject)
		Get
			Return Me.GetTable(Of PI_EntityObject)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvPIProjectServices() As System.Data.Linq.Table(Of CH_dvPIProjectService)
		Get
			Return Me.GetTable(Of CH_dvPIProjectService)
		End Get
	End Property
	
	Public ReadOnly Property CH_dvProjectServices() As System.Data.Linq.Table(Of CH_dvProjectService)
		Get
			Return Me.GetTable(Of CH_dvProjectService)
		End Get
	End Property
	
	Public ReadOnly Property PI_FormControls() As System.Data.Linq.Table(Of PI_FormControl)
		Get
			Return Me.GetTable(Of PI_FormControl)
		End Get
	End Property
	
	Public ReadOnly Property PI_CheckListObservations() As System.Data.Linq.Table(Of PI_CheckListObservation)
		Get
			Return Me.GetTable(Of PI_CheckListObservation)
		End Get
	End Property
	
	Public ReadOnly Property PI_AddressTypes() As System.Data.Linq.Table(Of PI_AddressType)
		Get
			Return Me.GetTable(Of PI_AddressType)
		End Get
	End Property
	
	Public ReadOnly Property PI_Coverages() As System.Data.Linq.Table(Of PI_Coverage)
		Get
			Return Me.GetTable(Of PI_Coverage)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelAlertTemplates() As System.Data.Linq.Table(Of DormeVelAlertTemplate)
		Get
			Return Me.GetTable(Of DormeVelAlertTemplate)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelServiceExecutions() As System.Data.Linq.Table(Of DormeVelServiceExecution)
		Get
			Return Me.GetTable(Of DormeVelServiceExecution)
		End Get
	End Property
	
	Public ReadOnly Property PI_EACReferenceValues() As System.Data.Linq.Table(Of PI_EACReferenceValue)
		Get
			Return Me.GetTable(Of PI_EACReferenceValue)
		End Get
	End Property
	
	Public ReadOnly Property PI_CoverageValues() As System.Data.Linq.Table(Of PI_CoverageValue)
		Get
			Return Me.GetTable(Of PI_CoverageValue)
		End Get
	End Property
	
	Public ReadOnly Property WELMERIA_UI_AccessLevels() As System.Data.Linq.Table(Of WELMERIA_UI_AccessLevel)
		Get
			Return Me.GetTable(Of WELMERIA_UI_AccessLevel)
		End Get
	End Property
	
	Public ReadOnly Property PI_CodeTRI_CEAs() As System.Data.Linq.Table(Of PI_CodeTRI_CEA)
		Get
			Return Me.GetTable(Of PI_CodeTRI_CEA)
		End Get
	End Property
	
	Public ReadOnly Property PI_CheckListCompanyHistories() As System.Data.Linq.Table(Of PI_CheckListCompanyHistory)
		Get
			Return Me.GetTable(Of PI_CheckListCompanyHistory)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutionObservations() As System.Data.Linq.Table(Of PI_ChecklistExecutionObservation)
		Get
			Return Me.GetTable(Of PI_ChecklistExecutionObservation)
		End Get
	End Property
	
	Public ReadOnly Property PI_StatusInformations() As System.Data.Linq.Table(Of PI_StatusInformation)
		Get
			Return Me.GetTable(Of PI_StatusInformation)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblImageMasters() As System.Data.Linq.Table(Of PI_TblImageMaster)
		Get
			Return Me.GetTable(Of PI_TblImageMaster)
		End Get
	End Property
	
	Public ReadOnly Property PI_EconomicActivities() As System.Data.Linq.Table(Of PI_EconomicActivity)
		Get
			Return Me.GetTable(Of PI_EconomicActivity)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblCorrectiveActions() As System.Data.Linq.Table(Of PI_TblCorrectiveActions)
		Get
			Return Me.GetTable(Of PI_TblCorrectiveActions)
		End Get
	End Property
	
	Public ReadOnly Property PI_ReportBookMarkContents() As System.Data.Linq.Table(Of PI_ReportBookMarkContent)
		Get
			Return Me.GetTable(Of PI_ReportBookMarkContent)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectRelatorios() As System.Data.Linq.Table(Of DormeVelProjectRelatorio)
		Get
			Return Me.GetTable(Of DormeVelProjectRelatorio)
		End Get
	End Property
	
	Public ReadOnly Property PI_Defects() As System.Data.Linq.Table(Of PI_Defect)
		Get
			Return Me.GetTable(Of PI_Defect)
		End Get
	End Property
	
	Public ReadOnly Property PI_DefectsImages() As System.Data.Linq.Table(Of PI_DefectsImage)
		Get
			Return Me.GetTable(Of PI_DefectsImage)
		End Get
	End Property
	
	Public ReadOnly Property PI_dvTemplateMappingGrids() As System.Data.Linq.Table(Of PI_dvTemplateMappingGrid)
		Get
			Return Me.GetTable(Of PI_dvTemplateMappingGrid)
		End Get
	End Property
	
	Public ReadOnly Property Logs() As System.Data.Linq.Table(Of [Log])
		Get
			Return Me.GetTable(Of [Log])
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistConfigLogs() As System.Data.Linq.Table(Of PI_ChecklistConfigLog)
		Get
			Return Me.GetTable(Of PI_ChecklistConfigLog)
		End Get
	End Property
	
	Public ReadOnly Property PI_CheckListExecutionResultViewObsers() As System.Data.Linq.Table(Of PI_CheckListExecutionResultViewObser)
		Get
			Return Me.GetTable(Of PI_CheckListExecutionResultViewObser)
		End Get
	End Property
	
	Public ReadOnly Property PI_CheckListExecutionResultViews() As System.Data.Linq.Table(Of PI_CheckListExecutionResultView)
		Get
			Return Me.GetTable(Of PI_CheckListExecutionResultView)
		End Get
	End Property
	
	Public ReadOnly Property Enterprises() As System.Data.Linq.Table(Of Enterprise)
		Get
			Return Me.GetTable(Of Enterprise)
		End Get
	End Property
	
	Public ReadOnly Property EnterpriseUsers() As System.Data.Linq.Table(Of EnterpriseUser)
		Get
			Return Me.GetTable(Of EnterpriseUser)
		End Get
	End Property
	
	Public ReadOnly Property PI_DocumentManagements() As System.Data.Linq.Table(Of PI_DocumentManagement)
		Get
			Return Me.GetTable(Of PI_DocumentManagement)
		End Get
	End Property
	
	Public ReadOnly Property PI_BookmarkConfigurationMappings() As System.Data.Linq.Table(Of PI_BookmarkConfigurationMapping)
		Get
			Return Me.GetTable(Of PI_BookmarkConfigurationMapping)
		End Get
	End Property
	
	Public ReadOnly Property PI_FormulaDetails() As System.Data.Linq.Table(Of PI_FormulaDetail)
		Get
			Return Me.GetTable(Of PI_FormulaDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_StatusHistories() As System.Data.Linq.Table(Of PI_StatusHistory)
		Get
			Return Me.GetTable(Of PI_StatusHistory)
		End Get
	End Property
	
	Public ReadOnly Property PI_dvDashboardChartDetails() As System.Data.Linq.Table(Of PI_dvDashboardChartDetail)
		Get
			Return Me.GetTable(Of PI_dvDashboardChartDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_vwDashboardTempResults() As System.Data.Linq.Table(Of PI_vwDashboardTempResult)
		Get
			Return Me.GetTable(Of PI_vwDashboardTempResult)
		End Get
	End Property
	
	Public ReadOnly Property PI_Departments() As System.Data.Linq.Table(Of PI_Department)
		Get
			Return Me.GetTable(Of PI_Department)
		End Get
	End Property
	
	Public ReadOnly Property ReportFormats() As System.Data.Linq.Table(Of ReportFormat)
		Get
			Return Me.GetTable(Of ReportFormat)
		End Get
	End Property
	
	Public ReadOnly Property PI_AdHocExecutionImages() As System.Data.Linq.Table(Of PI_AdHocExecutionImage)
		Get
			Return Me.GetTable(Of PI_AdHocExecutionImage)
		End Get
	End Property
	
	Public ReadOnly Property PI_AdHocReportGenerations() As System.Data.Linq.Table(Of PI_AdHocReportGeneration)
		Get
			Return Me.GetTable(Of PI_AdHocReportGeneration)
		End Get
	End Property
	
	Public ReadOnly Property PI_AdHocStatus() As System.Data.Linq.Table(Of PI_AdHocStatus)
		Get
			Return Me.GetTable(Of PI_AdHocStatus)
		End Get
	End Property
	
	Public ReadOnly Property PI_AdHocExecutions() As System.Data.Linq.Table(Of PI_AdHocExecution)
		Get
			Return Me.GetTable(Of PI_AdHocExecution)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelPITEAMs() As System.Data.Linq.Table(Of DormeVelPITEAM)
		Get
			Return Me.GetTable(Of DormeVelPITEAM)
		End Get
	End Property
	
	Public ReadOnly Property PI_LicenseInfos() As System.Data.Linq.Table(Of PI_LicenseInfo)
		Get
			Return Me.GetTable(Of PI_LicenseInfo)
		End Get
	End Property
	
	Public ReadOnly Property PI_EntityTypes() As System.Data.Linq.Table(Of PI_EntityType)
		Get
			Return Me.GetTable(Of PI_EntityType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastRegions() As System.Data.Linq.Table(Of DormeVelMastRegion)
		Get
			Return Me.GetTable(Of DormeVelMastRegion)
		End Get
	End Property
	
	Public ReadOnly Property PI_Titles() As System.Data.Linq.Table(Of PI_Title)
		Get
			Return Me.GetTable(Of PI_Title)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutionResults() As System.Data.Linq.Table(Of PI_ChecklistExecutionResult)
		Get
			Return Me.GetTable(Of PI_ChecklistExecutionResult)
		End Get
	End Property
	
	Public ReadOnly Property PI_ExecutionRecommendations() As System.Data.Linq.Table(Of PI_ExecutionRecommendation)
		Get
			Return Me.GetTable(Of PI_ExecutionRecommendation)
		End Get
	End Property
	
	Public ReadOnly Property PI_GasTypes() As System.Data.Linq.Table(Of PI_GasType)
		Get
			Return Me.GetTable(Of PI_GasType)
		End Get
	End Property
	
	Public ReadOnly Property PI_ParseTables() As System.Data.Linq.Table(Of PI_ParseTable)
		Get
			Return Me.GetTable(Of PI_ParseTable)
		End Get
	End Property
	
	Public ReadOnly Property PI_PhraseTextStyleMappings() As System.Data.Linq.Table(Of PI_PhraseTextStyleMapping)
		Get
			Return Me.GetTable(Of PI_PhraseTextStyleMapping)
		End Get
	End Property
	
	Public ReadOnly Property PI_BookMarkMasters() As System.Data.Linq.Table(Of PI_BookMarkMaster)
		Get
			Return Me.GetTable(Of PI_BookMarkMaster)
		End Get
	End Property
	
	Public ReadOnly Property PI_CHEX_PLTEXTs() As System.Data.Linq.Table(Of PI_CHEX_PLTEXT)
		Get
			Return Me.GetTable(Of PI_CHEX_PLTEXT)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutionLogings() As System.Data.Linq.Table(Of PI_ChecklistExecutionLoging)
		Get
			Return Me.GetTable(Of PI_ChecklistExecutionLoging)
		End Get
	End Property
	
	Public ReadOnly Property PI_ProjectDefaultValues() As System.Data.Linq.Table(Of PI_ProjectDefaultValue)
		Get
			Return Me.GetTable(Of PI_ProjectDefaultValue)
		End Get
	End Property
	
	Public ReadOnly Property PI_SyncSettings() As System.Data.Linq.Table(Of PI_SyncSetting)
		Get
			Return Me.GetTable(Of PI_SyncSetting)
		End Get
	End Property
	
	Public ReadOnly Property PI_TransactionDetails() As System.Data.Linq.Table(Of PI_TransactionDetail)
		Get
			Return Me.GetTable(Of PI_TransactionDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_CertificateParseDatas() As System.Data.Linq.Table(Of PI_CertificateParseData)
		Get
			Return Me.GetTable(Of PI_CertificateParseData)
		End Get
	End Property
	
	Public ReadOnly Property PI_DeviceLoggings() As System.Data.Linq.Table(Of PI_DeviceLogging)
		Get
			Return Me.GetTable(Of PI_DeviceLogging)
		End Get
	End Property
	
	Public ReadOnly Property PI_Counties() As System.Data.Linq.Table(Of PI_County)
		Get
			Return Me.GetTable(Of PI_County)
		End Get
	End Property
	
	Public ReadOnly Property PI_AddressRepositories() As System.Data.Linq.Table(Of PI_AddressRepository)
		Get
			Return Me.GetTable(Of PI_AddressRepository)
		End Get
	End Property
	
	Public ReadOnly Property PI_INSP_IMPORT_DETAILs() As System.Data.Linq.Table(Of PI_INSP_IMPORT_DETAIL)
		Get
			Return Me.GetTable(Of PI_INSP_IMPORT_DETAIL)
		End Get
	End Property
	
	Public ReadOnly Property PI_InspectionPrices() As System.Data.Linq.Table(Of PI_InspectionPrice)
		Get
			Return Me.GetTable(Of PI_InspectionPrice)
		End Get
	End Property
	
	Public ReadOnly Property PI_ProjectEntities() As System.Data.Linq.Table(Of PI_ProjectEntity)
		Get
			Return Me.GetTable(Of PI_ProjectEntity)
		End Get
	End Property
	
	Public ReadOnly Property PI_Inspection_Loggings() As System.Data.Linq.Table(Of PI_Inspection_Logging)
		Get
			Return Me.GetTable(Of PI_Inspection_Logging)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastSetups() As System.Data.Linq.Table(Of DormeVelMastSetup)
		Get
			Return Me.GetTable(Of DormeVelMastSetup)
		End Get
	End Property
	
	Public ReadOnly Property PI_UserEquipments() As System.Data.Linq.Table(Of PI_UserEquipment)
		Get
			Return Me.GetTable(Of PI_UserEquipment)
		End Get
	End Property
	
	Public ReadOnly Property PI_DeviceInfos() As System.Data.Linq.Table(Of PI_DeviceInfo)
		Get
			Return Me.GetTable(Of PI_DeviceInfo)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblObservationDetails() As System.Data.Linq.Table(Of PI_TblObservationDetail)
		Get
			Return Me.GetTable(Of PI_TblObservationDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblMastObservations() As System.Data.Linq.Table(Of PI_TblMastObservation)
		Get
			Return Me.GetTable(Of PI_TblMastObservation)
		End Get
	End Property
	
	Public ReadOnly Property PI_TownCodes() As System.Data.Linq.Table(Of PI_TownCode)
		Get
			Return Me.GetTable(Of PI_TownCode)
		End Get
	End Property
	
	Public ReadOnly Property PI_Articles() As System.Data.Linq.Table(Of PI_Article)
		Get
			Return Me.GetTable(Of PI_Article)
		End Get
	End Property
	
	Public ReadOnly Property PI_CorrectiveActionsGroups() As System.Data.Linq.Table(Of PI_CorrectiveActionsGroup)
		Get
			Return Me.GetTable(Of PI_CorrectiveActionsGroup)
		End Get
	End Property
	
	Public ReadOnly Property PI_tblRelatorioTemplateUsers() As System.Data.Linq.Table(Of PI_tblRelatorioTemplateUser)
		Get
			Return Me.GetTable(Of PI_tblRelatorioTemplateUser)
		End Get
	End Property
	
	Public ReadOnly Property PI_Notifications() As System.Data.Linq.Table(Of PI_Notification)
		Get
			Return Me.GetTable(Of PI_Notification)
		End Get
	End Property
	
	Public ReadOnly Property PI_CertificateDatas() As System.Data.Linq.Table(Of PI_CertificateData)
		Get
			Return Me.GetTable(Of PI_CertificateData)
		End Get
	End Property
	
	Public ReadOnly Property PI_Notificationlogs() As System.Data.Linq.Table(Of PI_Notificationlog)
		Get
			Return Me.GetTable(Of PI_Notificationlog)
		End Get
	End Property
	
	Public ReadOnly Property DOCNO_PRODUCTMAPPINGs() As System.Data.Linq.Table(Of DOCNO_PRODUCTMAPPING)
		Get
			Return Me.GetTable(Of DOCNO_PRODUCTMAPPING)
		End Get
	End Property
	
	Public ReadOnly Property PI_ClientReportsConfigs() As System.Data.Linq.Table(Of PI_ClientReportsConfig)
		Get
			Return Me.GetTable(Of PI_ClientReportsConfig)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblMastScales() As System.Data.Linq.Table(Of PI_TblMastScale)
		Get
			Return Me.GetTable(Of PI_TblMastScale)
		End Get
	End Property
	
	Public ReadOnly Property INSPECTIONCOMMENTs() As System.Data.Linq.Table(Of INSPECTIONCOMMENT)
		Get
			Return Me.GetTable(Of INSPECTIONCOMMENT)
		End Get
	End Property
	
	Public ReadOnly Property PI_PostalCodes() As System.Data.Linq.Table(Of PI_PostalCode)
		Get
			Return Me.GetTable(Of PI_PostalCode)
		End Get
	End Property
	
	Public ReadOnly Property CompanyAddressRegions() As System.Data.Linq.Table(Of CompanyAddressRegion)
		Get
			Return Me.GetTable(Of CompanyAddressRegion)
		End Get
	End Property
	
	Public ReadOnly Property PI_RESOURCE_ALLOCATORs() As System.Data.Linq.Table(Of PI_RESOURCE_ALLOCATOR)
		Get
			Return Me.GetTable(Of PI_RESOURCE_ALLOCATOR)
		End Get
	End Property
	
	Public ReadOnly Property InvoiceApplications() As System.Data.Linq.Table(Of InvoiceApplication)
		Get
			Return Me.GetTable(Of InvoiceApplication)
		End Get
	End Property
	
	Public ReadOnly Property GridColumns() As System.Data.Linq.Table(Of GridColumn)
		Get
			Return Me.GetTable(Of GridColumn)
		End Get
	End Property
	
	Public ReadOnly Property PI_Contacts() As System.Data.Linq.Table(Of PI_Contact)
		Get
			Return Me.GetTable(Of PI_Contact)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectCategories() As System.Data.Linq.Table(Of PI_ObjectCategory)
		Get
			Return Me.GetTable(Of PI_ObjectCategory)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectSubCategories() As System.Data.Linq.Table(Of PI_ObjectSubCategory)
		Get
			Return Me.GetTable(Of PI_ObjectSubCategory)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectServices() As System.Data.Linq.Table(Of DormeVelProjectService)
		Get
			Return Me.GetTable(Of DormeVelProjectService)
		End Get
	End Property
	
	Public ReadOnly Property PI_UserGroups() As System.Data.Linq.Table(Of PI_UserGroup)
		Get
			Return Me.GetTable(Of PI_UserGroup)
		End Get
	End Property
	
	Public ReadOnly Property RepeatQuestionsGroups() As System.Data.Linq.Table(Of RepeatQuestionsGroup)
		Get
			Return Me.GetTable(Of RepeatQuestionsGroup)
		End Get
	End Property
	
	Public ReadOnly Property TM_Status() As System.Data.Linq.Table(Of TM_Status)
		Get
			Return Me.GetTable(Of TM_Status)
		End Get
	End Property
	
	Public ReadOnly Property TM_Allocates() As System.Data.Linq.Table(Of TM_Allocate)
		Get
			Return Me.GetTable(Of TM_Allocate)
		End Get
	End Property
	
	Public ReadOnly Property Modules() As System.Data.Linq.Table(Of [Module])
		Get
			Return Me.GetTable(Of [Module])
		End Get
	End Property
	
	Public ReadOnly Property PI_TblMastRiskFactors() As System.Data.Linq.Table(Of PI_TblMastRiskFactor)
		Get
			Return Me.GetTable(Of PI_TblMastRiskFactor)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblRiskFactorScales() As System.Data.Linq.Table(Of PI_TblRiskFactorScale)
		Get
			Return Me.GetTable(Of PI_TblRiskFactorScale)
		End Get
	End Property
	
	Public ReadOnly Property PI_PassCutoffConfigurationDetails() As System.Data.Linq.Table(Of PI_PassCutoffConfigurationDetail)
		Get
			Return Me.GetTable(Of PI_PassCutoffConfigurationDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_PassCutoffConfigurations() As System.Data.Linq.Table(Of PI_PassCutoffConfiguration)
		Get
			Return Me.GetTable(Of PI_PassCutoffConfiguration)
		End Get
	End Property
	
	Public ReadOnly Property CompanyUsers() As System.Data.Linq.Table(Of CompanyUser)
		Get
			Return Me.GetTable(Of CompanyUser)
		End Get
	End Property
	
	Public ReadOnly Property CompanyBranchUsers() As System.Data.Linq.Table(Of CompanyBranchUser)
		Get
			Return Me.GetTable(Of CompanyBranchUser)
		End Get
	End Property
	
	Public ReadOnly Property PI_ProductEntities() As System.Data.Linq.Table(Of PI_ProductEntity)
		Get
			Return Me.GetTable(Of PI_ProductEntity)
		End Get
	End Property
	
	Public ReadOnly Property PI_ScheduleConfirmationLetters() As System.Data.Linq.Table(Of PI_ScheduleConfirmationLetter)
		Get
			Return Me.GetTable(Of PI_ScheduleConfirmationLetter)
		End Get
	End Property
	
	Public ReadOnly Property VW_CertificateDatas() As System.Data.Linq.Table(Of VW_CertificateData)
		Get
			Return Me.GetTable(Of VW_CertificateData)
		End Get
	End Property
	
	Public ReadOnly Property PI_CED_CriticalCombinations() As System.Data.Linq.Table(Of PI_CED_CriticalCombination)
		Get
			Return Me.GetTable(Of PI_CED_CriticalCombination)
		End Get
	End Property
	
	Public ReadOnly Property ConditionalBookMarks() As System.Data.Linq.Table(Of ConditionalBookMark)
		Get
			Return Me.GetTable(Of ConditionalBookMark)
		End Get
	End Property
	
	Public ReadOnly Property TM_TaskDetails() As System.Data.Linq.Table(Of TM_TaskDetail)
		Get
			Return Me.GetTable(Of TM_TaskDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_ImportTypes() As System.Data.Linq.Table(Of PI_ImportType)
		Get
			Return Me.GetTable(Of PI_ImportType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEmployeeServices() As System.Data.Linq.Table(Of DormeVelEmployeeService)
		Get
			Return Me.GetTable(Of DormeVelEmployeeService)
		End Get
	End Property
	
	Public ReadOnly Property PI_InspectionLetters() As System.Data.Linq.Table(Of PI_InspectionLetter)
		Get
			Return Me.GetTable(Of PI_InspectionLetter)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistManagements() As System.Data.Linq.Table(Of PI_ChecklistManagement)
		Get
			Return Me.GetTable(Of PI_ChecklistManagement)
		End Get
	End Property
	
	Public ReadOnly Property PI_InspectionMails() As System.Data.Linq.Table(Of PI_InspectionMail)
		Get
			Return Me.GetTable(Of PI_InspectionMail)
		End Get
	End Property
	
	Public ReadOnly Property PI_RequestTypes() As System.Data.Linq.Table(Of PI_RequestType)
		Get
			Return Me.GetTable(Of PI_RequestType)
		End Get
	End Property
	
	Public ReadOnly Property PI_CCCascadingDropdowns() As System.Data.Linq.Table(Of PI_CCCascadingDropdown)
		Get
			Return Me.GetTable(Of PI_CCCascadingDropdown)
		End Get
	End Property
	
	Public ReadOnly Property PI_INSP_IMPORTs() As System.Data.Linq.Table(Of PI_INSP_IMPORT)
		Get
			Return Me.GetTable(Of PI_INSP_IMPORT)
		End Get
	End Property
	
	Public ReadOnly Property PI_CCCascadingLevelTypes() As System.Data.Linq.Table(Of PI_CCCascadingLevelType)
		Get
			Return Me.GetTable(Of PI_CCCascadingLevelType)
		End Get
	End Property
	
	Public ReadOnly Property PI_MivoMexIntegrations() As System.Data.Linq.Table(Of PI_MivoMexIntegration)
		Get
			Return Me.GetTable(Of PI_MivoMexIntegration)
		End Get
	End Property
	
	Public ReadOnly Property PI_MailTypes() As System.Data.Linq.Table(Of PI_MailType)
		Get
			Return Me.GetTable(Of PI_MailType)
		End Get
	End Property
	
	Public ReadOnly Property PI_InspectionEquipments() As System.Data.Linq.Table(Of PI_InspectionEquipment)
		Get
			Return Me.GetTable(Of PI_InspectionEquipment)
		End Get
	End Property
	
	Public ReadOnly Property PI_dvInspectionMails() As System.Data.Linq.Table(Of PI_dvInspectionMail)
		Get
			Return Me.GetTable(Of PI_dvInspectionMail)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectInspectionHistories() As System.Data.Linq.Table(Of PI_ObjectInspectionHistory)
		Get
			Return Me.GetTable(Of PI_ObjectInspectionHistory)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectAssociatedEntities() As System.Data.Linq.Table(Of PI_ObjectAssociatedEntity)
		Get
			Return Me.GetTable(Of PI_ObjectAssociatedEntity)
		End Get
	End Property
	
	Public ReadOnly Property PI_JObS_Completed_Logs() As System.Data.Linq.Table(Of PI_JObS_Completed_Log)
		Get
			Return Me.GetTable(Of PI_JObS_Completed_Log)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectModels() As System.Data.Linq.Table(Of PI_ObjectModel)
		Get
			Return Me.GetTable(Of PI_ObjectModel)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectBrands() As System.Data.Linq.Table(Of PI_ObjectBrand)
		Get
			Return Me.GetTable(Of PI_ObjectBrand)
		End Get
	End Property
	
	Public ReadOnly Property PI_ObjectAttributes() As System.Data.Linq.Table(Of PI_ObjectAttribute)
		Get
			Return Me.GetTable(Of PI_ObjectAttribute)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelAgendamentorHistories() As System.Data.Linq.Table(Of DormeVelAgendamentorHistory)
		Get
			Return Me.GetTable(Of DormeVelAgendamentorHistory)
		End Get
	End Property
	
	Public ReadOnly Property PI_InspectionCommunication_Logs() As System.Data.Linq.Table(Of PI_InspectionCommunication_Log)
		Get
			Return Me.GetTable(Of PI_InspectionCommunication_Log)
		End Get
	End Property
	
	Public ReadOnly Property PI_Jobs_Schedules() As System.Data.Linq.Table(Of PI_Jobs_Schedule)
		Get
			Return Me.GetTable(Of PI_Jobs_Schedule)
		End Get
	End Property
	
	Public ReadOnly Property PI_Districts() As System.Data.Linq.Table(Of PI_District)
		Get
			Return Me.GetTable(Of PI_District)
		End Get
	End Property
	
	Public ReadOnly Property PI_EmailTemplates() As System.Data.Linq.Table(Of PI_EmailTemplate)
		Get
			Return Me.GetTable(Of PI_EmailTemplate)
		End Get
	End Property
	
	Public ReadOnly Property PI_MivoMex_EmployeeSections() As System.Data.Linq.Table(Of PI_MivoMex_EmployeeSection)
		Get
			Return Me.GetTable(Of PI_MivoMex_EmployeeSection)
		End Get
	End Property
	
	Public ReadOnly Property PI_MivoMex_CompanyInfos() As System.Data.Linq.Table(Of PI_MivoMex_CompanyInfo)
		Get
			Return Me.GetTable(Of PI_MivoMex_CompanyInfo)
		End Get
	End Property
	
	Public ReadOnly Property VW_InspectionReportLists() As System.Data.Linq.Table(Of VW_InspectionReportList)
		Get
			Return Me.GetTable(Of VW_InspectionReportList)
		End Get
	End Property
	
	Public ReadOnly Property PI_ActivityTrackers() As System.Data.Linq.Table(Of PI_ActivityTracker)
		Get
			Return Me.GetTable(Of PI_ActivityTracker)
		End Get
	End Property
	
	Public ReadOnly Property PI_LookupMasters() As System.Data.Linq.Table(Of PI_LookupMaster)
		Get
			Return Me.GetTable(Of PI_LookupMaster)
		End Get
	End Property
	
	Public ReadOnly Property PI_LookupValues() As System.Data.Linq.Table(Of PI_LookupValue)
		Get
			Return Me.GetTable(Of PI_LookupValue)
		End Get
	End Property
	
	Public ReadOnly Property PI_Documents() As System.Data.Linq.Table(Of PI_Document)
		Get
			Return Me.GetTable(Of PI_Document)
		End Get
	End Property
	
	Public ReadOnly Property PI_EquipmentsHistories() As System.Data.Linq.Table(Of PI_EquipmentsHistory)
		Get
			Return Me.GetTable(Of PI_EquipmentsHistory)
		End Get
	End Property
	
	Public ReadOnly Property PI_ExternalUsers() As System.Data.Linq.Table(Of PI_ExternalUser)
		Get
			Return Me.GetTable(Of PI_ExternalUser)
		End Get
	End Property
	
	Public ReadOnly Property PI_Tags() As System.Data.Linq.Table(Of PI_Tag)
		Get
			Return Me.GetTable(Of PI_Tag)
		End Get
	End Property
	
	Public ReadOnly Property PI_TagGroups() As System.Data.Linq.Table(Of PI_TagGroup)
		Get
			Return Me.GetTable(Of PI_TagGroup)
		End Get
	End Property
	
	Public ReadOnly Property PI_TagTypes() As System.Data.Linq.Table(Of PI_TagType)
		Get
			Return Me.GetTable(Of PI_TagType)
		End Get
	End Property
	
	Public ReadOnly Property PI_GroupInspectionResults() As System.Data.Linq.Table(Of PI_GroupInspectionResult)
		Get
			Return Me.GetTable(Of PI_GroupInspectionResult)
		End Get
	End Property
	
	Public ReadOnly Property PI_TaxRates() As System.Data.Linq.Table(Of PI_TaxRate)
		Get
			Return Me.GetTable(Of PI_TaxRate)
		End Get
	End Property
	
	Public ReadOnly Property PI_FO_SyncTables() As System.Data.Linq.Table(Of PI_FO_SyncTable)
		Get
			Return Me.GetTable(Of PI_FO_SyncTable)
		End Get
	End Property
	
	Public ReadOnly Property PI_ERP_Stagings() As System.Data.Linq.Table(Of PI_ERP_Staging)
		Get
			Return Me.GetTable(Of PI_ERP_Staging)
		End Get
	End Property
	
	Public ReadOnly Property Languages() As System.Data.Linq.Table(Of [Language])
		Get
			Return Me.GetTable(Of [Language])
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutions() As System.Data.Linq.Table(Of PI_ChecklistExecution)
		Get
			Return Me.GetTable(Of PI_ChecklistExecution)
		End Get
	End Property
	
	Public ReadOnly Property PI_CED_TagValues() As System.Data.Linq.Table(Of PI_CED_TagValue)
		Get
			Return Me.GetTable(Of PI_CED_TagValue)
		End Get
	End Property
	
	Public ReadOnly Property PI_Currencies() As System.Data.Linq.Table(Of PI_Currency)
		Get
			Return Me.GetTable(Of PI_Currency)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastCountries() As System.Data.Linq.Table(Of DormeVelMastCountry)
		Get
			Return Me.GetTable(Of DormeVelMastCountry)
		End Get
	End Property
	
	Public ReadOnly Property PI_ProductChecklistGroups() As System.Data.Linq.Table(Of PI_ProductChecklistGroup)
		Get
			Return Me.GetTable(Of PI_ProductChecklistGroup)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastNaturezas() As System.Data.Linq.Table(Of DormeVelMastNatureza)
		Get
			Return Me.GetTable(Of DormeVelMastNatureza)
		End Get
	End Property
	
	Public ReadOnly Property PI_DGEG_InstallationTypes() As System.Data.Linq.Table(Of PI_DGEG_InstallationType)
		Get
			Return Me.GetTable(Of PI_DGEG_InstallationType)
		End Get
	End Property
	
	Public ReadOnly Property PI_Transactions() As System.Data.Linq.Table(Of PI_Transaction)
		Get
			Return Me.GetTable(Of PI_Transaction)
		End Get
	End Property
	
	Public ReadOnly Property VW_PostalCodes() As System.Data.Linq.Table(Of VW_PostalCode)
		Get
			Return Me.GetTable(Of VW_PostalCode)
		End Get
	End Property
	
	Public ReadOnly Property PI_PaymentTerms() As System.Data.Linq.Table(Of PI_PaymentTerm)
		Get
			Return Me.GetTable(Of PI_PaymentTerm)
		End Get
	End Property
	
	Public ReadOnly Property PI_PaymentMethods() As System.Data.Linq.Table(Of PI_PaymentMethod)
		Get
			Return Me.GetTable(Of PI_PaymentMethod)
		End Get
	End Property
	
	Public ReadOnly Property PI_Lists() As System.Data.Linq.Table(Of PI_List)
		Get
			Return Me.GetTable(Of PI_List)
		End Get
	End Property
	
	Public ReadOnly Property PI_ResultDescriptions() As System.Data.Linq.Table(Of PI_ResultDescription)
		Get
			Return Me.GetTable(Of PI_ResultDescription)
		End Get
	End Property
	
	Public ReadOnly Property vw_ObjectInspectionHistories() As System.Data.Linq.Table(Of [vw_ObjectInspectionHistory])
		Get
			Return Me.GetTable(Of [vw_ObjectInspectionHistory])
		End Get
	End Property
	
	Public ReadOnly Property TM_Tasks() As System.Data.Linq.Table(Of TM_Task)
		Get
			Return Me.GetTable(Of TM_Task)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistKPIs() As System.Data.Linq.Table(Of PI_ChecklistKPI)
		Get
			Return Me.GetTable(Of PI_ChecklistKPI)
		End Get
	End Property
	
	Public ReadOnly Property BUSINESSVERTICALs() As System.Data.Linq.Table(Of BUSINESSVERTICAL)
		Get
			Return Me.GetTable(Of BUSINESSVERTICAL)
		End Get
	End Property
	
	Public ReadOnly Property PI_Entities() As System.Data.Linq.Table(Of PI_Entity)
		Get
			Return Me.GetTable(Of PI_Entity)
		End Get
	End Property
	
	Public ReadOnly Property PI_vwCommonColumnsForTemplateMapppings() As System.Data.Linq.Table(Of PI_vwCommonColumnsForTemplateMappping)
		Get
			Return Me.GetTable(Of PI_vwCommonColumnsForTemplateMappping)
		End Get
	End Property
	
	Public ReadOnly Property PI_TransactionTypes() As System.Data.Linq.Table(Of PI_TransactionType)
		Get
			Return Me.GetTable(Of PI_TransactionType)
		End Get
	End Property
	
	Public ReadOnly Property PI_Erp_CurrentAccountDatas() As System.Data.Linq.Table(Of PI_Erp_CurrentAccountData)
		Get
			Return Me.GetTable(Of PI_Erp_CurrentAccountData)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectDocuments() As System.Data.Linq.Table(Of DormeVelProjectDocument)
		Get
			Return Me.GetTable(Of DormeVelProjectDocument)
		End Get
	End Property
	
	Public ReadOnly Property PI_DocumentHeaders() As System.Data.Linq.Table(Of PI_DocumentHeader)
		Get
			Return Me.GetTable(Of PI_DocumentHeader)
		End Get
	End Property
	
	Public ReadOnly Property PI_Erp_InvoiceDatas() As System.Data.Linq.Table(Of PI_Erp_InvoiceData)
		Get
			Return Me.GetTable(Of PI_Erp_InvoiceData)
		End Get
	End Property
	
	Public ReadOnly Property PI_BackupTypes() As System.Data.Linq.Table(Of PI_BackupType)
		Get
			Return Me.GetTable(Of PI_BackupType)
		End Get
	End Property
	
	Public ReadOnly Property PI_BackupContents() As System.Data.Linq.Table(Of PI_BackupContent)
		Get
			Return Me.GetTable(Of PI_BackupContent)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelRelatorioTemplates() As System.Data.Linq.Table(Of DormeVelRelatorioTemplate)
		Get
			Return Me.GetTable(Of DormeVelRelatorioTemplate)
		End Get
	End Property
	
	Public ReadOnly Property WELMERIA_UIs() As System.Data.Linq.Table(Of WELMERIA_UI)
		Get
			Return Me.GetTable(Of WELMERIA_UI)
		End Get
	End Property
	
	Public ReadOnly Property PI_BackupHistories() As System.Data.Linq.Table(Of PI_BackupHistory)
		Get
			Return Me.GetTable(Of PI_BackupHistory)
		End Get
	End Property
	
	Public ReadOnly Property tblMails() As System.Data.Linq.Table(Of tblMail)
		Get
			Return Me.GetTable(Of tblMail)
		End Get
	End Property
	
	Public ReadOnly Property PI_TransparancyDatas() As System.Data.Linq.Table(Of PI_TransparancyData)
		Get
			Return Me.GetTable(Of PI_TransparancyData)
		End Get
	End Property
	
	Public ReadOnly Property PI_PasswordHistories() As System.Data.Linq.Table(Of PI_PasswordHistory)
		Get
			Return Me.GetTable(Of PI_PasswordHistory)
		End Get
	End Property
	
	Public ReadOnly Property PI_EnterpriseSettings() As System.Data.Linq.Table(Of PI_EnterpriseSetting)
		Get
			Return Me.GetTable(Of PI_EnterpriseSetting)
		End Get
	End Property
	
	Public ReadOnly Property PI_BPMDefinitions() As System.Data.Linq.Table(Of PI_BPMDefinition)
		Get
			Return Me.GetTable(Of PI_BPMDefinition)
		End Get
	End Property
	
	Public ReadOnly Property PI_EntityProducts() As System.Data.Linq.Table(Of PI_EntityProduct)
		Get
			Return Me.GetTable(Of PI_EntityProduct)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelEmployeeBasics() As System.Data.Linq.Table(Of DormeVelEmployeeBasic)
		Get
			Return Me.GetTable(Of DormeVelEmployeeBasic)
		End Get
	End Property
	
	Public ReadOnly Property DocNoManagers() As System.Data.Linq.Table(Of DocNoManager)
		Get
			Return Me.GetTable(Of DocNoManager)
		End Get
	End Property
	
	Public ReadOnly Property PI_EntityERPCodes() As System.Data.Linq.Table(Of PI_EntityERPCode)
		Get
			Return Me.GetTable(Of PI_EntityERPCode)
		End Get
	End Property
	
	Public ReadOnly Property PI_ReportGenerations() As System.Data.Linq.Table(Of PI_ReportGeneration)
		Get
			Return Me.GetTable(Of PI_ReportGeneration)
		End Get
	End Property
	
	Public ReadOnly Property PI_InspectionCommunications() As System.Data.Linq.Table(Of PI_InspectionCommunication)
		Get
			Return Me.GetTable(Of PI_InspectionCommunication)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelClientBasics() As System.Data.Linq.Table(Of DormeVelClientBasic)
		Get
			Return Me.GetTable(Of DormeVelClientBasic)
		End Get
	End Property
	
	Public ReadOnly Property PI_CheckListExecutionImages() As System.Data.Linq.Table(Of PI_CheckListExecutionImage)
		Get
			Return Me.GetTable(Of PI_CheckListExecutionImage)
		End Get
	End Property
	
	Public ReadOnly Property PI_Establishments() As System.Data.Linq.Table(Of PI_Establishment)
		Get
			Return Me.GetTable(Of PI_Establishment)
		End Get
	End Property
	
	Public ReadOnly Property PI_VersionManagements() As System.Data.Linq.Table(Of PI_VersionManagement)
		Get
			Return Me.GetTable(Of PI_VersionManagement)
		End Get
	End Property
	
	Public ReadOnly Property PI_EmployeeAccessLevels() As System.Data.Linq.Table(Of PI_EmployeeAccessLevel)
		Get
			Return Me.GetTable(Of PI_EmployeeAccessLevel)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelAccessLevels() As System.Data.Linq.Table(Of DormeVelAccessLevel)
		Get
			Return Me.GetTable(Of DormeVelAccessLevel)
		End Get
	End Property
	
	Public ReadOnly Property Enterprise_UIs() As System.Data.Linq.Table(Of Enterprise_UI)
		Get
			Return Me.GetTable(Of Enterprise_UI)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutionDetails_Logs() As System.Data.Linq.Table(Of PI_ChecklistExecutionDetails_Log)
		Get
			Return Me.GetTable(Of PI_ChecklistExecutionDetails_Log)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectObjects() As System.Data.Linq.Table(Of DormeVelProjectObject)
		Get
			Return Me.GetTable(Of DormeVelProjectObject)
		End Get
	End Property
	
	Public ReadOnly Property PI_Certificates() As System.Data.Linq.Table(Of PI_Certificate)
		Get
			Return Me.GetTable(Of PI_Certificate)
		End Get
	End Property
	
	Public ReadOnly Property PI_Jobs_Completeds() As System.Data.Linq.Table(Of PI_Jobs_Completed)
		Get
			Return Me.GetTable(Of PI_Jobs_Completed)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelMastserviceTypes() As System.Data.Linq.Table(Of DormeVelMastserviceType)
		Get
			Return Me.GetTable(Of DormeVelMastserviceType)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistConfigurations() As System.Data.Linq.Table(Of PI_ChecklistConfiguration)
		Get
			Return Me.GetTable(Of PI_ChecklistConfiguration)
		End Get
	End Property
	
	Public ReadOnly Property PI_FormulaResultsHeaders() As System.Data.Linq.Table(Of PI_FormulaResultsHeader)
		Get
			Return Me.GetTable(Of PI_FormulaResultsHeader)
		End Get
	End Property
	
	Public ReadOnly Property PI_FormulaHeaders() As System.Data.Linq.Table(Of PI_FormulaHeader)
		Get
			Return Me.GetTable(Of PI_FormulaHeader)
		End Get
	End Property
	
	Public ReadOnly Property PI_FormulaResultsDetails() As System.Data.Linq.Table(Of PI_FormulaResultsDetail)
		Get
			Return Me.GetTable(Of PI_FormulaResultsDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutionDetails() As System.Data.Linq.Table(Of PI_ChecklistExecutionDetail)
		Get
			Return Me.GetTable(Of PI_ChecklistExecutionDetail)
		End Get
	End Property
	
	Public ReadOnly Property PI_CED_Signatures() As System.Data.Linq.Table(Of PI_CED_Signature)
		Get
			Return Me.GetTable(Of PI_CED_Signature)
		End Get
	End Property
	
	Public ReadOnly Property PI_ProductSettings() As System.Data.Linq.Table(Of PI_ProductSetting)
		Get
			Return Me.GetTable(Of PI_ProductSetting)
		End Get
	End Property
	
	Public ReadOnly Property PI_TblMasterServiceTypes() As System.Data.Linq.Table(Of PI_TblMasterServiceType)
		Get
			Return Me.GetTable(Of PI_TblMasterServiceType)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelClientAddresses() As System.Data.Linq.Table(Of DormeVelClientAddress)
		Get
			Return Me.GetTable(Of DormeVelClientAddress)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelProjectBasics() As System.Data.Linq.Table(Of DormeVelProjectBasic)
		Get
			Return Me.GetTable(Of DormeVelProjectBasic)
		End Get
	End Property
	
	Public ReadOnly Property DormeVelAgendamentors() As System.Data.Linq.Table(Of DormeVelAgendamentor)
		Get
			Return Me.GetTable(Of DormeVelAgendamentor)
		End Get
	End Property
	
	Public ReadOnly Property PI_ChecklistExecutionDetailsBOMs() As System.Data.Linq.Table(Of PI_ChecklistExecutionDetailsBOM)
		Get
			Return Me.GetTable(Of PI_ChecklistExecutionDetailsBOM)
		End Get
	End Property
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.CH_spCasecadeDelete")>  _
	Public Function CH_spCasecadeDelete(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(75)")> ByVal cTableName As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(255)")> ByVal cCriteria As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal bDeleteTopHierarchy As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal iLevel As System.Nullable(Of Integer)) As Integer
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cTableName, cCriteria, bDeleteTopHierarchy, iLevel)
		Return CType(result.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getObjectString", IsComposable:=true)>  _
	Public Function getObjectString(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal objid As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal servId As System.Nullable(Of Integer)) As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), objid, servId)
		Return CType(result.ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getObjectDocuments", IsComposable:=true)>  _
	Public Function getObjectDocuments(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal objid As System.Nullable(Of Integer)) As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), objid)
		Return CType(result.ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getObjectStringForRelatorio", IsComposable:=true)>  _
	Public Function getObjectStringForRelatorio(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal objid As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal servId As System.Nullable(Of Integer)) As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), objid, servId)
		Return CType(result.ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getObjectStringAgendamentor", IsComposable:=true)>  _
	Public Function getObjectStringAgendamentor(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal objid As System.Nullable(Of Integer)) As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), objid)
		Return CType(result.ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.prcBackupAndRestore")>  _
	Public Function prcBackupAndRestore(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Mode", DbType:="Char(1)")> ByVal mode As System.Nullable(Of Char), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Path", DbType:="VarChar(1000)")> ByVal path As String) As ISingleResult(Of prcBackupAndRestoreResult)
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), mode, path)
		Return CType(result.ReturnValue,ISingleResult(Of prcBackupAndRestoreResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.CH_SPEmployee")>  _
	Public Function CH_SPEmployee(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="EmployeeId", DbType:="Int")> ByVal employeeId As System.Nullable(Of Integer)) As ISingleResult(Of CH_SPEmployeeResult)
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), employeeId)
		Return CType(result.ReturnValue,ISingleResult(Of CH_SPEmployeeResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.fn_GetElabracoForRelatorio", IsComposable:=true)>  _
	Public Function fn_GetElabracoForRelatorio(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="ProjectObjectId", DbType:="Int")> ByVal projectObjectId As System.Nullable(Of Integer)) As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), projectObjectId)
		Return CType(result.ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.fn_GetVerificoForRelatorio", IsComposable:=true)>  _
	Public Function fn_GetVerificoForRelatorio() As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo))
		Return CType(result.ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.sp_ChildNodeSettingProcessWhileInsertingNewService")>  _
	Public Function sp_ChildNodeSettingProcessWhileInsertingNewService(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal checkListId As System.Nullable(Of Long)) As Integer
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), checkListId)
		Return CType(result.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetAllExecutionforallservices")>  _
	Public Function GetAllExecutionforallservices(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal projectid As System.Nullable(Of Long), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal projectserviceid As System.Nullable(Of Long), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal checklistid As System.Nullable(Of Long)) As ISingleResult(Of GetAllExecutionforallservicesResult)
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), projectid, projectserviceid, checklistid)
		Return CType(result.ReturnValue,ISingleResult(Of GetAllExecutionforallservicesResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetSupportContact", IsComposable:=true)>  _
	Public Function GetSupportContact(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="ProductId", DbType:="Int")> ByVal productId As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="ScheduleId", DbType:="Int")> ByVal scheduleId As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="ReturnType", DbType:="Char(1)")> ByVal returnType As System.Nullable(Of Char)) As String
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), productId, scheduleId, returnType)
		Return CType(result.ReturnValue,String)
	End Function
End Class
