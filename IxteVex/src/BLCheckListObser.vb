' Holds plain data-contract classes that carry checklist questions, answers, comments and
' execution details between tiers, with no behaviour of their own. Each public property only reads
' or writes its own backing field, so a value set on one object stays exactly as set until the
' object is serialized. Only members marked DataMember cross the wire, and without an explicit
' Order the DataContractSerializer writes them in alphabetical order by name.
Imports System.Runtime.Serialization

#Region "Class IDs go here - Partial classes"
''' <summary>
''' This class is the only one here that is also marked Serializable. Serializers that honour that
''' attribute, such as BinaryFormatter, work on the private fields rather than the DataMember
''' properties, so renaming a backing field changes that serialized form even when the property
''' stays the same.
''' </summary>
<Serializable()> _
<DataContract()> _
Public Class QuestionAnswersReferenceNumber

    <DataMember()> _
    Public Property Question As String
        Get
            Return _Question
        End Get
        Set(ByVal p_Question As String)
            _Question = p_Question
        End Set
    End Property
    ''' <summary>
    ''' A Dim at class level is Private, so the property is the only way to reach this value from
    ''' outside the class.
    ''' </summary>
    Dim _Question As String

    <DataMember()> _
    Public Property Answer As String
        Get
            Return _Answer
        End Get
        Set(ByVal p_Answer As String)
            _Answer = p_Answer
        End Set
    End Property
    Dim _Answer As String

    <DataMember()> _
    Public Property ReferenceNumber As String
        Get
            Return _referencenumber
        End Get
        Set(ByVal p_referencenumber As String)
            _referencenumber = p_referencenumber
        End Set
    End Property
    Dim _referencenumber As String

End Class
''' <summary>
''' Marked DataContract only, so the data-contract serializer sees just the DataMember properties
''' below.
''' </summary>
<DataContract()> _
Public Class QuestionAnswersDate

    <DataMember()> _
    Public Property Question As String
        Get
            Return _Question
        End Get
        Set(ByVal p_Question As String)
            _Question = p_Question
        End Set
    End Property
    Dim _Question As String

    <DataMember()> _
    Public Property Answer As String
        Get
            Return _Answer
        End Get
        Set(ByVal p_Answer As String)
            _Answer = p_Answer
        End Set
    End Property
    Dim _Answer As String
    ''' <summary>
    ''' This is a non-nullable Date, so an object whose schedule date was never set still carries
    ''' Date.MinValue and serializes it as that value, not as an absent field.
    ''' </summary>
    <DataMember()> _
   Public Property ScheduleDate As Date
        Get
            Return _scheduleDate
        End Get
        Set(ByVal p_scheduleDate As Date)
            _scheduleDate = p_scheduleDate
        End Set
    End Property
    Dim _scheduleDate As Date

    ''' <summary>
    ''' Both configuration IDs are plain Integers that default to 0 when unset. Callers cannot tell
    ''' an unset ID from a real 0 unless their data never uses 0 as an ID.
    ''' </summary>
    <DataMember()> _
   Public Property QuesConfigurationID As Integer
        Get
            Return _quesConfigurationID
        End Get
        Set(ByVal p_quesConfigurationID As Integer)
            _quesConfigurationID = p_quesConfigurationID
        End Set
    End Property
    Dim _quesConfigurationID As Integer

    <DataMember()> _
    Public Property AnsConfigurationID As Integer
        Get
            Return _AnsConfigurationID
        End Get
        Set(ByVal p_AnsConfigurationID As Integer)
            _AnsConfigurationID = p_AnsConfigurationID
        End Set
    End Property
    Dim _AnsConfigurationID As Integer

    ''' <summary>
    ''' Also defaults to 0 when unset, for the same reason.
    ''' </summary>
    <DataMember()> _
   Public Property ChecklistExecutionDetailID As Integer
        Get
            Return _checklistExecutionDetailID
        End Get
        Set(ByVal p_checklistExecutionDetailID As Integer)
            _checklistExecutionDetailID = p_checklistExecutionDetailID
        End Set
    End Property
    Dim _checklistExecutionDetailID As Integer
End Class

''' <summary>
''' Pairs the answer text with a numeric AnswerID and a ChecklistdetailID, so one answer row can be
''' matched back to its stored records by ID and not by text.
''' </summary>
<DataContract()> _
Public Class MutlipleAnswersDetail

    <DataMember()> _
Public Property Answer As String
        Get
            Return _Answer
        End Get
        Set(ByVal p_Answer As String)
            _Answer = p_Answer
        End Set
    End Property
    Dim _Answer As String

    <DataMember()> _
    Public Property AnswerID As Integer
        Get
            Return _AnswerID
        End Get
        Set(ByVal p_AnswerID As Integer)
            _AnswerID = p_AnswerID
        End Set
    End Property
    Dim _AnswerID As Integer

    <DataMember()> _
  Public Property ChecklistdetailID As Integer
        Get
            Return _ChecklistdetailID
        End Get
        Set(ByVal p_ChecklistdetailID As Integer)
            _ChecklistdetailID = p_ChecklistdetailID
        End Set
    End Property
    Dim _ChecklistdetailID As Integer
End Class

''' <summary>
''' Carries an integer Count beside the question and answer text. Like the other Integer members
''' here, it reads 0 until it is set.
''' </summary>
<DataContract()> _
Public Class QuestionAnswers

    <DataMember()> _
    Public Property Question As String
        Get
            Return _Question
        End Get
        Set(ByVal p_Question As String)
            _Question = p_Question
        End Set
    End Property
    Dim _Question As String

    <DataMember()> _
    Public Property Answer As String
        Get
            Return _Answer
        End Get
        Set(ByVal p_Answer As String)
            _Answer = p_Answer
        End Set
    End Property
    Dim _Answer As String

    <DataMember()> _
    Public Property Count As Integer
        Get
            Return _count
        End Get
        Set(ByVal p_count As Integer)
            _count = p_count
        End Set
    End Property
    Dim _count As Integer
End Class

''' <summary>
''' The DataMember properties are the data contract here, so changing the Reference or Comment names
''' changes what clients see.
''' </summary>
<DataContract()> _
Public Class Comments
    <DataMember()> _
   Public Property Reference As String
        Get
            Return _reference
        End Get
        Set(ByVal p_reference As String)
            _reference = p_reference
        End Set
    End Property
    Dim _reference As String

    <DataMember()> _
    Public Property Comment As String
        Get
            Return _comment
        End Get
        Set(ByVal p_comment As String)
            _comment = p_comment
        End Set
    End Property
    Dim _comment As String


    ''' <summary>
    ''' CreationDateAndTime is a non-nullable Date, so an unset value travels as Date.MinValue.
    ''' </summary>
    <DataMember()> _
        Public Property CreationDateAndTime As Date
        Get
            Return _creationDateAndTime
        End Get
        Set(ByVal p_creationDateAndTime As Date)
            _creationDateAndTime = p_creationDateAndTime
        End Set
    End Property
    Dim _creationDateAndTime As Date

