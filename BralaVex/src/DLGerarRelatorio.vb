''' <summary>
''' Reads and writes PI_ReportGeneration rows, which link a generated report file to a checklist
''' execution or a project, along with its template, template version, format and version number.
''' The IsDefault flag splits each execution's rows into two groups.
''' InsertTblReportGenerationDefault creates or overwrites the row whose flag is True or unset, and
''' InsertTblReportGeneration the row whose flag is False. UpdateStatus and UpdateStatusInEdit flip
''' the flag on a single row. GetData supplies a filtered, newest-first query that several update
''' methods build on, and the Check methods count rows whose report file name clashes. Some methods
''' create a new BrareVio per call while others work on BaseData.DataContext, so an entity loaded
''' through one context is not tracked by the other.
''' </summary>
Public Class DLGerarRelatorio
    Inherits BaseData

#Region "Insert"

    ''' <summary>
    ''' Inserir Gerar Relatorio
    ''' </summary>
    ''' <param name="pGerarRelatorio">Criar uma nova entidade Gerar Relatorio</param>
    ''' <returns>Retorna o ID</returns>
    Public Shared Function InsertGerarRelatorio(ByVal pGerarRelatorio As PI_ReportGeneration) As Long

        ' A new BrareVio is built and its connection opened here. The Finally block closes the
        ' connection of whichever context DataContext refers to when the method leaves, which is
        ' the second one once the Try has started.
        Dim DataContext As New BrareVio
        ' Criamos uma nova conexão a qual acreditamos estar fechada neste cenário
        DataContext.Connection.Open()

        ' Any exception from the steps below is rethrown to the caller, and the Finally block
        ' still runs. No row is stored unless SubmitChanges succeeds.
        Try
            ' Recriamos o objeto de contexto, fechando antes a conexão do primeiro
            DataContext.Connection.Close()
            ' The insert runs on this second context, so the connection opened above has already
            ' been closed and plays no part in the save.
            DataContext = New BrareVio

            ' InsertOnSubmit only queues pGerarRelatorio. SubmitChanges on the next line is what
            ' writes it, so the entity must not already be tracked by another context.
            DataContext.PI_ReportGenerations.InsertOnSubmit(pGerarRelatorio)
            DataContext.SubmitChanges()
            ' ID is read only after SubmitChanges has written the row, so the caller gets the
            ' value as it stands after the insert.
            Return pGerarRelatorio.ID

        Catch ex As Exception
            Throw ex
        Finally
            ' Garantimos que a conexão será fechada
            DataContext.Connection.Close()
        End Try

    End Function


    ''' <summary>
    '''  Inserir tbl_Report_Generation, ou atualizar o registro existente que não é default
    ''' </summary>
    ''' <param name="checkListExecId">Id do PI_ChecklistExecution</param>
    ''' <param name="pTechniqId">Id Tecnico</param>
    ''' <param name="pRelatorioTemplateId">Id Template</param>
    ''' <param name="pRelatorioTemplateVersionId">Id TemplateVersion</param>
    ''' <param name="pFileName">Nome do arquivo</param>
    ''' <param name="Formattype">Tipo de formato do arquivo</param>
    ''' <param name="ReportFileName">Nome físico do arquivo gerado</param>
    ''' <param name="pReportNumber">Número do relatório</param>
    Public Shared Function InsertTblReportGeneration(ByVal checkListExecId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer, ByVal pFileName As String, ByVal Formattype As Integer, ByVal ReportFileName As String, Optional ByVal pReportNumber As String = "") As Integer
        ' A zero checklist execution ID is treated as absent: nothing is read or written and 0 is
        ' returned.
        If checkListExecId = 0 Then
            Return 0
        Else
            Dim DataContext As New BrareVio
            ' Looks for this execution's row whose IsDefault is set and False. Rows whose flag is
            ' Nothing or True belong to InsertTblReportGenerationDefault. FirstOrDefault on an
            ' Integer projection yields 0 when nothing matches, and the If below reads 0 as no row
            ' yet.
            Dim ReportGenerationId As Integer = (From RG In DataContext.PI_ReportGenerations
                                                       Where RG.ID_PI_ChecklistExecution = checkListExecId AndAlso RG.IsDefault Is Nothing = False AndAlso RG.IsDefault = False
                                                       Select RG.ID).FirstOrDefault()

            ' The template version ID is taken from the first DormeVelRelatorioTemplateVersions
            ' row for pRelatorioTemplateId, with no ordering given. It is 0 when no version row
            ' matches.
            Dim RelatorioTemplateVersionId As Integer = (From TV In DataContext.DormeVelRelatorioTemplateVersions
                                    Where TV.RelatorioTemplateId = pRelatorioTemplateId
                                    Select tvId = TV.RelatorioTemplateVersionId).FirstOrDefault()

            ' No non-default row exists yet, so a new one is built with IsDefault False and both
            ' dates set to the current time.
            If ReportGenerationId = 0 Then
                Dim _Report As New PI_ReportGeneration

                _Report.ID_PI_ChecklistExecution = checkListExecId

                ' Template ID 0 is stored as Nothing, which leaves the reference empty instead of
                ' pointing at a template with ID 0. The version ID below follows the same rule.
                If pRelatorioTemplateId = 0 Then
                    _Report.RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
                Else
                    _Report.RelatorioTemplateId_DormeVelRelatorioTemplate = pRelatorioTemplateId
                End If

                If RelatorioTemplateVersionId = 0 Then
                    _Report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = Nothing
                Else
                    _Report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = RelatorioTemplateVersionId
                End If

                _Report.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _Report.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _Report.CreatorUserId = pTechniqId
                _Report.ReportDescription = pFileName
                _Report.ReportFile = ReportFileName
                _Report.ReportNumber = pReportNumber
                _Report.FormatType = Formattype
                _Report.IsDefault = False

                DataContext.PI_ReportGenerations.InsertOnSubmit(_Report)
                DataContext.SubmitChanges()

                ' The new row's ID is read after SubmitChanges has stored the row.
                Return _Report.ID
            Else
                ' Update path: the existing non-default row is overwritten in place, and its ID is
                ' what the method returns.
                Dim _ReportToAttacch As New PI_ReportGeneration
                ' _Report is the stored row, read in its own context (the insert above sets no
                ' VersionNumber, so GetData would not find it), for the copies below.
                Dim _Report As PI_ReportGeneration = New BrareVio().PI_ReportGenerations.Where(Function(a) a.ID = ReportGenerationId).FirstOrDefault

                ' Setting ID to ReportGenerationId is what ties this detached entity to the stored
                ' row when Attach is called below.
                _ReportToAttacch.ID = ReportGenerationId
                _ReportToAttacch.ID_PI_ChecklistExecution = checkListExecId

                If pRelatorioTemplateId = 0 Then
                    _ReportToAttacch.RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
                Else
                    _ReportToAttacch.RelatorioTemplateId_DormeVelRelatorioTemplate = pRelatorioTemplateId
                End If

                If RelatorioTemplateVersionId = 0 Then
                    _ReportToAttacch.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = Nothing
                Else
                    _ReportToAttacch.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = RelatorioTemplateVersionId
                End If

                ' Creation date, creator and mail-sent date come from the stored row. A
                ' regenerated report therefore keeps who first made it and when, while
                ' ModifiedDate and ModifierUserId record this call.
                _ReportToAttacch.CreationDate = _Report.CreationDate
                _ReportToAttacch.CreatorUserId = _Report.CreatorUserId
                _ReportToAttacch.MailSentDate = _Report.MailSentDate
                _ReportToAttacch.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _ReportToAttacch.ModifierUserId = pTechniqId
                _ReportToAttacch.ReportDescription = pFileName
                _ReportToAttacch.ReportFile = ReportFileName
                _ReportToAttacch.ReportNumber = pReportNumber

                _ReportToAttacch.FormatType = Formattype

                _ReportToAttacch.IsDefault = False
                _ReportToAttacch.VersionNumber = _Report.VersionNumber
                _ReportToAttacch.ProjectId_DormeVelProjectBasics = _Report.ProjectId_DormeVelProjectBasics
                _ReportToAttacch.FileID = _Report.FileID

                ' Attach compares _ReportToAttacch with the stored _Report and writes every column
                ' that differs. VersionNumber, the project link and FileID are copied from the
                ' stored row above so they survive; any column not assigned is saved as its
                ' default value.
                DataContext.PI_ReportGenerations.Attach(_ReportToAttacch, _Report)

                DataContext.SubmitChanges()

                ' The update does not change the row's key, so the ID found by the first lookup is
                ' returned.
                Return ReportGenerationId
            End If
        End If

    End Function

    ''' <summary>
    '''  Retorna o registro de tbl_Report_Generation para o envio do e-mail, inserindo-o caso não exista.
    ''' </summary>
    ''' <param name="checkListExecId">Id do PI_ChecklistExecution</param>
    ''' <param name="pTechniqId">Id Tecnico</param>
    ''' <param name="pRelatorioTemplateId">Id Template</param>
    ''' <param name="pRelatorioTemplateVersionId">Id TemplateVersion</param>
    ''' <param name="pFileName">Nome do arquivo</param>
    ''' <param name="ReportFileName">Nome físico do arquivo gerado</param>
    ''' <param name="pReportNumber">Número do relatório</param>
    Public Shared Function UpdateMailSentTblReportGeneration(ByVal checkListExecId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer, ByVal pFileName As String, ByVal ReportFileName As String, Optional ByVal pReportNumber As String = "") As Integer
        ' Same zero guard as InsertTblReportGeneration: execution ID 0 returns 0 without touching
        ' the table.
        If checkListExecId = 0 Then
            Return 0
        Else
            Dim DataContext As New BrareVio
            ' This lookup ignores IsDefault. It matches on execution, template and the caller's
            ' template version ID, so any row for that combination counts as existing.
            Dim ReportGenerationId As Integer = (From RG In DataContext.PI_ReportGenerations
                                                       Where RG.ID_PI_ChecklistExecution = checkListExecId And RG.RelatorioTemplateId_DormeVelRelatorioTemplate = pRelatorioTemplateId And RG.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = pRelatorioTemplateVersionId
                                                       Select RG.ID).FirstOrDefault()

            ' When a row is inserted, its version ID comes from this lookup (the first version row
            ' of the template), not from pRelatorioTemplateVersionId.
            Dim RelatorioTemplateVersionId As Integer = (From TV In DataContext.DormeVelRelatorioTemplateVersions
                        Where TV.RelatorioTemplateId = pRelatorioTemplateId
                        Select tvId = TV.RelatorioTemplateVersionId).FirstOrDefault()

            ' An existing row is returned untouched, with no columns changed. A row is inserted
            ' only when none matches.
            If ReportGenerationId = 0 Then

                Dim _Report As New PI_ReportGeneration

                _Report.ID_PI_ChecklistExecution = checkListExecId
                ' Template and version IDs are stored as given here, with no mapping of 0 to
                ' Nothing. IsDefault, FormatType and VersionNumber are left unset on the new row.
                _Report.RelatorioTemplateId_DormeVelRelatorioTemplate = pRelatorioTemplateId
                _Report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = RelatorioTemplateVersionId
                _Report.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _Report.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _Report.CreatorUserId = pTechniqId
                _Report.ReportDescription = pFileName
                _Report.ReportFile = ReportFileName
                _Report.ReportNumber = pReportNumber

                DataContext.PI_ReportGenerations.InsertOnSubmit(_Report)

                DataContext.SubmitChanges()

                Return _Report.ID
            Else
                Return ReportGenerationId
            End If
        End If

    End Function

    ''' <summary>
    '''  Inserir ou atualizar o registro default de tbl_Report_Generation
    ''' </summary>
    ''' <param name="checkListExecId">Id do PI_ChecklistExecution</param>
    ''' <param name="pTechniqId">Id Tecnico</param>
    ''' <param name="pRelatorioTemplateId">Id Template</param>
    ''' <param name="pRelatorioTemplateVersionId">Id TemplateVersion</param>
    ''' <param name="pFileName">Nome do arquivo</param>
    ''' <param name="Formattype">Tipo de formato do arquivo</param>
    ''' <param name="ReportFileName">Nome físico do arquivo gerado</param>
    ''' <param name="pReportNumber">Número do relatório</param>
    Public Shared Function InsertTblReportGenerationDefault(ByVal checkListExecId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer, ByVal pFileName As String, ByVal Formattype As Integer, ByVal ReportFileName As String, Optional ByVal pReportNumber As String = "") As Integer
        ' Execution ID 0 returns 0 with no database access.
        If checkListExecId = 0 Then
            Return 0
        Else
            Dim DataContext As New BrareVio

            ' Matches the execution's default row, whose IsDefault is True or not set. This is the
            ' exact complement of the condition in InsertTblReportGeneration, so each row of an
            ' execution is reached by exactly one of the two methods.
            Dim ReportGenerationId As Integer = (From RG In DataContext.PI_ReportGenerations
                                                       Where RG.ID_PI_ChecklistExecution = checkListExecId AndAlso (RG.IsDefault Is Nothing OrElse RG.IsDefault <> False)
                                                       Select RG.ID).FirstOrDefault()
            Dim RelatorioTemplateVersionId As Integer = (From TV In DataContext.DormeVelRelatorioTemplateVersions
                                    Where TV.RelatorioTemplateId = pRelatorioTemplateId
                                    Select tvId = TV.RelatorioTemplateVersionId).FirstOrDefault()
            If ReportGenerationId = 0 Then
                ' The new default row's VersionNumber is the count of all rows of this execution,
                ' default or not, plus one, stored as a string. With two rows already present,
                ' Count gives 2 and lastVersion becomes "3".
                Dim lastVersion As String = CType((From RG In DataContext.PI_ReportGenerations
                                                   Where RG.ID_PI_ChecklistExecution = checkListExecId
                                                   Select RG).Count() + 1, String)


                Dim _Report As New PI_ReportGeneration

                _Report.ID_PI_ChecklistExecution = checkListExecId

                If pRelatorioTemplateId = 0 Then
                    _Report.RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
                Else
                    _Report.RelatorioTemplateId_DormeVelRelatorioTemplate = pRelatorioTemplateId
                End If

                If RelatorioTemplateVersionId = 0 Then
                    _Report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = Nothing
                Else
                    _Report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = RelatorioTemplateVersionId
                End If

                ' Setting VersionNumber also makes the row visible to GetData, which skips rows
                ' where it is Nothing.
                _Report.VersionNumber = lastVersion
                _Report.IsDefault = True

                _Report.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _Report.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _Report.CreatorUserId = pTechniqId
                _Report.ReportDescription = pFileName
                _Report.ReportFile = ReportFileName
                _Report.ReportNumber = pReportNumber
                _Report.FormatType = Formattype

                DataContext.PI_ReportGenerations.InsertOnSubmit(_Report)

                DataContext.SubmitChanges()
                Return _Report.ID
            Else
                ' Update path: the default row keeps its stored VersionNumber instead of getting a
                ' new count, so regenerating the same default report does not advance the version.
                Dim lastVersion As String
                Dim _ReportToAttacch As New PI_ReportGeneration
                ' _Report is the stored row, read in its own context (a default row may have no
                ' VersionNumber, so GetData would not find it), for the copies below.
                Dim _Report As PI_ReportGeneration = New BrareVio().PI_ReportGenerations.Where(Function(a) a.ID = ReportGenerationId).FirstOrDefault

                _ReportToAttacch.ID = ReportGenerationId
                _ReportToAttacch.ID_PI_ChecklistExecution = checkListExecId

                If pRelatorioTemplateId = 0 Then
                    _ReportToAttacch.RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
                Else
                    _ReportToAttacch.RelatorioTemplateId_DormeVelRelatorioTemplate = pRelatorioTemplateId
                End If

                If RelatorioTemplateVersionId = 0 Then
                    _ReportToAttacch.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = Nothing
                Else
                    _ReportToAttacch.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = RelatorioTemplateVersionId
                End If

                ' When the stored default row has no VersionNumber, lastVersion is Nothing and
                ' Nothing is written back.
                lastVersion = _Report.VersionNumber
                _ReportToAttacch.VersionNumber = lastVersion

                _ReportToAttacch.CreationDate = _Report.CreationDate
                _ReportToAttacch.CreatorUserId = _Report.CreatorUserId
                _ReportToAttacch.MailSentDate = _Report.MailSentDate
                _ReportToAttacch.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
                _ReportToAttacch.ModifierUserId = pTechniqId
                _ReportToAttacch.ReportDescription = pFileName
                _ReportToAttacch.ReportFile = ReportFileName
                _ReportToAttacch.ReportNumber = pReportNumber
                _ReportToAttacch.FormatType = Formattype

                ' IsDefault stays True, so the next call for this execution finds the same row
                ' again through the lookup above.
                _ReportToAttacch.IsDefault = True
                _ReportToAttacch.ProjectId_DormeVelProjectBasics = _Report.ProjectId_DormeVelProjectBasics
                _ReportToAttacch.FileID = _Report.FileID

                ' The lookups on DataContext above project only IDs or counts, so DataContext
                ' tracks no PI_ReportGeneration with this ID. _Report was read in another context.
                ' Both conditions let Attach accept _ReportToAttacch as the changed entity and
                ' _Report as its original.
                DataContext.PI_ReportGenerations.Attach(_ReportToAttacch, _Report)

                DataContext.SubmitChanges()

                Return ReportGenerationId
            End If
        End If

    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Atualiza registros que estavam em progresso para que possam ser versionados.
    ''' </summary>
    ''' <param name="ID_PI_ChecklistExecution">ID do checklist de execução.</param>
    Public Shared Function UpdateActiveRecords(ByVal ID_PI_ChecklistExecution As Long) As Boolean
        ' An exception stops the loop and becomes a False result. Rows already handled before it
        ' keep their changed flag.
        Try

            Dim DataContext As New BrareVio
            ' GetData limits the list to rows that have a VersionNumber and a project that is not
            ' cancelled, so other rows of the execution are left as they are.
            Dim ObjList As List(Of PI_ReportGeneration) = GetData.Where(Function(a) a.ID_PI_ChecklistExecution = ID_PI_ChecklistExecution).ToList

            For Each obj As PI_ReportGeneration In ObjList
                ' UpdateStatus reloads each row by ID in BaseData.DataContext and saves it with
                ' its own SubmitChanges, setting IsDefault to False.
                UpdateStatus(obj.ID)
            Next

            Return True

        Catch ex As Exception
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Atualiza registros que estavam em progresso para que possam ser versionados baseado no ID do projeto.
    ''' </summary>
    ''' <param name="projectId">Id do projeto</param>
    Public Shared Function UpdateProjectActiveRecords(ByVal projectId As Long) As Boolean
        ' As in UpdateActiveRecords, any exception stops the loop and turns the result into False.
        ' Rows already updated stay updated.
        Try
            Dim DataContext As New BrareVio
            ' Selects project-level rows: a VersionNumber is set, no checklist execution is
            ' linked, and the row belongs to projectId. The ordering only decides the order of the
            ' UpdateStatus calls.
            Dim ObjList As List(Of PI_ReportGeneration) = (From a In DataContext.PI_ReportGenerations _
                Where a.VersionNumber IsNot Nothing _
                AndAlso (a.DormeVelProjectBasic.Cancelled <> True Or a.PI_ChecklistExecution.DormeVelProjectBasic.Cancelled Is Nothing) _
                AndAlso a.ID_PI_ChecklistExecution Is Nothing _
                AndAlso a.ProjectId_DormeVelProjectBasics = projectId _
                Select a Order By If(a.ModifiedDate IsNot Nothing, a.ModifiedDate, a.CreationDate) Descending).ToList

            For Each obj As PI_ReportGeneration In ObjList
                UpdateStatus(obj.ID)
            Next

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Atualiza o status de velho, para que seja versionado.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal pReportId As Integer) As Boolean
        ' Loads and saves through BaseData.DataContext rather than a new BrareVio.
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim _Report As New PI_ReportGeneration
        Try
            _Report = (From AG In DataContext.PI_ReportGenerations Where AG.ID = pReportId).FirstOrDefault

            ' An unknown ID gives Nothing and nothing is changed. The function has no Return
            ' statement, so a normal exit yields the Boolean default False.
            If _Report Is Nothing = False Then
                _Report.IsDefault = False
                DataContext.SubmitChanges()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Mirror of UpdateStatus: loads the row by ID in BaseData.DataContext and sets IsDefault to
    ''' True, which puts it in the group InsertTblReportGenerationDefault searches. Unknown IDs
    ''' change nothing, and with no Return the result is False.
    ''' </summary>
    Public Shared Function UpdateStatusInEdit(ByVal pReportId As Integer) As Boolean
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim _Report As New PI_ReportGeneration
        Try
            _Report = (From AG In DataContext.PI_ReportGenerations Where AG.ID = pReportId).FirstOrDefault

            If _Report Is Nothing = False Then
                _Report.IsDefault = True
                DataContext.SubmitChanges()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Replaces only ReportFile on the row with pReportId and ignores unknown IDs. Unlike the other
    ''' members this one is not Shared, so it must be called on a DLGerarRelatorio instance.
    ''' </summary>
    Public Function UpdateFileInInspectionClosed(ByVal pReportId As Integer, ByVal ReportFile As String) As Boolean
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim _Report As New PI_ReportGeneration
        Try
            _Report = (From AG In DataContext.PI_ReportGenerations Where AG.ID = pReportId).FirstOrDefault

            If _Report Is Nothing = False Then
                _Report.ReportFile = ReportFile
                DataContext.SubmitChanges()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the template ID, template version ID and format type straight onto the row. Nothing
    ''' in either nullable argument clears that reference, and no other column changes.
    ''' </summary>
    Public Shared Function UpdateRelatorioTemplates(ByVal pReportId As Integer, ByVal pTemplateId As Integer?, pTemplateVersionId As Integer?, ByVal FormatType As Integer) As Boolean
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim _Report As New PI_ReportGeneration
        Try
            _Report = (From AG In DataContext.PI_ReportGenerations Where AG.ID = pReportId).FirstOrDefault

            If _Report Is Nothing = False Then
                _Report.RelatorioTemplateId_DormeVelRelatorioTemplate = pTemplateId
                _Report.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = pTemplateVersionId
                _Report.FormatType = FormatType
                DataContext.SubmitChanges()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a deferred query on a new BrareVio. Nothing runs until the caller enumerates it, so
    ''' a Where or FirstOrDefault added by the caller becomes part of the same SQL.
    ''' </summary>
    Public Shared Function GetData() As IQueryable(Of PI_ReportGeneration)
        Dim DataContext As New BrareVio
        Dim _ReportGeneration As IQueryable(Of PI_ReportGeneration)
        ' Keeps rows with a VersionNumber whose project, reached through the checklist execution,
        ' has Cancelled not True or unset. The newest rows come first: ModifiedDate is used,
        ' falling back to CreationDate when ModifiedDate is Nothing.
        _ReportGeneration = From a In DataContext.PI_ReportGenerations _
                   Where a.VersionNumber IsNot Nothing _
                   AndAlso (a.PI_ChecklistExecution.DormeVelProjectBasic.Cancelled <> True Or a.PI_ChecklistExecution.DormeVelProjectBasic.Cancelled Is Nothing) _
                   Select a Order By If(a.ModifiedDate IsNot Nothing, a.ModifiedDate, a.CreationDate) Descending
        Return _ReportGeneration
    End Function
#End Region

#Region "Update"

    ''' <summary>
    ''' Alterar dados do Gerar Relatorio
    ''' </summary>
    ''' <param name="pEntityGerarRelatorio">Criar nova Gerar Relatorio com os dados a serem alterados e fornecer o ID do item</param>
    ''' <returns>Retorna o ID</returns>
    Public Shared Function UpdateGerarRelatorio(ByVal pEntityGerarRelatorio As PI_ReportGeneration) As Long

        Dim DataContext As New BrareVio
        ' The stored row is read through GetData, so pEntityGerarRelatorio.ID must name a row
        ' GetData returns. Otherwise _GerarRelatorio is Nothing and the next line throws a
        ' NullReferenceException.
        Dim _GerarRelatorio As PI_ReportGeneration = GetData.Where(Function(a) a.ID = pEntityGerarRelatorio.ID).FirstOrDefault

        ' Creation date, creator, IsDefault and VersionNumber are forced back to the stored
        ' values, so callers cannot change them here. Every other column takes the caller's value.
        pEntityGerarRelatorio.CreationDate = _GerarRelatorio.CreationDate
        pEntityGerarRelatorio.CreatorUserId = _GerarRelatorio.CreatorUserId
        pEntityGerarRelatorio.IsDefault = _GerarRelatorio.IsDefault
        pEntityGerarRelatorio.VersionNumber = _GerarRelatorio.VersionNumber
        ' _GerarRelatorio belongs to the context GetData created, not to DataContext. It can
        ' therefore serve as the original values while pEntityGerarRelatorio is attached as the
        ' changed entity.
        DataContext.PI_ReportGenerations.Attach(pEntityGerarRelatorio, _GerarRelatorio)
        DataContext.SubmitChanges()
        Return pEntityGerarRelatorio.ID
    End Function

    ''' <summary>
    ''' Alterar dados do Gerar Relatorio
    ''' </summary>
    ''' <param name="pEntityGerarRelatorio">Criar nova Gerar Relatorio com os dados a serem alterados e fornecer o ID do item</param>
    ''' <returns>Retorna o ID</returns>
    Public Shared Function UpdateEmailSent(ByVal pEntityGerarRelatorio As PI_ReportGeneration) As Long

        Dim DataContext As New BrareVio
        ' Same precondition as UpdateGerarRelatorio: the ID must be one GetData returns, or the
        ' next line throws.
        Dim _GerarRelatorio As PI_ReportGeneration = GetData.Where(Function(a) a.ID = pEntityGerarRelatorio.ID).FirstOrDefault

        pEntityGerarRelatorio.CreationDate = _GerarRelatorio.CreationDate
        pEntityGerarRelatorio.CreatorUserId = _GerarRelatorio.CreatorUserId
        ' Besides the fields UpdateGerarRelatorio keeps, FormatType is also restored from the
        ' stored row. Only the remaining columns, such as MailSentDate, come from the caller.
        pEntityGerarRelatorio.FormatType = _GerarRelatorio.FormatType
        pEntityGerarRelatorio.VersionNumber = _GerarRelatorio.VersionNumber
        pEntityGerarRelatorio.IsDefault = _GerarRelatorio.IsDefault

        DataContext.PI_ReportGenerations.Attach(pEntityGerarRelatorio, _GerarRelatorio)
        DataContext.SubmitChanges()
        Return pEntityGerarRelatorio.ID
    End Function
#End Region

#Region "Delete"

    ''' <summary>
    ''' Delete Gerar Relatorio
    ''' </summary>
    ''' <param name="pGerarRelatorioId">Fornecer o ID</param>
    ''' <returns>Retorna o ID</returns>
    Public Shared Function DeleteGerarRelatorio(ByVal pGerarRelatorioId As Long) As Long
        Dim DataContext As New BrareVio
        Try
            ' Static content tied to the report is handled before the row is looked up, so this
            ' call runs for every ID, known or not.
            DLStaticContent.DeleteStaticContentByReport(pGerarRelatorioId)

            Dim _GerarRelatorio As PI_ReportGeneration = (From a In DataContext.PI_ReportGenerations
                    Where a.ID = pGerarRelatorioId).FirstOrDefault

            ' An unknown ID leaves _GerarRelatorio as Nothing, so nothing is deleted and 0 is
            ' returned.
            If _GerarRelatorio Is Nothing Then
                Return 0
            End If
            ' DeleteOnSubmit only marks the row and SubmitChanges issues the delete.
            ' _GerarRelatorio.ID still holds the removed row's ID afterwards.
            DataContext.PI_ReportGenerations.DeleteOnSubmit(_GerarRelatorio)
            DataContext.SubmitChanges()
            Return _GerarRelatorio.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checando duplicidade - Gerar Relatorio
    ''' </summary>
    ''' <returns>Retorna duplicidade</returns>
    Public Shared Function CheckDuplicationForGerarRelatorio(ByVal EstablistmentId As Integer) As Integer
        ' Both branches count every PI_ReportGeneration row through BaseData.DataContext.
        Dim Duplicate As Integer
        Dim DataContext As BrareVio = BaseData.DataContext
        If EstablistmentId = 0 Then
            Duplicate = (From a In DataContext.PI_ReportGenerations).Count

        Else
            Duplicate = (From a In DataContext.PI_ReportGenerations).Count

        End If
        Return Duplicate
    End Function

