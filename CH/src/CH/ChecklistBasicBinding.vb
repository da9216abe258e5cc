Imports IxteVex
Imports BralaVex

Namespace CH
    ''' <summary>
    ''' The inspection app's SOAP service (CH.ServiceContract.IChecklistBasicBinding): each operation hands its work
    ''' to the business layer. It inherits Inspection, as the code reaches InspectionPRIVATE's Protected members
    ''' through it. The operations that need more than one call are in ChecklistBasicBinding.CompositeOperations.vb.
    ''' </summary>
    Partial Public Class ChecklistBasicBinding
        Inherits Inspection
        Implements CH.ServiceContract.IChecklistBasicBinding

        Public Sub DoWork() Implements CH.ServiceContract.IChecklistBasicBinding.DoWork
            ' The WCF template's placeholder operation: there is nothing to do.
        End Sub

        ''' <summary>
        ''' The username, password and enterprise id go straight to the business layer, with no
        ''' checks in this method. A new BLEmployeeBasics is built for this call alone. The same
        ''' holds for every operation here that uses New: nothing from one request is kept on this
        ''' class for the next.
        ''' </summary>
        Public Function GetValidEmployeeDetail(ByVal uName As String, ByVal password As String, ByVal enterpriseId As Integer) As List(Of BLEmployeeBasics) Implements CH.ServiceContract.IChecklistBasicBinding.GetValidEmployeeDetail
            Return New BLEmployeeBasics().GetValidEmployeeDetail(uName, password, enterpriseId)
        End Function

        ''' <summary>
        ''' formulaText is ByRef, so any text the business call writes into it returns to the client
        ''' along with the list. When the client leaves out executionDetailID, the default of 0 is
        ''' what gets forwarded.
        ''' </summary>
        Public Function GetFormulaConfigDetailsForHeaderId(ByVal FormulaHeaderId As Long, ByVal DynamicOnly As Boolean, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails) Implements CH.ServiceContract.IChecklistBasicBinding.GetFormulaConfigDetailsForHeaderId
            Return New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(FormulaHeaderId, DynamicOnly, formulaText, executionDetailID)
        End Function

        ''' <summary>
        ''' Two results come back besides the returned config. formulaResultValue is passed by
        ''' reference. checklistExecutionId is a nullable Long that may arrive as Nothing. Both go
        ''' to the business call as they are, so whatever it assigns to them reaches the caller.
        ''' </summary>
        Public Function GetDynamicAnswer(ByVal formulaParameters As List(Of IxteVex.BLFormulaParameters), ByVal formulaParameterValues As List(Of IxteVex.FormulaParameterValues), ByVal Save As Boolean, ByVal userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig Implements CH.ServiceContract.IChecklistBasicBinding.GetDynamicAnswer
            Return New BLFormulaResults().GetDynamicAnswer(formulaParameters, formulaParameterValues, Save, userId, formulaResultValue, checklistExecutionId)
        End Function

        ''' <summary>
        ''' This is a static call on CHLiteProjects, so no instance is created. The technician id is
        ''' the only filter.
        ''' </summary>
        Public Function GetProjectNameForPI(ByVal technicoid As Long) As List(Of CHLiteProjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectNameForPI
            Return CHLiteProjects.GetProjectNameLITEForPI(technicoid)
        End Function

        ''' <summary>
        ''' It uses the same static type as GetProjectNameForPI, but also narrows by project id,
        ''' which is passed after the technician id.
        ''' </summary>
        Public Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(ByVal TechnicoId As Long, ByVal pProjectId As Integer) As List(Of CHLiteProjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetClientProjWithOnlyProjectObjectAndcheckListForPI
            Return CHLiteProjects.GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId, pProjectId)
        End Function

        ''' <summary>
        ''' The checklist id, current id and pAgendaMendorId are forwarded in the order the contract
        ''' receives them.
        ''' </summary>
        Public Function GetConfiqurationInitialSetWithExecutionSet(ByVal PChecklistId As Long, ByVal pCurrentId As Long, ByVal pAgendaMendorId As Integer) As List(Of IxteVex.BLCheckListConfig) Implements CH.ServiceContract.IChecklistBasicBinding.GetConfiqurationInitialSetWithExecutionSet
            Return New BLCheckListConfig().GetConfiqurationInitialSetWithExecutionSet(PChecklistId, pCurrentId, pAgendaMendorId)
        End Function

        Public Function GetConfiqurationParentSetWithExecutionSet(ByVal pParentID As Long, ByVal pChecklistID As Long, ByVal pAgendaMendorId As Integer) As List(Of IxteVex.BLCheckListConfig) Implements CH.ServiceContract.IChecklistBasicBinding.GetConfiqurationParentSetWithExecutionSet
            ' The order is swapped here. The contract takes the parent id first, but the business
            ' call receives the checklist id first and the parent id second. Both are Long, so a
            ' change to either signature that drops this swap would still compile and would
            ' quietly cross the two ids.
            Return New BLCheckListConfig().GetConfiqurationParentSetWithExecutionSet(pChecklistID, pParentID, pAgendaMendorId)
        End Function

        Public Function GetExecutionData(ByVal p_intCheckListConfiqId As Long, ByVal m_intCheckListID As Long, ByVal p_intExecutionId As Long, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer, ByVal p_intAgendamentorId As Integer) As List(Of IxteVex.BLCheckListExecution) Implements CH.ServiceContract.IChecklistBasicBinding.GetExecutionData
            ' VB resolves member names without regard to case, so GetExecutiondata is simply the
            ' business method. The six ids are forwarded in the same order they arrive.
            Return New BLCheckListExecution().GetExecutiondata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionId, p_intProjectID, p_intProjectServiceID, p_intAgendamentorId)
        End Function

        Public Function GeAdHocSchedules(ByVal ReferenceNo As String, p_TechnicoID As Integer) As List(Of IxteVex.BLAgendamentor) Implements CH.ServiceContract.IChecklistBasicBinding.GeAdHocSchedules
            ' The contract and the business method share the spelling GeAdHocSchedules. The
            ' reference text and technician id are handed on unchanged.
            Return New BLAgendamentor().GeAdHocSchedules(ReferenceNo, p_TechnicoID)
        End Function

        Public Function GetExecutionDetailsdata(ByVal p_intCheckListConfiqId As Long, ByVal m_intCheckListID As Long, ByVal p_intExecutionDetailsId As Long, ByVal p_intExecutionId As Long, ByVal p_intAgendamentorId As Integer, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer) As List(Of IxteVex.BLCheckListExecutionDetails) Implements CH.ServiceContract.IChecklistBasicBinding.GetExecutionDetailsdata
            ' This is a static call. The seven ids keep the order the contract gives them, which
            ' differs from GetExecutionData: here the agendamentor id comes before the project
            ' ids.
            Return BLProcessInspection.GetExecutionDetailsdata(p_intCheckListConfiqId, m_intCheckListID, p_intExecutionDetailsId, p_intExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
        End Function

        Public Function GetCheckListConfigurationQuestionForIPad(ByVal pCheckListId As Long, ByVal pAgendaMendorId As Integer) As List(Of IxteVex.BLSimpleExecution) Implements CH.ServiceContract.IChecklistBasicBinding.GetCheckListConfigurationQuestionForIPad
            ' A fresh BLSimpleExecution loads the question set for the checklist and schedule
            ' pair.
            Return New BLSimpleExecution().GetCheckListConfigurationQuestionForIPad(pCheckListId, pAgendaMendorId)
        End Function

        Public Function GetQuestions(ByVal pChecklistId As Long) As List(Of ChecklistQuestions) Implements CH.ServiceContract.IChecklistBasicBinding.GetQuestions
            ' Questions and answers both go through ExecuteInspection, and each call uses its own
            ' instance. GetAnswers is keyed by schedule and question, GetQuestions by checklist
            ' only.
            Return New ExecuteInspection().GetQuestions(pChecklistId)
        End Function

        Public Function GetAnswers(ByVal pScheduleId As Long, ByVal pQuestionId As Long) As List(Of ChecklistAnswers) Implements CH.ServiceContract.IChecklistBasicBinding.GetAnswers
            Return New ExecuteInspection().GetAnswers(pScheduleId, pQuestionId)
        End Function

        Public Function GetAgendamentorChecklistExecution(ByVal ProjectObjectID As Integer, ByVal p_Checklistid As Integer) As List(Of BLCheckListExecution) Implements CH.ServiceContract.IChecklistBasicBinding.GetAgendamentorChecklistExecution
            ' CType converts the business result to List(Of BLCheckListExecution). If that call
            ' returns an object of another runtime type, the conversion throws
            ' InvalidCastException here, before anything reaches the client.
            Return CType(New BLCheckListExecution().GetAgendamentorChecklistExecution(ProjectObjectID, p_Checklistid), List(Of BLCheckListExecution))
        End Function

        Public Function UpdateChecklistExecutionEndDate(ByVal p_intAgendamentorId As Integer) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UpdateChecklistExecutionEndDate
            Return New BLCheckListExecution().UpdateChecklistExecutionEndDate(p_intAgendamentorId)
        End Function

        Public Function SaveExecution(ByVal AgendamentorID_DormeVelAgendamentor As Integer, ByVal UserID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long) As Long Implements CH.ServiceContract.IChecklistBasicBinding.SaveExecution
            ' This is the same business SaveExecution that SaveExecutionWithCoordinates uses. On
            ' this route all three trailing string arguments are String.Empty, so no coordinate
            ' text is supplied. ErrorCode is ByRef and carries back whatever the business layer
            ' writes.
            Return New BLCheckListExecution().SaveExecution(AgendamentorID_DormeVelAgendamentor, UserID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader, ErrorCode, String.Empty, String.Empty, String.Empty)
        End Function

        Public Function SaveExecutionWithCoordinates(ByVal AgendamentorID_DormeVelAgendamentor As Integer, ByVal UserID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, ByVal Longitude As String, ByVal Lattitude As String, ByRef checklistExecutionId As Long) As Long Implements CH.ServiceContract.IChecklistBasicBinding.SaveExecutionWithCoordinates
            ' Longitude and Lattitude fill the two string positions that SaveExecution leaves
            ' empty. The first string position stays String.Empty on both routes. A further 0 is
            ' added, and the caller's ByRef checklistExecutionId is passed last.
            Return New BLCheckListExecution().SaveExecution(AgendamentorID_DormeVelAgendamentor, UserID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader, ErrorCode, String.Empty, Longitude, Lattitude, 0, checklistExecutionId)
        End Function

        Public Function LITE_DeleteExecutionDetailsIPad(ByVal pProjectServiceID As Long, ByVal pProjectID As Long, ByVal pChecklistId As Long, ByVal pUserId As Long, ByVal pAgendamentorID As Long, ByVal pPI_ChecklistConfiguration As Long, ByVal pProjectObjectID As Long, ByVal pParentId As Long) As Long Implements CH.ServiceContract.IChecklistBasicBinding.LITE_DeleteExecutionDetailsIPad
            ' All eight ids are Long here and go in order to LiteCheckListExecution. The business
            ' method's name adds IPad, but the arguments are the same.
            Return New LiteCheckListExecution().DeleteExecutionDetailsIPad(pProjectServiceID, pProjectID, pChecklistId, pUserId, pAgendamentorID, pPI_ChecklistConfiguration, pProjectObjectID, pParentId)
        End Function

        Public Function DeleteExecutionDetails(ByVal pExecutionDetailsId As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteExecutionDetails
            ' This goes straight to the static data-access method, without a business object, and
            ' returns its Boolean unchanged.
            Return DLCheckListExecutionDetails.DeleteCheckListExecutionDetails(pExecutionDetailsId)
        End Function

        Public Function GetImageData(ByVal m_intChecklistExeDetailsId As Long, Optional ByVal m_intImageId As Long = 0) As List(Of BLCheckListExeImages) Implements CH.ServiceContract.IChecklistBasicBinding.GetImageData
            ' When the client omits the image id, its default of 0 is forwarded as is.
            Return New BLCheckListExeImages().GetImageData(m_intChecklistExeDetailsId, m_intImageId)
        End Function

        Public Function GenerateDocumentFileForTemplateCheckListExecution(ByVal p_ReportGenerationID As Long, ByVal MainReport As Boolean, ByVal p_strReportType As String, ByVal isDetailReport As Boolean, ByVal pVersion As String, ByVal pGeneratePDF As Boolean, ByVal pFormatType As Integer, ByVal pVersionDetails As String) As String Implements CH.ServiceContract.IChecklistBasicBinding.GenerateDocumentFileForTemplateCheckListExecution
            ' All eight report arguments pass unchanged to the static report generator. The
            ' returned string is whatever that generator produces.
            Return CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID, MainReport, p_strReportType, isDetailReport, pVersion, pGeneratePDF, pFormatType, pVersionDetails)
        End Function

        Public Function GetPositiveNegativeCount(ByVal pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.GetPositiveNegativeCount
            ' The positive, negative and general counts come back through ByRef parameters. The
            ' Integer return value is the static call's own result, separate from those counts.
            Return BLCheckListExecution.GetPositiveNegativeCount(pAgendamentorId, pPositiveCount, pNegativeCount, pGeneral)
        End Function

        Public Function InsertTblReportGeneration(ByVal pAgendamentorId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pFileName As String, ByRef ErrorCode As Integer) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.InsertTblReportGeneration
            ' A literal 0 is added as the fourth argument, between the template id and the file
            ' name. ErrorCode is ByRef, so the business layer's code reaches the client.
            Return New BLGerarRelatorio().InsertTblReportGeneration(pAgendamentorId, pTechniqId, pRelatorioTemplateId, 0, pFileName, ErrorCode)
        End Function

        Public Function GetRiskFactorForRelavantScale(ByVal Scaleid As Integer) As List(Of BLCheckListExecutionDetails) Implements CH.ServiceContract.IChecklistBasicBinding.GetRiskFactorForRelavantScale
            ' This static call takes only the scale id.
            Return BLProcessInspection.GetRiskFactorForRelavantScale(Scaleid)
        End Function

        Public Function GetCheckListExecutionObservationData(ByVal p_ID_CheckListExecutionDetails As Long, ByVal p_intObservationID As Long) As List(Of BLCheckListExeObservation) Implements CH.ServiceContract.IChecklistBasicBinding.GetCheckListExecutionObservationData
            ' A fresh BLCheckListExeObservation reads rows by the execution-details id and
            ' observation id, in that order.
            Return New BLCheckListExeObservation().GetCheckListExecutionObservationData(p_ID_CheckListExecutionDetails, p_intObservationID)
        End Function

        Public Function GetObservationColumnsForExecution(ByVal m_intChecklistConfiqId As Integer) As List(Of BLCheckListExeObservation) Implements CH.ServiceContract.IChecklistBasicBinding.GetObservationColumnsForExecution
            ' The contract's GetObservationColumnsForExecution maps onto the business method
            ' GetObservationColumns, keyed by the config id.
            Return New BLCheckListExeObservation().GetObservationColumns(m_intChecklistConfiqId)
        End Function

        Public Function DeleteCheckListExecutionObservation(ByVal m_intCheckListExecution As Long, ByVal m_intObservationID As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteCheckListExecutionObservation
            ' Deletion goes through DeleteServiceExecutionObservation, with the execution id first
            ' and the observation id second.
            Return New BLCheckListExeObservation().DeleteServiceExecutionObservation(m_intCheckListExecution, m_intObservationID)
        End Function

        Public Function InsertCheckListExecutionObservationDetails(ByVal p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional ByVal m_intChecklistExecutionId As Long = 0) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.InsertCheckListExecutionObservationDetails
            ' The whole list is handed over in one call. The optional execution id defaults to 0
            ' and is forwarded as is.
            Return New BLCheckListExeObservation().InsertCheckListExecutionObservationDetails(p_lstServExecutionObs, m_intChecklistExecutionId)
        End Function

        Public Function UpdateObjectLocation(pObjectId As Long, pLattitude As Double, pLongitude As Double) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.UpdateObjectLocation
            ' This is a static call. In both signatures latitude comes before longitude, and this
            ' order has to stay in step because both are Double.
            Return BLProjectObjects.UpdateObjectLocation(pObjectId, pLattitude, pLongitude)
        End Function

        Public Function UploadFile(ByVal fileBytes As Byte(), ByVal fileName As String, ByVal fileType As Integer) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.UploadFile
            ' The byte array, name and type code pass to a new BLFile. The Integer result is
            ' returned unchanged.
            Return New BLFile().UploadFile(fileBytes, fileName, fileType)
        End Function

        Public Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte() Implements CH.ServiceContract.IChecklistBasicBinding.DownloadFile_Ipad
            ' fileName and ErrorCode are both ByRef, so any change the download makes to either
            ' returns to the client along with the bytes.
            Return New BLFile().DownloadFile_Ipad(fileName, ErrorCode)
        End Function

        Public Function GetClientsLookup(ByVal searchText As String) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetClientsLookup
            ' Each BLClients row from the search is projected into a LookupData, with dbClientId
            ' as ID and dbClientName as Description. ToList runs the query before the method
            ' returns. A search with no rows gives an empty list.
            Return New BLClients().GetClientsLookup(searchText).Select(Function(c) New LookupData With {.ID = c.dbClientId, .Description = c.dbClientName}).ToList()
        End Function

        Public Function CreateClient(ByVal ClientName As String, ByVal loginUserId As Integer, ByRef strMsg As String) As Long Implements CH.ServiceContract.IChecklistBasicBinding.CreateClient
            ' A new QuickProcess creates the client. strMsg is ByRef, so its message reaches the
            ' caller next to the returned Long.
            Return New QuickProcess().CreateClient(ClientName, loginUserId, strMsg)
        End Function

        Public Function CreateProject(ByVal ProjectName As String, ByVal ClientId As Integer, ByVal loginUserId As Integer, ByVal EntityId As Integer, ByRef productId As Integer, ByRef strMsg As String) As Long Implements CH.ServiceContract.IChecklistBasicBinding.CreateProject
            ' productId and strMsg are both ByRef here, so the client can receive either one back
            ' alongside the new project's Long result.
            Return New QuickProcess().CreateProject(ProjectName, ClientId, loginUserId, EntityId, productId, strMsg)
        End Function

        Public Function CreateEstablishment(ByVal EstablishmentName As String, ByVal PostalCode As String, ByVal Address As String, ByVal Concelho As String, ByVal EntityId As Integer, ByVal ProjectId As Integer, ByVal loginUserId As Integer, ByRef strMsg As String) As Long Implements CH.ServiceContract.IChecklistBasicBinding.CreateEstablishment
            ' The establishment's name, postal code, address, Concelho, entity, project and user
            ' are forwarded in contract order.
            Return New QuickProcess().CreateEstablishment(EstablishmentName, PostalCode, Address, Concelho, EntityId, ProjectId, loginUserId, strMsg)
        End Function

        Public Function CreateEntity(ByVal EntityName As String, ByVal NIF As String, ByRef Msg As String, ByRef Field As String, ByVal userId As Integer) As Long Implements CH.ServiceContract.IChecklistBasicBinding.CreateEntity
            ' Msg and Field are both ByRef. The user id comes last in this contract, unlike the
            ' other Create operations, where the user id precedes the message.
            Return New QuickProcess().CreateEntity(EntityName, NIF, Msg, Field, userId)
        End Function

        Public Function GetEntityLookup(ByVal searchText As String) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetEntityLookup
            ' The entity lookup is served by QuickProcess and searches by text. The establishment
            ' lookup below uses BLEstablishment and filters by entity id.
            Return New QuickProcess().GetEntityLookup(searchText)
        End Function

        Public Function GetEstablishmentLookup(ByVal entityId As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetEstablishmentLookup
            Return New BLEstablishment().GetEstablishmentLookup(entityId)
        End Function

        Public Function CheckScheduleExist(ByVal ProjectId As Long, ByVal EstablishmentId As Integer, ByVal ChecklistId As Integer, ByVal pScheduleDate As Date, ByVal pStartTime As Date, ByVal TechnicoId As Integer, ByVal Carga As Double, ByRef strMsg As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.CheckScheduleExist
            ' The Boolean answer and the ByRef strMsg come from one QuickProcess call. Date, start
            ' time, technician and Carga are forwarded in order.
            Return New QuickProcess().CheckScheduleExist(ProjectId, EstablishmentId, ChecklistId, pScheduleDate, pStartTime, TechnicoId, Carga, strMsg)
        End Function

        Public Function CreateQuickSchedule(ByVal lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.CreateQuickSchedule
            ' The items in the list are QuickProcess objects themselves. A separate, fresh
            ' QuickProcess performs the batch, and scheduleIds is ByRef.
            Return New QuickProcess().CreateQuickSchedule(lstQuickSchedule, strReturnMessage, scheduleIds)
        End Function

        Public Function CreateQuickScheduleForFeedback(ByVal quickSchedule As QuickProcess, ByRef strReturnMessage As String, ByRef scheduleId As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.CreateQuickScheduleForFeedback
            ' This is the single-schedule form of CreateQuickSchedule. scheduleId comes back as
            ' one Long rather than a list of strings.
            Return New QuickProcess().CreateQuickScheduleForFeedback(quickSchedule, strReturnMessage, scheduleId)
        End Function

        Public Function GetReportTemplates(ByVal intProductID As Integer, ChecklistID As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetReportTemplates
            ' Report templates are filtered by both product and checklist.
            Return New BLRelatorioTemplate().GetReportTemplates(intProductID, ChecklistID)
        End Function

        Public Function GetTechnicianProjectsLookup(ByVal technicianID As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetTechnicianProjectsLookup
            ' The technician lookup uses QuickProcess.GetProjectsLookup. This is a different type
            ' from the one behind GetProjectsLookup below, which uses BLProjects with client,
            ' entity and text filters.
            Return New QuickProcess().GetProjectsLookup(technicianID)
        End Function

        Public Function GetProjectsLookup(ByVal clientId As Integer, ByVal entityId As Long, ByVal searchText As String) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectsLookup
            Return New BLProjects().GetProjectsLookup(clientId, entityId, searchText)
        End Function

        Public Function GetScheduledProjectsByPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, AllInspection As Integer) As List(Of ScheduledProjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduledProjectsByPaging
            ' The paging values and the ByRef RecordCount are forwarded. That means the total
            ' count written by the business layer reaches the client.
            Return New BLAgendamentor().GetScheduledProjectsByPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, AllInspection)
        End Function

        Public Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, searchText As String, IsShowClosedInspection As Boolean, AllInspection As Integer) As List(Of ScheduledProjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduledProjectsWithPaging
            ' The business method takes more parameters than this contract. It gets 0 in the two
            ' positions after IsShowClosedInspection and 0 again after AllInspection.
            Return New BLAgendamentor().GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText, IsShowClosedInspection, 0, 0, AllInspection, 0)
        End Function

        Public Function GetScheduledProjects(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date) As List(Of ScheduledProjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduledProjects
            ' The paged query is reused as an unpaged one. A start index of 0 and a page size of
            ' Integer.MaxValue ask for every row in one page. The literal 0 in the ByRef
            ' RecordCount position makes VB pass a temporary, so the count is dropped.
            ' AllInspection is fixed at 0.
            Return New BLAgendamentor().GetScheduledProjectsByPaging(technicianID, entityName, dateFrom, dateTo, 0, Integer.MaxValue, 0, 0)
        End Function

        Public Function GetTemplateVersions(ByVal ReportTemplateId As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetTemplateVersions
            ' The template versions for one report template come back as lookup pairs.
            Return New BLRelatorioTemplateVersion().GetTemplateVersions(ReportTemplateId)
        End Function

        Public Function GetProjectObjectSchedules(ByVal projectServiceID As Integer, ByVal currentScheduleId As Integer) As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectObjectSchedules
            ' The current schedule id is handed to the business layer next to the project service
            ' id.
            Return New BLAgendamentor().GetProjectObjectSchedules(projectServiceID, currentScheduleId)
        End Function

        Public Function ExecutionCounts(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As BLStatistics Implements CH.ServiceContract.IChecklistBasicBinding.ExecutionCounts
            ' ExecutionCounts and GetComments share the same five filters and a fresh BLStatistics
            ' each. One returns a single statistics object, the other a list of comments.
            Return New BLStatistics().ExecutionCounts(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
        End Function

        Public Function GetComments(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As Date, ByVal pDateTo As Date) As List(Of Comments) Implements CH.ServiceContract.IChecklistBasicBinding.GetComments
            Return New BLStatistics().GetComments(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
        End Function

        Public Function GetQuestionAnswers(pCheckListID As Long, pAgendamentoId As Integer) As List(Of BLSimpleExecution) Implements CH.ServiceContract.IChecklistBasicBinding.GetQuestionAnswers
            ' This gets all answers for a checklist and schedule pair. The paged form below adds a
            ' page size and a start index.
            Return New BLSimpleExecution().GetQuestionAnswers(pCheckListID, pAgendamentoId)
        End Function

        Public Function GetQuestionAnswers_Paging(pCheckListID As Long, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution) Implements CH.ServiceContract.IChecklistBasicBinding.GetQuestionAnswers_Paging
            ' pageSize comes before pStartIndex, in both the contract and the business call.
            Return New BLSimpleExecution().GetQuestionAnswers_Paging(pCheckListID, pAgendamentoId, pageSize, pStartIndex)
        End Function

        Public Function GetCheckListConfigQuestion_Count(pChecklistID As Long) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.GetCheckListConfigQuestion_Count
            ' This returns the question count for a checklist, which a client can use to plan the
            ' paged calls above.
            Return New BLSimpleExecution().GetCheckListConfigQuestion_Count(pChecklistID)
        End Function

        Public Function GetProductsLookupData() As List(Of LookupData) Implements CH.ServiceContract.IChecklistBasicBinding.GetProductsLookupData
            ' The products lookup takes no arguments and uses a fresh BLPIServiceTypes.
            Return New BLPIServiceTypes().GetProductsLookupData()
        End Function

        Public Function GetReportFormats() As List(Of BLReportFormat) Implements CH.ServiceContract.IChecklistBasicBinding.GetReportFormats
            ' The report formats come from a static call with no filter.
            Return BLReportFormat.GetReportFormats()
        End Function

        Public Function Insert_AdHocExecution(ByVal objBLAdHocExecution As BLAdHocExecution) As Long Implements CH.ServiceContract.IChecklistBasicBinding.Insert_AdHocExecution
            ' The whole BLAdHocExecution object goes to the static insert. The Long it returns is
            ' passed back unchanged.
            Return BLAdHocExecution.Insert_AdHocExecution(objBLAdHocExecution)
        End Function

        Public Function Update_AdHocExecution(ByVal objBLAdHocExecution As BLAdHocExecution) As Long Implements CH.ServiceContract.IChecklistBasicBinding.Update_AdHocExecution
            ' The update mirrors the insert above and uses the same static type.
            Return BLAdHocExecution.Update_AdHocExecution(objBLAdHocExecution)
        End Function

        Public Function InsertAdHocExecutionImages(ByVal ID_AdhocExecution As Long, ByVal ID_User As Long, ByVal fileBytes As Byte()) As Long Implements CH.ServiceContract.IChecklistBasicBinding.InsertAdHocExecutionImages
            ' A new image object is built with only the execution id, the creating user and the
            ' bytes set. Its other properties keep whatever defaults BLAdHocExeImages gives them.
            Return BLAdHocExeImages.InsertAdHocExecutionImages(New BLAdHocExeImages With {.dbID_PI_AdHocExecution = ID_AdhocExecution, .dbCreatedUserId = ID_User, .dbFileBytes = fileBytes})
        End Function

        Public Function UpdateAdHocExecutionImages(ByVal ID_AdhocImage As Long, ByVal ID_User As Long, ByVal fileBytes As Byte()) As Long Implements CH.ServiceContract.IChecklistBasicBinding.UpdateAdHocExecutionImages
            ' The stored image is loaded first. If the id matches nothing, the method returns 0
            ' and writes nothing. Otherwise only the modifying user and the bytes change, and
            ' every other loaded field is saved back as it was.
            Dim image = BLAdHocExeImages.GetImageData(ID_AdhocImage).FirstOrDefault()
            If image Is Nothing Then Return 0
            ' CInt narrows the Long user id to Integer. A value outside the Integer range throws
            ' OverflowException before any update happens.
            image.dbModifiedUserId = CInt(ID_User)
            image.dbFileBytes = fileBytes
            Return BLAdHocExeImages.UpdateAdHocExecutionImage(image)
        End Function

        Public Function GetAdHocExecution(ByVal AdHocExecutionId As Long) As AdHocExecution Implements CH.ServiceContract.IChecklistBasicBinding.GetAdHocExecution
            ' This is a static read on AdHocExecution itself, not on BLAdHocExecution.
            Return AdHocExecution.getAdHocExecution(AdHocExecutionId)
        End Function

        Public Function Get_AdHocStatus() As List(Of AdHocStatus) Implements CH.ServiceContract.IChecklistBasicBinding.Get_AdHocStatus
            ' The status list has no filter.
            Return BLAdHocExecution.Get_AdHocStatus()
        End Function

        Public Function GetAdHocExeIdList(ByVal AgendamentorId As Long) As List(Of Long) Implements CH.ServiceContract.IChecklistBasicBinding.GetAdHocExeIdList
            ' This returns only the ids of the ad hoc executions under a schedule, not the
            ' records.
            Return AdHocExecution.getAdHocExeIdList(AgendamentorId)
        End Function

        Public Function GenerateAdhocReport(ByVal AgendamentorId As Long, ByVal TemplateId As Long, ByVal TemplateVersionId As Long, ByVal UserId As Long, ByVal pGeneratePDF As Boolean) As String Implements CH.ServiceContract.IChecklistBasicBinding.GenerateAdhocReport
            ' The five arguments go unchanged to the static report generator. Its string result is
            ' returned.
            Return CHReports.ReportGeneration.GenerateAdhocReport(AgendamentorId, TemplateId, TemplateVersionId, UserId, pGeneratePDF)
        End Function

        Public Function DeleteAdHocExecution(ByVal AdHocExecutionId As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteAdHocExecution
            ' The business method is named Delete_AdHocExecution. Its Boolean passes through.
            Return BLAdHocExecution.Delete_AdHocExecution(AdHocExecutionId)
        End Function

        Public Function DeleteAdHocExecutionImage(ByVal ImageId As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteAdHocExecutionImage
            ' The static delete returns a number. Any nonzero value becomes True and 0 becomes
            ' False, which fits the contract's Boolean.
            Return BLAdHocExeImages.DeleteAdHocExecutionImage(ImageId) <> 0
        End Function

        Public Function LoginDevice(ByVal pDeviceId As String) As String Implements CH.ServiceContract.IChecklistBasicBinding.LoginDevice
            ' Device login, sign-up, password reset and the device-user check below all use a new
            ' QuickInspection for each call.
            Return New QuickInspection().LoginDevice(pDeviceId)
        End Function

        Public Function Signup(ByVal userName As String, ByVal emailId As String, ByVal deviceId As String, ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.Signup
            ' The business method is spelled SignUp. messageKey is ByRef and carries its message
            ' key back.
            Return New QuickInspection().SignUp(userName, emailId, deviceId, messageKey)
        End Function

        Public Function ForgotPassword(ByVal userName As String, ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.ForgotPassword
            ' messageKey is ByRef, so the caller receives any key the reset writes.
            Return New QuickInspection().ForgotPassword(userName, messageKey)
        End Function

        Public Function CheckCommonIdsForDeviceUser(ByVal pDeviceId As String, ByVal pUserId As Integer) As QuickInspection Implements CH.ServiceContract.IChecklistBasicBinding.CheckCommonIdsForDeviceUser
            ' This returns a QuickInspection object built from the device and user ids.
            Return New QuickInspection().CheckCommonIdsForDeviceUser(pDeviceId, pUserId)
        End Function

        Public Function GetAdvertisementURL() As String Implements CH.ServiceContract.IChecklistBasicBinding.GetAdvertisementURL
            ' The value is read from the AdvertisementURL app setting. AppSettings yields Nothing
            ' for a missing key, and If replaces that with String.Empty, so this operation never
            ' returns Nothing.
            Return If(System.Configuration.ConfigurationManager.AppSettings("AdvertisementURL"), String.Empty)
        End Function

        Public Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails) Implements CH.ServiceContract.IChecklistBasicBinding.GetExecutionDetailsByScheduleID
            ' This is a static read of all execution details for one schedule.
            Return BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(p_AgendamentorID)
        End Function

        Public Function GetAllRiskFactorScale() As List(Of BLRiskFactor) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllRiskFactorScale
            ' The contract's GetAllRiskFactorScale is served by BLRiskFactor.GetAllRiskFactor.
            Return BLRiskFactor.GetAllRiskFactor()
        End Function

        Public Function GetUserLicenseInfo(ByVal userId As Integer) As BLLicenseInfo Implements CH.ServiceContract.IChecklistBasicBinding.GetUserLicenseInfo
            ' License info and equipment info below each take only the user id.
            Return New BLLicenseInfo().GetUserLicenseInfo(userId)
        End Function

        Public Function GetUserEquipmentsInfo(ByVal userId As Integer) As List(Of UserEquipmentsData) Implements CH.ServiceContract.IChecklistBasicBinding.GetUserEquipmentsInfo
            ' The type is qualified with IxteVex, which pins which UserEquipments is used.
            Return New IxteVex.UserEquipments().GetUserEquipmentsInfo(userId)
        End Function

        Public Function GetAllServiceTypes() As List(Of BLServiceTypes) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllServiceTypes
            ' All service types and the public ones come from two separate static calls.
            Return BLServiceTypes.GetAllServiceTypes()
        End Function

        Public Function GetPublicServiceTypes() As List(Of BLServiceTypes) Implements CH.ServiceContract.IChecklistBasicBinding.GetPublicServiceTypes
            Return BLServiceTypes.GetPublicServiceTypes()
        End Function

        Public Function GetAllPIEntities() As List(Of BLEntity) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllPIEntities
            ' Entities can be fetched in three ways: all of them, by a one-character type, or by
            ' the logged-in user.
            Return New BLEntity().GetAllPIEntities()
        End Function

        Public Function GetAllPIEntitiesByType(pType As Char) As List(Of BLEntity) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllPIEntitiesByType
            Return New BLEntity().GetAllPIEntitiesByType(pType)
        End Function

        Public Function GetLoggedinUserClients(ByVal userId As Integer) As List(Of BLEntity) Implements CH.ServiceContract.IChecklistBasicBinding.GetLoggedinUserClients
            Return New BLEntity().GetLoggedinUserClients(userId)
        End Function

        Public Function CreateScheduleFromMobile(ByVal pEntityId As Integer, ByVal pEntityName As String, ByVal pLoginUserId As Integer, ByVal pCheckListId As Integer, ByVal pScheduleDate As Date, ByVal ReferenceNumber As String, ByRef scheduleId As Long, ByVal pMsg As String) As Long Implements CH.ServiceContract.IChecklistBasicBinding.CreateScheduleFromMobile
            ' scheduleId is ByRef, and the method's Long return is a separate value from it.
            Return New QuickProcess().CreateScheduleFromMobile(pEntityId, pEntityName, pLoginUserId, pCheckListId, pScheduleDate, ReferenceNumber, scheduleId, pMsg)
        End Function

        Public Function GetEstablishmentByEntity(ByVal pEntityId As Integer) As List(Of BLEstablishment) Implements CH.ServiceContract.IChecklistBasicBinding.GetEstablishmentByEntity
            ' Establishments are read for one entity id.
            Return New BLEstablishment().GetEstablishmentByEntity(pEntityId)
        End Function

        Public Overloads Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long Implements CH.ServiceContract.IChecklistBasicBinding.SaveInspectionDetail
            ' Overloads is needed because Inspection also declares a SaveInspectionDetail with a
            ' fifth parameter. The contract version always supplies False for it. The four other
            ' arguments are ByRef, so changes made in the base method reach the client.
            Return MyBase.SaveInspectionDetail(pData, messageKey, fieldKey, type, False)
        End Function

        Public Function SaveInspectionDetails(ByRef pData As List(Of BLInspectionData), ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long Implements CH.ServiceContract.IChecklistBasicBinding.SaveInspectionDetails
            ' Each item is copied to a local, saved through the four-parameter overload above, and
            ' written back into pData(i). That way a replacement object assigned during the save
            ' stays in the list. messageKey, fieldKey and type are shared, so the client sees the
            ' last item's values. An item whose save returns 0 does not stop later items. Only the
            ' last id is returned: ids 11, 0, 13 give 13, and an empty list gives 0.
            Dim id As Long = 0
            ' An index loop is used because a For Each variable cannot be assigned back into the
            ' list.
            For i = 0 To pData.Count - 1
                Dim item = pData(i)
                id = SaveInspectionDetail(item, messageKey, fieldKey, type)
                pData(i) = item
            Next
            Return id
        End Function

        Public Function SaveInspectionData(ByVal data As List(Of ProjectDetails), ByVal userId As Integer, ByRef messageKey As String) As Long Implements CH.ServiceContract.IChecklistBasicBinding.SaveInspectionData
            ' A fresh QuickInspection saves each project in turn. The first id of 0 ends the loop
            ' and is returned, so an empty list and a stop both yield 0. For ids 5, 0 and 7, the
            ' third item is never sent and the result is 0. messageKey then holds what the
            ' stopping call wrote.
            Dim id As Long = 0
            For Each item In data
                id = New QuickInspection().SaveInspectionData(item, userId, messageKey)
                If id = 0 Then Exit For
            Next
            Return id
        End Function

        Public Function SaveClientData(ByVal data As List(Of ProjectObjectDetails), ByVal userId As Integer, ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.SaveClientData
            ' Each client item is saved with a fresh QuickInspection. The first False returns
            ' False at once, and later items are not sent. An empty list returns True without any
            ' save.
            For Each item In data
                If Not New QuickInspection().SaveClientData(item, userId, messageKey) Then Return False
            Next
            Return True
        End Function

        Public Function GetEmployeesBySelection(ByVal data As List(Of BLEmployeeBasics), ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEmployeeBasics) Implements CH.ServiceContract.IChecklistBasicBinding.GetEmployeesBySelection
            ' The caller's current list is passed in along with the search, paging offset and page
            ' size. dataCount is ByRef.
            Return New BLEmployeeBasics().GetEmployeesBySelection(data, searchText, existingRecordCount, pageSize, dataCount)
        End Function

        Public Function GetRegionsBySelection(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLRegions) Implements CH.ServiceContract.IChecklistBasicBinding.GetRegionsBySelection
            ' This uses the same offset-and-size paging as the employee search, but without an
            ' input list.
            Return New BLRegions().GetRegionsBySelection(searchText, existingRecordCount, pageSize, dataCount)
        End Function

        Public Function GetProjectIDByProjectObjectID(ByVal pProjectObjectID As Long) As Long Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectIDByProjectObjectID
            ' This resolves a project object id to its project id.
            Return New BLProjectObjects().GetProjectIDByProjectObjectID(pProjectObjectID)
        End Function

        Public Function GetScheduleByScheduleID(ByVal pScheduleID As Long) As BLAgendamentor Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduleByScheduleID
            ' The contract's GetScheduleByScheduleID maps onto GetAgendamentor.
            Return New BLAgendamentor().GetAgendamentor(pScheduleID)
        End Function

        Public Function UpdateScheduleTime(ByVal scheduleId As Integer, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UpdateScheduleTime
            ' When the client omits technicoId or loginUserId, each default of 0 is forwarded as
            ' is.
            Return New BLAgendamentor().UpdateScheduleTime(scheduleId, startTime, endTime, technicoId, loginUserId)
        End Function

        Public Function ExecutionRecommendation(ByVal userId As Integer, ByVal executionID As Integer, ByVal recomendationID As Integer) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.ExecutionRecommendation
            ' The business save takes a list, so the three values are wrapped in a one-element
            ' list. executionID goes into dbID_PI_ChecklistExecution, recomendationID into
            ' dbID_PI_tblCorrectiveActions and userId into dbCreatorUserId.
            Return New BLExecutionRecommendation().SaveExecutionRecommendation(New List(Of BLExecutionRecommendation) From {
                New BLExecutionRecommendation With {.dbID_PI_ChecklistExecution = executionID, .dbID_PI_tblCorrectiveActions = recomendationID, .dbCreatorUserId = userId}})
        End Function

        Public Function GetExecutionRecommendation(ByVal executionID As Integer) As List(Of BLExecutionRecommendation) Implements CH.ServiceContract.IChecklistBasicBinding.GetExecutionRecommendation
            ' ToList copies whatever sequence GetRecomendationData returns into the List the
            ' contract needs. If that call returned Nothing, ToList would throw
            ' ArgumentNullException.
            Return New BLExecutionRecommendation().GetRecomendationData(executionID).ToList()
        End Function

        Public Function DeleteExecutionRecommendation(ByVal Id_ExecutionRecommendation As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteExecutionRecommendation
            ' The recommendation is deleted by its own id.
            Return New BLExecutionRecommendation().DeleteExecutionRecommendation(Id_ExecutionRecommendation)
        End Function

        Public Function GetLookUpDataItems(ByVal lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems) Implements CH.ServiceContract.IChecklistBasicBinding.GetLookUpDataItems
            ' When the client omits the parent id, its default of 0 is forwarded.
            Return New BLLookupItems().GetLookUpDataItems(lookupType, pParentID)
        End Function

        Public Function GetPagingEntidadesInspection(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal pProjectID As Long) As List(Of BLEntidadesInspection) Implements CH.ServiceContract.IChecklistBasicBinding.GetPagingEntidadesInspection
            ' This uses a page index rather than a start offset. filterCondition is passed as
            ' text, unchanged. recordCount is ByRef.
            Return New BLEntidadesInspection().GetPagingEntidadesInspection(pageIndex, pageSize, recordCount, filterCondition, pProjectID)
        End Function

        Public Function DeleteEntidadesInspection(ByVal projectEntityId As Long) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteEntidadesInspection
            ' This deletes one project-entity link by its id.
            Return New BLEntidadesInspection().DeleteEntidadesInspection(projectEntityId)
        End Function

        Public Function GetAllPostalCode(Code As String) As List(Of BLPostalCode) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllPostalCode
            ' Postal codes are searched by the code text.
            Return New BLPostalCode().GetAllPostalCode(Code)
        End Function

        Public Function GetPIEntity(pEntityId As Long) As List(Of BLEntity) Implements CH.ServiceContract.IChecklistBasicBinding.GetPIEntity
            ' A single entity id is looked up, but the result is still returned as a list.
            Return New BLEntity().GetPIEntity(pEntityId)
        End Function

        Public Function GetAssociatedEntities(ByVal objectId As Long, ByVal productId As Integer) As BLAssociatedEntities Implements CH.ServiceContract.IChecklistBasicBinding.GetAssociatedEntities
            ' This returns one aggregate object for an object id and product id.
            Return New BLAssociatedEntities().GetAssociatedEntities(objectId, productId)
        End Function

        Public Function GetEstablishmentByProjectObjectID(pProjectObjectID As Long) As List(Of BLEstablishment) Implements CH.ServiceContract.IChecklistBasicBinding.GetEstablishmentByProjectObjectID
            ' Establishments are read by project object id.
            Return New BLEstablishment().GetEstablishmentByProjectObjectID(pProjectObjectID)
        End Function

        Public Function GetContacts(p_intPatentId As Long, p_strType As String, p_intContactId As Long) As List(Of BLContacts) Implements CH.ServiceContract.IChecklistBasicBinding.GetContacts
            ' The parent id, the type text and the contact id are forwarded in contract order.
            Return New BLContacts().GetContacts(p_intPatentId, p_strType, p_intContactId)
        End Function

        Public Function GetContactForInspection(ByVal projectId As Long, ByVal objectId As Long, ByVal entityId As Long, ByVal projectObjectId As Long) As BLContacts Implements CH.ServiceContract.IChecklistBasicBinding.GetContactForInspection
            ' Four ids pick the one contact for an inspection.
            Return New BLContacts().GetContactForInspection(projectId, objectId, entityId, projectObjectId)
        End Function

        Public Function GetProjects(ProjectsID As Long) As List(Of BLProjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjects
            ' This is a static read by project id.
            Return BLProjects.GetProjects(ProjectsID)
        End Function

        Public Function GetSchedulesByScheduleID(ByVal pScheduleID As Long) As List(Of BLAgendamentor) Implements CH.ServiceContract.IChecklistBasicBinding.GetSchedulesByScheduleID
            ' The single id is wrapped in a one-element array because SchedulesById takes a batch.
            ' Its list is returned as is.
            Return SchedulesById(New Long() {pScheduleID})
        End Function

        Public Function GetChecklistConfigurations(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig) Implements CH.ServiceContract.IChecklistBasicBinding.GetChecklistConfigurations
            ' recordCount is a Long here, unlike the Integer counts in the other paged operations.
            ' pageSize again comes before startIndex.
            Return New BLCheckListConfig().GetChecklistConfigurations(checklistId, pAgendaMendorId, pageSize, startIndex, recordCount)
        End Function

        Public Function GetProjectObjectForEdit(ByVal ProjectObjectId As Integer) As List(Of BLProjectObjects) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectObjectForEdit
            ' The project object is read for editing through a static call.
            Return BLProjectObjects.GetProjectObjectForEdit(ProjectObjectId)
        End Function

        Public Function GetPIProjectService(ByVal ProjectObjectId As Integer) As List(Of BLProjectServices) Implements CH.ServiceContract.IChecklistBasicBinding.GetPIProjectService
            ' The project services of a project object come from a static call.
            Return BLProjectServices.GetPIProjectService(ProjectObjectId)
        End Function

        Public Function GetAllPIEntitiesNameAndNIF(ByVal searchText As String) As List(Of BLEntity) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllPIEntitiesNameAndNIF
            ' Entities are searched by name or NIF text.
            Return New BLEntity().GetAllPIEntitiesNameAndNIF(searchText)
        End Function

        Public Function GetNIFValid(ByVal NIF As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.GetNIFValid
            ' The contract's GetNIFValid maps onto BLNIFService.ValidNIF, and its Boolean is
            ' returned.
            Return New BLNIFService().ValidNIF(NIF)
        End Function

        Public Function GetAllPIServiceTypes(ByVal enterpriseId As Integer) As List(Of BLPIServiceTypes) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllPIServiceTypes
            ' The service types are filtered by enterprise id.
            Return BLPIServiceTypes.GetAllPIServiceTypes(enterpriseId)
        End Function

        Public Function GetAllTitle() As List(Of BLTitle) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllTitle
            ' Titles have no filter.
            Return New BLTitle().GetAllTitle()
        End Function

        Public Function SPFTCertificate(ByVal executionId As Long, ByRef filePath As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.SPFTCertificate
            ' The business call needs a messageKey by reference, but this contract has none. A
            ' local that starts as String.Empty receives it and is dropped. Unlike
            ' SPFTCertificateGeneration, no login user id is passed.
            Dim messageKey As String = String.Empty
            Return New CHReports.ReportGeneration().SPFTCertificate(executionId, filePath, messageKey)
        End Function

        Public Function SPFTCertificatesGeneration(ByVal lstCertificates As List(Of BLCertificateGeneration), ByRef filePath As String, ByRef strMessage As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.SPFTCertificatesGeneration
            ' The optional Integer? defaults to Nothing and is forwarded as is. filePath and
            ' strMessage are both ByRef.
            Return New CHReports.ReportGeneration().SPFTCertificates(lstCertificates, filePath, strMessage, loginUserId)
        End Function

        Public Function SPFTCertificateGeneration(ByVal executionId As Long, ByRef filePath As String, ByRef messageKey As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.SPFTCertificateGeneration
            ' This is the same business call as SPFTCertificate, except that here messageKey
            ' returns to the client and loginUserId is supplied.
            Return New CHReports.ReportGeneration().SPFTCertificate(executionId, filePath, messageKey, loginUserId)
        End Function

        Public Function CertificateSignatureApprove(ByVal lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, ByVal isEnabledSignature As Boolean) As Long Implements CH.ServiceContract.IChecklistBasicBinding.CertificateSignatureApprove
            ' messageKey and signatureFailedCertificates are ByRef. The Long result is returned
            ' unchanged.
            Return New BLCertificateGeneration().CertificateSignatureApprove(lstCertificate, messageKey, signatureFailedCertificates, isEnabledSignature)
        End Function

        Public Function SPFTCertificateApprove(ByVal scheduleId As Long, ByVal employeeId As Integer, ByRef messageKey As String, ByVal isEnabledSignature As Boolean) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.SPFTCertificateApprove
            ' The schedule's execution is looked up through the data-access layer first, and the
            ' result is handed to the approval. employeeId fills two argument positions.
            Return New CHReports.ReportGeneration().SPFTCertificateApprove(DLCheckListExecution.GetAgendamentorExecution(scheduleId), employeeId, messageKey, isEnabledSignature, employeeId)
        End Function

        Public Function SendCertificateEmail(ByVal lstCertificate As List(Of BLCertificateGeneration), Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.SendCertificateEmail
            ' The optional client and language ids default to 0 and are forwarded as is.
            Return New EmailBusiness().SendCertificateEmail(lstCertificate, Client_Id, languageId)
        End Function

        Public Function GetReportGeneratedUrl(ByVal pProjectObjectID As Long, ByVal pScheduleID As Long, ByRef ErrorCode As String) As String Implements CH.ServiceContract.IChecklistBasicBinding.GetReportGeneratedUrl
            ' Format 0 (ReportFormatType.Null): the schedule's own report format.
            Dim reportGenerationId As Long
            ' GenerateReport writes a generation id into reportGenerationId, but it is not
            ' returned. Only the string result and the ByRef ErrorCode reach the client. The "PDF"
            ' text, the empty string and the zeros are fixed for every call.
            Return New BLReportGeneration().GenerateReport(pScheduleID, 0, 0, 0, ErrorCode, reportGenerationId, "PDF", String.Empty, 0, 0)
        End Function

        Public Function GetDeActiveCheckList(pServiceTypeId As Long, Optional ByVal pParentID As Long = 0) As BLLookupItems Implements CH.ServiceContract.IChecklistBasicBinding.GetDeActiveCheckList
            ' The optional parent id defaults to 0.
            Return New BLLookupItems().GetDeActiveCheckList(pServiceTypeId, pParentID)
        End Function

        Public Function GenerateSPFTReprot(ByVal executionId As Long) As SPFTReportGeneration Implements CH.ServiceContract.IChecklistBasicBinding.GenerateSPFTReprot
            ' The report object returned by the business layer is sent back whole.
            Return New SPFTReportGeneration().GenerateSPFTReprot(executionId)
        End Function

        Public Function GenerateTicket(ByVal executionId As Long, ByVal strfilepath As String) As String Implements CH.ServiceContract.IChecklistBasicBinding.GenerateTicket
            Dim ticket As New SPFTReportGeneration()
            ' The same instance supplies its own data source.
            ' GeneratePDFGASDataSource(executionId) runs first, while the arguments are evaluated,
            ' and its Fields become an argument of GenerateTicket. ToString on the enum yields the
            ' member name, PDF, as text.
            Return ticket.GenerateTicket(executionId, 0, strfilepath, 0, ticket.GeneratePDFGASDataSource(executionId).Fields, SPFTReportGeneration.ReportOutputType.PDF.ToString(), 0, 0)
        End Function

        Public Function GetAllEstablishmentByNameAndNIF(ByVal searchText As String) As List(Of BLEstablishment) Implements CH.ServiceContract.IChecklistBasicBinding.GetAllEstablishmentByNameAndNIF
            ' Establishments are searched by name or NIF text.
            Return New BLEstablishment().GetAllEstablishmentByNameAndNIF(searchText)
        End Function

        Public Function IsExecutionApproved(ByVal ExecutionId As Integer) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.IsExecutionApproved
            ' This returns whether the execution is approved, through a new report generator.
            Return New CHReports.ReportGeneration().IsExecutionApproved(ExecutionId)
        End Function

        Public Function GenerateSPFTCertificate(ByVal technicoId As Integer, ByVal pScheduleID As Integer, ByVal pExecutionid As Integer, ByRef strurl As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.GenerateSPFTCertificate
            ' technicoId comes first in the contract but third in the business call, after the
            ' schedule and execution ids. All three are Integer, so a wrong reorder would still
            ' compile. strurl is ByRef.
            Return New BLProcessosInspection().GenerateSPFTCertificate(pScheduleID, pExecutionid, technicoId, strurl)
        End Function

        Public Function GetPIServcieType(ByVal PIServiceTypeId As Long) As List(Of IxteVex.BLPIServiceTypes) Implements CH.ServiceContract.IChecklistBasicBinding.GetPIServcieType
            ' The contract spelling GetPIServcieType maps onto the static GetPIServiceType.
            Return BLPIServiceTypes.GetPIServiceType(PIServiceTypeId)
        End Function

        Public Function GetDefaultProduct() As BLPIServiceTypes Implements CH.ServiceContract.IChecklistBasicBinding.GetDefaultProduct
            ' The default product is a single object, not a list.
            Return New BLPIServiceTypes().GetDefaultProduct()
        End Function

        Public Function CertificatePrintingDownload(ByVal strFiles As String(), ByVal printwithDuplicate As Boolean) As String Implements CH.ServiceContract.IChecklistBasicBinding.CertificatePrintingDownload
            ' The file names and the duplicate flag go to a new SPFTReportGeneration. Its string
            ' result is returned.
            Return New SPFTReportGeneration().CertificatePrintingDownload(strFiles, printwithDuplicate)
        End Function

        Public Function GetProjectDefaultValues() As List(Of BLProjectDefaultValues) Implements CH.ServiceContract.IChecklistBasicBinding.GetProjectDefaultValues
            Dim values = New BLProjectDefaultValues().GetDefaultValues(0)
            ' GetDefaultValues(0) returns one object or Nothing. It is turned into a list of zero
            ' or one items, so the contract never receives Nothing.
            Return If(values Is Nothing, New List(Of BLProjectDefaultValues), New List(Of BLProjectDefaultValues) From {values})
        End Function

        Public Function UpdateInspectorCashPayment(ByVal transactionData As BLTransaction, ByVal lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long Implements CH.ServiceContract.IChecklistBasicBinding.UpdateInspectorCashPayment
            ' The transaction, the selected ids and the ByRef messageKey are forwarded. The Long
            ' result comes back unchanged.
            Return New BLTransaction().UpdateInspectorCashPayment(transactionData, lstSelectedTransactionIds, messageKey)
        End Function

        Public Function AllocateInspectorExcessPayment(ByVal employeeId As Integer, ByVal lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.AllocateInspectorExcessPayment
            ' The excess payment allocation uses the same ByRef messageKey pattern.
            Return New BLTransaction().AllocateInspectorExcessPayment(employeeId, lstSelectedTransactionIds, messageKey)
        End Function

        Public Function UpdateInspectorCreditPayment(ByVal lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UpdateInspectorCreditPayment
            ' The selected transaction ids go to the business layer in one call.
            Return New BLTransaction().UpdateInspectorCreditPayment(lstTransactionId, messageKey)
        End Function

        Public Function UpdateCreditInvoicePayment(ByVal loginuserId As Integer, ByVal technicianId As Long, ByVal lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.UpdateCreditInvoicePayment
            Return New BLTransaction().UpdateInspectorCreditPayment(lstTransactionId, messageKey)
        End Function

        Public Function GetInspectorPayment(ByVal TransactionId As Integer) As BLTransaction Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectorPayment
            ' The contract's GetInspectorPayment maps onto GetTransactionById.
            Return New BLTransaction().GetTransactionById(TransactionId)
        End Function

        Public Function DeleteInspectorPayment(ByVal TransactionId As Integer, ByRef messageKey As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.DeleteInspectorPayment
            ' The contract's DeleteInspectorPayment maps onto DeletePayment, and messageKey is
            ' ByRef.
            Return New BLTransaction().DeletePayment(TransactionId, messageKey)
        End Function

        Public Function GetInsectionBalance(ByVal scheduleId As Long, ByVal entityId As Long) As Decimal Implements CH.ServiceContract.IChecklistBasicBinding.GetInsectionBalance
            ' The balance is computed for a schedule and entity pair and returned as a Decimal.
            Return New BLTransaction().GetInsectionBalance(scheduleId, entityId)
        End Function

        Public Function GetInspectorCashBalance(ByVal employeeId As Long, ByVal transactionId As Long) As Decimal Implements CH.ServiceContract.IChecklistBasicBinding.GetInspectorCashBalance
            ' The cash balance is keyed by employee id and transaction id.
            Return New BLTransaction().GetInspectorCashBalance(employeeId, transactionId)
        End Function

        Public Function GetScheduleIdByScheduleCode(ByVal scheduleCode As String, ByVal employeeId As Long) As Long Implements CH.ServiceContract.IChecklistBasicBinding.GetScheduleIdByScheduleCode
            ' A schedule code is resolved to its id for the given employee.
            Return New BLAgendamentor().GetScheduleIdByScheduleCode(scheduleCode, employeeId)
        End Function

        Public Function GetEmployeeDefaultId(ByVal UserId As Integer) As Integer Implements CH.ServiceContract.IChecklistBasicBinding.GetEmployeeDefaultId
            ' This returns the employee default id for a user id.
            Return New BLEmployeeBasics().GetEmployeeDefaultId(UserId)
        End Function

        Public Function GetDocumentHeaderByInspectionId(ByVal scheduleId As Long) As BLDocumentHeader Implements CH.ServiceContract.IChecklistBasicBinding.GetDocumentHeaderByInspectionId
            ' The document header is read by schedule id.
            Return New BLDocumentHeader().GetDocumentHeaderByInspectionId(scheduleId)
        End Function

        Public Function GetPortalUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal userType As Integer, ByVal searchText As String) As List(Of BLExternalUser) Implements CH.ServiceContract.IChecklistBasicBinding.GetPortalUsers
            ' This uses a page index and size, with a ByRef recordCount, a user type and search
            ' text.
            Return New BLExternalUser().GetPortalUsers(pageIndex, pageSize, recordCount, userType, searchText)
        End Function

        Public Function CertificateGenerationBatch(ByVal loginUserId As Integer, ByVal lstCertificates As List(Of BLCertificateGeneration), ByRef strMessage As String) As Boolean Implements CH.ServiceContract.IChecklistBasicBinding.CertificateGenerationBatch
            Dim filePath As String = String.Empty
            ' This is the same business call as SPFTCertificatesGeneration, but this contract has
            ' no file path. A local empty filePath receives the ByRef result and is dropped.
            ' loginUserId is a plain Integer here, widened into the nullable parameter, so a value
            ' is always supplied.
            Return New CHReports.ReportGeneration().SPFTCertificates(lstCertificates, filePath, strMessage, loginUserId)
        End Function
    End Class
End Namespace
