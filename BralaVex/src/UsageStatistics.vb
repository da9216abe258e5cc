''' <summary>
''' One count of a usage statistic (Type "Schedule", "Execution" or "Reports") for one month of one
''' year, as DLGeneratedReports projects it.
''' </summary>
Public Class UsageStatistics
    Public Property Month As Integer
    Public Property Year As Integer
    Public Property Type As String
    Public Property Counts As Integer
End Class
