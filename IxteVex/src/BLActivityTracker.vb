Imports System.Web.HttpContext
Imports System.Web
Imports System.Runtime.Caching
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Web.Services
Imports System.Web.Services.WebService
Imports System.Web.Services.Protocols
Imports System.ServiceModel.Activation
Imports BralaVex
Imports System.Linq
Imports PI.Connector


''' <summary>
''' Wraps activity-tracker rows for schedules as serializable business objects, and lets callers
''' list them, change a record's break time and delete them. Every public method goes through a new
''' DLActivityTracker to get rows, then sends them through GetDataList. GetDataList copies each row
''' into a new BLActivityTracker, with time values turned into strings and related descriptions
''' flattened into plain strings. UpdateActivityTrackerBreakTime reads the first row for a schedule,
''' writes a full copy with the new break data, and then reads the saved row back by the ID the data
''' layer returns. No instance state is shared between calls.
''' </summary>
<DataContract()>
Public Class BLActivityTracker
    Inherits BaseBusiness


    Private _dbID As Long
    Private _dbUserID As Integer
    ''' <summary>
    ''' Nullable, because a tracker row may have no schedule.
    ''' </summary>
    Private _dbScheduleID As Nullable(Of Integer)
    Private _dbInspectionCode As String
    Private _dbStartDate As Date
    ''' <summary>
    ''' Time values are kept as text, filled by calling ToString on the row's values in GetDataList.
    ''' </summary>
    Private _dbStartTime As String
    Private _dbEndTime As String
    Private _dbExecutionTime As String
    Private _dbTravelTime As String
    Private _dbBreakTime As String
    Private _dbBreakDescription As String
    Private _dbTotalTime As String
    ''' <summary>
    ''' Audit fields. GetDataList fills only the created pair, so the modified pair stays Nothing in
    ''' list results.
    ''' </summary>
    Private _dbCreatedUserId As Nullable(Of Integer)
    Private _dbCreatedDate As Nullable(Of Date)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of Date)
    ''' <summary>
    ''' Together with _dbLookupDesc, holds the lookup value chosen for the break and its
    ''' description.
    ''' </summary>
    Private _dbLookupId As Nullable(Of Long)
    Private _dbLookupDesc As String


    ''' <summary>
    ''' DataMember marks each public property for serialization with the DataContractSerializer.
    ''' Fields without a property are not sent.
    ''' </summary>
    <DataMember()>
    Public Property dbID As Long
        Get
            Return Me._dbID
        End Get
        Set(value As Long)
            Me._dbID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbUserID As Integer
        Get
            Return Me._dbUserID
        End Get
        Set(value As Integer)
            Me._dbUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the source row has no schedule.
    ''' </summary>
    <DataMember()>
    Public Property dbScheduleID As Nullable(Of Integer)
        Get
            Return Me._dbScheduleID
        End Get
        Set(value As Nullable(Of Integer))
            Me._dbScheduleID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbInspectionCode As String
        Get
            Return Me._dbInspectionCode
        End Get
        Set(value As String)
            Me._dbInspectionCode = value
        End Set
    End Property

    <DataMember()>
    Public Property dbStartDate As Date
        Get
            Return Me._dbStartDate
        End Get
        Set(value As Date)
            Me._dbStartDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbStartTime As String
        Get
            Return Me._dbStartTime
        End Get
        Set(value As String)
            Me._dbStartTime = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEndTime As String
        Get
            Return Me._dbEndTime
        End Get
        Set(value As String)
            Me._dbEndTime = value
        End Set
    End Property

    <DataMember()>
    Public Property dbExecutionTime As String
        Get
            Return Me._dbExecutionTime
        End Get
        Set(value As String)
            Me._dbExecutionTime = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTravelTime As String
        Get
            Return Me._dbTravelTime
        End Get
        Set(value As String)
            Me._dbTravelTime = value
        End Set
    End Property

    ''' <summary>
    ''' When GetDataList fills this from a TimeSpan, it reads like "00:01:30". Callers that update
    ''' the break send seconds instead.
    ''' </summary>
    <DataMember()>
    Public Property dbBreakTime As String
        Get
            Return Me._dbBreakTime
        End Get
        Set(value As String)
            Me._dbBreakTime = value
        End Set
    End Property

    <DataMember()>
    Public Property dbBreakDescription As String
        Get
            Return Me._dbBreakDescription
        End Get
        Set(value As String)
            Me._dbBreakDescription = value
        End Set
    End Property

    <DataMember()>
    Public Property dbTotalTime As String
        Get
            Return Me._dbTotalTime
        End Get
        Set(value As String)
            Me._dbTotalTime = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatedUserId As Nullable(Of Integer)
        Get
            Return Me._dbCreatedUserId
        End Get
        Set(value As Nullable(Of Integer))
            Me._dbCreatedUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatedDate As Nullable(Of Date)
        Get
            Return Me._dbCreatedDate
        End Get
        Set(value As Nullable(Of Date))
            Me._dbCreatedDate = value
        End Set
    End Property

    ''' <summary>
    ''' GetDataList never sets this, so every returned object carries Nothing here.
    ''' </summary>
    <DataMember()>
    Public Property dbModifiedUserId As Nullable(Of Integer)
        Get
            Return Me._dbModifiedUserId
        End Get
        Set(value As Nullable(Of Integer))
            Me._dbModifiedUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifiedDate As Nullable(Of Date)
        Get
            Return Me._dbModifiedDate
        End Get
        Set(value As Nullable(Of Date))
            Me._dbModifiedDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbLookupId As Nullable(Of Long)
        Get
            Return Me._dbLookupId
        End Get
        Set(value As Nullable(Of Long))
            Me._dbLookupId = value
        End Set
    End Property

    ''' <summary>
    ''' An empty string, not Nothing, when the row has no related lookup value.
    ''' </summary>
    <DataMember()>
    Public Property dbLookupDesc As String
        Get
            Return Me._dbLookupDesc
        End Get
        Set(value As String)
            Me._dbLookupDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Projects each data row into a new object field by field. Both descriptive strings fall back
    ''' to an empty string when the related entity is missing, so callers never get Nothing for
    ''' them. An empty input list gives an empty result.
    ''' </summary>
    Private Function GetDataList(ByVal query As List(Of PI_ActivityTracker)) As List(Of BLActivityTracker)
        Return (From a In query
              Select New BLActivityTracker With {.dbID = a.ID, .dbUserID = a.UserID, .dbScheduleID = a.ScheduleID, .dbStartDate = a.StartDate, .dbStartTime = a.StartTime.ToString, _
                                                 .dbEndTime = a.EndTime.ToString, .dbExecutionTime = a.ExecutionTime.ToString, .dbTravelTime = a.TravelTime.ToString, _
                                                 .dbBreakTime = a.BreakTime.ToString, .dbBreakDescription = a.BreakDecription, .dbTotalTime = a.TotalTime.ToString, .dbCreatedUserId = a.CreatedUserId, .dbCreatedDate = a.CreatedDate, _
                                                 .dbLookupId = a.ID_PI_LookupValues, .dbLookupDesc = If(Not a.PI_LookupValue Is Nothing, a.PI_LookupValue.Description, ""), .dbInspectionCode = If(Not a.DormeVelAgendamentor Is Nothing, a.DormeVelAgendamentor.Code, "")}).ToList

    End Function

    ''' <summary>
    ''' Picks one of two filters, so startDate and userId matter only when scheduleId is zero.
    ''' </summary>
    Public Function GetActivityTrackerList(ByVal userId As Integer, ByVal startDate As Date, ByVal scheduleId As Integer) As List(Of BLActivityTracker)
        Dim query As List(Of PI_ActivityTracker)
        ' For an Integer, comparing with Nothing means comparing with 0. A scheduleId of 0
        ' therefore selects the date-and-user filter.
        If scheduleId = Nothing Then
            ' The date must equal StartDate exactly, so a startDate that carries a time part will
            ' not match a date-only value.
            query = (From a In (New DLActivityTracker).GetAllActivityTracker
                    Where a.StartDate = startDate And a.UserID = userId
                    Select a).ToList
        Else
            ' Matches on schedule alone, ignoring user and date, so rows from any user on that
            ' schedule come back.
            query = (From a In (New DLActivityTracker).GetAllActivityTracker
                    Where a.ScheduleID = scheduleId
                    Select a).ToList
        End If

        Return GetDataList(query)
    End Function

    ''' <summary>
    ''' Returns a list holding the updated row, or an empty list when no row has this schedule.
    ''' breakTime must be a whole number of seconds in text form.
    ''' </summary>
    Public Function UpdateActivityTrackerBreakTime(ByVal scheduleId As Integer, ByVal breakTime As String, ByVal breakDescription As String, ByVal lookupId As Long) As List(Of BLActivityTracker)
        Dim query As List(Of PI_ActivityTracker)
        Dim dlActivityTracker As New DLActivityTracker
        Dim activityTrackerData As New PI_ActivityTracker
        Dim activityTrackerUpdate As New PI_ActivityTracker

        ' If several rows share the schedule, only the first one returned is changed.
        activityTrackerData = (From a In dlActivityTracker.GetAllActivityTracker
                Where a.ScheduleID = scheduleId).FirstOrDefault

        If activityTrackerData Is Nothing Then
            Return New List(Of BLActivityTracker)
        End If

        ' Turns seconds into a TimeSpan, so "90" becomes 00:01:30. Integer.Parse throws on empty
        ' or non-numeric text, before anything is written.
        Dim ts As TimeSpan = TimeSpan.FromSeconds(Integer.Parse(breakTime))

        ' A new entity is built with every column copied from the existing row, so the data layer
        ' gets a full record in which only the break fields and modified pair change.
        activityTrackerUpdate.ID = activityTrackerData.ID
        activityTrackerUpdate.BreakTime = ts
        activityTrackerUpdate.BreakDecription = breakDescription
        activityTrackerUpdate.ID_PI_LookupValues = lookupId
        activityTrackerUpdate.ScheduleID = activityTrackerData.ScheduleID
        activityTrackerUpdate.UserID = activityTrackerData.UserID
        activityTrackerUpdate.StartDate = activityTrackerData.StartDate
        activityTrackerUpdate.StartTime = activityTrackerData.StartTime
        activityTrackerUpdate.EndTime = activityTrackerData.EndTime
        activityTrackerUpdate.CreatedUserId = activityTrackerData.CreatedUserId
        activityTrackerUpdate.CreatedDate = activityTrackerData.CreatedDate
        activityTrackerUpdate.ModifiedUserId = activityTrackerData.CreatedUserId
        ' Uses the server's local clock.
        activityTrackerUpdate.ModifiedDate = DateTime.Now
        activityTrackerUpdate.TotalTime = activityTrackerData.TotalTime
        activityTrackerUpdate.ExecutionTime = activityTrackerData.ExecutionTime
        activityTrackerUpdate.TravelTime = activityTrackerData.TravelTime

        ' The ID returned by the data layer replaces the read row's ID, and the re-query below
        ' then looks up that returned ID.
        activityTrackerData.ID = dlActivityTracker.UpdateActivityTracker_Details(activityTrackerUpdate)

        ' Reads the row back after the write, so the result shows the stored values and not the
        ' in-memory copy.
        query = (From a In dlActivityTracker.GetAllActivityTracker
                Where a.ID = activityTrackerData.ID
                Select a).ToList

        Return GetDataList(query)
    End Function

    ''' <summary>
    ''' Deletes by schedule only, passing scheduleId to the data layer and returning its Boolean
    ''' result.
    ''' </summary>
    Public Function DeleteActivityTracker(ByVal userId As Integer, ByVal scheduleId As Integer) As Boolean
        Return (New DLActivityTracker).DeleteActivityTracker(scheduleId)
    End Function
End Class
