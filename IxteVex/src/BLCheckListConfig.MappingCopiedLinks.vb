Imports BralaVex

Partial Public Class BLCheckListConfig

#Region "Mapping and copied links"

    ''' <summary>
    ''' Maps configuration rows to business objects, in the query's order. With an agenda ID
    ''' above 0 the items carry it (RefreshExecutionDetailsInConfiquration then looks up their
    ''' execution); with 0 or Nothing they carry none.
    ''' </summary>
    Private Shared Function Getdata(ByVal pQuery As IQueryable(Of PI_ChecklistConfiguration), ByVal pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        Dim lst As List(Of BLCheckListConfig) = (From a In pQuery
                                                 Select New BLCheckListConfig With {
                                           .dbID = a.ID,
                                           .dbServiceTypeID_DormeVelMastServiceType = a.ServiceTypeID_DormeVelMastServiceType,
                                           .dbTypeID_PI_TblMastTypes = a.TypeID_PI_TblMastTypes,
                                           .dbDescription = a.Description,
                                           .dbParentId = a.ParentId,
                                           .dbAlert = a.Alert,
                                           .dbScaleID_PI_tblMastScale = a.ScaleID_PI_tblMastScale,
                                           .dbMoveTo = a.MoveTo,
                                           .dbIsActive = a.IsActive,
                                           .dbIsMultiLineObservation = a.IsMultiLineObservation,
                                           .dbtmpExistingServConfiqId = a.tmpExistingServConfiqId,
                                           .dbtmpExistingParentId = a.tmpExistingParentId,
                                           .dbSortOrder = a.SortOrder,
                                           .dbHasChild = a.HasChild,
                                           .dbMultipleAnswers = a.MultipleAnswers,
                                           .dbRiskFactorRequired = a.RiskFactorRequired,
                                           .dbAlternateText = a.AlternateText,
                                           .dbParentIDs = a.ParentIDs,
                                           .dbIsFreeText = a.IsFreeText,
                                           .dbBookMarkname = a.BookMarkName,
                                           .dbHideInReportGen = a.HideInReportGen,
                                           .dbCreatorUserId = a.CreatorUserId,
                                           .dbCreationDate = a.CreationDate,
                                           .dbModifierUserId = a.ModifierUserId,
                                           .dbModifiedDate = a.ModifiedDate,
                                           .dbID_PI_FormulaHeader = a.ID_PI_FormulaHeader,
                                           .dbAlert_image_Url = a.Alert_Image_Url,
                                           .dbDefaultDesc = a.DefaultDesc,
                                           .dbIsMandatory = a.IsMandatory,
                                           .dbID_PI_PassCutoffConfiguration = a.ID_PI_PassCutoffConfiguration,
                                           .dbID_PI_TblCorrectiveActions_1 = a.ID_PI_TblCorrectiveActions_1,
                                           .dbID_PI_TblCorrectiveActions_2 = a.ID_PI_TblCorrectiveActions_2,
                                           .dbID_PI_TblCorrectiveActions_3 = a.ID_PI_TblCorrectiveActions_3,
                                           .dbIs_DynamicAnswer = a.Is_DynamicAnswer,
                                           .dbExpression = a.Expression,
                                           .dbCompareValueFrom = a.CompareValueFrom,
                                           .dbCompareValueTo = a.CompareValueTo,
                                           .dbID_PI_ChecklistConfiguration_Positive = a.ID_PI_ChecklistConfiguration_Positive,
                                           .dbID_PI_ChecklistConfiguration_Negative = a.ID_PI_ChecklistConfiguration_Negative,
                                           .dbIs_Critical = a.Is_Critical,
                                           .dbID_PI_ChecklistConfiguration_DefaultAnswer = a.ID_PI_ChecklistConfiguration_DefaultAnswer,
                                           .dbFreeTextType = a.FreeTextType,
                                           .dbFreeTextList = a.FreeTextList,
                                           .dbID_PI_Articles = a.ID_PI_Articles,
                                           .dbPre_AttachedImage = a.Pre_AttachedImage,
                                           .dbTerminate = a.Terminate,
                                           .dbRepeatLQ = a.RepeatLQ,
                                           .dbDynamicFieldMapping = a.DynamicFieldMapping,
                                           .dbCriticalCombinationRequired = a.CriticalCombinationRequired,
                                           .dbSendToERP = a.SendToERP,
                                           .dbTextoQueixaCliente = a.TextoQueixaCliente,
                                           .dbDescricaoIntervencao = a.DescricaoIntervencao,
                                           .dbPedidoCliente = a.PedidoCliente,
                                           .dbAvariaImobilizante = a.AvariaImobilizante,
                                           .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate,
                                           .dbIncludeObservation = a.IncludeObservation,
                                           .dbUniqueCode = a.UniqueCode,
                                           .dbIsForceTask = a.IsForceTask.GetValueOrDefault(False),
                                           .dbIsForceAttachment = a.IsForceAttachment.GetValueOrDefault(False),
                                           .dbTemplateUniqueCode = a.TemplateUniqueCode,
                                           .dbID_PI_Tag = a.ID_PI_Tag,
                                           .dbIsUndeletable = a.IsUndeletable,
                                           .dbCorrectiveActions = a.CorrectiveActions,
                                           .dbID_PI_ChecklistKPI = a.ID_PI_ChecklistKPI,
                                           .dbIsUploadObservationDocuments = a.IsUploadObservationDocuments,
                                           .dbUploadDocumentTo = a.UploadDocumentTo,
                                           .dbTaskType = a.TaskType,
                                           .dbClause = a.Clause,
                                           .dbMinValue = a.MinValue,
                                           .dbMaxValue = a.MaxValue,
                                           .dbInterval = a.Interval,
                                           .dbID_InternalTable = a.ID_InternalTable,
                                           .dbIsForceComments = a.IsForceComments.GetValueOrDefault(False),
                                           .dbRepeatLQTrans = a.RepeatLQTrans,
                                           .dbIsCopyResponseToInspection = a.IsCopyResponseToInspection,
                                           .dbHideQuestion = a.HideQuestion,
                                           .dbSelectOutput = a.SelectOutput,
                                           .dbType = a.Type,
                                           .dbID_CascadingDropdownMaster = a.ID_PI_CCCascadingDropdownMaster,
                                           .dbColorType = a.PI_TblMastType.Type,
                                           .dbPI_TblMastTypesDescription = a.PI_TblMastType.Description,
                                           .dbScaleValue = a.PI_TblMastScale.Scale,
                                           .dbScaleDescription = a.PI_TblMastScale.Description,
                                           .dbScaleDisplayText = a.PI_TblMastScale.ReportDisplayText,
                                           .dbScaleShortDisplayText = a.PI_TblMastScale.ReportShortDisplayText,
                                           .dbScaleColor = a.PI_TblMastScale.ColorCode}).ToList()
        If pAgendaMendorId > 0 Then
            For Each item As BLCheckListConfig In lst
                item.dbAgendamentorId_DormeVelAgendamentor = pAgendaMendorId
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' The same mapping without execution data, for defining the checklist.
    ''' </summary>
    Private Shared Function GetdataLite(ByVal pQuery As IQueryable(Of PI_ChecklistConfiguration), ByVal pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        Return Getdata(pQuery, 0)
    End Function

    ''' <summary>
    ''' After nodes are copied from a source checklist (each copy keeps its source node's ID in
    ''' tmpExistingServConfiqId), points each copy's default answer at the copy of its source's
    ''' default answer. With a list of template codes only those copies are changed.
    ''' </summary>
    Private Sub ApplyDefaultAnswers(ByVal pSourceChecklistId As Long, ByVal pNewChecklistId As Long, ByVal lstTemplateUniqueCodes As List(Of Integer))
        RemapCopiedLinks(pSourceChecklistId, pNewChecklistId, lstTemplateUniqueCodes, True)
    End Sub

    ''' <summary>
    ''' Like ApplyDefaultAnswers, for the critical combination's positive and negative answers.
    ''' </summary>
    Private Sub ApplyCriticalCombination(ByVal pSourceChecklistId As Long, ByVal pNewChecklistId As Long, ByVal lstTemplateUniqueCodes As List(Of Integer))
        RemapCopiedLinks(pSourceChecklistId, pNewChecklistId, lstTemplateUniqueCodes, False)
    End Sub

    Private Shared Sub RemapCopiedLinks(ByVal pSourceChecklistId As Long, ByVal pNewChecklistId As Long, ByVal lstTemplateUniqueCodes As List(Of Integer), ByVal isDefaultAnswer As Boolean)
        Using db As New BrareVio
            Dim sourceNodes As Dictionary(Of Long, PI_ChecklistConfiguration) = db.PI_ChecklistConfigurations.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pSourceChecklistId).ToDictionary(Function(a) a.ID)
            Dim copies As List(Of PI_ChecklistConfiguration) = db.PI_ChecklistConfigurations.Where(Function(a) a.ServiceTypeID_DormeVelMastServiceType = pNewChecklistId AndAlso a.tmpExistingServConfiqId IsNot Nothing).ToList()
            copies = copies.Where(Function(a) sourceNodes.ContainsKey(a.tmpExistingServConfiqId.Value) AndAlso a.ID <> a.tmpExistingServConfiqId.Value).ToList()
            ' The newest copy of a source node stands for it.
            Dim copyOf As Dictionary(Of Long, Long) = copies.GroupBy(Function(a) a.tmpExistingServConfiqId.Value).ToDictionary(Function(g) g.Key, Function(g) g.Max(Function(a) a.ID))
            Dim mapLink = Function(sourceLink As Long?) As Long?
                              If sourceLink.HasValue AndAlso copyOf.ContainsKey(sourceLink.Value) Then
                                  Return copyOf(sourceLink.Value)
                              End If
                              Return Nothing
                          End Function

            For Each copy As PI_ChecklistConfiguration In copies
                If lstTemplateUniqueCodes IsNot Nothing AndAlso Not lstTemplateUniqueCodes.Contains(copy.TemplateUniqueCode.GetValueOrDefault()) Then
                    Continue For
                End If
                Dim source As PI_ChecklistConfiguration = sourceNodes(copy.tmpExistingServConfiqId.Value)
                If isDefaultAnswer Then
                    copy.ID_PI_ChecklistConfiguration_DefaultAnswer = mapLink(source.ID_PI_ChecklistConfiguration_DefaultAnswer)
                Else
                    copy.ID_PI_ChecklistConfiguration_Positive = mapLink(source.ID_PI_ChecklistConfiguration_Positive)
                    copy.ID_PI_ChecklistConfiguration_Negative = mapLink(source.ID_PI_ChecklistConfiguration_Negative)
                End If
            Next
            db.SubmitChanges()
        End Using
    End Sub

#End Region

End Class
