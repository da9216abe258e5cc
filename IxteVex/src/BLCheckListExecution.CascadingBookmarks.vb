' Keeps a checklist execution's placeholder text rows in step with its cascading dropdown choices,
' and starts background status updates for a schedule. The cascading path replaces a detail's
' placeholder rows with one row per chosen dropdown item whose level has a bookmark, using the
' item's description as the value. The two pending-notified-date methods pass straight through to
' the data layer. The schedule method starts two delegates asynchronously and returns without
' waiting on either.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Imports System.Web

Imports BralaVex
Imports PI.Data
Imports WELMERIA.Utilities
Imports BralaVex.GlobalEnum
Imports Ionic.Zip

Imports PI.TranslationLayer

Partial Public Class BLCheckListExecution
    Inherits BaseBusiness
    Private Sub UpdateCascadingDropdownBookmarkDetails(ByVal checklistExecutionId As Long, ByVal checklistExecutionDetailID As Long, ByVal cascadingDropdownValues As String)
        Try
            Using db As New BrareVio()
            Dim targetText As String = String.Empty
            Dim placeholderValue As String = String.Empty
            Dim excludeDetails As List(Of PI_CHEX_PLTEXT) = (From a In db.PI_CHEX_PLTEXTs Where a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetailID).ToList()
            ' An empty or null value string leaves the existing rows in place rather than clearing
            ' them.
            If Not String.IsNullOrEmpty(cascadingDropdownValues) Then
                If excludeDetails IsNot Nothing Then
                    db.PI_CHEX_PLTEXTs.DeleteAllOnSubmit(excludeDetails)
                    db.SubmitChanges()
                End If
                ' For "12,15" the loop looks up items 12 and 15 separately, and each insert is
                ' submitted on its own. A non-numeric entry makes Convert.ToInt64 throw, which is
                ' logged, while the earlier deletes and inserts stay committed.
                Dim cascadingDValues As String() = cascadingDropdownValues.Split(","c)
                For Each val As String In cascadingDValues
                    ' The bookmark comes from the level type in the same master whose Level equals
                    ' the item's Level, and an item with no match is skipped.
                    targetText = (From a In db.PI_CCCascadingDropdowns Join b In db.PI_CCCascadingLevelTypes On a.ID_PI_CCCascadingDropdownMaster Equals b.ID_PI_CCCascadingDropdownMaster _
                                 Where a.Level = b.Level AndAlso a.ID = Convert.ToInt64(val) Select b.Bookmark).FirstOrDefault()
                    If Not String.IsNullOrEmpty(targetText) Then
                        placeholderValue = (From a In db.PI_CCCascadingDropdowns Where a.ID = Convert.ToInt64(val) Select a.Description).FirstOrDefault()
                        Dim bookmarkDetail As New PI_CHEX_PLTEXT()
                        bookmarkDetail.ID_PI_ChecklistExecution = checklistExecutionId
                        bookmarkDetail.ID_PI_ChecklistExecutionDetails = checklistExecutionDetailID
                        bookmarkDetail.PlaceholderName = targetText
                        bookmarkDetail.PlaceholderValue = placeholderValue
                        bookmarkDetail.CreatedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                        bookmarkDetail.StyleName = Nothing
                        db.PI_CHEX_PLTEXTs.InsertOnSubmit(bookmarkDetail)
                        db.SubmitChanges()
                    End If
                Next
            End If
            End Using
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLCheckListExecution Class in UpdateCascadingDropdownBookmarkDetails() " & ex.Message, "")
        End Try
    End Sub

    Public Function UpdateChecklistExecutionPendingNotifiedDate(ByVal checklistExecutionId As Long) As Boolean
        Return DLCheckListExecution.UpdateChecklistExecutionPendingNotifiedDate(checklistExecutionId)
    End Function

    Public Function UpdateDistributorPendingNotifiedDate(ByVal checklistExecutionId As Long) As Boolean
        Return DLCheckListExecution.UpdateChecklistExecutionDistributorPendingNotifiedDate(checklistExecutionId)
    End Function
    Public Sub UpdateStatusInformationsforV3(ByVal ScheduleID As Int64)

        Dim dlcbookmarkdetail As New dlcUpdateBookmarkDetails(AddressOf UpdateBookmarkDetails)
        ' FirstOrDefault gives Nothing when the schedule has no details, and that value is still
        ' handed to UpdateBookmarkDetails.
        Dim dataadr As PI_ChecklistExecutionDetail = DLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(ScheduleID).FirstOrDefault
        dlcbookmarkdetail.BeginInvoke(dataadr, Nothing, Nothing)
        Dim dlcnoprog As New dlcUpdateStatusPI_IPad(AddressOf BLAgendamentor.UpdateStatusPI_IPad)
        ' CInt throws OverflowException here in the caller for schedule IDs outside the Int32
        ' range.
        dlcnoprog.BeginInvoke(CInt(ScheduleID), Nothing, Nothing)
    End Sub

End Class
