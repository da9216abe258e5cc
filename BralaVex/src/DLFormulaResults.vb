' Stores PI_FormulaResultsHeader rows and their PI_FormulaResultsDetail children through LINQ to
' SQL. Insert and update work on BaseData.DataContext. Update reads the stored header through
' GetFormulaResultHeader on that same context and attaches the incoming entity against it as the
' original, so SubmitChanges writes the differences. Deleting a header queues its detail rows too,
' so one SubmitChanges removes both.
Imports System.Linq.Expressions
Imports System.Data.Linq.SqlClient
Public Class DLFormulaResults
    Inherits BaseData
    Public Shared Function Getdata() As IQueryable(Of PI_FormulaResultsHeader)
        Dim dc As New BrareVio
        ' Runs on a new BrareVio rather than the shared context; rows come back in ID order once
        ' enumerated.
        Return From a In dc.PI_FormulaResultsHeaders Order By a.ID
    End Function

    Public Function InsertFormulaResultsHeader(ByVal pFormulaResults As PI_FormulaResultsHeader) As Long
        Dim dc As BrareVio = BaseData.DataContext
        Try

            dc.PI_FormulaResultsHeaders.InsertOnSubmit(pFormulaResults)
            dc.SubmitChanges()
            Return pFormulaResults.ID
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    Public Function UpdateFormulaResultsHeader(ByVal pFormulaResults As PI_FormulaResultsHeader) As Long
        Dim dc As BrareVio = BaseData.DataContext
        Dim updtFormulaResultsHeader As PI_FormulaResultsHeader
        Try
            ' The original must come from the same shared context; if no header has this ID, this
            ' is Nothing and the method throws instead of inserting.
            updtFormulaResultsHeader = (From a In GetFormulaResultHeader(pFormulaResults.ID)).FirstOrDefault
            dc.PI_FormulaResultsHeaders.Attach(pFormulaResults, updtFormulaResultsHeader)
            dc.SubmitChanges()
            Return updtFormulaResultsHeader.ID
        Catch ex As Exception
            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' An ID with no matching header leaves the database unchanged.
    ''' </summary>
    Public Shared Function DeleteFormulaResult(ByVal p_FormulaResultId As Long) As Boolean
        Dim dc As BrareVio = BaseData.DataContext
        Dim formulaResultHeader As PI_FormulaResultsHeader = (From a In dc.PI_FormulaResultsHeaders Where a.ID = p_FormulaResultId).FirstOrDefault
        If Not formulaResultHeader Is Nothing Then
            Dim lnqFormulaDetails As IQueryable(Of PI_FormulaResultsDetail) = (From a In dc.PI_FormulaResultsDetails Where a.ID_PI_FormulaResultsHeader = p_FormulaResultId)
            dc.PI_FormulaResultsDetails.DeleteAllOnSubmit(lnqFormulaDetails)
            dc.PI_FormulaResultsHeaders.DeleteOnSubmit(formulaResultHeader)
            dc.SubmitChanges()
        End If
    End Function
    Public Function GetFormulaResultHeader(ByVal FormulaResultHeaderId As Long) As IQueryable(Of PI_FormulaResultsHeader)
        Dim dc As BrareVio = BaseData.DataContext

        Return From a In dc.PI_FormulaResultsHeaders Where a.ID = FormulaResultHeaderId
    End Function

End Class
