' Reads and writes service execution rows through the LINQ to SQL context BrareVio, plus one
' cleanup of matching photo management rows. Most methods use the context from
' BaseData.DataContext, but GetMaxId and UpdatePhotosServiceWeb each create their own BrareVio.
' The query methods return IQueryable objects that have not run yet, so the SQL runs only when the
' caller enumerates them. The write methods call SubmitChanges themselves, so each one is saved on
' its own.
Imports System.Linq.Expressions


Public Class DLProjectServiceExecution
    Inherits BaseData

  ''' <summary>
  ''' Queues every entity in the list for insert and saves them in one SubmitChanges call. It
  ''' returns True on success, and a failure reaches the caller as an exception, not as False.
  ''' </summary>
  Public Shared Function InsertServiceExecution(ByVal Execution As List(Of DormeVelServiceExecution)) As Boolean
    Dim dbContext As BrareVio = BaseData.DataContext
    Try
      dbContext.DormeVelServiceExecutions.InsertAllOnSubmit(Execution)
      dbContext.SubmitChanges()
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  Public Shared Function GetMaxId() As Integer
    Dim dbContext As BrareVio = New BrareVio
    ' Casting to Integer? lets Max return Nothing on an empty table instead of throwing, and
    ' GetValueOrDefault turns that into 0. For example, no rows gives 0, and rows with ids 3 and 9
    ' give 9.
    Dim id As Integer = dbContext.DormeVelServiceExecutions.Select(Function(a) CType(a.ProjectExecutionID, Integer?)).Max().GetValueOrDefault()
    Return CInt(IIf(IsDBNull(id), 0, id))
  End Function
  Public Shared Function EditServiceExecution(ByVal Execution As List(Of DormeVelServiceExecution)) As Boolean
    Dim dbContext As BrareVio = BaseData.DataContext
    Try
      ' AttachAll registers the objects as unchanged. Refresh with KeepCurrentValues then takes
      ' the database row as the original while keeping the values on these objects, so
      ' SubmitChanges sees the differences and writes them as updates.
      dbContext.DormeVelServiceExecutions.AttachAll(Execution)
      dbContext.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dbContext.DormeVelServiceExecutions)
      dbContext.SubmitChanges()
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' A default of 0 does not switch a filter off; it matches rows whose id is 0. With no arguments
  ''' the query returns only rows where all three ids are 0.
  ''' </summary>
  Public Shared Function GetServiceExecutionData(Optional ByVal ElementId As Integer = 0, Optional ByVal ZonaId As Integer = 0, Optional ByVal AgendamentorId As Integer = 0) As Linq.IQueryable(Of DormeVelServiceExecution)
    Dim ServiceExecution As Linq.IQueryable(Of DormeVelServiceExecution)
    Try
      ServiceExecution = (From a In BaseData.DataContext.DormeVelServiceExecutions
                       Where a.ElementId = ElementId And a.ZonaId = ZonaId And a.AgendamentorId = AgendamentorId
                       Select a).Distinct
    Catch ex As Exception
      Throw ex
    End Try
    Return ServiceExecution
  End Function

  Public Shared Function GetProjectServiceExecution(ByVal ProjectID As Integer, ByVal ProjectObjectId As Integer) As Linq.IQueryable(Of DormeVelServiceExecution)
    Dim dbContext As BrareVio = BaseData.DataContext
    ' The join limits executions to schedule rows of the given project and object. It also keeps
    ' only those whose master service type has an ExcelMacroPath that is neither Nothing nor
    ' empty. Distinct removes repeats the join could produce.
    Dim ProjectElementsData = (From S In dbContext.DormeVelServiceExecutions
                     Join E In dbContext.DormeVelAgendamentors On S.AgendamentorId Equals E.AgendamentorId
                     Where (E.ProjectId = ProjectID) And (E.ProjectObjectId = ProjectObjectId) And (S.DormeVelProjectService.DormeVelMastserviceType.ExcelMacroPath IsNot Nothing) And (S.DormeVelProjectService.DormeVelMastserviceType.ExcelMacroPath <> "")
                     Select S).Distinct

    Return ProjectElementsData
  End Function

  Public Shared Function DeleteServiceExecutionData(ByVal ServiceExecutionId As Integer) As Boolean
    Dim ProjectObject As DormeVelServiceExecution
    Dim dbContext As BrareVio = BaseData.DataContext
    Try
      ProjectObject = (From a In dbContext.DormeVelServiceExecutions
                       Where a.ProjectExecutionID = ServiceExecutionId
                       Select a).FirstOrDefault
      ' A missing id is not an error. The method still returns True and deletes nothing.
      If ProjectObject IsNot Nothing Then
        dbContext.DormeVelServiceExecutions.DeleteOnSubmit(ProjectObject)
        dbContext.SubmitChanges()
      End If
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Shared Function GetServiceExecution(ByVal ProjectExecutionID As Integer, Optional ByVal ZonaId As Integer = 0, Optional ByVal ProjectServiceId As Integer = 0) As System.Linq.IQueryable(Of DormeVelServiceExecution)
    Dim ServiceExecution As System.Linq.IQueryable(Of DormeVelServiceExecution)
    Dim dbContext As BrareVio = BaseData.DataContext
    Try

      ' Zone and project service are used only when the execution id is 0 and both of them are
      ' non-zero. In every other case the filter is the execution id alone. For example, (0, 5, 0)
      ' filters on ProjectExecutionID = 0 and ignores zone 5.
      If ProjectExecutionID = 0 AndAlso ZonaId <> 0 AndAlso ProjectServiceId <> 0 Then
        ServiceExecution = (From a In dbContext.DormeVelServiceExecutions
                           Where a.ZonaId = ZonaId And a.ProjectServiceId = ProjectServiceId
                           Select a)

      Else
          ServiceExecution = (From a In dbContext.DormeVelServiceExecutions
                           Where a.ProjectExecutionID = ProjectExecutionID
                           Select a)
      End If
      Return ServiceExecution

    Catch ex As Exception
      Throw ex
    End Try

  End Function

  Public Shared Function GetRestoreServiceExecutionAttachment(ByVal pProjectID As Integer) As Linq.IQueryable(Of DormeVelServiceExecution)

    Dim dbContext As BrareVio = BaseData.DataContext
    ' Returns the project's executions whose AttachmentPath is not Nothing. The test checks for
    ' Nothing only, so an empty path still counts.
    Dim ProjectElementsData = (From S In dbContext.DormeVelAgendamentors
                     Join E In dbContext.DormeVelServiceExecutions On S.AgendamentorId Equals E.AgendamentorId
                     Where (S.ProjectId = pProjectID) And (E.AttachmentPath IsNot Nothing)
                     Select E)
    Return ProjectElementsData
  End Function

  Public Shared Function UpdatePhotosServiceWeb(ByVal pPhotoNames As String, ByVal pServiceExecutionId As Integer, ByVal pAgendamentorId As Integer, ByVal pProjectServiceID As Integer _
                                                                 , ByVal pElementId As Integer, ByVal pZonaID As Integer) As Integer
    ' Uses a fresh context, not the one from BaseData. A row is found only when all five ids
    ' match, and only PhotoNames is changed.
    Dim dcR As New BrareVio()
    Dim itemR = (From p In dcR.DormeVelServiceExecutions
          Where p.ProjectExecutionID = pServiceExecutionId _
            And p.AgendamentorId = pAgendamentorId _
            And p.ProjectServiceId = pProjectServiceID _
            And p.ElementId = pElementId _
            And p.ZonaId = pZonaID
          Select p).FirstOrDefault()

    If itemR IsNot Nothing Then
      itemR.PhotoNames = pPhotoNames
      dcR.SubmitChanges()
    End If

    ' The return is the execution id of the updated row, or 0 when no row matched all five ids.
    If itemR Is Nothing Then Return 0
    Return itemR.ProjectExecutionID
  End Function

  ''' <summary>
  ''' Finds the row by the same five ids as UpdatePhotosServiceWeb, read from the passed entity. It
  ''' copies eight fields from that entity onto the row and returns the execution id, or 0 when no
  ''' row matched, widened to Long.
  ''' </summary>
  Public Shared Function UpdatePhotoServices(ByVal pEntityPhotos As DormeVelServiceExecution) As Long
    Dim dcR As BrareVio = BaseData.DataContext
    Dim itemR = (From p In dcR.DormeVelServiceExecutions
                Where p.ProjectExecutionID = pEntityPhotos.ProjectExecutionID _
                    And p.AgendamentorId = pEntityPhotos.AgendamentorId _
                    And p.ProjectServiceId = pEntityPhotos.ProjectServiceId _
                    And p.ElementId = pEntityPhotos.ElementId _
                    And p.ZonaId = pEntityPhotos.ZonaId
                Select p).FirstOrDefault()

    If itemR IsNot Nothing Then
      itemR.NCType = pEntityPhotos.NCType
      itemR.NCLevel = pEntityPhotos.NCLevel
      itemR.MedidasDescription = pEntityPhotos.MedidasDescription
      itemR.DiagnosticoDescription = pEntityPhotos.DiagnosticoDescription
      itemR.PhotoNames = pEntityPhotos.PhotoNames
      itemR.AttachmentPath = pEntityPhotos.AttachmentPath
      itemR.Photocomment = pEntityPhotos.Photocomment
      itemR.ANC = pEntityPhotos.ANC


      dcR.SubmitChanges()
    End If
    If itemR Is Nothing Then Return 0
    Return itemR.ProjectExecutionID
  End Function

  Public Shared Function DeleteUnMappedPhotosWeb(ByVal pServiceExecutionID As Integer, ByVal pAgendamentorID As Integer, _
                                                  ByVal pProjectServiceID As Integer, ByVal pZonaID As Integer _
                                                  , ByVal pElementID As Integer) As Boolean

    Dim dc As BrareVio = BaseData.DataContext

    ' Collects every photo management row that matches all five ids. When none match, the list is
    ' empty and SubmitChanges has nothing to delete.
    Dim serviceExecutionToUnMapPhotos As List(Of DormeVelPhotoManagement) = _
      (From p In dc.DormeVelPhotoManagements
       Where p.ServiceExecutionId = pServiceExecutionID _
       And p.AgendamentorId = pAgendamentorID _
        And p.ProjectServiceId = pProjectServiceID _
        And p.ZonaId = pZonaID _
         And p.ElementId = pElementID).ToList()

    If serviceExecutionToUnMapPhotos IsNot Nothing Then
      dc.DormeVelPhotoManagements.DeleteAllOnSubmit(Of DormeVelPhotoManagement)(serviceExecutionToUnMapPhotos)
      dc.SubmitChanges()
    End If
    ' Returns True whether or not any rows were removed.
    Return True

  End Function


  ''' <summary>
  ''' Service executions of a project, narrowed by every id that is not 0, by Type (NCType) and
  ''' GraydoAnamalia (NCLevel) unless empty or "0", and by SearchText in the texts whose flag is
  ''' set: parameter (Analises), diagnostic (Observacoes), measures (MedidaCorrechvas), photo
  ''' names (Photos) and attachment (Attachment).
  ''' </summary>
  Public Shared Function FilterServiceExecutionData(ByVal ProjectId As Integer, ByVal TechinicoId As Integer, ByVal ServiceId As Integer, ByVal ZonaId As Integer, ByVal ElementId As Integer, ByVal Type As String, ByVal GraydoAnamalia As String, ByVal Analises As Boolean, ByVal Observacoes As Boolean, ByVal MedidaCorrechvas As Boolean, ByVal Photos As Boolean, ByVal Attachment As Boolean, ByVal SearchText As String, ByVal pObjects As Integer) As Linq.IQueryable(Of DormeVelServiceExecution)
    Dim dbContext As BrareVio = BaseData.DataContext
    ' The project filter goes through the execution's schedule row. Each filter below adds a Where
    ' clause only when its value is non-zero or non-empty, and all added clauses combine with AND.
    Dim query = From E In dbContext.DormeVelServiceExecutions
                Where E.DormeVelAgendamentor.ProjectId = ProjectId
                Select E
    If TechinicoId <> 0 Then query = query.Where(Function(E) E.DormeVelAgendamentor.TechnicoId = TechinicoId)
    If ServiceId <> 0 Then query = query.Where(Function(E) E.DormeVelProjectService.ServiceId = ServiceId)
    If ZonaId <> 0 Then query = query.Where(Function(E) E.ZonaId = ZonaId)
    If ElementId <> 0 Then query = query.Where(Function(E) E.ElementId = ElementId)
    If pObjects <> 0 Then query = query.Where(Function(E) E.DormeVelAgendamentor.ProjectObjectId = pObjects)
    If Not String.IsNullOrEmpty(Type) AndAlso Type <> "0" Then
      ' Only the first character is compared, so a Type of "AB" filters on NCType 'A'. The
      ' character is copied to a local first so the expression compares against a Char value.
      Dim ncType As Char = Type(0)
      query = query.Where(Function(E) E.NCType = ncType)
    End If
    If Not String.IsNullOrEmpty(GraydoAnamalia) AndAlso GraydoAnamalia <> "0" Then
      Dim ncLevel As Char = GraydoAnamalia(0)
      query = query.Where(Function(E) E.NCLevel = ncLevel)
    End If
    ' The search runs only when there is text and at least one field flag is set. Within it the
    ' enabled fields combine with OR, so with Observacoes and Photos set, a row matches if either
    ' its diagnostic text or its photo names contain SearchText.
    If Not String.IsNullOrEmpty(SearchText) AndAlso (Analises Or Observacoes Or MedidaCorrechvas Or Photos Or Attachment) Then
      query = query.Where(Function(E) (Analises AndAlso E.DormeVelMastParameter.Description.Contains(SearchText)) OrElse
                                      (Observacoes AndAlso E.DiagnosticoDescription.Contains(SearchText)) OrElse
                                      (MedidaCorrechvas AndAlso E.MedidasDescription.Contains(SearchText)) OrElse
                                      (Photos AndAlso E.PhotoNames.Contains(SearchText)) OrElse
                                      (Attachment AndAlso E.AttachmentPath.Contains(SearchText)))
    End If
    ' The composed query is returned unexecuted, so the caller can still add sorting or paging to
    ' it before it reaches the database.
    Return query
  End Function

End Class
