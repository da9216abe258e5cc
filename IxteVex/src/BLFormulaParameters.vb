' Carries the inputs of one formula check across the service boundary as a serializable data
' contract: which formula to run, which checklist question it answers, how to compare the result,
' and where and when the answer was given. In the formula results code, only the first instance of
' the list is used. When its QuestionID is non-zero, its Expression, compare values and FormulaID
' are overwritten from the question's checklist configuration. Its ExecutionDetailsId, ScheduleId,
' Longitude and Latitude are passed through to the saving of the checklist execution.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLFormulaParameters
    Inherits BaseBusiness

    Private _formulaID As Long
    Private _questionId As Long
    ''' <summary>
    ''' Holds either the word "Between", which tests both compare values inclusively, or a single
    ''' comparison operator, which tests against CompareValueFrom alone.
    ''' </summary>
    Private _expression As String
    Private _compareValueFrom As Decimal
    ''' <summary>
    ''' Upper bound, read only when Expression is "Between".
    ''' </summary>
    Private _compareValueTo As Decimal
    ''' <summary>
    ''' When non-zero and the answer is saved, the formula results already linked to this execution
    ''' detail are deleted before the new ones are inserted.
    ''' </summary>
    Private _executionDetailsId As Long
    ''' <summary>
    ''' Kept as text and forwarded unchanged with the saved execution, as is the latitude below.
    ''' </summary>
    Private _longitude As String
    Private _latitude As String
    Private _scheduleId As Integer

    <DataMember()> _
    Public Property FormulaID() As Long
        Get
            Return _formulaID
        End Get
        Set(ByVal value As Long)
            _formulaID = value
        End Set
    End Property

    <DataMember()> _
    Public Property QuestionID() As Long
        Get
            Return _questionId
        End Get
        Set(ByVal value As Long)
            _questionId = value
        End Set
    End Property

    <DataMember()> _
    Public Property ExecutionDetailsId() As Long
        Get
            Return _executionDetailsId
        End Get
        Set(ByVal value As Long)
            _executionDetailsId = value
        End Set
    End Property

    <DataMember()> _
    Public Property Expression() As String
        Get
            Return _expression
        End Get
        Set(ByVal value As String)
            _expression = value
        End Set
    End Property

    <DataMember()> _
    Public Property CompareValueFrom() As Decimal
        Get
            Return _compareValueFrom
        End Get
        Set(ByVal value As Decimal)
            _compareValueFrom = value
        End Set
    End Property
    <DataMember()> _
    Public Property CompareValueTo() As Decimal
        Get
            Return _compareValueTo
        End Get
        Set(ByVal value As Decimal)
            _compareValueTo = value
        End Set
    End Property
    <DataMember()> _
    Public Property Longitude() As String
        Get
            Return _longitude
        End Get
        Set(ByVal value As String)
            _longitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property Latitude() As String
        Get
            Return _latitude
        End Get
        Set(ByVal value As String)
            _latitude = value
        End Set
    End Property
    <DataMember()> _
    Public Property ScheduleId() As Integer
        Get
            Return _scheduleId
        End Get
        Set(ByVal value As Integer)
            _scheduleId = value
        End Set
    End Property

End Class
