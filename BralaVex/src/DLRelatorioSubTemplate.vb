' Provides LINQ to SQL data access for report sub-template rows through the shared DataContext
' inherited from BaseData. Read methods return deferred IQueryable results, so each query runs
' only when the caller enumerates it. Insert, update and delete all follow the same pattern: open
' the connection, bind a new transaction to the context, submit, commit, roll back and rethrow on
' failure, and close the connection in Finally. The filtering methods first resolve a project's
' nature id and service ids, then match templates on both values.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports System.Linq

Public Class DLRelatorioSubTemplate
    Inherits BaseData

    Public Shared Function GetAllRelatorioSubTemplates() As IQueryable(Of DormeVelRelatorioSubTemplate)
        ' Sorts by last modification, falling back to creation date. For example, a template
        ' created on day 1 and modified on day 5 comes before one created on day 3 and never
        ' modified.
        Return (From a In DataContext.DormeVelRelatorioSubTemplates _
                Select a _
                Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending)
    End Function

    Public Shared Function GetServiceExecutionSubTemplates() As IQueryable(Of DormeVelRelatorioSubTemplate)
        Return (From a In DataContext.DormeVelRelatorioSubTemplates _
                Where a.RelatorioSubTemplate.Trim.ToUpper Like "*SERVICEEXECUTION.DOTX" _
                Select a)
    End Function

    Public Shared Function InsertRelatorioSubTemplate(ByVal entityRelatorioSubTemplate As DormeVelRelatorioSubTemplate) As Long
        Dim tran As DbTransaction = Nothing
        With DataContext
            .Connection.Open()
            Try
                tran = .Connection.BeginTransaction()
                ' Assigning the transaction to the context makes the following SubmitChanges run
                ' inside it.
                .Transaction = tran
                .DormeVelRelatorioSubTemplates.InsertOnSubmit(entityRelatorioSubTemplate)
                .SubmitChanges()
                ' The id is read after SubmitChanges has written the row, and it is returned only
                ' once the commit succeeds.
                Dim newId As Long = entityRelatorioSubTemplate.RelatorioSubTemplateId
                tran.Commit()
                Return newId
            Catch ex As Exception
                If tran IsNot Nothing Then
                    tran.Rollback()
                End If
                Throw ex
            Finally
                ' Runs on both success and failure, so the connection opened above is always
                ' closed.
                .Connection.Close()
            End Try
        End With
    End Function

    Public Shared Function UpdateRelatorioSubTemplate(ByVal entityRelatorioSubTemplate As DormeVelRelatorioSubTemplate) As Long
        Dim tran As DbTransaction = Nothing
        With DataContext
            .Connection.Open()
            Try
                tran = .Connection.BeginTransaction()
                .Transaction = tran
                ' The Long argument selects the Long overload. The stored row is loaded on the
                ' same context inside the transaction and passed to Attach as the original, so
                ' change tracking can compare it with the incoming entity when SubmitChanges runs.
                Dim origianlRelatorioSubTemplate = GetRelatorioSubTemplate(entityRelatorioSubTemplate.RelatorioSubTemplateId).FirstOrDefault
                .DormeVelRelatorioSubTemplates.Attach(entityRelatorioSubTemplate, origianlRelatorioSubTemplate)
                .SubmitChanges()
                tran.Commit()
                Return entityRelatorioSubTemplate.RelatorioSubTemplateId
            Catch ex As Exception
                If tran IsNot Nothing Then
                    tran.Rollback()
                End If
                Throw ex
            Finally
                .Connection.Close()
            End Try
        End With
    End Function

    Public Shared Function GetRelatorioSubTemplate(ByVal RelatorioSubTemplateid As Long) As IQueryable(Of DormeVelRelatorioSubTemplate)
        Return (From a In DataContext.DormeVelRelatorioSubTemplates _
               Where a.RelatorioSubTemplateId = RelatorioSubTemplateid _
               Select a)
    End Function

    Public Shared Function DeleteRelatorioSubTemplate(ByVal RelatorioSubTemplateId As Long) As String
        Dim tran As DbTransaction = Nothing
        Dim entityRelatorioSubTemplate As DormeVelRelatorioSubTemplate
        Dim entityRelatorioSubTemplateServices As List(Of DormeVelRelatorioSubTemplateService)
        Dim entityRelatorioSubTemplateVersions As New List(Of DormeVelRelatorioSubTemplateVersion)
        With DataContext
            .Connection.Open()
            Try
                tran = .Connection.BeginTransaction()
                .Transaction = tran

                ' delete version
                entityRelatorioSubTemplateVersions = (From a In .DormeVelRelatorioSubTemplateVersions _
                                                Where a.RelatorioSubTemplateId = RelatorioSubTemplateId _
                                                Select a).ToList
                ' Versions and services are removed before the template itself so that no child
                ' row still points at it. All three SubmitChanges calls share one transaction, so
                ' a later failure also undoes these earlier deletes.
                .DormeVelRelatorioSubTemplateVersions.DeleteAllOnSubmit(entityRelatorioSubTemplateVersions)
                .SubmitChanges()

                ' delete service
                entityRelatorioSubTemplateServices = (From a In .DormeVelRelatorioSubTemplateServices _
                                       Where a.RelatorioSubTemplateId = RelatorioSubTemplateId Select a).ToList
                .DormeVelRelatorioSubTemplateServices.DeleteAllOnSubmit(entityRelatorioSubTemplateServices)
                .SubmitChanges()

                ' delete template

                entityRelatorioSubTemplate = (From a In .DormeVelRelatorioSubTemplates _
                                       Where a.RelatorioSubTemplateId = RelatorioSubTemplateId Select a).FirstOrDefault

                ' The name is captured before the delete so it can be returned afterwards. If no
                ' template has this id, the entity is Nothing and this line throws, which rolls
                ' back the child deletions.
                Dim relTempl = entityRelatorioSubTemplate.RelatorioSubTemplate

                .DormeVelRelatorioSubTemplates.DeleteOnSubmit(entityRelatorioSubTemplate)
                .SubmitChanges()
                tran.Commit()
                Return relTempl
            Catch ex As Exception
                If tran IsNot Nothing Then
                    tran.Rollback()
                    Throw ex
                Else
                    ' If the failure came before a transaction existed, the exception is rethrown
                    ' as it is; there is nothing to roll back.
                    Throw
                End If

            Finally
                .Connection.Close()
            End Try
        End With
    End Function

    Public Shared Function GetRelatorioTemplatesBasedRelatorioType(ByVal ProjectObjectId As Integer) As IQueryable(Of DormeVelRelatorioSubTemplate)
        Dim _natureId = (From a In DataContext.DormeVelProjectObjects _
                         Where a.ProjectObjectId = ProjectObjectId _
                         Select a.NaturezaId.GetValueOrDefault(0)).FirstOrDefault

        ' ToList runs this query immediately, so the service ids form an in-memory list that the
        ' query below tests with Contains. For example, services {4, 7} with nature 2 select
        ' templates whose ServiceTypeId is 4 or 7 and whose NaturezaId is 2.
        Dim allServices = (From a In DataContext.DormeVelProjectServices _
                           Where a.ProjectObjectId = ProjectObjectId _
                           Select a.ServiceId).ToList

        With DataContext
            Return (From a In .DormeVelRelatorioSubTemplates _
                    Where (allServices.Contains(a.ServiceTypeId) And a.NaturezaId = _natureId) _
                    Select a _
                    Order By a.RelatorioSubTemplate)
        End With


    End Function

    Public Shared Function GetRelatorioObjectBasedRelatotioType(ByVal pProjectServiceId As Integer) As IQueryable(Of DormeVelRelatorioSubTemplate)
        Dim _projectService = (From a In DataContext.DormeVelProjectServices _
                               Where a.ProjectServiceId = pProjectServiceId _
                               Select a).FirstOrDefault
        ' Unlike the method above, this has no default. A missing project service, or an object
        ' with no nature, makes this line throw.
        Dim _natureId = (From O In DataContext.DormeVelProjectObjects Where O.ProjectObjectId = _projectService.ProjectObjectId Select O.NaturezaId).FirstOrDefault.Value

        With DataContext
            Return (From RT In .DormeVelRelatorioSubTemplates _
                    Where (RT.ServiceTypeId = _projectService.ServiceId And RT.NaturezaId = _natureId) _
                    Select RT _
                    Order By RT.RelatorioSubTemplate)
        End With
    End Function

    ''' <summary>
    ''' This Integer overload runs the same query as the Long overload. The argument type chooses
    ''' between them.
    ''' </summary>
    Public Shared Function GetRelatorioSubTemplate(ByVal pSubTemplateId As Integer) As IQueryable(Of DormeVelRelatorioSubTemplate)
        Return (From a In DataContext.DormeVelRelatorioSubTemplates _
               Where a.RelatorioSubTemplateId = pSubTemplateId _
               Select a)
    End Function


End Class
