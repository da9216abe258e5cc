Imports BralaVex
Imports PI.TranslationLayer
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web
Imports System.Web
Imports PI.Utilities

<DataContract()>
Partial Public Class BLJobs_History

    Inherits BaseBusiness


#Region "Serialized Properties"
    ''' <summary>
    ''' Each db property is filled by the projection in GetHistoryData and serialized as a
    ''' DataMember. The Nullable types let left-joined fields come back empty.
    ''' </summary>
    <DataMember()> Public Property dbID() As Long
    <DataMember()> Public Property dbInspectioNo() As String
    <DataMember()> Public Property dbProcessNo() As String
    <DataMember()> Public Property dbEntity() As String
    <DataMember()> Public Property dbObject() As String
    <DataMember()> Public Property dbCustomerAddress() As String
    <DataMember()> Public Property dbResult() As String
    <DataMember()> Public Property dbJobStatus() As String
    <DataMember()> Public Property dbInspector() As String
    <DataMember()> Public Property dbScheduleDate() As Nullable(Of DateTime)
    <DataMember()> Public Property dbInspectionDate() As Nullable(Of DateTime)
    <DataMember()> Public Property dbValidityDate() As Nullable(Of DateTime)
    <DataMember()> Public Property dbRecentAction() As String
    <DataMember()> Public Property dbViewReport() As String
    <DataMember()> Public Property dbID_PI_Jobs_Completed() As Nullable(Of Long)
    <DataMember()> Public Property dbcommunicationlogCount() As Nullable(Of Integer)
    <DataMember()> Public Property dbAgendamentorId_CH_tblagendamentor() As Nullable(Of Integer)
    <DataMember()> Public Property dbMail_Id_tblMail() As Nullable(Of Long)
    <DataMember()> Public Property dbCommunicationDate() As Nullable(Of DateTime)
    <DataMember()> Public Property dbReferenceFileName() As String
    <DataMember()> Public Property dbIsLatest() As Nullable(Of Boolean)
    <DataMember()> Public Property dbID_PI_MailType() As Nullable(Of Integer)
    <DataMember()> Public Property dbEstablishmentID() As Nullable(Of Long)

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' These are the values of sDate in GetJobHistoryMasterPagingData: 1 filters on validity date,
    ''' 2 on schedule date and 3 on inspection date. Any other value applies no range.
    ''' </summary>
    Enum SelectDate As Integer
        VALIDITY = 1
        SCHEDULE = 2
        INSPECTION = 3
    End Enum
    ''' <summary>
    ''' pageIndex is zero-based. recordCount receives the size of the whole filtered set, not just
    ''' the page.
    ''' </summary>
    Public Function GetJobHistoryMasterPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal JobCompletedId As Integer, ByVal sDate As Integer, ByVal fromdate As DateTime, ByVal toDate As DateTime, ByVal inspectionDate As DateTime, ByVal CommunicationDate As DateTime, ByVal schduleDate As DateTime, ByVal ValidityDate As DateTime) As List(Of BLJobs_History)
        Dim jobHisList As IQueryable(Of BLJobs_History)
        Dim obj As IQueryable(Of BLJobs_History)
        Dim jobhistoryList As List(Of BLJobs_History) = Nothing
        jobHisList = GetMasterData(JobCompletedId)
        ' With a job id, the date range (sDate, fromdate, toDate) is ignored, and only the
        ' single-day filters below can narrow the job's rows.
        If JobCompletedId > 0 Then
            obj = jobHisList.Where(Function(jh) jh.dbID_PI_Jobs_Completed = JobCompletedId)
        Else
            Select Case sDate
                Case SelectDate.VALIDITY
                    ' Both ends compare whole days, so the range is inclusive. fromdate at 10:00
                    ' on day D and toDate at 08:00 on day D+2 admit any row dated D, D+1 or D+2,
                    ' at any time.
                    obj = jobHisList.Where(Function(fq) fq.dbValidityDate.Value.Date >= fromdate.Date And fq.dbValidityDate.Value.Date <= toDate.Date)
                Case SelectDate.SCHEDULE
                    obj = jobHisList.Where(Function(fq) fq.dbScheduleDate.Value.Date >= fromdate.Date And fq.dbScheduleDate.Value.Date <= toDate.Date)
                Case SelectDate.INSPECTION
                    obj = jobHisList.Where(Function(fq) fq.dbInspectionDate.Value.Date >= fromdate.Date And fq.dbInspectionDate.Value.Date <= toDate.Date)
                Case Else
                    obj = jobHisList
            End Select
        End If
        ' A DateTime left at its default value (DateTime.MinValue, which Nothing compares equal
        ' to) skips the filter. Otherwise only rows on that same day match.
        If inspectionDate <> Nothing Then
            obj = obj.Where(Function(fq) fq.dbInspectionDate.Value.Date = inspectionDate.Date)
        End If
        If CommunicationDate <> Nothing Then
            obj = obj.Where(Function(fq) fq.dbCommunicationDate.Value.Date = CommunicationDate.Date)
        End If
        If schduleDate <> Nothing Then
            obj = obj.Where(Function(fq) fq.dbScheduleDate.Value.Date = schduleDate.Date)
        End If
        If ValidityDate <> Nothing Then
            obj = obj.Where(Function(fq) fq.dbValidityDate.Value.Date = ValidityDate.Date)
        End If
        ' An empty string skips the dynamic filter. Otherwise System.Linq.Dynamic.Core parses the
        ' string as a predicate over the BLJobs_History properties.
        If filterContition = String.Empty Then

            ' pageIndex 2 with pageSize 20 skips 40 rows and returns rows 41 to 60.
            jobhistoryList = obj.Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The count uses Distinct over the same filtered set, so identical rows count once.
            ' With 45 rows and pageSize 20, the caller has three pages.
            recordCount = obj.Distinct().Count()
        Else
            jobhistoryList = obj.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordCount = obj.Where(filterContition).Distinct().Count()

        End If
        Return jobhistoryList
    End Function


    ''' <summary>
    ''' This list is not paged: every matching row is returned, newest first as GeSubData orders
    ''' them, and recordCount is their number.
    ''' </summary>
    Public Function GetJobHistorySubPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal jobCompletedId As Integer, ByVal agendamentId As Nullable(Of Long), ByVal establishmentID As Nullable(Of Long), ByVal inspectionDate As DateTime, ByVal CommunicationDate As DateTime, ByVal schduleDate As DateTime, ByVal ValidityDate As DateTime) As List(Of BLJobs_History)
        Dim jobHisList As IQueryable(Of BLJobs_History)

        jobHisList = GeSubData(jobCompletedId, agendamentId, establishmentID)



        If inspectionDate <> Nothing Then
            ' Matching day, month and year separately gives the same whole-day match as comparing
            ' .Date.
            jobHisList = jobHisList.Where(Function(fq) fq.dbInspectionDate.Value.Day = inspectionDate.Day AndAlso fq.dbInspectionDate.Value.Month = inspectionDate.Month AndAlso fq.dbInspectionDate.Value.Year = inspectionDate.Year)
        End If
        If CommunicationDate <> Nothing Then
            jobHisList = jobHisList.Where(Function(fq) fq.dbCommunicationDate.Value.Day = CommunicationDate.Day AndAlso fq.dbCommunicationDate.Value.Month = CommunicationDate.Month AndAlso fq.dbCommunicationDate.Value.Year = CommunicationDate.Year)
        End If
        If schduleDate <> Nothing Then
            jobHisList = jobHisList.Where(Function(fq) fq.dbScheduleDate.Value.Date = schduleDate.Date)
        End If
        If ValidityDate <> Nothing Then
            jobHisList = jobHisList.Where(Function(fq) fq.dbValidityDate.Value.Date = ValidityDate.Date)
        End If
        ' Count runs as its own query, and ToList then runs the query again to fetch the rows.
        recordCount = jobHisList.Count()
        Return jobHisList.ToList()

    End Function

    ''' <summary>
    ''' Returns the completed job's schedule name. FirstOrDefault gives Nothing when no completed
    ''' job has this id or its schedule row is absent, because the join is inner.
    ''' </summary>
    Public Function GetScheduleName(ByVal jobCompletedId As Long) As String
        Dim dc As BrareVio = New BrareVio()
        Dim list = From JC In dc.PI_Jobs_Completeds
                   Join JS In dc.PI_Jobs_Schedules On
                   JC.ID_PI_Jobs_Schedule Equals JS.ID
                   Where JC.ID = jobCompletedId
                   Select JS.ScheduleName
        Return list.FirstOrDefault()
    End Function


    Private Function GetCommunicationlogCount(ByVal jobCompletedID As Nullable(Of Integer), ByVal establishmentId As Nullable(Of Integer)) As Nullable(Of Integer)

        Dim db As BrareVio = New BrareVio()
        Try
            ' Counts the log entries of one job and one establishment, the same count
            ' GetHistoryData computes inline. The Catch only rethrows, so errors reach the caller
            ' unchanged.
            GetCommunicationlogCount = (From ICL In db.PI_InspectionCommunication_Logs
                                        Where ICL.ID_PI_Jobs_Completed = jobCompletedID And ICL.ID_PI_Establishment = establishmentId).Count()
        Catch ex As Exception
            Throw
        End Try

    End Function
#End Region
End Class
