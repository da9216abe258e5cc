' Business logic for device records and device activity logs. Register creates or refreshes a
' device row keyed by its device identifier. LogOutDevice clears the employee and notification
' link on the newest row that matches a notification identifier. TrackDevice hands a location log
' to SaveTrackDevice through a background delegate call; SaveTrackDevice creates a missing device
' row, writes the log entry, then calls UpdateDeviceInfosVersion to store the app version.
' GetPI_DeviceInfoPaging pages device version rows built by GetData, with an optional dynamic LINQ
' filter.
Imports WELMERIA.Utilities
Imports System.Linq.Dynamic.Core


Public Class Device
    Inherits BaseBusiness

    ''' <summary>
    ''' Data-layer helper that Register, UpdateDeviceInfosVersion and LogOutDevice each replace with
    ''' a new instance before using it, so no method depends on a value left by another.
    ''' </summary>
    Private loDeviceData As BralaVex.Device

    ''' <summary>
    ''' Returns the data layer's result, which is greater than zero on success, or 0 otherwise.
    ''' errorCode is set to an ErrorType number as a string, but it is left unchanged when an
    ''' exception is caught.
    ''' </summary>
    Public Function Register(ByVal DeviceID As String, ByVal DeviceFamily As String, ByVal EmployeeId As Long?, ByVal NotificationID As String, ByRef errorCode As String, AppVersion As String) As Long
        Dim loBrareVio As New BralaVex.BrareVio
        Try
            With loBrareVio
                Dim loDevice As New BralaVex.PI_DeviceInfo  '' Database Entities

                loDevice.DeviceID = DeviceID
                loDevice.DeviceFamily = DeviceFamily
                loDevice.CreatedDate = GetCurrentDateTime()
                loDevice.Active = True
                loDevice.EmployeeId = EmployeeId
                loDevice.Version = AppVersion

                loDevice.NotificationID = NotificationID

                loDeviceData = New BralaVex.Device

                ' Only the newest row for this device identifier is considered, so older duplicate
                ' rows are ignored.
                Dim loDeviceInfo = (From a In .PI_DeviceInfos Where a.DeviceID = loDevice.DeviceID Order By a.CreatedDate Descending).FirstOrDefault

                If Not IsNothing(loDeviceInfo) Then
                    ' An existing inactive device is rejected with Device_NotActive and is not
                    ' reactivated. An active one is updated in place by reusing its ID, so every
                    ' supplied field, including EmployeeId and NotificationID, overwrites the
                    ' stored values.
                    If loDeviceInfo.Active Then
                        loDevice.ID = loDeviceInfo.ID
                        loDevice.Version = AppVersion
                        loDevice.ModifiedDate = GetCurrentDateTime()
                        Dim updated = loDeviceData.UpdateDeviceInfo(loDevice)
                        If updated > 0 Then
                            errorCode = CInt(IxteVex.ErrorCode.ErrorType.NoError)
                            Return updated
                        Else
                            errorCode = CInt(IxteVex.ErrorCode.ErrorType.Device_ErrorInRegister)
                            Return 0
                        End If

                    Else
                        errorCode = CInt(IxteVex.ErrorCode.ErrorType.Device_NotActive)
                        Return 0
                    End If
                Else
                    ' No row exists for this device identifier, so a new device is inserted with
                    ' CreatedDate set and ModifiedDate left empty.
                    Dim registered = loDeviceData.Register(loDevice)
                    If registered > 0 Then
                        errorCode = CInt(IxteVex.ErrorCode.ErrorType.NoError)
                        Return registered
                    Else
                        errorCode = CInt(IxteVex.ErrorCode.ErrorType.Device_ErrorInRegister)
                        Return 0
                    End If
                End If


            End With
        Catch ex As Exception
            Utilities.Logger.ErrorLog(ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns True once the background call has started, not once the log is saved. Failures
    ''' inside SaveTrackDevice are only logged there.
    ''' </summary>
    Public Function TrackDevice(ByVal UDID As String, ByVal UserId As Integer, ByVal Longitude As String, ByVal Lattitude As String, ByVal LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean
        Dim blTrack As Boolean


        Try

            Dim loEventHandler As New dlcSaveTrackDevice(AddressOf SaveTrackDevice)

            ' Runs the save asynchronously with no callback or state. The log text gets the
            ' version prefixed: version 2.1 and text Start become "App Varsion: 2.1-Start".
            loEventHandler.BeginInvoke(UDID, UserId, Longitude, Lattitude, "App Varsion: " & appVersion & "-" & LogText, appVersion, inspectionCode, errorCode, Nothing, Nothing)
            blTrack = True


        Catch ex As Exception
            Utilities.Logger.ErrorLog(ex)
        End Try
        Return blTrack
    End Function


    ''' <summary>
    ''' The signature matches SaveTrackDevice so that method can be started through BeginInvoke.
    ''' UserId is nullable here, so the Integer passed by TrackDevice widens to it.
    ''' </summary>
    Public Delegate Sub dlcSaveTrackDevice(ByVal UDID As String, ByVal UserId As Integer?, ByVal Longitude As String, ByVal Lattitude As String, ByVal LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String)


    Private Sub SaveTrackDevice(ByVal UDID As String, ByVal UserId As Integer?, ByVal Longitude As String, ByVal Lattitude As String, ByVal LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String)

        Try
            Dim loDevice As New BralaVex.Device
            Dim loPI_DeviceLogging As New BralaVex.PI_DeviceLogging

            Dim deviceId = GetDeviceId(UDID)


            ' The sentinel user IDs 0, Integer.MinValue and Integer.MaxValue become a null
            ' employee, so no employee link is stored for them.
            If (UserId = Integer.MinValue OrElse UserId = Integer.MaxValue) OrElse UserId = 0 Then
                UserId = Nothing
            End If

            ' GetDeviceId returns 0 when no row matches. An unknown device is therefore inserted
            ' here with family IOS and an empty notification ID, and the ID that SubmitChanges
            ' fills in is used for the log entry.
            If deviceId = 0 Then
                Using loBrareVio As New BralaVex.BrareVio
                    Dim loDevice1 As New BralaVex.PI_DeviceInfo
                    loDevice1.DeviceID = UDID
                    loDevice1.DeviceFamily = "IOS"
                    loDevice1.CreatedDate = GetCurrentDateTime()
                    loDevice1.Active = True
                    loDevice1.EmployeeId = UserId
                    loDevice1.Version = appVersion
                    loDevice1.NotificationID = String.Empty
                    loBrareVio.PI_DeviceInfos.InsertOnSubmit(loDevice1)
                    loBrareVio.SubmitChanges()

                    deviceId = loDevice1.ID
                End Using
                Logger.TraceLog("UserId:" & UserId & "UDID: " & UDID & "App Varsion: " & appVersion, "SaveTrackDevice")
            End If


            loPI_DeviceLogging.ID_PI_DeviceInfo = deviceId
            loPI_DeviceLogging.EmployeeId_DormeVelEmployeebasics = UserId
            loPI_DeviceLogging.LogText = LogText
            loPI_DeviceLogging.LogTime = GetCurrentDateTime()
            loPI_DeviceLogging.Longitude = Longitude
            loPI_DeviceLogging.Lattitude = Lattitude
            loPI_DeviceLogging.InspectionCode = inspectionCode
            ' The value returned by the data layer's TraceLog is stored as the log row's ID.
            loPI_DeviceLogging.ID = loDevice.TraceLog(loPI_DeviceLogging)

            ' Update Device Version
            UpdateDeviceInfosVersion(deviceId, appVersion)

        Catch ex As Exception
            Utilities.Logger.ErrorLog(ex)
        End Try


    End Sub


    ''' <summary>
    ''' Writes appVersion only when the stored version is null or differs after trimming and
    ''' lowercasing; for example, a stored " 1.0 " and a new "1.0" cause no write. The other shown
    ''' fields are copied from the current row so they keep their values.
    ''' </summary>
    Private Sub UpdateDeviceInfosVersion(ByVal deviceId As Long, ByVal appVersion As String)


        Try

            Dim loBrareVio As New BralaVex.BrareVio
            Dim loDevice As New BralaVex.PI_DeviceInfo
            Dim loDeviceInfos = (From a In loBrareVio.PI_DeviceInfos Where a.ID = deviceId).FirstOrDefault
            If loDeviceInfos IsNot Nothing Then
                loDeviceData = New BralaVex.Device
                If loDeviceInfos.Version Is Nothing Then
                    loDevice.ID = loDeviceInfos.ID
                    loDevice.DeviceFamily = loDeviceInfos.DeviceFamily
                    loDevice.DeviceID = loDeviceInfos.DeviceID
                    loDevice.EmployeeId = loDeviceInfos.EmployeeId
                    loDevice.Active = loDeviceInfos.Active
                    loDevice.CreatedDate = loDeviceInfos.CreatedDate
                    loDevice.ModifiedDate = loDeviceInfos.ModifiedDate
                    loDevice.NotificationID = loDeviceInfos.NotificationID
                    loDevice.Version = appVersion
                    loDeviceData.UpdateDeviceInfo(loDevice)
                Else
                    ' A null appVersion makes Trim throw here. The exception is logged and nothing
                    ' is written.
                    If loDeviceInfos.Version.Trim.ToLower <> appVersion.Trim.ToLower Then
                        loDevice.ID = loDeviceInfos.ID
                        loDevice.DeviceFamily = loDeviceInfos.DeviceFamily
                        loDevice.DeviceID = loDeviceInfos.DeviceID
                        loDevice.EmployeeId = loDeviceInfos.EmployeeId
                        loDevice.Active = loDeviceInfos.Active
                        loDevice.CreatedDate = loDeviceInfos.CreatedDate
                        loDevice.ModifiedDate = loDeviceInfos.ModifiedDate
                        loDevice.Version = appVersion
                        loDevice.NotificationID = loDeviceInfos.NotificationID
                        loDeviceData.UpdateDeviceInfo(loDevice)
                    End If
                End If
            End If

        Catch ex As Exception
            Utilities.Logger.ErrorLog(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Returns the ID of the first row whose DeviceID matches, or 0 when none does. The parameter
    ''' is the device identifier string, not a row ID.
    ''' </summary>
    Private Function GetDeviceId(ByVal deviceId As String) As Long
        Dim loBrareVio As New BralaVex.BrareVio

        Dim loDeviceId = (From a In loBrareVio.PI_DeviceInfos Where a.DeviceID = deviceId Select a.ID).FirstOrDefault


        Return loDeviceId
    End Function


    ''' <summary>
    ''' Looks the device up by NotificationID, not DeviceID, and takes the newest match. It clears
    ''' EmployeeId and NotificationID and keeps the other fields. Returns the update count, or 0
    ''' when nothing matches or an exception is swallowed without logging.
    ''' </summary>
    Public Function LogOutDevice(ByVal DeviceID As String) As Long
        Dim CreatedDate As Date
        Dim ModifiedDate As Date

        Dim loBrareVio As New BralaVex.BrareVio

        Try

            Dim loInputDevice As New BralaVex.PI_DeviceInfo
            loDeviceData = New BralaVex.Device

            Dim loDeviceInfo = (From a In loBrareVio.PI_DeviceInfos Where a.NotificationID = DeviceID Order By a.CreatedDate Descending).FirstOrDefault

            If Not IsNothing(loDeviceInfo) Then
                loInputDevice.DeviceID = loDeviceInfo.DeviceID
                loInputDevice.ID = loDeviceInfo.ID
                loInputDevice.CreatedDate = loDeviceInfo.CreatedDate

                loInputDevice.Active = loDeviceInfo.Active
                loInputDevice.DeviceFamily = loDeviceInfo.DeviceFamily
                loInputDevice.Version = loDeviceInfo.Version
                loInputDevice.ModifiedDate = GetCurrentDateTime()
                loInputDevice.EmployeeId = Nothing
                loInputDevice.NotificationID = ""
                Return loDeviceData.UpdateDeviceInfo(loInputDevice)
            Else
                Return 0
            End If

        Catch ex As Exception
            Return 0

        End Try


    End Function

    ''' <summary>
    ''' Returns one page of version rows and sets recordCount to the total before paging. pageIndex
    ''' is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and takes 10.
    ''' </summary>
    Public Function GetPI_DeviceInfoPaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal DeviceLogDate As Date) As List(Of IxteVex.BLVersionManagement)
        Dim loBrareVio As New BralaVex.BrareVio

        Dim pqVersionManagement = From a In loBrareVio.PI_DeviceInfos


        Dim plQueryVersionManagement = GetData(pqVersionManagement)

        ' A default Date means no date filter. Otherwise the row's published date (ModifiedDate,
        ' or CreatedDate if that is empty) must fall on DeviceLogDate, which is compared as given,
        ' so a value with a time part matches no row.
        If DeviceLogDate <> Nothing Then
            plQueryVersionManagement = From a In plQueryVersionManagement Where a.dbVersionPublishedDate.Value.Date = DeviceLogDate
        End If


        ' filterContition is a System.Linq.Dynamic.Core expression over BLVersionManagement
        ' properties, such as dbAppType == "IOS". It is applied to both the count and the page.
        If filterContition = String.Empty Then
            recordCount = plQueryVersionManagement.Count
            Return plQueryVersionManagement.Skip(pageIndex * pageSize).Take(pageSize).ToList
        Else
            recordCount = plQueryVersionManagement.Where(filterContition).Count
            Return plQueryVersionManagement.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
        End If


    End Function

    ''' <summary>
    ''' Keeps only active devices linked to an employee, newest first by ModifiedDate with
    ''' CreatedDate as fallback. Each row becomes a BLVersionManagement that includes the employee
    ''' name from the related DormeVelEmployeeBasic. The query stays deferred until the caller
    ''' counts or lists it.
    ''' </summary>
    Private Function GetData(ByVal pqVersionManagement As IQueryable(Of BralaVex.PI_DeviceInfo)) As IQueryable(Of IxteVex.BLVersionManagement)
        Dim loBrareVio As New BralaVex.BrareVio

        Dim pqNewQuery = From loRow In pqVersionManagement Where loRow.EmployeeId.HasValue AndAlso loRow.Active = True
                         Order By loRow.ModifiedDate.GetValueOrDefault(loRow.CreatedDate) Descending
                         Select New BLVersionManagement With {.dbID = loRow.ID,
                                                        .dbAppType = loRow.DeviceFamily,
                                                        .dbVersionname = loRow.Version,
                                                        .dbEmployeeName = loRow.DormeVelEmployeeBasic.EmployeeName,
                                                        .dbVersionPublishedDate = loRow.ModifiedDate.GetValueOrDefault(loRow.CreatedDate),
                                                        .dbDeviceid = loRow.DeviceID}

        Return pqNewQuery
    End Function
End Class
