' Moves service execution records between the database entity DormeVelServiceExecution and this
' serializable business type, and offers shared read and write methods that delegate to
' DLProjectServiceExecution and related data-layer classes. Reads take an IQueryable of entities
' from the data layer and pass it through GetBusinessFormIquery, which projects each row into this
' type and flattens related names through navigation properties; nothing runs against the database
' until the caller's ToList. Writes go the other way: each instance is copied field by field into
' a new entity and handed to the data layer. An ID of 0 or Int32.MaxValue marks a row as new, and
' any other ID marks an existing row to edit. Photo-related updates may also clean up unmapped
' photos before or after the write.
Imports BralaVex
Imports System.Runtime.Serialization

''' <summary>
''' A data contract sent over WCF, together with shared methods that map between it and
''' DormeVelServiceExecution rows. Instances hold no database state of their own.
''' </summary>
<DataContract()> Public Class BLProjectServiceExecution
    Inherits BaseBusiness

    ''' <summary>
    ''' Most integer IDs start at Int32.MaxValue rather than 0, so an instance that was never filled
    ''' from the database can be recognised. The insert and edit filters below treat both 0 and
    ''' Int32.MaxValue on dbProjectExecutionID as "no row yet".
    ''' </summary>
    Private _dbProjectExecutionID As Integer = Int32.MaxValue
    Private _dbAgendamentorId As Integer = Int32.MaxValue
    Private _dbProjectServiceId As Integer = Int32.MaxValue
    ''' <summary>
    ''' No mapping method in this class reads or writes this field. The Excel path that
    ''' GetBusinessFormIquery fills is _dbServiceExcelFile.
    ''' </summary>
    Private _dbProjectServiceExcelFilePath As String
    Private _dbElementId As Integer = Int32.MaxValue
    ''' <summary>
    ''' These nullable IDs start at Int32.MaxValue, not Nothing. An instance whose nullable ID was
    ''' never set therefore carries Int32.MaxValue into the entity built by the insert and edit
    ''' methods, rather than a null.
    ''' </summary>
    Private _dbParameterId As Nullable(Of Integer) = Int32.MaxValue
    Private _dbDiagnosticoId As Nullable(Of Integer) = Int32.MaxValue
    Private _dbDiagnosticoDescription As String
    Private _dbMedidasDescription As String
    Private _dbNCType As String
    Private _dbNCLevel As String
    Private _dbMedidasID As Nullable(Of Integer) = Int32.MaxValue
    Private _dbPhotos As String
    Private _dbAttachmentPath As String
    Private _dbZonaID As Integer = Int32.MaxValue
    Private _dbTechinico As String
    Private _dbServiceDesc As String
    Private _dbElementDesc As String
    Private _dbZonaDesc As String
    Private _dbParameterDesc As String
    Private _dbAgendamentorStatusId As Integer = Int32.MaxValue
    ''' <summary>
    ''' Unlike the ID fields, this starts at 0. GetBusinessFormIquery never assigns it, so loaded
    ''' instances keep 0 unless a caller sets it.
    ''' </summary>
    Private _MaxNo As Integer
    ''' <summary>
    ''' Defaults to False rather than Nothing. An instance built by hand therefore sends ANC = False
    ''' on insert unless the caller clears it.
    ''' </summary>
    Private _dbANC As Nullable(Of Boolean) = False
    Private _dbCreatedBy As Integer = Integer.MaxValue
    ''' <summary>
    ''' The audit dates default to Date.MaxValue. The read projection fills only the created date,
    ''' so the modified date of a loaded instance stays at Date.MaxValue.
    ''' </summary>
    Private _dbCreatedDate As DateTime = Date.MaxValue
    Private _dbModifiedBy As Integer = Integer.MaxValue
    Private _dbModifiedDate As DateTime = Date.MaxValue
    Private _dbPhotocomment As String
    Private _dbLocal As String
    Private _dbServiceExcelFile As String



    ''' <summary>
    ''' 0 or Int32.MaxValue here makes InsertProjectServiceExecution create a new row. Any other
    ''' value is treated as the key of an existing row to edit.
    ''' </summary>
    <DataMember()> Public Property dbProjectExecutionID As Integer
        Set(value As Integer)
            _dbProjectExecutionID = value
        End Set

        Get
            Return _dbProjectExecutionID
        End Get
    End Property

    <DataMember()> Public Property dbAgendamentorId As Integer
        Set(value As Integer)
            _dbAgendamentorId = value
        End Set

        Get
            Return _dbAgendamentorId
        End Get
    End Property

    <DataMember()> Public Property dbProjectServiceId As Integer
        Set(value As Integer)
            _dbProjectServiceId = value
        End Set

        Get
            Return _dbProjectServiceId
        End Get
    End Property

    <DataMember()> Public Property dbProjectServiceExcelFilePath As String
        Set(value As String)
            _dbProjectServiceExcelFilePath = value
        End Set

        Get
            Return _dbProjectServiceExcelFilePath
        End Get
    End Property

    <DataMember()> Public Property dbElementId As Integer
        Set(value As Integer)
            _dbElementId = value
        End Set

        Get
            Return _dbElementId
        End Get
    End Property

    <DataMember()> Public Property dbParameterId As Nullable(Of Integer)
        Set(value As Nullable(Of Integer))
            _dbParameterId = value
        End Set

        Get
            Return _dbParameterId
        End Get
    End Property

    <DataMember()> Public Property dbDiagnosticoId As Nullable(Of Integer)
        Set(value As Nullable(Of Integer))
            _dbDiagnosticoId = value
        End Set

        Get
            Return _dbDiagnosticoId
        End Get
    End Property

    <DataMember()> Public Property dbDiagnosticoDescription As String
        Set(value As String)
            _dbDiagnosticoDescription = value
        End Set

        Get
            Return _dbDiagnosticoDescription
        End Get
    End Property

    <DataMember()> Public Property dbMedidasDescription As String
        Set(value As String)
            _dbMedidasDescription = value
        End Set

        Get
            Return _dbMedidasDescription
        End Get
    End Property

    <DataMember()> Public Property dbNCType As String
        Set(value As String)
            _dbNCType = value
        End Set

        Get
            Return _dbNCType
        End Get
    End Property

    <DataMember()> Public Property dbNCLevel As String
        Set(value As String)
            _dbNCLevel = value
        End Set

        Get
            Return _dbNCLevel
        End Get
    End Property

    <DataMember()> Public Property dbMedidasID As Nullable(Of Integer)
        Set(value As Nullable(Of Integer))
            _dbMedidasID = value
        End Set

        Get
            Return _dbMedidasID
        End Get
    End Property


    <DataMember()> Public Property dbZonaID As Integer
        Set(value As Integer)
            _dbZonaID = value
        End Set

        Get
            Return _dbZonaID
        End Get
    End Property

    <DataMember()> Public Property dbPhotos As String
        Set(value As String)
            _dbPhotos = value
        End Set

        Get
            Return _dbPhotos
        End Get
    End Property

    <DataMember()> Public Property dbAttachmentPath As String
        Set(value As String)
            _dbAttachmentPath = value
        End Set

        Get
            Return _dbAttachmentPath
        End Get
    End Property

    <DataMember()> Public Property MaxNo As Integer
        Set(value As Integer)
            _MaxNo = value
        End Set

        Get
            Return _MaxNo
        End Get
    End Property

    <DataMember()> Public Property dbTechinico As String
        Set(value As String)
            _dbTechinico = value
        End Set

        Get
            Return _dbTechinico
        End Get
    End Property

    <DataMember()> Public Property dbServiceDesc As String
        Set(value As String)
            _dbServiceDesc = value
        End Set

        Get
            Return _dbServiceDesc
        End Get
    End Property

    <DataMember()> Public Property dbElementDesc As String
        Set(value As String)
            _dbElementDesc = value
        End Set

        Get
            Return _dbElementDesc
        End Get
    End Property

    <DataMember()> Public Property dbZonaDesc As String
        Set(value As String)
            _dbZonaDesc = value
        End Set

        Get
            Return _dbZonaDesc
        End Get
    End Property

    <DataMember()> Public Property dbParameterDesc As String
        Set(value As String)
            _dbParameterDesc = value
        End Set

        Get
            Return _dbParameterDesc
        End Get
    End Property

    <DataMember()> Public Property dbAgendamentorStatusId As Integer
        Set(value As Integer)
            _dbAgendamentorStatusId = value
        End Set

        Get
            Return _dbAgendamentorStatusId
        End Get
    End Property

    <DataMember()> Public Property dbANC As Nullable(Of Boolean)
        Set(value As Nullable(Of Boolean))
            _dbANC = value
        End Set

        Get
            Return _dbANC
        End Get
    End Property

    <DataMember()> Public Property dbCreatedBy As Integer
        Set(value As Integer)
            _dbCreatedBy = value
        End Set

        Get
            Return _dbCreatedBy
        End Get
    End Property

    <DataMember()> Public Property dbModifiedBy As Integer
        Set(value As Integer)
            _dbModifiedBy = value
        End Set

        Get
            Return _dbModifiedBy
        End Get
    End Property

    ''' <summary>
    ''' When the database value is null, the read projection fills this with today's date, so a
    ''' loaded instance never carries a null created date.
    ''' </summary>
    <DataMember()> Public Property dbCreatedDate As DateTime
        Set(value As DateTime)
            _dbCreatedDate = value
        End Set

        Get
            Return _dbCreatedDate
        End Get
    End Property

    <DataMember()> Public Property dbModifiedDate As DateTime
        Set(value As DateTime)
            _dbModifiedDate = value
        End Set

        Get
            Return _dbModifiedDate
        End Get
    End Property

    <DataMember()> Public Property dbPhotocomment As String
        Set(value As String)
            _dbPhotocomment = value
        End Set

        Get
            Return _dbPhotocomment
        End Get
    End Property

    <DataMember()> Public Property dbLocal As String
        Set(value As String)
            _dbLocal = value
        End Set

        Get
            Return _dbLocal
        End Get
    End Property

    <DataMember()> Public Property dbServiceExcelFile As String
        Set(value As String)
            _dbServiceExcelFile = value
        End Set

        Get
            Return _dbServiceExcelFile
        End Get
    End Property

    ''' <summary>
    ''' Builds a deferred projection from entity rows to this type. The returned IQueryable is
    ''' composed onto the caller's query and runs only when enumerated, which every public caller
    ''' here does with ToList. Descriptive columns (technician name, service type, zone, element,
    ''' parameter, local name, Excel macro path) come from navigation properties, so they are
    ''' resolved in the same query instead of per row. NCType and NCLevel are single characters in
    ''' the entity and become one-character strings here. A null CreatedDate becomes today's date.
    ''' dbModifiedBy, dbModifiedDate, dbProjectServiceExcelFilePath and MaxNo are not assigned, so
    ''' they keep their field defaults.
    ''' </summary>
    Private Shared Function GetBusinessFormIquery(iqServiceExecution As IQueryable(Of DormeVelServiceExecution)) As IQueryable(Of BLProjectServiceExecution)
        Dim iqMultipleServiceExecution = (From a In iqServiceExecution
                                                                Select New BLProjectServiceExecution() With {.dbProjectExecutionID = a.ProjectExecutionID,
                                                                                                             .dbTechinico = a.DormeVelAgendamentor.DormeVelEmployeeBasic.EmployeeName,
                                                                                                                                  .dbServiceDesc = a.DormeVelProjectService.DormeVelMastserviceType.ServiceType,
                                                                                                                .dbServiceExcelFile = a.DormeVelProjectService.DormeVelMastserviceType.ExcelMacroPath,
                                                                                                                                  .dbZonaDesc = a.DormeVelZona.ZonaName,
                                                                                                                                  .dbElementDesc = a.DormeVelMastElement.Description,
                                                                                                                                  .dbParameterDesc = a.DormeVelMastParameter.Description,
                                                                                                      .dbNCType = CType(a.NCType, Char).ToString,
                                                                                                      .dbNCLevel = CType(a.NCLevel, Char).ToString,
                                                                                                      .dbDiagnosticoDescription = a.DiagnosticoDescription,
                                                                                                      .dbMedidasDescription = a.MedidasDescription,
                                                                                                      .dbPhotos = a.PhotoNames,
                                                                                                      .dbAttachmentPath = a.AttachmentPath,
                                                                                                      .dbAgendamentorId = a.AgendamentorId,
                                                                                                      .dbProjectServiceId = a.ProjectServiceId,
                                                                                                      .dbZonaID = a.ZonaId,
                                                                                                      .dbElementId = a.ElementId,
                                                                                                      .dbParameterId = a.ParameterId,
                                                                                                      .dbDiagnosticoId = a.DiagnosticoId,
                                                                                                      .dbMedidasID = a.MedidasID,
                                                                                                      .dbAgendamentorStatusId = a.DormeVelAgendamentor.AgendamentorStatusId,
                                                                                                      .dbANC = a.ANC,
                                                                                                      .dbPhotocomment = a.Photocomment,
                                                                                                       .dbCreatedBy = a.CreatedBy,
                                                                                                                                .dbCreatedDate = a.CreatedDate.GetValueOrDefault(Date.Today),
                                                                                                       .dbLocal = a.DormeVelZona.DormeVelMastLocal.LocalName
      }
                            )
        Return iqMultipleServiceExecution
    End Function

    ''' <summary>
    ''' Splits the incoming list in two by dbProjectExecutionID. Items with 0 or Int32.MaxValue are
    ''' inserted as new rows, and every other item is sent as an edit, so each item lands in exactly
    ''' one of the two calls. Inserts run before edits. The method returns True whenever the two
    ''' data-layer calls return without throwing.
    ''' </summary>
    Public Shared Function InsertProjectServiceExecution(lstServExecution As List(Of BLProjectServiceExecution)) As Boolean
        Dim i As Integer
        Dim lstInsertServiceExecution As List(Of DormeVelServiceExecution) = New List(Of DormeVelServiceExecution)

        ' The next ID is based on the current maximum. For example, with a maximum of 120, i
        ' becomes 121.
        i = DLProjectServiceExecution.GetMaxId()
        i = i + 1
        ' The same i is passed to DLServiceConfig.GetRowNumber for every new item, because i is
        ' not changed inside the query. Whatever distinct IDs the new rows receive come from
        ' GetRowNumber. CType from String to Char keeps only the first character of dbNCLevel and
        ' dbNCType, so "Major" would be stored as "M". CreatedDate comes from
        ' BaseBusiness.GetCurrentDateTime rather than from the instance, and ModifiedBy and
        ' ModifiedDate are not set on inserts.
        DLProjectServiceExecution.InsertServiceExecution((From a In lstServExecution Where a.dbProjectExecutionID = 0 OrElse a.dbProjectExecutionID = Int32.MaxValue
                                                          Select New DormeVelServiceExecution() With {
                                                                                             .ProjectExecutionID = DLServiceConfig.GetRowNumber(i),
                                                                                             .AgendamentorId = a.dbAgendamentorId,
                                                                                             .AttachmentPath = a.dbAttachmentPath,
                                                                                             .DiagnosticoDescription = a.dbDiagnosticoDescription,
                                                                                             .MedidasDescription = a.dbMedidasDescription,
                                                                                             .DiagnosticoId = a.dbDiagnosticoId,
                                                                                             .ElementId = a.dbElementId,
                                                                                             .MedidasID = a.dbMedidasID,
                                                                                             .NCLevel = CType(a.dbNCLevel, Char),
                                                                                             .NCType = CType(a.dbNCType, Char),
                                                                                             .ParameterId = a.dbParameterId,
                                                                                             .PhotoNames = a.dbPhotos,
                                                                                             .ProjectServiceId = a.dbProjectServiceId,
                                                                                             .ZonaId = a.dbZonaID,
                                                                                             .ANC = a.dbANC,
                                                                                             .CreatedBy = a.dbCreatedBy,
                                                                                             .CreatedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0),
                                                                                             .Photocomment = a.dbPhotocomment
                                                                                         }).ToList())

        ' For existing rows, the created values come from the instance, while ModifiedDate comes
        ' from BaseBusiness.GetCurrentDateTime. A caller must therefore send back the
        ' dbCreatedDate it loaded, or the edit passes the field default (Date.MaxValue) or
        ' whatever it was set to.
        DLProjectServiceExecution.EditServiceExecution((From a In lstServExecution Where a.dbProjectExecutionID <> 0 AndAlso a.dbProjectExecutionID <> Int32.MaxValue
                                                          Select New DormeVelServiceExecution() With {
                                                                                             .AgendamentorId = a.dbAgendamentorId,
                                                                                             .AttachmentPath = a.dbAttachmentPath,
                                                                                             .DiagnosticoDescription = a.dbDiagnosticoDescription,
                                                                                             .DiagnosticoId = a.dbDiagnosticoId,
                                                                                             .ProjectExecutionID = a.dbProjectExecutionID,
                                                                                             .ElementId = a.dbElementId,
                                                                                             .MedidasID = a.dbMedidasID,
                                                                                             .MedidasDescription = a.dbMedidasDescription,
                                                                                             .NCLevel = CType(a.dbNCLevel, Char),
                                                                                             .NCType = CType(a.dbNCType, Char),
                                                                                             .ParameterId = a.dbParameterId,
                                                                                             .PhotoNames = a.dbPhotos,
                                                                                             .ProjectServiceId = a.dbProjectServiceId,
                                                                                             .ZonaId = a.dbZonaID,
                                                                                             .ANC = a.dbANC,
                                                                                             .CreatedBy = a.dbCreatedBy,
                                                                                             .CreatedDate = a.dbCreatedDate,
                                                                                             .ModifiedBy = a.dbModifiedBy,
                                                                                             .ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0),
                                                                                             .Photocomment = a.dbPhotocomment
                                                                                         }).ToList())

        Return True
    End Function

    ''' <summary>
    ''' Optional Integer parameters declared as Nothing default to 0, so any filter the caller omits
    ''' reaches the data layer as 0. How 0 is treated there decides whether that filter is skipped.
    ''' </summary>
    Public Shared Function GetServiceExecutionData(Optional ElementId As Integer = Nothing, Optional ZonaId As Integer = Nothing, Optional AgendamentorId As Integer = Nothing) As List(Of BLProjectServiceExecution)
        Dim iqBLMultipleServiceExecution As IQueryable(Of BLProjectServiceExecution)
        iqBLMultipleServiceExecution = GetBusinessFormIquery(DLProjectServiceExecution.GetServiceExecutionData(ElementId, ZonaId, AgendamentorId))
        Return iqBLMultipleServiceExecution.ToList()
    End Function

    ''' <summary>
    ''' Returns every execution the data layer finds for the given project and project object,
    ''' projected and loaded in one query.
    ''' </summary>
    Public Shared Function GetProjectServiceExecution(ProjectID As Integer, ProjectObjectId As Integer) As List(Of BLProjectServiceExecution)
        Dim iqBLMultipleServiceExecution As IQueryable(Of BLProjectServiceExecution)
        iqBLMultipleServiceExecution = GetBusinessFormIquery(DLProjectServiceExecution.GetProjectServiceExecution(ProjectID, ProjectObjectId))
        Return iqBLMultipleServiceExecution.ToList()
    End Function

    ''' <summary>
    ''' Narrows the project's executions to the service linked to the given sub-template. A
    ''' ServiceId of 0 from DLRelatorioTemplate.GetServiceId leaves the list unfiltered.
    ''' </summary>
    Public Shared Function GetProjectServiceExecutionService(ProjectID As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLProjectServiceExecution)
        Dim ServiceId As Integer = DLRelatorioTemplate.GetServiceId(SubTemplateId)
        Dim iqBLMultipleServiceExecution As IQueryable(Of DormeVelServiceExecution)

        iqBLMultipleServiceExecution = DLProjectServiceExecution.GetProjectServiceExecution(ProjectID, ProjectObjectId)

        If ServiceId <> 0 Then
            ' The filter is applied to the entity query before projection, so it is added to the
            ' same database query rather than run in memory. For example, a sub-template mapped to
            ' service 5 keeps only executions whose project service has ServiceId 5.
            iqBLMultipleServiceExecution = iqBLMultipleServiceExecution.Where(Function(a) a.DormeVelProjectService.ServiceId = ServiceId)
        End If

        Return GetBusinessFormIquery(iqBLMultipleServiceExecution).ToList()
    End Function

    ''' <summary>
    ''' Returns the latest ScheduleDate among agendamentos of the given project and object that have
    ''' at least one service execution, because the inner join drops agendamentos without
    ''' executions. An agendamento with several executions appears several times, which does not
    ''' change the maximum. The result is a "dd-MM-yyyy" string (two-digit day and month, four-digit
    ''' year), or an empty string when no matching dated row exists.
    ''' </summary>
    Public Shared Function GetLastServiceCompletionDate(ProjectID As Integer, ProjectObjectId As Integer) As String
        Dim db As New BrareVio
        Dim dbstring As Nullable(Of Date)
        ' Max over the nullable dates returns Nothing when the filtered set is empty. That is the
        ' case checked next.
        dbstring = db.DormeVelServiceExecutions.Join(db.DormeVelAgendamentors, Function(a) a.AgendamentorId, Function(b) b.AgendamentorId, Function(a, b) New With {.Execution = a, .Agendamentar = b}).Where(Function(a) a.Agendamentar.ProjectId = ProjectID AndAlso a.Agendamentar.ProjectObjectId = ProjectObjectId AndAlso a.Agendamentar.ScheduleDate <> Nothing).Select(Function(a) a.Agendamentar.ScheduleDate).Max()
        If (dbstring Is Nothing) Then
            Return String.Empty
        Else
            Return dbstring.Value.ToString("dd-MM-yyyy")
        End If
    End Function

    ''' <summary>
    ''' Edits only items that already have a real ID. Items with dbProjectExecutionID of 0 or
    ''' Int32.MaxValue are silently dropped, so this method never inserts. After the edit, unmapped
    ''' photos are cleaned up for a single execution ID.
    ''' </summary>
    Public Shared Function EditProjectServiceExecution(lstServExecution As List(Of BLProjectServiceExecution)) As Boolean
        ' The IIf passes Nothing as CreatedDate when dbCreatedDate equals Date's default value
        ' (Date.MinValue); any other created date passes through unchanged. ModifiedDate is always
        ' taken from BaseBusiness.GetCurrentDateTime.
        Dim lstSerExecutionIds As List(Of DormeVelServiceExecution) = (From a In lstServExecution Where a.dbProjectExecutionID <> 0 AndAlso a.dbProjectExecutionID <> Int32.MaxValue
                                                          Select New DormeVelServiceExecution() With {
                                                                                             .AgendamentorId = a.dbAgendamentorId,
                                                                                             .AttachmentPath = a.dbAttachmentPath,
                                                                                             .DiagnosticoDescription = a.dbDiagnosticoDescription,
                                                                                             .DiagnosticoId = a.dbDiagnosticoId,
                                                                                             .ProjectExecutionID = a.dbProjectExecutionID,
                                                                                             .ElementId = a.dbElementId,
                                                                                             .MedidasID = a.dbMedidasID,
                                                                                             .MedidasDescription = a.dbMedidasDescription,
                                                                                             .NCLevel = CType(a.dbNCLevel, Char),
                                                                                             .NCType = CType(a.dbNCType, Char),
                                                                                             .ParameterId = a.dbParameterId,
                                                                                             .PhotoNames = a.dbPhotos,
                                                                                             .ProjectServiceId = a.dbProjectServiceId,
                                                                                             .ZonaId = a.dbZonaID,
                                                                                             .ANC = a.dbANC,
                                                                                             .CreatedBy = a.dbCreatedBy,
                                                                                             .CreatedDate = IIf(a.dbCreatedDate = Nothing, Nothing, a.dbCreatedDate),
                                                                                             .ModifiedBy = a.dbModifiedBy,
                                                                                             .ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0),
                                                                                             .Photocomment = a.dbPhotocomment
                                                                                         }).ToList()

        DLProjectServiceExecution.EditServiceExecution(lstSerExecutionIds)
        ' Only the ID of the first edited item is passed to DeleteUnMappedPhotos. When the list
        ' holds several edited items, the others get no photo cleanup here. When none qualified,
        ' FirstOrDefault yields 0.
        DLPhotoManagement.DeleteUnMappedPhotos((From a In lstSerExecutionIds Select a.ProjectExecutionID).FirstOrDefault)
        Return True
    End Function

    ''' <summary>
    ''' Returns the data layer's current maximum execution ID. InsertProjectServiceExecution adds 1
    ''' to the same value to seed new IDs.
    ''' </summary>
    Public Shared Function GetMaxId() As Integer
        Return DLProjectServiceExecution.GetMaxId()
    End Function

    ''' <summary>
    ''' Passes every search filter unchanged to the data layer, then projects and loads the result
    ''' through GetBusinessFormIquery, so filtered rows carry the same flattened descriptions as
    ''' other reads.
    ''' </summary>
    Public Shared Function FilterServiceExecutionData(ProjectId As Int32, TechinicoId As Int32, ServiceId As Int32, ZonaId As Int32, ElementId As Int32, Type As String, GraydoAnamalia As String, Analises As Boolean, Observacoes As Boolean, MedidaCorrechvas As Boolean, Photos As Boolean, Attachment As Boolean, SearchText As String, pObjects As Int32) As List(Of BLProjectServiceExecution)
        Return GetBusinessFormIquery(DLProjectServiceExecution.FilterServiceExecutionData(ProjectId, TechinicoId, ServiceId, ZonaId, ElementId, Type, GraydoAnamalia, Analises, Observacoes, MedidaCorrechvas, Photos, Attachment, SearchText, pObjects)).ToList
    End Function

    ''' <summary>
    ''' Returns the data layer's result directly. This class does no photo or attachment cleanup
    ''' around the delete.
    ''' </summary>
    Public Shared Function DeleteServiceExecutionData(ServiceExecutionId As Int32) As Boolean
        Return DLProjectServiceExecution.DeleteServiceExecutionData(ServiceExecutionId)
    End Function

    ''' <summary>
    ''' As in GetServiceExecutionData, omitted ZonaId and ProjectServiceId arrive at the data layer
    ''' as 0.
    ''' </summary>
    Public Shared Function GetServiceExecution(ProjectExecutionID As Int32, Optional ZonaId As Int32 = Nothing, Optional ProjectServiceId As Int32 = Nothing) As List(Of BLProjectServiceExecution)
        Return GetBusinessFormIquery(DLProjectServiceExecution.GetServiceExecution(ProjectExecutionID, ZonaId, ProjectServiceId)).ToList()
    End Function

    ''' <summary>
    ''' Loads the project's executions selected by the data layer's restore-attachment query and
    ''' returns them in the same projected form as the other reads.
    ''' </summary>
    Public Shared Function GetRestoreServiceExecutionAttachment(pProjectID As Int32) As List(Of BLProjectServiceExecution)
        Return GetBusinessFormIquery(DLProjectServiceExecution.GetRestoreServiceExecutionAttachment(pProjectID)).ToList()
    End Function

    ''' <summary>
    ''' Delegates the photo-name update for one execution, identified together with its agendamento,
    ''' project service, element and zone, and returns the data layer's integer result unchanged.
    ''' </summary>
    Public Shared Function UpdatePhotosServiceWeb(pPhotoNames As String, pServiceExecutionId As Int32, pAgendamentorId As Int32, pProjectServiceID As Int32, pElementId As Int32, pZonaID As Int32) As Integer
        Return DLProjectServiceExecution.UpdatePhotosServiceWeb(pPhotoNames, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
    End Function

    ''' <summary>
    ''' Copies the instance into a new entity field by field. CreatedBy and the audit dates are not
    ''' copied, so they stay at the entity's defaults in ob. Returns whatever
    ''' DLProjectServiceExecution.UpdatePhotoServices returns.
    ''' </summary>
    Public Shared Function UpdatePhotoServices(pEntityServices As BLProjectServiceExecution) As Long

        Dim ob As New DormeVelServiceExecution
        ob.AgendamentorId = pEntityServices.dbAgendamentorId
        ob.DiagnosticoDescription = pEntityServices.dbDiagnosticoDescription
        ob.DiagnosticoId = pEntityServices.dbDiagnosticoId
        ob.ProjectExecutionID = pEntityServices.dbProjectExecutionID
        ob.ElementId = pEntityServices.dbElementId
        ob.MedidasID = pEntityServices.dbMedidasID
        ob.MedidasDescription = pEntityServices.dbMedidasDescription
        ' As in the insert path, only the first character of each string is kept.
        ob.NCLevel = CType(pEntityServices.dbNCLevel, Char)
        ob.NCType = CType(pEntityServices.dbNCType, Char)
        ob.ParameterId = pEntityServices.dbParameterId
        ob.PhotoNames = pEntityServices.dbPhotos
        ob.ProjectServiceId = pEntityServices.dbProjectServiceId
        ob.ZonaId = pEntityServices.dbZonaID
        ob.ANC = pEntityServices.dbANC
        ob.AttachmentPath = pEntityServices.dbAttachmentPath
        ob.Photocomment = pEntityServices.dbPhotocomment

        ' Unmapped web photos are deleted before the update only when NCType is neither "N" nor
        ' "C". For example, "X" triggers the delete first, while "N" goes straight to the update.
        ' Both comparisons are evaluated because And does not short-circuit.
        If ob.NCType.Value <> "N" And ob.NCType.Value <> "C" Then
            DLProjectServiceExecution.DeleteUnMappedPhotosWeb(ob.ProjectExecutionID, ob.AgendamentorId, ob.ProjectServiceId, ob.ZonaId, ob.ElementId)
        End If

        Return DLProjectServiceExecution.UpdatePhotoServices(ob)

    End Function
End Class
