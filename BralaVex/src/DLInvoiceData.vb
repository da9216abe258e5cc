' Writes ERP invoice rows through the LINQ to SQL context from BaseData.DataContext. One method
' inserts a whole list in a single submit, and the other removes one row found by its ID. Both
' pass any exception back to the caller.
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Linq

Public Class DLInvoiceData
    Inherits BaseData

#Region "Implementation of InvoiceData"
    ''' <summary>
    ''' Function to insert the list of invoices into the database.
    ''' </summary>
    Public Function InsertInvoiceData(ByVal lstInvoiceData As List(Of PI_Erp_InvoiceData)) As Boolean
        Try
            Using ctx As BrareVio = DataContext
                ' An empty list skips the submit entirely, but the method still returns True.
                If lstInvoiceData.Count > 0 Then
                    ctx.PI_Erp_InvoiceDatas.InsertAllOnSubmit(lstInvoiceData)
                    ctx.SubmitChanges()
                End If
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Function to delete a invoice
    ''' </summary>
    Public Function DeleteInvoiceData(ByVal id As Long) As String
        Try
            Dim dataContext As BrareVio = BaseData.DataContext
            Dim entity = (From a In dataContext.PI_Erp_InvoiceDatas
                           Where a.ID = id).FirstOrDefault
            dataContext.PI_Erp_InvoiceDatas.DeleteOnSubmit(entity)
            dataContext.SubmitChanges()
            ' The Long key is returned through the String return type, so deleting row 42 gives
            ' "42".
            Return entity.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
