' Provides static queries, a Description duplicate check, insert, update and delete for
' PI_CorrectiveActionsGroup rows. Unlike the other data class, every method here except
' CheckDuplicationDecription uses the shared BaseData.DataContext. UpdateCorrectiveActionsGroup
' reads the stored row through GetCorrectiveActionsGroup and passes it to Attach on that same
' shared context. The lists are ordered by Code, and recommendations are the groups whose
' GroupType is "RM".
Imports System.Linq

Imports System.Text.RegularExpressions


''' <summary>
''' Summary description for DLCorrectiveActionsGroup
''' </summary>
Public Class DLCorrectiveActionsGroup
    Inherits BaseData

    ''' <summary>
    ''' This function is used to retrieve Corrective Actions Group
    ''' </summary>
    Public Shared Function GetAllCorrectiveActionsGroup() As IQueryable(Of PI_CorrectiveActionsGroup)

        Dim dc As BrareVio = BaseData.DataContext

        Return From CorrectiveActionsGroup In dc.PI_CorrectiveActionsGroups Select CorrectiveActionsGroup Order By CorrectiveActionsGroup.Code

    End Function

    ''' <summary>
    ''' This function is used to retrieve Recommendation
    ''' </summary>
    Public Shared Function GetAllRecommendation() As IQueryable(Of PI_CorrectiveActionsGroup)

        Dim dc As BrareVio = BaseData.DataContext

        ' Only groups with GroupType "RM" are returned, ordered by Code.
        Return From CorrectiveActionsGroup In dc.PI_CorrectiveActionsGroups Where CorrectiveActionsGroup.GroupType = "RM" Select CorrectiveActionsGroup Order By CorrectiveActionsGroup.Code

    End Function
    ''' <summary>
    ''' This function will be used to insert Corrective Actions Group
    ''' </summary>
    Public Shared Function InsertCorrectiveActions(ByVal pCorrectiveActionsGroup As PI_CorrectiveActionsGroup) As Long

        Dim dataContext As BrareVio = BaseData.DataContext
        dataContext.PI_CorrectiveActionsGroups.InsertOnSubmit(pCorrectiveActionsGroup)
        dataContext.SubmitChanges()

        ' The ID is read after SubmitChanges, once the insert has run.
        Return pCorrectiveActionsGroup.ID

    End Function


    Public Shared Function CheckDuplicationDecription(ByVal value As String, ByVal Id As Integer) As Integer
        Dim dc As New BrareVio()

        ' Because Id is an Integer, Nothing is 0 here, so a value of 0 counts every group with
        ' this Description.
        If Id = Nothing Then
            Return (From s In dc.PI_CorrectiveActionsGroups Where s.Description = value Select s).Count
        Else
            ' The group's own row is excluded, so keeping its Description unchanged gives 0 unless
            ' another group uses the same text.
            Return (From s In dc.PI_CorrectiveActionsGroups Where s.Description = value And s.ID <> Id Select s).Count
        End If
    End Function

    ''' <summary>
    ''' This function is used to update Corrective Actions Group record 
    ''' </summary>
    Public Shared Function UpdateCorrectiveActionsGroup(ByVal pCorrectiveActionsGroup As PI_CorrectiveActionsGroup) As Long


        Dim dataContext As BrareVio = BaseData.DataContext

        ' The stored row comes from the same shared context that Attach uses on the next line.
        ' Attach treats it as the original values when working out which columns changed.
        Dim original As PI_CorrectiveActionsGroup = GetCorrectiveActionsGroup(pCorrectiveActionsGroup.ID).FirstOrDefault

        ' Attach with an original lets SubmitChanges update only the columns that differ between
        ' the two objects.
        dataContext.PI_CorrectiveActionsGroups.Attach(pCorrectiveActionsGroup, original)

        dataContext.SubmitChanges()

        Return original.ID
    End Function

    Public Shared Function GetCorrectiveActionsGroup(ByVal CorrectiveActionsgroupId As Long) As IQueryable(Of PI_CorrectiveActionsGroup)

        Dim dc As BrareVio = BaseData.DataContext

        ' The result is unordered and holds at most one row for this ID.
        Return From CorrectiveActionsGroup In dc.PI_CorrectiveActionsGroups Where CorrectiveActionsGroup.ID = CorrectiveActionsgroupId Select CorrectiveActionsGroup

    End Function
    ''' <summary>
    ''' This function is used to delete Corrective Actions Group
    ''' </summary>
    Public Shared Function DeleteCorrectiveActionsGroup(ByVal CorrectiveActionsGroupId As Long) As Long

        Try
            Dim dc As BrareVio = BaseData.DataContext

            Dim groupDel As PI_CorrectiveActionsGroup
            ' FirstOrDefault yields Nothing when no group has this ID.
            groupDel = (From CorrectiveActionsGroup In dc.PI_CorrectiveActionsGroups Where CorrectiveActionsGroup.ID = CorrectiveActionsGroupId Select CorrectiveActionsGroup).FirstOrDefault()
            dc.PI_CorrectiveActionsGroups.DeleteOnSubmit(groupDel)
            dc.SubmitChanges()
            ' The ID of the deleted group is returned as a Long.
            Return groupDel.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
