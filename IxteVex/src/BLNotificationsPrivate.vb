' Converts notification rows between the data layer's PI_Notification type and BLNotifications
' business objects, and saves them. GetNotification reads one record through the GetData
' projection, while GetDataWeb builds a wider projection that adds a display date and the
' employee's name. SaveNotification inserts or updates depending on the incoming ID, and
' GetDeviceIdForUser finds an employee's device notification identifier. Both projections return
' IQueryable, so the query runs only when the caller enumerates it. Save and lookup failures are
' logged and return 0 or an empty string instead of throwing.
Imports BralaVex
Imports WELMERIA.Web.Libraries
Imports WELMERIA.Utilities
Imports System.Runtime.Serialization

''' <summary>
''' Serializable notification shape for data contract callers; dbIsSysNotification is nullable, so a
''' missing flag is carried as null.
''' </summary>
<DataContract()>
Public Class SendNotification
    <DataMember()> Public Property dbIsSysNotification As Nullable(Of Boolean)
    <DataMember()> Public Property dbNotifcationMessgae As String
    <DataMember()> Public Property dbID() As Int64
    <DataMember()> Public Property dbStatus As String
    <DataMember()> Public Property dbReferenceValue() As String
    <DataMember()> Public Property dbMessage() As String
    <DataMember()> Public Property dbNotificationCode() As String
    <DataMember()> Public Property dbCreationDate() As DateTime
End Class

<DataContract()>
Public Class BLNotificationsPrivate : Inherits BaseBusiness
    Protected Function GetNotification(ID_Notification As Int64) As BLNotifications
        Dim dlNotification As New DLNotifications()
        Dim Notifications = GetData(dlNotification.GetNotification(ID_Notification))
        ' Returns Nothing when no row has the given ID.
        Return Notifications.FirstOrDefault()
    End Function

    Protected Function GetData(pQuery As IQueryable(Of PI_Notification)) As IQueryable(Of IxteVex.BLNotifications)
        ' Leaves the creation date and employee name unset; use GetDataWeb when a caller needs
        ' them.
        Dim Result = From data In pQuery
                     Select New BLNotifications With {
                         .dbID = data.ID,
                         .dbMessage = data.Message,
                         .dbEmployeeId = data.EmployeeId,
                         .dbStatus = data.Status,
                         .dbNotificationCode = data.NotificationCode,
                         .dbReferenceValue = data.ReferenceValue
                     }

        Return Result
    End Function

    Protected Function GetDataWeb(pQuery As IQueryable(Of PI_Notification)) As IQueryable(Of IxteVex.BLNotifications)
        Dim Result = From data In pQuery
                     Select New BLNotifications With {
                         .dbID = data.ID,
                         .dbMessage = data.Message,
                         .dbEmployeeId = data.EmployeeId,
                         .dbStatus = data.Status,
                         .dbCreationDate = If(data.ModifiedDate, data.CreationDate),
                         .dbEmployeename = data.DormeVelEmployeeBasic.EmployeeName,
                         .dbNotificationCode = data.NotificationCode,
                         .dbReferenceValue = data.ReferenceValue
                     }

        Return Result
    End Function

    Protected Function SaveNotification(ByVal Notification As IxteVex.BLNotifications) As Int64
        Dim ObjNot As New PI_Notification
        Dim obj As New DLNotifications
        Try
            With ObjNot
                .NotificationID = Notification.dbDeviceID
                .EmployeeId = Notification.dbEmployeeId
                .Message = Notification.dbMessage
                .NotificationCode = Notification.dbNotificationCode
                .ReferenceValue = Notification.dbReferenceValue
                .Status = Notification.dbStatus
                .IsDelete = False
                .IsSystemNotification = Notification.dbIsSystemNotification
                .NotficationMessage = Notification.dbNotificationMessage

                ' An ID of 0 marks a new record, which gets a creation stamp and null modification
                ' fields before insert; any other ID updates that row and stamps the caller's
                ' creator user ID as modifier.
                If Notification.dbID = 0 Then
                    .ID = Notification.dbID
                    .CreationDate = GetCurrentDateTime()
                    .CreatorUserId = Notification.dbCreatorUserId
                    .ModifiedDate = Nothing
                    .ModifierUserId = Nothing
                    Return obj.InsertNotification(ObjNot)
                Else
                    .ID = Notification.dbID
                    .ModifiedDate = GetCurrentDateTime()
                    .ModifierUserId = Notification.dbCreatorUserId
                    Return obj.UpdateNotification(ObjNot)
                End If
            End With
        Catch ex As Exception
            Logger.ErrorLog(ex)
            ' Callers see 0 instead of an exception after a failed save.
            Return 0
        End Try
    End Function
    Protected Function GetDeviceIdForUser(EmployeeId As Int64) As String
        Try
            Dim db As New BrareVio
            ' Rows with no employee are skipped; FirstOrDefault gives Nothing when the employee
            ' has no device, unlike the empty string returned on error.
            Return (From a In db.PI_DeviceInfos Where a.EmployeeId.HasValue AndAlso a.EmployeeId = EmployeeId Select a.NotificationID).FirstOrDefault()
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return ""
        End Try
    End Function
End Class