End Class
''' <summary>
''' Every field except ExecutionDetailId is a String. Values such as Scale and Riskfacor are
''' therefore passed along as text, and this class does no numeric or range checking on them.
''' </summary>
<DataContract()> _
Public Class CheckListExecutionDetail

    <DataMember()> _
    Public Property Question As String
        Get
            Return _Question
        End Get
        Set(ByVal p_Question As String)
            _Question = p_Question
        End Set
    End Property
    Dim _Question As String

    <DataMember()> _
    Public Property Answer As String
        Get
            Return _Answer
        End Get
        Set(ByVal p_Answer As String)
            _Answer = p_Answer
        End Set
    End Property
    Dim _Answer As String

    <DataMember()> _
 Public Property Observation As String
        Get
            Return _Observation
        End Get
        Set(ByVal p_Observation As String)
            _Observation = p_Observation
        End Set
    End Property
    Dim _Observation As String

    <DataMember()> _
 Public Property Scale As String
        Get
            Return _Scale
        End Get
        Set(ByVal p_Scale As String)
            _Scale = p_Scale
        End Set
    End Property
    Dim _Scale As String

    <DataMember()> _
Public Property Riskfacor As String
        Get
            Return _Riskfacor
        End Get
        Set(ByVal p_Riskfacor As String)
            _Riskfacor = p_Riskfacor
        End Set
    End Property
    Dim _Riskfacor As String

    <DataMember()> _
     Public Property CorrectiveAction As String
        Get
            Return _CorrectiveAction
        End Get
        Set(ByVal p_CorrectiveAction As String)
            _CorrectiveAction = p_CorrectiveAction
        End Set
    End Property
    Dim _CorrectiveAction As String

    ''' <summary>
    ''' The only numeric member of this class. It is 0 until a caller assigns it.
    ''' </summary>
    <DataMember()> _
   Public Property ExecutionDetailId As Integer
        Get
            Return _ExecutionDetailId
        End Get
        Set(ByVal p_ExecutionDetailId As Integer)
            _ExecutionDetailId = p_ExecutionDetailId
        End Set
    End Property
    Dim _ExecutionDetailId As Integer

   ''' <summary>
   ''' Held as free text like the other descriptive fields, so this class does not check it against
   ''' any fixed list of types.
   ''' </summary>
   <DataMember()> _
  Public Property TypeMastType As String
        Get
            Return _TypeMastType
        End Get
        Set(ByVal p_TypeMastType As String)
            _TypeMastType = p_TypeMastType
        End Set
    End Property
    Dim _TypeMastType As String

End Class
#End Region
