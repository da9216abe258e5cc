' Reads and writes project report rows (DormeVelProjectRelatorio), plus related sub-report,
' template-mapping and service rows, through LINQ to SQL on the DataContext inherited from
' BaseData. The bulk insert, update and delete methods all open the context's connection and run
' SubmitChanges inside a DbTransaction. They commit on success, roll back on error and close the
' connection in Finally. The query methods return deferred IQueryable results, so they run only
' when the caller enumerates them. The two update methods write detached entities by attaching
' them and refreshing with KeepCurrentValues.
Imports System.Collections.Generic
Imports System.Collections
Imports System.Data.Common
Imports System.Text.RegularExpressions
Public Class DLProjectRelatorio
    Inherits BaseData

    Public Shared Function GetRelatorioData(ByVal RelatotioId As Integer) As IQueryable(Of DormeVelProjectRelatorio)
        Return From a In DataContext.DormeVelProjectRelatorios _
                Where a.ProjectRelatorioId = RelatotioId _
                Select a
    End Function

    Public Shared Function GetProjectRelatorioViewAsLevel(ByVal ReportId As Integer) As IQueryable(Of CH_dvProjectRelatorio)
        Return From a In DataContext.CH_dvProjectRelatorios _
              Where a.ProjectRelatorioId = ReportId _
              Select a
    End Function


    ''' <summary>
    ''' Inserts the whole list in one transaction and returns the first entity's ProjectRelatorioId
    ''' as it stands after SubmitChanges. For an empty list, execution leaves the Try without a
    ''' Return, so the Long default 0 comes back.
    ''' </summary>
    Public Shared Function InsertAllProjectRelatorio(ByVal entityProjectRelatorio As List(Of DormeVelProjectRelatorio)) As Long
        Dim inserttransaction As DbTransaction = Nothing
        Dim _context As BrareVio = DataContext
        ' The connection is opened by hand so that the transaction begun on it covers
        ' SubmitChanges; Finally closes it on every path.
        _context.Connection.Open()
        Try
            inserttransaction = _context.Connection.BeginTransaction
            _context.Transaction = inserttransaction
            _context.DormeVelProjectRelatorios.InsertAllOnSubmit(entityProjectRelatorio)
            _context.SubmitChanges()
            inserttransaction.Commit()
            If entityProjectRelatorio.Count > 0 Then
                Return entityProjectRelatorio(0).ProjectRelatorioId
            End If
        Catch ex As Exception
            ' If BeginTransaction never ran, there is nothing to roll back and the original
            ' exception is rethrown unchanged.
            If Not inserttransaction Is Nothing AndAlso Not inserttransaction Is "" Then
                inserttransaction.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            _context.Connection.Close()
        End Try
    End Function

    Public Shared Function UpdateAllProjectRelatorio(ByVal entityRelatorioList As List(Of DormeVelProjectRelatorio)) As Long
        Dim transaction As DbTransaction = Nothing
        Dim _context As BrareVio = DataContext
        _context.Connection.Open()
        Try
            transaction = _context.Connection.BeginTransaction
            _context.Transaction = transaction

            ' Splits the list by key: rows with a nonzero ProjectRelatorioId are attached as
            ' existing rows to update, and rows with 0 are queued as new inserts.
            _context.DormeVelProjectRelatorios.AttachAll(entityRelatorioList.Where(Function(a) a.ProjectRelatorioId <> 0))
            ' KeepCurrentValues loads database values as the originals while keeping the attached
            ' objects' values, so SubmitChanges writes the differences as updates.
            _context.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, _context.DormeVelProjectRelatorios)
            _context.DormeVelProjectRelatorios.InsertAllOnSubmit(entityRelatorioList.Where(Function(a) a.ProjectRelatorioId = 0))
            _context.SubmitChanges()
            transaction.Commit()
            ' The first item's id is returned; if that item was an insert, the id is read after
            ' SubmitChanges.
            If entityRelatorioList.Count > 0 Then
                Return entityRelatorioList(0).ProjectRelatorioId
            End If
        Catch ex As Exception
            If Not transaction Is Nothing AndAlso Not transaction Is "" Then
                transaction.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            _context.Connection.Close()
        End Try
    End Function

    Public Shared Function DeleteAllProjectRelatorio(ByVal ProjectRelatorioId As List(Of Int32)) As String
        Dim transaction As DbTransaction = Nothing
        Dim _dContext As BrareVio = DataContext
        _dContext.Connection.Open()
        Try
            transaction = _dContext.Connection.BeginTransaction
            _dContext.Transaction = transaction
            Dim _List As New List(Of DormeVelProjectRelatorio)
            ' Loads only the rows whose ids appear in the given list; ids with no row are ignored,
            ' and an empty list deletes nothing.
            Dim val = From a In _dContext.DormeVelProjectRelatorios Where ProjectRelatorioId.Contains(a.ProjectRelatorioId) Select a
            _List = val.ToList
            _dContext.DormeVelProjectRelatorios.DeleteAllOnSubmit(_List)
            _dContext.SubmitChanges()
            transaction.Commit()

        Catch ex As Exception
            If Not transaction Is Nothing AndAlso Not transaction Is "" Then
                transaction.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            _dContext.Connection.Close()
        End Try
        ' Every successful call returns Nothing; failures surface as exceptions.
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds other reports in the same project with the same name. A nonzero pProjectRelatorioId
    ''' means an existing report is being edited.
    ''' </summary>
    Public Shared Function CheckDuplicationForProjectReportName(ByVal pProjectId As Integer, ByVal pReportName As String, ByVal pProjectRelatorioId As Integer, _
                                                              ByVal pRelatorioIdList As List(Of Int32)) As IQueryable(Of DormeVelProjectRelatorio)

        If pProjectRelatorioId <> 0 Then
            Dim list = From a In DataContext.DormeVelProjectRelatorios _
                    Where a.ReportName = pReportName And _
                    a.ProjectId = pProjectId

            ' When editing, rows whose ids are in pRelatorioIdList are excluded from the duplicate
            ' check, e.g. ids {5,6} ignore rows 5 and 6.
            If Not pRelatorioIdList Is Nothing AndAlso pRelatorioIdList.Count > 0 Then

                Return From a In list Where Not pRelatorioIdList.Contains(a.ProjectRelatorioId) _
                Select a
            Else
                ' When editing with no exclusion list, the always-false condition yields an empty
                ' query, so no duplicate is reported.
                Return From a In list Where 1 = 0 _
                Select a
            End If
        Else
            ' For a new report (id 0), any row with the same name and project counts as a
            ' duplicate.
            Return From a In DataContext.DormeVelProjectRelatorios _
                Where a.ReportName = pReportName And _
                a.ProjectId = pProjectId _
                Select a
        End If
    End Function


    Public Shared Function GetTemplateMappingItemforRelatorio(ByVal pTemplateId As Integer) As IQueryable(Of DormeVelTemplateMapingItem)
        Return From a In DataContext.DormeVelTemplateMapingItems _
                Where a.RelatorioTemplateId = pTemplateId _
                Select a
    End Function

    ''' <summary>
    ''' Groups the project's rows by ReportName and returns each name with its lowest
    ''' ProjectRelatorioId, e.g. rows (10,"A"), (12,"A"), (11,"B") give A→10 and B→11.
    ''' </summary>
    Public Shared Function GetRelatorioName(ByVal pProjectId As Integer) As IEnumerable
        Return From a In DataContext.DormeVelProjectRelatorios Where a.ProjectId = pProjectId Group By ReportName = a.ReportName Into Min(a.ProjectRelatorioId)
    End Function

    Public Shared Function GetProjectWithStatus(ByVal pProjectid As Integer, ByVal StatusNo As Integer) As IQueryable(Of DormeVelProjectSubReport)
        Dim member = From a In DataContext.DormeVelProjectSubReports _
                    Where a.ReportStatusId = StatusNo _
                    Select a
        ' A pProjectid of 0 skips the project filter and returns matching sub-reports from every
        ' project.
        If pProjectid <> 0 Then
            Return From a In member Where a.DormeVelProjectRelatorio.ProjectId = pProjectid Select a
        Else
            Return member
        End If
    End Function

    Public Shared Function GetAllCustomReport(ByVal projectId As Integer, ByVal templateId As Integer) As IQueryable(Of DormeVelProjectRelatorio)

        ' A new BrareVio instance is used here in place of the shared one, and the returned query
        ' is bound to it.
        Dim DataContext As New BrareVio

        ' The join keeps only reports that have a matching template. The VB Like pattern matches
        ' main report names that contain "Resumo" followed somewhere by "ANC".
        Return From a In DataContext.DormeVelProjectRelatorios _
            Join b In DataContext.DormeVelRelatorioTemplates On a.TemplateId Equals b.RelatorioTemplateId _
            Where a.ProjectId = projectId And a.DormeVelRelatorioTemplate.DormeVelMastRelatorioType.DormeVelMastMainRelatorio.ReportName Like "*Resumo*ANC*" _
            Select a
    End Function

    ''' <summary>
    ''' Sets the same status and approval date on every report that shares the target report's
    ''' ReportName and ProjectId, not only on the given id.
    ''' </summary>
    Public Shared Function UpdateProjectRelatorioStatus(ByVal pProjectRelatorioId As Integer, ByVal pProjectRelatorioStatusId As Integer) As Integer
        Dim _DataContext As BrareVio = BaseData.DataContext
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim UpdateReportList As List(Of DormeVelProjectRelatorio)
        Dim data As New DormeVelProjectRelatorio
        ' The id must exist; otherwise data is Nothing and reading data.ReportName on the next
        ' line raises a NullReferenceException.
        data = (From a In _DataContext.DormeVelProjectRelatorios Select a).Where(Function(b) b.ProjectRelatorioId = pProjectRelatorioId).FirstOrDefault
        UpdateReportList = (From a In _DataContext.DormeVelProjectRelatorios Where a.ReportName = data.ReportName And a.ProjectId = data.ProjectId Select a).ToList
        ' Builds new, untracked copies carrying the new ReportStatusId and ApprovedDate so they
        ' can be attached to the second context as modified rows.
        UpdateReportList = UpdateReportList.Select(Function(a) New DormeVelProjectRelatorio With _
                                              {.CreationDate = a.CreationDate, .CreatorUserId = a.CreatorUserId, _
                                               .DeadlineDate = a.DeadlineDate, .FuncionarioId = a.FuncionarioId, _
                                               .GeneratedReportPath = a.GeneratedReportPath, .IsLastSubmittingUser = a.IsLastSubmittingUser, _
                                               .IsLocked = a.IsLocked, .MainReportcarga = a.MainReportcarga, .ModifiedDate = a.ModifiedDate, _
                                               .ModifierUserId = a.ModifierUserId, .ProjectId = a.ProjectId, .ProjectObjectId = a.ProjectObjectId, _
                                               .ProjectRelatorioId = a.ProjectRelatorioId, .ProjectServiceId = a.ProjectServiceId, _
                                               .ReportName = a.ReportName, .ReportStatusId = pProjectRelatorioStatusId, .ApprovedDate = GetCurrentDateTime(DateTime.MinValue, 0), .TemplateId = a.TemplateId}).ToList

        DataContext.DormeVelProjectRelatorios.AttachAll(UpdateReportList)
        ' Refreshing with KeepCurrentValues takes database values as the originals, so
        ' SubmitChanges issues updates for the changed status and date columns.
        DataContext.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, DataContext.DormeVelProjectRelatorios)
        DataContext.SubmitChanges()
        Return pProjectRelatorioId
    End Function

    ''' <summary>
    ''' Returns 0 when no report matches the project and object pair, because FirstOrDefault on an
    ''' Integer gives 0.
    ''' </summary>
    Public Shared Function GetProjectRelatorioId(ByVal pProjectId As Integer, ByVal pProjectObjectId As Integer) As Integer
        Return (From a In DataContext.DormeVelProjectRelatorios _
                     Where a.ProjectId = pProjectId _
                     And a.ProjectObjectId = pProjectObjectId _
                     Select a.ProjectRelatorioId).FirstOrDefault
    End Function

    Public Shared Function CheckSubReportStatus(ByVal pRelatorioId As Integer) As Boolean
        Dim list = (From a In DataContext.DormeVelProjectSubReports _
                    Where a.ProjectRelatorioId = pRelatorioId).ToList
        ' True when every sub-report has status 6. A report with no sub-reports also gives True,
        ' because 0 equals 0.
        If (From b In list Where b.ReportStatusId = 6).Count = list.Count Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Matches the given ids against ProjectServiceId and joins the found ServiceIds with commas,
    ''' e.g. 3, 7 and 9 give "3,7,9"; no match gives "".
    ''' </summary>
    Public Shared Function GetProjectServiceIds(ByVal pProjectIds As List(Of Integer))
        Dim _context As BrareVio = DataContext
        Dim val As String = ""
        Dim list = (From a In _context.DormeVelProjectServices Where pProjectIds.Contains(a.ProjectServiceId) Select a.ServiceId).ToList
        If list.Count > 0 Then
            For Each item In list
                If val = "" Then
                    val = item.ToString
                Else
                    val = val & "," & item.ToString
                End If
            Next
        End If

        Return val
    End Function

    ''' <summary>
    ''' Writes the delivery date only if none is stored yet and returns True then. Otherwise the
    ''' function ends without a Return and yields False.
    ''' </summary>
    Public Shared Function UpdateReportActualdeleveryDate(ByVal pRelatorioId As Integer, ByVal pActualdeleveryDate As DateTime) As Boolean
        Dim Context As BrareVio = DataContext
        Dim report As DormeVelProjectRelatorio = (From a In Context.DormeVelProjectRelatorios Where a.ProjectRelatorioId = pRelatorioId).FirstOrDefault
        If Not report Is Nothing Then
            If Not report.ActualdeleveryDate.HasValue Then
                report.ActualdeleveryDate = pActualdeleveryDate
                Context.SubmitChanges()
                Return True
            End If
        End If
    End Function

End Class
