''' <summary>
''' Tracks a column's starting row, that row's value and a merge range.
''' </summary>
Public Class ExcelRowMerge
    Public Property ColumnNumber As Integer
    Public Property InitialRow As Integer
    Public Property InitialRowValue As String
    Public Property MergeCellRange As String

End Class
