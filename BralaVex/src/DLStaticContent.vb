' Data access for report bookmark content rows, each tied to a report generation through
' ID_PI_ReportGeneration. Every method creates its own BrareVio context, so read methods return
' deferred queries that run only when enumerated, while write methods submit at once.
' UpdateStaticContent uses GetStaticContent to fetch the stored row it compares against, and
' CheckDuplicationBookMark lets a caller test a bookmark name before an insert or update.
Imports System.Linq
Imports CH.DO


Public Class DLStaticContent
    Inherits BaseData
    ''' <summary>
    ''' Returns content rows of all reports, sorted by bookmark name.
    ''' </summary>
    Public Shared Function GetData() As IQueryable(Of PI_ReportBookMarkContent)
        Dim _db As New BrareVio()
        Return From c In _db.PI_ReportBookMarkContents
               Select c
               Order By c.Bookmark
    End Function
    ''' <summary>
    ''' Limits the rows to one report generation, still sorted by bookmark.
    ''' </summary>
    Public Shared Function GetData(ByVal intParentId As Integer) As IQueryable(Of PI_ReportBookMarkContent)
        Dim _db As New BrareVio()
        Return From c In _db.PI_ReportBookMarkContents
               Where c.ID_PI_ReportGeneration = intParentId
               Select c
               Order By c.Bookmark
    End Function
    Public Shared Function InsertStaticContent(ByVal pStaticContent As PI_ReportBookMarkContent) As Long
        Dim _localDB As New BrareVio()
        Try
            _localDB.PI_ReportBookMarkContents.InsertOnSubmit(pStaticContent)
            _localDB.SubmitChanges()
            ' The ID is read after SubmitChanges, so a key generated by the database and written
            ' back by LINQ to SQL is what the caller receives.
            Return pStaticContent.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function UpdateStaticContent(ByVal pStaticContent As PI_ReportBookMarkContent) As Long
        Dim _localDB As New BrareVio()
        ' The stored row comes from a separate context and serves only as the original values for
        ' the Attach below.
        Dim _spRelatorioInfo As PI_ReportBookMarkContent = GetStaticContent(pStaticContent.ID).FirstOrDefault()

        ' Attaching with an original lets LINQ to SQL compare old and new values and update the
        ' columns that differ.
        _localDB.PI_ReportBookMarkContents.Attach(pStaticContent, _spRelatorioInfo)
        _localDB.SubmitChanges()
        Return pStaticContent.ID

    End Function
    Public Shared Function GetStaticContent(ByVal pStaticContentId As Long) As IQueryable(Of PI_ReportBookMarkContent)
        Dim _db As New BrareVio()

        Dim listReportBookMark = From a In _db.PI_ReportBookMarkContents
                                 Where a.ID = pStaticContentId
                                 Select a

        Return listReportBookMark

    End Function

    Public Shared Function CheckDuplicationBookMark(ByVal value As String, ID_PI_ReportGeneration As Integer, ByVal ContentId As Integer) As Integer
        Dim _db As New BrareVio()
        Dim i As Integer
        ' ContentId 0 marks a new item, so every matching row counts; for an existing item its own
        ' row is excluded, e.g. saving item 7 with the bookmark it already has yields 0 rather
        ' than 1.
        If ContentId = 0 Then
            i = (From a In _db.PI_ReportBookMarkContents
                 Where a.Bookmark = value And a.ID_PI_ReportGeneration = ID_PI_ReportGeneration
                 Select a).Count()
        Else
            i = (From a In _db.PI_ReportBookMarkContents
                 Where a.Bookmark = value And a.ID_PI_ReportGeneration = ID_PI_ReportGeneration And a.ID <> ContentId
                 Select a).Count()
        End If
        Return i
    End Function

    Public Shared Function DeleteStaticContent(ByVal pStaticContentId As Long) As Long
        Dim _localDB As New BrareVio()
        Try
            Dim _staticContent As PI_ReportBookMarkContent = (From a In _localDB.PI_ReportBookMarkContents
                         Where a.ID = pStaticContentId
                         Select a).FirstOrDefault()
            ' A missing ID returns 0 and submits nothing.
            If _staticContent Is Nothing Then
                Return 0
            End If

            _localDB.PI_ReportBookMarkContents.DeleteOnSubmit(_staticContent)
            _localDB.SubmitChanges()

            Return _staticContent.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function DeleteStaticContentByReport(ByVal pReportGenerationId As Long) As Boolean
        Dim _localDB As New BrareVio()
        Try
            ' Every row for the report is deleted in a single submit.
            Dim _staticContents As PI_ReportBookMarkContent() = (From a In _localDB.PI_ReportBookMarkContents
                         Where a.ID_PI_ReportGeneration = pReportGenerationId
                         Select a).ToArray()
            ' With no rows for the report, the submit is skipped and True is still returned; only
            ' an exception signals failure.
            If _staticContents.Length > 0 Then
                _localDB.PI_ReportBookMarkContents.DeleteAllOnSubmit(_staticContents)
                _localDB.SubmitChanges()
            End If

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
