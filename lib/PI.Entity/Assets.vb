Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>An asset category of a contract (GetAllAssetCategoryContractsPaging under a parent id; SaveAssetCategory).</summary>
    <DataContract()>
    Public Class AssetCategory
        ''' <summary>
        ''' ID is an Integer while ParentId is a Long, so a category id tops out at 2,147,483,647
        ''' although the parent id it is filed under may be larger.
        ''' </summary>
        <DataMember()> Public Property ID As Integer
        <DataMember()> Public Property ParentId As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Description As String
        ''' <summary>
        ''' ChecklistId is Integer?, so a category without a checklist travels as nil rather than 0,
        ''' and a message that omits the member leaves it Nothing.
        ''' </summary>
        <DataMember()> Public Property ChecklistId As Integer?
        ''' <summary>
        ''' IsActive is a plain Boolean, so a message that leaves it out deserializes as False and
        ''' the category then reads as inactive.
        ''' </summary>
        <DataMember()> Public Property IsActive As Boolean
    End Class

    ''' <summary>An asset category used by an entity (GetAllAssetCategoryEntitiesPaging).</summary>
    <DataContract()>
    Public Class AssetCategoryEntities
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property EntityId As Long
        <DataMember()> Public Property EntityName As String
        ''' <summary>
        ''' AssetCategoryId is a non-nullable Integer here, unlike the Integer? of AssetMaster and
        ''' ContractAssets, so a row sent without it carries 0.
        ''' </summary>
        <DataMember()> Public Property AssetCategoryId As Integer
        <DataMember()> Public Property AssetCategoryDescription As String
    End Class

    ''' <summary>An asset brand (as a row of dbo.PI_ObjectBrand) under a contract (GetAllAssetBrandContractsPaging; SaveBrand).</summary>
    <DataContract()>
    Public Class Brand
        <DataMember()> Public Property ID As Integer
        <DataMember()> Public Property ParentId As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Description As String
    End Class

    ''' <summary>An asset of the asset register (GetAllAssetMasterPaging).</summary>
    <DataContract()>
    Public Class AssetMaster
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Description As String
        ''' <summary>
        ''' The category, brand and model links are all nullable; Nothing, not 0, is what marks an
        ''' asset that has none of them set.
        ''' </summary>
        <DataMember()> Public Property AssetCategoryId As Integer?
        <DataMember()> Public Property BrandId As Integer?
        <DataMember()> Public Property ModelId As Integer?
        <DataMember()> Public Property SerialNumber As String
        ''' <summary>
        ''' ObjectId is a Long?, the same width as Establishment.ID, so any object id fits and an
        ''' asset with no object carries nil.
        ''' </summary>
        <DataMember()> Public Property ObjectId As Long?
    End Class

    ''' <summary>An asset covered by a contract (GetAllContractAssetsPaging).</summary>
    <DataContract()>
    Public Class ContractAssets
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ContractId As Long
        <DataMember()> Public Property AssetId As Long
        <DataMember()> Public Property AssetCode As String
        <DataMember()> Public Property AssetDescription As String
        <DataMember()> Public Property AssetCategoryId As Integer?
        ''' <summary>
        ''' ValidityDate is a Date?, so a contract asset without one travels as nil; a plain Date
        ''' would instead carry Date.MinValue, 1 January 0001.
        ''' </summary>
        <DataMember()> Public Property ValidityDate As Date?
    End Class

    ''' <summary>An asset to inspect in a schedule, with its checklist execution once started (GetInspectionAssets; SaveInspectionAsset).</summary>
    <DataContract()>
    Public Class InspectionAssets
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ScheduleId As Integer
        <DataMember()> Public Property AssetId As Long
        <DataMember()> Public Property AssetCode As String
        <DataMember()> Public Property AssetDescription As String
        <DataMember()> Public Property ChecklistId As Integer?
        ''' <summary>
        ''' Nothing in ChecklistExecutionId is how a reader tells an asset with no execution yet
        ''' from one that has an execution id.
        ''' </summary>
        <DataMember()> Public Property ChecklistExecutionId As Long?
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property Result As String
    End Class

    ''' <summary>What completing one inspected asset gave (CompleteAssetsInspection).</summary>
    <DataContract()>
    Public Class AssetExecutionInfo
        <DataMember()> Public Property InspectionAssetId As Long
        <DataMember()> Public Property ChecklistExecutionId As Long?
        <DataMember()> Public Property Result As String
        <DataMember()> Public Property ResultDisplayText As String
        <DataMember()> Public Property IsCompleted As Boolean
        ''' <summary>
        ''' Each AssetExecutionInfo carries its own IsCompleted and ErrorCode, so in a list of
        ''' results one asset can fail while others complete.
        ''' </summary>
        <DataMember()> Public Property ErrorCode As String
    End Class

    ''' <summary>A question of an inspected asset still holding its default answer (ValidateInspectionAssetDefaultAnswers).</summary>
    <DataContract()>
    Public Class AssetDefaultAnswersInfo
        <DataMember()> Public Property InspectionAssetId As Long
        <DataMember()> Public Property AssetCode As String
        <DataMember()> Public Property QuestionId As Long
        <DataMember()> Public Property Question As String
        ''' <summary>
        ''' QuestionId is a plain Long but DefaultAnswerId is Long?, so a row carries a question id,
        ''' 0 if none was sent, while its default answer id may be nil.
        ''' </summary>
        <DataMember()> Public Property DefaultAnswerId As Long?
        <DataMember()> Public Property DefaultAnswer As String
    End Class

End Namespace
