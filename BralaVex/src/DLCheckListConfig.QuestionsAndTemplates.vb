' Queries checklist configuration rows, where questions and their child answer rows share one
' table and are linked through ParentId. Each function builds its own context and query, so the
' functions share no state and need no call order.
Imports System.Linq.Dynamic
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient

Partial Public Class DLCheckListConfig
    Inherits BaseData

    Public Shared Function GetCheckListConfigCount(ByVal pChecklistID As Long) As Integer
        ' Counts only active rows of the given service type, whatever their Type.
        Dim qModule = From a In GetData() Where a.ServiceTypeID_DormeVelMastServiceType = pChecklistID And a.IsActive = True
        Return qModule.Count()
    End Function
    Public Shared Function GetCheckListQuestions(ByVal pChecklistID As Long) As IQueryable(Of PI_ChecklistConfiguration)

        Dim objContext As New BralaVex.BrareVio
        ' The inner join on ParentId drops any question whose parent row is missing, and only
        ' active "Q" rows of this service type are kept, ordered by SortOrder.
        Dim qQuestions = From questions In objContext.PI_ChecklistConfigurations Join levels In objContext.PI_ChecklistConfigurations On questions.ParentId Equals levels.ID _
                           Where questions.IsActive = True And questions.ServiceTypeID_DormeVelMastServiceType = pChecklistID And questions.Type = "Q" _
                               Order By questions.SortOrder Select questions
        ' The query is deferred, so it runs against this context only when the caller enumerates
        ' it.
        Return qQuestions

    End Function
    ' Get report template question
    Public Shared Function GetExistsReportTemplateQuestion(ByVal pChecklistID As Long, ByVal pQuestionID As Long) As String
        Dim objContext As New BralaVex.BrareVio
        ' Questions are paired with their answer rows; a question qualifies when an answer for
        ' this service type links a report template and the question is not pQuestionID.
        Dim Answer = From qus In objContext.PI_ChecklistConfigurations _
                            Join ans In objContext.PI_ChecklistConfigurations On qus.ID Equals ans.ParentId _
                                Where qus.IsActive = True And ans.IsActive = True And _
                                CBool(qus.ID) And _
                                ans.ServiceTypeID_DormeVelMastServiceType = pChecklistID _
                                    And ans.RelatorioTemplateId_DormeVelRelatorioTemplate IsNot Nothing _
                                    And CType(ans.RelatorioTemplateId_DormeVelRelatorioTemplate, Boolean?) _
                                    And qus.ID <> pQuestionID _
                                Select qus

        ' With no ordering, which matching question comes first is not fixed.
        Dim data = Answer.FirstOrDefault
        If data Is Nothing Then
            ' An empty string means no other question has a template.
            Return ""
        Else
            Return data.Description.ToString
        End If
    End Function
    ' Validate if question has any report template
    Public Shared Function CheckTemplateisExists(ByVal pQuestionID As Long) As Long
        Dim objContext As New BralaVex.BrareVio
        Dim Questions = From qus In objContext.PI_ChecklistConfigurations Where (qus.ParentId = pQuestionID Or qus.ParentId = Nothing) _
                                                        And qus.RelatorioTemplateId_DormeVelRelatorioTemplate IsNot Nothing Select qus.ID
        ' The Integer count is widened to the Long return type.
        Return Questions.Count()
    End Function
End Class
