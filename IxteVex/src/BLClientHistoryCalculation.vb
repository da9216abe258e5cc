' Computes accident-history indicators and a checklist-based risk verdict, plus a fire-risk score
' (P), and builds the label rows that display them. The four Calculate rate functions turn raw
' counts into rates per million hours or per thousand workers.
' CalculateAveragesForClientExecutionResult averages the stored rates for one checklist execution
' and compares them with reference values to get an accident level. It multiplies that level by a
' rounded mean of scale answers and maps the product to a Portuguese verdict.
' CalculateAveragesForClientExecutionResultForDRP sums penalty and bonus values into P and
' classifies it, and the GetResultView functions return display rows whose bands match those two
' classifications.
Imports BralaVex.DLCheckListExecutionDetails
Imports BralaVex.DLChecklistExecution
Imports System.Linq
Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()> _
Public Class BLClientHistoryCalculation
    Inherits BaseBusiness

    Public Shared LstResultViewHeader As New List(Of BLResultDescription)
    ''' <summary>
    ''' Generic display row: dbRange holds the left-hand label and dbDescription the right-hand text
    ''' or value. dbSno gives the row order and dbIsSelected marks the band a score falls in.
    ''' </summary>
    <DataContract()> _
    Public Class BLResultDescription
        Inherits BaseBusiness
        <DataMember()> _
    Public Property dbSno() As Long
        <DataMember()> _
        Public Property dbRange() As String
        <DataMember()> _
   Public Property dbDescription() As String
        <DataMember()> _
Public Property dbIsSelected() As Boolean

    End Class
#Region "common Properties"

    ''' <summary>
    ''' A new instance that no calculation has filled reports Double.MaxValue here, not Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbavgTf() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
    Public Property dbavgTg() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
    Public Property dbavgTit() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
    Public Property dbavgTim() As Nullable(Of Double) = Double.MaxValue
    ''' <summary>
    ''' Starts at 255; the history calculation overwrites it with a value from 1 to 4.
    ''' </summary>
    <DataMember()> _
        Public Property dbAccidentLevel() As Nullable(Of Byte) = 255
    ''' <summary>
    ''' Has no initializer, so unlike the Double properties it stays Nothing until a calculation
    ''' sets it.
    ''' </summary>
    <DataMember()> _
    Public Property dbRiskLevel() As Nullable(Of Decimal)
    <DataMember()> _
    Public Property dbResult() As String
    <DataMember()> _
    Public Property dbValorPDRP() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
     Public Property dbavgTempDisablityDays() As Nullable(Of Double) = Double.MaxValue
#End Region

#Region "DRP properties"
    ''' <summary>
    ''' These hold X, Y, A, B and P of the formula P = 5X/A + 5Y/B.
    ''' CalculateAveragesForClientExecutionResultForDRP sets all five; otherwise they keep
    ''' Double.MaxValue.
    ''' </summary>
    <DataMember()> _
    Public Property dbValueX() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
    Public Property dbValueY() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
    Public Property dbValueA() As Nullable(Of Double) = Double.MaxValue
    <DataMember()> _
    Public Property dbValueB() As Nullable(Of Double) = Double.MaxValue

    <DataMember()> _
    Public Property dbValueP() As Nullable(Of Double) = Double.MaxValue

#End Region

