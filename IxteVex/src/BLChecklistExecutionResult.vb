' Loads, recomputes and stores the result of one checklist execution, moving data between
' PI_ChecklistExecutionResult rows and this serializable class. Reads go through GetData, which
' copies the entity columns and then adds text labels from GetAccidentLevel and GetRiskLevel.
' GetCheckListExecutionResultPreview instead fills either the G1 average fields or the G2 value
' fields and header lists, depending on a ProductType. Insert and Update look up the execution's
' group, recompute figures through BLClientHistoryCalculation for G1 and G2, and for any other
' group store the caller's result and answer counts as given. No instance method reads instance
' state, so a freshly created object can serve as the entry point.
Imports BralaVex

''' <summary>
''' Only members tagged DataMember are serialized by the data contract serializer, so a new property
''' must carry that attribute to travel with the object.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLChecklistExecutionResult
    Inherits BaseBusiness

  ''' <summary>
  ''' dbID is this result row's own key and becomes Id on update; dbID_PI_ChecklistExecution is the
  ''' execution key that every lookup, recalculation and group check is driven by.
  ''' </summary>
  Private _dbID As Long
    Private _ID_PI_ChecklistExecution As Long
    ''' <summary>
    ''' The Double? figures start at Double.MaxValue, not Nothing or 0, so an object whose figures
    ''' were never filled fails every "= 0" test in ReCalculateChecklistValues. GetData never fills
    ''' dbavgTempDisablityDays, dbValorPDRP or the G2 values, so they keep this start value.
    ''' </summary>
    Private _dbavgTf As Double? = Double.MaxValue
    Private _dbavgTg As Double? = Double.MaxValue
    Private _dbavgTIT As Double? = Double.MaxValue
    Private _dbavgTIM As Double? = Double.MaxValue
    ''' <summary>
    ''' Nothing until read from a row; GetAccidentLevel labels only 1 to 4 and GetRiskLevel only 1
    ''' to 12, and any other value yields a Nothing label.
    ''' </summary>
    Private _dbAccidentLevel As Byte?
    Private _dbRiskLevel As Byte?
    Private _dbResult As String
    ''' <summary>
    ''' The bookmark names start as String.Empty rather than Nothing, but GetData overwrites them
    ''' with the column values, which may themselves be Nothing.
    ''' </summary>
    Private _dbBookMarkname As String = String.Empty
    Private _dbCmpHisBookMarkname As String = String.Empty
    Private _dbValorPDRP As Double? = Double.MaxValue
    Private _dbavgTempDisablityDays As Double? = Double.MaxValue
    Private _dbValueX As Double? = Double.MaxValue
    Private _dbValueY As Double? = Double.MaxValue
    Private _dbValueA As Double? = Double.MaxValue
    Private _dbValueB As Double? = Double.MaxValue
    Private _dbValueP As Double? = Double.MaxValue
    Private _ProductType As String
    ''' <summary>
    ''' These header lists stay Nothing except in the preview: the G1 path fills only the
    ''' description list, the G2 path fills all three.
    ''' </summary>
    Private _dbLstHeaderDescription As List(Of BLClientHistoryCalculation.BLResultDescription) = Nothing
    Private _dbLstHeaderFormula As List(Of BLClientHistoryCalculation.BLResultDescription) = Nothing
    Private _dbLstHeaderValue As List(Of BLClientHistoryCalculation.BLResultDescription) = Nothing
    ''' <summary>
    ''' Text labels derived from the Byte? levels by GetData or the G1 preview;
    ''' ReCalculateChecklistValues may replace them with "-".
    ''' </summary>
    Private _dbStrAccidentLevel As String = Nothing
    Private _dbStrRiskLevel As String = Nothing
    ''' <summary>
    ''' Only the branch for groups other than G1 and G2 in Insert and Update writes these; a cutoff
    ''' configuration id of 0 is stored as Nothing.
    ''' </summary>
    Private _dbActualNegativeAnswersCount As Integer = 0
    Private _dbAllowedNegativeAnswersCount As Integer = 0
    Private _dbID_PI_PassCutoffConfiguration As Long = 0

    Private _criticalQuestions As List(Of String)
    Private _nonCriticalQuestions As List(Of String)
    <System.Runtime.Serialization.DataMemberAttribute()> _
  Public Property dbID() As Long
        Get
            Return Me._dbID
        End Get
        Set(ByVal value As Long)
            Me._dbID = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
  Public Property dbID_PI_ChecklistExecution() As Long
        Get
            Return Me._ID_PI_ChecklistExecution
        End Get
        Set(ByVal value As Long)
            Me._ID_PI_ChecklistExecution = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbavgTf() As Double?
        Get
            Return Me._dbavgTf
        End Get
        Set(ByVal value As Double?)
            Me._dbavgTf = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
     Public Property dbavgTg() As Double?
        Get
            Return Me._dbavgTg
        End Get
        Set(ByVal value As Double?)
            Me._dbavgTg = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
   Public Property dbavgTit() As Double?
        Get
            Return Me._dbavgTIT
        End Get
        Set(ByVal value As Double?)
            Me._dbavgTIT = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbavgTim() As Double?
        Get
            Return Me._dbavgTIM
        End Get
        Set(ByVal value As Double?)
            Me._dbavgTIM = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbAccidentLevel() As Byte?
        Get
            Return Me._dbAccidentLevel
        End Get
        Set(ByVal value As Byte?)
            Me._dbAccidentLevel = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbRiskLevel() As Byte?
        Get
            Return Me._dbRiskLevel
        End Get
        Set(ByVal value As Byte?)
            Me._dbRiskLevel = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbResult() As String
        Get
            Return Me._dbResult
        End Get
        Set(ByVal value As String)
            Me._dbResult = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
 Public Property dbValorPDRP() As Double?
        Get
            Return Me._dbValorPDRP
        End Get
        Set(ByVal value As Double?)
            Me._dbValorPDRP = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbavgTempDisablityDays() As Double?
        Get
            Return Me._dbavgTempDisablityDays
        End Get
        Set(ByVal value As Double?)
            Me._dbavgTempDisablityDays = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbValueX() As Double?
        Get
            Return Me._dbValueX
        End Get
        Set(ByVal value As Double?)
            Me._dbValueX = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbValueY() As Double?
        Get
            Return Me._dbValueY
        End Get
        Set(ByVal value As Double?)
            Me._dbValueY = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbValueA() As Double?
        Get
            Return Me._dbValueA
        End Get
        Set(ByVal value As Double?)
            Me._dbValueA = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbValueB() As Double?
        Get
            Return Me._dbValueB
        End Get
        Set(ByVal value As Double?)
            Me._dbValueB = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbValueP() As Double?
        Get
            Return Me._dbValueP
        End Get
        Set(ByVal value As Double?)
            Me._dbValueP = value
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from its field _ProductType; ReCalculateChecklistValues assigns a
    ''' ProductType value here, which is converted implicitly to String.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ProductTypeValue() As String
        Get
            Return Me._ProductType
        End Get
        Set(ByVal value As String)
            Me._ProductType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbBookMarkname() As String
        Get
            Return Me._dbBookMarkname
        End Get
        Set(ByVal value As String)
            Me._dbBookMarkname = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
 Public Property dbCmpHisBookMarkname() As String
        Get
            Return Me._dbCmpHisBookMarkname
        End Get
        Set(ByVal value As String)
            Me._dbCmpHisBookMarkname = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbLstHeaderDescription() As List(Of BLClientHistoryCalculation.BLResultDescription)
        Get
            Return Me._dbLstHeaderDescription
        End Get
        Set(ByVal value As List(Of BLClientHistoryCalculation.BLResultDescription))
            Me._dbLstHeaderDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
  Public Property dbLstHeaderFormula() As List(Of BLClientHistoryCalculation.BLResultDescription)
        Get
            Return Me._dbLstHeaderFormula
        End Get
        Set(ByVal value As List(Of BLClientHistoryCalculation.BLResultDescription))
            Me._dbLstHeaderFormula = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property criticalQuestions() As List(Of String)
        Get
            Return Me._criticalQuestions
        End Get
        Set(ByVal value As List(Of String))
            Me._criticalQuestions = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property nonCriticalQuestions() As List(Of String)
        Get
            Return Me._nonCriticalQuestions
        End Get
        Set(ByVal value As List(Of String))
            Me._nonCriticalQuestions = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
  Public Property dbLstHeaderValue() As List(Of BLClientHistoryCalculation.BLResultDescription)
        Get
            Return Me._dbLstHeaderValue
        End Get
        Set(ByVal value As List(Of BLClientHistoryCalculation.BLResultDescription))
            Me._dbLstHeaderValue = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
   Public Property dbStrAccidentLevel() As String
        Get
            Return Me._dbStrAccidentLevel
        End Get
        Set(ByVal value As String)
            Me._dbStrAccidentLevel = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
 Public Property dbStrRiskLevel() As String
        Get
            Return Me._dbStrRiskLevel
        End Get
        Set(ByVal value As String)
            Me._dbStrRiskLevel = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbActualNegativeAnswersCount() As Integer
        Get
            Return Me._dbActualNegativeAnswersCount
        End Get
        Set(ByVal value As Integer)
            Me._dbActualNegativeAnswersCount = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
 Public Property dbAllowedNegativeAnswersCount() As Integer
        Get
            Return Me._dbAllowedNegativeAnswersCount
        End Get
        Set(ByVal value As Integer)
            Me._dbAllowedNegativeAnswersCount = value
        End Set
    End Property
    ''' <summary>
    ''' 0 means no cutoff configuration: InsertChecklistExecutionResult and
    ''' UpdateChecklistExecutionResult write Nothing to the row instead of 0.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbID_PI_PassCutoffConfiguration() As Long
        Get
            Return Me._dbID_PI_PassCutoffConfiguration
        End Get
        Set(ByVal value As Long)
            Me._dbID_PI_PassCutoffConfiguration = value
        End Set
    End Property

    ''' <summary>
    ''' Returns every stored row for the execution, shaped by GetData; callers wanting one result
    ''' take FirstOrDefault, so an empty list means no row exists yet.
    ''' </summary>
    Public Function GetChecklistExecutionResult(ByVal pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult)
        Return GetData(From a In DLChecklistExecutionResult.GetChecklistExecutionResult(pChecklistExecutionId) Select a).ToList()
    End Function
    ''' <summary>
    ''' Same as the overload above, but the data layer also filters by pass cutoff configuration.
    ''' </summary>
    Public Function GetChecklistExecutionResult(ByVal checklistExecutionId As Long, ByVal passCutoffConfigurationId As Long) As List(Of BLChecklistExecutionResult)
        Return GetData(From a In DLChecklistExecutionResult.GetChecklistExecutionResult(checklistExecutionId, passCutoffConfigurationId) Select a).ToList()
    End Function

    ''' <summary>
    ''' Works in two passes: the first projection runs inside the query passed in and copies only
    ''' stored columns, then ToList materializes it; the second pass runs in memory over that list
    ''' so the Shared label helpers run as ordinary code rather than as part of the query.
    ''' </summary>
    Private Shared Function GetData(ByVal p_iqryChecklistExecutionResult As IQueryable(Of PI_ChecklistExecutionResult)) As List(Of BLChecklistExecutionResult)

        Dim lstChecklistExecution As New List(Of BLChecklistExecutionResult)

        ' Only these eleven columns are copied; the G2 values, temporary disability days, answer
        ' counts and cutoff id keep their field defaults.
        lstChecklistExecution = (From a In p_iqryChecklistExecutionResult
                            Select New BLChecklistExecutionResult() With {
        .dbID = a.Id,
        .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution,
        .dbavgTf = a.avgTf,
        .dbavgTg = a.avgTg,
        .dbavgTit = a.avgTIT,
        .dbBookMarkname = a.BookMarkName,
        .dbCmpHisBookMarkname = a.CmpHisBookMarkName,
        .dbResult = a.Result,
        .dbRiskLevel = a.RiskLevel,
        .dbavgTim = a.avgTIM,
        .dbAccidentLevel = a.AccidentLevel
}).ToList()

        ' Builds a second set of objects with the same values and adds dbStrAccidentLevel and
        ' dbStrRiskLevel, e.g. AccidentLevel 2 and RiskLevel 7 get the labels for those two
        ' levels.
        Return (From a In lstChecklistExecution
               Select New BLChecklistExecutionResult() With {
                                                           .dbID = a.dbID,
        .dbID_PI_ChecklistExecution = a.dbID_PI_ChecklistExecution,
        .dbavgTf = a.dbavgTf,
        .dbavgTg = a.dbavgTg,
        .dbavgTit = a.dbavgTit,
        .dbBookMarkname = a.dbBookMarkname,
        .dbCmpHisBookMarkname = a.dbCmpHisBookMarkname,
        .dbResult = a.dbResult,
        .dbRiskLevel = a.dbRiskLevel,
        .dbavgTim = a.dbavgTim,
        .dbAccidentLevel = a.dbAccidentLevel,
        .dbStrAccidentLevel = GetAccidentLevel(a.dbAccidentLevel),
        .dbStrRiskLevel = GetRiskLevel(a.dbRiskLevel)
}).ToList
    End Function

    ''' <summary>
    ''' Any exception from the data layer propagates; otherwise the function returns True without
    ''' inspecting the delete.
    ''' </summary>
    Public Function DeleteChecklistExecutionResult(ByVal p_intCheckListExecutionID As Long) As Boolean
        DLChecklistExecutionResult.DeleteChecklistExecutionResult(p_intCheckListExecutionID)
        Return True
    End Function


    ''' <summary>
    ''' Returns a result whose labels are replaced with "-" and whose dbResult becomes a single
    ''' space when all four averages Tf, Tg, TIM and TIT are zero, otherwise the labels as computed.
    ''' Three cases are chosen by whether the id is non-zero and whether a stored row exists.
    ''' </summary>
    Public Function ReCalculateChecklistValues(ByVal checklistExecutionID As Long) As BLChecklistExecutionResult
        Dim oBLChecklistExecutionResult, oBLFinalChecklistExecutionResult As New BLChecklistExecutionResult
        Dim oBLChecklistExecutionResultNew As New BLChecklistExecutionResult
        ' FirstOrDefault gives Nothing when no row exists; both oBLChecklistExecutionResult and
        ' oBLFinalChecklistExecutionResult then refer to whatever was found, the same object.
        oBLChecklistExecutionResult = oBLChecklistExecutionResultNew.GetChecklistExecutionResult(checklistExecutionID).FirstOrDefault()
        oBLFinalChecklistExecutionResult = oBLChecklistExecutionResult
        ' With no stored row a fresh object carrying only the execution id is used, so its
        ' averages sit at Double.MaxValue.
        If oBLChecklistExecutionResult Is Nothing Then
            oBLChecklistExecutionResult = New BLChecklistExecutionResult
            oBLChecklistExecutionResult.dbID_PI_ChecklistExecution = checklistExecutionID
        End If


        Dim pType As ProductType

        ' For a non-zero id the stored object is replaced entirely by the preview for the
        ' execution's product type, so labels come from the preview, not from GetData.
        If checklistExecutionID <> 0 Then
            pType = GetProductEnum(DLClientHistoryCalculation.GetGroupForChecklistExecutionId(checklistExecutionID))
            ' With no stored row the preview returns an object with every average set to 0, so the
            ' zero test below succeeds and the placeholders are applied.
            oBLChecklistExecutionResult = GetCheckListExecutionResultPreview(checklistExecutionID, pType)
            oBLChecklistExecutionResult.ProductTypeValue = pType
            If Not oBLChecklistExecutionResult Is Nothing Then
                ' Comparing a Nothing Double? to 0 yields Nothing, And of False with Nothing is
                ' False, and an If on a Nothing Boolean? takes the Else path.
                Dim isNoAtAll, isNoAvalue, isNoBvalue, isNoYvalue, IsNoXvalue, IsNoPvalue As Boolean?
                ' The chain reduces to Tf = 0 And Tg = 0 And TIM = 0 And TIT = 0; for example Tf
                ' 0, Tg 0, TIM 0 and TIT 1.5 gives False and keeps the labels.
                IsNoPvalue = oBLChecklistExecutionResult.dbavgTf = 0

                isNoAvalue = oBLChecklistExecutionResult.dbavgTg = 0

                isNoBvalue = IsNoPvalue And isNoAvalue

                isNoYvalue = oBLChecklistExecutionResult.dbavgTim = 0

                IsNoXvalue = isNoBvalue And isNoYvalue

                isNoAtAll = oBLChecklistExecutionResult.dbavgTit = 0

                isNoAtAll = IsNoXvalue And isNoAtAll

                ' For a G2 preview the four averages were never set and stay at Double.MaxValue,
                ' so this test is False and the labels stay as the preview left them, which is
                ' Nothing.
                If isNoAtAll Then
                    ' Only the accident label and the result are blanked here; the risk label is
                    ' left as it was.
                    oBLChecklistExecutionResult.dbStrAccidentLevel = "-"
                    oBLChecklistExecutionResult.dbStrRiskLevel = oBLChecklistExecutionResult.dbStrRiskLevel
                    oBLChecklistExecutionResult.dbResult = " "
                Else
                    oBLChecklistExecutionResult.dbStrAccidentLevel = oBLChecklistExecutionResult.dbStrAccidentLevel
                    oBLChecklistExecutionResult.dbStrRiskLevel = oBLChecklistExecutionResult.dbStrRiskLevel
                End If
            Else
                ' Placeholder labels and a one-space result are written when the preview produced
                ' no object.
                oBLChecklistExecutionResult.dbStrAccidentLevel = "-"
                oBLChecklistExecutionResult.dbStrRiskLevel = "-"
                oBLChecklistExecutionResult.dbResult = " "

            End If
        ElseIf Not oBLFinalChecklistExecutionResult Is Nothing Then

            ' Reached when the id is 0 but a row was still found for it; both variables hold the
            ' same object, so the labels from GetData stay unless all four averages are zero.
            Dim isNoAtAll, isNoAvalue, isNoBvalue, isNoYvalue, IsNoXvalue, IsNoPvalue As Boolean?
            IsNoPvalue = oBLFinalChecklistExecutionResult.dbavgTf = 0

            isNoAvalue = oBLFinalChecklistExecutionResult.dbavgTg = 0

            isNoBvalue = IsNoPvalue And isNoAvalue

            isNoYvalue = oBLFinalChecklistExecutionResult.dbavgTim = 0

            IsNoXvalue = isNoBvalue And isNoYvalue

            isNoAtAll = oBLFinalChecklistExecutionResult.dbavgTit = 0

            isNoAtAll = IsNoXvalue And isNoAtAll

            If isNoAtAll Then
                oBLChecklistExecutionResult.dbStrAccidentLevel = "-"
                oBLChecklistExecutionResult.dbStrRiskLevel = oBLFinalChecklistExecutionResult.dbStrRiskLevel
                oBLChecklistExecutionResult.dbResult = " "
            Else
                oBLChecklistExecutionResult.dbStrAccidentLevel = oBLFinalChecklistExecutionResult.dbStrAccidentLevel
                oBLChecklistExecutionResult.dbStrRiskLevel = oBLFinalChecklistExecutionResult.dbStrRiskLevel
            End If
        Else
            ' Id 0 with no stored row: the fresh object gets "-" labels and a one-space result.
            oBLChecklistExecutionResult.dbStrAccidentLevel = "-"
            oBLChecklistExecutionResult.dbStrRiskLevel = "-"
            oBLChecklistExecutionResult.dbResult = " "
        End If
        Return oBLChecklistExecutionResult
    End Function



    ''' <summary>
    ''' Returns the id from the data layer insert, or 0 when dbID_PI_ChecklistExecution is 0, in
    ''' which case nothing is inserted. For G1 and G2 the stored figures are recomputed from the
    ''' execution, and only the execution id is taken from the argument.
    ''' </summary>
    Public Function InsertChecklistExecutionResult(ByVal ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        Dim lngCheckListExecutionID As Long
        Dim oDLClientHistory As New PI_ChecklistExecutionResult
        Dim oBLClientHistory As New BLClientHistoryCalculation
        ' The group string is mapped to a ProductType through GetProductEnum, whereas
        ' UpdateChecklistExecutionResult compares the trimmed group text directly.
        If (ChecklistExecutionResult.dbID_PI_ChecklistExecution <> 0) Then
            Dim pType As ProductType = GetProductEnum(DLClientHistoryCalculation.GetGroupForChecklistExecutionId(ChecklistExecutionResult.dbID_PI_ChecklistExecution))
            If pType = ProductType.G1 Then
                ' CInt throws OverflowException for an execution id above Integer.MaxValue, so ids
                ' must fit in an Integer on the G1 and G2 paths.
                oBLClientHistory = BLClientHistoryCalculation.CalculateAveragesForClientExecutionResult(CInt(ChecklistExecutionResult.dbID_PI_ChecklistExecution))
                oDLClientHistory.ID_PI_ChecklistExecution = ChecklistExecutionResult.dbID_PI_ChecklistExecution
                oDLClientHistory.avgTf = oBLClientHistory.dbavgTf
                oDLClientHistory.avgTg = oBLClientHistory.dbavgTg
                oDLClientHistory.avgTIT = oBLClientHistory.dbavgTit
                oDLClientHistory.avgTIM = oBLClientHistory.dbavgTim
                oDLClientHistory.AccidentLevel = oBLClientHistory.dbAccidentLevel
                oDLClientHistory.avgTempdisabilitydays = oBLClientHistory.dbavgTempDisablityDays
                oDLClientHistory.RiskLevel = oBLClientHistory.dbRiskLevel
                oDLClientHistory.Result = oBLClientHistory.dbResult
                lngCheckListExecutionID = DLChecklistExecutionResult.InsertChecklistExecutionResult(oDLClientHistory)
            ElseIf pType = ProductType.G2 Then
                ' The G2 path stores ValorPDRP and the five values; the averages and levels are
                ' left unset on the new row.
                oBLClientHistory = BLClientHistoryCalculation.CalculateAveragesForClientExecutionResultForDRP(CInt(ChecklistExecutionResult.dbID_PI_ChecklistExecution))
                oDLClientHistory.ID_PI_ChecklistExecution = ChecklistExecutionResult.dbID_PI_ChecklistExecution
                oDLClientHistory.ValorPDRP = oBLClientHistory.dbValorPDRP
                oDLClientHistory.ValueA = oBLClientHistory.dbValueA
                oDLClientHistory.ValueB = oBLClientHistory.dbValueB
                oDLClientHistory.ValueX = oBLClientHistory.dbValueX
                oDLClientHistory.ValueY = oBLClientHistory.dbValueY
                oDLClientHistory.ValueP = oBLClientHistory.dbValueP
                ' The reused variables reduce to A = 0 And B = 0 And X = 0 And Y = 0 And P = 0,
                ' ending in IsNoPvalue; ValorPDRP takes no part in the test.
                Dim isNoAvalue, isNoBvalue, isNoYvalue, IsNoXvalue, IsNoPvalue As Boolean?
                isNoAvalue = oBLClientHistory.dbValueA = 0

                isNoBvalue = oBLClientHistory.dbValueB = 0

                IsNoPvalue = isNoAvalue And isNoBvalue

                IsNoXvalue = oBLClientHistory.dbValueX = 0

                isNoYvalue = IsNoPvalue And IsNoXvalue

                IsNoPvalue = oBLClientHistory.dbValueY = 0

                isNoAvalue = isNoYvalue And IsNoPvalue

                isNoBvalue = oBLClientHistory.dbValueP = 0

                IsNoPvalue = isNoAvalue And isNoBvalue

                ' For example A, B, X, Y and P all 0 stores a Nothing result, while P 0.4 with the
                ' others 0 stores the calculated dbResult.
                If IsNoPvalue Then
                    oDLClientHistory.Result = Nothing
                Else
                    oDLClientHistory.Result = oBLClientHistory.dbResult
                End If

                lngCheckListExecutionID = DLChecklistExecutionResult.InsertChecklistExecutionResult(oDLClientHistory)
            Else
                ' For other groups the result text, both answer counts and the cutoff id come
                ' straight from the caller; the counts are stored as given, including 0.
                oDLClientHistory.ID_PI_ChecklistExecution = ChecklistExecutionResult.dbID_PI_ChecklistExecution
                oDLClientHistory.Result = ChecklistExecutionResult.dbResult
                oDLClientHistory.ActualNegativeAnswersCount = If(ChecklistExecutionResult.dbActualNegativeAnswersCount = 0, 0, ChecklistExecutionResult.dbActualNegativeAnswersCount)
                oDLClientHistory.AllowedNegativeAnswersCount = If(ChecklistExecutionResult.dbAllowedNegativeAnswersCount = 0, 0, ChecklistExecutionResult.dbAllowedNegativeAnswersCount)
                ' CType(Nothing, Long?) makes both branches of If a Long?, so a 0 id is stored as
                ' Nothing rather than as 0.
                oDLClientHistory.ID_PI_PassCutoffConfiguration = If(ChecklistExecutionResult.dbID_PI_PassCutoffConfiguration = 0, CType(Nothing, Long?), ChecklistExecutionResult.dbID_PI_PassCutoffConfiguration)

                lngCheckListExecutionID = DLChecklistExecutionResult.InsertChecklistExecutionResult(oDLClientHistory)
            End If
        End If
        Return lngCheckListExecutionID
    End Function


    ''' <summary>
    ''' Mirrors InsertChecklistExecutionResult but keys the row by the caller's dbID and returns the
    ''' data layer's update result; the group string must not be Nothing because Trim is called on
    ''' it.
    ''' </summary>
    Public Function UpdateChecklistExecutionResult(ByVal ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        Dim lngCheckListExecutionID As Long
        Dim oDLClientHistory As New PI_ChecklistExecutionResult
        Dim oBLClientHistory As New BLClientHistoryCalculation
        Dim strGroup As String = DLClientHistoryCalculation.GetGroupForChecklistExecutionId(ChecklistExecutionResult.dbID_PI_ChecklistExecution)
        ' The group text is trimmed before comparing, so padded values such as "G1 " still take
        ' the G1 path; any other text takes the final branch.
        If (strGroup.Trim = "G1") Then
            ' As on insert, the averages are recomputed from the execution, so values in the
            ' argument other than the ids are ignored here.
            oBLClientHistory = BLClientHistoryCalculation.CalculateAveragesForClientExecutionResult(CInt(ChecklistExecutionResult.dbID_PI_ChecklistExecution))
            oDLClientHistory.Id = ChecklistExecutionResult.dbID
            oDLClientHistory.ID_PI_ChecklistExecution = ChecklistExecutionResult.dbID_PI_ChecklistExecution
            oDLClientHistory.avgTf = oBLClientHistory.dbavgTf
            oDLClientHistory.avgTg = oBLClientHistory.dbavgTg
            oDLClientHistory.avgTIT = oBLClientHistory.dbavgTit
            oDLClientHistory.avgTIM = oBLClientHistory.dbavgTim
            oDLClientHistory.AccidentLevel = oBLClientHistory.dbAccidentLevel
            oDLClientHistory.avgTempdisabilitydays = oBLClientHistory.dbavgTempDisablityDays
            oDLClientHistory.RiskLevel = oBLClientHistory.dbRiskLevel
            oDLClientHistory.Result = oBLClientHistory.dbResult
            lngCheckListExecutionID = DLChecklistExecutionResult.UpdateChecklistExecutionResult(oDLClientHistory)
        ElseIf (strGroup.Trim = "G2") Then
            oBLClientHistory = BLClientHistoryCalculation.CalculateAveragesForClientExecutionResultForDRP(CInt(ChecklistExecutionResult.dbID_PI_ChecklistExecution))
            oDLClientHistory.Id = ChecklistExecutionResult.dbID
            oDLClientHistory.ID_PI_ChecklistExecution = ChecklistExecutionResult.dbID_PI_ChecklistExecution
            oDLClientHistory.ValorPDRP = oBLClientHistory.dbValorPDRP
            oDLClientHistory.ValueA = oBLClientHistory.dbValueA
            oDLClientHistory.ValueB = oBLClientHistory.dbValueB
            oDLClientHistory.ValueX = oBLClientHistory.dbValueX
            oDLClientHistory.ValueY = oBLClientHistory.dbValueY
            oDLClientHistory.ValueP = oBLClientHistory.dbValueP
            Dim isNoAvalue, isNoBvalue, isNoYvalue, IsNoXvalue, IsNoPvalue As Boolean?
            ' Same all-zero test as in InsertChecklistExecutionResult: Result is stored as Nothing
            ' only when A, B, X, Y and P are all 0.
            isNoAvalue = oBLClientHistory.dbValueA = 0

            isNoBvalue = oBLClientHistory.dbValueB = 0

            IsNoPvalue = isNoAvalue And isNoBvalue

            IsNoXvalue = oBLClientHistory.dbValueX = 0

            isNoYvalue = IsNoPvalue And IsNoXvalue

            IsNoPvalue = oBLClientHistory.dbValueY = 0

            isNoAvalue = isNoYvalue And IsNoPvalue

            isNoBvalue = oBLClientHistory.dbValueP = 0

            IsNoPvalue = isNoAvalue And isNoBvalue

            If IsNoPvalue Then
                oDLClientHistory.Result = Nothing
            Else
                oDLClientHistory.Result = oBLClientHistory.dbResult
            End If
            lngCheckListExecutionID = DLChecklistExecutionResult.UpdateChecklistExecutionResult(oDLClientHistory)
        Else
            ' Other groups update through UpdateChecklistExecutionResultBasedOnId, again turning a
            ' cutoff id of 0 into Nothing.
            oDLClientHistory.Id = ChecklistExecutionResult.dbID
            oDLClientHistory.ID_PI_ChecklistExecution = ChecklistExecutionResult.dbID_PI_ChecklistExecution
            oDLClientHistory.Result = ChecklistExecutionResult.dbResult
            oDLClientHistory.ActualNegativeAnswersCount = If(ChecklistExecutionResult.dbActualNegativeAnswersCount = 0, 0, ChecklistExecutionResult.dbActualNegativeAnswersCount)
            oDLClientHistory.AllowedNegativeAnswersCount = If(ChecklistExecutionResult.dbAllowedNegativeAnswersCount = 0, 0, ChecklistExecutionResult.dbAllowedNegativeAnswersCount)
            oDLClientHistory.ID_PI_PassCutoffConfiguration = If(ChecklistExecutionResult.dbID_PI_PassCutoffConfiguration = 0, CType(Nothing, Long?), ChecklistExecutionResult.dbID_PI_PassCutoffConfiguration)
            lngCheckListExecutionID = DLChecklistExecutionResult.UpdateChecklistExecutionResultBasedOnId(oDLClientHistory)

        End If
        Return lngCheckListExecutionID
    End Function

    ''' <summary>
    ''' Builds a display object from the first stored row for the execution. G1 fills the averages,
    ''' levels, labels and a description list; G2 fills the five values and three header lists; any
    ''' other ProductType returns a new object with defaults. With no row every figure is 0 and the
    ''' result is String.Empty.
    ''' </summary>
    Public Function GetCheckListExecutionResultPreview(ByVal pID_PI_ChecklistExecution As Long, ByVal PreviewOption As ProductType) As BLChecklistExecutionResult
        Dim oBLResult As New BLChecklistExecutionResult
        Dim oDLResult As New PI_ChecklistExecutionResult
        ' Reads the entity directly rather than through GetData, so no labels are computed until
        ' the G1 branch below.
        oDLResult = DLChecklistExecutionResult.GetChecklistExecutionResult(pID_PI_ChecklistExecution).FirstOrDefault()

        If Not oDLResult Is Nothing Then

            ' Any type other than G1 and G2 gets a new object whose averages stay at
            ' Double.MaxValue and whose labels stay Nothing.
            If PreviewOption = ProductType.G1 Then ' G1 Average
                ' GetValueOrDefault(0) turns null columns into 0, so a missing average reads as
                ' zero and counts toward the all-zero test in ReCalculateChecklistValues.
                oBLResult.dbavgTf = CDbl(oDLResult.avgTf.GetValueOrDefault(0))
                oBLResult.dbavgTg = CDbl(oDLResult.avgTg.GetValueOrDefault(0))
                oBLResult.dbavgTit = CDbl(oDLResult.avgTIT.GetValueOrDefault(0))
                oBLResult.dbavgTim = CDbl(oDLResult.avgTIM.GetValueOrDefault(0))
                oBLResult.dbAccidentLevel = oDLResult.AccidentLevel.GetValueOrDefault(0)
                oBLResult.dbRiskLevel = oDLResult.RiskLevel.GetValueOrDefault(0)
                oBLResult.dbavgTempDisablityDays = CDbl(oDLResult.avgTempdisabilitydays.GetValueOrDefault(0))
                oBLResult.dbResult = oDLResult.Result
                ' The description lookup takes risk level times accident level, e.g. RiskLevel 3
                ' and AccidentLevel 4 pass 12.0.
                oBLResult.dbLstHeaderDescription = BLClientHistoryCalculation.GetResultViewDescriptionsForAT(CDbl(oDLResult.RiskLevel.GetValueOrDefault(0)) * CDbl(oBLResult.dbAccidentLevel.GetValueOrDefault(0)))
                oBLResult.dbStrAccidentLevel = GetAccidentLevel(oBLResult.dbAccidentLevel)
                oBLResult.dbStrRiskLevel = GetRiskLevel(oBLResult.dbRiskLevel)

            ElseIf PreviewOption = ProductType.G2 Then
                ' The five values must be set before GetResultViewValueForIOD below, because that
                ' call receives this partly filled object.
                oBLResult.dbValueA = CDbl(oDLResult.ValueA.GetValueOrDefault(0))
                oBLResult.dbValueB = CDbl(oDLResult.ValueB.GetValueOrDefault(0))
                oBLResult.dbValueX = CDbl(oDLResult.ValueX.GetValueOrDefault(0))
                oBLResult.dbValueY = CDbl(oDLResult.ValueY.GetValueOrDefault(0))
                oBLResult.dbValueP = CDbl(oDLResult.ValueP.GetValueOrDefault(0))
                ' The description lookup takes only ValueP, with null read as 0.
                oBLResult.dbLstHeaderDescription = BLClientHistoryCalculation.GetResultViewDescriptionsForIOD(CDbl(oDLResult.ValueP.GetValueOrDefault(0)))
                oBLResult.dbLstHeaderFormula = BLClientHistoryCalculation.GetResultViewFormulaForIOD()
                oBLResult.dbLstHeaderValue = BLClientHistoryCalculation.GetResultViewValueForIOD(oBLResult)
                oBLResult.dbResult = oDLResult.Result
            End If
        Else
            ' With no row both the averages and the G2 values are set to 0, while the labels and
            ' header lists stay Nothing.
            oBLResult.dbavgTf = CDbl(0)
            oBLResult.dbavgTg = CDbl(0)
            oBLResult.dbavgTit = CDbl(0)
            oBLResult.dbavgTim = CDbl(0)
            oBLResult.dbAccidentLevel = CByte(0)
            oBLResult.dbRiskLevel = CByte(0)
            oBLResult.dbavgTempDisablityDays = CDbl(0)
            oBLResult.dbValueA = CDbl(0)
            oBLResult.dbValueB = CDbl(0)
            oBLResult.dbValueP = CDbl(0)
            oBLResult.dbValueX = CDbl(0)
            oBLResult.dbValueY = CDbl(0)
            oBLResult.dbResult = String.Empty
        End If
        Return oBLResult
    End Function
    ''' <summary>
    ''' Maps accident levels 1 to 4 to their display labels; 0, values above 4 and Nothing return
    ''' Nothing.
    ''' </summary>
    Private Shared Function GetAccidentLevel(ByVal p_accidentLevel As Byte?) As String
        Dim strAccidentLevel As String = Nothing
        ' A Nothing Byte? compared to a number gives Nothing, which If treats as False, so Nothing
        ' falls through every branch.
        If (p_accidentLevel = 1) Then
            strAccidentLevel = "Reduzido"
        ElseIf (p_accidentLevel = 2) Then
            strAccidentLevel = "Moderado"
        ElseIf (p_accidentLevel = 3) Then
            strAccidentLevel = "Elevado"
        ElseIf (p_accidentLevel = 4) Then
            strAccidentLevel = "Crítico"
        End If
        Return strAccidentLevel
    End Function
    ''' <summary>
    ''' Maps risk levels to one of three labels by range: 1 to 4, 5 to 9 and 10 to 12; for example 7
    ''' falls in the middle range, while 0, 13 and above, or Nothing return Nothing.
    ''' </summary>
    Private Shared Function GetRiskLevel(ByVal p_riskLevel As Byte?) As String
        Dim strRiskLevel As String = Nothing
        ' And evaluates both comparisons; with a Nothing level each comparison is Nothing, so no
        ' branch is taken.
        If (p_riskLevel >= 1 And p_riskLevel <= 4) Then
            strRiskLevel = "Baixo"
        ElseIf (p_riskLevel >= 5 And p_riskLevel <= 9) Then
            strRiskLevel = "Médio"
        ElseIf (p_riskLevel >= 10 And p_riskLevel <= 12) Then
            strRiskLevel = "Alto"
        End If
        Return strRiskLevel
    End Function

End Class
