''' <summary>
''' Reads and writes sub-template version rows of a LINQ to SQL context, grouped by
''' RelatorioSubTemplateId. Insert finds the group's newest row through GetMaximum, which picks the
''' highest RelatorioSubTemplateVersionId. It then derives the next three-part VersionId string from
''' that row and saves the new row, all inside one transaction on one opened connection. Update
''' keeps the stored VersionId and RelatorioSubTemplateId and writes the caller's other values
''' through a new context. The query methods return deferred IQueryable results built on the
''' inherited DataContext, so they run only when enumerated.
''' </summary>
Public Class DLRelatorioSubTemplateVersion
    Inherits BaseData


    Public Shared Function GetAllRelatorioSubTemplateVersions(ByVal RelatorioSubTemplateId As Integer) As IQueryable(Of DormeVelRelatorioSubTemplateVersion)
        Dim item = From a In DataContext.DormeVelRelatorioSubTemplateVersions
          Where a.RelatorioSubTemplateId = RelatorioSubTemplateId
          Select a
        Return item
    End Function

    ''' <summary>
    ''' Insere um novo RelatorioSubTemplateVersion na tabela do banco.
    ''' </summary>
    ''' <param name="entityRelatorioSubTemplateVersion">Objeto que possui os dados para inserir na tabela</param>
    Public Shared Function InsertRelatorioSubTemplateVersion(ByVal entityRelatorioSubTemplateVersion As DormeVelRelatorioSubTemplateVersion) As Long

        Dim vtransaction As System.Data.Common.DbTransaction = Nothing
        Dim pLastTemplate As New DormeVelRelatorioSubTemplateVersion
        Dim pDataContext As BrareVio = DataContext
        ' The connection is opened by hand so the transaction begun below covers the GetMaximum
        ' read, the lookup of the newest row and the insert; Finally closes it on every path.
        pDataContext.Connection.Open()
        Try
            vtransaction = pDataContext.Connection.BeginTransaction()
            pDataContext.Transaction = vtransaction
            ' Newest means the highest RelatorioSubTemplateVersionId, not the highest VersionId
            ' text; an empty group gives 0, so the lookup below finds nothing.
            Dim pTemplateid = GetMaximum(pDataContext, entityRelatorioSubTemplateVersion.RelatorioSubTemplateId)
            pLastTemplate = (From a In pDataContext.DormeVelRelatorioSubTemplateVersions
                            Where a.RelatorioSubTemplateVersionId = pTemplateid
                            Select a).FirstOrDefault
            ' A group with no rows starts at 1.0.0.
            If pLastTemplate Is Nothing Then
                Dim pNewMaxVersion As String
                pNewMaxVersion = "1.0.0"
                entityRelatorioSubTemplateVersion.VersionId = pNewMaxVersion
            Else
                Dim pNewMaxVersion As String = pLastTemplate.VersionId
                ' VersionId must hold at least three dot-separated integers; fewer parts or
                ' non-numeric text throws, and the Catch rolls back and rethrows.
                Dim vVerStr() As String = pNewMaxVersion.Split("."c)
                Dim vBuild = CType(vVerStr(2), Integer)
                Dim vMinor = CType(vVerStr(1), Integer)
                Dim vMajor = CType(vVerStr(0), Integer)
                ' Build and minor each roll over after 9: 1.2.3 gives 1.2.4, 1.2.9 gives 1.3.0,
                ' and 1.9.9 gives 2.0.0.
                If vBuild = 9 Then
                    If vMinor = 9 And vBuild = 9 Then
                        vMajor += 1
                        vMinor = 0
                        vBuild = 0
                        pNewMaxVersion = vMajor.ToString + "." + vMinor.ToString + "." + vBuild.ToString
                    Else
                        vBuild = 0
                        vMinor = vMinor + 1
                        pNewMaxVersion = vMajor.ToString + "." + vMinor.ToString + "." + vBuild.ToString
                    End If
                Else
                    vBuild += 1
                    pNewMaxVersion = vMajor.ToString + "." + vMinor.ToString + "." + vBuild.ToString
                End If
                entityRelatorioSubTemplateVersion.VersionId = pNewMaxVersion
            End If

            pDataContext.DormeVelRelatorioSubTemplateVersions.InsertOnSubmit(entityRelatorioSubTemplateVersion)
            pDataContext.SubmitChanges()
            vtransaction.Commit()
            ' Read after SubmitChanges so callers get the key the insert produced.
            Return entityRelatorioSubTemplateVersion.RelatorioSubTemplateVersionId
        Catch ex As Exception

            ' Undoes the partial work before the exception goes on to the caller.
            If Not vtransaction Is Nothing AndAlso vtransaction IsNot "" Then vtransaction.Rollback()
            Throw ex
        Finally
            pDataContext.Connection.Close()
        End Try

    End Function

    ''' <summary>
    ''' pTemplateVersionId picks the stored row, while the returned id is the entity's own
    ''' RelatorioSubTemplateVersionId.
    ''' </summary>
    Public Shared Function UpdateRelatorioSubTemplateVersion(ByVal EntRelatorioSubTemplateVersion As DormeVelRelatorioSubTemplateVersion, ByVal pTemplateVersionId As Integer) As Long


        Dim pDataContext As BrareVio = DataContext
        Dim pAuxDataContext As BrareVio = DataContext
        Dim pLastTemplate As New DormeVelRelatorioSubTemplateVersion
        Try
            ' If no row has that id, pLastTemplate is Nothing and the next line throws.
            pLastTemplate = (From a In pDataContext.DormeVelRelatorioSubTemplateVersions
                                 Where a.RelatorioSubTemplateVersionId = pTemplateVersionId
                                 Select a).FirstOrDefault
            ' Copying these two values from the stored row means an update never changes a row's
            ' version number or parent.
            EntRelatorioSubTemplateVersion.VersionId = pLastTemplate.VersionId
            EntRelatorioSubTemplateVersion.RelatorioSubTemplateId = pLastTemplate.RelatorioSubTemplateId
            pAuxDataContext = New BrareVio
            pDataContext = New BrareVio
            ' Attach with the stored row as original state marks the entity as modified, so
            ' SubmitChanges writes the differences; the context is new and tracks neither object.
            pAuxDataContext.DormeVelRelatorioSubTemplateVersions.Attach(EntRelatorioSubTemplateVersion, pLastTemplate)
            pAuxDataContext.SubmitChanges()
            Return EntRelatorioSubTemplateVersion.RelatorioSubTemplateVersionId
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Casting to Integer? lets Max return Nothing for an empty group, which GetValueOrDefault
    ''' turns into 0; rows with ids 4 and 7 give 7.
    ''' </summary>
    Public Shared Function GetMaximum(ByVal dc As BrareVio, ByVal RelatorioSubTemplateId As Integer) As Integer
        Dim pMax As Integer = (From a In dc.DormeVelRelatorioSubTemplateVersions
              Where a.RelatorioSubTemplateId = RelatorioSubTemplateId
              Select CType(a.RelatorioSubTemplateVersionId, Integer?)).Max.GetValueOrDefault
        Return IIf(IsDBNull(pMax), 0, pMax)
    End Function

    Public Shared Function GetVersionId(ByVal pRelatorioSubTemplateId As Integer) As IQueryable(Of DormeVelRelatorioSubTemplateVersion)
        Dim pLastId = From a In DataContext.DormeVelRelatorioSubTemplateVersions
                   Where a.RelatorioSubTemplateId = pRelatorioSubTemplateId
                   Select a
                   Order By a.VersionId Descending
        Return pLastId
    End Function

    Public Shared Function GetSubTemplateMaximim() As Integer
        ' An empty table gives 0.
        Dim pMaxId = (From a In DataContext.DormeVelRelatorioSubTemplateVersions
                      Select CType(a.RelatorioSubTemplateVersionId, Integer?)).Max.GetValueOrDefault

        ' Unlike GetMaximum, this spans every sub-template.
        Return pMaxId
    End Function

    Public Shared Function GetSubTemplateVersionId(ByVal SubTemplateId As Integer) As Integer
        ' Returns the row key of the group's newest row, not its VersionId text.
        Return GetMaximum(DataContext, SubTemplateId)
    End Function
    Public Shared Function GetDocumentSubVersion(ByVal pRelatorioSubTemplateVersionId As Integer) As IQueryable(Of DormeVelRelatorioSubTemplateVersion)
        ' Filters on the row key, so it selects by version row rather than by sub-template.
        Dim pLastId = From a In DataContext.DormeVelRelatorioSubTemplateVersions
                   Where a.RelatorioSubTemplateVersionId = pRelatorioSubTemplateVersionId
                   Select a
        Return pLastId
    End Function

End Class
