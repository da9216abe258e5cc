' Re-opens a finished inspection as a new scheduled inspection and, if asked, copies the old
' inspection's checklist results into it. CloneInspectionDetails creates the new agenda row
' through BLAgendamentor, records status and history, closes the source inspection and moves the
' linked project to status 7, all inside one BrareVio context. Only after that context is disposed
' does it start CopyInspectionDetails on a separate call via BeginInvoke, so the caller gets its
' result without waiting for the copy. The copy walks each checklist execution detail of the
' source and, per detail, clones images, signatures, critical combinations, observations, optional
' task-manager tasks and placeholders. Image and signature files are duplicated on disk under the
' FileTransferLocation folder with names rebuilt from the new IDs.
Imports IxteVex.BLAgendamentor
Imports WELMERIA.Utilities
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports System.Web
Imports System.Configuration
Imports IxteVex.BLCheckListExecution
Imports System.Runtime.Serialization
Imports WELMERIA.Notifications
Imports Ionic.Zip
Imports PI.Connector
Imports System.Web.HttpContext
Imports IxteVex.PICompanyModule
Imports System.IO

<DataContract()>
Public Class BLCloneInspection
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Set from strScheduleCode right after the agenda insert call, before success is checked, so
    ''' it is filled even when bReturn ends up False.
    ''' </summary>
    <DataMember()>
    Public Property ScheduleCode As String
    ''' <summary>
    ''' True only when the new agenda ID came back greater than zero; an exception raised after that
    ''' point still leaves it True in the returned object.
    ''' </summary>
    <DataMember()>
    Public Property bReturn As Boolean
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns a new BLCloneInspection rather than changing Me; callers read ScheduleCode and
    ''' bReturn from the result. Every exception is logged and swallowed, so callers never see a
    ''' throw, only bReturn.
    ''' </summary>
    Public Function CloneInspectionDetails(ByVal userId As Integer, ByVal ScheduleID As Long, ByVal inspectorId As Integer, ByVal pScheduleDate As String, ByVal pScheduleStartTime As String,
                                           ByVal pScheduleEndTime As String, ByVal price As Decimal, ByVal vatPercentage As Decimal, ByVal copyInspectionData As Boolean, ByVal requestTypeId As Long) As BLCloneInspection
        Dim AgendaMentorID_New As Long
        Dim objBLAgendamentor As BLAgendamentor = New BLAgendamentor
        Dim return_obj As New BLCloneInspection
        Dim strScheduleCode As String = String.Empty

        Try
            Using dc As New BrareVio
                ' The new agenda row is built from the source ScheduleID plus the new inspector,
                ' dates, times, price and VAT; a result of zero or less is treated as failure and
                ' skips every step that follows.
                AgendaMentorID_New = objBLAgendamentor.InsertAgendamentorNewforCloneInspection(dc, ScheduleID, inspectorId, pScheduleDate,
                                                                                               pScheduleStartTime, pScheduleEndTime, price, vatPercentage, requestTypeId, strScheduleCode)
                return_obj.ScheduleCode = strScheduleCode
                If AgendaMentorID_New > 0 Then
                    return_obj.bReturn = True
                    ' Status, history and closing all key off the ID just created, so they must
                    ' run after the insert and only when it succeeded.
                    BLStatusMaintenance.UpdateStatus(AgendaMentorID_New, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated)

                    ' Fetches the text to show in the history entry by resource key, with the
                    ' given fallback text as the second argument.
                    Dim NotificationText = BaseBusiness.GetDBString("lbl_ReInspection", "Re-Inspecção")
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(AgendaMentorID_New, NotificationText, userId, False)

                    ' The source inspection is closed and gets its own history entry only after
                    ' the new one exists, so a failed insert leaves the original open and
                    ' untouched.
                    DLAgendamentor.InspectionClosed(ScheduleID, userId)
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(ScheduleID, BaseBusiness.GetDBString("lbl_InspectionClosed", "Inspection Closed"), userId, False)
                Else
                    return_obj.bReturn = False
                End If
                'Change the status of Project with Type 7 - Await Report
                If return_obj.bReturn Then
                    Dim iProjectId As Integer = 0
                    ' Reads the project back from the freshly inserted agenda row in the same
                    ' context; FirstOrDefault yields 0 when no row or no project is found, which
                    ' skips the project update.
                    iProjectId = (From Ag As DormeVelAgendamentor In dc.DormeVelAgendamentors Where Ag.AgendamentorId = AgendaMentorID_New Select Ag.ProjectId).FirstOrDefault
                    If iProjectId > 0 Then
                        Dim objPB As New DormeVelProjectBasic
                        ' The row found here is tracked by dc, so changing its status field and
                        ' calling SubmitChanges writes the update; a missing project row would
                        ' make the next line throw into the Catch below.
                        objPB = (From PB As DormeVelProjectBasic In dc.DormeVelProjectBasics Where PB.ProjectId = iProjectId).FirstOrDefault
                        objPB.StatusID_PI_StatusInformation = 7
                        dc.SubmitChanges()
                    End If
                End If
            End Using
            ' Runs after the Using block ends, so the copy cannot use this method's context and
            ' opens its own; the copy needs both the old ScheduleID and the new agenda ID.
            If (AgendaMentorID_New > 0) Then
                If copyInspectionData Then
                    Dim objcopy As New dlcCopyInspectionDetails(AddressOf CopyInspectionDetails)
                    ' BeginInvoke queues the copy on a worker thread and returns at once; the
                    ' method then returns before any checklist data has been cloned, and failures
                    ' inside the copy are only logged there.
                    objcopy.BeginInvoke(userId, ScheduleID, AgendaMentorID_New, Nothing, Nothing)
                End If
            End If
            Return return_obj
        Catch ex As Exception
            ' Whatever bReturn held when the exception occurred is what the caller receives; for
            ' example, a throw at SubmitChanges after a successful insert still returns True
            ' without starting the copy.
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Return return_obj
        End Try
    End Function

    ''' <summary>
    ''' Signature matches CopyInspectionDetails' parameters; VB's relaxed delegate conversion lets
    ''' that Boolean-returning function bind to this Sub delegate so it can be started with
    ''' BeginInvoke.
    ''' </summary>
    Delegate Sub dlcCopyInspectionDetails(userId As Integer, ScheduleID As Long, AgendaMentorID_New As Long)

    ''' <summary>
    ''' Clones one source checklist execution into the new agenda entry: first the execution header,
    ''' then, for each detail row, the row itself and all its child rows and files. Any exception
    ''' stops the remaining copy where it is, leaving what was already inserted in place, and is
    ''' only logged. No value is ever assigned to the Boolean result.
    ''' </summary>
    Private Function CopyInspectionDetails(ByVal userId As Integer, ByVal ScheduleID As Long, ByVal AgendaMentorID_New As Long) As Boolean
        Try
            Dim objBLModule As BLModules = New BLModules
            Dim objChecklistExecutionDetails As IQueryable(Of PI_ChecklistExecutionDetail)
            Dim lstImages As List(Of PI_CheckListExecutionImage)
            Dim objImages As PI_CheckListExecutionImage
            Dim ChecklistExecutionDetailsId, ChecklistExecutionId As Long
            Dim ChecklistExecutionId_New As Long = 0

            Dim existingChecklistExecution As New PI_ChecklistExecution
            Dim objChecklistExecution As New BLCheckListExecution

            Using dc As New BrareVio
                ' The source execution is read before the new one is inserted; if none exists the
                ' header is still cloned but no details are copied.
                existingChecklistExecution = objChecklistExecution.GetChecklistExecutionByID(ScheduleID)
                ' Checked once per copy rather than per detail; when the module is off, tasks
                ' attached to details are not cloned.
                Dim blnIsTaskManagerEnabled As Boolean = objBLModule.IsEnabledModules(BaseBusiness.Modules.TSKMGR)
                'Insert the latest Checklist Execution data
                ChecklistExecutionId_New = objChecklistExecution.InsertChecklistExecutionForCloneInspection(dc, ScheduleID, AgendaMentorID_New)

                ' Both conditions are required: a zero new execution ID means nowhere to attach
                ' children, and a missing source means nothing to copy from.
                If ChecklistExecutionId_New <> 0 And existingChecklistExecution IsNot Nothing Then
                    ' Source execution ID used to filter the detail rows and, in the helpers, the
                    ' signature, critical combination and placeholder rows.
                    ChecklistExecutionId = existingChecklistExecution.ID
                    'Insert children data of Checklist Execution
                    objChecklistExecutionDetails = From E In dc.PI_ChecklistExecutionDetails
                                                   Where E.ID_PI_ChecklistExecution = ChecklistExecutionId
                                                   Select E

                    ' Each pass inserts one new detail and then copies every child row of the
                    ' matching source detail, so a detail's children always point at the ID
                    ' returned in the same pass.
                    For Each data As PI_ChecklistExecutionDetail In objChecklistExecutionDetails
                        ChecklistExecutionDetailsId = 0
                        ' The returned ID is the new detail's key; every child insert in this
                        ' pass, and the rebuilt image names, use it. ID = 0 lets the insert assign
                        ' a fresh key.
                        ChecklistExecutionDetailsId = DLCheckListExecutionDetails.InsertChecklistExecutionDetails(New PI_ChecklistExecutionDetail With {.ID = 0,
                                                               .ServiceTypeID_DormeVelMastServiceType = data.ServiceTypeID_DormeVelMastServiceType,
                                                               .ProjectID_DormeVelProjectBasics = data.ProjectID_DormeVelProjectBasics,
                                                               .ProjectServiceID_DormeVelProjectServices = data.ProjectServiceID_DormeVelProjectServices,
                                                               .ID_PI_ChecklistConfiguration = data.ID_PI_ChecklistConfiguration,
                                                               .Scale = data.Scale,
                                                               .Observations = data.Observations,
                                                               .ID_PI_TblMastRiskFactor = data.ID_PI_TblMastRiskFactor,
                                                               .CreatorUserId = data.CreatorUserId,
                                                               .CreationDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0),
                                                               .ModifierUserId = data.ModifierUserId,
                                                               .ModifiedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0),
                                                               .ID_PI_ChecklistExecution = ChecklistExecutionId_New,
                                                               .CorrectiveAction = data.CorrectiveAction,
                                                               .ID_PI_FormulaResultsHeader = data.ID_PI_FormulaResultsHeader,
                                                               .NonConfirmation = data.NonConfirmation,
                                                               .Longitude = data.Longitude,
                                                               .Lattitude = data.Lattitude,
                                                               .ID_PI_TblCorrectiveActions_1 = data.ID_PI_TblCorrectiveActions_1,
                                                               .ID_PI_TblCorrectiveActions_2 = data.ID_PI_TblCorrectiveActions_2,
                                                               .ID_PI_TblCorrectiveActions_3 = data.ID_PI_TblCorrectiveActions_3,
                                                               .ID_PI_Articles = data.ID_PI_Articles,
                                                               .FormulaDescription = data.FormulaDescription,
                                                               .ID_PI_ObjectSubCategory = data.ID_PI_ObjectSubCategory,
                                                               .ID_RepeatQuestionsGroup = data.ID_RepeatQuestionsGroup,
                                                               .TypeId_PI_tblMastTypes = data.TypeId_PI_tblMastTypes
                                                               })

                        ''insert Checklist execution images
                        lstImages = (From E In dc.PI_CheckListExecutionImages
                                     Where E.ID_PI_ChecklistExecutionDetails = data.ID
                                     Select E).ToList()

                        ' An empty image list for a detail simply skips to the signature and other
                        ' child copies.
                        For Each items As PI_CheckListExecutionImage In lstImages
                            objImages = New PI_CheckListExecutionImage
                            Dim name As String = items.ImageName
                            ' The stored image name is split on "_" and the first two parts are
                            ' replaced. For example, "10_55_a_b_c" with new schedule 20 and new
                            ' detail 77 becomes "20_77_a_b_c". A name with fewer than four parts
                            ' makes nameParts(3) throw, and the outer Catch then ends the rest of the
                            ' copy.
                            Dim nameParts() As String = name.Split("_")
                            Dim ImageName As String
                            ' A five-part name keeps parts 2 to 4; any other length keeps only
                            ' parts 2 and 3, so a six-part name drops its last part.
                            If nameParts.Length = 5 Then
                                ImageName = Convert.ToString(AgendaMentorID_New) & "_" & Convert.ToString(ChecklistExecutionDetailsId) & "_" & nameParts(2) & "_" & nameParts(3) & "_" & nameParts(4)
                            Else
                                ImageName = Convert.ToString(AgendaMentorID_New) & "_" & Convert.ToString(ChecklistExecutionDetailsId) & "_" & nameParts(2) & "_" & nameParts(3)
                            End If


                            objImages.ImageName = ImageName
                            objImages.ObservationText = items.ObservationText
                            objImages.Longitude = items.Longitude
                            objImages.Lattitude = items.Lattitude
                            objImages.ID_PI_ChecklistExecutionDetails = ChecklistExecutionDetailsId
                            objImages.Type = items.Type
                            objImages.ID = 0
                            ' The image row is inserted first because its new ID becomes part of
                            ' the copied file's name on disk.
                            Dim ImageID As Long = DLCheckListExeImage.InsertCheckListImage(objImages)
                            ' The source file on disk is named with the source image ID in front
                            ' of the stored name. For example, source image 5 named "10_55_a_b_c"
                            ' is read from "5_10_55_a_b_c", and with new image ID 9 and new name
                            ' "20_77_a_b_c" is written as "9_20_77_a_b_c".
                            InsertNewCloneImagestoLocal(Convert.ToString(items.ID) & "_" & items.ImageName, ImageName, ImageID, "ExecutionImages")
                        Next

                        ''insert Checklist execution configurations in CED_Signatures
                        InsertPI_CED_SignaturesData(dc, ChecklistExecutionId, data.ID, ChecklistExecutionId_New, ChecklistExecutionDetailsId)

                        ''insert Checklist execution configurations in CED_CriticalCombination
                        InsertPI_CED_CriticalCombinationData(dc, ChecklistExecutionId, data.ID, ChecklistExecutionId_New, ChecklistExecutionDetailsId)

                        'insert Checklist Execution Observations
                        InsertChecklistExecutionObservations(dc, data.ID, ChecklistExecutionDetailsId)
                        If blnIsTaskManagerEnabled Then
                            ' Uses the same context dc, and inserts and submits each task
                            ' immediately.
                            InsertTaskManagerDetails(dc, data.ID, ChecklistExecutionDetailsId)
                        End If

                        'insert Checklist Execution Placeholders
                        InsertPI_CHEX_PLTEXT(dc, ChecklistExecutionId, data.ID, ChecklistExecutionId_New, ChecklistExecutionDetailsId)
                    Next
                End If
            End Using
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Insert CED_Signatures details
    ''' </summary>
    ''' <param name="dc"></param>
    ''' <param name="ExistingChecklistExecutionID"></param>
    ''' <param name="ExistingChecklistExecutionDetailsID"></param>
    ''' <param name="ID_PI_ChecklistExecution_New"></param>
    ''' <param name="ChecklistExecutionDetailsID"></param>
    ''' <remarks></remarks>
    Private Sub InsertPI_CED_SignaturesData(ByVal dc As BrareVio, ByVal ExistingChecklistExecutionID As Long, ByVal ExistingChecklistExecutionDetailsID As Long, ByVal ID_PI_ChecklistExecution_New As Long, ByVal ChecklistExecutionDetailsID As Long)
        ' Clones the signatures of one source detail into the new execution and detail, building
        ' new file names from the new execution ID and copying each signature file on disk.
        Dim objCEDSignatures As List(Of PI_CED_Signature)
        Dim lstPI_CED_Signature As New List(Of PI_CED_Signature)
        Dim objPCEDSignature As PI_CED_Signature
        Dim objDLCEDSignature As New DLCED_Signatures
        ' Filtered on both execution and detail, so only the signatures of this one detail are
        ' cloned per call.
        objCEDSignatures = (From E In dc.PI_CED_Signatures Where E.ID_PI_ChecklistExecution = ExistingChecklistExecutionID AndAlso E.ID_PI_ChecklistExecutionDetails = ExistingChecklistExecutionDetailsID Select E).ToList()

        For Each item As PI_CED_Signature In objCEDSignatures
            objPCEDSignature = New PI_CED_Signature
            objPCEDSignature.ID = 0
            objPCEDSignature.ID_PI_ChecklistExecution = ID_PI_ChecklistExecution_New
            objPCEDSignature.ID_PI_ChecklistExecutionDetails = ChecklistExecutionDetailsID
            objPCEDSignature.Name = item.Name
            ' Everything after the first underscore is replaced. For example, "abc_10.png" cloned
            ' into new execution 30 becomes "abc_30.png", while "sig.png" with no underscore
            ' becomes "30.png".
            Dim signatureName() As String = item.SignFileName.Split("_")
            If item.SignFileName.Contains("_") Then
                objPCEDSignature.SignFileName = signatureName(0) + "_" + Convert.ToString(ID_PI_ChecklistExecution_New) + ".png"
            Else
                objPCEDSignature.SignFileName = Convert.ToString(ID_PI_ChecklistExecution_New) + ".png"
            End If
            objPCEDSignature.ImageType = item.ImageType
            objPCEDSignature.CreatorUserId = item.CreatorUserId
            objPCEDSignature.CreationDate = item.CreationDate
            objPCEDSignature.ModifierUserId = item.ModifierUserId
            objPCEDSignature.ModifiedDate = item.ModifiedDate
            lstPI_CED_Signature.Add(objPCEDSignature)
            ' Files are copied inside the loop, before the rows are saved in one batch after it;
            ' for signatures the ID argument does not affect the target name.
            InsertNewCloneImagestoLocal(item.SignFileName, objPCEDSignature.SignFileName, ID_PI_ChecklistExecution_New, "SignatureImages")
        Next
        ' A single save call after the loop covers every signature of this detail; an empty list
        ' is passed when the source had none.
        objDLCEDSignature.SaveAllSignatures(lstPI_CED_Signature)

    End Sub

    ''' <summary>
    ''' Insert CED_CriticalCombination details
    ''' </summary>
    ''' <param name="dc"></param>
    ''' <param name="ExistingChecklistExecutionID"></param>
    ''' <param name="ExistingChecklistExecutionDetailsID"></param>
    ''' <param name="ID_PI_ChecklistExecution_New"></param>
    ''' <param name="ChecklistExecutionDetailsID"></param>
    ''' <remarks></remarks>
    Private Sub InsertPI_CED_CriticalCombinationData(ByVal dc As BrareVio, ByVal ExistingChecklistExecutionID As Long, ByVal ExistingChecklistExecutionDetailsID As Long, ByVal ID_PI_ChecklistExecution_New As Long, ByVal ChecklistExecutionDetailsID As Long)
        ' Copies the critical combination rows of one source detail, repointed at the new
        ' execution and detail, and saves them in one batch; source creator and creation date are
        ' kept.
        Dim objCEDCriticalCombination As IQueryable(Of PI_CED_CriticalCombination)
        Dim lstObjCEDCriticalCombination As New List(Of PI_CED_CriticalCombination)
        Dim objPI_CED_CriticalCombination As PI_CED_CriticalCombination
        Dim objDL_CriticalCombination As New DLCED_CriticalCombination

        ' The query is deferred and runs when the For Each below enumerates it.
        objCEDCriticalCombination = From E In dc.PI_CED_CriticalCombinations
                                    Where E.ID_PI_ChecklistExecution = ExistingChecklistExecutionID AndAlso E.ID_PI_ChecklistExecutionDetails = ExistingChecklistExecutionDetailsID
                                    Select E

        For Each item As PI_CED_CriticalCombination In objCEDCriticalCombination
            objPI_CED_CriticalCombination = New PI_CED_CriticalCombination
            objPI_CED_CriticalCombination.ID = 0
            objPI_CED_CriticalCombination.ID_PI_ChecklistExecution = ID_PI_ChecklistExecution_New
            objPI_CED_CriticalCombination.ID_PI_ChecklistExecutionDetails = ChecklistExecutionDetailsID
            objPI_CED_CriticalCombination.ID_PI_PassCutoffConfiguration = item.ID_PI_PassCutoffConfiguration
            objPI_CED_CriticalCombination.ID_PI_CorrectiveActionsGroup = item.ID_PI_CorrectiveActionsGroup
            objPI_CED_CriticalCombination.ID_PI_TblCorrectiveActions = item.ID_PI_TblCorrectiveActions
            objPI_CED_CriticalCombination.CreatorUserID = item.CreatorUserID
            objPI_CED_CriticalCombination.CreationDate = item.CreationDate
            objPI_CED_CriticalCombination.Comment = item.Comment
            lstObjCEDCriticalCombination.Add(objPI_CED_CriticalCombination)
        Next
        ' Called even when nothing matched, with an empty list.
        objDL_CriticalCombination.SaveCED_CriticalCombination(lstObjCEDCriticalCombination)
    End Sub

    ''' <summary>
    ''' Insert Checklist Execution Details Observations
    ''' </summary>
    ''' <param name="dc"></param>
    ''' <param name="ExistingChecklistExecutionDetailsID"></param>
    ''' <param name="ChecklistExecutionDetailsID"></param>
    ''' <remarks></remarks>
    Private Sub InsertChecklistExecutionObservations(ByVal dc As BrareVio, ByVal ExistingChecklistExecutionDetailsID As Long, ByVal ChecklistExecutionDetailsID As Long)
        ' Copies the observation rows of one source detail onto the new detail, keeping
        ' observation ID, text and row number, and inserts them in one batch.
        Dim objChecklistExecutionObservations As List(Of PI_ChecklistExecutionObservation)
        Dim lstChecklistExecutionObservations As New List(Of PI_ChecklistExecutionObservation)
        Dim objPIChecklistExecutionObservation As PI_ChecklistExecutionObservation

        objChecklistExecutionObservations = (From E In dc.PI_ChecklistExecutionObservations Where E.ID_PI_ChecklistExecutionDetails = ExistingChecklistExecutionDetailsID Select E).ToList()
        For Each item As PI_ChecklistExecutionObservation In objChecklistExecutionObservations
            objPIChecklistExecutionObservation = New PI_ChecklistExecutionObservation
            objPIChecklistExecutionObservation.ID_PI_ChecklistExecutionDetails = ChecklistExecutionDetailsID
            objPIChecklistExecutionObservation.ID = 0
            objPIChecklistExecutionObservation.ObserId_PI_TblMastObservation = item.ObserId_PI_TblMastObservation
            objPIChecklistExecutionObservation.ObservationText = item.ObservationText
            objPIChecklistExecutionObservation.RowNumber = item.RowNumber
            lstChecklistExecutionObservations.Add(objPIChecklistExecutionObservation)
        Next
        ' Saved through DLCheckListExeObservation, not through the dc passed in.
        DLCheckListExeObservation.InsertCheckListExecutionObservationDetails(lstChecklistExecutionObservations)
    End Sub
    ''' <summary>
    ''' Copies each task of one source detail, then each task's detail rows, onto the new detail;
    ''' owners, status, due date and source dates are carried over.
    ''' </summary>
    Private Sub InsertTaskManagerDetails(ByVal dc As BrareVio, ByVal ExistingChecklistExecutionDetailsID As Long, ByVal ChecklistExecutionDetailsID As Long)
        Dim objExistingTask As IQueryable(Of TM_Task)
        Dim objTaskDetail As IQueryable(Of TM_TaskDetail)
        Dim objNewTask As TM_Task
        Dim objTaskCommentDetail As TM_TaskDetail

        objExistingTask = From E In dc.TM_Tasks Where E.ID_PI_ChecklistExecutionDetails = ExistingChecklistExecutionDetailsID Select E
        For Each objTask As TM_Task In objExistingTask
            objNewTask = New TM_Task With {.ID = 0,
                                            .TaskTitle = objTask.TaskTitle,
                                            .ID_TM_Status = objTask.ID_TM_Status,
                                            .InspectionResult = objTask.InspectionResult,
                                            .ID_PI_ChecklistExecutionDetails = ChecklistExecutionDetailsID,
                                            .DueDate = objTask.DueDate,
                                            .ID_User_Internal_Owner = objTask.ID_User_Internal_Owner,
                                            .ID_User_External_Owner = objTask.ID_User_External_Owner,
                                            .CreateUserId = objTask.CreateUserId,
                                            .CreationDate = objTask.CreationDate,
                                            .ModifiedUserId = objTask.ModifiedUserId,
                                            .ModifiedDate = objTask.ModifiedDate
                                           }
            ' Submitted immediately so that objNewTask.ID, used as the parent key of the task
            ' details copied below, holds the stored row's key.
            dc.TM_Tasks.InsertOnSubmit(objNewTask)
            dc.SubmitChanges()
            ' Filters on the source task's ID, so the copied task details are exactly those of the
            ' task copied in this pass.
            objTaskDetail = From E In dc.TM_TaskDetails Where E.ID_TM_Task = objTask.ID Select E
            For Each objTaskDetailItem As TM_TaskDetail In objTaskDetail
                objTaskCommentDetail = New TM_TaskDetail With {.ID = 0,
                                                                .ID_TM_Task = objNewTask.ID,
                                                                .Description = objTaskDetailItem.Description,
                                                                .ImageName = objTaskDetailItem.ImageName,
                                                                .ImageID = objTaskDetailItem.ImageID,
                                                                .CreateUserId_Internal = objTaskDetailItem.CreateUserId_Internal,
                                                                .CreateUserId_External = objTaskDetailItem.CreateUserId_External,
                                                                .CreationDate = objTaskDetailItem.CreationDate,
                                                                .ModifiedUserId_Internal = objTaskDetailItem.ModifiedUserId_Internal,
                                                                .ModifiedUserId_External = objTaskDetailItem.ModifiedUserId_External,
                                                                .ModifiedDate = objTaskDetailItem.ModifiedDate
                                                               }

                dc.TM_TaskDetails.InsertOnSubmit(objTaskCommentDetail)
                ' Each task detail is submitted on its own; an exception here leaves the task and
                ' earlier details already stored.
                dc.SubmitChanges()
            Next


        Next
    End Sub
    ''' <summary>
    '''  insert Checklist execution Placeholder's
    ''' </summary>
    ''' <param name="dc"></param>
    ''' <param name="ExistingChecklistExecutionID"></param>
    ''' <param name="ExistingChecklistExecutionDetailsID"></param>
    ''' <param name="ID_PI_ChecklistExecution_New"></param>
    ''' <param name="ChecklistExecutionDetailsID"></param>
    ''' <remarks></remarks>
    Private Sub InsertPI_CHEX_PLTEXT(ByVal dc As BrareVio, ByVal ExistingChecklistExecutionID As Long, ByVal ExistingChecklistExecutionDetailsID As Long, ByVal ID_PI_ChecklistExecution_New As Long, ByVal ChecklistExecutionDetailsID As Long)
        ' Copies the placeholder name, value and style rows of one source detail onto the new
        ' execution and detail, keeping the source creation date.
        Dim objCHEXTEXT As IQueryable(Of PI_CHEX_PLTEXT)
        Dim objCHEX As PI_CHEX_PLTEXT

        ' Filtered on both execution and detail; with no Select clause the query yields the
        ' PI_CHEX_PLTEXT rows themselves.
        objCHEXTEXT = From E In dc.PI_CHEX_PLTEXTs
                      Where E.ID_PI_ChecklistExecution = ExistingChecklistExecutionID AndAlso E.ID_PI_ChecklistExecutionDetails = ExistingChecklistExecutionDetailsID
        For Each objExistingPLTEXT As PI_CHEX_PLTEXT In objCHEXTEXT
            objCHEX = New PI_CHEX_PLTEXT
            objCHEX.ID = 0
            objCHEX.ID_PI_ChecklistExecution = ID_PI_ChecklistExecution_New
            objCHEX.ID_PI_ChecklistExecutionDetails = ChecklistExecutionDetailsID
            objCHEX.PlaceholderName = objExistingPLTEXT.PlaceholderName
            objCHEX.PlaceholderValue = objExistingPLTEXT.PlaceholderValue
            objCHEX.CreatedDate = objExistingPLTEXT.CreatedDate
            objCHEX.StyleName = objExistingPLTEXT.StyleName
            dc.PI_CHEX_PLTEXTs.InsertOnSubmit(objCHEX)
            ' One submit per placeholder row, so a failure partway leaves the earlier rows stored.
            dc.SubmitChanges()
        Next
    End Sub

    '' Copy an Image to another location
    Private Shared Function InsertNewCloneImagestoLocal(ByVal pImageName_Old As String, ByVal pImageName_New As String, ByVal ExecutionImagesId As Long, ByVal eFileType As String) As Boolean
        ' The folder name is appended straight to this setting, so it must end with a backslash; a
        ' value ending in "\" gives "...\Images\Execution\" for execution images.
        Dim destinationPath As String = ConfigurationManager.AppSettings("FileTransferLocation")
        ' Any file type not containing "ExecutionImages" goes to the signature folder, so source
        ' and target always share one folder.
        If eFileType.Contains("ExecutionImages") Then
            destinationPath += "Images\Execution\"
        Else
            destinationPath += "Images\Signature\"
        End If
        ' Creates the folder if needed, so the write below cannot fail for a missing directory,
        ' even when there is no source file to copy.
        If (Not Directory.Exists(destinationPath)) Then
            Directory.CreateDirectory(destinationPath)
        End If
        ' A missing source file is skipped silently; the clone rows already inserted stay, and the
        ' method still returns True.
        Dim fileExists As Boolean = File.Exists(destinationPath & pImageName_Old)
        If (fileExists) Then
            Dim sBase64 As String
            Dim bBase64 As Byte()
            ' Encoding to Base64 and decoding again gives back the same bytes that were read, so
            ' the target receives an exact copy of the source file.
            sBase64 = Convert.ToBase64String(File.ReadAllBytes(destinationPath & pImageName_Old))
            bBase64 = Convert.FromBase64String(sBase64)
            Dim serverPath As String
            ' Only execution images get the ID prefixed to the new name, matching how
            ' CopyInspectionDetails reads source files with the source image ID in front.
            If eFileType.Contains("ExecutionImages") Then
                serverPath = destinationPath & Convert.ToString(ExecutionImagesId) & "_" & pImageName_New
            Else
                serverPath = destinationPath & pImageName_New
            End If
            ' FileMode.Create overwrites any file already at the target path.
            Dim bw As BinaryWriter = New BinaryWriter(File.Open(serverPath, FileMode.Create))
            bw.Write(bBase64)
            bw.Close()
        End If
        ' Returns True on every path that does not throw; both callers ignore the result, and an
        ' IO exception propagates to CopyInspectionDetails' Catch.
        Return True
    End Function
#End Region

End Class
