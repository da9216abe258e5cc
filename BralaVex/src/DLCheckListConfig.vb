' Builds LINQ queries over checklist configuration rows and their execution details through a
' BrareVio context, and each method creates its own context. GetData supplies the base
' configuration query sorted by SortOrder. Most other methods filter it by service type, parent,
' ID or UniqueCode and return it still unexecuted, so the caller's enumeration runs it. The
' execution-detail methods match a configuration ID together with the schedule ID stored on the
' parent execution.
Partial Public Class DLCheckListConfig
    Inherits BaseData
    ''' <summary>
    ''' Shared, so one value is seen by every caller of the class.
    ''' </summary>
    Public Shared intParentId As Long

    Public Shared Function GetData() As IQueryable(Of PI_ChecklistConfiguration)
        Dim objData As New BrareVio
        ' The query is deferred; it only reaches the database when enumerated.
        Return From A In objData.PI_ChecklistConfigurations Select A Order By A.SortOrder
    End Function
    Public Shared Function CheckExistInExecution(ByVal pCheckListConfiqId As Integer, ByVal p_intAgendamentorId As Integer) As Boolean
        Dim objdata = New BrareVio
        ' Count runs the query at once; the result is True when at least one detail row matches
        ' both IDs.
        Dim Count As Integer = objdata.PI_ChecklistExecutionDetails.Where(Function(a) a.ID_PI_ChecklistConfiguration = pCheckListConfiqId AndAlso a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId).Count
        If Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Shared Function GetExecutionDetailsId(ByVal pCheckListConfiqId As Integer, ByVal p_intAgendamentorId As Integer) As Long?
        Dim objdata As New BrareVio
        ' There is no ordering, so with several matches any one ID may come back; with none,
        ' FirstOrDefault yields the ID type's default.
        Return objdata.PI_ChecklistExecutionDetails.Where(Function(a) a.ID_PI_ChecklistConfiguration = pCheckListConfiqId AndAlso a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId).Select(Function(a) a.ID).FirstOrDefault

    End Function
    Public Shared Function GetExecutionDetails(ByVal pChecklistConfigurationId As Integer, ByVal pScheduleId As Integer) As IQueryable(Of PI_ChecklistExecutionDetail)
        Dim objData As New BrareVio
        Return objData.PI_ChecklistExecutionDetails.Where(Function(a) a.ID_PI_ChecklistConfiguration = pChecklistConfigurationId AndAlso a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = pScheduleId)
    End Function
    Public Shared Function GetConfiqurationParentSet(ByVal PChecklistId As Long, ByVal pParentID As Long) As IQueryable(Of PI_ChecklistConfiguration)
        ' A positive parent returns that parent's children and ignores PChecklistId; zero or
        ' negative returns the checklist's root items.
        If pParentID > 0 Then
            Return GetData().Where(Function(a) a.ParentId = pParentID).OrderBy(Function(b) b.SortOrder)
        Else
            Return GetData().Where(Function(a) a.ParentId Is Nothing And a.ServiceTypeID_DormeVelMastServiceType = PChecklistId).OrderBy(Function(b) b.SortOrder)
        End If

    End Function
    Public Shared Function GetConfiqurationFirstLevelFullSet(ByVal pCheckListID As Long, Optional ByVal pParentID As Long = 0) As IQueryable(Of PI_ChecklistConfiguration)

        ' -2 yields an empty query because 1 = 2 is never true; any other value, including the
        ' default 0, returns root items and otherwise ignores pParentID.
        If pParentID = -2 Then
            Return GetData.Where(Function(a) 1 = 2).OrderBy(Function(b) b.SortOrder)
        Else
            Return GetData.Where(Function(a) a.ParentId Is Nothing And a.ServiceTypeID_DormeVelMastServiceType = pCheckListID).OrderBy(Function(b) b.SortOrder)
        End If
    End Function
    Public Shared Function GetConfiqurationCurrentSetWithExecution(ByVal pCurrentID As Long) As IQueryable(Of PI_ChecklistConfiguration)
        Return GetData().Where(Function(a) a.ID = pCurrentID).OrderBy(Function(b) b.SortOrder)
    End Function
    Public Shared Function GetConfiqurationList(ByVal pCheckListId As Long, ByVal pCheckListConfigurationId As Integer) As IQueryable(Of PI_ChecklistConfiguration)
        ' Branches are tried in order, for example (5, 7) filters by both, (0, 7) by ID only, (5,
        ' -1) gives roots of 5, (5, 0) gives all of 5, and (0, 0) falls to the empty query.
        If pCheckListId > 0 AndAlso pCheckListConfigurationId > 0 Then
            Return GetData.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pCheckListId And a.ID = pCheckListConfigurationId).OrderBy(Function(b) b.SortOrder)
        ElseIf pCheckListConfigurationId > 0 Then
            Return GetData.Where(Function(a) a.ID = pCheckListConfigurationId).OrderBy(Function(b) b.SortOrder)
        ElseIf (pCheckListId > 0 And pCheckListConfigurationId = -1) Then
            Return GetData.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pCheckListId And a.ParentId Is Nothing).OrderBy(Function(b) b.SortOrder)
        ElseIf pCheckListId > 0 Then
            Return GetData.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pCheckListId).OrderBy(Function(b) b.SortOrder)
        Else
            ' Always empty, and unlike the other branches it has no reordering.
            Return GetData().Where(Function(a) 1 = 2)
        End If
    End Function
    Public Shared Function GetMoveToConfigureationList(ByVal checklistID As Integer, ByVal movetoID As Integer) As IQueryable(Of PI_ChecklistConfiguration)
        ' Matches on UniqueCode, not ID, within the given checklist.
        Return GetData().Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = checklistID AndAlso (a.UniqueCode = movetoID)).OrderBy(Function(b) b.SortOrder)

    End Function
End Class
