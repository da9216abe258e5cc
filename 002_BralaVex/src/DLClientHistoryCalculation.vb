Imports System
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Linq.Expressions
Imports CH.Entities

Public Class DLClientHistoryCalculation
    Inherits BaseData

    ''' <summary>
    ''' Deferred query; it runs against the database only when enumerated.
    ''' </summary>
    Public Shared Function GetAllChecklistCompanyHistory(ByVal p_ChecklistExecutionDetailsId As Long) As IQueryable(Of PI_CheckListCompanyHistory)
        Return (From a In DataContext.PI_CheckListCompanyHistories Where a.ID_PI_ChecklistExecutionDetails = p_ChecklistExecutionDetailsId)
    End Function

    Public Shared Function GetEACReferenceValuesfromCheckListExecutionId(ByVal p_ChecklistExecutionId As Long) As IQueryable(Of PI_EACReferenceValue)

        ' Skips executions whose project has no entity or whose entity has no economic activity.
        Dim l_CheckListExecution = (From a In DataContext.PI_ChecklistExecutions Where a.ID = p_ChecklistExecutionId And a.DormeVelProjectBasic.PI_Entity IsNot Nothing And a.DormeVelProjectBasic.PI_Entity.PI_EconomicActivity IsNot Nothing)

        ' Nothing when no execution passes that filter.
        Dim l_EconomicActivityId As Nullable(Of Long) = (From a In l_CheckListExecution Select a.DormeVelProjectBasic.PI_Entity.PI_EconomicActivity.ID).FirstOrDefault

        Return (From a In DataContext.PI_EACReferenceValues Where a.PI_EconomicActivity.ID = l_EconomicActivityId)

    End Function

    Public Shared Function GetGroupForChecklistExecutionId(ByVal p_ChecklistExecutionId As Long) As String

        Dim l_ServiceType As String
        ' Nothing when no execution has this id.
        l_ServiceType = (From a In DataContext.PI_ChecklistExecutions Where a.ID = p_ChecklistExecutionId Select a.DormeVelMastserviceType.PI_TblMasterServiceType.PIServiceGroup).FirstOrDefault

        Return l_ServiceType

    End Function

End Class
