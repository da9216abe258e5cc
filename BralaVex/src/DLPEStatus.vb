' Returns every PE status row from the shared DataContext, with no filter and no ordering.
Imports System
Imports System.Linq

Public Class DLPEStatus
    Inherits BaseData

    Public Shared Function GetPEStatus() As IQueryable(Of DormeVelMastPEStatus)
        Return (From A In DataContext.DormeVelMastPEStatus Select A)
    End Function

End Class
