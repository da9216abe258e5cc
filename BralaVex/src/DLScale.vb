' Shared data-access methods for scale master rows, all going through the DataContext inherited
' from BaseData. Read queries are deferred IQueryables ordered by Scale. UpdateScale uses GetScale
' to load the stored row it attaches against, and CheckDuplicationForScale lets callers test a
' description before inserting or updating.
Imports System.Data.Linq.SqlClient

Public Class DLScale
    Inherits BralaVex.BaseData

    Public Shared Function GetAllScales() As System.Linq.IQueryable(Of BralaVex.PI_TblMastScale)
        Return (From a In DataContext.PI_TblMastScales Order By (a.Scale) Select (a))
    End Function

    Public Shared Function InsertScale(ByVal entityScale As BralaVex.PI_TblMastScale) As Long
        With DataContext
            .PI_TblMastScales.InsertOnSubmit(entityScale)
            .SubmitChanges()
            Return entityScale.ScaleId
        End With
    End Function
    Public Shared Function UpdateScale(ByVal entityScale As BralaVex.PI_TblMastScale) As Long
        With DataContext
            Dim tmpEntityScale As BralaVex.PI_TblMastScale = (From a In GetScale(entityScale.ScaleId)).FirstOrDefault
            ' Attach pairs the caller's entity, as current values, with the stored row, as
            ' originals, so SubmitChanges updates only the columns that changed.
            .PI_TblMastScales.Attach(entityScale, tmpEntityScale)
            .SubmitChanges()
            Return tmpEntityScale.ScaleId
        End With
    End Function

    Public Shared Function GetScale(ByVal ScaleId As Long) As System.Linq.IQueryable(Of BralaVex.PI_TblMastScale)
        Return (From a In DataContext.PI_TblMastScales Where (a.ScaleId = ScaleId) Order By (a.Scale) Select (a))
    End Function
    Public Shared Function DeleteScale(ByVal ScaleId As Long) As String
        Try
            With DataContext
                Dim EntScale As BralaVex.PI_TblMastScale = (From a In .PI_TblMastScales Where (a.ScaleId = ScaleId) Select (a)).FirstOrDefault
                .PI_TblMastScales.DeleteOnSubmit(EntScale)
                .SubmitChanges()
                Return EntScale.ScaleId
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function FilterScale(ByVal description As String) As System.Linq.IQueryable(Of BralaVex.PI_TblMastScale)
        ' "kg" becomes LIKE '%kg%', which matches the text anywhere in Description; any % or _
        ' inside the argument also act as wildcards.
        Return (From a In DataContext.PI_TblMastScales Where SqlMethods.Like(a.Description, ("%" + (description + "%"))) Order By (a.Scale) Select (a))
    End Function
    Public Shared Function CheckDuplicationForScale(ByVal description As String, ByVal p_ScaleVal As Decimal, ByVal ScaleId As Integer, ByRef p_DupRest As Char) As Integer
        ' This is always set to "D", whatever the count turns out to be.
        p_DupRest = "D"
        ' For an Integer, Nothing equals 0, so ScaleId 0 counts every row with this description.
        ' Any other id excludes that row, so editing row 5 doesn't count its own description.
        If ScaleId = Nothing Then
            Return ((From a In DataContext.PI_TblMastScales Where a.Description = description Select (a)).Select(Function(a) (a)).Count)
        Else
            Return ((From a In DataContext.PI_TblMastScales Where a.Description = description And a.ScaleId <> ScaleId Select (a)).Select(Function(a) (a)).Count)
        End If
    End Function
End Class
