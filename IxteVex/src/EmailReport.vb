' Builds the count-dependent paragraph of a report email. ReplaceCustomtext gets a count for an
' execution, picks one of three messages, and passes placeholder/value pairs to ReplaceTextValue,
' which substitutes them into the body in list order. CriticalCountResults exposes the same three
' messages as serializable EmailReport items keyed 0, 1 and 2.
Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()> _
Partial Public Class EmailReport
    Inherits BaseBusiness

    Private Const criticalCountZero As String = "Neste caso, o restaurante n&#227;o teve qualquer FC! Parab&#233;ns a toda a equipa!"
    Private Const criticalCountOne As String = "Neste caso, o restaurante obteve apenas 1 FC! "
    ''' <summary>
    ''' This text carries its own $CriticalCount$ placeholder, which is filled only after the text
    ''' is inserted into the body; all three texts use HTML character entities.
    ''' </summary>
    Private Const criticalCountTwoOrMore As String = "Neste caso, o restaurante falhou $CriticalCount$ FC pelo que ser&#225; realizada uma nova avalia&#231;&#227;o num prazo m&#225;ximo de 30 dias."


    <DataMember()> _
    Public Property ResultValue As Integer

    <DataMember()> _
    Public Property ResultText As String

    Public Function ReplaceCustomtext(ByVal Emailbody As String, ByVal pExecutionId As Integer) As String
        Dim _Count As Integer = 0
        _Count = GetCriticalCount(pExecutionId)
        Dim myKeyValuePairList As New List(Of KeyValuePair(Of String, String))
        ' A negative count adds no pairs, so the body comes back unchanged with $CustomText$ still
        ' in place.
        If _Count = 0 Then
            myKeyValuePairList.Add(New KeyValuePair(Of String, String)("$CustomText$", criticalCountZero))
        ElseIf _Count = 1 Then
            myKeyValuePairList.Add(New KeyValuePair(Of String, String)("$CustomText$", criticalCountOne))
        ElseIf _Count > 1 Then
            myKeyValuePairList.Add(New KeyValuePair(Of String, String)("$CustomText$", criticalCountTwoOrMore))
            ' This pair must follow the $CustomText$ pair: with a count of 3, the inserted
            ' placeholder becomes "3". If this pair came first, it would find nothing to replace.
            myKeyValuePairList.Add(New KeyValuePair(Of String, String)("$CriticalCount$", Convert.ToString(_Count)))
        End If

        Return ReplaceTextValue(myKeyValuePairList, Emailbody)
    End Function

    Public Function ReplaceTextValue(ByVal keyValuePairList As List(Of KeyValuePair(Of String, String)), ByVal mailTemplate As String) As String
        For Each keyValuePair As KeyValuePair(Of String, String) In keyValuePairList
            ' Each pass works on the previous pass's output and replaces every occurrence of the
            ' key.
            mailTemplate = mailTemplate.Replace(keyValuePair.Key, keyValuePair.Value)
        Next
        Return mailTemplate
    End Function

    Public Function CriticalCountResults() As List(Of EmailReport)
        Dim _CriticalCountResults As New List(Of EmailReport)

        Dim _Custom As New EmailReport
        _Custom.ResultValue = 0
        _Custom.ResultText = criticalCountZero
        _CriticalCountResults.Add(_Custom)

        _Custom = New EmailReport
        _Custom.ResultValue = 1
        _Custom.ResultText = criticalCountOne
        _CriticalCountResults.Add(_Custom)

        _Custom = New EmailReport
        ' Value 2 stands for any count above one, and this text keeps its raw $CriticalCount$
        ' placeholder.
        _Custom.ResultValue = 2
        _Custom.ResultText = criticalCountTwoOrMore
        _CriticalCountResults.Add(_Custom)

        Return _CriticalCountResults
    End Function


End Class
