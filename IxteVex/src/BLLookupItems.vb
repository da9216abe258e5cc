' Defines a serializable lookup item (a Description/Value pair with an optional parent id, default
' flag and sub-description) and the queries that build lists of these items for drop-downs and
' pickers. The private GetLookUpData maps a LookupTypes value to a query over one source. The
' other methods narrow that query and materialise it: GetData filters by text and id, and
' GetLookUpDataItems filters by parent. GetLookUpDataItemsPaging and the remaining methods query
' their own tables or data-layer lists directly, mostly through a BrareVio context. A context
' opened in a Using block must finish ToList or Count before the block ends, because the queries
' are deferred until then.
Imports BralaVex
Imports System.Runtime.Serialization
Imports TaskManager
Imports System.ServiceModel.Activation
Imports PI.Connector
Imports System.Web
Imports WELMERIA.Utilities
Imports PI.Utilities
Imports PI.Connector.OpentextDAL
Imports System.Data.Linq.SqlClient


''' <summary>
''' Only the members marked DataMember are serialized, so the five properties below are the whole
''' wire shape of an item.
''' </summary>
<DataContract()>
Public Class BLLookupItems
    Inherits BaseBusiness

    Private _Description As String = String.Empty
    ''' <summary>
    ''' Long.MaxValue marks "no value set". GetData uses the same sentinel for its optional id, so
    ''' an item whose Value was never assigned still reads as unset.
    ''' </summary>
    Private _value As Long = Long.MaxValue
    Private _isDefault As Boolean = False
    ''' <summary>
    ''' Long.MaxValue stays in IDParent for every item built by GetLookUpData, because none of those
    ''' projections assign a parent.
    ''' </summary>
    Private _IDParent As Long = Long.MaxValue
    ''' <summary>
    ''' No initializer, so this is Nothing until a query sets it. Only the product-entity branch of
    ''' GetLookUpDataItems fills it.
    ''' </summary>
    Private _SubDescription As String

    <DataMember()> _
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    <DataMember()> _
    Public Property Value() As Long
        Get
            Return _value
        End Get
        Set(ByVal value As Long)
            _value = value
        End Set
    End Property

    <DataMember()> _
    Public Property IsDefault() As Boolean
        Get
            Return _isDefault
        End Get
        Set(ByVal value As Boolean)
            _isDefault = value
        End Set
    End Property

    <DataMember()> _
    Public Property IDParent() As Long
        Get
            Return _IDParent
        End Get
        Set(ByVal value As Long)
            _IDParent = value
        End Set
    End Property

    <DataMember()> _
    Public Property SubDescription() As String
        Get
            Return _SubDescription
        End Get
        Set(ByVal value As String)
            _SubDescription = value
        End Set
    End Property

    ''' <summary>
    ''' GetLookUpDataItems and GetLookUpDataItemsPaging receive these as plain integers and compare
    ''' or cast them, so the numeric values are part of the calling contract and must not be
    ''' renumbered.
    ''' </summary>
    Public Enum LookupTypes
        Client = 1
        Employees = 2
        Projects = 3
        Entity = 4
        InspectionType = 5
        ProductType = 6
        Distributor = 7
        Natureza = 8
        Region = 9
        Title = 10
        CorrectiveActionsGroup = 11
        CorrectiveActions = 12
        EntityType = 13
        CheckList = 14
        Country = 15
        PostalCode = 16
        ProjectCode = 17
        ScheduleCode = 18
        GasType = 19
        StatusInformation = 20
        DeActiveCheckList = 21
        EquipmentType = 22
        EquipmentSerialNumber = 23
        Technician = 24
        RecommendationComment = 25
        TransactionType = 26
        EntityBasedonScheduleCode = 27
        InspectionResultText = 28
        TransactionTypeWithOutIP_IC = 29
        TransactionScheduleCode = 30
        DefaultSalesmans = 31
        EconomicActivities = 32
        PaymentMethod = 33
        District = 34
        EntityTypeWithoutClient = 35
        InspectionCancelGroup = 36
        InspectionCancel = 37
        DocumentNumberManager = 38
        PIArticles = 39
        ProductEmployee = 40
        ProductDescriptions = 41
        Objects = 42
        EntityNIF = 43
        ObjectsNIF = 44
        Rig = 45
        ObjectsinProject = 46
        Location = 47
        ObjectCategory = 48
        ObjectSubCategory = 49
        UserGroup = 50
        RepeatQuestionsGroup = 51
        TaskManagerStatus = 52
        TaskManagerAllocate = 53
        InspectionResult = 54
        PassCutoffConfiguration = 55
        Delegations = 56
        ScheduleLetterMailTo = 57
        PI_ImportType = 58
        ProductEntityType = 59
        County = 60
        InspectionResultStatus = 61
        MailStatusInformation = 62
        MailType = 63
        LetterMailReceiver = 64
        LetterTemplate = 65
        ReportEntityTypes = 66
        DisplayField = 67
        InvoiceCustomer = 68
        SelectDate = 69
        Brand = 70
        Model = 71
        Attributes = 72
        EmailTemplate = 73
        BreakReasons = 74
        LookupMaster = 75
        Reports = 76
        Comercializadora = 77
        DocumentTypes = 78
        APIMailStatusInformation = 79
        ReportTemplates = 80
        Tag = 81
        Vat = 82
        DGEGInstallationTypes = 83
    End Enum

    Public Enum FilterTypes
        NewMode = 1
        EditMode = 2
    End Enum

    ''' <summary>
    ''' Returns at most 50 items of one lookup type, optionally filtered by a text fragment of
    ''' Description and by an exact Value. It returns an empty list, not Nothing, when GetLookUpData
    ''' has no source for the type.
    ''' </summary>
    Public Shared Function GetData(ByVal description As String, ByVal lookupType As LookupTypes, Optional ByVal id As Long = Long.MaxValue) As List(Of BLLookupItems)

        Dim lookUpData As List(Of BLLookupItems) = New List(Of BLLookupItems)
        Dim lt As IQueryable(Of BLLookupItems) = GetLookUpData(lookupType)

        If IsNothing(lt) = False Then

            If String.IsNullOrEmpty(description) = False Then
                ' The text is wrapped in % so it matches anywhere in Description. For a database
                ' query, any % or _ the user types keeps its LIKE meaning.
                If TypeOf lt Is EnumerableQuery(Of BLLookupItems) Then
                    lt = lt.Where(Function(a) a.Description IsNot Nothing AndAlso a.Description.IndexOf(description, StringComparison.OrdinalIgnoreCase) >= 0)
                Else
                    ' SqlMethods.Like is only valid inside a LINQ to SQL query that is translated
                    ' to SQL.
                    lt = lt.Where(Function(a) SqlMethods.Like(a.Description, "%" + description + "%"))
                End If
            End If

            ' The default Long.MaxValue means no id was given. Any other value, including 0, is
            ' applied as an exact match.
            If id <> Long.MaxValue Then
                lt = lt.Where(Function(a) a.Value = id)
            End If

            ' Only Value and Description are copied, so IDParent and IsDefault in the result are
            ' reset to their defaults. Take(50) runs without any ordering here: if 120 items match
            ' "ab", the first 50 in source order are returned and the rest are silently dropped.
            lookUpData = lt.Select(Function(a) New BLLookupItems() With {.Value = a.Value, .Description = a.Description}).Take(50).ToList()

        End If
        Return lookUpData

    End Function


    ''' <summary>
    ''' Lookup items of a type under a parent. For the product entity types
    ''' (ProductEntityType, LetterMailReceiver) the parent is the product (PI service type): each
    ''' item is one of its product entities, Value the product entity id and SubDescription the
    ''' entity type code. Any other type is its GetData list under IDParent (all when parentId
    ''' is 0 or less).
    ''' </summary>
    Public Function GetLookUpDataItems(ByVal lookupType As Integer, ByVal parentId As Long) As List(Of BLLookupItems)
        ' For these two types the parent filter is an equality test with no "all" case, so
        ' parentId 0 returns only product entities whose service type id is 0. The list is fully
        ' materialised by ToList before the context is disposed.
        If lookupType = LookupTypes.ProductEntityType OrElse lookupType = LookupTypes.LetterMailReceiver Then
            Using db As New BrareVio
                Return (From PE In db.PI_ProductEntities Join ET In db.PI_EntityTypes On PE.ID_PI_EntityType Equals ET.ID
                        Where PE.PIServiceTypeId_PI_tblMasterServiceType = parentId
                        Select New BLLookupItems() With {.Value = PE.ID, .Description = ET.Description, .SubDescription = ET.EntityType, .IDParent = PE.PIServiceTypeId_PI_tblMasterServiceType}).ToList()
            End Using
        End If
        ' Any integer converts to the enum. A value with no case in GetLookUpData yields Nothing
        ' and therefore an empty list.
        Dim lt As IQueryable(Of BLLookupItems) = GetLookUpData(CType(lookupType, LookupTypes))
        If lt Is Nothing Then
            Return New List(Of BLLookupItems)
        End If
        If parentId > 0 Then
            lt = lt.Where(Function(a) a.IDParent = parentId)
        End If
        Return lt.ToList()
    End Function

    ''' <summary>
    ''' Returns one slice of a lookup list for three types only: CorrectiveActionsGroup,
    ''' CorrectiveActions and PassCutoffConfiguration. For any other type it returns Nothing and
    ''' leaves recordCount untouched. pageIndex is used directly as the Skip count, so it is a row
    ''' offset: pageIndex 20 with pageSize 10 returns rows 21 to 30. recordCount receives the total
    ''' after the parent filter but before paging.
    ''' </summary>
    Public Function GetLookUpDataItemsPaging(ByVal technicianId As Integer, ByVal lookupType As Integer, ByVal parentId As Long, ByVal filterWhere As String, ByVal pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems)
        Dim result As List(Of BLLookupItems) = Nothing
        Dim lt As IQueryable(Of BLLookupItems)
        Select Case lookupType
            Case CInt(BLLookupItems.LookupTypes.CorrectiveActionsGroup)
                ' Only "RM" groups are offered, sorted by Description before projection so the
                ' paging below follows that order.
                Dim actionGroups = (From x In DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup() Where x.GroupType = "RM" Select x).OrderBy(Function(x) x.Description)
                ' Groups with no product get IDParent 0, so any positive parentId filter excludes
                ' them.
                lt = (From a In actionGroups Select New BLLookupItems() With {.Description = a.Description, .Value = a.ID, .IDParent = If(a.Id_Product, 0)}).AsQueryable

                If (parentId > 0) Then
                    lt = lt.Where(Function(a) a.IDParent = parentId).AsQueryable()
                End If
                recordCount = lt.Count()
                result = (From a In lt Skip pageIndex Take pageSize Select a).ToList()

            ' parentId here is matched against the group's product (CG.Id_Product), while the
            ' returned IDParent holds the group id. A caller filtering by product therefore gets
            ' items whose IDParent is not that product.
            Case CInt(BLLookupItems.LookupTypes.CorrectiveActions)
                Using db As New BrareVio
                    Dim dbTable1 As System.Data.Linq.Table(Of PI_CorrectiveActionsGroup) = db.PI_CorrectiveActionsGroups
                    Dim dbTable2 As System.Data.Linq.Table(Of PI_TblCorrectiveActions) = db.PI_TblCorrectiveActions
                    'join the two tables
                    Dim joinActions = From CG In dbTable1 Join CA In dbTable2 On CG.ID Equals CA.ID_PI_CorrectiveActionsGroup Where CG.GroupType = "RM" Select CG, CA
                    Dim actions = joinActions.OrderBy(Function(x) x.CA.Description)


                    If (parentId > 0) Then
                        actions = actions.Where(Function(a) a.CG.Id_Product = parentId).AsQueryable()
                    End If
                    lt = (From a In actions Select New BLLookupItems() With {.Description = a.CA.Description, .Value = a.CA.Id, .IDParent = a.CA.ID_PI_CorrectiveActionsGroup}).AsQueryable
                    ' Count and the paged ToList both run against the database inside the Using
                    ' block. That is two round trips, and both must happen before the context is
                    ' disposed.
                    recordCount = lt.Count()
                    result = (From a In lt Skip pageIndex Take pageSize Select a).ToList()
                End Using

            Case CInt(BLLookupItems.LookupTypes.PassCutoffConfiguration)
                Using db As New BrareVio
                    Dim pcutOff = db.PI_PassCutoffConfigurations.OrderBy(Function(a) a.Description)
                    ' IsDefault is set explicitly, so no configuration is presented as the
                    ' default.
                    lt = (From a In pcutOff Select New BLLookupItems() With {.Description = a.Description, .Value = a.ID, .IDParent = a.Id_Product, .IsDefault = False}).AsQueryable
                    If (parentId > 0) Then
                        lt = lt.Where(Function(a) a.IDParent = parentId).AsQueryable()
                    End If
                    recordCount = lt.Count()
                    result = (From a In lt Skip pageIndex Take pageSize Select a).ToList()
                End Using


        End Select

        Return result
    End Function

    ''' <summary>
    ''' Lists the codes of project objects of type "O" belonging to one project and establishment,
    ''' highest ProjectObjectId first.
    ''' </summary>
    Public Function GetLookUpProjectObjectsCode(ByVal pProjectID As Long, ByVal pEstablishmentID As Long) As List(Of BLLookupItems)
        Using db As New BrareVio
        Dim projectObjects = (From a In db.DormeVelProjectObjects
                              Where a.GoObjectType = "O" And a.ProjectId = pProjectID And a.EstablishmentID = pEstablishmentID
                              Select a)

        Dim lt = (From projObj In projectObjects
                  Select New BLLookupItems() With {.Description = projObj.Code, .Value = projObj.ProjectObjectId})

        ' Distinct removes duplicate Code/Value pairs before sorting. ToList runs inside the Using
        ' block so the query executes while the context is still open.
        Return lt.Distinct().OrderByDescending(Function(x) x.Value).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Looks up a single inactive service type by id and returns it as an item, or Nothing when
    ''' none matches. With pParentID greater than 0, the service type must also belong to that
    ''' product (PIServiceTypeId); otherwise any product is accepted.
    ''' </summary>
    Public Function GetDeActiveCheckList(ByVal pServiceTypeId As Long, Optional ByVal pParentID As Long = 0) As BLLookupItems
        Dim result As BLLookupItems = Nothing

        If pParentID > 0 Then
            Dim serviceTypes = DLServiceType.GetAllServiceTypes()
            Dim lt = (From x In serviceTypes Where x.PIServiceTypeId = pParentID AndAlso x.Active = False And x.ServiceTypeId = pServiceTypeId Order By x.ServiceType Select x).OrderBy(Function(a) a.ServiceType)
            result = (From a In lt Select New BLLookupItems() With {.Description = a.ServiceType, .Value = a.ServiceTypeId}).FirstOrDefault()
        Else
            Dim serviceTypes = DLServiceType.GetAllServiceTypes()
            Dim dalData = (From x In serviceTypes Where CBool(x.Active = False) Select x)
            Dim lt = (From x In dalData Where x.ServiceTypeId = pServiceTypeId Order By x.ServiceType Select x).OrderBy(Function(a) a.ServiceType)
            result = (From a In lt Select New BLLookupItems() With {.Description = a.ServiceType, .Value = a.ServiceTypeId}).FirstOrDefault()
        End If

        Return result
    End Function

    ''' <summary>
    ''' Lists active, non-template service types that have at least one checklist configuration of
    ''' type "Q". A positive parentid limits them to one product. The join produces one row per
    ''' matching configuration, so a service type with three "Q" configurations appears three times
    ''' until Distinct collapses the identical projected items.
    ''' </summary>
    Public Function GetChecklistWithQuestion(ByVal parentid As Integer) As List(Of BLLookupItems)
        Dim result As List(Of BLLookupItems) = Nothing
        Using db As New BrareVio
        If parentid > 0 Then
            Dim dbTable1 As System.Data.Linq.Table(Of DormeVelMastserviceType) = db.DormeVelMastserviceTypes
            Dim dbTable2 As System.Data.Linq.Table(Of PI_ChecklistConfiguration) = db.PI_ChecklistConfigurations

            ' GetValueOrDefault(False) treats a null IsTemplate as not a template, so such rows
            ' are included.
            Dim joinActions = From a In dbTable1 Join b In dbTable2 On a.ServiceTypeId Equals b.DormeVelMastserviceType.ServiceTypeId Where (a.PIServiceTypeId = CType(parentid, Integer?) And b.Type = "Q" And a.Active = True And a.IsTemplate.GetValueOrDefault(False) = False)
            result = joinActions.Select(Function(a) New BLLookupItems() With {.Description = a.a.ServiceType, .IDParent = CType(CType(a.a.PIServiceTypeId, Integer), Long), .Value = CType(a.a.ServiceTypeId, Long)}).Distinct().ToList()
        Else
            Dim dbTable1 = db.DormeVelMastserviceTypes
            Dim dbTable2 = db.PI_ChecklistConfigurations

            Dim joinActions = From a In dbTable1 Join b In dbTable2 On a.ServiceTypeId Equals b.DormeVelMastserviceType.ServiceTypeId Where b.Type = "Q" And a.Active = True And a.IsTemplate.GetValueOrDefault(False) = False
            result = joinActions.Select(Function(a) New BLLookupItems() With {.Description = a.a.ServiceType, .IDParent = CType(CType(a.a.PIServiceTypeId, Integer), Long), .Value = CType(a.a.ServiceTypeId, Long)}).Distinct().ToList()
        End If
        End Using

        Return result
    End Function


    ''' <summary>
    ''' Returns the employee's default salesman id, or 0 both when the employee has no default
    ''' salesman and when no employee matches userid, since FirstOrDefault yields 0 for an empty
    ''' numeric sequence.
    ''' </summary>
    Public Function GetDefaultSalesmanId(userid As Integer) As Long
        Dim employeeDetails = DLEmployeeBasics.GetAllEmployeeDetails(0)
        Return (From employees In employeeDetails Where employees.EmployeeId = userid Select employees.ID_Employees_DefaultSalesman.GetValueOrDefault(0)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Collects the permission rows of the user's access-level group for the mobile screens. It
    ''' returns an empty list when UserId is 0 or less.
    ''' </summary>
    Public Function GetMobileAccessLevelBasedOnUserId(ByVal UserId As Long) As List(Of BL_WELMERIA_UI_AccessLevels)
        Dim result As List(Of BL_WELMERIA_UI_AccessLevels) = New List(Of BL_WELMERIA_UI_AccessLevels)

        If UserId > 0 Then
            Using db As New BrareVio
            ' An employee without an access level, or an unknown UserId, gives 0 here. The final
            ' query then matches only rows whose group id is 0.
            Dim accessLevelId As Long = db.DormeVelEmployeeBasics.Where(Function(AL) AL.EmployeeId = UserId).Select(Function(a) a.AccessLevelId.GetValueOrDefault(0)).FirstOrDefault()
            Dim uiIds As New List(Of Long)
            ' The screens are the direct children of the UI entry named "Mobile Access Level" (a
            ' self-join on ParentId_WELMERIA_UI).
            Dim mobileUIIds As List(Of Long) = (From UI In db.WELMERIA_UIs Join Mob In db.WELMERIA_UIs On UI.ID Equals Mob.ParentId_WELMERIA_UI Where UI.UI_Name = "Mobile Access Level" Select Mob.ID).ToList()
            ' Also adds the children of those screens, so exactly two levels below the root are
            ' covered. Deeper descendants are not included.
            Dim childUIIds As List(Of Long) = (From UI In db.WELMERIA_UIs Where mobileUIIds.Contains(UI.ParentId_WELMERIA_UI) Select UI.ID).ToList()
            uiIds.AddRange(mobileUIIds)
            uiIds.AddRange(childUIIds)

            ' uiIds is a local list, so Contains becomes an IN list in the generated SQL.
            result = (From acLevels In db.WELMERIA_UI_AccessLevels
                      Where uiIds.Contains(acLevels.ID_WELMERIA_UI) AndAlso acLevels.GroupID_DormeVelAccessLevel = accessLevelId
                      Select New BL_WELMERIA_UI_AccessLevels() With {.dbID = acLevels.ID,
                                                                  .dbID_SHLOK_UI = acLevels.ID_WELMERIA_UI,
                                                                  .dbPermissionAdd = acLevels.PermissionAdd,
                                                                  .dbPermissionDelete = acLevels.PermissionDelete,
                                                                  .dbPermissionView = acLevels.PermissionView,
                                                                  .dbPermissionEdit = acLevels.PermissionEdit,
                                                                  .dbUI_Name = acLevels.WELMERIA_UI.UI_Name,
                                                                  .dbParentID_SHLOK_UI = acLevels.WELMERIA_UI.ParentId_WELMERIA_UI,
                                                                  .dbGroupID_DormeVelAccessLevel = acLevels.GroupID_DormeVelAccessLevel}).ToList()
            End Using
        End If

        Return result
    End Function

    ''' <summary>
    ''' Maps a lookup type to a query projecting each source row to Description and Value. Only nine
    ''' types have a case: Client, Employees, Projects, InspectionType, ProductType, Distributor,
    ''' Natureza, Region and Title. Every other type returns Nothing, which both public callers
    ''' check for.
    ''' </summary>
    Private Shared Function GetLookUpData(ByVal lookupType As LookupTypes) As IQueryable(Of BLLookupItems)

        Dim lt As IQueryable(Of BLLookupItems) = Nothing

        Select Case lookupType
            Case BLLookupItems.LookupTypes.Client
                Dim clientdetails = DLProjects.GetClientsName()
                lt = (From client In clientdetails Select New BLLookupItems() With {.Description = client.ClientName, .Value = client.ClientID})
            Case BLLookupItems.LookupTypes.Employees
                Dim employes = DLEmployeeBasics.GetAllEmployeeDetails(0)
                lt = (From employees In employes Select New BLLookupItems() With {.Description = employees.EmployeeName, .Value = employees.EmployeeId})

            Case BLLookupItems.LookupTypes.Projects
                Dim projectdetails = DLProjects.GetAllProjects(False)
                lt = (From projects In projectdetails Select New BLLookupItems() With {.Description = projects.ProjectName, .Value = projects.ProjectId})

            Case BLLookupItems.LookupTypes.InspectionType
                lt = (From entities In DLRequestType.GetData() Select New BLLookupItems() With {.Description = entities.Description, .Value = entities.ID})

            Case BLLookupItems.LookupTypes.ProductType
                ' ProductType is the only case ordered here, by Description. The other cases keep
                ' their source order, which GetData's Take(50) then depends on.
                Dim serviceTypes = DLPIServiceTypes.GetAllPIServiceTypes(0).OrderBy(Function(a) a.Description)
                lt = (From serviceType In serviceTypes Select New BLLookupItems() With {.Description = serviceType.Description, .Value = serviceType.PIServiceTypeId})

            Case BLLookupItems.LookupTypes.Distributor
                ' Distributor items come from an in-memory list made queryable, which sends
                ' GetData down its in-memory text filter rather than the SQL LIKE branch.
                Dim distributor = New BLEntity().GetAllPIEntitiesByType("D"c)
                lt = distributor.Select(Function(a) New BLLookupItems With {.Description = a.dbName, .Value = a.dbID}).AsQueryable()

            Case BLLookupItems.LookupTypes.Natureza
                Dim allNatureza = DLNatureza.GetAllNaturezas()
                lt = (From a In allNatureza Select New BLLookupItems() With {.Description = a.Description, .Value = a.NaturezaId})

            Case BLLookupItems.LookupTypes.Region
                Dim allRegions = DLRegions.GetAllRegions()
                lt = (From a In allRegions Select New BLLookupItems() With {.Description = a.Description, .Value = a.RegionId})
            Case BLLookupItems.LookupTypes.Title
                Dim titleLayer = New DLTitle()
                Dim allTitle = titleLayer.GetAllTitle()
                lt = (From a In allTitle Select New BLLookupItems() With {.Description = a.Description, .Value = a.ID})

        End Select

        Return lt

    End Function

End Class
