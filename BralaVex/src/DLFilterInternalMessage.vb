''' <summary>
''' The inbox side of internal messaging: one CH_dvReadorUnreadMessage row per message and
''' receiver; the receiver's flags live in DormeVelTranGroupMember, the sender's in
''' DormeVelTranInternalMessage.
''' </summary>
Public Class DLFilterInternalMessage : Inherits BaseData
#Region "Public Function"

    'Get the messages received by the user and not deleted by the user, newest first
    Public Shared Function GetRecordForLoginUser(ByVal LoginUserId As Integer) As IQueryable(Of CH_dvReadorUnreadMessage)
        Return From a In DataContext.CH_dvReadorUnreadMessages
               Where a.EmployeeId = LoginUserId And a.IsReceiverDelete = False
               Order By a.MessageTime Descending
               Select a
    End Function

    'Get the read (True) or unread (False) messages of the user
    Public Shared Function GetReadorUnreadMessage(ByVal isMessageRead As Boolean, ByVal LoginUserId As Integer) As IQueryable(Of CH_dvReadorUnreadMessage)
        Return From a In GetRecordForLoginUser(LoginUserId)
               Where a.IsMessageRead = isMessageRead
               Select a
    End Function

    'Load one message of a group for one receiver
    Public Shared Function LoadValuetoControls(ByVal Employeeid As Integer, ByVal Groupid As Integer) As IQueryable(Of CH_dvReadorUnreadMessage)
        Return From a In DataContext.CH_dvReadorUnreadMessages
               Where a.EmployeeId = Employeeid And a.GroupId = Groupid
               Select a
    End Function

    ''' <summary>
    ''' For each receiver Employeeid(i) of group Groupid(i): deletes it from the inbox when
    ''' isReceiverdelete, otherwise marks it unread (MarkUnread 1) or read (MarkUnread 0).
    ''' Returns how many receiver rows changed.
    ''' </summary>
    Public Shared Function UpdateInboxMessage(ByVal Employeeid As List(Of Integer), ByVal Groupid As List(Of Integer), ByVal isReceiverdelete As Boolean, ByVal MarkUnread As Integer) As String
        Dim updated As Integer = 0
        Using dtx As New BrareVio
            For i As Integer = 0 To Math.Min(Employeeid.Count, Groupid.Count) - 1
                Dim employee As Integer = Employeeid(i)
                Dim group As Integer = Groupid(i)
                For Each member In (From a In dtx.DormeVelTranGroupMembers Where a.EmployeeId = employee And a.GroupId = group)
                    If isReceiverdelete Then
                        member.IsReceiverDelete = True
                    Else
                        member.IsMessageRead = (MarkUnread = 0)
                    End If
                    updated += 1
                Next
            Next
            dtx.SubmitChanges()
        End Using
        Return updated.ToString()
    End Function

    ''' <summary>
    ''' Deletes the messages of these groups from the sender's sent items. Returns how many
    ''' messages changed.
    ''' </summary>
    Public Shared Function UpdateSentMessage(ByVal Groupid As List(Of Integer)) As String
        Using dtx As New BrareVio
            Dim messages = (From a In dtx.DormeVelTranInternalMessages Where Groupid.Contains(a.GroupId)).ToList
            For Each message In messages
                message.IsSenderDelete = True
            Next
            dtx.SubmitChanges()
            Return messages.Count.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Sets the status of the message for one receiver and returns it.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal Employeeid As Integer, ByVal Groupid As Integer, ByVal status As String) As String
        Using dtx As New BrareVio
            For Each member In (From a In dtx.DormeVelTranGroupMembers Where a.EmployeeId = Employeeid And a.GroupId = Groupid)
                member.MessageStatus = status
            Next
            dtx.SubmitChanges()
        End Using
        Return status
    End Function

#End Region
End Class
