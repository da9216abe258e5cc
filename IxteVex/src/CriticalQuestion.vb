' Keeps two separate lists of QuestionAnswers, one for critical and one for non-critical
' questions, each exposed through a read/write property marked DataMember.
Imports System.Runtime.Serialization

Public Class CriticalQuestion

    Private criticalQuestions As List(Of QuestionAnswers)
    Private nonCriticalQuestions As List(Of QuestionAnswers)

    <DataMember()> _
    Public Property lstycriticalQuestions() As List(Of QuestionAnswers)
        Get
            ' Returns the stored list itself rather than a copy, so callers' edits change this
            ' object; it is Nothing until assigned.
            Return criticalQuestions
        End Get
        Set(value As List(Of QuestionAnswers))
            criticalQuestions = value
        End Set
    End Property

    <DataMember()> _
    Public Property lstynonCriticalQuestions() As List(Of QuestionAnswers)
        Get
            Return nonCriticalQuestions
        End Get
        Set(value As List(Of QuestionAnswers))
            nonCriticalQuestions = value
        End Set
    End Property

End Class
