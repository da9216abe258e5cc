' Gathers checklist-execution data for client history calculations. Most lookups use the shared
' DataContext; GetValueForDRP uses a new BrareVio context. The lookups return company history rows
' for an execution detail, EAC reference values for the economic activity of an execution's
' entity, and the service group of an execution's master service type. GetValueForDRP loads an
' execution's answered configurations and computes the maximum scale for each ParentId in one
' grouped query. It then matches those maxima to the answers in memory to build CCValues rows.
Imports System
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Linq.Expressions
Imports CH.Entities

Public Class DLClientHistoryCalculation
    Inherits BaseData

    ''' <summary>
    ''' Returns a deferred query, so it runs only when the caller enumerates it.
    ''' </summary>
    Public Shared Function GetAllChecklistCompanyHistory(ByVal p_ChecklistExecutionDetailsId As Long) As IQueryable(Of PI_CheckListCompanyHistory)
        Return (From a In DataContext.PI_CheckListCompanyHistories Where a.ID_PI_ChecklistExecutionDetails = p_ChecklistExecutionDetailsId)
    End Function

    Public Shared Function GetEACReferenceValuesfromCheckListExecutionId(ByVal p_ChecklistExecutionId As Long) As IQueryable(Of PI_EACReferenceValue)

        Dim l_CheckListExecution = (From a In DataContext.PI_ChecklistExecutions Where a.ID = p_ChecklistExecutionId And a.DormeVelProjectBasic.PI_Entity IsNot Nothing And a.DormeVelProjectBasic.PI_Entity.PI_EconomicActivity IsNot Nothing)

        ' l_EconomicActivityId is Nothing when no execution passes the filters above.
        Dim l_EconomicActivityId As Nullable(Of Long) = (From a In l_CheckListExecution Select a.DormeVelProjectBasic.PI_Entity.PI_EconomicActivity.ID).FirstOrDefault

        Return (From a In DataContext.PI_EACReferenceValues Where a.PI_EconomicActivity.ID = l_EconomicActivityId)

    End Function

    Public Shared Function GetGroupForChecklistExecutionId(ByVal p_ChecklistExecutionId As Long) As String

        Dim l_ServiceType As String
        ' Returns Nothing when no execution has this ID.
        l_ServiceType = (From a In DataContext.PI_ChecklistExecutions Where a.ID = p_ChecklistExecutionId Select a.DormeVelMastserviceType.PI_TblMasterServiceType.PIServiceGroup).FirstOrDefault

        Return l_ServiceType

    End Function

    ''' <summary>
    ''' One row per answer of the execution: its question (ParentId), the scale of the answer
    ''' picked (Value), the highest scale among that question's answers (MaxValue) and whether the
    ''' answer type is a bonus (Type True) or a penalty (Type False).
    ''' </summary>
    Public Shared Function GetValueForDRP(ByVal p_ChecklistExecutionId As Long) As List(Of CCValues)
        Dim dc As New BrareVio
        Dim answers = (From d In dc.PI_ChecklistExecutionDetails
                       Where d.ID_PI_ChecklistExecution = p_ChecklistExecutionId AndAlso d.ID_PI_ChecklistConfiguration IsNot Nothing
                       Select d.PI_ChecklistConfiguration).ToList
        ' Distinct ParentIds limit the grouped maximum query to the questions that were actually
        ' answered.
        Dim parentIds = answers.Select(Function(a) a.ParentId).Distinct.ToList
        Dim maxValues = (From c In dc.PI_ChecklistConfigurations
                         Where parentIds.Contains(c.ParentId) AndAlso c.ScaleID_PI_tblMastScale IsNot Nothing
                         Group c By c.ParentId Into MaxScale = Max(c.PI_TblMastScale.Scale)
                         Select New CCMaxValues With {.ParentId = ParentId, .MaxValue = CType(MaxScale, Long?)}).ToList
        ' For example, an answer with scale 2 whose ParentId's configurations reach scale 5 gives
        ' Value 2 and MaxValue 5. An answer with no scale gets Value Nothing, and a missing type
        ' or a null type flag gives Type False.
        Return (From a In answers
                Select New CCValues With {.ParentId = a.ParentId,
                                          .Value = If(a.PI_TblMastScale Is Nothing, Nothing, CType(a.PI_TblMastScale.Scale, Long?)),
                                          .MaxValue = maxValues.Where(Function(m) m.ParentId.Equals(a.ParentId)).Select(Function(m) m.MaxValue).FirstOrDefault,
                                          .Type = (a.PI_TblMastType IsNot Nothing AndAlso a.PI_TblMastType.Type.GetValueOrDefault(False))}).ToList
    End Function

End Class
