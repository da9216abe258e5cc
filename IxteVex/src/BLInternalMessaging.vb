' Holds one internal message as a serializable data contract and saves it with its group members
' through the data layer. The detailed InsertInternalMessagingDetails overload prepares a
' DormeVelTranInternalMessage and a list of DormeVelTranGroupMember rows. It passes both to
' DLInternalMessaging in one call and returns that call's Long result. The short overload builds a
' message and a single member from plain values, sets the time and sender, and then calls the
' detailed overload. It therefore goes through the same member filtering.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLInternalMessaging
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

    ''' <summary>
    ''' Unlike the group and sender ids, which start at 0, the client and project ids start as
    ''' Nothing.
    ''' </summary>
    Private _dbClientId As Integer? = Nothing
    <DataMember()> _
    Public Property dbClientId() As Integer?
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer?)
            _dbClientId = value
        End Set
    End Property

    Private _dbProjectId As Integer? = Nothing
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

    Private _dbSenderId As Integer? = -0
    <DataMember()> _
    Public Property dbSenderId() As Integer?
        Get
            Return _dbSenderId
        End Get
        Set(ByVal value As Integer?)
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

    Private _dbIsMessageRead As Boolean
    <DataMember()> _
    Public Property dbIsMessageRead() As Boolean
        Get
            Return _dbIsMessageRead
        End Get
        Set(ByVal value As Boolean)
            _dbIsMessageRead = value
        End Set
    End Property

    Private _dbIsReceiverDelete As Boolean
    <DataMember()> _
    Public Property dbIsReceiverDelete() As Boolean
        Get
            Return _dbIsReceiverDelete
        End Get
        Set(ByVal value As Boolean)
            _dbIsReceiverDelete = value
        End Set
    End Property

    'Extra Properties
    Private _BLInternalMessaging As List(Of BLInternalMessaging)
    <DataMember()> _
    Public Property pof() As List(Of BLInternalMessaging)
        Get
            Return _BLInternalMessaging
        End Get
        Set(ByVal value As List(Of BLInternalMessaging))
            _BLInternalMessaging = value
        End Set
    End Property

#End Region

#Region "Internal Messaging Methods"

    ''' <summary>
    ''' Converts the business message and its members to data-layer entities and saves them
    ''' together. The return value comes straight from DLInternalMessaging.
    ''' </summary>
    Public Function InsertInternalMessagingDetails(ByVal entityInternalMessage As BLInternalMessaging, ByVal entityTranGroupMembers As List(Of BLInternalMessagingGroupMembers)) As Long
        Dim linqInternalMessage As New DormeVelTranInternalMessage()
        Dim linqTranGroupMembers As New List(Of DormeVelTranGroupMember)

        ' Passes the caller's message and the new, empty data-layer entity to the inherited
        ' MapToLinqEntity before the member list is built.
        Me.MapToLinqEntity(entityInternalMessage, linqInternalMessage)

        ' Only members whose dbGroupMemberId is 0 or Integer.MaxValue pass the Where, and any
        ' other id is dropped and not saved. Each passing member becomes a row carrying its id,
        ' employee, read and delete flags, status and uploaded file. An empty input yields an
        ' empty list.
        linqTranGroupMembers = (From g In entityTranGroupMembers _
                              Where (g.dbGroupMemberId = 0 Or g.dbGroupMemberId = 0 Or g.dbGroupMemberId = 2147483647) _
                              Select New DormeVelTranGroupMember With {.GroupMemberId = g.dbGroupMemberId, _
                                                                    .EmployeeId = g.dbEmployeeId, _
                                                                    .IsMessageRead = g.dbIsMessageRead, _
                                                                    .IsReceiverDelete = g.dbIsReceiverDelete, _
                                                                    .MessageStatus = g.dbMessageStatus, _
                                                                    .UploadedFile = g.dbUploadedFile}).ToList()
        Return DLInternalMessaging.InsertInternalMessagingDetails(linqInternalMessage, linqTranGroupMembers)
    End Function


    ''' <summary>
    ''' Sends one message to one employee, pTechnicoId. It returns True when the save call completes
    ''' without an exception and False otherwise.
    ''' </summary>
    Public Function InsertInternalMessagingDetails(ByVal pTechnicoId As Integer, ByVal pProjectId As Integer, ByVal pSubject As String, ByVal pMessage As String, ByVal pClientId As Integer) As Boolean
        Dim objBLMessageInsertion As New BLInternalMessaging
        Dim listTranGroupMembers As New List(Of BLInternalMessagingGroupMembers)
        Dim objTranGroupMember As New BLInternalMessagingGroupMembers

        Try

            objTranGroupMember.dbEmployeeId = pTechnicoId
            objTranGroupMember.dbIsMessageRead = False
            objTranGroupMember.dbIsReceiverDelete = False
            objTranGroupMember.dbMessageStatus = "N"
            ' The list always has exactly this one member. It starts unread and not deleted, with
            ' status N.
            listTranGroupMembers.Add(objTranGroupMember)
            ' pProjectId is a plain Integer, so comparing it with Nothing compares it with 0. A
            ' project id of 0 is stored as Nothing, and any other value is stored as given. The
            ' client id below follows the same rule.
            If pProjectId <> Nothing Then
                objBLMessageInsertion.dbProjectId = pProjectId
            Else
                objBLMessageInsertion.dbProjectId = Nothing
            End If

            If pClientId <> Nothing Then
                objBLMessageInsertion.dbClientId = pClientId
            Else
                objBLMessageInsertion.dbClientId = Nothing
            End If

            objBLMessageInsertion.dbSubject = pSubject
            objBLMessageInsertion.dbMessage = pMessage
            objBLMessageInsertion.dbMessageTime = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
            ' The sender is set to Nothing, so this overload saves the message without a sender
            ' id.
            objBLMessageInsertion.dbSenderId = Nothing
            ' The Long result of the detailed overload is discarded, so True only means that no
            ' exception was thrown.
            InsertInternalMessagingDetails(objBLMessageInsertion, listTranGroupMembers)
            Return True
        Catch ex As Exception

        End Try

    End Function

#End Region
End Class
