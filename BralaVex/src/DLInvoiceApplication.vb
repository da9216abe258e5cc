' Gives unfiltered, unordered queries over invoice application records.
Imports System.Data.SqlClient

Public Class DLInvoiceApplication
    Inherits BaseData

    Public Function GetAllInvoiceApplication() As IQueryable(Of InvoiceApplication)
        Dim db = DataContext
        Return From a In db.InvoiceApplications Select a
    End Function

End Class
