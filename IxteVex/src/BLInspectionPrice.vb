Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
<DataContract()>
Public Class BLInspectionPrice
    Inherits BaseBusiness

    ''' <summary>
    ''' Backing fields for the four nullable-looking properties below are plain value types, so
    ''' these properties can never actually hold Nothing; until they are set, their getters return
    ''' DateTime.MinValue or 0.
    ''' </summary>
    Private _dbFromDate As DateTime
    Private _dbToDate As DateTime
    Private _dbCreatorUserId As Integer
    Private _dbCreationDate As DateTime

    <DataMember()>
    Public Property dbProductId As Integer

    <DataMember()>
    Public Property dbId As Long

    <DataMember()>
    Public Property dbID_Checklist As Integer

    <DataMember()>
    Public Property dbID_District As Integer

    ''' <summary>
    ''' Loaded from and saved to the entity's TaxValue column; a whole-number percentage.
    ''' </summary>
    <DataMember()>
    Public Property dbVatPercentage As Integer
    <DataMember()>
    Public Property dbInspectionPrice As Integer
    ''' <summary>
    ''' The getter always returns a value, never Nothing. The setter reads value.Value, so assigning
    ''' Nothing throws InvalidOperationException, including during deserialization of a null member.
    ''' </summary>
    <DataMember()>
    Public Property dbFromDate As Date?
        Get
            Return _dbFromDate
        End Get
        Set(value As Date?)
            _dbFromDate = value.Value
        End Set
    End Property
    <DataMember()>
    Public Property dbToDate As Date?
        Get
            Return _dbToDate
        End Get
        Set(value As Date?)
            _dbToDate = value.Value
        End Set
    End Property
    ''' <summary>
    ''' Besides the creator field, UpdateInspectionPrice also writes this value into ModifierUserId.
    ''' </summary>
    <DataMember()>
    Public Property dbCreatorUserId As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(value As Integer?)
            _dbCreatorUserId = value.Value
        End Set
    End Property
    <DataMember()>
    Public Property dbCreationDate As Date?
        Get
            Return _dbCreationDate
        End Get
        Set(value As Date?)
            _dbCreationDate = value.Value
        End Set
    End Property
    ''' <summary>
    ''' Not filled by any of the read projections in this class, so it stays Nothing on loaded
    ''' objects.
    ''' </summary>
    <DataMember()>
    Public Property dbModifierUserId As Integer?

    <DataMember()>
    Public Property dbModifiedDate As Date?
    <DataMember()>
    Public Property dbdescription As String
    <DataMember()>
    Public Property ChecklistName As String
    <DataMember()>
    Public Property District As String
    <DataMember()>
    Public Property ProductName As String



    ''' <summary>
    ''' Projects every stored price into this type and resolves names through the product, checklist
    ''' and district navigation properties. For example, a row with ID_District 4 gets District set
    ''' from its PI_District.Description.
    ''' </summary>
    Public Function GetAllInspectionPrice() As List(Of BLInspectionPrice)
        Dim dlResourcesAllocated As New DLInspectionPrice()
        Dim brareVio As New BrareVio()
        Return (From item In dlResourcesAllocated.GetAllInspectionPrice Select New BLInspectionPrice With {.dbId = item.ID, .dbID_District = item.ID_District, .dbID_Checklist = item.ID_Checklist, .dbProductId = item.ID_Product, .dbInspectionPrice = item.InspectionPrice, .dbVatPercentage = item.TaxValue, .dbdescription = item.Description, .dbFromDate = item.DateFrom, .dbToDate = item.DateTo, .ProductName = item.PI_TblMasterServiceType.Description, .ChecklistName = item.DormeVelMastserviceType.ServiceType, .District = item.PI_District.Description}).ToList()

    End Function
    ''' <summary>
    ''' Copies the business fields onto a new entity and stamps CreationDate with the current time.
    ''' The modifier fields are left empty. Because the date and creator getters never return
    ''' Nothing, .Value here cannot throw; unset dates are saved as DateTime.MinValue.
    ''' </summary>
    Public Function InsertInspectionPrice(ByVal entity As BLInspectionPrice) As Long
        Dim objEntity As New PI_InspectionPrice()

        Dim objDLEntity As New DLInspectionPrice()
        objEntity.ID = entity.dbId
        objEntity.ID_Checklist = entity.dbID_Checklist
        objEntity.ID_Product = entity.dbProductId
        objEntity.ID_District = entity.dbID_District
        objEntity.DateFrom = entity.dbFromDate.Value
        objEntity.DateTo = entity.dbToDate.Value
        objEntity.Description = entity.dbdescription
        objEntity.CreatorUserId = entity.dbCreatorUserId.Value
        objEntity.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
        objEntity.ModifierUserId = Nothing
        objEntity.ModifiedDate = Nothing
        objEntity.TaxValue = entity.dbVatPercentage
        objEntity.InspectionPrice = entity.dbInspectionPrice
        Return objDLEntity.InsertInspectionPrice(objEntity)
    End Function
    ''' <summary>
    ''' Builds a full replacement entity keyed by dbId. Both CreationDate and ModifiedDate get the
    ''' current time, and dbCreatorUserId fills both the creator and the modifier. The data layer's
    ''' UpdateResourcesAllocated result is returned unchanged.
    ''' </summary>
    Public Function UpdateInspectionPrice(ByVal entity As BLInspectionPrice) As Long
        Dim objEntity As New PI_InspectionPrice()

        Dim objDLEntity As New DLInspectionPrice()

        objEntity.ID = entity.dbId
        objEntity.ID_Checklist = entity.dbID_Checklist
        objEntity.ID_Product = entity.dbProductId
        objEntity.ID_District = entity.dbID_District
        objEntity.DateFrom = entity.dbFromDate.Value
        objEntity.DateTo = entity.dbToDate.Value
        objEntity.Description = entity.dbdescription
        objEntity.CreatorUserId = entity.dbCreatorUserId.Value
        objEntity.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
        objEntity.ModifierUserId = entity.dbCreatorUserId
        objEntity.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
        objEntity.TaxValue = entity.dbVatPercentage
        objEntity.InspectionPrice = entity.dbInspectionPrice
        Return objDLEntity.UpdateResourcesAllocated(objEntity)
    End Function
    ''' <summary>
    ''' The returned object comes from filtering the full list on ID. FirstOrDefault yields Nothing
    ''' when no row has that ID.
    ''' </summary>
    Public Function GetInspectionPrice(ByVal Id As Long) As BLInspectionPrice

        Dim dlUserTicket As New DLInspectionPrice
        dlUserTicket.GetInspectionPriceByid(Id)

        Return (From item In dlUserTicket.GetAllInspectionPrice.Where(Function(a) a.ID = Id) Select New BLInspectionPrice With {.dbId = item.ID, .dbID_District = item.ID_District, .dbID_Checklist = item.ID_Checklist, .dbProductId = item.ID_Product, .dbInspectionPrice = item.InspectionPrice, .dbVatPercentage = item.TaxValue, .dbdescription = item.Description, .dbFromDate = item.DateFrom, .dbToDate = item.DateTo, .ProductName = item.PI_TblMasterServiceType.Description, .ChecklistName = item.DormeVelMastserviceType.ServiceType, .District = item.PI_District.Description}).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns every product (master service type) as an id/description pair; the Id argument does
    ''' not affect the query.
    ''' </summary>
    Public Function GetAllProduct(ByVal Id As Long) As List(Of BLPIServiceTypes)
        ' ToList runs inside the Using block, so the rows are materialized before the context is
        ' disposed.
        Using brareVio As New BrareVio()
            Return (From item In brareVio.PI_TblMasterServiceTypes Select New BLPIServiceTypes With {.dbPIServiceTypeId = item.PIServiceTypeId, .dbDescription = item.Description}).ToList()
        End Using


    End Function
    ''' <summary>
    ''' Lists the checklists belonging to one product. dbPIServiceTypeId in the result carries the
    ''' checklist's ServiceTypeId, not the product id.
    ''' </summary>
    Public Function GetAllChecklistByProduct(ByVal Id_Product As Long) As List(Of BLPIServiceTypes)
        Using brareVio As New BrareVio()
            Return (From item In brareVio.DormeVelMastserviceTypes.Where(Function(a) a.PIServiceTypeId = Id_Product) Select New BLPIServiceTypes With {.dbPIServiceTypeId = item.ServiceTypeId, .dbDescription = item.ServiceType}).ToList()
        End Using
    End Function

    Public Function DeleteInspectionPrice(ByVal Id As Long) As String
        Dim objBLTowns As New DLInspectionPrice()
        Return objBLTowns.DeleteInspectionPrice(Id)
    End Function

    ''' <summary>
    ''' Passes all four keys to the data layer, presumably so the current record can be excluded
    ''' when checking for an existing district/checklist/product combination; the integer returned
    ''' by the data layer is passed back as is.
    ''' </summary>
    Public Function CheckDuplicationForInspectionPrice(ByVal ID As Long, ByVal ID_District As Long, ByVal ID_Checklist As Long, ByVal ID_Product As Long) As Integer
        Dim objBLTowns As New DLInspectionPrice()
        Return objBLTowns.CheckDuplicationForInspectionPrice(ID, ID_District, ID_Checklist, ID_Product)
    End Function
    ''' <summary>
    ''' Pages the price list, optionally restricted to the products of one technician. A
    ''' technicianID of 0 or less means no technician filter. recordCount is set first to the
    ''' unfiltered total and then overwritten in both branches with the count that matches the
    ''' filters.
    ''' </summary>
    Public Function GetPagingInspectionPrice(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLInspectionPrice)

        Dim dlResourcesAllocated As New DLInspectionPrice()
        recordCount = dlResourcesAllocated.GetAllInspectionPrice().Count()
        Dim iqResources = dlResourcesAllocated.GetAllInspectionPrice()

        If technicianID > 0 Then

            ' Keeps only prices whose product appears in the technician's product list from
            ' BLEmployeeServices.
            iqResources = iqResources.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(technicianID).Contains(a.ID_Product))
        End If
        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21
        ' to 30.
        Dim skipCount As Integer = pageIndex * pageSize

        If filterCondition = String.Empty Then
            recordCount = iqResources.Count()
            Return GetReadOnlyData(iqResources.Skip(skipCount).Take(pageSize)).ToList()
        Else
            ' The filter is a System.Linq.Dynamic.Core expression string applied after projection,
            ' so it must use this class's property names, such as District == "North", not the
            ' entity's column names.
            Dim pagedPrices = GetReadOnlyData(iqResources).Where(filterCondition).Skip(skipCount).Take(pageSize).ToList()

            ' The count uses the same projection and filter as the page, so it reflects all
            ' matching rows rather than only the page returned.
            recordCount = GetData(iqResources).Where(filterCondition).Count

            Return pagedPrices

        End If


    End Function
    ''' <summary>
    ''' Shared projection from entity to business object. It stays an IQueryable so that the
    ''' filtering, paging and counting applied by callers compose onto the same query.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqResources As IQueryable(Of PI_InspectionPrice)) As IQueryable(Of BLInspectionPrice)

        Return (From item In iqResources Select New BLInspectionPrice With {.dbId = item.ID, .dbID_District = item.ID_District, .dbID_Checklist = item.ID_Checklist, .dbProductId = item.ID_Product, .dbInspectionPrice = item.InspectionPrice, .dbVatPercentage = item.TaxValue, .dbdescription = item.Description, .dbFromDate = item.DateFrom, .dbToDate = item.DateTo, .ProductName = item.PI_TblMasterServiceType.Description, .ChecklistName = item.DormeVelMastserviceType.ServiceType, .District = item.PI_District.Description})

    End Function
    Private Function GetData(ByVal iqResources As IQueryable(Of PI_InspectionPrice)) As IQueryable(Of BLInspectionPrice)
        Return (From item In iqResources Select New BLInspectionPrice With {.dbId = item.ID, .dbID_District = item.ID_District, .dbID_Checklist = item.ID_Checklist, .dbProductId = item.ID_Product, .dbInspectionPrice = item.InspectionPrice, .dbVatPercentage = item.TaxValue, .dbdescription = item.Description, .dbFromDate = item.DateFrom, .dbToDate = item.DateTo, .ProductName = item.PI_TblMasterServiceType.Description, .ChecklistName = item.DormeVelMastserviceType.ServiceType, .District = item.PI_District.Description})


    End Function
End Class
