' Reads and writes checklist execution detail rows and their log, formula results and related rows
' with LINQ to SQL, and in one method with ADO.NET. Most methods create a new BrareVio per call,
' so the queries they return stay lazy and are tied to that context, and updates either re-read
' the row in a fresh context or attach the caller's entity to one. Getdata and GetLogdata are the
' base queries that most filters build on. Deleting a detail first removes its dependent records
' (observations, critical combinations, company history, images, results, bill of material, tag
' values) and only then the detail row. The multiple-answer checks collect a question's sibling
' answer configurations and look for details already saved under the same execution.
Imports System.ComponentModel
Imports System.Configuration
Imports System.Data.Linq.SqlClient
Imports System.Web
Public Class DLCheckListExecutionDetails
    Inherits BaseData
    ''' <summary>
    ''' Each call builds its own BrareVio, and the query runs only when enumerated. Entities
    ''' read through here are not tracked by any context that another method creates.
    ''' </summary>
    Public Shared Function Getdata() As IQueryable(Of PI_ChecklistExecutionDetail)
        Dim Ctx As New BrareVio()
        Return From a In Ctx.PI_ChecklistExecutionDetails Order By a.ID
    End Function
    ''' <summary>
    ''' Log counterpart of Getdata: a fresh BrareVio per call, a lazy query, and rows ordered by ID.
    ''' </summary>
    Public Shared Function GetLogdata() As IQueryable(Of PI_ChecklistExecutionDetails_Log)
        Dim Ctx As New BrareVio()
        Return From a In Ctx.PI_ChecklistExecutionDetails_Logs Order By a.ID
    End Function
#Region "MasterSetInDropDownFromChecklistExeDetails"

    Public Shared Function GetRiskFactorForRelavantScale(ByVal Scaleid As Integer) As IQueryable(Of PI_TblRiskFactorScale)
        ' Reads through the inherited DataContext rather than a new BrareVio, and sorts by the
        ' Description of the linked risk factor.
        Return From a In DataContext.PI_TblRiskFactorScales Where a.ScaleId_PI_TblMastScale = Scaleid Order By a.PI_TblMastRiskFactor.Description

    End Function

    Public Shared Function GetAlert(p_intChecklistConfiqID As Long) As String
        ' FirstOrDefault on the projected Alert returns Nothing when no configuration has this ID.
        Return (From a In New BrareVio().PI_ChecklistConfigurations Where a.ID = p_intChecklistConfiqID).Select(Function(a) a.Alert).FirstOrDefault
    End Function

#End Region

#Region "GetDataMethod"

    Public Shared Function GetExecutionDetailsdata(ByVal p_intCheckListConfiqId As Long, ByVal p_intCheckListID As Long, ByVal p_intExecutionDetailsId As Long, Optional ByVal p_intExecutionId As Long = 0, Optional ByVal p_intProjectID As Integer = 0, Optional ByVal p_intProjectServiceID As Integer = 0, Optional ByVal p_intAgendamentorId As Integer = 0) As IQueryable(Of PI_ChecklistExecutionDetail)
        ' The branches are tried in order, and the first one that matches wins. For example, a
        ' positive p_intExecutionDetailsId returns that single row whatever the other arguments
        ' are. Config id 3, checklist 7 and agendamentor 9 take the second branch even if a
        ' project service is also given.
        If p_intExecutionDetailsId > 0 Then
            Return From a In Getdata() Where a.ID = p_intExecutionDetailsId
        ElseIf p_intCheckListConfiqId > 0 And p_intCheckListID > 0 And p_intAgendamentorId > 0 Then
            Return From a In Getdata() Where a.ID_PI_ChecklistConfiguration = p_intCheckListConfiqId And a.ServiceTypeID_DormeVelMastServiceType = p_intCheckListID And a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId
        ElseIf p_intProjectServiceID > 0 Then
            ' A positive agendamentor with both ids would already have taken the earlier branch.
            ' So here, when both ids are positive, the agendamentor filter compares with the
            ' passed value, which is then 0.
            If p_intCheckListConfiqId > 0 And p_intCheckListID > 0 Then
                Return From a In Getdata() Where a.ID_PI_ChecklistConfiguration = p_intCheckListConfiqId And a.ServiceTypeID_DormeVelMastServiceType = p_intCheckListID And a.ProjectID_DormeVelProjectBasics = p_intProjectID And a.ProjectServiceID_DormeVelProjectServices = p_intProjectServiceID And a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId
            Else
                ' The project id and agendamentor are always filtered here, even when they are
                ' left at their default of 0.
                Return From a In Getdata() Where a.ProjectID_DormeVelProjectBasics = p_intProjectID And a.ProjectServiceID_DormeVelProjectServices = p_intProjectServiceID And a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_intAgendamentorId
            End If

        ElseIf p_intCheckListConfiqId > 0 And p_intCheckListID > 0 Then
            Return From a In Getdata() Where a.ID_PI_ChecklistConfiguration = p_intCheckListConfiqId And a.ServiceTypeID_DormeVelMastServiceType = p_intCheckListID

        ElseIf p_intExecutionId > 0 Then
            ' This is the only branch that reorders, grouping rows by configuration. The other
            ' branches keep the ID order from Getdata.
            Return From a In Getdata() Where a.ID_PI_ChecklistExecution = p_intExecutionId Order By a.ID_PI_ChecklistConfiguration, a.ID
        Else
            ' With every id at 0 or below, the whole table comes back, ordered by ID.
            Return Getdata()
        End If

    End Function

    Public Shared Function GetExecutionDetailsdataWithColorType(Optional ByVal p_intExecutionId As Long = 0) As IQueryable(Of PI_ChecklistExecutionDetail)

        ' In SQL a NULL Type matches neither True nor False, so this keeps only details whose
        ' configuration has a type with a non-null Type. With the default execution id of 0, only
        ' rows whose execution id is 0 match.
        Return From a In Getdata() Where a.ID_PI_ChecklistExecution = p_intExecutionId And (a.PI_ChecklistConfiguration.PI_TblMastType.Type = True Or a.PI_ChecklistConfiguration.PI_TblMastType.Type = False) Order By a.ID_PI_ChecklistConfiguration, a.ID

    End Function

    ''' <summary>
    ''' To get all the question list orderby configuration wise, as new logic
    ''' Attached ordering by agendamuntor sort order(list order and default configuration sort order).
    ''' </summary>
    Public Shared Function GetExecutionDetailsdataOrderByConfiqWise(ByVal p_intCheckListID As Long) As IQueryable(Of PI_ChecklistExecutionDetail)
        ' p_intCheckListID is compared with the detail's execution header id, not with a checklist
        ' configuration.
        Dim Ctx As New BrareVio()

        ' Join needs key types that match in member names and types. So the configuration ID is
        ' cast to Long? to match the detail's nullable configuration id, and both sides name the
        ' service type member the same way. Details with a null configuration, or whose
        ' configuration has another service type, drop out. Ordering uses only the configuration's
        ' SortOrder, so the order among ties is not fixed.
        Dim mobjData = (From a In Ctx.PI_ChecklistExecutionDetails Where a.ID_PI_ChecklistExecution = p_intCheckListID).Join(Ctx.PI_ChecklistConfigurations, Function(a) New With {a.ServiceTypeID_DormeVelMastServiceType, .ConfigId = a.ID_PI_ChecklistConfiguration}, Function(b) New With {b.ServiceTypeID_DormeVelMastServiceType, .ConfigId = CType(b.ID, Long?)}, Function(a, b) New With {a, b}).OrderBy(Function(a) a.b.SortOrder)

        Return (From ab In mobjData Select ab.a)
    End Function

#End Region

#Region "Insert"

    Public Shared Function InsertChecklistExecutionDetails(ByVal p_ChecklistProperty As PI_ChecklistExecutionDetail) As Long
        Dim Ctx As New BrareVio()
        ' The creation time comes from BaseData.GetCurrentDateTime, not from the caller. Any value
        ' already set on the entity is overwritten.
        p_ChecklistProperty.CreationDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        Ctx.PI_ChecklistExecutionDetails.InsertOnSubmit(p_ChecklistProperty)
        Ctx.SubmitChanges()
        ' ID is read after SubmitChanges, so it is the key that the insert produced.
        Return p_ChecklistProperty.ID
    End Function
#End Region
#Region "Update"

    Public Shared Function UpdateCheckListExecutionDetails(ByVal p_ChecklistProperty As PI_ChecklistExecutionDetail) As Boolean
        Dim Ctx As New BrareVio()
        ' The stored row is read through Getdata in a different context, so it is not tracked by
        ' Ctx and can serve as the original for Attach. If no row has this ID, the next line
        ' throws a NullReferenceException.
        Dim objOldChecklistProperty = (From a In GetExecutionDetailsdata(0, 0, p_ChecklistProperty.ID)).FirstOrDefault
        ' The bookmark and creator fields are copied back from the stored row, so values the
        ' caller sends for them are never written.
        p_ChecklistProperty.BookMarkName = objOldChecklistProperty.BookMarkName
        p_ChecklistProperty.CreationDate = objOldChecklistProperty.CreationDate
        p_ChecklistProperty.CreatorUserId = objOldChecklistProperty.CreatorUserId
        p_ChecklistProperty.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        ' Attach with an original lets LINQ to SQL compare the two objects and write only the
        ' members that differ. The entity must not already belong to another context.
        Ctx.PI_ChecklistExecutionDetails.Attach(p_ChecklistProperty, objOldChecklistProperty)
        Ctx.SubmitChanges()
        ' Only True is returned; a failure surfaces as an exception from SubmitChanges.
        Return True

    End Function

#End Region

    Public Shared Function DeleteCheckListExecutionDetails(ByVal p_ChecklistExecutionDetailsId As Long, Optional ByRef p_ImageId As Long = 0) As Boolean

        ' The dependent records are removed first, in this order, and the detail row is deleted
        ' last.
        Try


            ' delete observation
            DLCheckListExeObservation.DeleteExecutionObservationProcess(p_ChecklistExecutionDetailsId, 0)
            ' Delete CED_CriticalCombination
            Call New DLCED_CriticalCombination().DeleteCED_CriticalCombination(p_ChecklistExecutionDetailsId)
            '' delete CompanyHistory
            DLCheckListExeCmpHistory.DeleteChecklistExecutionCompanyHistory(p_ChecklistExecutionDetailsId, 0)
            '' delete Supported Image
            p_ImageId = DLCheckListExeImage.DeleteChecklistExeImage(0, p_ChecklistExecutionDetailsId)

            DLCheckListExeImage.DeleteChecklistExeImage(0, p_ChecklistExecutionDetailsId)
            'Delete Result 
            DLCheckListExeResult.DeleteCheckListExeResultView(0, 0, p_ChecklistExecutionDetailsId)
            '' Delete Bill of material
            DeleteChecklistExeBOM(p_ChecklistExecutionDetailsId)

            Dim Ctx As New BrareVio()
            Dim objformulaid = (From a In Ctx.PI_ChecklistExecutionDetails Where a.ID = p_ChecklistExecutionDetailsId Select a.ID_PI_FormulaResultsHeader).FirstOrDefault

            ' The row is loaded through Ctx so that it is tracked there, and DeleteOnSubmit below
            ' can remove it in the same context.
            Dim objexistingCheckListExecutionDetails = (From a In Ctx.PI_ChecklistExecutionDetails Where a.ID = p_ChecklistExecutionDetailsId).FirstOrDefault
            If Not objexistingCheckListExecutionDetails Is Nothing Then
                ' Delete PhysicalTest Value object
                DLChecklistExecutionResult.DeleteChecklistExecutionResult(objexistingCheckListExecutionDetails.ID_PI_ChecklistExecution)

            End If

            '' Delete Tag values
            Call New DLCED_TagValues().DeleteCED_TagValues(p_ChecklistExecutionDetailsId)

            If Not objexistingCheckListExecutionDetails Is Nothing Then


                ' The formula result header link is cleared on the tracked entity before it is
                ' marked for deletion.
                objexistingCheckListExecutionDetails.ID_PI_FormulaResultsHeader = Nothing
                Ctx.PI_ChecklistExecutionDetails.DeleteOnSubmit(objexistingCheckListExecutionDetails)
                Ctx.SubmitChanges()


            End If
            ' True is returned even when no detail row existed; the dependent deletes have still
            ' run for that id.
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#Region "Project Data For ChecklistExecutionDetails"

    Public Shared Function GetProjectDetailsForCheckListExecutionDetails(ByVal p_ProjectObjectId As Integer, Optional ByVal p_TechnicoId As Integer = 0, Optional ByVal p_ChecklistId As Integer = 0) As IQueryable(Of DormeVelAgendamentor)

        ' Optional ids left at 0 are not skipped. They match only schedules with a TechnicoId of 0
        ' and a service type of 0.
        Return From a In DataContext.DormeVelAgendamentors Where (a.ProjectObjectId = p_ProjectObjectId And a.TechnicoId = p_TechnicoId And a.DormeVelProjectService.DormeVelMastserviceType.ServiceTypeId = p_ChecklistId) Or False Select a

    End Function

#End Region


#Region "Validation for multiple answers"



    ''' <summary>
    ''' This to check the already question answered the validation will do based on ExecutionheaderId
    ''' the Functionality of source this logic is, same question can be asked mutliple time on same checklistexecuion if it
    ''' is answered then only system allows to ask same question.
    ''' </summary>
    ''' <param name="p_CheckListExeID">checklist execution Id</param>
    ''' <param name="p_CheckListExeDetID">CEDId</param>
    ''' <param name="p_ChecklistParentid">parent id</param>
    Public Shared Function ValidateMultipleAnswerList(ByVal p_CheckListExeID As Long, ByVal p_CheckListExeDetID As Long, ByVal p_ChecklistParentid As Long) As IQueryable(Of PI_ChecklistExecutionDetail)
        ' A single context serves both the configuration lookups and the returned query, and that
        ' query stays lazy.
        Dim objCtx As New BrareVio()

        Dim mlstchldIds As New List(Of Long)()

        ' get chile ids for delete in list
        If (From c In objCtx.PI_ChecklistConfigurations Where c.ID = p_ChecklistParentid And c.MultipleAnswers = False).Count > 0 Then

            ' The child ids are loaded into a list so that Contains below becomes a SQL IN list,
            ' one parameter per id. An empty list matches no rows.
            mlstchldIds = (From c In objCtx.PI_ChecklistConfigurations Where c.ParentId = p_ChecklistParentid).Select(Function(a) a.ID).ToList

            ' If Cedexecutionid is zero means add option

            If p_CheckListExeDetID > 0 Then
                ' The detail being edited is excluded, so a question that is re-saved does not
                ' conflict with itself.
                Return From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID <> p_CheckListExeDetID And ed.ID_PI_ChecklistExecution = p_CheckListExeID And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration)
            Else
                Return From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = p_CheckListExeID And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration)
            End If

        End If

        ' This returns an empty query that can still be composed, not Nothing, so callers can call
        ' Count or Any on it directly.
        Return From a In objCtx.PI_ChecklistExecutionDetails Where False

    End Function


    ''' <summary>
    ''' Checks whether the answer may be given for the question in the checklist execution.
    ''' </summary>
    ''' <returns>False if the question does not allow multiple answers and another answer is already given, else True.
    ''' </returns>
    Public Shared Function AllowMultipleAnswer(ByVal pQuestionId As Long, ByVal pExecutionHeaderId As Long, ByVal pAnswerId As Long, Optional ByVal inspectionAssetId As Long = 0, Optional ByVal repeatQuestionId As String = "", Optional ByVal repeatLevelId As String = "") As Boolean

        Dim objCtx As New BrareVio()


        Dim mlstchldIds As New List(Of Long)()

        ' New changes in checklist configuration for multiple answer.
        ' Suppose for answer checklist-configuration can have {No multiple answer}, OutSide { permission not allowed}, Enable Level. 

        ' select the question from checklist configuration.

        Dim mlstConfigurations = (From lstConfig In DLCheckListConfig.GetData Where (lstConfig.ID = pQuestionId Or lstConfig.ParentId = pQuestionId)).ToList
        ' The question itself and its child answers are loaded together in one query; this picks
        ' the question out of that list.
        Dim mobjConfiguration = (From minConfig In mlstConfigurations Where minConfig.ID = pQuestionId).FirstOrDefault


        ' add the other answers of the question in mlstchldIds.
        mlstchldIds = (From minConfig In mlstConfigurations Where minConfig.ParentId = pQuestionId And minConfig.ID <> pAnswerId).Select(Function(a) a.ID).ToList()

        ' If Cedexecutionid is zero means add option. and allow multiple answer is false.
        'if answer already selected and repeated then config id could not alllo repeat
        If Not mobjConfiguration Is Nothing Then

            If Not mobjConfiguration.MultipleAnswers = True Then
                ' The scopes are tried in order: inspection asset, then repeated question, then
                ' repeated level, else the whole execution. In VB, Nothing <> "" is False, so
                ' passing Nothing for either string acts like "".
                If inspectionAssetId > 0 Then
                    'If already answered then it will return False.
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration) And ed.ID_PI_InspectionAssets = inspectionAssetId).Count = 0
                ElseIf repeatQuestionId <> "" Then
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration) And ed.RepeatQuestionId = repeatQuestionId And repeatQuestionId <> "").Count = 0
                ElseIf repeatLevelId <> "" Then
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration) And ed.RepeatLevelId = repeatLevelId And repeatLevelId <> "").Count = 0
                Else
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration)).Count = 0
                End If
            End If


        End If

        ' True is returned when the question is not found, or when its configuration allows
        ' multiple answers.
        Return True


    End Function

    ''' <summary>
    ''' This picks the same rows as AllowMultipleAnswer, but it has no repeated-level scope, and it
    ''' returns the rows instead of a yes/no answer.
    ''' </summary>
    Public Shared Function GetAlreadyAnswerDetails(ByVal pQuestionId As Long, ByVal pExecutionHeaderId As Long, ByVal pAnswerId As Long, Optional ByVal inspectionAssetId As Long = 0, Optional ByVal repeatQuestionId As String = "") As IQueryable(Of PI_ChecklistExecutionDetail)

        Dim objCtx As New BrareVio()


        Dim mlstchldIds As New List(Of Long)()

        ' New changes in checklist configuration for multiple answer.
        ' Suppose for answer checklist-configuration can have {No multiple answer}, OutSide { permission not allowed}, Enable Level. 

        ' select the question from checklist configuration.

        Dim mlstConfigurations = (From lstConfig In DLCheckListConfig.GetData Where (lstConfig.ID = pQuestionId Or lstConfig.ParentId = pQuestionId)).ToList
        Dim mobjConfiguration = (From minConfig In mlstConfigurations Where minConfig.ID = pQuestionId).FirstOrDefault


        ' add the other answers of the question in mlstchldIds.
        mlstchldIds = (From minConfig In mlstConfigurations Where minConfig.ParentId = pQuestionId And minConfig.ID <> pAnswerId).Select(Function(a) a.ID).ToList()

        ' If Cedexecutionid is zero means add option. and allow multiple answer is false.
        If Not mobjConfiguration Is Nothing Then
            If Not mobjConfiguration.MultipleAnswers = True Then
                If inspectionAssetId > 0 Then
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration) And ed.ID_PI_InspectionAssets = inspectionAssetId)
                ElseIf repeatQuestionId <> "" Then
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration) And ed.RepeatQuestionId = repeatQuestionId And repeatQuestionId <> "")
                Else
                    Return (From ed In objCtx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = pExecutionHeaderId And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration))
                End If
            End If
        End If
        ' Nothing, not an empty query, is returned when the question is missing or allows multiple
        ' answers, so callers must check for it before enumerating.
        Return Nothing


    End Function

    Public Shared Function GetLastExecutedData(ByVal p_CheckListExeId As Long) As String
        Dim mstrLastCheckListExeData As String = ""

        ' The newest detail of the execution that has a configuration supplies its configuration's
        ' ParentIDs. With no such detail, FirstOrDefault replaces the initial "" with Nothing.
        mstrLastCheckListExeData = (From a In New BrareVio().PI_ChecklistExecutionDetails Where a.ID_PI_ChecklistExecution = p_CheckListExeId _
                                   And a.ID_PI_ChecklistConfiguration IsNot Nothing Order By a.CreationDate Descending Select a.PI_ChecklistConfiguration.ParentIDs).FirstOrDefault

        Return mstrLastCheckListExeData
    End Function

