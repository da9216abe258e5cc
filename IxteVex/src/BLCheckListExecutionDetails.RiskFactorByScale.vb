' Counts one checklist execution's detail rows for one project service per scale and risk factor,
' returning each group with its scale's description, display texts and colour, ordered by scale
' and then by count.
Imports BralaVex

Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness


#Region " Public Methods "

    ''' <summary>
    ''' Rows whose risk factor is missing or negative are left out, so every returned item has a
    ''' risk factor of zero or more.
    ''' </summary>
    Public Function CalculateRiskFactor_ScaleWise(ByVal m_intCheckListId As Long, ByVal p_ProjectServiceId As Long) As List(Of BLCheckListExecutionDetails)
        Dim objDataContext As New BrareVio

        ' The group join with DefaultIfEmpty keeps rows with no matching scale record, whose scale
        ' fields come back as Nothing; sorting runs in memory after the first ToList, so three
        ' rows at scale 3 with risk 5 and two with risk 7 give counts 3 then 2.
        Return (From a In objDataContext.PI_ChecklistExecutionDetails
                Group Join b In objDataContext.PI_TblMastScales On a.Scale Equals b.Scale Into ScaleJoin = Group
                From b In ScaleJoin.DefaultIfEmpty
                Where (a.ID_PI_ChecklistExecution = m_intCheckListId And
                       a.ID_PI_TblMastRiskFactor IsNot Nothing And
                       a.ID_PI_TblMastRiskFactor >= 0 And
                       a.ProjectServiceID_DormeVelProjectServices = p_ProjectServiceId)
                Group By ScaleVal = a.Scale,
                         Riskfactor = a.ID_PI_TblMastRiskFactor,
                         RiskDesc = a.PI_TblMastRiskFactor.Description,
                         Scalename = b.Description,
                         ScaleDisplayText = b.ReportDisplayText,
                         ScaleShortText = b.ReportShortDisplayText,
                         ScaleColor = b.ColorCode
                       Into RiskCount = Count(a.ID_PI_TblMastRiskFactor)
                Select New BLCheckListExecutionDetails With {
                       .dbID_PI_TblMastRiskFactor = Riskfactor,
                       .dbRiskFactorDescription = RiskDesc,
                       .dbScale = ScaleVal,
                       .dbScaleDescription = Scalename,
                       .dbScaleColorCode = ScaleColor,
                       .dbScaleDisplayText = ScaleDisplayText,
                       .dbScaleShortDisplayText = ScaleShortText,
                       .dbRiskCount = RiskCount}).ToList.OrderByDescending(Function(a) a.dbScale).ThenByDescending(Function(a) a.dbRiskCount).ToList
    End Function
#End Region

End Class
