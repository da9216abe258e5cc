''' <summary>
''' Adds an answer list to checklist execution details; each answer extends BLAnswerSet with a
''' DataTable and a repeat-question ID.
''' </summary>
Public Class ReportDatasource
    Inherits BLCheckListExecutionDetails

    Public Property Answers As List(Of ReportDatasourceAnswers)

End Class

Public Class ReportDatasourceAnswers
    Inherits BLAnswerSet

    Public Property DynamicData As DataTable

    Public Property RepeatQuestionId As String

    Private _IsRepeatQuestion As Boolean

End Class
