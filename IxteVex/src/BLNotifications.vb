' Business-layer notification logic over the PI_Notifications table. It reads a user's
' notification counts and pages of notifications. It also creates notification rows for schedule
' changes, checklist changes, internal-table changes, version updates and direct web messages,
' using device tokens from PI_DeviceInfos. The creating methods fill a new BLNotifications through
' its db properties and pass it to SaveNotification; all except PushNotificationInternalTables
' then send a push with EmailDataSource.SendPUSHNotification. The status "N", the
' IsSystemNotification flag and the notification code written here are the same values the read
' methods filter on, so any change to one side must be matched on the other.
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities

''' <summary>
''' With DataContract serialization only the members marked DataMember are written, so the private
''' backing fields and the notification code fields below never leave the process.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class BLNotifications
    Inherits BLNotificationsPrivate
#Region "Variables"
    Dim _dbID As Long
    Dim _dbEmployeeId As Integer?
    Dim _dbMessage As String
    Dim _dbDeviceID As String
    Dim _dbNotificationCode As String
    Dim _dbReferenceValue As String
    ''' <summary>
    ''' Rows created in this class always start with status "N", and the count and unread-list
    ''' queries select on that value.
    ''' </summary>
    Dim _dbStatus As Char?
    Dim _dbCreatorUserId As Integer
    Dim _dbCreationDate As DateTime
    Dim _dbModifierUserId As Integer?
    Dim _dbModifiedDate As DateTime?
    Dim _dbEmployeename As String
    ''' <summary>
    ''' Saved as True for checklist and internal-table rows and False for schedule, version and web
    ''' rows; GetNotificationList returns the True rows, while GetNotificationCount and
    ''' GetAllNotificationList exclude them.
    ''' </summary>
    Dim _dbIsSystemNotification As Boolean?
    Dim _dbNotificationMessage As String

    ''' <summary>
    ''' Declared without As, so this and the other code fields below are typed Object. This one is
    ''' the code written by PushNotification; the next lines are used by PushNotificationChecklist,
    ''' PushNotificationVersionUpdate, PushNotificationBasedonDevice and
    ''' PushNotificationInternalTables in that order.
    ''' </summary>
    Dim _ScheduleNotification = "PNU003"

    Dim _ChecklistNotification = "PNC002"
    Dim _VersionUpdateNotification = "PNC001"
    Dim _WebNotification = "WEB001"
    Dim _InternalTableNotification = "PNIT004"


    <DataMember()>
    Public Property dbIsSystemNotification As Boolean?
        Get
            Return _dbIsSystemNotification
        End Get
        Set(ByVal value As Boolean?)
            _dbIsSystemNotification = value
        End Set
    End Property

    <DataMember()>
    Public Property dbNotificationMessage As String
        Get
            Return _dbNotificationMessage
        End Get
        Set(ByVal value As String)
            _dbNotificationMessage = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEmployeename As String
        Get
            Return _dbEmployeename
        End Get
        Set(ByVal value As String)
            _dbEmployeename = value
        End Set
    End Property

