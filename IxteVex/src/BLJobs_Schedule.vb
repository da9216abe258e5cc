' Maps stored job schedules to a serializable business object and wraps the data-layer queries for
' listing, paging, filtering, duplicate checks, saving and soft deletion. Every read goes through
' GetData, which projects the data-layer rows and decodes the ScheduleDays bitmask into seven
' weekday flags. SaveSchedule and DeleteSchedule go the other way, encoding the flags back into
' the mask through enuWeekDays before the data layer inserts or updates the row. After a
' successful save, SaveSchedule asks BLJobProcess to reset its schedule cache so later job runs
' see the change.
Imports System.Linq.Dynamic.Core
Imports BralaVex

<Runtime.Serialization.DataContract()> _
Public Class BLJobs_Schedule
    Inherits BaseBusiness
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID As Long
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbScheduleName As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPIServiceTypeId_PI_tblMasterServiceType As Integer? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_County As Long? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCommunicationType As String

    ''' <summary>
    ''' Holds the entity type exactly as assigned; only the getter trims it, so stored padding never
    ''' reaches comparisons such as the ones in GetDuplicationCriteria.
    ''' </summary>
    Private _dbEntityType As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEntityType As String
        Get
            If _dbEntityType IsNot Nothing Then
                Return _dbEntityType.Trim
            End If
            Return _dbEntityType
        End Get
        Set(value As String)
            _dbEntityType = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_MailType As Integer? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbInspectionResult As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbRelatorioTemplateId_DormeVelRelatorioTemplate As Integer? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbScheduleStatrtTime As DateTime? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbScheduleStartDate As DateTime? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbScheduleEndDate As DateTime? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbScheduleDays As Integer? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbMergeByDestination As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatedUserId As Integer? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDate As DateTime? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedUserId As Integer? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate As DateTime? = Nothing

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbSunday As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbMonday As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTuesday As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbWednesday As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbThursday As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFriday As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbSaturday As Boolean

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbActive As Boolean


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_ProductEntity As Long? = Nothing


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbInspectionStartFrom As DateTime? = Nothing

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbNextActionDate As DateTime? = Nothing

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_EmailTemplates As Long? = Nothing

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDurationDays As Integer? = Nothing

    ''' <summary>
    ''' Builds one BLJobs_Schedule per row inside the query, so callers can keep composing it before
    ''' it runs. Each weekday flag is the ScheduleDays mask ANDed with that day's bit, with Nothing
    ''' treated as 0 and any nonzero result becoming True. For example, a mask of 42 (2 + 8 + 32)
    ''' sets dbMonday, dbWednesday and dbFriday and leaves the other four False. The modified user
    ''' and date are not projected, so they stay Nothing on objects built here.
    ''' </summary>
    Private Function GetData(query As IQueryable(Of PI_Jobs_Schedule)) As IQueryable(Of BLJobs_Schedule)
        Return query.[Select](Function(a) New BLJobs_Schedule() With {.dbID = a.ID, .dbScheduleName = a.ScheduleName, .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterServiceType,
        .dbID_PI_County = a.ID_PI_County, .dbCommunicationType = a.CommunicationType, .dbEntityType = a.EntityType, .dbID_PI_MailType = a.ID_PI_MailType, .dbInspectionResult = a.InspectionResult,
        .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate, .dbScheduleStatrtTime = a.ScheduleStatrtTime,
        .dbScheduleStartDate = a.ScheduleStartDate, .dbScheduleEndDate = a.ScheduleEndDate, .dbScheduleDays = a.ScheduleDays, .dbCreatedUserId = a.CreatedUserId, .dbCreatedDate = a.CreatedDate,
         .dbMergeByDestination = a.MergeByDestination, .dbSunday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Sunday, True, False),
        .dbMonday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Monday, True, False),
         .dbTuesday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Tuesday, True, False),
          .dbWednesday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Wednesday, True, False),
           .dbThursday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Thursday, True, False),
            .dbFriday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Friday, True, False),
             .dbSaturday = If(a.ScheduleDays.GetValueOrDefault(0) And enuWeekDays.Saturday, True, False), .dbActive = a.Active,
               .dbID_PI_ProductEntity = a.ID_PI_ProductEntity, .dbInspectionStartFrom = a.InspectionStartFrom,
               .dbNextActionDate = a.NextActionDate, .dbID_PI_EmailTemplates = a.ID_PI_EmailTemplates,
                  .dbDurationDays = a.DurationDays
        }
)
    End Function

    ''' <summary>
    ''' Returns the active schedules that have already started and have not ended, comparing date
    ''' parts only. A schedule starting today is included, and so is one whose end date is today or
    ''' has no end date.
    ''' </summary>
    Public Function GetAllJobs_Schedule() As List(Of BLJobs_Schedule)
        Dim objJobs As New DLJobs_Schedule()
        Return GetData(objJobs.GetAllJobs_Schedule().Where(Function(x) x.ScheduleStartDate.Value.Date <= GetCurrentDateTime(Date.MinValue, 0).Date AndAlso (x.Active = True) AndAlso (x.ScheduleEndDate Is Nothing OrElse x.ScheduleEndDate.Value.Date >= GetCurrentDateTime(Date.MinValue, 0).Date))).ToList
    End Function

    ''' <summary>
    ''' Counts and pages the schedules matched by GetActiveFilterJobs_Schedule, newest created
    ''' first. filterCondition is a System.Linq.Dynamic.Core predicate string, and an empty string
    ''' means no extra filter. The query is rebuilt for the count and again for each page fetch.
    ''' </summary>
    Public Function GetActiveJobs_SchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, startDate As DateTime, endDate As DateTime, startTime As DateTime, communicationType As String) As List(Of BLJobs_Schedule)
        Dim objJobs_Schedules As New List(Of BLJobs_Schedule)
        If filterCondition = String.Empty Then
            recordCount = GetActiveFilterJobs_Schedule(startDate, endDate, startTime, communicationType).Count
            objJobs_Schedules = GetActiveFilterJobs_Schedule(startDate, endDate, startTime, communicationType).Select(Function(fq) fq).OrderByDescending(Function(fq) fq.dbCreatedDate).Skip(pageIndex * pageSize).Take(pageSize).ToList
            ' If the requested page is past the end but matches exist, the method steps back
            ' exactly one page. For example, with 20 records, page size 10 and pageIndex 2,
            ' Skip(20) is empty, so it retries with Skip(10) and returns records 11 to 20.
            ' pageIndex is ByVal, so the caller does not see the adjusted index.
            If objJobs_Schedules.Count = 0 And recordCount > 0 Then
                pageIndex = pageIndex - 1
                objJobs_Schedules = GetActiveFilterJobs_Schedule(startDate, endDate, startTime, communicationType).Select(Function(fq) fq).OrderByDescending(Function(fq) fq.dbCreatedDate).Skip(pageIndex * pageSize).Take(pageSize).ToList
            End If
        Else
            ' The count applies the same dynamic predicate as the page query, so recordCount and
            ' the pages describe the same set.
            recordCount = GetActiveFilterJobs_Schedule(startDate, endDate, startTime, communicationType).Where(filterCondition).Count
            objJobs_Schedules = GetActiveFilterJobs_Schedule(startDate, endDate, startTime, communicationType).Select(Function(fq) fq).OrderByDescending(Function(fq) fq.dbCreatedDate).Where(filterCondition).Skip(pageIndex * pageSize).Take(pageSize).ToList
            If objJobs_Schedules.Count = 0 And recordCount > 0 Then
                pageIndex = pageIndex - 1
                objJobs_Schedules = GetActiveFilterJobs_Schedule(startDate, endDate, startTime, communicationType).Select(Function(fq) fq).OrderByDescending(Function(fq) fq.dbCreatedDate).Where(filterCondition).Skip(pageIndex * pageSize).Take(pageSize).ToList
            End If
        End If
        Return objJobs_Schedules
    End Function

    ''' <summary>
    ''' Composes optional filters on the data layer's active schedules and then projects them
    ''' through GetData. A DateTime argument left at its default value (Nothing) switches its filter
    ''' off.
    ''' </summary>
    Public Function GetActiveFilterJobs_Schedule(startDate As DateTime, endDate As DateTime, startTime As DateTime, communicationType As String) As IQueryable(Of BLJobs_Schedule)

        Dim activeJobs_Schedule = (New DLJobs_Schedule).GetActiveJobs_Schedule


        '' Filtering
        If startDate.Date <> Nothing Then
            ' Requires an exact match with the date part of startDate, not an on-or-after
            ' comparison.
            activeJobs_Schedule = activeJobs_Schedule.Where(Function(qs) qs.ScheduleStartDate = startDate.Date)
        End If
        If endDate.Date <> Nothing Then
            ' Keeps schedules whose end date equals the given date and also open-ended schedules
            ' that have no end date.
            activeJobs_Schedule = activeJobs_Schedule.Where(Function(qs) (qs.ScheduleEndDate = endDate.Date Or qs.ScheduleEndDate Is Nothing))
        End If
        ' The guard tests the date part of startTime, but the filter compares only the hour. A
        ' time-of-day passed on the default date therefore skips this filter, and two times in the
        ' same hour match each other.
        If startTime.Date <> Nothing Then
            activeJobs_Schedule = activeJobs_Schedule.Where(Function(qs) qs.ScheduleStatrtTime.Value.Hour = startTime.Hour)
        End If
        ' "All" leaves the query unfiltered; any other value must equal the stored communication
        ' type exactly.
        If communicationType = "All" Then
            activeJobs_Schedule = activeJobs_Schedule.Select(Function(qs) qs)
        Else
            activeJobs_Schedule = activeJobs_Schedule.Where(Function(qs) qs.CommunicationType = communicationType)
        End If

        Return GetData(activeJobs_Schedule)

    End Function

    ''' <summary>
    ''' Returns a composable query over the data layer's active schedules, which most of the lookups
    ''' below build on.
    ''' </summary>
    Public Function GetActiveJobs_Schedule() As IQueryable(Of BLJobs_Schedule)
        Dim objJobs As New DLJobs_Schedule()
        Return GetData(objJobs.GetActiveJobs_Schedule())
    End Function

    Public Function GetSchedule_Duplication(scheduleName As String) As Integer
        ' Counts active schedules whose name equals scheduleName regardless of case; a result
        ' above 0 means the name is already taken.
        Return GetActiveJobs_Schedule.Where(Function(a) a.dbScheduleName.ToLower = scheduleName.ToLower).Count
    End Function

    ''' <summary>
    ''' Loads every active schedule into memory, then keeps the names that contain scheduleName
    ''' regardless of case and returns one page of them. It applies no ordering and does not step
    ''' back from an empty page, unlike GetActiveJobs_SchedulePagingData.
    ''' </summary>
    Public Function GetFilterSchedule(scheduleName As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLJobs_Schedule)
        Dim objJobs_Schedules As New List(Of BLJobs_Schedule)
        objJobs_Schedules = GetActiveJobs_Schedule().ToList
        recordCount = objJobs_Schedules.Where(Function(a) a.dbScheduleName.ToLower.Contains(scheduleName.ToLower)).ToList.Count
        objJobs_Schedules = objJobs_Schedules.Where(Function(a) a.dbScheduleName.ToLower.Contains(scheduleName.ToLower)).[Select](Function(a) a).Skip(pageIndex * pageSize).Take(pageSize).ToList
        Return objJobs_Schedules
    End Function

    ''' <summary>
    ''' Looks for an active schedule that would clash with the given one on communication type,
    ''' trimmed entity type, merge setting, start date, service type, report template and mail type.
    ''' It returns the first clash, or Nothing when there is none.
    ''' </summary>
    Public Function GetDuplicationCriteria(scheduleDuplication As BLJobs_Schedule) As BLJobs_Schedule
        Dim schedule As New List(Of BLJobs_Schedule)
        ' An ID of 0 (Nothing for Long) marks a new schedule, so every active schedule is a
        ' candidate.
        If scheduleDuplication.dbID = Nothing Then
            schedule = GetActiveJobs_Schedule.Where(Function(a) a.dbCommunicationType = scheduleDuplication.dbCommunicationType And
                                                        a.dbEntityType.Trim = scheduleDuplication.dbEntityType.Trim And
                                                        a.dbMergeByDestination = scheduleDuplication.dbMergeByDestination And
                                                        a.dbScheduleStartDate.Value.Date = scheduleDuplication.dbScheduleStartDate.Value.Date And
                                                        a.dbPIServiceTypeId_PI_tblMasterServiceType = scheduleDuplication.dbPIServiceTypeId_PI_tblMasterServiceType And
                                                        a.dbRelatorioTemplateId_DormeVelRelatorioTemplate = scheduleDuplication.dbRelatorioTemplateId_DormeVelRelatorioTemplate And
                                                        a.dbID_PI_MailType = scheduleDuplication.dbID_PI_MailType
                                                     ).[Select](Function(a) a).ToList
        Else

            ' For an existing schedule, its own row is excluded so that re-saving it unchanged
            ' does not report itself as a duplicate.
            schedule = GetActiveJobs_Schedule.Where(Function(a) a.dbID <> scheduleDuplication.dbID And
                                                         a.dbCommunicationType = scheduleDuplication.dbCommunicationType And
                                                        a.dbEntityType.Trim = scheduleDuplication.dbEntityType.Trim And
                                                        a.dbMergeByDestination = scheduleDuplication.dbMergeByDestination And
                                                        a.dbScheduleStartDate.Value.Date = scheduleDuplication.dbScheduleStartDate.Value.Date And
                                                       a.dbPIServiceTypeId_PI_tblMasterServiceType = scheduleDuplication.dbPIServiceTypeId_PI_tblMasterServiceType And
                                                        a.dbRelatorioTemplateId_DormeVelRelatorioTemplate = scheduleDuplication.dbRelatorioTemplateId_DormeVelRelatorioTemplate And
                                                        a.dbID_PI_MailType = scheduleDuplication.dbID_PI_MailType
                                                    ).[Select](Function(a) a).ToList
        End If

        ' The county narrows the match only when one is set. A county of 0 or Nothing makes this
        ' condition false, so matches from any county remain.
        If scheduleDuplication.dbID_PI_County <> 0 Then
            schedule = schedule.Where(Function(a) a.dbID_PI_County = scheduleDuplication.dbID_PI_County).[Select](Function(a) a).ToList
        End If
        Return schedule.FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns the active schedule with this ID, or Nothing if it is missing or inactive.
    ''' </summary>
    Public Function GetModifyScheduleDetails(scheduleId As Long) As BLJobs_Schedule
        Return GetActiveJobs_Schedule.Where(Function(a) a.dbID = scheduleId).Select(Function(a) a).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Each day is a distinct power of two, so any set of days sums to a unique mask from 0 to 127
    ''' that GetData decodes by bitwise AND.
    ''' </summary>
    Public Enum enuWeekDays
        Sunday = 1
        Monday = 2
        Tuesday = 4
        Wednesday = 8
        Thursday = 16
        Friday = 32
        Saturday = 64
    End Enum

    Enum enuCommunicationType
        Email = 1
        Print = 2
    End Enum
    '******************************Save Entity(Schedule)*******************************************
    Public Function SaveSchedule(entity As BLJobs_Schedule, ByRef messageKey As String, Optional ByVal isResetNextActionDate As Boolean = True) As Long
        Dim db As New DLJobs_Schedule
        Dim dbEntity As New PI_Jobs_Schedule

        dbEntity.PIServiceTypeId_PI_tblMasterServiceType = entity.dbPIServiceTypeId_PI_tblMasterServiceType
        dbEntity.ScheduleName = entity.dbScheduleName
        dbEntity.ScheduleStartDate = entity.dbScheduleStartDate
        dbEntity.ScheduleEndDate = entity.dbScheduleEndDate
        ' The mask starts from the entity's own dbScheduleDays, and each checked weekday then adds
        ' its bit. For example, 0 plus Monday and Friday gives 2 + 32 = 34.
        dbEntity.ScheduleDays = entity.dbScheduleDays
        If entity.dbMonday Then
            dbEntity.ScheduleDays += enuWeekDays.Monday
        End If
        If entity.dbTuesday Then
            dbEntity.ScheduleDays += enuWeekDays.Tuesday
        End If
        If entity.dbWednesday Then
            dbEntity.ScheduleDays += enuWeekDays.Wednesday
        End If
        If entity.dbThursday Then
            dbEntity.ScheduleDays += enuWeekDays.Thursday
        End If
        If entity.dbFriday Then
            dbEntity.ScheduleDays += enuWeekDays.Friday
        End If
        If entity.dbSaturday Then
            dbEntity.ScheduleDays += enuWeekDays.Saturday
        End If
        If entity.dbSunday Then
            dbEntity.ScheduleDays += enuWeekDays.Sunday
        End If
        dbEntity.ScheduleStatrtTime = entity.dbScheduleStatrtTime
        ' CChar keeps only the first character of the communication type string.
        dbEntity.CommunicationType = CChar(entity.dbCommunicationType)
        dbEntity.MergeByDestination = entity.dbMergeByDestination
        dbEntity.ID = entity.dbID
        ' A county of 0 is stored as Nothing, so 0 never reaches the database as a county
        ' reference.
        dbEntity.ID_PI_County = If(entity.dbID_PI_County = 0, Nothing, entity.dbID_PI_County)
        dbEntity.EntityType = entity.dbEntityType
        dbEntity.RelatorioTemplateId_DormeVelRelatorioTemplate = entity.dbRelatorioTemplateId_DormeVelRelatorioTemplate
        dbEntity.ID_PI_MailType = entity.dbID_PI_MailType
        ' InspectionResult is assigned only when the entity supplies one; otherwise the new row
        ' keeps its default.
        If Not entity.dbInspectionResult Is Nothing Then
            dbEntity.InspectionResult = entity.dbInspectionResult
        End If
        dbEntity.CreatedDate = entity.dbCreatedDate
        dbEntity.CreatedUserId = entity.dbCreatedUserId
        dbEntity.Active = entity.dbActive
        Dim objLookupItems As New BLLookupItems
        Dim serviceTypeProductEntity As List(Of BLLookupItems) = Nothing
        ' dbPIServiceTypeId_PI_tblMasterServiceType must have a value here, because .Value throws
        ' InvalidOperationException when it is Nothing.
        serviceTypeProductEntity = objLookupItems.GetLookUpDataItems(64, entity.dbPIServiceTypeId_PI_tblMasterServiceType.Value)

        ' The product entity is the Value of the first lookup item whose SubDescription equals the
        ' entity type; it is Nothing when no item matches.
        entity.dbID_PI_ProductEntity = serviceTypeProductEntity.Where(Function(a) a.SubDescription = entity.dbEntityType).Select(Function(a) a.Value).FirstOrDefault

        ' A looked-up value of 0 is turned into Nothing, the same way county and email template
        ' values of 0 are handled.
        If Not entity.dbID_PI_ProductEntity Is Nothing Then
            If entity.dbID_PI_ProductEntity = 0 Then
                entity.dbID_PI_ProductEntity = Nothing
            End If
        End If
        dbEntity.ID_PI_ProductEntity = entity.dbID_PI_ProductEntity
        dbEntity.InspectionStartFrom = entity.dbInspectionStartFrom
        ' By default a save moves the next action date to the current date and time; callers pass
        ' False to keep the entity's own value.
        If isResetNextActionDate Then
            dbEntity.NextActionDate = GetCurrentDateTime(Date.MinValue, 0)
        Else
            dbEntity.NextActionDate = entity.dbNextActionDate
        End If
        dbEntity.ID_PI_EmailTemplates = If(entity.dbID_PI_EmailTemplates = 0, Nothing, entity.dbID_PI_EmailTemplates)
        dbEntity.DurationDays = entity.dbDurationDays
        ' An ID of 0 means insert. Only updates copy the modified user and date, and both branches
        ' take the ID returned by the data layer.
        If entity.dbID = Nothing Then
            messageKey = "Added"
            dbEntity.ID = db.InsertSchedule_Details(dbEntity)
        Else
            messageKey = "Updated"
            dbEntity.ModifiedDate = entity.dbModifiedDate
            dbEntity.ModifiedUserId = entity.dbModifiedUserId
            dbEntity.ID = db.UpdateSchedule_Details(dbEntity)
        End If
        ' Resets the job schedule cache so the saved schedule is picked up; it runs only after the
        ' insert or update has returned.
        Dim jobProcess As New BLJobProcess
        jobProcess.JobScheduleCacheReset()
        Return dbEntity.ID
    End Function

    '*******************Delete Schedule*********************
    Public Function DeleteSchedule(entity As Long) As Long
        Try
            Dim db As New DLJobs_Schedule
            ' Searches active schedules in memory. An ID that is not an active schedule leaves
            ' result as Nothing, and 0 is returned without updating anything.
            Dim result = GetActiveJobs_Schedule.ToList.Where(Function(a) a.dbID = entity).[Select](Function(a) a).FirstOrDefault
            If result Is Nothing Then
                Return 0
            End If
            Dim dbEntity As New PI_Jobs_Schedule
            dbEntity.Active = False
            dbEntity.PIServiceTypeId_PI_tblMasterServiceType = result.dbPIServiceTypeId_PI_tblMasterServiceType
            dbEntity.ScheduleName = result.dbScheduleName
            dbEntity.ScheduleStartDate = result.dbScheduleStartDate
            dbEntity.ScheduleEndDate = result.dbScheduleEndDate
            ' When the mask has a value, it restarts at 0 and is rebuilt from the weekday flags
            ' that GetData decoded from it, so only the seven day bits are written back. When it
            ' is Nothing, the additions leave it Nothing.
            dbEntity.ScheduleDays = If(result.dbScheduleDays.HasValue, 0, result.dbScheduleDays)
            If result.dbMonday Then
                dbEntity.ScheduleDays += enuWeekDays.Monday
            End If
            If result.dbTuesday Then
                dbEntity.ScheduleDays += enuWeekDays.Tuesday
            End If
            If result.dbWednesday Then
                dbEntity.ScheduleDays += enuWeekDays.Wednesday
            End If
            If result.dbThursday Then
                dbEntity.ScheduleDays += enuWeekDays.Thursday
            End If
            If result.dbFriday Then
                dbEntity.ScheduleDays += enuWeekDays.Friday
            End If
            If result.dbSaturday Then
                dbEntity.ScheduleDays += enuWeekDays.Saturday
            End If
            If result.dbSunday Then
                dbEntity.ScheduleDays += enuWeekDays.Sunday
            End If
            dbEntity.ScheduleStatrtTime = result.dbScheduleStatrtTime
            ' The same first-character conversion as SaveSchedule, so the stored communication
            ' type is written back unchanged.
            dbEntity.CommunicationType = CChar(result.dbCommunicationType)
            dbEntity.MergeByDestination = result.dbMergeByDestination
            dbEntity.ID = result.dbID
            dbEntity.ID_PI_County = result.dbID_PI_County
            dbEntity.EntityType = result.dbEntityType
            dbEntity.RelatorioTemplateId_DormeVelRelatorioTemplate = result.dbRelatorioTemplateId_DormeVelRelatorioTemplate
            dbEntity.ID_PI_MailType = result.dbID_PI_MailType
            dbEntity.InspectionResult = result.dbInspectionResult
            ' These modified fields come from a GetData projection, which never fills them, so the
            ' update passes Nothing for both.
            dbEntity.ModifiedDate = result.dbModifiedDate
            dbEntity.ModifiedUserId = result.dbModifiedUserId
            dbEntity.CreatedDate = result.dbCreatedDate
            dbEntity.CreatedUserId = result.dbCreatedUserId
            dbEntity.ID_PI_ProductEntity = result.dbID_PI_ProductEntity
            dbEntity.InspectionStartFrom = result.dbInspectionStartFrom
            dbEntity.NextActionDate = result.dbNextActionDate
            dbEntity.ID_PI_EmailTemplates = result.dbID_PI_EmailTemplates
            dbEntity.DurationDays = result.dbDurationDays
            ' Unlike SaveSchedule, this path does not reset the job schedule cache.
            Return db.UpdateSchedule_Details(dbEntity)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
