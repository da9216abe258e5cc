''' <summary>
''' Reads, saves and hard-deletes tag values for a checklist execution and its detail row.
''' GetAllCED_TagValues returns a deferred query, so it runs only when it is enumerated. Save and
''' delete each work in their own context inside a Using block. Saving inserts when the ID is zero;
''' otherwise it changes only TAG_Value on the stored row.
''' </summary>
Public Class DLCED_TagValues
    Inherits BaseData

    Public Function GetAllCED_TagValues(ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As IQueryable(Of PI_CED_TagValue)
        ' The context is not disposed here because the returned query is deferred and needs a live
        ' context when it is enumerated.
        Dim dtx As New BrareVio
        Return (From a In dtx.PI_CED_TagValues
                Where a.ID_PI_ChecklistExecution = checklistExecutionId AndAlso _
                a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId).AsQueryable
    End Function

    ''' <summary>
    ''' Save current data.
    ''' </summary>
    ''' <param name="tagValue">Data for save and update.</param>
    ''' <returns>Current data ID.</returns>
    Public Function SaveCED_TagValues(ByVal tagValue As PI_CED_TagValue) As Long
        Using dtx As New BrareVio
            If (tagValue.ID = 0) Then
                dtx.PI_CED_TagValues.InsertOnSubmit(tagValue)
            Else
                ' If no row matches, data is Nothing and the next line throws.
                Dim data As PI_CED_TagValue = (From a In dtx.PI_CED_TagValues
                                Where a.ID = tagValue.ID).FirstOrDefault
                ' Only TAG_Value is copied from tagValue; its other fields are ignored on update.
                data.TAG_Value = tagValue.TAG_Value
            End If
            dtx.SubmitChanges()
            Return tagValue.ID
        End Using
    End Function

    ''' <summary>
    ''' Hard delete current data.
    ''' </summary>
    ''' <param name="checklistExecutionDetId">Current checklist execution details Identifier</param>
    ''' <returns>True</returns>
    Public Function DeleteCED_TagValues(ByVal checklistExecutionDetId As Long) As Boolean
        Using dtx As New BrareVio
            Dim lstData As New List(Of PI_CED_TagValue)
            ' An ID of zero or less leaves the list empty, so nothing is deleted and the method
            ' still returns True.
            If (checklistExecutionDetId > 0) Then
                lstData = (From a In dtx.PI_CED_TagValues
                                Where a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId).ToList
            End If
            If lstData.Count > 0 Then
                dtx.PI_CED_TagValues.DeleteAllOnSubmit(lstData)
                dtx.SubmitChanges()
            End If

            Return True
        End Using
    End Function
End Class
