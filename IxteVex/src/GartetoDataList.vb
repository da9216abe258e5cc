' Carries one question-and-answer row, with its category, subcategory, observation and
' repeat-group details, as public properties keyed by Long IDs.
Imports System.Runtime.Serialization

Public Class GartetoDataList

    <DataMember()>
    Public Property ExecutionDetailID As Long
    <DataMember()>
    Public Property QuestionID As Long
    <DataMember()>
    Public Property AnswerID As Long
    <DataMember()>
    Public Property ObjectCategoryID As Long
    <DataMember()>
    Public Property ObjectSubCategoryID As Long
    <DataMember()>
    Public Property QuestionDescription As String
    <DataMember()>
    Public Property AnswerDescription As String
    <DataMember()>
    Public Property CategoryDescription As String
    <DataMember()>
    Public Property SubCategoryDescription As String
    <DataMember()>
    Public Property Observation As String
    <DataMember()>
    Public Property RepeatQuestionsGroup As String
    <DataMember()>
    Public Property ID_RepeatQuestionsGroup As Long
    ''' <summary>
    ''' Nullable, so a row can carry no type ID; code that reads it must check HasValue before using
    ''' Value.
    ''' </summary>
    <DataMember()>
    Public Property TypeId_PI_tblMastTypes As Nullable(Of Integer)
    ''' <summary>
    ''' Kept as a String, unlike the Long ID_RepeatQuestionsGroup above, so it is not compared
    ''' numerically.
    ''' </summary>
    <DataMember()>
    Public Property RepeatQuestionId As String

End Class
