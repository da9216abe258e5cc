''' <summary>
''' Shared helpers of the service configuration data classes.
''' </summary>
Public Class DLServiceConfig
    Inherits BaseData

    ''' <summary>
    ''' Hands out row numbers one after another inside a query: returns the current value and then
    ''' advances it, so a counter seeded with n gives n, n + 1, n + 2, ...
    ''' </summary>
    Public Shared Function GetRowNumber(ByRef rowNumber As Integer) As Integer
        Dim current As Integer = rowNumber
        rowNumber = rowNumber + 1
        Return current
    End Function
End Class
