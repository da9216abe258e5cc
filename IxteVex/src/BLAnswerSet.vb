' Data-transfer shapes for checklist answers. SelectListItem is a plain selected/text/value
' triple. BLAnswerSet carries one answer's keys, parent and order, its texts, scale and formula
' results, and lists of observations, images, corrective actions and coverage values. Members
' tagged DataMember travel through DataContract serialization. The constructor seeds key fields
' and most strings so a freshly built instance has set IDs and non-null texts. The class only
' stores values; callers fill it and read it back.
Imports BralaVex
Imports System.Runtime.Serialization
''' <summary>
''' Plain holder with no validation; Text and Value start as Nothing and Selected as False until
''' set.
''' </summary>
Public Class SelectListItem
    Private m_Selected As Boolean
    Private m_Text As String
    Private m_Value As String
    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal value As Boolean)
            m_Selected = value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal value As String)
            m_Text = value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property

End Class
''' <summary>
''' Only members tagged DataMember are serialized. The contract serializer does not run New when it
''' deserializes, so any member missing from the incoming data keeps its type default (Nothing or
''' 0), not the constructor values below.
''' </summary>
<DataContract()> _
Public Class BLAnswerSet
    Inherits BaseBusiness


#Region "Variables"
    ''' <summary>
    ''' The answer, order and parent keys start at Int64.MaxValue in New rather than 0, so an
    ''' instance that was never filled reports Int64.MaxValue for them.
    ''' </summary>
    Dim _dbAnswerID As Long
    Dim _dbDescription As String
    Dim _dbParentID As Long
    Dim _dbOrderId As Long
    Dim _dbIsexecuted As Boolean
    ''' <summary>
    ''' Declared nullable, but New sets it to False, so on a locally built instance it is Nothing
    ''' only when a caller assigns Nothing.
    ''' </summary>
    Dim _dbIsDynamicAnswer As Nullable(Of Boolean)
    Dim _dbIsFreeText As Boolean
    Dim _dbAnswerDescription As String
    Dim _dbQuestionCaption As String
    Dim _dbBookMarkConfiq As String
    Dim _dbPrincipalCAE As String
    ''' <summary>
    ''' New creates none of the list fields; each stays Nothing until assigned, so callers must set
    ''' a list before adding items to it.
    ''' </summary>
    Dim _dbLstCapitalandCoverings As List(Of BLCoverageValues)
    Dim _dbAlternateDescription As String
    ''' <summary>
    ''' Shares its element type with _LstExecutionObservationHeader; the two are kept as separate
    ''' lists.
    ''' </summary>
    Dim _LstExecutionObservation As List(Of BLCheckListExeObservation)
    Dim _LstExecutionObservationHeader As List(Of BLCheckListExeObservation)

    Dim _LstCorrectiveActions As List(Of BLCorrectiveActions)

    Dim _LstExecutionImage As List(Of BLCheckListExeImages)
    Dim _dbNonConfirmation As String
    Dim _dbScaleColorCode As String
    Dim _dbScaleShortDisplayText As String
    Dim _dbScaleDisplayText As String
    ''' <summary>
    ''' Unlike _dbFormulaResultValue, which New sets to 0, _dbScale and _dbColorType start as
    ''' Nothing.
    ''' </summary>
    Dim _dbScale As Nullable(Of Decimal)
    Dim _dbFormulaResultValue As Nullable(Of Decimal)
    Dim _dbScaleID As Nullable(Of Long)
    Dim _dbScaleDescription As String
    Dim _dbColorType As Nullable(Of Boolean)
    Dim _dbFormulaDescription As String
    ''' <summary>
    ''' New does not seed this key, so it starts at 0, unlike the other ID fields that start at a
    ''' maximum value.
    ''' </summary>
    Dim _dbID_PI_InspectionAssets As Long

#End Region


#Region "Constructor"
    ''' <summary>
    ''' Strings seeded with String.Empty can be read without null checks. _dbBookMarkConfiq,
    ''' _dbPrincipalCAE, _dbFormulaDescription and the scale text and color fields are not seeded
    ''' and start as Nothing.
    ''' </summary>
    Public Sub New()
        Me._dbAnswerID = Int64.MaxValue

        Me._dbOrderId = Int64.MaxValue

        Me._dbDescription = String.Empty
        Me._dbParentID = Int64.MaxValue
        Me._dbQuestionCaption = String.Empty
        Me._dbAnswerDescription = String.Empty
        Me._dbAlternateDescription = String.Empty
        Me._dbNonConfirmation = String.Empty
        Me._dbScaleDescription = String.Empty
        ' Int32.MaxValue is widened into the Nullable(Of Long), so dbScaleID starts at 2147483647,
        ' not at Int64.MaxValue like the other keys.
        Me._dbScaleID = Int32.MaxValue
        Me._dbFormulaResultValue = 0
        Me._dbIsDynamicAnswer = False
    End Sub
