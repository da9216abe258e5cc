Imports IxteVex
Imports BralaVex

Namespace TELTATRA
    ''' <summary>
    ''' The portal's checklist configuration and execution (TELTATRA.ServiceContract.IChecklistProcess), served at
    ''' /TELTATRA/ChecklistProcess.svc: each operation is the business layer's method that does its work.
    ''' </summary>
    Public Class ChecklistProcess
        Implements TELTATRA.ServiceContract.IChecklistProcess

        ' The WCF template's operation: nothing to do.
        Public Sub DoWork() Implements ServiceContract.IChecklistProcess.DoWork
        End Sub

#Region "Checklist configuration"

        Public Function DeleteConfiqurationList(pintEntid As Long, strUserName As String) As Boolean Implements ServiceContract.IChecklistProcess.DeleteConfiqurationList
            ' Each operation builds a fresh business object or calls a Shared business method for
            ' every request, so this service class keeps no state of its own between calls and any
            ' result or exception comes straight from the layer below.
            Return New BLCheckListConfig().DeleteConfiqurationList(pintEntid, strUserName)
        End Function

        Public Function GetAlert(p_intChecklistConfiqID As Long) As String Implements ServiceContract.IChecklistProcess.GetAlert
            ' The alert text comes from a Shared method of the inspection class, not from the
            ' configuration class that serves the neighbouring operations.
            Return BLProcessInspection.GetAlert(p_intChecklistConfiqID)
        End Function

        Public Function GetAllBookMark_WithDescriptionfromConfiquration(p_Description As String, p_CheckListid As Long) As List(Of BLBookMarkMaster) Implements ServiceContract.IChecklistProcess.GetAllBookMark_WithDescriptionfromConfiquration
            ' The description and the checklist id go through unchanged; this layer does no
            ' filtering or trimming of the description.
            Return New BLBookMarkMaster().GetAllBookMark_WithDescriptionfromConfiquration(p_Description, p_CheckListid)
        End Function

        Public Function GetAllChildsForParent(pParentid As Long) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetAllChildsForParent
            ' Only the parent id is passed, so the business method alone decides which checklist
            ' the returned children belong to.
            Return New BLCheckListConfig().GetAllChildsForParent(pParentid)
        End Function

        Public Function CheckReportTemplate(pCheckListID As Long, pQuestionID As Long) As String Implements ServiceContract.IChecklistProcess.CheckReportTemplate
            ' This two-argument overload takes the checklist and the question and answers a
            ' String.
            Return New BLCheckListConfig().CheckReportTemplate(pCheckListID, pQuestionID)
        End Function

        Public Function CheckTemplateisExists(pQuestionID As Long) As Long Implements ServiceContract.IChecklistProcess.CheckTemplateisExists
            ' The one-argument overload of the same business method answers a Long, so this
            ' operation reports on the question alone, without any checklist id.
            Return New BLCheckListConfig().CheckReportTemplate(pQuestionID)
        End Function

        Public Function GetConfiqurationParentSet(pParentId As Long, pChecklistID As Integer) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetConfiqurationParentSet
            ' The checklist id arrives here as an Integer, while the sibling operations below take
            ' it as a Long.
            Return New BLCheckListConfig().GetConfiqurationParentSet(pParentId, pChecklistID)
        End Function

        Public Function GetConfiqurationInitialSetWithExecutionSet(PChecklistId As Long, pCurrentId As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetConfiqurationInitialSetWithExecutionSet
            ' The initial set is built from the checklist, the current item and the agendamentor,
            ' so the result carries the execution data of that one schedule.
            Return New BLCheckListConfig().GetConfiqurationInitialSetWithExecutionSet(PChecklistId, pCurrentId, pAgendaMendorId)
        End Function

        ' The business method takes the checklist first, the parent second.
        Public Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetConfiqurationParentSetWithExecutionSet
            Return New BLCheckListConfig().GetConfiqurationParentSetWithExecutionSet(pChecklistID, pParentID, pAgendaMendorId)
        End Function

        Public Function GetConfiqurationCurrentSetWithExecution(pCurrentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetConfiqurationCurrentSetWithExecution
            ' Only the current item and the agendamentor are passed; the checklist is not needed
            ' for this set.
            Return New BLCheckListConfig().GetConfiqurationCurrentSetWithExecution(pCurrentID, pAgendaMendorId)
        End Function

        Public Function GetConfiqurationList(pintCheckListId As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetConfiqurationList
            ' CInt narrows the configuration id to an Integer, so an id outside the Int32 range
            ' raises an OverflowException here before the business layer is reached.
            Return BLCheckListConfig.GetConfiqurationList(pintCheckListId, CInt(pintCheckListConfiqid))
        End Function

        Public Function GetMoveToConfigureationList(checklistID As Integer, movetoID As Integer) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetMoveToConfigureationList
            ' Both ids are Integer all the way through; no conversion happens in this layer.
            Return BLCheckListConfig.GetMoveToConfigureationList(checklistID, movetoID)
        End Function

        Public Function UpdateChecklistConfigAlterImage(pPropList As BLCheckListConfig) As Boolean Implements ServiceContract.IChecklistProcess.UpdateChecklistConfigAlterImage
            ' The whole configuration object is forwarded, so the business method picks the image
            ' fields it updates from it.
            Return New BLCheckListConfig().UpdateChecklistConfigAlterImage(pPropList)
        End Function

        Public Function UpdateChecklistConfigPreAttachedImage(pPropList As BLCheckListConfig) As Boolean Implements ServiceContract.IChecklistProcess.UpdateChecklistConfigPreAttachedImage
            ' As with the alter image update, the caller sends the complete configuration row and
            ' gets back only a Boolean.
            Return New BLCheckListConfig().UpdateChecklistConfigPreAttachedImage(pPropList)
        End Function

        Public Function GetConfiqurationListExist(pintCheckListId As Long, pintCheckListConfiqid As Long) As Boolean Implements ServiceContract.IChecklistProcess.GetConfiqurationListExist
            ' The same CInt narrowing as in GetConfiqurationList applies, so an over-range
            ' configuration id fails before the existence check runs.
            Return BLCheckListConfig.GetConfiqurationListExist(pintCheckListId, CInt(pintCheckListConfiqid))
        End Function

        Public Function GetServiceConfiqObsColumns(pServConfigID As Integer) As List(Of BLCheckListConfiqObser) Implements ServiceContract.IChecklistProcess.GetServiceConfiqObsColumns
            ' The service name and the business method name differ; the configuration id is passed
            ' on as an Integer.
            Return New BLCheckListConfiqObser().GetObsColumns(pServConfigID)
        End Function

        Public Function InsertConfiqurationList(pPropList As BLCheckListConfig) As Long Implements ServiceContract.IChecklistProcess.InsertConfiqurationList
            ' The Long answered by the business insert is returned to the client unchanged.
            Return New BLCheckListConfig().InsertConfiqurationList(pPropList)
        End Function

        Public Function InsertNewServiceCheckListNodes(pServiceSourceCheckListId As Long, pServiceCheckListId As Long, pSelectMode As Boolean, plstSelectedServiceConfiqNodes As List(Of BLCheckListConfig)) As Boolean Implements ServiceContract.IChecklistProcess.InsertNewServiceCheckListNodes
            ' The source checklist, the target checklist, the select mode flag and the chosen
            ' nodes all pass unchanged; how the flag shapes the copy is decided below this layer.
            Return New BLCheckListConfig().InsertNewServiceCheckListNodes(pServiceSourceCheckListId, pServiceCheckListId, pSelectMode, plstSelectedServiceConfiqNodes)
        End Function

        Public Function UpdateCheckListFromTemplateChecklist(userId As Integer, checklistId As Long, ids As List(Of Long)) As Boolean Implements ServiceContract.IChecklistProcess.UpdateCheckListFromTemplateChecklist
            ' The user id and the list of ids are forwarded together, so the business layer
            ' receives both who asked for the update and which items it covers.
            Return New BLCheckListConfig().UpdateCheckListFromTemplateChecklist(userId, checklistId, ids)
        End Function

        Public Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes Implements ServiceContract.IChecklistProcess.IsUpdateAvailableTemplateChecklist
            ' The answer is a BLServiceTypes object rather than a Boolean, so the client gets more
            ' than a yes or no from this check.
            Return New BLCheckListConfig().IsUpdateAvailableTemplateChecklist(checklistId)
        End Function

        Public Function InsertServiceConfiqObsColumns(pServConfiqId As Integer, plstServConfiq As List(Of BLCheckListConfiqObser)) As Long Implements ServiceContract.IChecklistProcess.InsertServiceConfiqObsColumns
            ' The configuration id and the full column list go down in one call, and the Long the
            ' business layer returns is passed back.
            Return New BLCheckListConfiqObser().InsertServiceConfiqObsColumns(pServConfiqId, plstServConfiq)
        End Function

        Public Function UpdateConfiqurationList(pPropList As BLCheckListConfig) As Boolean Implements ServiceContract.IChecklistProcess.UpdateConfiqurationList
            ' The Boolean comes straight from the business update and is not checked in this
            ' layer.
            Return New BLCheckListConfig().UpdateConfiqurationList(pPropList)
        End Function

        ''' <summary>
        ''' A drag and drop in the checklist tree: the source item goes into the destination item as its last child
        ''' (dropPosition "over"), or beside it under the same parent, above it ("above" or "before") or below it (any
        ''' other). The new siblings take the sort numbers they held between them in their new order; a moved subtree
        ''' gets its ParentIDs again. False when either item is not in the checklist.
        ''' </summary>
        Public Function UpdateSortOrder(p_checkListId As Long, sourceid As Long, destId As Long, dropPosition As String) As Boolean Implements ServiceContract.IChecklistProcess.UpdateSortOrder
            ' Read without tracking (so without deferred loaders): BulkSortOrderUpdate attaches the rows to its own context.
            Dim items = New BrareVio() With {.ObjectTrackingEnabled = False}.PI_ChecklistConfigurations.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = p_checkListId).ToList()
            ' The source and destination are found in the list already loaded, so no further query
            ' runs for them.
            Dim source = items.FirstOrDefault(Function(a) a.ID = sourceid)
            Dim dest = items.FirstOrDefault(Function(a) a.ID = destId)
            ' Dropping an item onto itself also answers False, before any sort number or parent
            ' has changed.
            If source Is Nothing OrElse dest Is Nothing OrElse sourceid = destId Then Return False
            ' A Nothing position becomes an empty string, and the lower-casing lets "Over" or
            ' "ABOVE" match. Empty or unknown text places the item below the destination.
            Dim position = If(dropPosition, "").ToLowerInvariant()
            ' The parent is kept from before the move so the final step can tell a reorder within
            ' one parent from a move to another parent.
            Dim oldParent = source.ParentId
            ' With "over" the destination becomes the parent; otherwise the source takes the
            ' destination's parent, which is Nothing when the destination is a top-level item.
            source.ParentId = If(position = "over", dest.ID, dest.ParentId)
            ' The source is left out because its ParentId was just changed to the new parent and
            ' would otherwise be counted twice. Nullable.Equals matches Nothing with Nothing, so
            ' top-level items group together. Items with no SortOrder sort first, and the ID
            ' breaks ties.
            Dim siblings = items.Where(Function(a) Nullable.Equals(a.ParentId, source.ParentId) AndAlso a.ID <> sourceid).OrderBy(Function(a) a.SortOrder).ThenBy(Function(a) a.ID).ToList()
            ' This is the pool of sort numbers the new group will share: every sibling's
            ' SortOrder, or its ID when it has none, plus the source's own number, in ascending
            ' order. Its count is one more than siblings, which matches the list once the source
            ' is inserted. For example, children X(1) and Y(2) with source S(0) give [0, 1, 2].
            Dim numbers = siblings.Select(Function(a) a.SortOrder.GetValueOrDefault(a.ID)).Concat({source.SortOrder.GetValueOrDefault(source.ID)}).OrderBy(Function(n) n).ToList()
            ' With "over" the source goes last, because the destination is the parent and so is
            ' not in the list. With "above" it takes the destination's index, and with any other
            ' text the index after it. For example, A, B, C with destination B and "above" gives
            ' A, S, B, C.
            siblings.Insert(If(position = "over", siblings.Count, siblings.IndexOf(dest) + If(position = "above" OrElse position = "before", 0, 1)), source)
            ' The i-th item in the new order gets the i-th smallest number. Continuing the "over"
            ' example, X, Y, S become 0, 1, 2. The group keeps the same set of numbers, and the
            ' old parent's remaining children keep theirs.
            For i = 0 To siblings.Count - 1
                siblings(i).SortOrder = numbers(i)
            Next
            ' Only the rows of the new sibling group are handed over, with the source and its
            ' changed ParentId among them. Rows outside the group are neither sent nor changed.
            DLCheckListConfig.BulkSortOrderUpdate(siblings)
            ' A reorder under the same parent skips this step, and it runs only after the sort
            ' numbers have been written.
            If Not Nullable.Equals(oldParent, source.ParentId) Then DLCheckListConfig.RegenerateParentIDs(sourceid)
            ' There is no Try block, so any exception from the bulk update or the regeneration
            ' reaches the caller instead of a False.
            Return True
        End Function

        Public Function ImportChecklistConfiguration(intMaxLevel As Integer, lstChecklistConfig As List(Of BLCheckListConfig)) As Boolean Implements ServiceContract.IChecklistProcess.ImportChecklistConfiguration
            ' The maximum level and the whole imported list go down together, so any check of the
            ' import's depth is done by the business method.
            Return New BLCheckListConfig().ImportChecklistConfiguration(intMaxLevel, lstChecklistConfig)
        End Function

        Public Function CheckFormulaConfigured(ID_PI_FormulaHeader As Long) As Boolean Implements ServiceContract.IChecklistProcess.CheckFormulaConfigured
            ' The formula header id is the only input; the Boolean answer is passed back as it is.
            Return New BLCheckListConfig().CheckFormulaConfigured(ID_PI_FormulaHeader)
        End Function

        ' The whole checklist, every level, in sort order.
        Public Function GetConfiqurationListForExcelExport(pintCheckListId As Long) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetConfiqurationListForExcelExport
            Return BLCheckListConfig.GetConfiqurationList(pintCheckListId, 0)
        End Function

        Public Function GetTypesPositiveORNegativeAnswer(ChecklistId As Long, pType As Boolean, DecimalOrNumeric As Boolean) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetTypesPositiveORNegativeAnswer
            ' Both flags are forwarded to a Shared business method, which decides the answer type
            ' and number kind.
            Return BLCheckListConfig.GetTypesPositiveORNegativeAnswer(ChecklistId, pType, DecimalOrNumeric)
        End Function

        Public Function GetQuestionConfigForId(p_Configid As Long) As BLCheckListConfig Implements ServiceContract.IChecklistProcess.GetQuestionConfigForId
            ' The service and business method names differ; the result is a single configuration
            ' object, not a list.
            Return New BLCheckListConfig().GetChecklistConfigurationData(p_Configid)
        End Function

        Public Function GenerateDuplicateRecords(p_SelectedID As Long, pChecklistID As Integer, isDuplicateBookMark As Boolean) As Boolean Implements ServiceContract.IChecklistProcess.GenerateDuplicateRecords
            ' The bookmark flag is passed on, so whether bookmarks are copied along with the
            ' records is decided by the business layer.
            Return New BLCheckListConfig().GenerateDuplicateRecords(p_SelectedID, pChecklistID, isDuplicateBookMark)
        End Function

        Public Function GetChecklistConfiquration(pintCheckListid As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig) Implements ServiceContract.IChecklistProcess.GetChecklistConfiquration
            ' This is an instance method, unlike the Shared GetConfiqurationList above, and it
            ' narrows the configuration id with CInt in the same way, so the same overflow
            ' applies.
            Return New BLCheckListConfig().GetChecklistConfiquration(pintCheckListid, CInt(pintCheckListConfiqid))
        End Function

        Public Function GetSpecificationList(ChecklistId As Long) As List(Of BLSpecificationManagement) Implements ServiceContract.IChecklistProcess.GetSpecificationList
            ' The Shared specification list is fetched by checklist alone.
            Return BLSpecificationManagement.GetSpecificationList(ChecklistId)
        End Function

        Public Function GetSynchronizationList(ChecklistId As Long) As List(Of BLSynchronizationManagement) Implements ServiceContract.IChecklistProcess.GetSynchronizationList
            ' The synchronization list is likewise a Shared call keyed only by checklist.
            Return BLSynchronizationManagement.GetSynchronizationList(ChecklistId)
        End Function

#End Region

#Region "Checklist execution"

        ' The data layer's delete, which answers its result (BLProcessInspection's answers False always).
        Public Function DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId As Long) As Boolean Implements ServiceContract.IChecklistProcess.DeleteCheckListExecutionDetails
            Return DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId)
        End Function

        Public Function GetExecutionChildList(p_CheckListExeID As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As List(Of BLCheckListExecutionDetails) Implements ServiceContract.IChecklistProcess.GetExecutionChildList
            ' The execution, the execution detail and the parent configuration are forwarded in
            ' the same order the client sends them.
            Return New BLProcessInspection().GetExecutionChildList(p_CheckListExeID, p_CheckListExeDetID, p_ChecklistParentid)
        End Function

        ' "answered$total" questions of the checklist in the execution.
        Public Function GetExecutionCount(p_CheckListExeId As Long, p_CheckListId As Long) As String Implements ServiceContract.IChecklistProcess.GetExecutionCount
            ' The service name and the business method name differ; the counts text is built
            ' entirely by the business layer.
            Return New BLCheckListExecutionDetails().GetQuestionsCount(p_CheckListExeId, p_CheckListId)
        End Function

        Public Function GetExecutionData(p_intCheckListConfiqId As Long, m_intCheckListID As Long, p_intExecutionId As Long, p_intProjectID As Integer, p_intProjectServiceID As Integer, p_intAgendamentorId As Integer) As List(Of BLCheckListExecution) Implements ServiceContract.IChecklistProcess.GetExecutionData
            ' The project and project service ids come before the agendamentor id here, in both
            ' this signature and the business call.
            Return New BLCheckListExecution().GetExecutiondata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionId, p_intProjectID, p_intProjectServiceID, p_intAgendamentorId)
        End Function

        Public Function GetExecutionDetailsdata(p_intCheckListConfiqId As Long, m_intCheckListID As Long, p_intExecutionDetailsId As Long, p_intExecutionId As Long, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails) Implements ServiceContract.IChecklistProcess.GetExecutionDetailsdata
            ' Here the agendamentor id comes before the project ids, and the execution detail id
            ' comes before the execution id. Callers that switch between this and GetExecutionData
            ' must follow each order separately.
            Return BLProcessInspection.GetExecutionDetailsdata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionDetailsId, p_intExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
        End Function

        Public Function GetLastExecutedData(p_CheckListExeId As Long) As String Implements ServiceContract.IChecklistProcess.GetLastExecutedData
            ' The last executed data comes back as a String built by the business layer from the
            ' execution id alone.
            Return New BLCheckListExecutionDetails().GetLastExecutedData(p_CheckListExeId)
        End Function

        Public Function GetRiskFactorForRelavantScale(Scaleid As Integer) As List(Of BLCheckListExecutionDetails) Implements ServiceContract.IChecklistProcess.GetRiskFactorForRelavantScale
            ' The risk factors are looked up by scale through a Shared call; no execution id is
            ' involved.
            Return BLProcessInspection.GetRiskFactorForRelavantScale(Scaleid)
        End Function

        Public Function UpdateFormulaResult(p_ChecklistExecutionDetailId As Long, FormulaResultHeaderId As Long) As Boolean Implements ServiceContract.IChecklistProcess.UpdateFormulaResult
            ' The execution detail and the formula result header are linked by the business
            ' update, and its Boolean is returned.
            Return New BLCheckListExecutionDetails().UpdateFormulaResult(p_ChecklistExecutionDetailId, FormulaResultHeaderId)
        End Function

        Public Function GetprojectServiceId(p_ProjectObjectId As Integer, p_Checklistid As Integer) As Integer Implements ServiceContract.IChecklistProcess.GetprojectServiceId
            ' The project object id and the checklist id are both Integers, and the Integer found
            ' by the business layer comes back unchanged.
            Return New BLCheckListExecution().GetprojectServiceId(p_ProjectObjectId, p_Checklistid)
        End Function

        Public Function DeleteAllExecutions(pAgendamentorId As Long, pProjectServiceId As Long, pProjectId As Long, pServiceTypeId As Long) As Integer Implements ServiceContract.IChecklistProcess.DeleteAllExecutions
            ' Four ids select the executions to delete, and the Integer answer of the Shared
            ' business method is returned as it is.
            Return BLCheckListExecution.DeleteAllExecutions(pAgendamentorId, pProjectServiceId, pProjectId, pServiceTypeId)
        End Function

        Public Function GetAgendamentorChecklistExecution(ProjectObjectID As Integer, p_Checklistid As Integer) As List(Of BLCheckListExecution) Implements ServiceContract.IChecklistProcess.GetAgendamentorChecklistExecution
            Return New BLCheckListExecution().GetAgendamentorChecklistExecution(ProjectObjectID, p_Checklistid)
        End Function

        Public Function UpdateChecklistExecutionEndDate(p_intAgendamentorId As Integer) As Boolean Implements ServiceContract.IChecklistProcess.UpdateChecklistExecutionEndDate
            ' Only the agendamentor id is passed, so the business layer finds which execution's
            ' end date to set.
            Return New BLCheckListExecution().UpdateChecklistExecutionEndDate(p_intAgendamentorId)
        End Function

        Public Function LITE_CheckAllowMultipleAnswer(p_CheckListExeID As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As Boolean Implements ServiceContract.IChecklistProcess.LITE_CheckAllowMultipleAnswer
            ' The service name and the business method name differ; the check is done by the lite
            ' execution class rather than BLCheckListExecution.
            Return New LiteCheckListExecution().ValidateMultipleAnswer(p_CheckListExeID, p_CheckListExeDetID, p_ChecklistParentid)
        End Function

        ' The portal sends no position: Longitude and Lattitude stay empty.
        Public Function SaveExecution(AgendamentorID_DormeVelAgendamentor As Integer, UserID As Integer, ID_PI_ChecklistConfiguration As Long, Scale As Integer,
                                      Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, Optional NonConfirmation As String = "") As Long Implements ServiceContract.IChecklistProcess.SaveExecution
            ' ErrorCode is ByRef, so whatever the business method sets reaches the client. When
            ' the client leaves NonConfirmation out, an empty string is forwarded.
            Return New BLCheckListExecution().SaveExecution(AgendamentorID_DormeVelAgendamentor, UserID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader, ErrorCode, NonConfirmation, "", "")
        End Function

#End Region

#Region "Schedules and projects"

        Public Function ReopenAgendamentorStatusForPI(p_AgendamentorID As Integer?, pPrjServiceId As Long, pProjectId As Long, pProjectObjectID As Integer, pTechnicoId As Long, p_ChecklistId As Long) As Integer Implements ServiceContract.IChecklistProcess.ReopenAgendamentorStatusForPI
            ' The technician id fills two arguments, with Nothing between them, in the same
            ' pattern as UpdateAgendamentorStatusForPI below, and the checklist id is appended
            ' after them.
            Return BLAgendamentor.ReopenAgendamentorStatusForPI(p_AgendamentorID, pPrjServiceId, pProjectId, pProjectObjectID, pTechnicoId, Nothing, pTechnicoId, p_ChecklistId)
        End Function

        Public Function UpdateAgendamentorStatusForPI(p_AgendmentorID As Integer?, pPrjServiceId As Long, pProjectId As Long, pProjectObjectID As Integer, pTechnicoId As Long) As Integer Implements ServiceContract.IChecklistProcess.UpdateAgendamentorStatusForPI
            ' The Integer the Shared status update returns is passed back; no checklist id is sent
            ' here.
            Return BLAgendamentor.UpdateStatusPI(p_AgendmentorID, pPrjServiceId, pProjectId, pProjectObjectID, pTechnicoId, Nothing, pTechnicoId)
        End Function

        Public Function GetProjectNameForPI(technicoid As Long) As List(Of CHLiteProjects) Implements ServiceContract.IChecklistProcess.GetProjectNameForPI
            Return CHLiteProjects.GetProjectNameLITEForPI(technicoid)
        End Function

        ' The technician's projects of one product (tipo: the project's PIServiceTypeID).
        Public Function GetProjectNameBasedTipo(pTechnicoId As Long?, pTipo As Integer) As List(Of CHLiteProjects) Implements ServiceContract.IChecklistProcess.GetProjectNameBasedTipo
            ' The full project list is fetched first and filtered in memory, so no project with
            ' that type gives an empty list.
            Return CHLiteProjects.GetProjectNameLITEForPI(pTechnicoId).Where(Function(p) p.PIServiceTypeId = pTipo).ToList()
        End Function

        Public Function GetClientProjForPi(TechnicoId As Long, pProjectId As Integer) As List(Of CHLiteProjects) Implements ServiceContract.IChecklistProcess.GetClientProjForPi
            Return CHLiteProjects.GetClientProjPI(TechnicoId, pProjectId)
        End Function

        Public Function GetClientProjForPiFilter(TechnicoId As Long, pProjectId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of CHLiteProjects) Implements ServiceContract.IChecklistProcess.GetClientProjForPiFilter
            ' This is the paged overload of the same Shared method. recordCount is ByRef, so the
            ' total the business layer sets goes back to the client with the current page.
            Return CHLiteProjects.GetClientProjPI(TechnicoId, pProjectId, pageIndex, pageSize, recordCount, filterContition)
        End Function

        Public Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId As Long, pProjectId As Integer) As List(Of CHLiteProjects) Implements ServiceContract.IChecklistProcess.GetClientProjWithOnlyProjectObjectAndcheckListForPI
            ' The technician and the project are forwarded unchanged to the Shared method.
            Return CHLiteProjects.GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId, pProjectId)
        End Function

        Public Function GetSchedule(p_projectid As Integer, p_projectobjectid As Integer, pChecklistId As Integer, p_AgendamentorId As Integer, ReferenceNumber As String) As List(Of LiteSchedule) Implements ServiceContract.IChecklistProcess.GetSchedule
            ' The reference number is passed as text along with the four ids, and the schedule
            ' list comes from the Shared method.
            Return LiteSchedule.GetSchedule(p_projectid, p_projectobjectid, pChecklistId, p_AgendamentorId, ReferenceNumber)
        End Function