#End Region


#Region "Serviço Service Type"

    ''' <summary>
    ''' Deferred query over checklist executions whose project has Cancelled not True or unset.
    ''' </summary>
    Public Shared Function GetServiceTypeDetails() As IQueryable(Of PI_ChecklistExecution)
        Dim DataContext As New BrareVio
        Dim _Servicetpye As IQueryable(Of PI_ChecklistExecution)
        _Servicetpye = From a In DataContext.PI_ChecklistExecutions _
            Where a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing
        Return _Servicetpye
    End Function

#End Region


#Region "Validation"

    ''' <summary>
    ''' Checando duplicidade - Report File
    ''' </summary>
    ''' <returns>Retorna duplicidade</returns>
    Public Shared Function CheckDuplicationForReportFile(ByVal value As String, ByVal ID_PICheckListExecution As Long, ByVal Id As Long, ByVal RelatorioTemplateId As Long) As Integer
        Dim Duplicate As Integer
        Dim DataContext As BrareVio = BaseData.DataContext

        ' Counts rows of the same execution and template that already use the file name value. Id
        ' 0 means a new record, so every match counts. Any other Id is left out, so an edited
        ' record does not clash with itself. For example, editing row 7 whose ReportFile already
        ' equals value gives 0 unless another row shares the name.
        If Id = 0 Then
            Duplicate = (From a In DataContext.PI_ReportGenerations _
                         Where a.ID_PI_ChecklistExecution = ID_PICheckListExecution And a.RelatorioTemplateId_DormeVelRelatorioTemplate = RelatorioTemplateId _
                         And a.ReportFile = value
                         ).Count
        Else
            Duplicate = (From a In DataContext.PI_ReportGenerations _
                        Where a.ID_PI_ChecklistExecution = ID_PICheckListExecution And a.ReportFile = value _
                        And a.RelatorioTemplateId_DormeVelRelatorioTemplate = RelatorioTemplateId And a.ID <> Id
                        ).Count
        End If
        Return Duplicate
    End Function

    ''' <summary>
    ''' Checando duplicidade - Report File Project
    ''' </summary>
    ''' <returns>Retorna duplicidade</returns>
    Public Shared Function CheckDuplicationForProjectReportFile(ByVal value As String, ByVal projectId As Integer, ByVal Id As Long, ByVal RelatorioTemplateId As Long) As Integer
        Dim Duplicate As Integer
        Dim DataContext As BrareVio = BaseData.DataContext

        ' Same check keyed on the project instead of the checklist execution. Id 0 counts every
        ' match, and any other Id excludes that row from the count.
        If Id = 0 Then
            Duplicate = (From a In DataContext.PI_ReportGenerations _
                         Where a.ProjectId_DormeVelProjectBasics = projectId And a.RelatorioTemplateId_DormeVelRelatorioTemplate = RelatorioTemplateId _
                         And a.ReportFile = value
                         ).Count
        Else
            Duplicate = (From a In DataContext.PI_ReportGenerations _
                        Where a.ProjectId_DormeVelProjectBasics = projectId And a.ReportFile = value _
                        And a.RelatorioTemplateId_DormeVelRelatorioTemplate = RelatorioTemplateId And a.ID <> Id
                        ).Count
        End If
        Return Duplicate
    End Function

#End Region

#Region "Seleciona o histórico de status"

    ''' <summary>
    ''' Seleciona o histórico de status
    ''' </summary>
    Public Shared Function GetProjectStatusHistory() As IQueryable(Of PI_StatusHistory)
        ' Deferred query over every status history row through BaseData.DataContext, newest
        ' StatusDate first. Callers add their own filters before it runs.
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim AIlist As IQueryable(Of PI_StatusHistory)
        AIlist = From a In DataContext.PI_StatusHistories _
                        Order By a.StatusDate Descending _
                        Select a

        Return AIlist
    End Function

#End Region

End Class
