Imports System.Configuration
Imports IxteVex
Imports IxteVex.Translation
Imports PI.Business
Imports PI.TranslationLayer
Imports PI.TranslationLayer.DataLayer.Tables
Imports PI.Entity

Namespace CH

    ''' <summary>
    ''' The mobile app's JSON service (CH.ServiceContract.IProInspectorJson, wrapped JSON over webHttpBinding): each
    ''' operation hands its work to the business layer, or where none does it, to the data layer.
    ''' The class is in two Partial files: this one declares it and holds the operations declared up to line 1300 of
    ''' IProInspectorJson.vb, with the helpers at its end; ProInspectorJson.MasterDataOperations.vb holds the operations after that line and
    ''' repeats neither the Inherits nor the Implements line.
    ''' It Inherits Inspection because the inspection saves it joins (SaveInspectionDetail, ScheduleReInspection here;
    ''' SaveEntity, SaveContacts, CreateReInspection, SaveSchedule in the other file) and the project's services list
    ''' (GetAllProjectServicesByProjectId) are Protected members of InspectionPRIVATE. An operation named like one of
    ''' those members is declared Overloads.
    ''' </summary>
    Partial Public Class ProInspectorJson
        Inherits Inspection
        Implements CH.ServiceContract.IProInspectorJson

        Public Function GetValidEmployeeDetail(ByVal uname As String, ByVal password As String, ByVal deviceId As String, ByVal deviceFamily As String, ByVal appVersion As String, ByVal errorCode As String) As List(Of BLEmployeeBasics) Implements CH.ServiceContract.IProInspectorJson.GetValidEmployeeDetail
            ' users is the list BLEmployeeBasics.GetValidEmployeeDetail gives for the name and
            ' password. An empty list is a refused login: it goes back to the app as it is, and no
            ' device is registered.
            Dim users = New BLEmployeeBasics().GetValidEmployeeDetail(uname, password)
            ' The app's device id is its notification id too (LogOutDevice and the notification calls look it up so).
            If users.Count > 0 AndAlso Not String.IsNullOrEmpty(deviceId) Then
                ' Only the first matching user is bound to the device. When several users match,
                ' all of them are returned, but the device is registered to users(0) alone.
                ' errorCode and appVersion are recorded with the registration as the app sent
                ' them.
                Call New Device().Register(deviceId, deviceFamily, users(0).dbEmployeeId, deviceId, errorCode, appVersion)
            End If
            Return users
        End Function

        Public Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects) Implements CH.ServiceContract.IProInspectorJson.GetScheduledProjectsWithPaging
            ' Calls the same business method as GetScheduledProjectsWithPagingOnStatus, with fixed
            ' values in its extra positions: closed inspections off (False), status id 0 and
            ' project id 0. RecordCount is ByRef all the way down, so the count the business layer
            ' sets is the one the app receives.
            Return New BLAgendamentor().GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText, False, 0, productId, AllInspection, 0)
        End Function

        Public Function GetScheduledProjectsUsingObjectCode(ByVal userId As Integer, ByVal code As String, ByVal statusId As Integer, ByVal searchText As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects) Implements CH.ServiceContract.IProInspectorJson.GetScheduledProjectsUsingObjectCode
            ' A pass-through: every argument, including the ByRef RecordCount, goes unchanged to
            ' BLAgendamentor.
            Return New BLAgendamentor().GetScheduledProjectsUsingObjectCode(userId, code, statusId, searchText, dateFrom, dateTo, startIndex, PageSize, RecordCount, AllInspection)
        End Function

        Public Function GetProjectListPagingData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal strCommonFilter As String, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal statusFieldId As Integer, ByVal productId As Integer, ByVal isShowClosedInspection As Integer, ByVal isShowCancledInspection As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As String Implements CH.ServiceContract.IProInspectorJson.GetProjectListPagingData
            ' The two closed/cancelled flags come in as integers and become Booleans here: any
            ' nonzero value is True, so 1 and -1 both show those inspections. The business result
            ' is serialised with JsonServicesText.ToJson, so this operation answers JSON text
            ' rather than a typed list. recordCount is filled ByRef by the business call.
            Return JsonServicesText.ToJson(New BLDynamicMobileList().GetProjectListPagingData(clientId, languageId, verticalId, userId, strCommonFilter, fromDate, toDate, statusFieldId, productId,
                                                                               isShowClosedInspection <> 0, isShowCancledInspection <> 0, pageIndex, pageSize, recordCount))
        End Function

        Public Function GetScheduledProjectsWithPagingOnStatus(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Int16, ByVal ID_status As Integer, ByVal productId As Integer, ByVal AllInspection As Integer, ByVal projectId As Integer) As List(Of ScheduledProjects) Implements CH.ServiceContract.IProInspectorJson.GetScheduledProjectsWithPagingOnStatus
            ' IsShowClosedInspection arrives as Int16 and becomes a Boolean by comparison with 0.
            ' ID_status and projectId take the positions that GetScheduledProjectsWithPaging fills
            ' with 0.
            Return New BLAgendamentor().GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText, IsShowClosedInspection <> 0, ID_status, productId, AllInspection, projectId)
        End Function

        Public Function GetGroupUsersScheduledListWithPaging(ByVal technicianId As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal startIndex As Integer, ByVal PageSize As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Int16, ByVal inspectionStatusId As Integer, ByVal filterTechnicianId As Integer, ByRef RecordCount As Integer, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects) Implements CH.ServiceContract.IProInspectorJson.GetGroupUsersScheduledListWithPaging
            ' Same Int16-to-Boolean rule for IsShowClosedInspection. filterTechnicianId is
            ' forwarded next to technicianId, so the business layer receives both the asking
            ' technician and the one to filter on.
            Return New BLAgendamentor().GetGroupUsersScheduledListWithPaging(technicianId, entityName, dateFrom, dateTo, startIndex, PageSize, searchText, IsShowClosedInspection <> 0, inspectionStatusId, filterTechnicianId, RecordCount, productId, AllInspection)
        End Function

        Public Function GetUnScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String) As List(Of ScheduledProjects) Implements CH.ServiceContract.IProInspectorJson.GetUnScheduledProjectsWithPaging
            ' The technician's open inspections that have no schedule date yet (a schedule date bounds none of them).
            Dim all = New BLAgendamentor().GetScheduledProjectsWithPaging(technicianID, entityName, Date.MinValue, Date.MinValue, 0, Integer.MaxValue, RecordCount, searchText, False, 0, 0, 0, 0)
            ' The whole set is loaded in one call (start 0, page Integer.MaxValue), and the
            ' missing-schedule-date test runs in memory. The business layer cannot filter on
            ' ScheduleDate being empty through this signature.
            Dim unscheduled = all.Where(Function(a) Not a.ScheduleDate.HasValue).ToList()
            ' RecordCount was already set by the business call for the full set. It is replaced
            ' with the number of unscheduled rows, so the app pages over what it can actually see.
            RecordCount = unscheduled.Count
            ' Paging is done in memory, with startIndex as a zero-based row offset. Example: 25
            ' unscheduled rows, startIndex 20 and PageSize 10 give 5 rows and RecordCount 25. A
            ' startIndex past the end gives an empty list.
            Return unscheduled.Skip(startIndex).Take(PageSize).ToList()
        End Function

        Public Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad) Implements CH.ServiceContract.IProInspectorJson.GetAllPostalCode
            ' existingRecordCount and pageSize are passed in that order to the postal code lookup,
            ' and dataCount is filled ByRef by it.
            Return New BLPostalCode().GetAllDDPostalCode(searchText, existingRecordCount, pageSize, dataCount)
        End Function

        Public Function GetChecklistConfigurations(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig) Implements CH.ServiceContract.IProInspectorJson.GetChecklistConfigurations
            ' pageSize goes before startIndex, in the order
            ' BLCheckListConfig.GetChecklistConfigurations takes them. recordCount is an Int64
            ' filled ByRef.
            Return New BLCheckListConfig().GetChecklistConfigurations(checklistId, pAgendaMendorId, pageSize, startIndex, recordCount)
        End Function

        Public Function GetChecklistConfigurationsLite(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig) Implements CH.ServiceContract.IProInspectorJson.GetChecklistConfigurationsLite
            ' Same arguments and order as GetChecklistConfigurations, routed to the Lite variant
            ' of the business call.
            Return New BLCheckListConfig().GetChecklistConfigurationsLite(checklistId, pAgendaMendorId, pageSize, startIndex, recordCount)
        End Function

        Public Function GetQuestionAnswers_Paging(ByVal pCheckListID As Int64, ByVal pAgendamentoId As Integer, ByVal pageSize As Integer, ByVal pStartIndex As Integer) As List(Of BLSimpleExecution) Implements CH.ServiceContract.IProInspectorJson.GetQuestionAnswers_Paging
            ' pCheckListID and pAgendamentoId select the answers, and pageSize and pStartIndex the
            ' page. The list comes back unchanged from BLSimpleExecution.
            Return New BLSimpleExecution().GetQuestionAnswers_Paging(pCheckListID, pAgendamentoId, pageSize, pStartIndex)
        End Function

        Public Function GetExecutionDetailsdata(executionDetailsId As Int64) As BLCheckListExecutionDetails Implements CH.ServiceContract.IProInspectorJson.GetExecutionDetailsdata
            ' One answer's (execution detail's) data by its id, straight from the business layer.
            Return New BLCheckListExecutionDetails().GetExecutionDetailsdata(executionDetailsId)
        End Function

        Public Function GetCascadingValuesByExecutionID(executionDetailsId As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetCascadingValuesByExecutionID
            ' The cascading values of one answer, returned as the string the business layer
            ' builds.
            Return New BLCheckListExecutionDetails().GetCascadingValuesByExecutionID(executionDetailsId)
        End Function

        Public Function GetExecutionDetailsList(ByVal p_intCheckListConfiqId As Int64, ByVal m_intCheckListID As Int64, ByVal p_intExecutionDetailsId As Int64, ByVal p_intExecutionId As Int64, ByVal p_intAgendamentorId As Int32, ByVal p_intProjectID As Int32, ByVal p_intProjectServiceID As Int32) As List(Of BLCheckListExecutionDetails) Implements CH.ServiceContract.IProInspectorJson.GetExecutionDetailsList
            ' A static (Shared) business call receives all seven ids as they came: configuration,
            ' checklist, execution detail, execution, schedule, project and project service.
            Return BLProcessInspection.GetExecutionDetailsdata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionDetailsId, p_intExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
        End Function

        Public Function GetScaleValues(ByVal serviceID As Double, ByVal scheduleId As Double, ByRef configurationScale As Int64, ByRef executionScale As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetScaleValues
            ' The checklist's (serviceID) highest reachable scale and the scale the schedule's answers reached, and the
            ' second as a percentage of the first.
            Dim score As New BLInspectionsScoreCalculation
            ' Both scale values are read through one data context, which the Using disposes before
            ' the percentage is formatted.
            Using dc As New BralaVex.BrareVio
                ' serviceID and scheduleId arrive as Double. CInt and CLng round a fractional
                ' value to the nearest whole number, halves to even, before the lookups.
                ' configurationScale and executionScale are ByRef, so the app receives both raw
                ' values as well as the text.
                configurationScale = CLng(score.GetScalevalueFromCheckListConfiguration(dc, CInt(serviceID)))
                executionScale = CLng(score.GetScaleValueFromCheckListExecution(dc, CLng(scheduleId)))
            End Using
            ' Worked example: configuration 40 and execution 30 give 30 * 100.0 / 40 = 75,
            ' returned as "75.00%". A configuration scale of 0 or less gives "0.00%" instead of a
            ' division by zero. Format uses the thread's current culture for the decimal
            ' separator.
            Return Format(If(configurationScale > 0, executionScale * 100.0 / configurationScale, 0.0), "0.00") & "%"
        End Function

        Public Function InsertTableData(ByVal listTableData As List(Of BLCheckListExeObservation), ByVal executionDetailId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.InsertTableData
            ' The table rows (observation rows) are saved against one answer, executionDetailId.
            ' The Boolean comes from the business call.
            Return New BLCheckListExeObservation().InsertCheckListExecutionObservationDetails(listTableData, executionDetailId)
        End Function

        Public Function DeleteTableData_row(executionDetailsId As Int64, rowNumber As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteTableData_row
            ' Removes one table row of an answer by its row number.
            Return New BLCheckListExeObservation().DeleteTableData_row(executionDetailsId, rowNumber)
        End Function

        Public Function DeleteTableDataByRow(executionDetailsId As Int64, rowNumber As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteTableDataByRow
            ' Calls the very same business method as DeleteTableData_row. The two contract
            ' operations behave identically.
            Return New BLCheckListExeObservation().DeleteTableData_row(executionDetailsId, rowNumber)
        End Function

        Public Function GetInspectionDetails(ByVal pScheduleID As Int64) As List(Of BLInspectionData) Implements CH.ServiceContract.IProInspectorJson.GetInspectionDetails
            ' The request data of the schedule's project service (Inspection's list of the project's services).
            Dim projectId As Integer? = (From AG In New BralaVex.BrareVio().DormeVelAgendamentors Where AG.AgendamentorId = pScheduleID Select p = AG.ProjectId).FirstOrDefault()
            ' GetAllProjectServicesByProjectId is the Protected member inherited from Inspection.
            ' It returns entries for the whole project, and only those whose dbScheduleID is the
            ' asked schedule are kept. An unknown schedule leaves projectId Nothing, so project 0
            ' is asked for, and its result is still filtered by the schedule id.
            Return GetAllProjectServicesByProjectId(projectId.GetValueOrDefault(0)).Where(Function(a) a.dbScheduleID = pScheduleID).ToList()
        End Function

        Public Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Int64) As List(Of BLCheckListExecutionDetails) Implements CH.ServiceContract.IProInspectorJson.GetExecutionDetailsByScheduleID
            ' A static business call that lists the answers (execution details) recorded for the
            ' schedule.
            Return BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(p_AgendamentorID)
        End Function

        Public Function GetExecutionDetails(ByVal lst_AgendamentorID As List(Of Int64)) As List(Of ProjectsExecutionDetailsList) Implements CH.ServiceContract.IProInspectorJson.GetExecutionDetails
            ' For each schedule: its object, code, execution and the answers given.
            Dim result As New List(Of ProjectsExecutionDetailsList)
            ' One data context serves every schedule in the list and is disposed after the loop.
            Using dc As New BralaVex.BrareVio
                For Each scheduleId As Long In lst_AgendamentorID
                    ' The schedule id is copied into a local that the query below captures.
                    Dim id As Long = scheduleId
                    ' Reads the schedule's code, object name, project, project service and
                    ' checklist (ServiceId) in one query. ExecutionId is selected as Long?, so a
                    ' schedule without an execution yields Nothing rather than 0.
                    Dim row = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = id
                               Select AG.Code, AG.DormeVelProjectObject.ObjectName, AG.ProjectId, AG.ProjectServiceId, AG.DormeVelProjectService.ServiceId,
                                      ExecutionId = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = AG.AgendamentorId Select CType(CE.ID, Long?)).FirstOrDefault()).FirstOrDefault()
                    ' Ids that match no schedule are skipped. The result can therefore be shorter
                    ' than the input, but it keeps the input's order for the ids found.
                    If row Is Nothing Then Continue For
                    ' Each schedule's answers come from a separate static call, which runs its own
                    ' query outside this data context, once per schedule.
                    result.Add(New ProjectsExecutionDetailsList With {.ScheduleId = id, .ScheduleCode = row.Code, .ObjectName = row.ObjectName, .ExecutionId = row.ExecutionId,
                                                                      .ServiceTypeID_DormeVelMastServiceType = row.ServiceId, .ProjectID_DormeVelProjectBasics = row.ProjectId,
                                                                      .ProjectServiceID_DormeVelProjectServices = row.ProjectServiceId,
                                                                      .lstExecutionDetails = BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(id)})
                Next
            End Using
            Return result
        End Function

        Public Function CreateQuickSchedule(ByVal lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean Implements CH.ServiceContract.IProInspectorJson.CreateQuickSchedule
            ' The list is handed over whole. strReturnMessage and scheduleIds are ByRef and come
            ' back as QuickProcess.CreateQuickSchedule leaves them.
            Return New QuickProcess().CreateQuickSchedule(lstQuickSchedule, strReturnMessage, scheduleIds)
        End Function

        Public Function GetRiskFactorForRelavantScale(Scaleid As Integer) As List(Of BLCheckListExecutionDetails) Implements CH.ServiceContract.IProInspectorJson.GetRiskFactorForRelavantScale
            ' The risk factors that go with a scale, from a static business call.
            Return BLProcessInspection.GetRiskFactorForRelavantScale(Scaleid)
        End Function

        Public Function SaveExecution(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Int64, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Int64, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Int64, ByVal Longitude As String, ByVal Lattitude As String, isOnline As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional isDisagree As Boolean = False, Optional Scale As Decimal = 0, Optional ByVal NumericStepper As Boolean = Nothing, Optional ByVal RepeatQuestionId As String = "", Optional ByVal RepeatOrder As Int32 = 0, Optional alternateText As String = "", Optional ID_InternalTable As Int64 = 0, Optional FreeText As String = "", Optional RepeatLevelId As String = "", Optional RepeatLevelOrder As Int32 = 0, Optional FormulaResultData As FormulaResultHeader = Nothing) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveExecution
            ' Maps the contract onto BLCheckListExecution.SaveExecution. Scale moves ahead of
            ' Observations, and a blank string follows ErrorCode. The position SaveExecutionV3
            ' fills with TagReferenceCount gets 0. isOnline becomes True when nonzero, and
            ' NumericStepper defaults to False, since Nothing for a Boolean is False.
            ' checklistExecutionId and ErrorCode are ByRef through to the business layer. The
            ' Int64 returned is the value SaveExecutionItems stores as the answer's execution
            ' detail id.
            Return New BLCheckListExecution().SaveExecution(scheduleID, userID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader,
                                                            ErrorCode, String.Empty, Longitude, Lattitude, 0, checklistExecutionId, isOnline:=isOnline <> 0, RepeatQuestionId:=RepeatQuestionId,
                                                            RepeatOrder:=RepeatOrder, isDisagree:=isDisagree, NumericStepper:=NumericStepper, alternateText:=alternateText,
                                                            ID_InternalTable:=ID_InternalTable, FreeText:=FreeText, RepeatLevelId:=RepeatLevelId, RepeatLevelOrder:=RepeatLevelOrder, formulaResultData:=FormulaResultData)
        End Function

        Public Function SaveExecutionList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList) Implements CH.ServiceContract.IProInspectorJson.SaveExecutionList
            ' Shares SaveExecutionItems with SaveExecutionDetailsList. The app receives its own
            ' list back, with ids filled in.
            Return SaveExecutionItems(userID, lstEXEDList)
        End Function

        Public Function SaveExecutionDetailsList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList) Implements CH.ServiceContract.IProInspectorJson.SaveExecutionDetailsList
            ' Identical to SaveExecutionList: same helper, same reply.
            Return SaveExecutionItems(userID, lstEXEDList)
        End Function

        Public Function SaveExecutionV3(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Int64, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Int64, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Int64, ByVal Longitude As String, ByVal Lattitude As String, ByRef TagReferenceCount As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional ID_PI_ObjectSubCategory As Int64 = 0, Optional ID_RepeatQuestionsGroup As Int64 = 0, Optional ID_CascadingDropDownValues As String = "", Optional ID_PI_InspectionAssets As Int64 = 0, Optional ByVal RepeatQuestionId As String = "", Optional ByVal RepeatOrder As Int32 = 0) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveExecutionV3
            ' Scale is fixed at 0 here, and TagReferenceCount goes ByRef into the position
            ' SaveExecution sets to 0. The V3 extras are passed by position after
            ' checklistExecutionId. Their order differs from the contract's: sub-category,
            ' cascading values, inspection asset, then a literal True, the repeat group,
            ' RepeatQuestionId and RepeatOrder.
            Return New BLCheckListExecution().SaveExecution(scheduleID, userID, ID_PI_ChecklistConfiguration, 0, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader,
                                                            ErrorCode, String.Empty, Longitude, Lattitude, TagReferenceCount, checklistExecutionId, ID_PI_ObjectSubCategory, ID_CascadingDropDownValues,
                                                            ID_PI_InspectionAssets, True, ID_RepeatQuestionsGroup, RepeatQuestionId, RepeatOrder)
        End Function

        Public Function SaveReportAndDocumentDetails(ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Int64, ByVal ID_PI_CHECKLISTEXECUTIONDETAILS As Int64) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveReportAndDocumentDetails
            ' Attaches the answer's documents (those kept for its checklist configuration) to the execution detail; returns how many were attached.
            Dim images As New BLCheckListExeImages
            ' The names of the documents (type "D") already attached to this answer. They let a
            ' repeated call skip documents attached before, instead of adding them twice.
            Dim attached = images.GetImageData(ID_PI_CHECKLISTEXECUTIONDETAILS, 0, "D").Select(Function(a) a.dbImageName).ToList()
            ' Counts the rows inserted, which is what the operation returns.
            Dim count As Long = 0
            ' Only the configuration's documents whose file name is not yet attached are
            ' processed. The match is exact and case-sensitive (List.Contains on strings), so
            ' "Plan.pdf" and "plan.pdf" count as different documents.
            For Each document In New BLDocumentManagement().GetDocumentByConfigurationId(ID_PI_ChecklistConfiguration).Where(Function(a) Not attached.Contains(a.dbFileName))
                ' The row is inserted before the file is copied because the copy's name carries
                ' the new row id. Id 57 and "plan.pdf" give "57_plan.pdf" in the execution
                ' documents folder.
                Dim imageId = images.InsertChecklistImages(New BLCheckListExeImages With {.dbID = 0, .dbID_PI_ChecklistExecutionDetails = ID_PI_CHECKLISTEXECUTIONDETAILS,
                                                                                          .dbImageName = document.dbFileName, .dbDocumentName = document.dbFileName, .dbType = "D"})
                ' The path of the configuration's own copy of the document, in the document
                ' management folder.
                Dim source = BLFile.GetFilePath(document.dbFileName, BLFile.FileType.DocumentManagement)
                ' The file is copied only when the insert gave an id and the source exists. An
                ' existing target is overwritten (True).
                If imageId > 0 AndAlso IO.File.Exists(source) Then
                    IO.File.Copy(source, BLFile.GetFilePath(imageId & "_" & document.dbFileName, BLFile.FileType.ExecutionDocuments), True)
                End If
                ' A row counts once it is inserted, even when its source file was missing and
                ' nothing was copied.
                count += If(imageId > 0, 1, 0)
            Next
            Return count
        End Function

        Public Function DeleteReportAndDocumentDetails(ByVal pExecutionDetailsId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteReportAndDocumentDetails
            ' Removes the documents attached to the execution detail.
            Dim images As New BLCheckListExeImages
            ' Each delete can write into this errorCode, and none of the values is read here.
            Dim errorCode As String = String.Empty
            ' Every document row (type "D") of the answer is removed by its stored image name.
            For Each document In images.GetImageData(pExecutionDetailsId, 0, "D")
                images.DeleteChecklistExeDocumentsByFileName(document.dbImageName, errorCode)
            Next
            ' The reply is True after the loop, whatever the individual deletes reported.
            Return True
        End Function

        Public Function UpdateStatusInformation(ByVal pId As Integer, ByVal pStatusId As Integer, ByVal updateType As Integer, ByVal clientId As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateStatusInformation
            ' The first three values go to BLStatusMaintenance.UpdateStatusInformation, and the
            ' Boolean it returns is the reply.
            Return New BLStatusMaintenance().UpdateStatusInformation(pId, pStatusId, updateType)
        End Function

        Public Function EmailReport(ByVal userId As Integer, ByVal pUser As String, ByVal pToAddress As String, ByVal pSubject As String, ByVal reportURL As String, ByVal executionID As Integer, ByRef errorCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.EmailReport
            ' The same business call as SendMailReport, with a blank template code, a blank CC
            ' list and 0 in the last position. pUser is passed as the sender and reportURL as the
            ' report's address.
            Return New EmailDataSource().SendMailReport(userId, String.Empty, executionID, pUser, pToAddress, String.Empty, pSubject, reportURL, errorCode, 0)
        End Function

        Public Function EmailPreview(ByVal userId As Int32, ByVal templateCode As String, ByVal executionId As Int64, ByVal pdfUrl As String, ByRef errorCode As String, Optional ByVal client_ID As Int32 = 0, Optional verticalID As Int32 = 0, Optional languageID As Int32 = 0) As EmailDataSource Implements CH.ServiceContract.IProInspectorJson.EmailPreview
            ' The execution's report mail as it would be sent (the report template), not sent.
            Dim mail As EmailDataSource = Nothing
            ' In Preview mode the business call writes the mail it composed into its ByRef
            ' argument (mail). The operation returns exactly that object, which is Nothing if the
            ' call composed none. errorCode is filled by the same call.
            Call New EmailDataSource().ReportPDFMailContentNew(userId, String.Empty, String.Empty, String.Empty, pdfUrl, executionId, errorCode, 0, Nothing, 0, mail, EmailDataSource.EmailMode.Preview, False)
            ' The caller receives the mail object itself, with its sender, recipients, subject and
            ' body as the template produced them, and no sending takes place.
            Return mail
        End Function

        Public Function ProjectReportEmailPreview(ByVal clientId As Int32, ByVal executionId As Int64, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal loginUseId As Int32, ByVal projectId As Int32, ByVal templateCode As String, ByVal pdfUrl As String, ByRef errorCode As String) As EmailDataSource Implements CH.ServiceContract.IProInspectorJson.ProjectReportEmailPreview
            ' The project report preview is built entirely by EmailDataSource. executionId is not
            ' among the values passed on.
            Return New EmailDataSource().ProjectReportEmailPreview(clientId, verticalId, languageId, loginUseId, projectId, templateCode, pdfUrl, errorCode)
        End Function

        Public Function SendMailReport(ByVal userId As Int32, ByVal templateCode As String, ByVal executionId As Int64, ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal pdfUrl As String, ByRef errorCode As String, Optional ByVal client_ID As Int32 = 0, Optional verticalID As Int32 = 0, Optional languageID As Int32 = 0) As Boolean Implements CH.ServiceContract.IProInspectorJson.SendMailReport
            ' The template code, recipients, subject and report address are forwarded as given,
            ' with 0 in the last position, as EmailReport passes it.
            Return New EmailDataSource().SendMailReport(userId, templateCode, executionId, mailFrom, mailTo, mailCC, mailSubject, pdfUrl, errorCode, 0)
        End Function

        Public Function SendEmail(ByVal scheduleId As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal strmailbody As String, ByRef errorCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SendEmail
            ' Sent from the configured sender, and logged against the schedule.
            Dim schedule As Long
            ' A scheduleId that is not a number leaves schedule at 0, so "abc" sends the mail
            ' anyway and logs it under schedule 0.
            Long.TryParse(scheduleId, schedule)
            ' The sender is the MAIL_FROM application setting. SendMailWithLog's result is taken
            ' as success when above 0.
            If New SANS().SendMailWithLog(ConfigurationManager.AppSettings("MAIL_FROM"), mailTo, mailCC, String.Empty, mailSubject, strmailbody, schedule) > 0 Then
                ' errorCode is set only on success. On failure it keeps whatever value the app
                ' sent in.
                errorCode = "0"
                Return True
            End If
            Return False
        End Function

        Public Function ProjectReportSendEmail(ByVal clientId As Int32, ByVal executionId As Int64, ByVal verticalId As Int32, ByVal languageId As Int32, ByVal loginUseId As Int32, ByVal projectId As Int32, ByVal mailTo As String, ByVal mailCC As String, ByVal mailSubject As String, ByVal strmailbody As String, ByRef errorCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.ProjectReportSendEmail
            ' The project report mail as ProjectReportEmailPreview built it (sender, attachments), with the subject and body
            ' the app sends (the template's body when it sends none); recorded as the project's communication.
            Dim preview = New EmailDataSource().ProjectReportEmailPreview(clientId, verticalId, languageId, loginUseId, projectId, "RPEM_PROJECT", String.Empty, errorCode)
            ' Without a preview nothing is sent. errorCode stays as ProjectReportEmailPreview left
            ' it.
            If preview Is Nothing Then Return False
            ' The sender and attachments are the preview's, fixed to the "RPEM_PROJECT" template.
            ' An empty body from the app falls back to the template's body. The mail is logged
            ' with schedule 0, since it belongs to a project.
            Dim mailId = New SANS().SendMailWithLog(preview.MailFrom, mailTo, mailCC, String.Empty, mailSubject, If(String.IsNullOrEmpty(strmailbody), preview.MailBody, strmailbody), 0, preview.AttachmentFiles)
            ' A result of 0 or less means the mail was not logged as sent. No communication record
            ' is written then, and errorCode is left untouched.
            If mailId <= 0 Then Return False
            ' The returned mail id links the communication record of the project to the logged
            ' mail, marked as coming from the app's report (IPAD_REPORT).
            Call New BLInspectionCommunication().SaveProjectInspectionCommunicationFromOthers(loginUseId, projectId, mailId, "", "R", BLInspectionCommunication.NotificationFrom.IPAD_REPORT.ToString(), "E")
            errorCode = "0"
            Return True
        End Function

        Public Function ObjectAlreadyInUse(ByVal projectObjectId As Int64, ByVal establishmentId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.ObjectAlreadyInUse
            ' Whether the object is already in use for the establishment is decided by
            ' BLProjectObjects.
            Return New BLProjectObjects().ObjectAlreadyInUse(projectObjectId, establishmentId)
        End Function

        Public Function GetUserEntities(ByVal userId As Integer) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.GetUserEntities
            ' The entities whose objects the user inspects (as the entity lookup lists them).
            Using dc As New BralaVex.BrareVio
                ' Goes from schedules to project objects to establishments to entities, keeping
                ' the user's undeleted schedules and undeleted entities. Distinct runs on (ID,
                ' Name) in the database, so an entity reached through many schedules appears once.
                ' Sorting by name and building the lookup rows (type "E") happen in memory after
                ' ToList.
                Return (From AG In dc.DormeVelAgendamentors
                        Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                        Join ES In dc.PI_Establishments On PO.EstablishmentID Equals ES.ID
                        Where AG.TechnicoId = userId AndAlso Not AG.IsDeleted AndAlso Not ES.PI_Entity.IsDeleted
                        Select ES.PI_Entity.ID, ES.PI_Entity.Name).Distinct().ToList().
                        OrderBy(Function(a) a.Name).Select(Function(a) New LookupData With {.ID = a.ID, .Description = a.Name, .Type = "E"}).ToList()
            End Using
        End Function

        Public Function GetDefaultValues(ByVal userId As Integer) As BLProjectDefaultValues Implements CH.ServiceContract.IProInspectorJson.GetDefaultValues
            ' The default values for the user, as BLProjectDefaultValues returns them.
            Return New BLProjectDefaultValues().GetDefaultValues(userId)
        End Function

        Public Function GetDefaultValuesV3(ByVal clientId As Integer, ByVal userId As Integer, verticalId As Long, ByVal languageId As Integer, ComponentId As Integer) As PI.Entity.DefaultSettings Implements CH.ServiceContract.IProInspectorJson.GetDefaultValuesV3
            ' The V3 defaults are looked up by client and user only.
            Dim values = New BLProjectDefaultValues().GetDefaultValuesV3(clientId, userId)
            ' No defaults for the client gives Nothing, not an empty settings object.
            If values Is Nothing Then Return Nothing
            ' Nine fields of the business object are copied into the contract's DefaultSettings,
            ' so the app sees these and nothing else from it.
            Return New PI.Entity.DefaultSettings With {.ID = values.dbID, .ClientId = values.dbClientID_DormeVelClientBasic, .ClientCode = values.dbClientCode,
                                                       .NIFCountryCode = values.NIFCountryCode, .NIFServiceUrl = values.NIFService_Url, .PrintRef1 = values.Print_Ref1,
                                                       .PrintRef2 = values.Print_Ref2, .PrintRef3 = values.Print_Ref3, .ObjectValidityIntervals = values.ObjectValidityIntervals}
        End Function

        Public Function DeleteAgendamentorBasedOnCreatedId(ByVal AgendamentorId As Integer, ByVal LoginUserid As Integer, ByRef errorCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteAgendamentorBasedOnCreatedId
            ' Deletion runs through BLAgendamentor with the logged-in user. errorCode is ByRef and
            ' reports its outcome.
            Return New BLAgendamentor().DeleteAgendamentorBasedOnCreatedId(AgendamentorId, LoginUserid, errorCode)
        End Function

        Public Function GenerateReport(ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByVal templateVersionId As Integer, ByVal formatType As Integer, ByRef errorCode As String) As String Implements CH.ServiceContract.IProInspectorJson.GenerateReport
            ' The trailing positions of GenerateReport are fixed: 0, two blank strings, 0 and 0.
            ' The returned string is the business layer's, and errorCode is ByRef.
            Return New BLReportGeneration().GenerateReport(scheduleId, reportTemplateId, templateVersionId, formatType, errorCode, 0, String.Empty, String.Empty, 0, 0)
        End Function

        Public Function SendReportToERP(clientID As Integer, userID As Integer, ByVal scheduleId As Integer, ByVal pdfURL As String, ByRef errorCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.SendReportToERP
            ' The ERP connectors (PI.Connector) take clients and invoices only; none takes an inspection report.
            errorCode = "-10014"
            ' errorCode is assigned before the throw, and the call ends with the exception. The
            ' message is looked up by the key msg_ERPReportNotSupported, with the English text
            ' passed as the second argument.
            Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ERPReportNotSupported", "The ERP does not take inspection reports"), "SendReportToERP")
        End Function

        Public Function GetInspectionResult(ByVal scheduleId As Int64, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As DateTime) As List(Of CriticalQuestion) Implements CH.ServiceContract.IProInspectorJson.GetInspectionResult
            ' Both lists start as Nothing. InspectionSummary fills them only when the schedule has
            ' an execution, so with none they reach the app as Nothing.
            Dim critical As List(Of QuestionAnswers) = Nothing
            Dim nonCritical As List(Of QuestionAnswers) = Nothing
            ' CInt narrows the Int64 schedule id, and a value beyond the Int32 range throws
            ' OverflowException. Without an execution, only price is written: the counts,
            ' observation, result and date keep the values they arrived with.
            InspectionSummary(CInt(scheduleId), ExecutedQuestionCount, ExecutedCriticalNegativeCount, ExecutedNonCriticalNegativeCount, price, observation, systemResult, inspectionDate, critical, nonCritical)
            ' The reply is always a list of exactly one CriticalQuestion that wraps both lists.
            Return New List(Of CriticalQuestion) From {New CriticalQuestion With {.lstycriticalQuestions = critical, .lstynonCriticalQuestions = nonCritical}}
        End Function

        Public Function UpdateInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal, ByRef message As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateInspectionResult
            ' No inspection date is given (Nothing), so CommitResult uses the execution's end
            ' date, or the current time when there is none.
            Return CommitResult(technicianId, scheduleId, result, observation, newPrice, Nothing, message)
        End Function

        Public Function GetTransactionByEmployee(ByVal scheduleId As Int64, ByVal employeeId As Int64) As BLTransaction Implements CH.ServiceContract.IProInspectorJson.GetTransactionByEmployee
            ' scheduleId comes first and employeeId second, in the order
            ' BLTransaction.GetTransactionByEmployee takes them.
            Return New BLTransaction().GetTransactionByEmployee(scheduleId, employeeId)
        End Function

        Public Function GetTransaction(ByVal employeeId As Int64, ByVal tranactionTypeId As Int64, ByVal TransactionFromDate As DateTime, ByVal TransactionToDate As DateTime, ByVal PIServiceTypeID As String, ByVal FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction) Implements CH.ServiceContract.IProInspectorJson.GetTransaction
            ' The employee's transactions in the period, narrowed to the products (PIServiceTypeID, comma separated) and the filter (a condition over BLTransaction's properties) when given.
            Dim transactions As IEnumerable(Of BLTransaction) = New BLTransaction().GetTransaction(employeeId, tranactionTypeId, TransactionFromDate, TransactionToDate, employeeBalanceValue)
            ' An empty or missing product list leaves the transactions unfiltered by product.
            If Not String.IsNullOrEmpty(PIServiceTypeID) Then
                ' Splits on commas, trims, drops empty entries and converts each with CInt. "3,
                ' 5,," becomes {3, 5}, while an entry such as "x" throws InvalidCastException.
                Dim products = PIServiceTypeID.Split(","c).Select(Function(a) a.Trim()).Where(Function(a) a <> String.Empty).Select(Function(a) CInt(a)).ToList()
                ' The ids of every schedule whose project has one of the products, loaded into
                ' memory. A project without a product counts as product 0, so a "0" in the list
                ' matches those.
                Dim schedules = (From AG In New BralaVex.BrareVio().DormeVelAgendamentors Where products.Contains(AG.DormeVelProjectBasic.PIServiceTypeID.GetValueOrDefault(0)) Select CLng(AG.AgendamentorId)).ToList()
                ' Under a product filter, transactions without a schedule are always dropped.
                transactions = transactions.Where(Function(a) a.dbAgendamentorId_DormeVelAgendamentor.HasValue AndAlso schedules.Contains(a.dbAgendamentorId_DormeVelAgendamentor.Value))
            End If
            If Not String.IsNullOrEmpty(FilterCondition) Then
                ' System.Linq.Dynamic.Core parses FilterCondition as an expression over
                ' BLTransaction's properties, for example "dbTransactionValue > 100". It runs over
                ' the in-memory sequence, since AsQueryable wraps an enumerable here. An
                ' expression that does not parse throws.
                transactions = System.Linq.Dynamic.Core.DynamicQueryableExtensions.Where(transactions.AsQueryable(), FilterCondition)
            End If
            ' The deferred filters run only at this ToList.
            Return transactions.ToList()
        End Function

        Public Function GetInspectionResultType(ByVal checklistId As Integer) As String Implements CH.ServiceContract.IProInspectorJson.GetInspectionResultType
            ' The result type of the checklist, as the string BLPIServiceTypes returns.
            Return New IxteVex.BLPIServiceTypes().GetInspectionResultType(checklistId)
        End Function

        Public Function GetContact() As List(Of BLContacts) Implements CH.ServiceContract.IProInspectorJson.GetContact
            ' Every contact, of every kind of parent.
            Dim contacts As New BLContacts
            ' The distinct contact types are read first. GetContacts is then called once per type,
            ' with 0 in its other two positions, and the results are joined in the order of those
            ' types.
            Return (From C In New BralaVex.BrareVio().PI_Contacts Select C.Type).Distinct().ToList().SelectMany(Function(type) contacts.GetContacts(0, type, 0)).ToList()
        End Function

        Public Function GetDataClientReports() As List(Of BLClientReportsConfiguration) Implements CH.ServiceContract.IProInspectorJson.GetDataClientReports
            ' The client report configurations, straight from BLReportGeneration.
            Return New BLReportGeneration().GetDataClientReports()
        End Function

        Public Function ReportEmailTemplateList() As List(Of EmailDataSource) Implements CH.ServiceContract.IProInspectorJson.ReportEmailTemplateList
            ' The report e-mail templates, straight from EmailDataSource.
            Return New EmailDataSource().ReportEmailTemplateList()
        End Function

        Public Function GetTableColumns(ByVal checklistConfigurationId As Int64) As List(Of BLCheckListExeObservation) Implements CH.ServiceContract.IProInspectorJson.GetTableColumns
            ' CInt narrows the Int64 configuration id, and a value beyond the Int32 range throws
            ' OverflowException.
            Return New BLCheckListExeObservation().GetObservationColumns(CInt(checklistConfigurationId))
        End Function

        Public Function TrackDevice(UDID As String, UserId As Int32, Longitude As String, Lattitude As String, LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.TrackDevice
            ' The device position and log text are stored by Device.TrackDevice. errorCode is
            ' ByRef.
            Return New Device().TrackDevice(UDID, UserId, Longitude, Lattitude, LogText, appVersion, inspectionCode, errorCode)
        End Function

        Public Function InspectionComplete(ByVal scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As DateTime, ByRef errorCode As String) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.InspectionComplete
            ' The schedule's result so far, and the mandatory questions still unanswered (errorCode -10010 while any is left).
            InspectionSummary(scheduleId, ExecutedQuestionCount, ExecutedCriticalNegativeCount, ExecutedNonCriticalNegativeCount, price, observation, systemResult, inspectionDate, Nothing, Nothing)
            ' Computed after the summary, which is filled with Nothing for the two answer lists.
            ' Those groupings are built inside InspectionSummary and then dropped.
            Dim unanswered = UnansweredMandatoryQuestions(scheduleId)
            ' errorCode is "-10010" while any mandatory question is left, else "0". The summary
            ' values go back either way.
            errorCode = If(unanswered.Count > 0, "-10010", "0")
            Return unanswered
        End Function

        Public Function InspectionCompleted(ByVal technicianId As Integer, ByVal scheduleId As Int32, startTime As DateTime, endTime As DateTime, ByRef errorCode As String, Optional ByVal ActivityType As String = "", Optional ByVal ClientID As Int32 = 0, Optional ByVal activityID As Int64 = 0, Optional statusCode As String = "IN", Optional ByVal activityStatus As Int32 = 1, Optional ByVal reviewall As Boolean = False, Optional ByVal ReviewAllActivity As Int64 = 0, Optional ByVal PinColorCode As String = "") As InspectionCompleteInfo Implements CH.ServiceContract.IProInspectorJson.InspectionCompleted
            ' Ends the execution (start and end as the app recorded them) and answers with the schedule's result.
            Dim info As New InspectionCompleteInfo
            ' The end date is saved first. When that fails the reply is an empty
            ' InspectionCompleteInfo with errorCode "-10005", and the status is not touched.
            If Not New BLCheckListExecution().UpdateChecklistExecutionEndDate(scheduleId, startTime, endTime) Then
                errorCode = "-10005"
                Return info
            End If
            ' The status moves to ExecutionCompleted only after the execution's dates were saved.
            BLStatusMaintenance.UpdateStatus(scheduleId, BLStatusInformation.StatusInformation.ExecutionCompleted)
            ' The properties of info are passed ByRef. Visual Basic copies a property passed ByRef
            ' back after the call, so InspectionSummary's values end up on info.
            InspectionSummary(scheduleId, info.ExecutedQuestionCount, info.ExecutedCriticalNegativeCount, info.ExecutedNonCriticalNegativeCount, info.Price, info.Observation, info.SystemResult, info.InspectionDate, Nothing, Nothing)
            ' The unanswered mandatory questions are listed, but they do not stop completion.
            ' errorCode still becomes "0" below.
            info.lstQuestions = UnansweredMandatoryQuestions(scheduleId)
            ' A fresh data context reads the execution as it stands after the updates above.
            Using dc As New BralaVex.BrareVio
                Dim execution = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId).FirstOrDefault()
                If execution IsNot Nothing Then
                    ' The stored result is returned as text, or Nothing when unset.
                    info.Result = If(execution.Result.HasValue, CStr(execution.Result.Value), Nothing)
                    info.ResultDisplayText = execution.ResultDisplayText
                    info.StartDate = execution.StartDate
                    info.EndDate = execution.EndDate
                    ' A score of 82.5 is sent as "82.50%", with the decimal separator of the
                    ' current culture. No score gives Nothing.
                    info.ScorePercentage = If(execution.ScorePercentage.HasValue, Format(execution.ScorePercentage.Value, "0.00") & "%", Nothing)
                End If
            End Using
            errorCode = "0"
            Return info
        End Function

        Public Function CommitInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal, inspectionDate As DateTime, ByRef errorCode As String, Optional ByVal statusCode As String = Nothing, Optional ByVal activityID As Int64 = 0, Optional ByVal ReviewAll As Boolean = False, Optional ByVal ReviewAllactivityID As Int64 = 0, Optional ByVal InActiveReviewAll As Int64 = 0, Optional ByVal IsAuditReInsert As Boolean = False) As Boolean Implements CH.ServiceContract.IProInspectorJson.CommitInspectionResult
            ' inspectionDate widens to DateTime?. CommitResult treats DateTime.MinValue as no
            ' date, so it falls back to the execution's end date or the current time. errorCode
            ' takes CommitResult's message.
            Return CommitResult(technicianId, scheduleId, result, observation, newPrice, inspectionDate, errorCode)
        End Function

        Public Function CloseInspection(userId As Integer, ByVal scheduleId As Integer, ByVal closeInspectionLifeCycle As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJson.CloseInspection
            ' Closing is done by BLCheckListExecution. closeInspectionLifeCycle is forwarded as
            ' the integer the app sent.
            Return New BLCheckListExecution().CloseInspection(userId, scheduleId, closeInspectionLifeCycle)
        End Function

        Public Function GetDocuments(ByVal productId As Integer) As List(Of BLDocumentsList) Implements CH.ServiceContract.IProInspectorJson.GetDocuments
            ' The documents of the product, as BLDocumentsList lists them.
            Return New BLDocumentsList().GetDocuments(productId)
        End Function

        Public Function RemoveMediaFile(ByVal technicianID As Integer, ByVal fileName As String, ByRef errorCode As String, Optional ByVal isBackUpImage As Boolean = False) As Boolean Implements CH.ServiceContract.IProInspectorJson.RemoveMediaFile
            ' The file is removed by name through BLCheckListExeImages. isBackUpImage defaults to
            ' False when the app leaves it out.
            Return New BLCheckListExeImages().DeleteChecklistExeImageByFileName(fileName, errorCode, isBackUpImage)
        End Function

        Public Function InspectionStatistics(technicianID As Integer, dateFrom As DateTime, dateTo As DateTime) As Dictionary(Of String, String) Implements CH.ServiceContract.IProInspectorJson.InspectionStatistics
            ' How many of the technician's inspections of the period are in each status.
            Dim recordCount As Integer
            ' All of the technician's inspections of the period, closed ones included (True), in
            ' one page of Integer.MaxValue rows. recordCount is set by the business call.
            Dim inspections = New BLAgendamentor().GetScheduledProjectsWithPaging(technicianID, String.Empty, dateFrom, dateTo, 0, Integer.MaxValue, recordCount, String.Empty, True, 0, 0, 0, 0)
            ' "Total" is the count the business layer reported, not the length of the loaded list.
            Dim statistics As New Dictionary(Of String, String) From {{"Total", CStr(recordCount)}}
            ' A missing ExecutionStatus is grouped under the empty string, because a Dictionary
            ' key cannot be Nothing. Example: three "Open" and one without status give
            ' {"Total":"4","Open":"3","":"1"}.
            For Each status In inspections.GroupBy(Function(a) If(a.ExecutionStatus, String.Empty))
                ' The indexer assigns, so a status literally named "Total" would replace the total
                ' entry.
                statistics(status.Key) = CStr(status.Count())
            Next
            Return statistics
        End Function

        Public Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.ValidateDefaultAnswers
            ' Default answers are validated by BLCheckListExecution, which fills errorCode ByRef.
            Return New BLCheckListExecution().ValidateDefaultAnswers(scheduleId, errorCode)
        End Function

        Public Function SaveDefaultAnswers(lstDefaultAnswers As List(Of DefaultAnswers)) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveDefaultAnswers
            ' The list is saved as one call to DefaultAnswers.SaveDefaultAnswers.
            Return New DefaultAnswers().SaveDefaultAnswers(lstDefaultAnswers)
        End Function

        Public Function GetCustomerInfo(ByVal projectObjectId As Int64) As BLCustomerInfo Implements CH.ServiceContract.IProInspectorJson.GetCustomerInfo
            ' The inspected object's owner (entity), the object itself and its main contact.
            Using dc As New BralaVex.BrareVio
                ' From the project object to its establishment and the establishment's entity,
                ' plus the client of the object's project, in one query.
                Dim row = (From PO In dc.DormeVelProjectObjects
                           Join ES In dc.PI_Establishments On PO.EstablishmentID Equals ES.ID
                           Where PO.ProjectObjectId = projectObjectId
                           Select ES, EN = ES.PI_Entity, PO.DormeVelProjectBasic.ClientId).FirstOrDefault()
                ' An object id that matches nothing (or has no establishment) gives Nothing.
                If row Is Nothing Then Return Nothing
                ' The main contact is chosen by BLContacts from the establishment, entity and
                ' object, with 0 in the first position.
                Dim contact = New BLContacts().GetContactForInspection(0, row.ES.ID, row.EN.ID, projectObjectId)
                ' Optional related records (title, region, portal user) are checked for Nothing,
                ' so a missing one yields Nothing instead of an exception. ContactId is Nothing
                ' unless the contact's dbID is above 0.
                Return New BLCustomerInfo With {
                    .EntityNIF = row.EN.NIF, .EntityName = row.EN.Name, .EntityTitle = If(row.EN.PI_Title Is Nothing, Nothing, row.EN.PI_Title.Description),
                    .EntityId_PI_Title = row.EN.ID_PI_Title, .ClientId_DormeVelClientBasic = row.ClientId,
                    .ObjectId_PI_Establishment = row.ES.ID, .ObjectName = row.ES.NameofEstablishment, .ObjectEmail = row.ES.EMail, .ObjectTelephone = row.ES.Telephone,
                    .ObjectObservation = row.ES.Observation, .ObjectCountry = row.ES.County, .ObjectAddresses = row.ES.Addresses, .ObjectLocation = row.ES.Location,
                    .ObjectDoorNo = row.ES.DoorNo, .ObjectBlock = row.ES.Block, .ObjectFloor = row.ES.Floor, .ObjectPostalCode = row.ES.PostalCode,
                    .ObjectRegion = If(row.ES.DormeVelMastRegion Is Nothing, Nothing, row.ES.DormeVelMastRegion.Description),
                    .ObjectcountryId_DormeVelMastCountry = row.ES.CountryId_DormeVelMastCountry, .ObjectRegionId_DormeVelMastRegion = row.ES.RegionId_DormeVelMastRegions,
                    .ObjectId_PI_PostalCode = row.ES.ID_PI_PostalCode, .ObjectNaturezaId = row.ES.NaturezaId_DormeVelMastNatureza, .ObjectID_PI_EconomicActivitiess = row.ES.ID_PI_EconomicActivities,
                    .dbCUIId = row.ES.CUIId, .dbAssetnumber = row.ES.AssetNumber,
                    .PortalLoginId = If(row.ES.PI_ExternalUser Is Nothing, Nothing, row.ES.PI_ExternalUser.UserId),
                    .ContactId = If(contact.dbID > 0, contact.dbID, CType(Nothing, Long?)), .ContactName = contact.dbContactName, .ContactObservation = contact.dbObservations,
                    .ContactTelephone = contact.dbTelephone, .ContactEmail = contact.dbEMail}
            End Using
        End Function

        Public Function GetInspectionInfo(ByVal scheduleId As Int64) As BLInspectionInfo Implements CH.ServiceContract.IProInspectorJson.GetInspectionInfo
            ' The schedule's request data as the app edits it.
            Using dc As New BralaVex.BrareVio
                ' Loaded with its related rows through the same data context, and disposed at End
                ' Using.
                Dim AG = dc.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
                ' An unknown schedule gives Nothing.
                If AG Is Nothing Then Return Nothing
                ' The price with VAT is Price * (1 + VAT / 100): 100 at 23 gives 123. A missing
                ' VAT counts as 0. A missing Price gives Nothing, since nullable arithmetic
                ' propagates Nothing. The ?. operators yield Nothing for related rows that are
                ' absent.
                Return New BLInspectionInfo With {
                    .technicianId = AG.TechnicoId, .TechnicalName = AG.DormeVelEmployeeBasic2?.EmployeeName, .Price = AG.Price, .VATPercent = AG.VATPercent,
                    .InspectionPriceWithVAT = AG.Price * (1 + AG.VATPercent.GetValueOrDefault(0) / 100),
                    .ProjectInspectionType = AG.InspectionType, .ProjectDistributorRequired = AG.DistributorRequired.GetValueOrDefault(False),
                    .ProjectConsumerNo = AG.ConsumerNo, .ProjectSupplierNo = AG.SupplierNo, .ProjectServiceNo = AG.ServiceNo,
                    .ProjectIDPI_RequestType = AG.ID_PI_RequestType, .ProjectRequestType = AG.PI_RequestType?.Description,
                    .ProjectPreferencedDate = AG.PreferencedDate, .ScheduleDate = AG.ScheduleDate, .ScheduleFromHour = AG.StartTime, .ScheduleToHour = AG.EndTime,
                    .ProjectIDPI_Entity_Distributor = AG.ID_PI_Entity_Distributor, .ProjectDistributor = AG.PI_Entity?.Name,
                    .ProjectProductIdPI_TblMasterServiceType = AG.DormeVelProjectBasic?.PIServiceTypeID,
                    .ProjectServiceType = AG.DormeVelProjectService?.DormeVelMastserviceType?.ServiceType,
                    .ProjectObjectNaturezaId_DormeVelMastNatureza = AG.DormeVelProjectObject.NaturezaId,
                    .Lattitude = AG.Lattitude_Y, .Longitude = AG.Longitude_X}
            End Using
        End Function

        Public Function GetQuestionResponse(ByVal scheduleId As Integer, ByVal questionId As Int64) As InspectionInformation Implements CH.ServiceContract.IProInspectorJson.GetQuestionResponse
            ' The answer the schedule's inspection gave to a question.
            Using dc As New BralaVex.BrareVio
                ' Answers are configuration rows whose ParentId is the question. This takes the
                ' first execution detail of the schedule's execution answering that question. With
                ' several, for example repeated questions, only one comes back, and no order is
                ' set.
                Dim answer = (From CED In dc.PI_ChecklistExecutionDetails
                              Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                              Where CED.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso AN.ParentId = questionId
                              Select CED, AN).FirstOrDefault()
                ' An unanswered question gives Nothing.
                If answer Is Nothing Then Return Nothing
                Dim execution = answer.CED.PI_ChecklistExecution
                ' Answer is the free text when one was typed, else the chosen option's
                ' description. The date falls back from InspectionDate to StartDate and then to
                ' DateTime.MinValue; EndDate is not consulted here, unlike InspectionSummary.
                Return New InspectionInformation With {
                    .Question = (From QU In dc.PI_ChecklistConfigurations Where QU.ID = questionId Select QU.Description).FirstOrDefault(),
                    .Answer = If(answer.CED.FreeTexts, answer.AN.Description), .PositiveAnswer = answer.AN.PI_TblMastType?.Type,
                    .InspectionDate = If(execution.InspectionDate, If(execution.StartDate, Date.MinValue)),
                    .Technician = execution.DormeVelAgendamentor?.DormeVelEmployeeBasic2?.EmployeeName}
            End Using
        End Function

        Public Function GetDynamicAnswer(ByVal formulaParameters As List(Of BLFormulaParameters), ByVal formulaParameterValues As List(Of FormulaParameterValues), ByVal Save As Boolean, ByVal userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Int64?) As BLCheckListConfig Implements CH.ServiceContract.IProInspectorJson.GetDynamicAnswer
            ' Evaluates the formula with the given parameter values. When Save is True the
            ' business layer may record it, and formulaResultValue and checklistExecutionId come
            ' back ByRef.
            Return New BLFormulaResults().GetDynamicAnswer(formulaParameters, formulaParameterValues, Save, userId, formulaResultValue, checklistExecutionId)
        End Function

        Public Function GetUserLicenseInfo(ByVal UserId As Int32) As BLLicenseInfo Implements CH.ServiceContract.IProInspectorJson.GetUserLicenseInfo
            ' The user's licence data, from BLLicenseInfo.
            Return New BLLicenseInfo().GetUserLicenseInfo(UserId)
        End Function

        Public Function GetUserEquipmentsInfo(ByVal userId As Integer) As List(Of UserEquipmentsData) Implements CH.ServiceContract.IProInspectorJson.GetUserEquipmentsInfo
            ' The equipment assigned to the user, from UserEquipments.
            Return New UserEquipments().GetUserEquipmentsInfo(userId)
        End Function

        Public Function GetUserEquipmentsList(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal commonFilter As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetUserEquipmentsList
            ' The business call counts in an Integer, while the contract's recordCount is Int64. A
            ' local takes the count and is widened when copied.
            Dim count As Integer
            ' pageIndex comes before pageSize in this business call. commonFilter and userId
            ' narrow the page.
            Dim page = New UserEquipments().GetPagingUserEquipment(pageIndex, pageSize, count, commonFilter, userId)
            recordCount = count
            ' The page goes back as JSON text, like GetProjectListPagingData.
            Return JsonServicesText.ToJson(page)
        End Function

        Public Function GetLookUpDataItems(ByVal lookupType As Integer, Optional ByVal pParentID As Int64 = 0) As List(Of BLLookupItems) Implements CH.ServiceContract.IProInspectorJson.GetLookUpDataItems
            ' pParentID defaults to 0 when the app omits it.
            Return New BLLookupItems().GetLookUpDataItems(lookupType, pParentID)
        End Function

        Public Function GetTableData(ByVal IDCheckListExecutionDetails As Int64) As List(Of BLCheckListExeObservation) Implements CH.ServiceContract.IProInspectorJson.GetTableData
            ' The answer's table rows, with 0 in the second position.
            Return New BLCheckListExeObservation().GetCheckListExecutionObservationData(IDCheckListExecutionDetails, 0)
        End Function

        Public Function AddRecommendationForInspection(ByVal userId As Integer, ByVal executionID As Integer, ByVal recomendationID As Integer) As Integer Implements CH.ServiceContract.IProInspectorJson.AddRecommendationForInspection
            ' A single recommendation is wrapped in a one-element list, because the business call
            ' saves lists. The Integer it returns is the reply.
            Return New BLExecutionRecommendation().SaveExecutionRecommendation(New List(Of BLExecutionRecommendation) From {
                New BLExecutionRecommendation With {.dbID_PI_ChecklistExecution = executionID, .dbID_PI_tblCorrectiveActions = recomendationID, .dbCreatorUserId = userId}})
        End Function

        Public Function SaveOrUpdateTransacrions(ByVal pTransaction As BLTransaction) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveOrUpdateTransacrions
            ' The messageKey the save fills in stays here, so the app receives only the id.
            Dim messageKey As String = String.Empty
            Return New BLTransaction().SaveOrUpdateTransacrions(pTransaction, messageKey)
        End Function

        Public Function SaveInspectionDetails(ByVal pData As BLInspectionData) As Dictionary(Of String, String) Implements CH.ServiceContract.IProInspectorJson.SaveInspectionDetails
            ' The whole inspection (entity, object, project and schedule) as the app sends it; the reply names what was saved.
            Dim messageKey As String = String.Empty
            Dim fieldKey As String = String.Empty
            ' All is the update type passed, where SaveInvoiceAddress passes InvoiceInspection for
            ' the invoice part alone.
            Dim type As Integer = QuickUpdationType.All
            ' SaveInspectionDetail is the Protected member of Inspection. The final True is passed
            ' in its last position.
            SaveInspectionDetail(pData, messageKey, fieldKey, type, True)
            ' The ids are read from pData after the save, so they are whatever values
            ' SaveInspectionDetail left on the object the app sent. messageKey and fieldKey are
            ' the ones the save filled.
            Return New Dictionary(Of String, String) From {
                {"EntityId", CStr(pData.dbEntityID)}, {"ObjectId", CStr(pData.dbObjectID)}, {"ProjectId", CStr(pData.dbProjectId)},
                {"ProjectObjectId", CStr(pData.dbProjectObjectId)}, {"ProjectServiceId", CStr(pData.dbProjectServiceId)}, {"ScheduleId", CStr(pData.dbScheduleID)},
                {"messageKey", messageKey}, {"fieldKey", fieldKey}}
        End Function

        Public Function GetCompleteInspectionParameter(technicianId As Int32, scheduleId As Int64, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String) As BLTransaction Implements CH.ServiceContract.IProInspectorJson.GetCompleteInspectionParameter
            ' The distributor values are filled by the shared helper and then discarded. This
            ' contract version has no place for them.
            Dim isValidDistributor, isDistributorPresent As Boolean
            Dim distributorEmail As String = Nothing, distributorEmailedDate As String = Nothing
            ' Same helper as GetCompleteInspectionParameterWithDistributor, so both return the
            ' same transaction, recipients and invoice number.
            Return CompleteInspectionParameters(technicianId, scheduleId, templateCode, mailTo, mailCC, documentId, errorCode, isValidDistributor, isDistributorPresent, distributorEmail, distributorEmailedDate)
        End Function

        Public Function GetCompleteInspectionParameterWithDistributor(technicianId As Int32, scheduleId As Int64, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String, ByRef IsValidDistributor As Boolean, ByRef IsDistributorPresent As Boolean, ByRef DistributorEmail As String, ByRef IsDistributorEmailedDate As String) As BLTransaction Implements CH.ServiceContract.IProInspectorJson.GetCompleteInspectionParameterWithDistributor
            ' The four distributor values pass ByRef straight into the helper and back to the app.
            Return CompleteInspectionParameters(technicianId, scheduleId, templateCode, mailTo, mailCC, documentId, errorCode, IsValidDistributor, IsDistributorPresent, DistributorEmail, IsDistributorEmailedDate)
        End Function

        Public Function PublishInspection(technicianId As Int32, scheduleId As Int64, ByVal transactionId As Int64, ByVal idEntity As Int64, ByVal idEstablishment_InvoiceAddress As Int64, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Int64, paymentMethodReference As String, ByVal deviceUDID As String, isTicketPrinting As Int32, isInvoicePrinting As Int32, isPDFReportEmail As Int32, isDistributorEmail As Int32, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.PublishInspection
            ' The charge and the invoice address are booked before the result is published, so
            ' publishing sees them. messageKey carries on from the booking into the publish call,
            ' which also takes it ByRef.
            BookInspectionTransaction(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, messageKey)
            ' The distributor is given as absent (0) with an empty mail id. The mail flags,
            ' template and recipients go through as the app sent them.
            Dim result = New BLCompleteInspection().PublishInspectionResult(technicianId, scheduleId, isTicketPrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, 0, String.Empty, messageKey, errorCode)
            ' IsInvoiced on the reply is set from RefreshInvoice after publishing, whatever
            ' PublishInspectionResult put there.
            result.IsInvoiced = New BLCompleteInspection().RefreshInvoice(technicianId, scheduleId)
            Return result
        End Function

        Public Function PublishInspectionWithDistributor(technicianId As Int32, scheduleId As Int64, ByVal transactionId As Int64, ByVal idEntity As Int64, ByVal idEstablishment_InvoiceAddress As Int64, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Int64, paymentMethodReference As String, ByVal deviceUDID As String, isTicketPrinting As Int32, isInvoicePrinting As Int32, isPDFReportEmail As Int32, isDistributorEmail As Int32, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String, isDistributorpresent As Int32, DistributorMailID As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.PublishInspectionWithDistributor
            ' The same booking step as PublishInspection.
            BookInspectionTransaction(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, messageKey)
            ' Identical to PublishInspection except for the distributor flag and mail id, which
            ' are forwarded from the app.
            Dim result = New BLCompleteInspection().PublishInspectionResult(technicianId, scheduleId, isTicketPrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, isDistributorpresent, DistributorMailID, messageKey, errorCode)
            ' IsInvoiced again comes from a RefreshInvoice run after publishing.
            result.IsInvoiced = New BLCompleteInspection().RefreshInvoice(technicianId, scheduleId)
            Return result
        End Function

        Public Function PublishInspectionResult(technicianId As Int32, scheduleId As Int64, isTicketPrinting As Int32, isPDFReportEmail As Int32, isDistributorEmail As Int32, templateCode As String, mailTo As String, mailCC As String, isDistributorpresent As Int32, distributorMailID As String, isInvoiceReceiptEmail As Int32, invoiceMailTo As String, invoiceMailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.PublishInspectionResult
            ' The same publish call as PublishInspectionWithDistributor, but with no booking step
            ' before it and no RefreshInvoice after it.
            Dim result = New BLCompleteInspection().PublishInspectionResult(technicianId, scheduleId, isTicketPrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, isDistributorpresent, distributorMailID, messageKey, errorCode)
            ' The invoice receipt is mailed only when isInvoiceReceiptEmail is nonzero.
            If isInvoiceReceiptEmail <> 0 Then
                ' The invoice receipt (its PDF) mailed to the invoice recipients.
                Dim receiptError As String = String.Empty
                ' CInt narrows the schedule id. receiptError is filled by the report generation
                ' and not examined. An empty receipt path means no mail.
                Dim receipt As String = New BLInvoiceReceipt().GenerateInvoiceReport(CInt(scheduleId), receiptError)
                ' Sent from the MAIL_FROM setting to the invoice recipients, with a subject looked
                ' up by key, an empty body, and the receipt as the only attachment. It is logged
                ' against the schedule.
                If Not String.IsNullOrEmpty(receipt) AndAlso New SANS().SendMailWithLog(ConfigurationManager.AppSettings("MAIL_FROM"), invoiceMailTo, invoiceMailCC, String.Empty,
                                                                                         BaseBusiness.GetDBString("lbl_InvoiceReceipt", "Invoice receipt"), String.Empty, scheduleId, New String() {receipt}) > 0 Then
                    ' Visual Basic has no escape sequences in strings. The backslash and the
                    ' letter n are appended literally, ahead of the key, and only when the mail
                    ' was logged as sent.
                    messageKey &= "\nmsg_InvoiceEmailSentSuccessfully"
                End If
            End If
            Return result
        End Function

        Public Function RefreshInvoice(ByVal technicianId As Int32, ByVal scheduleId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.RefreshInvoice
            ' Refreshing the invoice state is left to BLCompleteInspection, and the Boolean it
            ' returns is the reply.
            Return New BLCompleteInspection().RefreshInvoice(technicianId, scheduleId)
        End Function

        Public Function GenerateInvoice(technicianId As Int32, scheduleId As Int64, ByVal transactionId As Int64, ByVal idEntity As Int64, ByVal idEstablishment_InvoiceAddress As Int64, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Int64, paymentMethodReference As String, ByVal deviceUDID As String, isInvoicePrinting As Int32, ByVal isOnlineInvoice As Int32, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.GenerateInvoice
            ' Books the inspection's charge and generates its pending invoice through the configured invoicing.
            BookInspectionTransaction(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, messageKey)
            ' One document header object serves the generation, the lookup and the updates below.
            Dim header As New BLDocumentHeader
            ' The pending invoice generation takes a list of schedule ids as strings. Here the
            ' list holds only this schedule.
            header.GeneratePendingInvoiceList(New String() {CStr(scheduleId)})
            ' The header is read back to record how the invoice was issued.
            Dim invoice = header.GetDocumentHeaderByInspectionId(scheduleId)
            ' When no header exists, nothing is updated, yet errorCode still becomes "0".
            If invoice IsNot Nothing Then
                ' Any nonzero isOnlineInvoice marks the invoice as online.
                invoice.dbIsOnlineInvoice = isOnlineInvoice <> 0
                header.SaveOrUpdateDocumentHeader(invoice)
                ' The print count is raised only when the app asks for printing.
                If isInvoicePrinting <> 0 Then header.UpdateDocumentPrintCount(scheduleId)
            End If
            errorCode = "0"
            ' The reply carries only IsInvoiced, taken from RefreshInvoice after the steps above.
            Return New BLCompleteInspection With {.IsInvoiced = New BLCompleteInspection().RefreshInvoice(technicianId, scheduleId)}
        End Function

        Public Function GetTranslations(ByVal verticalId As Int64, ByVal languageId As Int64, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation) Implements CH.ServiceContract.IProInspectorJson.GetTranslations
            ' One page of translations for the vertical and language. RecordCount is ByRef.
            Return New BLTranslation().GetTranslations(verticalId, languageId, startIndex, PageSize, RecordCount)
        End Function

        Public Function GetTranslationsByType(ByVal clientId As Integer, ByVal verticalId As Int64, ByVal languageId As Int64, ByVal ui_Type As String, ByVal startIndex As Int32, ByVal PageSize As Int32, ByRef RecordCount As Int32) As List(Of PI.TranslationLayer.Translation) Implements CH.ServiceContract.IProInspectorJson.GetTranslationsByType
            ' Like GetTranslations, narrowed to one UI type and client.
            Return New BLTranslation().GetTranslationsByType(clientId, verticalId, languageId, ui_Type, startIndex, PageSize, RecordCount)
        End Function

        Public Function GetLookUpWindowInfo(ByVal lookupType As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal filterDescription As String, ByVal parentId As Int64, ByVal isCredit As Boolean, ByVal objectTypeId As Int64) As List(Of LookupWindow) Implements CH.ServiceContract.IProInspectorJson.GetLookUpWindowInfo
            ' objectTypeId narrows nothing: no object (establishment) records a type.
            Return LookUpWindow(lookupType, pageIndex, pageSize, recordCount, filterCondition, filterDescription, parentId, isCredit)
        End Function

        Public Function GetLanguages() As List(Of Language) Implements CH.ServiceContract.IProInspectorJson.GetLanguages
            ' The languages, from BLTranslation.
            Return New BLTranslation().GetLanguages()
        End Function

        Public Function GetVerticals() As List(Of PI.TranslationLayer.DataLayer.Tables.Vertical) Implements CH.ServiceContract.IProInspectorJson.GetVerticals
            ' The verticals, from BLTranslation.
            Return New BLTranslation().GetVerticals()
        End Function

        Public Function GetCurrentCulture(ByVal pClientID As Integer) As String Implements CH.ServiceContract.IProInspectorJson.GetCurrentCulture
            ' The client's culture setting, else the program's.
            Dim culture As String = (From ES In New BralaVex.BrareVio().PI_EnterpriseSettings Where ES.ClientID_DormeVelClientBasic = pClientID Select c = ES.Culture).FirstOrDefault()
            ' An empty or missing culture for the client, including a client with no settings row,
            ' falls back to the CultureSetting application setting.
            Return If(String.IsNullOrEmpty(culture), ConfigurationManager.AppSettings("CultureSetting"), culture)
        End Function

        Public Function GetEnterpriseInfo(ByVal pClientID As Int32) As Enterprise Implements CH.ServiceContract.IProInspectorJson.GetEnterpriseInfo
            ' A static data layer call returns the client's enterprise record.
            Return BralaVex.DLEnterprise.GetEnterpriseById(pClientID)
        End Function

        Public Function GetEnterpriseSettings(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal ComponentId As Integer) As EnterpriseSettings Implements CH.ServiceContract.IProInspectorJson.GetEnterpriseSettings
            ' The projection into EnterpriseSettings happens inside the query. A client without a
            ' settings row gives Nothing, and with several rows only the first comes back.
            Return (From ES In New BralaVex.BrareVio().PI_EnterpriseSettings Where ES.ClientID_DormeVelClientBasic = clientId
                    Select New EnterpriseSettings With {.ID = ES.ID, .ClientId = ES.ClientID_DormeVelClientBasic, .EnableGEOFencing = ES.EnableGEOFencing, .Radius = ES.Radius,
                                                        .HomeScreen = ES.HomeScreen, .Culture = ES.Culture, .TimeZone = ES.TimeZone, .IsBackToList = ES.IsBackToList,
                                                        .EnableOBJLVLChecklist = ES.EnableOBJLVLChecklist, .EnableObjectGroup = ES.EnableObjectGroup,
                                                        .PasswordPeriodicExpiry = ES.PasswordPeriodicexpiry}).FirstOrDefault()
        End Function

        Public Function GetDocumentInvoiceAddress(ByVal scheduleId As Int64) As BLEstablishment Implements CH.ServiceContract.IProInspectorJson.GetDocumentInvoiceAddress
            ' Selecting a Long? and taking FirstOrDefault yields Nothing both for an unknown
            ' schedule and for a schedule without an invoice address.
            Dim invoiceAddressId As Long? = (From AG In New BralaVex.BrareVio().DormeVelAgendamentors Where AG.AgendamentorId = scheduleId Select AG.ID_Establishment_InvoiceAddress).FirstOrDefault()
            ' Both cases answer Nothing.
            If Not invoiceAddressId.HasValue Then Return Nothing
            ' The address's client data, by the establishment id stored on the schedule.
            Return New BLAccountsDocument().GetClientInformationById(invoiceAddressId.Value)
        End Function

        Public Function GetInvoiceAddress(ByVal technicianId As Integer, ByVal scheduleId As Int64, ByRef errorCode As String) As BLInvoiceAddress Implements CH.ServiceContract.IProInspectorJson.GetInvoiceAddress
            ' The schedule's invoice address (an establishment of the invoiced entity).
            Using dc As New BralaVex.BrareVio
                ' An inner join on the invoice address, so a schedule without one, or an unknown
                ' schedule, yields no row. NIF falls back to the entity's when the establishment
                ' has none. AllowCredit is False when the entity leaves it unset.
                Dim address = (From AG In dc.DormeVelAgendamentors Join ES In dc.PI_Establishments On AG.ID_Establishment_InvoiceAddress Equals ES.ID
                               Where AG.AgendamentorId = scheduleId
                               Select New BLInvoiceAddress With {.Id = ES.ID, .Id_PI_Entity = ES.ID_PI_Entity, .Id_PI_Title = ES.ID_PI_Title, .Title = ES.PI_Title.Description,
                                                                 .NIF = If(ES.NIF, ES.PI_Entity.NIF), .NameofEstablishment = ES.NameofEstablishment, .County = ES.County,
                                                                 .CountryId_DormeVelMastCountry = ES.CountryId_DormeVelMastCountry, .PostalCode = ES.PostalCode, .Id_PI_PostalCode = ES.ID_PI_PostalCode,
                                                                 .Address = ES.Addresses, .DoorNo = ES.DoorNo, .Floor = ES.Floor, .Block = ES.Block, .Location = ES.Location,
                                                                 .Telephone = ES.Telephone, .Email = ES.EMail, .Observation = ES.Observation, .AllowCredit = ES.PI_Entity.AllowCredit.GetValueOrDefault(False),
                                                                 .ClientID = AG.DormeVelProjectBasic.ClientId, .ProductTypeId = AG.DormeVelProjectBasic.PIServiceTypeID}).FirstOrDefault()
                ' "-10009" when nothing was found, else "0". The address, or Nothing, goes back
                ' either way.
                errorCode = If(address Is Nothing, "-10009", "0")
                Return address
            End Using
        End Function

        Public Function SaveInvoiceAddress(ByVal technicianID As Int32, ByVal scheduleId As Int64, ByVal loInvoice As BLInvoiceAddress, ByRef errorCode As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.SaveInvoiceAddress
            ' Saved as the inspection's invoice data (Inspection's invoice update), then linked to the schedule.
            Dim schedule = New BralaVex.BrareVio().DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
            ' An unknown schedule answers 0 with errorCode "-10005", and nothing is saved.
            If schedule Is Nothing Then
                errorCode = "-10005"
                Return 0
            End If
            ' Only the ids and the invoice fields are filled. Client and product come from the
            ' schedule's project, and the technician is both creator and modifier.
            Dim data As New BLInspectionData With {
                .dbScheduleID = scheduleId, .dbClientID = schedule.DormeVelProjectBasic.ClientId, .dbProjectProductTypeID = schedule.DormeVelProjectBasic.PIServiceTypeID,
                .dbID_Establishment_InvoiceAddress = loInvoice.Id, .dbInvoiceEntityID = loInvoice.Id_PI_Entity, .dbInvoiceEntityNIF = loInvoice.NIF,
                .dbInvoiceEntityName = loInvoice.NameofEstablishment, .dbInvoiceEntityID_Title = loInvoice.Id_PI_Title, .dbInvoiceAddresses = loInvoice.Address,
                .dbInvoicePostalCode = loInvoice.PostalCode, .dbInvoiceID_PI_PostalCode = loInvoice.Id_PI_PostalCode, .dbInvoiceLoacation = loInvoice.Location,
                .dbInvoiceCountry = loInvoice.County, .dbInvoiceCountryId_DormeVelMastCountry = loInvoice.CountryId_DormeVelMastCountry, .dbInvoiceEmail = loInvoice.Email,
                .dbInvoiceTelephone = loInvoice.Telephone, .dbInvoiceDoorNo = loInvoice.DoorNo, .dbInvoiceFloor = loInvoice.Floor, .dbInvoiceBlock = loInvoice.Block,
                .dbInvoiceObservation = loInvoice.Observation, .dbCreatorUserId = technicianID, .dbModifierUserId = technicianID}
            Dim messageKey As String = String.Empty
            Dim fieldKey As String = String.Empty
            ' InvoiceInspection is the update type passed to the inherited SaveInspectionDetail,
            ' as against All in SaveInspectionDetails.
            SaveInspectionDetail(data, messageKey, fieldKey, QuickUpdationType.InvoiceInspection)
            ' Read after the save, so the schedule is linked to the id the data object holds then.
            ' When that is 0 or less the schedule is left as it was.
            If data.dbID_Establishment_InvoiceAddress > 0 Then
                Using dc As New BralaVex.BrareVio
                    ' A new data context loads the schedule again. First throws if the schedule is
                    ' gone by now.
                    dc.DormeVelAgendamentors.First(Function(a) a.AgendamentorId = scheduleId).ID_Establishment_InvoiceAddress = data.dbID_Establishment_InvoiceAddress
                    dc.SubmitChanges()
                End Using
            End If
            ' errorCode is "0" when the save left no message key, else the key itself. The reply
            ' is the invoice address id.
            errorCode = If(String.IsNullOrEmpty(messageKey), "0", messageKey)
            Return data.dbID_Establishment_InvoiceAddress
        End Function

        Public Overloads Function ScheduleReInspection(ByVal pScheduleId As Int64, ByVal CreatorUserId As Int64, ByVal TechnicoId As Int64, ByVal ScheduleDate As DateTime, ByVal starttime As DateTime, ByVal price As Decimal, ByVal vatPercent As Decimal, ByRef message As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.ScheduleReInspection
            ' The original schedule's request type is read here and carried onto the
            ' re-inspection. A schedule without one, or an unknown schedule, gives 0.
            Dim requestTypeId As Long? = (From AG In New BralaVex.BrareVio().DormeVelAgendamentors Where AG.AgendamentorId = pScheduleId Select AG.ID_PI_RequestType).FirstOrDefault()
            ' Overloads hides nothing: it calls the base ScheduleReInspection. Nothing is passed
            ' between starttime and price, and message is ByRef to the base call.
            Return MyBase.ScheduleReInspection(pScheduleId, CreatorUserId, TechnicoId, ScheduleDate, starttime, Nothing, price, vatPercent, requestTypeId.GetValueOrDefault(0), message)
        End Function

        Public Function GetInspectionPendingList(ByVal technicianId As Integer, pageIndex As Integer, pageSize As Integer, InspectionFromDate As DateTime, InspectionToDate As DateTime, searchString As String, result As String, ByRef recordCount As Integer) As List(Of BLInspectionPendingList) Implements CH.ServiceContract.IProInspectorJson.GetInspectionPendingList
            ' recordCount moves to fourth place in the business call's order, and two trailing 0
            ' values are added.
            Return New BLInspectionPendingList().GetInspectionPendingList(technicianId, pageIndex, pageSize, recordCount, InspectionFromDate, InspectionToDate, searchString, result, 0, 0)
        End Function

        Public Function GetMobileAccessLevelBasedOnUserId(ByVal UserID As Int64) As List(Of BL_WELMERIA_UI_AccessLevels) Implements CH.ServiceContract.IProInspectorJson.GetMobileAccessLevelBasedOnUserId
            ' The same business call PI_AccessLevel uses, here without the UI type filter.
            Return New BLLookupItems().GetMobileAccessLevelBasedOnUserId(UserID)
        End Function

        Public Function GetImageData(ByVal m_intChecklistExeDetailsId As Int64, Optional ByVal m_intImageId As Int64 = 0, Optional ByVal Type As String = Nothing) As List(Of BLCheckListExeImages) Implements CH.ServiceContract.IProInspectorJson.GetImageData
            ' Images of an answer, optionally one image (m_intImageId) or one type. Nothing as the
            ' type is passed through as is.
            Return New BLCheckListExeImages().GetImageData(m_intChecklistExeDetailsId, m_intImageId, Type)
        End Function

        Public Function GetObservationImageData(ByVal m_intChecklistExeDetailsId As Int64) As List(Of BLCheckListExeImages) Implements CH.ServiceContract.IProInspectorJson.GetObservationImageData
            ' The observation images of one answer.
            Return New BLCheckListExeImages().GetObservationImageData_Ipad(m_intChecklistExeDetailsId)
        End Function

        Public Function GetObservationImageDataByScheduleId(ByVal technicianId As Integer, ByVal scheduleId As Integer) As List(Of BLCheckListExeImages) Implements CH.ServiceContract.IProInspectorJson.GetObservationImageDataByScheduleId
            Dim images As New BLCheckListExeImages
            ' The observation images of every answer of the schedule, joined in the order of the
            ' answers. There is one business call per answer.
            Return BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(scheduleId).SelectMany(Function(a) images.GetObservationImageData_Ipad(a.dbID)).ToList()
        End Function

        Public Function UploadInspectionImages(ByVal pChecklistExecutionDetails As Int64, ByVal pImageName As String, ByVal pObservationText As String, imageBase64String As String, ByVal pLongitude As String, ByVal pLattitude As String, ByVal pImageReferenceNo As Integer?, Optional documentName As String = "", Optional pUploadDocTo As String = Nothing, Optional isResponseImage As Boolean = False) As String Implements CH.ServiceContract.IProInspectorJson.UploadInspectionImages
            ' The new image's id goes back as text: a failed insert gives the id
            ' SaveExecutionImage returned, with no file stored. No observation id or row number is
            ' set, and a non-empty documentName makes it a document (type "D").
            Return CStr(SaveExecutionImage(pChecklistExecutionDetails, pImageName, pObservationText, imageBase64String, pLongitude, pLattitude, Nothing, Nothing, pImageReferenceNo, documentName, pUploadDocTo, isResponseImage))
        End Function

        Public Function UploadObservationImages(ByVal pChecklistExecutionDetails As Int64, ByVal pImageName As String, ByVal pObservationText As String, imageBase64String As String, ByVal pLongitude As String, ByVal pLattitude As String, ByVal ObservationID As Int32, ByVal RowNo As Int64) As String Implements CH.ServiceContract.IProInspectorJson.UploadObservationImages
            ' An observation image carries the observation id and table row. With an empty
            ' document name it is stored as an image, never as a document.
            Return CStr(SaveExecutionImage(pChecklistExecutionDetails, pImageName, pObservationText, imageBase64String, pLongitude, pLattitude, ObservationID, RowNo, Nothing, String.Empty, Nothing, False))
        End Function

        Public Function UploadSignatureImage(ByVal AgendamentorId_DormeVelAgendamentor As Int64, ByVal signatureFor As String, imageBase64String As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.UploadSignatureImage
            ' The signature is saved with technician 0 and an empty name.
            Return SaveSignature(AgendamentorId_DormeVelAgendamentor, 0, signatureFor, String.Empty, imageBase64String)
        End Function

        Public Function UploadExecutionAttachments(lstDocuments As List(Of BLCheckListExeImages), ByRef errorCode As String) As List(Of BLCheckListExeImages) Implements CH.ServiceContract.IProInspectorJson.UploadExecutionAttachments
            ' The attachments are handed over whole. The returned list and errorCode come from
            ' BLCheckListExeImages.
            Return New BLCheckListExeImages().UploadExecutionAttachments(lstDocuments, errorCode)
        End Function

        Public Function SendSMS(ByVal ScheduleId As Int64, ByRef strMessage As String, ByRef strTelephoneNo As String, ByVal SMSMode As EmailDataSource.EmailMode) As Boolean Implements CH.ServiceContract.IProInspectorJson.SendSMS
            ' The text to the telephone number (the inspected object's when none is given); Preview only fills them in.
            If String.IsNullOrEmpty(strTelephoneNo) Then
                ' This data context is used for the single lookup below.
                Dim dc As New BralaVex.BrareVio
                ' The telephone of the establishment of the schedule's project object.
                ' strTelephoneNo is ByRef, so the app receives the looked-up number.
                strTelephoneNo = (From AG In dc.DormeVelAgendamentors Join ES In dc.PI_Establishments On AG.DormeVelProjectObject.EstablishmentID Equals ES.ID
                                  Where AG.AgendamentorId = ScheduleId Select ES.Telephone).FirstOrDefault()
            End If
            ' Preview sends nothing and answers whether a number is known.
            If SMSMode = EmailDataSource.EmailMode.Preview Then Return Not String.IsNullOrEmpty(strTelephoneNo)
            ' MAIL_FROM is passed as the first argument, the number second and three blank strings
            ' before the message.
            Return New EmailDataSource().SendSMSToDestination(ConfigurationManager.AppSettings("MAIL_FROM"), strTelephoneNo, String.Empty, String.Empty, String.Empty, strMessage)
        End Function

        Public Function GetNotificationCount(ByVal UserID As Int64, ByVal Deviceid As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.GetNotificationCount
            ' The notification count for the user on that device.
            Return New BLNotifications().GetNotificationCount(UserID, Deviceid)
        End Function

        Public Function GetNotificationList(ByVal UserID As Int64, ByVal Deviceid As String) As List(Of SendNotification) Implements CH.ServiceContract.IProInspectorJson.GetNotificationList
            ' The notifications of the user on that device.
            Return New BLNotifications().GetNotificationList(UserID, Deviceid)
        End Function

        Public Function GetAllNotificationList(ByVal UserID As Int64, ByVal NotificationID As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal Status As String, ByVal startIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32) As List(Of SendNotification) Implements CH.ServiceContract.IProInspectorJson.GetAllNotificationList
            ' One page of the user's notifications, filtered by id, period and status. recordCount
            ' is ByRef.
            Return New BLNotifications().GetAllNotificationList(UserID, NotificationID, dateFrom, dateTo, Status, startIndex, pageSize, recordCount)
        End Function

        Public Function UpdateNotificationStatus(ByVal UserID As Int64, ByVal ID_Notification As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateNotificationStatus
            ' Marks one notification of the user through BLNotifications.
            Return New BLNotifications().UpdateNotificationStatus(UserID, ID_Notification)
        End Function

        Public Function DeleteNotification(ByVal Id As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteNotification
            ' Removes one notification by its id.
            Return New BLNotifications().DeleteNotification(Id)
        End Function

        Public Function LogOutDevice(ByVal DeviceId As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.LogOutDevice
            ' The device is logged out by its id. The Int64 returned is Device.LogOutDevice's.
            Return New Device().LogOutDevice(DeviceId)
        End Function

        Public Function CancelInspection(ByVal userID As Int64, ByVal scheduleId As Int64, ByVal reason As String, clientId As Int32) As Boolean Implements CH.ServiceContract.IProInspectorJson.CancelInspection
            ' CInt narrows the schedule id, and a value beyond the Int32 range throws
            ' OverflowException. The reason and user are recorded on the cancellation.
            Return New BLStatusMaintenance().UpdateCancelledAgendamentors(CInt(scheduleId), reason, userID)
        End Function

        Public Function CancelInspectionV3(ByVal userID As Int64, ByVal scheduleId As Int64, ByVal reason As String, technicoID As Int32) As Boolean Implements CH.ServiceContract.IProInspectorJson.CancelInspectionV3
            ' The same business call as CancelInspection.
            Return New BLStatusMaintenance().UpdateCancelledAgendamentors(CInt(scheduleId), reason, userID)
        End Function

        Public Function UpdateInspectionDate(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal inspectionStartDate As DateTime, ByVal inspectionEndDate As DateTime) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateInspectionDate
            ' The start and end dates are saved for the schedule's execution by
            ' BLCheckListExecution.
            Return New BLCheckListExecution().UpdateInspectionDate(technicianId, scheduleId, inspectionStartDate, inspectionEndDate)
        End Function

        Public Function GetVatPercent(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal productId As Integer) As Decimal Implements CH.ServiceContract.IProInspectorJson.GetVatPercent
            ' The VAT percentage is decided by BLProjectObjects from technician, schedule and
            ' product.
            Return New BLProjectObjects().GetVatPercent(technicianId, scheduleId, productId)
        End Function

        Public Function SaveInspectionPrice(technicianId As Int32, ByVal scheduleId As Integer, ByVal inspectionPrice As Decimal, ByVal vatPercentage As Decimal, ByVal inspectionPriceWithVAT As Decimal) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveInspectionPrice
            ' The prices are saved as the app sent them. The price with VAT is not recomputed
            ' here.
            Return New BLAgendamentor().SaveInspectionPrice(technicianId, scheduleId, inspectionPrice, vatPercentage, inspectionPriceWithVAT)
        End Function

        Public Function ValidateVersion(ByVal appVersion As String, ByVal appType As String) As Boolean Implements CH.ServiceContract.IProInspectorJson.ValidateVersion
            ' The app's version is one of the published (active) versions of its type.
            Return New BralaVex.BrareVio().PI_VersionManagements.Any(Function(a) a.AppType = appType AndAlso a.VersionName = appVersion AndAlso a.Active)
        End Function

        Public Function GetNewVersion(ByVal appVersion As String, ByVal deviceType As String) As BLVersionManagement Implements CH.ServiceContract.IProInspectorJson.GetNewVersion
            ' The newest published version of the device's app type, when it is not the one the app runs.
            Using dc As New BralaVex.BrareVio
                ' Hidden and inactive versions are excluded. The highest VersionNumber wins, with
                ' the later publish date deciding ties.
                Dim newest = (From V In dc.PI_VersionManagements Where V.AppType = deviceType AndAlso V.Active AndAlso Not V.HideVersion
                              Order By V.VersionNumber Descending, V.VersionPublishedDate Descending).FirstOrDefault()
                ' Nothing when no version is published, or when the app already runs the newest.
                ' The comparison is by exact name, so any other name is offered the newest.
                If newest Is Nothing OrElse newest.VersionName = appVersion Then Return Nothing
                ' Four fields of the version row go back to the app.
                Return New BLVersionManagement With {.dbID = newest.ID, .dbAppType = newest.AppType, .dbVersionname = newest.VersionName, .dbVersionPublishedDate = newest.VersionPublishedDate}
            End Using
        End Function

        Public Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Int64, DynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Int64 = 0) As List(Of BLFormulaConfigDetails) Implements CH.ServiceContract.IProInspectorJson.GetFormulaConfigDetailsForHeaderId
            ' DynamicOnly becomes True when nonzero. formulaText is ByRef and comes back as the
            ' business layer sets it.
            Return New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(FormulaHeaderId, DynamicOnly <> 0, formulaText, executionDetailID)
        End Function

        Public Function GetPanelManagementData(technicianId As Integer, workshopId As Int64, isScheduleDate As Boolean, fromDate As DateTime, toDate As DateTime, productId As Integer) As BLPanelManagement Implements CH.ServiceContract.IProInspectorJson.GetPanelManagementData
            ' The dashboard figures are built by the shared PanelManagement helper.
            Return PanelManagement(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId)
        End Function

        Public Function GetChecklistManagementInfo(ByVal technicianId As Integer) As BLChecklistManagement Implements CH.ServiceContract.IProInspectorJson.GetChecklistManagementInfo
            ' The checklist management data of the technician.
            Return New BLChecklistManagement().GetChecklistManagementInfo(technicianId)
        End Function

        Public Function UpdateDocumentPrintCount(ID_Schedule As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateDocumentPrintCount
            ' Raises the invoice print count of the schedule.
            Return New BLDocumentHeader().UpdateDocumentPrintCount(ID_Schedule)
        End Function

        Public Function GetOfflineEntities() As List(Of LookupWindow) Implements CH.ServiceContract.IProInspectorJson.GetOfflineEntities
            ' The entities the app keeps for offline work (those marked for offline access).
            Return New ChecklistBasicBinding().GetOfflineEntities()
        End Function

        Public Function DeleteExecutionDetailsList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList) Implements CH.ServiceContract.IProInspectorJson.DeleteExecutionDetailsList
            ' Removes each answer (by its execution detail id, or its answer within the schedule's execution); the reply lists what was removed.
            Dim deleted As New List(Of ExecutionDetailsList)
            For Each item As ExecutionDetailsList In lstEXEDList
                ' The execution detail id wins when given. 0 or Nothing falls through to the
                ' lookup by schedule and answer.
                Dim detailId As Long = item.ExecutionDetailsId.GetValueOrDefault(0)
                ' The lookup runs only when the item carries a schedule id. Items with neither id
                ' are skipped and left out of the reply.
                If detailId = 0 AndAlso item.ScheduleId.HasValue Then
                    ' The schedule's execution id, through the static data layer call.
                    Dim executionId = BralaVex.DLCheckListExecution.GetAgendamentorExecution(item.ScheduleId.Value)
                    ' The schedule execution's detail whose configuration is the answer id. When
                    ' none exists, FirstOrDefault gives 0 and the item is skipped.
                    detailId = (From ED In New BralaVex.BrareVio().PI_ChecklistExecutionDetails Where ED.ID_PI_ChecklistExecution = executionId AndAlso ED.ID_PI_ChecklistConfiguration = item.AnswerId Select ED.ID).FirstOrDefault()
                End If
                ' Only successful deletes are reported, with the id that was deleted written onto
                ' the item. Example: an item with schedule 12 and answer 40 whose detail is 903
                ' comes back with ExecutionDetailsId 903.
                If detailId > 0 AndAlso BralaVex.DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(detailId) Then
                    item.ExecutionDetailsId = detailId
                    deleted.Add(item)
                End If
            Next
            Return deleted
        End Function

        Public Function DeleteExecutionDetails(ByVal pExecutionDetailsId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteExecutionDetails
            ' Deletes one answer by its id through the data layer.
            Return BralaVex.DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(pExecutionDetailsId)
        End Function

        Public Function GetInspectionStatus(ByVal scheduleId As Int64) As Int32 Implements CH.ServiceContract.IProInspectorJson.GetInspectionStatus
            ' The schedule's status as the integer BLAgendamentor returns.
            Return New BLAgendamentor().GetInspectionStatus(scheduleId)
        End Function

        Public Function GetInspectionClosedStatus(ByVal userId As Integer, ByVal scheduleId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.GetInspectionClosedStatus
            ' Whether the schedule is closed. Only the schedule id is passed on.
            Return New BLAgendamentor().GetInspectionClosedStatus(scheduleId)
        End Function

        Public Function GetConfiqurationParentSetWithExecutionSet(ByVal pParentID As Int64, ByVal pChecklistID As Int64, ByVal pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements CH.ServiceContract.IProInspectorJson.GetConfiqurationParentSetWithExecutionSet
            ' The business call takes the checklist id first and the parent id second, the reverse
            ' of this contract's order.
            Return New BLCheckListConfig().GetConfiqurationParentSetWithExecutionSet(pChecklistID, pParentID, pAgendaMendorId)
        End Function

        Public Function InspectionCompleteSettings(ByVal scheduleId As Integer) As List(Of BLInspectionCompleteSettings) Implements CH.ServiceContract.IProInspectorJson.InspectionCompleteSettings
            ' What the app offers when it completes the schedule's inspection, from its product's configuration and default values.
            Dim scheduleClient = New BLAgendamentor().GetClientIdByScheduleId(scheduleId)
            ' The product (service type) of the schedule's project.
            Dim product = New BLAgendamentor().GetProductIdByScheduleId(scheduleId)
            ' The configuration parameters for the client and product, with 0 for technician and
            ' checklist.
            Dim config = New BLConfigurationParameters().GetConfigurationParameters(scheduleClient, 0, product, 0)
            ' The client's default values, with user 0.
            Dim defaults = New BLProjectDefaultValues().GetDefaultValuesV3(scheduleClient, 0)
            ' Invoicing is offered only when the configuration enables both invoicing and payment
            ' registration. A missing configuration means no invoicing.
            Dim invoicing As Boolean = config IsNot Nothing AndAlso config.dbEnableInvoice.GetValueOrDefault(False) AndAlso config.dbPaymentsRegistration.GetValueOrDefault(False)
            ' Visible and Enabled always take the same value. A missing setting (Nothing) counts
            ' as False.
            Dim setting = Function(action As String, enabled As Boolean?) New BLInspectionCompleteSettings With {.ActionType = action, .Visible = enabled.GetValueOrDefault(False), .Enabled = enabled.GetValueOrDefault(False)}
            ' Always four entries in this order. Example: defaults with ticket printing on, no PDF
            ' mail, distributor mail on and invoicing off give True, False, True, False.
            Return New List(Of BLInspectionCompleteSettings) From {
                setting("TicketPrinting", If(defaults Is Nothing, Nothing, defaults.MobileTicketPrinting)),
                setting("PDFReportEmail", If(defaults Is Nothing, Nothing, defaults.SendPDFReportEmail)),
                setting("DistributorEmail", If(config Is Nothing, Nothing, config.dbSendEmailDistributor)),
                setting("Invoice", invoicing)}
        End Function

        Public Function PI_AccessLevel(ByVal clientId As Integer, ByVal technicianId As Integer, ByVal uiType As Integer) As List(Of BL_WELMERIA_UI_AccessLevels) Implements CH.ServiceContract.IProInspectorJson.PI_AccessLevel
            ' The technician's permissions on the screens of one UI type (the mobile ones for the app), within the client.
            Dim levels = New BLLookupItems().GetMobileAccessLevelBasedOnUserId(technicianId)
            ' A uiType of 0 or less returns every level of the technician, unfiltered.
            If uiType <= 0 Then Return levels
            ' UI_Type is compared as text: uiType 2 matches rows whose UI_Type is "2".
            Dim uiIds = (From UI In New BralaVex.BrareVio().WELMERIA_UIs Where UI.UI_Type = CStr(uiType) Select UI.ID).ToList()
            ' Keeps the technician's levels whose screen id belongs to that UI type.
            Return levels.Where(Function(a) uiIds.Contains(a.dbID_SHLOK_UI)).ToList()
        End Function

        Public Function GetAllModules(ByVal technicianId As Integer) As List(Of BLModules) Implements CH.ServiceContract.IProInspectorJson.GetAllModules
            ' The modules available to the technician.
            Return New BLModules().GetAllModules(technicianId)
        End Function

        Public Function IsEnabledModules(ByVal moduleCode As BaseBusiness.Modules) As Boolean Implements CH.ServiceContract.IProInspectorJson.IsEnabledModules
            ' Whether the module is enabled, without a client.
            Return New BLModules().IsEnabledModules(moduleCode)
        End Function

        Public Function IsEnabledModulesV3(ByVal clientId As Integer, ByVal moduleCode As BaseBusiness.Modules) As Boolean Implements CH.ServiceContract.IProInspectorJson.IsEnabledModulesV3
            ' Whether the module is enabled for the given client.
            Return New BLModules().IsEnabledModules(clientId, moduleCode)
        End Function

        Public Function GetExternalUserLoginIdByObjectId(ByVal objectId As Int64) As String Implements CH.ServiceContract.IProInspectorJson.GetExternalUserLoginIdByObjectId
            ' The portal login id linked to the object, as BLExternalUser returns it.
            Return New BLExternalUser().GetExternalUserLoginIdByObjectId(objectId)
        End Function

        Public Function GetUsers(ByVal EmployeeID As Integer) As List(Of BLEmployeeDetails) Implements CH.ServiceContract.IProInspectorJson.GetUsers
            ' The users of the employee's user group.
            Using dc As New BralaVex.BrareVio
                ' The employee's user group. An unknown employee or one without a group gives
                ' Nothing.
                Dim groupId As Long? = (From EB In dc.DormeVelEmployeeBasics Where EB.EmployeeId = EmployeeID Select EB.ID_PI_UserGroup).FirstOrDefault()
                ' With no group the condition is false for every row, so the list is empty. Only
                ' active users are listed, by name, each with the group's description.
                Return (From EB In dc.DormeVelEmployeeBasics Join UG In dc.PI_UserGroups On EB.ID_PI_UserGroup Equals CType(UG.ID, Long?)
                        Where groupId.HasValue AndAlso EB.ID_PI_UserGroup = groupId AndAlso EB.IsActive = True Order By EB.EmployeeName
                        Select New BLEmployeeDetails With {.dbEmployeeId = EB.EmployeeId, .dbEmployeeName = EB.EmployeeName, .dbUserGroup = UG.Description}).ToList()
            End Using
        End Function

        Public Function RemoveReInspection(ByVal userId As Integer, ByVal lstScheduleId As List(Of Integer)) As Boolean Implements CH.ServiceContract.IProInspectorJson.RemoveReInspection
            ' The listed schedules are handed to BLAgendamentor as one list.
            Return New BLAgendamentor().RemoveReInspection(userId, lstScheduleId)
        End Function

        Public Function GetChecklistByProductId(ByVal technicianId As Integer, ByVal productId As Integer) As List(Of BLServiceTypes) Implements CH.ServiceContract.IProInspectorJson.GetChecklistByProductId
            ' The checklists of the product, from a static business call on the product id.
            Return BLServiceTypes.GetServiceByPIServiceTypeId(productId)
        End Function

        Public Function GetAllCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64) As List(Of BLCED_CriticalCombination) Implements CH.ServiceContract.IProInspectorJson.GetAllCheckListExecutionDetailsCriticalCombination
            ' The critical combinations recorded for one answer of an execution.
            Return New BLCED_CriticalCombination().GetAllCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId)
        End Function

        Public Function SaveCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64, ByVal lstCriticalCombination As List(Of BLCED_CriticalCombination)) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveCheckListExecutionDetailsCriticalCombination
            ' The list replaces or adds the answer's combinations, as BLCED_CriticalCombination
            ' saves them.
            Return New BLCED_CriticalCombination().SaveCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId, lstCriticalCombination)
        End Function

        Public Function DeleteCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteCheckListExecutionDetailsCriticalCombination
            ' Removes the answer's critical combinations.
            Return New BLCED_CriticalCombination().DeleteCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId)
        End Function

        Public Function DeleteCheckListExecutionDetailsCriticalCombinationByRow(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64, ByVal passCutoffConfigurationId As Int64, ByVal correctiveActionsGroupId As Integer, ByVal CorrectiveActionId As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteCheckListExecutionDetailsCriticalCombinationByRow
            ' Removes one combination row, identified by its cutoff configuration, corrective
            ' action group and corrective action.
            Return New BLCED_CriticalCombination().DeleteCED_CriticalCombinationByRow(technicianId, checklistExecutionId, checklistExecutionDetId, passCutoffConfigurationId, correctiveActionsGroupId, CorrectiveActionId)
        End Function

        Public Function GetCriticalCombinationRecomandations(ByVal technicianId As Integer, ByVal executionId As Int64) As List(Of RiskFactorCustomTable) Implements CH.ServiceContract.IProInspectorJson.GetCriticalCombinationRecomandations
            ' The recommendations that follow from the execution's critical combinations.
            Return New BLCED_CriticalCombination().GetCriticalCombinationRecomandations(technicianId, executionId)
        End Function

        Public Function GetAgendamentorFilterList(ByVal p_projectid As Integer, ByVal p_projectobjectid As Integer, ByVal ReferenceNo As String, ByVal ChecklistId As Int64, ByVal Scheduledate As String, p_TechnicoID As Integer, Optional ByVal IsNeedScheduleDate As Boolean = False) As List(Of BLAgendamentor) Implements CH.ServiceContract.IProInspectorJson.GetAgendamentorFilterList
            ' The schedules of a project object matching the reference, checklist, technician and (when asked) schedule date.
            Using dc As New BralaVex.BrareVio
                ' The base query: undeleted schedules of the project and project object. The
                ' filters below are added only when their value is given.
                Dim schedules = From AG In dc.DormeVelAgendamentors Where AG.ProjectId = p_projectid AndAlso AG.ProjectObjectId = p_projectobjectid AndAlso Not AG.IsDeleted
                ' An empty reference number does not filter. Any other value must match exactly.
                If Not String.IsNullOrEmpty(ReferenceNo) Then schedules = schedules.Where(Function(a) a.ReferenceNumber = ReferenceNo)
                ' A checklist id of 0 or less does not filter.
                If ChecklistId > 0 Then schedules = schedules.Where(Function(a) a.DormeVelProjectService.ServiceId = ChecklistId)
                ' A technician id of 0 or less does not filter.
                If p_TechnicoID > 0 Then schedules = schedules.Where(Function(a) a.TechnicoId = p_TechnicoID)
                Dim day As Date
                ' Date.TryParse follows the current culture. An unparsable date drops the date
                ' filter instead of failing.
                If IsNeedScheduleDate AndAlso Date.TryParse(Scheduledate, day) Then
                    Dim nextDay = day.Date.AddDays(1)
                    ' A half-open day range, from the day's midnight up to, but not including, the
                    ' next midnight. Every time on that day matches.
                    schedules = schedules.Where(Function(a) a.ScheduleDate >= day.Date AndAlso a.ScheduleDate < nextDay)
                End If
                Dim agendamentor As New BLAgendamentor
                ' The ids are loaded first, then each schedule is loaded by its own
                ' GetAgendamentor call.
                Return schedules.Select(Function(a) a.AgendamentorId).ToList().Select(Function(id) agendamentor.GetAgendamentor(id)).ToList()
            End Using
        End Function

        Public Function GetAllRiskFactorScale() As List(Of BLRiskFactor) Implements CH.ServiceContract.IProInspectorJson.GetAllRiskFactorScale
            ' All risk factors, from a static business call.
            Return BLRiskFactor.GetAllRiskFactor()
        End Function

        Public Function UploadIpadDBFile(fileBase64String As String, fileName As String) As Int32 Implements CH.ServiceContract.IProInspectorJson.UploadIpadDBFile
            ' The app's database backup, kept in the iPad backup folder.
            Return New BLFile().UploadFile(Convert.FromBase64String(fileBase64String), fileName, BLFile.FileType.V3IpadDBBackup)
        End Function

        Public Function GetConfigurationParameters(ByVal clientId As Integer, ByVal technicianId As Integer, ByVal productId As Integer, ByVal checklistId As Integer) As BLConfigurationParameters Implements CH.ServiceContract.IProInspectorJson.GetConfigurationParameters
            ' The parameters for the client, technician, product and checklist.
            Return New BLConfigurationParameters().GetConfigurationParameters(clientId, technicianId, productId, checklistId)
        End Function

        Public Function GetConfigurationParameterList(ByVal clientId As Integer, ByVal technicianId As Integer) As List(Of BLConfigurationParameters) Implements CH.ServiceContract.IProInspectorJson.GetConfigurationParameterList
            ' Every configuration parameter set of the client and technician.
            Return New BLConfigurationParameters().GetConfigurationParameterList(clientId, technicianId)
        End Function

        Public Function GetProductDetails(ByVal technicianId As Integer, ByVal productId As Int64) As IxteVex.BLPIServiceTypes Implements CH.ServiceContract.IProInspectorJson.GetProductDetails
            ' The first entry of the product's list, or Nothing when there is none.
            Return IxteVex.BLPIServiceTypes.GetPIServiceType(productId).FirstOrDefault()
        End Function

        Public Function GetPIServcieType(PIServiceTypeId As Int64) As List(Of IxteVex.BLPIServiceTypes) Implements CH.ServiceContract.IProInspectorJson.GetPIServcieType
            ' The list for the given product id, unchanged.
            Return IxteVex.BLPIServiceTypes.GetPIServiceType(PIServiceTypeId)
        End Function

        Public Function GetAllChecklistExecutionSignatures(ByVal technicianId As Integer, ByVal checklistExecutionId As Int64, ByVal checklistExecutionDetId As Int64) As List(Of BLCED_Signatures) Implements CH.ServiceContract.IProInspectorJson.GetAllChecklistExecutionSignatures
            Using dc As New BralaVex.BrareVio
                ' The execution's signatures. An answer filter is added only for an id above 0.
                Dim signatures = From S In dc.PI_CED_Signatures Where S.ID_PI_ChecklistExecution = checklistExecutionId
                ' checklistExecutionDetId of 0 or less returns the signatures of the whole
                ' execution.
                If checklistExecutionDetId > 0 Then signatures = signatures.Where(Function(a) a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId)
                ' The projection runs in the query, so every column is read in one round trip.
                Return (From S In signatures Select New BLCED_Signatures With {.dbID = S.ID, .dbID_PI_ChecklistExecution = S.ID_PI_ChecklistExecution,
                            .dbID_PI_ChecklistExecutionDetails = S.ID_PI_ChecklistExecutionDetails, .dbName = S.Name, .dbSignFileName = S.SignFileName, .dbImageType = S.ImageType,
                            .dbCreatorUserId = S.CreatorUserId, .dbCreationDate = S.CreationDate, .dbModifierUserId = S.ModifierUserId, .dbModifiedDate = S.ModifiedDate}).ToList()
            End Using
        End Function

        Public Function SaveAllChecklistExecutionSignatures(ByVal technicianId As Integer, ByVal lstData As List(Of BLCED_Signatures)) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveAllChecklistExecutionSignatures
            ' The list is saved in one call, with the technician as the user.
            Return New BLCED_Signatures().SaveAllSignatures(technicianId, lstData)
        End Function

        Public Function GetExecutionRecommendation(ByVal executionID As Integer) As List(Of BLExecutionRecommendation) Implements CH.ServiceContract.IProInspectorJson.GetExecutionRecommendation
            ' The execution's recommendations, materialised into a list.
            Return New BLExecutionRecommendation().GetRecomendationData(executionID).ToList()
        End Function

        Public Function DeleteExecutionRecommendation(ByVal Id_ExecutionRecommendation As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteExecutionRecommendation
            ' Removes one recommendation by its id.
            Return New BLExecutionRecommendation().DeleteExecutionRecommendation(Id_ExecutionRecommendation)
        End Function

        Public Function GetProjectDocument(ByVal technicianId As Integer, ByVal projectDocumentID As Int64) As List(Of BLProjectDocuments) Implements CH.ServiceContract.IProInspectorJson.GetProjectDocument
            ' The project document by its id, as a list.
            Return BLProjectDocuments.GetProjectDocument(projectDocumentID)
        End Function

        Public Function GetAllProjectDocumentsByScheduleID(ByVal technicianId As Integer, ByVal ScheduleId As Integer) As List(Of BLProjectDocuments) Implements CH.ServiceContract.IProInspectorJson.GetAllProjectDocumentsByScheduleID
            ' The project documents of the schedule.
            Return New BLProjectDocuments().GetAllProjectDocumentsByScheduleID(ScheduleId)
        End Function

        Public Function GetPagingPassCutoffConfiguration(ByVal technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration) Implements CH.ServiceContract.IProInspectorJson.GetPagingPassCutoffConfiguration
            ' One page of pass cutoff configurations. recordCount is ByRef, and filterCondition is
            ' passed through.
            Return BLPassCutoffConfiguration.GetPagingPassCutoffConfiguration(technicianId, pageIndex, pageSize, recordCount, filterCondition)
        End Function

        Public Function GetAllPagingPassCutoffConfigurationDetails(ByVal technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfigurationDetails) Implements CH.ServiceContract.IProInspectorJson.GetAllPagingPassCutoffConfigurationDetails
            ' One page of pass cutoff configuration details, with the same paging and filter.
            Return New BLPassCutoffConfiguration().GetAllPagingPassCutoffConfigurationDetails(technicianId, pageIndex, pageSize, recordCount, filterCondition)
        End Function

        Public Function InsertPIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.InsertPIEntity
            ' Inserts the entity. The returned id, messageKey and fieldKey come from BLEntity.
            Return New BLEntity().InsertPIEntity(pEntityDetails, messageKey, fieldKey)
        End Function

        Public Function UpdatePIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Int64 Implements CH.ServiceContract.IProInspectorJson.UpdatePIEntity
            ' Updates the entity, with the same reply shape as InsertPIEntity.
            Return New BLEntity().UpdatePIEntity(pEntityDetails, messageKey, fieldKey)
        End Function

        Public Function GetPIEntity(ByVal pEntityId As Int64) As BLEntity Implements CH.ServiceContract.IProInspectorJson.GetPIEntity
            ' The first entity with that id, or Nothing.
            Return New BLEntity().GetPIEntity(pEntityId).FirstOrDefault()
        End Function

        Public Function GetChecklistIdFromChecklistManagement(ByVal productId As Int32, ByVal BrandId As Int64, ByVal ModelId As Int64, ByVal inspectorId As Int64, ByVal scheduledate As String) As Int32 Implements CH.ServiceContract.IProInspectorJson.GetChecklistIdFromChecklistManagement
            ' The checklist id chosen for the product, brand, model, inspector and schedule date
            ' (as text).
            Return New BLChecklistManagement().GetChecklistIdFromChecklistManagement(productId, BrandId, ModelId, inspectorId, scheduledate)
        End Function

        Public Function GetAllResultDescriptionbyUserId(ByVal userId As Integer) As List(Of BLPIResultDescription) Implements CH.ServiceContract.IProInspectorJson.GetAllResultDescriptionbyUserId
            Dim total As Integer
            ' Every result description in one page (start 0, size Integer.MaxValue). The total
            ' count is discarded.
            Return New BLPIResultDescription().GetResultsDescription(0, Integer.MaxValue, total, 0, String.Empty)
        End Function

        Public Function GetInspectionBlockedInforamtion(ByVal inspectorId As Integer, ByVal scheduleId As Integer, projectId As Integer) As InspectionBlockedInforamtion Implements CH.ServiceContract.IProInspectorJson.GetInspectionBlockedInforamtion
            ' The blocking data of the inspection, for inspector, schedule and project.
            Return New BLCheckListExecution().GetInspectionBlockedInforamtion(inspectorId, scheduleId, projectId)
        End Function

        Public Function IsActiveUser(ByVal userId As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJson.IsActiveUser
            ' Whether the user is active, per BLEmployeeBasics.
            Return New BLEmployeeBasics().IsActiveUser(userId)
        End Function

        Public Function GetInspectionInfoByScheduleId(ByVal scheduleId As Integer) As InspectionInfo Implements CH.ServiceContract.IProInspectorJson.GetInspectionInfoByScheduleId
            Using dc As New BralaVex.BrareVio
                ' Loaded through this data context with its related rows.
                Dim AG = dc.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
                ' An unknown schedule gives Nothing.
                If AG Is Nothing Then Return Nothing
                ' The object is the project object's establishment. With none set, the id is 0.
                Dim objectId As Long = AG.DormeVelProjectObject.EstablishmentID.GetValueOrDefault(0)
                ' The establishment's entity. For id 0 no row matches, so entity is Nothing.
                Dim entity = (From ES In dc.PI_Establishments Where ES.ID = objectId Select ES.PI_Entity).FirstOrDefault()
                ' The checklist is reached through the project service. ?. gives Nothing when
                ' either link is missing.
                Dim checklist = AG.DormeVelProjectService?.DormeVelMastserviceType
                ' Missing parts give 0 for ids and Nothing for names, so the reply is built even
                ' for a partly linked schedule.
                Return New InspectionInfo With {.ScheduleId = AG.AgendamentorId, .InspectionCode = AG.Code, .InspectionStatusId = AG.StatusID_PI_StatusInformation.GetValueOrDefault(0),
                                                .EntityId = If(entity Is Nothing, 0, entity.ID), .EntityName = entity?.Name,
                                                .ObjectId = objectId, .ObjectName = AG.DormeVelProjectObject.ObjectName,
                                                .ProductId = AG.DormeVelProjectBasic.PIServiceTypeID.GetValueOrDefault(0), .Product = checklist?.PI_TblMasterServiceType?.Description,
                                                .CheckListId = If(checklist Is Nothing, 0, checklist.ServiceTypeId), .Checklist = checklist?.ServiceType}
            End Using
        End Function

        Public Function UpdateHoldCloneInspection(ByVal userId As Integer, ByVal agendamentorIds As String, ByVal onHold As Integer) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateHoldCloneInspection
            ' Puts the listed schedules (comma separated) on hold, or takes them off it.
            Dim ids = agendamentorIds.Split(","c).Select(Function(a) a.Trim()).Where(Function(a) a <> String.Empty).Select(Function(a) CInt(a)).ToList()
            Using dc As New BralaVex.BrareVio
                ' Ids that match no schedule are ignored. A non-numeric entry in the list has
                ' already thrown during parsing, before any change.
                For Each schedule In dc.DormeVelAgendamentors.Where(Function(a) ids.Contains(a.AgendamentorId))
                    ' Any nonzero onHold puts the schedule on hold, and 0 takes it off.
                    schedule.IsHoldInspection = onHold <> 0
                    schedule.ModifiedUserId = userId
                    schedule.ModifiedDate = BaseBusiness.GetCurrentDateTime()
                Next
                ' One SubmitChanges saves every changed schedule together.
                dc.SubmitChanges()
            End Using
            ' The reply is True even when no id matched a schedule.
            Return True
        End Function

        Public Function ValidateLogin(username As String, password As String, Optional deviceTypeId As Int32 = 2) As PI.Entity.UserDetails Implements CH.ServiceContract.IProInspectorJson.ValidateLogin
            ' The same login as ValidateLoginToken, without a token.
            Return LoginUser(username, password, deviceTypeId, False)
        End Function

        Public Function RegisterMPIN(uid As Int32, pin As String, deviceId As String, licenseKey As String) As PI.Entity.SSORegisterMPINResponse Implements CH.ServiceContract.IProInspectorJson.RegisterMPIN
            ' The PIN is kept by the single sign-on (SSO) server of the licence; nothing here reaches one.
            Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_SSONotAvailable", "The single sign-on service is not available"), "RegisterMPIN")
        End Function

        Public Function GetMPINUserDetails(uid As Int32, pin As String, deviceId As String, ip As String, licenseKey As String) As PI.Entity.SSOGetMPINDetailsResponse Implements CH.ServiceContract.IProInspectorJson.GetMPINUserDetails
            ' The PIN is checked by the single sign-on (SSO) server of the licence; nothing here reaches one.
            Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_SSONotAvailable", "The single sign-on service is not available"), "GetMPINUserDetails")
        End Function

        Public Function ValidateLoginToken(username As String, password As String, Optional deviceTypeId As Int32 = 2, Optional licenseKey As String = "") As PI.Entity.UserDetails Implements CH.ServiceContract.IProInspectorJson.ValidateLoginToken
            ' The same login as ValidateLogin, with the session token added.
            Return LoginUser(username, password, deviceTypeId, True)
        End Function

        Public Function IsForceChangedPassword(userId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.IsForceChangedPassword
            ' An unknown user, or one with the flag unset, answers False.
            Return (From EB In New BralaVex.BrareVio().DormeVelEmployeeBasics Where EB.EmployeeId = userId Select EB.IsForceChangePassword).FirstOrDefault().GetValueOrDefault(False)
        End Function

        Public Function IsForceChangePasswordContact(contactId As Int64) As Boolean Implements CH.ServiceContract.IProInspectorJson.IsForceChangePasswordContact
            ' A contact's portal login must change its password while it still has the one generated for it (never changed since).
            Using dc As New BralaVex.BrareVio
                ' The contact's ParentID is joined to an establishment id, and only establishments
                ' with a portal user count.
                Dim login = (From C In dc.PI_Contacts Join ES In dc.PI_Establishments On C.ParentID Equals ES.ID
                             Where C.ID = contactId AndAlso ES.PI_ExternalUser IsNot Nothing Select ES.PI_ExternalUser).FirstOrDefault()
                ' An unknown contact, or one without a portal login, answers False.
                Return login IsNot Nothing AndAlso Not login.ModifiedDate.HasValue
            End Using
        End Function

        Public Function GeneratePassword(userId As Int32, clientId As Int32, VerticalId As Int64, newPassword As String, ByVal languageId As Int32, adminLogin As Boolean, Optional userName As String = "", Optional emailId As String = "") As String Implements CH.ServiceContract.IProInspectorJson.GeneratePassword
            ' The shared helper SetUserPassword returns the password it set.
            Return SetUserPassword(userId, clientId, VerticalId, newPassword, languageId, adminLogin, userName, emailId)
        End Function

#Region "Shared by the operations"

        ''' <summary>Saves each answer the app sends and returns the list with the execution and detail ids filled in.</summary>
        Private Shared Function SaveExecutionItems(ByVal userID As Integer, ByVal items As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
            ' One business object saves every item.
            Dim execution As New BLCheckListExecution
            ' Items are saved in list order, each with its own SaveExecution call. No transaction
            ' is opened here, so items saved before a failure stay saved.
            For Each item As ExecutionDetailsList In items
                Dim executionId As Long
                Dim errorCode As Long
                ' Nullable fields of the item default to 0 or False. The risk factor, corrective
                ' action and formula header are 0 or empty, and TagReferenceCount is 0. The value
                ' SaveExecution returns is stored as the answer's execution detail id.
                item.ExecutionDetailsId = execution.SaveExecution(item.ScheduleId.GetValueOrDefault(0), userID, item.AnswerId, item.Scale.GetValueOrDefault(0), item.Observations, 0, String.Empty, 0,
                                                                  errorCode, String.Empty, item.dbLongitude, item.dbLatitude, 0, executionId, RepeatQuestionId:=item.RepeatQuestionId,
                                                                  RepeatOrder:=item.RepeatOrder.GetValueOrDefault(0), isDisagree:=item.IsDisagree.GetValueOrDefault(False),
                                                                  NumericStepper:=item.NumericStepper.GetValueOrDefault(False), alternateText:=item.AlternateText,
                                                                  ID_InternalTable:=item.ID_InternalTable.GetValueOrDefault(0), FreeText:=item.FreeText, RepeatLevelId:=item.RepeatLevelId,
                                                                  RepeatLevelOrder:=item.RepeatLevelOrder.GetValueOrDefault(0), formulaResultData:=item.FormulaResultData)
                ' The execution id filled ByRef is sent only when above 0, else Nothing.
                item.ExecutionId = If(executionId > 0, executionId, CType(Nothing, Long?))
            Next
            ' The same list object is returned, changed in place.
            Return items
        End Function

        ''' <summary>
        ''' A schedule's inspection so far: questions answered, negative answers on critical and other questions (with the
        ''' answers, when asked for), the schedule's price, the execution's observation, system result and inspection date.
        ''' </summary>
        Private Shared Sub InspectionSummary(ByVal scheduleId As Integer, ByRef questionCount As Integer, ByRef criticalNegativeCount As Integer, ByRef nonCriticalNegativeCount As Integer,
                                             ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As DateTime,
                                             ByRef critical As List(Of QuestionAnswers), ByRef nonCritical As List(Of QuestionAnswers))
            Using dc As New BralaVex.BrareVio
                ' The price is read before the execution check, so it is set even when the
                ' schedule has no execution. A missing price, or an unknown schedule, gives 0.
                price = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId Select p = AG.Price).FirstOrDefault().GetValueOrDefault(0)
                Dim execution = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId).FirstOrDefault()
                ' Without an execution the other ByRef values keep what the caller passed in.
                If execution Is Nothing Then Return
                observation = execution.Observations
                ' The system result is sent as text, or Nothing when unset.
                systemResult = If(execution.SystemResult.HasValue, CStr(execution.SystemResult.Value), Nothing)
                ' The date falls back from InspectionDate to EndDate, then StartDate, then
                ' DateTime.MinValue.
                inspectionDate = If(execution.InspectionDate, If(execution.EndDate, If(execution.StartDate, DateTime.MinValue)))
                ' Each answer row joins its option (AN) and, through AN.ParentId, its question
                ' (QU). An answer is negative when the option's type is False, and critical when
                ' the question or the option is marked critical. The answer text is the free text
                ' when present, else the option's description.
                Dim answers = (From CED In dc.PI_ChecklistExecutionDetails
                               Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                               Join QU In dc.PI_ChecklistConfigurations On AN.ParentId Equals QU.ID
                               Where CED.ID_PI_ChecklistExecution = execution.ID
                               Select QuestionId = QU.ID, Question = QU.Description, Answer = If(CED.FreeTexts, AN.Description),
                                      IsNegative = (AN.PI_TblMastType.Type = False), IsCritical = (QU.Is_Critical = True OrElse AN.Is_Critical = True)).ToList()
                ' Counted per distinct question, so a question answered in several repeats counts
                ' once. Example: question 7 answered twice and question 9 once give 2.
                questionCount = answers.Select(Function(a) a.QuestionId).Distinct().Count()
                Dim negative = answers.Where(Function(a) a.IsNegative).ToList()
                ' Distinct questions with a critical negative answer. A question with critical and
                ' non-critical negative rows counts in both figures.
                criticalNegativeCount = negative.Where(Function(a) a.IsCritical).Select(Function(a) a.QuestionId).Distinct().Count()
                nonCriticalNegativeCount = negative.Where(Function(a) Not a.IsCritical).Select(Function(a) a.QuestionId).Distinct().Count()
                ' Grouped by question text and answer text, with Count the number of rows. Two
                ' repeats answering "Missing" to the same question give one entry with Count 2.
                critical = negative.Where(Function(a) a.IsCritical).GroupBy(Function(a) New With {Key a.Question, Key a.Answer}).
                                    Select(Function(g) New QuestionAnswers With {.Question = g.Key.Question, .Answer = g.Key.Answer, .Count = g.Count()}).ToList()
                nonCritical = negative.Where(Function(a) Not a.IsCritical).GroupBy(Function(a) New With {Key a.Question, Key a.Answer}).
                                       Select(Function(g) New QuestionAnswers With {.Question = g.Key.Question, .Answer = g.Key.Answer, .Count = g.Count()}).ToList()
            End Using
        End Sub

        ''' <summary>The mandatory questions of the schedule's checklist that its execution has not answered.</summary>
        Private Shared Function UnansweredMandatoryQuestions(ByVal scheduleId As Integer) As List(Of LookupData)
            Using dc As New BralaVex.BrareVio
                ' The checklist is the project service's ServiceId. An unknown schedule gives 0.
                Dim checklistId As Integer? = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId Select AG.DormeVelProjectService.ServiceId).FirstOrDefault()
                ' Answered questions are the parents of the options chosen in the schedule's
                ' execution details.
                Dim answered = (From CED In dc.PI_ChecklistExecutionDetails Where CED.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = scheduleId
                                Select CED.PI_ChecklistConfiguration.ParentId).ToList()
                ' Mandatory questions of the checklist whose id is not among those parents.
                ' Example: mandatory 5, 6 and 8 with answers under 5 and 8 leave question 6.
                Return New BLCheckListExecution().GetMandatoryQuestions(checklistId.GetValueOrDefault(0)).Where(Function(q) Not answered.Contains(q.ID)).ToList()
            End Using
        End Function

        ''' <summary>
        ''' Records the inspector's result of a schedule's inspection (result: BLCheckListExecution.InspectionResult), the
        ''' observation, the inspection date (the execution's end when none is given) and a new price when above 0.
        ''' message is "0", or "-10005" when the schedule has no execution.
        ''' </summary>
        Private Shared Function CommitResult(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal result As Integer, ByVal observation As String, ByVal newPrice As Decimal,
                                             ByVal inspectionDate As DateTime?, ByRef message As String) As Boolean
            Using dc As New BralaVex.BrareVio
                ' The schedule's execution. Only the first is used if several exist.
                Dim execution = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId).FirstOrDefault()
                If execution Is Nothing Then
                    message = "-10005"
                    Return False
                End If
                ' Approved gives 'A' and Pending gives 'P'. Every other value, including one
                ' outside BLCheckListExecution.InspectionResult, gives 'F'.
                execution.Result = If(result = BLCheckListExecution.InspectionResult.Approved, "A"c, If(result = BLCheckListExecution.InspectionResult.Pending, "P"c, "F"c))
                execution.Observations = observation
                ' A given date other than DateTime.MinValue is kept. Otherwise the execution's end
                ' date is used, or the current time when it has none.
                execution.InspectionDate = If(inspectionDate.HasValue AndAlso inspectionDate.Value <> DateTime.MinValue, inspectionDate, If(execution.EndDate, BaseBusiness.GetCurrentDateTime()))
                execution.ModifierUserId = technicianId
                execution.ModifiedDate = BaseBusiness.GetCurrentDateTime()
                ' A price of 0 or less leaves the schedule's price unchanged.
                If newPrice > 0 Then execution.DormeVelAgendamentor.Price = newPrice
                ' One SubmitChanges saves the execution and, when changed, the schedule's price.
                dc.SubmitChanges()
            End Using
            message = "0"
            Return True
        End Function

        ''' <summary>
        ''' What completing a schedule's inspection needs: its charge (transaction), the recipients of the report mail (the
        ''' object's e-mail and the schedule's CC list), the invoice document number, and its distributor (the schedule's,
        ''' else the project object's): whether the schedule asks for one, whether one is set, its e-mail and when it was mailed.
        ''' </summary>
        Private Shared Function CompleteInspectionParameters(ByVal technicianId As Integer, ByVal scheduleId As Long, ByVal templateCode As String, ByRef mailTo As String, ByRef mailCC As String,
                                                             ByRef documentId As String, ByRef errorCode As String, ByRef isValidDistributor As Boolean, ByRef isDistributorPresent As Boolean,
                                                             ByRef distributorEmail As String, ByRef distributorEmailedDate As String) As BLTransaction
            Using dc As New BralaVex.BrareVio
                ' One query reads the e-mail of the object's establishment, the
                ' DistributorRequired flag and the execution. The distributor is the schedule's
                ' own, else the project object's (If coalesces the Nothing).
                Dim schedule = (From AG In dc.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                                Select EMail = (From ES In dc.PI_Establishments Where CType(ES.ID, Long?) = AG.DormeVelProjectObject.EstablishmentID Select ES.EMail).FirstOrDefault(), AG.DistributorRequired, Distributor = If(AG.ID_PI_Entity_Distributor, AG.DormeVelProjectObject.ID_PI_Entity_Distributor),
                                       Execution = (From CE In dc.PI_ChecklistExecutions Where CE.AgendamentorId_DormeVelAgendamentor = AG.AgendamentorId).FirstOrDefault()).FirstOrDefault()
                ' An unknown schedule answers Nothing with "-10005". mailTo and the other ByRef
                ' values are left as they came in.
                If schedule Is Nothing Then
                    errorCode = "-10005"
                    Return Nothing
                End If
                mailTo = schedule.EMail
                ' The schedule's CC list is written into mailCC by the static BLAgendamentor call.
                ' CInt narrows the id.
                BLAgendamentor.GetMailToCC(mailCC, CInt(scheduleId))
                ' The invoice number of the schedule's document header.
                documentId = New BLDocumentHeader().GetInvoiceNumber(scheduleId)
                isValidDistributor = schedule.DistributorRequired.GetValueOrDefault(False)
                isDistributorPresent = schedule.Distributor.HasValue
                ' The distributor's e-mail is looked up only when a distributor is set. Otherwise
                ' distributorEmail keeps its incoming value, and the name the lookup returns is
                ' not used.
                If schedule.Distributor.HasValue Then
                    Dim distributorName As String = String.Empty
                    distributorEmail = New BLDistributorNotification().DistributorEmailId(schedule.Distributor.Value, distributorName)
                End If
                If schedule.Execution IsNot Nothing Then
                    ' Formatted with the DateFormat application setting, or empty when the
                    ' distributor visit is not recorded.
                    distributorEmailedDate = If(schedule.Execution.DistributorvisitedDateTime.HasValue, schedule.Execution.DistributorvisitedDateTime.Value.ToString(ConfigurationManager.AppSettings("DateFormat")), String.Empty)
                End If
            End Using
            errorCode = "0"
            ' The transaction is read after the data context is closed. Its argument order is
            ' schedule, then employee.
            Return New BLTransaction().GetTransactionByEmployee(scheduleId, technicianId)
        End Function

        ''' <summary>
        ''' Books (or updates) the charge of a schedule's inspection on the technician's current account, when a transaction code
        ''' is given, and keeps the invoice address chosen for the schedule, with its pending invoice header.
        ''' </summary>
        Private Shared Sub BookInspectionTransaction(ByVal technicianId As Integer, ByVal scheduleId As Long, ByVal transactionId As Long, ByVal idEntity As Long, ByVal idInvoiceAddress As Long,
                                                     ByVal transactionCode As String, ByVal transactionDesc As String, ByVal price As Decimal, ByVal idPaymentMethod As Long,
                                                     ByVal paymentMethodReference As String, ByVal deviceUDID As String, ByRef messageKey As String)
            ' The invoice address part runs only for an address id above 0.
            If idInvoiceAddress > 0 Then
                Using dc As New BralaVex.BrareVio
                    ' An unknown schedule skips the address and header step silently.
                    Dim schedule = dc.DormeVelAgendamentors.FirstOrDefault(Function(a) a.AgendamentorId = scheduleId)
                    If schedule IsNot Nothing Then
                        ' The address is saved on the schedule before the header, so the header
                        ' step sees the schedule already linked.
                        schedule.ID_Establishment_InvoiceAddress = idInvoiceAddress
                        dc.SubmitChanges()
                        ' Its pending invoice header (posting status F, issued by GeneratePendingInvoiceList), made once.
                        If New BLDocumentHeader().GetDocumentHeaderByInspectionId(scheduleId) Is Nothing Then
                            ' A header is created only when the schedule has none. Repeated calls,
                            ' for example publishing twice, leave the first header in place.
                            ' Transaction code "IC" marks it as a credit invoice.
                            Call New BLAccountsDocument().SaveDocumentHeader(New BLDocumentHeader With {.dbAgendamentorId_DormeVelAgendamentor = scheduleId, .dbInspectionCode = schedule.Code,
                                .dbPostingStatus = BLAccountsDocument.enmGenerateInvoiceStatus.F.ToString(), .dbIsCreditInvoice = transactionCode = "IC", .dbCreatedUserId = technicianId}, idInvoiceAddress, False, Nothing, Nothing)
                        End If
                    End If
                End Using
            End If
            ' Without a transaction code no charge is booked. The address step above has already
            ' run.
            If String.IsNullOrEmpty(transactionCode) Then Return
            ' The app's transactionId becomes the id. Entity and payment method become Nothing
            ' when 0 or less. messageKey is ByRef and returns the save's message.
            Call New BLTransaction().SaveOrUpdateTransacrions(New BLTransaction With {
                .dbID = transactionId, .dbCode = transactionCode, .dbDescription = transactionDesc, .dbTransactionValue = price, .dbAgendamentorId_DormeVelAgendamentor = scheduleId,
                .dbID_PI_Entity = If(idEntity > 0, idEntity, CType(Nothing, Long?)), .dbEmployeeId_ch_tblemployeebasics = technicianId,
                .dbID_PI_PaymentMethod = If(idPaymentMethod > 0, idPaymentMethod, CType(Nothing, Long?)), .dbPaymentMethodReference = paymentMethodReference,
                .DeviceUDID = deviceUDID, .dbCreatedUserId = technicianId, .dbModifiedUserId = technicianId}, messageKey)
        End Sub

        ''' <summary>
        ''' The lookup window's rows of a lookup type: entities (optionally those allowed credit) and objects (of the
        ''' entity parentId), the others from the lookup lists. filterCondition
        ''' matches code or NIF, filterDescription the name.
        ''' </summary>
        Private Shared Function LookUpWindow(ByVal lookupType As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String,
                                             ByVal filterDescription As String, ByVal parentId As Long, ByVal isCredit As Boolean) As List(Of LookupWindow)
            ' Either a database query or an in-memory list seen as IQueryable. The filters and
            ' paging below apply to both.
            Dim rows As IQueryable(Of LookupWindow)
            Dim dc As New BralaVex.BrareVio
            Select Case lookupType
                Case BLLookupItems.LookupTypes.Entity
                    ' Undeleted entities. Only those allowed credit are listed when isCredit is
                    ' set.
                    rows = From EN In dc.PI_Entities Where Not EN.IsDeleted AndAlso (Not isCredit OrElse EN.AllowCredit = True)
                           Select New LookupWindow With {.ID = EN.ID, .Code = EN.Code, .Description = EN.Name, .NIF = EN.NIF, .Address = EN.Address, .PostalCode = EN.PostalCode,
                                                         .Location = EN.Location, .AllowCredit = EN.AllowCredit}
                Case BLLookupItems.LookupTypes.Objects
                    ' Undeleted establishments. parentId of 0 or less lists them for every entity.
                    ' The CUIId is shown as the code.
                    rows = From ES In dc.PI_Establishments Where Not ES.IsDeleted AndAlso (parentId <= 0 OrElse ES.ID_PI_Entity = parentId)
                           Select New LookupWindow With {.ID = ES.ID, .Code = ES.CUIId, .Description = ES.NameofEstablishment, .NIF = ES.NIF, .Address = ES.Addresses,
                                                         .PostalCode = ES.PostalCode, .Location = ES.Location, .ParentID = ES.ID_PI_Entity, .AllowCredit = ES.PI_Entity.AllowCredit}
                Case Else
                    ' Other lookup types come from the lookup lists in memory. AsQueryable makes
                    ' the filters below run in memory for them, and in the database for entities
                    ' and objects.
                    rows = New BLLookupItems().GetLookUpDataItems(lookupType, parentId).
                           Select(Function(a) New LookupWindow With {.ID = a.Value, .Code = CStr(a.Value), .Description = a.Description, .ParentID = a.IDParent}).AsQueryable()
            End Select
            ' A missing code or NIF is treated as an empty string. In memory Contains is
            ' case-sensitive; in the database the column's collation decides.
            If Not String.IsNullOrEmpty(filterCondition) Then rows = rows.Where(Function(a) If(a.Code, String.Empty).Contains(filterCondition) OrElse If(a.NIF, String.Empty).Contains(filterCondition))
            If Not String.IsNullOrEmpty(filterDescription) Then rows = rows.Where(Function(a) If(a.Description, String.Empty).Contains(filterDescription))
            ' The count is taken after filtering and before paging.
            recordCount = rows.Count()
            ' pageIndex is zero-based: page 2 of size 20 skips 40 rows. The rows are sorted by
            ' description.
            Return rows.OrderBy(Function(a) a.Description).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End Function

        ''' <summary>Stores a picture or document of an answer (an execution detail) and its file; returns its id.</summary>
        Private Shared Function SaveExecutionImage(ByVal executionDetailsId As Long, ByVal imageName As String, ByVal observationText As String, ByVal base64 As String, ByVal longitude As String,
                                                   ByVal lattitude As String, ByVal observationId As Integer?, ByVal rowNumber As Long?, ByVal imageReferenceNo As Integer?,
                                                   ByVal documentName As String, ByVal uploadDocumentTo As String, ByVal isResponseImage As Boolean) As Long
            ' A non-empty document name makes it a document (type "D"), else an image (empty
            ' type).
            Dim image As New BLCheckListExeImages With {
                .dbID = 0, .dbID_PI_ChecklistExecutionDetails = executionDetailsId, .dbImageName = imageName, .dbObservationText = observationText, .dbLongitude = longitude,
                .dbLattitude = lattitude, .dbObserId_PI_TblMastObservation = observationId, .dbRowNumber = rowNumber, .dbImageReferenceNo = imageReferenceNo,
                .dbType = If(String.IsNullOrEmpty(documentName), "", "D"), .dbDocumentName = documentName, .dbUploadDocumentTo = uploadDocumentTo, .dbIsResponseImage = isResponseImage}
            ' The row is inserted first because the stored file's name needs its id.
            Dim imageId As Long = image.InsertChecklistImages(image)
            ' When the insert gives no id, no file is written and that id is returned.
            If imageId > 0 Then
                ' Stored as "id_name", for example "57_photo.jpg", in the documents or images
                ' folder by type. Invalid Base64 throws here, after the row exists.
                Call New BLFile().UploadFile(Convert.FromBase64String(base64), imageId & "_" & imageName,
                                             If(image.dbType = "D", BLFile.FileType.ExecutionDocuments, BLFile.FileType.ExecutionImages))
            End If
            ' The caller receives the row id, which the upload operations return as text.
            Return imageId
        End Function

        ''' <summary>Stores a signature (signatureFor: TEC, CUS, DIS...) of the schedule's execution and its picture.</summary>
        Private Shared Function SaveSignature(ByVal scheduleId As Long, ByVal technicianId As Integer, ByVal signatureFor As String, ByVal name As String, ByVal base64 As String) As Boolean
            ' The schedule's execution id. 0 means the schedule has no execution.
            Dim executionId As Long = BralaVex.DLCheckListExecution.GetAgendamentorExecution(scheduleId)
            ' Without an execution nothing is saved and the reply is False.
            If executionId = 0 Then Return False
            ' Only the execution, type and name are set here. The file name is not.
            Dim signature As New BLCED_Signatures With {.dbID_PI_ChecklistExecution = executionId, .dbImageType = signatureFor, .dbName = name}
            ' The single signature is saved through the list method. The technician is the user
            ' passed in, which is 0 from UploadSignatureImage.
            Call New BLCED_Signatures().SaveAllSignatures(technicianId, New List(Of BLCED_Signatures) From {signature})
            ' The file name is read from the signature object after SaveAllSignatures, so the
            ' upload uses whatever name that call set on it. The reply is True when the upload
            ' returns above 0.
            Return New BLFile().UploadFile(Convert.FromBase64String(base64), signature.dbSignFileName, BLFile.FileType.Signature) > 0
        End Function

        ''' <summary>
        ''' The dashboard figures of a period: inspections (by schedule date, or by execution date) and the charges booked for
        ''' them, all and the technician's, in total, per working day and today; for a product and a delegation (workshop) when
        ''' given.
        ''' </summary>
        Private Shared Function PanelManagement(ByVal technicianId As Integer, ByVal workshopId As Long, ByVal isScheduleDate As Boolean, ByVal fromDate As DateTime, ByVal toDate As DateTime,
                                                ByVal productId As Integer) As BLPanelManagement
            Dim panel As New BLPanelManagement
            ' toDay is the midnight after toDate and serves as an exclusive bound, so every time
            ' on toDate counts. currentDay is today's date by BaseBusiness's clock.
            Dim fromDay = fromDate.Date, toDay = toDate.Date.AddDays(1), currentDay = BaseBusiness.GetCurrentDateTime().Date
            ' Counts the days Monday to Friday in [fromDay, toDay). Example: from a Monday to the
            ' Sunday six days later gives 7 days and 5 working days. A toDate before fromDate
            ' gives a negative count, which Enumerable.Range rejects with
            ' ArgumentOutOfRangeException.
            Dim workingDays As Integer = Enumerable.Range(0, CInt((toDay - fromDay).TotalDays)).Count(Function(d) fromDay.AddDays(d).DayOfWeek <> DayOfWeek.Saturday AndAlso fromDay.AddDays(d).DayOfWeek <> DayOfWeek.Sunday)
            Using dc As New BralaVex.BrareVio
                ' An inner join with executions, so only schedules with an execution are counted,
                ' even by schedule date. Value sums the schedule's transactions with AccountSign
                ' -1. The cast to Decimal? makes a schedule without such transactions give Nothing
                ' instead of failing. The period filter runs in memory after ToList.
                Dim inspections = (From AG In dc.DormeVelAgendamentors
                                   Join CE In dc.PI_ChecklistExecutions On CType(AG.AgendamentorId, Integer?) Equals CE.AgendamentorId_DormeVelAgendamentor
                                   Where Not AG.IsDeleted AndAlso (productId <= 0 OrElse AG.DormeVelProjectBasic.PIServiceTypeID = productId) AndAlso
                                         (workshopId <= 0 OrElse AG.DormeVelProjectBasic.ClientAddressId_DormeVelClientAddress = workshopId)
                                   Select AG.AgendamentorId, AG.TechnicoId, Day = If(isScheduleDate, AG.ScheduleDate, If(CE.InspectionDate, CE.StartDate)),
                                          Value = (From TR In dc.PI_Transactions Where TR.AgendamentorId_DormeVelAgendamentor = AG.AgendamentorId AndAlso TR.AccountSign = -1 Select CType(TR.TransactionValue, Decimal?)).Sum()).ToList().
                                  Where(Function(a) a.Day.HasValue AndAlso a.Day.Value >= fromDay AndAlso a.Day.Value < toDay).ToList()
                ' The technician's share of the same rows.
                Dim mine = inspections.Where(Function(a) a.TechnicoId = technicianId).ToList()
                ' Totals cover all technicians. The _Inspector figures cover the technician alone.
                panel.TotalInspection = inspections.Count
                panel.TotalInspection_Inspector = mine.Count
                ' Today's figures use the same day value, compared by date with currentDay.
                panel.ToDayTotalInspection = inspections.Where(Function(a) a.Day.Value.Date = currentDay).Count()
                panel.ToDayTotalInspection_Inspector = mine.Where(Function(a) a.Day.Value.Date = currentDay).Count()
                ' Sales count inspections with at least one charge row, not money. ShopValue holds
                ' the money.
                panel.TotalSales = inspections.Where(Function(a) a.Value.HasValue).Count()
                panel.TotalSales_Inspector = mine.Where(Function(a) a.Value.HasValue).Count()
                panel.ToDaySalesTotal = inspections.Where(Function(a) a.Value.HasValue AndAlso a.Day.Value.Date = currentDay).Count()
                panel.ToDaySalesTotal_Inspector = mine.Where(Function(a) a.Value.HasValue AndAlso a.Day.Value.Date = currentDay).Count()
                ' The charge totals. Inspections without a charge add 0.
                panel.ShopValue = inspections.Sum(Function(a) a.Value.GetValueOrDefault(0))
                panel.ShopValue_Inspector = mine.Sum(Function(a) a.Value.GetValueOrDefault(0))
                panel.ToDayShopValue = inspections.Where(Function(a) a.Day.Value.Date = currentDay).Sum(Function(a) a.Value.GetValueOrDefault(0))
                panel.ToDayShopValue_Inspector = mine.Where(Function(a) a.Day.Value.Date = currentDay).Sum(Function(a) a.Value.GetValueOrDefault(0))
                ' CShort throws OverflowException above 32767 working days.
                panel.WorkingDays = CShort(workingDays)
                ' The averages are left unset when there is no working day in the period.
                If workingDays > 0 Then
                    ' Rounded to two decimals: 23 inspections over 5 working days give 4.6.
                    panel.AverageInspection = Math.Round(CDec(panel.TotalInspection) / workingDays, 2)
                    panel.AverageInspection_Inspector = Math.Round(CDec(panel.TotalInspection_Inspector) / workingDays, 2)
                    panel.AverageSales = Math.Round(CDec(panel.TotalSales) / workingDays, 2)
                    panel.AverageSales_Inspector = Math.Round(CDec(panel.TotalSales_Inspector) / workingDays, 2)
                End If
            End Using
            Return panel
        End Function

        ''' <summary>
        ''' A user's password login from the app (BLEmployeeBasics.GetValidEmployeeDetail). A refused login answers IsValid
        ''' False with ErrorCode "-10001"; withToken gives the session token later calls carry.
        ''' </summary>
        Private Shared Function LoginUser(ByVal username As String, ByVal password As String, ByVal deviceTypeId As Integer, ByVal withToken As Boolean) As PI.Entity.UserDetails
            ' The same check GetValidEmployeeDetail uses, without registering a device.
            Dim users = New BLEmployeeBasics().GetValidEmployeeDetail(username, password)
            ' A refused login still echoes the user name and device type.
            If users.Count = 0 Then Return New PI.Entity.UserDetails With {.UserName = username, .DeviceTypeId = deviceTypeId, .IsValid = False, .ErrorCode = "-10001"}
            ' The first matching user only.
            Dim user = UserDetailsOf(users(0), deviceTypeId)
            ' The token is computed only when asked for, from the same user record.
            If withToken Then user.Token = LoginToken(users(0))
            Return user
        End Function

        ''' <summary>The login answer for an employee: who, the installation's client (the setup's), language and access level, and whether the password must be changed.</summary>
        Private Shared Function UserDetailsOf(ByVal employee As BLEmployeeBasics, ByVal deviceTypeId As Integer) As PI.Entity.UserDetails
            Using dc As New BralaVex.BrareVio
                ' The employee row is read again for the fields the app needs.
                Dim row = (From EB In dc.DormeVelEmployeeBasics Where EB.EmployeeId = employee.dbEmployeeId
                           Select EB.EmployeeId, EB.UserName, EB.EmployeeName, EB.EmailId, EB.AccessLevelId, EB.Id_Language, EB.IsForceChangePassword).FirstOrDefault()
                ' An employee that vanished between the two reads answers as a refused login.
                If row Is Nothing Then Return New PI.Entity.UserDetails With {.IsValid = False, .ErrorCode = "-10001"}
                ' ClientId is the first setup row's client, the same for every user of the
                ' installation, or 0 without one. The language and access level default to 0 when
                ' unset.
                Return New PI.Entity.UserDetails With {
                    .UserId = row.EmployeeId, .UserName = row.UserName, .EmployeeName = row.EmployeeName, .Email = row.EmailId,
                    .ClientId = (From S In dc.DormeVelMastSetups Select S.ClientID_DormeVelClientBasic).FirstOrDefault().GetValueOrDefault(0), .LanguageId = CInt(row.Id_Language.GetValueOrDefault(0)), .AccessLevelId = row.AccessLevelId.GetValueOrDefault(0),
                    .DeviceTypeId = deviceTypeId, .IsForceChangePassword = row.IsForceChangePassword.GetValueOrDefault(False), .IsValid = True, .ErrorCode = "0"}
            End Using
        End Function

        ''' <summary>The session token of a login: a digest of the user and the password stored at the time, so it ends when the password changes.</summary>
        Private Shared Function LoginToken(ByVal employee As BLEmployeeBasics) As String
            Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
                ' SHA-256 over the UTF-8 bytes of "id:username:password", using the stored
                ' password value in dbPassword. The 32-byte digest is Base64 encoded into a
                ' 44-character token. The same three values always give the same token, and a
                ' change to any of them gives another.
                Return Convert.ToBase64String(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(employee.dbEmployeeId & ":" & employee.dbUserName & ":" & employee.dbPassword)))
            End Using
        End Function

        ''' <summary>
        ''' Sets a user's password: the one given, or a generated one when none is. Set by an administrator (adminLogin) the user
        ''' must change it at the next login; a generated or administrator's password is mailed to the user. Returns the password.
        ''' </summary>
        Private Shared Function SetUserPassword(ByVal userId As Integer, ByVal clientId As Integer, ByVal verticalId As Long, ByVal password As String, ByVal languageId As Integer,
                                            ByVal adminLogin As Boolean, ByVal userName As String, ByVal emailId As String) As String
            Using dc As New BralaVex.BrareVio
                ' By id, or by user name only when userId is 0 or less.
                Dim employee = dc.DormeVelEmployeeBasics.FirstOrDefault(Function(a) a.EmployeeId = userId OrElse (userId <= 0 AndAlso a.UserName = userName))
                ' An unknown user throws with the msg_UserNotFound text, naming GeneratePassword.
                If employee Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_UserNotFound", "User not found"), "GeneratePassword")
                ' An empty or missing password means one is generated.
                Dim generated As Boolean = String.IsNullOrEmpty(password)
                ' A generated password has length 8.
                If generated Then password = WELMERIA.Utilities.GenericUtilities.GeneratePassword(8)
                ' Encrypt.cryptData is given the employee id as text and the user name with the
                ' password. The plaintext is not stored.
                employee.Password = Encrypt.cryptData(password, employee.EmployeeId.ToString(), employee.UserName)
                ' Set to adminLogin, so a password the user sets clears the force-change flag, and
                ' one an administrator sets raises it.
                employee.IsForceChangePassword = adminLogin
                employee.ModifiedDate = BaseBusiness.GetCurrentDateTime()
                ' A history row keeps the encrypted password with the same timestamp as the
                ' employee's change.
                dc.PI_PasswordHistories.InsertOnSubmit(New BralaVex.PI_PasswordHistory With {.EmployeeId_DormeVelEmployeeBasics = employee.EmployeeId, .UserName = employee.UserName,
                                                                                              .Password = employee.Password, .CreationDate = employee.ModifiedDate})
                ' One SubmitChanges saves the employee and the history row together, before any
                ' mail is sent.
                dc.SubmitChanges()
                If generated OrElse adminLogin Then
                    ' Mailed to emailId when given, else to the stored address. It is mailed only
                    ' for generated or administrator-set passwords.
                    Call New EmailBusiness().SendUserPassword(password, employee.EmployeeName, employee.UserName, If(String.IsNullOrEmpty(emailId), employee.EmailId, emailId), clientId, languageId)
                End If
            End Using
            ' The plaintext password is returned to the caller, which GeneratePassword passes to
            ' the app.
            Return password
        End Function

#End Region

    End Class

End Namespace
