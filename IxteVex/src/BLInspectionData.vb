Imports System.Runtime.Serialization

''' <summary>
''' Data contract passed between the service layers for one inspection request. Every property
''' carries DataMember, so each travels under its property name exactly as spelled, case included.
''' Renaming a property, the class or its namespace changes the contract that both sides must share.
''' No member sets Order, so the serializer writes members alphabetically, not in declaration order.
''' DataContractSerializer creates instances without running constructors or field initialisers. The
''' defaults given to the fields below therefore hold only for objects made with New; a deserialized
''' object takes whatever the sender wrote.
''' </summary>
<DataContract()> _
Public Class BLInspectionData

    ' Entity
    Private _dbClientID As Long? = Nothing
    ''' <summary>
    ''' Nothing on a non-nullable Long is 0, so an unset dbEntityID reads 0 and cannot be told from
    ''' an explicit 0. The same holds for every non-nullable Long or Integer field below that is
    ''' initialised to Nothing. The Long? and Integer? fields really do start empty.
    ''' </summary>
    Private _dbEntityID As Long = Nothing
    ''' <summary>
    ''' The entity strings from here to dbEntityLongitude have no initialiser, so each reads Nothing
    ''' on a new instance. No DataMember turns off EmitDefaultValue, so each is still written, as a
    ''' nil element. An empty string goes out as an empty element instead, so Nothing and "" travel
    ''' in different forms and arrive as different values.
    ''' </summary>
    Private _dbEntityCode As String
    Private _dbEntityName As String
    Private _dbEntityNIF As String
    Private _dbEntityTelephone As String
    Private _dbEntityFax As String
    Private _dbEntityEmail As String
    Private _dbEntityContact As String
    ''' <summary>
    ''' The entity title is held twice, as this id and as the dbEntityTitle text. Neither setter
    ''' touches the other, so a caller who changes one and later reads both must change the other as
    ''' well.
    ''' </summary>
    Private _dbEntityID_Title As Long? = Nothing
    ''' <summary>
    ''' A plain Long with no initialiser, unlike the Long? ids around it, so a missing entity type
    ''' reads 0 and a HasValue test cannot be used on it. The type's text is held separately in
    ''' dbEntityType, and nothing here keeps the two in step.
    ''' </summary>
    Private _dbID_PI_EntityType As Long
    Private _dbEntityTitle As String
    Private _dbEntityType As String
    Private _dbEntityAddress As String
    Private _dbEntityDoorNo As String
    Private _dbEntityFloor As String
    Private _dbEntityBlock As String
    Private _dbEntityPostalCode As String
    Private _dbEntityLocation As String
    ''' <summary>
    ''' A Long? with no initialiser. For a Nullable field that is the same as writing = Nothing, so
    ''' it starts empty just like the fields that spell the initialiser out. The postal code text in
    ''' dbEntityPostalCode is stored apart from this id, and setting one leaves the other as it was.
    ''' </summary>
    Private _dbEntityID_PI_PostalCode As Long?
    Private _dbEntityObservation As String
    ''' <summary>
    ''' For the entity the region is held only as this id. Unlike the object group, which also has
    ''' dbObjectRegion, there is no region text field for the entity.
    ''' </summary>
    Private _dbEntityRegionId_DormeVelMastRegions As Integer? = Nothing
    Private _dbEntityCountryId_DormeVelMastCountry As Integer? = Nothing
    Private _dbEntityCountry As String
    ''' <summary>
    ''' Latitude and longitude are Strings, so nothing here checks a range or a number format.
    ''' Whatever text the caller sets travels unchanged, and the receiver must parse it.
    ''' </summary>
    Private _dbEntityLatitude As String
    Private _dbEntityLongitude As String
    ''' <summary>
    ''' A plain Boolean that is False on a new instance. It is also False when an incoming message
    ''' omits the element, because a deserialized object's fields start zeroed and the setter is
    ''' then never called.
    ''' </summary>
    Private _dbIsUpdateEntity As Boolean

    ' Object
    Private _dbObjectID As Long = Nothing
    ''' <summary>
    ''' The object address strings also start as Nothing. The object and entity groups are separate
    ''' storage, and nothing in this class copies entity values into the object fields or back.
    ''' </summary>
    Private _dbObjectDoorNo As String
    Private _dbObjectFloor As String
    Private _dbObjectBlock As String
    ''' <summary>
    ''' Named with a bare underscore where the entity and invoice entity use ID_Title. The element
    ''' on the wire follows the property name dbObject_Title exactly.
    ''' </summary>
    Private _dbObject_Title As Long? = Nothing
    Private _dbObjectName As String
    Private _dbObjectNIF As String
    Private _dbObjectPostalCode As String
    Private _dbObjectCountry As String
    ''' <summary>
    ''' Belongs to the Object group despite having no Object prefix. The entity, invoice entity and
    ''' invoice postal code ids are dbEntityID_PI_PostalCode, dbInvoiceEntityID_PI_PostalCode and
    ''' dbInvoiceID_PI_PostalCode.
    ''' </summary>
    Private _dbID_PI_PostalCode As Long?
    Private _dbObjectLocation As String
    ''' <summary>
    ''' A single String, though the name is plural, while the entity keeps its address in
    ''' dbEntityAddress. Code copying between the groups must pair these names by hand.
    ''' </summary>
    Private _dbObjectAddresses As String
    Private _dbObjectTelephone As String
    Private _dbObjectEmail As String
    Private _dbObjectObservation As String
    ''' <summary>
    ''' Pairs with the dbObjectNatureza text. Both start empty, they are set independently, and
    ''' setting the id does not fill or clear the text.
    ''' </summary>
    Private _dbObjectNaturezaId As Long? = Nothing
    Private _dbObjectNatureza As String
    ''' <summary>
    ''' Long? here, whereas the entity and invoice entity region ids are Integer?. Copying between
    ''' them needs a conversion.
    ''' </summary>
    Private _dbObjectRegionId As Long? = Nothing
    Private _dbObjectRegion As String
    ''' <summary>
    ''' Like dbID_PI_PostalCode, these three object fields carry no Object prefix. The entity's own
    ''' coordinates and country id are the dbEntity members.
    ''' </summary>
    Private _dbLatitude As String
    Private _dbLongitude As String
    Private _dbCountryId_DormeVelMastCountry As Integer? = Nothing
    ''' <summary>
    ''' A Long? that starts empty. This class holds no text counterpart for it.
    ''' </summary>
    Private _dbObjectID_PI_EconomicActivities As Long? = Nothing

    ' Contact
    Private _dbContactID As Long? = Nothing
    ''' <summary>
    ''' The contact strings are separate from dbEntityContact, which holds the entity's contact as
    ''' one string. Nothing here copies between them.
    ''' </summary>
    Private _dbContactName As String
    Private _dbContactTelephone As String
    Private _dbContactEmail As String
    Private _dbContactObservation As String

    ' Project
    Private _dbProjectId As Long = Nothing
    Private _dbProjectCode As String
    Private _dbProjectName As String
    Private _dbProjectShortName As String
    ''' <summary>
    ''' Product type, request type and gas type are each held as a Long? id plus a String text. They
    ''' are set through separate properties and never reconciled here.
    ''' </summary>
    Private _dbProjectProductTypeID As Long? = Nothing
    ''' <summary>
    ''' The element name is dbProjectProducType exactly as the property is spelled. A message using
    ''' any other spelling would leave this member unfilled.
    ''' </summary>
    Private _dbProjectProducType As String
    Private _dbProjectRequestTypeID As Long? = Nothing
    Private _dbProjectRequestType As String
    Private _dbProjectID_PI_GasType As Long? = Nothing
    Private _dbProjectGasType As String
    ''' <summary>
    ''' Holds at most one character, so a longer inspection type code cannot be stored here.
    ''' </summary>
    Private _dbProjectInspectionType As Char? = Nothing
    ''' <summary>
    ''' Nullable, yet it starts at False rather than Nothing, so HasValue is True on a new instance.
    ''' </summary>
    Private _dbProjectDistributorRequired As Boolean? = False
    ''' <summary>
    ''' Nothing here requires this id or dbProjectDistributor to be set when
    ''' dbProjectDistributorRequired is True. The flag and the distributor values are stored
    ''' independently.
    ''' </summary>
    Private _dbProjectID_PI_Entity_Distributor As Long? = Nothing
    Private _dbProjectDistributor As String
    Private _dbProjectConsumerNo As String
    Private _dbProjectSupplierNo As String
    ''' <summary>
    ''' The DateTime? fields in this group start empty and are written as nil until set. Once set,
    ''' the serializer writes the value together with its Kind, so a Local value carries an offset
    ''' and a Utc value a Z suffix.
    ''' </summary>
    Private _dbProjectDistributorVisitDate As DateTime? = Nothing
    Private _dbProjectPreferencedDate As DateTime? = Nothing
    Private _dbProjectServiceNo As String
    ''' <summary>
    ''' This is separate from dbObjectID as well. Both are plain Longs that read 0 when unset, and
    ''' no code here sets one from the other.
    ''' </summary>
    Private _dbProjectObjectId As Long = Nothing
    Private _dbProjectObjectCode As String
    ''' <summary>
    ''' The four counts are independent Integer? values that start empty. In VB, adding a Nothing
    ''' operand gives Nothing, so 2 + Nothing is Nothing, not 2. A caller summing them has to handle
    ''' Nothing, for example with GetValueOrDefault.
    ''' </summary>
    Private _dbProjectObjectINS_DIS_COUNT As Integer? = Nothing
    Private _dbProjectObjectINS_NO_DISP_COUNT As Integer? = Nothing
    Private _dbProjectObjectREINS_DIS_COUNT As Integer? = Nothing
    Private _dbProjectObjectREINS_NO_DISP_COUNT As Integer? = Nothing
    ''' <summary>
    ''' Stored as given. Nothing here derives it from the four counts above.
    ''' </summary>
    Private _dbProjectObjectTOTAL_COUNT As Integer? = Nothing
    ''' <summary>
    ''' A Long? id for the invoice address, held apart from the invoice address strings below. No
    ''' setter relates the id to them.
    ''' </summary>
    Private _dbID_Establishment_InvoiceAddress As Long? = Nothing
    ''' <summary>
    ''' A plain Long that reads 0 when unset. It is kept apart from dbProjectServiceNo, which is
    ''' text.
    ''' </summary>
    Private _dbProjectServiceId As Long = Nothing
    ''' <summary>
    ''' An Integer?, whereas the other project type ids are Long?. Moving a value from here into one
    ''' of those widens it; moving one of those into here narrows it and can overflow.
    ''' </summary>
    Private _dbServiceTypeID As Integer? = Nothing
    Private _dbServiceType As String
    ''' <summary>
    ''' Non-nullable, so an unset creator reads 0. dbModifierUserId below is Integer? and stays
    ''' Nothing until set.
    ''' </summary>
    Private _dbCreatorUserId As Integer = Nothing
    ''' <summary>
    ''' Starts at DateTime.MaxValue instead of the DateTime default. Being non-nullable it is always
    ''' sent, so an instance whose creation date was never set carries MaxValue rather than an empty
    ''' value.
    ''' </summary>
    Private _dbCreationDate As DateTime = DateTime.MaxValue
    ''' <summary>
    ''' No setter in this class updates dbModifierUserId or dbModifiedDate when another field
    ''' changes. A caller who wants them current must assign them itself.
    ''' </summary>
    Private _dbModifierUserId As Integer? = Nothing
    Private _dbModifiedDate As DateTime? = Nothing

    ' Schedule
    Private _dbScheduleID As Long = Nothing
    Private _dbOldScheduleID As Long = Nothing
    ''' <summary>
    ''' A plain Long like the schedule ids, so an unset timing id is written as 0.
    ''' </summary>
    Private _dbScheduleTimingID As Long = Nothing
    Private _dbScheduleDate As DateTime? = Nothing
    ''' <summary>
    ''' The from and to hours are full DateTime? values rather than time spans, so each one also
    ''' carries a date part. Nothing here checks that the from hour comes before the to hour, or
    ''' that their dates match dbScheduleDate.
    ''' </summary>
    Private _dbScheduleFromHour As DateTime? = Nothing
    Private _dbScheduleToHour As DateTime? = Nothing
    ''' <summary>
    ''' A plain Integer, 0 until set. It can never be Nothing, so a status of 0 looks the same as a
    ''' status that was never given.
    ''' </summary>
    Private _dbScheduleStatusId As Integer = Nothing
    ''' <summary>
    ''' Pairs with the dbTechnicalName text. The two are stored independently and neither setter
    ''' affects the other.
    ''' </summary>
    Private _dbTechnicalAssignedID As Long? = Nothing
    Private _dbTechnicalName As String
    ''' <summary>
    ''' This element name starts with a lowercase i, unlike IsRescheduling and the other Is flags.
    ''' Ordering is ordinal, so it sorts after every member starting with db and is the last element
    ''' in the message.
    ''' </summary>
    Private _isScheduleOverwrite As Boolean = False
    Private _dbScheduleCode As String
    ''' <summary>
    ''' Nothing by default, unlike dbVATPercent, which starts at zero.
    ''' </summary>
    Private _dbPrice As Decimal? = Nothing
    ''' <summary>
    ''' The upper bound is 6, so a new instance holds seven zero bytes at indices 0 through 6.
    ''' SaveStatus can replace the whole array with one of another length or with Nothing. Code
    ''' reading a fixed index cannot rely on that size after a set or after deserialization.
    ''' </summary>
    Private _SaveStatus(6) As Byte

    ' Invoice Entity
    Private _dbInvoiceEntityID As Long?
    ''' <summary>
    ''' The invoice entity strings start as Nothing and are written as nil until set. None of them
    ''' is filled from the matching entity field.
    ''' </summary>
    Private _dbInvoiceEntityCode As String
    Private _dbInvoiceEntityNIF As String
    Private _dbInvoiceEntityName As String
    Private _dbInvoiceEntityID_Title As Long? = Nothing
    Private _dbInvoiceEntityPostalCode As String
    Private _dbInvoiceEntityID_PI_PostalCode As Long?
    ''' <summary>
    ''' Plural like dbObjectAddresses, while the entity uses the singular dbEntityAddress. The wire
    ''' names differ accordingly.
    ''' </summary>
    Private _dbInvoiceEntityAddresses As String
    Private _dbInvoiceEntityDoorNo As String
    Private _dbInvoiceEntityFloor As String
    Private _dbInvoiceEntityBlock As String
    Private _dbInvoiceEntityLocation As String
    ''' <summary>
    ''' Declared without = Nothing, but as an Integer? it starts empty exactly like
    ''' dbEntityRegionId_DormeVelMastRegions, which spells the initialiser out.
    ''' </summary>
    Private _dbInvoiceEntityRegionId_DormeVelMastRegions As Integer?
    Private _dbInvoiceEntityCountryId_DormeVelMastCountry As Integer?
    Private _dbInvoiceEntityCountry As String
    Private _dbInvoiceEntityObservation As String
    Private _dbInvoiceEntityTelephone As String
    Private _dbInvoiceEntityFax As String
    Private _dbInvoiceEntityEmail As String
    Private _dbInvoiceEntityContact As String
    ''' <summary>
    ''' Non-nullable like dbID_PI_EntityType, so an unset type reads 0 rather than Nothing.
    ''' </summary>
    Private _dbInvoiceID_PI_EntityType As Long
    Private _dbInvoiceEntityTitle As String
    Private _dbInvoiceEntityType As String
    ''' <summary>
    ''' Both invoice entity flags are plain Booleans. Each is False on a new instance and when
    ''' omitted from a message, and no setter ties them to dbIsUpdateEntity.
    ''' </summary>
    Private _dbIsUpdateInvoiceEntity As Boolean
    Private _dbIsCreditInvoiceEntity As Boolean

    ' Invoice Object
    Private _dbInvoiceObjectID_Title As Long? = Nothing
    Private _dbInvoiceObjectNIF As String
    Private _dbInvoiceObjectName As String
    Private _dbInvoiceCountry As String
    ''' <summary>
    ''' Integer? here, while its property dbInvoiceCountryId_DormeVelMastCountry is typed Long?; the
    ''' setter narrows.
    ''' </summary>
    Private _dbInvoiceCountryId_DormeVelMastCountry As Integer? = Nothing
    Private _dbInvoicePostalCode As String
    Private _dbInvoiceID_PI_PostalCode As Long? = Nothing
    Private _dbInvoiceAddresses As String
    Private _dbInvoiceDoorNo As String
    Private _dbInvoiceFloor As String
    Private _dbInvoiceBlock As String
    Private _dbInvoiceTelephone As String
    Private _dbInvoiceEmail As String
    Private _dbInvoiceObservation As String
    ''' <summary>
    ''' The element name is dbInvoiceLoacation, spelled as the property is. A message using any
    ''' other spelling leaves this field unset.
    ''' </summary>
    Private _dbInvoiceLoacation As String
    Private _dbInvoiceNameOftheEstablishment As String
    ''' <summary>
    ''' No initialiser, so it is False until set. None of the invoice address setters raises it, so
    ''' the flag is True only when a caller assigns True.
    ''' </summary>
    Private _isInvoiceAddressChanged As Boolean

    'product details
    Private _dbID_PI_ObjectBrand As Integer?
    Private _dbID_PI_ObjectModel As Integer?

    ''' <summary>
    ''' Members are ordered by name using an ordinal comparison. Every member whose name begins with
    ''' a capital, such as SaveStatus or ValidatePostalcode, is therefore written before any member
    ''' starting with db, and CaptureLog comes first of all. The serializer reads members back in
    ''' that same order.
    ''' </summary>
    <DataMember()> _
    Public Property dbClientID() As Long?
        Get
            Return Me._dbClientID
        End Get
        Set(ByVal value As Long?)
            Me._dbClientID = value
        End Set
    End Property

    ''' <summary>
    ''' Being non-nullable, this element is always written as a number. An entity id that was never
    ''' set goes out as 0 rather than nil, so the receiver cannot tell from the message that no id
    ''' was given.
    ''' </summary>
    <DataMember()> _
    Public Property dbEntityID() As Long
        Get
            Return Me._dbEntityID
        End Get
        Set(ByVal value As Long)
            Me._dbEntityID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityCode() As String
        Get
            Return Me._dbEntityCode
        End Get
        Set(ByVal value As String)
            Me._dbEntityCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityName() As String
        Get
            Return Me._dbEntityName
        End Get
        Set(ByVal value As String)
            Me._dbEntityName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityNIF() As String
        Get
            Return Me._dbEntityNIF
        End Get
        Set(ByVal value As String)
            Me._dbEntityNIF = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityTelephone() As String
        Get
            Return Me._dbEntityTelephone
        End Get
        Set(ByVal value As String)
            Me._dbEntityTelephone = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityFax() As String
        Get
            Return Me._dbEntityFax
        End Get
        Set(ByVal value As String)
            Me._dbEntityFax = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityEmail() As String
        Get
            Return Me._dbEntityEmail
        End Get
        Set(ByVal value As String)
            Me._dbEntityEmail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityContact() As String
        Get
            Return Me._dbEntityContact
        End Get
        Set(ByVal value As String)
            Me._dbEntityContact = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityID_Title() As Long?
        Get
            Return Me._dbEntityID_Title
        End Get
        Set(ByVal value As Long?)
            Me._dbEntityID_Title = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityTitle() As String
        Get
            Return Me._dbEntityTitle
        End Get
        Set(ByVal value As String)
            Me._dbEntityTitle = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_EntityType() As Long
        Get
            Return Me._dbID_PI_EntityType
        End Get
        Set(ByVal value As Long)
            Me._dbID_PI_EntityType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityType() As String
        Get
            Return Me._dbEntityType
        End Get
        Set(ByVal value As String)
            Me._dbEntityType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityAddress() As String
        Get
            Return Me._dbEntityAddress
        End Get
        Set(ByVal value As String)
            Me._dbEntityAddress = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityDoorNo() As String
        Get
            Return Me._dbEntityDoorNo
        End Get
        Set(ByVal value As String)
            Me._dbEntityDoorNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityFloor() As String
        Get
            Return Me._dbEntityFloor
        End Get
        Set(ByVal value As String)
            Me._dbEntityFloor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityBlock() As String
        Get
            Return Me._dbEntityBlock
        End Get
        Set(ByVal value As String)
            Me._dbEntityBlock = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityPostalCode() As String
        Get
            Return Me._dbEntityPostalCode
        End Get
        Set(ByVal value As String)
            Me._dbEntityPostalCode = value
        End Set
    End Property
    <DataMember()> _
   Public Property dbEntityLocation() As String
        Get
            Return Me._dbEntityLocation
        End Get
        Set(ByVal value As String)
            Me._dbEntityLocation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityID_PI_PostalCode() As Long?
        Get
            Return Me._dbEntityID_PI_PostalCode
        End Get
        Set(ByVal value As Long?)
            Me._dbEntityID_PI_PostalCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityObservation() As String
        Get
            Return Me._dbEntityObservation
        End Get
        Set(ByVal value As String)
            Me._dbEntityObservation = value
        End Set
    End Property

    ''' <summary>
    ''' Get and set pass the Integer? through unchanged, so Nothing stays Nothing here, unlike
    ''' dbContactID, whose setter replaces Nothing with 0.
    ''' </summary>
    <DataMember()> _
    Public Property dbEntityRegionId_DormeVelMastRegions() As Integer?
        Get
            Return Me._dbEntityRegionId_DormeVelMastRegions
        End Get
        Set(ByVal value As Integer?)
            Me._dbEntityRegionId_DormeVelMastRegions = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityCountryId_DormeVelMastCountry() As Integer?
        Get
            Return Me._dbEntityCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Integer?)
            Me._dbEntityCountryId_DormeVelMastCountry = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityCountry() As String
        Get
            Return Me._dbEntityCountry
        End Get
        Set(ByVal value As String)
            Me._dbEntityCountry = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityLatitude() As String
        Get
            Return Me._dbEntityLatitude
        End Get
        Set(ByVal value As String)
            Me._dbEntityLatitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntityLongitude() As String
        Get
            Return Me._dbEntityLongitude
        End Get
        Set(ByVal value As String)
            Me._dbEntityLongitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsUpdateEntity() As Boolean
        Get
            Return Me._dbIsUpdateEntity
        End Get
        Set(ByVal value As Boolean)
            Me._dbIsUpdateEntity = value
        End Set
    End Property

    ''' <summary>
    ''' A plain Long like dbEntityID, always written as a number. An object that was never set goes
    ''' out as 0.
    ''' </summary>
    <DataMember()> _
    Public Property dbObjectID() As Long
        Get
            Return Me._dbObjectID
        End Get
        Set(ByVal value As Long)
            Me._dbObjectID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObject_Title() As Long?
        Get
            Return Me._dbObject_Title
        End Get
        Set(ByVal value As Long?)
            Me._dbObject_Title = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectName() As String
        Get
            Return Me._dbObjectName
        End Get
        Set(ByVal value As String)
            Me._dbObjectName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectNIF() As String
        Get
            Return Me._dbObjectNIF
        End Get
        Set(ByVal value As String)
            Me._dbObjectNIF = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectDoorNo() As String
        Get
            Return Me._dbObjectDoorNo
        End Get
        Set(ByVal value As String)
            Me._dbObjectDoorNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectFloor() As String
        Get
            Return Me._dbObjectFloor
        End Get
        Set(ByVal value As String)
            Me._dbObjectFloor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectBlock() As String
        Get
            Return Me._dbObjectBlock
        End Get
        Set(ByVal value As String)
            Me._dbObjectBlock = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectPostalCode() As String
        Get
            Return Me._dbObjectPostalCode
        End Get
        Set(ByVal value As String)
            Me._dbObjectPostalCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectCountry() As String
        Get
            Return Me._dbObjectCountry
        End Get
        Set(ByVal value As String)
            Me._dbObjectCountry = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_PostalCode() As Long?
        Get
            Return Me._dbID_PI_PostalCode
        End Get
        Set(ByVal value As Long?)
            Me._dbID_PI_PostalCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectLocation() As String
        Get
            Return Me._dbObjectLocation
        End Get
        Set(ByVal value As String)
            Me._dbObjectLocation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectAddresses() As String
        Get
            Return Me._dbObjectAddresses
        End Get
        Set(ByVal value As String)
            Me._dbObjectAddresses = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectTelephone() As String
        Get
            Return Me._dbObjectTelephone
        End Get
        Set(ByVal value As String)
            Me._dbObjectTelephone = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectEmail() As String
        Get
            Return Me._dbObjectEmail
        End Get
        Set(ByVal value As String)
            Me._dbObjectEmail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectObservation() As String
        Get
            Return Me._dbObjectObservation
        End Get
        Set(ByVal value As String)
            Me._dbObjectObservation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectNaturezaId() As Long?
        Get
            Return Me._dbObjectNaturezaId
        End Get
        Set(ByVal value As Long?)
            Me._dbObjectNaturezaId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectNatureza() As String
        Get
            Return Me._dbObjectNatureza
        End Get
        Set(ByVal value As String)
            Me._dbObjectNatureza = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectRegionId() As Long?
        Get
            Return Me._dbObjectRegionId
        End Get
        Set(ByVal value As Long?)
            Me._dbObjectRegionId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectRegion() As String
        Get
            Return Me._dbObjectRegion
        End Get
        Set(ByVal value As String)
            Me._dbObjectRegion = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObjectID_PI_EconomicActivities() As Long?
        Get
            Return Me._dbObjectID_PI_EconomicActivities
        End Get
        Set(ByVal value As Long?)
            Me._dbObjectID_PI_EconomicActivities = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbContactID() As Long?
        Get
            ' Returns Nothing only for an instance made with New and never assigned, or for one
            ' read from a message that lacks the element, since the setter is then never called. A
            ' message that sends the element as nil does call the setter and so yields 0.
            Return Me._dbContactID
        End Get
        Set(ByVal value As Long?)

            ' IIf evaluates both branches and returns Object, which is converted back to Long? on
            ' assignment. Assigning Nothing therefore stores 0, so once the setter has run
            ' HasValue is always True. The getter yields Nothing only while the property has never
            ' been set. The serializer writes through this setter, so a null contact id in an
            ' incoming message arrives as 0. Code that means "no contact" by Nothing has to test
            ' for 0 as well.
            Me._dbContactID = IIf(value.HasValue, value, Convert.ToInt64(0))
        End Set
    End Property

    <DataMember()> _
    Public Property dbContactName() As String
        Get
            Return Me._dbContactName
        End Get
        Set(ByVal value As String)
            Me._dbContactName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbContactTelephone() As String
        Get
            Return Me._dbContactTelephone
        End Get
        Set(ByVal value As String)
            Me._dbContactTelephone = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbContactEmail() As String
        Get
            Return Me._dbContactEmail
        End Get
        Set(ByVal value As String)
            Me._dbContactEmail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbContactObservation() As String
        Get
            Return Me._dbContactObservation
        End Get
        Set(ByVal value As String)
            Me._dbContactObservation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectId() As Long
        Get
            Return Me._dbProjectId
        End Get
        Set(ByVal value As Long)
            Me._dbProjectId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectCode() As String
        Get
            Return Me._dbProjectCode
        End Get
        Set(ByVal value As String)
            Me._dbProjectCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectName() As String
        Get
            Return Me._dbProjectName
        End Get
        Set(ByVal value As String)
            Me._dbProjectName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectShortName() As String
        Get
            Return Me._dbProjectShortName
        End Get
        Set(ByVal value As String)
            Me._dbProjectShortName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectRequestTypeID() As Long?
        Get
            Return Me._dbProjectRequestTypeID
        End Get
        Set(ByVal value As Long?)
            Me._dbProjectRequestTypeID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectRequestType() As String
        Get
            Return Me._dbProjectRequestType
        End Get
        Set(ByVal value As String)
            Me._dbProjectRequestType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceTypeID() As Integer?
        Get
            Return Me._dbServiceTypeID
        End Get
        Set(ByVal value As Integer?)
            Me._dbServiceTypeID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceType() As String
        Get
            Return Me._dbServiceType
        End Get
        Set(ByVal value As String)
            Me._dbServiceType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectProductTypeID() As Long?
        Get
            Return Me._dbProjectProductTypeID
        End Get
        Set(ByVal value As Long?)
            Me._dbProjectProductTypeID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectProducType() As String
        Get
            Return Me._dbProjectProducType
        End Get
        Set(ByVal value As String)
            Me._dbProjectProducType = value
        End Set
    End Property

    ''' <summary>
    ''' Under the data contract serializer a Char travels as its numeric code rather than as text,
    ''' so 'A' is written as 65. A message holding the letter itself is not in that form.
    ''' </summary>
    <DataMember()> _
    Public Property dbProjectInspectionType() As Char?
        Get
            Return Me._dbProjectInspectionType
        End Get
        Set(ByVal value As Char?)
            Me._dbProjectInspectionType = value
        End Set
    End Property

    ''' <summary>
    ''' This holds three states: True, False and Nothing. In VB an If test on a Nothing Boolean?
    ''' takes the false branch, so a Nothing here behaves like False unless the caller checks
    ''' HasValue first.
    ''' </summary>
    <DataMember()> _
    Public Property dbProjectDistributorRequired() As Boolean?
        Get
            Return Me._dbProjectDistributorRequired
        End Get
        Set(ByVal value As Boolean?)
            Me._dbProjectDistributorRequired = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectID_PI_Entity_Distributor() As Long?
        Get
            Return Me._dbProjectID_PI_Entity_Distributor
        End Get
        Set(ByVal value As Long?)
            Me._dbProjectID_PI_Entity_Distributor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectDistributor() As String
        Get
            Return Me._dbProjectDistributor
        End Get
        Set(ByVal value As String)
            Me._dbProjectDistributor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectConsumerNo() As String
        Get
            Return Me._dbProjectConsumerNo
        End Get
        Set(ByVal value As String)
            Me._dbProjectConsumerNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectSupplierNo() As String
        Get
            Return Me._dbProjectSupplierNo
        End Get
        Set(ByVal value As String)
            Me._dbProjectSupplierNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectDistributorVisitDate() As DateTime?
        Get
            Return Me._dbProjectDistributorVisitDate
        End Get
        Set(ByVal value As DateTime?)
            Me._dbProjectDistributorVisitDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectServiceNo() As String
        Get
            Return Me._dbProjectServiceNo
        End Get
        Set(ByVal value As String)
            Me._dbProjectServiceNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectPreferencedDate() As DateTime?
        Get
            Return Me._dbProjectPreferencedDate
        End Get
        Set(ByVal value As DateTime?)
            Me._dbProjectPreferencedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectId() As Long
        Get
            Return Me._dbProjectObjectId
        End Get
        Set(ByVal value As Long)
            Me._dbProjectObjectId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectCode() As String
        Get
            Return Me._dbProjectObjectCode
        End Get
        Set(ByVal value As String)
            Me._dbProjectObjectCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectID_PI_GasType() As Long?
        Get
            Return Me._dbProjectID_PI_GasType
        End Get
        Set(ByVal value As Long?)
            Me._dbProjectID_PI_GasType = value
        End Set
    End Property

    <DataMember()> _
     Public Property dbProjectGasType() As String
        Get
            Return Me._dbProjectGasType
        End Get
        Set(ByVal value As String)
            Me._dbProjectGasType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_Establishment_InvoiceAddress() As Long?
        Get
            Return Me._dbID_Establishment_InvoiceAddress
        End Get
        Set(ByVal value As Long?)
            Me._dbID_Establishment_InvoiceAddress = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectINS_DIS_COUNT() As Integer?
        Get
            Return Me._dbProjectObjectINS_DIS_COUNT
        End Get
        Set(ByVal value As Integer?)
            Me._dbProjectObjectINS_DIS_COUNT = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectINS_NO_DISP_COUNT() As Integer?
        Get
            Return Me._dbProjectObjectINS_NO_DISP_COUNT
        End Get
        Set(ByVal value As Integer?)
            Me._dbProjectObjectINS_NO_DISP_COUNT = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectREINS_DIS_COUNT() As Integer?
        Get
            Return Me._dbProjectObjectREINS_DIS_COUNT
        End Get
        Set(ByVal value As Integer?)
            Me._dbProjectObjectREINS_DIS_COUNT = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectREINS_NO_DISP_COUNT() As Integer?
        Get
            Return Me._dbProjectObjectREINS_NO_DISP_COUNT
        End Get
        Set(ByVal value As Integer?)
            Me._dbProjectObjectREINS_NO_DISP_COUNT = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectTOTAL_COUNT() As Integer?
        Get
            Return Me._dbProjectObjectTOTAL_COUNT
        End Get
        Set(ByVal value As Integer?)
            Me._dbProjectObjectTOTAL_COUNT = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectServiceId() As Long
        Get
            Return Me._dbProjectServiceId
        End Get
        Set(ByVal value As Long)
            Me._dbProjectServiceId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorUserId() As Integer
        Get
            Return Me._dbCreatorUserId
        End Get
        Set(ByVal value As Integer)
            Me._dbCreatorUserId = value
        End Set
    End Property

    ''' <summary>
    ''' A message that omits this element leaves the field at DateTime.MinValue, not MaxValue,
    ''' because the initialiser does not run on deserialization. An unset creation date can
    ''' therefore show up as either extreme, depending on how the instance was made.
    ''' </summary>
    <DataMember()> _
    Public Property dbCreationDate() As DateTime
        Get
            Return Me._dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            Me._dbCreationDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifierUserId() As Integer?
        Get
            Return Me._dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            Me._dbModifierUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As DateTime?
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            Me._dbModifiedDate = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbScheduleID() As Long
        Get
            Return Me._dbScheduleID
        End Get
        Set(ByVal value As Long)
            Me._dbScheduleID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbOldScheduleID() As Long
        Get
            Return Me._dbOldScheduleID
        End Get
        Set(ByVal value As Long)
            Me._dbOldScheduleID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleTimingID() As Long
        Get
            Return Me._dbScheduleTimingID
        End Get
        Set(ByVal value As Long)
            Me._dbScheduleTimingID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleDate() As DateTime?
        Get
            Return Me._dbScheduleDate
        End Get
        Set(ByVal value As DateTime?)
            Me._dbScheduleDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleFromHour() As DateTime?
        Get
            Return Me._dbScheduleFromHour
        End Get
        Set(ByVal value As DateTime?)
            Me._dbScheduleFromHour = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleToHour() As DateTime?
        Get
            Return Me._dbScheduleToHour
        End Get
        Set(ByVal value As DateTime?)
            Me._dbScheduleToHour = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleStatusId() As Integer
        Get
            Return Me._dbScheduleStatusId
        End Get
        Set(ByVal value As Integer)
            Me._dbScheduleStatusId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTechnicalAssignedID() As Long?
        Get
            Return Me._dbTechnicalAssignedID
        End Get
        Set(ByVal value As Long?)
            Me._dbTechnicalAssignedID = value
        End Set
    End Property

    <DataMember()> _
    Public Property isScheduleOverwrite() As Boolean
        Get
            Return Me._isScheduleOverwrite
        End Get
        Set(ByVal value As Boolean)
            Me._isScheduleOverwrite = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleCode() As String
        Get
            Return Me._dbScheduleCode
        End Get
        Set(ByVal value As String)
            Me._dbScheduleCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTechnicalName() As String
        Get
            Return Me._dbTechnicalName
        End Get
        Set(ByVal value As String)
            Me._dbTechnicalName = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array itself, not a copy. Writing into the returned array changes this
    ''' instance, and an array passed to the setter stays shared with the caller.
    ''' </summary>
    <DataMember()> _
    Public Property SaveStatus() As Byte()
        Get
            ' If a message omits SaveStatus, the field is Nothing rather than the seven-byte
            ' array. This getter then returns Nothing, and indexing the result throws
            ' NullReferenceException.
            Return Me._SaveStatus
        End Get
        Set(ByVal value As Byte())
            ' The array travels as one base64 element, not as a list of numbers. Nothing goes out
            ' as nil and comes back as Nothing, while a zero-length array comes back as a
            ' zero-length array.
            Me._SaveStatus = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLatitude() As String
        Get
            Return Me._dbLatitude
        End Get
        Set(ByVal value As String)
            Me._dbLatitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbLongitude() As String
        Get
            Return Me._dbLongitude
        End Get
        Set(ByVal value As String)
            Me._dbLongitude = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCountryId_DormeVelMastCountry() As Integer?
        Get
            Return Me._dbCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Integer?)
            Me._dbCountryId_DormeVelMastCountry = value
        End Set
    End Property


    ''' <summary>
    ''' The Decimal? is stored exactly as given, with no rounding or scaling. A value such as 12.50
    ''' keeps the two decimal places the caller supplied.
    ''' </summary>
    <DataMember()> _
    Public Property dbPrice() As Decimal?
        Get
            Return Me._dbPrice
        End Get
        Set(ByVal value As Decimal?)
            Me._dbPrice = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityID() As Long?
        Get
            Return Me._dbInvoiceEntityID
        End Get
        Set(ByVal value As Long?)
            Me._dbInvoiceEntityID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityCode() As String
        Get
            Return Me._dbInvoiceEntityCode
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityName() As String
        Get
            Return Me._dbInvoiceEntityName
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityName = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityNIF() As String
        Get
            Return Me._dbInvoiceEntityNIF
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityNIF = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityTelephone() As String
        Get
            Return Me._dbInvoiceEntityTelephone
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityTelephone = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityFax() As String
        Get
            Return Me._dbInvoiceEntityFax
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityFax = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityEmail() As String
        Get
            Return Me._dbInvoiceEntityEmail
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityEmail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityContact() As String
        Get
            Return Me._dbInvoiceEntityContact
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityContact = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityID_Title() As Long?
        Get
            Return Me._dbInvoiceEntityID_Title
        End Get
        Set(ByVal value As Long?)
            Me._dbInvoiceEntityID_Title = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityTitle() As String
        Get
            Return Me._dbInvoiceEntityTitle
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityTitle = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceID_PI_EntityType() As Long
        Get
            Return Me._dbInvoiceID_PI_EntityType
        End Get
        Set(ByVal value As Long)
            Me._dbInvoiceID_PI_EntityType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityType() As String
        Get
            Return Me._dbInvoiceEntityType
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsUpdateInvoiceEntity() As Boolean
        Get
            Return Me._dbIsUpdateInvoiceEntity
        End Get
        Set(ByVal value As Boolean)
            Me._dbIsUpdateInvoiceEntity = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsCreditInvoiceEntity() As Boolean
        Get
            Return Me._dbIsCreditInvoiceEntity
        End Get
        Set(ByVal value As Boolean)
            Me._dbIsCreditInvoiceEntity = value
        End Set
    End Property

    'invoiceObject

    <DataMember()> _
    Public Property dbInvoiceCountry() As String
        Get
            Return Me._dbInvoiceCountry
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceCountry = value
        End Set
    End Property

    ''' <summary>
    ''' The property is Long? but _dbInvoiceCountryId_DormeVelMastCountry is Integer?, so every
    ''' assignment narrows the value. Nothing passes through as Nothing. A value above
    ''' Integer.MaxValue raises OverflowException under VB's default overflow checks; for example,
    ''' 3000000000 is above 2147483647. The contract advertises a 64-bit member here. The sibling
    ''' dbCountryId_DormeVelMastCountry and dbInvoiceEntityCountryId_DormeVelMastCountry are Integer? on
    ''' both sides.
    ''' </summary>
    <DataMember()> _
    Public Property dbInvoiceCountryId_DormeVelMastCountry() As Long?
        Get
            ' The getter widens the Integer? field to Long?, which never fails. Only the setter
            ' below can throw.
            Return Me._dbInvoiceCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Long?)
            ' The serializer writes incoming values through this setter too. A received value
            ' above Integer.MaxValue therefore makes reading the message fail rather than causing
            ' an error later.
            Me._dbInvoiceCountryId_DormeVelMastCountry = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoicePostalCode() As String
        Get
            Return Me._dbInvoicePostalCode
        End Get
        Set(ByVal value As String)
            Me._dbInvoicePostalCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceID_PI_PostalCode() As Long?
        Get
            Return Me._dbInvoiceID_PI_PostalCode
        End Get
        Set(ByVal value As Long?)
            Me._dbInvoiceID_PI_PostalCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceAddresses() As String
        Get
            Return Me._dbInvoiceAddresses
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceAddresses = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceDoorNo() As String
        Get
            Return Me._dbInvoiceDoorNo
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceDoorNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceFloor() As String
        Get
            Return Me._dbInvoiceFloor
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceFloor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceBlock() As String
        Get
            Return Me._dbInvoiceBlock
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceBlock = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceTelephone() As String
        Get
            Return Me._dbInvoiceTelephone
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceTelephone = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEmail() As String
        Get
            Return Me._dbInvoiceEmail
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEmail = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceObservation() As String
        Get
            Return Me._dbInvoiceObservation
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceObservation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceLoacation() As String
        Get
            Return Me._dbInvoiceLoacation
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceLoacation = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceNameOftheEstablishment() As String
        Get
            Return Me._dbInvoiceNameOftheEstablishment
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceNameOftheEstablishment = value
        End Set
    End Property

    <DataMember()> _
    Public Property IsInvoiceAddressChanged() As Boolean
        Get
            Return Me._isInvoiceAddressChanged
        End Get
        Set(ByVal value As Boolean)
            Me._isInvoiceAddressChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Not initialised, so InspectionData is Nothing until a list is assigned. Adding items before
    ''' assigning a list throws NullReferenceException. BLCreateMultipleObjects has to be
    ''' serializable by the data contract serializer for this member to travel.
    ''' </summary>
    Private _inspectionData As List(Of BLCreateMultipleObjects)

    ''' <summary>
    ''' An empty list and Nothing travel differently. Nothing goes out as nil and arrives as
    ''' Nothing, whereas an empty list arrives as a new, empty list.
    ''' </summary>
    <DataMember()> _
    Public Property InspectionData() As List(Of BLCreateMultipleObjects)
        Get
            ' Returns the stored list itself, so adding to or removing from the result changes
            ' this instance directly.
            Return Me._inspectionData
        End Get
        Set(ByVal value As List(Of BLCreateMultipleObjects))
            Me._inspectionData = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from dbEntityID, dbClientID and dbInvoiceEntityID. Like dbEntityID, it is a plain
    ''' Long that reads 0 when unset.
    ''' </summary>
    Private _dbProjectEntityID As Long = Nothing

    <DataMember()> _
    Public Property dbProjectEntityID() As Long
        Get
            Return Me._dbProjectEntityID
        End Get
        Set(ByVal value As Long)
            Me._dbProjectEntityID = value
        End Set
    End Property

    ''' <summary>
    ''' A plain Integer that starts at 0 and changes only through its property. Nothing here counts
    ''' the items in InspectionData to fill it, so it need not match that list's Count.
    ''' </summary>
    Private _insertProjectObjectCount As Integer = 0

    <DataMember()> _
    Public Property InsertProjectObjectCount() As Integer
        Get
            Return Me._insertProjectObjectCount
        End Get
        Set(ByVal value As Integer)
            Me._insertProjectObjectCount = value
        End Set
    End Property


    ''' <summary>
    ''' False by default. It is stored apart from dbOldScheduleID and isScheduleOverwrite, and no
    ''' setter here changes either of those when this one is set.
    ''' </summary>
    Private _IsRescheduling As Boolean = False

    <DataMember()> _
    Public Property IsRescheduling() As Boolean
        Get
            Return Me._IsRescheduling
        End Get
        Set(ByVal value As Boolean)
            Me._IsRescheduling = value
        End Set
    End Property


    ''' <summary>
    ''' Plain Integer with no initialiser, so it reads 0 until set. The class itself gives its
    ''' values no meaning.
    ''' </summary>
    Private _SaveType As Integer

    <DataMember()> _
    Public Property SaveType() As Integer
        Get
            Return Me._SaveType
        End Get
        Set(ByVal value As Integer)
            Me._SaveType = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer? that starts empty and is passed through unchanged, so Nothing survives a set and
    ''' a get.
    ''' </summary>
    Private _dbID_EmployeeBasic_Salesman As Integer? = Nothing

    <DataMember()> _
    Public Property dbID_EmployeeBasic_Salesman() As Integer?
        Get
            Return Me._dbID_EmployeeBasic_Salesman
        End Get
        Set(ByVal value As Integer?)
            Me._dbID_EmployeeBasic_Salesman = value
        End Set
    End Property
    ''' <summary>
    ''' The one county string in the class. The entity, object and invoice groups have no county
    ''' field of their own.
    ''' </summary>
    Private _dbCounty As String
    <DataMember()> _
    Public Property dbCounty() As String
        Get
            Return Me._dbCounty
        End Get
        Set(ByVal value As String)
            Me._dbCounty = value
        End Set
    End Property

    ''' <summary>
    ''' The Erp strings here start as Nothing. dbERP_Code further down is a separate field, and
    ''' nothing links it to these.
    ''' </summary>
    Private _dbErp_ClientCode As String
    <DataMember()> _
    Public Property dbErp_ClientCode() As String
        Get
            Return Me._dbErp_ClientCode
        End Get
        Set(ByVal value As String)
            Me._dbErp_ClientCode = value
        End Set
    End Property

    Private _dbErp_AddressCode As String
    <DataMember()> _
    Public Property dbErp_AddressCode() As String
        Get
            Return Me._dbErp_AddressCode
        End Get
        Set(ByVal value As String)
            Me._dbErp_AddressCode = value
        End Set
    End Property

    Private _dbErp_ClientName As String
    <DataMember()> _
    Public Property dbErp_ClientName() As String
        Get
            Return Me._dbErp_ClientName
        End Get
        Set(ByVal value As String)
            Me._dbErp_ClientName = value
        End Set
    End Property

    ''' <summary>
    ''' Free text that starts as Nothing. The class gives its values no meaning.
    ''' </summary>
    Private _dbSource As String
    <DataMember()> _
    Public Property dbSource() As String
        Get
            Return Me._dbSource
        End Get
        Set(ByVal value As String)
            Me._dbSource = value
        End Set
    End Property


    ''' <summary>
    ''' Separate from dbProjectObjectId. This one is Long? and starts as Nothing; that one is Long
    ''' and starts as 0. Nothing in this class keeps them in step.
    ''' </summary>
    Private _dbID_ProjectObjects As Long?
    <DataMember()> _
    Public Property dbID_ProjectObjects() As Long?
        Get
            Return Me._dbID_ProjectObjects
        End Get
        Set(ByVal value As Long?)
            Me._dbID_ProjectObjects = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as String.Empty, so a new instance returns an empty string rather than Nothing until
    ''' Nothing is assigned.
    ''' </summary>
    Private _captureLog As String = String.Empty

    ''' <summary>
    ''' The setter replaces the whole string rather than appending to it, so adding to the log means
    ''' reading it, concatenating and assigning back. A message that omits CaptureLog leaves it
    ''' Nothing rather than empty, because the String.Empty initialiser does not run on
    ''' deserialization.
    ''' </summary>
    <DataMember()> _
    Public Property CaptureLog() As String
        Get
            Return Me._captureLog
        End Get
        Set(ByVal value As String)
            Me._captureLog = value
        End Set
    End Property

    ''' <summary>
    ''' False until set, and also False for any received message that omits it.
    ''' </summary>
    Private _isUpdated_Erp As Boolean = False

    <DataMember()> _
    Public Property IsUpdated_Erp() As Boolean
        Get
            Return Me._isUpdated_Erp
        End Get
        Set(ByVal value As Boolean)
            Me._isUpdated_Erp = value
        End Set
    End Property

    Private _dbErp_CompanyCode As String

    ''' <summary>
    ''' With no As clause, the property and the setter parameter are both Object, which needs Option
    ''' Strict Off. The getter returns the String field as Object. The setter converts whatever it
    ''' is given to String on storing it: setting the number 42 stores "42", and a value with no
    ''' conversion to String throws InvalidCastException. Because the member is typed Object, the
    ''' contract describes it as untyped and the serializer tags the value with its runtime type.
    ''' </summary>
    <DataMember()> _
    Public Property dbErp_CompanyCode()
        Get
            Return Me._dbErp_CompanyCode
        End Get
        Set(ByVal value)
            ' Assigning Nothing stores Nothing, because converting Nothing to String gives Nothing
            ' rather than an empty string.
            Me._dbErp_CompanyCode = value
        End Set
    End Property

    ''' <summary>
    ''' The only Boolean here that starts True. A request built with New has ValidatePostalcode set
    ''' until a caller clears it.
    ''' </summary>
    Private _validatePostalcode As Boolean = True

    ''' <summary>
    ''' A message that omits this element leaves it False, not True, because field initialisers do
    ''' not run when the serializer creates the object. Only instances made with New start out True.
    ''' </summary>
    <DataMember()> _
    Public Property ValidatePostalcode() As Boolean
        Get
            Return Me._validatePostalcode
        End Get
        Set(ByVal value As Boolean)
            Me._validatePostalcode = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class sets this flag, so it holds only what a caller assigned or a message
    ''' carried.
    ''' </summary>
    Private _isExceptionError As Boolean = False
    <DataMember()> _
    Public Property IsExceptionError() As Boolean
        Get
            Return Me._isExceptionError
        End Get
        Set(ByVal value As Boolean)
            Me._isExceptionError = value
        End Set
    End Property

    Private _continueWithError As Boolean = False
    ''' <summary>
    ''' Friend limits code access to this assembly. DataMember also applies to non-public members,
    ''' so ContinueWithError is still serialized and appears in the contract like the public flags.
    ''' </summary>
    <DataMember()> _
    Friend Property ContinueWithError() As Boolean
        Get
            Return Me._continueWithError
        End Get
        Set(ByVal value As Boolean)
            Me._continueWithError = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at zero rather than Nothing, unlike dbPrice. A new instance reports a VAT percent of
    ''' 0 with HasValue True.
    ''' </summary>
    Private _dbVATPercent As Decimal? = Decimal.Zero
    ''' <summary>
    ''' A message that omits this element leaves it Nothing rather than zero. A received request can
    ''' therefore lack a VAT percent even though one made with New always has it. No range is
    ''' checked, so 23 and 0.23 are both stored as given.
    ''' </summary>
    <DataMember()> _
    Public Property dbVATPercent() As Decimal?
        Get
            Return Me._dbVATPercent
        End Get
        Set(ByVal value As Decimal?)
            Me._dbVATPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, so any leading zeros or letters in the value are kept exactly as the caller
    ''' gave them.
    ''' </summary>
    Private _dbCUIId As String
    <DataMember()> _
    Public Property dbCUIId() As String
        Get
            Return Me._dbCUIId
        End Get
        Set(ByVal value As String)
            Me._dbCUIId = value
        End Set
    End Property

    ''' <summary>
    ''' The element name is dbAssetnumber, with a lowercase n, exactly as the property is spelled.
    ''' </summary>
    Private _dbAssetnumber As String
    <DataMember()> _
    Public Property dbAssetnumber() As String
        Get
            Return Me._dbAssetnumber
        End Get
        Set(ByVal value As String)
            Me._dbAssetnumber = value
        End Set
    End Property
    ''' <summary>
    ''' An Integer?, while dbClientID is a Long?. The two are separate, and nothing here checks that
    ''' this address id belongs to that client.
    ''' </summary>
    Private _dbClientAddressId As Integer? = Nothing

    <DataMember()> _
    Public Property dbClientAddressId() As Integer?
        Get
            Return Me._dbClientAddressId
        End Get
        Set(ByVal value As Integer?)
            Me._dbClientAddressId = value
        End Set
    End Property


    ''' <summary>
    ''' UpdateProductMultipleInspections, DeleteScheduleExecution and DeleteProjectExecution are
    ''' independent Booleans that start False. The class accepts any combination, including both
    ''' delete flags set at once.
    ''' </summary>
    Private _updateProductMultipleInspections As Boolean = False

    <DataMember()> _
    Public Property UpdateProductMultipleInspections() As Boolean
        Get
            Return Me._updateProductMultipleInspections
        End Get
        Set(ByVal value As Boolean)
            Me._updateProductMultipleInspections = value
        End Set
    End Property

    Private _deleteScheduleExecution As Boolean = False

    <DataMember()> _
    Public Property DeleteScheduleExecution() As Boolean
        Get
            Return Me._deleteScheduleExecution
        End Get
        Set(ByVal value As Boolean)
            Me._deleteScheduleExecution = value
        End Set
    End Property

    Private _deleteProjectExecution As Boolean = False

    <DataMember()> _
    Public Property DeleteProjectExecution() As Boolean
        Get
            Return Me._deleteProjectExecution
        End Get
        Set(ByVal value As Boolean)
            Me._deleteProjectExecution = value
        End Set
    End Property

    ''' <summary>
    ''' The backing fields for this property and dbID_PI_ObjectModel are declared with the product
    ''' details group near the top.
    ''' </summary>
    <DataMember()> _
    Public Property dbID_PI_ObjectBrand As Integer?
        Get
            ' Unlike the other accessors, this one and dbID_PI_ObjectModel leave out Me., which
            ' makes no difference to the field they reach.
            Return _dbID_PI_ObjectBrand
        End Get
        Set(ByVal value As Integer?)
            _dbID_PI_ObjectBrand = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ObjectModel As Integer?
        Get
            Return _dbID_PI_ObjectModel
        End Get
        Set(ByVal value As Integer?)
            _dbID_PI_ObjectModel = value
        End Set
    End Property

    ''' <summary>
    ''' The wire name follows the property, dbERP_Code, not the field's casing. VB ignores case but
    ''' the contract does not, so changing the property's capitalisation changes the element name.
    ''' </summary>
    Private _dbErp_Code As String
    ''' <summary>
    ''' Under ordinal ordering the capital R places dbERP_Code before dbErp_AddressCode,
    ''' dbErp_ClientCode, dbErp_ClientName and dbErp_CompanyCode in the message, even though the
    ''' field's own casing matches theirs.
    ''' </summary>
    <DataMember()> _
    Public Property dbERP_Code() As String
        Get
            Return Me._dbErp_Code
        End Get
        Set(ByVal value As String)
            Me._dbErp_Code = value
        End Set
    End Property

    ''' <summary>
    ''' A Long? that starts empty. It is held apart from dbProjectID_PI_Entity_Distributor and the
    ''' other entity ids, and nothing relates them.
    ''' </summary>
    Private _dbID_PI_Entity_Comercializadora As Long?
    <DataMember()> _
    Public Property dbID_PI_Entity_Comercializadora() As Long?
        Get
            Return Me._dbID_PI_Entity_Comercializadora
        End Get
        Set(ByVal value As Long?)
            Me._dbID_PI_Entity_Comercializadora = value
        End Set
    End Property

    'Invoice VI 
    <DataMember()> _
    Public Property dbInvoiceEntityPostalCode() As String
        Get
            Return Me._dbInvoiceEntityPostalCode
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityPostalCode = value
        End Set
    End Property

    ''' <summary>
    ''' The invoice entity's postal code text and id are set separately. Setting the text does not
    ''' look up or clear this id.
    ''' </summary>
    <DataMember()> _
    Public Property dbInvoiceEntityID_PI_PostalCode() As Long?
        Get
            Return Me._dbInvoiceEntityID_PI_PostalCode
        End Get
        Set(ByVal value As Long?)

            Me._dbInvoiceEntityID_PI_PostalCode = value

        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityAddresses() As String
        Get
            Return Me._dbInvoiceEntityAddresses
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityAddresses = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityDoorNo() As String
        Get
            Return Me._dbInvoiceEntityDoorNo
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityDoorNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityFloor() As String
        Get
            Return Me._dbInvoiceEntityFloor
        End Get
        Set(ByVal value As String)

            Me._dbInvoiceEntityFloor = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityBlock() As String
        Get
            Return Me._dbInvoiceEntityBlock
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityBlock = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityLocation() As String
        Get
            Return Me._dbInvoiceEntityLocation
        End Get
        Set(ByVal value As String)

            Me._dbInvoiceEntityLocation = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer? pass-through like the entity region id. The object's region is a Long?, so a
    ''' value copied from there into here is narrowed.
    ''' </summary>
    <DataMember()> _
    Public Property dbInvoiceEntityRegionId_DormeVelMastRegions() As Integer?
        Get
            Return Me._dbInvoiceEntityRegionId_DormeVelMastRegions
        End Get
        Set(ByVal value As Integer?)
            Me._dbInvoiceEntityRegionId_DormeVelMastRegions = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityCountryId_DormeVelMastCountry() As Integer?
        Get
            Return Me._dbInvoiceEntityCountryId_DormeVelMastCountry
        End Get
        Set(ByVal value As Integer?)
            Me._dbInvoiceEntityCountryId_DormeVelMastCountry = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityCountry() As String
        Get
            Return Me._dbInvoiceEntityCountry
        End Get
        Set(ByVal value As String)

            Me._dbInvoiceEntityCountry = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceEntityObservation() As String
        Get
            Return Me._dbInvoiceEntityObservation
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceEntityObservation = value
        End Set
    End Property

    ''' <summary>
    ''' Held apart from dbObject_Title and dbInvoiceEntityID_Title. The invoice object has no title
    ''' text counterpart in this class.
    ''' </summary>
    <DataMember()> _
    Public Property dbInvoiceObjectID_Title() As Long?
        Get
            Return Me._dbInvoiceObjectID_Title
        End Get
        Set(ByVal value As Long?)
            Me._dbInvoiceObjectID_Title = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInvoiceObjectNIF() As String
        Get
            Return Me._dbInvoiceObjectNIF
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceObjectNIF = value
        End Set
    End Property

    ''' <summary>
    ''' The last member declared, but not the last on the wire: ordering is by name, so
    ''' isScheduleOverwrite is still written after it.
    ''' </summary>
    <DataMember()> _
    Public Property dbInvoiceObjectName() As String
        Get
            Return Me._dbInvoiceObjectName
        End Get
        Set(ByVal value As String)
            Me._dbInvoiceObjectName = value
        End Set
    End Property

End Class
