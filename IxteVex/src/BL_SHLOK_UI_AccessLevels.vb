' Exposes UI access-level rows as serializable objects and routes reads and writes to the
' DLSHLOK_UI_AccessLevels data layer. Each read builds an IQueryable of WELMERIA_UI_AccessLevel in
' the data layer. GetData then projects each row together with fields from its related
' WELMERIA_UI, and ToList or FirstOrDefault materializes the result. The BOV2 path is the
' exception: it returns GetAccessLevelDataBOV3's list directly. Writes run the other way:
' MapToLinqEntity copies an instance onto a new entity, which the data layer inserts or updates.
Imports BralaVex
Imports PI.Utilities
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports PI.Logging

<DataContract>
Partial Public Class BL_SHLOK_UI_AccessLevels
    Inherits BaseBusiness

#Region "Properties"

    ''' <summary>
    ''' Starts at Long.MaxValue, so an instance that was never filled from a row or by a caller
    ''' reports that value rather than zero; GetData always overwrites it.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue
    <DataMember>
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Nullable(Of Long) but exposed as Long. The setter only accepts a Long, so through
    ''' this property the field always holds a value and the getter's conversion back to Long never
    ''' meets Nothing.
    ''' </summary>
    Private _dbID_SHLOK_UI As New Nullable(Of Long)(Long.MaxValue)
    <DataMember>
    Public Property dbID_SHLOK_UI() As Long
        Get
            Return _dbID_SHLOK_UI
        End Get
        Set(ByVal value As Long)
            _dbID_SHLOK_UI = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other Integer and DateTime key and audit fields below, this starts at its type's
    ''' MaxValue rather than Nothing, so HasValue is already True before anything is assigned.
    ''' </summary>
    Private _dbGroupID_DormeVelAccessLevel As New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember>
    Public Property dbGroupID_DormeVelAccessLevel() As Nullable(Of Integer)
        Get
            Return _dbGroupID_DormeVelAccessLevel
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbGroupID_DormeVelAccessLevel = value
        End Set
    End Property

    Private _dbPIServiceTypeId_PI_TblMasterServiceType As New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember>
    Public Property dbPIServiceTypeId_PI_TblMasterServiceType() As Nullable(Of Integer)
        Get
            Return _dbPIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbPIServiceTypeId_PI_TblMasterServiceType = value
        End Set
    End Property

    ''' <summary>
    ''' The four permission flags start as False, not Nothing, so a new instance reads False for
    ''' each until a caller or GetData sets it.
    ''' </summary>
    Private _dbPermissionView As New Nullable(Of Boolean)(False)
    <DataMember>
    Public Property dbPermissionView() As Nullable(Of Boolean)
        Get
            Return _dbPermissionView
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPermissionView = value
        End Set
    End Property

    Private _dbPermissionAdd As New Nullable(Of Boolean)(False)
    <DataMember>
    Public Property dbPermissionAdd() As Nullable(Of Boolean)
        Get
            Return _dbPermissionAdd
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPermissionAdd = value
        End Set
    End Property

    Private _dbPermissionEdit As New Nullable(Of Boolean)(False)
    <DataMember>
    Public Property dbPermissionEdit() As Nullable(Of Boolean)
        Get
            Return _dbPermissionEdit
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPermissionEdit = value
        End Set
    End Property

    Private _dbPermissionDelete As New Nullable(Of Boolean)(False)
    <DataMember>
    Public Property dbPermissionDelete() As Nullable(Of Boolean)
        Get
            Return _dbPermissionDelete
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbPermissionDelete = value
        End Set
    End Property

    Private _dbCreateUserId As New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember>
    Public Property dbCreateUserId() As Nullable(Of Integer)
        Get
            Return _dbCreateUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreateUserId = value
        End Set
    End Property

    Private _dbCreationDate As New Nullable(Of DateTime)(DateTime.MaxValue)
    <DataMember>
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property

    Private _dbModifiedUserId As New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As New Nullable(Of DateTime)(DateTime.MaxValue)
    <DataMember>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

    'Begin For DisplayRecords
    Private _dbUI_Name As String
    <DataMember>
    Public Property dbUI_Name() As String
        Get
            Return _dbUI_Name
        End Get
        Set(ByVal value As String)
            _dbUI_Name = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most fields above, this starts with no value and stays Nothing unless GetData copies
    ''' in the related UI's parent id.
    ''' </summary>
    Private _dbParentID_SHLOK_UI As Nullable(Of Long)
    <DataMember>
    Public Property dbParentID_SHLOK_UI() As Nullable(Of Long)
        Get
            Return _dbParentID_SHLOK_UI
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbParentID_SHLOK_UI = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at Integer.MinValue. GetData fills it from the same WELMERIA_UI.OrderNo it sorts by,
    ''' so a materialized list runs in ascending dbOrderNo order.
    ''' </summary>
    Private _dbOrderNo As Integer = Integer.MinValue
    <DataMember>
    Public Property dbOrderNo() As Integer
        Get
            Return _dbOrderNo
        End Get
        Set(ByVal value As Integer)
            _dbOrderNo = value
        End Set
    End Property

    Private _dbDisplayName As String = String.Empty
    <DataMember>
    Public Property dbDisplayName() As String
        Get
            Return _dbDisplayName
        End Get
        Set(ByVal value As String)
            _dbDisplayName = value
        End Set
    End Property

    Private _dbMenuCode As String = String.Empty
    <DataMember>
    Public Property dbMenuCode() As String
        Get
            Return _dbMenuCode
        End Get
        Set(ByVal value As String)
            _dbMenuCode = value
        End Set
    End Property

    Private _dbIsActive As Boolean
    <DataMember>
    Public Property dbIsActive() As Boolean
        Get
            Return _dbIsActive
        End Get
        Set(ByVal value As Boolean)
            _dbIsActive = value
        End Set
    End Property

    Private _dbUI_Link As String = String.Empty
    <DataMember>
    Public Property dbUI_Link() As String
        Get
            Return _dbUI_Link
        End Get
        Set(ByVal value As String)
            _dbUI_Link = value
        End Set
    End Property
    ''' <summary>
    ''' dbIsMenu and dbID_AttributesFamily carry no DataMember attribute, so DataContractSerializer
    ''' leaves them out of the contract. GetData sets dbIsMenu, but a service client never receives
    ''' it.
    ''' </summary>
    Private _dbIsMenu As New Nullable(Of Boolean)(False)
    Public Property dbIsMenu() As Nullable(Of Boolean)
        Get
            Return _dbIsMenu
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsMenu = value
        End Set
    End Property
    Private _dbID_AttributesFamily As New Nullable(Of Long)()
    Public Property dbID_AttributesFamily() As Nullable(Of Long)
        Get
            Return _dbID_AttributesFamily
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_AttributesFamily = value
        End Set
    End Property
    Private _dbMenuIconUrl As String = String.Empty
    <DataMember>
    Public Property dbMenuIconUrl() As String
        Get
            Return _dbMenuIconUrl
        End Get
        Set(ByVal value As String)
            _dbMenuIconUrl = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Projects rows in WELMERIA_UI.OrderNo order. The result stays an IQueryable, so the database
    ''' runs it only when the caller calls ToList or FirstOrDefault. dbMenuCode, dbMenuIconUrl,
    ''' dbPIServiceTypeId_PI_TblMasterServiceType and dbID_AttributesFamily are not mapped, so they
    ''' keep their field defaults.
    ''' </summary>
    Private Shared Function GetData(ByVal query As IQueryable(Of BralaVex.WELMERIA_UI_AccessLevel)) As IQueryable(Of BL_SHLOK_UI_AccessLevels)

        ' The sort is applied to the source query before the projection, so it is translated along
        ' with the rest of the query. The reads through a.WELMERIA_UI take the related UI's
        ' columns inside that same query.
        Dim data = From a In query.OrderBy(Function(p) p.WELMERIA_UI.OrderNo)
                   Select New BL_SHLOK_UI_AccessLevels With {
                   .dbID = a.ID,
                       .dbID_SHLOK_UI = a.ID_WELMERIA_UI,
                       .dbGroupID_DormeVelAccessLevel = a.GroupID_DormeVelAccessLevel,
                       .dbParentID_SHLOK_UI = a.WELMERIA_UI.ParentId_WELMERIA_UI,
                       .dbPermissionView = a.PermissionView,
                       .dbPermissionAdd = a.PermissionAdd,
                       .dbPermissionEdit = a.PermissionEdit,
                       .dbPermissionDelete = a.PermissionDelete,
                       .dbCreateUserId = a.CreateUserId,
                       .dbCreationDate = a.CreationDate,
                       .dbModifiedUserId = a.ModifiedUserId,
                       .dbModifiedDate = a.ModifiedDate,
                       .dbOrderNo = a.WELMERIA_UI.OrderNo, ' Do not remove improves performence data Order By.
                   .dbDisplayName = a.WELMERIA_UI.DisplayName,
                   .dbUI_Name = a.WELMERIA_UI.UI_Name,
                   .dbIsActive = a.WELMERIA_UI.IsActive,
                    .dbUI_Link = a.WELMERIA_UI.UI_Link,
                    .dbIsMenu = a.WELMERIA_UI.isMenu
                   }


        Return data

    End Function

    ''' <summary>
    ''' Chooses the data-layer query from uiType and externalUserID. For example, uiType CLPO sets
    ''' Uitype1 to "CLPO" and falls to the final branch, GetAccessLevelData(employeeID, "CLPO",
    ''' enterpriseId). uiType BOV with externalUserID 7 takes the client-portal query instead.
    ''' </summary>
    Public Function GetSHLOK_UI_AccessLevelData(employeeID As Integer, externalUserID As Integer, uiType As BLSHLOK_UI.UI_Type, enterpriseId As Integer, businessverticalsId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
        Dim query As IQueryable(Of BralaVex.WELMERIA_UI_AccessLevel)
        Dim Uitype1 As String = String.Empty
        ' Each listed case stores the enum member's name. BOV and any other unlisted value have no
        ' case, so for them Uitype1 stays String.Empty when it is passed to the data layer.
        Select Case uiType

            Case BLSHLOK_UI.UI_Type.BOV2
                Uitype1 = BLSHLOK_UI.UI_Type.BOV2.ToString()
            Case BLSHLOK_UI.UI_Type.BOV3
                Uitype1 = BLSHLOK_UI.UI_Type.BOV3.ToString()
            Case BLSHLOK_UI.UI_Type.CLPO
                Uitype1 = BLSHLOK_UI.UI_Type.CLPO.ToString()
            Case BLSHLOK_UI.UI_Type.IPAD2
                Uitype1 = BLSHLOK_UI.UI_Type.IPAD2.ToString()
            Case BLSHLOK_UI.UI_Type.IPAD3
                Uitype1 = BLSHLOK_UI.UI_Type.IPAD3.ToString()
            Case BLSHLOK_UI.UI_Type.CPV2
                Uitype1 = BLSHLOK_UI.UI_Type.CPV2.ToString()
            Case BLSHLOK_UI.UI_Type.BMACC
                Uitype1 = BLSHLOK_UI.UI_Type.BMACC.ToString()
            Case BLSHLOK_UI.UI_Type.SPACC
                Uitype1 = BLSHLOK_UI.UI_Type.SPACC.ToString()
            Case BLSHLOK_UI.UI_Type.ANDRO
                Uitype1 = BLSHLOK_UI.UI_Type.ANDRO.ToString()
        End Select
        If (uiType = BLSHLOK_UI.UI_Type.BOV) Then
            ' A zero externalUserID selects the employee query. Any other value selects the
            ' client-portal query keyed by that id, and employeeID is then not used.
            If externalUserID = 0 Then
                query = DLSHLOK_UI_AccessLevels.GetAccessLevelData(employeeID, Uitype1, enterpriseId)
            Else
                query = DLSHLOK_UI_AccessLevels.GetClientPortalAccessLeveLData(externalUserID, Uitype1, enterpriseId)
            End If
        ElseIf (uiType = BLSHLOK_UI.UI_Type.BOV2) Then
            ' BOV2 skips GetData here and returns GetAccessLevelDataBOV3's list as it is. This
            ' path passes businessverticalsId where the other branches pass enterpriseId.
            Dim lstAccessLevelDataBOV3 As List(Of BL_SHLOK_UI_AccessLevels)
            lstAccessLevelDataBOV3 = GetAccessLevelDataBOV3(employeeID, Uitype1, businessverticalsId)
            Return lstAccessLevelDataBOV3
        Else
            query = DLSHLOK_UI_AccessLevels.GetAccessLevelData(employeeID, Uitype1, enterpriseId)
        End If

        ' ToList runs the deferred query built by GetData; when no rows match, the caller gets an
        ' empty list rather than Nothing.
        Dim lstAccessLevelData As List(Of BL_SHLOK_UI_AccessLevels) = GetData(query).ToList()
        Return lstAccessLevelData
    End Function

    Public Shared Function GetSHLOK_UI_AccessLevel(ByVal IdShlok_UI As Long, ByVal GroupId As Long) As BL_SHLOK_UI_AccessLevels

        ' FirstOrDefault returns Nothing when no row matches the UI id and group, so callers must
        ' check the result before reading its properties.
        Return GetData(DLSHLOK_UI_AccessLevels.GetSHLOK_UI_AccessLevel(IdShlok_UI, GroupId)).FirstOrDefault

    End Function

    Public Shared Function GetAllSHLOK_UI_AccessLevel(ByVal GroupId As Long) As List(Of BL_SHLOK_UI_AccessLevels)

        ' Materializes every access level for the group in OrderNo order; a group with no rows
        ' yields an empty list.
        Return GetData(DLSHLOK_UI_AccessLevels.GetAllSHLOK_UI_AccessLevel(GroupId)).ToList()

    End Function

    Public Shared Sub WriteLog(StrMessage As String)
        ' Delegates straight to the data layer's logger with the message unchanged.
        BralaVex.DLAccessLevel.WriteLog(StrMessage)
    End Sub

    Public Function InsertSHLOK_UI_AccessLevels(ByVal pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
        ' A new entity is filled from pEntity by MapToLinqEntity, and the data layer's Long result
        ' for the insert is returned unchanged.
        Dim Response As New WELMERIA_UI_AccessLevel
        MapToLinqEntity(pEntity, Response)
        ' messageKey is assigned before the data layer runs, whatever that call then returns.
        messageKey = "Added"
        Return DLSHLOK_UI_AccessLevels.InsertSHLOK_UI_AccessLevel(Response)
    End Function

    Public Function UpdateSHLOK_UI_AccessLevels(ByVal pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
        ' Update also starts from a new, unattached entity rather than one loaded from the
        ' database. The values sent are therefore exactly those MapToLinqEntity copies from
        ' pEntity.
        Dim Response As New WELMERIA_UI_AccessLevel
        MapToLinqEntity(pEntity, Response)
        messageKey = "Updated"
        Return DLSHLOK_UI_AccessLevels.UpdateSHLOK_UI_AccessLevel(Response)

    End Function

    Public Function DeleteSHLOK_UI_AccessLevels(ByVal pId As Integer) As Long
        ' Passes the id straight through and returns the data layer's Long result unchanged.
        Return DLSHLOK_UI_AccessLevels.DeleteSHLOK_UI_AccessLevel(pId)
    End Function

End Class
