' Business-layer type for pass cutoff configurations and their detail rows. It doubles as the
' serializable transfer object. The shared master methods send rows read through
' DLPassCutoffConfiguration into new instances, check description and sort-order uniqueness per
' product before inserting or updating, and page lists in memory-independent IQueryable form
' before materialising. The instance methods handle detail rows that hang off one configuration
' through dbID_PIConfig. Paging methods take a System.Linq.Dynamic.Core filter string that is
' applied after projection, so it must name this class's properties rather than database columns.
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.Utilities
Imports System.Dynamic
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Collections.Generic
''' <summary>
''' Every public property carries DataMember, so every value below travels when the object is
''' serialized, including ones only the detail projections fill.
''' </summary>
<DataContract()> _
Public Class BLPassCutoffConfiguration
    Inherits BaseBusiness

    Private _dbID As Long
    Private _dbID_PIConfig As Long
    Private _dbDescription As String
    Private _dbNegativeResponseCount As Integer
    Private _dbMinScore As Integer
    Private _dbCreatorUserId As Integer
    Private _dbCreationDate As Date
    Private _dbModifierUserId As Integer? = Nothing
    Private _dbModifiedDate As Date? = Nothing
    Private _dbResult As String
    Private _dbResultValue As String
    Private _ProductDesc As String
    ''' <summary>
    ''' Backs a String property, so a string assigned to Operation is narrowed to a Char and only
    ''' its first character is kept.
    ''' </summary>
    Private _Operation As Char
    Private _ResultValue As Char
    Private _ID_Product As Integer? = Nothing
    Private _displayText As String
    ''' <summary>
    ''' Nullable, so the sort-order uniqueness check can be skipped when no order is given.
    ''' </summary>
    Private _dbSortOrder As Integer? = Nothing

    ''' <summary>
    ''' Parent configuration id, filled only by the detail projections from
    ''' ID_PI_PassCutoffConfiguration.
    ''' </summary>
    <DataMember()> _
    Public Property dbID_PIConfig As Integer
        Get
            Return _dbID_PIConfig
        End Get
        Set(ByVal value As Integer)
            _dbID_PIConfig = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' The getter widens the stored Char back to a one-character string.
    ''' </summary>
    <DataMember()> _
