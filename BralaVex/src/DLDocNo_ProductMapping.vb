' Handles the product mapping rows that belong to one document number, matched on ID_DOCNOMANAGER.
' The class can read those rows, add a batch of them, or remove all of them. Each write is
' committed by a single SubmitChanges call.
Imports System
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Linq
Imports System.Linq.Expressions
Public Class DLDocNo_ProductMapping
    Inherits BaseData

    Public Function GetAllDocNoProductMappingByDocNoId(ByVal docNoId As Long) As IQueryable(Of DOCNO_PRODUCTMAPPING)
        Try
            Dim results = From a In DataContext.DOCNO_PRODUCTMAPPINGs
                         Where a.ID_DOCNOMANAGER = docNoId
                         Select a
            Return results
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function InsertDocNoProductMapping(ByVal lstDocProduct As List(Of DOCNO_PRODUCTMAPPING)) As Boolean

        Try
            Dim dt As BrareVio = DataContext
            ' The whole list is queued and then written by the single SubmitChanges below. The
            ' method either returns True or throws; it never returns False.
            dt.DOCNO_PRODUCTMAPPINGs.InsertAllOnSubmit(lstDocProduct)
            dt.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DeleteDocNoProductMappingByDocNoId(ByVal docNoId As Long) As Boolean

        Try
            Dim dt As BrareVio = DataContext
            ' ToList loads the rows so the context tracks them before DeleteAllOnSubmit. When no
            ' row matches, nothing is deleted and True is still returned.
            Dim objPIInspectionType As List(Of DOCNO_PRODUCTMAPPING) = (From a In dt.DOCNO_PRODUCTMAPPINGs
                                                               Where a.ID_DOCNOMANAGER = docNoId
                                                     Select a).ToList()


            dt.DOCNO_PRODUCTMAPPINGs.DeleteAllOnSubmit(objPIInspectionType)
            dt.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
