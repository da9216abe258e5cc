Imports BralaVex
Imports SHLOK.Utilities
Imports PI.Utilities
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Data.Linq
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization

''' <summary>
''' Data-contract business object for one project row plus looked-up names for the client,
''' technician, entity, creator and synchronization status. Every property is a DataMember, so each
''' one is serialized even when a given query leaves it at its field default. Its shared methods map
''' between this type and DormeVelProjectBasic through DLProjects and the BrareVio context, and keep
''' BLStatusHistory in step on cancel, reopen and delete.
''' </summary>
<DataContract()> Public Class BLProjects
    Inherits BaseBusiness

#Region "Fields"
    ''' <summary>
    ''' Non-nullable backing field for the nullable dbProjectId property. It holds Integer.MaxValue
    ''' until an id is assigned, so that is what the duplicate check and the duplicate return path
    ''' in InsertProjectsData see for a project without an id.
    ''' </summary>
    Private _dbProjectId As Integer = Integer.MaxValue
    ''' <summary>
    ''' These ids and the dates below start at Integer.MaxValue, Long.MaxValue or Date.MaxValue
    ''' rather than Nothing. An object that is built but not filled therefore carries those values
    ''' to callers and to the serializer.
    ''' </summary>
    Private _dbClientId As Integer? = Integer.MaxValue
    Private _dbGestorCommercialId As Integer? = Integer.MaxValue
    Private _dbGestorCommercialId2 As Integer? = Integer.MaxValue
    ''' <summary>
    ''' Unlike the ids above, these start as Nothing.
    ''' </summary>
    Private _dbRelatorioTypeId As Integer? = Nothing
    Private _dbProjectSynchronousStatusId As Integer? = Nothing
    Private _dbRelatorioDescription As String
    Private _dbSynchronizationStatusDescription As String
    Private _dbGestorName As String
    Private _dbGestorName2 As String
    Private _dbProjectName As String
    Private _dbProjectShortName As String
    Private _dbClientName As String
    Private _dbClientInformation As String
    Private _dbStartDate As Date? = Date.MaxValue
    Private _dbEndDate As Date? = Date.MaxValue
    Private _dbIsTaxadeUrgencia As Boolean
    ''' <summary>
    ''' _dbCancelled and _dbIsCoordinate start as False, whereas _ProjectCancelled further down
    ''' starts as Nothing.
    ''' </summary>
    Private _dbCancelled As Boolean? = False
    Private _dbIsTraducao As Boolean
    Private _dbTecnicoInformation As String
    Private _dbAddress As String
    Private _dbLocalidade As String
    Private _dbLattitude As String
    Private _dbConselho As String
    Private _dbDistrito As String
    Private _dbCodigoPostal As String
    Private _dbIsRelatorioProjectLevel As Boolean
    Private _dbProjectObservations As String
    Private _dbMobile As String
    Private _dbLongitude As String
    Private _dbTechnico As String
    Private _dbCreatorUserId As Integer? = Integer.MaxValue
    Private _dbCreationDate As Date? = Date.MaxValue
    Private _dbModifierUserId As Integer? = Integer.MaxValue
    Private _dbModifiedDate As Date? = Date.MaxValue
    Private _dbClosedDate As Date? = Nothing
    Private _dbEmailId As String
    Private _dbPhone As String
    Private _dbEntityId_PI_Entity As Long? = Long.MaxValue
    Private _dbRequestDate As Date? = Date.MaxValue
    Private _dbProductCode As String
    Private _dbCreatorName As String
    Private _dbPIServiceTypeID As Integer? = Nothing
    Private _dbServiceTypeDescription As String
    Private _dbNameofEstablishment As String
    Private _dbEstablishmentID As Integer? = Nothing
    Private _dbFeatures As String
    Private _dbEntityName As String
    Private _dbEntityNIF As String
    ''' <summary>
    ''' InsertProjects always overwrites this with ProjectCreated before mapping, so a value set by
    ''' the caller does not reach a new project.
    ''' </summary>
    Private _dbStatusID_PI_StatusInformation As Integer? = Integer.MaxValue
    Private _dbIsCoordinate As Boolean? = False
    Private _dbInspectorId As Integer?
    Private _dbInspectionType As String = Nothing
    Private _dbInspectionTypeID As Integer?
    Private _dbInstallationType As String = Nothing
    Private _dbScheduleStartTime As Date? = Nothing
    Private _ProjectCancelled As Boolean?
    Private _dbProjectCode As String
    Private _dbID_PI_GasType As Long? = Long.MaxValue
    ''' <summary>
    ''' A plain Long, so it defaults to 0 instead of a MaxValue marker.
    ''' </summary>
    Private _dbProductId As Long
    Private _dbScheduleDate As Date?
    Private _dbClientAddressId_DormeVelClientAddress As Integer? = Nothing
#End Region

#Region "Constructor/Dispose"
    Public Sub New()

    End Sub

#End Region

#Region "Properties"
    <DataMember()> _
    Public Property dbScheduleDate() As Date?
        Get
            Return _dbScheduleDate
        End Get
        Set(ByVal value As Date?)
            _dbScheduleDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInspectorId() As Integer?
        Get
            Return _dbInspectorId
        End Get
        Set(ByVal value As Integer?)
            _dbInspectorId = value
        End Set
    End Property

    <DataMember()> _
    Public Property ProjectCancelled() As Boolean?
        Get
            Return _ProjectCancelled
        End Get
        Set(ByVal value As Boolean?)
            _ProjectCancelled = value
        End Set
    End Property

    ''' <summary>
    ''' The getter widens the Integer field, so it never returns Nothing. The setter reads
    ''' value.Value, so assigning Nothing throws InvalidOperationException; every initializer that
    ''' sets dbProjectId must supply a real id.
    ''' </summary>
    <DataMember()> _
    Public Property dbProjectId() As Integer?
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectId = value.Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbGestorCommercialId() As Integer?
        Get
            Return _dbGestorCommercialId
        End Get
        Set(ByVal value As Integer?)
            _dbGestorCommercialId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbGestorCommercialId2() As Integer?
        Get
            Return _dbGestorCommercialId2
        End Get
        Set(ByVal value As Integer?)
            _dbGestorCommercialId2 = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStatusID_PI_StatusInformation() As Integer?
        Get
            Return _dbStatusID_PI_StatusInformation
        End Get
        Set(ByVal value As Integer?)
            _dbStatusID_PI_StatusInformation = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as dbGastorName but stored in _dbGestorName. GetGastor and GetGastorForPI fill it
    ''' with the employee name.
    ''' </summary>
    <DataMember()> _
    Public Property dbGastorName() As String
        Get
            Return _dbGestorName
        End Get
        Set(ByVal value As String)
            _dbGestorName = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as dbGastorName2 but stored in _dbGestorName2. GetGastor and GetGastorForPI set it
    ''' to the same name as dbGastorName.
    ''' </summary>
    <DataMember()> _
    Public Property dbGastorName2() As String
        Get
            Return _dbGestorName2
        End Get
        Set(ByVal value As String)
            _dbGestorName2 = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbClientId() As Integer?
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Integer?)
            _dbClientId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbClientInformation() As String
        Get
            Return _dbClientInformation
        End Get
        Set(ByVal value As String)
            _dbClientInformation = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing. No query in this class fills it, so it stays Nothing unless a caller sets
    ''' it.
    ''' </summary>
    <DataMember()> _
    Public Property dbRelatorioTypeId() As Integer?
        Get
            Return _dbRelatorioTypeId
        End Get
        Set(ByVal value As Integer?)
            _dbRelatorioTypeId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRelatorioDescription() As String
        Get
            Return _dbRelatorioDescription
        End Get
        Set(ByVal value As String)
            _dbRelatorioDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectSynchronousStatusId() As Integer?
        Get
            Return _dbProjectSynchronousStatusId
        End Get
        Set(ByVal value As Integer?)
            _dbProjectSynchronousStatusId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbSynchronizationStatusDescription() As String
        Get
            Return _dbSynchronizationStatusDescription
        End Get
        Set(ByVal value As String)
            _dbSynchronizationStatusDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectShortName() As String
        Get
            Return _dbProjectShortName
        End Get
        Set(ByVal value As String)
            _dbProjectShortName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStartDate() As Date?
        Get
            Return _dbStartDate
        End Get
        Set(ByVal value As Date?)
            _dbStartDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleStartTime() As Date?
        Get
            Return _dbScheduleStartTime
        End Get
        Set(ByVal value As Date?)
            _dbScheduleStartTime = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEndDate() As Date?
        Get
            Return _dbEndDate
        End Get
        Set(ByVal value As Date?)
            _dbEndDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsTaxadeUrgencia() As Boolean
        Get
            Return _dbIsTaxadeUrgencia
        End Get
        Set(ByVal value As Boolean)
            _dbIsTaxadeUrgencia = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCancelled() As Boolean?
        Get
            Return _dbCancelled
        End Get
        Set(ByVal value As Boolean?)
            _dbCancelled = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsCoordinate() As Boolean?
        Get
            Return _dbIsCoordinate
        End Get
        Set(ByVal value As Boolean?)
            _dbIsCoordinate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsTraducao() As Boolean
        Get
            Return _dbIsTraducao
        End Get
        Set(ByVal value As Boolean)
            _dbIsTraducao = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTecnicoInformation() As String
        Get
            Return _dbTecnicoInformation
        End Get
        Set(ByVal value As String)
            _dbTecnicoInformation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(ByVal value As String)
            _dbAddress = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLocalidade() As String
        Get
            Return _dbLocalidade
        End Get
        Set(ByVal value As String)
            _dbLocalidade = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLattitude() As String
        Get
            Return _dbLattitude
        End Get
        Set(ByVal value As String)
            _dbLattitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbConselho() As String
        Get
            Return _dbConselho
        End Get
        Set(ByVal value As String)
            _dbConselho = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDistrito() As String
        Get
            Return _dbDistrito
        End Get
        Set(ByVal value As String)
            _dbDistrito = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCodigoPostal() As String
        Get
            Return _dbCodigoPostal
        End Get
        Set(ByVal value As String)
            _dbCodigoPostal = value
        End Set
    End Property

    ''' <summary>
    ''' A plain Boolean. GetProjects does not fill it, so objects built there, and the copies made
    ''' from them, carry False.
    ''' </summary>
    <DataMember()> _
    Public Property dbIsRelatorioProjectLevel() As Boolean
        Get
            Return _dbIsRelatorioProjectLevel
        End Get
        Set(ByVal value As Boolean)
            _dbIsRelatorioProjectLevel = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObservations() As String
        Get
            Return _dbProjectObservations
        End Get
        Set(ByVal value As String)
            _dbProjectObservations = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbMobile() As String
        Get
            Return _dbMobile
        End Get
        Set(ByVal value As String)
            _dbMobile = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreationDate() As Date?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date?)
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Date?)
            _dbModifiedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbClosedDate() As Date?
        Get
            Return _dbClosedDate
        End Get
        Set(ByVal value As Date?)
            _dbClosedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLongitude() As String
        Get
            Return _dbLongitude
        End Get
        Set(ByVal value As String)
            _dbLongitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTechnico() As String
        Get
            Return _dbTechnico
        End Get
        Set(ByVal value As String)
            _dbTechnico = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEmailId() As String
        Get
            Return _dbEmailId
        End Get
        Set(ByVal value As String)
            _dbEmailId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPhone() As String
        Get
            Return _dbPhone
        End Get
        Set(ByVal value As String)
            _dbPhone = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetProjects and GetData; the entity's Name and NIF arrive in dbEntityName and
    ''' dbEntityNIF through the PI_Entity association.
    ''' </summary>
    <DataMember()> _
    Public Property dbEntityId_PI_Entity() As Long?
        Get
            Return _dbEntityId_PI_Entity
        End Get
        Set(ByVal value As Long?)
            _dbEntityId_PI_Entity = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRequestDate() As Date?
        Get
            Return _dbRequestDate
        End Get
        Set(ByVal value As Date?)
            _dbRequestDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProductCode() As String
        Get
            Return _dbProductCode
        End Get
        Set(ByVal value As String)
            _dbProductCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorName() As String
        Get
            Return _dbCreatorName
        End Get
        Set(ByVal value As String)
            _dbCreatorName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbPIServiceTypeID() As Integer?
        Get
            Return _dbPIServiceTypeID
        End Get
        Set(ByVal value As Integer?)
            _dbPIServiceTypeID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceTypeDescription() As String
        Get
            Return _dbServiceTypeDescription
        End Get
        Set(ByVal value As String)
            _dbServiceTypeDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEstablishmentID() As Integer?
        Get
            Return _dbEstablishmentID
        End Get
        Set(ByVal value As Integer?)
            _dbEstablishmentID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbNameofEstablishment() As String
        Get
            Return _dbNameofEstablishment
        End Get
        Set(ByVal value As String)
            _dbNameofEstablishment = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityName() As String
        Get
            Return _dbEntityName
        End Get
        Set(ByVal value As String)
            _dbEntityName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityNIF() As String
        Get
            Return _dbEntityNIF
        End Get
        Set(ByVal value As String)
            _dbEntityNIF = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbFeatures() As String
        Get
            Return _dbFeatures
        End Get
        Set(ByVal value As String)
            _dbFeatures = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInspectionType() As String
        Get
            Return _dbInspectionType
        End Get
        Set(ByVal value As String)
            _dbInspectionType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInspectionTypeID() As Integer?
        Get
            Return _dbInspectionTypeID
        End Get
        Set(ByVal value As Integer?)
            _dbInspectionTypeID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInstallationType() As String
        Get
            Return _dbInstallationType
        End Get
        Set(ByVal value As String)
            _dbInstallationType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectCode() As String
        Get
            Return _dbProjectCode
        End Get
        Set(ByVal value As String)
            _dbProjectCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_GasType() As Long?
        Get
            Return _dbID_PI_GasType
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_GasType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProductId() As Long
        Get
            Return _dbProductId
        End Get
        Set(ByVal value As Long)
            _dbProductId = value
        End Set
    End Property

    ''' <summary>
    ''' Mapped by GetProjects and GetData from ClientAddressId_DormeVelClientAddress.
    ''' </summary>
    <DataMember()> _
    Public Property dbClientAddressId_DormeVelClientAddress() As Integer?
        Get
            Return _dbClientAddressId_DormeVelClientAddress
        End Get
        Set(ByVal value As Integer?)
            _dbClientAddressId_DormeVelClientAddress = value
        End Set
    End Property
#End Region

#Region "Methods will be refered for Webcall"

#Region "Methods for Customer"

    ''' <summary>
    '''   This method will give you all Projects from Projects table.
    ''' </summary>
    ''' <returns> This returns object or list of type BusinessLayer.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAllProjects(Optional ByVal p_booCancelled As Boolean = Nothing) As List(Of BLProjects)
        ' When omitted, p_booCancelled is False. Rows pass through GetData, so they come back
        ' mapped and ordered by creation date, newest first.
        Dim list As List(Of BLProjects) = GetData(DLProjects.GetAllProjects(p_booCancelled)).ToList()
        Return list
    End Function
    ''' <summary>
    ''' Returns one page and sets recordCount to the number of rows before paging. pageIndex is
    ''' zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21 to 30.
    ''' </summary>
    Public Shared Function GetProjectsPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLProjects)
        ' VB string equality treats Nothing as equal to String.Empty, so a Nothing filter also
        ' takes this branch.
        If filterContition = String.Empty Then
            recordCount = DLProjects.GetAllProjects().Count()
            ' Skip and Take run on the data-layer query before GetData, so the page is chosen in
            ' the order DLProjects returns. Only that page is then sorted newest first.
            Return GetData(DLProjects.GetAllProjects().Skip(pageIndex * pageSize).Take(pageSize)).ToList()
        Else
            ' filterContition is a System.Linq.Dynamic.Core expression over BLProjects property
            ' names, for example dbClientId == 5. It applies after GetData's mapping and ordering.
            ' The count and the page each build and run the query separately.
            recordCount = GetData(DLProjects.GetAllProjects()).Where(filterContition).Count()
            Return GetData(DLProjects.GetAllProjects()).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
    End Function
    ''' <summary>
    ''' Creates a project and its report-type links, and returns the id DLProjects.InsertProjects
    ''' returns. Mapping into the entity happens after the status is forced to ProjectCreated.
    ''' </summary>
    Public Shared Function InsertProjects(ByVal entity As BLProjects, ByVal lstRelatorioType As List(Of BLProjectRelatarioType)) As Long
        Dim listofRelatorioType As List(Of DormeVelProjectRelatarioType)
        Try
            Dim objTblProjects As New DormeVelProjectBasic()
            entity.dbStatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ProjectCreated 'By default New is Added for NEW Project
            MapToLinqEntity(entity, objTblProjects)
            ' Each link is copied as given, including its ProjectId. A Nothing lstRelatorioType
            ' makes Select throw ArgumentNullException, which reaches the general handler below
            ' and is rethrown.
            listofRelatorioType = lstRelatorioType.Select(Function(a) New DormeVelProjectRelatarioType With {.ProjectId = a.dbProjectId, .RelatorioTypeId = a.dbRelatorioTypeId, .ProjectRelatarioTypeId = a.dbProjectRelatarioTypeId}).ToList()
            Return DLProjects.InsertProjects(objTblProjects, listofRelatorioType)
        Catch objSoap As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw objSoap
        Catch ex As Exception
            ' Two known message keys raised below are turned into PIException faults whose text
            ' comes from GetDBString, given the key and an English message. Any other exception is
            ' rethrown as is.
            If ex.Message = "msg_ClientDetailsEmpty" Then
                Throw ExceptionContainer.PIException(GetDBString("msg_ClientDetailsEmpty", "Company information is empty."), "InsertProjects")
            ElseIf ex.Message = "msg_ClientAddressEmpty" Then
                Throw ExceptionContainer.PIException(GetDBString("msg_ClientAddressEmpty", "Company main address is empty."), "InsertProjects")
            Else
                Throw ex
            End If
        End Try
    End Function
    ''' <summary>
    ''' Creates a project from a form object in a fixed order: default the schedule date, generate a
    ''' code if missing, force the name to equal the code, reject a duplicate name, then insert and
    ''' update the stored code. On a duplicate, messageKey becomes "Duplication" and the object's
    ''' own dbProjectId is returned. On success, messageKey is not touched and the new id is
    ''' returned.
    ''' </summary>
    Public Shared Function InsertProjectsData(ByVal projectObject As BLProjects, ByRef messageKey As String) As Long
        Try
            Dim lstProjectRelatorioType As List(Of BLProjectRelatarioType) = New List(Of BLProjectRelatarioType)()
            Dim docManagerMaster As New DocNoManagerMaster()


            Dim dataContext As New BrareVio()
            ' The schedule date must be set before the code is generated, because
            ' GetDocumentNumberBasedonYear takes it as one of its inputs.
            If projectObject.dbScheduleDate Is Nothing Then
                projectObject.dbScheduleDate = GetCurrentDateTime()
            End If
            If (String.IsNullOrEmpty(projectObject.dbProjectCode)) Then
                ' A code supplied by the caller is kept. Only a Nothing or empty code is
                ' generated, from the PROJECT document type plus creator, creation date, schedule
                ' date, service type and client.
                projectObject.dbProjectCode = docManagerMaster.GetDocumentNumberBasedonYear(Business.BaseBusiness.DocumentType.PROJECT.ToString, projectObject.dbCreatorUserId, projectObject.dbCreationDate, projectObject.dbScheduleDate, projectObject.dbPIServiceTypeID, projectObject.dbClientId)
            End If
            ' The name always mirrors the code, so the duplicate check below compares the code,
            ' and any name typed by the caller is discarded.
            projectObject.dbProjectName = projectObject.dbProjectCode

            'check for duplication
            If (CheckDuplicationForProjects(projectObject.dbProjectName, projectObject.dbProjectId) > 0) Then
                messageKey = "Duplication"
                ' For a new object, dbProjectId still holds Integer.MaxValue unless the caller set
                ' it, so that value is what a duplicate returns.
                Return projectObject.dbProjectId
            Else
                'insert record
                Dim projectId As Integer = InsertProjects(projectObject, lstProjectRelatorioType)
                ' Runs only after the insert has produced an id. The report-type list handed to
                ' InsertProjects is always empty on this path, so no links are created here.
                DLProjects.UpdateProjectCode(projectId)
                Return projectId
            End If

        Catch objSoap As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw objSoap
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Updates the project row and its report-type links in one DLProjects call. MapToLinqEntity
    ''' runs first, but a Nothing lstRelatorioType still throws ArgumentNullException from Select
    ''' before anything is sent.
    ''' </summary>
    Public Shared Function UpdateProjects(ByVal entity As BLProjects, ByVal lstRelatorioType As List(Of BLProjectRelatarioType)) As Long
        Dim objTblProjects As New DormeVelProjectBasic()
        MapToLinqEntity(entity, objTblProjects)

        Dim listofRelatorioType As List(Of DormeVelProjectRelatarioType)
        listofRelatorioType = lstRelatorioType.Select(Function(a) New DormeVelProjectRelatarioType With {.ProjectId = a.dbProjectId, .RelatorioTypeId = a.dbRelatorioTypeId, .ProjectRelatarioTypeId = a.dbProjectRelatarioTypeId}).ToList()

        Return DLProjects.UpdateProjects(objTblProjects, listofRelatorioType)
    End Function
    ''' <summary>
    ''' Checks the project's current name and id for a duplicate first. On a duplicate, messageKey
    ''' becomes "Duplication" and the id is returned with no write; otherwise the project is updated
    ''' with an empty report-type list.
    ''' </summary>
    Public Shared Function UpdateProjectData(ByVal projectObject As BLProjects, ByRef messageKey As String) As Long
        If CheckDuplicationForProjects(projectObject.dbProjectName, projectObject.dbProjectId) > 0 Then
            messageKey = "Duplication"
            Return projectObject.dbProjectId
        Else
            Dim lstProjectRelatorioType As List(Of BLProjectRelatarioType) = New List(Of BLProjectRelatarioType)()
            ' Assigning to the function name sets VB's implicit return value.
            UpdateProjectData = UpdateProjects(projectObject, lstProjectRelatorioType)
        End If

    End Function
    ''' <summary>
    ''' Maps every row for the id and reads names through the entity's associations for entity,
    ''' client, technician, synchronization status and service type. GetCreatorName runs once per
    ''' row with its own employee lookup. dbIsRelatorioProjectLevel, dbClosedDate and
    ''' dbTecnicoInformation are not filled, so they keep their field defaults.
    ''' </summary>
    Public Shared Function GetProjects(ByVal ProjectId As Long) As List(Of BLProjects)

        Return (DLProjects.GetProjects(ProjectId) _
                     .Select(Function(a) New BLProjects With { _
                            .dbProjectId = a.ProjectId, _
                            .dbProjectName = a.ProjectName,
                            .dbProjectShortName = a.ProjectShortName,
                            .dbIsTaxadeUrgencia = a.IsTaxadeUrgencia,
                            .dbIsTraducao = a.IsTraducao,
                             .dbClientId = a.ClientId,
                             .dbAddress = a.Address,
                            .dbLocalidade = a.Localidade,
                            .dbLattitude = a.Lattitude,
                            .dbLongitude = a.Longitude,
                            .dbCodigoPostal = a.CodigoPostal,
                            .dbDistrito = a.Distrito,
                            .dbConselho = a.Conselho,
                            .dbGestorCommercialId = a.GestorCommercialId,
                            .dbGestorCommercialId2 = a.GestorCommercialId2,
                            .dbClientInformation = a.ClientInformation,
                            .dbMobile = a.Mobile,
                            .dbProjectObservations = a.ProjectObservations,
                            .dbStartDate = a.StartDate,
                            .dbEndDate = a.EndDate,
                            .dbCreatorUserId = a.CreatorUserId,
                            .dbCreationDate = a.CreationDate,
                            .dbModifierUserId = a.ModifierUserId,
                            .dbModifiedDate = a.ModifiedDate,
                            .dbEntityId_PI_Entity = a.EntityId_PI_Entity,
                            .dbEntityName = a.PI_Entity.Name,
                            .dbEntityNIF = a.PI_Entity.NIF,
                            .dbRequestDate = a.RequestDate,
                            .dbClientName = a.DormeVelClientBasic.ClientName,
                            .dbTechnico = a.DormeVelEmployeeBasic.EmployeeName,
                             .dbSynchronizationStatusDescription = a.DormeVelProjectSynchronizationStatus.Description,
                            .dbProductCode = a.PI_TblMasterServiceType.ProductCode,
                            .dbCreatorName = GetCreatorName(a.CreatorUserId),
                            .dbCancelled = a.Cancelled,
                            .dbIsCoordinate = a.IsCoordinate,
                            .dbStatusID_PI_StatusInformation = a.StatusID_PI_StatusInformation,
                            .dbPIServiceTypeID = a.PIServiceTypeID,
                            .dbProjectCode = a.ProjectCode,
                            .dbID_PI_GasType = a.ID_PI_GasType,
                            .dbClientAddressId_DormeVelClientAddress = a.ClientAddressId_DormeVelClientAddress
    }).ToList())
    End Function
    ''' <summary>
    ''' Deletes a project only when it has no project objects; otherwise nothing changes and "0" is
    ''' returned. The Integer result of the data layer is converted to the String return type, so
    ''' one deleted row gives "1".
    ''' </summary>
    Public Shared Function DeleteProjects(ByVal ProjectId As Long) As String
        Dim dataContext As New BrareVio()
        If dataContext.DormeVelProjectObjects.Count(Function(a) a.ProjectId = ProjectId) = 0 Then
            ' The service type is read before the delete, while the row still exists. Nothing here
            ' means the project has no service type or no such project exists.
            Dim PIServiceID = dataContext.DormeVelProjectBasics.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a.PIServiceTypeID).FirstOrDefault()
            Dim CH_PIServiceID As Long?

            If (PIServiceID Is Nothing) Then
                CH_PIServiceID = Nothing
            Else
                CH_PIServiceID = PIServiceID
            End If


            ' Status history is cleared only when the delete affected at least one row and the
            ' project had a service type.
            Dim result = DLProjects.DeleteProjects(ProjectId)
            If result > 0 AndAlso IsNothing(CH_PIServiceID) = False Then
               BLStatusHistory.DeleteInStatusHistoryForObjects(ProjectId)
            End If

            Return result
        Else
            Return 0

        End If

    End Function
    ''' <summary>
    ''' Cancels the project, then keeps its status history in step. When rows changed and the
    ''' project has a service type, the ProjectReopened entry is removed and a ProjectCancelled
    ''' entry is inserted with that service type.
    ''' </summary>
    Public Shared Function CancelProjects(ByVal ProjectId As Long) As String
        Dim dataContext As New BrareVio()
        Dim result = DLProjects.CancelProject(ProjectId)
        ' Read after the cancel call. Nothing, from a project without a service type or a missing
        ' project, skips the history update below.
        Dim PIServiceID = dataContext.DormeVelProjectBasics.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a.PIServiceTypeID).FirstOrDefault()
        Dim CH_PIServiceID As Long?

        If (PIServiceID Is Nothing) Then
            CH_PIServiceID = Nothing
        Else
            CH_PIServiceID = PIServiceID
        End If


        If result > 0 AndAlso IsNothing(CH_PIServiceID) = False Then
            ' The ProjectReopened entry is removed before the ProjectCancelled one is added;
            ' ReOpenProjects does the same two steps with the states swapped.
            BLStatusHistory.DeleteInStatusHistoryForObjects(ProjectId, 0, 0, BLStatusInformation.StatusInformation.ProjectReopened)
            Dim lngID As Integer?

            BLStatusHistory.InsertStatusHistory(lngID, ProjectId, 0, 0, BLStatusInformation.StatusInformation.ProjectCancelled, Nothing, Nothing, Date.MinValue, CH_PIServiceID)
        End If
        'ObjectIdtype and Historydescription is "CAN" for cancellation service in tblprojectbasic
        UpdateProjectEndDate(ProjectId, "CAN")
        ' The end date is updated with "CAN" whatever the cancel returned, and the Integer result
        ' leaves as a String such as "1" or "0".
        Return result
    End Function
    ''' <summary>
    ''' Mirror of CancelProjects. It reopens the project and, on a changed row with a service type,
    ''' swaps the ProjectCancelled history entry for a ProjectReopened one. It always updates the
    ''' end date with "OPN".
    ''' </summary>
    Public Shared Function ReOpenProjects(ByVal ProjectId As Long) As String
        Dim dataContext As New BrareVio()
        Dim result = DLProjects.ReOpenProject(ProjectId)
        Dim PIServiceID = dataContext.DormeVelProjectBasics.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a.PIServiceTypeID).FirstOrDefault()
        Dim CH_PIServiceID As Long?

        If (PIServiceID Is Nothing) Then
            CH_PIServiceID = Nothing
        Else
            CH_PIServiceID = PIServiceID
        End If


        If result > 0 AndAlso IsNothing(CH_PIServiceID) = False Then
            ' The ProjectCancelled entry is removed first, then the ProjectReopened entry is
            ' inserted with the project's service type.
            BLStatusHistory.DeleteInStatusHistoryForObjects(ProjectId, 0, 0, BLStatusInformation.StatusInformation.ProjectCancelled)
            Dim lngID As Integer?

            BLStatusHistory.InsertStatusHistory(lngID, ProjectId, 0, 0, BLStatusInformation.StatusInformation.ProjectReopened, Nothing, Nothing, Date.MinValue, CH_PIServiceID)
        End If
        'ObjectIdtype and Historydescription is "OPN" for Reopen Project
        UpdateProjectEndDate(ProjectId, "OPN")
        Return result
    End Function
    ''' <summary>
    ''' Returns how many rows DLProjects reports for this name and id. Callers treat any count above
    ''' 0 as a duplicate.
    ''' </summary>
    Public Shared Function CheckDuplicationForProjects(ByVal ProjectName As String, ByVal ProjectId As Integer) As Integer
        Dim list = DLProjects.CheckDuplicationForProjects(ProjectName, ProjectId)
        Return list.Count()
    End Function
    Public Shared Function GetClientsName() As List(Of BLProjects)
        Dim result = DLProjects.GetClientsName()
        ' Only the client id and name are filled; every other property keeps its field default.
        Dim list As List(Of BLProjects) = result.Select(Function(a) New BLProjects With {
                                              .dbClientId = a.ClientID, .dbClientName = a.ClientName
                                           }).ToList()
        Return list
    End Function
    Public Shared Function GetGastor() As List(Of BLProjects)
        Dim result = DLProjects.GetGastor()
        ' Each employee fills both the first and second gestor fields, so the same list serves
        ' either gestor choice.
        Dim list As List(Of BLProjects) = result.Select(Function(a) New BLProjects With {
                                              .dbGestorCommercialId = a.EmployeeId, .dbGastorName = a.EmployeeName, .dbGestorCommercialId2 = a.EmployeeId, .dbGastorName2 = a.EmployeeName
                                           }).ToList()
        Return list
    End Function


    ''' <summary>
    ''' Get the list  of Tecnico Type(1: Coordinator, 6: Specialist) for Fill Basic information in Project
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetGastorForPI() As List(Of BLProjects)
        ' The BrareVio context is queried directly here rather than through DLProjects.
        Dim dataContext As New BrareVio
        Dim table As Table(Of DormeVelEmployeeBasic) = dataContext.DormeVelEmployeeBasics
        ' Employees with no technician type are included, as well as those whose type is one of
        ' the four TechnicoType values (1, 6, 7 or 9). The trailing OrElse False leaves the
        ' condition unchanged. Distinct and name ordering run before mapping.
        Dim result = table.Where(Function(a) Not a.TechnicoTypeId.HasValue _
                                OrElse (a.TechnicoTypeId = Convert.ToInt32(TechnicoType.Co_Ordinator) OrElse a.TechnicoTypeId = Convert.ToInt32(TechnicoType.Specialist) _
                                OrElse a.TechnicoTypeId = Convert.ToInt32(TechnicoType.Tipo_de_Técnico) OrElse a.TechnicoTypeId = Convert.ToInt32(TechnicoType.test_tipo_techno)) _
                                OrElse False).Select(Function(a) a).Distinct().OrderBy(Function(a) a.EmployeeName)
        Dim list As List(Of BLProjects) = result.Select(Function(a) New BLProjects With {
                                              .dbGestorCommercialId = a.EmployeeId, .dbGastorName = a.EmployeeName, .dbGestorCommercialId2 = a.EmployeeId, .dbGastorName2 = a.EmployeeName
                                           }).ToList()
        Return list
    End Function
    Public Shared Function GetSynchronizationStatus() As List(Of BLProjects)
        Dim result = DLProjects.GetSynchronizationStatus()
        ' Only the status id and its description are filled, for choosing a synchronization
        ' status.
        Dim list As List(Of BLProjects) = result.Select(Function(a) New BLProjects With {
                                              .dbProjectSynchronousStatusId = a.SynchronizationStatusId, .dbSynchronizationStatusDescription = a.Description}).ToList()
        Return list
    End Function
    Public Shared Function FilterProjectBasic(ByVal Project As String, ByVal InformcanoCliente As String,
                                                ByVal FilterObservation As String, ByVal Mobile As String, ByVal InformcanoTecnicos As String,
                                                ByVal TechnicoId As Integer, ByVal GestorCommertialId As Integer, ByVal ClientId As Integer,
                                                ByVal RelatorioId As Integer, ByVal ProjectSyncStatus As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                                ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLProjects)
        ' The data layer applies the field filters; the dynamic filter, the count and the paging
        ' below are all applied to the projection built next.
        Dim result = DLProjects.FilterProjectBasic(Project, InformcanoCliente, FilterObservation, Mobile, InformcanoTecnicos, TechnicoId, GestorCommertialId, ClientId, RelatorioId, ProjectSyncStatus)

        ' dbClientInformation receives the client name and dbSynchronizationStatusDescription the
        ' row's Description. A filterContition string must use these BLProjects names, for example
        ' dbClientInformation.Contains("x").
        Dim projectBasicList = result.Select(Function(a) New BLProjects With {
                                           .dbProjectId = a.ProjectId,
                                           .dbProjectName = a.ProjectName,
                                           .dbProjectShortName = a.ProjectShortName,
                                           .dbIsTaxadeUrgencia = a.IsTaxadeUrgencia,
                                           .dbIsTraducao = a.IsTraducao,
                                            .dbClientId = a.ClientId,
                                           .dbGestorCommercialId = a.GestorCommercialId,
                                            .dbGestorCommercialId2 = a.GestorCommercialId2,
                                           .dbClientInformation = a.ClientName,
                                            .dbMobile = a.Mobile,
                                            .dbProjectObservations = a.ProjectObservations,
                                           .dbStartDate = a.StartDate,
                                           .dbEndDate = a.EndDate,
                                           .dbProjectSynchronousStatusId = a.ProjectSynchronousStatusId,
                                           .dbSynchronizationStatusDescription = a.Description,
                                            .dbTecnicoInformation = a.TecnicoInformation,
                                           .dbCreatorUserId = a.CreatorUserId,
                                           .dbCreationDate = a.CreationDate,
                                           .dbModifierUserId = a.ModifierUserId,
                                           .dbModifiedDate = a.ModifiedDate})

        ' A Nothing filterContition compares equal to String.Empty in VB and takes the unfiltered
        ' branch. recordCount is the total before Skip and Take: 45 matches with pageSize 20 and
        ' pageIndex 2 gives recordCount 45 and the last 5 rows.
        If filterContition <> String.Empty Then
            recordCount = projectBasicList.Where(filterContition).Count()
            Return projectBasicList.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        Else
            recordCount = projectBasicList.Count()
            Return projectBasicList.Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
    End Function

    ''' <summary>
    ''' Gives the list of projects filtered according to project name, client name, start date and end date
    ''' </summary>
    ''' <param name="Project"></param>
    ''' <param name="ClientId"></param>
    ''' <param name="StartDate"></param>
    ''' <param name="EndDate"></param>
    ''' <returns>List</returns>
    ''' <remarks></remarks>
    Public Shared Function FilteredProjectForRelatorio(ByVal Project As String, _
                                             ByVal ClientId As Integer, _
                                             ByVal StartDate As Date, _
                                             ByVal EndDate As Date) As List(Of BLProjects)

        Dim result = DLProjects.FilteredProjectForRelatorio(Project, ClientId, StartDate, EndDate)

        ' Only ids, name, dates, service type and client name are filled. The client name comes
        ' from the client association of each row.
        Dim resultProject As List(Of BLProjects) = result.Select(Function(a) New BLProjects With {.dbClientId = a.ClientId _
                                                                                                 , .dbProjectId = a.ProjectId _
                                                                                                 , .dbProjectName = a.ProjectName _
                                                                                                 , .dbStartDate = a.StartDate _
                                                                                                 , .dbEndDate = a.EndDate _
                                                                                                 , .dbPIServiceTypeID = a.PIServiceTypeID _
                                                                                                 , .dbClientName = a.DormeVelClientBasic.ClientName}).ToList()
        Return resultProject

    End Function

    ''' <summary>
    ''' For an Int64, EntityId &lt;&gt; Nothing compares against 0, so an EntityId of 0 matches no
    ''' project. Otherwise a project must match both the entity and ClientId.
    ''' </summary>
    Public Function GetProjectsLookup(ByVal ClientId As Integer, ByVal EntityId As Int64, ByVal searchText As String) As List(Of LookupData)
        Dim result = DLProjects.GetAllProjects(True)
        result = (From P In result
                  Where ((EntityId <> Nothing AndAlso P.EntityId_PI_Entity = EntityId) _
                  AndAlso P.ClientId = ClientId)
                  Select P)
        ' A non-empty searchText keeps only names that start with it; Nothing or an empty string
        ' leaves the list as it is.
        If Not String.IsNullOrEmpty(searchText) Then
            result = (From P In result
                     Where P.ProjectName.StartsWith(searchText) Select P)
        End If
        ' Each remaining project becomes a LookupData with its id as ID and its name as
        ' Description.
        Return (From P In result
                Select New LookupData With {.ID = P.ProjectId,
                                            .Description = P.ProjectName}).ToList()
    End Function
    ''' <summary>
    ''' This method is used to Get the Client Id for particular Project Id
    ''' </summary>
    ''' <param name="ProjectId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetClientId(ByVal ProjectId As Integer) As Integer
        Return DLProjects.GetClientId(ProjectId)
    End Function
