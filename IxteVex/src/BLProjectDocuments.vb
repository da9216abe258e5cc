' Carries one project document's fields between layers as a serializable object, and turns
' data-layer rows into lists of it for lookups, tree loading, report output and scheduled views.
' Writes go through the data layer: the `...Data` insert and update entry points first ask it
' whether the description is already taken, then convert the linked object rows and pass
' everything down in one call. Most read methods build each document path as the document id, an
' underscore and the stored path. The two instance readers go further and turn that stored file
' location into a site URL through GetFileURL. Per-row side lookups, such as the creator name and
' the level text, run once for each returned document.
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Data.Linq
Imports LORLARIA.Utilities.DataConversion
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities

''' <summary>
''' Every property below carries DataMember, so the whole record, including the sentinel defaults of
''' fields left unset, travels when the object is serialized.
''' </summary>
<DataContract()>
Public Class BLProjectDocuments
    Inherits BaseBusiness
    


#Region "Properties"
    ''' <summary>
    ''' Integer.MaxValue marks a document that has not been given a real id yet; a new object keeps
    ''' it until the caller or a read method sets it.
    ''' </summary>
    Private _dbProjectDocumentId As Integer = Integer.MaxValue
    <DataMember()> _
    Public Property dbProjectDocumentId() As Integer
        Get
            Return _dbProjectDocumentId
        End Get
        Set(ByVal value As Integer)
            _dbProjectDocumentId = value
        End Set
    End Property
    ''' <summary>
    ''' Long.MaxValue is the unset marker here. The insert and update methods narrow this value to
    ''' Integer? with CType, so it must hold an id that fits in Integer, or be Nothing, before
    ''' either of them runs.
    ''' </summary>
    Private _dbEstablishmentId_PI_Establishment As Long? = Long.MaxValue
    <DataMember> _
    Public Property dbEstablishmentId_PI_Establishment() As Long?
        Get
            Return _dbEstablishmentId_PI_Establishment
        End Get
        Set(ByVal value As Long?)
            _dbEstablishmentId_PI_Establishment = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to Integer.MaxValue rather than Nothing, so an untouched object still passes a
    ''' non-null project id to the duplicate check.
    ''' </summary>
    Private _dbProjectId As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbProjectId() As Integer?
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectId = value
        End Set
    End Property
    ''' <summary>
    ''' Nullable with no sentinel, so Nothing means the document is not tied to one project object;
    ''' GetLevelDescription relies on that when it picks the project level.
    ''' </summary>
    Private _dbProjectObjectId As Integer?
    <DataMember()> _
    Public Property dbProjectObjectId() As Integer?
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectObjectId = value
        End Set
    End Property
    Private _dbDocumentPath As String
    <DataMember()> _
    Public Property dbDocumentPath() As String
        Get
            Return _dbDocumentPath
        End Get
        Set(ByVal value As String)
            _dbDocumentPath = value
        End Set
    End Property
    Private _dbDescription As String
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    ''' <summary>
    ''' Holds display text rather than a stored column. It is filled from LEVEL in GetViewData, from
    ''' GetLevelDescription in the object-level reader, and from GetHierarcy in CHL_GetDocumentData.
    ''' </summary>
    Private _dbLevel As String
    <DataMember()> _
    Public Property dbLevel() As String
        Get
            Return _dbLevel
        End Get
        Set(ByVal value As String)
            _dbLevel = value
        End Set
    End Property
    Private _dbCreatorUserId As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value
        End Set
    End Property
    ''' <summary>
    ''' Date.MaxValue stands for "not set" on the audit dates, unlike the validity and alert dates
    ''' further down, which default to Nothing.
    ''' </summary>
    Private _dbCreationDate As Date? = Date.MaxValue
    <DataMember()> _
    Public Property dbCreationDate() As Date?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date?)
            _dbCreationDate = value
        End Set
    End Property
    Private _dbModifierUserId As Integer? = Integer.MaxValue
    <DataMember()> _
    Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property
    Private _dbModifiedDate As Date? = Date.MaxValue
    <DataMember()> _
    Public Property dbModifiedDate() As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Date?)
            _dbModifiedDate = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as False, not Nothing, so a new document counts as not used for report unless the
    ''' caller sets it.
    ''' </summary>
    Private _dbUsedforReport As Boolean? = False
    <DataMember()> _
    Public Property dbUsedforReport() As Boolean?
        Get
            Return _dbUsedforReport
        End Get
        Set(ByVal value As Boolean?)
            _dbUsedforReport = value
        End Set
    End Property
    Private _dbBookmarkName As String
    <DataMember()> _
    Public Property dbBookmarkName() As String
        Get
            Return _dbBookmarkName
        End Get
        Set(ByVal value As String)
            _dbBookmarkName = value
        End Set
    End Property
    Private _dbDiversos As Boolean? = False
    <DataMember()> _
    Public Property dbDiversos() As Boolean?
        Get
            Return _dbDiversos
        End Get
        Set(ByVal value As Boolean?)
            _dbDiversos = value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing except in GetAllProjectDocuments, which fills it with the ProjectObjectId of
    ''' each link row belonging to the document.
    ''' </summary>
    Private _dblstProjectObjectIds As List(Of Integer)
    <DataMember()> _
    Public Property dblstProjectObjectIds() As List(Of Integer)
        Get
            Return _dblstProjectObjectIds
        End Get
        Set(ByVal value As List(Of Integer))
            _dblstProjectObjectIds = value
        End Set
    End Property
    Private _dbDocumentName As String
    <DataMember()> _
    Public Property dbDocumentName() As String
        Get
            Return _dbDocumentName
        End Get
        Set(ByVal value As String)
            _dbDocumentName = value
        End Set
    End Property

    Private _dbValidityDate As Date? = Nothing
    <DataMember()> _
    Public Property dbValidityDate() As Date?
        Get
            Return _dbValidityDate
        End Get
        Set(ByVal value As Date?)
            _dbValidityDate = value
        End Set
    End Property
    Private _dbAlertDate As Date? = Nothing
    <DataMember()> _
    Public Property dbAlertDate() As Date?
        Get
            Return _dbAlertDate
        End Get
        Set(ByVal value As Date?)
            _dbAlertDate = value
        End Set
    End Property
    Private _dbAlertEmailTo As String
    <DataMember()> _
    Public Property dbAlertEmailTo() As String
        Get
            Return _dbAlertEmailTo
        End Get
        Set(ByVal value As String)
            _dbAlertEmailTo = value
        End Set
    End Property
    Private _dbAlertEmailCc As String
    <DataMember()> _
    Public Property dbAlertEmailCc() As String
        Get
            Return _dbAlertEmailCc
        End Get
        Set(ByVal value As String)
            _dbAlertEmailCc = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field name differs from the property name; readers fill it from the linked
    ''' lookup value's Description.
    ''' </summary>
    Private _DocumentType As String
    <DataMember()> _
    Public Property ProjectDocumentType As String
        Get
            Return _DocumentType
        End Get
        Set(ByVal value As String)
            _DocumentType = value
        End Set
    End Property

    Private _dbID_PI_LookupValues As Long? = Nothing
    <DataMember()> _
Public Property dbID_PI_lookupvalues() As Long?
        Get
            Return _dbID_PI_LookupValues
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_LookupValues = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a display name that readers resolve per row through
    ''' BLEmployeeBasics.GetEmployeeNamebyId from CreatorUserId; it is not a stored column of the
    ''' document.
    ''' </summary>
    Private _CreatedUser As String
    <DataMember()> _
 Public Property CreatedUser() As String
        Get
            Return _CreatedUser
        End Get
        Set(ByVal value As String)
            _CreatedUser = value
        End Set
    End Property
    ''' <summary>
    ''' Readers store IsInvoiceDocument.GetValueOrDefault here, so a null column arrives as False.
    ''' </summary>
    Private _dbIsInvoiceDocument As Boolean? = False
    <DataMember()> _
    Public Property dbIsInvoiceDocument() As Boolean?
        Get
            Return _dbIsInvoiceDocument
        End Get
        Set(ByVal value As Boolean?)
            _dbIsInvoiceDocument = value
        End Set
    End Property
#End Region
#Region "Methods"
#Region "INSERT"
    ''' <summary>
    ''' Runs no duplicate check. It maps the document and keeps only the link rows whose id is
    ''' Nothing, 0 or Integer.MaxValue, that is, links not yet stored. It then hands both to the
    ''' data layer and returns that layer's Int64 result.
    ''' </summary>
    Public Shared Function InsertAllProjectDocument(ByVal entity As BLProjectDocuments, ByVal entityObjectDocuments As List(Of BLProjectObjectDocuments)) As Int64
        Dim linqEntity = New DormeVelProjectDocument()
        Dim lstEntityObjectDocuments As New List(Of DormeVelProjectObjectDocument)
        MapToLinqEntity(entity, linqEntity)
        ' Each kept link is copied field by field into a data-layer link entity. A link that
        ' already has a real id, for example 17, is left out of the insert.
        lstEntityObjectDocuments = entityObjectDocuments.Where(Function(odi) odi.dbProjectObjectDocumentId = Nothing Or odi.dbProjectObjectDocumentId = 0 Or odi.dbProjectObjectDocumentId = Integer.MaxValue).Select(Function(odj) New DormeVelProjectObjectDocument With {.ProjectObjectDocumentId = odj.dbProjectObjectDocumentId, .ProjectDocumentId = odj.dbProjectDocumentId, .ProjectObjectId = odj.dbProjectObjectId}).ToList
        Return DLprojectDocuments.InsertAllProjectDocument(linqEntity, lstEntityObjectDocuments)
    End Function
    ''' <summary>
    ''' Returns the data layer's insert result when the description check reports zero matches. On a
    ''' match it inserts nothing and returns the entity's own id, which is 2147483647 for a new
    ''' object whose id was never set.
    ''' </summary>
    Public Shared Function InsertAllProjectDocumentData(ByVal entity As BLProjectDocuments, ByVal entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As Int64
        ' A nonzero result from the description check, for the same project, object and
        ' establishment, blocks the insert. The establishment id is narrowed from Long? to
        ' Integer? here.
        If CheckDuplicationDescription(entity.dbDescription, entity.dbProjectId, entity.dbProjectObjectId, entity.dbProjectDocumentId, CType(entity.dbEstablishmentId_PI_Establishment, Integer?)) = 0 Then

            ' Callers receive the outcome through this ByRef key: "Added" or "Duplication" here,
            ' and "UPDATED" in the update path.
            messageKey = "Added"
            Return InsertAllProjectDocument(entity, entityObjectDocuments)
        Else
            messageKey = "Duplication"
            Return entity.dbProjectDocumentId
        End If
    End Function
#End Region
    ''' <summary>
    ''' Same gate as the insert path. The check also receives the document's own id, and on a match
    ''' the method writes nothing and returns that id with messageKey "Duplication".
    ''' </summary>
    Public Shared Function UpdateProjectDocumentData(ByVal entity As BLProjectDocuments, ByVal entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As Int64
#Region "Update"
        Dim linqEntity = New DormeVelProjectDocument()
        Dim lstEntityObjectDocuments As New List(Of DormeVelProjectObjectDocument)
        If CheckDuplicationDescription(entity.dbDescription, entity.dbProjectId, entity.dbProjectObjectId, entity.dbProjectDocumentId, CType(entity.dbEstablishmentId_PI_Establishment, Integer?)) = 0 Then
            messageKey = "UPDATED"

            MapToLinqEntity(entity, linqEntity)

            ' Only links that are not yet stored (id Nothing, 0 or Integer.MaxValue) are passed
            ' with the update, so existing links are not sent again.
            lstEntityObjectDocuments = entityObjectDocuments.Where(Function(odm) odm.dbProjectObjectDocumentId = Nothing Or odm.dbProjectObjectDocumentId = 0 Or odm.dbProjectObjectDocumentId = Integer.MaxValue).Select(Function(odn) New DormeVelProjectObjectDocument With {.ProjectObjectDocumentId = odn.dbProjectObjectDocumentId, .ProjectDocumentId = odn.dbProjectDocumentId, .ProjectObjectId = odn.dbProjectObjectId}).ToList
            ' The four audit fields are assigned straight from the entity after mapping, so these
            ' exact values, including any Date.MaxValue or Integer.MaxValue defaults, are what the
            ' data layer receives.
            linqEntity.CreationDate = entity.dbCreationDate
            linqEntity.CreatorUserId = entity.dbCreatorUserId
            linqEntity.ModifiedDate = entity.dbModifiedDate
            linqEntity.ModifierUserId = entity.dbModifierUserId
            Dim result = DLprojectDocuments.UpdateProjectDocument(linqEntity, lstEntityObjectDocuments)

            Return result
        Else
            messageKey = "Duplication"
            Return entity.dbProjectDocumentId
        End If
#End Region
    End Function
    ''' <summary>
    ''' Unlike UpdateProjectDocumentData, this overload runs no duplicate check, sets no message key
    ''' and does not assign the audit fields itself.
    ''' </summary>
    Public Shared Function UpdateProjectDocument(ByVal entity As BLProjectDocuments, ByVal entityObjectDocuments As List(Of BLProjectObjectDocuments)) As Int64
#Region "Update"
        Dim linqEntity = New DormeVelProjectDocument()
        Dim lstEntityObjectDocuments As New List(Of DormeVelProjectObjectDocument)
        MapToLinqEntity(entity, linqEntity)
        lstEntityObjectDocuments = entityObjectDocuments.Where(Function(odo) odo.dbProjectObjectDocumentId <> Nothing Or odo.dbProjectObjectDocumentId <> 0 Or odo.dbProjectObjectDocumentId <> Integer.MaxValue).Select(Function(odp) New DormeVelProjectObjectDocument With {.ProjectObjectDocumentId = odp.dbProjectObjectDocumentId, .ProjectDocumentId = odp.dbProjectDocumentId, .ProjectObjectId = odp.dbProjectObjectId}).ToList
        Return DLprojectDocuments.UpdateProjectDocument(linqEntity, lstEntityObjectDocuments)

#End Region
    End Function
#Region "DELETE"
    ''' <summary>
    ''' Passes the id straight to the data layer and returns its string result unchanged.
    ''' </summary>
    Public Shared Function DeleteProjectDocument(ByVal projectDocumentId As Int64) As String
        Return DLprojectDocuments.DeleteProjectDocument(projectDocumentId)
    End Function
