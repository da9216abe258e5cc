Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' One activity of a project's process (BPM) as executed: who, its status and comments, in its order
    ''' (SaveUserActivity; the activities of GetActivitiesResult and the layout lists).
    ''' </summary>
    <DataContract()>
    Public Class BPMActivitiesExecution
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property ActivityId As Long
        <DataMember()> Public Property ActivityName As String
        <DataMember()> Public Property ParentId As Long?
        <DataMember()> Public Property ScheduleId As Integer?
        <DataMember()> Public Property ChecklistId As Integer?
        <DataMember()> Public Property EntityId As Long?
        <DataMember()> Public Property UserId As Integer
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property Comments As String
        <DataMember()> Public Property StartDate As Date?
        <DataMember()> Public Property EndDate As Date?
        <DataMember()> Public Property SortOrder As Long
    End Class

    ''' <summary>A process definition with its activities (GetActivities, GetBPMDefinitionByID; a row of dbo.PI_BPMDefinition).</summary>
    <DataContract()>
    Public Class GetActivitiesResult
        <DataMember()> Public Property BPMDefinitionId As Long
        <DataMember()> Public Property BPMName As String
        <DataMember()> Public Property BPMDescription As String
        <DataMember()> Public Property ParallelExecution As Boolean?
        <DataMember()> Public Property ProjectId As Integer?
        <DataMember()> Public Property Activities As List(Of BPMActivitiesExecution)
    End Class

    ''' <summary>The inspections to schedule for a project's activity (SaveInspections).</summary>
    <DataContract()>
    Public Class BPMScheduleDetails
        <DataMember()> Public Property ClientId As Integer
        <DataMember()> Public Property UserId As Integer
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property ActivityId As Long
        <DataMember()> Public Property EntityId As Long
        <DataMember()> Public Property ChecklistId As Integer
        <DataMember()> Public Property TechnicoId As Integer?
        <DataMember()> Public Property ScheduleDate As Date?
        <DataMember()> Public Property StartTime As Date?
        <DataMember()> Public Property EndTime As Date?
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property ObjectIds As List(Of Long)
    End Class

    ''' <summary>The schedules and activities accepted at once in a review (AcceptAllActivities).</summary>
    <DataContract()>
    Public Class ReviewList
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property ScheduleIds As List(Of Integer)
        <DataMember()> Public Property ActivityExecutionIds As List(Of Long)
        <DataMember()> Public Property Observation As String
    End Class

    ''' <summary>One schedule picked for a bulk approval (AcceptRejectBulkApproval).</summary>
    <DataContract()>
    Public Class BPMscheduleIDs
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property ScheduleId As Integer
        <DataMember()> Public Property ActivityExecutionId As Long
    End Class

    ''' <summary>One comment written on a project's activities.</summary>
    <DataContract()>
    Public Class BPMcomment
        <DataMember()> Public Property ActivityExecutionId As Long
        <DataMember()> Public Property ActivityName As String
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property Comment As String
        <DataMember()> Public Property UserName As String
        <DataMember()> Public Property CommentDate As Date?
    End Class

    ''' <summary>The comments of a project's workflow activities (GetWorkflowActivityComments).</summary>
    <DataContract()>
    Public Class BPMcommentslist
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property Comments As List(Of BPMcomment)
    End Class

    ''' <summary>One change of an answer in a checklist execution (a row of dbo.PI_ChecklistExecutionDetails_Log): GetExecutionDetailsHistory.</summary>
    <DataContract()>
    Public Class ExecutionDetailsLog
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ProjectId As Integer
        <DataMember()> Public Property ObjectId As Long
        <DataMember()> Public Property ChecklistExecutionId As Long
        <DataMember()> Public Property ChecklistExecutionDetailsId As Long
        <DataMember()> Public Property QuestionId As Long
        <DataMember()> Public Property Question As String
        <DataMember()> Public Property AnswerId As Long
        <DataMember()> Public Property Answer As String
        <DataMember()> Public Property Observations As String
        <DataMember()> Public Property ActionType As String
        <DataMember()> Public Property Disagree As Boolean?
        <DataMember()> Public Property ImageName As String
        <DataMember()> Public Property CreatorUserId As Integer?
        <DataMember()> Public Property CreatorUserName As String
        <DataMember()> Public Property CreationDate As Date?
    End Class

    ''' <summary>A project's layout (plan) with its activities and the users who may do them (GetLayoutActivityUserDetails, GetLayoutCloneActivityUserDetails).</summary>
    <DataContract()>
    Public Class LayoutActivitesList
        <DataMember()> Public Property ProjectId As Integer
        <DataMember()> Public Property ActivityId As Integer
        <DataMember()> Public Property BPMExecutionId As Long?
        <DataMember()> Public Property LayoutImage As String
        <DataMember()> Public Property Activities As List(Of BPMActivitiesExecution)
        <DataMember()> Public Property Users As List(Of EntityProductUsers)
    End Class

    ''' <summary>A page of a project's layout activities for an inspection (GetInspectionLayoutActivityDetails).</summary>
    <DataContract()>
    Public Class ProjectLayoutScheduleList
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property LayoutImageUrl As String
        <DataMember()> Public Property Activities As List(Of BPMActivitiesExecution)
        <DataMember()> Public Property RecordCount As Long
    End Class

    ''' <summary>A file attached to a project under a report bookmark (GetAttachmentforBookmark).</summary>
    <DataContract()>
    Public Class LayoutFile
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property BookmarkName As String
        <DataMember()> Public Property FileName As String
        <DataMember()> Public Property FilePath As String
        <DataMember()> Public Property Description As String
    End Class

    ''' <summary>One bill-of-materials line of a checklist answer (a row of dbo.PI_ChecklistExecutionDetailsBOM).</summary>
    <DataContract()>
    Public Class ChecklistExecutionDetailsBOM
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ID_PI_CheckListExecutionDetails As Long?
        <DataMember()> Public Property ID_PI_BPMActivitiesExecutionBOM As Long?
        <DataMember()> Public Property UNSPSCCode As String
        <DataMember()> Public Property ShortDescription As String
        <DataMember()> Public Property Price As Decimal
        <DataMember()> Public Property ComponentDescription As String
        <DataMember()> Public Property Section As String
        <DataMember()> Public Property Length As String
        <DataMember()> Public Property Usage As String
        <DataMember()> Public Property BookingQty As Decimal
        <DataMember()> Public Property CreatedUserId As Long?
        <DataMember()> Public Property CreationDate As Date?
    End Class

End Namespace
