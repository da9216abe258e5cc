Imports System.Runtime.Serialization

Namespace TaskManager

    ''' <summary>
    ''' A task raised on a checklist answer, as the TaskManager service and a checklist execution
    ''' detail carry it: the fields of a row of dbo.TM_Task.
    ''' </summary>
    <DataContract()>
    Public Class Task
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property TaskTitle As String
        <DataMember()> Public Property ID_TM_Status As Long?
        <DataMember()> Public Property InspectionResult As String
        <DataMember()> Public Property ID_PI_ChecklistExecutionDetails As Long?
        <DataMember()> Public Property DueDate As Date?
        <DataMember()> Public Property ID_User_Internal_Owner As Long?
        <DataMember()> Public Property ID_User_External_Owner As Long?
        <DataMember()> Public Property CreateUserId As Long?
        <DataMember()> Public Property CreationDate As Date?
        <DataMember()> Public Property ModifiedUserId As Long?
        <DataMember()> Public Property ModifiedDate As Date?
        <DataMember()> Public Property Priority As String
        <DataMember()> Public Property Severity As String
        <DataMember()> Public Property isShowContactUsers As Boolean?
        <DataMember()> Public Property StatusType As String
    End Class

    ''' <summary>One entry (comment or image) of a task: the fields of a row of dbo.TM_TaskDetail.</summary>
    <DataContract()>
    Public Class TaskDetails
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ID_TM_Task As Long?
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property ImageName As String
        <DataMember()> Public Property ImageID As String
        <DataMember()> Public Property CreateUserId_Internal As Long?
        <DataMember()> Public Property CreateUserId_External As Long?
        <DataMember()> Public Property CreationDate As Date?
        <DataMember()> Public Property ModifiedUserId_Internal As Long?
        <DataMember()> Public Property ModifiedUserId_External As Long?
        <DataMember()> Public Property ModifiedDate As Date?
    End Class

    ''' <summary>The header of the tasks of an execution detail (GetTaskManagerHeader): the answer they were raised on and where.</summary>
    <DataContract()>
    Public Class TaskHeader
        <DataMember()> Public Property ID_PI_ChecklistExecutionDetails As Long
        <DataMember()> Public Property ScheduleId As Integer?
        <DataMember()> Public Property ScheduleCode As String
        <DataMember()> Public Property ProjectCode As String
        <DataMember()> Public Property ChecklistName As String
        <DataMember()> Public Property Question As String
        <DataMember()> Public Property Answer As String
        <DataMember()> Public Property Observations As String
        <DataMember()> Public Property TaskCount As Integer
    End Class

    ''' <summary>A task of a project with the schedule and answer it was raised on (GetProjectTaskDetailsById).</summary>
    <DataContract()>
    Public Class ProjectTaskDetails
        <DataMember()> Public Property TaskId As Long
        <DataMember()> Public Property TaskTitle As String
        <DataMember()> Public Property ID_TM_Status As Long?
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property DueDate As Date?
        <DataMember()> Public Property ScheduleId As Integer?
        <DataMember()> Public Property ScheduleCode As String
        <DataMember()> Public Property Question As String
        <DataMember()> Public Property Answer As String
        <DataMember()> Public Property DetailsCount As Integer
    End Class

End Namespace
