' Serializable question record pairing the question text with its response and an optional formula
' header and value.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class QuestionAnswerDetails
    <DataMember()>
    Public Property QuestionId As Long
    <DataMember()>
    Public Property QuestionDescription As String
    <DataMember()>
    Public Property Responce As String
    <DataMember()>
    Public Property FormulaHeader As String
    ''' <summary>
    ''' Stays Nothing when there is no formula value, unlike the two flags below, which start as
    ''' False.
    ''' </summary>
    <DataMember()>
    Public Property FormulaValue As Nullable(Of Decimal) = Nothing
    <DataMember()>
    Public Property IsMultipleAnswer As Nullable(Of Boolean) = False
    <DataMember()>
    Public Property IsDynamicAnswer As Nullable(Of Boolean) = False
End Class
