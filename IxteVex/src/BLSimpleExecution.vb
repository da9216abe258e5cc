' Builds serializable checklist question and answer models for one agenda entry from configuration
' rows, adding each row's execution status. Each public method gets a query of configuration rows
' from the data layer, paged or not, and passes it to Getdata. Getdata keeps only rows of the
' requested type ("Q" for questions, "A" for answers) and projects them into models.
' GetQuestionAnswers and its paged form then run Getdata again for each question over that
' question's child rows and store the result in AnswersList, giving a two-level tree. When a query
' yields no rows, one placeholder with ID -1 is returned instead of an empty list, so callers must
' recognise that ID.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Public Class BLSimpleExecution
    Inherits BLCheckListConfig


#Region "Attributes and Properties"
    ''' <summary>
    ''' Parent description, filled by Getdata through a data-layer lookup; it holds an empty string
    ''' rather than Nothing until set.
    ''' </summary>
    <DataMember()>
    Public Property dbParentDesc() As String
        Get
            Return _dbParentDesc
        End Get
        Set(value As String)
            _dbParentDesc = value
        End Set
    End Property
    Private _dbParentDesc As String = String.Empty
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Answer models nested under a question. Only the GetQuestionAnswers methods fill it, so it
    ''' stays Nothing on lists from the other public methods and on the answer models themselves.
    ''' </summary>
    <DataMember>
    Public Property AnswersList As List(Of BLSimpleExecution)

    <DataMember()>
    Public Property ID_PI_ChecklistExecutionDetails() As Long
        Get
            Return _ID_PI_ChecklistExecutionDetails
        End Get
        Set(value As Long)
            _ID_PI_ChecklistExecutionDetails = value
        End Set
    End Property
    Private _ID_PI_ChecklistExecutionDetails As Long


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' pAgendaMendorId is nullable here although every public caller passes a plain Integer. It
    ''' never selects rows: it is copied onto each model and used only for the execution-status
    ''' lookups.
    ''' </summary>
    Private Shared Function Getdata(ByVal IqServiceConfiq As IQueryable(Of Data.PI_ChecklistConfiguration), ByVal pAgendaMendorId As Integer?, pType As String) As List(Of BLSimpleExecution)
        ' Each projected row makes three extra data-layer calls: parent description, executed flag
        ' and execution-details ID. A null ParentId is looked up as 0. dbHasChild and dbIsParent
        ' both come from HasChild, and null counts as False. For example, a row with HasChild
        ' Nothing and ParentId Nothing gets both flags False and the parent description for ID 0.
        Dim ListPI_ChecklistConfiguration As List(Of BLSimpleExecution) = (From a In IqServiceConfiq Where a.Type = pType Select New BLSimpleExecution With {
                                                                                                              .dbID = a.ID,
                                                                                                              .dbDescription = a.Description,
                                                                                                              .dbParentId = a.ParentId,
                                                                                                              .dbParentDesc = Data.DLCheckListConfig.GetParentDescription(a.ParentId.GetValueOrDefault()),
                                                                                                              .dbAlert = a.Alert,
                                                                                                              .dbIsActive = a.IsActive,
                                                                                                              .dbIsMultiLineObservation = a.IsMultiLineObservation,
                                                                                                              .dbScaleID_PI_tblMastScale = CType(a.ScaleID_PI_tblMastScale, Long?),
                                                                                                              .dbTypeID_PI_TblMastTypes = a.TypeID_PI_TblMastTypes,
                                                                                                              .dbScaleValue = a.PI_TblMastScale.Scale,
                                                                                                              .dbType = a.Type,
                                                                                                              .dbColorType = a.PI_TblMastType.Type,
                                                                                                              .dbHasChild = a.HasChild.GetValueOrDefault(False),
                                                                                                              .dbIsParent = a.HasChild.GetValueOrDefault(False),
                                                                                                              .dbtmpExistingServConfiqId = a.tmpExistingServConfiqId,
                                                                                                              .dbtmpExistingParentId = a.tmpExistingParentId,
                                                                                                              .dbServiceTypeID_DormeVelMastServiceType = a.ServiceTypeID_DormeVelMastServiceType,
                                                                                                              .dbMoveTo = a.MoveTo,
                                                                                                              .dbParentIDs = a.ParentIDs,
                                                                                                              .dbSortOrder = a.SortOrder,
                                                                                                              .dbBookMarkname = a.BookMarkName,
                                                                                                              .dbMultipleAnswers = a.MultipleAnswers.GetValueOrDefault(False),
                                                                                                              .dbRiskFactorRequired = a.RiskFactorRequired.GetValueOrDefault(False),
                                                                                                              .dbHideInReportGen = a.HideInReportGen,
                                                                                                              .dbIsFreeText = a.IsFreeText.GetValueOrDefault(False),
                                                                                                              .dbAlternateText = a.AlternateText,
                                                                                                              .dbCreatorUserId = a.CreatorUserId,
                                                                                                              .dbCreationDate = a.CreationDate,
                                                                                                              .dbModifierUserId = a.ModifierUserId,
                                                                                                              .dbModifiedDate = a.ModifiedDate,
                                                                                                              .dbAgendamentorId_DormeVelAgendamentor = pAgendaMendorId,
                                                                                                              .dbAlert_image_Url = a.Alert_Image_Url,
                                                                                                              .dbID_PI_FormulaHeader = a.ID_PI_FormulaHeader,
                                                                                                              .dbIsExecuted = Data.DLCheckListConfig.CheckExistInExecution(a.ID, pAgendaMendorId),
                                                                                                              .dbID_ChecklistExecutionDetails = Data.DLCheckListConfig.GetExecutionDetailsId(a.ID, pAgendaMendorId),
                                                                                                              .dbIs_DynamicAnswer = a.Is_DynamicAnswer,
                                                                                                              .dbIsMandatory = a.IsMandatory,
                                                                                                              .dbIs_Critical = a.Is_Critical
                                                                                              }).ToList

        ' An empty result, whether the data layer returned nothing or no row matched pType,
        ' becomes the single placeholder from GetDefaultData, so callers never receive an empty
        ' list from this method.
        If ListPI_ChecklistConfiguration.Count = 0 Then
            ListPI_ChecklistConfiguration = GetDefaultData()
        End If
        ' ToList builds a new list, so the caller never shares the list that was built above.
        Return ListPI_ChecklistConfiguration.ToList
    End Function
    ''' <summary>
    ''' The placeholder has ID -1, an empty description, no parent and IsActive True. Every other
    ''' property, including AnswersList and the execution fields, keeps its default value.
    ''' </summary>
    Private Shared Function GetDefaultData() As List(Of BLSimpleExecution)
        Dim PlistDefault As New List(Of BLSimpleExecution)()

        PlistDefault.Add(New BLSimpleExecution With {.dbID = -1, .dbDescription = String.Empty, .dbParentId = Nothing, .dbIsActive = True})

        Return PlistDefault
    End Function

    ''' <summary>
    ''' Get the question value of checklist for ipad
    ''' </summary>
    Public Function GetCheckListConfigurationQuestionForIPad(pCheckListId As Long, ByVal pAgendaMendorId As Integer) As List(Of BLSimpleExecution)
        ' Returns every question row the data layer gives for the checklist. The agenda ID changes
        ' only the execution fields on each model, not which questions appear.
        Return Getdata(Data.DLCheckListConfig.GetCheckListConfigurationQuestionForIPad(pCheckListId), pAgendaMendorId, "Q")
    End Function
    ''' <summary>
    ''' Get the question value of checklist for ipad using paging
    ''' </summary>
    Public Function GetCheckListConfigQuestion_Paging(pCheckListId As Long, ByVal pAgendaMendorId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)
        ' Only the checklist ID, page size and start index reach the data layer, so it alone
        ' decides the page. The agenda ID is applied afterwards in Getdata's projection.
        Return Getdata(Data.DLCheckListConfig.GetCheckListConfigQuestion_Paging(pCheckListId, pageSize, pStartIndex), pAgendaMendorId, "Q")
    End Function
    ''' <summary>
    ''' Get the answers value of checklist
    ''' </summary>
    Public Function GetQuestionAnswers(pCheckListID As Long, pAgendamentoId As Integer) As List(Of BLSimpleExecution)
        ' Because Getdata substitutes the placeholder, a checklist with no questions still gives a
        ' one-item list here. The loop then runs once and requests the child rows of ID -1.
        Dim AllDetails As List(Of BLSimpleExecution) = GetCheckListConfigurationQuestionForIPad(pCheckListID, pAgendamentoId)
        Dim lstModels As List(Of BLSimpleExecution)
        If Not AllDetails Is Nothing AndAlso AllDetails.Count > 0 Then
            For Each searchforid As BLSimpleExecution In AllDetails
                ' Each question costs its own child query plus the per-row lookups in Getdata, so
                ' the work grows with questions times answers. A question with no matching "A"
                ' children gets an AnswersList holding only the -1 placeholder.
                lstModels = Getdata(Data.DLCheckListConfig.GetAllPIChildConfiqurationList(searchforid.dbID), pAgendamentoId, "A")
                searchforid.AnswersList = lstModels
            Next
        End If
        Return AllDetails
    End Function
    ''' <summary>
    ''' Get the answers value of checklist with paging
    ''' </summary>
    Public Function GetQuestionAnswers_Paging(pCheckListID As Long, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)
        ' Same steps as GetQuestionAnswers, but answers are attached only to the questions on the
        ' requested page, which keeps the per-question queries limited to that page.
        Dim AllDetails As List(Of BLSimpleExecution) = GetCheckListConfigQuestion_Paging(pCheckListID, pAgendamentoId, pageSize, pStartIndex)
        Dim lstModels As List(Of BLSimpleExecution)
        If Not AllDetails Is Nothing AndAlso AllDetails.Count > 0 Then
            For Each searchforid As BLSimpleExecution In AllDetails
                lstModels = Getdata(Data.DLCheckListConfig.GetAllPIChildConfiqurationList(searchforid.dbID), pAgendamentoId, "A")
                searchforid.AnswersList = lstModels
            Next
        End If
        Return AllDetails
    End Function
    ''' <summary>
    ''' Get the number of questions of checklist
    ''' </summary>
    Public Function GetCheckListConfigQuestion_Count(pChecklistID As Long) As Integer
        ' The count comes straight from the data layer and bypasses Getdata, so neither the "Q"
        ' filter nor the placeholder applies. A checklist with no questions can therefore report a
        ' count that differs from the one-item list the other methods return.
        Return Data.DLCheckListConfig.GetCheckListConfigQuestion_Count(pChecklistID)
    End Function
#End Region
End Class
