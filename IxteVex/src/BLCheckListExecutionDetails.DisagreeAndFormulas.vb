' Looks up checklist execution logs and formula result data with LINQ queries over a BrareVio
' instance. Each shared function creates its own BrareVio and keeps nothing between calls, so the
' functions can be called in any order. The disagree lookups take the newest log row (highest ID)
' for a question within one execution. The formula helpers read single values or detail rows keyed
' by answer or result-header ID.
Imports BralaVex
Imports PI.Utilities

Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

    ''' <summary>
    ''' With no execution for the agendamentor, this returns a new empty log. If an execution exists
    ''' but has no log for the question, FirstOrDefault yields Nothing, so callers must handle both
    ''' cases.
    ''' </summary>
    Public Shared Function GetDisagree(ByVal AgenamentorId As Integer, ByVal QuestionId As Long) As PI_ChecklistExecutionDetails_Log
        Dim q As New BrareVio
        Dim iLogResult As New PI_ChecklistExecutionDetails_Log
        ' The latest execution is the one with the highest ID, not the newest date.
        Dim latestExecution = (From a In q.PI_ChecklistExecutions
                    Where a.AgendamentorId_DormeVelAgendamentor = AgenamentorId
                    Select a).OrderByDescending(Function(a) a.ID).FirstOrDefault
        If Not latestExecution Is Nothing Then
            iLogResult = (From a In q.PI_ChecklistExecutionDetails_Logs
                         Where a.ID_PI_ChecklistConfiguration_Question = QuestionId AndAlso a.ID_PI_ChecklistExecution = latestExecution.ID
                         Select a).OrderByDescending(Function(a) a.ID).FirstOrDefault
        End If
        Return iLogResult
    End Function

#Region "Funcoes novas para tratar das Formulas"
    Public Shared Function GetQuestionId(ByVal AnswerId As Long) As Long
        Dim q As New BrareVio

        ' Maps an answer to its question through the configuration row's ParentId.
        Return (From a In q.PI_ChecklistConfigurations
                   Where a.ID = AnswerId
                   Select a.ParentId).FirstOrDefault
    End Function

    Public Shared Function GetResultHeader(ByVal FormulaId As Long) As Long
        Dim q As New BrareVio

        ' FormulaId is matched against the header's own ID, and its ResultValue is passed through
        ' Convert.ToInt64 to give a Long.
        Return Convert.ToInt64((From a In q.PI_FormulaResultsHeaders
                   Where a.ID = FormulaId
                   Select a.ResultValue).FirstOrDefault)
    End Function

    Public Shared Function GetDisagreeFO(ByVal ExecutionID As Integer, QuestionId As Long) As Boolean
        Dim c As New PI_ChecklistExecutionDetails_Log
        Dim q As New BrareVio
        Dim s As Boolean = False
        c = (From a In q.PI_ChecklistExecutionDetails_Logs
                    Where a.ID_PI_ChecklistConfiguration_Question = QuestionId AndAlso
                    a.ID_PI_ChecklistExecution = ExecutionID
                    Select a).OrderByDescending(Function(a) a.ID).FirstOrDefault
        If Not c Is Nothing Then
            ' A missing log and a null Disagree both give False, the same as an explicit False.
            s = c.Disagree.GetValueOrDefault(False)
        End If
        Return s
    End Function

#Region "Tabelas de Dados"
    Public Shared Function GetResultDetails(ByVal FormulaResultHeaderId As Long) As List(Of BLFormulaResultsDetails)
        Dim ldfc As New List(Of BLFormulaResultsDetails)
        Dim dlfc As New DLFormulaResultsDetails
        Dim q As New BrareVio
        ' Each detail row is projected straight into a BLFormulaResultsDetails. A header with no
        ' details gives an empty list.
        Return (From a In q.PI_FormulaResultsDetails
                    Where a.ID_PI_FormulaResultsHeader = FormulaResultHeaderId
                    Select New BLFormulaResultsDetails With {.dbID = a.ID, .dbID_PI_FormulaResultsHeader = a.ID_PI_FormulaResultsHeader, .dbID_PI_FormulaDetails = a.ID_PI_FormulaDetails, _
                                                             .dbFormulaValue = a.FormulaValue, .dbCreatorUserID = a.CreatorUserID, .dbCreationDate = a.CreationDate, .dbModifierUserID = a.ModifierUserID, .dbModifiedDate = a.ModifiedDate}).ToList
    End Function
#End Region

#End Region

End Class
