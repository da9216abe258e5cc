' Creates, reads, changes and removes PI_Article rows through LINQ to SQL, with a description
' search and a duplicate check. The Get and Filter methods return deferred queries that callers
' can extend before any SQL runs. UpdatePI_Article uses GetPI_Article to load the stored row as
' the original values for Attach.
Imports System.Data.Linq.SqlClient

Public Class DLPIArticles
    Inherits BaseData
    ''=MasterPortfolio
    '============================================================================================
    'Get
    Public Shared Function GetAllPI_Article() As IQueryable(Of PI_Article)
        ' Each method opens its own BrareVio; a returned query stays bound to that context
        ' and runs when enumerated.
        Dim db As New BrareVio
        Dim q = From a In db.PI_Articles
        Select a
        Return q
    End Function
    '**Insert
    Public Shared Function InsertPI_Article(Articles As PI_Article) As Long
        Dim db As New BrareVio
        db.PI_Articles.InsertOnSubmit(Articles)
        db.SubmitChanges()
        ' ID is read after SubmitChanges, so a key assigned by the database on insert reaches the
        ' caller.
        Return Articles.ID
    End Function

    '**Update 
    Public Shared Function UpdatePI_Article(Articles As PI_Article) As Long
        Dim db As New BrareVio
        ' o comes from a separate context and serves as the original values for Attach; with no
        ' matching row, o is Nothing and an exception follows.
        Dim o = GetPI_Article(Articles.ID).FirstOrDefault
        db.PI_Articles.Attach(Articles, o)
        db.SubmitChanges()
        Return o.ID
    End Function
    '**Get Based on ID
    Public Shared Function GetPI_Article(pID As Long) As IQueryable(Of PI_Article)
        Dim db As New BrareVio
        Dim q = From a In db.PI_Articles
        Where a.ID = pID
        Select a
        Order By a.Description
        Return q
    End Function
    '**Delete based on id
    Public Shared Function DeletePI_Article(pId As Long) As String
        Try
            Dim db As New BrareVio
            Dim q = From a In db.PI_Articles
                Select a
            Dim p = (From a In q
                Where a.ID = pId).FirstOrDefault
            ' With no row matching pId, p is Nothing and an exception is raised.
            db.PI_Articles.DeleteOnSubmit(p)
            db.SubmitChanges()

            Return CStr(p.ID)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    '**Filter
    Public Shared Function FilterPI_Article(pDescription As String) As IQueryable(Of PI_Article)

        Dim db As New BrareVio
        ' "pen" becomes "%pen%", matching "Pens" and "Open"; any % or _ inside pDescription also
        ' acts as a wildcard.
        Return (From a In db.PI_Articles
            Where SqlMethods.Like(a.Description, "%" & pDescription & "%")
            Select a).OrderBy(Function(a) a.Description)

    End Function
    '**Check Duplication
    Public Shared Function CheckDuplicationPI_Article(pDescription As String, pId As Integer) As Integer
        Dim db As New BrareVio
        With db
            ' pId 0 counts every row with this description; otherwise the row itself is left out,
            ' so with row 5 named "Pen", ("Pen", 5) gives 0 and ("Pen", 0) gives 1.
            If pId = 0 Then
                Return (From a In .PI_Articles
                    Where a.Description = pDescription
                    Select a).Count
            Else
                Return (From a In .PI_Articles
                    Where a.Description = pDescription And a.ID <> pId
                    Select a).Count
            End If
        End With
    End Function

End Class