#End Region

    <DataMember()>
    Public Property dbID As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbEmployeeId As Integer?
        Get
            Return _dbEmployeeId
        End Get

        Set(ByVal value As Integer?)
            _dbEmployeeId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbStatus As Char?
        Get
            Return _dbStatus
        End Get

        Set(ByVal value As Char?)
            _dbStatus = value
        End Set
    End Property

    <DataMember()>
    Public Property dbNotificationCode As String
        Get
            Return _dbNotificationCode
        End Get
        Set(ByVal value As String)
            _dbNotificationCode = value
        End Set
    End Property

    <DataMember()>
    Public Property dbReferenceValue As String
        Get
            Return _dbReferenceValue
        End Get
        Set(ByVal value As String)
            _dbReferenceValue = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDeviceID As String
        Get
            Return _dbDeviceID
        End Get
        Set(ByVal value As String)
            _dbDeviceID = value
        End Set
    End Property

    <DataMember()>
    Public Property dbMessage As String
        Get
            Return _dbMessage
        End Get
        Set(ByVal value As String)
            _dbMessage = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatorUserId As Integer
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreationDate As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifierUserId As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifiedDate As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the employee's non-system rows that are not deleted and have status "N". A null
    ''' IsDelete counts as not deleted. On any exception it logs and returns -1, so callers can tell
    ''' a failure from a real zero.
    ''' </summary>
    Public Function GetNotificationCount(ByVal UserID As Long, ByVal NotificationID As String) As Long
        Try
            Dim db As New BrareVio
            Dim data = (From a In db.PI_Notifications
                        Where a.IsSystemNotification <> True AndAlso
                            a.EmployeeId.HasValue AndAlso (a.IsDelete Is Nothing Or a.IsDelete = False) AndAlso
                            a.EmployeeId = UserID AndAlso a.Status = "N" Select a).Count
            Return data
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Unlike GetNotificationCount, this selects the system rows (IsSystemNotification = True) with
    ''' status "N", projected into SendNotification. On failure it logs and returns an empty list,
    ''' not Nothing.
    ''' </summary>
    Public Function GetNotificationList(ByVal UserID As Long, ByVal NotificationID As String) As List(Of SendNotification)
        Try
            Dim db As New BrareVio
            Dim result As New List(Of SendNotification)
            result = (From data In db.PI_Notifications Where data.EmployeeId.HasValue AndAlso data.IsSystemNotification = True AndAlso data.EmployeeId = UserID AndAlso (data.IsDelete Is Nothing Or data.IsDelete = False) AndAlso data.Status = "N"
                   Select New SendNotification() With {.dbID = data.ID, _
                                                       .dbCreationDate = data.CreationDate, _
                                                       .dbMessage = data.Message, _
                                                       .dbReferenceValue = data.ReferenceValue, _
                                                       .dbNotificationCode = data.NotificationCode}).ToList()
            Return result

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Dim data As New List(Of SendNotification)
            Return data
        End Try
    End Function

    ''' <summary>
    ''' Builds one IQueryable in stages, so the filters, ordering and paging all run as a single
    ''' query when Count and ToList execute.
    ''' </summary>
    Public Function GetAllNotificationList(ByVal UserID As Long, ByVal NotificationID As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal Status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of SendNotification)
        Try
            Dim db As New BrareVio
            Dim data2 As IQueryable(Of SendNotification)
            Dim notifications As IQueryable(Of PI_Notification)
            notifications = (From data In db.PI_Notifications Where data.EmployeeId.HasValue AndAlso (data.IsDelete Is Nothing Or data.IsDelete = False) AndAlso data.EmployeeId = UserID AndAlso data.IsSystemNotification <> True).AsQueryable
            ' A dateFrom left at DateTime.MinValue (year 1) turns the date filter off. When the
            ' filter is on, only the date parts are compared, so dateTo includes that whole day: 1
            ' March to 3 March keeps rows up to 23:59 on 3 March.
            If dateFrom.Year > 1 Then
                notifications = notifications.Where(Function(a) a.CreationDate.Date >= dateFrom.Date AndAlso a.CreationDate.Date <= dateTo.Date)
            End If
            ' An empty or null Status means rows of every status are returned.
            If Not String.IsNullOrEmpty(Status) Then
                notifications = notifications.Where(Function(a) a.Status = Status)
            End If
            data2 = notifications.Select(Function(data) New SendNotification() With {.dbID = data.ID,
                                                                             .dbCreationDate = data.CreationDate,
                                                                             .dbMessage = data.Message,
                                                                             .dbReferenceValue = data.ReferenceValue,
                                                                             .dbStatus = data.Status,
                                                                             .dbIsSysNotification = data.IsSystemNotification,
                                                                             .dbNotifcationMessgae = data.NotficationMessage,
                                                                             .dbNotificationCode = data.NotificationCode})
            data2 = data2.OrderByDescending(Function(a) a.dbCreationDate)
            data2 = From a In data2
            ' recordCount is the total after filtering and before paging, for the caller's pager.
            recordCount = data2.Count
            ' startIndex is a row offset, not a page number: startIndex 20 with pageSize 10
            ' returns the 21st to 30th newest rows.
            Return data2.Skip(startIndex).Take(pageSize).ToList()

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Dim data As New List(Of SendNotification)
            Return data
        End Try
    End Function

    ''' <summary>
    ''' There is no Try here, so any exception from the data layer reaches the caller.
    ''' </summary>
    Public Function DeleteNotification(ByVal ID_Notification As Long) As Boolean
        Dim db As New DLNotifications
        Return db.DeleteNotification(ID_Notification)
    End Function

    ''' <summary>
    ''' filterContition is a System.Linq.Dynamic.Core expression string applied with Where(string).
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows. The source is built
    ''' again for the count and for the page, so each branch reads the data twice.
    ''' </summary>
    Public Function GetNotificationPaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLNotifications)
        Dim db As New DLNotifications
        If filterContition = String.Empty Then
            recordCount = GetDataWeb(db.GetAllNotificationForWEB).Count
            Return GetDataWeb(db.GetAllNotificationForWEB).Skip(pageIndex * pageSize).Take(pageSize).ToList
        Else
            recordCount = GetDataWeb(db.GetAllNotificationForWEB).Where(filterContition).Count
            Return GetDataWeb(db.GetAllNotificationForWEB).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
        End If

    End Function


    ''' <summary>
    ''' Returns True whenever the data-layer call completes without throwing; that call's own result
    ''' is not checked.
    ''' </summary>
    Public Function UpdateNotificationStatus(ByVal UserID As Long, ByVal UniqueID As Long) As Boolean
        Try
            Dim db As New DLNotifications
            db.UpdateStatusInNotification(UserID, UniqueID)
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the schedule-notification switch from the first DormeVelMastSetups row. A null flag
    ''' gives False, and so does an empty table, because FirstOrDefault of a Boolean is False.
    ''' </summary>
    Public Function ScheduleNotificationAlert() As Boolean
        Try
            Dim db As New BrareVio
            Dim data = (From a In db.DormeVelMastSetups Select a.NotifiyScheduleinfo.GetValueOrDefault(False)).FirstOrDefault()
            Return data
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Nothing is saved or sent when EmployeeId is 0 or negative, yet the method still returns
    ''' True. Only an exception returns False.
    ''' </summary>
    Public Function PushNotification(ByVal Scheduleid As Long, ByVal EmployeeId As Long, ByVal LoginUserId As Long, ByVal Templatecode As String, ByVal EmailMessage As String) As Boolean
        Dim Message As String = String.Empty

        Try
            If EmployeeId > 0 Then
                ' An anonymous type declared with New With has settable properties in Visual
                ' Basic, so Devicetoken can be assigned below.
                Dim mpi = New With {.Devicetoken = String.Empty}
                Dim db As New BrareVio
                ' Each template code picks a localized label, with the second argument as the
                ' fallback text. Any other code leaves Message empty, so the stored text becomes "
                ' : " followed by the schedule code.
                If Templatecode = "SCNEW" Then
                    Message = BaseBusiness.GetDBString("lblNotifyScheduleNew", "Detalhe do Agendamento")
                ElseIf Templatecode = "SCUD" Then
                    Message = BaseBusiness.GetDBString("lblNotifyScheduleUpdate", "Schedule Changed")
                ElseIf Templatecode = "SCRM" Then
                    Message = BaseBusiness.GetDBString("lblNotifyScheduleCancel", "Cancelada agenda Detalhes")
                End If
                mpi.Devicetoken = GetDeviceIdForUser(EmployeeId)

                Dim bl = New BLAgendamentor
                Dim SchedulelCode = String.Empty
                ' If the schedule is not found, the reference value and message suffix stay empty
                ' and the row is still saved.
                bl = bl.GetAgendamentor(Scheduleid)
                If bl IsNot Nothing Then
                    SchedulelCode = bl.dbCode
                End If

                Dim notification = New BLNotifications
                ' Counted before SaveNotification runs, so the +1 includes the row about to be
                ' added. If the token already has 4 non-deleted rows, 5 is sent as the last push
                ' argument.
                Dim Count = (From a In db.PI_Notifications Where (a.IsDelete Is Nothing Or a.IsDelete = False) AndAlso a.NotificationID = mpi.Devicetoken).Count + 1
                notification.dbDeviceID = mpi.Devicetoken
                notification.dbReferenceValue = SchedulelCode
                notification.dbMessage = Message & " : " & SchedulelCode
                notification.dbEmployeeId = EmployeeId
                notification.dbCreatorUserId = LoginUserId
                notification.dbID = 0
                notification.dbStatus = "N"
                notification.dbNotificationCode = _ScheduleNotification
                notification.dbIsSystemNotification = False
                notification.dbNotificationMessage = EmailMessage
                ' The row is saved even when the employee has no device token; only the push below
                ' depends on having one.
                SaveNotification(notification)
                If Not String.IsNullOrEmpty(mpi.Devicetoken) Then
                    Dim EmailDataSource As New EmailDataSource
                    EmailDataSource.SendPUSHNotification("", mpi.Devicetoken, "", "", "", Message, Count)
                End If
            End If
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Records one internal-table change for every device that has a token. Unlike the other push
    ''' methods, it only writes or refreshes rows and sends no push message.
    ''' </summary>
    Public Function PushNotificationInternalTables(ByVal LoginUserId As Long?, ByVal NotificationMessage As String) As Boolean
        Dim Message As String = String.Empty
        Dim Token = New With {.Devicetoken = String.Empty, .InfoNotificationmessage = NotificationMessage}
        Try
            Dim db As New BrareVio
            ' The change text is appended to the localized label for the stored message. The raw
            ' text is also kept in ReferenceValue, which is the key used to find duplicates below.
            Message = BaseBusiness.GetDBString("lblNotifyInternalTable", "Changes in internal table.....")
            Message = Message & " : " & Token.InfoNotificationmessage

            Dim deviceinfo As List(Of PI_DeviceInfo) = (From DI In db.PI_DeviceInfos Select DI).ToList

            For Each item In deviceinfo
                Dim Notification = New With {.Devicetoken = String.Empty}
                Notification.Devicetoken = item.NotificationID
                If Not String.IsNullOrEmpty(Notification.Devicetoken) Then
                    ' An unread, non-deleted row for the same device token and the same message
                    ' text only has its timestamp refreshed, so repeated changes to one table leave a
                    ' single unread row per device. Neither branch sends a push message.
                    Dim ID = (From a In db.PI_Notifications Where a.Status = "N" AndAlso (a.IsDelete Is Nothing Or a.IsDelete = False) AndAlso a.NotificationID = Notification.Devicetoken AndAlso a.ReferenceValue = Token.InfoNotificationmessage Select NotificationRowID = a.ID).FirstOrDefault
                    If ID = 0 Then
                        Dim notificationSave = New BLNotifications
                        Dim Count = (From a In db.PI_Notifications Where (a.IsDelete Is Nothing Or a.IsDelete = False) AndAlso a.NotificationID = Notification.Devicetoken).Count + 1
                        notificationSave.dbDeviceID = Notification.Devicetoken
                        notificationSave.dbReferenceValue = Token.InfoNotificationmessage
                        notificationSave.dbMessage = Message
                        If item.EmployeeId IsNot Nothing Then
                            notificationSave.dbEmployeeId = item.EmployeeId
                        Else
                            notificationSave.dbEmployeeId = Nothing
                        End If

                        ' The first EmployeeId in DormeVelEmployeeBasics is used as creator when
                        ' none is given. Assigning it to the parameter means later devices in the
                        ' loop reuse it without querying again.
                        If LoginUserId Is Nothing Then
                            LoginUserId = (From a In db.DormeVelEmployeeBasics Select a.EmployeeId).FirstOrDefault
                        End If
                        notificationSave.dbCreatorUserId = LoginUserId
                        notificationSave.dbID = 0
                        notificationSave.dbStatus = "N"
                        notificationSave.dbIsSystemNotification = True
                        notificationSave.dbNotificationCode = _InternalTableNotification
                        SaveNotification(notificationSave)
                    Else
                        Dim db1 As New DLNotifications
                        db1.UpdateNotificationDateTime(ID)
                    End If

                End If

            Next
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function


    Public Function UpdateDeviceIdforNotification(ByVal UserId As Integer, ByVal NotificationId As String) As Boolean
        Try
            Dim db As New DLNotifications
            db.UpdateDeviceIdforNotification(UserId, NotificationId)
            db.UpdateEmployeeIdforNotification(UserId, NotificationId)
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try

    End Function

#Region "Checklist Notifiy Section"
    ''' <summary>
    ''' Each device with a token gets at most one status "N" row per checklist, and the push is sent
    ''' only when that row is newly created. Repeated changes to a checklist do not notify a device
    ''' again until its earlier row is no longer status "N" or is deleted.
    ''' </summary>
    Public Function PushNotificationChecklist(ByVal ID_Checklist As Long, ByVal LoginUserId As Long, ByVal Checklistname As String) As Boolean
        Dim Message As String = String.Empty
        Dim Checklist = New With {.dbID_Checklist = ID_Checklist}

        Try
            Dim db As New BrareVio
            Message = BaseBusiness.GetDBString("lblNotifyChecklist", "Changes in the checklist")
            Message = Message & " : " & Checklistname

            Dim deviceinfo As List(Of PI_DeviceInfo) = (From DI In db.PI_DeviceInfos Select DI).ToList

            For Each item In deviceinfo
                Dim Notification = New With {.Devicetoken = String.Empty}
                Notification.Devicetoken = item.NotificationID
                If Not String.IsNullOrEmpty(Notification.Devicetoken) Then
                    ' Both sides are trimmed before comparing. The checklist ID is matched as
                    ' text, so checklist 42 matches a stored ReferenceValue of "42" or " 42 ".
                    Dim Count = (From NO In db.PI_Notifications Where NO.ReferenceValue.Trim = Convert.ToString(Checklist.dbID_Checklist).Trim AndAlso (NO.IsDelete Is Nothing Or NO.IsDelete = False) AndAlso NO.NotificationID = Notification.Devicetoken AndAlso NO.Status = "N").Count
                    If Count = 0 Then
                        Dim notificationSave = New BLNotifications
                        ' Unlike the other push methods, this count does not exclude deleted rows:
                        ' a token with 3 live and 2 deleted rows sends 6.
                        Count = (From a In db.PI_Notifications Where a.NotificationID = Notification.Devicetoken).Count + 1
                        notificationSave.dbDeviceID = Notification.Devicetoken
                        ' The Long ID is converted to String implicitly on assignment; that string
                        ' is what the duplicate check above compares against.
                        notificationSave.dbReferenceValue = Checklist.dbID_Checklist
                        notificationSave.dbMessage = Message
                        If item.EmployeeId IsNot Nothing Then
                            notificationSave.dbEmployeeId = item.EmployeeId
                        Else
                            notificationSave.dbEmployeeId = Nothing
                        End If
                        notificationSave.dbCreatorUserId = LoginUserId
                        notificationSave.dbID = 0
                        notificationSave.dbStatus = "N"
                        notificationSave.dbIsSystemNotification = True
                        notificationSave.dbNotificationMessage = ""
                        notificationSave.dbNotificationCode = _ChecklistNotification
                        SaveNotification(notificationSave)
                        Dim EmailDataSource As New EmailDataSource
                        EmailDataSource.SendPUSHNotification("", Notification.Devicetoken, "", "", "", Message, Count)
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Same pattern as ScheduleNotificationAlert, for the checklist-changes switch. A null flag or
    ''' an empty setup table gives False.
    ''' </summary>
    Public Function ChecklistNotificationAlert() As Boolean
        Try
            Dim db As New BrareVio
            Dim data = (From a In db.DormeVelMastSetups Select a.NotifiyChecklistChanges.GetValueOrDefault(False)).FirstOrDefault()
            Return data
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function
#End Region
#Region "Version Update Notify Section"
    ''' <summary>
    ''' There is no duplicate check here: every device with a token gets a new row and a push each
    ''' time this runs. The version URL is stored as the reference value.
    ''' </summary>
    Public Function PushNotificationVersionUpdate(ByVal URL As String, ByVal ID_Version As Long, ByVal LoginUserId As Long) As Boolean
        Dim Message As String = String.Empty
        Try
            Dim db As New BrareVio
            Message = BaseBusiness.GetDBString("lblNotifyNewVersionUpdate", "New version update...")

            Dim deviceinfo As List(Of PI_DeviceInfo) = (From DI In db.PI_DeviceInfos Select DI).ToList

            For Each item In deviceinfo
                Dim Notification = New With {.Devicetoken = String.Empty}
                Notification.Devicetoken = item.NotificationID
                If Not String.IsNullOrEmpty(Notification.Devicetoken) Then
                    Dim notificationSave = New BLNotifications
                    Dim Count = (From a In db.PI_Notifications Where (a.IsDelete Is Nothing Or a.IsDelete = False) AndAlso a.NotificationID = Notification.Devicetoken).Count + 1
                    notificationSave.dbDeviceID = Notification.Devicetoken
                    notificationSave.dbReferenceValue = URL
                    notificationSave.dbMessage = Message
                    If item.EmployeeId IsNot Nothing Then
                        notificationSave.dbEmployeeId = item.EmployeeId
                    Else
                        notificationSave.dbEmployeeId = Nothing
                    End If
                    notificationSave.dbIsSystemNotification = False
                    notificationSave.dbNotificationMessage = ""
                    notificationSave.dbCreatorUserId = LoginUserId
                    notificationSave.dbID = 0
                    notificationSave.dbStatus = "N"
                    notificationSave.dbNotificationCode = _VersionUpdateNotification
                    SaveNotification(notificationSave)
                    Dim EmailDataSource As New EmailDataSource
                    EmailDataSource.SendPUSHNotification("", Notification.Devicetoken, "", "", "", Message, Count)
                End If
            Next

            ' The version is marked as sent only after the loop finishes. If an exception occurs
            ' mid-loop, the method returns False without marking it, and the rows already saved
            ' stay in place.
            Dim db1 As New BLVersionManagement
            db1.UpdateNotificationSent(ID_Version)
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try

    End Function
