' Reads, bulk-inserts and deletes the user links of a report template, matched on
' RelatorioTemplateId_DormeVelRelatorioTemplate. Reads and deletes go through the inherited
' DataContext, while inserts submit through a new BrareVio context.
Imports System.Data.Common

Public Class DLRelatorioTemplateUsers
    Inherits BaseData

#Region " GetRelatorioTemplateUsers "
    ''' <summary>
    ''' DLRelatorioTemplateUsers.GetRelatorioTemplateUsers
    ''' </summary>
    Public Function GetRelatorioTemplateUsers(ByVal relatorioTemplateId As Long) As IQueryable(Of PI_tblRelatorioTemplateUser)
        Dim query As IQueryable(Of PI_tblRelatorioTemplateUser)
        Try
            ' The query is only built here and runs when enumerated after this Try has exited, so
            ' database errors surface at the caller.
            query = From a In Me.DataContext.PI_tblRelatorioTemplateUsers
                    Where a.RelatorioTemplateId_DormeVelRelatorioTemplate = relatorioTemplateId
                    Select a
        Catch ex As Exception
            Throw ex
        End Try

        Return query
    End Function
#End Region

#Region " InsertRelatorioTemplateUsers "

    ''' <summary>
    ''' DLRelatorioTemplateUsers.InsertRelatorioTemplateUsers
    ''' </summary>
    Public Function InsertRelatorioTemplateUsers(ByVal templateUser As List(Of PI_tblRelatorioTemplateUser)) As Long
        ' An empty list submits nothing; the return value is always 0.
        Dim dc As New BrareVio
        dc.PI_tblRelatorioTemplateUsers.InsertAllOnSubmit(templateUser)
        dc.SubmitChanges()
        Return 0
    End Function

    ''' <summary>
    ''' DLRelatorioTemplateUsers.DeleteRelatorioTemplateUsers
    ''' </summary>
    Public Function DeleteRelatorioTemplateUsers(ByVal relatorioTemplateId As Long) As String
        Dim dc As BrareVio = Me.DataContext
        ' ToList loads the matching rows so DeleteAllOnSubmit can mark each one; no match leaves
        ' nothing to delete.
        Dim listRelUser = (From a In dc.PI_tblRelatorioTemplateUsers
                          Where a.RelatorioTemplateId_DormeVelRelatorioTemplate = relatorioTemplateId
                          Select a).ToList
        dc.PI_tblRelatorioTemplateUsers.DeleteAllOnSubmit(listRelUser)
        dc.SubmitChanges()
        Return ""
    End Function


#End Region

End Class
