''' <summary>
''' Pairs a ParentId with the highest scale among the configurations grouped under it.
''' </summary>
Public Class CCMaxValues

    Public Property MaxValue As Long?
    Public Property ParentId As Long?
End Class
