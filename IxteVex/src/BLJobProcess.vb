' Turns stored job schedules into queued communication jobs, then processes the queued jobs and
' builds the PDF letters and reports they need. GetJobSchedule reads the schedules through a
' one-minute entry in the process-wide memory cache. For each schedule whose weekday bit and start
' time match, and whose next action date is not after today, it calls AddJobForProcess. That
' method saves a job row together with the matching pending inspections, and the schedule's next
' action date is moved to tomorrow. GetNewJobProcess then fetches the new jobs and hands each one,
' with the list of system bookmark names, to merged or normal processing. The letter builders fill
' Word template placeholders from field mappings or establishment and entity data, add tables from
' GetSystemBookmarkValues' stored procedures, render a PDF, delete the intermediate docx and
' return the PDF path.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports PI.Utilities
Imports WELMERIA.Utilities
Imports IxteVex.Reports
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Runtime.Caching
Imports Ionic.Zip
Imports IxteVex.CHReports

<DataContract()>
Partial Public Class BLJobProcess
    Inherits BaseBusiness


    ''' <summary>
    ''' MemoryCache.Default is a single cache for the whole process, and this field is Shared, so
    ''' every BLJobProcess instance reads and replaces the same cached schedule list.
    ''' </summary>
    Private Shared cache As ObjectCache = MemoryCache.Default
    ''' <summary>
    ''' Key under which GetJobSchedule stores the schedule list and which JobScheduleCacheReset
    ''' removes.
    ''' </summary>
    Private Shared CacheKeyName As String = "JobSchedule"

    Public Delegate Function dlcJobProcess() As Boolean

    ''' <summary>
    ''' Statuses are written as the member name text, not the number: enmJobStatus.N.ToString()
    ''' yields "N".
    ''' </summary>
    Public Enum enmJobStatus
        N = 1
        R = 2
        P = 3
        C = 4
        E = 5
    End Enum

    ''' <summary>
    ''' Returns True only after a full pass, including GetNewJobProcess. Any exception from loading,
    ''' saving, queuing or processing is logged and turned into False, so callers see only the flag.
    ''' </summary>
    Public Function GetJobSchedule() As Boolean
        Try

            Dim objBLJobs_Schedule As New BLJobs_Schedule
            Dim lstActiveJobs As New List(Of Integer)
            Dim lstJobsSchedule As New List(Of BLJobs_Schedule)
            ' Seconds are dropped so the comparison with start times, which are also built from
            ' hour and minute, works at minute resolution. At 08:00:45 this gives 08:00:00, so a
            ' schedule starting at 08:00 qualifies in that minute.
            Dim currntTime As TimeSpan = New TimeSpan(GetCurrentDateTime(Date.MinValue, 0).Hour, GetCurrentDateTime(Date.MinValue, 0).Minute, 0)

            ' The cache indexer returns Nothing when the key is missing or has expired. An empty
            ' list also triggers a reload, so a schedule table with no rows is read from the
            ' database on every call.
            lstJobsSchedule = cache(CacheKeyName)

            If (lstJobsSchedule Is Nothing OrElse lstJobsSchedule.Count = 0) Then
                lstJobsSchedule = objBLJobs_Schedule.GetAllJobs_Schedule
                ' The expiry is absolute, one minute after the time GetCurrentDateTime returns.
                ' After that, or after JobScheduleCacheReset, the next call reloads the schedules,
                ' including their saved next action dates.
                cache.Set(CacheKeyName, lstJobsSchedule, GetCurrentDateTime(Date.MinValue, 0).AddMinutes(1))
            End If

            For Each objJobsSchedule As BLJobs_Schedule In lstJobsSchedule
                ' Schedules with no start time are never queued by this loop.
                If objJobsSchedule.dbScheduleStatrtTime.HasValue Then
                    ' dbScheduleDays is a weekday bitmask indexed by DayOfWeek, where Sunday is 0.
                    ' For example, a mask of 62 (binary 0111110) covers Monday to Friday: on a
                    ' Wednesday, 2^3 = 8 and 62 And 8 = 8, so the test passes, while on a Sunday
                    ' 62 And 1 = 0 and the schedule is skipped. The weekday comes from Now, while
                    ' the times come from GetCurrentDateTime.
                    If CBool(objJobsSchedule.dbScheduleDays And 2 ^ Now.DayOfWeek) Then
                        Dim ScheduleStartTime As TimeSpan = New TimeSpan(objJobsSchedule.dbScheduleStatrtTime.Value.Hour, objJobsSchedule.dbScheduleStatrtTime.Value.Minute, 0)

                        Logger.TraceLog("Sysytem time =" & currntTime.ToString & " and Start Time= " & ScheduleStartTime.ToString, "")
                        ' Any time at or after the start time qualifies, so a schedule that was
                        ' missed earlier in the day still runs on a later pass that same day.
                        If (ScheduleStartTime <= currntTime) Then
                            ' This guard allows one run per day. A job run at 08:00 gets a next
                            ' action date of tomorrow. At 08:01 today, tomorrow's date is greater
                            ' than today's, so the schedule is skipped. Tomorrow the two dates are
                            ' equal, so it runs again once 08:00 is reached.
                            If (objJobsSchedule.dbNextActionDate.HasValue AndAlso objJobsSchedule.dbNextActionDate.Value.Date > GetCurrentDateTime(Date.MinValue, 0).Date) Then
                                Continue For
                            End If
                            Logger.TraceLog("Scheduel Job Process Started", "")
                            AddJobForProcess(objJobsSchedule)
                            ' Only the date part of this value is compared at the guard above. The
                            ' time of day is carried along but has no effect there.
                            objJobsSchedule.dbNextActionDate = DateAdd(DateInterval.Day, 1, GetCurrentDateTime(Date.MinValue, 0))
                            ' The list belongs to the cache entry, so this object is the
                            ' cached instance. With its day mask at zero it matches no weekday
                            ' on later passes until the entry expires and the list is
                            ' reloaded. SaveSchedule adds the weekday flags back onto the zero,
                            ' so the stored mask is unchanged.
                            objJobsSchedule.dbScheduleDays = 0
                            ' Persists the new next action date. Without this save, a reload after
                            ' the cache expires would queue the same schedule again on the same
                            ' day.
                            objBLJobs_Schedule.SaveSchedule(objJobsSchedule, String.Empty, False)
                        End If
                    End If
                End If

            Next
            ' Runs on every pass that reaches this point, whether or not any schedule fired, and
            ' processes whatever GetNewJobsForProcess returns.
            GetNewJobProcess()
            Return True

        Catch ex As Exception
            Logger.TraceLog(ex.Message, "GetJobSchedule")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' No Return statement is reached, so the Boolean result is always the default, False. The only
    ''' effect is removing the cached list, which makes the next GetJobSchedule call reload from the
    ''' database.
    ''' </summary>
    Public Function JobScheduleCacheReset() As Boolean
        cache.Remove(CacheKeyName)
    End Function

    ''' <summary>
    ''' Copies the schedule settings into a new job record with type SCH, looks up the pending
    ''' inspections for it, and saves the job and its communications only when at least one
    ''' inspection matches. No Return statement is reached, so the result is always False, and
    ''' errors are rethrown to GetJobSchedule.
    ''' </summary>
    Public Function AddJobForProcess(loJobSchedule As BLJobs_Schedule) As Boolean
        Try
            Dim objBLJobs_Completed As New BLJobs_Completed()
            Dim lstPedingInspectionForCommunication As List(Of BLInspectionCommunication)

            ' An ID of 0 marks the record as new; the real ID comes back from SaveJobs_Completed
            ' below.
            objBLJobs_Completed.dbID = 0
            ' A schedule ID of zero or less leaves the job unlinked from any schedule.
            If loJobSchedule.dbID > 0 Then
                objBLJobs_Completed.dbID_PI_Jobs_Schedule = loJobSchedule.dbID
            Else
                objBLJobs_Completed.dbID_PI_Jobs_Schedule = Nothing
            End If
            objBLJobs_Completed.dbScheduleName = loJobSchedule.dbScheduleName
            objBLJobs_Completed.dbPIServiceTypeId_PI_tblMasterServiceType = loJobSchedule.dbPIServiceTypeId_PI_tblMasterServiceType
            objBLJobs_Completed.dbID_PI_County = loJobSchedule.dbID_PI_County
            objBLJobs_Completed.dbCommunicationType = loJobSchedule.dbCommunicationType
            ' Trim is called directly, so the schedule must have a non-null entity type or this
            ' line throws.
            objBLJobs_Completed.dbEntityType = loJobSchedule.dbEntityType.Trim()
            objBLJobs_Completed.dbID_PI_MailType = loJobSchedule.dbID_PI_MailType
            objBLJobs_Completed.dbInspectionResult = loJobSchedule.dbInspectionResult
            objBLJobs_Completed.dbRelatorioTemplateId_DormeVelRelatorioTemplate = loJobSchedule.dbRelatorioTemplateId_DormeVelRelatorioTemplate
            ' Setting the type to SCH makes GetPendingInspections tag each communication with the
            ' BO_JOB_SCHEDULE source.
            objBLJobs_Completed.dbJobType = BLJobs_Pending.enuJobType.SCH.ToString
            objBLJobs_Completed.dbScheduleStatrtTime = loJobSchedule.dbScheduleStatrtTime
            objBLJobs_Completed.dbScheduleStartDate = loJobSchedule.dbScheduleStartDate
            objBLJobs_Completed.dbScheduleEndDate = loJobSchedule.dbScheduleEndDate
            objBLJobs_Completed.dbMergeByDestination = loJobSchedule.dbMergeByDestination
            objBLJobs_Completed.dbJobStatus = enmJobStatus.N.ToString()
            objBLJobs_Completed.InspectionStartFrom = loJobSchedule.dbInspectionStartFrom

            ' The inspection window ends at midnight of today plus the duration. Run at 14:30 with
            ' a duration of 7, it ends at 00:00 seven days later. With no duration, or a duration
            ' of zero or less, there is no end date.
            If (loJobSchedule.dbDurationDays.HasValue AndAlso loJobSchedule.dbDurationDays > 0) Then
                objBLJobs_Completed.InspectionEndTo = Date.Now.AddDays(loJobSchedule.dbDurationDays).Date
            Else
                objBLJobs_Completed.InspectionEndTo = Nothing
            End If

            objBLJobs_Completed.dbID_PI_EmailTemplates = loJobSchedule.dbID_PI_EmailTemplates
            objBLJobs_Completed.dbDurationDays = loJobSchedule.dbDurationDays
            ' The lookup runs while dbID is still 0, so every communication in the list carries
            ' job ID 0. The saved job ID is passed separately to InsertInspectionCommunication
            ' below.
            lstPedingInspectionForCommunication = GetPendingInspections(objBLJobs_Completed)

            Logger.TraceLog("Inspection Count:" & lstPedingInspectionForCommunication.Count.ToString(), "")

            ' With no pending inspections, neither the job nor any communication is saved, and the
            ' day's run is still marked done by the caller.
            If lstPedingInspectionForCommunication.Count > 0 Then
                ' The saving user is the last modifier of the schedule, or its creator when no
                ' modifier is set.
                objBLJobs_Completed.dbID = objBLJobs_Completed.SaveJobs_Completed(loJobSchedule.dbModifiedUserId.GetValueOrDefault(loJobSchedule.dbCreatedUserId), objBLJobs_Completed)
                Dim objBLInspectionCommunication As New BLInspectionCommunication()
                objBLInspectionCommunication.InsertInspectionCommunication(objBLJobs_Completed.dbID, objBLJobs_Completed.dbID_PI_MailType, lstPedingInspectionForCommunication)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Queries the pending inspections for the job's settings and maps each one that passes the
    ''' email filter into a new communication row with ID 0. The new row copies the job's entity
    ''' type, mail type, template, creator and communication type, and adds the inspection's
    ''' scheduler ID and establishment.
    ''' </summary>
    Private Function GetPendingInspections(ByVal loJobs As BLJobs_Completed) As List(Of BLInspectionCommunication)
        Try
            Dim objBLJobs_Pending As New BLJobs_Pending
            Dim lstBLJobs_Pending As New List(Of BLJobs_Pending)
            Dim objBLInspectionCommunicationResult As List(Of BLInspectionCommunication)
            Dim strSource As String = String.Empty
            ' Job types other than IMS and SCH leave the notification source empty.
            If (loJobs.dbJobType = BLJobs_Pending.enuJobType.IMS.ToString) Then
                strSource = BLInspectionCommunication.NotificationFrom.BO_IMMEDIATE.ToString
            ElseIf (loJobs.dbJobType = BLJobs_Pending.enuJobType.SCH.ToString) Then
                strSource = BLInspectionCommunication.NotificationFrom.BO_JOB_SCHEDULE.ToString
            End If
            ' The context is disposed at End Using, so all query work must finish inside this
            ' block.
            Using objBrareVio As New BrareVio
                ' ToList runs the query inside the Using block, before the context is
                ' disposed. The filter that follows keeps only inspections whose
                ' IsValidToEmail equals "communication type is E". Email jobs get only
                ' emailable inspections, and every other type gets only the non-emailable
                ' ones. Letters are notifications of type R, as BLLetterMailing sends them.
                objBLInspectionCommunicationResult = objBLJobs_Pending.GetPendingInspections(objBrareVio, loJobs, BLJobs_Pending.enuSelectedDateType.ScheduleDate.ToString(), "", True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing).Select(Function(o) o).ToList().Where(Function(o) o.IsValidToEmail = (loJobs.dbCommunicationType = "E")).Select(Function(o) New BLInspectionCommunication() With {.dbID = 0, .dbID_PI_Jobs_Completed = loJobs.dbID, .dbAgendamentorId_CH_tblagendamentor = o.dbAgendamentorId_DormeVelAgendamentor, .dbEntityType = loJobs.dbEntityType, .dbID_PI_MailType = loJobs.dbID_PI_MailType, .dbCommunicationType = loJobs.dbCommunicationType, .dbCreatedUserId = loJobs.dbCreatedUserId, .dbJobStatus = enmJobStatus.N.ToString(), .dbRelatorioTemplateId = loJobs.dbRelatorioTemplateId_DormeVelRelatorioTemplate, .dbID_PI_ProductEntity = loJobs.dbID_PI_ProductEntity, .dbNotificationFrom = strSource, .dbNotificationType = BLInspectionCommunication.NotificationType.R.ToString(), .dbID_PI_Establishment = o.EstablishmentID}).ToList()

            End Using
            Return objBLInspectionCommunicationResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches the jobs returned by GetNewJobsForProcess and routes each one by its
    ''' dbMergeByDestination flag. Both routes receive the same system bookmark list. It returns
    ''' True after the loop, and exceptions reach GetJobSchedule's handler.
    ''' </summary>
    Private Function GetNewJobProcess() As Boolean

        Dim objBLJobs_Completed As New BLJobs_Completed
        Dim lstJobs As New List(Of BLJobs_Completed)
        lstJobs = objBLJobs_Completed.GetNewJobsForProcess()

        Logger.TraceLog("Jobs Count:" & lstJobs.Count.ToString(), "")

        ' Each of these eight names has a matching Case in GetSystemBookmarkValues that selects
        ' its stored procedure. The letter builders only treat template mapping items whose
        ' control name appears in this list as system bookmarks.
        Dim lstSystemBookmarks As New List(Of String)
        lstSystemBookmarks.Add("[#SBL_ScheduleWithMaintenanceCompanyData#]")
        lstSystemBookmarks.Add("[#SBL_ScheduleData#]")
        lstSystemBookmarks.Add("[#SBL_InspectionWithDate#]")
        lstSystemBookmarks.Add("[#SBL_InspectionWithResultData#]")
        lstSystemBookmarks.Add("[#SBL_InspectionData#]")
        lstSystemBookmarks.Add("[#SBL_ObjectData#]")
        lstSystemBookmarks.Add("[#SBL_ObjectWithValidityData#]")
        lstSystemBookmarks.Add("[#SB_ObjectAssetNumbers#]")

        For Each objMyJob As BLJobs_Completed In lstJobs
            If objMyJob.dbMergeByDestination Then
                '**********CODE TO GENERATE JOBS MERGED BY Entity type
                'START********
                JobProcessMergeByEntity(objMyJob, lstSystemBookmarks)
                '**********CODE TO GENERATE JOBS MERGED BY Entity type
                'FINISH*******
            Else
                JobProcessNormal(objMyJob, lstSystemBookmarks)
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Builds a letter for one schedule. It copies the template to a docx under a folder named for
    ''' the schedule, fills relatorio fields and system bookmark tables, renders it to PDF, and
    ''' returns the PDF path, or an empty string if rendering fails.
    ''' </summary>
    Private Function GenerateLetter(ScheduleId As Integer?, MailTypeId As Integer, TemplateParameter As CHReports.BLReportGenerateParameters, lstSystemBookmarks As List(Of String), strObjectIds As String, strScheduleIds As String) As String
        Try
            Dim strResultFilePath As String = String.Empty
            Dim objSPFTReportGeneration As New SPFTReportGeneration()
            ' The Integer literal 1 is converted to the string "1", which becomes the last part of
            ' the file name.
            Dim fileExtensionType As String = 1
            Dim strInputTemplatePath As String = PI.WordReport.Utilities.GetTemplate(TemplateParameter.TemplateId, TemplateParameter.TemplateVersionId.ToString(), TemplateParameter.TemplateName)
            Dim strOriginalTemplateName As String = TemplateParameter.TemplateName
            ' A ScheduleId with no value turns into an empty string here, so the folder name has
            ' no schedule part.
            strResultFilePath = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.SPFTSchedule, False) & ScheduleId.ToString() & "\"
            strResultFilePath = PI.WordReport.Utilities.GetFileType(strResultFilePath)

            Dim templatename As String() = TemplateParameter.TemplateName.Split(".")
            Dim sertFileName As String = String.Concat(TemplateParameter.TemplateId.ToString(), "_@", templatename(0), "_", TemplateParameter.TemplateVersionId.ToString(), "_", fileExtensionType)
            strResultFilePath = String.Concat(strResultFilePath, sertFileName, ".docx")

            ' The output docx must exist at strResultFilePath before the report is filled, because
            ' the report later works on that path.
            TemplateConverter.ConvertDOTXtoDOCX.Convert(strInputTemplatePath, strResultFilePath)

            Dim objPlaceholderSysBookmarks As New List(Of WELMERIA.MSWord.PlaceholdersParam)

            ' With template ID 0 or less, no placeholders are added and the report is generated
            ' from an empty list.
            If (TemplateParameter.TemplateId > 0) Then
                Dim dt As New DataTable()
                Dim Sparam As New WELMERIA.MSWord.PlaceholdersParam()
                Dim lstMappingItems As List(Of DormeVelTemplateMapingItem) = DLProjectRelatorio.GetTemplateMappingItemforRelatorio(TemplateParameter.TemplateId).ToList()
                ' Only the first row of the relatorio info is used for the field placeholders.
                dt = WELMERIADataConvert.ToDataTable(DLRelatorioInfo.PIGetRelatorioInfoByScheduleId(ScheduleId).ToList())
                Dim MyColumns As DataColumnCollection = dt.Columns
                For Each objTemplateMappingItem As DormeVelTemplateMapingItem In lstMappingItems
                    ' A mapping item is used as a field placeholder only when its FieldName is a
                    ' column of the relatorio info and that table has at least one row.
                    If (dt.Rows.Count > 0 AndAlso MyColumns.Contains(objTemplateMappingItem.FieldName)) Then
                        Sparam = New WELMERIA.MSWord.PlaceholdersParam()
                        Sparam.Name = objTemplateMappingItem.ControlName
                        ' Convert.ToString turns DBNull and Nothing into an empty string, so null
                        ' database values become empty placeholder text.
                        If String.IsNullOrEmpty(Convert.ToString(dt(0)(objTemplateMappingItem.FieldName))) Then
                            Sparam.Text = String.Empty
                        Else
                            Sparam.Text = dt(0)(objTemplateMappingItem.FieldName)
                        End If
                        objPlaceholderSysBookmarks.Add(Sparam)
                    End If
                Next

                ' The same mapping list is filtered again, this time keeping items whose control
                ' name is one of the system bookmarks passed in.
                Dim lstSystemBookmarkMapping As List(Of DormeVelTemplateMapingItem) = lstMappingItems.Where(Function(itm) lstSystemBookmarks.Contains(itm.ControlName)).Select(Function(o) o).ToList()
                For Each objTemplateMappingItem As DormeVelTemplateMapingItem In lstSystemBookmarkMapping
                    Sparam = New WELMERIA.MSWord.PlaceholdersParam()
                    Sparam.Table = GetSystemBookmarkValues(objTemplateMappingItem.ControlName, strObjectIds, strScheduleIds)

                    ' A bookmark whose procedure failed or returned Nothing is skipped, and no
                    ' placeholder is added for it.
                    If (Not Sparam.Table Is Nothing) Then
                        ' The asset numbers bookmark becomes plain text taken from the first cell
                        ' of the first row, and its table is dropped. If the result has no rows,
                        ' no placeholder is added.
                        If (objTemplateMappingItem.ControlName = "[#SB_ObjectAssetNumbers#]") Then
                            If (Sparam.Table.Rows.Count > 0) Then
                                Sparam.Name = objTemplateMappingItem.ControlName
                                Sparam.Text = Sparam.Table.Rows(0)(0).ToString()
                                Sparam.Table = Nothing
                                objPlaceholderSysBookmarks.Add(Sparam)
                            End If
                        Else
                            ' All other system bookmarks are passed as tables in the Custom1 style
                            ' with empty text.
                            Sparam.Name = objTemplateMappingItem.ControlName
                            Sparam.Text = ""
                            Sparam.IsTable = True
                            Sparam.StyleName = "Custom1"
                            objPlaceholderSysBookmarks.Add(Sparam)
                        End If
                    End If
                Next
            End If

            Dim objReport As New PI.WordReport.SPFT.Report(objPlaceholderSysBookmarks)
            objReport.ReportFilePath = strResultFilePath
            objReport.PDF = True

            Dim BookMarkValue As String = ""

            ' The template's DefaultBookMarkValue is read only for a non-zero template ID.
            ' FirstOrDefault gives Nothing when no template row matches.
            If (Not TemplateParameter.TemplateId = 0) Then
                Using ctx As New BrareVio()
                    BookMarkValue = (From RT In ctx.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = TemplateParameter.TemplateId Select RT.DefaultBookMarkValue).FirstOrDefault()
                End Using
            End If

            If objReport.Generate(BookMarkValue) Then
                strResultFilePath = strResultFilePath.ToLower().Replace(".docx", ".pdf")
                Dim strDocxPath As String = strResultFilePath.ToLower().Replace(".pdf", ".docx")
                ' The intermediate docx is removed once the PDF exists, so only the PDF remains in
                ' the output folder.
                If IO.File.Exists(strDocxPath) Then
                    IO.File.Delete(strDocxPath)
                End If

                Logger.TraceLog("File Path - GenerateLetter " & strResultFilePath, "")
                Return strResultFilePath
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the stored procedure that belongs to a system bookmark, passing the object and schedule
    ''' IDs as text. It returns the result table with localized column names, or Nothing when the
    ''' connection does not open, the result is Nothing, or any exception occurs (which is logged).
    ''' </summary>
    Private Function GetSystemBookmarkValues(strBookmarkName As String, strObjectIds As String, strScheduleIds As String) As DataTable
        Try
            Dim objSQLConnection As New DLADOConnection()
            Dim results As New DataTable()
            Dim procedureName As String = String.Empty

            ' Empty ID strings are replaced with "0", so the procedures always receive a value.
            If (String.IsNullOrEmpty(strObjectIds)) Then
                strObjectIds = "0"
            End If

            If (String.IsNullOrEmpty(strScheduleIds)) Then
                strScheduleIds = "0"
            End If

            If (objSQLConnection.OpenConnection()) Then
                ' The Case labels are the same eight names that GetNewJobProcess lists. Any other
                ' name leaves procedureName empty.
                Select Case strBookmarkName
                    Case "[#SBL_ScheduleWithMaintenanceCompanyData#]"
                        procedureName = "usp_LetterScheduleWithMaintenanceCompanyData"
                    Case "[#SBL_ScheduleData#]"
                        procedureName = "usp_LetterScheduleData"
                    Case "[#SBL_InspectionWithDate#]"
                        procedureName = "usp_LetterInspectionWithDate"
                    Case "[#SBL_InspectionWithResultData#]"
                        procedureName = "usp_LetterInspectionWithResultData"
                    Case "[#SBL_InspectionData#]"
                        procedureName = "usp_LetterInspectionData"
                    Case "[#SBL_ObjectData#]"
                        procedureName = "usp_LetterObjectData"
                    Case "[#SBL_ObjectWithValidityData#]"
                        procedureName = "usp_LetterObjectWithValidityData"
                    Case "[#SB_ObjectAssetNumbers#]"
                        procedureName = "usp_LetterObjectAssetNumbers"
                End Select

                Dim cmd As New SqlCommand(procedureName, objSQLConnection.m_dbConnection)
                cmd.CommandType = CommandType.Text
                ' This second command replaces the first one, so the command that runs is the
                ' stored procedure call.
                cmd = New SqlCommand(procedureName, objSQLConnection.m_dbConnection)
                cmd.CommandType = CommandType.StoredProcedure

                cmd.Parameters.Add("@objectIds", SqlDbType.NVarChar).Value = strObjectIds
                cmd.Parameters.Add("@scheduleIds", SqlDbType.NVarChar).Value = strScheduleIds
                results = objSQLConnection.ExecuteCommand(cmd)

                If (Not results Is Nothing) Then
                    ' Each column name is replaced by its GetDBString translation, with the
                    ' original name as the fallback. The letter table headers therefore appear in
                    ' the localized text.
                    For Each column In results.Columns
                        column.ColumnName = GetDBString(column.ColumnName, column.ColumnName)
                    Next

                    Return results
                End If
            End If
        Catch ex As Exception
            Logger.TraceLog(ex.Message, "Get System Bookmark Values")
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a validity letter for one establishment. It adds fixed customer and object
    ''' placeholders from the establishment and its entity, then system bookmark tables, renders a
    ''' PDF under a folder named for the object ID, and returns its path, or an empty string if
    ''' rendering fails. The file naming, rendering and cleanup follow the same steps as
    ''' GenerateLetter.
    ''' </summary>
    Private Function GenerateLetterForObjectValidity(objectId As Long, MailTypeId As Integer, TemplateParameter As CHReports.BLReportGenerateParameters, lstSystemBookmarks As List(Of String), strObjectIds As String, strScheduleIds As String) As String
        Try
            Dim strResultFilePath As String = String.Empty
            Dim objSPFTReportGeneration As New SPFTReportGeneration()
            Dim objBLEstablishment As New BLEstablishment()
            Dim objBLEntity As New BLEntity()
            Dim fileExtensionType As String = 1
            Dim strInputTemplatePath As String = PI.WordReport.Utilities.GetTemplate(TemplateParameter.TemplateId, TemplateParameter.TemplateVersionId.ToString(), TemplateParameter.TemplateName)
            Dim strOriginalTemplateName As String = TemplateParameter.TemplateName
            strResultFilePath = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.InspectionObjectScheduleLetterReport, False) & objectId.ToString() & "\"
            strResultFilePath = PI.WordReport.Utilities.GetFileType(strResultFilePath)

            Dim templatename As String() = TemplateParameter.TemplateName.Split(".")
            Dim sertFileName As String = String.Concat(TemplateParameter.TemplateId.ToString(), "_@", templatename(0), "_", TemplateParameter.TemplateVersionId.ToString(), "_", fileExtensionType)
            strResultFilePath = String.Concat(strResultFilePath, sertFileName, ".docx")

            TemplateConverter.ConvertDOTXtoDOCX.Convert(strInputTemplatePath, strResultFilePath)

            Dim objPlaceholderSysBookmarks As New List(Of WELMERIA.MSWord.PlaceholdersParam)
            Dim sParam As New WELMERIA.MSWord.PlaceholdersParam()

            ' Only the first establishment returned for the ID is used. An empty result throws on
            ' the index, and the exception is rethrown to the caller.
            objBLEstablishment = objBLEstablishment.GetPIEstablishmentbyId(objectId)(0)

            If objBLEstablishment IsNot Nothing Then

                ' Only the first entity of the establishment is used, and the customer
                ' placeholders are added only when it is found.
                objBLEntity = objBLEntity.GetPIEntity(objBLEstablishment.dbID_PI_Entity)(0)

                If objBLEntity IsNot Nothing Then
                    ' Each customer field becomes a placeholder whose text is empty when the field
                    ' is null or empty, so all nine customer placeholders are added whenever the
                    ' entity exists.
                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerName#]"

                    If String.IsNullOrEmpty(objBLEntity.dbName) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbName
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerAddress#]"

                    If String.IsNullOrEmpty(objBLEntity.dbAddress) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbAddress
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerCodPostal#]"

                    If String.IsNullOrEmpty(objBLEntity.dbPostalCode) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbPostalCode
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerLocal#]"

                    If String.IsNullOrEmpty(objBLEntity.dbLocation) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbLocation
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerDoor#]"

                    If String.IsNullOrEmpty(objBLEntity.dbDoorNo) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbDoorNo
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerFloor#]"

                    If String.IsNullOrEmpty(objBLEntity.dbFloor) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbFloor
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerBlock#]"

                    If String.IsNullOrEmpty(objBLEntity.dbBlock) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbBlock
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerNIF#]"

                    If String.IsNullOrEmpty(objBLEntity.dbNIF) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbNIF
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Name = "[#CustomerObservations#]"

                    If String.IsNullOrEmpty(objBLEntity.dbObservations) Then
                        sParam.Text = String.Empty
                    Else
                        sParam.Text = objBLEntity.dbObservations
                    End If

                    objPlaceholderSysBookmarks.Add(sParam)

                End If

                ' The object placeholders come from the establishment itself, and all eleven are
                ' added whenever the establishment exists, even without an entity.
                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectName#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbNameofEstablishment) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbNameofEstablishment
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectAddress#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbAddresses) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbAddresses
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectCodPostal#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbPostalCode) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbPostalCode
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectLocal#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbLocation) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbLocation
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectDoor#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbDoorNo) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbDoorNo
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectFloor#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbFloor) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbFloor
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectBlock#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbBlock) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbBlock
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectNIF#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbNIF) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbNIF
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                ' The process number placeholder takes its text from the establishment's asset
                ' number.
                sParam.Name = "[#ProcessNumber#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbAssetNumber) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbAssetNumber
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectValidityDate#]"

                If Not objBLEstablishment.dbValidityDate.HasValue Then
                    sParam.Text = String.Empty
                Else
                    ' The validity date is written as day/month/year with the time dropped, for
                    ' example "05/03/2024".
                    sParam.Text = objBLEstablishment.dbValidityDate.Value.Date.ToString("dd/MM/yyyy")
                End If

                objPlaceholderSysBookmarks.Add(sParam)

                sParam = New WELMERIA.MSWord.PlaceholdersParam()
                sParam.Name = "[#ObjectObservations#]"

                If String.IsNullOrEmpty(objBLEstablishment.dbObservation) Then
                    sParam.Text = String.Empty
                Else
                    sParam.Text = objBLEstablishment.dbObservation
                End If

                objPlaceholderSysBookmarks.Add(sParam)

            End If

            If (TemplateParameter.TemplateId > 0) Then
                ' Unlike GenerateLetter, no relatorio field mapping is done here. Only the mapping
                ' items that are system bookmarks are filled, and they are fetched by the same
                ' rules as in GenerateLetter.
                Dim lstSystemBookmarkMapping As List(Of DormeVelTemplateMapingItem) = DLProjectRelatorio.GetTemplateMappingItemforRelatorio(TemplateParameter.TemplateId).ToList().Where(Function(itm) lstSystemBookmarks.Contains(itm.ControlName)).Select(Function(o) o).ToList()
                For Each objTemplateMappingItem In lstSystemBookmarkMapping
                    sParam = New WELMERIA.MSWord.PlaceholdersParam()
                    sParam.Table = GetSystemBookmarkValues(objTemplateMappingItem.ControlName, strObjectIds, strScheduleIds)

                    If (Not sParam.Table Is Nothing) Then
                        If (objTemplateMappingItem.ControlName = "[#SB_ObjectAssetNumbers#]") Then
                            If (sParam.Table.Rows.Count > 0) Then
                                sParam.Name = objTemplateMappingItem.ControlName
                                sParam.Text = sParam.Table.Rows(0)(0).ToString()
                                sParam.Table = Nothing
                                objPlaceholderSysBookmarks.Add(sParam)
                            End If
                        Else
                            sParam.Name = objTemplateMappingItem.ControlName
                            sParam.Text = ""
                            sParam.IsTable = True
                            sParam.StyleName = "Custom1"
                            objPlaceholderSysBookmarks.Add(sParam)
                        End If
                    End If
                Next
            End If

            Dim objReport As New PI.WordReport.SPFT.Report(objPlaceholderSysBookmarks)
            objReport.ReportFilePath = strResultFilePath
            objReport.PDF = True

            Dim BookMarkValue As String = ""

            If (Not TemplateParameter.TemplateId = 0) Then
                Using ctx As New BrareVio()
                    BookMarkValue = (From RT In ctx.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = TemplateParameter.TemplateId Select RT.DefaultBookMarkValue).FirstOrDefault()
                End Using
            End If

            ' On success the path is lowercased, switched to .pdf, and the docx is deleted,
            ' exactly as in GenerateLetter.
            If objReport.Generate(BookMarkValue) Then
                strResultFilePath = strResultFilePath.ToLower().Replace(".docx", ".pdf")
                Dim strDocxPath As String = strResultFilePath.ToLower().Replace(".pdf", ".docx")
                If IO.File.Exists(strDocxPath) Then
                    IO.File.Delete(strDocxPath)
                End If

                Logger.TraceLog("File Path - GenerateLetter " & strResultFilePath, "")
                Return strResultFilePath
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Generates the report for a schedule and entity type and returns its file path after
    ''' GetFileFilePath resolves it. Web faults are rethrown as they are, and other exceptions are
    ''' rethrown as well.
    ''' </summary>
    Private Function GenerateReport(scheduleId As Integer, entityType As String) As String
        Try
            Dim ErrorMessages As List(Of String) = New List(Of String)
            Dim result As String = String.Empty
            Dim FileLocation As String = String.Empty
            Dim objBLReportGeneration As New BLReportGeneration()
            ' Only the schedule ID, entity type and result text carry values; every other argument
            ' is zero or empty. The code reads result after the call to detect the mandatory
            ' question case.
            FileLocation = objBLReportGeneration.GenerateReport(scheduleId, 0, 0, 0, result, 0, "", entityType, 0, 0)

            ' IsNumeric guards the comparison. With non-numeric result text, AndAlso skips the
            ' numeric comparison, and the file path is resolved instead.
            If (IsNumeric(result) AndAlso result = CInt(IxteVex.ErrorCode.ErrorType.MandatoryQuestion_NotExecute)) Then
                Throw ExceptionContainer.PIException(GetDBString("lbl_RequiredMandatoryQuestionReportGeneration", "Required Mandatory Question Execution for Report Generation"), "GenerateReport")
            Else
                FileLocation = GetFileFilePath(FileLocation)
            End If

            Return FileLocation
        Catch wfe As WebFaultException(Of ExceptionContainer)
            Throw wfe
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Combines the given PDFs into one file in the system temp folder and returns the path of the
    ''' combined file.
    ''' </summary>
    Private Function MergeFilesInTempPath(strLstURL As List(Of String)) As String
        Dim strResultFilePath As String
        Dim Filepath = Path.GetTempPath()
        Dim strDirectory As String = String.Empty
        Dim objPDF As New PI.WordReport.WelmeriaPDFGenerate()
        strResultFilePath = objPDF.CombineMultiplePDFsToTemp(strLstURL.ToArray(), Filepath, False)
        Return strResultFilePath
    End Function

    ''' <summary>
    ''' Same combination as MergeFilesInTempPath, but the output goes to the folder given for
    ''' MergeWorkSheetPrintFile instead of the temp folder.
    ''' </summary>
    Private Function MergePrintFiles(strLstURL As List(Of String)) As String
        Dim strResultFilePath As String
        Dim Filepath = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.MergeWorkSheetPrintFile, False)
        Dim strDirectory As String = String.Empty
        Dim objPDF As New PI.WordReport.WelmeriaPDFGenerate()
        strResultFilePath = objPDF.CombineMultiplePDFsToTemp(strLstURL.ToArray(), Filepath, False)
        Return strResultFilePath
    End Function

End Class