#End Region

#Region "Images and attachments"

        Public Function DeleteChecklistExeImage(ImageId As Long, Optional p_ExecutionDetailId As Long = 0) As Long Implements ServiceContract.IChecklistProcess.DeleteChecklistExeImage
            ' A caller that omits the execution detail id sends 0 to the business delete.
            Return New BLCheckListExeImages().DeleteChecklistExeImage(ImageId, p_ExecutionDetailId)
        End Function

        Public Function GetCheckListImagePagingData(CheckListExeID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLCheckListExeImages) Implements ServiceContract.IChecklistProcess.GetCheckListImagePagingData
            ' The paging arguments and the filter text pass through unchanged, and recordCount
            ' returns ByRef with the total the business layer sets.
            Return New BLCheckListExeImages().GetCheckListImagePagingData(CheckListExeID, pageIndex, pageSize, recordCount, filterContition)
        End Function

        Public Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0) As List(Of BLCheckListExeImages) Implements ServiceContract.IChecklistProcess.GetImageData
            ' An omitted image id is forwarded as 0 together with the execution detail id.
            Return New BLCheckListExeImages().GetImageData(m_intChecklistExeDetailsId, m_intImageId)
        End Function

        Public Function InsertChecklistImages(pImageDetails As BLCheckListExeImages) As Long Implements ServiceContract.IChecklistProcess.InsertChecklistImages
            ' The whole image object is inserted by the business layer, which answers a Long.
            Return New BLCheckListExeImages().InsertChecklistImages(pImageDetails)
        End Function

        Public Function UpdateCheckListImage(pImageDetails As BLCheckListExeImages) As Long Implements ServiceContract.IChecklistProcess.UpdateCheckListImage
            ' The update also takes the whole image object and answers a Long rather than a
            ' Boolean.
            Return New BLCheckListExeImages().UpdateCheckListImage(pImageDetails)
        End Function

        Public Function GetAttachmentsForCheckList(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages) Implements ServiceContract.IChecklistProcess.GetAttachmentsForCheckList
            ' The Shared call is keyed by the execution detail only.
            Return BLCheckListExeImages.GetAttachmentsForCheckList(CheckListExeDetailId)
        End Function

        Public Function GetAttachmentsForCheckListWithObservation(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages) Implements ServiceContract.IChecklistProcess.GetAttachmentsForCheckListWithObservation
            ' This variant differs from GetAttachmentsForCheckList only in the Shared business
            ' method it calls.
            Return BLCheckListExeImages.GetAttachmentsForCheckListWithObservation(CheckListExeDetailId)
        End Function