#End Region

#Region "UpdateFormuleResult"
    Public Shared Function UpdateFormulaResult(ByVal p_ChecklistExecutionDetailId As Long, ByVal FormulaResultHeaderId As Long) As Boolean
        Dim Ctx As New BrareVio()
        ' First throws InvalidOperationException when no detail has this ID.
        Dim objChecklistExecutionDetails = (From a In Ctx.PI_ChecklistExecutionDetails Where a.ID = p_ChecklistExecutionDetailId).First
        ' A header id of 0 clears the link to NULL; any other value is stored as it is.
        If FormulaResultHeaderId = 0 Then
            objChecklistExecutionDetails.ID_PI_FormulaResultsHeader = Nothing
        Else
            objChecklistExecutionDetails.ID_PI_FormulaResultsHeader = FormulaResultHeaderId
        End If
        Ctx.SubmitChanges()
        Return True
    End Function
#End Region

    Public Shared Function UpdateChecklistConfigId(ByVal p_ChecklistExecutionDetailId As Long, ByVal configId As Long) As Boolean
        Dim Ctx As New BrareVio()
        ' First throws when the detail does not exist, and the new configuration id is stored
        ' without any check.
        Dim objChecklistExecutionDetails = (From a In Ctx.PI_ChecklistExecutionDetails Where a.ID = p_ChecklistExecutionDetailId).First
        objChecklistExecutionDetails.ID_PI_ChecklistConfiguration = configId
        Ctx.SubmitChanges()
        Return True
    End Function


    Public Shared Function DeleteExecutionDetailsIPad(ByVal p_CheckListExeID As Long, ByVal p_ChecklistParentid As Long, ByRef ID_CheckListExecutionDetails As Long, Optional ByRef p_ImageId As Long = 0) As Boolean
        Dim Ctx As New BrareVio()

        Dim mlstchldIds As New List(Of Long)()
        ' The children of the given parent are the candidate answer configurations used to find
        ' the detail.
        mlstchldIds = (From c In Ctx.PI_ChecklistConfigurations Where c.ParentId = p_ChecklistParentid).Select(Function(a) a.ID).ToList

        ' Only the first matching detail id is taken, with no ordering, so which one it is stays
        ' unspecified when several match. With no match, 0 is written to the ByRef argument and
        ' then passed on to the delete.
        ID_CheckListExecutionDetails = (From ed In Ctx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = p_CheckListExeID And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration)).Select(Function(a) a.ID).FirstOrDefault()
        'Delete all CheckListExecutionDetails
        DeleteCheckListExecutionDetails(ID_CheckListExecutionDetails, p_ImageId)

        Return True
    End Function

    Public Shared Function GetExecutionDetailsID(ByVal p_CheckListExeID As Long, ByVal p_ChecklistParentid As Long) As Long
        Dim Ctx As New BrareVio()

        Dim mlstchldIds As New List(Of Long)()
        mlstchldIds = (From c In Ctx.PI_ChecklistConfigurations Where c.ParentId = p_ChecklistParentid).Select(Function(a) a.ID).ToList

        ' This uses the same lookup as DeleteExecutionDetailsIPad but deletes nothing; it returns
        ' 0 when no detail of the execution answers under the parent.
        Return (From ed In Ctx.PI_ChecklistExecutionDetails Where ed.ID_PI_ChecklistExecution = p_CheckListExeID And mlstchldIds.Contains(ed.ID_PI_ChecklistConfiguration)).Select(Function(a) a.ID).FirstOrDefault

    End Function

    ' To get list of Checklist execution detais based on execution Header id in schedule details 
    Public Shared Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Long) As IQueryable(Of PI_ChecklistExecutionDetail)
        Return From a In Getdata Where a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_AgendamentorID

    End Function


    Public Shared Function GetDisagreeDataByChecklistExecutionDetail(ByVal p_ExecutionDetailId As Long, ByVal p_AnswerId As Long) As IQueryable(Of PI_ChecklistExecutionDetails_Log)
        Dim Ctx As New BrareVio()
        ' p_ExecutionDetailId is matched against the log's question configuration id, and
        ' p_AnswerId against its answer configuration id.
        Return From a In GetLogdata Where a.ID_PI_ChecklistConfiguration_Question = p_ExecutionDetailId And a.ID_PI_ChecklistConfiguration_Answer = p_AnswerId


    End Function
    'To get Execution details based on inspection asset id or notexecuted or blank inspection asset
    Public Shared Function GetExecutionDetailsByInspectionAssetID(ByVal p_AgendamentorID As Long, ByVal InspectionAssetId As Long) As IQueryable(Of PI_ChecklistExecutionDetail)
        ' An asset id of 0 selects by schedule. Any other value filters by asset only and ignores
        ' p_AgendamentorID.
        If InspectionAssetId = 0 Then
            Return From a In Getdata Where a.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = p_AgendamentorID
        Else
            Return From a In Getdata Where a.ID_PI_InspectionAssets = InspectionAssetId
        End If

    End Function

    Public Function UpdateChecklistExecutionDetailsForFormulaResult(ByVal p_ChecklistExecutionDetailId As Long, ByVal formulaResult As Decimal, ByVal formulaResultHeaderID As Long) As Boolean
        Dim Ctx As New BrareVio()
        ' The formula result value and its header link are set together and saved in one
        ' SubmitChanges.
        Dim objChecklistExecutionDetails = (From a In Ctx.PI_ChecklistExecutionDetails Where a.ID = p_ChecklistExecutionDetailId).First
        If Not objChecklistExecutionDetails Is Nothing Then
            objChecklistExecutionDetails.FormulaResultValue = formulaResult
            objChecklistExecutionDetails.ID_PI_FormulaResultsHeader = formulaResultHeaderID
            Ctx.SubmitChanges()
        End If
    End Function

    ''' <summary>
    ''' The returned header ID is the value that UpdateChecklistExecutionDetailsForFormulaResult and
    ''' UpdateFormulaResult take as the header id. SaveFormulaResultDetail also needs it, so the
    ''' header is saved first.
    ''' </summary>
    Public Function SaveFormulaResultHeader(ByVal formulaId As Long, ByVal formulaValue As Decimal, ByVal userId As Integer, ByVal ClientId As Integer, ByVal Businessverticalid As Long) As Long
        Dim Ctx As New BrareVio()

        Dim objFormulaResultHeader As New PI_FormulaResultsHeader
        objFormulaResultHeader.ID_PI_FormulaHeader = formulaId
        objFormulaResultHeader.ResultValue = formulaValue
        objFormulaResultHeader.CreatorUserID = userId
        objFormulaResultHeader.CreationDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        objFormulaResultHeader.ClientID_DormeVelClientBasic = ClientId
        objFormulaResultHeader.ID_BusinessVerticals = Businessverticalid
        Ctx.PI_FormulaResultsHeaders.InsertOnSubmit(objFormulaResultHeader)
        Ctx.SubmitChanges()
        Return objFormulaResultHeader.ID
    End Function

    Public Function SaveFormulaResultDetail(ByVal formulaResultHeaderId As Long, ByVal formulaDetailId As Long, ByVal formulaValue As Decimal, ByVal userId As Integer) As Long
        Dim Ctx As New BrareVio()
        Dim objFormulaResultDetail As New PI_FormulaResultsDetail
        ' The detail row is tied to a header that SaveFormulaResultHeader has already created.
        objFormulaResultDetail.ID_PI_FormulaResultsHeader = formulaResultHeaderId
        objFormulaResultDetail.ID_PI_FormulaDetails = formulaDetailId
        objFormulaResultDetail.FormulaValue = formulaValue
        objFormulaResultDetail.CreatorUserID = userId
        objFormulaResultDetail.CreationDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
        Ctx.PI_FormulaResultsDetails.InsertOnSubmit(objFormulaResultDetail)
        Ctx.SubmitChanges()
        Return objFormulaResultDetail.ID

    End Function
    'to update freetext
    Public Shared Function UpdateCheckListExecutionDetail(ByVal ID As Integer, ByVal Freetext As String) As Boolean
        Dim strQry As String = ""
        ' Plain ADO.NET with parameters writes only the FreeTexts column and leaves every other
        ' column of the row untouched.
        strQry = "Update PI_ChecklistExecutionDetails set FreeTexts = @FreeTexts where ID = @ID"
        Dim objCon As New DLADOConnection
        Dim sqlcmd As SqlClient.SqlCommand
        ' When the connection does not open, nothing runs and the function ends without a Return,
        ' so it yields the default of False.
        If objCon.OpenConnection Then
            Try
                sqlcmd = New SqlClient.SqlCommand(strQry, objCon.m_dbConnection)
                sqlcmd.CommandType = CommandType.Text
                ' If(Freetext, "") turns Nothing into an empty string, so this method never writes
                ' NULL to the column.
                sqlcmd.Parameters.Add("@FreeTexts", SqlDbType.NVarChar).Value = If(Freetext, "")
                sqlcmd.Parameters.AddWithValue("@ID", ID)
                sqlcmd.ExecuteNonQuery()
                Return True
            Finally
                If sqlcmd IsNot Nothing Then sqlcmd.Dispose()
                ' The connection is closed in Finally, so it is released even when ExecuteNonQuery
                ' throws.
                objCon.m_dbConnection.Close()
            End Try
        End If

    End Function

    ' delete checklist execution bill of material
    Private Shared Function DeleteChecklistExeBOM(ByVal p_ExecutionDetailId As Long) As Boolean

        ' Using disposes this context when the method leaves, unlike most methods here.
        Using objCtx As New BrareVio()

            Dim mobjChklExeBOM As New List(Of PI_ChecklistExecutionDetailsBOM)()
            ' An id of 0 or less skips the query, leaves the list empty and still returns True.
            If p_ExecutionDetailId > 0 Then
                mobjChklExeBOM = (From ibom In objCtx.PI_ChecklistExecutionDetailsBOMs Where ibom.ID_PI_CheckListExecutionDetails = p_ExecutionDetailId).ToList
            End If
            ' SubmitChanges runs only when there is something to delete.
            If mobjChklExeBOM.Count > 0 Then
                objCtx.PI_ChecklistExecutionDetailsBOMs.DeleteAllOnSubmit(mobjChklExeBOM)
                objCtx.SubmitChanges()

            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' "answered$total" for one execution of a checklist: the questions (Type "Q") of the
    ''' checklist that have an answer in the execution, and all its active questions. "3$10" means
    ''' 3 of 10.
    ''' </summary>
    Public Shared Function GetQuestionsCount(ByVal p_CheckListExeId As Long, ByVal p_CheckListId As Long) As String
        Dim Ctx As New BrareVio()
        ' Inactive questions are left out of both counts, even when they have an answer.
        Dim questions = From c In Ctx.PI_ChecklistConfigurations
                        Where c.ServiceTypeID_DormeVelMastServiceType = p_CheckListId AndAlso c.Type = "Q"c AndAlso c.IsActive
        ' An answer's configuration points to its question through ParentId. So a question counts
        ' as answered when any detail of the execution uses one of its answer configurations.
        Dim answeredQuestionIds = From d In Ctx.PI_ChecklistExecutionDetails
                                  Where d.ID_PI_ChecklistExecution = p_CheckListExeId AndAlso d.ID_PI_ChecklistConfiguration IsNot Nothing
                                  Select d.PI_ChecklistConfiguration.ParentId
        Dim answered As Integer = (From q In questions Where answeredQuestionIds.Contains(q.ID)).Count()
        ' The two counts run as separate queries on the same context.
        Return answered.ToString() & "$" & questions.Count().ToString()
    End Function

    ''' <summary>
    ''' How many answers the schedule's executions hold under one parent (question or level);
    ''' with a LevelGuid, only those of that repetition of the level.
    ''' </summary>
    Public Shared Function GetNumberofExcecution(ByVal agendamentorId As Long, ByVal parentId As Long, ByVal LevelGuid As String) As Long
        ' LongCount runs the count in SQL. When LevelGuid is null or empty, every answer under the
        ' parent is counted; otherwise LevelGuid is compared with RepeatQuestionId.
        Return (From d In New BrareVio().PI_ChecklistExecutionDetails
                Where d.PI_ChecklistExecution.AgendamentorId_DormeVelAgendamentor = agendamentorId AndAlso
                      d.PI_ChecklistConfiguration.ParentId = parentId AndAlso
                      (String.IsNullOrEmpty(LevelGuid) OrElse d.RepeatQuestionId = LevelGuid)).LongCount()
    End Function

End Class