#End Region

#Region "Get"
    ''' <summary>
    ''' Forwards to GetViewData; GetValueForLoadingTreeview builds on this list.
    ''' </summary>
    Public Shared Function GetProjectDocumentForLevel(ByVal ProjectDocumentId As Integer, ByVal Projectid As Integer) As List(Of BLProjectDocuments)
        Return GetViewData(ProjectDocumentId, Projectid)
    End Function
    ''' <summary>
    ''' Throws InvalidOperationException for any row whose ProjectObjectId is null, because
    ''' .Value is read on it.
    ''' </summary>
    Public Shared Function GetValueForLoadingTreeview(ByVal ProjectDocumentId As Integer, ByVal Projectid As Integer) As List(Of BLProjectObjectDocuments)
        ' Each document row becomes a link object holding only the document id and its object id.
        Dim lstprojectdocuments As List(Of BLProjectDocuments) = GetProjectDocumentForLevel(ProjectDocumentId, Projectid)
        Return lstprojectdocuments.Select(Function(a) New BLProjectObjectDocuments With {.dbProjectDocumentId = a.dbProjectDocumentId, .dbProjectObjectId = a.dbProjectObjectId.Value}).ToList
    End Function
    ''' <summary>
    ''' Projects each row from the data layer's tree query into this type, copying only the eight
    ''' fields shown, including LEVEL. Every other property keeps its default value.
    ''' </summary>
    Private Shared Function GetViewData(ByVal ProjectDocumentId As Integer, ByVal Projectid As Integer) As List(Of BLProjectDocuments)
        Dim val = DLprojectDocuments.GetValueForLoadingTreeview(ProjectDocumentId, Projectid)
        Dim lsttmp As New List(Of BLProjectDocuments)
        Return val.Select(Function(PROJECTDOCUMENT) New BLProjectDocuments With
       {
        .dbProjectDocumentId = PROJECTDOCUMENT.ProjectDocumentId,
        .dbProjectId = PROJECTDOCUMENT.ProjectId,
        .dbProjectObjectId = PROJECTDOCUMENT.ProjectObjectId,
        .dbLevel = PROJECTDOCUMENT.LEVEL,
         .dbDocumentPath = PROJECTDOCUMENT.DocumentPath,
        .dbDescription = PROJECTDOCUMENT.Description,
           .dbUsedforReport = PROJECTDOCUMENT.UsedforReport,
        .dbBookmarkName = PROJECTDOCUMENT.BookmarkName}).ToList
    End Function
    ''' <summary>
    ''' Returns the raw stored path with no id prefix. The type text comes from the linked lookup
    ''' value, and one employee-name lookup runs for each returned row.
    ''' </summary>
    Public Shared Function GetProjectDocument(ByVal projectDocumentid As Long) As List(Of BLProjectDocuments)
        Dim projectDocumentQuery = BralaVex.DLprojectDocuments.GetProjectDocument(projectDocumentid)
        Return projectDocumentQuery.Select(Function(a) New BLProjectDocuments With
        {
           .dbProjectDocumentId = a.ProjectDocumentId,
           .dbProjectId = a.ProjectId,
           .dbProjectObjectId = a.ProjectObjectId,
           .dbDocumentPath = a.DocumentPath,
           .dbDescription = a.Description,
           .dbUsedforReport = a.UsedforReport,
           .dbDiversos = a.Diversos,
           .dbDocumentName = a.DocumentName,
           .dbEstablishmentId_PI_Establishment = a.EstablishmentId_PI_Establishment,
           .dbValidityDate = a.ValidityDate,
           .dbAlertEmailCc = a.AlertEmailCc,
           .dbAlertEmailTo = a.AlertEmailTo,
           .dbAlertDate = a.AlertDate,
           .dbID_PI_lookupvalues = a.ID_PI_lookupvalues,
           .ProjectDocumentType = a.PI_LookupValue.Description,
            .CreatedUser = New BLEmployeeBasics().GetEmployeeNamebyId(a.CreatorUserId),
            .dbCreationDate = a.CreationDate,
            .dbCreatorUserId = a.CreatorUserId,
            .dbModifiedDate = a.ModifiedDate,
            .dbModifierUserId = a.ModifierUserId,
           .dbBookmarkName = a.BookmarkName,
            .dbIsInvoiceDocument = a.IsInvoiceDocument.GetValueOrDefault
        }).ToList
    End Function
    ''' <summary>
    ''' Only Projectid reaches the data layer; each row's path is prefixed with its id, so document
    ''' 42 with path "plan.pdf" becomes "42_plan.pdf".
    ''' </summary>
    Public Shared Function GetAllProjectDocuments(ByVal ProjectDocumentId As Integer?, ByVal Projectid As Integer) As List(Of BLProjectDocuments)
        Dim _lsturl As List(Of BLProjectDocuments)
        Dim lstvalue = DLprojectDocuments.GetAllProjectDocuments(Projectid)
        ' The inner Where on the link collection keeps links whose document id equals this row's,
        ' so the collected object ids belong to this document only.
        _lsturl = (From a In lstvalue
                    Select New BLProjectDocuments With
                              {
                                  .dbProjectDocumentId = a.ProjectDocumentId,
                                  .dbProjectId = a.ProjectId,
                                  .dbProjectObjectId = a.ProjectObjectId,
                                  .dbDocumentPath = String.Concat(a.ProjectDocumentId.ToString, "_", a.DocumentPath),
                                  .dbDocumentName = a.DocumentName,
                                  .dbDescription = a.Description,
                                  .dbUsedforReport = a.UsedforReport,
                                  .dbBookmarkName = a.BookmarkName,
                                  .dbDiversos = a.Diversos,
                                  .dbValidityDate = a.ValidityDate,
                                  .dbAlertEmailCc = a.AlertEmailCc,
                                  .dbAlertEmailTo = a.AlertEmailTo,
                                  .dbAlertDate = a.AlertDate,
                                  .dbID_PI_lookupvalues = a.ID_PI_lookupvalues,
                               .ProjectDocumentType = a.PI_LookupValue.Description,
                               .CreatedUser = New BLEmployeeBasics().GetEmployeeNamebyId(a.CreatorUserId),
                               .dbCreationDate = a.CreationDate,
                               .dbCreatorUserId = a.CreatorUserId,
                               .dbModifiedDate = a.ModifiedDate,
                               .dbModifierUserId = a.ModifierUserId,
                               .dbIsInvoiceDocument = a.IsInvoiceDocument.GetValueOrDefault,
                               .dblstProjectObjectIds = a.DormeVelProjectObjectDocuments.Where(Function(b) b.ProjectDocumentId = a.ProjectDocumentId).Select(Function(c) c.ProjectObjectId).ToList
                             }).ToList
        Return _lsturl
    End Function
    ''' <summary>
    ''' Invoice documents keep their stored path as it is, while all others get the "id_" prefix.
    ''' Level text comes from GetLevelDescription, computed separately for each row.
    ''' </summary>
    Public Shared Function GetAllProjectDocumentsByProjectObjectId(ByVal ProjectObjectId As Integer?, ByVal Projectid As Integer, EstablishmentId As Long) As List(Of BLProjectDocuments)
        Dim lstvalue = DLprojectDocuments.GetAllProjectDocumentsByProjectObjectId(ProjectObjectId, Projectid, EstablishmentId)
        ' IIf evaluates both branches and reads a null IsInvoiceDocument as False, so such a
        ' document gets the prefixed path.
        Return lstvalue.Select(Function(a) New BLProjectDocuments With {.dbProjectDocumentId = a.ProjectDocumentId, .dbProjectId = a.ProjectId, .dbEstablishmentId_PI_Establishment = a.EstablishmentId_PI_Establishment, .dbProjectObjectId = a.ProjectObjectId, .dbDocumentPath = IIf(a.IsInvoiceDocument = True, a.DocumentPath, String.Concat(a.ProjectDocumentId.ToString, "_", a.DocumentPath)), .dbDocumentName = a.DocumentName, .dbDescription = a.Description, .dbUsedforReport = a.UsedforReport, .dbBookmarkName = a.BookmarkName, .dbDiversos = a.Diversos, .dbValidityDate = a.ValidityDate, .dbAlertEmailCc = a.AlertEmailCc, .dbAlertEmailTo = a.AlertEmailTo, .dbAlertDate = a.AlertDate, .dbID_PI_lookupvalues = a.ID_PI_lookupvalues, .ProjectDocumentType = a.PI_LookupValue.Description, .CreatedUser = New BLEmployeeBasics().GetEmployeeNamebyId(a.CreatorUserId), .dbCreationDate = a.CreationDate, .dbCreatorUserId = a.CreatorUserId, .dbModifiedDate = a.ModifiedDate, .dbModifierUserId = a.ModifierUserId, .dbIsInvoiceDocument = a.IsInvoiceDocument.GetValueOrDefault, .dbLevel = GetLevelDescription(a.ProjectId, a.ProjectObjectId, a.EstablishmentId_PI_Establishment)}).ToList
    End Function
    ''' <summary>
    ''' Checks run in a fixed order and the first match wins: any positive establishment id gives
    ''' the object label, then a positive project object id gives the process label, and anything
    ''' else gives the project label. For example, establishment 5 with object 12 yields the
    ''' lbl_Object text.
    ''' </summary>
    Public Shared Function GetLevelDescription(projectId As Long?, ProjectObjectId As Long?, establishmentID As Long?) As String
        Dim _dbLevel As String
        ' A null establishment id makes this comparison Nothing, which If treats as False, so
        ' control moves on to the project object test.
        If establishmentID > 0 Then
            _dbLevel = GetDBString("lbl_Object", "Object")
        ElseIf ProjectObjectId.HasValue AndAlso ProjectObjectId > 0 Then
            _dbLevel = GetDBString("lbl_ProjectObjectLevel", "Processo")
        Else
            _dbLevel = GetDBString("lbl_ProjectLevel", "Pedido")
        End If

        Return _dbLevel
    End Function
#End Region

    ''' <summary>
    ''' Inner-joins documents with their link rows, so each document appears once per linked object
    ''' and documents with no links are not returned. Rows whose hierarchy text is null or empty are
    ''' dropped after the list has been loaded.
    ''' </summary>
    Public Shared Function CHL_GetDocumentData(ByVal Projectid As Integer) As List(Of BLProjectDocuments)
        Dim _dc As New BrareVio
        Dim query = From a In _dc.DormeVelProjectDocuments
                                 Join b In _dc.DormeVelProjectObjectDocuments On a.ProjectDocumentId Equals b.ProjectDocumentId
                                Where a.ProjectId = Projectid
                            Select New BLProjectDocuments With {.dbLevel = BLGetAgendamentor.GetHierarcy(b.ProjectObjectId), .dbDocumentPath = a.DocumentPath, .dbDescription = a.Description, .dbProjectId = a.ProjectId, .dbProjectDocumentId = b.ProjectDocumentId, .dbProjectObjectId = b.ProjectObjectId}
        ' ToList runs the query first, so the empty-level filter is applied in memory to the
        ' already projected rows.
        Return query.ToList.Where(Function(a) Not String.IsNullOrEmpty(a.dbLevel)).ToList
    End Function

    ''' <summary>
    ''' Filters on the document's own ProjectObjectId but still inner-joins the link table. As a
    ''' result, a document appears once per link row, and a document with no links is omitted.
    ''' </summary>
    Public Shared Function CHL_GetDocumentDatafortext(ByVal Projectobjectid As Integer) As List(Of BLProjectDocuments)
        Dim _dc As New BrareVio
        Dim query = From a In _dc.DormeVelProjectDocuments
                                 Join b In _dc.DormeVelProjectObjectDocuments On a.ProjectDocumentId Equals b.ProjectDocumentId
                                Where a.ProjectObjectId = Projectobjectid
                            Select New BLProjectDocuments With {.dbProjectDocumentId = a.ProjectDocumentId, .dbDocumentPath = a.DocumentPath, .dbDescription = a.Description}
        Return query.ToList
    End Function
    ''' <summary>
    ''' Keeps the link rows whose document has UsedforReport or Diversos set to True, and drops
    ''' those with neither flag set. The data-layer result must be an IQueryable of link entities
    ''' for the CType to succeed.
    ''' </summary>
    Public Shared Function GetProjectObjectDocumentsForReport(ByVal pProjectObjectId As Integer) As List(Of BLProjectDocuments)
        Dim Query = From a In CType(DLprojectDocuments.GetProjectObjectDocumentsForReport(pProjectObjectId), IQueryable(Of DormeVelProjectObjectDocument))
                    Where a.DormeVelProjectDocument.UsedforReport = True _
                    Or a.DormeVelProjectDocument.Diversos = True
        ' The id prefix comes from the link row's ProjectDocumentId and the path from its parent
        ' document, giving the same "id_path" form as the other readers.
        Return Query.Select(Function(a) New BLProjectDocuments With {.dbDocumentPath = String.Concat(a.ProjectDocumentId.ToString, "_", a.DormeVelProjectDocument.DocumentPath), .dbProjectObjectId = a.ProjectObjectId, .dbBookmarkName = a.DormeVelProjectDocument.BookmarkName, .dbUsedforReport = a.DormeVelProjectDocument.UsedforReport, .dbDiversos = a.DormeVelProjectDocument.Diversos}).ToList()
    End Function
    Public Shared Function GetProjectWiseDocuments() As List(Of BLProjectDocuments)
        Dim Query = BralaVex.DLprojectDocuments.GetProjectWiseDocuments()
        ' Only the id and the id-prefixed path are filled; every other property keeps its default
        ' value.
        Return Query.Select(Function(a) New BLProjectDocuments With {.dbProjectDocumentId = a.ProjectDocumentId, .dbDocumentPath = String.Concat(a.ProjectDocumentId.ToString, "_", a.DocumentPath)}).ToList()
    End Function

    ''' <summary>
    ''' Returns the data layer's match count; the insert and update paths treat 0 as "no duplicate".
    ''' </summary>
    Private Shared Function CheckDuplicationDescription(ByVal value As String, ByVal intProjectID As Integer?, ByVal intProjectObjectID As Integer?, ByVal intProjectDocumentId As Integer, ByVal establishmentId As Integer?) As Integer
        Return BralaVex.DLprojectDocuments.CheckDuplicationDescription(value, intProjectID, intProjectObjectID, intProjectDocumentId, establishmentId)
    End Function
    Private Shared Function CheckDuplicationDescriptionForProject(ByVal value As String, ByVal intProjectID As Integer, ByVal intProjectObjectDocumentId As Integer) As Integer
        Return BralaVex.DLprojectDocuments.CheckDuplicationDescriptionForProject(value, intProjectID, intProjectObjectDocumentId)
    End Function


    ''' <summary>
    ''' An instance method because it calls GetFileURL. It resolves the schedule to its project
    ''' object and project, then returns that object's documents with each path turned into a site
    ''' URL.
    ''' </summary>
    Public Function GetAllProjectDocumentsByScheduleID(ByVal ScheduleID As Integer) As List(Of BLProjectDocuments)
        Dim _lsturl As List(Of BLProjectDocuments)
        Dim _dc As New BralaVex.BrareVio
        ' The base folder is the configured document location, lowercased, plus
        ' "ProjectDocuments\"; GetFileURL strips the configured location off again.
        Dim FolderPath As String = String.Concat(CONFIG_DOCUMENT_FILE_LOCATION.ToString.ToLower, "ProjectDocuments\")
        ' FirstOrDefault yields Nothing when no schedule has this id, and the next line reads its
        ' members.
        Dim lstAgendamentor = (From a In _dc.DormeVelAgendamentors Where a.AgendamentorId = ScheduleID Select a).FirstOrDefault

        Dim lstvalue = BralaVex.DLprojectDocuments.GetAllProjectDocumentsByProjectObjectIdNew(lstAgendamentor.ProjectObjectId, lstAgendamentor.ProjectId)
        _lsturl = (From a In lstvalue
                    Select New BLProjectDocuments With {.dbProjectDocumentId = a.ProjectDocumentId,
                                                        .dbProjectId = a.ProjectId,
                                                        .dbProjectObjectId = a.ProjectObjectId,
                                                        .dbDocumentName = a.DocumentName,
                                                        .dbDocumentPath = GetFileURL(String.Concat(FolderPath, a.ProjectDocumentId.ToString, "_", a.DocumentPath)),
                                                        .dbDescription = a.Description,
                                                        .dbUsedforReport = a.UsedforReport,
                                                        .dbBookmarkName = a.BookmarkName,
                                                       .dbIsInvoiceDocument = a.IsInvoiceDocument.GetValueOrDefault,
                                                        .dbDiversos = a.Diversos
                                                        }).ToList
        Return _lsturl
    End Function

    ''' <summary>
    ''' Reads the document location from AppSettings rather than the shared config value, so the
    ''' "DocumentFileLocation" key must exist or the ToString call fails on Nothing. The resulting
    ''' path is then converted to a URL the same way as in GetAllProjectDocumentsByScheduleID.
    ''' </summary>
    Public Function GetProjectDocumentbyId(ByVal projectDocumentid As Int64) As List(Of BLProjectDocuments)
        Dim FolderPath As String = String.Concat(System.Configuration.ConfigurationManager.AppSettings("DocumentFileLocation").ToString.ToLower, "ProjectDocuments\")
        Dim projectDocumentQuery = DLprojectDocuments.GetProjectDocument(projectDocumentid)
        Return projectDocumentQuery.Select(Function(a) New BLProjectDocuments With
        {
           .dbProjectDocumentId = a.ProjectDocumentId,
           .dbProjectId = a.ProjectId,
           .dbProjectObjectId = a.ProjectObjectId,
           .dbDocumentPath = GetFileURL(String.Concat(FolderPath, a.ProjectDocumentId.ToString, "_", a.DocumentPath)),
           .dbDescription = a.Description,
           .dbUsedforReport = a.UsedforReport,
           .dbDiversos = a.Diversos,
           .dbDocumentName = a.DocumentName,
            .dbIsInvoiceDocument = a.IsInvoiceDocument.GetValueOrDefault,
           .dbBookmarkName = a.BookmarkName
        }).ToList
    End Function
    ''' <summary>
    ''' Lowercases the path and removes every occurrence of the configured document location, then
    ''' switches backslashes to slashes, prepends the site path and uppercases the result, which is
    ''' also written to the trace log. With location "d:\store\" and site "/site/",
    ''' "D:\Store\ProjectDocuments\42_Plan.pdf" becomes "/SITE/PROJECTDOCUMENTS/42_PLAN.PDF".
    ''' </summary>
    Friend Function GetFileURL(ByVal filePath As String) As String
        Dim Str As String = String.Empty
        Dim FileName As String = String.Empty
        Dim FileLocation As String = CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim SiteURL As String = CONFIG_SITE_PATH.ToString.ToLower
        ' Lowercasing both sides makes the removal case-insensitive; a path that does not contain
        ' the location passes through unchanged apart from case and slashes.
        FileLocation = filePath.ToLower.Replace(FileLocation.ToLower, "")
        Str = FileLocation.Replace("\", "/")
        Dim finalPath = (SiteURL + Str).ToUpper()
        Logger.TraceLog(finalPath, String.Empty)
        Return finalPath
    End Function

#End Region

End Class
