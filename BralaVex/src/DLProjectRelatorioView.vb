' Reads and deletes a project's report records through the shared DataContext. The grid query
' joins report rows to their templates, drops the "Resumo ANC" main report, and groups the rows
' into one per report. The delete opens the connection, removes the rows for a named report and
' then the sub-reports of the first removed row inside one transaction, and closes the connection
' whether or not it succeeds.
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic
Imports System.Data.SqlClient
Public Class DLProjectRelatorioView
    Inherits BaseData

    Public Shared Function GetDataForGrid(ProjId As Integer) As IEnumerable

        ' Rows that match on every grouped column collapse into one, and Min keeps the lowest
        ' ProjectRelatorioId.
        Return From rl In DataContext.CH_dvProjectRelatorioForGrids Join rt In DataContext.DormeVelRelatorioTemplates On rl.TemplateId Equals rt.RelatorioTemplateId
               Where rl.ProjectId = ProjId _
               And (rt.DormeVelMastRelatorioType.DormeVelMastMainRelatorio.ReportName <> "Resumo ANC")
               Group By rl.ProjectId, rl.ReportName, rl.EmployeeName, rl.MainReportcarga, rl.ActualdeleveryDate, rl.EndDate, rl.DeadlineDate, rl.RelatorioTemplate, rl.StatusDescription, rl.ProjectObjectId Into Min(rl.ProjectRelatorioId)


    End Function
    Public Shared Function DeleteProjectRelatorioandSubReport(ProjectId As Integer, ReportName As String) As String
        Dim tran As System.Data.Common.DbTransaction = Nothing
        DataContext.Connection.Open()
        Try
            Dim oldrelid As Integer

            Dim iGrades As List(Of DormeVelProjectRelatorio)

            tran = DataContext.Connection.BeginTransaction


            DataContext.Transaction = tran

            iGrades = (From d In DataContext.DormeVelProjectRelatorios _
                Where d.ProjectId = ProjectId And d.ReportName = ReportName Select d).ToList
            If iGrades.Count > 0 Then
                ' Only the first match's id is used for the sub-report lookup; with no match it is
                ' 0.
                oldrelid = iGrades(0).ProjectRelatorioId
            Else
                oldrelid = 0
            End If
            DataContext.DormeVelProjectRelatorios.DeleteAllOnSubmit(iGrades)
            DataContext.SubmitChanges()


            Dim subReports = (From d In DataContext.DormeVelProjectSubReports _
              Where d.ProjectRelatorioId = oldrelid Select d).ToList

            DataContext.DormeVelProjectSubReports.DeleteAllOnSubmit(subReports)
            DataContext.SubmitChanges()
            ' Committing after both deletes means a failure in either one rolls back both.
            tran.Commit()
            Return Nothing
        Catch ex As Exception
            If tran IsNot Nothing AndAlso tran IsNot "" Then
                tran.Rollback()
                Throw ex
            Else
                ' A failure before BeginTransaction is rethrown; there is nothing to roll back.
                Throw
            End If

        Finally
            ' This closes the connection opened before the Try, on success and on failure.
            DataContext.Connection.Close()

        End Try

    End Function

End Class
