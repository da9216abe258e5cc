' Holds one sent message's fields as a serializable data-contract object, and provides query
' methods that turn data-layer results into lists. Each public method calls the matching shared
' DLFilterSentMessage function and gets back an IQueryable of view rows. It projects every row
' into a new business object with a LINQ Select and forces the query with ToList before returning.
' Only the properties a method copies are filled, and the rest keep their field defaults.
' LoadSentMessage and FilteredSentMessage return BLFilterInternalMessage items rather than this
' type, and GetClientForSentMessage returns BLClients.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLFilterSentMessage
    Inherits BaseBusiness
#Region "Properties"
    Private _dbMessageID As Integer
    <DataMember()> _
    Public Property dbMessageID() As Integer
        Get
            Return _dbMessageID
        End Get
        Set(ByVal value As Integer)
            _dbMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer -0 is plain 0, so a new instance reports 0 rather than Nothing until a value
    ''' is set. The client, project and sender ids below start the same way.
    ''' </summary>
    Private _dbGroupId As Integer? = -0
    <DataMember()> _
    Public Property dbGroupId() As Integer?
        Get
            Return _dbGroupId
        End Get
        Set(ByVal value As Integer?)
            _dbGroupId = value
        End Set
    End Property

    Private _dbClientId As Integer? = -0
    <DataMember()> _
    Public Property dbClientId() As Integer?
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer?)
            _dbClientId = value
        End Set
    End Property

    Private _dbProjectId As Integer? = -0
    <DataMember()> _
    Public Property dbProjectId() As Integer?
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectId = value
        End Set
    End Property

    Private _dbSubject As String
    <DataMember()> _
    Public Property dbSubject() As String
        Get
            Return _dbSubject
        End Get
        Set(ByVal value As String)
            _dbSubject = value
        End Set
    End Property

    Private _dbMessage As String
    <DataMember()> _
    Public Property dbMessage() As String
        Get
            Return _dbMessage
        End Get
        Set(ByVal value As String)
            _dbMessage = value
        End Set
    End Property

    ''' <summary>
    ''' The message time starts as Nothing, so an object that no query has filled has no time at all
    ''' rather than Date.MinValue.
    ''' </summary>
    Private _dbMessageTime As Date? = Nothing
    <DataMember()> _
    Public Property dbMessageTime() As Date?
        Get
            Return _dbMessageTime
        End Get
        Set(ByVal value As Date?)
            _dbMessageTime = value
        End Set
    End Property

    ''' <summary>
    ''' The field is nullable, but the property reads and writes a plain Integer. The field starts
    ''' at 0 and is only assigned through this Integer setter, so it always holds a value when the
    ''' getter converts it.
    ''' </summary>
    Private _dbSenderId As Integer? = -0
    <DataMember()> _
    Public Property dbSenderId() As Integer
        Get
            Return _dbSenderId
        End Get
        Set(ByVal value As Integer)
            _dbSenderId = value
        End Set
    End Property

    Private _dbIsSenderDelete As Boolean
    <DataMember()> _
    Public Property dbIsSenderDelete() As Boolean
        Get
            Return _dbIsSenderDelete
        End Get
        Set(ByVal value As Boolean)
            _dbIsSenderDelete = value
        End Set
    End Property

    Private _dbClientName As String
    <DataMember()> _
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property

    Private _dbProjectName As String
    <DataMember()> _
    Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property

    Private _dbToPerson As String
    <DataMember()> _
   Public Property dbToPerson() As String
        Get
            Return _dbToPerson
        End Get
        Set(ByVal value As String)
            _dbToPerson = value
        End Set
    End Property

    ''' <summary>
    ''' No method in this class copies a status into this property, so it stays Nothing on every
    ''' list built here.
    ''' </summary>
    Private _dbMessageStatus As String
    <DataMember()> _
    Public Property dbMessageStatus() As String
        Get
            Return _dbMessageStatus
        End Get
        Set(ByVal value As String)
            _dbMessageStatus = value
        End Set
    End Property

#End Region

#Region "public methods"

    ''' <summary>
    ''' Returns one object per view row the data layer selects for LoginUserId. dbToPerson is forced
    ''' to Nothing, and dbMessageID and dbMessageStatus are not copied, so they keep 0 and Nothing.
    ''' </summary>
    Public Function GetMessageForSentMessage(ByVal LoginUserId As Integer) As List(Of BLFilterSentMessage)

        Dim objIQQMessageQuery As IQueryable(Of CH_dvSentMessage) = DLFilterSentMessage.GetMessageForSentMessage(LoginUserId)
        ' ToList runs the query at this point, so any data-access error is raised from this call
        ' and the returned list no longer depends on the query.
        Dim ObjlstBLObject As List(Of BLFilterSentMessage) = (From a In objIQQMessageQuery Select New BLFilterSentMessage With
        {
                        .dbGroupId = a.GroupId,
                        .dbClientId = a.ClientId,
                        .dbProjectId = a.ProjectId,
                        .dbSubject = a.Subject,
                        .dbMessage = a.Message,
                        .dbMessageTime = a.MessageTime,
                        .dbSenderId = a.SenderId,
                        .dbIsSenderDelete = a.IsSenderDelete,
                        .dbClientName = a.ClientName,
                        .dbProjectName = a.ProjectName,
                        .dbToPerson = Nothing}).ToList()
        Return ObjlstBLObject

    End Function

    ''' <summary>
    ''' Builds one entry per recipient row of the given group. Each entry gets the group id,
    ''' recipient name, client and project names, subject and time. The message body and all ids
    ''' except the group id keep their defaults.
    ''' </summary>
    Public Function GetEmployeeForGroupId(ByVal groupid As Integer) As List(Of BLFilterSentMessage)
        Dim objIQQMessageQuery As IQueryable(Of CH_dvReadorUnreadMessage) = DLFilterSentMessage.GetEmployeeForGroupId(groupid)
        Dim ObjlstBLObject As List(Of BLFilterSentMessage) = (From a In objIQQMessageQuery Select New BLFilterSentMessage With {.dbGroupId = a.GroupId, .dbToPerson = a.ToPerson, .dbClientName = a.ClientName, .dbProjectName = a.ProjectName, .dbSubject = a.subject, .dbMessageTime = a.MessageTime}).ToList()
        Return ObjlstBLObject
    End Function

    ''' <summary>
    ''' Loads a group's messages as BLFilterInternalMessage objects. Besides the message fields, it
    ''' copies each row's read flag, status, receiver-delete flag, employee id and employee name.
    ''' CType only changes the static type of the data-layer result and throws InvalidCastException
    ''' if that result is not an IQueryable of CH_dvReadorUnreadMessage.
    ''' </summary>
    Public Function LoadSentMessage(ByVal Groupid As Integer) As List(Of BLFilterInternalMessage)
        Dim objIQQMessageQuery As IQueryable(Of CH_dvReadorUnreadMessage) = CType(DLFilterSentMessage.LoadSentMessage(Groupid), IQueryable(Of CH_dvReadorUnreadMessage))
        Dim ObjlstBLObject As List(Of BLFilterInternalMessage) = (From a In objIQQMessageQuery Select New BLFilterInternalMessage With
        {
                        .dbGroupId = a.GroupId,
                        .dbClientid = a.Clientid,
                        .dbProjectId = a.projectId,
                        .dbsubject = a.subject,
                        .dbMessage = a.Message,
                        .dbMessageTime = a.MessageTime,
                        .dbSenderId = a.SenderId,
                        .dbIsSenderDelete = a.IsSenderDelete,
                        .dbIsMessageRead = a.IsMessageRead,
                        .dbMessageStatus = a.MessageStatus,
                        .dbIsReceiverDelete = a.IsReceiverDelete,
                        .dbEmployeeId = a.EmployeeId,
                        .dbClientName = a.ClientName,
                        .dbProjectName = a.ProjectName,
                        .dbEmployeeName = a.EmployeeName,
                        .dbToPerson = a.ToPerson}).ToList()
        Return ObjlstBLObject

    End Function

    ''' <summary>
    ''' Takes no filter. It copies only ClientID and ClientName from each client row into a new
    ''' BLClients object.
    ''' </summary>
    Public Function GetClientForSentMessage() As List(Of BLClients)
        Dim objIQQMessageQuery As IQueryable(Of DormeVelClientBasic) = DLFilterSentMessage.GetClientForSentMessage()
        Dim ObjlstBLObject As List(Of BLClients) = (From a In objIQQMessageQuery Select New BLClients With {.dbClientId = a.ClientID, .dbClientName = a.ClientName}).ToList()
        Return ObjlstBLObject
    End Function


    ''' <summary>
    ''' Passes every search flag and value unchanged to the data layer, which does the actual
    ''' filtering. From each matching row only GroupId is kept, while client name, project name and
    ''' subject are set to Nothing. The result therefore identifies matching groups, and their
    ''' details come from a separate call such as LoadSentMessage.
    ''' </summary>
    Public Function FilteredSentMessage(ByVal IsToUser As Boolean, ByVal IsSubject As Boolean, ByVal IsMessage As Boolean, ByVal ClientId As Integer, ByVal ProjectId As Integer, ByVal Status As String, ByVal SearchText As String, ByVal LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        Dim objIQQMessageQuery As IQueryable(Of CH_dvReadorUnreadMessage) = DLFilterSentMessage.FilteredSentMessage(IsToUser, IsSubject, IsMessage, ClientId, ProjectId, Status, SearchText, LoginUserId)
        Dim ObjlstBLObject As List(Of BLFilterInternalMessage) = (From a In objIQQMessageQuery Select New BLFilterInternalMessage With {.dbGroupId = a.GroupId, .dbClientName = Nothing, .dbProjectName = Nothing, .dbsubject = Nothing}).ToList()
        Return ObjlstBLObject

    End Function

#End Region

End Class
