' Business object for inspection mails, whose data-contract properties carry schedule, mail
' header, body, status and entity fields between layers. Saving copies a subset of these fields
' into a PI_InspectionMail row and hands it to DLInspectionMails. The paged listing takes rows
' from GetInspectionMailsByAgendamentorId, keeps one row per agendamentor and mail, filters them
' and translates each API mail status through GetDBString. Lookup by id joins
' PI_InspectionCommunications to tblMails and builds a new instance, so the mail status goes
' through the translating setter.
Imports System.Net.Mail
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports SHLOK.Utilities
Imports PI.Connector
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core


<DataContract()>
Partial Public Class BLInspectionMails
    Inherits BaseBusiness
#Region "Properties"

    ''' <summary>
    ''' Holds the translated status text produced by the dbMail_Status setter, not the raw status
    ''' code.
    ''' </summary>
    Private _dbMail_Status As String

    <DataMember()>
    Public Property dbID() As Long

    <DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Nullable(Of Integer)

    <DataMember()>
    Public Property dbScheduleDate() As Nullable(Of DateTime)

    <DataMember()>
    Public Property dbScheduleCode() As String
    <DataMember()>
    Public Property dbPIServiceTypeId() As Nullable(Of Long)

    <DataMember()>
    Public Property dbMail_Id_tblMail() As Nullable(Of Long)

    <DataMember()>
    Public Property dbMail_From() As String

    <DataMember()>
    Public Property dbMail_To() As String

    <DataMember()>
    Public Property dbMail_Cc() As String

    <DataMember()>
    Public Property dbMail_Bcc() As String

    <DataMember()>
    Public Property dbMail_Message() As String

    <DataMember()>
    Public Property dbMail_Subject() As String

    <DataMember()>
    Public Property dbMail_Status() As String
        Set(value As String)
            ' An empty or Nothing value leaves the field unchanged, since VB compares Nothing
            ' equal to an empty string. A value matching none of the four MailStatus values also
            ' leaves it unchanged.
            If value <> String.Empty Then
                If value = MailStatus.Waiting Then
                    ' Each branch passes a resource key and a fallback text to GetDBString.
                    _dbMail_Status = GetDBString("Notificationstatuswait", "Waiting")
                ElseIf value = MailStatus.Success Then
                    _dbMail_Status = GetDBString("NotificationstatusSuccess", "Success")
                ElseIf value = MailStatus.Failed Then
                    _dbMail_Status = GetDBString("NotificationstatusError", "Failed")
                ElseIf value = MailStatus.Processing Then
                    _dbMail_Status = GetDBString("NotificationstatusProcessing", "Processing")

                End If
            End If
        End Set
        Get
            ' Returns the translated text. Assigning it back only changes the field if that text
            ' equals one of the MailStatus values.
            Return _dbMail_Status
        End Get
    End Property

    <DataMember()>
    Public Property dbMail_Created_Date() As Nullable(Of DateTime)

    <DataMember()>
    Public Property dbAttachmentFiles() As String

    <DataMember()>
    Public Property dbMailType() As String

    <DataMember()>
    Public Property dbNotificationType() As String

    <DataMember()>
    Public Property dbLastSentDate() As Nullable(Of DateTime)

    <DataMember()>
    Public Property dbProductEntityID() As Nullable(Of Long)

    <DataMember()>
    Public Property dbEntityType() As String

    <DataMember()>
    Public Property dbCommunicationType() As String

    <DataMember()>
    Public Property dbReferenceFileName() As String

    <DataMember()>
    Public Property dbUserName() As String
    <DataMember()>
    Public Property dbAPI_MailStatus() As String
    <DataMember()>
    Public Property dbCreatedUserId() As Integer
    <DataMember()>
    Public Property dbEstablishmentId() As Nullable(Of Long)

    <DataMember()>
    Public Property dbAttachmentFilesName() As String


#End Region

