' Serializable risk-factor row linking a question to its group, category and comment, with an
' integer SortOrder.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class RiskFactorCustomTable
    <DataMember()>
    Public Property Group As String
    <DataMember()>
    Public Property Category As String
    ''' <summary>
    ''' Defaults to 0 when never set.
    ''' </summary>
    <DataMember()>
    Public Property SortOrder As Integer
    <DataMember()>
    Public Property QuestionId As Long
    <DataMember()>
    Public Property QuestionDescription As String
    <DataMember()>
    Public Property Comment As String
End Class
