' Holds one checklist configuration record as a data contract. Most values sit in private backing
' fields exposed through DataMember properties, so a data-contract serializer such as
' DataContractSerializer writes and reads them through the property accessors. Most accessors copy
' values straight through. A few store a different type from the one they expose (Long behind
' Int32, Char behind String, Boolean? behind Boolean) and convert on each read or write. Setting
' dbPre_AttachedImage also sets dbPre_AttachedImage_Url, whose setter builds an address with
' BLReportGeneration.GetFileURL except while the deserialization callbacks hold _isDeserializing
' at True.
Imports BralaVex
Imports PI.Logging
Imports PI.Utilities
Imports SHLOK.Web.Libraries.SenchaExtJS
<System.Runtime.Serialization.DataContract()>
Partial Public Class BLCheckListConfig
    Inherits BaseBusiness
    ''' <summary>
    ''' Held as Long but exposed as Int32: values arriving through the Int32 setter fit back into
    ''' Int32, so the CInt in the getter does not overflow for them. A record built with New reports
    ''' Int32.MaxValue until an id is set. DataContractSerializer does not run field initializers,
    ''' so a deserialized record whose payload lacks dbID reads 0 instead.
    ''' </summary>
    Dim _dbID As Long = Int32.MaxValue
    ''' <summary>
    ''' Both temporary ids start as Nothing, so a new record carries neither until one is assigned;
    ''' their Int32? setters widen the incoming value to Long? before storing it.
    ''' </summary>
    Dim _dbtmpExistingServConfiqId As Long? = Nothing
    Dim _dbtmpExistingParentId As Long? = Nothing


    <System.Runtime.Serialization.DataMember()>
    Public Property dbID As Int32
        Get
            Return CInt(_dbID)
        End Get
        Set(value As Int32)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbtmpExistingServConfiqId As Int32?
        Get
            Dim zReturnNumber As Long? = _dbtmpExistingServConfiqId
            ' An unset id goes back as Nothing on this branch; only a stored number reaches the
            ' Long? to Int32? conversion below.
            If zReturnNumber Is Nothing Then
                Return Nothing
            Else
                ' The narrowing from Long? to Int32? happens implicitly here. A value set through
                ' the Int32? setter fits, e.g. setting 42 stores 42L and this line hands back 42.
                Return zReturnNumber
            End If
        End Get
        Set(value As Int32?)
            _dbtmpExistingServConfiqId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property dbtmpExistingParentId As Int32?
        Get
            ' Same null-preserving read as dbtmpExistingServConfiqId: Nothing stays Nothing, and a
            ' stored 7L comes back as the Int32? value 7.
            Dim zReturnNumber As Long? = _dbtmpExistingParentId
            If zReturnNumber Is Nothing Then
                Return Nothing
            Else
                Return zReturnNumber
            End If
        End Get
        Set(value As Int32?)
            _dbtmpExistingParentId = value
        End Set
    End Property


    ''' <summary>
    ''' Same Long-behind-Int32 arrangement as _dbID: it starts at Int32.MaxValue on New, and values
    ''' written through the Int32 setter read back through CInt without overflow.
    ''' </summary>
    Dim _dbServiceTypeID_DormeVelMastServiceType As Long = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbServiceTypeID_DormeVelMastServiceType As Int32
        Get
            Return CInt(_dbServiceTypeID_DormeVelMastServiceType)
        End Get
        Set(value As Int32)
            _dbServiceTypeID_DormeVelMastServiceType = value
        End Set
    End Property
    ''' <summary>
    ''' Starts with no value, so a new record has no type id. dbPI_TblMastTypesDescription below is
    ''' a separate field, and this class does not keep the two in step.
    ''' </summary>
    Dim _dbTypeID_PI_TblMastTypes As Int32? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbTypeID_PI_TblMastTypes As Nullable(Of Int32)
        Get
            Return _dbTypeID_PI_TblMastTypes
        End Get
        Set(value As Nullable(Of Int32))
            _dbTypeID_PI_TblMastTypes = value
        End Set
    End Property


    Dim _dbPI_TblMastTypesDescription As String = String.Empty
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPI_TblMastTypesDescription As String
        Get
            Return _dbPI_TblMastTypesDescription
        End Get
        Set(ByVal value As String)
            _dbPI_TblMastTypesDescription = value
        End Set
    End Property
    ''' <summary>
    ''' Three-state flag that is Nothing on a new record, so "not set" has to be told apart from
    ''' False by whoever reads it.
    ''' </summary>
    Dim _dbColorType As Boolean? = Nothing
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbColorType As Boolean?
        Get
            Return _dbColorType
        End Get
        Set(ByVal value As Boolean?)
            _dbColorType = value
        End Set
    End Property
    ''' <summary>
    ''' No initializer, so the description is Nothing on a new record, unlike most strings here that
    ''' start as String.Empty. VB's = comparison treats Nothing as an empty string, but instance
    ''' calls such as Length or Trim throw NullReferenceException until a value is set.
    ''' </summary>
    Dim _dbDescription As String
    <System.Runtime.Serialization.DataMember()>
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property
    Dim _ParentLevel As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property ParentLevel As String
        Get
            Return _ParentLevel
        End Get
        Set(value As String)
            _ParentLevel = value
        End Set
    End Property
    ''' <summary>
    ''' The property is typed String but the backing field is a single Char, so the setter keeps
    ''' only the first character it is given: setting "AB" stores 'A', and the getter returns the
    ''' one-character string "A".
    ''' </summary>
    Dim _dbType As [Char] = CChar(String.Empty)
    <System.Runtime.Serialization.DataMember()>
    Public Property dbType As String
        Get
            Return _dbType
        End Get
        Set(value As String)
            _dbType = value
        End Set
    End Property
    ''' <summary>
    ''' No initializer, so a new record has no parent id. dbParentIDs further down is a separate
    ''' string that is neither derived from nor checked against this value.
    ''' </summary>
    Dim _dbParentId As Long?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbParentId As Nullable(Of Long)
        Get
            Return _dbParentId
        End Get
        Set(value As Nullable(Of Long))
            _dbParentId = value
        End Set
    End Property
    ''' <summary>
    ''' A plain Boolean, so it is False both on New and on a deserialized record that omits it;
    ''' unlike the Boolean? flags around it, it has no unset state.
    ''' </summary>
    Dim _dbIsExecuted As Boolean
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsExecuted As Boolean
        Get
            Return _dbIsExecuted
        End Get
        Set(value As Boolean)
            _dbIsExecuted = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as False on a new record, but a deserialized record that omits this member leaves it
    ''' Nothing, and reading .Value on such a record throws InvalidOperationException;
    ''' GetValueOrDefault or a comparison with True avoids that.
    ''' </summary>
    Dim _dbIsParent As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsParent As Boolean?
        Get
            Return _dbIsParent
        End Get
        Set(value As Boolean?)
            _dbIsParent = value
        End Set
    End Property
    ''' <summary>
    ''' Same False-on-New and Nothing-when-omitted behaviour as dbIsParent; nothing in this class
    ''' ties the two flags together.
    ''' </summary>
    Dim _dbHasChild As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbHasChild As Boolean?
        Get
            Return _dbHasChild
        End Get
        Set(value As Boolean?)
            _dbHasChild = value
        End Set
    End Property
    Dim _dbAlert As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAlert As String
        Get
            Return _dbAlert
        End Get
        Set(value As String)
            _dbAlert = value
        End Set
    End Property
    Dim _dbScaleID_PI_tblMastScale As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbScaleID_PI_tblMastScale As Nullable(Of Long)
        Get
            Return _dbScaleID_PI_tblMastScale
        End Get
        Set(value As Nullable(Of Long))
            _dbScaleID_PI_tblMastScale = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing, unlike dbCompareValueFrom and dbCompareValueTo, which start at
    ''' Decimal.MaxValue; a new record therefore has no scale value but does report compare bounds.
    ''' </summary>
    Dim _dbScaleValue As Decimal? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbScaleValue As Nullable(Of Decimal)
        Get
            Return _dbScaleValue
        End Get
        Set(value As Nullable(Of Decimal))
            _dbScaleValue = value
        End Set
    End Property
    ''' <summary>
    ''' The scale texts and colour that follow start as String.Empty and are stored exactly as
    ''' given, with no check against the scale id or value above.
    ''' </summary>
    Dim _dbScaleDisplayText As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbScaleDisplayText As String
        Get
            Return _dbScaleDisplayText
        End Get
        Set(value As String)
            _dbScaleDisplayText = value
        End Set
    End Property
    Dim _dbScaleShortDisplayText As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbScaleShortDisplayText As String
        Get
            Return _dbScaleShortDisplayText
        End Get
        Set(value As String)
            _dbScaleShortDisplayText = value
        End Set
    End Property
    Dim _dbScaleColor As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbScaleColor As String
        Get
            Return _dbScaleColor
        End Get
        Set(value As String)
            _dbScaleColor = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing rather than String.Empty like its neighbours, and unlike
    ''' dbPre_AttachedImage_Url its setter stores the value unchanged.
    ''' </summary>
    Dim _dbAlert_image_Url As String = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAlert_image_Url As String
        Get
            Return _dbAlert_image_Url
        End Get
        Set(value As String)
            _dbAlert_image_Url = value
        End Set
    End Property
    Dim _dbMoveTo As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbMoveTo As Nullable(Of Long)
        Get
            Return _dbMoveTo
        End Get
        Set(value As Nullable(Of Long))
            _dbMoveTo = value
        End Set
    End Property
    Dim _dbBookMarkname As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbBookMarkname As String
        Get
            Return _dbBookMarkname
        End Get
        Set(value As String)
            _dbBookMarkname = value
        End Set
    End Property
    ''' <summary>
    ''' A new record is inactive until dbIsActive is set to True, because the Boolean starts as
    ''' False.
    ''' </summary>
    Dim _dbIsActive As Boolean
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsActive As Boolean
        Get
            Return _dbIsActive
        End Get
        Set(value As Boolean)
            _dbIsActive = value
        End Set
    End Property

    Dim _dbHideInReportGen As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbHideInReportGen As Boolean?
        Get
            Return _dbHideInReportGen
        End Get
        Set(value As Boolean?)
            _dbHideInReportGen = value
        End Set
    End Property
    Dim _dbIsMultiLineObservation As Boolean
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsMultiLineObservation As Boolean
        Get
            Return _dbIsMultiLineObservation
        End Get
        Set(value As Boolean)
            _dbIsMultiLineObservation = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at Long.MaxValue rather than Nothing, so HasValue is True on a new record; a test for
    ''' Nothing will not see the sort order as unset.
    ''' </summary>
    Dim _dbSortOrder As Long? = Long.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbSortOrder As Nullable(Of Long)
        Get
            Return _dbSortOrder
        End Get
        Set(value As Nullable(Of Long))
            _dbSortOrder = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other Boolean? flags that start as False, this and dbRiskFactorRequired become
    ''' Nothing on a deserialized record whose payload omits them.
    ''' </summary>
    Dim _dbMultipleAnswers As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbMultipleAnswers As Boolean?
        Get
            Return _dbMultipleAnswers
        End Get
        Set(value As Boolean?)
            _dbMultipleAnswers = value
        End Set
    End Property
    Dim _dbRiskFactorRequired As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbRiskFactorRequired As Boolean?
        Get
            Return _dbRiskFactorRequired
        End Get
        Set(value As Boolean?)
            _dbRiskFactorRequired = value
        End Set
    End Property

    Dim _dbAlternateText As String = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAlternateText As String
        Get
            Return _dbAlternateText
        End Get
        Set(value As String)
            _dbAlternateText = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as a single string, not a list; nothing in this class splits it or checks it against
    ''' dbParentId.
    ''' </summary>
    Dim _dbParentIDs As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbParentIDs As String
        Get
            Return _dbParentIDs
        End Get
        Set(value As String)
            _dbParentIDs = value
        End Set
    End Property
    Dim _dbIsFreeText As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsFreeText As Boolean?
        Get
            Return _dbIsFreeText
        End Get
        Set(value As Boolean?)
            _dbIsFreeText = value
        End Set
    End Property
    ''' <summary>
    ''' The audit values here start at Int32.MaxValue and DateTime.MaxValue instead of Nothing, so
    ''' HasValue is True on a new record even though no user or date has been recorded. A
    ''' deserialized record that omits them holds Nothing instead.
    ''' </summary>
    Dim _dbCreatorUserId As Int32? = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreatorUserId As Nullable(Of Int32)
        Get
            Return _dbCreatorUserId
        End Get
        Set(value As Nullable(Of Int32))
            _dbCreatorUserId = value
        End Set
    End Property
    ''' <summary>
    ''' DateTime.MaxValue is a real date, so formatting or comparing this default succeeds without
    ''' error and gives the largest representable date.
    ''' </summary>
    Dim _dbCreationDate As DateTime? = DateTime.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCreationDate As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property
    Dim _dbModifierUserId As Int32? = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifierUserId As Nullable(Of Int32)
        Get
            Return _dbModifierUserId
        End Get
        Set(value As Nullable(Of Int32))
            _dbModifierUserId = value
        End Set
    End Property
    Dim _dbModifiedDate As DateTime? = DateTime.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbModifiedDate As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    ''' <summary>
    ''' A Long? field behind an Int32? property, read through the same null-preserving path as
    ''' dbtmpExistingServConfiqId; values set through the Int32? setter fit on the way back out.
    ''' </summary>
    Dim _dbID_PI_FormulaHeader As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_FormulaHeader As Nullable(Of Int32)
        Get
            Dim zReturnNumber As Long? = _dbID_PI_FormulaHeader
            If zReturnNumber Is Nothing Then
                Return Nothing
            Else
                Return zReturnNumber
            End If
        End Get
        Set(value As Nullable(Of Int32))
            _dbID_PI_FormulaHeader = value
        End Set
    End Property
    Dim _dbAgendamentorId_DormeVelAgendamentor As Int32? = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Int32)
        Get
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(value As Nullable(Of Int32))
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property

    Dim _dbDefaultDesc As String = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbDefaultDesc As String
        Get
            Return _dbDefaultDesc
        End Get
        Set(value As String)
            _dbDefaultDesc = value
        End Set
    End Property
    Dim _dbScaleDescription As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbScaleDescription As String
        Get
            Return _dbScaleDescription
        End Get
        Set(value As String)
            _dbScaleDescription = value
        End Set
    End Property

    Dim _dbIsMandatory As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsMandatory As Boolean?
        Get
            Return _dbIsMandatory
        End Get
        Set(value As Boolean?)
            _dbIsMandatory = value
        End Set
    End Property
    ''' <summary>
    ''' Like the audit ids, this value and the three corrective-action ids below start at their
    ''' type's MaxValue, not Nothing, so they report HasValue True on a new record.
    ''' </summary>
    Dim _dbID_PI_PassCutoffConfiguration As Long? = Long.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_PassCutoffConfiguration As Nullable(Of Long)
        Get
            Return _dbID_PI_PassCutoffConfiguration
        End Get
        Set(value As Nullable(Of Long))
            _dbID_PI_PassCutoffConfiguration = value
        End Set
    End Property
    Dim _dbID_PI_TblCorrectiveActions_1 As Int32? = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_TblCorrectiveActions_1 As Nullable(Of Int32)
        Get
            Return _dbID_PI_TblCorrectiveActions_1
        End Get
        Set(value As Nullable(Of Int32))
            _dbID_PI_TblCorrectiveActions_1 = value
        End Set
    End Property
    Dim _dbID_PI_TblCorrectiveActions_2 As Int32? = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_TblCorrectiveActions_2 As Nullable(Of Int32)
        Get
            Return _dbID_PI_TblCorrectiveActions_2
        End Get
        Set(value As Nullable(Of Int32))
            _dbID_PI_TblCorrectiveActions_2 = value
        End Set
    End Property
    Dim _dbID_PI_TblCorrectiveActions_3 As Int32? = Int32.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_TblCorrectiveActions_3 As Nullable(Of Int32)
        Get
            Return _dbID_PI_TblCorrectiveActions_3
        End Get
        Set(value As Nullable(Of Int32))
            _dbID_PI_TblCorrectiveActions_3 = value
        End Set
    End Property
    Dim _dbIs_DynamicAnswer As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIs_DynamicAnswer As Boolean?
        Get
            Return _dbIs_DynamicAnswer
        End Get
        Set(value As Boolean?)
            _dbIs_DynamicAnswer = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing, while dbFormulaExpression further down starts as String.Empty; the two
    ''' are independent fields, and neither is parsed or evaluated in this class.
    ''' </summary>
    Dim _dbExpression As String = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbExpression As String
        Get
            Return _dbExpression
        End Get
        Set(value As String)
            _dbExpression = value
        End Set
    End Property

    ''' <summary>
    ''' Both bounds start at Decimal.MaxValue, so a new record holds From equal to To, both with
    ''' HasValue True; nothing here checks that From is not above To.
    ''' </summary>
    Dim _dbCompareValueFrom As Decimal? = Decimal.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCompareValueFrom As Nullable(Of Decimal)
        Get
            Return _dbCompareValueFrom
        End Get
        Set(value As Nullable(Of Decimal))
            _dbCompareValueFrom = value
        End Set
    End Property
    Dim _dbCompareValueTo As Decimal? = Decimal.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCompareValueTo As Nullable(Of Decimal)
        Get
            Return _dbCompareValueTo
        End Get
        Set(value As Nullable(Of Decimal))
            _dbCompareValueTo = value
        End Set
    End Property

    ''' <summary>
    ''' The positive and negative configuration ids start as Nothing and are stored as given, with
    ''' no check here that they differ from each other or from dbID.
    ''' </summary>
    Dim _dbID_PI_ChecklistConfiguration_Positive As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_ChecklistConfiguration_Positive As Nullable(Of Long)
        Get
            Return _dbID_PI_ChecklistConfiguration_Positive
        End Get
        Set(value As Nullable(Of Long))
            _dbID_PI_ChecklistConfiguration_Positive = value
        End Set
    End Property
    Dim _dbID_PI_ChecklistConfiguration_Negative As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_ChecklistConfiguration_Negative As Nullable(Of Long)
        Get
            Return _dbID_PI_ChecklistConfiguration_Negative
        End Get
        Set(value As Nullable(Of Long))
            _dbID_PI_ChecklistConfiguration_Negative = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at Long.MaxValue rather than Nothing, so a new record reports HasValue True for this
    ''' id.
    ''' </summary>
    Dim _dbID_ChecklistExecutionDetails As Long? = Long.MaxValue
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_ChecklistExecutionDetails As Nullable(Of Long)
        Get
            Return _dbID_ChecklistExecutionDetails
        End Get
        Set(value As Nullable(Of Long))
            _dbID_ChecklistExecutionDetails = value
        End Set
    End Property
    Dim _dbIs_Critical As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIs_Critical As Boolean?
        Get
            Return _dbIs_Critical
        End Get
        Set(value As Boolean?)
            _dbIs_Critical = value
        End Set
    End Property

    Dim _dbID_PI_ChecklistConfiguration_DefaultAnswer As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_ChecklistConfiguration_DefaultAnswer As Nullable(Of Long)
        Get
            Return _dbID_PI_ChecklistConfiguration_DefaultAnswer
        End Get
        Set(value As Nullable(Of Long))
            _dbID_PI_ChecklistConfiguration_DefaultAnswer = value
        End Set
    End Property
    Dim _dbFreeTextType As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbFreeTextType As String
        Get
            Return _dbFreeTextType
        End Get
        Set(value As String)
            _dbFreeTextType = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as one free string; this class enforces no separator or format for the list, nor any
    ''' link to dbFreeTextType.
    ''' </summary>
    Dim _dbFreeTextList As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbFreeTextList As String
        Get
            Return _dbFreeTextList
        End Get
        Set(value As String)
            _dbFreeTextList = value
        End Set
    End Property

    Dim _dbID_PI_Articles As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_Articles As Nullable(Of Long)
        Get
            Return _dbID_PI_Articles
        End Get
        Set(value As Nullable(Of Long))
            _dbID_PI_Articles = value
        End Set
    End Property
    Dim _dbID_PI_FormulaResultsHeader As Long? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_FormulaResultsHeader As Nullable(Of Long)
        Get
            Return _dbID_PI_FormulaResultsHeader
        End Get
        Set(value As Nullable(Of Long))
            _dbID_PI_FormulaResultsHeader = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the raw value, then copies it through the dbPre_AttachedImage_Url property so the Url
    ''' setter's conversion runs; because the field is written first, it keeps the new value even if
    ''' GetFileURL throws.
    ''' </summary>
    Dim _dbPre_AttachedImage As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbPre_AttachedImage As String
        Get
            Return _dbPre_AttachedImage
        End Get
        Set(value As String)
            _dbPre_AttachedImage = value
            ' Goes through the property, not the field. Outside deserialization, setting
            ' "photo.jpg" stores "photo.jpg" here while the Url becomes the GetFileURL result for
            ' the lowercased location followed by \Images\CheckList\PreAttachedImage\photo.jpg.
            dbPre_AttachedImage_Url = value
        End Set
    End Property
    ''' <summary>
    ''' The Url setter expects a bare file name from the PreAttachedImage folder, not a finished
    ''' address. Any non-empty value is passed through GetFileURL before it is stored, except while
    ''' the record is being deserialized, when the stored address is taken as it is.
    ''' </summary>
    Dim _dbPre_AttachedImage_Url As String = String.Empty
    ''' <summary>
    ''' DataContractSerializer calls OnDeserializing before it reads any member and OnDeserialized
    ''' after it has read them all, so every setter run in between sees this flag as True.
    ''' </summary>
    Dim _isDeserializing As Boolean = False
    <System.Runtime.Serialization.OnDeserializing()>
    Private Sub OnDeserializingRecord(context As System.Runtime.Serialization.StreamingContext)
        _isDeserializing = True
    End Sub
    <System.Runtime.Serialization.OnDeserialized()>
    Private Sub OnDeserializedRecord(context As System.Runtime.Serialization.StreamingContext)
        ' Clearing the flag makes later assignments made by code, rather than by the serializer,
        ' go through GetFileURL again.
        _isDeserializing = False
    End Sub
    ''' <summary>
    ''' With DataContractSerializer's default alphabetical member order, dbPre_AttachedImage is read
    ''' before this member. Its setter first copies the raw file name in, and the stored address
    ''' read here then overwrites it; a payload without this member leaves the raw file name in
    ''' place.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property dbPre_AttachedImage_Url As String
        Get
            Return _dbPre_AttachedImage_Url
        End Get
        Set(value As String)
            ' Nothing or an empty value skips conversion and is stored as given, so clearing the
            ' image also clears the Url.
            If Not _isDeserializing AndAlso Not String.IsNullOrEmpty(value) Then
                ' A new BLReportGeneration is created for every conversion, and only its
                ' GetFileURL result is kept.
                Dim _BLReportGeneration As New BLReportGeneration
                ' Only the configured location is lowercased, and the file name keeps its case:
                ' for "Pump.PNG", the path passed is the lowercased location, then
                ' \Images\CheckList\PreAttachedImage\Pump.PNG.
                value = _BLReportGeneration.GetFileURL(CONFIG_DOCUMENT_FILE_LOCATION.ToLower & "\Images\CheckList\PreAttachedImage\" & value)
            End If
            _dbPre_AttachedImage_Url = value
        End Set
    End Property
    Dim _dbTerminate As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbTerminate As Boolean?
        Get
            Return _dbTerminate
        End Get
        Set(value As Boolean?)
            _dbTerminate = value
        End Set
    End Property
    Dim _dbDynamicFieldMapping As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbDynamicFieldMapping As Boolean?
        Get
            Return _dbDynamicFieldMapping
        End Get
        Set(value As Boolean?)
            _dbDynamicFieldMapping = value
        End Set
    End Property
    Dim _dbRepeatLQ As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbRepeatLQ As Boolean?
        Get
            Return _dbRepeatLQ
        End Get
        Set(value As Boolean?)
            _dbRepeatLQ = value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so this is Nothing on a new record, while dbRepeatLQ above starts as False.
    ''' </summary>
    Dim _dbRepeatLQTrans As String
    <System.Runtime.Serialization.DataMember()>
    Public Property dbRepeatLQTrans As String
        Get
            Return _dbRepeatLQTrans
        End Get
        Set(value As String)
            _dbRepeatLQTrans = value
        End Set
    End Property
    Dim _dbFormulaExpression As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbFormulaExpression As String
        Get
            Return _dbFormulaExpression
        End Get
        Set(value As String)
            _dbFormulaExpression = value
        End Set
    End Property
    Dim _dbCriticalCombinationRequired As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCriticalCombinationRequired As Boolean?
        Get
            Return _dbCriticalCombinationRequired
        End Get
        Set(value As Boolean?)
            _dbCriticalCombinationRequired = value
        End Set
    End Property
    Dim _dbSendToERP As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbSendToERP As Boolean?
        Get
            Return _dbSendToERP
        End Get
        Set(value As Boolean?)
            _dbSendToERP = value
        End Set
    End Property

    Dim _dbTextoQueixaCliente As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbTextoQueixaCliente As String
        Get
            Return _dbTextoQueixaCliente
        End Get
        Set(value As String)
            _dbTextoQueixaCliente = value
        End Set
    End Property
    Dim _dbDescricaoIntervencao As String = String.Empty
    <System.Runtime.Serialization.DataMember()>
    Public Property dbDescricaoIntervencao As String
        Get
            Return _dbDescricaoIntervencao
        End Get
        Set(value As String)
            _dbDescricaoIntervencao = value
        End Set
    End Property
    ''' <summary>
    ''' Plain Booleans with explicit False initializers. False is also what a deserialized record
    ''' gets when they are omitted, so New and deserialization agree for these two.
    ''' </summary>
    Dim _dbPedidoCliente As Boolean = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbPedidoCliente As Boolean
        Get
            Return _dbPedidoCliente
        End Get
        Set(value As Boolean)
            _dbPedidoCliente = value
        End Set
    End Property
    Dim _dbAvariaImobilizante As Boolean = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAvariaImobilizante As Boolean
        Get
            Return _dbAvariaImobilizante
        End Get
        Set(value As Boolean)
            _dbAvariaImobilizante = value
        End Set
    End Property
    'ID_CascadingDropdownMaster

    Dim _dbID_CascadingDropdownMaster As Int32?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_CascadingDropdownMaster As Int32?
        Get
            Return _dbID_CascadingDropdownMaster
        End Get
        Set(value As Int32?)
            _dbID_CascadingDropdownMaster = value
        End Set
    End Property
    Dim _dbRelatorioTemplateId_DormeVelRelatorioTemplate As Int32?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbRelatorioTemplateId_DormeVelRelatorioTemplate As Int32?
        Get
            Return _dbRelatorioTemplateId_DormeVelRelatorioTemplate
        End Get
        Set(value As Int32?)
            _dbRelatorioTemplateId_DormeVelRelatorioTemplate = value
        End Set
    End Property
    Dim _dbIncludeObservation As Boolean = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIncludeObservation As Boolean
        Get
            Return _dbIncludeObservation
        End Get
        Set(value As Boolean)
            _dbIncludeObservation = value
        End Set
    End Property
    ''' <summary>
    ''' The unique-code fields, like the cascading-dropdown and template ids, have no initializer
    ''' and are Nothing both on New and when a payload omits them.
    ''' </summary>
    Dim _dbUniqueCode As Int32?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbUniqueCode As Int32?
        Get
            Return _dbUniqueCode
        End Get
        Set(value As Int32?)
            _dbUniqueCode = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by Boolean? but exposed as Boolean. After New the field holds False; a record
    ''' deserialized without this member holds Nothing, which reads as False.
    ''' </summary>
    Dim _dbIsForceTask As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsForceTask As Boolean
        Get
            Return _dbIsForceTask.GetValueOrDefault()
        End Get
        Set(value As Boolean)
            _dbIsForceTask = value
        End Set
    End Property
    ''' <summary>
    ''' Same Boolean?-behind-Boolean arrangement as dbIsForceTask: the setter stores only True or
    ''' False, so Nothing can appear only when deserialization skips the member.
    ''' </summary>
    Dim _dbIsForceAttachment As Boolean? = False
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsForceAttachment As Boolean
        Get
            Return _dbIsForceAttachment.GetValueOrDefault()
        End Get
        Set(value As Boolean)
            _dbIsForceAttachment = value
        End Set
    End Property

    Dim _dbTemplateUniqueCode As Int32?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbTemplateUniqueCode As Int32?
        Get
            Return _dbTemplateUniqueCode
        End Get
        Set(value As Int32?)
            _dbTemplateUniqueCode = value
        End Set
    End Property
    Dim _dbID_PI_Tag As Int64?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_Tag As Int64?
        Get
            Return _dbID_PI_Tag
        End Get
        Set(value As Int64?)
            _dbID_PI_Tag = value
        End Set
    End Property
    ''' <summary>
    ''' No initializer, so this flag is Nothing on a new record; it does not start as False like
    ''' most flags here.
    ''' </summary>
    Dim _dbIsUndeletable As Boolean?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsUndeletable As Nullable(Of Boolean)
        Get
            Return _dbIsUndeletable
        End Get
        Set(value As Nullable(Of Boolean))
            _dbIsUndeletable = value
        End Set
    End Property

    Dim _dbCorrectiveActions As String
    <System.Runtime.Serialization.DataMember()>
    Public Property dbCorrectiveActions As String
        Get
            Return _dbCorrectiveActions
        End Get
        Set(value As String)
            _dbCorrectiveActions = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field lacks the db prefix the property has; the serialized member takes its name
    ''' from the property, dbID_PI_ChecklistKPI.
    ''' </summary>
    Dim _ID_PI_ChecklistKPI As Long?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbID_PI_ChecklistKPI As Long?
        Get
            Return _ID_PI_ChecklistKPI
        End Get
        Set(value As Long?)
            _ID_PI_ChecklistKPI = value
        End Set
    End Property

    ''' <summary>
    ''' Explicitly Nothing on New, so this flag has three states from the start, and .Value throws
    ''' until it is set.
    ''' </summary>
    Dim _dbIsUploadObservationDocuments As Boolean? = Nothing
    <System.Runtime.Serialization.DataMember()>
    Public Property dbIsUploadObservationDocuments As Nullable(Of Boolean)
        Get
            Return _dbIsUploadObservationDocuments
        End Get
        Set(value As Nullable(Of Boolean))
            _dbIsUploadObservationDocuments = value
        End Set
    End Property
    ''' <summary>
    ''' The field below carries no DataMember, so DataContractSerializer neither writes nor
    ''' reads it. Its initializer, like those of the properties in BLCheckListConfig.QuestionSettings.vb,
    ''' applies only to records built with New.
    ''' </summary>
    Dim _dbIsForceComments As Boolean? = False
End Class
