' Rebuilds the stored placeholder text for one checklist execution detail from the parse-table
' rows linked to its configuration's bookmark. For each distinct placeholder name under that
' bookmark, it deletes the existing placeholder row and inserts a fresh one. The new row holds the
' descriptions joined with commas in SortNo order and has the "strikeout" style. Each delete and
' insert is submitted at once, so if an error occurs partway through, the earlier placeholders
' stay updated. Errors are logged and swallowed.
Imports System.Data.Common
Imports BralaVex
Imports Ionic.Zip
Imports WELMERIA.Utilities
Imports PI.Connector
Imports PI.TranslationLayer
Imports WELMERIA.Notifications
Imports WELMERIA.Web.Libraries
Imports System.Runtime.Caching
Imports PI.WordReport
Imports PI.Utilities

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness

#Region "GarvibexChanges"


    Private Sub UpdateBookmarkDetails(p_ChecklistDetailsProperty As PI_ChecklistExecutionDetail)

        Try

            Using dbcontext As New BrareVio()
            Dim l_count As Integer
            Dim l_placeholdername As String = String.Empty
            Dim l_descriptionload As String = String.Empty

            Dim l_PlaceholderBookmark As New PI_CHEX_PLTEXT

            Dim l_bookmark As String = (From a In dbcontext.PI_ChecklistConfigurations Where a.ID = p_ChecklistDetailsProperty.ID_PI_ChecklistConfiguration Select a.BookMarkName).FirstOrDefault

            ' If there is no configuration row or no bookmark name, nothing is deleted or
            ' inserted.
            If String.IsNullOrEmpty(l_bookmark) Then Exit Sub

            ' Group By returns one entry per distinct PlaceholderName among the parse rows for
            ' this bookmark.
            Dim l_placeholderText As List(Of String) = (From PT In dbcontext.PI_ParseTables Where PT.UsedIn = l_bookmark Group By PT.PlaceholderName Into PlaceHolder = Count(PT.SortNo) Select PlaceholderName).ToList()

            For intcount As Integer = 0 To (l_placeholderText.Count - 1)

                ' FirstOrDefault means only one existing row per placeholder is removed on each
                ' run.
                l_PlaceholderBookmark = (From a In dbcontext.PI_CHEX_PLTEXTs Where a.ID_PI_ChecklistExecution = p_ChecklistDetailsProperty.ID_PI_ChecklistExecution _
            AndAlso a.ID_PI_ChecklistExecutionDetails = p_ChecklistDetailsProperty.ID AndAlso a.PlaceholderName = l_placeholderText(intcount).ToString).FirstOrDefault


                If Not l_PlaceholderBookmark Is Nothing Then
                    dbcontext.PI_CHEX_PLTEXTs.DeleteOnSubmit(l_PlaceholderBookmark)
                    dbcontext.SubmitChanges()
                End If

                ' Ordering by SortNo sets the order of the descriptions in the joined value.
                Dim l_placedetails As Object = (From a In dbcontext.PI_ParseTables Where a.PlaceholderName = l_placeholderText(intcount).ToString AndAlso a.UsedIn = l_bookmark Order By a.SortNo).ToList

                For l_count = 0 To l_placedetails.Count - 1
                    l_placeholdername = l_placedetails(l_count).PlaceholderName
                    ' For descriptions "A" and "B" this builds ",A,B", and the leading comma is
                    ' removed below to give "A,B".
                    l_descriptionload = l_descriptionload & "," & l_placedetails(l_count).Description
                Next

                ' The name stays empty when no parse rows matched, so no row is inserted.
                If l_placeholdername <> String.Empty Then

                    l_PlaceholderBookmark = New PI_CHEX_PLTEXT

                    l_descriptionload = l_descriptionload.Remove(0, 1)

                    l_PlaceholderBookmark.ID_PI_ChecklistExecution = p_ChecklistDetailsProperty.ID_PI_ChecklistExecution
                    l_PlaceholderBookmark.ID_PI_ChecklistExecutionDetails = p_ChecklistDetailsProperty.ID
                    l_PlaceholderBookmark.PlaceholderName = l_placeholdername
                    l_PlaceholderBookmark.PlaceholderValue = l_descriptionload
                    l_PlaceholderBookmark.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                    l_PlaceholderBookmark.StyleName = "strikeout"
                    dbcontext.PI_CHEX_PLTEXTs.InsertOnSubmit(l_PlaceholderBookmark)
                    dbcontext.SubmitChanges()
                End If

                ' These are reset so the next placeholder does not inherit this one's text.
                l_placeholdername = String.Empty
                l_descriptionload = String.Empty

            Next

            End Using

        Catch ex As Exception
            ' The exception is not rethrown, so the caller gets no signal that the update failed.
            Logger.ErrorLog("Error in Business BLCheckListExecution Class in UpdateBookmarkDetails() " & ex.Message, "")
        End Try

    End Sub

#End Region

End Class
