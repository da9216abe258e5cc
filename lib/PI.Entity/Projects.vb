Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' A project (a row of dbo.DormeVelProjectBasics): GetProjectbyId, SaveProject, GetBulkProjectbyIds,
    ''' SaveQuickSchedule, and an audit's header for GetAuditScheduleDetails.
    ''' </summary>
    <DataContract()>
    Public Class ProjectBasics
        ''' <summary>
        ''' ProjectId is an Integer here, while CancelProjectDetails, InspectionDetails and
        ''' PI_ProjectPublishStatusLog hold a project id as Long; converting a Long above
        ''' 2,147,483,647 into this field with CInt throws OverflowException.
        ''' </summary>
        <DataMember()> Public Property ProjectId As Integer
        <DataMember()> Public Property ProjectCode As String
        <DataMember()> Public Property ProjectName As String
        <DataMember()> Public Property ProjectShortName As String
        ''' <summary>
        ''' ClientId, EntityId and ProductId are nullable, so a project sent without them keeps
        ''' Nothing rather than 0.
        ''' </summary>
        <DataMember()> Public Property ClientId As Integer?
        <DataMember()> Public Property EntityId As Long?
        <DataMember()> Public Property ProductId As Integer?
        <DataMember()> Public Property StartDate As Date?
        <DataMember()> Public Property EndDate As Date?
        <DataMember()> Public Property RequestDate As Date?
        <DataMember()> Public Property StatusId As Integer?
        ''' <summary>
        ''' Cancelled is Boolean?, giving nil, False and True; a VB test such as If p.Cancelled Then
        ''' treats nil as not cancelled.
        ''' </summary>
        <DataMember()> Public Property Cancelled As Boolean?
        <DataMember()> Public Property CancelledReason As String
        <DataMember()> Public Property Address As String
        ''' <summary>
        ''' Localidade and CodigoPostal are used as they stand; with no Name on DataMember these
        ''' spellings are the wire names.
        ''' </summary>
        <DataMember()> Public Property Localidade As String
        <DataMember()> Public Property CodigoPostal As String
        ''' <summary>
        ''' Lattitude and Longitude are strings, so no numeric parsing or range check happens when a
        ''' project is deserialized.
        ''' </summary>
        <DataMember()> Public Property Lattitude As String
        <DataMember()> Public Property Longitude As String
        <DataMember()> Public Property ProjectObservations As String
        <DataMember()> Public Property Result As String
        <DataMember()> Public Property ResultDisplayText As String
        ''' <summary>
        ''' BPMDefinitionId is Long?, so a project without a process definition carries nil;
        ''' GetActivitiesResult.BPMDefinitionId is a plain Long of the same width.
        ''' </summary>
        <DataMember()> Public Property BPMDefinitionId As Long?
        ''' <summary>
        ''' TypeofAudit is an optional Integer code while ScopeofAudit is free text.
        ''' </summary>
        <DataMember()> Public Property TypeofAudit As Integer?
        <DataMember()> Public Property ScopeofAudit As String
        <DataMember()> Public Property ApproverStatus As String
    End Class

    ''' <summary>An object of a project (a row of dbo.DormeVelProjectObjects): SaveProjectObject, SaveMultipleProjectObject.</summary>
    <DataContract()>
    Public Class ProjectObjects
        ''' <summary>
        ''' ProjectObjectId and ProjectId are Integers but EstablishmentID is Long?, so the linked
        ''' establishment id may lie beyond the Integer range that bounds this row's own ids.
        ''' </summary>
        <DataMember()> Public Property ProjectObjectId As Integer
        <DataMember()> Public Property ProjectId As Integer
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property ObjectName As String
        <DataMember()> Public Property EstablishmentID As Long?
        ''' <summary>
        ''' ParentId is Integer?, narrower than Establishment.ParentId, which is Long?.
        ''' </summary>
        <DataMember()> Public Property ParentId As Integer?
        <DataMember()> Public Property Address As String
        <DataMember()> Public Property CodigoPostal As String
        <DataMember()> Public Property Localidade As String
        <DataMember()> Public Property Lattitude As String
        <DataMember()> Public Property Longitude As String
        <DataMember()> Public Property EmailId As String
        <DataMember()> Public Property Phone As String
        <DataMember()> Public Property StartDate As Date?
        <DataMember()> Public Property EndDate As Date?
        <DataMember()> Public Property StatusId As Integer?
        <DataMember()> Public Property RequestTypeId As Long?
        <DataMember()> Public Property ServiceNo As String
        ''' <summary>
        ''' Price is Decimal?, which holds base-10 amounts such as 12.35 exactly, with nil for no
        ''' price rather than 0.
        ''' </summary>
        <DataMember()> Public Property Price As Decimal?
        <DataMember()> Public Property CreatedUserId As Integer?
    End Class

    ''' <summary>A product (service) ordered for a project object (a row of dbo.DormeVelProjectServices): SaveProjectService.</summary>
    <DataContract()>
    Public Class ProjectServices
        ''' <summary>
        ''' All three ids are non-nullable Integers; a message that omits one gives 0 for it.
        ''' </summary>
        <DataMember()> Public Property ProjectServiceId As Integer
        <DataMember()> Public Property ProjectObjectId As Integer
        <DataMember()> Public Property ServiceId As Integer
        ''' <summary>
        ''' IsRelatorio and PracticeSchedule are plain Booleans that read False when absent, whereas
        ''' Carga and StatusId are nullable and read Nothing.
        ''' </summary>
        <DataMember()> Public Property IsRelatorio As Boolean
        <DataMember()> Public Property Carga As Decimal?
        <DataMember()> Public Property StatusId As Integer?
        <DataMember()> Public Property PracticeSchedule As Boolean
        <DataMember()> Public Property CreatedUserId As Integer?
    End Class

    ''' <summary>A document attached to a project, project object or object (a row of dbo.DormeVelProjectDocuments).</summary>
    <DataContract()>
    Public Class ProjectDocuments
        <DataMember()> Public Property ProjectDocumentId As Integer
        ''' <summary>
        ''' ProjectId, ProjectObjectId and EstablishmentId are each nullable, so the type lets a
        ''' document row carry any mix of the three links.
        ''' </summary>
        <DataMember()> Public Property ProjectId As Integer?
        <DataMember()> Public Property ProjectObjectId As Integer?
        <DataMember()> Public Property EstablishmentId As Long?
        <DataMember()> Public Property DocumentName As String
        <DataMember()> Public Property DocumentPath As String
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property BookmarkName As String
        <DataMember()> Public Property UsedforReport As Boolean?
        <DataMember()> Public Property DocumentTypeId As Long?
        ''' <summary>
        ''' ValidityDate and AlertDate are both Date?, and the class places no order between them.
        ''' </summary>
        <DataMember()> Public Property ValidityDate As Date?
        <DataMember()> Public Property AlertDate As Date?
        <DataMember()> Public Property AlertEmailTo As String
        <DataMember()> Public Property AlertEmailCc As String
        <DataMember()> Public Property IsInvoiceDocument As Boolean?
        ''' <summary>
        ''' CreatorUserId and CreationDate are nullable here, unlike PI_ProjectPublishStatusLog
        ''' where the creator id and date are non-nullable.
        ''' </summary>
        <DataMember()> Public Property CreatorUserId As Integer?
        <DataMember()> Public Property CreationDate As Date?
    End Class

    ''' <summary>A cancelled schedule of a project and why (GetCancelProjectDetailsbyId, GetCancelInspectionDetails).</summary>
    <DataContract()>
    Public Class CancelProjectDetails
        ''' <summary>
        ''' ProjectId is Long here, wider than ProjectBasics.ProjectId, so any ProjectBasics id
        ''' copies in without loss.
        ''' </summary>
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property ScheduleId As Integer
        <DataMember()> Public Property ScheduleCode As String
        <DataMember()> Public Property StatusId As Integer?
        ''' <summary>
        ''' StatusId carries the numeric status and Status its text, so both travel together in one
        ''' row.
        ''' </summary>
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property CancelledReason As String
        <DataMember()> Public Property CancelledBy As String
        <DataMember()> Public Property CancelledDate As Date?
    End Class

    ''' <summary>A schedule (inspection visit; a row of dbo.DormeVelAgendamentor): GetSchedulebyId, SaveSchedule.</summary>
    <DataContract()>
    Public Class Schedule
        ''' <summary>
        ''' AgendamentorId and ParentAgendamentorId are both Integer, so a schedule and the schedule
        ''' it points to share one id range.
        ''' </summary>
        <DataMember()> Public Property AgendamentorId As Integer
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property ReferenceNumber As String
        <DataMember()> Public Property CustomerReferenceNumber As String
        <DataMember()> Public Property ProjectId As Integer?
        ''' <summary>
        ''' ProjectObjectId is a non-nullable Integer while ProjectId is optional; a schedule sent
        ''' without ProjectObjectId arrives with 0.
        ''' </summary>
        <DataMember()> Public Property ProjectObjectId As Integer
        <DataMember()> Public Property ProjectServiceId As Integer?
        <DataMember()> Public Property ChecklistId As Integer?
        <DataMember()> Public Property TechnicoId As Integer?
        <DataMember()> Public Property ScheduleDate As Date?
        <DataMember()> Public Property StartTime As Date?
        <DataMember()> Public Property EndTime As Date?
        ''' <summary>
        ''' AgendamentorStatusId is a plain Integer, 0 when absent, whereas StatusId below is
        ''' Integer? and can be nil.
        ''' </summary>
        <DataMember()> Public Property AgendamentorStatusId As Integer
        <DataMember()> Public Property StatusId As Integer?
        <DataMember()> Public Property RequestTypeId As Long?
        <DataMember()> Public Property InspectionType As String
        <DataMember()> Public Property ParentAgendamentorId As Integer?
        <DataMember()> Public Property Description As String
        ''' <summary>
        ''' Price and VATPercent are Decimal?, so values such as 100 and 23 stay exact in base 10
        ''' and a missing one is nil, not 0.
        ''' </summary>
        <DataMember()> Public Property Price As Decimal?
        <DataMember()> Public Property VATPercent As Decimal?
        ''' <summary>
        ''' Longitude_X and Lattitude_Y are strings whose names, underscores and spelling included,
        ''' are the wire names.
        ''' </summary>
        <DataMember()> Public Property Longitude_X As String
        <DataMember()> Public Property Lattitude_Y As String
        <DataMember()> Public Property PinColorCode As String
        ''' <summary>
        ''' IsHoldInspection is Boolean?, so nil, False and True are distinct; in a VB If, nil tests
        ''' as False.
        ''' </summary>
        <DataMember()> Public Property IsHoldInspection As Boolean?
    End Class

    ''' <summary>
    ''' A schedule repeated ahead (GetAdvanceScheduleData, CreateAdvanceSchedule): from ScheduleId, one more
    ''' schedule every RecurrenceInterval units of RecurrenceType (D, W or M) between StartDate and EndDate, at
    ''' most NumberOfOccurrences.
    ''' </summary>
    <DataContract()>
    Public Class AdvanceSchedule
        ''' <summary>
        ''' ScheduleId is a Long here though Schedule.AgendamentorId is an Integer, so every
        ''' schedule id widens into it without loss.
        ''' </summary>
        <DataMember()> Public Property ScheduleId As Long
        <DataMember()> Public Property TechnicoId As Integer?
        <DataMember()> Public Property StartDate As Date?
        <DataMember()> Public Property EndDate As Date?
        <DataMember()> Public Property StartTime As Date?
        <DataMember()> Public Property EndTime As Date?
        <DataMember()> Public Property RecurrenceType As String
        ''' <summary>
        ''' RecurrenceType is plain text and RecurrenceInterval a non-nullable Integer, so a message
        ''' that omits the interval carries 0.
        ''' </summary>
        <DataMember()> Public Property RecurrenceInterval As Integer
        ''' <summary>
        ''' NumberOfOccurrences is Integer?, so nil means no count was given and is distinct from a
        ''' count of 0.
        ''' </summary>
        <DataMember()> Public Property NumberOfOccurrences As Integer?
    End Class

    ''' <summary>
    ''' An inspection set up in one go (SaveInspectionDetailsV3): entity, object, contact, project and schedule,
    ''' answered with the ids and codes they were saved under.
    ''' </summary>
    <DataContract()>
    Public Class InspectionDetails
        ''' <summary>
        ''' EntityId, ObjectId, ProjectId, ProjectObjectId and ScheduleId are non-nullable Longs, so
        ''' a request that leaves any of them out carries 0 in it.
        ''' </summary>
        <DataMember()> Public Property EntityId As Long
        <DataMember()> Public Property EntityCode As String
        <DataMember()> Public Property EntityName As String
        <DataMember()> Public Property EntityNIF As String
        ''' <summary>
        ''' EntityTypeId is a plain Long, 0 when not sent.
        ''' </summary>
        <DataMember()> Public Property EntityTypeId As Long
        <DataMember()> Public Property ObjectId As Long
        <DataMember()> Public Property ObjectName As String
        <DataMember()> Public Property ObjectAddress As String
        <DataMember()> Public Property ObjectPostalCode As String
        <DataMember()> Public Property ObjectLocation As String
        <DataMember()> Public Property ContactName As String
        <DataMember()> Public Property ContactTelephone As String
        <DataMember()> Public Property ContactEmail As String
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property ProjectCode As String
        <DataMember()> Public Property ProductId As Integer
        ''' <summary>
        ''' ProductId and ChecklistId are non-nullable Integers, while TechnicoId and RequestTypeId
        ''' further down are nullable.
        ''' </summary>
        <DataMember()> Public Property ChecklistId As Integer
        <DataMember()> Public Property ProjectObjectId As Long
        ''' <summary>
        ''' ScheduleId is a Long here although Schedule.AgendamentorId is an Integer.
        ''' </summary>
        <DataMember()> Public Property ScheduleId As Long
        <DataMember()> Public Property ScheduleCode As String
        <DataMember()> Public Property ScheduleDate As Date?
        <DataMember()> Public Property StartTime As Date?
        <DataMember()> Public Property EndTime As Date?
        <DataMember()> Public Property TechnicoId As Integer?
        <DataMember()> Public Property RequestTypeId As Long?
        ''' <summary>
        ''' SaveType is a plain Integer code that reads 0 when absent; MessageKey is free text.
        ''' </summary>
        <DataMember()> Public Property SaveType As Integer
        <DataMember()> Public Property MessageKey As String
    End Class

    ''' <summary>A checklist offered for an object or project (GetAllCustomChecklist, GetProjectObjectsChecklists).</summary>
    <DataContract()>
    Public Class Checklist
        ''' <summary>
        ''' ID is an Integer but ParentId is a Long?, so a parent id may exceed 2,147,483,647 while
        ''' a checklist id cannot.
        ''' </summary>
        <DataMember()> Public Property ID As Integer
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property ProductId As Integer?
        <DataMember()> Public Property ParentId As Long?
        ''' <summary>
        ''' IsTemplate and IsExecuted are non-nullable Booleans, so either reads False when a
        ''' message leaves it out.
        ''' </summary>
        <DataMember()> Public Property IsTemplate As Boolean
        <DataMember()> Public Property ObjectId As Long?
        <DataMember()> Public Property ProjectObjectId As Integer?
        <DataMember()> Public Property IsExecuted As Boolean
    End Class

    ''' <summary>A document of the document library (a row of dbo.PI_Documents): GetDocumentDetails, GetAllDocumentsList.</summary>
    <DataContract()>
    Public Class Documents
        ''' <summary>
        ''' ID is a Guid rather than a number, unlike the other ids in this file, so documents are
        ''' matched by a 128-bit value.
        ''' </summary>
        <DataMember()> Public Property ID As Guid
        <DataMember()> Public Property Name As String
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property FileName As String
        <DataMember()> Public Property FilePath As String
        ''' <summary>
        ''' PublicAccess is Boolean?, so nil is distinct from False.
        ''' </summary>
        <DataMember()> Public Property PublicAccess As Boolean?
        <DataMember()> Public Property ProductId As Integer?
        <DataMember()> Public Property ProductDescription As String
        <DataMember()> Public Property CreationDate As Date?
    End Class

    ''' <summary>A page of library documents for the products a user works on (V1 GetDocumentDetails).</summary>
    <DataContract()>
    Public Class Documentlist
        <DataMember()> Public Property Documents As List(Of Documents)
        ''' <summary>
        ''' RecordCount is held apart from Documents, so its value need not equal Documents.Count.
        ''' </summary>
        <DataMember()> Public Property RecordCount As Long
    End Class

    ''' <summary>One change of a project's report publish status with its comment (UpdateProjectPublishStatus; GetProjectPublishComments).</summary>
    <DataContract()>
    Public Class PI_ProjectPublishStatusLog
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ProjectId As Long
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property Comments As String
        <DataMember()> Public Property CreatedUserId As Integer
        <DataMember()> Public Property CreatedUserName As String
        ''' <summary>
        ''' CreationDate is a non-nullable Date, so an entry sent without one holds Date.MinValue, 1
        ''' January 0001, rather than nil.
        ''' </summary>
        <DataMember()> Public Property CreationDate As Date
    End Class

End Namespace
