' Totals the scale values configured for the service type behind one checklist execution. It joins
' the execution to its project service to get a service id, then sums the Scale of each scale
' linked to a checklist configuration for that service type. It returns 0 when no service id is
' found or no configuration matches.
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports IxteVex.CHReports.ReportGeneration

Namespace CHReports
Partial Public Class ReportGeneration
    Inherits BaseBusiness
#Region "privvate function"
    Private Shared Function GetTotalScaleValueForChecklist(ByVal ExecutionID As Long) As Long
        Dim TotalScaleValue As Integer

        Dim db As New Data.BrareVio()
        TotalScaleValue = Nothing
        Dim ServiceTypeID As Long = 0
        ' FirstOrDefault yields 0 when no execution matches, which skips the sum.
        ServiceTypeID = db.PI_ChecklistExecutions.Join(db.DormeVelProjectServices,
                                                       Function(CE) CE.ProjectServiceID_DormeVelProjectServices,
                                                       Function(PS) PS.ProjectServiceId,
                                                       Function(CE, PS) New With {.CE = CE, .PS = PS}).Where(Function(iq) iq.CE.ID = ExecutionID).Select(Function(iq) iq.PS.ServiceId).FirstOrDefault
        If ServiceTypeID > 0 Then
            ' The cast to Integer? lets Sum give Nothing on an empty set; scales 3 and 5 give 8.
            Dim ScaleValueResult As Integer? = (From CONFIG In db.PI_ChecklistConfigurations
                                                Join SCLValue In db.PI_TblMastScales
                                                 On CONFIG.ScaleID_PI_tblMastScale Equals SCLValue.ScaleId
                                                Where CONFIG.ServiceTypeID_DormeVelMastServiceType = ServiceTypeID
                                                Select CType(SCLValue.Scale, Integer?)
                                                ).Sum()
            ' An empty set becomes 0 here.
            TotalScaleValue = ScaleValueResult.GetValueOrDefault(0)
        End If
        Return TotalScaleValue
    End Function
#End Region

End Class
End Namespace
