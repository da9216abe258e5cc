Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports System.Configuration.ConfigurationManager
Imports System.Runtime.Serialization
Imports PI.Logging.Logger
Imports System.Data.Linq
Imports System.Linq.Dynamic.Core

''' <summary>
''' Carries one resource-allocation row through a data contract: an employee, a product (service
''' type), a county, a from/to time window and a maximum number of inspections. The same class also
''' holds the business methods that map between these objects and PI_RESOURCE_ALLOCATOR rows through
''' DLScheduleInspector. Read methods project rows into new instances and drop rows that lack an
''' employee or product, and also rows that lack a county unless the allocation mode is "R". Write
''' methods copy the properties into a fresh PI_RESOURCE_ALLOCATOR and pass it to the data layer.
''' GetInspectorIdFromResourceAllocation picks, for a product and a day, the technician with spare
''' capacity and the fewest bookings. Each method creates its own data-layer object or context, so
''' calls need no set order.
''' </summary>
<DataContract()> _
Public Class BLScheduleInspector
    Inherits BaseBusiness

#Region "Local variables mapping with db fields"
    ''' <summary>
    ''' Primary key of the allocation row, copied as-is into inserts and updates.
    ''' </summary>
    Private _dbId As Long
    Private _dbEmployeeId As Integer?
    ''' <summary>
    ''' The time window is stored as separate hour and minute integers for both ends;
    ''' GetReadOnlyData joins them into display strings.
    ''' </summary>
    Private _dbPeriordFromH As Integer?
    Private _dbPeriordFromM As Integer?
    Private _dbPeriordToH As Integer?
    Private _dbPeriordToM As Integer?
    Private _dbMaxInsp As Integer?
    ''' <summary>
    ''' Non-nullable backing for a nullable property, so reads give 0 when it was never set, and
    ''' assigning Nothing through the property throws.
    ''' </summary>
    Private _dbCreatorUserId As Integer
    ''' <summary>
    ''' Non-nullable like the creator id; an unset instance reads back as Date.MinValue.
    ''' </summary>
    Private _dbCreationDate As Date
    Private _dbModifierUserId As Integer?
    Private _dbModifiedDate As Date?
    Private _dbEmployeeName As String
    Private _dbCounty As String
    Private _dbLocality As String
    Private _dbID_PI_County As Long?
    Private _dbIDProduct As Long?
    Private _dbProductName As String
    ''' <summary>
    ''' Display-only text such as "9 : 5", filled only by GetReadOnlyData and never written back to
    ''' the database.
    ''' </summary>
    Private _dbstartTime As String
    Private _dbToTime As String
    ''' <summary>
    ''' Not a database column; it holds the number of bookings counted for the employee on the
    ''' requested day during inspector selection.
    ''' </summary>
    Private _InspectionCount As Integer

#End Region

#Region "Corresponding properties against the Local variables or class members"
    <DataMember()> _
    Public Property InspectionCount() As Integer
        Get
            Return _InspectionCount
        End Get
        Set(ByVal value As Integer)
            _InspectionCount = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbId() As Long
        Get
            Return _dbId
        End Get
        Set(ByVal value As Long)
            _dbId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIDProduct() As Long?
        Get
            Return _dbIDProduct
        End Get
        Set(ByVal value As Long?)
            _dbIDProduct = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_County() As Long?
        Get
            Return _dbID_PI_County
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_County = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEmployeeId() As Integer?
        Get
            Return _dbEmployeeId
        End Get
        Set(ByVal value As Integer?)
            _dbEmployeeId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPeriordFromH() As Integer?
        Get
            Return _dbPeriordFromH
        End Get
        Set(ByVal value As Integer?)
            _dbPeriordFromH = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPeriordFromM() As Integer?
        Get
            Return _dbPeriordFromM
        End Get
        Set(ByVal value As Integer?)
            _dbPeriordFromM = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPeriordToH() As Integer?
        Get
            Return _dbPeriordToH
        End Get
        Set(ByVal value As Integer?)
            _dbPeriordToH = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbPeriordToM() As Integer?
        Get
            Return _dbPeriordToM
        End Get
        Set(ByVal value As Integer?)
            _dbPeriordToM = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbMaxInsp() As Integer?
        Get
            Return _dbMaxInsp
        End Get
        Set(ByVal value As Integer?)
            _dbMaxInsp = value
        End Set
    End Property
    ''' <summary>
    ''' The setter reads value.Value, so assigning Nothing throws InvalidOperationException. The
    ''' getter always yields a value, 0 by default, so callers can rely on .Value succeeding.
    ''' </summary>
    <DataMember()> _
    Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value.Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as dbCreatorUserId: assigning Nothing throws, and reading always returns a
    ''' date.
    ''' </summary>
    <DataMember()> _
    Public Property dbCreationDate() As Date?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date?)
            _dbCreationDate = value.Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate() As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Date?)
            _dbModifiedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeName() As String
        Get
            Return _dbEmployeeName
        End Get
        Set(ByVal value As String)
            _dbEmployeeName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbLocality() As String
        Get
            Return _dbLocality
        End Get
        Set(ByVal value As String)
            _dbLocality = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCounty() As String
        Get
            Return _dbCounty
        End Get
        Set(ByVal value As String)
            _dbCounty = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProductName() As String
        Get
            Return _dbProductName
        End Get
        Set(ByVal value As String)
            _dbProductName = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbstartTime() As String
        Get
            Return _dbstartTime
        End Get
        Set(ByVal value As String)
            _dbstartTime = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbToTime() As String
        Get
            Return _dbToTime
        End Get
        Set(ByVal value As String)
            _dbToTime = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns every allocation that has an employee, a county and a product. It fills names from
    ''' the related employee, county and service-type rows. The projection runs inside the query,
    ''' and ToList materialises the results.
    ''' </summary>
    Public Function GetAllResourcesAllocated() As List(Of BLScheduleInspector)
        Dim objDLScheduleInspector As New DLScheduleInspector
        Dim _dbContext As New BrareVio
        Dim lst = From a In objDLScheduleInspector.GetAllResourcesAllocated
                            Where a.EmployeeId_ch_tblemployeebasics.HasValue AndAlso a.ID_PI_County.HasValue AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.HasValue
                            Select New BLScheduleInspector With {
                           .dbId = a.ID,
                           .dbMaxInsp = a.MaxInsp,
                           .dbPeriordFromH = a.PeriordFromH,
                           .dbPeriordFromM = a.PeriordFromM,
                           .dbPeriordToH = a.PeriordToH,
                           .dbPeriordToM = a.PeriordToM,
                           .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName,
                           .dbCounty = a.PI_County.Description,
                           .dbID_PI_County = a.ID_PI_County,
                           .dbIDProduct = a.PIServiceType_Id_PI_TblMasterServiceType,
                           .dbProductName = a.PI_TblMasterServiceType.Description,
                           .dbEmployeeId = a.EmployeeId_ch_tblemployeebasics
                           }

        Return lst.ToList()
    End Function

    ''' <summary>
    ''' Builds a new row from the entity and returns whatever the data layer's insert returns. The
    ''' creation date comes from GetCurrentDateTime rather than from the entity, and the modifier
    ''' fields are cleared.
    ''' </summary>
    Public Function InsertResourcesAllocated(entity As BLScheduleInspector) As Long
        Dim pi_ResourceAllocator As New PI_RESOURCE_ALLOCATOR
        Dim objDLScheduleInspector As New DLScheduleInspector
        pi_ResourceAllocator.ID = entity.dbId
        pi_ResourceAllocator.MaxInsp = entity.dbMaxInsp
        pi_ResourceAllocator.PeriordFromH = entity.dbPeriordFromH
        pi_ResourceAllocator.PeriordFromM = entity.dbPeriordFromM
        pi_ResourceAllocator.PeriordToH = entity.dbPeriordToH
        pi_ResourceAllocator.PeriordToM = entity.dbPeriordToM
        pi_ResourceAllocator.EmployeeId_ch_tblemployeebasics = entity.dbEmployeeId
        ' dbCreatorUserId never returns Nothing, so .Value cannot throw here; an unset creator is
        ' stored as 0.
        pi_ResourceAllocator.CreatorUserId = entity.dbCreatorUserId.Value
        pi_ResourceAllocator.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
        pi_ResourceAllocator.ModifierUserId = Nothing
        pi_ResourceAllocator.ModifiedDate = Nothing
        ' The product id is narrowed from Long? to Integer?, so a value outside the Integer range
        ' throws OverflowException before anything is saved.
        pi_ResourceAllocator.PIServiceType_Id_PI_TblMasterServiceType = CType(entity.dbIDProduct, Integer?)
        pi_ResourceAllocator.ID_PI_County = entity.dbID_PI_County
        Return objDLScheduleInspector.InsertResourcesAllocated(pi_ResourceAllocator)
    End Function

    ''' <summary>
    ''' Builds a complete replacement row instead of loading the stored one, so every column listed
    ''' here is overwritten by the entity's values. The current time is written to both CreationDate
    ''' and ModifiedDate.
    ''' </summary>
    Public Function UpdateScale(entity As BLScheduleInspector) As Long
        Dim pi_ResourceAllocator As New PI_RESOURCE_ALLOCATOR
        Dim objDLScheduleInspector As New DLScheduleInspector
        pi_ResourceAllocator.ID = entity.dbId
        pi_ResourceAllocator.MaxInsp = entity.dbMaxInsp
        pi_ResourceAllocator.PeriordFromH = entity.dbPeriordFromH
        pi_ResourceAllocator.PeriordFromM = entity.dbPeriordFromM
        pi_ResourceAllocator.PeriordToH = entity.dbPeriordToH
        pi_ResourceAllocator.PeriordToM = entity.dbPeriordToM
        pi_ResourceAllocator.EmployeeId_ch_tblemployeebasics = entity.dbEmployeeId
        pi_ResourceAllocator.CreatorUserId = entity.dbCreatorUserId.Value
        pi_ResourceAllocator.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
        pi_ResourceAllocator.PIServiceType_Id_PI_TblMasterServiceType = CType(entity.dbIDProduct, Integer?)
        ' The modifier is taken from dbCreatorUserId, so callers must put the acting user's id in
        ' that property before updating.
        pi_ResourceAllocator.ModifierUserId = entity.dbCreatorUserId
        pi_ResourceAllocator.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
        pi_ResourceAllocator.ID_PI_County = entity.dbID_PI_County
        Return objDLScheduleInspector.UpdateResourcesAllocated(pi_ResourceAllocator)
    End Function

    ''' <summary>
    ''' Returns the first allocation for Id that passes the mode filter, or Nothing when none does.
    ''' inspectorAllocation must not be Nothing, because ToUpper is called on it directly.
    ''' </summary>
    Public Function GetResources(Id As Long, inspectorAllocation As String) As BLScheduleInspector
        Dim objDLScheduleInspector As New DLScheduleInspector
        Dim pi_ResourceAllocator As IQueryable(Of PI_RESOURCE_ALLOCATOR) = objDLScheduleInspector.GetResourcesAllocated(Id)
        ' Mode "R" (any case) does not require a county. Any other value requires the employee,
        ' the county and the product to be present.
        If (inspectorAllocation.ToUpper() = "R") Then
            pi_ResourceAllocator = From a In pi_ResourceAllocator Where a.EmployeeId_ch_tblemployeebasics.HasValue _
                                                            AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.HasValue
        Else
            pi_ResourceAllocator = From a In pi_ResourceAllocator Where _
                                                           a.EmployeeId_ch_tblemployeebasics.HasValue AndAlso _
                                                           a.ID_PI_County.HasValue AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.HasValue
        End If
        Dim AllResources = (From a In pi_ResourceAllocator
                            Select New BLScheduleInspector With {
                           .dbId = a.ID,
                           .dbMaxInsp = a.MaxInsp,
                           .dbPeriordFromH = a.PeriordFromH,
                           .dbPeriordFromM = a.PeriordFromM,
                           .dbPeriordToH = a.PeriordToH,
                           .dbPeriordToM = a.PeriordToM,
                           .dbCounty = a.PI_County.Description,
                           .dbID_PI_County = a.ID_PI_County,
                           .dbIDProduct = a.PIServiceType_Id_PI_TblMasterServiceType,
                           .dbProductName = a.PI_TblMasterServiceType.Description,
                           .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName,
                        .dbEmployeeId = a.EmployeeId_ch_tblemployeebasics
                           }).FirstOrDefault()
        Return AllResources
    End Function

    ''' <summary>
    ''' Lists the active technicians linked to the given service type. It reuses BLPIServiceTypes as
    ''' a simple id/text pair: dbPIServiceTypeId holds the employee id and dbDescription holds the
    ''' employee name.
    ''' </summary>
    Public Function GetTechnicobyProductId(Id As Long) As List(Of BLPIServiceTypes)

        Dim _dbcontext As New BrareVio
        Dim query = From a In _dbcontext.DormeVelEmployeeServices Where a.ID_PI_TblMasterServiceType = Id _
                                      AndAlso a.DormeVelEmployeeBasic.IsActive = True _
                                      AndAlso a.DormeVelEmployeeBasic.IsTecnico = True Select New BLPIServiceTypes With {
                                         .dbPIServiceTypeId = a.EmployeeId,
                                         .dbDescription = a.DormeVelEmployeeBasic.EmployeeName
                                   }
        Return query.ToList()
    End Function

    ''' <summary>
    ''' Passes the id straight to the data layer and returns its message string unchanged.
    ''' </summary>
    Public Function DeleteResources(Id As Long) As String
        Dim objDLScheduleInspector As New DLScheduleInspector
        Return objDLScheduleInspector.DeleteResourcesAllocated(Id)
    End Function

    ''' <summary>
    ''' This check and the region one below delegate to the data layer with their arguments
    ''' unchanged. They match the two ways allocations are located in
    ''' GetInspectorIdFromResourceAllocation: by county, or by region in mode "R".
    ''' </summary>
    Public Function CheckDuplicationForResourcesAllocated_County(EmployeeID As Long, Id As Integer, countyId As Long, ID_Product As Long) As Integer
        Dim objDLScheduleInspector As New DLScheduleInspector
        Return objDLScheduleInspector.CheckDuplicationForResourcesAllocated_County(EmployeeID, Id, countyId, ID_Product)
    End Function
    Public Function CheckDuplicationForResourcesAllocated_Region(EmployeeID As Long, Id As Integer, regionId As Long, ID_Product As Long) As Integer
        Dim objDLScheduleInspector As New DLScheduleInspector
        Return objDLScheduleInspector.CheckDuplicationForResourcesAllocated_Region(EmployeeID, Id, regionId, ID_Product)
    End Function

    ''' <summary>
    ''' Pages the allocations using a zero-based page index. recordCount returns the total that
    ''' matches all filters, so the caller can size its pager.
    ''' </summary>
    Public Function GetPagingResourcesAllocated(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, inspectorAllocation As String) As List(Of BLScheduleInspector)
        Dim objDLScheduleInspector As New DLScheduleInspector
        recordCount = objDLScheduleInspector.GetAllResourcesAllocated().Count
        ' Number of rows to skip, for example pageIndex 2 with pageSize 10 skips 20 rows and
        ' returns rows 21 to 30.
        Dim skipRecords As Integer = pageIndex * pageSize
        Dim lstResources As IQueryable(Of PI_RESOURCE_ALLOCATOR) = objDLScheduleInspector.GetAllResourcesAllocated()
        If (inspectorAllocation.ToUpper() = "R") Then
            lstResources = (From a In lstResources Where a.EmployeeId_ch_tblemployeebasics.HasValue AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.HasValue)
        Else
            lstResources = (From a In lstResources Where a.EmployeeId_ch_tblemployeebasics.HasValue AndAlso a.ID_PI_County.HasValue AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.HasValue)
        End If
        ' A technicianID of 0 or less means no restriction. A positive id keeps only allocations
        ' whose product is among that employee's products.
        If (technicianID > 0) Then
            lstResources = lstResources.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(CInt(technicianID)).Contains(a.PIServiceType_Id_PI_TblMasterServiceType))
        End If
        ' In VB, comparing Nothing with String.Empty using = gives True, so a Nothing filter also
        ' takes this branch. Counting and paging run on the raw rows, and the projection happens
        ' last.
        If filterCondition = String.Empty Then
            recordCount = lstResources.Count()
            Return GetReadOnlyData(lstResources.Skip(skipRecords).Take(pageSize)).ToList()
        Else
            ' The filter string is parsed by System.Linq.Dynamic.Core against the projected
            ' BLScheduleInspector. It must therefore use the projected property names, such as
            ' dbEmployeeName or dbstartTime, not the column names. The projection is built twice,
            ' once for the count and once for the page.
            recordCount = GetReadOnlyData(lstResources).Where(filterCondition).Count()
            Return GetReadOnlyData(lstResources).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList()
        End If

    End Function

    ''' <summary>
    ''' Applies the same complete-row filter as the non-"R" mode and projects each row with product
    ''' descriptions and raw hour and minute fields.
    ''' </summary>
    Private Function GetData(iqResources As IQueryable(Of PI_RESOURCE_ALLOCATOR)) As IQueryable(Of BLScheduleInspector)
        Dim lst = From a In iqResources Where a.EmployeeId_ch_tblemployeebasics.HasValue _
                                                       AndAlso a.ID_PI_County.HasValue AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.HasValue _
                 Select New BLScheduleInspector With {
                                                           .dbId = a.ID,
                                                           .dbMaxInsp = a.MaxInsp,
                                                           .dbPeriordFromH = a.PeriordFromH,
                                                           .dbPeriordFromM = a.PeriordFromM,
                                                           .dbPeriordToH = a.PeriordToH,
                                                           .dbPeriordToM = a.PeriordToM,
                                                           .dbCounty = a.PI_County.Description,
                                                           .dbID_PI_County = a.ID_PI_County,
                                                           .dbIDProduct = a.PIServiceType_Id_PI_TblMasterServiceType,
                                                           .dbProductName = a.PI_TblMasterServiceType.Description,
                                                           .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName,
                                                           .dbEmployeeId = a.EmployeeId_ch_tblemployeebasics
                                                       }
        Return lst
    End Function
    ''' <summary>
    ''' Read-only projection for grids. It leaves dbPeriordFromH and dbPeriordToH as Nothing and
    ''' puts the product code, not the description, into dbProductName.
    ''' </summary>
    Private Function GetReadOnlyData(iqResources As IQueryable(Of PI_RESOURCE_ALLOCATOR)) As IQueryable(Of BLScheduleInspector)
        ' Times are concatenated without padding, so hour 9 and minute 5 become "9 : 5", and hour
        ' 14 with minute 30 becomes "14 : 30".
        Dim lst = From a In iqResources Select New BLScheduleInspector With {
                           .dbId = a.ID,
                           .dbMaxInsp = a.MaxInsp,
                           .dbstartTime = a.PeriordFromH & " : " & a.PeriordFromM,
                           .dbPeriordFromM = a.PeriordFromM,
                           .dbToTime = a.PeriordToH & " : " & a.PeriordToM,
                           .dbPeriordToM = a.PeriordToM,
                           .dbCounty = a.PI_County.Description,
                           .dbID_PI_County = a.ID_PI_County,
                           .dbIDProduct = a.PIServiceType_Id_PI_TblMasterServiceType,
                           .dbProductName = a.PI_TblMasterServiceType.ProductCode,
                           .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName,
                           .dbEmployeeId = a.EmployeeId_ch_tblemployeebasics
                       }
        Return lst
    End Function

    ''' <summary>
    ''' Returns the employee id to assign for the product on ScheduleDate, or 0 when nobody
    ''' qualifies. It also returns 0 when any step throws; the exception is logged and not rethrown.
    ''' </summary>
    Public Function GetInspectorIdFromResourceAllocation(ID_Product As Long, County As String, postalCode As String, location As String, ScheduleDate As Date, inspectorAllocation As String) As Long
        Dim inspectorId As Long = 0
        Try
            Dim ResourceAllocatorList As New List(Of BLScheduleInspector)
            Dim _dbContext As New BrareVio
            Dim lstInspectorOperativeHours = New List(Of BLScheduleInspector)
            ' Mode "R" is recognised after trimming and ignoring case. Nothing or an empty value
            ' falls through to county mode.
            If Not String.IsNullOrEmpty(inspectorAllocation) AndAlso inspectorAllocation.Trim().ToUpper() = "R" Then
                ' Finds the region from the postal code together with its locality, compared
                ' without case and surrounding spaces. The first match wins. A Nothing location
                ' throws, so the call ends in the catch and returns 0.
                Dim regionIdByZipCode = (From po In _dbContext.PI_PostalCodes
                                              Where po.Code = postalCode AndAlso po.Locality.ToLower().Trim() = location.ToLower.Trim()
                                              Select po.RegionId_DormeVelMastRegions).FirstOrDefault()

                ' When no region is found, the candidate list stays empty and the method returns
                ' 0.
                If regionIdByZipCode.HasValue Then

                    ' In region mode, candidates are allocations for the product whose employee is
                    ' linked to the region and is an active technician. The allocation's own
                    ' county is not used here.
                    ResourceAllocatorList = (From RA In _dbContext.PI_RESOURCE_ALLOCATORs
                                         Join ER In _dbContext.DormeVelEmployeeRegions On RA.EmployeeId_ch_tblemployeebasics Equals ER.EmployeeId
                                         Where RA.PIServiceType_Id_PI_TblMasterServiceType.HasValue _
                         AndAlso RA.PIServiceType_Id_PI_TblMasterServiceType.Value = ID_Product _
                         AndAlso ER.RegionId = regionIdByZipCode _
                         AndAlso RA.DormeVelEmployeeBasic.IsActive = True _
                         AndAlso RA.DormeVelEmployeeBasic.IsTecnico = True
                         Select New BLScheduleInspector With {
                             .dbId = RA.ID,
                             .dbMaxInsp = RA.MaxInsp,
                             .dbID_PI_County = RA.ID_PI_County,
                             .dbIDProduct = RA.PIServiceType_Id_PI_TblMasterServiceType,
                             .dbEmployeeId = RA.EmployeeId_ch_tblemployeebasics}).ToList()
                End If
            Else

                ' In county mode, the county is matched by its Description text equal to County,
                ' not by id. Only active technicians are kept.
                Dim query1 As IQueryable(Of PI_RESOURCE_ALLOCATOR) = _dbContext.PI_RESOURCE_ALLOCATORs.Where(Function(a) a.PIServiceType_Id_PI_TblMasterServiceType.HasValue AndAlso a.PIServiceType_Id_PI_TblMasterServiceType.Value = ID_Product _
                                               AndAlso a.ID_PI_County.HasValue AndAlso a.PI_County.Description = County _
                                               AndAlso a.DormeVelEmployeeBasic.IsActive = True AndAlso a.DormeVelEmployeeBasic.IsTecnico = True)
                ResourceAllocatorList = (From a In query1 Select New BLScheduleInspector With {
                           .dbId = a.ID,
                           .dbMaxInsp = a.MaxInsp,
                           .dbID_PI_County = a.ID_PI_County,
                           .dbIDProduct = a.PIServiceType_Id_PI_TblMasterServiceType,
                           .dbEmployeeId = a.EmployeeId_ch_tblemployeebasics
                           }).ToList()
            End If

            For Each a As BLScheduleInspector In ResourceAllocatorList
                ' Counts this employee's bookings on the calendar day of ScheduleDate. The paired
                ' >= and <= on .Date amount to an equality test, so times of day are ignored.
                Dim agendamentoCount As Integer = (From a1 In _dbContext.DormeVelAgendamentors Where a1.ScheduleDate.HasValue AndAlso a1.ScheduleDate.Value.Date >= ScheduleDate.Date AndAlso a1.ScheduleDate.Value.Date <= ScheduleDate.Date AndAlso a1.TechnicoId.HasValue AndAlso a.dbEmployeeId.HasValue AndAlso a1.TechnicoId.Value = a.dbEmployeeId).Count()
                ' Only employees below their daily maximum stay eligible. For example, a maximum
                ' of 5 with 3 bookings qualifies, but 3 with 3 does not. A row with a null MaxInsp
                ' throws here, and the whole call then returns 0.
                If a.dbMaxInsp.Value > agendamentoCount Then
                    Dim objInspectorOperativeHours As New BLScheduleInspector
                    objInspectorOperativeHours.dbEmployeeId = a.dbEmployeeId
                    objInspectorOperativeHours.InspectionCount = agendamentoCount
                    lstInspectorOperativeHours.Add(objInspectorOperativeHours)
                End If
            Next

            If lstInspectorOperativeHours.Count > 0 Then
                ' The least-booked employee wins. For example, A with 2 bookings and B with 1
                ' gives B. OrderBy keeps list order on ties, so the earlier candidate is chosen.
                inspectorId = lstInspectorOperativeHours.OrderBy(Function(Emp) Emp.InspectionCount).Select(Function(Emp) Emp.dbEmployeeId).FirstOrDefault().Value
            End If

            Return inspectorId

        Catch ex As Exception
            ' Failures are logged, not rethrown, so callers see 0 just as when no inspector is
            ' available.
            Logger.ErrorLog(ex)
            Return inspectorId
        End Try
    End Function


End Class
