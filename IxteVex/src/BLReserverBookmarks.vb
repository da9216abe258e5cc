''' <summary>
''' Gathers the report placeholder tokens as public String constants so that callers share one
''' spelling. Most tokens have the form [#Name#], but several texts differ from their constant
''' names: GC_RB_AssetNumber holds [#ProcessNumber#], and the postal-code and location constants use
''' CodPostal and Local. GC_RB_InspectorStaticSignature has no brackets at all. Four tokens carry
''' the suffix (string[]) inside the literal, so any match against them must include it. The final
''' group uses the prefix SBL_, except GC_ObjectAssetNumbers, which uses SB_. Constants declared
''' without As String take their type from the string literal.
''' </summary>
Public Class BLReserverBookmarks

    Public Const GC_RB_InspectionNo = "[#InspectionNo#]"

    Public Const GC_RB_ProjectCode = "[#ProjectCode#]"

    Public Const GC_RB_ObjectCode = "[#ObjectCode#]"

    Public Const GC_RB_DocumentsToPresent = "[#DocumentsToPresent#]"

    Public Const GC_RB_Result = "[#Result#]"

    Public Const GC_RB_Address = "[#Address#]"

    Public Const GC_RB_DoorNo = "[#DoorNo#]"

    Public Const GC_RB_Pincode = "[#Pincode#]"

    Public Const GC_RB_Location = "[#Location#]"

    Public Const GC_RB_PlanningName = "[#PlanningName#]"

    Public Const GC_RB_Affectedby = "[#Affectedby#]"

    Public Const GC_RB_InstallerName = "[#InstallerName#]"

    Public Const GC_RB_LicenseInstaller = "[#LicenseInstaller#]"

    Public Const GC_RB_TermLiability = "[#TermLiability#]"

    Public Const GC_RB_Distributor = "[#Distributor#]"

    Public Const GC_RB_SupplierNumber = "[#SupplierNumber#]"

    Public Const GC_RB_ConsumerNumber = "[#ConsumerNumber#]"

    Public Const GC_RB_RequestType = "[#RequestType#]"

    Public Const GC_RB_InspectionType = "[#InspectionType#]"

    Public Const GC_RB_Naturaza = "[#Naturaza#]"

    Public Const GC_RB_GasType = "[#GasType#]"

    Public Const GC_RB_LicenceNumber = "[#LicenceNumber#]"

    Public Const GC_RB_CriticalQuestions = "[#CriticalQuestions(string[])#]"

    Public Const GC_RB_NonCriticalQuestions = "[#NonCriticalQuestions(string[])#]"

    Public Const GC_RB_FluidUsed = "[#FluidUsed#]"

    Public Const GC_RB_Observation = "[#Observation#]"

    Public Const GC_RB_DateTimeNow = "[#DateTimeNow#]"

    Public Const GC_RB_Constatcoes = "[#Constatcoes(string[])#]"

    Public Const GC_RB_Recomendation = "[#Recomendation(string[])#]"

    Public Const GC_RB_Aparelhos = "[#Aparelhos#]"

    Public Const GC_RB_CustomTable1 = "[#CustomTable1#]"

    Public Const GC_RB_EmptyText = "[#EmptyText#]"

    Public Const GC_RB_RiskFactorTable = "[#RiskFactorTable#]"

    Public Const GC_RB_CustomTable2 = "[#CustomTable2#]"

    Public Const GC_RB_TotalScaleValue = "[#TotalScaleValue#]"

    Public Const GC_RB_ExecutedScaleValue = "[#ExecutedScaleValue#]"

    Public Const GC_RB_PercentageScaleValue = "[#PercentageScaleValue#]"

    Public Const GC_RB_NomeProjectista = "[#NomeProjectista#]"

    Public Const GC_RB_NomeInstaladora = "[#NomeInstaladora#]"

    Public Const GC_RB_TermoResponsabilidade = "[#TermoResponsabilidade#]"

    Public Const GC_RB_VersionNumber = "[#VersionNumber#]"

    Public Const GC_RB_BranchCompanyAddress = "[#BranchCompanyAddress#]"

    Public Const GC_RB_TaskDetails = "[#TaskDetails#]"

    Public Const GC_RB_TaskStatusCount = "[#TaskStatusCount#]"

    Public Const GC_RB_UserEquipmentDetails = "[#UserEquipmentDetails#]"

    Public Const GC_RB_PT_DefaultValue = "[#PT_DefaultValue#]"

    Public Const GC_RB_PT_Defeitoscriticos = "[#PT_Defeitoscriticos#]"

    Public Const GC_RB_CodigoProjecto = "[#CodigoProjecto#]"

    Public Const GC_RB_VisadoPor = "[#VisadoPor#]"
    Public Const GC_RB_LicencaInstalador = "[#LicencaInstalador#]"

    Public Const GC_RB_CertificateNumber = "[#CertificateNumber#]"
    Public Const GC_RB_ValidPeriod = "[#ValidPeriod#]"
    Public Const GC_RB_OriginalDuplicate = "[#OriginalDuplicate#]"
    Public Const GC_RB_RegionCompanyAddress = "[#RegionCompanyAddress#]"
    Public Const GC_RB_MergeDestinationTable = "[#MergeDestinationTable#]"
    Public Const GC_RB_InspectorStaticSignature = "InspectorStaticSignature"
    Public Const GC_RB_ObjectName = "[#ObjectName#]"
    Public Const GC_RB_ObjectAddress = "[#ObjectAddress#]"
    Public Const GC_RB_ObjectPostalCode = "[#ObjectCodPostal#]"
    Public Const GC_RB_ObjectLocation = "[#ObjectLocal#]"
    Public Const GC_RB_ObjectDoor = "[#ObjectDoor#]"
    Public Const GC_RB_ObjectFloor = "[#ObjectFloor#]"
    Public Const GC_RB_ObjectBlock = "[#ObjectBlock#]"
    Public Const GC_RB_ObjectNIF = "[#ObjectNIF#]"
    Public Const GC_RB_AssetNumber = "[#ProcessNumber#]"
    Public Const GC_RB_ObjectValidityDate = "[#ObjectValidityDate#]"
    Public Const GC_RB_ObjectObservation = "[#ObjectObservations#]"

    Public Const GC_RB_CustomerName = "[#CustomerName#]"
    Public Const GC_RB_CustomerAddress = "[#CustomerAddress#]"
    Public Const GC_RB_CustomerPostalCode = "[#CustomerCodPostal#]"
    Public Const GC_RB_CustomerLocation = "[#CustomerLocal#]"
    Public Const GC_RB_CustomerDoor = "[#CustomerDoor#]"
    Public Const GC_RB_CustomerFloor = "[#CustomerFloor#]"
    Public Const GC_RB_CustomerBlock = "[#CustomerBlock#]"
    Public Const GC_RB_CustomerNIF = "[#CustomerNIF#]"
    Public Const GC_RB_CustomerObservation = "[#CustomerObservations#]"

    Public Const GC_RB_PreviousCertificateNumber = "[#PreviousCertificateNumber#]"
    Public Const GC_RB_PreviousCertificateVersion = "[#PreviousCertificateVersion#]"
    Public Const GC_RB_PreviousCertificateApprovedDate = "[#PreviousCertificateApprovedDate#]"


    Public Const GC_ScheduleWithMaintenanceCompanyData As String = "[#SBL_ScheduleWithMaintenanceCompanyData#]"
    Public Const GC_ScheduleData As String = "[#SBL_ScheduleData#]"
    Public Const GC_InspectionWithDate As String = "[#SBL_InspectionWithDate#]"
    Public Const GC_InspectionWithResultData As String = "[#SBL_InspectionWithResultData#]"
    Public Const GC_InspectionData As String = "[#SBL_InspectionData#]"
    Public Const GC_ObjectData As String = "[#SBL_ObjectData#]"
    Public Const GC_ObjectWithValidityData As String = "[#SBL_ObjectWithValidityData#]"
    Public Const GC_ObjectAssetNumbers As String = "[#SB_ObjectAssetNumbers#]"

End Class
