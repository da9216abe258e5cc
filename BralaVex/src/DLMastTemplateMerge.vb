' Reads template merge records and checks merge descriptions for duplicates, with each call using
' its own new data context.
Imports System.Data.Linq
Public Class DLMastTemplateMerge
    Inherits BaseData

    Public Shared Function GetTemplateMerge(MergId As Integer) As IQueryable(Of DormeVelMastTemplateMerge)
        Dim db As New BrareVio()
        ' Zero lists every merge, latest modification or creation first; any other id returns only
        ' that merge.
        If MergId = 0 Or MergId = Nothing Then
            Return (From a In db.DormeVelMastTemplateMerges Select a Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending)
        Else
            Return (From a In db.DormeVelMastTemplateMerges Where a.MergeId = MergId Select a)
        End If
    End Function
    Public Shared Function chkDuplicateTemplateMerge(MergDesc As String, MergId As Integer) As Boolean
        Dim db As New BrareVio()
        ' Excluding the merge's own id lets an edited record keep its description, so True means
        ' another record already uses it.
        If (From a In db.DormeVelMastTemplateMerges Where ((a.Template_Desc = MergDesc) AndAlso (a.MergeId <> MergId)) Select a).Count() = 0 Then
            Return False
        End If
        Return True
    End Function

End Class