#End Region
#Region "Based on the devicetokenID NotificationsSend"
    ''' <summary>
    ''' Sends a free-text message to one employee's first registered device token. The row is saved
    ''' even when the employee has no token; in that case no push is sent.
    ''' </summary>
    Public Function PushNotificationBasedonDevice(ByVal EmployeeId As Long, ByVal Messages As String, ByVal LoginUserId As Long) As Boolean
        Dim data = New With {.ID_User = EmployeeId}
        Dim Message As String = String.Empty
        Dim notification = New With {.Devicetoken = String.Empty}
        Try
            Dim db As New BrareVio
            Dim data1 As New List(Of BLNotifications)

            notification.Devicetoken = (From DI In db.PI_DeviceInfos Where DI.EmployeeId.HasValue AndAlso DI.NotificationID IsNot Nothing AndAlso DI.NotificationID <> String.Empty AndAlso DI.EmployeeId = data.ID_User Select DI.NotificationID).FirstOrDefault
            data1 = (From a In db.DormeVelEmployeeBasics Where a.EmployeeId = data.ID_User Select New BLNotifications With {.dbEmployeename = a.EmployeeName}).ToList
            Message = Messages
            Dim notificationSave = New BLNotifications
            notificationSave.dbDeviceID = notification.Devicetoken
            notificationSave.dbReferenceValue = ""
            notificationSave.dbMessage = Message
            notificationSave.dbEmployeeId = data.ID_User
            ' Item(0) throws when no employee has this ID. Because the Catch below rethrows, that
            ' error reaches the caller and nothing is saved.
            notificationSave.dbEmployeename = data1.Item(0).dbEmployeename
            notificationSave.dbCreatorUserId = LoginUserId
            notificationSave.dbID = 0
            notificationSave.dbStatus = "N"
            notificationSave.dbNotificationCode = _WebNotification
            notificationSave.dbIsSystemNotification = False
            notificationSave.dbNotificationMessage = ""
            SaveNotification(notificationSave)
            If Not String.IsNullOrEmpty(notification.Devicetoken) Then
                ' This count is taken after SaveNotification has run, so it already includes the new row.
                Dim Count = (From a In db.PI_Notifications Where (a.IsDelete Is Nothing Or a.IsDelete = False) AndAlso a.NotificationID = notification.Devicetoken).Count
                Dim EmailDataSource As New EmailDataSource
                EmailDataSource.SendPUSHNotification("", notification.Devicetoken, "", "", "", Message, Count)
            End If
            Return True
        Catch ex As Exception

            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists employees who have a device row with a non-empty token. The employee name is carried
    ''' in dbMessage, not dbEmployeename. Distinct is applied to the projected entries.
    ''' </summary>
    Public Function GetEmployeeFromDeviceInfo() As List(Of BLNotifications)
        Dim db As New BrareVio
        Dim data As New List(Of BLNotifications)
        data = (From a In db.PI_DeviceInfos
                Where a.EmployeeId.HasValue AndAlso a.NotificationID IsNot Nothing AndAlso a.NotificationID <> String.Empty
                Select New BLNotifications With {.dbMessage = a.DormeVelEmployeeBasic.EmployeeName,
                                                 .dbEmployeeId = a.EmployeeId}).Distinct.ToList
        Return data
    End Function

    ''' <summary>
    ''' Lists technicians (IsTecnico = True) joined through their services to service types. A
    ''' productId of 0 or less returns technicians for every service type; productId 5 keeps only
    ''' those with service type 5.
    ''' </summary>
    Public Function GetEmployeeBasedProduct(ByVal productId As Long) As List(Of BLNotifications)
        Dim db As New BrareVio
        Dim data As New List(Of BLNotifications)
        Dim list1 As New List(Of BLNotifications)
        Try
            Dim data1 = (From a In db.DormeVelEmployeeBasics Join b In db.DormeVelEmployeeServices On a.EmployeeId Equals b.EmployeeId Join c In db.DormeVelMastserviceTypes On b.ID_PI_TblMasterServiceType Equals c.PIServiceTypeId Where a.IsTecnico = True).AsQueryable
            If productId > 0 Then
                data1 = data1.Where(Function(a) a.c.PIServiceTypeId = productId)
            End If
            ' Distinct is applied to the projected entries, since one technician can join to
            ' several service rows.
            list1 = (From i In data1 Select New BLNotifications With {.dbEmployeeId = i.a.EmployeeId, .dbEmployeename = i.a.EmployeeName} Distinct).ToList

            Return list1
        Catch ex As Exception

            ' Errors are rethrown rather than logged, so the caller must handle them.
            Throw ex
        End Try

    End Function
#End Region

End Class
