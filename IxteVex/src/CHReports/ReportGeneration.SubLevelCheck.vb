' Walks the checklist configuration tree downward through parents that have exactly one child, and
' answers whether the question reached has children whose master type flag equals the requested
' answer type.
Imports IxteVex.CHReports
Imports IxteVex.Utilities
Imports BralaVex
Imports CH.Common.ResponseStatus.QuestionTypes
Imports CH.Common.ResponseStatus
Imports BralaVex.Entities
Imports WELMERIA.Business


Namespace CHReports
    Partial Public Class ReportGeneration
        Inherits BaseBusiness

        Private Function CheckSubLevelOrQuestion(ByVal dbContext As BrareVio, ByVal executionID As Long, ByVal parentId As Long, ByVal Answertype As Boolean) As Boolean
            Dim checklistconfigurations = (From cc In dbContext.PI_ChecklistConfigurations Where cc.ParentId = parentId Order By cc.SortOrder).ToList()
            ' Zero children or several children skip inspection and return True; only a single
            ' child is followed.
            If checklistconfigurations.Count = 1 Then
                For Each chk In checklistconfigurations
                    If chk.Type = "L" Then
                        ' Recursion walks a chain of single-child levels until it reaches a
                        ' non-level entry.
                        Return CheckSubLevelOrQuestion(dbContext, executionID, chk.ID, Answertype)
                    ElseIf chk.Type = "Q" Then

                        ' The question's own children are joined to master types, keeping those
                        ' whose Type equals Answertype.
                        Dim checklist = From cc In dbContext.PI_ChecklistConfigurations _
                                        Join MT In dbContext.PI_TblMastTypes On cc.TypeID_PI_TblMastTypes Equals MT.TypeId _
                                        Where cc.ParentId = chk.ID And MT.Type = Answertype _
                                        Order By cc.SortOrder
                        If checklist.ToList().Count > 0 Then
                            Return True
                        Else
                            Return False

                        End If
                    End If
                Next

            Else
                Return True
            End If
            ' Reached when the sole child is neither "L" nor "Q".
            Return False

        End Function
    End Class
End Namespace
