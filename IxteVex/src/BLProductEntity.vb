Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core

''' <summary>
''' Business-layer view of a product entity link. Only the properties marked DataMember are
''' serialized, and GetData fills every property except the four audit fields.
''' </summary>
<DataContract()>
Public Class BLProductEntity
    Inherits BaseBusiness

#Region "Properties"

    <DataMember()>
    Public Property dbID() As Long

    ''' <summary>
    ''' Product key. The paging and duplicate checks filter on this column.
    ''' </summary>
    <DataMember()>
    Public Property dbPIServiceTypeId_PI_tblMasterServiceType() As Integer

    <DataMember()>
    Public Property dbID_PI_EntityType() As Long

    ''' <summary>
    ''' Read from the linked PI_EntityType row's Description, while EntityTypeDescription is
    ''' computed from that row's EntityType value.
    ''' </summary>
    <DataMember()>
    Public Property EntityType() As String

    <DataMember()>
    Public Property EntityTypeDescription() As String
    
    <DataMember()>
    Public Property dbMandatory() As Boolean

    <DataMember()>
    Public Property dbCreatorUserId() As Integer?

    <DataMember()>
    Public Property dbCreationDate() As Date?

    <DataMember()>
    Public Property dbModifierUserId() As Integer?

    <DataMember()>
    Public Property dbModifiedDate() As Date?

#End Region

    ''' <summary>
    ''' Projects data-layer rows into this class inside the query, so callers can still filter, page
    ''' and count before it runs. The creator, modifier and date properties stay Nothing here.
    ''' </summary>
    Private Function GetData(ByVal iqProductEntity As IQueryable(Of PI_ProductEntity)) As IQueryable(Of BLProductEntity)
        Return From a In iqProductEntity
               Select New BLProductEntity With {
                   .dbID = a.ID,
                    .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterServiceType,
                    .dbID_PI_EntityType = a.ID_PI_EntityType,
                    .EntityType = a.PI_EntityType.Description,
                    .EntityTypeDescription = BLEntityType.GetEntityTypeDescription(a.PI_EntityType.EntityType),
                    .dbMandatory = a.Mandatory
               }

    End Function

    Public Function GetProductEntity(ByVal id As Long) As BLProductEntity
        Dim dlProductEntity As New BralaVex.DLProductEntity

        ' Returns Nothing when no row matches id.
        Return GetData(dlProductEntity.GetProductEntity(id)).FirstOrDefault

    End Function

    Public Function GetPagingProductEntity(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal ID_Product As Long) As List(Of BLProductEntity)
        Dim dlProductEntity As New BralaVex.DLProductEntity

        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21
        ' to 30.
        Dim iSkipNumber As Integer = pageIndex * pageSize

        ' In VB a Nothing string also equals String.Empty, so a missing filter takes this branch.
        If filterCondition = String.Empty Then
            ' recordCount is the total for the product before paging, so callers can compute the
            ' page count.
            recordCount = dlProductEntity.GetAllProductEntity().Where(Function(a) a.PIServiceTypeId_PI_tblMasterServiceType = ID_Product).Count
            Return GetData(dlProductEntity.GetAllProductEntity().Where(Function(a) a.PIServiceTypeId_PI_tblMasterServiceType = ID_Product)).Skip(iSkipNumber).Take(pageSize).ToList
        Else
            Dim iq = GetData(dlProductEntity.GetAllProductEntity().Where(Function(a) a.PIServiceTypeId_PI_tblMasterServiceType = ID_Product))
            ' The dynamic filter runs against the projected BLProductEntity, so it must use this
            ' class's property names, such as dbMandatory, not the table's column names.
            Dim iqQuery = iq.Where(filterCondition)
            Dim iqPage = iqQuery.Skip(iSkipNumber).Take(pageSize)

            ' Counts the filtered rows without Skip and Take, matching the unpaged total from the
            ' branch above.
            recordCount = iq.Where(filterCondition).Count

            Return iqPage.ToList
        End If

    End Function

    Public Function SaveProductEntity(ByVal productEntity As BLProductEntity) As Long
        Try
            Dim productEntitySave As New PI_ProductEntity

            productEntitySave.ID = productEntity.dbID
            productEntitySave.PIServiceTypeId_PI_tblMasterServiceType = productEntity.dbPIServiceTypeId_PI_tblMasterServiceType
            productEntitySave.ID_PI_EntityType = productEntity.dbID_PI_EntityType
            productEntitySave.Mandatory = productEntity.dbMandatory

            ' An ID of 0 means a new row, so only the creator is set; for an existing row only the
            ' modifier is set.
            If productEntitySave.ID = 0 Then
                productEntitySave.CreatorUserId = productEntity.dbCreatorUserId
            Else
                productEntitySave.ModifierUserId = productEntity.dbModifierUserId
            End If

            Dim dlProductEntity As New BralaVex.DLProductEntity
            Return dlProductEntity.SaveProductEntity(productEntitySave)

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function DeleteProductEntity(ByVal id As Long) As Boolean
        Dim dlProductEntity As New BralaVex.DLProductEntity
        Return dlProductEntity.DeleteProductEntity(id)
    End Function

    ''' <summary>
    ''' Returns True when no other row links the same product and entity type. When editing, pass
    ''' the row's own ID so it is left out: for product 5, type 3 and row 7, any other row with 5
    ''' and 3 gives False.
    ''' </summary>
    Public Function CheckDuplicationForProductEntity(ByVal productId As Integer, ByVal entityTypeId As Long, ByVal productEntityId As Long) As Boolean
        Dim productEntityDL As Integer

        Using dataContext = New BrareVio()
            If productEntityId = 0 Then
                productEntityDL = (From a In dataContext.PI_ProductEntities Where a.PIServiceTypeId_PI_tblMasterServiceType = productId And a.ID_PI_EntityType = entityTypeId Select a).Count
            Else
                productEntityDL = (From a In dataContext.PI_ProductEntities Where a.PIServiceTypeId_PI_tblMasterServiceType = productId And a.ID_PI_EntityType = entityTypeId And a.ID <> productEntityId Select a).Count
            End If
            Return productEntityDL = 0
        End Using
    End Function

    Public Function CheckProductEntityMandatory(ByVal productId As Integer, ByVal entityType As String) As Boolean
        Try
            Using dataContext As Data.BrareVio = New Data.BrareVio
                ' Joins each link to its entity type by ID. When no row matches, FirstOrDefault
                ' yields Nothing and GetValueOrDefault turns it into False.
                Return (From PE In dataContext.PI_ProductEntities Join ET In dataContext.PI_EntityTypes On PE.ID_PI_EntityType Equals ET.ID
                Where PE.PIServiceTypeId_PI_tblMasterServiceType = productId AndAlso ET.EntityType = entityType Select PE.Mandatory).FirstOrDefault().GetValueOrDefault()
            End Using
            
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
