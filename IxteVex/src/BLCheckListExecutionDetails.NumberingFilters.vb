Imports BralaVex

Partial Public Class BLCheckListExecutionDetails

    ''' <summary>
    ''' Maps detail rows to business objects with the report mapping of BLProcessInspection.
    ''' </summary>
    Private Shared Function Getdata(ByVal pQryExecutiondata As IQueryable(Of PI_ChecklistExecutionDetail)) As List(Of BLCheckListExecutionDetails)
        Return BLProcessInspection.Getdata(pQryExecutiondata)
    End Function

    ''' <summary>
    ''' The execution details filtered by configuration, checklist, detail, execution, project and
    ''' project service (0: any), as BLProcessInspection reads them.
    ''' </summary>
    Public Shared Function GetExecutionDetailsdata(ByVal p_intCheckListConfiqId As Long, ByVal m_intCheckListID As Long, ByVal p_intExecutionDetailsId As Long, ByVal p_CheckListExecutionId As Long, ByVal p_intAgendamentorId As Integer, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
        Return BLProcessInspection.GetExecutionDetailsdata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionDetailsId, p_CheckListExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
    End Function

#Region "Report numbering filters (SecondLevelInsertChildDetails)"

    ''' <summary>
    ''' A first-level row directly under the given parent (a row without parent is under 0).
    ''' </summary>
    Private Shared Function IsFirstLevelChild(ByVal a As BLCheckListExecutionDetails, ByVal parentId As Long) As Boolean
        Return a.dbParentId.GetValueOrDefault(0) = parentId
    End Function

    ''' <summary>
    ''' The numbered row the item's sub-level number continues from: its parent's row.
    ''' </summary>
    Private Shared Function IsNumberSource(ByVal a As BLCheckListExecutionDetails, ByVal item As BLCheckListExecutionDetails) As Boolean
        Return a.dbID = item.dbParentId
    End Function

    ''' <summary>
    ''' The parent row that is copied with the next sub-level number.
    ''' </summary>
    Private Shared Function IsBaseParent(ByVal a As BLCheckListExecutionDetails, ByVal item As BLCheckListExecutionDetails) As Boolean
        Return a.dbID = item.dbParentId
    End Function

    ''' <summary>
    ''' Every row except the parent row that is replaced by its renumbered copy.
    ''' </summary>
    Private Shared Function IsKeptEntry(ByVal a As BLCheckListExecutionDetails, ByVal item As BLCheckListExecutionDetails) As Boolean
        Return a.dbID <> item.dbParentId
    End Function

#End Region

End Class
