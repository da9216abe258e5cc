' Holds one quick-scheduling request as a serializable data contract, together with methods that
' create, when missing, each record a schedule depends on: entity, client, project, establishment,
' a project object under the project's root object, a project service linking that object to a
' checklist, and finally the schedule header and its working-time slots. CreateQuickSchedule walks
' a list of requests, resolves or creates each one's project object, and then calls
' CreateSchedule, which calls CreateObjectChecklist before inserting. CheckScheduleExist is a
' separate pre-check against setup hours, lunch, technician occupancy and duplicate checklists.
' CreateScheduleFromMobile builds the whole chain from an entity and a checklist. Most methods
' report failure by returning 0 or False and putting the exception message into a ByRef string
' rather than throwing.
Imports System
Imports System.Data
Imports System.Web
Imports BralaVex
Imports Ionic.Zip
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports PI.Utilities.PIConstant

Imports PI.WordReport

Imports WELMERIA.Utilities
Imports System.Collections.Generic
<DataContract()> _
Public Class QuickProcess
    Inherits BaseBusiness
    ''' <summary>
    ''' Id fields start at their type's MaxValue rather than 0. CreateProject, CreateEstablishment
    ''' and CreateProjectObject treat Integer.MaxValue the same as 0 when deciding whether an id was
    ''' given.
    ''' </summary>
    Private _dbProjectId As Int32 = Int32.MaxValue
    Private _dbProjectObjectId As Int32 = Int32.MaxValue
    Private _dbProjectServiceId As Int32 = Int32.MaxValue
    Private _dbEstablishmentID As Int64 = Int64.MaxValue
    Private _dbNameofEstablishment As String
    ''' <summary>
    ''' Held as Int64, but the dbServiceTypeId property exposes it as Int32. CreateQuickSchedule
    ''' passes it to CreateSchedule as the checklist id, which ends up as the schedule's project
    ''' service id.
    ''' </summary>
    Private _dbServiceTypeId As Int64 = Int64.MaxValue
    Private _dbServiceType As String
    ''' <summary>
    ''' Nullable, yet it starts at Int32.MaxValue, so it is Nothing only if a caller sets it so; it
    ''' becomes the schedule's technician id.
    ''' </summary>
    Private _dbEmployeeId As Nullable(Of Int32) = Int32.MaxValue
    Private _dbEmployeeName As String
    Private _dbAgendamentorId As Int32 = Int32.MaxValue
    Private _dbScheduleDate As DateTime
    Private _dbReferenceNumber As String
    ''' <summary>
    ''' Start and end times stay Nothing until set. CreateQuickSchedule reads dbStartTime.Value, so
    ''' a request without a start time raises an exception there.
    ''' </summary>
    Private _dbStartTime As Nullable(Of DateTime) = Nothing
    Private _dbEndTime As Nullable(Of DateTime) = Nothing
    Private _dbCarga As Nullable(Of Decimal) = Nothing
    Private _dbIsSchedule As Boolean
    ''' <summary>
    ''' Plain Integer, while the dbCreatedUserId property exposes it as Nullable(Of Integer) in the
    ''' contract.
    ''' </summary>
    Private _dbCreatedUserId As Integer = Int32.MaxValue
    Private _dbIs_AdHoc As Boolean = False
    Private _dbIsPrimary As Boolean = False
    ''' <summary>
    ''' Each property below is a pass-through to its backing field and carries DataMember, so the
    ''' data contract serializer includes every one of them.
    ''' </summary>
    <DataMember()> _
    Public Property dbAgendamentorId() As Int32
        Get
            Return _dbAgendamentorId
        End Get
        Set(ByVal value As Int32)
            _dbAgendamentorId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeId() As Nullable(Of Int32)
        Get
            Return _dbEmployeeId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbEmployeeId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEmployeeName() As String
        Get
            Return _dbEmployeeName
        End Get
        Set(ByVal value As String)
            _dbEmployeeName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleDate() As DateTime
        Get
            Return _dbScheduleDate
        End Get
        Set(ByVal value As DateTime)
            _dbScheduleDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStartTime() As Nullable(Of DateTime)
        Get
            Return _dbStartTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbStartTime = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEndTime() As Nullable(Of DateTime)
        Get
            Return _dbEndTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbEndTime = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCarga() As Nullable(Of Decimal)
        Get
            Return _dbCarga
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbCarga = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbReferenceNumber() As String
        Get
            Return _dbReferenceNumber
        End Get
        Set(ByVal value As String)
            _dbReferenceNumber = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEstablishmentID() As Int64
        Get
            Return _dbEstablishmentID
        End Get
        Set(ByVal value As Int64)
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
    Public Property dbServiceTypeId() As Int32
        Get
            Return _dbServiceTypeId
        End Get
        Set(ByVal value As Int32)
            _dbServiceTypeId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceType() As String
        Get
            Return _dbServiceType
        End Get
        Set(ByVal value As String)
            _dbServiceType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectId() As Int32
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Int32)
            _dbProjectObjectId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectId() As Int32
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Int32)
            _dbProjectId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsPrimary() As Boolean
        Get
            Return _dbIsPrimary
        End Get
        Set(ByVal value As Boolean)
            _dbIsPrimary = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectServiceId() As Int32
        Get
            Return _dbProjectServiceId
        End Get
        Set(ByVal value As Int32)
            _dbProjectServiceId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIsSchedule() As Boolean
        Get
            Return _dbIsSchedule
        End Get
        Set(ByVal value As Boolean)
            _dbIsSchedule = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbIs_AdHoc() As Boolean
        Get
            Return _dbIs_AdHoc
        End Get
        Set(ByVal value As Boolean)
            _dbIs_AdHoc = value
        End Set
    End Property
    'Function for Entity lookup
    Public Function GetEntityLookup(ByVal searchText As String) As List(Of LookupData)

        ' With an empty search text, every entity FilterEntity returns is listed by name.
        ' Otherwise names that start with the text come first, then the remaining matches, and
        ' each group is sorted by name. For example, with "ab" and results Cabo, Abel and Xab, the
        ' order is Abel, Cabo, Xab.
        Dim _ListBLEntity As New List(Of BLEntity)
        Dim _EntityBL As New BLEntity
        Dim _listEnnitySort As New List(Of BLEntity)

        If String.IsNullOrEmpty(searchText) Then
            _ListBLEntity = _EntityBL.FilterEntity(False, False, False, searchText).OrderBy(Function(a) a.dbName).ToList
        Else
            _listEnnitySort = _EntityBL.FilterEntity(False, False, False, searchText).OrderBy(Function(a) a.dbName).ToList

            ' Both sides are upper-cased, so the prefix test ignores case: "ab" matches "Abel".
            _ListBLEntity = _listEnnitySort.Where(Function(EN) EN.dbName.ToUpper().StartsWith(searchText.ToUpper())).Select(Function(EN) EN).ToList
            ' Drops entities already taken as prefix matches, comparing by dbID, so no entity
            ' appears twice when the two groups are joined.
            _listEnnitySort = _listEnnitySort.Where(Function(a) _ListBLEntity.Where(Function(b) b.dbID = a.dbID).Count = 0).OrderBy(Function(a) a.dbName).ToList
            _ListBLEntity.AddRange(_listEnnitySort)
        End If

        ' Only id and name reach the caller, as LookupData ID and Description.
        Return _ListBLEntity.Select(Function(EN) New LookupData() With {.ID = EN.dbID, .Description = EN.dbName}).ToList
    End Function
    'Function for Project lookup
    Public Function GetProjectsLookup(ByVal technicianID As Integer) As List(Of LookupData)
        ' Maps the technician's projects from GetProjectNameForPI to id/name lookup pairs.
        Dim projectList = CHLiteProjects.GetProjectNameForPI(technicianID)
        Return (From P In projectList Select New LookupData() With {.ID = P.dbProjectId, .Description = P.dbProjectName}).ToList
    End Function

    'Function for Establishment lookup
    Public Function GetEstablishmentLookup(ByVal entityId As Integer) As List(Of LookupData)
        Dim _BLEstablishment As New BLEstablishment()

        ' Delegates entirely to BLEstablishment.GetEstablishmentLookup for the given entity.
        Return _BLEstablishment.GetEstablishmentLookup(entityId)
    End Function

    'Function to create Entity (at least name) 
    Public Function CreateEntity(ByVal EntityName As String, ByVal NIF As String, ByRef Msg As String, ByRef Field As String, userID As Int64) As Int64
        ' Builds a minimal entity holding the name, NIF, code "0" and id 0, and inserts it through
        ' InsertPIEntity. The inserted id is returned, and the insert's messages come back through
        ' Msg and Field.
        Dim id As Int64 = 0
        Dim bl As New BLEntity

        Dim blEcnomicActivities As New BLEcnomicActivities
        Dim _BLEcnomicActivities As New BLEcnomicActivities

        Dim dc As New BrareVio
        Dim entityType = dc.PI_EntityTypes
        ' Picks the entity type whose EntityType code is "C". If no such row exists,
        ' FirstOrDefault gives the default id, and that value is what gets stored.
        Dim biEntity = (From a In entityType Where a.EntityType = "C" Select entityTypeId = a.ID).FirstOrDefault ''hard coded for Cliente
        ' Only the first activity returned is used as the principal CAE. If none comes back, the
        ' principal CAE is left Nothing.
        _BLEcnomicActivities = blEcnomicActivities.GetAllEcnomicActivities(String.Empty, 0, 1, 0).FirstOrDefault

        bl.dbName = EntityName
        bl.dbNIF = NIF
        bl.dbID = 0
        bl.dbCode = "0"
        bl.dbCreatorUserId = userID
        bl.dbID_PI_EntityType = biEntity 'hard coded for Cliente

        If _BLEcnomicActivities IsNot Nothing Then
            bl.dbID_PI_EconomicActivity_CAEPrincipal = _BLEcnomicActivities.dbEcnomicActivityId
        Else
            bl.dbID_PI_EconomicActivity_CAEPrincipal = Nothing
        End If
        bl.dbID_PI_EconomicActivity_CAESecondary = Nothing
        ' Msg and Field are forwarded by reference, so the caller sees whatever validation text
        ' the insert writes.
        id = New BLEntity().InsertPIEntity(bl, Msg, Field, userID, 0)

        Return id
    End Function

    'Function to create Clients
    Public Function CreateClient(ByVal ClientName As String, ByVal loginUserId As Integer, ByRef strMsg As String) As Int64
        ' Creates a client plus one main, active address, filling type, address type and country
        ' from the first row of each master list. Returns the new client id, or 0 on failure or
        ' exception, with the reason in strMsg.
        Dim Client As New BLClients
        Dim ClientAddress As New BLClientAddress
        Dim DORMEVELMasterClientType As New DormeVelMastClientType
        Dim PIClientAddressType As New PI_AddressType
        Dim DORMEVELMasterCountry As New DormeVelMastCountry
        Dim PIAddresList As New PI_AddressType
        Try
            ' The Select(Function(a) a) is an identity projection, so this is simply the first
            ' client type. With an empty list, the client type is set to Nothing.
            DORMEVELMasterClientType = DLClientType.GetData().Select(Function(a) a).FirstOrDefault
            PIClientAddressType = DLPIAddressType.GetAllPIAddressType().Select(Function(b) b).FirstOrDefault
            DORMEVELMasterCountry = DLCountry.GetAllCountrys().Select(Function(c) c).FirstOrDefault
            PIAddresList = DLPIAddressType.GetAllPIAddressType().Select(Function(d) d).FirstOrDefault
            Client.dbClientName = ClientName
            If DORMEVELMasterClientType IsNot Nothing Then
                Client.dbClientTypeId = DORMEVELMasterClientType.ClientTypeId
            Else
                Client.dbClientTypeId = Nothing
            End If
            Client.dbNIF = 500918980
            Client.dbPhone = "XXXXXXXXXXX" ''Phone number must be entered
            Client.dbEmailId = "XXXX XXX" '' Name of the Email must be Enetered
            Client.dbFax = "XXXXXXXXX" 'FAX Number must be Entered
            Client.dbCreatorUserId = loginUserId
            ' GetCurrentDateTime(Date.MinValue, 0) is the same call this class uses everywhere for
            ' creation timestamps and today's date.
            Client.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)

            ' With no address types, the address id falls back to 0. dbID_PI_AddressType is
            ' assigned only when a row exists.
            If PIClientAddressType IsNot Nothing Then
                ClientAddress.dbClientAddressId = PIClientAddressType.ID
            Else
                ClientAddress.dbClientAddressId = 0
            End If
            If PIAddresList IsNot Nothing Then
                ClientAddress.dbID_PI_AddressType = PIAddresList.ID
            End If

            ClientAddress.dbIsMainAddress = True
            ClientAddress.dbConselho = "XXX" '' Concelho must be entered
            ClientAddress.dbDistrito = "XXXX" '' Distrito must be entered
            ClientAddress.dbAddress = "XXX" '' Address must be entered
            ClientAddress.dbCodigpoPostal = "XXX-XXX" '' 7 digit code must be entered
            ClientAddress.dbLocalidade = "XXXX XXX" '' Localidade must be entered
            ClientAddress.dbActive = True
            ' Country falls back to 0 when the country list is empty.
            If DORMEVELMasterCountry IsNot Nothing Then
                ClientAddress.dbCountryId = DORMEVELMasterCountry.CountryId
            Else
                ClientAddress.dbCountryId = 0
            End If

            ClientAddress.dbCreatorUserId = loginUserId
            ClientAddress.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)

            Dim ClientDetailBL As New BLClients()

            ' Client and address are handed over together in one insert call, which also fills
            ' strMsg.
            Dim ClientId As Integer = ClientDetailBL.InsertClientData(Client, ClientAddress, strMsg)

            ' InsertClientData can return Int32.MaxValue. It is folded into 0 so that callers have
            ' to test only one value for "no client".
            If ClientId = Int32.MaxValue Then ClientId = 0

            Return ClientId
        Catch ex As Exception
            strMsg = ex.Message
            Return 0
        End Try

    End Function
    'Function to create Project at least Name, client
    Public Function CreateProject(ByVal ProjectName As String, ByVal ClientId As Integer, ByVal loginUserId As Integer, ByVal EntityId As Integer, ByRef productId As Integer, ByRef strMsg As String) As Int64
        ' productId is ByRef. When the caller passes 0, the project gets the service type flagged
        ' Default, and that id is written back into productId so the caller learns which product
        ' was used. When no default exists, productId stays 0 and the service type is Nothing.
        Dim Project As New BLProjects
        Dim BLServiceType As New BralaVex.PI_TblMasterServiceType
        Dim DORMEVELMasterCountry As New DormeVelMastCountry

        Dim ProjectId As Integer = 0
        Dim BLServiceTypes As New DormeVelMastserviceType

        Try
            DORMEVELMasterCountry = DLCountry.GetAllCountrys().Select(Function(c) c).FirstOrDefault

            Project.dbProjectName = ProjectName
            If productId = 0 Then
                ' GetAllPIServiceTypes(0) is filtered in memory to the row whose Default flag is
                ' True, and the first such row is taken.
                BLServiceType = DLPIServiceTypes.GetAllPIServiceTypes(0).Where(Function(a) a.Default = True).Select(Function(a) a).FirstOrDefault
                Project.dbProjectName = ProjectName

                If BLServiceType IsNot Nothing Then
                    Project.dbPIServiceTypeID = BLServiceType.PIServiceTypeId
                    productId = BLServiceType.PIServiceTypeId
                Else
                    productId = 0
                    Project.dbPIServiceTypeID = Nothing
                End If
            Else
                Project.dbPIServiceTypeID = productId
            End If

            ' The short name is the product id as text. A product id of 7 gives "7", and a call
            ' with no default service type gives "0".
            Project.dbProjectShortName = productId.ToString()
            ' An entity id of 0 or Integer.MaxValue means "no entity", so the project's entity
            ' link is stored as Nothing.
            If EntityId <> 0 And EntityId <> Integer.MaxValue Then
                Project.dbEntityId_PI_Entity = EntityId
            Else
                Project.dbEntityId_PI_Entity = Nothing
            End If

            Project.dbClientId = ClientId
            ' Start, request and schedule dates are today's date with the time removed; only the
            ' creation date keeps the full time.
            Project.dbStartDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0).Date
            Project.dbRequestDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0).Date
            Project.dbCreationDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            Project.dbCreatorUserId = loginUserId
            Project.dbProjectSynchronousStatusId = 2 '' 0 sent, 1 receive. 2 commited

            'Database field is NOT NULL
            Project.dbAddress = "XXX"
            Project.dbScheduleDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0).Date


            ' The insert fills strMsg. An Int32.MaxValue result is turned into 0 just below, as in
            ' CreateClient.
            ProjectId = BLProjects.InsertProjectsData(Project, strMsg)

            If ProjectId = Int32.MaxValue Then ProjectId = 0

            Return ProjectId
        Catch ex As Exception
            strMsg = ex.Message
            Return 0
        End Try

    End Function
    'Function to create Establishment at least Name, CLP, ProjectId, EntityId
    Public Function CreateEstablishment(ByVal EstablishmentName As String, ByVal PostalCode As String, ByVal Address As String, ByVal Concelho As String, ByVal EntityId _
                                        As Integer, ByVal ProjectId As Integer, ByVal loginUserId As Integer, ByRef strMsg As String) As Int64
        ' Inserts an establishment only when CheckDuplicationForEstalishmentEntity reports 0 for
        ' this name and entity. Otherwise strMsg becomes "Duplication" and 0 is returned. After
        ' inserting, it links the establishment to the project through CreateProjectObject. That
        ' step does nothing when ProjectId is 0, as it is when CreateScheduleFromMobile calls this
        ' method.
        Dim Estalishment As New BLEstablishment
        Dim DORMEVELMasterCountry As New DormeVelMastCountry
        Dim objBL As New BLEstablishment()
        Try
            DORMEVELMasterCountry = DLCountry.GetAllCountrys().Select(Function(c) c).FirstOrDefault
            If objBL.CheckDuplicationForEstalishmentEntity(EstablishmentName, EntityId, 0) = 0 Then
                Estalishment.dbNameofEstablishment = EstablishmentName
                ' As in CreateProject, an entity id of 0 or Integer.MaxValue leaves the
                ' establishment without an entity.
                If EntityId <> 0 And EntityId <> Integer.MaxValue Then
                    Estalishment.dbID_PI_Entity = EntityId
                Else
                    Estalishment.dbID_PI_Entity = Nothing
                End If
                Estalishment.dbAddresses = Address 'For not null
                Estalishment.dbDistrict = "XXXX"
                Estalishment.dbCounty = Concelho
                Estalishment.dbLocation = "XXXXXX"
                Estalishment.dbPostalCode = PostalCode
                Estalishment.dbEMail = "XXX XX XXX"
                Estalishment.dbTelephone = "XXXXXXXXXX"
                ' Country is the first entry of the country list, or Nothing when the list is
                ' empty.
                If DORMEVELMasterCountry IsNot Nothing Then
                    Estalishment.dbCountryId_DormeVelMastCountry = DORMEVELMasterCountry.CountryId
                Else
                    Estalishment.dbCountryId_DormeVelMastCountry = Nothing
                End If

                Dim objBLEstablishment As New BLEstablishment()
                Dim EstablishmentId As Integer = 0

                ' The new id is what gets returned. The project object id that CreateProjectObject
                ' produces next is discarded.
                EstablishmentId = objBLEstablishment.InsertEstablishment(Estalishment)

                'Create Project Object
                CreateProjectObject(ProjectId, EstablishmentId)

                Return EstablishmentId
            Else
                strMsg = "Duplication"
                Return 0
            End If

        Catch ex As Exception
            strMsg = ex.Message
            Return 0
        End Try

    End Function
    'Function to Check Technico availibility
    Private Function ReloadAgendamentorTimings(ByVal TechnicoId As Integer, ByVal ScheduleDate As Nullable(Of DateTime), ByVal Starttime As Nullable(Of DateTime), ByRef Msg As String) As Boolean
        ' Returns True (time allowed) unless a schedule date, a start time and at least one setup
        ' row are all present and the start time is either before the day's start or inside [lunch
        ' start, lunch end). Only the time of day is compared, in hours. With a start of 09:00 and
        ' lunch 13:00–14:00: 08:30 fails (8.5 < 9), 13:30 fails as lunch, and 14:00 passes because
        ' the lunch end is exclusive.
        Try
            If ScheduleDate.HasValue Then
                Dim MySetupList As New List(Of BLSetup)
                ' Only the first setup row is consulted.
                MySetupList = BLSetup.GetSetupData()

                If MySetupList.Count > 0 Then
                    If Starttime.HasValue Then
                        ' Missing setup times become Date.MinValue, which is 0 hours. A missing
                        ' day start therefore accepts any time. When both lunch times are missing
                        ' the window is [0, 0), so no time is ever blocked as lunch.
                        If Starttime.Value.TimeOfDay.TotalHours >= If(MySetupList(0).dbStarttime, Date.MinValue).TimeOfDay.TotalHours Then
                            If Starttime.Value.TimeOfDay.TotalHours >= If(MySetupList(0).dbLunchStartTime, Date.MinValue).TimeOfDay.TotalHours _
                                 And Starttime.Value.TimeOfDay.TotalHours < If(MySetupList(0).dbLunchEndTime, Date.MinValue).TimeOfDay.TotalHours Then
                                Msg = "O período de almoço não pode ser alocado!"
                                Return False

                            End If
                        Else
                            Msg = "Horário de início deve ser maior ou igual a Data de Início do dia."
                            Return False
                        End If


                    End If
                End If

            End If
            Return True
        Catch ex As Exception

            ' An exception gives False with Msg unchanged. CheckScheduleExist treats that as
            ' "cannot schedule".
            Return False
        End Try
    End Function
    'Function to create Schedule
    Private Function CreateSchedule(ByVal ProjectId As Integer, ByVal TechnicoId As Nullable(Of Integer), ByVal EstablishmentId As Integer, ByVal pChecklistId As Integer, ByVal scheduleDate As Date, ByVal StartTime As Date, ByVal EndTime As Nullable(Of DateTime), ByVal TotSchedulehour As Double, ByVal ReferenceNo As String, ByVal loginUserId As Integer, ByVal adHoc As Boolean, ByVal IsPrimary As Boolean, ByRef strMsg As String) As Int64
        ' Resolves the project object for this establishment (0 when none), then calls
        ' CreateObjectChecklist, which creates the project object and service link when missing
        ' and updates pProjectObjectId by reference. Only after that does it insert the schedule
        ' header and save its time slots. When CreateObjectChecklist returns False, the method
        ' reaches End Function and returns the Int64 default 0, with strMsg holding the checklist
        ' error.
        Dim Agendamentor As New BLAgendamentor
        Dim BLAgendamentorTiming As New BLAgendamentorTimings
        Dim CurrentWorkingSchedule As List(Of BLAgendamentorSchedule) = New List(Of BLAgendamentorSchedule)
        Dim BLProjectObjectsAll As New BLProjectObjects
        Dim pProjectObjectId As Integer
        Dim ScheduleReference As String = String.Empty
        Dim ProjectObjectId As Integer = 0
        Dim AgendamentorSchID As Int64 = 0
        Dim AgendamentorId As Int64 = 0
        Dim strReferenceNumber As Integer
        Dim Dcs As New BrareVio
        Dim listAgendamentorSchedule As New List(Of BLAgendamentorSchedule)

        Try

            Dim ProjectObjectList = DLProjectObjects.GetProjectObjectForProjectId(ProjectId)
            pProjectObjectId = (From b In ProjectObjectList
                                Where b.EstablishmentID = EstablishmentId Select poId = b.ProjectObjectId).FirstOrDefault

            ' pProjectObjectId is passed ByRef, so after this call it holds the id of a project
            ' object created or found here. The header below uses that id.
            If CreateObjectChecklist(ProjectId, EstablishmentId, pProjectObjectId, pChecklistId, strMsg) Then

                ' A reference that is Nothing, empty, or the literal text "(null)" is replaced by
                ' the current date-time as a string.
                If String.IsNullOrEmpty(ReferenceNo) OrElse ReferenceNo = "(null)" Then

                    Agendamentor.dbReferenceNumber = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0).ToString()

                Else
                    Agendamentor.dbReferenceNumber = ReferenceNo
                End If

                Agendamentor.dbScheduleDate = scheduleDate
                Agendamentor.dbTechnicoId = TechnicoId
                Agendamentor.dbProjectId = ProjectId
                Agendamentor.dbProjectObjectId = pProjectObjectId
                Agendamentor.dbProjectServiceId = pChecklistId
                Agendamentor.dbAgendamentorStatusId = DLAgendamentor.AgendamentoStatus.CriadoManualmente
                Agendamentor.dbCreatedUserId = loginUserId
                Agendamentor.dbIs_AdHoc = adHoc
                Agendamentor.dbIs_Primary = IsPrimary
                Agendamentor.dbStartTime = StartTime
                Agendamentor.dbEndTime = EndTime
                ' strReferenceNumber is reset to 0 before the insert and then passed on to
                ' getStartDatePaging together with the new schedule id.
                strReferenceNumber = 0
                AgendamentorId = BLAgendamentor.InsertAgendamentorNew(Agendamentor, ScheduleReference, strReferenceNumber)



                ' Time slots are computed and saved only when the insert produced a non-zero
                ' schedule id.
                If AgendamentorId <> 0 Then

                    Dim lstWorkingSchedule As New List(Of BLAgendamentorSchedule)

                    ' Asks for the slots for this schedule, technician, date and total hours,
                    ' scoped to the project and the resolved project object.
                    CurrentWorkingSchedule = BLAgendamentorSchedule.getStartDatePaging(AgendamentorId, TechnicoId, scheduleDate, TotSchedulehour, 0, 10, 0, Nothing, ProjectId, pProjectObjectId, strReferenceNumber, False, False, False)

                    ' Only start, end and hours of each returned slot are copied into fresh
                    ' objects, so no other field of those slots reaches SaveAgendamentor.
                    For Each Schedule In CurrentWorkingSchedule
                        Dim ws As New BLAgendamentorSchedule
                        ws.dbStartTime = Schedule.dbStartTime
                        ws.dbEndTime = Schedule.dbEndTime
                        ws.dbHours = Schedule.dbHours
                        lstWorkingSchedule.Add(ws)
                    Next
                    ' An empty slot list skips the save, leaving the header without slots.
                    If lstWorkingSchedule.Count > 0 Then
                        BLAgendamentorSchedule.SaveAgendamentor(lstWorkingSchedule, AgendamentorId, TechnicoId, loginUserId)
                    End If

                End If
                ' On the success path, strMsg carries ScheduleReference even when the insert
                ' returned 0.
                strMsg = ScheduleReference
                Return AgendamentorId
            End If
        Catch ex As Exception
            strMsg = ex.Message
            Return 0
        End Try
    End Function
    'Function to create Project Object
    Function CreateProjectObject(ByVal projectId As Integer, ByVal EstablishmentId As Integer) As Int64
        ' Creates a project object for the establishment under the project's root object (the one
        ' whose ParentId is Nothing). This happens only when the establishment is non-zero, the
        ' project is neither 0 nor Integer.MaxValue, and the project has no object for that
        ' establishment yet. It returns the new object's id, and 0 whenever creation is skipped,
        ' including when an object already exists.
        Dim _BLProjectServices As New BLProjectServices

        Dim CHTBLestablishment As New PI_Establishment
        Dim PIStatusinformation As New PI_StatusInformation
        Dim BLProjectObject As BLProjectObjects
        Dim ProjectObjectId As Int32 = 0

        Dim dc As New BrareVio
        ' Status is the first status-information row, or Nothing when there is none.
        PIStatusinformation = DLStatusInformation.GetAllData().Select(Function(d) d).FirstOrDefault

        Dim ProjectObjectList = DLProjectObjects.GetProjectObjectForProjectId(projectId)
        Dim ProjectObjectId1 = (From b In ProjectObjectList
                            Where b.EstablishmentID = EstablishmentId Select poId = b.ProjectObjectId).FirstOrDefault

        If EstablishmentId <> 0 And projectId <> 0 And projectId <> Integer.MaxValue And ProjectObjectId1 = 0 Then
            ' All establishments are loaded and filtered in memory by id. When none matches, the
            ' object is created without name, address or establishment fields.
            CHTBLestablishment = (From a In DLEstablishment.GetData()
                                  Where a.ID = EstablishmentId).FirstOrDefault()
            Dim projectobj As New BLProjectObjects
            Dim ProjectObjectList_ As New List(Of BLProjectObjects)

            ' Finds the root object to act as parent. If the project has no root, the default id
            ' from FirstOrDefault becomes the parent.
            Dim ProjectObjectId_ = (From b In DLProjectObjects.GetProjectObjectForProjectId(projectId)
                        Where b.ParentId Is Nothing Select poId = b.ProjectObjectId).FirstOrDefault

            projectobj.dbProjectId = projectId
            If CHTBLestablishment IsNot Nothing Then
                projectobj.dbObjectName = CHTBLestablishment.NameofEstablishment
                projectobj.dbAddress = CHTBLestablishment.Addresses
                projectobj.dbLocalidade = CHTBLestablishment.Location
                projectobj.dbCountryId = CHTBLestablishment.CountryId_DormeVelMastCountry
                projectobj.dbDistrito = CHTBLestablishment.District
                projectobj.dbCodigoPostal = CHTBLestablishment.PostalCode
                projectobj.dbEstablishmentId = CHTBLestablishment.ID
            End If

            projectobj.dbParentId = ProjectObjectId_
            projectobj.dbGoObjectType = "O"
            projectobj.dbRelatorioTypeId = Nothing
            projectobj.dbNaturezaId = Nothing
            projectobj.dbTypologiaId = Nothing
            If PIStatusinformation IsNot Nothing Then
                projectobj.dbStatusID_PI_StatusInformation = PIStatusinformation.ID
            Else
                projectobj.dbStatusID_PI_StatusInformation = Nothing
            End If
            ' The insert gives back no id, so the project's objects are read again afterwards to
            ' find the new one.
            BLProjectObjects.InsertProjectObjectsEstablishment(New List(Of BLProjectObjects) From {projectobj})
            ProjectObjectList_ = BLProjectObjects.GetProjectObjectForProjectId(projectId)

            ' The new object is identified by its establishment id and a non-null parent, which
            ' excludes the root.
            ProjectObjectId = (From np In ProjectObjectList_
                                Where np.dbEstablishmentId = EstablishmentId AndAlso np.dbParentId IsNot Nothing).Select(Function(np) np.dbProjectObjectId).FirstOrDefault

        End If
        Return ProjectObjectId
    End Function

    Function CreateObjectChecklist(ByVal projectId As Integer, ByVal EstablishmentId As Integer, ByRef pProjectObjectId As Integer, ByVal ChecklistId As Integer, ByRef Msg As String) As Boolean
        ' Does the same conditional project-object creation as CreateProjectObject. It then
        ' ensures a project service row links the resolved project object to ChecklistId, created
        ' with IsRelatorio True and Carga 1. It returns True even when nothing is inserted, and
        ' returns False only on an exception, with its message in Msg.
        Dim _BLProjectServices As New BLProjectServices
        Dim BLProjectObjectId As BLProjectObjects
        Dim CHTBLestablishment As New PI_Establishment
        Dim PIStatusinformation As New PI_StatusInformation
        Dim _bLEstablishment = New BLEstablishment
        Dim BLProjectObject As BLProjectObjects
        Dim dc As New BrareVio
        Dim _AllChecklist As List(Of BLServiceTypes)
        Dim ProjectObjectId1 As Integer = 0

        Try

            PIStatusinformation = DLStatusInformation.GetAllData().Select(Function(d) d).FirstOrDefault

            Dim ProjectObjectList = DLProjectObjects.GetProjectObjectForProjectId(projectId)
            ' The id of any existing object for this establishment. It is non-zero only when
            ' creation below is skipped.
            Dim ProjectObjectId = (From b In ProjectObjectList
                                Where b.EstablishmentID = EstablishmentId Select poId = b.ProjectObjectId).FirstOrDefault

            If EstablishmentId <> 0 And projectId <> 0 And projectId <> Integer.MaxValue And ProjectObjectId = 0 Then
                CHTBLestablishment = (From a In DLEstablishment.GetData()
                                      Where a.ID = EstablishmentId).FirstOrDefault()
                Dim projectobj As New BLProjectObjects
                Dim ProjectObjectList_ As New List(Of BLProjectObjects)

                Dim ProjectObjectId_ = (From b In DLProjectObjects.GetProjectObjectForProjectId(projectId)
                            Where b.ParentId Is Nothing Select poId = b.ProjectObjectId).FirstOrDefault

                projectobj.dbProjectId = projectId
                If CHTBLestablishment IsNot Nothing Then
                    projectobj.dbObjectName = CHTBLestablishment.NameofEstablishment
                    projectobj.dbAddress = CHTBLestablishment.Addresses
                    projectobj.dbLocalidade = CHTBLestablishment.Location
                    projectobj.dbCountryId = CHTBLestablishment.CountryId_DormeVelMastCountry
                    projectobj.dbDistrito = CHTBLestablishment.District
                    projectobj.dbCodigoPostal = CHTBLestablishment.PostalCode
                    projectobj.dbEstablishmentId = CHTBLestablishment.ID
                End If
                projectobj.dbParentId = ProjectObjectId_
                projectobj.dbGoObjectType = "O"
                projectobj.dbRelatorioTypeId = Nothing
                projectobj.dbNaturezaId = Nothing
                projectobj.dbTypologiaId = Nothing
                If PIStatusinformation IsNot Nothing Then
                    projectobj.dbStatusID_PI_StatusInformation = PIStatusinformation.ID
                Else
                    projectobj.dbStatusID_PI_StatusInformation = Nothing
                End If
                BLProjectObjects.InsertProjectObjectsEstablishment(New List(Of BLProjectObjects) From {projectobj})
                ProjectObjectList_ = BLProjectObjects.GetProjectObjectForProjectId(projectId)

                ProjectObjectId1 = (From np In ProjectObjectList_
                                    Where np.dbEstablishmentId = EstablishmentId AndAlso np.dbParentId IsNot Nothing).Select(Function(np) np.dbProjectObjectId).FirstOrDefault
            End If

            ' pProjectObjectId is resolved as follows. A newly created id always wins. Otherwise a
            ' caller value of 0 is replaced by the existing object's id. For example, caller 0
            ' with existing 42 gives 42, caller 15 with a new 50 gives 50, and caller 15 with
            ' nothing created keeps 15.
            If ProjectObjectId1 = 0 And pProjectObjectId = 0 Then
                pProjectObjectId = ProjectObjectId
            End If

            ' IIf evaluates both branches and returns Object, which is converted back to Int32
            ' here.
            Dim _pojectObjectId As Int32 = IIf(ProjectObjectId1 = 0, pProjectObjectId, ProjectObjectId1)
            pProjectObjectId = _pojectObjectId

            Dim listProjectService = dc.DormeVelProjectServices
            ' Looks for an existing service row with this project object and service id, querying
            ' the data context directly.
            Dim ProjectServiceId = (From a In listProjectService Where a.ProjectObjectId = _pojectObjectId And a.ServiceId = ChecklistId Select psId = a.ProjectServiceId).FirstOrDefault
            ' Skipped when the link already exists, so repeated calls create no duplicates. Also
            ' skipped when no project object was resolved (0).
            If ProjectServiceId = 0 And _pojectObjectId <> 0 Then
                _BLProjectServices.dbProjectObjectId = IIf(ProjectObjectId1 = 0, pProjectObjectId, ProjectObjectId1)
                _BLProjectServices.dbServiceId = ChecklistId
                _BLProjectServices.dbIsRelatorio = True
                _BLProjectServices.dbCarga = 1
                BLProjectServices.InsertProjectServices(_BLProjectServices)
            End If
            Return True

        Catch ex As Exception

            Msg = ex.Message
            Return False
        End Try

    End Function


    Function CheckScheduleExist(ByVal ProjectId As Int64, ByVal EstablishmentId As Integer, ByVal ChecklistId As Integer, ByVal pScheduleDate As Date, ByVal pStartTime As Date, _
                        ByVal TechnicoId As Integer, ByVal Carga As Double, ByRef strMsg As String) As Boolean

        ' Returns True when scheduling must be refused, with the reason in strMsg, and False when
        ' the slot is free. The checks run in order: setup start time and lunch, then technician
        ' occupancy, then whether the checklist is already assigned on that date. Any exception
        ' also returns True, leaving strMsg as it was.
        Dim dc As New BrareVio

        Dim IsWorkingTime As Boolean = False
        Dim isExist As Boolean = False
        Dim _CurrentWorkingSchedule As List(Of BLAgendamentorSchedule) = New List(Of BLAgendamentorSchedule)
        Dim _ProjectObjects As New List(Of BLProjectObjects)
        Dim pProjectObjectId As Integer = 0
        Try
            ' A timing failure returns True with the message ReloadAgendamentorTimings wrote.
            If ReloadAgendamentorTimings(TechnicoId, CType(pScheduleDate, Nullable(Of System.DateTime)), CType(pStartTime, Nullable(Of System.DateTime)), strMsg) = False Then
                Return True
            End If

            ' Joins the date part of pScheduleDate with the hour and minute of pStartTime as text,
            ' and converts the result back to Date under the current culture. A 14:35:50 start on
            ' the schedule day becomes that day at 14:35, with the seconds dropped.
            Dim start_time As Date = pScheduleDate.Date & " " & Format(pStartTime, "HH:mm")
            _ProjectObjects = BLProjectObjects.GetProjectObjectForProjectId(CType(ProjectId, Integer))

            ' Only objects of this establishment are kept. The first one supplies the project
            ' object id, and when there are none the id stays 0.
            _ProjectObjects = (From A In _ProjectObjects
                                  Where A.dbEstablishmentId = EstablishmentId).Select(Function(A) A).ToList()
            If _ProjectObjects.Count <> 0 Then
                pProjectObjectId = _ProjectObjects(0).dbProjectObjectId
            End If
            ' IsWorkingTime and isExist both start False and are checked after this call to decide
            ' the outcome. The returned slot list itself is not used.
            _CurrentWorkingSchedule = BLAgendamentorSchedule.getStartDatePaging(0, TechnicoId, start_time, Carga, 0, 10, 0, Nothing, ProjectId, pProjectObjectId, ChecklistId, IsWorkingTime, False, isExist)
            ' An occupied technician is reported before a duplicate checklist, so only that
            ' message appears when both hold.
            If IsWorkingTime = True Then
                strMsg = "Acesso negado! O técnico já se encontra alocado para a data pretendida"
                Return True
            End If
            If isExist = True Then
                strMsg = "A checklist já está atribuída nesta data."
                Return True
            End If

            Return False
        Catch ex As Exception
            Return True
        End Try

    End Function

    Function CreateQuickSchedule(ByVal lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean
        ' Processes each request in order. It first resolves the project object: when the id is 0
        ' and an establishment is given, it finds or creates the object; otherwise it derives the
        ' establishment from the object. It then creates the schedule when the project id is
        ' positive. It returns True unless an exception escapes, even if individual schedules come
        ' back as 0.
        Try
            Dim lstProjectObject As New List(Of BLProjectObjects)
            Dim scheduleId As Int64 = 0
            ' The output list is always replaced, so it reflects only this call.
            scheduleIds = New List(Of String)
            If lstQuickSchedule.Count > 0 Then
                For Each quickSchedule In lstQuickSchedule

                    ' A dbProjectObjectId left at its default Int32.MaxValue is not 0, so such a
                    ' request takes the other branch and looks that id up.
                    If quickSchedule.dbProjectObjectId = 0 AndAlso quickSchedule.dbEstablishmentID > 0 Then
                        lstProjectObject = BLProjectObjects.GetProjectObjectForProjectId(quickSchedule.dbProjectId)
                        lstProjectObject = (From A In lstProjectObject
                                         Where A.dbEstablishmentId = quickSchedule.dbEstablishmentID).Select(Function(A) A).ToList()
                        If lstProjectObject.Count = 0 Then
                            ' Reached only when the project has no object for this establishment,
                            ' which matches the condition under which CreateProjectObject actually
                            ' inserts.
                            quickSchedule.dbProjectObjectId = CreateProjectObject(quickSchedule.dbProjectId, CInt(quickSchedule.dbEstablishmentID))
                        Else
                            quickSchedule.dbProjectObjectId = lstProjectObject(0).dbProjectObjectId
                        End If
                    Else
                        ' When the project object is not found, FirstOrDefault supplies the
                        ' default establishment id.
                        quickSchedule.dbEstablishmentID = (From PO In DLProjectObjects.GetProjectObject(quickSchedule.dbProjectObjectId) Select PO.EstablishmentID).FirstOrDefault()
                    End If

                    If quickSchedule.dbProjectId > 0 Then
                        ' dbStartTime.Value throws when no start time is set. The exception stops
                        ' the loop, so schedules already created for earlier requests remain, and
                        ' the method returns False. strReturnMessage is overwritten on each pass
                        ' and ends up holding the last schedule's message.
                        scheduleId = CreateSchedule(quickSchedule.dbProjectId, quickSchedule.dbEmployeeId, quickSchedule.dbEstablishmentID, quickSchedule.dbServiceTypeId, quickSchedule.dbScheduleDate, quickSchedule.dbStartTime.Value, quickSchedule.dbEndTime, quickSchedule.dbCarga, quickSchedule.dbReferenceNumber, quickSchedule.dbCreatedUserId, quickSchedule.dbIs_AdHoc, quickSchedule.dbIsPrimary, strReturnMessage)
                        ' The Int64 id is converted to text on adding, so 123 becomes "123", and a
                        ' failed schedule adds "0".
                        scheduleIds.Add(scheduleId)
                    End If

                Next
            End If

            Return True
        Catch ex As Exception

            scheduleIds = Nothing
            strReturnMessage = ex.Message
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Inserts only a schedule header with status 4 from the request's fields, applying the same
    ''' reference fallback as CreateSchedule. It creates no project object, service link or time
    ''' slots, and does not set start, end, ad-hoc or primary. It returns True whenever no exception
    ''' occurs, with the insert's result in scheduleId.
    ''' </summary>
    Function CreateQuickScheduleForFeedback(ByVal quickSchedule As QuickProcess, ByRef strReturnMessage As String, ByRef scheduleId As Int64) As Boolean

        Try
            Dim lstProjectObject As New List(Of BLProjectObjects)

            Dim Agendamentor As New BLAgendamentor

            If String.IsNullOrEmpty(quickSchedule.dbReferenceNumber) OrElse quickSchedule.dbReferenceNumber = "(null)" Then

                Agendamentor.dbReferenceNumber = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0).ToString()

            Else
                Agendamentor.dbReferenceNumber = quickSchedule.dbReferenceNumber
            End If

            Agendamentor.dbScheduleDate = quickSchedule.dbScheduleDate
            Agendamentor.dbTechnicoId = quickSchedule.dbEmployeeId
            Agendamentor.dbProjectId = quickSchedule.dbProjectId
            Agendamentor.dbProjectObjectId = quickSchedule.dbProjectObjectId
            Agendamentor.dbProjectServiceId = quickSchedule.dbServiceTypeId
            Agendamentor.dbAgendamentorStatusId = 4 'feedback status 4
            Agendamentor.dbCreatedUserId = quickSchedule.dbCreatedUserId

            Dim strNewReferenceNumber = 0
            ' strReturnMessage is passed in the position where CreateSchedule passes its
            ' schedule-reference variable.
            scheduleId = BLAgendamentor.InsertAgendamentorNew(Agendamentor, strReturnMessage, strNewReferenceNumber)

            Return True
        Catch ex As Exception
            scheduleId = 0
            strReturnMessage = ex.Message
            Return False
        End Try

    End Function

    Function CreateScheduleFromMobile(ByVal pEntityId As Integer, ByVal pEntityName As String, ByVal pLoginUserId As Integer, ByVal pCheckListId As Integer, ByVal pScheduleDate As Date, ByVal ReferenceNumber As String, ByRef scheduleId As Int64, ByVal pMsg As String) As Int64
        ' Builds the chain from an entity and a checklist. The product comes from the checklist's
        ' service type. It reuses the entity's first establishment or creates "E_<name>", reuses
        ' the project for product and entity or creates "P_<product>_<name>", then ensures the
        ' project object and checklist link and inserts a status-4 header for the login user. With
        ' product 7 and entity "Loja", the new names are "E_Loja", "C_Loja" and "P_7_Loja".
        Try
            Dim EstablishmentId As Int64 = 0
            Dim objBLEstablishment As New BLEstablishment

            'ProjectList
            Dim objBlProject As New BLProjects

            Dim BlProjectBasic As New DormeVelProjectBasic

            Dim ProjectObjectId As Int64 = 0

            Dim ProjectId As Int64 = 0

            Dim ScheduleId_ As Int64 = 0

            ' An unknown checklist, or one without a service type, throws here. The catch then
            ' sets scheduleId to 0.
            Dim product As Int64 = BLServiceTypes.GetServiceType(pCheckListId).FirstOrDefault.dbPIServiceTypeId.Value

            Dim blScheduleId As Int64 = 0

            Dim objAgendamentor As BLAgendamentor

            'Get project
            BlProjectBasic = objBlProject.GetProjectsByProductIdAndEntityId(product, pEntityId)


            ' The establishment lookup runs twice when the entity has one; the first establishment
            ' returned is used.
            If objBLEstablishment.GetEstablishmentByEntity(pEntityId).Count > 0 Then
                EstablishmentId = objBLEstablishment.GetEstablishmentByEntity(pEntityId).FirstOrDefault.dbID
            Else
                'Create Establishment
                EstablishmentId = CreateEstablishment("E_" + pEntityName, String.Empty, String.Empty, String.Empty, pEntityId, 0, pLoginUserId, pMsg)
            End If

            If BlProjectBasic IsNot Nothing AndAlso BlProjectBasic.ProjectId > 0 Then
                ProjectId = BlProjectBasic.ProjectId
            Else

                ' Reuses the first client GetAllClients returns, whatever entity it belongs to. A
                ' "C_" client is created only when no client exists at all.
                Dim BlClient = New BLClients().GetAllClients().FirstOrDefault
                Dim clientId As Integer = 0

                If BlClient IsNot Nothing Then
                    clientId = BlClient.dbClientId
                Else
                    clientId = CreateClient("C_" + pEntityName, pLoginUserId, pMsg)

                End If

                'Create Project
                ProjectId = CreateProject("P_" & product & "_" & pEntityName, clientId, pLoginUserId, pEntityId, product, pMsg)

            End If

            ' ProjectObjectId starts at 0 and is filled by reference with the resolved project
            ' object. The Boolean result is not checked.
            CreateObjectChecklist(ProjectId, EstablishmentId, ProjectObjectId, pCheckListId, pMsg)

            Dim pAgndamentor As New BLAgendamentor


            pAgndamentor.dbAgendamentorStatusId = 4
            pAgndamentor.dbProjectId = ProjectId
            pAgndamentor.dbProjectObjectId = ProjectObjectId
            pAgndamentor.dbProjectServiceId = pCheckListId
            ' ToShortDateString drops the time. The text is converted back to Date under the
            ' current culture.
            pAgndamentor.dbScheduleDate = pScheduleDate.ToShortDateString
            pAgndamentor.dbReferenceNumber = ReferenceNumber

            pAgndamentor.dbTechnicoId = pLoginUserId
            pAgndamentor.dbCreatedUserId = pLoginUserId

            ' pMsg is passed ByVal, so this reset and any message the insert writes stay inside
            ' the method.
            pMsg = String.Empty
            scheduleId = BLAgendamentor.InsertAgendamentorNew(pAgndamentor, pMsg, blScheduleId)

            ' Returning Nothing from an Int64 function yields 0. The schedule id reaches the
            ' caller only through scheduleId.
            Return Nothing

        Catch ex As Exception
            scheduleId = 0
            pMsg = ex.Message
            Return Nothing
        End Try
    End Function


End Class