#End Region

#Region "Company history"

        Public Function DeleteChecklistExecutionCompanyHistory(p_intChecklistExecutionid As Long, p_intCmpHistoryId As Long) As Boolean Implements ServiceContract.IChecklistProcess.DeleteChecklistExecutionCompanyHistory
            ' Both the execution id and the history id are forwarded to the business delete.
            Return New BLCheckListExeCmpHistory().DeleteChecklistExecutionCompanyHistory(p_intChecklistExecutionid, p_intCmpHistoryId)
        End Function

        Public Function GetCompanyhistoryInfo(p_intChecklistExecutionid As Long, p_intCmpHistoryId As Long) As List(Of BLCheckListExeCmpHistory) Implements ServiceContract.IChecklistProcess.GetCompanyhistoryInfo
            ' The service name and the business method name differ; the same pair of ids selects
            ' the history details.
            Return New BLCheckListExeCmpHistory().GetCompanyhistorydetails(p_intChecklistExecutionid, p_intCmpHistoryId)
        End Function

        Public Function InsertChecklistExecutionCompanyHistory(p_LstComapanyHistory As List(Of BLCheckListExeCmpHistory)) As Boolean Implements ServiceContract.IChecklistProcess.InsertChecklistExecutionCompanyHistory
            ' The full history list is inserted in one business call, which answers a single
            ' Boolean.
            Return New BLCheckListExeCmpHistory().InsertChecklistExecutionCompanyHistory(p_LstComapanyHistory)
        End Function

