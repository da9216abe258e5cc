Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>A notification sent to a user's device (a row of dbo.PI_Notifications): GetAllNotificationListV3.</summary>
    <DataContract()>
    Public Class Notifications
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property EmployeeId As Integer?
        <DataMember()> Public Property NotificationID As String
        <DataMember()> Public Property NotificationCode As String
        <DataMember()> Public Property Message As String
        <DataMember()> Public Property ReferenceValue As String
        <DataMember()> Public Property Status As String
        <DataMember()> Public Property IsSystemNotification As Boolean?
        <DataMember()> Public Property CreationDate As Date
    End Class

    ''' <summary>A page of a user's notifications and how many are unread (V1 GetNotificationDetails).</summary>
    <DataContract()>
    Public Class NotificationList
        <DataMember()> Public Property Notifications As List(Of Notifications)
        <DataMember()> Public Property UnreadCount As Long
    End Class

End Namespace