#Region "Calculations"
    ''' <summary>
    ''' Count times 1,000,000 divided by hours worked: 3 and 1,500,000 give 2.0. A zero, negative or
    ''' Nothing input makes the condition False or Nothing, so the function returns 0 instead of
    ''' dividing.
    ''' </summary>
    Public Shared Function CalculateTf(ByVal dbPermanentpartialdisabilityaccident As Nullable(Of Int32), ByVal dbNoActuallyWorkedHours As Nullable(Of Int32)) As Nullable(Of Double)
        If ((dbPermanentpartialdisabilityaccident > 0) And (dbNoActuallyWorkedHours > 0)) Then
            Return Convert.ToDouble(dbPermanentpartialdisabilityaccident) * Convert.ToDouble(1000000) / Convert.ToDouble(dbNoActuallyWorkedHours)
        Else : Return 0
        End If

    End Function
    ''' <summary>
    ''' Same scaling applied to days lost: 45 days over 1,500,000 hours gives 30. Either input
    ''' missing or not positive returns 0, which also avoids division by zero.
    ''' </summary>
    Public Shared Function CalculateTg(ByVal dbNoofDaysLost As Nullable(Of Int32), ByVal dbNoActuallyWorkedHours As Nullable(Of Int32)) As Nullable(Of Double)
        If ((dbNoofDaysLost > 0) And (dbNoActuallyWorkedHours > 0)) Then
            Return Convert.ToDouble(dbNoofDaysLost) * 1000000 / Convert.ToDouble(dbNoActuallyWorkedHours)
        Else : Return 0
        End If

    End Function

    ''' <summary>
    ''' Rate per thousand workers: 4 accidents among 200 workers gives 4 * 1000 / 200 = 20. A
    ''' missing or non-positive input gives 0.
    ''' </summary>
    Public Shared Function CalculateTit(ByVal dbTotalNoofAT As Nullable(Of Int32), ByVal dbNoTotalworking As Nullable(Of Int32)) As Nullable(Of Double)

        If ((dbTotalNoofAT > 0) And (dbNoTotalworking > 0)) Then
            Return Convert.ToDouble(dbTotalNoofAT) * 1000 / Convert.ToDouble(dbNoTotalworking)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The same per-thousand formula applied to deaths: 1 death among 500 workers gives 2.
    ''' </summary>
    Public Shared Function CalculateTim(ByVal dbNumberofDeathsAT As Nullable(Of Int32), ByVal dbNoTotalworking As Nullable(Of Int32)) As Nullable(Of Double)


        If ((dbNumberofDeathsAT > 0) And (dbNoTotalworking > 0)) Then
            Return Convert.ToDouble(dbNumberofDeathsAT) * 1000 / Convert.ToDouble(dbNoTotalworking)
        Else
            Return 0
        End If

    End Function

