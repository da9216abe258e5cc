Imports System.Runtime.Serialization

Namespace PI.Entity.Task

    ''' <summary>
    ''' A task as the app reads it (GetTaskInfoByID, GetTaskListByScheduleId): the row of dbo.TM_Task
    ''' (TaskManager.Task) with its status text, where it was raised, its attribute values and its details.
    ''' </summary>
    <DataContract()>
    Public Class Task
        Inherits Global.TaskManager.Task
        <DataMember()> Public Property StatusDescription As String
        <DataMember()> Public Property ScheduleId As Integer?
        <DataMember()> Public Property EntityId As Long?
        <DataMember()> Public Property ObjectId As Long?
        <DataMember()> Public Property AttributeValues As List(Of CustomDictionary)
        <DataMember()> Public Property TaskDetails As List(Of Global.TaskManager.TaskDetails)
    End Class

End Namespace

Namespace PI.Entity

    ''' <summary>A task workflow (the statuses a task type of a product goes through): V1 GetTaskWorkflowDetailsByUserId.</summary>
    <DataContract()>
    Public Class TaskWorkFlow
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property TaskTypeId As Integer?
        <DataMember()> Public Property ProductId As Integer?
        <DataMember()> Public Property IsDefault As Boolean
        <DataMember()> Public Property Details As List(Of TaskWorkflowExecutionDetails)
    End Class

    ''' <summary>One step (status) of a task workflow and whether the user may move a task to it.</summary>
    <DataContract()>
    Public Class TaskWorkflowExecutionDetails
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property WorkflowId As Long
        <DataMember()> Public Property StatusId As Long
        <DataMember()> Public Property StatusDescription As String
        <DataMember()> Public Property NextStatusId As Long?
        <DataMember()> Public Property UserGroupId As Long?
        <DataMember()> Public Property SortOrder As Integer
        <DataMember()> Public Property IsCurrent As Boolean
        <DataMember()> Public Property IsAllowed As Boolean
    End Class

    ''' <summary>The workflow that applies to a task type, product, entity and schedule, with its steps (GetTaskWorflowExecution).</summary>
    <DataContract()>
    Public Class TaskWorkflowExecution
        <DataMember()> Public Property WorkflowId As Long
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property TaskTypeId As Integer
        <DataMember()> Public Property ProductId As Integer
        <DataMember()> Public Property Details As List(Of TaskWorkflowExecutionDetails)
    End Class

    ''' <summary>How one task attribute behaves at one workflow status (GetAttributesStateByStatusId, GetWorkFlowDetailsAttributesStatus).</summary>
    <DataContract()>
    Public Class TaskWorkFlowDetailsAttributesStatus
        <DataMember()> Public Property TaskWorkFlowDetailsId As Long
        <DataMember()> Public Property StatusId As Long
        <DataMember()> Public Property AttributeId As Long
        <DataMember()> Public Property ColumnName As String
        <DataMember()> Public Property IsVisible As Boolean
        <DataMember()> Public Property IsMandatory As Boolean
        <DataMember()> Public Property IsReadOnly As Boolean
    End Class

End Namespace
