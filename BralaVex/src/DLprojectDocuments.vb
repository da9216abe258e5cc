' Reads and writes project document rows and their links to project objects through LINQ to SQL.
' Query methods return deferred IQueryable results built on the shared DataContext, so their SQL
' runs only when the caller enumerates them. The insert, update and delete methods open the
' connection themselves and run several SubmitChanges calls inside one transaction. On any error
' they roll back and rethrow, and they close the connection in every case. A document row is
' scoped to an establishment, to a project, or to a project plus one project object, and both the
' lookups and the duplicate-description checks branch on which of those ids are set.
Imports System.Data.Linq
Public Class DLprojectDocuments : Inherits BaseData

    ''' <summary>
    ''' Filters on both ids, so a document id that belongs to a different project yields an empty
    ''' result.
    ''' </summary>
    Public Shared Function GetValueForLoadingTreeview(ByVal ProjectDocumentId As Integer, ByVal Projectid As Integer) As IQueryable(Of CH_dvProjectDocument)
        Return (From a In DataContext.CH_dvProjectDocuments
                               Where a.ProjectDocumentId = ProjectDocumentId And a.ProjectId = Projectid
                               Select a)

    End Function

    ''' <summary>
    ''' Filters only on ProjectId, so rows bound to a specific project object in that project are
    ''' included too.
    ''' </summary>
    Public Shared Function GetAllProjectDocuments(ByVal Projectid As Integer) As IQueryable(Of DormeVelProjectDocument)
        Return (From a In DataContext.DormeVelProjectDocuments
                               Where a.ProjectId = Projectid
                               Select a)
    End Function

    Public Shared Function GetAllProjectDocumentsByProjectObjectId(ByVal ProjectObjectId As Nullable(Of Integer), ByVal Projectid As Integer, ByVal pEstablishmentId As Long) As IQueryable(Of DormeVelProjectDocument)

        With DataContext
            ' A positive establishment id takes precedence and Projectid is then ignored entirely.
            If pEstablishmentId > 0 Then
                If ProjectObjectId Is Nothing Then
                    Return (From a In .DormeVelProjectDocuments
                                  Where a.EstablishmentId_PI_Establishment = pEstablishmentId
                                  Select a)

                Else
                    ' Keeps establishment documents bound to no object, plus those bound to this
                    ' object.
                    Return (From a In .DormeVelProjectDocuments
                           Where a.EstablishmentId_PI_Establishment = pEstablishmentId And (a.ProjectObjectId Is Nothing OrElse a.ProjectObjectId = ProjectObjectId)
                           Select a)
                End If
            Else
                If ProjectObjectId Is Nothing Then
                    Return (From a In .DormeVelProjectDocuments
                       Where a.ProjectId = Projectid
                       Select a)
                Else
                    ' When no object row matches, or its EstablishmentID is null, this yields 0,
                    ' so the final OrElse below then matches only documents whose establishment id
                    ' is 0.
                    Dim pEStableshmentId As Long = (From a In .DormeVelProjectObjects
                                Where a.ProjectObjectId = ProjectObjectId
                                Select a.EstablishmentID).FirstOrDefault.GetValueOrDefault

                    ' Example: with Projectid 7 and object 3 belonging to establishment 12, this
                    ' returns project-7 documents that have no object or object 3, plus every
                    ' document of establishment 12 whatever its project.
                    Return (From a In .DormeVelProjectDocuments
                                Where (a.ProjectId = Projectid And (a.ProjectObjectId Is Nothing OrElse a.ProjectObjectId = ProjectObjectId)) OrElse a.EstablishmentId_PI_Establishment = pEStableshmentId
                                Select a)
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Inserts the document, then its object links, in one transaction and returns the new document
    ''' id.
    ''' </summary>
    Public Shared Function InsertAllProjectDocument(ByVal entityProjectDocument As DormeVelProjectDocument, ByVal entityProjectObjectDocument As List(Of DormeVelProjectObjectDocument)) As Long
        Dim ProjectDocumentId As Long
        Dim trans As System.Data.Common.DbTransaction = Nothing
        With DataContext

            ' The connection is opened explicitly so that both SubmitChanges calls run on one
            ' connection under the same transaction; Finally closes it again.
            .Connection.Open()

            Try
                trans = .Connection.BeginTransaction
                .Transaction = trans
                .DormeVelProjectDocuments.InsertOnSubmit(entityProjectDocument)
                .SubmitChanges()
                ' The key is read only after the first SubmitChanges has written the document row,
                ' so the link rows can point at it.
                ProjectDocumentId = entityProjectDocument.ProjectDocumentId
                ' Builds fresh link instances that copy only three fields and take the new
                ' document id, so any ProjectDocumentId the caller set is ignored. An empty list
                ' inserts no links.
                entityProjectObjectDocument = (From a In entityProjectObjectDocument Select New DormeVelProjectObjectDocument With {.ProjectDocumentId = ProjectDocumentId, .ProjectObjectId = a.ProjectObjectId, .ProjectObjectDocumentId = a.ProjectObjectDocumentId}).ToList
                .DormeVelProjectObjectDocuments.InsertAllOnSubmit(entityProjectObjectDocument)
                .SubmitChanges()
                trans.Commit()
                Return ProjectDocumentId
            Catch ex As Exception
                If Not trans Is Nothing AndAlso Not trans Is "" Then
                    trans.Rollback()
                End If
                Throw ex
            Finally
                .Connection.Close()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Saves changed document fields, then replaces all of its object links, inside one
    ''' transaction.
    ''' </summary>
    Public Shared Function UpdateProjectDocument(ByVal entityProjectDocument As DormeVelProjectDocument, ByVal entityProjectObjectDocument As List(Of DormeVelProjectObjectDocument)) As Long
        Dim trans As System.Data.Common.DbTransaction = Nothing
        With DataContext
            .Connection.Open()
            Try
                trans = .Connection.BeginTransaction
                .Transaction = trans


                ' The stored row supplies the original values that Attach compares against when it
                ' marks the caller's entity as modified.
                Dim _entityProjectDocument = (From a In GetProjectDocument(entityProjectDocument.ProjectDocumentId)).FirstOrDefault
                .DormeVelProjectDocuments.Attach(entityProjectDocument, _entityProjectDocument)
                .SubmitChanges()
                Dim ProjectDocumentId As Long = entityProjectDocument.ProjectDocumentId
                ' Links are replaced wholesale: every existing link is deleted and submitted
                ' first, then the given list is inserted, so a link missing from the list is
                ' removed.
                Dim tempEntityProjectObjectDocument = (From a In .DormeVelProjectObjectDocuments
                        Where a.ProjectDocumentId = ProjectDocumentId).ToList
                .DormeVelProjectObjectDocuments.DeleteAllOnSubmit(tempEntityProjectObjectDocument)
                .SubmitChanges()

                entityProjectObjectDocument = (From a In entityProjectObjectDocument Select New DormeVelProjectObjectDocument With {.ProjectDocumentId = ProjectDocumentId, .ProjectObjectId = a.ProjectObjectId, .ProjectObjectDocumentId = a.ProjectObjectDocumentId}).ToList
                .DormeVelProjectObjectDocuments.InsertAllOnSubmit(entityProjectObjectDocument)
                .SubmitChanges()
                trans.Commit()
                ' Returns the id of the stored row, which matches the id of the entity passed in.
                Return _entityProjectDocument.ProjectDocumentId
            Catch ex As Exception

                If Not trans Is Nothing AndAlso Not trans Is "" Then
                    trans.Rollback()
                End If
                Throw ex
            Finally
                .Connection.Close()
            End Try
        End With
    End Function

    Public Shared Function GetProjectDocument(ByVal projectDocumentid As Long) As IQueryable(Of DormeVelProjectDocument)

        Return (From a In DataContext.DormeVelProjectDocuments
                Where a.ProjectDocumentId = projectDocumentid
                Select a)
    End Function

    ''' <summary>
    ''' Returns the DocumentPath of the deleted row. If no document matches, it returns an empty
    ''' string; the links for that id are still deleted and the transaction still commits.
    ''' </summary>
    Public Shared Function DeleteProjectDocument(ByVal projectDocumentId As Long) As String
        Dim trans As System.Data.Common.DbTransaction = Nothing
        Dim documentPath As String = String.Empty
        With DataContext
            .Connection.Open()
            Try
                trans = .Connection.BeginTransaction
                .Transaction = trans

                ' Child link rows are removed and submitted before the parent document row.
                Dim tempEntityProjectObjectDocument = (From a In .DormeVelProjectObjectDocuments
                       Where a.ProjectDocumentId = projectDocumentId).ToList
                .DormeVelProjectObjectDocuments.DeleteAllOnSubmit(tempEntityProjectObjectDocument)
                .SubmitChanges()
                Dim _entityProjectDocument = (From a In .DormeVelProjectDocuments
                            Where a.ProjectDocumentId = projectDocumentId).FirstOrDefault()
                If Not _entityProjectDocument Is Nothing Then
                    documentPath = _entityProjectDocument.DocumentPath
                    .DormeVelProjectDocuments.DeleteOnSubmit(_entityProjectDocument)
                    .SubmitChanges()
                End If
                trans.Commit()
                Return documentPath
            Catch ex As Exception

                If Not trans Is Nothing AndAlso Not trans Is "" Then
                    trans.Rollback()
                End If
                Throw ex
            Finally
                .Connection.Close()
            End Try
        End With
    End Function

    ''' <summary>
    ''' No return type is declared, so the query comes back typed as Object and the caller must cast
    ''' it.
    ''' </summary>
    Public Shared Function GetProjectObjectDocumentsForReport(ByVal pProjectObjectId As Integer)

        Return (From a In DataContext.DormeVelProjectObjectDocuments
                                   Where a.ProjectObjectId = pProjectObjectId
                                   Select a)

    End Function


    ''' <summary>
    ''' Counts other documents in the same scope that have the same description, ignoring case; 0
    ''' means the description is free. Queries run on a new BrareVio instance, not the shared
    ''' context.
    ''' </summary>
    Public Shared Function CheckDuplicationDescription(ByVal value As String, intProjectID As Integer?, intProjectObjectID As Integer?, intProjectObjectDocumentId As Integer, establishmentId As Integer?) As Integer
        Dim dc = New BrareVio
        Dim result As Integer
        ' A positive id means an existing row is being edited, so that row is excluded and does
        ' not count as its own duplicate.
        If intProjectObjectDocumentId > 0 Then
            ' A Nothing establishmentId makes the comparison Nothing, which If treats as False, so
            ' control falls to the project branches; intProjectObjectID behaves the same way.
            If establishmentId > 0 Then
                ' Establishment-scope rows are those with no project and no object.
                result = (From a In dc.DormeVelProjectDocuments
                                Where (a.ProjectDocumentId <> intProjectObjectDocumentId) AndAlso a.Description.ToLower = value.ToLower AndAlso a.EstablishmentId_PI_Establishment = establishmentId AndAlso a.ProjectId Is Nothing AndAlso a.ProjectObjectId Is Nothing
                                Select a).Count
            Else
                ' Example: value "Plan", establishment Nothing, project 7, object 5. This branch
                ' counts rows on project 7, object 5 whose lowercased description equals "plan".
                If intProjectObjectID > 0 Then
                    result = (From a In dc.DormeVelProjectDocuments
                                  Where (a.ProjectDocumentId <> intProjectObjectDocumentId) AndAlso a.Description.ToLower = value.ToLower AndAlso a.ProjectId = intProjectID AndAlso a.ProjectObjectId IsNot Nothing AndAlso a.ProjectObjectId = intProjectObjectID
                                  Select a).Count
                Else
                    result = (From a In dc.DormeVelProjectDocuments
                                Where (a.ProjectDocumentId <> intProjectObjectDocumentId) AndAlso a.Description.ToLower = value.ToLower AndAlso a.ProjectId = intProjectID AndAlso a.ProjectObjectId Is Nothing
                                Select a).Count
                End If
            End If
        Else
            If establishmentId > 0 Then
                result = (From a In dc.DormeVelProjectDocuments
                                Where a.Description.ToLower = value.ToLower AndAlso a.ProjectId Is Nothing AndAlso a.ProjectObjectId Is Nothing AndAlso a.EstablishmentId_PI_Establishment = establishmentId
                                Select a).Count
            Else
                If intProjectObjectID > 0 Then
                    result = (From a In dc.DormeVelProjectDocuments
                              Where a.Description.ToLower = value.ToLower AndAlso a.ProjectId = intProjectID AndAlso a.ProjectObjectId IsNot Nothing AndAlso a.ProjectObjectId = intProjectObjectID
                              Select a).Count
                Else
                    result = (From a In dc.DormeVelProjectDocuments
                               Where a.Description.ToLower = value.ToLower AndAlso a.ProjectId = intProjectID AndAlso a.ProjectObjectId Is Nothing
                               Select a).Count
                End If

            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Checks only the project-wide scope (no object), comparing Description as given, without the
    ''' ToLower used above.
    ''' </summary>
    Public Shared Function CheckDuplicationDescriptionForProject(ByVal value As String, intProjectID As Integer, intProjectObjectDocumentId As Integer) As Integer
        Dim dc = New BrareVio
        Dim result As Integer
        ' 0 means a new document, so no row needs to be excluded.
        If intProjectObjectDocumentId = 0 Then
            result = (From a In dc.DormeVelProjectDocuments
                     Where a.Description = value And a.ProjectId = intProjectID And a.ProjectObjectId Is Nothing
                     Select a).Count
        Else
            result = (From a In dc.DormeVelProjectDocuments
                    Where a.Description = value And a.ProjectId = intProjectID And a.ProjectObjectId Is Nothing And a.ProjectDocumentId <> intProjectObjectDocumentId
                    Select a).Count

        End If

        Return result
    End Function
    Public Shared Function GetAllProjectDocumentsByProjectObjectIdNew(ByVal ProjectObjectId As Nullable(Of Integer), ByVal Projectid As Integer) As IQueryable(Of DormeVelProjectDocument)

        Dim dc As BrareVio = DataContext
        ' Falls back to 0 in the same way as the lookup in
        ' GetAllProjectDocumentsByProjectObjectId.
        Dim pEStableshmentId As Long = (From a In dc.DormeVelProjectObjects
                            Where a.ProjectObjectId = ProjectObjectId
                            Select a.EstablishmentID).FirstOrDefault.GetValueOrDefault
        ' Matches the same rows as the project-object branch of
        ' GetAllProjectDocumentsByProjectObjectId, but there is no establishment parameter to
        ' switch to establishment scope.
        Return (From a In dc.DormeVelProjectDocuments
                    Where (a.ProjectId = Projectid And a.ProjectObjectId = ProjectObjectId) Or (a.ProjectId = Projectid And a.ProjectObjectId Is Nothing) Or a.EstablishmentId_PI_Establishment = pEStableshmentId
                    Select a)

    End Function

    ''' <summary>
    ''' Every document attached to a project, by project.
    ''' </summary>
    Public Shared Function GetProjectWiseDocuments() As IQueryable(Of DormeVelProjectDocument)
        ' Rows without a ProjectId, such as establishment-level documents, are left out; within
        ' one project the rows are ordered by ascending document id.
        Return (From a In DataContext.DormeVelProjectDocuments
                Where a.ProjectId IsNot Nothing
                Order By a.ProjectId, a.ProjectDocumentId
                Select a)
    End Function

End Class
