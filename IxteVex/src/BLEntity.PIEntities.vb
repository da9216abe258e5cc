' Holds one entity record as a serializable data contract and also provides the business
' operations that read, insert, update and delete such records. Reads start from
' DLEntity.GetData() or a BrareVio context, are narrowed with LINQ and then projected into
' BLEntity objects, mostly through the shared GetData function, before being turned into lists.
' Insert and update set zero foreign keys to Nothing, check for duplicate NIF and, on update,
' duplicate code values, map the object onto a PI_Entity and save it through DLEntity. They report
' the outcome through the ByRef messageKey and fieldKey arguments and throw on a NIF clash.
' Inserting an establishment, updating and deleting push an internal-table notification when the
' entity type code is "D" or "O". Each method opens its own BrareVio context, so no state is
' shared between calls apart from the property values.
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
''' <summary>
''' DataContract with DataMember on every property means all of these values travel when the object
''' is serialized, including audit fields and the lookup descriptions filled by the projections.
''' </summary>
<DataContract()>
Public Class BLEntity
    Inherits BaseBusiness


#Region " Properties "

    ''' <summary>
    ''' Stored as Int64 but written only through the Integer setter, so it always fits the Integer
    ''' getter; until a caller assigns it, the value is Integer.MaxValue rather than 0.
    ''' </summary>
    Private _dbID As Int64 = Integer.MaxValue
    ''' <summary>
    ''' Indicating the ID of the specified table
    ''' </summary>
    <DataMember()>
    Public Property dbID() As Integer
        Get
            Return _dbID
        End Get
        Set(ByVal value As Integer)
            _dbID = value
        End Set
    End Property
    Private _dbCode As String
    <DataMember()>
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at DateTime.MaxValue rather than Nothing; InsertPIEntity overwrites it with the
    ''' current time before saving.
    ''' </summary>
    Private _dbCreationDate As DateTime? = DateTime.MaxValue
    ''' <summary>
    ''' CreationDate field in table.
    ''' </summary>
    <DataMember()>
    Public Property dbCreationDate() As DateTime?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime?)
            _dbCreationDate = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at DateTime.MaxValue; UpdatePIEntity overwrites it with the current time before
    ''' saving.
    ''' </summary>
    Private _dbModifiedDate As DateTime? = DateTime.MaxValue
    ''' <summary>
    ''' ModifiedDate field in table.
    ''' </summary>
    <DataMember()>
    Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property
    Private _dbName As String
    <DataMember()>
    Public Property dbName() As String
        Get
            Return _dbName
        End Get
        Set(ByVal value As String)
            _dbName = value
        End Set
    End Property
    Private _dbNIF As String
    <DataMember()>
    Public Property dbNIF() As String
        Get
            Return _dbNIF
        End Get
        Set(ByVal value As String)
            _dbNIF = value
        End Set
    End Property
    ''' <summary>
    ''' Nullable foreign keys start as Nothing (New Long? has no value), so an unset activity
    ''' reference is null rather than 0.
    ''' </summary>
    Private _dbID_PI_EconomicActivity_CAEPrincipal As Long? = New Long?
    <DataMember()>
    Public Property dbID_PI_EconomicActivity_CAEPrincipal() As Long?
        Get
            Return _dbID_PI_EconomicActivity_CAEPrincipal
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_EconomicActivity_CAEPrincipal = value
        End Set
    End Property
    Private _dbID_PI_EconomicActivity_CAESecondary As Long? = New Long?
    <DataMember()>
    Public Property dbID_PI_EconomicActivity_CAESecondary() As Long?
        Get
            Return _dbID_PI_EconomicActivity_CAESecondary
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_EconomicActivity_CAESecondary = value
        End Set
    End Property
    Private _dbEconomicGroup As String
    <DataMember()>
    Public Property dbEconomicGroup() As String
        Get
            Return _dbEconomicGroup
        End Get
        Set(ByVal value As String)
            _dbEconomicGroup = value
        End Set
    End Property
    Private _dbOtherCompanies As String
    <DataMember()>
    Public Property dbOtherCompanies() As String
        Get
            Return _dbOtherCompanies
        End Get
        Set(ByVal value As String)
            _dbOtherCompanies = value
        End Set
    End Property
    Private _dbTelephone As String
    <DataMember()>
    Public Property dbTelephone() As String
        Get
            Return _dbTelephone
        End Get
        Set(ByVal value As String)
            _dbTelephone = value
        End Set
    End Property
    Private _dbFax As String
    <DataMember()>
    Public Property dbFax() As String
        Get
            Return _dbFax
        End Get
        Set(ByVal value As String)
            _dbFax = value
        End Set
    End Property
    Private _dbEmail As String
    <DataMember()>
    Public Property dbEmail() As String
        Get
            Return _dbEmail
        End Get
        Set(ByVal value As String)
            _dbEmail = value
        End Set
    End Property
    Private _dbURL As String
    <DataMember()>
    Public Property dbURL() As String
        Get
            Return _dbURL
        End Get
        Set(ByVal value As String)
            _dbURL = value
        End Set
    End Property
    Private _dbObservations As String
    <DataMember()>
    Public Property dbObservations() As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as String.Empty rather than Nothing, so code that reads the address before any
    ''' assignment gets an empty string.
    ''' </summary>
    Private _dbAddress As String = String.Empty
    <DataMember()>
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(ByVal value As String)
            _dbAddress = value
        End Set
    End Property
    Private _dbCreatorUserId As Integer?
    <DataMember()>
    Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value
        End Set
    End Property
    Private _dbModifiedUserId As Integer?
    <DataMember()>
    Public Property dbModifiedUserId() As Integer?
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property
    ''' <summary>
    ''' Non-nullable type key; GetPI_EntitytypeDistributor looks it up to pick the notification
    ''' channel, and the NIF duplicate check passes it on to the data layer.
    ''' </summary>
    Private _dbID_PI_EntityType As Long
    <DataMember()>
    Public Property dbID_PI_EntityType() As Long
        Get
            Return _dbID_PI_EntityType
        End Get
        Set(ByVal value As Long)
            _dbID_PI_EntityType = value
        End Set
    End Property
    ''' <summary>
    ''' Filled by GetData and the two search projections from the related type's Description;
    ''' nothing in this class writes it back to the database.
    ''' </summary>
    Private _dbEntityType As String
    <DataMember()>
    Public Property dbEntityType() As String
        Get
            Return _dbEntityType
        End Get
        Set(ByVal value As String)
            _dbEntityType = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the single-character type code from PI_EntityTypes ("D" and "O" trigger notifications,
    ''' and "C" is the type the client searches use); only the shared GetData projection sets it.
    ''' </summary>
    Private _dbEntidadeType As Char
    <DataMember()>
    Public Property dbEntidadeType() As Char
        Get
            Return _dbEntidadeType
        End Get
        Set(ByVal value As Char)
            _dbEntidadeType = value
        End Set
    End Property
    Private _dbID_PI_Title As Long? = New Long?
    <DataMember()>
    Public Property dbID_PI_Title() As Long?
        Get
            Return _dbID_PI_Title
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_Title = value
        End Set
    End Property
    ''' <summary>
    ''' Description of the related title; GetAllPIEntitiesNameAndNIF is the only projection here
    ''' that sets it.
    ''' </summary>
    Private _dbTitle As String
    <DataMember()>
    Public Property dbTitle() As String
        Get
            Return _dbTitle
        End Get
        Set(ByVal value As String)
            _dbTitle = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as String.Empty, like dbAddress.
    ''' </summary>
    Private _dbContact As String = String.Empty
    <DataMember()>
    Public Property dbContact() As String
        Get
            Return _dbContact
        End Get
        Set(ByVal value As String)
            _dbContact = value
        End Set
    End Property
    Private _dbDoorNo As String
    <DataMember()>
    Public Property dbDoorNo() As String
        Get
            Return _dbDoorNo
        End Get
        Set(ByVal value As String)
            _dbDoorNo = value
        End Set
    End Property
    Private _dbFloor As String
    <DataMember()>
    Public Property dbFloor() As String
        Get
            Return _dbFloor
        End Get
        Set(ByVal value As String)
            _dbFloor = value
        End Set
    End Property
    Private _dbBlock As String
    <DataMember()>
    Public Property dbBlock() As String
        Get
            Return _dbBlock
        End Get
        Set(ByVal value As String)
            _dbBlock = value
        End Set
    End Property
    Private _dbPostalCode As String
    <DataMember()>
    Public Property dbPostalCode() As String
        Get
            Return _dbPostalCode
        End Get
        Set(ByVal value As String)
            _dbPostalCode = value
        End Set
    End Property
    Private _dbLocation As String
    <DataMember()>
    Public Property dbLocation() As String
        Get
            Return _dbLocation
        End Get
        Set(ByVal value As String)
            _dbLocation = value
        End Set
    End Property
    ''' <summary>
    ''' Insert and update turn a value of 0 into Nothing before saving, so an unset postal code
    ''' reference is stored as null.
    ''' </summary>
    Private _dbID_PI_PostalCode As Long? = New Long?
    <DataMember()>
    Public Property dbID_PI_PostalCode() As Long?
        Get
            Return _dbID_PI_PostalCode
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_PostalCode = value
        End Set
    End Property
    ''' <summary>
    ''' Insert and update turn 0 into Nothing; the save paths then copy it onto the PI_Entity
    ''' explicitly after mapping.
    ''' </summary>
    Private _dbRegionId_DormeVelMastRegions As Integer? = New Integer?
    <DataMember()>
    Public Property dbRegionId_DormeVelMastRegions() As Integer?
        Get
            Return _dbRegionId_DormeVelMastRegions
        End Get
        Set(ByVal value As Integer?)
            _dbRegionId_DormeVelMastRegions = value
        End Set
    End Property
    ''' <summary>
    ''' Insert and update turn 0 into Nothing before mapping, so "no country" is stored as null.
    ''' </summary>
    Private _dbCountryId_DormeVelMastCountry As Integer? = New Integer?
    <DataMember()>
    Public Property dbCountryId_DormeVelMastCountry() As Integer?
        Get
            Return _dbCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Integer?)
            _dbCountryId_DormeVelMastCountry = value
        End Set
    End Property

    ''' <summary>
    ''' Auto-implemented and Nothing until set; every insert and update path copies it onto the
    ''' PI_Entity explicitly after MapToLinqEntity.
    ''' </summary>
    <DataMember()>
    Public Property dbOfflineAccess As Nullable(Of Boolean)

    Private _dbCountry As String
    <DataMember()>
    Public Property dbCountry() As String
        Get
            Return _dbCountry
        End Get
        Set(ByVal value As String)
            _dbCountry = value
        End Set
    End Property
    Private _dbLatitude As String
    <DataMember()>
    Public Property dbLatitude() As String
        Get
            Return _dbLatitude
        End Get
        Set(ByVal value As String)
            _dbLatitude = value
        End Set
    End Property
    Private _dbLongitude As String
    <DataMember()>
    Public Property dbLongitude() As String
        Get
            Return _dbLongitude
        End Get
        Set(ByVal value As String)
            _dbLongitude = value
        End Set
    End Property
    ''' <summary>
    ''' GetData copies the nullable value unchanged, while the two search projections use
    ''' GetValueOrDefault, so there a missing technician comes back as 0 instead of Nothing.
    ''' </summary>
    Private _dbEmployeeId_DormeVelEmployeeBasics_Technico As Integer? = New Integer?
    <DataMember()>
    Public Property dbEmployeeId_DormeVelEmployeeBasics_Technico() As Integer?
        Get
            Return _dbEmployeeId_DormeVelEmployeeBasics_Technico
        End Get
        Set(ByVal value As Integer?)
            _dbEmployeeId_DormeVelEmployeeBasics_Technico = value
        End Set
    End Property
    Private _dbID_PI_ExternalUsers As Long? = New Long?
    <DataMember()>
    Public Property dbID_PI_ExternalUsers() As Long?
        Get
            Return _dbID_PI_ExternalUsers
        End Get
        Set(ByVal value As Long?)
            _dbID_PI_ExternalUsers = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing until set, so "not specified" is kept apart from an explicit False.
    ''' </summary>
    Private _dbAllowCredit As Boolean?
    ''' <summary>
    ''' Indicates whether credit is allowed or not for Entity
    ''' </summary>
    <DataMember()>
    Public Property dbAllowCredit() As Boolean?
        Get
            Return _dbAllowCredit
        End Get
        Set(ByVal value As Boolean?)
            _dbAllowCredit = value
        End Set
    End Property
    ''' <summary>
    ''' In the CAR vertical, InsertPIEntity uses this code to find an existing entity and updates
    ''' that row instead of inserting a new one.
    ''' </summary>
    Private _dbErp_ClientCode As String
    ''' <summary>
    ''' For importing the ERP client code
    ''' </summary>
    <DataMember()>
    Public Property dbErp_ClientCode() As String
        Get
            Return _dbErp_ClientCode
        End Get
        Set(ByVal value As String)
            _dbErp_ClientCode = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' To Get All PIEntities
    ''' </summary>
    ''' <returns>A collection of All PIEntities</returns>
    Public Function GetAllPIEntities() As List(Of BLEntity)
        ' GetData builds the projection on the data layer's query, and ToList runs it once, so the
        ' whole table is loaded into memory.
        Return GetData(DLEntity.GetData()).ToList()
    End Function

    ''' <summary>
    ''' To Get All PIEntities By Entity Type
    ''' </summary>
    ''' <returns>A collection of All PIEntities By Entity Type</returns>
    Public Function GetAllPIEntitiesByType(ByVal pEntityType As Char) As List(Of BLEntity)
        ' If no PI_EntityTypes row has the given code, FirstOrDefault leaves EntityId at 0 and the
        ' filter below then matches only entities whose type ID is 0.
        Dim EntityId As Integer
        Dim objDB = New BrareVio()
        EntityId = (From a In objDB.PI_EntityTypes Where a.EntityType = pEntityType Select a.ID).FirstOrDefault()

        Return GetData(From a In DLEntity.GetData() Where a.ID_PI_EntityType = EntityId).ToList()
    End Function
    ''' <summary>
    ''' A type ID of 0 or less means "no filter" and returns every entity.
    ''' </summary>
    Public Function GetAllPIEntitiesByEntityType(ByVal pEntityTypeID As Long) As List(Of BLEntity)
        Dim objDB = New BrareVio()
        If pEntityTypeID > 0 Then
            Return GetData(From a In DLEntity.GetData() Where a.ID_PI_EntityType = pEntityTypeID).ToList()
        Else
            Return GetData(DLEntity.GetData()).ToList()
        End If

    End Function

    Public Function GetLoggedinUserClients(ByVal userId As Integer) As List(Of BLEntity)
        ' Filters only on the creator, so entities of every type created by that user are
        ' returned.
        Return GetData(From a In DLEntity.GetData() Where a.CreatorUserId = userId).ToList()
    End Function
    ''' <summary>
    ''' Public entry point for inserts; passing an Int64 as the fourth argument makes overload
    ''' resolution pick the Friend overload below, with Int64.MaxValue as the userId.
    ''' </summary>
    Public Function InsertPIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, Optional ByVal clientId As Integer = 0, Optional ByVal productId As Integer = 0) As Int64
        Return InsertPIEntity(pEntityDetails, messageKey, fieldKey, Int64.MaxValue, clientId, productId)
    End Function

    ''' <summary>
    ''' Builds a default establishment from the entity's own name, address, contact and location
    ''' fields, pushes a type-based notification and saves the establishment through
    ''' DLEstablishment. It returns the data layer's result, or 0 if any step throws, because the
    ''' exception is only logged.
    ''' </summary>
    Public Function InsertEstablishment(ByVal pBLEntity As BLEntity, Id_PIentity As Long) As Int64
        Try
            'insert establishement by default
            Dim objPIEstablishment As BralaVex.PI_Establishment
            objPIEstablishment = New BralaVex.PI_Establishment()

            objPIEstablishment.ID_PI_Entity = Id_PIentity
            objPIEstablishment.NameofEstablishment = pBLEntity.dbName
            objPIEstablishment.Addresses = pBLEntity.dbAddress
            objPIEstablishment.PostalCode = pBLEntity.dbPostalCode
            objPIEstablishment.ID_PI_PostalCode = pBLEntity.dbID_PI_PostalCode
            ' New default establishments are never marked as the invoice address.
            objPIEstablishment.InvoiceAddress = False
            objPIEstablishment.NIF = pBLEntity.dbNIF
            objPIEstablishment.Telephone = pBLEntity.dbTelephone
            objPIEstablishment.DoorNo = pBLEntity.dbDoorNo
            objPIEstablishment.Floor = pBLEntity.dbFloor
            objPIEstablishment.Block = pBLEntity.dbBlock
            objPIEstablishment.EMail = pBLEntity.dbEmail
            objPIEstablishment.County = pBLEntity.dbCountry
            objPIEstablishment.CountryId_DormeVelMastCountry = pBLEntity.dbCountryId_DormeVelMastCountry
            objPIEstablishment.Observation = pBLEntity.dbObservations
            objPIEstablishment.CreationDate = GetCurrentDateTime()
            objPIEstablishment.Location = pBLEntity.dbLocation
            objPIEstablishment.RegionId_DormeVelMastRegions = pBLEntity.dbRegionId_DormeVelMastRegions
            ' The notification channel depends on the entity type code: "D" and "O" each have
            ' their own key, and any other code, including the empty string for an unknown type
            ' ID, pushes nothing.
            Dim TypeActiveTeam As String = GetPI_EntitytypeDistributor(pBLEntity.dbID_PI_EntityType)
            Dim objBLNotifications As New BLNotifications
            'insert Notification
            If TypeActiveTeam = "D" Then
                ' The notification is pushed before the insert on the next lines, so it is still
                ' sent when DLEstablishment.InsertEstablishment fails afterwards.
                objBLNotifications.PushNotificationInternalTables(pBLEntity.dbCreatorUserId, "ITDIS")
            ElseIf TypeActiveTeam = "O" Then
                objBLNotifications.PushNotificationInternalTables(pBLEntity.dbCreatorUserId, "ITCOMERCIALIZADORA")
            End If

            Return DLEstablishment.InsertEstablishment(objPIEstablishment)
        Catch ex As Exception
            ' Errors are logged and swallowed; execution then leaves the function with the default
            ' Int64 value 0, which callers must read as failure.
            Logger.ErrorLog("Error in Business BLEntity Class Functionname InsertEstablishment() " & ex.Message, "")
        End Try

    End Function
    ''' <summary>
    ''' To Insert PIEntity
    ''' </summary>
    ''' <returns>Newly inserted EntityID</returns>
    Friend Function InsertPIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, ByVal userId As Int64, ByVal clientId As Integer, ByVal productId As Integer) As Int64

        ' Inserts an entity or, in the CAR vertical, updates an existing one with the same ERP
        ' client code. It returns the new or updated ID from the data layer, or throws when the
        ' NIF is already used; messageKey and fieldKey report which case happened.
        Dim objPIEntity As New BralaVex.PI_Entity
        Dim BrareVio As New BrareVio()

        ' The creation date is stamped before the Nothing check below, so pEntityDetails must not
        ' be Nothing.
        pEntityDetails.dbCreationDate = GetCurrentDateTime()
        If Not pEntityDetails Is Nothing Then
            ' Comparing a Long? that is Nothing with 0 yields Nothing, which If treats as False,
            ' so only an explicit 0 is rewritten and an existing null stays null.
            If pEntityDetails.dbID_PI_PostalCode = 0 Then
                pEntityDetails.dbID_PI_PostalCode = Nothing
            End If
            If pEntityDetails.dbCountryId_DormeVelMastCountry = 0 Then
                pEntityDetails.dbCountryId_DormeVelMastCountry = Nothing
            End If
            If pEntityDetails.dbRegionId_DormeVelMastRegions = 0 Then
                pEntityDetails.dbRegionId_DormeVelMastRegions = Nothing
            End If
        End If
        Dim isPortugal As Boolean = False
        ' The ERP code match applies only when the default vertical is "CAR", compared
        ' case-insensitively by upper-casing it.
        If New BLTranslation().GetDefaultVertical().ToUpper = "CAR" Then
            isPortugal = True
        End If
        ' Example: dbID 0 with ERP code X and an existing PI_Entities row 42 with code X sets dbID
        ' to 42 and delegates to UpdatePIEntity, whose code and NIF checks then apply and whose
        ' messageKey ("Updated" or "Duplication") is returned to the caller.
        If isPortugal = True AndAlso pEntityDetails.dbID = 0 AndAlso Not String.IsNullOrEmpty(pEntityDetails.dbErp_ClientCode) Then
            Dim cliId As Integer
            cliId = (From a In BrareVio.PI_Entities Where a.Erp_ClientCode = pEntityDetails.dbErp_ClientCode Select a.ID).FirstOrDefault()
            If cliId > 0 Then
                pEntityDetails.dbID = cliId
                Return UpdatePIEntity(pEntityDetails, messageKey, fieldKey)
            End If
        End If

        ' In VB, comparing a string with Nothing treats Nothing as "", so this branch covers both
        ' a null and an empty NIF; an entity without a NIF skips the duplicate check entirely.
        If pEntityDetails.dbNIF = Nothing Or pEntityDetails.dbNIF = String.Empty Then
            messageKey = "Added"
            ' Location, region and offline access are assigned again after MapToLinqEntity, so
            ' these three values always come from pEntityDetails whatever the mapping does.
            MapToLinqEntity(pEntityDetails, objPIEntity)
            objPIEntity.Location = pEntityDetails.dbLocation
            objPIEntity.RegionId_DormeVelMastRegions = pEntityDetails.dbRegionId_DormeVelMastRegions
            objPIEntity.OfflineAccess = pEntityDetails.dbOfflineAccess
            Return DLEntity.InsertPIEntity(objPIEntity)

        ElseIf (pEntityDetails.dbNIF <> Nothing Or pEntityDetails.dbNIF <> String.Empty) Then
            ' Uses the five-argument check, so when productId > 0 a NIF equal to the configured
            ' default NIF counts as unique and can be reused.
            If CheckDuplicationPIEntityForNIF(pEntityDetails.dbNIF, pEntityDetails.dbID, pEntityDetails.dbID_PI_EntityType, clientId, productId) = 0 Then
                messageKey = "Added"
                MapToLinqEntity(pEntityDetails, objPIEntity)
                objPIEntity.OfflineAccess = pEntityDetails.dbOfflineAccess
                objPIEntity.Location = pEntityDetails.dbLocation
                objPIEntity.RegionId_DormeVelMastRegions = pEntityDetails.dbRegionId_DormeVelMastRegions
                Return DLEntity.InsertPIEntity(objPIEntity)
            Else
                ' The ByRef keys are set before the throw, so a caller that catches the exception
                ' can still read "NIF" and "Duplication" from its own variables.
                fieldKey = "NIF"
                messageKey = "Duplication"
                Throw ExceptionContainer.PIException(GetDBString("msg_EntityNIFDuplicate", "NIF already exists. Enter valid NIF"), "InsertPIEntity") 'No need to insert a new record
            End If
        End If
    End Function

    ''' <summary>
    ''' To Update PIEntity
    ''' </summary>
    ''' <returns>Updated EntityID</returns>
    Public Function UpdatePIEntity(ByVal pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, Optional ByVal clientId As Integer = 0, Optional ByVal productId As Integer = 0) As Int64

        ' Saves changes to an existing entity after checking for duplicate code and NIF values. It
        ' returns the data layer's result, or the unchanged dbID without saving when the code is
        ' taken; a taken NIF throws.
        Dim objPIEntity As New BralaVex.PI_Entity
        Dim BrareVio As New BrareVio()

        ' Same zero-to-Nothing rule for the foreign keys as in InsertPIEntity; here, though, the
        ' modified date is stamped after the Nothing check, and the code check below also reads
        ' pEntityDetails.
        If Not pEntityDetails Is Nothing Then
            If pEntityDetails.dbID_PI_PostalCode = 0 Then
                pEntityDetails.dbID_PI_PostalCode = Nothing
            End If
            If pEntityDetails.dbCountryId_DormeVelMastCountry = 0 Then
                pEntityDetails.dbCountryId_DormeVelMastCountry = Nothing
            End If
            If pEntityDetails.dbRegionId_DormeVelMastRegions = 0 Then
                pEntityDetails.dbRegionId_DormeVelMastRegions = Nothing
            End If
        End If
        pEntityDetails.dbModifiedDate = GetCurrentDateTime()

        'insert Notification

        If CheckDuplicationPIEntityForCode(pEntityDetails.dbCode, pEntityDetails.dbID) = 0 Then
            Dim TypeActiveTeam As String = GetPI_EntitytypeDistributor(pEntityDetails.dbID_PI_EntityType)
            Dim objBLNotifications As BLNotifications = New BLNotifications
            ' The type-based notification is pushed once the code check passes, before the NIF
            ' check and the save, so it is also sent when the NIF check later throws.
            If TypeActiveTeam = "D" Then
                objBLNotifications.PushNotificationInternalTables(Nothing, "ITDIS")
            ElseIf TypeActiveTeam = "O" Then
                objBLNotifications.PushNotificationInternalTables(Nothing, "ITCOMERCIALIZADORA")
            End If
            messageKey = "Updated"
        Else
            ' A duplicate code does not throw: the method reports it through messageKey and
            ' fieldKey and returns the unchanged ID, so callers must inspect messageKey.
            fieldKey = "Código"
            messageKey = "Duplication"
            Return pEntityDetails.dbID 'No need to update a record
        End If

        ' messageKey is always "Updated" at this point, so this branch depends only on the NIF
        ' being null or empty, and no NIF duplicate check is made then.
        If (pEntityDetails.dbNIF = Nothing Or pEntityDetails.dbNIF = String.Empty) AndAlso messageKey = "Updated" Then
            messageKey = "Updated"
            MapToLinqEntity(pEntityDetails, objPIEntity)
            objPIEntity.Location = pEntityDetails.dbLocation
            objPIEntity.RegionId_DormeVelMastRegions = pEntityDetails.dbRegionId_DormeVelMastRegions
            objPIEntity.OfflineAccess = pEntityDetails.dbOfflineAccess
            Return DLEntity.UpdatePIEntity(objPIEntity)
        ElseIf pEntityDetails.dbNIF <> Nothing Or pEntityDetails.dbNIF <> String.Empty Then
            ' Same five-argument NIF check as on insert; the entity's own ID is passed along with
            ' the NIF.
            If CheckDuplicationPIEntityForNIF(pEntityDetails.dbNIF, pEntityDetails.dbID, pEntityDetails.dbID_PI_EntityType, clientId, productId) = 0 Then
                messageKey = "Updated"
                MapToLinqEntity(pEntityDetails, objPIEntity)
                objPIEntity.Location = pEntityDetails.dbLocation
                objPIEntity.RegionId_DormeVelMastRegions = pEntityDetails.dbRegionId_DormeVelMastRegions
                objPIEntity.OfflineAccess = pEntityDetails.dbOfflineAccess
                Return DLEntity.UpdatePIEntity(objPIEntity)
            Else
                fieldKey = "NIF"
                messageKey = "Duplication"
                ' Throws with the same localized message key as the insert path but with
                ' "UpdatePIEntity" as the second argument.
                Throw ExceptionContainer.PIException(GetDBString("msg_EntityNIFDuplicate", "NIF already exists. Enter valid NIF"), "UpdatePIEntity")
            End If
        End If
    End Function

    ''' <summary>
    ''' To update all PIEntities
    ''' </summary>
    ''' <returns>true if update success</returns>
    Public Function UpdateAllPIEntities(ByVal pEntities As List(Of BLEntity)) As Boolean
        ' Converts every item to a PI_Entity and hands the whole list to one data-layer call. Zero
        ' foreign keys are not turned into Nothing here, and the creation and modification dates
        ' and user IDs are not copied.
        Dim entities As New List(Of BralaVex.PI_Entity)
        Dim objDLEntity = New DLEntity
        ' pEntities must not be Nothing; an empty list skips the data layer and falls out of the
        ' function with the default value False.
        If pEntities.Count > 0 Then
            entities = pEntities.[Select](Function(a) New BralaVex.PI_Entity() With {.ID = CType(a.dbID, Long), .Code = a.dbCode, .Name = a.dbName, .NIF = a.dbNIF, .ID_PI_EconomicActivity_CAEPrincipal = a.dbID_PI_EconomicActivity_CAEPrincipal, .ID_PI_EconomicActivity_CAESecondary = a.dbID_PI_EconomicActivity_CAESecondary, .EconomicGroup = a.dbEconomicGroup, .OtherCompanies = a.dbOtherCompanies, .Telephone = a.dbTelephone, .Fax = a.dbFax, .Email = a.dbEmail, .URL = a.dbURL, .Observations = a.dbObservations, .Address = a.dbAddress, .ID_PI_EntityType = a.dbID_PI_EntityType, .ID_PI_Title = a.dbID_PI_Title, .Contact = a.dbContact, .DoorNo = a.dbDoorNo, .Floor = a.dbFloor, .Block = a.dbBlock, .PostalCode = a.dbPostalCode, .Location = a.dbLocation, .ID_PI_PostalCode = a.dbID_PI_PostalCode, .RegionId_DormeVelMastRegions = a.dbRegionId_DormeVelMastRegions, .CountryId_DormeVelMastCountry = a.dbCountryId_DormeVelMastCountry, .Country = a.dbCountry, .Latitude = a.dbLatitude, .Longitude = a.dbLongitude, .EmployeeId_DormeVelEmployeeBasics_Technico = a.dbEmployeeId_DormeVelEmployeeBasics_Technico, .OfflineAccess = a.dbOfflineAccess, .ID_PI_ExternalUsers = a.dbID_PI_ExternalUsers, .AllowCredit = a.dbAllowCredit, .Erp_ClientCode = a.dbErp_ClientCode}).ToList()
            Return objDLEntity.UpdateAllPIEntities(entities)
        End If
    End Function

    ''' <summary>
    ''' To Get All PIEntities By Entity Id
    ''' </summary>
    ''' <returns>A collection of All PIEntities By Entity Id</returns>
    Public Function GetPIEntity(ByVal pEntityId As Int64) As List(Of BLEntity)
        ' Filters by ID and returns a list, which is empty when no entity has that ID.
        Return GetData(From a In DLEntity.GetData() Where a.ID = pEntityId Select a).ToList()
    End Function

    ''' <summary>
    ''' Returns the one-character EntityType code for a PI_EntityTypes ID, or "" when the ID does
    ''' not exist; the notification logic in this class compares the result with "D" and "O".
    ''' </summary>
    Public Function GetPI_EntitytypeDistributor(ByVal IDvalue As Long) As String
        Dim value1 As String
        Dim objDb As New BrareVio()
        Dim entity = (From a In objDb.PI_EntityTypes Where a.ID = IDvalue Select a).FirstOrDefault()
        If Not entity Is Nothing Then
            value1 = entity.EntityType
        Else
            value1 = ""
        End If
        Return value1
    End Function
    ''' <summary>
    ''' To Check PIEntity Duplication
    ''' </summary>
    ''' <param name="pEntityNIF">the pEntityNIF</param>
    ''' <param name="pEntityId">The pEntityId</param>
    Public Function CheckDuplicationPIEntityForNIF(ByVal pEntityNIF As String, ByVal pEntityId As Int64, ByVal pEntityTypeId As Integer, ByVal clientId As Integer, ByVal productId As Integer) As Int64
        ' Starts from the data layer's count of other entities with this NIF and type. Example:
        ' count 2, productId 5 and a configured default NIF equal to pEntityNIF gives 0, so the
        ' configured default NIF is allowed on any number of entities.
        Dim count As Integer = 0
        Dim bllConfigurationinfo As New BLConfigurationParameters
        count = DLEntity.CheckDuplicationPIEntityForNIF(pEntityNIF, pEntityId, pEntityTypeId)
        If (productId > 0) Then
            'get configuration
            bllConfigurationinfo = bllConfigurationinfo.GetConfigurationParameters(clientId, 0, productId, 0)
            ' The override needs a loaded configuration and a non-empty default NIF that matches
            ' exactly; if either is missing, the raw count is kept.
            If (Not bllConfigurationinfo Is Nothing) AndAlso (Not String.IsNullOrEmpty(bllConfigurationinfo.dbDefaultNIF)) AndAlso bllConfigurationinfo.dbDefaultNIF = pEntityNIF Then count = 0
        End If
        Return count
    End Function
    ''' <summary>
    ''' Overload without the configuration lookup, so the default NIF gets no exemption here.
    ''' </summary>
    Public Function CheckDuplicationPIEntityForNIF(ByVal pEntityNIF As String, ByVal pEntityId As Int64, ByVal pEntityTypeId As Integer) As Int64

        Return DLEntity.CheckDuplicationPIEntityForNIF(pEntityNIF, pEntityId, pEntityTypeId)
    End Function
    ''' <summary>
    ''' To Check Entity Code Duplication
    ''' </summary>
    ''' <param name="value">The pEntityCode</param>
    ''' <param name="ecnomicActivitiesId">The pEntityId</param>
    ''' <returns>0 if no duplication found else return EntityId</returns>
    Private Function CheckDuplicationPIEntityForCode(ByVal value As String, ByVal ecnomicActivitiesId As Int64) As Int64
        ' Returns 0 when no conflict is found; UpdatePIEntity passes the entity's own dbID as the
        ' second argument.
        Return DLEntity.CheckDuplicationPIEntityForCode(value, ecnomicActivitiesId)
    End Function

    Private Shared Function CheckDuplicationPIEntityForName(ByVal value As String, ByVal ecnomicActivitiesId As Int64) As Int64
        ' Shared counterpart for names; it takes the same argument pair as the code check and
        ' passes it straight to the data layer.
        Return DLEntity.CheckDuplicationPIEntityForName(value, ecnomicActivitiesId)
    End Function

    ''' <summary>
    ''' To Delete PIEntity
    ''' </summary>
    ''' <param name="pEntityId">Deleted Entity id</param>
    Public Function DeletePIEntity(ByVal pEntityId As Int64) As Int64
        ' DistributorId starts at 0 and is handed to the data layer with the ID; its value
        ' afterwards is used as a PI_EntityTypes ID to choose the notification, so if it is still
        ' 0 the lookup returns "" and nothing is pushed.
        Dim DistributorId As Int64 = 0
        Dim ReturnValue As Int64 = DLEntity.DeletePIEntity(pEntityId, DistributorId)
        ' Notifications and contact clean-up run only when the data layer reports a positive
        ' result; otherwise the result is returned unchanged.
        If ReturnValue > 0 Then

            Dim objBLContact As BLContacts
            Dim objContacts As New List(Of BLContacts)()
            objBLContact = New BLContacts()
            Dim TypeActiveTeam As String = GetPI_EntitytypeDistributor(DistributorId)
            Dim objBLNotifications As BLNotifications = New BLNotifications
            If TypeActiveTeam = "D" Then
                objBLNotifications.PushNotificationInternalTables(Nothing, "ITDIS")
            ElseIf TypeActiveTeam = "O" Then
                objBLNotifications.PushNotificationInternalTables(Nothing, "ITCOMERCIALIZADORA")
            End If
            ' Contacts are fetched with owner kind "EN" and deleted one at a time after the entity
            ' itself, so a failure partway leaves some contacts in place.
            objContacts = objBLContact.GetContacts(pEntityId, "EN", 0)
            For Each objContact As BLContacts In objContacts
                objBLContact.DeletePIContact(objContact.dbID)
            Next
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' To get filtered Entities
    ''' </summary>
    ''' <returns>A collection of filtered Entities</returns>
    Public Function FilterEntity(ByVal pbEntityCode As Boolean, ByVal pbEntityname As Boolean, ByVal pbEntityNIF As Boolean, ByVal psSearchText As String) As List(Of BLEntity)
        ' The three flags and the search text go straight to the data layer; this method only
        ' projects and materializes the result.
        Return GetData(DLEntity.FilterEntity(pbEntityCode, pbEntityname, pbEntityNIF, psSearchText)).ToList()
    End Function
    ''' <summary>
    ''' To Prepare BLEntity List
    ''' </summary>
    ''' <param name="iqEntity">The iqEntity</param>
    ''' <returns>A query of BLEntity</returns>
    Public Shared Function GetData(ByVal iqEntity As IQueryable(Of PI_Entity)) As IQueryable(Of BLEntity)
        ' Builds an IQueryable projection, so nothing runs until the caller enumerates it. It
        ' narrows the Long ID to Integer with CInt, reads the type description and code through
        ' the PI_EntityType navigation, and leaves dbTitle unset.
        Return From a In iqEntity Select New BLEntity With {.dbID = (CInt(a.ID)), .dbCode = a.Code, .dbName = a.Name, .dbNIF = a.NIF, .dbID_PI_EconomicActivity_CAEPrincipal = a.ID_PI_EconomicActivity_CAEPrincipal, .dbID_PI_EconomicActivity_CAESecondary = a.ID_PI_EconomicActivity_CAESecondary, .dbEconomicGroup = a.EconomicGroup, .dbOtherCompanies = a.OtherCompanies, .dbTelephone = a.Telephone, .dbFax = a.Fax, .dbEmail = a.Email, .dbURL = a.URL, .dbObservations = a.Observations, .dbAddress = a.Address, .dbID_PI_EntityType = a.ID_PI_EntityType, .dbEntityType = a.PI_EntityType.Description, .dbEntidadeType = a.PI_EntityType.EntityType, .dbID_PI_Title = a.ID_PI_Title, .dbContact = a.Contact, .dbDoorNo = a.DoorNo, .dbFloor = a.Floor, .dbBlock = a.Block, .dbPostalCode = a.PostalCode, .dbLocation = a.Location, .dbID_PI_PostalCode = a.ID_PI_PostalCode, .dbRegionId_DormeVelMastRegions = a.RegionId_DormeVelMastRegions, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbCountry = a.Country, .dbLatitude = a.Latitude, .dbLongitude = a.Longitude, .dbEmployeeId_DormeVelEmployeeBasics_Technico = a.EmployeeId_DormeVelEmployeeBasics_Technico, .dbOfflineAccess = a.OfflineAccess, .dbID_PI_ExternalUsers = a.ID_PI_ExternalUsers, .dbAllowCredit = a.AllowCredit, .dbErp_ClientCode = a.Erp_ClientCode, .dbCreationDate = a.CreationDate, .dbCreatorUserId = a.CreatorUserId, .dbModifiedDate = a.ModifiedDate, .dbModifiedUserId = a.ModifiedUserId}
    End Function
    ''' <summary>
    ''' To Check Entity in Project
    ''' </summary>
    ''' <returns>0 if Entity not found in Project else return count value</returns>
    Public Function CheckEntityInProject(ByVal pEntityId As Integer, ByVal pProjectId As Integer) As Int64
        ' Counts project rows that reference the entity. With pProjectId 0 every project counts;
        ' otherwise the given project is excluded, e.g. an entity used in projects 5 and 7 checked
        ' with pProjectId 5 gives 1.
        Dim Count As Integer
        Dim objDB = New BrareVio()
        If pProjectId = 0 Then
            ' EntityId_PI_Entity is a nullable Long, so the Integer ID is widened to Long and then
            ' to Long? to compare it in the query.
            Count = (From a In objDB.DormeVelProjectBasics Where ((a.EntityId_PI_Entity = CType(CType(pEntityId, Long), Long?))) Select a).Count()
        Else
            Count = (From a In objDB.DormeVelProjectBasics Where ((a.EntityId_PI_Entity = CType(CType(pEntityId, Long), Long?) And a.ProjectId <> pProjectId)) Select a).Count()
        End If
        Return Count
    End Function

    ''' <summary>
    ''' Pages through entities of one type code, searching by NIF or name prefix. dataCount receives
    ''' the total before paging, and existingRecordCount is a row offset, not a page number.
    ''' </summary>
    Public Function GetAllPIEntitiesNIFSelection(pEntityType As Char, searchText As String, searchOption As Integer, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEntity)
        Dim EntityId As Integer
        Dim objDB = New BrareVio()
        EntityId = (From a In objDB.PI_EntityTypes Where a.EntityType = pEntityType Select a.ID).FirstOrDefault()
        Dim objResult As IQueryable(Of PI_Entity)
        If String.IsNullOrEmpty(searchText) Then
            objResult = (DLEntity.GetData()).Where(Function(a) a.ID_PI_EntityType = EntityId)
        Else
            ' Only EntitySearchOption.NIF is tested; any other value, including NAME, searches by
            ' name prefix.
            If EntitySearchOption.NIF = searchOption Then
                objResult = (DLEntity.GetData()).Where(Function(a) a.NIF.StartsWith(searchText) And a.ID_PI_EntityType = EntityId)
            Else
                objResult = (DLEntity.GetData()).Where(Function(a) a.Name.StartsWith(searchText) And a.ID_PI_EntityType = EntityId)
            End If

        End If
        ' The count runs on the filtered query before Skip and Take, so it is the full match count
        ' for the pager.
        dataCount = objResult.Count
        If existingRecordCount <= 0 Then
            objResult = objResult.Take(pageSize)
        Else
            ' Example: existingRecordCount 20 and pageSize 10 return rows 21 to 30 of the filtered
            ' result.
            objResult = objResult.Skip(existingRecordCount).Take(pageSize)
        End If
        ' Its own projection rather than GetData: dbEntidadeType and the audit fields are not set,
        ' and a missing technician comes back as 0 through GetValueOrDefault.
        Dim objResult2 = From a In objResult
                         Select New BLEntity With {.dbID = a.ID, .dbCode = a.Code, .dbName = a.Name, .dbNIF = a.NIF, .dbID_PI_EconomicActivity_CAEPrincipal = a.ID_PI_EconomicActivity_CAEPrincipal, .dbID_PI_EconomicActivity_CAESecondary = a.ID_PI_EconomicActivity_CAESecondary, .dbEconomicGroup = a.EconomicGroup, .dbOtherCompanies = a.OtherCompanies, .dbTelephone = a.Telephone, .dbFax = a.Fax, .dbEmail = a.Email, .dbURL = a.URL, .dbObservations = a.Observations, .dbAddress = a.Address, .dbID_PI_EntityType = a.ID_PI_EntityType, .dbEntityType = a.PI_EntityType.Description, .dbID_PI_Title = a.ID_PI_Title, .dbContact = a.Contact, .dbDoorNo = a.DoorNo, .dbFloor = a.Floor, .dbBlock = a.Block, .dbPostalCode = a.PostalCode, .dbLocation = a.Location, .dbID_PI_PostalCode = a.ID_PI_PostalCode, .dbRegionId_DormeVelMastRegions = a.RegionId_DormeVelMastRegions, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbCountry = a.Country, .dbLatitude = a.Latitude, .dbLongitude = a.Longitude, .dbEmployeeId_DormeVelEmployeeBasics_Technico = a.EmployeeId_DormeVelEmployeeBasics_Technico.GetValueOrDefault(), .dbOfflineAccess = a.OfflineAccess, .dbID_PI_ExternalUsers = a.ID_PI_ExternalUsers, .dbAllowCredit = a.AllowCredit, .dbErp_ClientCode = a.Erp_ClientCode}
        Return objResult2.ToList()
    End Function

    ''' <summary>
    ''' Prefix search on NIF or name, limited to entities whose type code is "C"; returns Nothing
    ''' for empty search text or when an error is logged, so callers must handle Nothing as well as
    ''' an empty list.
    ''' </summary>
    Public Function GetAllPIEntitiesNameAndNIF(searchText As String) As List(Of BLEntity)
        Dim EntityId As Integer
        Dim objDB = New BrareVio()
        Try

            EntityId = (From a In objDB.PI_EntityTypes Where a.EntityType = "C" Select a.ID).FirstOrDefault()
            If Not String.IsNullOrEmpty(searchText) Then
                Dim objResult As IQueryable(Of PI_Entity) = (DLEntity.GetData()).Where(Function(a) (a.NIF.StartsWith(searchText) Or a.Name.StartsWith(searchText)) And a.ID_PI_EntityType = EntityId)
                Dim objResult2 = From a In objResult
                                 Select New BLEntity With {.dbID = a.ID, .dbCode = a.Code, .dbName = a.Name, .dbNIF = a.NIF, .dbID_PI_EconomicActivity_CAEPrincipal = a.ID_PI_EconomicActivity_CAEPrincipal, .dbID_PI_EconomicActivity_CAESecondary = a.ID_PI_EconomicActivity_CAESecondary, .dbEconomicGroup = a.EconomicGroup, .dbOtherCompanies = a.OtherCompanies, .dbTelephone = a.Telephone, .dbFax = a.Fax, .dbEmail = a.Email, .dbURL = a.URL, .dbObservations = a.Observations, .dbAddress = a.Address, .dbID_PI_EntityType = a.ID_PI_EntityType, .dbEntityType = a.PI_EntityType.Description, .dbID_PI_Title = a.ID_PI_Title, .dbTitle = a.PI_Title.Description, .dbContact = a.Contact, .dbDoorNo = a.DoorNo, .dbFloor = a.Floor, .dbBlock = a.Block, .dbPostalCode = a.PostalCode, .dbLocation = a.Location, .dbID_PI_PostalCode = a.ID_PI_PostalCode, .dbRegionId_DormeVelMastRegions = a.RegionId_DormeVelMastRegions, .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, .dbCountry = a.Country, .dbLatitude = a.Latitude, .dbLongitude = a.Longitude, .dbEmployeeId_DormeVelEmployeeBasics_Technico = a.EmployeeId_DormeVelEmployeeBasics_Technico.GetValueOrDefault(), .dbOfflineAccess = a.OfflineAccess, .dbID_PI_ExternalUsers = a.ID_PI_ExternalUsers, .dbAllowCredit = a.AllowCredit, .dbErp_ClientCode = a.Erp_ClientCode}
                Return objResult2.ToList()
            End If
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLEntity Class in GetAllPIEntitiesNameAndNIF() " & ex.Message, "")
        End Try
        Return Nothing
    End Function

    Public Function GetDistributorsByName(ByVal distributor As String) As BLEntity
        Dim objDB = New BrareVio
        ' Exact name match restricted to type code "D"; FirstOrDefault returns Nothing when no
        ' such entity exists and the first row when several do.
        Return GetData((From a In objDB.PI_Entities Where a.Name = distributor And a.PI_EntityType.EntityType = "D" Select a)).FirstOrDefault()
    End Function
    Public Function GetExternalDistributors(ByVal userId As String) As List(Of BLLookupItems)
        Dim objBL = New BrareVio
        ' The userId argument is compared with the entity Email, and the result is reduced to name
        ' and ID pairs for lookup lists.
        Return (From a In objBL.PI_Entities Where a.Email = userId And a.PI_EntityType.EntityType = "D" Select New BLLookupItems With {.Description = a.Name, .Value = (a.ID)}).ToList()
    End Function
    Public Function GetExternalClients(ByVal userId As String) As List(Of BLLookupItems)
        Dim objDB = New BrareVio
        ' Matches establishments by email only; no entity type filter is applied.
        Return (From a In objDB.PI_Establishments Where a.EMail = userId Select New BLLookupItems With {.Description = a.NameofEstablishment, .Value = (a.ID)}).ToList()
    End Function
    ''' <summary>
    ''' To Get Paging Information
    ''' </summary>
    ''' <returns>A Collection of Paging Information</returns>
    Public Function GetEntityPagingData(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLEntity)

        ' Returns one page of entities. pageIndex is passed to Skip, so it is a row offset, and
        ' recordCount receives the filtered total before paging.
        Dim IQEntity = From a In DLEntity.GetData() Select a

        If (filterCondition <> String.Empty) Then
            ' Code and Name are lowercased before Contains while filterCondition is not, so the
            ' filter text must already be lowercase to match those two fields; NIF and type
            ' description are matched as given.
            IQEntity = (From a In IQEntity Where a.Code.ToLower.Contains(filterCondition) Or a.Name.ToLower.Contains(filterCondition) Or (a.NIF <> [String].Empty AndAlso a.NIF.Contains(filterCondition)) Or (a.PI_EntityType IsNot Nothing AndAlso a.PI_EntityType.Description.Contains(filterCondition)) Select a)
        End If

        'below codes are added to sort asc and desc 
        Select Case Sorting

            Case "dbCode ASC"
                ' Converts Code to Int32 so codes sort by number, e.g. "9" before "10"; the
                ' default case below sorts Code as text.
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) Convert.ToInt32(a.Code))
                Exit Select
            Case "dbCode DESC"
                IQEntity = (From a In IQEntity Select a).OrderByDescending(Function(a) Convert.ToInt32(a.Code))
                Exit Select
            Case "dbName ASC"
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.Name)
                Exit Select
            Case "dbName DESC"
                IQEntity = (From a In IQEntity Select a).OrderByDescending(Function(a) a.Name)
                Exit Select
            Case "dbNIF DESC"
                IQEntity = (From a In IQEntity Select a).OrderByDescending(Function(a) a.NIF)
                Exit Select
            Case "dbNIF ASC"
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.NIF)
                Exit Select
            Case Else
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.Code)
                Exit Select
        End Select
        'above codes are added to sort asc and desc 

        Dim objBLEntity As List(Of BLEntity) = GetData((From a In IQEntity Select a).Skip(pageIndex).Take(pageSize)).ToList()

        ' Counts the filtered, sorted query again without paging, which makes a second database
        ' round trip.
        recordCount = (From a In IQEntity).Count()
        Return objBLEntity

    End Function
    ''' <summary>
    ''' Same paging contract as GetEntityPagingData, with an extra type filter, and Code is sorted
    ''' as text.
    ''' </summary>
    Public Function GetSearchEntityPagingData(ByVal pageIndex As Int32, ByVal pageSize As Int32, ByRef recordCount As Int32, ByVal filterCondition As String, ByVal Sorting As String, ByVal EntityId As Int64) As List(Of BLEntity)

        Dim IQEntity = From a In DLEntity.GetData() Select a

        If (filterCondition <> String.Empty) Then
            IQEntity = (From a In IQEntity Where a.Code.ToLower.Contains(filterCondition) Or a.Name.ToLower.Contains(filterCondition) Or (a.NIF <> [String].Empty AndAlso a.NIF.Contains(filterCondition)) Or (a.PI_EntityType IsNot Nothing AndAlso a.PI_EntityType.Description.Contains(filterCondition)) Select a)
        End If
        ' EntityId 0 means every type except code "C"; any other value is treated as a
        ' PI_EntityTypes ID.
        If EntityId = 0 Then
            IQEntity = (From a In IQEntity Where a.PI_EntityType.EntityType <> "C" Select a)
        Else
            IQEntity = (From a In IQEntity Where a.ID_PI_EntityType = EntityId Select a)
        End If

        'below codes are added to sort asc and desc 
        Select Case Sorting

            Case "dbCode ASC"
                ' Code is sorted as text here, so "10" comes before "9", unlike the numeric code
                ' sort in GetEntityPagingData.
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.Code)
            Case "dbCode DESC"
                IQEntity = (From a In IQEntity Select a).OrderByDescending(Function(a) a.Code)
            Case "dbName ASC"
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.Name)
            Case "dbName DESC"
                IQEntity = (From a In IQEntity Select a).OrderByDescending(Function(a) a.Name)
            Case "dbNIF DESC"
                IQEntity = (From a In IQEntity Select a).OrderByDescending(Function(a) a.NIF)
            Case "dbNIF ASC"
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.NIF)
            Case Else
                IQEntity = (From a In IQEntity Select a).OrderBy(Function(a) a.Code)
        End Select
        'above codes are added to sort asc and desc 

        Dim objBLEntity As List(Of BLEntity) = GetData((From a In IQEntity Select a).Skip(pageIndex).Take(pageSize)).ToList()

        recordCount = (From a In IQEntity).Count()
        Return objBLEntity

    End Function

    ''' <summary>
    ''' Search mode for GetAllPIEntitiesNIFSelection, which tests only for NIF.
    ''' </summary>
    Public Enum EntitySearchOption
        NIF = 1
        NAME = 2
    End Enum

    ''' <summary>
    ''' To check for projects of this distributor
    ''' </summary>
    ''' <returns>type: int - count for notfication of projects of the selected distributor</returns>
    Public Function ValidateModifyEntityType(ByVal pEntityId As Long) As Integer
        ' Checks four kinds of project usage in order and returns the first non-zero count, or 0
        ' when none applies: establishments used as project establishments, then as invoice
        ' addresses, then the entity as a project distributor, then direct project-entity links.
        ' The result is therefore not a total.
        Try
            Dim dbcontext As BrareVio = New BrareVio()
            Dim projectCount As Integer = 0
            'find distributors in established list 
            projectCount = (From ES In dbcontext.PI_Establishments _
                                , PO In dbcontext.DormeVelProjectObjects _
                        Where ES.ID = PO.EstablishmentID _
                            And ES.ID_PI_Entity = pEntityId).Count()

            ' The later queries run only while the count is still 0, so at most four queries run
            ' and fewer when an earlier one finds rows.
            If (projectCount = 0) Then
                projectCount = (From ES In dbcontext.PI_Establishments _
                           , PO In dbcontext.DormeVelProjectObjects _
                            Where ES.ID = PO.ID_Establishment_InvoiceAddress _
                                And ES.ID_PI_Entity = pEntityId).Count()
            End If

            'if not existing
            If (projectCount = 0) Then
                projectCount = (From PO In dbcontext.DormeVelProjectObjects _
                                Where (PO.ID_PI_Entity_Distributor = pEntityId)).Count()

            End If

            If (projectCount = 0) Then
                projectCount = (From PE In dbcontext.PI_ProjectEntities _
                                Where (PE.ID_PI_Entity = pEntityId)).Count()
            End If

            Return projectCount
        Catch ex As Exception
            ' Exceptions are passed on to the caller rather than logged.
            Throw ex
        End Try

    End Function


End Class