#Region "Methods"


    'Method to save Inspection Mails
    Function SaveOrUpdateInspectionMails(ByVal pInspMails As BLInspectionMails, ByRef messageKey As String) As Long
        ' If anything here throws, the error is logged and the function ends without a Return, so
        ' the caller gets 0.
        Try
            Dim objdbInspMails As New PI_InspectionMail
            ' Only identity, scheduling, notification and entity fields are copied. Mail
            ' addresses, subject, body and status are not stored by this method.
            objdbInspMails.ID = pInspMails.dbID
            objdbInspMails.AgendamentorId_DormeVelAgendamentor = pInspMails.dbAgendamentorId_DormeVelAgendamentor
            objdbInspMails.MAIL_ID_tblMail = pInspMails.dbMail_Id_tblMail
            objdbInspMails.NotificationType = pInspMails.dbNotificationType
            objdbInspMails.LastSentDate = pInspMails.dbLastSentDate
            objdbInspMails.ID_PI_ProductEntity = pInspMails.dbProductEntityID
            objdbInspMails.EntityType = pInspMails.dbEntityType
            Dim dlInspMails As New DLInspectionMails
            ' The id or result from the data layer is passed straight back to the caller.
            Return dlInspMails.SaveOrUpdate(objdbInspMails)
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns one page of inspection mails for an agendamentor. recordCount is set ByRef to the
    ''' total number of rows after filtering, not the page size.
    ''' </summary>
    Public Function GetPagingInspectionMailsByAgendamentorId(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, _
                                  ByVal filterCondition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, _
                                  ByVal agendamentorId As Long, ByVal MailSentDate As DateTime, ByVal MailStatus As String, ByVal API_MailStatus As String,
                                  ByVal productId As Integer, ByVal objectId As Long) As List(Of BLInspectionMails)

        Try
            Dim counter As Integer = 0
            Using dbContext As New BrareVio
                ' Grouping on agendamentor and mail id with FirstOrDefault collapses several rows
                ' for the same mail into one.
                Dim result = From x In GetInspectionMailsByAgendamentorId(dbContext, agendamentorId, InspectionFromDate, InspectionToDate, _
                                                                          MailStatus, API_MailStatus, productId, objectId) _
                            Group x By _
                            x.dbAgendamentorId_DormeVelAgendamentor, x.dbMail_Id_tblMail Into Group _
                            Select Group.FirstOrDefault()
                ' MailSentDate equal to Nothing means the DateTime default value, so passing the
                ' default skips the sent-date filter.
                If Not MailSentDate = Nothing Then

                    ' Only the date parts are compared, so any creation time on the chosen day
                    ' matches, and rows with no creation date are dropped.
                    result = From a As BLInspectionMails In result
                                     Where (a.dbMail_Created_Date.HasValue AndAlso a.dbMail_Created_Date.Value.Date = MailSentDate.Date)

                End If


                Dim mailList As List(Of BLInspectionMails)
                If filterCondition = String.Empty Then
                    ' pageIndex is zero-based. For example, pageIndex 2 with pageSize 10 skips 20
                    ' rows and returns rows 21 to 30.
                    mailList = result.Skip(pageIndex * pageSize).Take(pageSize).ToList()
                    recordCount = result.Distinct.Count
                Else
                    ' filterCondition is a System.Linq.Dynamic.Core expression string that refers
                    ' to BLInspectionMails property names, such as a condition on dbMail_To.
                    mailList = result.Where(filterCondition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
                    ' The count applies the same filter as the page query, so recordCount matches
                    ' the filtered set the pages come from.
                    recordCount = result.Distinct.Where(filterCondition).Distinct.Count
                End If

                ' counter moves in step with the loop variable, and items are changed in place
                ' through the index.
                For Each result1 In mailList
                    If mailList(counter).dbAPI_MailStatus <> Nothing Then
                        ' A non-empty API status is treated as a resource key and replaced by its
                        ' text, with an empty fallback.
                        mailList(counter).dbAPI_MailStatus = GetDBString(mailList(counter).dbAPI_MailStatus, "")
                    End If
                    counter = counter + 1
                Next
                Return mailList
            End Using
        Catch ex As Exception
            ' Unlike the save method, errors here go back to the caller instead of being logged.
            Throw ex
        End Try
    End Function

    'Method Get Inspection Mails by Id
    Function GetInspectionMailsById(ByVal Id As Long) As BLInspectionMails
        Try
            Using dbContext As New BrareVio
                ' The inner join drops an inspection communication that has no matching tblMails
                ' row, so such an id yields Nothing.
                Dim result As BLInspectionMails = (From IM In dbContext.PI_InspectionCommunications _
                                                   Join TM In dbContext.tblMails On IM.MAIL_ID_tblMail Equals TM.MAIL_ID _
                                                   Where IM.ID = Id _
                                                   Order By IM.MAIL_ID_tblMail _
                                                   Select New BLInspectionMails With _
                                                   {
                                                    .dbID = IM.ID,
                                                    .dbAgendamentorId_DormeVelAgendamentor = IM.AgendamentorId_CH_tblagendamentor,
                                                    .dbMail_Id_tblMail = IM.MAIL_ID_tblMail,
                                                    .dbMail_From = TM.MAIL_FROM,
                                                    .dbMail_To = TM.MAIL_TO,
                                                    .dbMail_Cc = TM.MAIL_CC,
                                                    .dbMail_Bcc = TM.MAIL_BCC,
                                                    .dbMail_Subject = TM.MAIL_SUBJECT,
                                                    .dbMail_Message = TM.MAIL_MESSAGE,
                                                    .dbMail_Status = TM.MAIL_STATUS,
                                                    .dbMail_Created_Date = TM.MAIL_CREATED_DATE,
                                                    .dbAttachmentFiles = TM.AttachmentFiles,
                                                    .dbMailType = TM.MailType,
                                                    .dbAttachmentFilesName = TM.AttachmentFilesName
                                                    }).FirstOrDefault()
                ' Returns Nothing when no row matches Id.
                Return result
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
