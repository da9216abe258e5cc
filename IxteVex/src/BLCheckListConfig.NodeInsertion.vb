' Copies checklist configuration nodes into another checklist in two ways. The first updates a
' checklist from the template it was created from. Template nodes are matched to checklist nodes
' by their template unique code. Only selected template nodes whose code the checklist lacks are
' inserted, each placed under the checklist node that carries its template parent's code. The
' second fills a new checklist from a source checklist, either wholesale or from a list of
' selected nodes. Both paths finish by calling ApplyDefaultAnswers and then
' ApplyCriticalCombination for the source and target checklists.
Imports BralaVex
Imports SHLOK.Notifications.EmailNotifier
Imports System.Web

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness

#Region "Methods"

    ''' <summary>
    ''' Returns True whenever it completes, and failures surface as exceptions rather than False. A
    ''' checklist without a template parent is left unchanged.
    ''' </summary>
    Public Function UpdateCheckListFromTemplateChecklist(ByVal userId As Integer, ByVal checklistId As Long, ByVal ids As List(Of Long)) As Boolean
        Try
            Dim defaultParentID As Long
            Dim parentChecklistId As Long
            Dim parentTemplateCode As Integer
            Dim lstTemplateSubQuestions As New List(Of Integer)
            Dim lstChecklistSubQuestions As New List(Of Integer)
            Dim lstNewlyAddedSubQuestions As New List(Of Integer)
            Dim objChecklistConfig As New BLCheckListConfig

            Using db As New BrareVio
                'Get the template the checklist was created from
                parentChecklistId = (From a In db.DormeVelMastserviceTypes Where a.ServiceTypeId = checklistId Select a.ParentId.GetValueOrDefault(0)).FirstOrDefault
                ' A null ParentId becomes 0, and an unknown checklist id also gives 0 through
                ' FirstOrDefault, so both cases skip all work and still return True.
                If parentChecklistId > 0 Then

                    'Get sub questions from template
                    lstTemplateSubQuestions = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = parentChecklistId Select a.TemplateUniqueCode.GetValueOrDefault(0)).ToList

                    'Get sub questions from checklist
                    lstChecklistSubQuestions = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = checklistId Select a.TemplateUniqueCode.GetValueOrDefault(0)).ToList

                    'Get sub questions from template which are not present in existing checklist
                    lstNewlyAddedSubQuestions = lstTemplateSubQuestions.Except(lstChecklistSubQuestions).ToList

                    'Get sub questions from template which were selected
                    Dim lstSelectedTemplateSubQuestions As List(Of Integer)
                    ' ids holds template row IDs, not codes, so they are turned into codes before
                    ' being compared with the missing codes. Example: template codes {10, 11, 12},
                    ' checklist codes {10}, and ids pointing at the rows for codes 11 and 10 leave
                    ' only code 11 to insert.
                    lstSelectedTemplateSubQuestions = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = parentChecklistId AndAlso ids.Contains(a.ID) Select a.TemplateUniqueCode.GetValueOrDefault(0)).ToList

                    'Keep only the newly added sub questions that were selected
                    lstNewlyAddedSubQuestions = lstNewlyAddedSubQuestions.Where(Function(a) lstSelectedTemplateSubQuestions.Contains(a)).Select(Function(a) a).ToList

                    For Each mTemplateSubQues In lstNewlyAddedSubQuestions
                        ' Loads the template node for this code as a business object; a code with
                        ' no loadable row is skipped.
                        objChecklistConfig = Getdata((From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = parentChecklistId AndAlso a.TemplateUniqueCode = mTemplateSubQues Select a).AsQueryable, Nothing).FirstOrDefault
                        If objChecklistConfig Is Nothing Then Continue For
                        ' The template parent's row ID is translated to its template code, and the
                        ' checklist row with that code becomes the new parent. If no checklist row
                        ' has that code, FirstOrDefault yields 0, the same value used for root
                        ' nodes.
                        If objChecklistConfig.dbParentId.HasValue Then
                            parentTemplateCode = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = parentChecklistId AndAlso a.ID = objChecklistConfig.dbParentId Select a.TemplateUniqueCode).FirstOrDefault.GetValueOrDefault(0)
                            defaultParentID = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = checklistId AndAlso a.TemplateUniqueCode = parentTemplateCode Select a.ID).FirstOrDefault
                        Else
                            defaultParentID = 0
                        End If

                        'Update checklist
                        InsertChecklistConfiqurationNode(objChecklistConfig, checklistId, defaultParentID, True)

                    Next

                    ' The queued codes, including any skipped above, limit answers and critical
                    ' combinations to the new sub questions.
                    If lstNewlyAddedSubQuestions.Count > 0 Then
                        'Apply answers for newly added sub questions
                        ApplyDefaultAnswers(parentChecklistId, checklistId, lstNewlyAddedSubQuestions)
                        'Apply critical combination for newly added sub questions
                        ApplyCriticalCombination(parentChecklistId, checklistId, lstNewlyAddedSubQuestions)
                    End If

                End If
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Always returns True. In select mode the whole source configuration is copied and
    ''' plstSelectedServiceConfiqNodes is not read.
    ''' </summary>
    Public Function InsertNewServiceCheckListNodes(ByVal pServiceSourceCheckListId As Long, ByVal pServiceNewCheckListId As Long, ByVal pSelectMode As Boolean, ByVal plstSelectedServiceConfiqNodes As List(Of BLCheckListConfig)) As Boolean
        Dim blnResult As Boolean
        Dim objCheckListConfig As New BLCheckListConfig
        Dim lstServiceConfiqNodes As New List(Of BLCheckListConfig)
        Dim objParentNode As New BLCheckListConfig
        Dim blnNodeInserted As Boolean = False
        ' A null result counts as not a template when passed on below.
        Dim isParentTemplate As Boolean? = DLCheckListConfig.CheckParentisTemplate(pServiceSourceCheckListId)
        Dim lstSourceConfiqNodes As List(Of BLCheckListConfig)

        If pSelectMode Then
            lstSourceConfiqNodes = New List(Of BLCheckListConfig)
            lstSourceConfiqNodes = GetChecklistConfiquration(pServiceSourceCheckListId, 0)
            ' An empty source configuration leaves the new checklist untouched, with no mapping or
            ' answers applied.
            If lstSourceConfiqNodes.Count > 0 Then
                SaveChecklistConfigurationItem(lstSourceConfiqNodes, pServiceSourceCheckListId, pServiceNewCheckListId, 0, True, isParentTemplate.GetValueOrDefault(False))
                DLCheckListConfig.MapMoveToProcess(pServiceNewCheckListId, Nothing)
                ApplyDefaultAnswers(pServiceSourceCheckListId, pServiceNewCheckListId, Nothing)
                ApplyCriticalCombination(pServiceSourceCheckListId, pServiceNewCheckListId, Nothing)
            End If
        Else
            Dim lstConfiqNodes As New List(Of BLCheckListConfig)
            For Each objSelectedNode As BLCheckListConfig In plstSelectedServiceConfiqNodes
                lstConfiqNodes = GetConfiqurationList(0, objSelectedNode.dbID)
                ' A question is copied only when its parent is also selected. An answer needs both
                ' its question and that question's parent selected. Example: answer A under
                ' question Q under list L is copied only if Q and L are both in the selection.
                If lstConfiqNodes.Count > 0 AndAlso (lstConfiqNodes(0).dbType = "Q" OrElse lstConfiqNodes(0).dbType = "A") Then
                    'Find the parent of the node among the selected nodes
                    objParentNode = plstSelectedServiceConfiqNodes.Where(Function(x) x.dbID = lstConfiqNodes(0).dbParentId.GetValueOrDefault).FirstOrDefault
                    If lstConfiqNodes(0).dbType = "A" AndAlso objParentNode IsNot Nothing Then
                        objParentNode = GetConfiqurationList(0, objParentNode.dbID).FirstOrDefault
                        objParentNode = plstSelectedServiceConfiqNodes.Where(Function(x) x.dbID = objParentNode.dbParentId.GetValueOrDefault).FirstOrDefault
                    End If
                End If
                ' Nodes of type L are inserted with no parent check; other types need
                ' objParentNode to be set.
                If lstConfiqNodes.Count > 0 AndAlso (objParentNode IsNot Nothing OrElse lstConfiqNodes(0).dbType = "L") Then
                    blnNodeInserted = True
                    InsertServiceConfiqurationDetailsFromExistingServiceConfiqurationNode(lstConfiqNodes, objSelectedNode.dbID, pServiceNewCheckListId)
                End If
            Next
            ' Parent links are remapped only after the loop, so every copied parent already exists
            ' when the links are rewritten.
            If blnNodeInserted Then
                objCheckListConfig.ParentNodeReMappingForNewServiceConfiquraion(CInt(pServiceNewCheckListId))
                If Not pSelectMode Then
                    DLCheckListConfig.RegenerateHasChildProperties(pServiceNewCheckListId)
                End If
            Else
                ' When no selected node qualifies, the new service type is removed rather than
                ' left empty.
                DLServiceType.DeleteServiceType(pServiceNewCheckListId)
            End If
            ' Runs whether or not any node was inserted, including after the new service type was
            ' deleted.
            ApplyDefaultAnswers(pServiceSourceCheckListId, pServiceNewCheckListId, Nothing)
            ApplyCriticalCombination(pServiceSourceCheckListId, pServiceNewCheckListId, Nothing)
        End If
        blnResult = True
        Return blnResult
    End Function

#End Region

End Class
