' Instance data-access methods for title rows, mirroring the scale layer. Inserts, updates and
' deletes go through the inherited DataContext. GetAllTitle, and therefore GetTitle, query a new
' BrareVio context of their own, and so does CheckDuplicateTitle.
Imports System.Data.Linq.SqlClient

Public Class DLTitle
    Inherits BralaVex.BaseData

#Region "Title Master"
    Public Function GetAllTitle() As System.Linq.IQueryable(Of BralaVex.PI_Title)
        Dim oDC As New BrareVio
        Return (From a In oDC.PI_Titles Select (a))
    End Function

    Public Function InsertTitle(ByVal entityTitle As BralaVex.PI_Title) As Long
        With DataContext
            .PI_Titles.InsertOnSubmit(entityTitle)
            .SubmitChanges()
            ' ID is read after SubmitChanges, so it reflects the saved row.
            Return entityTitle.ID
        End With
    End Function
    Public Function UpdateTitle(ByVal entityTitle As BralaVex.PI_Title) As Long
        With DataContext
            Dim tmpEntityTitle As BralaVex.PI_Title = (From a In GetTitle(entityTitle.ID)).FirstOrDefault
            ' CreatedDate is copied from the stored row, so an update never changes it, whatever
            ' value the caller sent.
            entityTitle.CreatedDate = tmpEntityTitle.CreatedDate
            .PI_Titles.Attach(entityTitle, tmpEntityTitle)
            .SubmitChanges()
            Return entityTitle.ID
        End With
    End Function

    Public Function GetTitle(ByVal TitleId As Long) As System.Linq.IQueryable(Of BralaVex.PI_Title)
        Return (From a In GetAllTitle() Where a.ID = TitleId)
    End Function
    Public Function DeleteTitle(ByVal TitleId As Long) As Long
        Try
            With DataContext
                Dim tmpEntityTitle As BralaVex.PI_Title = (From a In .PI_Titles Where a.ID = TitleId Select (a)).FirstOrDefault
                .PI_Titles.DeleteOnSubmit(tmpEntityTitle)
                .SubmitChanges()
                Return tmpEntityTitle.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CheckDuplicateTitle(ByVal p_strDescription As String, ByVal TitleId As Integer) As Boolean
        Dim Context As New BralaVex.BrareVio
        ' Only rows with the same description and a different ID are counted. With TitleId 0 for a
        ' new title, every match counts unless a row has ID 0.
        Dim dblIndustIDDupCnt As Double = (From a In Context.PI_Titles Where ((a.Description = p_strDescription) And (a.ID <> TitleId)) Select (a)).Count
        If dblIndustIDDupCnt > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

End Class
