' Queries checklist configuration rows from GetData or a new BrareVio context, filtered by the
' checklist's ServiceTypeID_DormeVelMastServiceType and mostly ordered by SortOrder. Rows form a
' tree through ParentId, so some methods return one level of roots or children, one returns a
' row's parent, and GetInitalParent climbs to the topmost ancestor. The question paging method and
' its count use the same filter, so a caller can page through active questions.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Partial Public Class DLCheckListConfig
    Inherits BaseData
    Public Shared Function GetChecklistConfiguration(ByVal pChecklistID As Long, ByVal pParentId As Long) As IQueryable(Of PI_ChecklistConfiguration)
        ' A zero parent id means the top level, which is matched by a null ParentId; only this
        ' branch orders by SortOrder.
        If pParentId = 0 Then
            Return GetData() _
                   .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pChecklistID AndAlso a.ParentId Is Nothing) _
                   .OrderBy(Function(b) b.SortOrder)
        Else
            Return GetData() _
            .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pChecklistID AndAlso a.ParentId = pParentId)

        End If

    End Function
    ''' <summary>
    ''' Unlike GetChecklistConfiguration, this matches children under any checklist.
    ''' </summary>
    Public Shared Function GetAllPIChildConfiqurationList(ByVal pserviceConfiqParentid As Integer) As IQueryable(Of PI_ChecklistConfiguration)


        Return GetData() _
               .Where(Function(a) a.ParentId = pserviceConfiqParentid) _
               .OrderBy(Function(b) b.SortOrder)


    End Function

    Public Shared Function GetConfigurationDetailsByid(ByVal pSelectedID As Long, ByVal pChecklistID As Integer) As IQueryable(Of PI_ChecklistConfiguration)
        Dim db As New BrareVio
        ' The self-join returns the selected item's parent row. It returns nothing when the item
        ' has no parent or belongs to another checklist.
        Return From a In db.PI_ChecklistConfigurations
               Join CCS In db.PI_ChecklistConfigurations On a.ParentId Equals CCS.ID
               Where a.ID = pSelectedID And a.ServiceTypeID_DormeVelMastServiceType = pChecklistID
               Select CCS
    End Function

    Public Shared Function GetInitalParent(ByVal p_intChildId As Long) As Long
        Dim Parent_Table = (New BrareVio).PI_ChecklistConfigurations
        ' When the row has no parent, or no row matches, FirstOrDefault yields 0.
        intParentId = (From a In Parent_Table Where a.ID = p_intChildId And a.ParentId IsNot Nothing Select a.ParentId.GetValueOrDefault(0)).FirstOrDefault
        If intParentId > 0 Then
            ' The helper rewrites intParentId at each level, so the return reads the topmost
            ' ancestor. For a chain 7 to 4 to 1, it ends at 1.
            GetInitalParentLevelByLevel(intParentId)
            Return intParentId
        Else
            Return p_intChildId
        End If
    End Function
    ''' <summary>
    ''' Recursion stops only at a row with no parent. There the zero result is replaced by that
    ''' row's own id.
    ''' </summary>
    Private Shared Sub GetInitalParentLevelByLevel(ByVal p_intChildId As Long)
        Dim Parent_Table = (New BrareVio).PI_ChecklistConfigurations
        intParentId = (From a In Parent_Table Where a.ID = p_intChildId And a.ParentId IsNot Nothing Select a.ParentId.GetValueOrDefault(0)).FirstOrDefault
        If intParentId > 0 Then
            GetInitalParentLevelByLevel(intParentId)
        Else
            intParentId = p_intChildId
        End If
    End Sub

    Public Shared Function GetCheckListConfigurationQuestionForIPad(ByVal pChecklistID As Long) As IQueryable(Of PI_ChecklistConfiguration)
        Return GetData() _
               .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pChecklistID) _
               .OrderBy(Function(b) b.SortOrder)

    End Function

    ''' <summary>
    ''' This filter must match GetCheckListConfigQuestion_Count. With pStartIndex 20 and pageSize
    ''' 10, it returns the 21st to 30th question.
    ''' </summary>
    Public Shared Function GetCheckListConfigQuestion_Paging(ByVal pChecklistID As Long, ByVal pageSize As Integer, ByVal pStartIndex As Integer) As IQueryable(Of PI_ChecklistConfiguration)
        Return GetData() _
               .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pChecklistID _
                                  AndAlso a.Type = "Q" _
                                  AndAlso a.IsActive = True) _
               .OrderBy(Function(b) b.SortOrder) _
               .Skip(pStartIndex).Take(pageSize)
    End Function
    Public Shared Function GetCheckListConfigQuestion_Count(ByVal pChecklistID As Long) As Integer
        Return GetData() _
               .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pChecklistID _
                                  AndAlso a.Type = "Q" _
                                  AndAlso a.IsActive = True).Count

    End Function

    ''' <summary>
    ''' These instance overloads keep active rows of any Type, not only questions.
    ''' </summary>
    Function GetChecklistConfigurations(ByVal checklistId As Long, ByVal pageSize As Integer, ByVal startIndex As Integer) As IQueryable(Of PI_ChecklistConfiguration)
        Return GetData() _
               .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = checklistId _
                                  AndAlso a.IsActive = True) _
               .OrderBy(Function(b) b.SortOrder) _
               .Skip(startIndex).Take(pageSize)
    End Function

    Function GetChecklistConfigurations(ByVal checklistId As Long) As IQueryable(Of PI_ChecklistConfiguration)
        Return GetData() _
               .Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = checklistId _
                                  AndAlso a.IsActive = True) _
               .OrderBy(Function(b) b.SortOrder)
    End Function

End Class