#End Region

#Region "Observations"

        Public Function DeleteCheckListExecutionObservation(m_intCheckListExecution As Long, m_intObservationID As Long) As Boolean Implements ServiceContract.IChecklistProcess.DeleteCheckListExecutionObservation
            ' The service name and the business method name differ; the execution and the
            ' observation ids go through in order.
            Return New BLCheckListExeObservation().DeleteServiceExecutionObservation(m_intCheckListExecution, m_intObservationID)
        End Function

        Public Function DeleteCheckListResultObservation(p_ObserId As Long) As Boolean Implements ServiceContract.IChecklistProcess.DeleteCheckListResultObservation
            ' Only the observation id is passed to this delete.
            Return New BLCheckListExeResultObser().DeleteCheckListResultObservation(p_ObserId)
        End Function

        Public Function GetCheckListExecutionObservationData(p_intCheckListExecution As Long, p_intObservationID As Long) As List(Of BLCheckListExeObservation) Implements ServiceContract.IChecklistProcess.GetCheckListExecutionObservationData
            ' The execution id and the observation id select the rows returned.
            Return New BLCheckListExeObservation().GetCheckListExecutionObservationData(p_intCheckListExecution, p_intObservationID)
        End Function

        Public Function GetExecutionResultObservation(p_ExeResultId As Long) As List(Of BLCheckListExeResultObser) Implements ServiceContract.IChecklistProcess.GetExecutionResultObservation
            ' The result observations are fetched by the execution result id alone.
            Return New BLCheckListExeResultObser().GetExecutionResultObservation(p_ExeResultId)
        End Function

        Public Function GetObservationColumnsForExecution(m_intChecklistConfiqId As Integer, p_ExistingColumns As List(Of BLCheckListExeObservation)) As List(Of BLCheckListExeObservation) Implements ServiceContract.IChecklistProcess.GetObservationColumnsForExecution
            ' The client's existing columns are sent along, so the business method can work with
            ' them when building the columns it returns.
            Return New BLCheckListExeObservation().GetObservationColumns(m_intChecklistConfiqId, p_ExistingColumns)
        End Function

        Public Function GetObservations(ProductID As Integer) As List(Of BLObservation) Implements ServiceContract.IChecklistProcess.GetObservations
            ' The observation list is fetched by product through a Shared call.
            Return BLObservation.GetObservations(ProductID)
        End Function

        Public Function InsertCheckListExecutionObservationDetails(p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional m_intChecklistExecutionId As Long = 0) As Boolean Implements ServiceContract.IChecklistProcess.InsertCheckListExecutionObservationDetails
            ' A caller that omits the execution id sends 0 together with the observation list.
            Return New BLCheckListExeObservation().InsertCheckListExecutionObservationDetails(p_lstServExecutionObs, m_intChecklistExecutionId)
        End Function

        Public Function SaveCheckListResultObservation(ProjectServicesTypeExecution As BLCheckListExeResultObser) As Long Implements ServiceContract.IChecklistProcess.SaveCheckListResultObservation
            ' The Long answered by the business save is returned unchanged.
            Return New BLCheckListExeResultObser().SaveCheckListResultObservation(ProjectServicesTypeExecution)
        End Function

