' Builds a notification log record from a mail ID, an Agendamentor ID, a type string, a
' report-generation ID and an active flag, then hands it to the data layer's InsertNotification.
' The Int64 that InsertNotification returns is passed back to the caller unchanged.
Imports Microsoft.VisualBasic
Imports System
Imports Utilities = WELMERIA.Utilities
Imports System.Runtime.Serialization
Imports System.Data.SqlClient

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLNotificationLog
    Inherits BaseBusiness

#Region "Constructor"

    Sub New()
        MyBase.New()
    End Sub
#End Region

    ''' <summary>
    ''' Saves a notification log entry
    ''' </summary>
    ''' <param name="Mail_ID"></param>
    ''' <param name="Agendamentor_Id"></param>
    ''' <param name="LogType"></param>
    ''' <param name="Id_ReportGeneration"></param>
    ''' <param name="Active"></param>
    ''' <returns>Save NotificationLog</returns>
    ''' <remarks></remarks>
    Public Function SaveNotificationLog(ByVal Mail_ID As Int64, ByVal Agendamentor_Id As Int64, _
                                         ByVal LogType As String, ByVal Id_ReportGeneration As Int64, _
                                         ByVal Active As Boolean) As Int64
        Dim objNotificationLogNew As New BralaVex.PI_Notificationlog
        Dim ObjDlNotificationLog As New BralaVex.DLNotificationLog

        ' The Int64 argument is narrowed to Integer, so a value outside the Int32 range makes CInt
        ' throw, and nothing here catches it.
        objNotificationLogNew.AgendamentorId_Ch_tblagendamentor = CInt(Agendamentor_Id)
        ' ID is set to 0 before the record is passed to InsertNotification.
        objNotificationLogNew.ID = 0
        objNotificationLogNew.MAIL_ID_TBLMAIL = Mail_ID
        objNotificationLogNew.Type = LogType
        objNotificationLogNew.ISActive = Active
        objNotificationLogNew.ID_PI_ReportGeneration = Id_ReportGeneration

        ' No error handling is done here, so any exception from the data layer reaches the caller.
        Return ObjDlNotificationLog.InsertNotification(objNotificationLogNew)

    End Function

End Class
