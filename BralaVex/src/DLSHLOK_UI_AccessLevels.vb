' Each query filters WELMERIA_UI_AccessLevel rows by row ID, by access-level group, or by UI and
' group together, and returns a deferred IQueryable. The insert, update and delete methods save
' straight away with SubmitChanges. GetAccessLevelData and GetClientPortalAccessLeveLData work on
' the enterprise's context. Each first looks up the user's group ID, then filters the access
' levels by that group and an optional UI type.
Imports System.Linq

''' <summary>
''' Reads and writes WELMERIA_UI_AccessLevel rows through the shared DataContext inherited from
''' BaseData.
''' </summary>
Public Class DLSHLOK_UI_AccessLevels
    Inherits BaseData

    Public Shared Function GetSHLOK_UI_AccessLevel(ByVal pid As Long) As IQueryable(Of WELMERIA_UI_AccessLevel)
        Return From a In DataContext.WELMERIA_UI_AccessLevels _
               Where a.ID = pid _
               Select a
    End Function

    Public Shared Function GetAllSHLOK_UI_AccessLevel(ByVal pGroupId As Long) As IQueryable(Of WELMERIA_UI_AccessLevel)
        Return From a In DataContext.WELMERIA_UI_AccessLevels _
                Where a.GroupID_DormeVelAccessLevel = pGroupId _
               Select a
    End Function

    ''' <summary>
    ''' Overload that narrows to one UI within one group; the two conditions are combined with And
    ''' in the query.
    ''' </summary>
    Public Shared Function GetSHLOK_UI_AccessLevel(ByVal pId_Shlok_UI As Long, ByVal pGroupId As Long) As IQueryable(Of WELMERIA_UI_AccessLevel)
        Return From a In DataContext.WELMERIA_UI_AccessLevels _
               Where a.ID_WELMERIA_UI = pId_Shlok_UI And a.GroupID_DormeVelAccessLevel = pGroupId _
               Select a
    End Function

    Public Shared Function InsertSHLOK_UI_AccessLevel(ByVal pEntity As WELMERIA_UI_AccessLevel) As Long
        With DataContext
            .WELMERIA_UI_AccessLevels.InsertOnSubmit(pEntity)
            .SubmitChanges()
        End With
        Return pEntity.ID
    End Function

    Public Shared Function UpdateSHLOK_UI_AccessLevel(ByVal pEntity As WELMERIA_UI_AccessLevel) As Long
        With DataContext
            ' The stored row is read so that its creator and creation date can be carried onto the
            ' incoming entity and also act as the original values for Attach.
            Dim currentData = GetSHLOK_UI_AccessLevel(pEntity.ID).FirstOrDefault

            pEntity.CreateUserId = currentData.CreateUserId
            pEntity.CreationDate = currentData.CreationDate

            .WELMERIA_UI_AccessLevels.Attach(pEntity, currentData)
            .SubmitChanges()
            Return pEntity.ID
        End With

    End Function

    Public Shared Function DeleteSHLOK_UI_AccessLevel(ByVal pId As Long) As Long
        With DataContext
            Try
                Dim entity = (From a In .WELMERIA_UI_AccessLevels Where a.ID = pId).FirstOrDefault()

                .WELMERIA_UI_AccessLevels.DeleteOnSubmit(entity)
                .SubmitChanges()

                ' The ID comes from the entity object still held in memory after the row has been
                ' deleted.
                Return entity.ID
            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function
    ''' <summary>
    ''' The UI access levels of the employee's access-level group, for UIs of the given type (every
    ''' type when empty), read from the enterprise's database.
    ''' </summary>
    Public Shared Function GetAccessLevelData(ByVal employeeId As Integer, ByVal uiType As String, ByVal enterpriseId As Integer) As IQueryable(Of WELMERIA_UI_AccessLevel)
        Dim dc As BrareVio = DataContext(enterpriseId)
        ' Resolves the employee's access-level group first; the access-level query below filters
        ' on this value.
        Dim groupId = (From e In dc.DormeVelEmployeeBasics Where e.EmployeeId = employeeId Select e.AccessLevelId).FirstOrDefault
        ' An empty uiType keeps every UI of the group. For example, uiType "X" keeps only rows
        ' whose linked WELMERIA_UI has UI_Type "X".
        Return From a In dc.WELMERIA_UI_AccessLevels
               Where a.GroupID_DormeVelAccessLevel = groupId AndAlso (uiType = "" OrElse a.WELMERIA_UI.UI_Type = uiType)
               Select a
    End Function

    ''' <summary>
    ''' The same for a client-portal (external) user and that user's access-level group.
    ''' </summary>
    Public Shared Function GetClientPortalAccessLeveLData(ByVal externalUserId As Integer, ByVal uiType As String, ByVal enterpriseId As Integer) As IQueryable(Of WELMERIA_UI_AccessLevel)
        Dim dc As BrareVio = DataContext(enterpriseId)
        ' The group comes from the PI_ExternalUsers row rather than from the employee table; the
        ' filtering after it matches GetAccessLevelData.
        Dim groupId = (From u In dc.PI_ExternalUsers Where u.Id = externalUserId Select u.AccessLevelId_DormeVelAccessLevel).FirstOrDefault
        Return From a In dc.WELMERIA_UI_AccessLevels
               Where a.GroupID_DormeVelAccessLevel = groupId AndAlso (uiType = "" OrElse a.WELMERIA_UI.UI_Type = uiType)
               Select a
    End Function

End Class
