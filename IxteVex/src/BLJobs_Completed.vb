' Holds one job record as a serializable business object and moves it to and from
' PI_Jobs_Completed rows. On the read side, GetData projects a query of rows into BLJobs_Completed
' objects, turns one-letter codes into display labels and derives the failed count, download flag
' and log count; GetJobSchedulePagingData and GetCompletedJobs build on that projection.
' GetNewJobsForProcess instead copies the raw codes for jobs in status N. On the write side,
' SaveJobs_Completed copies the properties onto a new entity, resolves the product entity id from
' a lookup list, and hands the entity to DLJobs_Completed.SaveOrUpdate.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
''' <summary>
''' Only members marked DataMember are serialized under this contract, so dbActive, which has no
''' DataMember attribute, is not carried when the object is serialized.
''' </summary>
<DataContract()> _
Public Class BLJobs_Completed
    Inherits BaseBusiness

    Private _dbID As Long
    <DataMember()>
    Public Property dbID As Long
        Get
            Return _dbID
        End Get
        Set(value As Long)
            _dbID = value
        End Set
    End Property
    ''' <summary>
    ''' Nullable id fields start as Nothing, so an unset link reaches the entity as a database null
    ''' rather than zero.
    ''' </summary>
    Private _dbID_PI_Jobs_Schedule As Long? = Nothing
    <DataMember()>
    Public Property dbID_PI_Jobs_Schedule As Long?
        Get
            Return _dbID_PI_Jobs_Schedule
        End Get
        Set(value As Long?)
            _dbID_PI_Jobs_Schedule = value
        End Set
    End Property
    Private _dbScheduleName As String
    <DataMember()>
    Public Property dbScheduleName() As String
        Get
            Return _dbScheduleName
        End Get
        Set(ByVal Value As String)
            _dbScheduleName = Value
        End Set
    End Property
    Private _dbPIServiceTypeId_PI_tblMasterServiceType As Integer? = Nothing
    <DataMember()>
    Public Property dbPIServiceTypeId_PI_tblMasterServiceType() As Integer?
        Get
            Return _dbPIServiceTypeId_PI_tblMasterServiceType
        End Get
        Set(ByVal Value As Integer?)
            _dbPIServiceTypeId_PI_tblMasterServiceType = Value
        End Set
    End Property
    Private _dbID_PI_County As Long? = Nothing
    <DataMember()>
    Public Property dbID_PI_County() As Long?
        Get
            Return _dbID_PI_County
        End Get
        Set(ByVal Value As Long?)
            _dbID_PI_County = Value
        End Set
    End Property
    Private _dbCommunicationType As String
    <DataMember()>
    Public Property dbCommunicationType() As String
        Get
            Return _dbCommunicationType
        End Get
        Set(ByVal Value As String)
            _dbCommunicationType = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter below trims, so readers such as the product entity lookup in SaveJobs_Completed
    ''' compare without surrounding spaces; the raw value is kept in the field, and Nothing is
    ''' returned unchanged.
    ''' </summary>
    Private _dbEntityType As String
    <DataMember()>
    Public Property dbEntityType() As String
        Get
            If _dbEntityType IsNot Nothing Then
                Return _dbEntityType.Trim()
            End If
            Return _dbEntityType
        End Get
        Set(ByVal Value As String)
            _dbEntityType = Value
        End Set
    End Property
    Private _dbID_PI_MailType As Integer? = Nothing
    <DataMember()>
    Public Property dbID_PI_MailType() As Integer?
        Get
            Return _dbID_PI_MailType
        End Get
        Set(ByVal Value As Integer?)
            _dbID_PI_MailType = Value
        End Set
    End Property
    Private _dbInspectionResult As String
    <DataMember()>
    Public Property dbInspectionResult() As String
        Get
            Return _dbInspectionResult
        End Get
        Set(ByVal Value As String)
            _dbInspectionResult = Value
        End Set
    End Property
    Private _dbRelatorioTemplateId_DormeVelRelatorioTemplate As Integer? = Nothing
    <DataMember()>
    Public Property dbRelatorioTemplateId_DormeVelRelatorioTemplate() As Integer?
        Get
            Return _dbRelatorioTemplateId_DormeVelRelatorioTemplate
        End Get
        Set(ByVal Value As Integer?)
            _dbRelatorioTemplateId_DormeVelRelatorioTemplate = Value
        End Set
    End Property
    Private _dbJobType As String
    <DataMember()>
    Public Property dbJobType() As String
        Get
            Return _dbJobType
        End Get
        Set(ByVal Value As String)
            _dbJobType = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the schedule time copied straight from and to the entity column of the same spelling,
    ''' so renaming it would break both mappings in this class.
    ''' </summary>
    Private _dbScheduleStatrtTime As DateTime? = Nothing
    <DataMember()>
    Public Property dbScheduleStatrtTime() As DateTime?
        Get
            Return _dbScheduleStatrtTime
        End Get
        Set(ByVal Value As DateTime?)
            _dbScheduleStatrtTime = Value
        End Set
    End Property
    Private _dbScheduleStartDate As DateTime? = Nothing
    <DataMember()>
    Public Property dbScheduleStartDate() As DateTime?
        Get
            Return _dbScheduleStartDate
        End Get
        Set(ByVal Value As DateTime?)
            _dbScheduleStartDate = Value
        End Set
    End Property
    Private _dbScheduleEndDate As DateTime? = Nothing
    <DataMember()>
    Public Property dbScheduleEndDate() As DateTime?
        Get
            Return _dbScheduleEndDate
        End Get
        Set(ByVal Value As DateTime?)
            _dbScheduleEndDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Not nullable, so an object that never had it set saves False.
    ''' </summary>
    Private _dbMergeByDestination As Boolean
    <DataMember()>
    Public Property dbMergeByDestination() As Boolean
        Get
            Return _dbMergeByDestination
        End Get
        Set(ByVal Value As Boolean)
            _dbMergeByDestination = Value
        End Set
    End Property
    Private _dbInspectionCount As Integer? = Nothing
    <DataMember()>
    Public Property dbInspectionCount() As Integer?
        Get
            Return _dbInspectionCount
        End Get
        Set(ByVal Value As Integer?)
            _dbInspectionCount = Value
        End Set
    End Property
    Private _dbJobStartDateTime As DateTime? = Nothing
    <DataMember()>
    Public Property dbJobStartDateTime() As DateTime?
        Get
            Return _dbJobStartDateTime
        End Get
        Set(ByVal Value As DateTime?)
            _dbJobStartDateTime = Value
        End Set
    End Property
    Private _dbJobEndDateTime As DateTime? = Nothing
    <DataMember()>
    Public Property dbJobEndDateTime() As DateTime?
        Get
            Return _dbJobEndDateTime
        End Get
        Set(ByVal Value As DateTime?)
            _dbJobEndDateTime = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds a display label when filled by GetData ("New", "Completed" and so on, or "" for an
    ''' unknown code) but the raw letter when filled by GetNewJobsForProcess.
    ''' </summary>
    Private _dbJobStatus As String
    <DataMember()>
    Public Property dbJobStatus() As String
        Get
            Return _dbJobStatus
        End Get
        Set(ByVal Value As String)
            _dbJobStatus = Value
        End Set
    End Property
    Private _dbSuccessCount As Integer? = Nothing
    <DataMember()>
    Public Property dbSuccessCount() As Integer?
        Get
            Return _dbSuccessCount
        End Get
        Set(ByVal Value As Integer?)
            _dbSuccessCount = Value
        End Set
    End Property
    ''' <summary>
    ''' Never stored; GetData derives it as InspectionCount minus SuccessCount, e.g. 10 inspections
    ''' with 7 successes gives 3, and Nothing if either count is null.
    ''' </summary>
    Private _dbFailedCount As Integer? = Nothing
    <DataMember()>
    Public Property dbFailedCount() As Integer?
        Get
            Return _dbFailedCount
        End Get
        Set(ByVal Value As Integer?)
            _dbFailedCount = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by GetData from the number of log rows linked to this job, and not written back by
    ''' SaveJobs_Completed.
    ''' </summary>
    Private _dbLogCount As Integer? = Nothing
    <DataMember()>
    Public Property dbLogCount() As Integer?
        Get
            Return _dbLogCount
        End Get
        Set(ByVal Value As Integer?)
            _dbLogCount = Value
        End Set
    End Property
    ''' <summary>
    ''' GetData leaves this Nothing for email jobs and turns a stored null into False for other
    ''' jobs, so Nothing means the flag does not apply.
    ''' </summary>
    Private _dbIsDownloaded As Boolean?
    <DataMember()>
    Public Property dbIsDownloaded() As Boolean?
        Get
            Return _dbIsDownloaded
        End Get
        Set(ByVal Value As Boolean?)
            _dbIsDownloaded = Value
        End Set
    End Property
    Private _dbDownloadPrintedFilePath As String
    <DataMember()>
    Public Property dbDownloadPrintedFilePath() As String
        Get
            Return _dbDownloadPrintedFilePath
        End Get
        Set(ByVal Value As String)
            _dbDownloadPrintedFilePath = Value
        End Set
    End Property
    Private _dbCreatedUserId As Integer? = Nothing
    <DataMember()>
    Public Property dbCreatedUserId() As Integer?
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal Value As Integer?)
            _dbCreatedUserId = Value
        End Set
    End Property
    Private _dbCreatedDate As DateTime? = Nothing
    <DataMember()>
    Public Property dbCreatedDate() As DateTime?
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal Value As DateTime?)
            _dbCreatedDate = Value
        End Set
    End Property
    ''' <summary>
    ''' No DataMember attribute, so unlike its neighbours this value is dropped during contract
    ''' serialization.
    ''' </summary>
    Public Property dbActive As Boolean?
    Private _dbID_PI_ProductEntity As Long? = Nothing
    <DataMember()>
    Public Property dbID_PI_ProductEntity As Long?
        Get
            Return _dbID_PI_ProductEntity
        End Get
        Set(value As Long?)
            _dbID_PI_ProductEntity = value
        End Set
    End Property
    Private _InspectionStartFrom As Date?
    <DataMember()>
    Public Property InspectionStartFrom As Date?
        Get
            Return _InspectionStartFrom
        End Get
        Set(value As Date?)
            _InspectionStartFrom = value
        End Set
    End Property
    Private _InspectionEndTo As Date?
    <DataMember()>
    Public Property InspectionEndTo As Date?
        Get
            Return _InspectionEndTo
        End Get
        Set(value As Date?)
            _InspectionEndTo = value
        End Set
    End Property
    Private _dbID_PI_EmailTemplates As Long? = Nothing
    <DataMember()>
    Public Property dbID_PI_EmailTemplates As Long?
        Get
            Return _dbID_PI_EmailTemplates
        End Get
        Set(value As Long?)
            _dbID_PI_EmailTemplates = value
        End Set
    End Property
    Private _dbDurationDays As Integer? = Nothing
    <DataMember()>
    Public Property dbDurationDays As Integer?
        Get
            Return _dbDurationDays
        End Get
        Set(value As Integer?)
            _dbDurationDays = value
        End Set
    End Property
    Private _dbEstablishmentId As Long?
    <DataMember()>
    Public Property dbEstablishmentId As Long?
        Get
            Return _dbEstablishmentId
        End Get
        Set(value As Long?)
            _dbEstablishmentId = value
        End Set
    End Property
    Private _dbEntityId As Long?
    <DataMember()>
    Public Property dbEntityId As Long?
        Get
            Return _dbEntityId
        End Get
        Set(value As Long?)
            _dbEntityId = value
        End Set
    End Property
    Private _dbReportListCode As String
    <DataMember()>
    Public Property dbReportListCode As String
        Get
            Return _dbReportListCode
        End Get
        Set(value As String)
            _dbReportListCode = value
        End Set
    End Property
    Private _dbAssetNumber As String
    <DataMember()>
    Public Property dbAssetNumber As String
        Get
            Return _dbAssetNumber
        End Get
        Set(value As String)
            _dbAssetNumber = value
        End Set
    End Property

    ''' <summary>
    ''' pageIndex is zero based, so pageIndex 2 with pageSize 20 skips 40 rows and returns rows 41
    ''' to 60; recordCount is set through ByRef to the total number of matches before paging.
    ''' </summary>
    Public Function GetJobSchedulePagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal scheduletxt As String, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal JobStartTime As DateTime, ByVal JobEndTime As DateTime) As List(Of BLJobs_Completed)
        Dim iqJobCompleted As IQueryable(Of PI_Jobs_Completed) = DLJobs_Completed.GetData
        ' Rows are kept only if their schedule name contains scheduletxt, and they are ordered
        ' with the newest job start first.
        iqJobCompleted = iqJobCompleted.Where(Function(jc) jc.ScheduleName.Contains(scheduletxt)).OrderByDescending(Function(x) x.JobStartDateTime)

        ' DateTime.MinValue means "no range given", and toDate is only read when fromDate is set;
        ' the comparison uses dates only, so a whole toDate day is included.
        If fromDate <> DateTime.MinValue Then
            ' The Or branch keeps jobs that have no start time yet, so jobs that have not started
            ' still show inside any date range.
            iqJobCompleted = iqJobCompleted.Where(Function(jc) (jc.JobStartDateTime.Value.Date >= fromDate.Date And jc.JobStartDateTime.Value.Date <= toDate.Date) Or Not jc.JobStartDateTime.HasValue)
            iqJobCompleted.ToString()
        End If

        ' JobStartTime and JobEndTime each match a single calendar day, and each is skipped when
        ' left at MinValue.
        If JobStartTime <> DateTime.MinValue Then
            iqJobCompleted = iqJobCompleted.Where(Function(jc) jc.JobStartDateTime.Value.Date = JobStartTime.Date)
        End If
        If JobEndTime <> DateTime.MinValue Then
            iqJobCompleted = iqJobCompleted.Where(Function(jc) jc.JobEndDateTime.Value.Date = JobEndTime.Date)
        End If


        ' In Visual Basic a Nothing string equals String.Empty, so a null filter also takes this
        ' unfiltered branch.
        If filterContition = String.Empty Then
            Dim joblist As List(Of BLJobs_Completed) = GetData(iqJobCompleted).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The total is counted on the entity query after the name and date filters, before
            ' projection and paging.
            recordCount = iqJobCompleted.Distinct().Count
            Return joblist
        Else
            ' filterContition is a System.Linq.Dynamic.Core expression over BLJobs_Completed
            ' properties, so it sees the projected values: a condition on dbJobStatus must name
            ' the translated label, not the stored letter.
            Dim joblist As List(Of BLJobs_Completed) = GetData(iqJobCompleted).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The count reruns the projection with the same dynamic filter, so it matches the rows
            ' the paged list was cut from.
            recordCount = GetData(iqJobCompleted).Where(filterContition).Distinct().Count()
            Return joblist
        End If
    End Function
    ''' <summary>
    ''' Only the fields assigned below reach the entity; failed count, log count, download flag,
    ''' creator and creation date are not copied, and the user is passed to SaveOrUpdate instead.
    ''' The result is whatever SaveOrUpdate returns.
    ''' </summary>
    Public Function SaveJobs_Completed(ByVal userId As Nullable(Of Integer), ByVal jobsCompleted As BLJobs_Completed) As Long
        Try
            Dim objJobsCompleted As New PI_Jobs_Completed

            objJobsCompleted.ID = jobsCompleted.dbID
            objJobsCompleted.ID_PI_Jobs_Schedule = jobsCompleted.dbID_PI_Jobs_Schedule
            objJobsCompleted.ScheduleName = jobsCompleted.dbScheduleName
            objJobsCompleted.PIServiceTypeId_PI_tblMasterServiceType = jobsCompleted.dbPIServiceTypeId_PI_tblMasterServiceType
            objJobsCompleted.ID_PI_County = jobsCompleted.dbID_PI_County
            ' Converting a String to Char keeps its first character, so callers must supply the
            ' one-letter code (as GetNewJobsForProcess does); a label from GetData would be stored
            ' as its first letter. The same holds for JobStatus below.
            objJobsCompleted.CommunicationType = CType(jobsCompleted.dbCommunicationType, Char)
            objJobsCompleted.EntityType = jobsCompleted.dbEntityType
            objJobsCompleted.ID_PI_MailType = jobsCompleted.dbID_PI_MailType
            objJobsCompleted.InspectionResult = jobsCompleted.dbInspectionResult
            objJobsCompleted.RelatorioTemplateId_DormeVelRelatorioTemplate = jobsCompleted.dbRelatorioTemplateId_DormeVelRelatorioTemplate
            objJobsCompleted.JobType = jobsCompleted.dbJobType
            objJobsCompleted.ScheduleStatrtTime = jobsCompleted.dbScheduleStatrtTime
            objJobsCompleted.ScheduleStartDate = jobsCompleted.dbScheduleStartDate
            objJobsCompleted.ScheduleEndDate = jobsCompleted.dbScheduleEndDate
            objJobsCompleted.MergeByDestination = jobsCompleted.dbMergeByDestination
            objJobsCompleted.InspectionCount = jobsCompleted.dbInspectionCount
            objJobsCompleted.JobStartDateTime = jobsCompleted.dbJobStartDateTime
            objJobsCompleted.JobEndDateTime = jobsCompleted.dbJobEndDateTime
            objJobsCompleted.JobStatus = CType(jobsCompleted.dbJobStatus, Char)
            objJobsCompleted.SuccessCount = jobsCompleted.dbSuccessCount
            objJobsCompleted.DownloadPrintedFilePath = jobsCompleted.dbDownloadPrintedFilePath
            objJobsCompleted.ID_PI_EmailTemplates = jobsCompleted.dbID_PI_EmailTemplates
            objJobsCompleted.DurationDays = jobsCompleted.dbDurationDays
            objJobsCompleted.AssetNumber = jobsCompleted.dbAssetNumber
            objJobsCompleted.ID_PI_Entity = jobsCompleted.dbEntityId
            objJobsCompleted.ID_PI_Establishment = jobsCompleted.dbEstablishmentId
            objJobsCompleted.ReportListCode = jobsCompleted.dbReportListCode
            Dim objBlLookUp As New BLLookupItems
            Dim list As List(Of BLLookupItems) = Nothing
            ' A missing service type is looked up as 0.
            list = objBlLookUp.GetLookUpDataItems(PICommon.enmType.ProductEntity, If(jobsCompleted.dbPIServiceTypeId_PI_tblMasterServiceType, 0))
            ' The product entity id is the Value of the first lookup item whose SubDescription
            ' equals the trimmed entity type, and it is also written back into the passed object,
            ' so the caller sees the resolved id.
            jobsCompleted.dbID_PI_ProductEntity = list.Where(Function(x) x.SubDescription = jobsCompleted.dbEntityType).Select(Function(x) x.Value).FirstOrDefault()
            ' A non-positive match, e.g. 0 from a lookup item with no real id, is cleared to
            ' Nothing so the entity gets a null link instead of an invalid id.
            If Not jobsCompleted.dbID_PI_ProductEntity Is Nothing AndAlso jobsCompleted.dbID_PI_ProductEntity <= 0 Then
                jobsCompleted.dbID_PI_ProductEntity = Nothing
            End If
            objJobsCompleted.ID_PI_ProductEntity = jobsCompleted.dbID_PI_ProductEntity
            Return New DLJobs_Completed().SaveOrUpdate(userId, objJobsCompleted)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns jobs whose status column holds the letter N, the name of enmJobStatus.N, with raw
    ''' codes rather than labels, so the results can go back through SaveJobs_Completed unchanged.
    ''' Start and end times, counts and the download flag are not filled.
    ''' </summary>
    Public Function GetNewJobsForProcess() As List(Of BLJobs_Completed)
        Using ctx As New BrareVio
            Dim iqJobsCompleted = From a In ctx.PI_Jobs_Completeds
                        Where a.JobStatus = BLJobProcess.enmJobStatus.N.ToString()
                        Select New BLJobs_Completed With {.dbID = a.ID, .dbID_PI_Jobs_Schedule = a.ID_PI_Jobs_Schedule, .dbScheduleName = a.ScheduleName _
                              , .dbPIServiceTypeId_PI_tblMasterServiceType = a.PIServiceTypeId_PI_tblMasterServiceType, .dbID_PI_County = a.ID_PI_County _
                              , .dbCommunicationType = a.CommunicationType, .dbEntityType = a.EntityType, .dbID_PI_MailType = a.ID_PI_MailType _
                              , .dbJobType = a.JobType, .dbInspectionResult = a.InspectionResult, .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate _
                              , .dbScheduleStatrtTime = a.ScheduleStatrtTime, .dbScheduleStartDate = a.ScheduleStartDate, .dbScheduleEndDate = a.ScheduleEndDate _
                              , .dbMergeByDestination = a.MergeByDestination, .dbCreatedUserId = a.CreatedUserId, .dbID_PI_ProductEntity = a.ID_PI_ProductEntity _
                              , .dbID_PI_EmailTemplates = a.ID_PI_EmailTemplates, .dbDurationDays = a.DurationDays, .dbReportListCode = a.ReportListCode}
            ' ToList runs the query while the context is still open; returning the deferred query
            ' would leave it to run against a disposed context.
            Return iqJobsCompleted.ToList()
        End Using
    End Function

    ''' <summary>
    ''' Returns every row with no status filter, projected through GetData so that codes appear as
    ''' labels; ToList runs inside the Using block so the context is still alive when the rows are
    ''' read.
    ''' </summary>
    Public Function GetCompletedJobs() As List(Of BLJobs_Completed)
        Using objCtx As New BrareVio
            Dim iqryJobs = From JC In objCtx.PI_Jobs_Completeds
                        Select JC

            Return Me.GetData(iqryJobs).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Each job row gives one entry holding only dbScheduleName, so a name shared by several jobs
    ''' appears once per job. filterCondition is a plain substring test here, not a dynamic
    ''' expression.
    ''' </summary>
    Public Function GetPagingScheduleNamePopup(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLJobs_Completed)


        Using objCtx As New BrareVio
            Dim objJobList = From JC In objCtx.PI_Jobs_Completeds
                             Select New BLJobs_Completed With {.dbScheduleName = JC.ScheduleName}
            Dim objQuery = From query In objJobList
                           Where query.dbScheduleName.Contains(filterCondition)

            ' The count is taken before paging so recordCount reports every matching name.
            recordCount = objQuery.Count

            Dim pagedQuery = From fq In objQuery

            Return pagedQuery.Skip(pageIndex * pageSize).Take(pageSize).ToList
        End Using
    End Function
    ''' <summary>
    ''' Returns a deferred query: nothing runs until the caller enumerates it, and that must happen
    ''' while the context behind iqJobs is still open.
    ''' </summary>
    Public Function GetData(ByVal iqJobs As IQueryable(Of PI_Jobs_Completed)) As IQueryable(Of BLJobs_Completed)
        ' All labels are fetched once through GetDBString before the query is built, so the
        ' projection holds plain strings instead of calling GetDBString for each row.
        Dim emailText As String = GetDBString("lbl_Email", "Email")
        Dim printText As String = GetDBString("lbl_Print", "Print")
        Dim scheduleText As String = GetDBString("lbl_Schedule", "Schedule")
        Dim immediateText As String = GetDBString("lbl_Immediate", "Immediate")
        Dim newText As String = GetDBString("lbl_New", "New")
        Dim projectObjectLevelText As String = GetDBString("lbl_ProjectObjectLevel", "ProjectObjectLevel")
        Dim completedText As String = GetDBString("lbl_Completed", "Completed")
        Dim errorText As String = GetDBString("lbl_Error", "Error")
        ' CommunicationType "E" becomes the email label and any other value the print label;
        ' JobType "SCH" becomes the schedule label and any other value the immediate label;
        ' JobStatus N, P, C and E map to their labels and any other letter to an empty string.
        Dim iqryJobs = From JC In iqJobs
                    Select New BLJobs_Completed With {.dbID = JC.ID, .dbID_PI_Jobs_Schedule = JC.ID_PI_Jobs_Schedule, .dbScheduleName = JC.ScheduleName _
                              , .dbPIServiceTypeId_PI_tblMasterServiceType = JC.PIServiceTypeId_PI_tblMasterServiceType, .dbID_PI_County = JC.ID_PI_County _
                              , .dbCommunicationType = If((JC.CommunicationType = "E"), emailText, printText), .dbEntityType = JC.EntityType, .dbID_PI_MailType = JC.ID_PI_MailType, .dbInspectionResult = JC.InspectionResult _
                              , .dbRelatorioTemplateId_DormeVelRelatorioTemplate = JC.RelatorioTemplateId_DormeVelRelatorioTemplate, .dbJobType = If((JC.JobType = "SCH"), scheduleText, immediateText) _
                              , .dbScheduleStatrtTime = JC.ScheduleStatrtTime, .dbScheduleStartDate = JC.ScheduleStartDate, .dbScheduleEndDate = JC.ScheduleEndDate _
                              , .dbMergeByDestination = JC.MergeByDestination, .dbInspectionCount = JC.InspectionCount, .dbJobStartDateTime = JC.JobStartDateTime, .dbJobEndDateTime = JC.JobEndDateTime _
                              , .dbJobStatus = If((JC.JobStatus = "N"), newText, If((JC.JobStatus = "P"), projectObjectLevelText, If((JC.JobStatus = "C"), completedText, If((JC.JobStatus = "E"), errorText, "")))) _
                              , .dbSuccessCount = JC.SuccessCount, .dbFailedCount = JC.InspectionCount - JC.SuccessCount _
                              , .dbIsDownloaded = If((JC.CommunicationType = "E"), Nothing, If((JC.IsDownloaded) Is Nothing, CType(False, Boolean?), JC.IsDownloaded)) _
                              , .dbDownloadPrintedFilePath = JC.DownloadPrintedFilePath, .dbCreatedUserId = JC.CreatedUserId, .dbCreatedDate = JC.CreatedDate, .dbLogCount = GetJobCompletedLogCount(JC.ID), .dbID_PI_ProductEntity = JC.ID_PI_ProductEntity, .dbID_PI_EmailTemplates = JC.ID_PI_EmailTemplates, .dbDurationDays = JC.DurationDays}
        Return iqryJobs
    End Function
    ''' <summary>
    ''' Delegates to DLJobs_Completed.UpdateDownloadStatus with the given job id.
    ''' </summary>
    Public Sub UpdateDownloadStatus(ByVal jobCompletedID As Integer)
        Dim objDLJobsCompleted As New DLJobs_Completed()
        objDLJobsCompleted.UpdateDownloadStatus(jobCompletedID)
    End Sub
    ''' <summary>
    ''' Counts log rows whose ID_PI_Jobs_Completed equals jobId, giving 0 when there are none.
    ''' Because it opens its own context, each row projected by GetData triggers a separate count
    ''' query.
    ''' </summary>
    Private Function GetJobCompletedLogCount(ByVal jobId As Integer) As Integer
        Using objCTX As New BrareVio
            Return (From JCL In objCTX.PI_JObS_Completed_Logs
            Where JCL.ID_PI_Jobs_Completed = jobId).Count
        End Using

    End Function
End Class
