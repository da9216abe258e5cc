' Stores a new internal message with its group and group members in one database transaction.
' InsertInternalMessagingDetails inserts the message, takes GetMaximum plus one as the group id,
' writes the group row, stamps that id on the message and on copies of the members, then commits;
' any failure rolls back and is rethrown.
Imports System.Data.Linq

Public Class DLInternalMessagingGroupMembers : Inherits BaseData

End Class

Public Class DLInternalMessaging : Inherits BaseData

#Region "Public Function"

    Private Shared ReadOnly GroupIdLock As New Object

    'Insert Internal Message Details
    Public Shared Function InsertInternalMessagingDetails(ByVal entityInternalMessage As DormeVelTranInternalMessage, ByVal entityTranGroupMembers As List(Of DormeVelTranGroupMember)) As Long
        Dim transaction As System.Data.Common.DbTransaction = Nothing
        Dim entityTranMessageGroup As New DormeVelTranMessageGroup
        ' Group ids are handed out one sender at a time: the lock is held until the transaction
        ' has committed or rolled back.
        SyncLock GroupIdLock
        With DataContext
            .Connection.Open()
            Try
                transaction = .Connection.BeginTransaction
                .Transaction = transaction
                .DormeVelTranInternalMessages.InsertOnSubmit(entityInternalMessage)
                ' Submitted first so the message row exists and its MessageID can be used for the
                ' group row.
                .SubmitChanges()
                ' The new group id is the highest committed GroupId on messages plus one, read
                ' through a new context: max 41 gives 42.
                Dim maximum As Integer = DLInternalMessaging.GetMaximum(DataContext)
                maximum += 1
                entityTranMessageGroup.GroupId = maximum
                entityTranMessageGroup.MessageId = entityInternalMessage.MessageID
                .DormeVelTranMessageGroups.InsertOnSubmit(entityTranMessageGroup)
                .SubmitChanges()
                Dim groupId As Integer = entityTranMessageGroup.GroupId
                entityInternalMessage.GroupId = groupId
                .SubmitChanges()
                ' Members are rebuilt as new entities carrying the new GroupId; the caller's
                ' objects are not themselves inserted. An empty list inserts no members.
                entityTranGroupMembers = (From a In entityTranGroupMembers _
                      Select New DormeVelTranGroupMember With {
                          .GroupId = entityTranMessageGroup.GroupId,
                          .EmployeeId = a.EmployeeId,
                          .GroupMemberId = a.GroupMemberId,
                          .IsMessageRead = a.IsMessageRead,
                          .IsReceiverDelete = a.IsReceiverDelete,
                          .MessageStatus = a.MessageStatus,
                          .UploadedFile = a.UploadedFile
                      }).ToList
                .DormeVelTranGroupMembers.InsertAllOnSubmit(entityTranGroupMembers)
                .SubmitChanges()
                transaction.Commit()
                Return entityInternalMessage.MessageID
            Catch exception As Exception
                ' transaction is Nothing when the failure came before BeginTransaction returned,
                ' leaving nothing to roll back.
                If ((transaction Is Nothing) Or (transaction Is "")) Then
                Else
                    transaction.Rollback()
                End If
                Throw exception
            Finally
                ' Closes the connection opened above on both commit and failure.
                .Connection.Close()
            End Try
        End With
        End SyncLock
    End Function

    'Get Maximum GroupId
    Public Shared Function GetMaximum(ByVal dc As BrareVio)
        ' Max over the nullable GroupId yields Nothing when no message has a group, and
        ' GetValueOrDefault turns that into 0, so the first group gets id 1.
        Dim maximum As Object = (From a In dc.DormeVelTranInternalMessages
                                      Select (a.GroupId)).Max.GetValueOrDefault(0)
        Return IIf(IsDBNull(maximum), 0, maximum)
    End Function

#End Region

End Class
