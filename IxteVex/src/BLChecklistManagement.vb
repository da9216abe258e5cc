' Holds one checklist-management row per instance (product, request type, nature, brand,
' technician, date range, checklist and soft-delete flag) and provides the reads and writes for
' those rows through DLChecklistManagement and the BrareVio context. Rows split on whether
' ID_Verticals is set. GetDataByServiceTypeId serves rows with no vertical and feeds
' GetProductList. GetDataByServiceTypeCarId serves rows with a vertical and feeds
' GetProductCarList and GetProductCarPagingList. SaveChecklistManagement copies an instance onto a
' PI_ChecklistManagement and inserts or updates it, and GetChecklistIdFromChecklistManagement
' resolves which checklist applies on a date through a ladder of fallback matches. Each method
' builds its own data-layer or context object per call, so calls need no set-up order.
Imports BralaVex
Imports WELMERIA.Utilities
Imports PI.TranslationLayer
Imports PI.Utilities
Imports PI.Common
Imports TELTATRA.Common
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization


''' <summary>
''' Marked as a data contract so instances can cross a service boundary; only the properties tagged
''' DataMember are serialized.
''' </summary>
<DataContract()> _
Public Class BLChecklistManagement
    Inherits BaseBusiness

    ''' <summary>
    ''' Zero means the row has not been stored yet: SaveChecklistManagement inserts when dbID is 0
    ''' and updates the row with this id otherwise.
    ''' </summary>
    Private _dbID As Long = 0
    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property
    Private _dbProductName As String = String.Empty
    <DataMember()> _
    Public Property ProductName() As String
        Get
            Return _dbProductName
        End Get
        Set(ByVal value As String)
            _dbProductName = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the product's PIServiceTypeId, the key every product filter in this class compares
    ''' against. The checklist itself is held separately in dbChecllistId.
    ''' </summary>
    Private _dbServiceTypeID As Long? = Nothing
    <DataMember()> _
    Public Property dbServiceTypeID() As Long?
        Get
            Return _dbServiceTypeID
        End Get
        Set(ByVal value As Long?)
            _dbServiceTypeID = value
        End Set
    End Property

    Private _dbRequesttypeId As Long? = Nothing
    <DataMember()> _
    Public Property dbRequesttypeId() As Long?
        Get
            Return _dbRequesttypeId
        End Get
        Set(ByVal value As Long?)
            _dbRequesttypeId = value
        End Set
    End Property
    Private _dbNaturezaId As Long? = Nothing
    <DataMember()> _
    Public Property dbNaturezaId() As Long?
        Get
            Return _dbNaturezaId
        End Get
        Set(ByVal value As Long?)
            _dbNaturezaId = value
        End Set
    End Property
    Private _dbNewInpsection As Boolean = False
    <DataMember()> _
    Public Property dbNewInpsection() As Boolean
        Get
            Return _dbNewInpsection
        End Get
        Set(ByVal value As Boolean)
            _dbNewInpsection = value
        End Set
    End Property
    Private _dbReInpsection As Boolean = False
    <DataMember()> _
    Public Property dbReInpsection() As Boolean
        Get
            Return _dbReInpsection
        End Get
        Set(ByVal value As Boolean)
            _dbReInpsection = value
        End Set
    End Property

    ''' <summary>
    ''' Holds ServiceTypeId_DormeVelMastServiceType, the checklist the row assigns. In the trailing
    ''' summary row built by GetProductList it instead carries the DormeVelMastserviceTypes id
    ''' looked up for the product.
    ''' </summary>
    Private _dbChecllistId As Long? = Nothing
    <DataMember()> _
    Public Property dbChecllistId() As Long?
        Get
            Return _dbChecllistId
        End Get
        Set(ByVal value As Long?)
            _dbChecllistId = value
        End Set
    End Property
    Private _dbPrice As Decimal? = Nothing
    <DataMember()> _
    Public Property dbPrice() As Decimal?
        Get
            Return _dbPrice
        End Get
        Set(ByVal value As Decimal?)
            _dbPrice = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0, not Nothing, and SaveChecklistManagement writes it straight to ID_Verticals.
    ''' An instance saved without setting it therefore gets a non-null vertical and is selected by
    ''' GetDataByServiceTypeCarId, not by GetDataByServiceTypeId.
    ''' </summary>
    Private _dbIDVerticals As Long? = 0
    <DataMember()> _
     Public Property dbIDVerticals() As Long?
        Get
            Return _dbIDVerticals
        End Get
        Set(ByVal value As Long?)
            _dbIDVerticals = value
        End Set
    End Property

    ''' <summary>
    ''' Also defaults to 0 rather than Nothing and is saved as-is to the employee column, so leaving
    ''' it unset stores 0 instead of an empty technician.
    ''' </summary>
    Private _dbEmployeeId As Long? = 0
    <DataMember()> _
    Public Property dbEmployeeId() As Long?
        Get
            Return _dbEmployeeId
        End Get
        Set(ByVal value As Long?)
            _dbEmployeeId = value
        End Set
    End Property

    Private _dbBrandId As Long? = Nothing
    <DataMember()> _
    Public Property dbBrandId() As Long?
        Get
            Return _dbBrandId
        End Get
        Set(ByVal value As Long?)
            _dbBrandId = value
        End Set
    End Property

    Private _dbFromDate As DateTime? = Nothing
    <DataMember()> _
    Public Property dbFromDate() As DateTime?
        Get
            Return _dbFromDate
        End Get
        Set(ByVal value As DateTime?)
            _dbFromDate = value
        End Set
    End Property
    Private _dbToDate As DateTime? = Nothing
    <DataMember()> _
    Public Property dbToDate() As DateTime?
        Get
            Return _dbToDate
        End Get
        Set(ByVal value As DateTime?)
            _dbToDate = value
        End Set
    End Property
    ''' <summary>
    ''' This and the following four text fields are display descriptions read through navigation
    ''' properties. Only GetDataByServiceTypeCarId and GetChecklsitManagementByID fill them; the
    ''' other readers leave them Nothing.
    ''' </summary>
    Private _dbChecklist As String
    <DataMember()> _
    Public Property dbChecklist As String
        Get
            Return _dbChecklist
        End Get
        Set(ByVal value As String)
            _dbChecklist = value
        End Set
    End Property

    Private _dbTechnico As String
    <DataMember()> _
    Public Property dbTechnico As String
        Get
            Return _dbTechnico
        End Get
        Set(ByVal value As String)
            _dbTechnico = value
        End Set
    End Property

    Private _dbNatureza As String
    <DataMember()> _
    Public Property dbNatureza() As String
        Get
            Return _dbNatureza
        End Get
        Set(ByVal value As String)
            _dbNatureza = value
        End Set
    End Property

    Private _dbBrand As String
    <DataMember()> _
    Public Property dbBrand() As String
        Get
            Return _dbBrand
        End Get
        Set(ByVal value As String)
            _dbBrand = value
        End Set
    End Property

    Private _dbRequestType As String
    <DataMember()> _
    Public Property dbRequestType() As String
        Get
            Return _dbRequestType
        End Get
        Set(ByVal value As String)
            _dbRequestType = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete flag: readers filter on it instead of rows being removed, and dbActive derives
    ''' its text from it.
    ''' </summary>
    Private _dbIsDeleted As Boolean = False
    <DataMember()> _
    Public Property dbIsDeleted() As Boolean
        Get
            Return _dbIsDeleted
        End Get
        Set(ByVal value As Boolean)
            _dbIsDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Computed from dbIsDeleted on every read, e.g. False gives "ACTIVE" and True gives
    ''' "UNACTIVE". The empty setter lets the serializer accept the member, while any incoming value
    ''' is discarded.
    ''' </summary>
    <DataMember()>
    Public Property dbActive() As String
        Get
            If _dbIsDeleted = False Then
                Return "ACTIVE"
            Else
                Return "UNACTIVE"
            End If
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Returns the non-vertical rows for the product, plus one extra row at the end. That row
    ''' carries only the product code in ProductName and the matching TELTATRA service type id in
    ''' dbChecllistId. Callers must treat the last item as that summary, not as an assignment. A
    ''' non-positive id returns an empty list with no summary row.
    ''' </summary>
    Public Function GetProductList(ByVal pServiceTypeid As Long) As List(Of BLChecklistManagement)
        ' A fresh context is used only for the two lookups that build the summary row; the row
        ' data itself comes from the data layer.
        Dim dbContext As New BrareVio
        Dim checklistsRecords As List(Of BLChecklistManagement) = New List(Of BLChecklistManagement)
        Dim ChklistManagementRecords As List(Of BLChecklistManagement) = Nothing
        Dim checklistsMergedRecords As List(Of BLChecklistManagement) = New List(Of BLChecklistManagement)
        Dim serviceTypedetail As BLChecklistManagement = New BLChecklistManagement

        ' Zero or negative ids skip all queries, so the caller gets an empty list with no summary
        ' row.
        If pServiceTypeid > 0 Then
            ' The Long id is narrowed to the Integer parameter; an id beyond Integer range raises
            ' an overflow exception here.
            ChklistManagementRecords = GetDataByServiceTypeId(pServiceTypeid)

            'add servicetypeproduct name and serviceid as the last row after the data in list
            serviceTypedetail = New BLChecklistManagement()
            ' If no master service type matches, FirstOrDefault leaves ProductName as Nothing.
            serviceTypedetail.ProductName = dbContext.PI_TblMasterServiceTypes.Where(Function(a) a.PIServiceTypeId = pServiceTypeid).Select(Function(a) a.ProductCode).FirstOrDefault
            ' The same PIServiceTypeId is looked up in a second table to get that table's own
            ' ServiceTypeId. If no match exists, the value is the type's default rather than an
            ' error.
            serviceTypedetail.dbChecllistId = dbContext.DormeVelMastserviceTypes.Where(Function(a) a.PIServiceTypeId = pServiceTypeid).Select(Function(a) a.ServiceTypeId).FirstOrDefault

            checklistsRecords.AddRange(ChklistManagementRecords)
            ' Added after AddRange so the summary is always the last element, which is where
            ' callers must find it.
            checklistsRecords.Add(serviceTypedetail)

            ' Only a reference assignment; both variables then name the same list.
            checklistsMergedRecords = checklistsRecords
        End If


        Return checklistsMergedRecords
    End Function
    ''' <summary>
    ''' Returns the non-deleted rows that have a vertical for the product, with no summary row. A
    ''' non-positive id gives an empty list.
    ''' </summary>
    Public Function GetProductCarList(ByVal pServiceTypeid As Long) As List(Of BLChecklistManagement)
        Dim dbContext As New BrareVio
        Dim checklistsRecords As List(Of BLChecklistManagement) = New List(Of BLChecklistManagement)
        Dim ChklistManagementRecords As List(Of BLChecklistManagement) = Nothing
        Dim checklistsMergedRecords As List(Of BLChecklistManagement) = New List(Of BLChecklistManagement)
        Dim serviceTypedetail As BLChecklistManagement = New BLChecklistManagement

        If pServiceTypeid > 0 Then
            ChklistManagementRecords = GetDataByServiceTypeCarId(pServiceTypeid)

            ' GetDataByServiceTypeCarId keeps deleted rows, so this is the only place these rows
            ' are filtered to active.
            Dim currentCheckListManagement = (From i In ChklistManagementRecords
                                      Where i.dbIsDeleted = False
                                      Select i).ToList()

            checklistsRecords.AddRange(currentCheckListManagement)

            checklistsMergedRecords = checklistsRecords
        End If


        Return checklistsMergedRecords
    End Function
    ''' <summary>
    ''' Selects rows with no vertical for the product and drops soft-deleted ones in the query
    ''' itself. It fills ids, flags and dates but none of the description fields.
    ''' </summary>
    Public Function GetDataByServiceTypeId(ByVal ServiceTypeId As Integer) As List(Of BLChecklistManagement)
        Return (From a In New DLChecklistManagement().GetData()
                          Where a.ID_Verticals Is Nothing AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId AndAlso a.IsDeleted = False
                Select New BLChecklistManagement() With {.dbID = a.ID, _
                                                         .ProductName = a.PI_TblMasterServiceType.ProductCode, _
                                                         .dbNaturezaId = a.NaturezaId_DormeVelMastNatureza, _
                                                         .dbRequesttypeId = a.ID_PI_RequestType, _
                                                         .dbNewInpsection = a.NewInspection, _
                                                         .dbReInpsection = a.ReInspection, _
                                                         .dbChecllistId = a.ServiceTypeId_DormeVelMastServiceType, _
                                                         .dbBrandId = a.BrandID_PI_EconomicActivities, _
                                                         .dbEmployeeId = a.Employeeid_DormeVelEmployeeBasics, _
                                                         .dbFromDate = a.StartDate, _
                                                         .dbToDate = a.EndDate, _
                                                         .dbIsDeleted = a.IsDeleted, .dbServiceTypeID = a.PIServiceTypeId_PI_tblMasterServiceType
                                         }).ToList
    End Function
    ''' <summary>
    ''' Selects rows that have a vertical for the product, deleted ones included, so callers choose
    ''' whether to filter on dbIsDeleted. It also fills technician, brand, nature, request type and
    ''' checklist descriptions from related rows.
    ''' </summary>
    Public Function GetDataByServiceTypeCarId(ByVal ServiceTypeId As Integer) As List(Of BLChecklistManagement)
        Return (From a In New DLChecklistManagement().GetData()
                          Where a.ID_Verticals IsNot Nothing AndAlso a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId
                Select New BLChecklistManagement() With {.dbID = a.ID,
                                                         .ProductName = a.PI_TblMasterServiceType.ProductCode,
                                                         .dbNaturezaId = a.NaturezaId_DormeVelMastNatureza,
                                                         .dbRequesttypeId = a.ID_PI_RequestType,
                                                         .dbNewInpsection = a.NewInspection,
                                                         .dbReInpsection = a.ReInspection,
                                                         .dbChecllistId = a.ServiceTypeId_DormeVelMastServiceType,
                                                         .dbBrandId = a.BrandID_PI_EconomicActivities,
                                                         .dbEmployeeId = a.Employeeid_DormeVelEmployeeBasics,
                                                         .dbFromDate = a.StartDate,
                                                         .dbToDate = a.EndDate,
                                                          .dbServiceTypeID = a.PIServiceTypeId_PI_tblMasterServiceType,
                                                          .dbTechnico = a.DormeVelEmployeeBasic.EmployeeName,
                                                         .dbBrand = a.PI_EconomicActivity.Description,
                                                         .dbNatureza = a.DormeVelMastNatureza.Description,
                                                         .dbRequestType = a.PI_RequestType.Description,
                                                         .dbIsDeleted = a.IsDeleted, .dbChecklist = a.DormeVelMastserviceType.ServiceType
                                         }).ToList
    End Function

    ''' <summary>
    ''' Returns the id of the first product whose Default flag is True. There is no ordering, so if
    ''' several are flagged the pick depends on the store; with none flagged the result is 0.
    ''' </summary>
    Public Function GetDefaultProductId() As Integer
        Return (From a In New BrareVio().PI_TblMasterServiceTypes
                 Where a.Default IsNot Nothing AndAlso a.Default = True
            Select a.PIServiceTypeId).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Passes every key straight to the data layer, which decides what counts as a duplicate; this
    ''' layer adds no rule of its own.
    ''' </summary>
    Public Function CheckDuplicateChecklistManagement(ByVal ChecklistManagementid As Long, ByVal ServiceTypeId As Long, ByVal RequestTypeId As Long, ByVal Naturezaid As Long, ByVal NewInspeccao As Boolean, ByVal Reinspeccao As Boolean, ByVal checklistid As Long) As Boolean
        Return (New DLChecklistManagement).CheckDuplicateChecklistManagement(ChecklistManagementid, ServiceTypeId, RequestTypeId, Naturezaid, NewInspeccao, Reinspeccao, checklistid)
    End Function
    ''' <summary>
    ''' Vehicle-row variant of the duplicate check: brand, nature and technician may be Nothing and
    ''' are passed through unchanged.
    ''' </summary>
    Public Function CheckDuplicateChecklistManagement_Car(ByVal ChecklistManagementid As Long, ByVal ServiceTypeId As Long, ByVal BrandId As Long?, ByVal Naturezaid As Long?, ByVal checklistid As Long, ByVal TechnicoId As Long?) As Boolean
        Return (New DLChecklistManagement).CheckDuplicateChecklistManagement_Car(ChecklistManagementid, ServiceTypeId, BrandId, Naturezaid, checklistid, TechnicoId)
    End Function
    ''' <summary>
    ''' Returns whatever the data layer's DeleteChecklistitems returns for the id.
    ''' </summary>
    Public Function DeleteChecklsitManagement(ByVal p_ChklstManagementid As Long) As Long
        Return New DLChecklistManagement().DeleteChecklistitems(p_ChklstManagementid)
    End Function
    ''' <summary>
    ''' Looks up by id alone, without an IsDeleted filter, so soft-deleted rows are returned too. An
    ''' unknown id yields Nothing.
    ''' </summary>
    Public Function GetChecklsitManagementByID(ByVal p_ChklstManagementid As Long) As BLChecklistManagement
        Dim ChecklsitManagement As BLChecklistManagement = ( _
           From a In New DLChecklistManagement().GetData()
           Where a.ID = p_ChklstManagementid
           Select New BLChecklistManagement() With _
                {.dbID = a.ID, _
                   .ProductName = a.PI_TblMasterServiceType.ProductCode, _
                                                     .dbNaturezaId = a.NaturezaId_DormeVelMastNatureza, _
                                                     .dbRequesttypeId = a.ID_PI_RequestType, _
                                                     .dbNewInpsection = a.NewInspection, _
                                                     .dbReInpsection = a.ReInspection, _
                                                     .dbChecllistId = a.ServiceTypeId_DormeVelMastServiceType, _
                                                     .dbBrandId = a.BrandID_PI_EconomicActivities, _
                                                     .dbEmployeeId = a.Employeeid_DormeVelEmployeeBasics, _
                                                     .dbFromDate = a.StartDate, _
                                                     .dbToDate = a.EndDate, _
                                                     .dbServiceTypeID = a.PIServiceTypeId_PI_tblMasterServiceType, _
                                                     .dbTechnico = a.DormeVelEmployeeBasic.EmployeeName, _
                                                     .dbBrand = a.PI_EconomicActivity.Description, _
                                                     .dbNatureza = a.DormeVelMastNatureza.Description, _
                                                     .dbRequestType = a.PI_RequestType.Description, _
                                                     .dbIsDeleted = a.IsDeleted, .dbChecklist = a.DormeVelMastserviceType.ServiceType}).FirstOrDefault()
        Return (ChecklsitManagement)
    End Function
    ''' <summary>
    ''' Writes one row and returns the data layer's insert or update result. messageKey is set to
    ''' "Added" or "Updated" so the caller can choose its message.
    ''' </summary>
    Public Function SaveChecklistManagement(ByVal entity As BLChecklistManagement, ByRef messageKey As String) As Long

        Dim objDB As New DLChecklistManagement
        Dim objPL As New PI_ChecklistManagement

        ' MapToLinqEntity runs first and the explicit assignments below then overwrite the fields
        ' they name, so those assignments decide the stored values.
        MapToLinqEntity(entity, objPL)
        ' A request type of 0 is stored as null instead of as id 0. This changes the caller's own
        ' object, since entity refers to it.
        If entity.dbRequesttypeId = 0 Then
            entity.dbRequesttypeId = Nothing
        End If
            objPL.ServiceTypeId_DormeVelMastServiceType = entity.dbChecllistId
            objPL.ID_PI_RequestType = entity.dbRequesttypeId
            objPL.NaturezaId_DormeVelMastNatureza = entity.dbNaturezaId
            objPL.NewInspection = entity.dbNewInpsection
            objPL.ReInspection = entity.dbReInpsection
            objPL.PIServiceTypeId_PI_tblMasterServiceType = entity.dbServiceTypeID
            objPL.BrandID_PI_EconomicActivities = entity.dbBrandId
            objPL.Employeeid_DormeVelEmployeeBasics = entity.dbEmployeeId
            objPL.StartDate = entity.dbFromDate
            objPL.EndDate = entity.dbToDate
            objPL.ID_Verticals = entity.dbIDVerticals
            ' Every save clears the soft-delete flag, so updating a deleted row also reactivates
            ' it.
            objPL.IsDeleted = False
        ' Zero id means insert; any other id updates that row, which must already exist for the
        ' update to find it.
        If entity.dbID = 0 Then
            messageKey = "Added"
            Return objDB.InsertCheckListManagement(objPL)
        Else
            messageKey = "Updated"
            ' The id is set only on the update path, so inserts leave key generation to the data
            ' layer.
            objPL.ID = entity.dbID
            Return objDB.UpdateCheckListManagement(objPL)
        End If
    End Function

    ''' <summary>
    ''' Returns the checklist id of the first row matching all five keys exactly. It does not check
    ''' IsDeleted or dates, and with no match the result is 0.
    ''' </summary>
    Public Function GetChecklistManagementItem(ByVal ServiceTypeId As Long, ByVal RequestTypeId As Long, ByVal Naturezaid As Long, ByVal NewInspeccao As Boolean, ByVal Reinspeccao As Boolean) As Integer
        Return (From a In New BrareVio().PI_ChecklistManagements
           Where a.PIServiceTypeId_PI_tblMasterServiceType = ServiceTypeId AndAlso a.ID_PI_RequestType = RequestTypeId AndAlso a.NaturezaId_DormeVelMastNatureza = Naturezaid AndAlso a.NewInspection = NewInspeccao AndAlso a.ReInspection = Reinspeccao
             Select a.ServiceTypeId_DormeVelMastServiceType).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Returns the first non-deleted row whose employee is the given technician, or Nothing. There
    ''' is no ordering, so with several such rows the pick is not defined by this query.
    ''' </summary>
    Public Function GetChecklistManagementInfo(ByVal technicianId As Integer) As BLChecklistManagement
        Dim ChecklistManagementdetails As BLChecklistManagement
        Try
            ChecklistManagementdetails = (From a In New BrareVio().PI_ChecklistManagements
                           Where a.Employeeid_DormeVelEmployeeBasics = technicianId AndAlso a.IsDeleted = False
                                                    Select New BLChecklistManagement() With {.dbID = a.ID,
                                                                                             .ProductName = a.PI_TblMasterServiceType.ProductCode,
                                                                                             .dbNaturezaId = a.NaturezaId_DormeVelMastNatureza,
                                                                                             .dbRequesttypeId = a.ID_PI_RequestType,
                                                                                             .dbNewInpsection = a.NewInspection,
                                                                                             .dbReInpsection = a.ReInspection,
                                                                                             .dbChecllistId = a.ServiceTypeId_DormeVelMastServiceType,
                                                                                             .dbBrandId = a.BrandID_PI_EconomicActivities,
                                                                                             .dbEmployeeId = a.Employeeid_DormeVelEmployeeBasics,
                                                                                             .dbFromDate = a.StartDate,
                                                                                             .dbToDate = a.EndDate,
                                                                                             .dbIsDeleted = a.IsDeleted, _
                                                                                              .dbServiceTypeID = a.PIServiceTypeId_PI_tblMasterServiceType}).FirstOrDefault
        Catch ex As Exception
            Throw ex
        End Try

        Return ChecklistManagementdetails
    End Function

    ''' <summary>
    ''' Builds one page of vehicle rows. showActive True keeps only non-deleted rows, and False
    ''' keeps all. A non-positive product id gives an empty page with RecordCount 0.
    ''' </summary>
    Public Function GetProductCarPagingList(ByVal pServiceTypeid As Long, ByVal searchText As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long, ByVal showActive As Boolean) As List(Of BLChecklistManagement)
        Dim dbContext As New BrareVio
        Dim checklistsRecords As List(Of BLChecklistManagement) = New List(Of BLChecklistManagement)
        Dim ChklistManagementRecords As List(Of BLChecklistManagement) = Nothing
        Dim checklistsMergedRecords As List(Of BLChecklistManagement) = New List(Of BLChecklistManagement)
        Dim serviceTypedetail As BLChecklistManagement = New BLChecklistManagement

        If pServiceTypeid > 0 Then
            If showActive = True Then
                ChklistManagementRecords = GetDataByServiceTypeCarId(pServiceTypeid).Where(Function(a) Not a.dbIsDeleted).ToList()
            Else
                ChklistManagementRecords = GetDataByServiceTypeCarId(pServiceTypeid)
            End If

            checklistsRecords.AddRange(ChklistManagementRecords)

            checklistsMergedRecords = checklistsRecords
        End If

        ' Counted after filtering but before sorting and paging, so RecordCount is the grid's
        ' total, not the page size.
        RecordCount = checklistsMergedRecords.Count
        ' Matches exact "Field ASC" or "Field DESC" strings. Any other text, including Nothing or
        ' a different casing, falls to Case Else and sorts by ProductName ascending.
        Select Case jtSorting
            Case "ProductName DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                       Order By c.ProductName Descending
                                  Select c).ToList()
            Case "ProductName ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.ProductName Ascending
                                      Select c).ToList()
            Case "dbBrand DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbBrand Descending
                                  Select c).ToList()
            Case "dbBrand ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbBrand Ascending
                                  Select c).ToList()
            Case "dbChecklist DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbChecklist Descending
                                  Select c).ToList()
            Case "dbChecklist ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbChecklist Ascending
                                  Select c).ToList()
            Case "dbNatureza DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbNatureza Descending
                                  Select c).ToList()
            Case "dbNatureza ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbNatureza Ascending
                                  Select c).ToList()
            Case "dbRequestType DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbRequestType Descending
                                  Select c).ToList()
            Case "dbRequestType ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbRequestType Ascending
                                  Select c).ToList()
            Case "dbTechnico DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbTechnico Descending
                                  Select c).ToList()
            Case "dbTechnico ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbTechnico Ascending
                                  Select c).ToList()
            Case "dbFromDate DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbFromDate Descending
                                  Select c).ToList()
            Case "dbFromDate ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbFromDate Ascending
                                  Select c).ToList()
            Case "dbToDate DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbToDate Descending
                                  Select c).ToList()
            Case "dbToDate ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbToDate Ascending
                                  Select c).ToList()
            Case "dbIsDeleted DESC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbIsDeleted Descending
                                  Select c).ToList()
            Case "dbIsDeleted ASC"
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.dbIsDeleted Ascending
                                  Select c).ToList()
            Case Else
                checklistsMergedRecords = (From c In checklistsMergedRecords
                                           Order By c.ProductName
                                  Select c).ToList()
        End Select

        ' Skip and Take on the sorted list: a start index of 20 with a page size of 10 returns
        ' items 21 to 30, and a start past the end returns an empty list.
        Return checklistsMergedRecords.Skip(jtStartIndex).Take(jtPageSize).ToList()

    End Function
    ''' <summary>
    ''' Resolves the checklist id for a product on a schedule date, preferring the most specific
    ''' row. It returns 0 for an empty date, when nothing matches, or when any error is caught.
    ''' </summary>
    Public Function GetChecklistIdFromChecklistManagement(ByVal productId As Integer, ByVal BrandId As Long, ByVal ModelId As Long, ByVal inspectorId As Long, ByVal scheduledate As String) As Integer
        Dim checklistId As Integer = 0
        Dim ChecklistManagementInfo As PI_ChecklistManagement
        Try
            ' An empty date skips the lookup entirely, leaving checklistId at 0.
            If scheduledate <> String.Empty Then
                ' Text that does not parse as a date throws here; the catch below logs it and
                ' returns 0.
                Dim schDate As DateTime = Convert.ToDateTime(scheduledate)
                Dim dbcontext As New BrareVio
                ChecklistManagementInfo = New PI_ChecklistManagement()
                ' Base query: same product, not deleted, and the schedule date inside both
                ' StartDate and EndDate, comparing dates only and counting both ends. Rows missing
                ' either date never match. The query is deferred, so each fallback below runs it
                ' again with its own extra filter.
                Dim productChecklistManagements = (From CM In dbcontext.PI_ChecklistManagements
                                               Where CM.PIServiceTypeId_PI_tblMasterServiceType = productId _
                                               AndAlso CM.IsDeleted = False _
                                               AndAlso CM.StartDate.HasValue AndAlso schDate.Date >= CM.StartDate.Value.Date AndAlso CM.EndDate.HasValue AndAlso schDate.Date <= CM.EndDate.Value.Date)

                ' First of up to eight tries, from most to least specific. Inspector, brand and
                ' nature come first; then inspector and brand with no nature; then inspector and
                ' nature with no brand; then inspector alone. After that, with no inspector: brand
                ' and nature, brand alone, nature alone, and finally a row with all three empty.
                ' ModelId is compared against the nature column.
                ChecklistManagementInfo = (From a In productChecklistManagements
                                           Where a.Employeeid_DormeVelEmployeeBasics = inspectorId AndAlso
                                           a.BrandID_PI_EconomicActivities = BrandId AndAlso
                                           (a.NaturezaId_DormeVelMastNatureza = ModelId)
                                           Select a).FirstOrDefault

                ' Example: inspector 7, brand 3, model 9. If the only dated row has employee 7,
                ' brand 3 and nature Nothing, this second try returns it before any row without an
                ' inspector is considered.
                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where a.Employeeid_DormeVelEmployeeBasics = inspectorId AndAlso
                                               a.BrandID_PI_EconomicActivities = BrandId AndAlso
                                               (a.NaturezaId_DormeVelMastNatureza Is Nothing)
                                               Select a).FirstOrDefault
                End If
                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where a.Employeeid_DormeVelEmployeeBasics = inspectorId AndAlso
                                               a.BrandID_PI_EconomicActivities Is Nothing AndAlso
                                               (a.NaturezaId_DormeVelMastNatureza = ModelId)
                                               Select a).FirstOrDefault
                End If

                ' A row naming only the inspector still wins over every row without an inspector,
                ' even one that matches both brand and model.
                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where a.Employeeid_DormeVelEmployeeBasics = inspectorId AndAlso
                                               a.BrandID_PI_EconomicActivities Is Nothing AndAlso
                                               ((a.NaturezaId_DormeVelMastNatureza Is Nothing))
                                               Select a).FirstOrDefault
                End If
                ' From here on only rows with no inspector are tried, so an inspector-specific row
                ' with a different brand or nature is never used as a fallback.
                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where
                                               a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso
                                               a.BrandID_PI_EconomicActivities = BrandId AndAlso
                                               (a.NaturezaId_DormeVelMastNatureza = ModelId)
                                               Select a).FirstOrDefault
                End If
                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where
                                               a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso
                                               a.BrandID_PI_EconomicActivities = BrandId AndAlso
                                               (a.NaturezaId_DormeVelMastNatureza Is Nothing)
                                               Select a).FirstOrDefault
                End If

                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where
                                               a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso
                                               a.BrandID_PI_EconomicActivities Is Nothing AndAlso
                                               (a.NaturezaId_DormeVelMastNatureza = ModelId)
                                               Select a).FirstOrDefault
                End If
                ' Last resort: a product-wide row for the date with no inspector, brand or nature.
                If ChecklistManagementInfo Is Nothing Then
                    ChecklistManagementInfo = (From a In productChecklistManagements
                                               Where
                                               a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso
                                               a.BrandID_PI_EconomicActivities Is Nothing AndAlso
                                               (a.NaturezaId_DormeVelMastNatureza Is Nothing)
                                               Select a).FirstOrDefault
                End If
                ' Only the checklist id is taken from the match; if every try failed, checklistId
                ' stays 0.
                If Not ChecklistManagementInfo Is Nothing Then
                    checklistId = ChecklistManagementInfo.ServiceTypeId_DormeVelMastServiceType
                End If
            End If
        Catch ex As Exception
            ' Any failure, including a bad date string, is logged and swallowed, and the method
            ' returns 0 since checklistId is assigned only as the final step.
            Logger.ErrorLog(ex)
            Return checklistId
        End Try

        Return checklistId
    End Function
End Class
