' Carries internal message rows between the data layer and its callers as a serializable data
' contract, and wraps the shared DLFilterInternalMessage queries and updates. Each query method
' calls one DLFilterInternalMessage method and builds a new BLFilterInternalMessage for every
' returned row by copying its columns into the db-prefixed properties. All of them except getData
' then materialize the result with ToList. The update methods pass their arguments straight
' through and return the data layer's string unchanged. The instance methods read none of the
' current object's fields, so any instance, even a freshly constructed one, can be used to call
' them.
Imports System.Runtime.Serialization

Imports System.Net.Mail
Imports PI.Utilities
Imports PI.Logging

Imports PI.WordReport
Imports PI.Connector
Imports BralaVex

''' <summary>
''' With DataContract present, the data contract serializer writes only members marked DataMember,
''' so a new property must carry that attribute to be sent; Serializable additionally allows
''' field-based serialization of the private backing fields.
''' </summary>
<Serializable()> <DataContract()>
Public Class BLFilterInternalMessage


    ''' <summary>
    ''' Filled only by GetReadorUnreadMessage; GetRecordForLoginUser, LoadValuetoControls and
    ''' getData never assign it, so their objects report 0 here.
    ''' </summary>
    Private _dbMessageId As Integer
    <DataMember()> Public Property dbMessageId() As Integer
        Get
            Return _dbMessageId
        End Get
        Set(ByVal value As Integer)
            _dbMessageId = value
        End Set
    End Property

    ''' <summary>
    ''' The nullable Integer ids start at 0 rather than Nothing, so an object whose id was never
    ''' assigned reads 0; it reads Nothing only when Nothing is explicitly assigned.
    ''' </summary>
    Private _dbGroupId As Integer? = 0
    <DataMember()> Public Property dbGroupId() As Integer?
        Get
            Return _dbGroupId
        End Get
        Set(ByVal value As Integer?)
            _dbGroupId = value
        End Set
    End Property
    Private _dbprojectId As Integer? = 0
    <DataMember()> Public Property dbprojectId() As Integer?
        Get
            Return _dbprojectId
        End Get
        Set(ByVal value As Integer?)
            _dbprojectId = value
        End Set
    End Property

    Private _dbClientid As Integer? = 0
    <DataMember()> Public Property dbClientid() As Integer?
        Get
            Return _dbClientid
        End Get
        Set(ByVal value As Integer?)
            _dbClientid = value
        End Set
    End Property

    Private _dbsubject As String
    <DataMember()> Public Property dbsubject() As String
        Get
            Return _dbsubject
        End Get
        Set(ByVal value As String)
            _dbsubject = value
        End Set
    End Property
    Private _dbMessage As String
    <DataMember()> Public Property dbMessage() As String
        Get
            Return _dbMessage
        End Get
        Set(ByVal value As String)
            _dbMessage = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field is a plain DateTime behind a DateTime? property, so the getter never
    ''' returns Nothing; a time that was never set reads as DateTime.MinValue.
    ''' </summary>
    Private _dbMessageTime As DateTime
    <DataMember()> Public Property dbMessageTime() As DateTime?
        Get
            Return _dbMessageTime
        End Get
        Set(ByVal value As DateTime?)
            _dbMessageTime = value
        End Set
    End Property
    Private _dbSenderId As Integer? = 0
    <DataMember()> Public Property dbSenderId() As Integer?
        Get
            Return _dbSenderId
        End Get
        Set(ByVal value As Integer?)
            _dbSenderId = value
        End Set
    End Property

    ''' <summary>
    ''' These Boolean flags default to False, which is also what LoadValuetoControls leaves in
    ''' place, since it copies none of the sender/receiver delete or read flags.
    ''' </summary>
    Private _dbIsSenderDelete As Boolean
    <DataMember()> Public Property dbIsSenderDelete() As Boolean
        Get
            Return _dbIsSenderDelete
        End Get
        Set(ByVal value As Boolean)
            _dbIsSenderDelete = value
        End Set
    End Property

    Private _dbIsMessageRead As Boolean
    <DataMember()> Public Property dbIsMessageRead() As Boolean
        Get
            Return _dbIsMessageRead
        End Get
        Set(ByVal value As Boolean)
            _dbIsMessageRead = value
        End Set
    End Property

    Private _dbMessageStatus As String
    <DataMember()> Public Property dbMessageStatus() As String
        Get
            Return _dbMessageStatus
        End Get
        Set(ByVal value As String)
            _dbMessageStatus = value
        End Set
    End Property
    Private _dbIsReceiverDelete As Boolean
    <DataMember()> Public Property dbIsReceiverDelete() As Boolean
        Get
            Return _dbIsReceiverDelete
        End Get
        Set(ByVal value As Boolean)
            _dbIsReceiverDelete = value
        End Set
    End Property

    Private _dbEmployeeId As Integer? = 0
    <DataMember()> Public Property dbEmployeeId() As Integer?
        Get
            Return _dbEmployeeId
        End Get
        Set(ByVal value As Integer?)
            _dbEmployeeId = value
        End Set
    End Property
    Private _dbClientName As String
    <DataMember()> Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property
    Private _dbProjectName As String
    <DataMember()> Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property

    ''' <summary>
    ''' Backs dbEmployeeName; every projection in this class fills it from the source row's UserName
    ''' column.
    ''' </summary>
    Private _dbEmplyeeName As String
    <DataMember()> Public Property dbEmployeeName() As String
        Get
            Return _dbEmplyeeName
        End Get
        Set(ByVal value As String)
            _dbEmplyeeName = value
        End Set
    End Property
    Private _dbUploadedFile As String
    <DataMember()> Public Property dbUploadedFile() As String
        Get
            Return _dbUploadedFile
        End Get
        Set(ByVal value As String)
            _dbUploadedFile = value
        End Set
    End Property
    Private _dbToPerson As String
    <DataMember()> Public Property dbToPerson() As String
        Get
            Return _dbToPerson
        End Get
        Set(ByVal value As String)
            _dbToPerson = value
        End Set
    End Property

    ''' <summary>
    ''' Returns every row the data layer selects for the given login user, copied field by field;
    ''' MessageId is not copied, so each result has dbMessageId 0.
    ''' </summary>
    Function GetRecordForLoginUser(ByVal LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        Dim iqFilterInternalMessage = DLFilterInternalMessage.GetRecordForLoginUser(LoginUserId).Select( _
       Function(a) New BLFilterInternalMessage With _
                  {
                    .dbGroupId = a.GroupId, _
                    .dbClientid = a.Clientid, _
                    .dbprojectId = a.projectId, _
                    .dbsubject = a.subject, _
                    .dbMessage = a.Message, _
                    .dbMessageTime = a.MessageTime, _
                    .dbSenderId = a.SenderId, _
                    .dbIsSenderDelete = a.IsSenderDelete, _
                    .dbIsMessageRead = a.IsMessageRead, _
                    .dbMessageStatus = a.MessageStatus, _
                    .dbIsReceiverDelete = a.IsReceiverDelete, _
                    .dbEmployeeId = a.EmployeeId, _
                    .dbClientName = a.ClientName, _
                    .dbProjectName = a.ProjectName, _
                    .dbEmployeeName = a.UserName, _
                    .dbToPerson = a.ToPerson, _
                    .dbUploadedFile = a.UploadedFile
                  }
        )
        ' ToList runs the query once and copies every row; later changes to the underlying data do
        ' not affect the returned list, and an empty query yields an empty list rather than
        ' Nothing.
        Return iqFilterInternalMessage.ToList

    End Function
    ''' <summary>
    ''' The same projection as GetRecordForLoginUser, plus dbMessageId, over rows the data layer
    ''' filters by isMessageRead for the given user; it is the only method here whose results carry
    ''' a real message id.
    ''' </summary>
    Function GetReadorUnreadMessage(ByVal isMessageRead As Boolean, ByVal LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        Dim iqFilterInternalMessage = DLFilterInternalMessage.GetReadorUnreadMessage(isMessageRead, LoginUserId).Select( _
        Function(a) New BLFilterInternalMessage With _
                   {.dbMessageId = a.MessageId, _
                     .dbGroupId = a.GroupId, _
                     .dbClientid = a.Clientid, _
                     .dbprojectId = a.projectId, _
                     .dbsubject = a.subject, _
                     .dbMessage = a.Message, _
                     .dbMessageTime = a.MessageTime, _
                     .dbSenderId = a.SenderId, _
                     .dbIsSenderDelete = a.IsSenderDelete, _
                     .dbIsMessageRead = a.IsMessageRead, _
                     .dbMessageStatus = a.MessageStatus, _
                     .dbIsReceiverDelete = a.IsReceiverDelete, _
                     .dbEmployeeId = a.EmployeeId, _
                     .dbClientName = a.ClientName, _
                     .dbProjectName = a.ProjectName, _
                     .dbEmployeeName = a.UserName, _
                     .dbToPerson = a.ToPerson, _
                     .dbUploadedFile = a.UploadedFile
                   }
        )
        Return iqFilterInternalMessage.ToList

    End Function

    ''' <summary>
    ''' Reuses the read/unread query with isMessageRead False and counts its rows, so the number
    ''' always equals GetReadorUnreadMessage(False, LoginUserId).Count for the same data.
    ''' </summary>
    Function GetCountForUnReadMessage(ByVal LoginUserId As Integer) As Integer
        Return DLFilterInternalMessage.GetReadorUnreadMessage(False, LoginUserId).Count
    End Function
    ''' <summary>
    ''' Passes both id lists, the delete flag and MarkUnread unchanged; how the two lists pair up
    ''' and what the returned string holds are decided entirely by
    ''' DLFilterInternalMessage.UpdateInboxMessage.
    ''' </summary>
    Function UpdateInboxMessage(ByVal Employeeid As List(Of Integer), ByVal Groupid As List(Of Integer), ByVal isReceiverdelete As Boolean, ByVal MarkUnread As Integer) As String
        Return DLFilterInternalMessage.UpdateInboxMessage(Employeeid, Groupid, isReceiverdelete, MarkUnread)
    End Function

    ''' <summary>
    ''' Loads the rows for one employee and group, copying only content and naming fields; message
    ''' time, sender id and the three flags are left at their defaults (DateTime.MinValue, 0,
    ''' False), so callers must not read them from these results.
    ''' </summary>
    Function LoadValuetoControls(ByVal Employeeid As Integer, ByVal Groupid As Integer) As List(Of BLFilterInternalMessage)
        ' Declared as IQueryable so the Select below is composed onto the data layer's query
        ' instead of running over an in-memory list.
        Dim iqBlinternalMsg As IQueryable(Of CH_dvReadorUnreadMessage) = DLFilterInternalMessage.LoadValuetoControls(Employeeid, Groupid)
        Dim iqFilterInternalMessage = iqBlinternalMsg.Select( _
        Function(a) New BLFilterInternalMessage With _
                  {
                        .dbGroupId = a.GroupId, _
                    .dbClientid = a.Clientid, _
                    .dbprojectId = a.projectId, _
                       .dbsubject = a.subject, _
                    .dbMessage = a.Message, _
                   .dbMessageStatus = a.MessageStatus, _
                      .dbEmployeeId = a.EmployeeId, _
                   .dbClientName = a.ClientName, _
                    .dbProjectName = a.ProjectName, _
                     .dbEmployeeName = a.UserName, _
                     .dbToPerson = a.ToPerson, _
                     .dbUploadedFile = a.UploadedFile
                  }
        )

        ' Materializing here runs the composed query; an employee/group pair with no rows gives an
        ' empty list.
        Return iqFilterInternalMessage.ToList()

    End Function
    ''' <summary>
    ''' Forwards the list of group ids unchanged and returns the data layer's string as is.
    ''' </summary>
    Function UpdateSentMessage(ByVal Groupid As List(Of Integer)) As String
        Return DLFilterInternalMessage.UpdateSentMessage(Groupid)
    End Function

    ''' <summary>
    ''' Forwards one employee id, group id and status string and returns the data layer's result
    ''' unchanged.
    ''' </summary>
    Function UpdateStatus(ByVal Employeeid As Integer, ByVal Groupid As Integer, ByVal status As String) As String
        Return DLFilterInternalMessage.UpdateStatus(Employeeid, Groupid, status)
    End Function

    ''' <summary>
    ''' Builds the full projection without MessageId and returns it still deferred: nothing is
    ''' queried until the caller enumerates the result, and each enumeration runs the query again.
    ''' </summary>
    Private Shared Function getData(ByVal iqBlinternalMsg As IQueryable(Of CH_dvReadorUnreadMessage)) As IQueryable(Of BLFilterInternalMessage)
        Return iqBlinternalMsg.Select( _
     Function(a) New BLFilterInternalMessage With _
               {
                 .dbGroupId = a.GroupId, _
                 .dbClientid = a.Clientid, _
                 .dbprojectId = a.projectId, _
                 .dbsubject = a.subject, _
                 .dbMessage = a.Message, _
                 .dbMessageTime = a.MessageTime, _
                 .dbSenderId = a.SenderId, _
                 .dbIsSenderDelete = a.IsSenderDelete, _
                 .dbIsMessageRead = a.IsMessageRead, _
                 .dbMessageStatus = a.MessageStatus, _
                 .dbIsReceiverDelete = a.IsReceiverDelete, _
                 .dbEmployeeId = a.EmployeeId, _
                 .dbClientName = a.ClientName, _
                 .dbProjectName = a.ProjectName, _
                 .dbEmployeeName = a.UserName, _
                 .dbToPerson = a.ToPerson, _
                 .dbUploadedFile = a.UploadedFile
               }
    )
    End Function

End Class