Public Property Operation As String
        Get
            Return _Operation
        End Get
        Set(ByVal value As String)
            _Operation = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbNegativeResponseCount As Integer
        Get
            Return _dbNegativeResponseCount
        End Get
        Set(ByVal value As Integer)
            _dbNegativeResponseCount = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbMinScore As Integer
        Get
            Return _dbMinScore
        End Get
        Set(ByVal value As Integer)
            _dbMinScore = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatorUserId As Integer
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreationDate As Date
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date)
            _dbCreationDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifierUserId As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property
    ''' <summary>
    ''' Nullable product link; rows whose product is null never match the product filter in
    ''' GetAllPassCutoffConfiguration.
    ''' </summary>
    <DataMember()> _
    Public Property ID_Product As Integer?
        Get
            Return _ID_Product
        End Get
        Set(ByVal value As Integer?)
            _ID_Product = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Date?)
            _dbModifiedDate = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as a string here, while the stored entities hold a single character; insert narrows it
    ''' with CChar and the projections widen it with ToString or implicit conversion.
    ''' </summary>
    <DataMember()> _
    Public Property dbResult As String
        Get
            Return _dbResult
        End Get
        Set(ByVal value As String)
            _dbResult = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbResultValue As String
        Get
            Return _dbResultValue
        End Get
        Set(ByVal value As String)
            _dbResultValue = value
        End Set
    End Property
    <DataMember()> _
    Public Property ProductDesc As String
        Get
            Return _ProductDesc
        End Get
        Set(ByVal value As String)
            _ProductDesc = value
        End Set
    End Property
    <DataMember()> _
    Public Property DisplayText As String
        Get
            Return _displayText
        End Get
        Set(ByVal value As String)
            _displayText = value
        End Set
    End Property
    ''' <summary>
    ''' When null, insert and update both skip CheckSortOrderDuplicationPassCutoffConfiguration.
    ''' </summary>
    <DataMember()> _
    Public Property dbSortOrder As Integer?
        Get
            Return _dbSortOrder
        End Get
        Set(ByVal value As Integer?)
            _dbSortOrder = value
        End Set
    End Property
#Region "Function Master"

    Public Shared Function GetAllPassCutoffConfiguration(id_Product As Long) As List(Of BLPassCutoffConfiguration)
        ' HasValue is tested first so rows with a null product are dropped rather than compared;
        ' only rows whose product equals id_Product remain.
        Dim iqPassCutoff = DLPassCutoffConfiguration.GetAllPassCutoffConfiguration().Where(Function(a) a.Id_Product.HasValue AndAlso a.Id_Product = id_Product)

        ' The projection sets neither ID_Product nor ProductDesc, so those stay at their defaults
        ' on the returned objects.
        Return (From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                    .dbID = a.ID,
                    .dbDescription = a.Description,
                    .dbNegativeResponseCount = a.NegativeResponseCount,
                    .dbMinScore = a.MinScore,
                    .dbCreatorUserId = a.CreatorUserId,
                    .dbCreationDate = a.CreationDate,
                    .dbResult = a.Result,
                    .dbModifierUserId = a.ModifierUserId,
                    .dbModifiedDate = a.ModifiedDate,
                    .dbSortOrder = a.SortOrder
                }).ToList()
    End Function

    ''' <summary>
    ''' Runs two uniqueness checks in order, description then sort order, and only maps and stores
    ''' the entity when both return 0. On a clash it sets messageKey to the matching key and throws
    ''' a PIException carrying the same key.
    ''' </summary>
    Public Shared Function InsertPassCutoffConfiguration(entity As BLPassCutoffConfiguration,
                                       ByRef messageKey As String,
                                       ByRef fieldKey As String) As Long
        Dim objPassCutoffConfiguration As New PI_PassCutoffConfiguration

        ' The check receives entity.dbID and the product, so the lookup can be scoped to one
        ' product; a result of 0 means no clash.
        Dim result As Integer = CheckDuplicationPassCutoffConfiguration(entity.dbDescription, entity.dbID, entity.ID_Product)
        If result = 0 Then
            messageKey = "Added"
        Else
            messageKey = "Duplication"
            Throw ExceptionContainer.PIException("Duplication", "InsertPassCutoffConfiguration")
        End If

        ' With no sort order the result is forced to 0, so the second check passes without a
        ' query; for example, dbSortOrder = 3 on product 5 is checked against other rows of
        ' product 5.
        Dim resultSortOrder As Integer = If(entity.dbSortOrder.HasValue, CheckSortOrderDuplicationPassCutoffConfiguration(entity.dbSortOrder.Value, entity.dbID, entity.ID_Product), 0)
        If resultSortOrder = 0 Then
            messageKey = "Added"
        Else
            messageKey = "SortOrderDuplication"
            Throw ExceptionContainer.PIException("SortOrderDuplication", "InsertPassCutoffConfiguration")
        End If

        ' These assignments come after MapToLinqEntity, so the values set here are the ones stored
        ' whatever the mapping wrote to these members.
        MapToLinqEntity(entity, objPassCutoffConfiguration)
        ' CChar keeps only the first character of dbResult, so a longer string is cut to one
        ' character.
        objPassCutoffConfiguration.Result = CChar(entity.dbResult)
        objPassCutoffConfiguration.Id_Product = entity.ID_Product
        objPassCutoffConfiguration.SortOrder = entity.dbSortOrder
        ' Returns whatever Long the data layer returns for the new row.
        Return DLPassCutoffConfiguration.InsertPassCutoffConfiguration(objPassCutoffConfiguration)
    End Function

    ''' <summary>
    ''' Same two checks as insert, but a duplicate description does not throw: it sets messageKey to
    ''' "Duplication" and returns entity.dbID without writing. A sort-order clash still throws.
    ''' </summary>
    Public Shared Function UpdatePassCutoffConfiguration(entity As BLPassCutoffConfiguration,
                                                          ByRef messageKey As String,
                                                          ByRef fieldKey As String) As Long
        Dim objPassCutoffConfiguration As New PI_PassCutoffConfiguration
        If CheckDuplicationPassCutoffConfiguration(entity.dbDescription, entity.dbID, entity.ID_Product) = 0 Then
            messageKey = "Updated"
        Else
            messageKey = "Duplication"
            Return entity.dbID
        End If

        Dim sortOrder As Integer? = entity.dbSortOrder
        ' OrElse short-circuits, so sortOrder.Value is only read when a value exists; a null sort
        ' order counts as no clash.
        If Not sortOrder.HasValue OrElse CheckSortOrderDuplicationPassCutoffConfiguration(sortOrder.Value, entity.dbID, entity.ID_Product) = 0 Then
            messageKey = "Updated"
        Else
            messageKey = "SortOrderDuplication"
            Throw ExceptionContainer.PIException("SortOrderDuplication", "InsertPassCutoffConfiguration")
        End If

        MapToLinqEntity(entity, objPassCutoffConfiguration)
        MapToLinqEntity(entity, objPassCutoffConfiguration)
        ' As on insert, product and sort order are set after mapping so these values are the ones
        ' sent to the data layer.
        objPassCutoffConfiguration.Id_Product = entity.ID_Product
        objPassCutoffConfiguration.SortOrder = entity.dbSortOrder
        Return DLPassCutoffConfiguration.UpdatePassCutoffConfiguration(objPassCutoffConfiguration)
    End Function

    ''' <summary>
    ''' Materialises every row the data layer returns for pID into a list; unlike the product query,
    ''' this projection also fills ID_Product.
    ''' </summary>
    Public Shared Function GetPassCutoffConfiguration(pID As Long) As List(Of BLPassCutoffConfiguration)
        Dim iqPassCutoff = DLPassCutoffConfiguration.GetPassCutoffConfiguration(pID)

        Return (From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                    .dbID = a.ID,
                    .dbDescription = a.Description,
                    .dbNegativeResponseCount = a.NegativeResponseCount,
                    .dbMinScore = a.MinScore,
                    .dbCreatorUserId = a.CreatorUserId,
                    .dbCreationDate = a.CreationDate,
                    .dbModifierUserId = a.ModifierUserId,
                    .dbResult = a.Result,
                    .ID_Product = a.Id_Product,
                    .dbModifiedDate = a.ModifiedDate,
                    .dbSortOrder = a.SortOrder
                }).ToList()

    End Function

    ''' <summary>
    ''' Passes the id straight through and returns the data layer's string result unchanged.
    ''' </summary>
    Public Shared Function DeletePassCutoffConfiguration(pId As Long) As String
        Return DLPassCutoffConfiguration.DeletePassCutoffConfiguration(pId)
    End Function

    ''' <summary>
    ''' Maps rows the data layer matches on pDescription; ID_Product and ProductDesc are not filled
    ''' here.
    ''' </summary>
    Public Shared Function FilterPassCutoffConfiguration(pDescription As String) As List(Of BLPassCutoffConfiguration)
        Dim iqPassCutoff = DLPassCutoffConfiguration.FilterPassCutoffConfiguration(pDescription)

        Return (From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                .dbID = a.ID,
                .dbDescription = a.Description,
                .dbNegativeResponseCount = a.NegativeResponseCount,
                .dbMinScore = a.MinScore,
                .dbCreatorUserId = a.CreatorUserId,
                .dbCreationDate = a.CreationDate,
                .dbModifierUserId = a.ModifierUserId,
                .dbResult = a.Result,
                .dbModifiedDate = a.ModifiedDate,
                .dbSortOrder = a.SortOrder
                }).ToList()
    End Function

    ''' <summary>
    ''' Thin wrapper; callers treat 0 as "no other row clashes" and any other value as a duplicate.
    ''' </summary>
    Private Shared Function CheckDuplicationPassCutoffConfiguration(pDescription As String, pId As Integer, pId_Product As Integer?) As Integer
        Return DLPassCutoffConfiguration.CheckDuplicationPassCutoffConfiguration(pDescription, pId, pId_Product)
    End Function

    ''' <summary>
    ''' Thin wrapper used only when a sort order is present; 0 means free.
    ''' </summary>
    Private Shared Function CheckSortOrderDuplicationPassCutoffConfiguration(sortOrder As Integer, pId As Integer, pId_Product As Integer?) As Integer
        Return DLPassCutoffConfiguration.CheckSortOrderDuplicationPassCutoffConfiguration(sortOrder, pId, pId_Product)
    End Function

    ''' <summary>
    ''' pageIndex is zero-based: pStart = pageIndex * pageSize, so pageIndex 2 with pageSize 10
    ''' skips 20 rows and returns rows 21 to 30. recordCount first receives the unfiltered total,
    ''' but both branches overwrite it with the count after the product and text filters, which is
    ''' what the caller finally sees.
    ''' </summary>
    Public Shared Function GetPagingPassCutoffConfiguration(userId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration)
        recordCount = DLPassCutoffConfiguration.GetAllPassCutoffConfiguration().Count()
        Dim pStart As Integer = pageIndex * pageSize

        Dim iqPassCutoffConfiguration = DLPassCutoffConfiguration.GetAllPassCutoffConfiguration()
        ' A positive userId narrows the rows to products linked to that employee; zero or less
        ' leaves all rows.
        If userId > 0 Then
            iqPassCutoffConfiguration = iqPassCutoffConfiguration.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(userId).Contains(a.Id_Product))
        End If

        ' An empty filter pages the entity query and projects only the requested page.
        If filterCondition = String.Empty Then
            GetPagingPassCutoffConfiguration = GetReadOnlyData(iqPassCutoffConfiguration.Skip(pStart).Take(pageSize)).ToList()
            recordCount = iqPassCutoffConfiguration.Count()
        Else
            ' A non-empty filter is parsed by Dynamic LINQ against the projected type, so it must
            ' use names such as dbDescription or ProductDesc; filtering, skipping and taking
            ' happen in that order.
            GetPagingPassCutoffConfiguration = GetReadOnlyData(iqPassCutoffConfiguration).Where(filterCondition).Skip(pStart).Take(pageSize).ToList()
            ' The projection is built again for the count so recordCount reflects the filtered
            ' total, not the page size.
            recordCount = GetReadOnlyData(iqPassCutoffConfiguration).Where(filterCondition).Count()
        End If
    End Function

#End Region

#Region "Function Detail"

    ''' <summary>
    ''' Shared projection for the master paging query; it stays an IQueryable so callers can append
    ''' Where, Skip and Take before running it.
    ''' </summary>
    Private Shared Function GetReadOnlyData(iqPassCutoff As IQueryable(Of PI_PassCutoffConfiguration)) As IQueryable(Of BLPassCutoffConfiguration)
        Return From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                            .dbID = a.ID,
                            .dbDescription = a.Description,
                            .dbNegativeResponseCount = a.NegativeResponseCount,
                            .dbMinScore = a.MinScore,
                            .dbCreatorUserId = a.CreatorUserId,
                            .dbCreationDate = a.CreationDate,
                            .dbResult = a.Result.GetValueOrDefault(ChrW(0)).ToString(),
                            .dbModifierUserId = a.ModifierUserId,
                            .ProductDesc = a.PI_TblMasterServiceType.Description,
                            .dbModifiedDate = a.ModifiedDate,
                            .ID_Product = a.Id_Product,
                            .dbSortOrder = a.SortOrder
                        }
    End Function

    ''' <summary>
    ''' Pages the detail rows of one configuration, ID_PIConfig, with the same zero-based pStart
    ''' arithmetic and filter rules as the master paging. The detail query is requested again for
    ''' each use, and recordCount ends as the count of all detail rows of that configuration, or of
    ''' those passing the filter.
    ''' </summary>
    Public Function GetPagingPassCutoffConfigurationDetails(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_PIConfig As Long) As List(Of BLPassCutoffConfiguration)

        recordCount = DLPassCutoffConfiguration.GetPassCutoffConfigurationDetails(ID_PIConfig).Count()
        Dim pStart As Integer = pageIndex * pageSize

        If filterCondition = String.Empty Then
            ' Without a filter, Skip and Take run on the entity query before projection.
            GetPagingPassCutoffConfigurationDetails = GetReadOnlyDataDetails(DLPassCutoffConfiguration.GetPassCutoffConfigurationDetails(ID_PIConfig).Skip(pStart).Take(pageSize)).ToList
            recordCount = DLPassCutoffConfiguration.GetPassCutoffConfigurationDetails(ID_PIConfig).Count
        Else
            ' With a filter, projection comes first so the Dynamic LINQ string can name properties
            ' such as DisplayText or dbNegativeResponseCount.
            GetPagingPassCutoffConfigurationDetails = GetReadOnlyDataDetails(DLPassCutoffConfiguration.GetPassCutoffConfigurationDetails(ID_PIConfig)).Where(filterCondition).Skip(pStart).Take(pageSize).ToList
            recordCount = GetReadOnlyDataDetails(DLPassCutoffConfiguration.GetPassCutoffConfigurationDetails(ID_PIConfig)).Where(filterCondition).Count()
        End If

    End Function

    ''' <summary>
    ''' Same paging pattern as the method above, but over detail rows of all configurations and
    ''' returning BLPassCutoffConfigurationDetails objects. recordCount ends as the total, or the
    ''' filtered total when a filter is given.
    ''' </summary>
    Public Function GetAllPagingPassCutoffConfigurationDetails(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfigurationDetails)

        recordCount = DLPassCutoffConfiguration.GetAllPassCutoffConfigurationDetails().Count()
        Dim pStart As Integer = pageIndex * pageSize

        If filterCondition = String.Empty Then
            GetAllPagingPassCutoffConfigurationDetails = GetAllReadOnlyDataDetails(DLPassCutoffConfiguration.GetAllPassCutoffConfigurationDetails().Skip(pStart).Take(pageSize)).ToList
            recordCount = DLPassCutoffConfiguration.GetAllPassCutoffConfigurationDetails.Count
        Else
            GetAllPagingPassCutoffConfigurationDetails = GetAllReadOnlyDataDetails(DLPassCutoffConfiguration.GetAllPassCutoffConfigurationDetails).Where(filterCondition).Skip(pStart).Take(pageSize).ToList
            recordCount = GetAllReadOnlyDataDetails(DLPassCutoffConfiguration.GetAllPassCutoffConfigurationDetails()).Where(filterCondition).Count
        End If
    End Function
    ''' <summary>
    ''' Maps detail entities into this class, so one type carries both master and detail data; only
    ''' the detail-related properties are set, and the master-only ones keep their defaults.
    ''' </summary>
    Private Function GetReadOnlyDataDetails(iqPassCutoff As IQueryable(Of PI_PassCutoffConfigurationDetail)) As IQueryable(Of BLPassCutoffConfiguration)
        Return From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                                    .dbID = a.ID,
                                    .dbID_PIConfig = a.ID_PI_PassCutoffConfiguration,
                                    .dbNegativeResponseCount = a.NCCount,
                                    .Operation = a.Operation,
                                    .dbResult = a.Result.ToString(),
                                    .DisplayText = a.DisplayText
                                }
    End Function
    ''' <summary>
    ''' Same field mapping as GetReadOnlyDataDetails, but it targets
    ''' BLPassCutoffConfigurationDetails, so filter strings are resolved against that type.
    ''' </summary>
    Private Function GetAllReadOnlyDataDetails(iqPassCutoff As IQueryable(Of PI_PassCutoffConfigurationDetail)) As IQueryable(Of BLPassCutoffConfigurationDetails)
        Return From a In iqPassCutoff
                Select New BLPassCutoffConfigurationDetails With {
                                    .dbID = a.ID,
                                    .dbID_PIConfig = a.ID_PI_PassCutoffConfiguration,
                                    .dbNegativeResponseCount = a.NCCount,
                                    .Operation = a.Operation,
                                    .dbResult = a.Result.ToString(),
                                    .DisplayText = a.DisplayText
                                }
    End Function

    ''' <summary>
    ''' Passes the detail id through and returns the data layer's string unchanged.
    ''' </summary>
    Public Function DeletePassCutoffConfigurationDetails(pId As Long) As String
        Return DLPassCutoffConfiguration.DeletePassCutoffConfigurationDetails(pId)
    End Function

    ''' <summary>
    ''' Builds a new detail entity from loose arguments; no duplicate check runs here, so callers
    ''' wanting one must call CheckDuplication first. messageKey is always "Added" and fieldKey is
    ''' not set.
    ''' </summary>
    Public Function InsertPassCutoffConfigurationDetails(NCCount As Integer, ID_PIConfig As Long, Result As Char, Operation As Char, displayText As String, ByRef messageKey As String, ByRef fieldKey As String) As Long
        Dim objPassCutoffConfiguration As New PI_PassCutoffConfigurationDetail
        messageKey = "Added"
        ' An ID of 0 marks the entity as new before it is handed to the data layer.
        objPassCutoffConfiguration.ID = 0
        objPassCutoffConfiguration.ID_PI_PassCutoffConfiguration = ID_PIConfig
        objPassCutoffConfiguration.Result = Result
        objPassCutoffConfiguration.NCCount = NCCount
        objPassCutoffConfiguration.Operation = Operation
        objPassCutoffConfiguration.DisplayText = displayText
        Return DLPassCutoffConfiguration.InsertPassCutoffConfigurationDetails(objPassCutoffConfiguration)

    End Function

    ''' <summary>
    ''' Like insert, but the entity carries the existing id so the data layer can find the row;
    ''' messageKey is always "Updated" and no duplicate check runs.
    ''' </summary>
    Public Function UpdatePassCutoffConfigurationDetails(id As Long, NCCount As Integer, ID_PIConfig As Long, Result As Char, Operation As Char, displayText As String, ByRef messageKey As String, ByRef fieldKey As String) As Long
        Dim objPassCutoffConfiguration As New PI_PassCutoffConfigurationDetail
        messageKey = "Updated"
        objPassCutoffConfiguration.ID = id
        objPassCutoffConfiguration.ID_PI_PassCutoffConfiguration = ID_PIConfig
        objPassCutoffConfiguration.Result = Result
        objPassCutoffConfiguration.NCCount = NCCount
        objPassCutoffConfiguration.Operation = Operation
        objPassCutoffConfiguration.DisplayText = displayText

        Return DLPassCutoffConfiguration.UpdatePassCutoffConfigurationDetails(objPassCutoffConfiguration)

    End Function

    ''' <summary>
    ''' Lists detail rows of configuration pID as objects of this class, with Result converted to a
    ''' string.
    ''' </summary>
    Public Function GetPassCutoffConfigurationDetails(pID As Long) As List(Of BLPassCutoffConfiguration)
        Dim iqPassCutoff = DLPassCutoffConfiguration.GetPassCutoffConfigurationDetails(pID)


        Return (From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                    .dbID = a.ID,
                    .dbNegativeResponseCount = a.NCCount,
                    .Operation = a.Operation,
                    .dbID_PIConfig = a.ID_PI_PassCutoffConfiguration,
                    .dbResult = a.Result,
                    .DisplayText = a.DisplayText
                }).ToList()

    End Function

    ''' <summary>
    ''' Single-row variant: FirstOrDefault returns Nothing when no detail has id pID.
    ''' </summary>
    Public Function GetPassCutoffConfigurationDetailById(pID As Long) As BLPassCutoffConfiguration
        Dim iqPassCutoff = DLPassCutoffConfiguration.GetPassCutoffConfigurationDetailById(pID)

        Return (From a In iqPassCutoff
                Select New BLPassCutoffConfiguration With {
                    .dbID = a.ID,
                    .dbNegativeResponseCount = a.NCCount,
                    .Operation = a.Operation,
                    .dbID_PIConfig = a.ID_PI_PassCutoffConfiguration,
                    .dbResult = a.Result,
                    .DisplayText = a.DisplayText
                }).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Counts detail rows with the same parent, count, operation and result. pID is the detail
    ''' row's own id, where 0 means a new row, and pID_details is the parent configuration id. A
    ''' return of 0 means the combination is free.
    ''' </summary>
    Public Function CheckDuplication(pID As Long, pID_details As Long, Result As Char, pCount As Integer, pOperation As Char) As Integer
        ' Queries a fresh BrareVio context directly instead of going through
        ' DLPassCutoffConfiguration.
        Dim objDB As New BrareVio
        Dim duplicateCount As Integer = 0
        ' A new row has no id of its own, so every row with matching values counts.
        If (pID = 0) Then
            duplicateCount = objDB.PI_PassCutoffConfigurationDetails.Where(Function(a) a.ID_PI_PassCutoffConfiguration = pID_details _
                                                                       AndAlso a.NCCount = pCount _
                                                                       AndAlso a.Operation = pOperation _
                                                                       AndAlso a.Result = Result).Count()
        Else
            ' Editing excludes the row itself; for example, saving detail 7 unchanged returns 0
            ' because a.ID <> 7 removes it, while another row with the same values returns 1.
            duplicateCount = objDB.PI_PassCutoffConfigurationDetails.Where(Function(a) a.ID <> pID _
                                                                       AndAlso a.ID_PI_PassCutoffConfiguration = pID_details _
                                                                       AndAlso a.NCCount = pCount _
                                                                       AndAlso a.Operation = pOperation _
                                                                       AndAlso a.Result = Result).Count()
        End If
        Return duplicateCount
    End Function

#End Region


End Class
