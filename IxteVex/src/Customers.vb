Imports System.Data.Linq
Imports WELMERIA.Utilities
Imports BralaVex
Public Class Customers
    Inherits BaseBusiness

    Dim GALLARIX As New EmailReport
    ''' <summary>
    ''' Only the GALLARIX customer code gets custom text replaced. Any other code returns messageBody
    ''' unchanged.
    ''' </summary>
    Public Function GetReportMailTemplate(ByVal customerCode As String, ByVal messageBody As String, ByVal pExecutionid As Integer) As String
        If customerCode = BaseBusiness.CompanyCode.GALLARIX.ToString Then
            Return GALLARIX.ReplaceCustomtext(messageBody, pExecutionid)
        End If
        Return messageBody
    End Function

End Class
