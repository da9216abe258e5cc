''' <summary>
''' Reads, inserts, updates and deletes project sub report rows, and can change their status.
''' Inserts, updates and deletes open the connection of the inherited DataContext and run inside one
''' explicit transaction. On error they roll back and rethrow, and they always close the connection
''' in Finally. An insert can first create the parent relatorio through DLProjectRelatorio when the
''' sub report has no parent ID yet. The update looks up the stored row through
''' GetProjectRelatorioSubreport before attaching the new values.
''' </summary>
Public Class DLProjectSubReport : Inherits BaseData
#Region "Get Project SubReport "
    ''' <summary>
    ''' Returns every sub report of one relatorio, newest first. The date used is ModifiedDate when
    ''' set, otherwise CreationDate. If pProjectRelatorioId is 0, the relatorio is taken from the
    ''' sub report ProjectSubRelatorioId: ID 7 with parent 3 gives all sub reports of relatorio 3.
    ''' </summary>
    Public Shared Function GetAllProjectRelatorioSubReports(ByVal pProjectRelatorioId As Integer, Optional ProjectSubRelatorioId As Integer = 0) As IQueryable(Of DormeVelProjectSubReport)
        Dim lastSubReportId As Integer
        If pProjectRelatorioId = 0 AndAlso ProjectSubRelatorioId <> 0 Then
            ' FirstOrDefault yields 0 when no sub report matches, so the filter below then looks
            ' for relatorio 0.
            lastSubReportId = (From a In DataContext.DormeVelProjectSubReports Where a.ProjectSubReportId = ProjectSubRelatorioId Select a.ProjectRelatorioId).FirstOrDefault
        End If
        Dim result = From a In DataContext.DormeVelProjectSubReports Order By (If(a.ModifiedDate.HasValue, a.ModifiedDate, a.CreationDate)) Descending Select a
        If pProjectRelatorioId <> 0 Then
            result = result.Where(Function(a) a.ProjectRelatorioId = pProjectRelatorioId)
        Else
            ' If both arguments are 0, lastSubReportId keeps its default of 0.
            result = result.Where(Function(a) a.ProjectRelatorioId = lastSubReportId)
        End If
        Return result
    End Function
#End Region
#Region "InsertUpdate RelatorioSubreport"
    Public Shared Function InsertProjectRelatorioSubreport(ByVal entityProjectRelatorioSubreport As DormeVelProjectSubReport, ByVal entityProjectRelatorio As DormeVelProjectRelatorio) As Long
        Dim output As Long
        Dim dbTran As System.Data.Common.DbTransaction = Nothing
        Dim context As BrareVio = DataContext
        Dim entityCollection As New List(Of DormeVelProjectRelatorio)
        context.Connection.Open()
        Try
            dbTran = context.Connection.BeginTransaction()
            context.Transaction = dbTran
            ' A parent ID of 0 with a parent entity supplied means the parent must be inserted
            ' first, so its new ID can be set on the sub report.
            If entityProjectRelatorioSubreport.ProjectRelatorioId = 0 AndAlso Not entityProjectRelatorio Is Nothing Then
                entityCollection.Add(entityProjectRelatorio)
                Dim RepId As Integer = DLProjectRelatorio.InsertAllProjectRelatorio(entityCollection)
                entityProjectRelatorioSubreport.ProjectRelatorioId = RepId
            End If
            context.DormeVelProjectSubReports.InsertOnSubmit(entityProjectRelatorioSubreport)
            context.SubmitChanges()
            dbTran.Commit()
            ' The ID is read after SubmitChanges and Commit, so it holds whatever value the insert
            ' left on the entity.
            output = entityProjectRelatorioSubreport.ProjectSubReportId
        Catch ex As Exception
            If Not dbTran Is Nothing AndAlso dbTran IsNot "" Then
                dbTran.Rollback()
            End If
            Throw ex
        Finally
            context.Connection.Close()
        End Try
        Return output
    End Function
    Public Shared Function UpdateProjectRelatorioSubreport(ByVal entityProjectRelatorioSubreport As DormeVelProjectSubReport) As Long
        Dim output As Long
        Dim dbTran As System.Data.Common.DbTransaction = Nothing
        Dim context As BrareVio = DataContext
        context.Connection.Open()
        Try
            dbTran = context.Connection.BeginTransaction()
            context.Transaction = dbTran
            Dim entityProjectRelatorioSubreportToUpdate As DormeVelProjectSubReport
            entityProjectRelatorioSubreportToUpdate = (GetProjectRelatorioSubreport(entityProjectRelatorioSubreport.ProjectSubReportId)).FirstOrDefault
            ' This overload of Attach takes the passed entity as the current state and the stored
            ' row as the original. Changes are found by comparing the two.
            context.DormeVelProjectSubReports.Attach(entityProjectRelatorioSubreport, entityProjectRelatorioSubreportToUpdate)
            context.SubmitChanges()
            dbTran.Commit()
            ' The returned ID comes from the stored row, not from the entity passed in.
            output = entityProjectRelatorioSubreportToUpdate.ProjectSubReportId
        Catch ex As Exception
            If Not dbTran Is Nothing AndAlso dbTran IsNot "" Then
                dbTran.Rollback()
            End If
            Throw ex
        Finally
            context.Connection.Close()
        End Try
        Return output
    End Function
#End Region
#Region "Delete ProjectRelatorioSubreport"
    Public Shared Function GetProjectRelatorioSubreport(ByVal ProjectRelatorioSubreportId As Long) As IQueryable(Of DormeVelProjectSubReport)
        Return From a In DataContext.DormeVelProjectSubReports Where a.ProjectSubReportId = ProjectRelatorioSubreportId Select a
    End Function
    ''' <summary>
    ''' Deletes one sub report by ID and returns that ID converted to a String.
    ''' </summary>
    Public Shared Function DeleteProjectRelatorioSubreport(ByVal ProjectRelatorioSubreportId As Long) As String
        Dim ProjectRelatorioSubreportIdToDelete As String
        Dim dbTran As System.Data.Common.DbTransaction = Nothing
        Dim context As BrareVio = DataContext
        context.Connection.Open()
        Try
            dbTran = context.Connection.BeginTransaction()
            context.Transaction = dbTran
            Dim entityProjectRelatorioSubreport = (From a In context.DormeVelProjectSubReports Where a.ProjectSubReportId = ProjectRelatorioSubreportId Select a).FirstOrDefault
            context.DormeVelProjectSubReports.DeleteOnSubmit(entityProjectRelatorioSubreport)
            context.SubmitChanges()
            dbTran.Commit()
            ProjectRelatorioSubreportIdToDelete = entityProjectRelatorioSubreport.ProjectSubReportId
        Catch ex As Exception
            If Not dbTran Is Nothing AndAlso dbTran IsNot "" Then
                dbTran.Rollback()
            End If
            Throw ex
        Finally
            context.Connection.Close()
        End Try
        Return ProjectRelatorioSubreportIdToDelete
    End Function
