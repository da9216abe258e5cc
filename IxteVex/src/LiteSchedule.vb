' Reads a project's schedule entries together with their checklist executions and returns them as
' flat LiteSchedule records marked for data-contract serialization. GetSchedule builds one query
' on a BrareVio context and narrows it with whichever optional filters are set. It then
' materializes the rows into records. A second in-memory pass adds, for each object, how many
' distinct checklist ids appear in that same result.
Imports BralaVex

Imports WELMERIA.Notifications
Imports PI.Utilities
Imports PI.TranslationLayer
Imports Ionic.Zip
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports taskmanager
Imports System.Linq.Dynamic.Core
<DataContract()> _
Public Class LiteSchedule
    Inherits BaseBusiness
    ''' <summary>
    ''' Integer properties start at Integer.MaxValue, so a value GetSchedule never assigns stays
    ''' apart from a real id or a count of zero.
    ''' </summary>
    <DataMember()> Public Property dbAgendamentorId As Integer = Integer.MaxValue
    <DataMember()> Public Property dbProjectServiceId As Integer? = Integer.MaxValue
    <DataMember()> Public Property dbReferenceNumber As String


    <DataMember()> Public Property dbEndDate As Date?
    <DataMember()> Public Property dbExecutionCount As Integer = Integer.MaxValue

    <DataMember()> Public Property dbCheckListId As Integer = Integer.MaxValue
    <DataMember()> Public Property dbObjectId As Integer = Integer.MaxValue
    <DataMember()> Public Property dbObjectName As String

    ''' <summary>
    ''' Set only by the second pass in GetSchedule; records from the first projection still hold
    ''' Integer.MaxValue here.
    ''' </summary>
    <DataMember()> Public Property dbCheckListCount As Integer = Integer.MaxValue


    Public Shared Function GetSchedule(ByVal p_projectid As Integer, ByVal p_projectobjectid As Integer, ByVal p_ChecklistId As Long, ByVal p_AgendamentorId As Integer, ByVal ReferenceNumber As String) As List(Of LiteSchedule)
        Using ch As New BrareVio
            Dim results As New List(Of LiteSchedule)

            ' Group Join followed by DefaultIfEmpty acts as a left outer join, and all three keys
            ' must match. A schedule row with no execution yields one row with chkexe empty, while
            ' a row with three executions yields three rows that each carry the whole group in
            ' Chkexejoin.
            Dim Query = (From a In ch.DormeVelAgendamentors Where a.ProjectId = p_projectid Group Join ChkExe In ch.PI_ChecklistExecutions On _
                         CType(a.AgendamentorId, Integer?) Equals ChkExe.AgendamentorId_DormeVelAgendamentor And _
                         a.ProjectId Equals CType(ChkExe.ProjectID_DormeVelProjectBasics, Integer?) And _
                         a.ProjectServiceId Equals CType(ChkExe.ProjectServiceID_DormeVelProjectServices, Integer?) _
                         Into Chkexejoin = Group From chkexe In Chkexejoin.DefaultIfEmpty _
                         Order By a.ScheduleDate, a.ReferenceNumber)

            ' Each filter is applied only when its argument is positive or non-empty, so 0 or a
            ' negative value leaves that column unfiltered.
            If p_projectobjectid > 0 Then
                Query = Query.Where(Function(a) a.a.ProjectObjectId = p_projectobjectid)
            End If

            If p_ChecklistId > 0 Then
                ' ServiceTypeId is widened with CLng because the parameter is a Long.
                Query = Query.Where(Function(a) CLng(a.a.DormeVelProjectService.DormeVelMastserviceType.ServiceTypeId) = p_ChecklistId)
            End If

            If p_AgendamentorId > 0 Then
                Query = Query.Where(Function(a) a.a.AgendamentorId = p_AgendamentorId)
            End If

            If Not String.IsNullOrEmpty(ReferenceNumber) Then
                ' This is a substring match, not equality: "A1" also matches "XA12".
                Query = Query.Where(Function(a) a.a.ReferenceNumber.Contains(ReferenceNumber))
            End If

            ' dbExecutionCount is the size of the join group, so every flattened row of one
            ' schedule entry repeats the same count. dbEndDate comes from that row's own execution
            ' and is empty when none matched.
            results = (From result In Query Select New LiteSchedule With {.dbAgendamentorId = result.a.AgendamentorId,
                                                                          .dbReferenceNumber = result.a.ReferenceNumber,
                                                                          .dbProjectServiceId = result.a.ProjectServiceId,
                                                                          .dbEndDate = result.chkexe.EndDate,
                                                                          .dbExecutionCount = result.Chkexejoin.Count,
                                                                          .dbCheckListId = result.a.DormeVelProjectService.DormeVelMastserviceType.ServiceTypeId,
                                                                          .dbObjectId = result.a.ProjectObjectId,
                                                                          .dbObjectName = result.a.DormeVelProjectObject.ObjectName}).ToList()

            ' Rebuilds each record to fill dbCheckListCount with the number of distinct
            ' dbCheckListId values among all results that share its dbObjectId. For example, rows
            ' for object 5 with checklist ids 3, 3 and 7 each get 2. Because it counts the
            ' filtered list, a positive p_ChecklistId makes this 1. The inner Where scans the
            ' whole list for each record.
            results = results.Select(Function(res) New LiteSchedule With {.dbAgendamentorId = res.dbAgendamentorId,
                                                                         .dbReferenceNumber = res.dbReferenceNumber,
                                                                         .dbProjectServiceId = res.dbProjectServiceId,
                                                                         .dbEndDate = res.dbEndDate,
                                                                         .dbExecutionCount = res.dbExecutionCount,
                                                                         .dbCheckListId = res.dbCheckListId,
                                                                         .dbObjectId = res.dbObjectId,
                                                                         .dbCheckListCount = results.Where(Function(a) a.dbObjectId = res.dbObjectId).GroupBy(Function(a) a.dbCheckListId).Count(),
                                                                         .dbObjectName = res.dbObjectName}).ToList()

            ' An empty list comes back when nothing matches; ToList has already run both passes
            ' before the Using block disposes the context.
            Return results

        End Using
    End Function
End Class
