Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core

''' <summary>
''' Business wrapper over PI_CorrectiveActionsGroup rows. Each row carries a group type in
''' dbGroupType, and the list and paging methods filter on "RM", "CN" or "CM". dbPIServiceGroup
''' holds a stored static code on writes, but several reads turn it into its display description.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute>
Public Class BLCorrectiveActionsGroup
    Inherits BaseBusiness

#Region "Properties"
    Private _dbID As Integer
    ''' <summary>
    ''' A new instance starts with dbCode at Integer.MaxValue rather than Nothing. A group built
    ''' without a code keeps that value until it is set, but every query projection in this class
    ''' assigns Code explicitly.
    ''' </summary>
    Private _dbCode As Integer? = Integer.MaxValue
    Private _dbId_Product As Integer?
    ''' <summary>
    ''' Filled from the linked master service type. GetReadOnlyData puts its ProductCode here, while
    ''' the other projections use its Description. A group with no linked service type gets an empty
    ''' string.
    ''' </summary>
    <DataMember()> _
    Public Property dbProductDesc() As String

    <DataMember()> _
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCode() As Integer?
        Get
            Return _dbCode
        End Get
        Set(ByVal value As Integer?)
            _dbCode = value
        End Set
    End Property

    Private _dbDescription As String
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    Private _dbCodeDescription As String
    <DataMember()> _
Public Property dbCodeDescription() As String
        Get
            Return _dbCodeDescription
        End Get
        Set(ByVal value As String)
            _dbCodeDescription = value
        End Set
    End Property

    Private _dbPIServiceGroup As String
    <DataMember()> _
Public Property dbPIServiceGroup() As String
        Get
            Return _dbPIServiceGroup
        End Get
        Set(ByVal value As String)
            _dbPIServiceGroup = value
        End Set
    End Property

    Private _dbGroupType As String
    <DataMember()> _
Public Property dbGroupType() As String
        Get
            Return _dbGroupType
        End Get
        Set(ByVal value As String)
            _dbGroupType = value
        End Set
    End Property

    <DataMember()> _
Public Property dbId_Product() As Integer?
        Get
            Return _dbId_Product
        End Get
        Set(ByVal value As Integer?)
            _dbId_Product = value
        End Set
    End Property


#End Region

