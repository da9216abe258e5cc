' Data access for PI_Coverage rows through the shared DataContext inherited from BaseData. The
' read and filter functions return LINQ queries that run only when the caller enumerates them. The
' insert, update and delete functions call SubmitChanges at once and return the row's Coverageid.
' UpdateCoverages loads the stored row through GetCoverage on the same context before it attaches
' the changed entity.
Imports System.Data.Linq.SqlClient
Public Class DLCoverage
    Inherits BaseData

    Public Shared Function GetAllCoverages() As IQueryable(Of PI_Coverage)
        Dim coverages = From c In DataContext.PI_Coverages _
                        Select c _
                        Order By c.Description
        Return coverages
    End Function

    Public Shared Function InsertCoverages(ByVal entityClient As PI_Coverage) As Long
        With DataContext
            .PI_Coverages.InsertOnSubmit(entityClient)
            .SubmitChanges()
            ' Coverageid is read after SubmitChanges, so a key generated by the database on insert
            ' is the one returned.
            Return entityClient.Coverageid
        End With
    End Function

    Public Shared Function UpdateCoverages(ByVal entityClient As PI_Coverage) As Long
        With DataContext
            ' The stored row is passed to Attach as the original, so SubmitChanges updates only
            ' the properties where entityClient differs from it.
            Dim Coverage = GetCoverage(entityClient.Coverageid).FirstOrDefault
            .PI_Coverages.Attach(entityClient, Coverage)
            .SubmitChanges()
            Return Coverage.Coverageid
        End With
    End Function

    Public Shared Function GetCoverage(ByVal CoverageId As Long) As IQueryable(Of PI_Coverage)
        Dim Coverage = From c In DataContext.PI_Coverages _
                         Where c.Coverageid = CoverageId _
                         Select c
        Return Coverage
    End Function

    Public Shared Function DeleteCoverages(ByVal CoverageId As Long) As String
        Try
            With DataContext
                ' FirstOrDefault runs the lookup immediately and yields at most one row.
                Dim Coverage = (From c In .PI_Coverages _
                         Where c.Coverageid = CoverageId _
                         Select c).FirstOrDefault
                .PI_Coverages.DeleteOnSubmit(Coverage)
                .SubmitChanges()
                ' The deleted row's key is returned as text.
                Return CStr(Coverage.Coverageid)
            End With
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function FilterCoverage(ByVal description As String) As IQueryable(Of PI_Coverage)
        Dim Coverages = From c In DataContext.PI_Coverages _
                     Where SqlMethods.Like(c.Description, "%" & description & "%") _
                     Select c _
                       Order By c.Description
        Return Coverages
    End Function

    Public Shared Function CheckDuplicationForCoverage(ByVal description As String, ByVal CoverageId As Integer) As Integer
        ' A CoverageId of 0 counts every row with this description. Any other id leaves that row
        ' out, so a record being edited never counts as its own duplicate. A nonzero result means
        ' the description is taken.
        If CoverageId = 0 Then
            Return (From c In DataContext.PI_Coverages _
                       Where c.Description = description _
                       Select c).Count
        Else
            Return (From c In DataContext.PI_Coverages _
                       Where c.Description = description And c.Coverageid <> CoverageId _
                       Select c).Count
        End If
    End Function

End Class