#End Region

#Region "Defects"

        Public Function InsertDefectsEntry(entityDefects As BLDefects) As Long Implements ServiceContract.IChecklistProcess.InsertDefectsEntry
            ' The defect object is inserted whole, and the Long from the business layer is
            ' returned.
            Return New BLDefects().InsertDefectsEntry(entityDefects)
        End Function

        Public Function UpdateDefectsEntry(entityDefects As BLDefects) As Long Implements ServiceContract.IChecklistProcess.UpdateDefectsEntry
            ' The update also answers a Long rather than a Boolean.
            Return New BLDefects().UpdateDefectsEntry(entityDefects)
        End Function

        Public Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLDefects) Implements ServiceContract.IChecklistProcess.GetDefectsPagingData
            ' Despite its name, this call passes no page index, page size or record count, only
            ' the project and project object ids.
            Return New BLDefects().GetDefectsPagingData(ProjectId, ProjectObjectId)
        End Function

        Public Function DeleteDefects(pDefectId As Long) As Long Implements ServiceContract.IChecklistProcess.DeleteDefects
            ' The defect id is the only input to the delete, which answers a Long.
            Return New BLDefects().DeleteDefects(pDefectId)
        End Function

        Public Function InsertDefectsImages(entityDefectsImgs As BLDefectsImages) As Long Implements ServiceContract.IChecklistProcess.InsertDefectsImages
            ' The defect image object is inserted whole, with the same Long answer pattern as the
            ' defect insert.
            Return New BLDefectsImages().InsertDefectsImages(entityDefectsImgs)
        End Function

        Public Function GetDefectsImagesPagingData(DefectsId As Long) As List(Of BLDefectsImages) Implements ServiceContract.IChecklistProcess.GetDefectsImagesPagingData
            ' Like the defect list above, this call takes no paging arguments, only the defect id.
            Return New BLDefectsImages().GetDefectsImagesPagingData(DefectsId)
        End Function

        Public Function DeleteDefectsImages(pDefectImgId As Long, Optional pDefectId As Long = 0) As Long Implements ServiceContract.IChecklistProcess.DeleteDefectsImages
            ' A caller that omits the defect id sends 0 along with the image id.
            Return New BLDefectsImages().DeleteDefectsImages(pDefectImgId, pDefectId)
        End Function

