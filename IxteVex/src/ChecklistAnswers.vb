' Carries one answer given during a checklist execution as serializable data. It extends
' ChecklistQuestions with the execution-detail link, scale, risk and observation settings, and an
' AnswersList of the same type for nested answers.
Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()>
Public Class ChecklistAnswers
    Inherits ChecklistQuestions

    <DataMember()>
    Public Property ExecutionDetailsId As Long
    <DataMember()>
    Public Property AnswerType As Nullable(Of Boolean)
    <DataMember()>
    Public Property IsFreeText As Nullable(Of Boolean)
    <DataMember()>
    Public Property ScaleID_PI_tblMastScale As Nullable(Of Long)
    <DataMember()>
    Public Property RiskFactorRequired As Nullable(Of Boolean)
    <DataMember()>
    Public Property IsMultiLineObservation As Boolean
    <DataMember()>
    Public Property MoveTo As Nullable(Of Long)

    <DataMember()>
    Public Property Observation As String

    ''' <summary>
    ''' Self-referencing list; it may be Nothing when an answer has no nested answers.
    ''' </summary>
    <DataMember()>
    Public Property AnswersList As List(Of ChecklistAnswers)
End Class
