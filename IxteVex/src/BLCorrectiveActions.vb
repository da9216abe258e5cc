' Maps corrective-action rows from the data layer into instances of this class, which serves both
' as the serializable carrier and as the service exposing the queries. Plain getters project
' DLCorrectiveActions queries into new instances. Insert, update and delete copy a few fields onto
' a PI_TblCorrectiveActions entity and push a notification before handing off to the data layer.
' The paging methods for the recommendation, cancel and comment screens restrict by technician
' products or by group, search, sort and page the rows, and report the filtered total through the
' ByRef recordCount. GetReadOnlyData is the shared projection those paging methods build on.
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Linq.Dynamic.Core

''' <summary>
''' Only members marked DataMember are serialized, so the private fields travel only through their
''' public properties.
''' </summary>
<DataContract()> _
Public Class BLCorrectiveActions
    Inherits BaseBusiness
#Region "{Private Variables}"
    ''' <summary>
    ''' Defaults to Integer.MaxValue rather than Nothing, as do dbPIServiceTypeId and
    ''' dbId_PIChecklistConfiguration, so a freshly created instance reports a value for these until
    ''' a query sets them.
    ''' </summary>
    Private _dbID_PI_CorrectiveActionsGroup As Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' Stored as Long but exposed through an Integer property, so the setter keeps the value within
    ''' Integer range and the getter converts it back without overflow.
    ''' </summary>
    Private _dbCorrectiveActionsId As Long
    Private _dbCorrectiveActionsConfiqId As Nullable(Of Long) = Nothing
    Private _dbDescription As String
    Private _dbDescription_PI_CorrectiveActionsGroup As String
    Private _dbCheckListExeObserIdExist As Nullable(Of Integer) = Nothing
    Private _dbPIServiceTypeId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbId_PIChecklistConfiguration As Nullable(Of Integer) = Integer.MaxValue
    Private _dbProductDesc As String
#End Region

#Region "{Public Variables}"
    ''' <summary>
    ''' Holds the service type's Description in most getters but its ProductCode when filled by
    ''' GetReadOnlyData, so the paging screens see the code; it is an empty string when the group
    ''' has no service type.
    ''' </summary>
    <DataMember()> _
    Public Property dbProductDesc() As String
        Get
            Return _dbProductDesc
        End Get
        Set(ByVal value As String)
            _dbProductDesc = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCorrectiveActionsConfiqId() As Long?
        Get
            Return _dbCorrectiveActionsConfiqId
        End Get
        Set(ByVal Value As Long?)
            _dbCorrectiveActionsConfiqId = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCorrectiveActionsId() As Integer
        Get
            Return _dbCorrectiveActionsId
        End Get
        Set(ByVal Value As Integer)
            _dbCorrectiveActionsId = Value
        End Set
    End Property
    <DataMember()> _
            Public Property dbCheckListExeObserIdExist() As Nullable(Of Integer)
        Get
            Return _dbCheckListExeObserIdExist
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            _dbCheckListExeObserIdExist = Value
        End Set
    End Property
    <DataMember()> _
            Public Property dbID_PI_CorrectiveActionsGroup() As Nullable(Of Integer)
        Get
            Return _dbID_PI_CorrectiveActionsGroup
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            _dbID_PI_CorrectiveActionsGroup = Value
        End Set
    End Property
    <DataMember()> _
            Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal Value As String)
            _dbDescription = Value
        End Set
    End Property
    <DataMember()> _
            Public Property dbDescription_PI_CorrectiveActionsGroup() As String
        Get
            Return _dbDescription_PI_CorrectiveActionsGroup
        End Get
        Set(ByVal Value As String)
            _dbDescription_PI_CorrectiveActionsGroup = Value
        End Set
    End Property
    <DataMember()> _
            Public Property dbPIServiceTypeId() As Nullable(Of Integer)
        Get
            Return _dbPIServiceTypeId
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            _dbPIServiceTypeId = Value
        End Set
    End Property
    <DataMember()> _
            Public Property dbId_PIChecklistConfiguration() As Nullable(Of Integer)
        Get
            Return _dbId_PIChecklistConfiguration
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            _dbId_PIChecklistConfiguration = Value
        End Set
    End Property
