''' <summary>
''' Queries sent-message data through the shared DataContext: a user's own undeleted sent messages
''' newest first, the read/unread rows of one group, all clients, and a filtered set of group ids.
''' FilteredSentMessage narrows the read/unread rows step by step and ends with group ids only, the
''' same key GetEmployeeForGroupId and LoadSentMessage filter on.
''' </summary>
Public Class DLFilterSentMessage : Inherits BaseData
#Region "Public Function"

    'Get All Messages sent by the user
    Public Shared Function GetMessageForSentMessage(ByVal LoginUserId As Integer) As IQueryable(Of CH_dvSentMessage)
        Return From a In DataContext.CH_dvSentMessages
               Where (a.IsSenderDelete = False And a.SenderId = LoginUserId)
               Order By a.MessageTime Descending
               Select a
    End Function

    'Get Employee For GroupId
    Public Shared Function GetEmployeeForGroupId(ByVal groupid As Integer) As IQueryable(Of CH_dvReadorUnreadMessage)
        Return From a In DataContext.CH_dvReadorUnreadMessages
               Where (a.GroupId = groupid)
               Select a
    End Function

    'Load Sent Message
    Public Shared Function LoadSentMessage(ByVal Groupid As Integer)
        Return From a In DataContext.CH_dvReadorUnreadMessages
               Where (a.GroupId = Groupid)
               Select a
    End Function

    'Get all clients
    Public Shared Function GetClientForSentMessage() As IQueryable(Of DormeVelClientBasic)
        Return From a In DataContext.DormeVelClientBasics
               Select a
    End Function

    'For Sent Message
    Public Shared Function FilteredSentMessage(ByVal IsToUser As Boolean, ByVal IsSubject As Boolean, ByVal IsMessage As Boolean, ByVal ClientId As Integer, ByVal ProjectId As Integer, ByVal Status As String, ByVal SearchText As String, ByVal LoginUserId As Integer) As IQueryable(Of CH_dvReadorUnreadMessage)
        ' Each filter below is added only when its argument is set: 0 for client or project and
        ' "0" for status mean no filter.
        Dim dc As IQueryable(Of CH_dvReadorUnreadMessage) = From a In DataContext.CH_dvReadorUnreadMessages
                                                            Select a
        If ClientId <> 0 Then
            dc = dc.Where(Function(a) a.Clientid = ClientId)
        End If

        If ProjectId <> 0 Then
            dc = dc.Where(Function(a) a.projectId = ProjectId)
        End If

        If Status <> "0" Then
            dc = dc.Where(Function(a) a.MessageStatus = Status)
        End If

        ' The flagged columns are ORed, so a row passes if any chosen column contains SearchText;
        ' with no flag set the search text is ignored.
        If (IsToUser Or IsSubject Or IsMessage) Then
            dc = dc.Where(Function(a) If(IsToUser = True, a.ToPerson.Contains(SearchText), False) Or
               If(IsSubject = True, a.subject.Contains(SearchText), False) Or
               If(IsMessage = True, a.Message.Contains(SearchText), False))
        End If

        ' Restricts to rows this user sent and has not deleted, keeps each distinct GroupId once
        ' and wraps it in a new object with only GroupId set, so rows in groups 5, 5 and 7 give
        ' two objects, 5 and 7. AsEnumerable runs the query here, so the returned IQueryable works
        ' over these in-memory objects.
        dc = (From a In dc
              Where a.SenderId = LoginUserId And a.IsSenderDelete = False
              Select a.GroupId).Distinct.AsEnumerable.Select(Function(g) New CH_dvReadorUnreadMessage With {
                  .GroupId = g}).AsQueryable

        Return dc

    End Function

#End Region

End Class
