' Hands outgoing mail to the Mail class using SQL connection settings read from application
' configuration, and can link a stored mail to a schedule. Each instance reads the four settings
' in its constructor and passes them unchanged to every Mail call. SendMailSANS reports success as
' a Boolean and absorbs errors. SendMailWithLog returns the new mail id and rethrows errors; when
' both the mail id and the schedule id are positive, it records the link through
' SaveInspectionMails.
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports LORLARIA.TranslationLayer
Imports System.Data.SqlClient
Public Class SANS
    Inherits BaseBusiness
    ''' <summary>
    ''' The settings are reread for every new instance; AppSettings.Get returns Nothing for a
    ''' missing key, which is then passed on as is.
    ''' </summary>
    Sub New()
        Database = System.Configuration.ConfigurationManager.AppSettings.Get("SQLDATABASENAME")
        UserName = System.Configuration.ConfigurationManager.AppSettings.Get("SQLUSERNAME")
        Password = System.Configuration.ConfigurationManager.AppSettings.Get("SQLPASSWORD")
        Server = System.Configuration.ConfigurationManager.AppSettings.Get("SQLMACHINENAME")
    End Sub
    Dim _database As String
    ''' <summary>
    ''' This property and the three below are private and used only as arguments to the Mail calls
    ''' in this class.
    ''' </summary>
    Private Property Database() As String
        Get
            Return _database
        End Get
        Set(ByVal value As String)
            _database = value
        End Set
    End Property
    Dim _username As String
    Private Property UserName() As String
        Get
            Return _username
        End Get
        Set(ByVal value As String)
            _username = value
        End Set
    End Property
    Dim _password As String
    Private Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property
    Dim _server As String
    Private Property Server() As String
        Get
            Return _server
        End Get
        Set(ByVal value As String)
            _server = value
        End Set
    End Property
    ''' <summary>
    ''' Returns False both when AddNewMail reports failure and when anything throws. Callers
    ''' cannot tell the two apart from the return value; the exception is written to the trace log.
    ''' </summary>
    Public Function SendMailSANS(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBCC As String, ByVal subject As String, ByVal mailBody As String) As Boolean
        Dim objMessage As New Message
        Dim isMailSent As Boolean
        Dim objMail As New Mail
        Try
            objMessage.FromAddress = mailFrom
            objMessage.ToAddress = mailTo
            objMessage.CCAddress = mailCC
            objMessage.BCCAddress = mailBCC
            objMessage.Subject = subject
            objMessage.Content = mailBody
            ' Cc and Bcc are passed through as given, Nothing included, whereas SendMailWithLog
            ' turns Nothing into empty strings.
            isMailSent = objMail.AddNewMail(Server, Database, UserName, Password, objMessage)
            If isMailSent Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Logger.TraceLog("SendMailSANS() " & ex.Message, "")
            Return False
        End Try
    End Function

    Function SendMailWithLog(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBcc As String,
                              ByVal subject As String, ByVal mailBody As String, ByVal AgendamentorId As Long,
                              Optional ByVal strAttachmentFiles() As String = Nothing, _
                              Optional ByVal NotificationType As String = "", _
                             Optional ByVal productEntityID As Long = 0, _
                             Optional ByVal entityType As String = "", _
                             Optional ByVal strAttachmentFilesName() As String = Nothing) As Long
        Dim objMessage As New Message
        Dim objMail As New Mail
        Dim _mailId As Long = 0
        Try
            objMessage.FromAddress = mailFrom
            objMessage.ToAddress = mailTo
            objMessage.CCAddress = IIf(mailCC Is Nothing, "", mailCC)
            objMessage.BCCAddress = IIf(mailBcc Is Nothing, "", mailBcc)
            objMessage.Subject = subject
            objMessage.Content = mailBody
            ' Attachment arrays are assigned only when supplied, so otherwise the Message keeps
            ' its own defaults.
            If (strAttachmentFiles IsNot Nothing) Then
                objMessage.AttachmentFiles = strAttachmentFiles
            End If
            If strAttachmentFilesName IsNot Nothing Then
                objMessage.AttachmentFilesName = strAttachmentFilesName
            End If
            _mailId = objMail.AddRecordInTblMail(Server, Database, UserName, Password, objMessage, 0)

            ' The link is skipped when the insert returned no positive id or no schedule was
            ' given. Its Boolean result is not checked, so a failed link still returns the mail
            ' id.
            If (_mailId > 0 AndAlso AgendamentorId > 0) Then
                SaveInspectionMails(AgendamentorId, _mailId, NotificationType, productEntityID, entityType)
            End If
            Return _mailId
        Catch ex As Exception
            ' Unlike SendMailSANS, failures here reach the caller.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' A productEntityID of 0 means "no product" and is stored as a null reference. Returns
    ''' False when SaveOrUpdateInspectionMails fails (it logs the error and returns id 0), or
    ''' when an exception is thrown.
    ''' </summary>
    Public Function SaveInspectionMails(ByVal ID_Agendamendtor As Long, ByVal ID_Mail As Long?, ByVal NotificationType As String, ByVal productEntityID As Long, ByVal entityType As String) As Boolean
        Try
            Dim objSaveInspectionMails As New BLInspectionMails
            Dim _error As String = String.Empty
            With objSaveInspectionMails
                .dbAgendamentorId_DormeVelAgendamentor = ID_Agendamendtor
                .dbID = 0
                .dbMail_Id_tblMail = ID_Mail
                ' Stores the full date and time from GetCurrentDateTime, unlike the date-only
                ' distributor visit field.
                .dbLastSentDate = GetCurrentDateTime
                .dbNotificationType = NotificationType
                .dbEntityType = entityType
                If productEntityID = 0 Then
                    .dbProductEntityID = Nothing
                Else
                    .dbProductEntityID = productEntityID
                End If

                Dim savedId As Long = .SaveOrUpdateInspectionMails(objSaveInspectionMails, _error)
                ' This trace entry is written on every save, so a successful save with an empty
                ' _error still produces a log line.
                Logger.TraceLog("SaveInspectionMails() " & _error, "")
                If savedId <= 0 Then
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            Logger.TraceLog("SaveInspectionMails()" & ex.Message, "")
            Return False
        End Try
    End Function
End Class