#End Region
    ''' <summary>
    ''' Exposed as Nullable(Of Decimal) over a Long field. Reading never yields Nothing, and on a
    ''' fresh instance it returns 9223372036854775807.
    ''' </summary>
    <DataMember()> _
    Public Property dbOrderId() As Nullable(Of Decimal)
        Get
            Return Me._dbOrderId
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            ' CLng rounds half to even, so 2.5 is stored as 2 and 3.5 as 4. A Nothing value, or
            ' one outside the Long range, throws instead of being stored.
            Me._dbOrderId = CLng(Value)
        End Set
    End Property
    <DataMember()> _
    Public Property dbAnswerID() As Long
        Get
            Return Me._dbAnswerID
        End Get
        Set(ByVal Value As Long)
            Me._dbAnswerID = Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return Me._dbDescription
        End Get
        Set(ByVal Value As String)
            Me._dbDescription = Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAlternateDescription() As String
        Get
            Return Me._dbAlternateDescription
        End Get
        Set(ByVal Value As String)
            Me._dbAlternateDescription = Value
        End Set
    End Property
    <DataMember()> _
     Public Property dbParentID() As Long
        Get
            Return Me._dbParentID
        End Get
        Set(ByVal Value As Long)
            Me._dbParentID = Value
        End Set
    End Property
    <DataMember()> _
     Public Property dbIsFreeText() As Boolean
        Get
            Return Me._dbIsFreeText
        End Get
        Set(ByVal Value As Boolean)
            Me._dbIsFreeText = Value
        End Set
    End Property
    ''' <summary>
    ''' This property has no DataMember attribute, so it is left out of serialized output. On the
    ''' receiving side it arrives as Nothing, because the serializer skips New.
    ''' </summary>
    Public Property dbIsDynamicAnswer() As Nullable(Of Boolean)
        Get
            Return Me._dbIsDynamicAnswer
        End Get
        Set(ByVal Value As Nullable(Of Boolean))
            Me._dbIsDynamicAnswer = Value
        End Set
    End Property
    <DataMember()> _
     Public Property dbIsexecuted() As Boolean
        Get
            Return Me._dbIsexecuted
        End Get
        Set(ByVal Value As Boolean)
            Me._dbIsexecuted = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored list itself, so changes made through it are seen by this
    ''' object.
    ''' </summary>
    <DataMember()> _
   Public Property dbLstCapitalandCoverings() As List(Of BLCoverageValues)
        Get
            Return Me._dbLstCapitalandCoverings
        End Get
        Set(ByVal Value As List(Of BLCoverageValues))
            Me._dbLstCapitalandCoverings = Value
        End Set
    End Property

    <DataMember()> _
     Public Property dbBookMarkConfiq() As String
        Get
            Return Me._dbBookMarkConfiq
        End Get
        Set(ByVal Value As String)
            Me._dbBookMarkConfiq = Value
        End Set
    End Property

    <DataMember()> _
     Public Property dbPrincipalCAE() As String
        Get
            Return Me._dbPrincipalCAE
        End Get
        Set(ByVal Value As String)
            Me._dbPrincipalCAE = Value
        End Set
    End Property

    <DataMember()> _
     Public Property dbAnswerDescription() As String
        Get
            Return Me._dbAnswerDescription
        End Get
        Set(ByVal Value As String)
            Me._dbAnswerDescription = Value
        End Set
    End Property
    <DataMember()> _
     Public Property dbQuestionCaption() As String
        Get
            Return Me._dbQuestionCaption
        End Get
        Set(ByVal Value As String)
            Me._dbQuestionCaption = Value
        End Set
    End Property

    <DataMember()> _
      Public Property LstExecutionObservation() As List(Of BLCheckListExeObservation)
        Get
            Return Me._LstExecutionObservation
        End Get
        Set(ByVal Value As List(Of BLCheckListExeObservation))
            Me._LstExecutionObservation = Value
        End Set
    End Property

    <DataMember()> _
    Public Property LstExecutionObservationHeader() As List(Of BLCheckListExeObservation)
        Get
            Return Me._LstExecutionObservationHeader
        End Get
        Set(ByVal Value As List(Of BLCheckListExeObservation))
            Me._LstExecutionObservationHeader = Value
        End Set
    End Property

    <DataMember()> _
    Public Property LstExecutionImage() As List(Of BLCheckListExeImages)
        Get
            Return Me._LstExecutionImage
        End Get
        Set(ByVal Value As List(Of BLCheckListExeImages))
            Me._LstExecutionImage = Value
        End Set
    End Property

    <DataMember()> _
      Public Property LstCorrectiveActions() As List(Of BLCorrectiveActions)
        Get
            Return Me._LstCorrectiveActions
        End Get
        Set(ByVal Value As List(Of BLCorrectiveActions))
            Me._LstCorrectiveActions = Value
        End Set
    End Property
    <DataMember()> _
     Public Property dbNonConfirmation() As String
        Get
            Return Me._dbNonConfirmation
        End Get
        Set(ByVal Value As String)
            Me._dbNonConfirmation = Value
        End Set
    End Property
    <DataMember()> _
     Public Property dbScaleDisplayText() As String
        Get
            Return Me._dbScaleDisplayText
        End Get
        Set(ByVal Value As String)
            Me._dbScaleDisplayText = Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbScaleShortDisplayText() As String
        Get
            Return Me._dbScaleShortDisplayText
        End Get
        Set(ByVal Value As String)
            Me._dbScaleShortDisplayText = Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbScaleColorCode() As String
        Get
            Return Me._dbScaleColorCode
        End Get
        Set(ByVal Value As String)
            Me._dbScaleColorCode = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScale() As Nullable(Of Decimal)
        Get
            Return Me._dbScale
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            Me._dbScale = Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbScaleID() As Nullable(Of Long)
        Get
            Return Me._dbScaleID
        End Get
        Set(ByVal Value As Nullable(Of Long))
            Me._dbScaleID = Value
        End Set
    End Property
    ''' <summary>
    ''' New sets this to 0, so on a locally built instance an unset formula result reads as 0 rather
    ''' than Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbFormulaResultValue() As Nullable(Of Decimal)
        Get
            Return Me._dbFormulaResultValue
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            Me._dbFormulaResultValue = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScaleDescription() As String
        Get
            Return Me._dbScaleDescription
        End Get
        Set(ByVal Value As String)
            Me._dbScaleDescription = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbColorType() As Nullable(Of Boolean)
        Get
            Return Me._dbColorType
        End Get
        Set(ByVal Value As Nullable(Of Boolean))
            Me._dbColorType = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbFormulaDescription() As String
        Get
            Return Me._dbFormulaDescription
        End Get
        Set(ByVal Value As String)
            Me._dbFormulaDescription = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_InspectionAssets() As Long
        Get
            Return Me._dbID_PI_InspectionAssets
        End Get
        Set(ByVal value As Long)
            Me._dbID_PI_InspectionAssets = value
        End Set
    End Property


End Class
