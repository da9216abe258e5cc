' Reads, inserts, updates and deletes formula result detail rows through LINQ to SQL. Getdata
' builds its own BrareVio context, while the other methods use the inherited DataContext.
' UpdateFormulaResultsDetails calls GetResultsDetails to fetch the stored row it attaches against.
' Deletion and GetResults select rows by header ID, and GetResultsDetails by the detail's own ID.
' The returned queries are deferred and run only when enumerated.
Imports System.Web

Public Class DLFormulaResultsDetails
    Inherits BaseData

#Region "Fonts"

    Public Shared Function Getdata() As IQueryable(Of PI_FormulaResultsDetail)
        Dim db As New BrareVio

        ' The query is deferred and stays bound to the context created here, so it runs only when
        ' the caller enumerates it.
        Return (From a In db.PI_FormulaResultsDetails Order By a.ID)
    End Function

#End Region

    Public Function InsertFormulaResultsDetails(ByVal lstFormulaResultsDetails As List(Of PI_FormulaResultsDetail)) As Boolean
        Dim db As BrareVio = DataContext
        Try
            db.PI_FormulaResultsDetails.InsertAllOnSubmit(lstFormulaResultsDetails)
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function UpdateFormulaResultsDetails(ByVal lstFormulaResultsDetails As List(Of PI_FormulaResultsDetail)) As Boolean

        Dim db As BrareVio = DataContext
        Try
            For Each oFormulaResultsDetail As PI_FormulaResultsDetail In lstFormulaResultsDetails
                Dim original As New PI_FormulaResultsDetail
                ' An ID above zero means the row already exists; zero or a negative ID is inserted
                ' as a new row.
                If oFormulaResultsDetail.ID > 0 Then
                    ' The stored copy comes from the shared DataContext and serves as the original
                    ' values for change tracking.
                    original = GetResultsDetails(oFormulaResultsDetail.ID).FirstOrDefault()
                    db.PI_FormulaResultsDetails.Attach(oFormulaResultsDetail, original)
                    ' Each item is submitted on its own, so items saved before a failing one stay
                    ' saved.
                    db.SubmitChanges()
                Else
                    db.PI_FormulaResultsDetails.InsertOnSubmit(oFormulaResultsDetail)
                    db.SubmitChanges()
                End If
            Next
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function DeleteFormulaResultDetail(p_FormulaResultId As Long) As Boolean
        Dim db As BrareVio = DataContext
        Dim ListResults As New List(Of PI_FormulaResultsDetail)
        ' Every detail under the header is gathered; if there are none, nothing is deleted and
        ' True is still returned.
        ListResults = (From a In db.PI_FormulaResultsDetails Where a.ID_PI_FormulaResultsHeader = p_FormulaResultId).ToList
        db.PI_FormulaResultsDetails.DeleteAllOnSubmit(ListResults)
        db.SubmitChanges()
        Return True
    End Function

    Public Function GetResults(ByVal pFormulaResultsHeaderId As Long) As IQueryable(Of PI_FormulaResultsDetail)
        Dim db As BrareVio = DataContext

        Return From a In db.PI_FormulaResultsDetails Where a.ID_PI_FormulaResultsHeader = pFormulaResultsHeaderId Select a

    End Function

    Public Function GetResultsDetails(ByVal pFormulaResultsDetailsId As Long) As IQueryable(Of PI_FormulaResultsDetail)
        Dim db As BrareVio = DataContext

        Return From a In db.PI_FormulaResultsDetails Where a.ID = pFormulaResultsDetailsId Select a

    End Function

End Class
