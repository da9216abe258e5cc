' Supports checklist execution work: it checks whether an execution detail already has entries
' under a parent, and it deletes a parent's execution details together with their stored image
' files. Deletion first finds the execution header from the checklist, project, service and
' agendamento ids, then the detail id. It reads that detail's image attachments before it removes
' the rows, and it deletes each image file last.
Imports BralaVex
Imports PI.Logging
Imports System.Data.Linq
Imports System.Linq.Dynamic.Core

Public Class LiteCheckListExecution
    Inherits BaseBusiness

    Public Sub New()
    End Sub

    Public Function ValidateMultipleAnswer(ByVal p_CheckListExeID As Long, ByVal p_CheckListExeDetID As Long, ByVal p_ChecklistParentid As Long) As Boolean
        ' True when the data layer returns an empty list for this execution, detail and parent;
        ' any match gives False.
        Return DLCheckListExecutionDetails.ValidateMultipleAnswerList(p_CheckListExeID, p_CheckListExeDetID, p_ChecklistParentid).Count = 0 'True, if details not exist
    End Function

    Private Function CheckAlreadyChecklistExecutionHeaderValue(ByVal pChecklistId As Long, ByVal pProjectID As Long, ByVal pProjectServiceID As Long, ByVal pAgendamentorId As Long) As Long
        Dim pBLCheckListExecution As New BLCheckListExecution
        Dim listBLCheckListExecution As List(Of BLCheckListExecution)
        listBLCheckListExecution = pBLCheckListExecution.GetExecutiondata(Nothing, pChecklistId, Nothing, pProjectID, pProjectServiceID, pAgendamentorId)
        If Not listBLCheckListExecution Is Nothing AndAlso listBLCheckListExecution.Count > 0 Then
            ' When several executions match, only the first one's id is used; 0 means none was
            ' found.
            Return listBLCheckListExecution.First.dbID
        Else
            Return 0
        End If
    End Function

    Public Function DeleteExecutionDetailsIPad(ByVal pProjectServiceID As Long, ByVal pProjectID As Long, ByVal pChecklistId As Long _
                                            , ByVal pUserId As Long, ByVal pAgendamentorID As Long, ByVal pPI_ChecklistConfiguration As Long, ByVal pProjectObjectID As Long, ByVal pParentId As Long) As Long
        Dim pExecID As Long
        Dim pBLFile As New BLFile()

        If pExecID = Nothing OrElse pExecID = 0 Then
            pExecID = CheckAlreadyChecklistExecutionHeaderValue(pChecklistId, pProjectID, pProjectServiceID, pAgendamentorID)
        End If

        Dim pChecklistExecutiondetID As Long = DLCheckListExecutionDetails.GetExecutionDetailsID(pExecID, pParentId)
        Dim listBLCheckListExeImages As List(Of BLCheckListExeImages)

        ' Attachments are read before the detail rows are deleted, because their ids and names are
        ' still needed afterwards to remove the files.
        listBLCheckListExeImages = BLCheckListExeImages.GetAttachmentsForCheckList(pChecklistExecutiondetID, Nothing)

        'remove execution details.
        Dim pDetailChecklistID As Long = 0
        DLCheckListExecutionDetails.DeleteExecutionDetailsIPad(pExecID, pParentId, pChecklistExecutiondetID, pDetailChecklistID)

        'delete check list images from server
        For Each item As BLCheckListExeImages In listBLCheckListExeImages
            ' Server file names are built as "<image id>_<image name>", so id 12 with name "a.jpg"
            ' gives "12_a.jpg".
            pBLFile.DeleteFile(String.Format("{0}_{1}", item.dbID, item.dbImageName), 0, 3)
        Next

        Return pChecklistExecutiondetID

    End Function

End Class
