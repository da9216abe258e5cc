' Manages PI_UserGroup rows. Reads go through GetData, which builds its own BrareVio context.
' SaveOrUpdate inserts or updates depending on whether ID is zero and stamps the creation or
' modification time. On updates it keeps the stored creator and creation date. The duplicate check
' and the delete each open a fresh context as well.
Imports System.Transactions
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq.Mapping
Imports System.Web

Public Class DLUserGroup
    Inherits BaseData

    Public Shared Function GetData() As IQueryable(Of PI_UserGroup)
        Dim dc As New BrareVio()
        ' Puts the most recently touched groups first: a group modified yesterday but created last
        ' year sorts by yesterday, and one never modified sorts by its creation date.
        Return (From a In dc.PI_UserGroups Select a).Distinct().AsQueryable.OrderByDescending(Function(a) If(a.ModifiedDate.HasValue, a.ModifiedDate, a.CreationDate))
    End Function


    Public Function SaveOrUpdate(ByVal pData As PI_UserGroup) As Long
        Using db As New BrareVio()
            db.Connection.Open()
            ' An ID of 0 marks a group not yet stored; SubmitChanges fills in the generated key
            ' that is returned at the end.
            If (pData.ID = 0) Then
                pData.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
                db.PI_UserGroups.InsertOnSubmit(pData)
            Else
                ' Copying the creator and creation date from the stored row keeps an update from
                ' overwriting them with whatever the caller sent, and attaching against the stored
                ' row lets SubmitChanges find the changed columns.
                Dim currentData As PI_UserGroup = (From a In GetData() Where a.ID = pData.ID).FirstOrDefault()
                pData.CreatorUserId = currentData.CreatorUserId
                pData.CreationDate = currentData.CreationDate
                pData.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                db.PI_UserGroups.Attach(pData, currentData)
            End If
            db.SubmitChanges()
        End Using
        Return pData.ID
    End Function

    Public Function CheckDuplicationUserGroup(ByVal description As String, ByVal userGroupId As Long) As Integer
        Dim db As New BrareVio()
        Dim rValue As Integer
        ' Uses the same rule as the type check: an id of 0 counts every match, otherwise the group
        ' being edited is left out of the count.
        If userGroupId = 0 Then
            rValue = (From a In db.PI_UserGroups _
                      Where a.Description = description).Count
        Else
            rValue = (From a In db.PI_UserGroups _
                      Where a.Description = description And a.ID <> userGroupId).Count
        End If
        Return rValue
    End Function

    Public Function DeleteUserGroup(ByVal userGroupId As Long) As Long
        Try
            Dim db As New BrareVio()
            Dim delEntity As PI_UserGroup = (From a In db.PI_UserGroups Where a.ID = userGroupId Select a).FirstOrDefault()
            db.PI_UserGroups.DeleteOnSubmit(delEntity)
            db.SubmitChanges()
            Return delEntity.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