#End Region

#Region "Execution results"

        Public Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult) Implements ServiceContract.IChecklistProcess.GetChecklistExecutionResult
            ' The execution results are fetched by execution id alone.
            Return New BLChecklistExecutionResult().GetChecklistExecutionResult(pChecklistExecutionId)
        End Function

        Public Function DeleteChecklistExecutionResult(p_intCheckListExecutionID As Long) As Boolean Implements ServiceContract.IChecklistProcess.DeleteChecklistExecutionResult
            ' The delete is keyed by the execution id, not by a result id.
            Return New BLChecklistExecutionResult().DeleteChecklistExecutionResult(p_intCheckListExecutionID)
        End Function

        Public Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long Implements ServiceContract.IChecklistProcess.InsertChecklistExecutionResult
            ' The whole result object is inserted, and the business layer answers a Long.
            Return New BLChecklistExecutionResult().InsertChecklistExecutionResult(ChecklistExecutionResult)
        End Function

        Public Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long Implements ServiceContract.IChecklistProcess.UpdateChecklistExecutionResult
            ' The update answers a Long, matching the insert.
            Return New BLChecklistExecutionResult().UpdateChecklistExecutionResult(ChecklistExecutionResult)
        End Function

        Public Function UpdateResultview(p_LstExeResultView As BLCheckListExeResult) As Long Implements ServiceContract.IChecklistProcess.UpdateResultview
            ' A single result view object is forwarded, unlike InsertAndUpdateResultview below,
            ' which takes a list.
            Return New BLCheckListExeResult().UpdateResultview(p_LstExeResultView)
        End Function

        Public Function ReCalculateChecklistValues(checklistExecutionID As Long) As BLChecklistExecutionResult Implements ServiceContract.IChecklistProcess.ReCalculateChecklistValues
            ' The recalculated result object built by the business layer is returned to the
            ' client.
            Return New BLChecklistExecutionResult().ReCalculateChecklistValues(checklistExecutionID)
        End Function

        Public Function CheckListDAQExecutionDetailsReportGeneration(m_intCheckListExeId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLCheckListExecutionResultView) Implements ServiceContract.IChecklistProcess.CheckListDAQExecutionDetailsReportGeneration
            ' The service name and the business method name differ. Paging and the filter text
            ' pass through, and recordCount returns ByRef.
            Return New BLCheckListExecutionResultView().GetDQACheckListExecutionReportProcessData(m_intCheckListExeId, pageIndex, pageSize, recordCount, filterContition)
        End Function

        Public Function GetExecutionResultId(p_intCheckListExeId As Long) As Long Implements ServiceContract.IChecklistProcess.GetExecutionResultId
            ' The result id comes from the result view class, keyed by the execution id.
            Return New BLCheckListExecutionResultView().GetExecutionResultId(p_intCheckListExeId)
        End Function

        Public Function InsertAndUpdateResultview(p_LstExeResultView As List(Of BLCheckListExeResult)) As Long Implements ServiceContract.IChecklistProcess.InsertAndUpdateResultview
            ' The whole list goes down in one call, and the business layer returns one Long for
            ' it.
            Return New BLCheckListExeResult().InsertAndUpdateResultview(p_LstExeResultView)
        End Function

        Public Function UpdateBookmarkInCheckListResult(p_LstExeResultView As BLCheckListExeResult) As Boolean Implements ServiceContract.IChecklistProcess.UpdateBookmarkInCheckListResult
            ' The bookmark update takes a single result object and answers a Boolean, unlike the
            ' Long of UpdateResultview.
            Return New BLCheckListExeResult().UpdateBookmarkInCheckListResult(p_LstExeResultView)
        End Function

#End Region

    End Class
End Namespace
