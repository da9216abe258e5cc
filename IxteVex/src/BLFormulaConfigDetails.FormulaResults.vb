Imports BralaVex

Partial Public Class BLFormulaConfigDetails

    ''' <summary>
    ''' The steps of formula formulaID as evaluated in results header formulaResultsHeaderID: each
    ''' step carries the value the result stored for it (0 when none) and its result detail id, and
    ''' every step carries the result header id and its final value.
    ''' </summary>
    Private Function GetFormula(ByVal formulaID As Long, ByVal formulaResultsHeaderID As Long) As List(Of BLFormulaConfigDetails)
        Dim objDLFormulaConfig As New DLFormulaConfigDetails
        Dim lstFormulaConfig As List(Of BLFormulaConfigDetails) = GetData(objDLFormulaConfig.GetAllFormulaDetails(formulaID)).ToList()
        Using dc As New BrareVio
            Dim headerValue As Decimal? = (From RH In dc.PI_FormulaResultsHeaders Where RH.ID = formulaResultsHeaderID Select RH.ResultValue).FirstOrDefault()
            Dim lstResults = (From RD In dc.PI_FormulaResultsDetails
                              Where RD.ID_PI_FormulaResultsHeader = formulaResultsHeaderID
                              Select RD.ID, RD.ID_PI_FormulaDetails, RD.FormulaValue).ToList()
            For Each objFormula As BLFormulaConfigDetails In lstFormulaConfig
                Dim formulaDetailId As Long = objFormula.dbID
                Dim objResult = lstResults.FirstOrDefault(Function(r) r.ID_PI_FormulaDetails = formulaDetailId)
                objFormula.dbId_PI_FormulaResultsHeader = formulaResultsHeaderID
                objFormula.dbFormulaResultValue = headerValue
                If objResult IsNot Nothing Then
                    objFormula.dbId_PI_FormulaResultsDetails = objResult.ID
                    objFormula.dbFormulaValue = CDbl(objResult.FormulaValue.GetValueOrDefault(0))
                Else
                    objFormula.dbId_PI_FormulaResultsDetails = 0
                    objFormula.dbFormulaValue = 0
                End If
            Next
        End Using
        Return lstFormulaConfig
    End Function

End Class