#End Region
    ''' <summary>
    ''' Matches any sub report whose relatorio ID is in the list. Contains becomes an SQL IN test,
    ''' so an empty list returns no rows.
    ''' </summary>
    Public Shared Function GetProjectSubReports(ByVal RelatorioIds As List(Of Integer)) As IQueryable(Of DormeVelProjectSubReport)
        Return From a In DataContext.DormeVelProjectSubReports Where RelatorioIds.Contains(a.ProjectRelatorioId) Select a
    End Function
    Public Shared Function GetProjectSubReports(ByVal pProjectId As Integer, ByVal pStatusNo As Integer) As IQueryable(Of DormeVelProjectSubReport)
        ' The project is reached through the sub report's DormeVelProjectRelatorio association, so
        ' rows are filtered by the parent's ProjectId together with the status.
        Dim result = From a In DataContext.DormeVelProjectSubReports Where a.DormeVelProjectRelatorio.ProjectId = pProjectId And a.ReportStatusId = pStatusNo
        Return result
    End Function
    ''' <summary>
    ''' Sets the status on one sub report and saves it without an explicit transaction. It returns
    ''' True whenever it runs to the end.
    ''' </summary>
    Public Shared Function UpdateRelatorioSubReportStatus(ByVal SubReportId As Integer, ByVal Status As Integer) As Boolean
        Dim result As Boolean
        Dim context As BrareVio = DataContext
        Dim ProjectSubReportDB As DormeVelProjectSubReport
        ProjectSubReportDB = (From a In context.DormeVelProjectSubReports Where a.ProjectSubReportId = SubReportId).FirstOrDefault
        ProjectSubReportDB.ReportStatusId = Status
        context.SubmitChanges()
        result = True
        Return result
    End Function
End Class
