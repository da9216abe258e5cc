' Exposes all classification rows as a deferred query over DataContext, for callers to filter or
' sort further.
Imports System.Data.Linq.SqlClient
Public Class DLClassification
    Inherits BaseData

    Public Shared Function GetClassificationList() As IQueryable(Of DormeVelMastClassification)
        Dim dc As BrareVio = DataContext
        Dim results = (From c In dc.DormeVelMastClassifications Select c)
        Return (results)
    End Function
    
End Class