#Region "Methods"


    ''' <summary>
    ''' Lists every group of any type. dbCodeDescription joins code and description with a hyphen,
    ''' so code 12 and description "Leak" give "12-Leak". dbPIServiceGroup is left as the stored
    ''' code, not turned into a description.
    ''' </summary>
    Public Function GetAllCorrectiveActionsGroup() As List(Of BLCorrectiveActionsGroup)
        Dim iqCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()
        Return (From a In iqCorrectiveActionsGroup Select New BLCorrectiveActionsGroup With
        {
        .dbID = a.ID, .dbCode = a.Code, .dbDescription = a.Description,
        .dbCodeDescription = a.Code.ToString + "-" + a.Description, .dbPIServiceGroup = a.PIServiceGroup,
        .dbProductDesc = IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.Description, ""), .dbGroupType = a.GroupType}).ToList()
    End Function

    Public Function GetAllRecommendation() As List(Of BLCorrectiveActionsGroup)
        Dim iqCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()
        ' Same projection as GetAllCorrectiveActionsGroup, limited to type "RM". The Where is
        ' built onto the query before ToList, so it runs in the data source.
        Dim iqCA = (From a In iqCorrectiveActionsGroup Where a.GroupType = "RM")
        Return (From a In iqCA Select New BLCorrectiveActionsGroup With
        {
        .dbID = a.ID, .dbCode = a.Code, .dbDescription = a.Description,
        .dbCodeDescription = a.Code.ToString + "-" + a.Description, .dbPIServiceGroup = a.PIServiceGroup,
        .dbProductDesc = IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.Description, ""), .dbGroupType = a.GroupType}).ToList()
    End Function


    Public Function GetAllCorrectiveActionsGroupCancel() As List(Of BLCorrectiveActionsGroup)
        Dim iqCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()
        ' Same projection as GetAllCorrectiveActionsGroup, limited to type "CN".
        Dim iqCA = (From a In iqCorrectiveActionsGroup Where a.GroupType = "CN")
        Return (From a In iqCA Select New BLCorrectiveActionsGroup With
        {
        .dbID = a.ID, .dbCode = a.Code, .dbDescription = a.Description,
        .dbCodeDescription = a.Code.ToString + "-" + a.Description, .dbPIServiceGroup = a.PIServiceGroup,
        .dbProductDesc = IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.Description, ""), .dbGroupType = a.GroupType}).ToList()
    End Function


    Public Function GetAllCorrectiveActionsGroupComment() As List(Of BLCorrectiveActionsGroup)
        Dim iqCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()

        ' Same projection as GetAllCorrectiveActionsGroup, limited to type "CM".
        Dim iqCA = (From a In iqCorrectiveActionsGroup Where a.GroupType = "CM")

        Return (From a In iqCA Select New BLCorrectiveActionsGroup With
        {
        .dbID = a.ID, .dbCode = a.Code, .dbDescription = a.Description,
        .dbCodeDescription = a.Code.ToString + "-" + a.Description, .dbPIServiceGroup = a.PIServiceGroup,
        .dbProductDesc = IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.Description, ""), .dbGroupType = a.GroupType}).ToList()
    End Function


    ''' <summary>
    ''' Inserts only when CheckDuplicationDescription returns 0. On any other result nothing is
    ''' written, messageKey is set to "Duplication" and entity.dbID is returned as given, which is 0
    ''' for a new group. On success messageKey is "Added" and the return value comes from
    ''' DLCorrectiveActionsGroup.InsertCorrectiveActions.
    ''' </summary>
    Public Function InsertCorrectiveActionsGroup(ByVal entity As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long

        Dim en As New PI_CorrectiveActionsGroup
        If CheckDuplicationDescription(entity.dbDescription, entity.dbID) = 0 Then
            messageKey = "Added"
            ' The caller supplies the service group as a description, and it is swapped for its
            ' static code before mapping, so the stored column holds the code. This changes the
            ' caller's own entity, and a Nothing description becomes an empty string.
            entity.dbPIServiceGroup = GetPIGroup(entity.dbPIServiceGroup)
            MapToLinqEntity(entity, en)
            Dim push As New BLNotifications
            ' The notification is pushed before the row is written. Update and delete push it with
            ' the same arguments.
            push.PushNotificationInternalTables(53, "ITCG")
            Return DLCorrectiveActionsGroup.InsertCorrectiveActions(en)
        Else
            messageKey = "Duplication"
            Return entity.dbID
        End If
    End Function

    ''' <summary>
    ''' Returns the ID of the first "CM" group. When ID_Product is positive, only groups for that
    ''' product are considered; otherwise groups of any product are. The result is an ID, not a
    ''' count: 0 means no match, and any exception also yields 0.
    ''' </summary>
    Public Function CommentCheckIsPresent(ID_Product As Long) As Long
        Try
            Using dbContext As New BrareVio
            Dim AllrecordCount As Long = 0
            If ID_Product > 0 Then
                AllrecordCount = (From a In dbContext.PI_CorrectiveActionsGroups Where (a.Id_Product.HasValue AndAlso a.Id_Product = ID_Product) AndAlso a.GroupType = "CM" Select a.ID).FirstOrDefault()
            Else
                AllrecordCount = (From a In dbContext.PI_CorrectiveActionsGroups Where a.GroupType = "CM" Select a.ID).FirstOrDefault()
            End If
            Return AllrecordCount
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Mirrors InsertCorrectiveActionsGroup: the same duplicate check passing dbID, the same code
    ''' conversion and the same notification. messageKey becomes "Updated" or "Duplication". On
    ''' duplication the row is not touched and entity.dbID is returned.
    ''' </summary>
    Public Function UpdateCorrectiveActionsGroup(ByVal entity As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
        Dim en As New PI_CorrectiveActionsGroup
        If CheckDuplicationDescription(entity.dbDescription, entity.dbID) = 0 Then
            messageKey = "Updated"
            entity.dbPIServiceGroup = GetPIGroup(entity.dbPIServiceGroup)
            MapToLinqEntity(entity, en)
            Dim push As New BLNotifications
            push.PushNotificationInternalTables(53, "ITCG")
            Return DLCorrectiveActionsGroup.UpdateCorrectiveActionsGroup(en)
        Else
            messageKey = "Duplication"
            Return entity.dbID
        End If
    End Function

    ''' <summary>
    ''' Passes through to the data layer. Both callers treat 0 as "no clash" and any other value as
    ''' a duplicate description.
    ''' </summary>
    Private Function CheckDuplicationDescription(ByVal value As String, ByVal Id As Integer) As Integer
        Return DLCorrectiveActionsGroup.CheckDuplicationDecription(value, Id)
    End Function

    ''' <summary>
    ''' Fetches one group, or Nothing when the ID matches none. Unlike the list methods, it fills
    ''' dbId_Product and turns the stored group code into its description. An edited result can
    ''' therefore go back through Update, which converts the description back into a code.
    ''' </summary>
    Public Function GetCorrectiveActionsGroup(ByVal CorrectiveActionsGroupId As Long) As BLCorrectiveActionsGroup
        Dim iqCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetCorrectiveActionsGroup(CorrectiveActionsGroupId)
        Return (From a In iqCorrectiveActionsGroup Select New BLCorrectiveActionsGroup With {.dbID = a.ID,
                                                                       .dbDescription = a.Description,
                                                                       .dbCode = a.Code, .dbCodeDescription = a.Code.ToString + "-" + a.Description,
                                                                        .dbId_Product = a.Id_Product,
                                                                        .dbPIServiceGroup = GetDescription(a.PIServiceGroup), .dbGroupType = a.GroupType}).FirstOrDefault
    End Function

    Public Function DeleteCorrectiveActionsGroup(ByVal CorrectiveActionsGroupId As Long) As String
        Dim push As New BLNotifications
        push.PushNotificationInternalTables(53, "ITCG")
        Return DLCorrectiveActionsGroup.DeleteCorrectiveActionsGroup(CorrectiveActionsGroupId)
    End Function

    ''' <summary>
    ''' Pages the rows returned by DLCorrectiveActionsGroup.GetAllRecommendation. A technicianID
    ''' above 0 keeps only groups whose Id_Product is among that employee's products. With an empty
    ''' filterCondition, the page is cut on the source query and recordCount is the unfiltered
    ''' total. Otherwise filterCondition is a System.Linq.Dynamic.Core predicate string over
    ''' BLCorrectiveActionsGroup properties, such as dbDescription, and recordCount counts only the
    ''' matches.
    ''' </summary>
    Public Function GetPagingCorrectiveActionsGroup(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                                    ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLCorrectiveActionsGroup)
        Dim itCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetAllRecommendation()
        If technicianID > 0 Then
            itCorrectiveActionsGroup = itCorrectiveActionsGroup.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(technicianID).Contains(a.Id_Product))
        End If
        ' Pages are zero-based: pageIndex 2 with pageSize 10 gives startRowIndex 20, so rows 21 to
        ' 30 are returned.
        Dim startRowIndex = pageIndex * pageSize
        If filterCondition = String.Empty Then
            Dim lstCorrectiveActionsGroup As List(Of BLCorrectiveActionsGroup)
            lstCorrectiveActionsGroup = GetReadOnlyData(itCorrectiveActionsGroup.Skip(startRowIndex).Take(pageSize)).ToList()
            recordCount = itCorrectiveActionsGroup.Count()
            Return lstCorrectiveActionsGroup
        Else
            Dim lstCorrectiveActionsGroup As List(Of BLCorrectiveActionsGroup)
            ' The filter runs after GetReadOnlyData, which leaves dbCodeDescription and
            ' dbId_Product unset, so a predicate on those properties sees Nothing.
            lstCorrectiveActionsGroup = GetReadOnlyData(itCorrectiveActionsGroup).Where(filterCondition).Skip(startRowIndex).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(itCorrectiveActionsGroup).Where(filterCondition).Count
            Return lstCorrectiveActionsGroup
        End If

    End Function

    ''' <summary>
    ''' Works in memory. It loads all groups, optionally narrowed to the technician's products, and
    ''' keeps those whose description contains Description (ordinal and case-sensitive). It then
    ''' keeps only type "CN" and sets recordCount from that set before paging. Any Sorting value
    ''' other than the six listed, including an empty one, sorts by code ascending.
    ''' </summary>
    Public Function GetPagingCancel(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                           ByRef recordCount As Integer, ByVal Description As String,
                                           ByVal Sorting As String) As List(Of BLCorrectiveActionsGroup)
        Dim lstServiceComments As List(Of BLCorrectiveActionsGroup)
        Dim iqServiceTypeComments As IQueryable(Of PI_CorrectiveActionsGroup) = DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()
        If technicianID > 0 Then
            iqServiceTypeComments = iqServiceTypeComments.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(technicianID).Contains(a.Id_Product))

        End If
        If Description = String.Empty Then
            lstServiceComments = GetReadOnlyData(iqServiceTypeComments).ToList()
        Else
            lstServiceComments = GetReadOnlyData(iqServiceTypeComments).ToList()
            lstServiceComments = (From lst In lstServiceComments.Where(Function(a) a.dbDescription.Contains(Description))
                                  Select lst).ToList()
        End If
        lstServiceComments = (From lst In lstServiceComments.Where(Function(lst) lst.dbGroupType = "CN")
                              Select lst).ToList()
        recordCount = lstServiceComments.Count
        Select Case Sorting
            Case "dbDescription DESC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case "dbCode DESC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderByDescending(Function(a) a.dbCode).ToList
            Case "dbCode ASC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList
            Case "dbProductDesc DESC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderByDescending(Function(a) a.dbProductDesc).ToList()
            Case "dbProductDesc ASC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbProductDesc).ToList
            Case Else
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList
        End Select

        ' For example, pageIndex 1 with pageSize 25 skips 25 rows and returns rows 26 to 50 of the
        ' sorted list.
        Return lstServiceComments.Skip(pageIndex * pageSize).Take(pageSize).ToList()

    End Function

    ''' <summary>
    ''' Runs the same in-memory pipeline as GetPagingCancel, for type "CM" and with no technician
    ''' filter. Only description and code sorts are recognised, so a product sort string falls
    ''' through to code ascending.
    ''' </summary>
    Public Function GetPagingComment(ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                           ByRef recordCount As Integer, ByVal Description As String,
                                           ByVal Sorting As String) As List(Of BLCorrectiveActionsGroup)
        Dim lstServiceComments As List(Of BLCorrectiveActionsGroup)

        If Description = String.Empty Then
            lstServiceComments = GetReadOnlyData(DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()).ToList()
        Else
            lstServiceComments = GetReadOnlyData(DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()).ToList()
            lstServiceComments = (From lst In lstServiceComments.Where(Function(a) a.dbDescription.Contains(Description))
                                  Select lst).ToList()
        End If
        lstServiceComments = (From lst In lstServiceComments.Where(Function(lst) lst.dbGroupType = "CM")
                              Select lst).ToList()
        recordCount = lstServiceComments.Count
        Select Case Sorting
            Case "dbDescription DESC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList()
            Case "dbDescription ASC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList()
            Case "dbCode DESC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderByDescending(Function(a) a.dbCode).ToList
            Case "dbCode ASC"
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList
            Case Else
                lstServiceComments = lstServiceComments.Select(Function(a) a).OrderBy(Function(a) a.dbCode).ToList
        End Select

        Return lstServiceComments.Skip(pageIndex * pageSize).Take(pageSize).ToList()

    End Function


    ''' <summary>
    ''' Shared projection for the paging methods. dbPIServiceGroup becomes the description of the
    ''' stored code, and dbProductDesc is the service type's ProductCode, or empty when none is
    ''' linked. dbCodeDescription and dbId_Product are left unset.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqCorrectiveActionsGroup As IQueryable(Of PI_CorrectiveActionsGroup)) As IQueryable(Of BLCorrectiveActionsGroup)
        Return From a In iqCorrectiveActionsGroup Select New BLCorrectiveActionsGroup With
        {
        .dbID = a.ID, .dbCode = a.Code, .dbDescription = a.Description,
          .dbPIServiceGroup = GetDescription(a.PIServiceGroup), .dbGroupType = a.GroupType,
        .dbProductDesc = IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.ProductCode, "")}
    End Function

    ''' <summary>
    ''' Turns a stored static group code into its display description. Nothing gives an empty string
    ''' without calling the lookup. GetPIGroup performs the reverse conversion.
    ''' </summary>
    Private Function GetDescription(ByVal strGroup As String) As String
        Dim strDesc As String = String.Empty
        If strGroup IsNot Nothing Then
            strDesc = BLPIServiceTypes.GetDeptDescriptionByStaticCode(strGroup)
        End If
        Return strDesc

    End Function


    ''' <summary>
    ''' Reverse of GetDescription: turns a display description back into the static code stored in
    ''' PIServiceGroup. Nothing gives an empty string.
    ''' </summary>
    Private Function GetPIGroup(ByVal strDesc As String) As String
        Dim strgroup As String = String.Empty
        If strDesc IsNot Nothing Then
            strgroup = BLPIServiceTypes.GetDeptStaticCodeByDescription(strDesc)
        End If
        Return strgroup
    End Function

    ''' <summary>
    ''' Reads the PIServiceGroup of the given service type. Returns every group of any type whose
    ''' stored PIServiceGroup equals it, using the same projection as GetAllCorrectiveActionsGroup.
    ''' </summary>
    Public Function GetCorrectiveActionsGroupByServiceTypeId(ByVal intPIServiceTypeId As Long) As List(Of BLCorrectiveActionsGroup)
        Dim iqServiceTp = DLPIServiceTypes.GetPIServiceType(intPIServiceTypeId)
        Dim blSupervisor As BLPIServiceTypes = (From a In iqServiceTp Select New BLPIServiceTypes With {.dbPIServiceGroup = a.PIServiceGroup}).FirstOrDefault()
        Dim iqCorrectiveActionsGroup = (From a In DLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()
                                       Where a.PIServiceGroup = blSupervisor.dbPIServiceGroup
        )
        Return (From a In iqCorrectiveActionsGroup Select New BLCorrectiveActionsGroup With
        {
            .dbID = a.ID, .dbCode = a.Code, .dbDescription = a.Description,
            .dbCodeDescription = a.Code.ToString + "-" + a.Description, .dbPIServiceGroup = a.PIServiceGroup,
            .dbProductDesc = IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.Description, ""), .dbGroupType = a.GroupType
        }).ToList()

    End Function
#End Region
End Class
