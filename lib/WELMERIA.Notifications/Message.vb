Namespace WELMERIA.Notifications

    ''' <summary>What a notification is sent through; stored in tblMail.MailType as its code.</summary>
    Public Enum NotificationType
        Email = 0
        SMS = 1
        PUSH = 2
    End Enum

    ''' <summary>One mail, SMS or push message.</summary>
    Public Class Message
        Public Property FromAddress As String
        Public Property ToAddress As String
        Public Property CCAddress As String
        Public Property BCCAddress As String
        Public Property Subject As String
        Public Property Content As String
        ''' <summary>Paths of the files attached to a mail.</summary>
        Public Property AttachmentFiles As String()
        ''' <summary>The names the attached files are sent under, in the order of AttachmentFiles.</summary>
        Public Property AttachmentFilesName As String()
        Public Property MailType As NotificationType
        ''' <summary>The count shown on the app icon with a push message.</summary>
        Public Property BadgeCount As Integer
    End Class

End Namespace
