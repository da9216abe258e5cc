Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Partial Public Class PI_Jobs_Completed
End Class