#End Region
#Region "ResultViewHeaders"
    ''' <summary>
    ''' Returns a header row plus four bands, and each band's flag is recomputed and reset after
    ''' use. For any number other than NaN exactly one row is selected. The bands are half-open: 5
    ''' selects "Médio" even though the row's label reads "3 a 5".
    ''' </summary>
    Public Shared Function GetResultViewDescriptionsForIOD(ByVal p_dblRangeSelection As Double) As List(Of BLResultDescription)
        Dim lst As New List(Of BLResultDescription)
        lst.Add(New BLResultDescription() With {.dbSno = 1, .dbRange = "Valor de risco P", .dbDescription = "Classificação do risco"})
        Dim blnSelect As Boolean
        If p_dblRangeSelection < 3 Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 2, .dbRange = "Inferior a 3", .dbDescription = "Muito alto", .dbIsSelected = blnSelect})
        blnSelect = False
        If (p_dblRangeSelection >= 3 And p_dblRangeSelection < 5) Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 3, .dbRange = "3 a 5", .dbDescription = "Alto", .dbIsSelected = blnSelect})
        blnSelect = False
        If ((p_dblRangeSelection >= 5) And (p_dblRangeSelection < 8)) Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 4, .dbRange = "5 a 8", .dbDescription = "Médio", .dbIsSelected = blnSelect})
        blnSelect = False
        If p_dblRangeSelection >= 8 Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 5, .dbRange = "Superior  a 8", .dbDescription = "Baixo", .dbIsSelected = blnSelect})
        blnSelect = False
        Return lst.ToList
    End Function
    ''' <summary>
    ''' A fixed legend of the P formula and its symbols; it takes no input, so every call returns
    ''' equal rows.
    ''' </summary>
    Public Shared Function GetResultViewFormulaForIOD() As List(Of BLResultDescription)
        Dim lst As New List(Of BLResultDescription)
        lst.Add(New BLResultDescription() With {.dbSno = 1, .dbRange = "P = (5*X)/A + (5*Y)/B", .dbDescription = ""})
        lst.Add(New BLResultDescription() With {.dbSno = 2, .dbRange = "P = ", .dbDescription = "Valor de Risco de Incêndio"})
        lst.Add(New BLResultDescription() With {.dbSno = 3, .dbRange = "X = ", .dbDescription = "∑ (Valores de  penalização picados)"})
        lst.Add(New BLResultDescription() With {.dbSno = 4, .dbRange = "Y = ", .dbDescription = "∑ (Valores de  bonificação picados)"})
        lst.Add(New BLResultDescription() With {.dbSno = 5, .dbRange = "A = ", .dbDescription = "∑ (Valores de  penalização máximos dos serviços/elementos escolhidos)"})
        lst.Add(New BLResultDescription() With {.dbSno = 6, .dbRange = "B = ", .dbDescription = "∑ (Valores de  bonificação máximos do serviços/elementos escolhidos)"})
        Return lst.ToList
    End Function
    ''' <summary>
    ''' Copies X, Y, A, B and P into dbDescription, a String property, so each Double is converted
    ''' to text on assignment.
    ''' </summary>
    Public Shared Function GetResultViewValueForIOD(ByVal p_Lstcal As BLChecklistExecutionResult) As List(Of BLResultDescription)
        Dim lst As New List(Of BLResultDescription)
        lst.Add(New BLResultDescription() With {.dbSno = 1, .dbRange = "Descrição", .dbDescription = "Valor"})
        lst.Add(New BLResultDescription() With {.dbSno = 2, .dbRange = "X = ", .dbDescription = p_Lstcal.dbValueX})
        lst.Add(New BLResultDescription() With {.dbSno = 3, .dbRange = "Y = ", .dbDescription = p_Lstcal.dbValueY})
        lst.Add(New BLResultDescription() With {.dbSno = 4, .dbRange = "A = ", .dbDescription = p_Lstcal.dbValueA})
        lst.Add(New BLResultDescription() With {.dbSno = 5, .dbRange = "B = ", .dbDescription = p_Lstcal.dbValueB})
        lst.Add(New BLResultDescription() With {.dbSno = 6, .dbRange = "P = ", .dbDescription = p_Lstcal.dbValueP})

        Return lst.ToList
    End Function
    ''' <summary>
    ''' The bands are closed integer ranges 1–9, 10–19, 20–29 and 30–48, so values such as 0, 9.5 or
    ''' 49 select no row.
    ''' </summary>
    Public Shared Function GetResultViewDescriptionsForAT(ByVal p_dblRangeSelection As Double) As List(Of BLResultDescription)
        Dim lst As New List(Of BLResultDescription)
        lst.Add(New BLResultDescription() With {.dbSno = 1, .dbRange = "Valor de risco", .dbDescription = "Classificação do risco"})
        Dim blnSelect As Boolean
        If ((p_dblRangeSelection >= 1) And (p_dblRangeSelection <= 9)) Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 2, .dbRange = "se estiver enquadrado entre (1 e 9)", .dbDescription = "Bom ou de Aceitação sem reservas", .dbIsSelected = blnSelect})
        blnSelect = False
        If ((p_dblRangeSelection >= 10) And (p_dblRangeSelection <= 19)) Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 3, .dbRange = "se estiver enquadrado entre (10 e 19)", .dbDescription = "Melhorável ou de Aceitação com a implementação de algumas medidas preventivas", .dbIsSelected = blnSelect})
        blnSelect = False
        If ((p_dblRangeSelection >= 20) And (p_dblRangeSelection <= 29)) Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 4, .dbRange = "se estiver enquadrado entre (20 e 29)", .dbDescription = "Deficiente ou de Aceitação com intervenção imediata de medidas correctivas", .dbIsSelected = blnSelect})
        blnSelect = False
        If ((p_dblRangeSelection >= 30) And (p_dblRangeSelection <= 48)) Then
            blnSelect = True
        End If
        lst.Add(New BLResultDescription() With {.dbSno = 5, .dbRange = "se estiver enquadrado entre (30 e 48)", .dbDescription = "Muito deficiente ou não aceitável", .dbIsSelected = blnSelect})
        blnSelect = False
        Return lst
    End Function

#End Region
    ''' <summary>
    ''' Works in three stages: average the stored history rates, turn reference comparisons into an
    ''' accident level of 1 to 4, and average the answered scale values into a risk level. The
    ''' product of the two levels picks the verdict text.
    ''' </summary>
    Public Shared Function CalculateAveragesForClientExecutionResult(ByVal CheckListExecutionId As Int32) As BLClientHistoryCalculation

        'Get all the Checklist Ids Based on checklistexe details Id
        Dim dc As New BLCheckListExeCmpHistory
        Dim lstchecklcmphis As List(Of PI_CheckListCompanyHistory)
        Dim lb As New BLClientHistoryCalculation
        Dim intAccidentlevel, intRiskLevel, intLerms, intAlerms As Decimal
        'Get all the CheckListExse
        Dim dbTf, dbTg, dbTit, dbTim As Decimal
        dbTg = 0
        dbTf = 0
        dbTit = 0
        dbTim = 0
        ' History rows are looked up through the execution-details id derived from
        ' CheckListExecutionId, not through the execution id itself.
        lstchecklcmphis = BralaVex.DLClientHistoryCalculation.GetAllChecklistCompanyHistory(dc.GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(CheckListExecutionId)).ToList
        ' Convert.ToInt64 rounds each average to the nearest whole number, with ties going to
        ' even: 2.5 becomes 2 and 3.5 becomes 4. The dbavg properties therefore hold whole values.
        lb.dbavgTf = Convert.ToInt64(lstchecklcmphis.Select(Function(a) a.Tf).Average)
        lb.dbavgTg = Convert.ToInt64(lstchecklcmphis.Select(Function(a) a.Tg).Average)
        lb.dbavgTit = Convert.ToInt64(lstchecklcmphis.Select(Function(a) a.TIT).Average)
        lb.dbavgTim = Convert.ToInt64(lstchecklcmphis.Select(Function(a) a.TIM).Average)
        ' Averages the per-row Tg/Tf ratios. Rows with a Tf of 0 count as 0 but still add to the
        ' divisor: rows (Tf 2, Tg 10) and (Tf 0, Tg 5) give (5 + 0) / 2 = 2.5.
        Dim days = lstchecklcmphis.Select(Function(a) If(a.Tf > 0, a.Tg / a.Tf, 0)).Sum / lstchecklcmphis.Count
        ' The ratio is kept only when both rounded averages are positive, and Convert.ToInt64 then
        ' turns 2.5 into 2.
        If lb.dbavgTg > 0 And lb.dbavgTf > 0 Then
            lb.dbavgTempDisablityDays = Convert.ToInt64(days)
        Else : lb.dbavgTempDisablityDays = 0
        End If

        Dim lstEAC As List(Of PI_EACReferenceValue) = BralaVex.DLClientHistoryCalculation.GetEACReferenceValuesfromCheckListExecutionId(CheckListExecutionId).ToList
        If lstEAC IsNot Nothing Then
            ' Only the first reference row is used. Each flag becomes 1 when the reference value
            ' is below the client's average or compares equal to Nothing, and 0 otherwise; a
            ' Nothing average is compared as 0.
            If lstEAC.Count > 0 Then
                intLerms = Convert.ToByte(IIf(lstEAC(0).TF < IIf(lb.dbavgTf Is Nothing, 0, lb.dbavgTf) Or lstEAC(0).TF = Nothing, 1, 0))
                intAlerms = Convert.ToByte(IIf(lstEAC(0).TG < IIf(lb.dbavgTg Is Nothing, 0, lb.dbavgTg) Or lstEAC(0).TG = Nothing, 1, 0))
                ' dbTit and dbTim are reused here as the third and fourth 0/1 flags, not as rates.
                dbTit = Convert.ToByte(IIf(lstEAC(0).TIT < IIf(lb.dbavgTit Is Nothing, 0, lb.dbavgTit) Or lstEAC(0).TIT = Nothing, 1, 0))
                dbTim = Convert.ToByte(IIf(lstEAC(0).TIM < IIf(lb.dbavgTim Is Nothing, 0, lb.dbavgTim) Or lstEAC(0).TIM = Nothing, 1, 0))
            End If
        End If

        ' The sum of the four 0/1 flags is raised to 1 when all are 0, so the level ranges from 1
        ' to 4. With no reference row every flag stays 0 and the level is 1.
        lb.dbAccidentLevel = Convert.ToByte(IIf(intLerms + intAlerms + dbTit + dbTim = 0, 1, intLerms + intAlerms + dbTit + dbTim))

        Dim executionDetails = DLCheckListExecutionDetails.GetExecutionDetailsdata(0, 0, 0, CheckListExecutionId, Nothing, Nothing, Nothing)
        ' Only detail rows with a non-negative Scale and a linked configuration are counted; rows
        ' whose Scale is Nothing are left out. The same filter feeds both the count and the sum
        ' below, so they describe the same rows.
        Dim scalecount As Integer = executionDetails.Where(Function(a) a.Scale IsNot Nothing And a.Scale >= 0 And a.PI_ChecklistConfiguration IsNot Nothing).Count
        Dim scalesum As Decimal = 0.0
        scalesum = (executionDetails.Where(Function(a) a.Scale IsNot Nothing And a.Scale >= 0 And a.PI_ChecklistConfiguration IsNot Nothing).ToList.Select(Function(a) Convert.ToDecimal(a.Scale.GetValueOrDefault(0))).Sum())
        ' The mean scale is rounded half away from zero: scales 2 and 3 give 2.5, which becomes 3.
        ' An all-zero sum also gives a risk level of 0.
        If scalesum > 0 And scalecount > 0 Then
            lb.dbRiskLevel = scalesum / scalecount
            lb.dbRiskLevel = Math.Round(lb.dbRiskLevel.Value, 0, MidpointRounding.AwayFromZero)
        Else : lb.dbRiskLevel = 0
        End If

        ' Risk level times accident level, e.g. 3 × 4 = 12 selects the second verdict. Both
        ' factors are whole numbers, so the product never falls between the integer bands. A risk
        ' level of 0 gives 0, which falls through to "No Result".
        intAccidentlevel = lb.dbRiskLevel * lb.dbAccidentLevel
        '001 <= 9   Bom ou de Aceitação sem reservas
        '010 <= 19   Melhorável ou de Aceitação com a implementação de algumas medidas preventivas
        '020 <= 29   Deficiente ou de Aceitação com intervenção imediata de medidas correctivas 
        '030 <= 48    Muito deficiente ou não aceitável
        If intAccidentlevel >= 1 And intAccidentlevel <= 9 Then
            lb.dbResult = "Bom ou de Aceitação sem reservas"
        ElseIf intAccidentlevel >= 10 And intAccidentlevel <= 19 Then
            lb.dbResult = "Melhorável ou de Aceitação com a implementação de algumas medidas preventivas"
        ElseIf intAccidentlevel >= 20 And intAccidentlevel <= 29 Then
            lb.dbResult = "Deficiente ou de Aceitação com intervenção imediata de medidas correctivas "
        ElseIf intAccidentlevel >= 30 And intAccidentlevel <= 48 Then
            lb.dbResult = "Muito deficiente ou não aceitável "
        Else
            lb.dbResult = "No Result"
        End If
        Return lb
    End Function

