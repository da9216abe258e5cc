Imports BralaVex

Partial Public Class BL_SHLOK_UI_AccessLevels
    Inherits BaseBusiness

    ''' <summary>
    ''' The employee's access levels for the screens of the given UI type that are enabled for the
    ''' business vertical (its Enterprise_UI rows), in menu order. Unlike GetData, each row also
    ''' carries the menu code and the vertical's product, attributes family and menu icon.
    ''' </summary>
    Private Shared Function GetAccessLevelDataBOV3(ByVal employeeID As Integer, ByVal uiType As String, ByVal businessverticalsId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
        Dim query As IQueryable(Of BralaVex.WELMERIA_UI_AccessLevel) = DLSHLOK_UI_AccessLevels.GetAccessLevelData(employeeID, uiType, 0)
        Dim data = From a In query
                   From EU In a.WELMERIA_UI.Enterprise_UIs
                   Where EU.ID_Businessverticals = businessverticalsId
                   Order By a.WELMERIA_UI.OrderNo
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
                       .dbOrderNo = a.WELMERIA_UI.OrderNo,
                       .dbDisplayName = a.WELMERIA_UI.DisplayName,
                       .dbUI_Name = a.WELMERIA_UI.UI_Name,
                       .dbIsActive = a.WELMERIA_UI.IsActive,
                       .dbUI_Link = a.WELMERIA_UI.UI_Link,
                       .dbIsMenu = a.WELMERIA_UI.isMenu,
                       .dbMenuCode = a.WELMERIA_UI.MenuCode,
                       .dbPIServiceTypeId_PI_TblMasterServiceType = EU.PIServiceTypeId_PI_TblMasterServiceType,
                       .dbID_AttributesFamily = EU.ID_AttributesFamily,
                       .dbMenuIconUrl = EU.MenuIconName
                   }
        Return data.ToList()
    End Function

End Class