#End Region

#Region "Methods for Employee"

#End Region

    Public Shared Function GetEmployeeWiseProject(EmployeeId As Integer) As List(Of BLProjects)
        Dim Projectresult = DLProjects.GetEmployeeWiseProject(EmployeeId)
        ' Only name, observations, dates and audit fields are mapped; client, gestor and status
        ' fields keep their defaults.
        Return Projectresult.Select(Function(a) New BLProjects With {.dbProjectId = a.ProjectId, .dbProjectName = a.ProjectName,
                                                                                      .dbProjectShortName = a.ProjectShortName, .dbProjectObservations = a.ProjectObservations,
                                                                             .dbStartDate = a.StartDate,
                                                                             .dbEndDate = a.EndDate,
                                                                             .dbCreatorUserId = a.CreatorUserId,
                                                                             .dbCreationDate = a.CreationDate,
                                                                             .dbModifierUserId = a.ModifierUserId,
                                                                             .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    Public Shared Function CloseProject(ByVal ProjectId As Integer) As Long
        ' The report status is updated before the project is closed. Only the CloseProject result
        ' is returned.
        DLProjects.UpdateReportStatus(ProjectId)
        Return DLProjects.CloseProject(ProjectId)
    End Function

    'Sets the EndDate when cancelling/reopening the project.
    Public Shared Function UpdateProjectEndDate(ByVal ProjectId As Integer, State As String) As Boolean
        ' State is "CAN" when called from CancelProjects and "OPN" when called from
        ' ReOpenProjects.
        Return DLProjects.UpdateProjectEndDate(ProjectId, State)
    End Function
    Public Shared Function CheckAllReportDelivered(ByVal ProjectId As Integer) As Boolean
        Return DLProjects.CheckAllReportDelivered(ProjectId)
    End Function
    ''' <summary>
    ''' This method Copy of Projects and object and services.
    ''' </summary>
    ''' <param name="ProjectId">It is ProjectId of projects that you are going to Copy</param>
    ''' <remarks></remarks>
    Public Shared Function InsertCopyofProjects(ByVal ProjectId As Integer, ByVal NewProjectName As String) As Long
        ' The copy runs in steps. First the new project row is created with the source's
        ' report-type links. Then the first object's attributes are copied, and the object tree is
        ' copied under the new project's first object. Each object insert is submitted before its
        ' attributes and children are written, since they use the inserted object's
        ' ProjectObjectId.
        Dim dataContext As New BrareVio()
        Dim objDormeVelProjectBasic As New DormeVelProjectBasic()
        Dim NewProjectId As Integer
        Dim NewProjectObjectId As Integer
        ' Built from GetProjects, so IsRelatorioProjectLevel, ClosedDate and TecnicoInformation
        ' come out False or Nothing. The copy is not cancelled, gets ProjectSynchronousStatusId 1,
        ' the current time as creation date, no modifier and NewProjectName. Service type, entity,
        ' status and project code are not carried over. With no project for this id,
        ' FirstOrDefault gives Nothing, and that is what reaches DLProjects.InsertProjects.
        objDormeVelProjectBasic = (From P In GetProjects(ProjectId)
                        Select New DormeVelProjectBasic() With {.Address = P.dbAddress,
                                                                        .ClientId = P.dbClientId, .ClientInformation = P.dbClientInformation,
                                                                        .ClosedDate = P.dbClosedDate, .CodigoPostal = P.dbCodigoPostal,
                                                                        .Conselho = P.dbConselho, .CreationDate = GetCurrentDateTime(),
                                                                        .CreatorUserId = P.dbCreatorUserId, .Distrito = P.dbDistrito,
                                                                        .EndDate = P.dbEndDate, .GestorCommercialId = P.dbGestorCommercialId,
                                                                        .GestorCommercialId2 = P.dbGestorCommercialId2, .IsRelatorioProjectLevel = P.dbIsRelatorioProjectLevel,
                                                                        .IsTaxadeUrgencia = P.dbIsTaxadeUrgencia, .IsTraducao = P.dbIsTraducao,
                                                                        .Lattitude = P.dbLattitude,
                                                                        .Cancelled = False,
                                                                        .IsCoordinate = P.dbIsCoordinate,
                                                                        .Localidade = P.dbLocalidade, .Longitude = P.dbLongitude,
                                                                        .Mobile = P.dbMobile, .ModifiedDate = Nothing,
                                                                        .ModifierUserId = Nothing, .ProjectName = NewProjectName,
                                                                        .ProjectObservations = P.dbProjectObservations, .ProjectShortName = P.dbProjectShortName,
                                                                        .ProjectSynchronousStatusId = 1, .StartDate = P.dbStartDate, .TecnicoInformation = P.dbTecnicoInformation}).FirstOrDefault()
        Dim lstProjectRelatorioType = BLProjectRelatarioType.GetProjectRelatorioType(ProjectId).ToList()
        ' The links keep their RelatorioTypeId and ProjectRelatarioTypeId; no ProjectId is set on
        ' them here.
        Dim listofRelatorioType As List(Of DormeVelProjectRelatarioType) = lstProjectRelatorioType.Select(Function(a) New DormeVelProjectRelatarioType With {.RelatorioTypeId = a.dbRelatorioTypeId, .ProjectRelatarioTypeId = a.dbProjectRelatarioTypeId}).ToList()
        NewProjectId = DLProjects.InsertProjects(objDormeVelProjectBasic, listofRelatorioType)

        ' Source objects other than type "P" are the ones to copy; the new project's first object
        ' is used as their parent instead.
        Dim lstobjProjects As List(Of DormeVelProjectObject) = dataContext.DormeVelProjectObjects.Where(Function(a) a.ProjectId = ProjectId And a.GoObjectType <> "P").Select(Function(a) a).ToList()
        ' The first object of each project, in the order the database returns them, are paired,
        ' and the old one's attributes are copied onto the new one. If the new project has no
        ' object, NewProjectObjectId is 0.
        Dim filterfirstObjectId = dataContext.DormeVelProjectObjects.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a.ProjectObjectId).FirstOrDefault
        NewProjectObjectId = dataContext.DormeVelProjectObjects.Where(Function(a) a.ProjectId = NewProjectId).Select(Function(a) a.ProjectObjectId).FirstOrDefault
        InsertObjectAttributes(filterfirstObjectId, NewProjectObjectId, NewProjectId)

        ' With any "GO" objects, each GO is copied directly under the new first object, and only
        ' objects whose ParentId is that GO are copied under the GO's copy. Without GO objects,
        ' every non-P object is copied directly under the new first object.
        If lstobjProjects.Count > 0 Then
            Dim objProjecjtParentBasicId As List(Of DormeVelProjectObject) = lstobjProjects.Where(Function(a) a.GoObjectType = "GO").Select(Function(a) a).ToList()
            If (objProjecjtParentBasicId.Count > 0) Then
                For i As Integer = 0 To objProjecjtParentBasicId.Count - 1
                    Dim lstProjectsObjectChild As New DormeVelProjectObject()
                    ' The lookup by id re-reads the current GO from lstobjProjects. Unlike
                    ' InsertProjectObjectAndService, RelatorioTypeId is not set on a GO's copy.
                    lstProjectsObjectChild = lstobjProjects.Where(Function(a) a.ProjectObjectId = objProjecjtParentBasicId(i).ProjectObjectId) _
                                                                       .Select(Function(a) New DormeVelProjectObject With {.Address = a.Address,
                                                                            .Area = a.Area, .CodigoPostal = a.CodigoPostal,
                                                                            .Conselho = a.Conselho,
                                                                            .CountryId = a.CountryId,
                                                                            .Distrito = a.Distrito, .GoObjectType = a.GoObjectType,
                                                                            .Idade = a.Idade, .IsAddressInherited = a.IsAddressInherited,
                                                                            .IsRelatorioapplicable = a.IsRelatorioapplicable,
                                                                            .Lattitude = a.Lattitude, .Localidade = a.Localidade,
                                                                            .Longitude = a.Longitude, .NaturezaId = a.NaturezaId,
                                                                            .ObjectName = a.ObjectName, .Observations = a.Observations,
                                                                            .ParentId = NewProjectObjectId, .ProjectId = NewProjectId,
                                                                            .ProjectObjectId = a.ProjectObjectId, .TypologiaId = a.TypologiaId}).FirstOrDefault()

                    ' Submitted at once so the GO's copy exists before its attributes and
                    ' children, which use its ProjectObjectId, are written.
                    dataContext.DormeVelProjectObjects.InsertOnSubmit(lstProjectsObjectChild)
                    dataContext.SubmitChanges()
                    InsertObjectAttributes(objProjecjtParentBasicId(i).ProjectObjectId, lstProjectsObjectChild.ProjectObjectId, lstProjectsObjectChild.ProjectId)

                    ' Children are taken from the in-memory list of non-P objects, matched on the
                    ' source GO's id.
                    Dim listofProjectObjectBasic As List(Of DormeVelProjectObject) = lstobjProjects.Where(Function(a) a.ParentId = objProjecjtParentBasicId(i).ProjectObjectId).Select(Function(a) a).ToList()

                    If listofProjectObjectBasic.Count > 0 Then
                        For j As Integer = 0 To listofProjectObjectBasic.Count - 1
                            ' Each child is copied with its attributes and services, one level
                            ' only; objects below the child are not visited.
                            InsertProjectObjectAndService(listofProjectObjectBasic, listofProjectObjectBasic(j).ProjectObjectId, lstProjectsObjectChild.ProjectObjectId, NewProjectId)
                        Next
                    End If

                Next
            Else
                For i As Integer = 0 To lstobjProjects.Count - 1
                    ' Every non-P object is placed directly under NewProjectObjectId, whatever its
                    ' parent was in the source project.
                    InsertProjectObjectAndService(lstobjProjects, lstobjProjects(i).ProjectObjectId, NewProjectObjectId, NewProjectId)
                Next
            End If

        End If


        Return NewProjectId
    End Function
    ''' <summary>
    ''' Counts objects of type "O" in the project that have a report with ReportStatusId 8. If there
    ''' is at least one, that count is returned and the data-layer status update is skipped.
    ''' Otherwise DLProjects.UpdateProjectStatus runs and the function returns its default value, 0.
    ''' </summary>
    Public Shared Function UpdateProjectStatus(ByVal pProjectId As Integer) As Long
        Dim dataContext As New BrareVio()
        Dim ReportCompletedGoList = (From a In dataContext.DormeVelProjectObjects Join b In dataContext.DormeVelProjectRelatorios On a.ProjectObjectId Equals b.ProjectObjectId _
                      Where a.ProjectId = pProjectId AndAlso a.GoObjectType = "O" AndAlso b.ReportStatusId = 8 _
                      Select a, b).Count
        If (ReportCompletedGoList > 0) Then
            Return ReportCompletedGoList
        End If
        Dim results = DLProjects.UpdateProjectStatus(pProjectId)
    End Function
    Public Shared Function GetProjectObjectByProjectIdAndType(ByVal ProjectId As Integer, ByVal ProjectType As String, ByVal GetOption As String) As Integer
        Return DLProjects.GetProjectObjectByProjectServices(ProjectId, ProjectType, GetOption)
    End Function
    ''' <summary>
    ''' Copies one object of lstProjectObject, found by pProjectObjectId, into pNewProjectId under
    ''' pProjectGoIdParentId, including its RelatorioTypeId. Its attributes and then its services
    ''' follow.
    ''' </summary>
    Private Shared Function InsertProjectObjectAndService(ByVal lstProjectObject As List(Of DormeVelProjectObject), ByVal pProjectObjectId As Integer, ByVal pProjectGoIdParentId As Integer, ByVal pNewProjectId As Integer) As Boolean

        Dim dataContext As New BrareVio()
        Dim objProjectObjectChild As New DormeVelProjectObject()
        objProjectObjectChild = lstProjectObject.Where(Function(a) a.ProjectObjectId = pProjectObjectId) _
                                                 .Select(Function(a) New DormeVelProjectObject With {.Address = a.Address,
                                                    .Area = a.Area, .CodigoPostal = a.CodigoPostal,
                                                    .Conselho = a.Conselho,
                                                    .CountryId = a.CountryId,
                                                    .Distrito = a.Distrito, .GoObjectType = a.GoObjectType,
                                                    .Idade = a.Idade, .IsAddressInherited = a.IsAddressInherited,
                                                    .IsRelatorioapplicable = a.IsRelatorioapplicable,
                                                    .Lattitude = a.Lattitude, .Localidade = a.Localidade,
                                                    .Longitude = a.Longitude, .NaturezaId = a.NaturezaId,
                                                    .ObjectName = a.ObjectName, .Observations = a.Observations,
                                                    .ParentId = pProjectGoIdParentId, .ProjectId = pNewProjectId,
                                                    .ProjectObjectId = a.ProjectObjectId, .TypologiaId = a.TypologiaId, .RelatorioTypeId = a.RelatorioTypeId}).FirstOrDefault()
        dataContext.DormeVelProjectObjects.InsertOnSubmit(objProjectObjectChild)
        ' Submitted before attributes and services are copied, since both are keyed on the
        ' inserted object's ProjectObjectId.
        dataContext.SubmitChanges()

        InsertObjectAttributes(pProjectObjectId, objProjectObjectChild.ProjectObjectId, objProjectObjectChild.ProjectId)

        Dim lstProjectService As List(Of DormeVelProjectService)
        Dim tblProjServices As Table(Of DormeVelProjectService) = dataContext.DormeVelProjectServices
        ' Services are read from the source object id and recreated against the copy, keeping only
        ' IsRelatorio, ServiceId and Carga. An object with no services skips the insert.
        lstProjectService = (From s In tblProjServices
                             Where s.ProjectObjectId = pProjectObjectId
                             Select s).ToList()
        If lstProjectService.Count > 0 Then
            lstProjectService = lstProjectService.Select(Function(a) New DormeVelProjectService With {.IsRelatorio = a.IsRelatorio, .ProjectObjectId = objProjectObjectChild.ProjectObjectId, .ServiceId = a.ServiceId, .Carga = a.Carga}).ToList()
            DLProjectServices.InsertAllProjectServices(lstProjectService)

        End If


    End Function
    ''' <summary>
    ''' Copies every attribute row of the old object onto the new object and project. GoAttributeId,
    ''' ObjectAttributeId, ProjectAttributeId, object type and value are kept.
    ''' </summary>
    Private Shared Function InsertObjectAttributes(ByVal pOldProjectObjectId As Integer, ByVal pNewProjectObjectId As Integer, ByVal pProjectId As Integer) As Boolean
        Dim dataContext As BrareVio
        Dim objAttributes As List(Of DormeVelProjectObjectAttribute)
        Try
            dataContext = New BrareVio()
            objAttributes = (From att In dataContext.DormeVelProjectObjectAttributes
                                     Where att.ProjectObjectId = pOldProjectObjectId
                                     Select att).ToList()

            objAttributes = objAttributes.Select(Function(a) New DormeVelProjectObjectAttribute With {.GoAttributeId = a.GoAttributeId, .ObjectAttributeId = a.ObjectAttributeId, .ProjectId = pProjectId, .ProjectObjectId = pNewProjectObjectId, .Project_Go_ObjectType = a.Project_Go_ObjectType, .AttributeValue = a.AttributeValue, .ProjectAttributeId = a.ProjectAttributeId}).ToList()

            ' All rows go in one SubmitChanges, and an object with no attributes submits nothing.
            dataContext.DormeVelProjectObjectAttributes.InsertAllOnSubmit(objAttributes)
            dataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Shared Function GetCreatorName(CreatorUserId As Integer?) As String
        ' Returns Nothing for a missing id, or when DLEmployeeBasics finds no employee; otherwise
        ' the first employee's name.
        If IsNothing(CreatorUserId) Then Return Nothing
        Return DLEmployeeBasics.GetEmployeeDetails(CreatorUserId).Select(Function(a) a.EmployeeName).FirstOrDefault()
    End Function
    Friend Function ProjectData(ByVal projectId As Integer) As BLProjects
        Dim chContext As BrareVio
        chContext = New BrareVio
        ' Nothing when no project has the id. The row is mapped through GetData, so it carries the
        ' same fields as the list methods.
        Return GetData(DLProjects.GetProjects(projectId)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Keeps the result as a query ordered by creation date, newest first, so callers can still add
    ''' Where, Skip, Take or a dynamic filter before it runs. Names come from the entity's
    ''' associations, and GetCreatorName fills dbCreatorName per row. Address, gestor ids and
    ''' coordinates are not mapped and keep their field defaults.
    ''' </summary>
    Friend Shared Function GetData(ByVal pQuery As IQueryable(Of DormeVelProjectBasic)) As IQueryable(Of BLProjects)
        Dim query As IQueryable(Of BLProjects)

        query = (From p In pQuery
                 Select New BLProjects With {
                    .dbProjectId = p.ProjectId,
                     .dbProjectName = p.ProjectName,
                     .dbProjectShortName = p.ProjectShortName,
                     .dbProjectObservations = p.ProjectObservations,
                     .dbStartDate = p.StartDate,
                     .dbEndDate = p.EndDate,
                     .dbCreatorUserId = p.CreatorUserId,
                     .dbCreationDate = p.CreationDate,
                     .dbModifierUserId = p.ModifierUserId,
                     .dbModifiedDate = p.ModifiedDate,
                            .dbEntityId_PI_Entity = p.EntityId_PI_Entity,
                            .dbEntityName = p.PI_Entity.Name,
                            .dbEntityNIF = p.PI_Entity.NIF,
                            .dbRequestDate = p.RequestDate,
                            .dbClientId = p.ClientId,
                            .dbClientName = p.DormeVelClientBasic.ClientName,
                            .dbTechnico = p.DormeVelEmployeeBasic.EmployeeName,
                             .dbSynchronizationStatusDescription = p.DormeVelProjectSynchronizationStatus.Description,
                            .dbProductCode = p.PI_TblMasterServiceType.ProductCode,
                             .dbCreatorName = GetCreatorName(p.CreatorUserId),
                             .dbCancelled = p.Cancelled,
                             .dbIsCoordinate = p.IsCoordinate,
                            .dbStatusID_PI_StatusInformation = p.StatusID_PI_StatusInformation,
                            .dbPIServiceTypeID = p.PIServiceTypeID,
                            .dbProjectCode = p.ProjectCode,
                            .dbID_PI_GasType = p.ID_PI_GasType,
                            .dbClientAddressId_DormeVelClientAddress = p.ClientAddressId_DormeVelClientAddress
                }).OrderByDescending(Function(x) x.dbCreationDate)

        Return query
    End Function
    ''' <summary>
    ''' Finds the first object of the project whose establishment id equals EstablishmentId. It
    ''' returns the description of that object's history entry with the highest dbStatusID. A
    ''' Nothing EstablishmentId, no such object or an empty history gives Nothing.
    ''' </summary>
    Private Shared Function GetEstablishmentStatus(ByVal ProjectId As Long, ByVal EstablishmentId As Long?) As String
        Dim objProjectObjects As BLProjectObjects
        Dim objStatusHistory As BLStatusHistory = Nothing
        objProjectObjects = BLProjectObjects.GetProjectObjectForProjectId(ProjectId) _
                                            .Where(Function(a) a.dbEstablishmentId.HasValue AndAlso a.dbEstablishmentId = EstablishmentId) _
                                            .FirstOrDefault()
        If (objProjectObjects IsNot Nothing) Then
            Dim lstStatusHistory As List(Of BLStatusHistory)
            lstStatusHistory = BLStatusHistory.GetHistoryStatus(objProjectObjects.dbProjectObjectId)
            objStatusHistory = lstStatusHistory.OrderByDescending(Function(a) a.dbStatusID).FirstOrDefault()
        End If
        If (objStatusHistory IsNot Nothing) Then
            Return objStatusHistory.dbDescription.ToString()
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first project of the entity with this service type, or a new empty
    ''' DormeVelProjectBasic when none matches, so the result is never Nothing. An EntityId of 0
    ''' fails the EntityId &lt;&gt; Nothing test and always yields the empty object.
    ''' </summary>
    Public Function GetProjectsByProductIdAndEntityId(ByVal productId As Integer, ByVal EntityId As Long) As DormeVelProjectBasic
        Dim result As IQueryable(Of DormeVelProjectBasic)
        Dim objTblProjectBasic As New DormeVelProjectBasic()

        result = DLProjects.GetAllProjects(True)
        result = (From P In result
                  Where ((EntityId <> Nothing AndAlso P.EntityId_PI_Entity = EntityId) _
                  AndAlso P.PIServiceTypeID = productId)
                  Select P)

        ' Count and FirstOrDefault each run the query.
        If result.Count > 0 Then
            objTblProjectBasic = result.FirstOrDefault()
        End If

        Return objTblProjectBasic

    End Function
    ''' <summary>
    ''' GetProjectCodebyProjectID()
    ''' This will take only Project id and fetch the corresponding Project Code
    ''' [Get Method]
    ''' </summary>
    ''' <remarks>[Get Method]</remarks>
    Public Function GetProjectCodebyProjectID(ByVal pProjectID As Int64) As String
        ' Returns String.Empty when the project has no code or does not exist. Nothing comes back
        ' only after an exception, which is logged through SHLOK.Utilities.Logger, so callers can
        ' tell the two apart.
        Dim dataContext As BrareVio
        Dim strProjectCode As String
        Try
            dataContext = New BrareVio()
            Dim tblProj As Table(Of DormeVelProjectBasic) = dataContext.DormeVelProjectBasics
            strProjectCode = tblProj.Where(Function(a) a.ProjectId = pProjectID _
                               ).Select(Function(a) a.ProjectCode).FirstOrDefault()
            If (strProjectCode Is Nothing) Then
                strProjectCode = String.Empty
            End If
            Return strProjectCode

        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog("Error in Business BLProjects Class in " & "GetProjectCodebyProjectID()" & ex.Message)
            Return Nothing  'Check in the form by return null
        End Try
    End Function
#Region "Methods for Websitecall"
    ''' <summary>
    ''' The name is looked up first. If (TecId) converts the Int64 to Boolean, which is true for any
    ''' non-zero value, so TecId 0 returns Nothing and any other id returns the name found, or
    ''' Nothing when no employee has it.
    ''' </summary>
    Public Shared Function GetEmployeename(ByVal TecId As Int64) As String
        Dim chContext As New BrareVio()
        Dim TechName As String
        Dim tbltec As Table(Of DormeVelEmployeeBasic) = chContext.DormeVelEmployeeBasics
        TechName = tbltec.Where(Function(a) a.EmployeeId = TecId).Select(Function(a) a.EmployeeName).FirstOrDefault()
        If (TecId) Then
            Return TechName
        Else
            Return Nothing
        End If
    End Function
#End Region

    ''' <summary>
    ''' Technician type ids that GetGastorForPI compares, after Convert.ToInt32, with the employee's
    ''' TechnicoTypeId.
    ''' </summary>
    Enum TechnicoType
        Tipo_de_Técnico = 7
        test_tipo_techno = 9
        Specialist = 6
        Co_Ordinator = 1
    End Enum

#End Region
End Class