#Region "DRP"
    ''' <summary>
    ''' Rows with Type False are summed into A (their MaxValue) and X (their Value). Rows with Type
    ''' True are summed into B and Y. All four sums are held as Long.
    ''' </summary>
    Public Shared Function CalculateAveragesForClientExecutionResultForDRP(ByVal CheckListExecutionId As Int32) As BLClientHistoryCalculation

        Dim lstcdrp As New List(Of CCValues)
        Dim lb As New BLClientHistoryCalculation
        Dim lstCCValues As List(Of CCValues) = BralaVex.DLClientHistoryCalculation.GetValueForDRP(CheckListExecutionId).ToList
        Dim dblA As Long = lstCCValues.Where(Function(res) res.Type = False).Select(Function(res1) res1.MaxValue).Sum
        Dim dblB As Long = lstCCValues.Where(Function(res) res.Type = True).Select(Function(res1) res1.MaxValue).Sum
        Dim dblX As Long = lstCCValues.Where(Function(res) res.Type = False).Select(Function(res1) res1.Value).Sum
        Dim dblY As Long = lstCCValues.Where(Function(res) res.Type = True).Select(Function(res1) res1.Value).Sum
        Dim dblP As Double
        'P = 5 * X / A + 5 * Y / B
        If dblB > 0 Or dblA > 0 Then

            Dim dbl1 As Double
            If dblA > 0 Then
                dbl1 = ((5 * dblX) / dblA)
            Else
                dbl1 = 0
            End If
            Dim dbl2 As Double
            If dblB > 0 Then
                dbl2 = ((5 * dblY) / dblB)
            Else
                dbl2 = 0
            End If
            dblP = dbl1 + dbl2
        Else
            ' With both maximum sums at 0, P is 0, which classifies as "Muito alto".
            dblP = 0
        End If
        lb.dbValorPDRP = dblP
        '           <3 Muito alto
        '3 a 5      Alto
        '5 a 8      Médio
        'Superior a 8   Baixo
        If dblP < 3 Then
            lb.dbResult = "Muito alto"
        ElseIf dblP >= 3 And dblP < 5 Then
            lb.dbResult = "Alto"
        ElseIf dblP >= 5 And dblP < 8 Then
            lb.dbResult = "Médio"
        ElseIf dblP >= 8 Then
            lb.dbResult = "Baixo"
        Else
            lb.dbResult = "No Result"
        End If
        ' The sums and P are copied onto the result so the inputs can be shown alongside dbResult
        ' and dbValorPDRP.
        lb.dbValueA = dblA
        lb.dbValueB = dblB
        lb.dbValueX = dblX
        lb.dbValueY = dblY
        lb.dbValueP = dblP
        Return lb
    End Function
#End Region

End Class