#End Region

    Public Function GetCorrectiveActions() As List(Of BLCorrectiveActions)
        ' The query stays deferred until ToList below, so the projection runs against the data
        ' layer's source.
        Dim iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions) = DLCorrectiveActions.GetCorrectiveActions
        ' Each row becomes a new instance; dbProductDesc falls back to an empty string when the
        ' row's group has no service type, and the group description is read through the group
        ' navigation.
        Return (From a In iqCorrectiveActions
                Select New BLCorrectiveActions With {.dbCorrectiveActionsId = a.Id _
                                                     , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                                     , .dbDescription = a.Description _
                                                     , .dbProductDesc = CStr(IIf((a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType IsNot Nothing), a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType.Description, "")) _
                                                     , .dbDescription_PI_CorrectiveActionsGroup = a.PI_CorrectiveActionsGroup.Description}).ToList
    End Function

    Public Function InsertCorrectiveActions(ByVal entity As BLCorrectiveActions) As Long
        ' Only Id, Description and the group id are copied, so every other property set on entity
        ' is ignored by the insert.
        Dim obj As New PI_TblCorrectiveActions
        obj.Id = entity.dbCorrectiveActionsId
        obj.Description = entity.dbDescription
        obj.ID_PI_CorrectiveActionsGroup = entity.dbID_PI_CorrectiveActionsGroup

        ' =================== Notification on insert operation
        Dim returnVal As Long
        Dim BLNotifications As New BLNotifications
        ' The notification is pushed before the write, so it goes out whether or not the
        ' data-layer insert then succeeds; update and delete push with the same two arguments.
        returnVal = BLNotifications.PushNotificationInternalTables("53", "ITCA")
        '===================
        Return DLCorrectiveActions.InsertCorrectiveActions(obj)
    End Function

    Public Function UpdateCorrectiveActions(ByVal entity As BLCorrectiveActions) As Long
        ' Mirrors the insert: the same three fields are copied, and the data layer decides which
        ' row Id refers to.
        Dim obj As New PI_TblCorrectiveActions
        obj.Id = entity.dbCorrectiveActionsId
        obj.Description = entity.dbDescription
        obj.ID_PI_CorrectiveActionsGroup = entity.dbID_PI_CorrectiveActionsGroup

        ' =================== Notification on update operation
        Dim returnVal As Long
        Dim BLNotifications As New BLNotifications
        ' As on insert, the notification precedes the write.
        returnVal = BLNotifications.PushNotificationInternalTables("53", "ITCA")
        '===================
        Return DLCorrectiveActions.UpdateCorrectiveActions(obj)
    End Function

    Public Function GetCorrectiveActions(ByVal CorrectiveActionsStatusId As Long) As List(Of BLCorrectiveActions)
        ' Same projection as the parameterless overload, but limited by GetCorrectiveActionsStatus
        ' to the given id; the list is empty when nothing matches.
        Dim iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions) = DLCorrectiveActions.GetCorrectiveActionsStatus(CorrectiveActionsStatusId)
        Return (From a In iqCorrectiveActions
                Select New BLCorrectiveActions With {.dbCorrectiveActionsId = a.Id _
                                                     , .dbDescription = a.Description _
                                                     , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                                     , .dbProductDesc = CStr(IIf((a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType IsNot Nothing), a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType.Description, "")) _
                                                     , .dbDescription_PI_CorrectiveActionsGroup = a.PI_CorrectiveActionsGroup.Description}).ToList
    End Function

    ''' <summary>
    ''' Only the id is needed; the returned string is whatever the data layer produces for the
    ''' delete.
    ''' </summary>
    Public Function DeleteCorrectiveActions(ByVal CorrectiveActionsStatusId As Long) As String
        ' =================== Notification on delete operation
        Dim returnVal As Long
        Dim BLNotifications As New BLNotifications
        ' Pushed before the delete, as for insert and update.
        returnVal = BLNotifications.PushNotificationInternalTables("53", "ITCA")
        '====================
        Return DLCorrectiveActions.DeleteCorrectiveActionsStatus(CorrectiveActionsStatusId)
    End Function

    Public Function FilterCorrectiveActions(ByVal description As String) As List(Of BLCorrectiveActions)
        ' Matching on description is done by the data layer; this method only projects the rows it
        ' returns.
        Dim iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions) = DLCorrectiveActions.FilterCorrectiveActionsStatus(description)
        Return (From a In iqCorrectiveActions
                Select New BLCorrectiveActions With {.dbCorrectiveActionsId = a.Id _
                                                     , .dbDescription = a.Description _
                                                     , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                                     , .dbProductDesc = CStr(IIf((a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType IsNot Nothing), a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType.Description, "")) _
                                                     , .dbDescription_PI_CorrectiveActionsGroup = a.PI_CorrectiveActionsGroup.Description}).ToList
    End Function

    Public Function CheckDuplicationForCorrectiveActions(ByVal description As String, ByVal CorrectiveActionsStatusId As Integer) As Integer
        ' The integer comes straight from the data layer, which defines how description and the id
        ' are compared.
        Return DLCorrectiveActions.CheckDuplicationForCorrectiveActionsStatus(description, CorrectiveActionsStatusId)
    End Function

    Public Function CheckDuplicationForCorrectiveActionsPI(ByVal description As String, ByVal Id_PI_CorrectiveActionsGroup As Integer, ByVal CorrectiveActionsStatusId As Integer) As Integer
        ' Same check as above with the group id passed as well, so the data layer can scope the
        ' comparison to one group.
        Return DLCorrectiveActions.CheckDuplicationForCorrectiveActionsStatusPI(description, Id_PI_CorrectiveActionsGroup, CorrectiveActionsStatusId)
    End Function

    ''' <summary>
    ''' Used to Get Collection of PI_TblCorrectiveActions with Paging
    '''Recommendations screen - Only parent and child levels - 
    ''' </summary>
    ''' <param name="pageIndex">Index of the page.</param>
    ''' <param name="pageSize">Size of the page.</param>
    ''' <param name="recordCount">Total records count.</param>
    ''' <param name="filterCondition">Paging filter condition.</param>
    ''' <returns>Collection of BLCorrectiveActions</returns>
    Public Function GetPagingCorrectiveActions(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLCorrectiveActions)
        ' Initial count of every recommendation row, taken before the technician filter; both
        ' branches below overwrite it, so the caller always receives the filtered total.
        recordCount = DLCorrectiveActions.GetCorrectiveActionsRecommendation.Count
        Dim data As List(Of BLCorrectiveActions)
        Dim iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions) = DLCorrectiveActions.GetCorrectiveActionsRecommendation

        ' A technicianID of 0 or less means no restriction; otherwise only actions whose group's
        ' Id_Product appears in that employee's products are kept.
        If (technicianID > 0) Then
            iqCorrectiveActions = iqCorrectiveActions.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(technicianID).Contains(a.PI_CorrectiveActionsGroup.Id_Product))
        End If

        ' pageIndex is zero-based here: pageIndex 2 with pageSize 10 gives offset 20, so rows 21
        ' to 30 are returned.
        Dim offset As Integer = pageIndex * pageSize

        If filterCondition = String.Empty Then
            ' Skip and Take are applied to the entity query before projection, so the whole chain
            ' stays one deferred query that ToList executes.
            data = GetReadOnlyData(iqCorrectiveActions _
                                              .Skip(offset) _
                                              .Take(pageSize)).ToList()


            ' Counts after the technician filter but before paging, so it is the total across all
            ' pages.
            recordCount = iqCorrectiveActions.Count

        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression string parsed against the
            ' projected BLCorrectiveActions, so it must use the db* property names, for example
            ' dbDescription.Contains("pump").
            data = GetReadOnlyData(iqCorrectiveActions) _
                         .Where(filterCondition) _
                         .Skip(offset) _
                         .Take(pageSize).ToList()


            ' The projection and dynamic filter are rebuilt for the count, so the total matches
            ' the filtered rows rather than the page.
            recordCount = GetReadOnlyData(iqCorrectiveActions) _
                      .Where(filterCondition) _
                      .Count()
        End If

        Return data
    End Function

    ''' <summary>
    ''' Used to Get Collection of CorrectiveActions with Paging
    '''Cancel screen - Parent and child levels - 
    ''' </summary>
    ''' <param name="pageIndex">Index of the page.</param>
    ''' <param name="pageSize">Size of the page.</param>
    ''' <param name="recordCount">Total records count.</param>
    ''' <returns>Collection of BLCorrectiveActions</returns>
    Public Function GetPagingActionsCancel(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLCorrectiveActions)

        Dim data As List(Of BLCorrectiveActions)
        ' Unlike the recommendation screen, this method loads the rows into memory and does
        ' search, sorting and paging there.
        Dim iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions) = DLCorrectiveActions.GetCorrectiveActionsCancel


        ' Same technician restriction as in GetPagingCorrectiveActions; 0 or less leaves every row
        ' in.
        If (technicianID > 0) Then
            iqCorrectiveActions = iqCorrectiveActions.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(technicianID).Contains(a.PI_CorrectiveActionsGroup.Id_Product))
        End If

        ' In Visual Basic, Nothing compares equal to String.Empty, so a Nothing search text
        ' behaves like no search.
        If Description = String.Empty Then
            data = GetReadOnlyData(iqCorrectiveActions).ToList()

        Else
            data = GetReadOnlyData(iqCorrectiveActions).ToList()

            ' The stored fields are lowercased but Description is not, so search text containing
            ' an uppercase letter never matches; Or evaluates both sides, so a Nothing value in
            ' either field throws.
            data = data.Where(Function(a) (a.dbDescription.ToLower().Contains(Description)) Or (a.dbDescription_PI_CorrectiveActionsGroup.ToLower().Contains(Description))).Select(Function(a) a).ToList()
        End If

        ' Total after the search filter and before paging, which is what the screen's pager needs.
        recordCount = data.Count

        ' Sorting must match one of these strings exactly; any other value, including Nothing or
        ' empty, sorts by dbDescription ascending.
        Select Case Sorting

            Case "dbDescription DESC"
                data = data.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()

            Case "dbDescription_PI_CorrectiveActionsGroup DESC"
                data = data.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription_PI_CorrectiveActionsGroup).ToList()
            Case "dbDescription_PI_CorrectiveActionsGroup ASC"
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbDescription_PI_CorrectiveActionsGroup).ToList()
            Case "dbProductDesc DESC"
                data = data.Select(Function(a) a).OrderByDescending(Function(a) a.dbProductDesc).ToList()
            Case "dbProductDesc ASC"
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbProductDesc).ToList()

            Case Else
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select


        ' Skips pageIndex rows, not pageIndex times pageSize, so pageIndex is a row offset here:
        ' pageIndex 20 with pageSize 10 returns rows 21 to 30, while pageIndex 2 would return rows
        ' 3 to 12.
        Dim Result = data.Skip(pageIndex).Take(pageSize).ToList()

        Return Result
    End Function

    ''' <summary>
    ''' Used to Get Collection of CorrectiveActions with Paging
    '''Comment screen - Parent and child levels - 
    ''' </summary>
    ''' <param name="pageIndex">Index of the page.</param>
    ''' <param name="pageSize">Size of the page.</param>
    ''' <param name="recordCount">Total records count.</param>
    ''' <returns>Collection of BLCorrectiveActions</returns>
    Public Function GetPagingActionsComment(ByVal userid As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String, ByVal IdProduct As Long) As List(Of BLCorrectiveActions)

        ' The comment screen is scoped by group: first the ids of the allowed groups are
        ' collected, then the actions are matched against them.
        Dim data As List(Of BLCorrectiveActions)
        Dim objBrareVio As New BrareVio
        Dim listCorrectiveActionsGroups As List(Of Integer)
        ' Every branch keeps only GroupType "CM"; a product or user id of 0 or less drops that
        ' condition, so with IdProduct 5 and userid 7 a group qualifies only if product 5 is also
        ' among user 7's products, otherwise the list and the page are empty.
        If IdProduct > 0 AndAlso userid > 0 Then
            listCorrectiveActionsGroups = (From rec In objBrareVio.PI_CorrectiveActionsGroups
                Where rec.Id_Product.HasValue AndAlso rec.Id_Product = IdProduct AndAlso rec.GroupType = "CM" AndAlso BLEmployeeServices.GetEmployeeProducts(userid).Contains(rec.Id_Product)
                Select rec.ID).ToList
        ElseIf IdProduct > 0 Then
            ' Product only: groups with a value for Id_Product equal to IdProduct.
            listCorrectiveActionsGroups = (From rec In objBrareVio.PI_CorrectiveActionsGroups
                Where rec.Id_Product.HasValue AndAlso rec.Id_Product = IdProduct AndAlso rec.GroupType = "CM"
                Select rec.ID).ToList
        ElseIf userid > 0 Then
            ' User only: groups whose product is among the user's products.
            listCorrectiveActionsGroups = (From rec In objBrareVio.PI_CorrectiveActionsGroups
                Where rec.GroupType = "CM" AndAlso BLEmployeeServices.GetEmployeeProducts(userid).Contains(rec.Id_Product)
                Select rec.ID).ToList
        Else
            ' Neither given: every "CM" group is allowed.
            listCorrectiveActionsGroups = (From rec In objBrareVio.PI_CorrectiveActionsGroups
                Where rec.GroupType = "CM"
                Select rec.ID).ToList
        End If

        If Description = String.Empty Then
            ' All comment actions are loaded before filtering, so the group and search
            ' restrictions run in memory.
            data = GetReadOnlyData(DLCorrectiveActions.GetCorrectiveActionsComment).ToList()
            data = data.Where(Function(a) listCorrectiveActionsGroups.Contains(a.dbID_PI_CorrectiveActionsGroup)).Select(Function(a) a).ToList
        Else
            data = GetReadOnlyData(DLCorrectiveActions.GetCorrectiveActionsComment).ToList()
            ' Both the stored description and the search text are lowercased, so this search is
            ' case-insensitive, unlike the cancel screen; it looks only at dbDescription, not the
            ' group description.
            data = data.Where(Function(a) listCorrectiveActionsGroups.Contains(a.dbID_PI_CorrectiveActionsGroup) AndAlso a.dbDescription.ToLower.Contains(Description.ToLower)).Select(Function(a) a).ToList
        End If

        ' Count is taken after filtering and before paging, as on the cancel screen.
        recordCount = data.Count

        ' Same sort keys and fallback as GetPagingActionsCancel.
        Select Case Sorting

            Case "dbDescription DESC"
                data = data.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()

            Case "dbDescription_PI_CorrectiveActionsGroup DESC"
                data = data.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription_PI_CorrectiveActionsGroup).ToList()
            Case "dbDescription_PI_CorrectiveActionsGroup ASC"
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbDescription_PI_CorrectiveActionsGroup).ToList()
            Case "dbProductDesc DESC"
                data = data.Select(Function(a) a).OrderByDescending(Function(a) a.dbProductDesc).ToList()
            Case "dbProductDesc ASC"
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbProductDesc).ToList()

            Case Else
                data = data.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
        End Select


        ' As on the cancel screen, pageIndex is used directly as the number of rows to skip.
        Dim Result = data.Skip(pageIndex).Take(pageSize).ToList()

        Return Result
    End Function

    ''' <summary>
    ''' Returns a single action, or Nothing when the id matches no row.
    ''' </summary>
    Public Function GetCorrectiveActionsCancel(ByVal CorrectiveActionsStatusId As Long) As BLCorrectiveActions
        Dim iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions) = DLCorrectiveActions.GetCorrectiveActionsStatus(CorrectiveActionsStatusId)
        ' Also fills dbPIServiceTypeId, which is 0 when the group has no service type; the other
        ' getters leave it at its Integer.MaxValue default.
        Return (From a In iqCorrectiveActions
                Select New BLCorrectiveActions With {.dbCorrectiveActionsId = a.Id _
                                                     , .dbDescription = a.Description _
                                                     , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                                     , .dbProductDesc = CStr(IIf((a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType IsNot Nothing), a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType.Description, "")) _
                                                     , .dbDescription_PI_CorrectiveActionsGroup = a.PI_CorrectiveActionsGroup.Description _
                                                     , .dbPIServiceTypeId = IIf((a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType IsNot Nothing), a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType.PIServiceTypeId, 0)}).FirstOrDefault
    End Function
    ''' <summary>
    ''' Shared by the three paging methods; it returns an IQueryable so callers can add Where, Skip,
    ''' Take or Count before anything executes.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCorrectiveActions As IQueryable(Of PI_TblCorrectiveActions)) As IQueryable(Of BLCorrectiveActions)

        ' Uses the service type's ProductCode for dbProductDesc, where the other getters use
        ' Description.
        Return (From a In iqCorrectiveActions
                                        Select New BLCorrectiveActions With {.dbCorrectiveActionsId = a.Id _
                                                                             , .dbDescription = a.Description _
                                                                             , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                                                             , .dbProductDesc = CStr(IIf((a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType IsNot Nothing), a.PI_CorrectiveActionsGroup.PI_TblMasterServiceType.ProductCode, "")) _
                                                                             , .dbDescription_PI_CorrectiveActionsGroup = a.PI_CorrectiveActionsGroup.Description})

    End Function


    ''' <summary>
    ''' Used to Get Collection of CorrectiveActions by PIServiceType Id
    ''' </summary>
    Public Function GetCorrectiveActionsByPIServiceTypeId(ByVal intPIServiceTypeId As Long) As List(Of BLCorrectiveActions)

        ' Queries here go straight through a new BrareVio instance rather than through
        ' DLCorrectiveActions.
        Dim objBrareVio As New BrareVio
        ' The service type is looked up only to learn its PIServiceGroup, which decides which
        ' groups match below.
        Dim iqPIServiceTypes As IQueryable(Of PI_TblMasterServiceType) = DLPIServiceTypes.GetPIServiceType(intPIServiceTypeId)
        ' FirstOrDefault yields Nothing for an unknown id, and the query below reads
        ' dbPIServiceGroup from it, so the id must match a service type.
        Dim objBLPIServiceType As BLPIServiceTypes = (From a In iqPIServiceTypes
                                                   Select New BLPIServiceTypes With {.dbPIServiceGroup = a.PIServiceGroup}).FirstOrDefault

        ' Actions are matched through their group's PIServiceGroup, so actions from every service
        ' type sharing that group are returned; dbProductDesc is not filled here.
        Return (From a In objBrareVio.PI_TblCorrectiveActions
                Join b In objBrareVio.PI_CorrectiveActionsGroups On a.ID_PI_CorrectiveActionsGroup Equals b.ID
                Where b.PIServiceGroup = objBLPIServiceType.dbPIServiceGroup
                Select New BLCorrectiveActions With {.dbCorrectiveActionsId = a.Id _
                                                           , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                                           , .dbDescription = a.Description _
                                                           , .dbDescription_PI_CorrectiveActionsGroup = a.PI_CorrectiveActionsGroup.Description}).ToList

    End Function

End Class
