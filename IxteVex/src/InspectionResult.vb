''' <summary>
''' Holds a result label with its allowed and executed counts, an optional sort order and display
''' text.
''' </summary>
Public Class InspectionResult
    Public Property AllowedCount As Integer
    Public Property ExecutedCount As Integer
    Public Property Result As String
    Public Property SortOrder As Nullable(Of Integer)
    Public Property DisplayText As String
End Class
