' Defines two data holders that only store values. AgendamentorObjects uses auto-implemented
' properties whose starting values come from assigning Nothing. ScheduledProjects is a data
' contract in which every property is a DataMember backed by a private field, so
' DataContractSerializer reads and writes it through the property accessors. Only the ObjectDoor,
' ObjectFloor and ObjectBlock setters do more than store their input: they turn Nothing into an
' empty string. No method, shared state or required call order links the two classes.
Imports System.Runtime.Serialization

''' <summary>
''' Carries no DataContract attribute, unlike ScheduledProjects, and has no logic beyond its
''' auto-implemented properties.
''' </summary>
Public Class AgendamentorObjects

    ''' <summary>
    ''' Assigning Nothing to a non-nullable Integer stores 0, so ProjectObjectId, ProjectId,
    ''' ProjectServiceId and pAgendamentorId start at 0, and an unset id reads the same as an
    ''' explicit 0.
    ''' </summary>
    Property ProjectObjectId As Integer = Nothing

    ''' <summary>
    ''' For a DateTime, Nothing means DateTime.MinValue rather than no value, so this starts at
    ''' MinValue, and a VB comparison against Nothing tests for MinValue.
    ''' </summary>
    Property ScheduleDate As DateTime = Nothing

    Property ProjectId As Integer = Nothing

    Property ProjectServiceId As Integer = Nothing
    ''' <summary>
    ''' Carga is nullable here but a plain Decimal on ScheduledProjects; moving it across needs a
    ''' choice for the no-value case, because reading Value on an empty Nullable throws.
    ''' </summary>
    Property Carga As Nullable(Of Decimal) = Nothing
    ''' <summary>
    ''' pTechnicoId and pAgendamentorStatusId start with no value, whereas pAgendamentorId is a
    ''' plain Integer that starts at 0.
    ''' </summary>
    Property pTechnicoId As Nullable(Of Integer) = Nothing
    Property pTechnicoName As String = Nothing
    Property pAgendamentorId As Integer = Nothing
    Property pAgendamentorStatusId As Nullable(Of Integer) = Nothing

End Class
''' <summary>
''' No Name or Namespace is given, so the contract name is the class name and each serialized
''' element is named after its property; renaming a property changes the wire format. Members
''' without an Order are written alphabetically, not in declaration order.
''' </summary>
<DataContract()>
Public Class ScheduledProjects
    ''' <summary>
    ''' The backing fields have no initializers: strings start as Nothing, numeric fields as 0, and
    ''' Nullable fields with no value. Only the properties are DataMembers, so the field names never
    ''' appear in serialized output.
    ''' </summary>
    Private _projectName As String
    Private _objectName As String
    Private _checklist As String
    Private _scheduleDate As Nullable(Of Date)
    Private _status As String
    Private _executionStatus As String
    Private _reportID As Long
    Private _projectID As Integer
    Private _projectObjectID As Integer
    Private _scheduleID As Nullable(Of Integer)
    Private _executionID As Nullable(Of Long)
    Private _checklistID As Integer
    Private _projectServiceID As Integer
    Private _referenceNumber As String
    Private _isCoordinate As Nullable(Of Boolean)
    ''' <summary>
    ''' Latitude, longitude and radius are kept as text; nothing in this class parses or
    ''' range-checks them, so any numeric conversion is left to whoever reads these values.
    ''' </summary>
    Private _latitude As String
    Private _longitude As String
    Private _radius As String
    Private _entityID As Integer
    Private _establishmentId As Integer
    Private _startTime As Nullable(Of DateTime)
    Private _endTime As Nullable(Of DateTime)
    Private _projectCode As String
    Private _objectCode As String
    Private _scheduleCode As String
    Private _regionId As Nullable(Of Integer)
    Private _region As String
    Private _regionColor As String
    Private _result As String
    Private _resultDisplayText As String
    Private _entity As String
    Private _localidade As String
    Private _emailId As String
    Private _objectType As String
    Private _ID_PIStatusInformation As Nullable(Of Integer)
    Private _Carga As Decimal
    Private _NIFVaLue As String
    Private _id_InvoiceAddress As Nullable(Of Integer)
    Private _ModelValue As String
    Private _InspectionType As String
    Private _objectAddress As String
    Private _PIServiceTypeId As Nullable(Of Integer)
    Private _postalCode As String
    ''' <summary>
    ''' Price and VAT percent are separate nullable values; the class stores no total and does no
    ''' arithmetic with them.
    ''' </summary>
    Private _price As Nullable(Of Decimal)
    Private _vatPercent As Nullable(Of Decimal)
    Private _country As String
    ''' <summary>
    ''' The setters for these three fields never store Nothing, but the fields still start as
    ''' Nothing, so readers may see either Nothing or an empty string.
    ''' </summary>
    Private _objectDoor As String
    Private _objectFloor As String
    Private _objectBlock As String
    Private _TechnicoName As String
    Private _TechnicoID As Long
    Private _TechnicoColor As String
    Private _cUIId As String
    Private _assetNumber As String
    ''' <summary>
    ''' The validity, sent, execution and closed timestamps are nullable, so an absent date stays
    ''' distinct from DateTime.MinValue, unlike ScheduleDate on AgendamentorObjects.
    ''' </summary>
    Private _ValidityDate As Nullable(Of DateTime)
    Private _ValidityApplyDate As Nullable(Of DateTime)
    Private _ValidityIntervalType As String
    Private _ValidityInterval As Nullable(Of Integer)
    Private _LastSentDate As Nullable(Of DateTime)
    Private _ExecutionStartDate As Nullable(Of DateTime)
    Private _ExecutionEndDate As Nullable(Of DateTime)
    Private _MapAddress As String
    Private _ClosedDate As Nullable(Of DateTime)
    Private _DisplayField As String


#Region "Property"
    ''' <summary>
    ''' Each accessor in this region passes straight through to its field. DataContractSerializer
    ''' calls the getters when writing and the setters when reading, so any logic added to an
    ''' accessor also runs during serialization.
    ''' </summary>
    <DataMember()>
    Public Property ProjectName() As String
        Get
            Return _projectName
        End Get
        Set(ByVal value As String)
            _projectName = value
        End Set
    End Property

    <DataMember()>
    Public Property ObjectName() As String
        Get
            Return _objectName
        End Get
        Set(ByVal value As String)
            _objectName = value
        End Set
    End Property

    <DataMember()>
    Public Property Checklist() As String
        Get
            Return _checklist
        End Get
        Set(ByVal value As String)
            _checklist = value
        End Set
    End Property
    ''' <summary>
    ''' This is nullable, but ScheduleDate on AgendamentorObjects is not; copying that value in
    ''' brings an unset MinValue across as a real date rather than as no value.
    ''' </summary>
    <DataMember()>
    Public Property ScheduleDate() As Nullable(Of Date)
        Get
            Return _scheduleDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _scheduleDate = value
        End Set
    End Property
    <DataMember()>
    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property
    <DataMember()>
    Public Property ExecutionStatus() As String
        Get
            Return _executionStatus
        End Get
        Set(ByVal value As String)
            _executionStatus = value
        End Set
    End Property

    ''' <summary>
    ''' ReportID is a non-nullable Long, so an unset report id serializes as 0 rather than as a nil
    ''' element.
    ''' </summary>
    <DataMember()>
    Public Property ReportID() As Long
        Get
            Return _reportID
        End Get
        Set(ByVal value As Long)
            _reportID = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectID() As Integer
        Get
            Return _projectID
        End Get
        Set(ByVal value As Integer)
            _projectID = value
        End Set
    End Property

    ''' <summary>
    ''' Data member names are matched case-sensitively, so the Id casing here, unlike the ID casing
    ''' of its neighbours, is part of the contract that clients must match.
    ''' </summary>
    <DataMember()>
    Public Property PIServiceTypeId() As Nullable(Of Integer)
        Get
            Return _PIServiceTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _PIServiceTypeId = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectObjectID() As Integer
        Get
            Return _projectObjectID
        End Get
        Set(ByVal value As Integer)
            _projectObjectID = value
        End Set
    End Property
    ''' <summary>
    ''' ScheduleID and ExecutionID are nullable, so without a value they serialize as nil elements,
    ''' while ChecklistID and ProjectServiceID below serialize as 0.
    ''' </summary>
    <DataMember()>
    Public Property ScheduleID() As Nullable(Of Integer)
        Get
            Return _scheduleID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _scheduleID = value
        End Set
    End Property
    <DataMember()>
    Public Property ExecutionID() As Nullable(Of Long)
        Get
            Return _executionID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _executionID = value
        End Set
    End Property
    <DataMember()>
    Public Property ChecklistID() As Integer
        Get
            Return _checklistID
        End Get
        Set(ByVal value As Integer)
            _checklistID = value
        End Set
    End Property
    <DataMember()>
    Public Property ProjectServiceID() As Integer
        Get
            Return _projectServiceID
        End Get
        Set(ByVal value As Integer)
            _projectServiceID = value
        End Set
    End Property
    <DataMember()>
    Public Property ReferenceNumber() As String
        Get
            Return _referenceNumber
        End Get
        Set(ByVal value As String)
            _referenceNumber = value
        End Set
    End Property
    ''' <summary>
    ''' IsCoordinate has three states: True, False or no value. In VB, an If test on it treats no
    ''' value as False.
    ''' </summary>
    <DataMember()>
    Public Property IsCoordinate() As Nullable(Of Boolean)
        Get
            Return _isCoordinate
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _isCoordinate = value
        End Set
    End Property
    <DataMember()>
    Public Property Latitude() As String
        Get
            Return _latitude
        End Get
        Set(ByVal value As String)
            _latitude = value
        End Set
    End Property
    <DataMember()>
    Public Property Longitude() As String
        Get
            Return _longitude
        End Get
        Set(ByVal value As String)
            _longitude = value
        End Set
    End Property
    <DataMember()>
    Public Property Radius() As String
        Get
            Return _radius
        End Get
        Set(ByVal value As String)
            _radius = value
        End Set
    End Property
    <DataMember()>
    Public Property EntityID() As Integer
        Get
            Return _entityID
        End Get
        Set(ByVal value As Integer)
            _entityID = value
        End Set
    End Property
    <DataMember()>
    Public Property EstablishmentId() As Integer
        Get
            Return _establishmentId
        End Get
        Set(ByVal value As Integer)
            _establishmentId = value
        End Set
    End Property

    <DataMember()>
    Public Property StartTime() As Nullable(Of DateTime)
        Get
            Return _startTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _startTime = value
        End Set
    End Property

    <DataMember()>
    Public Property EndTime() As Nullable(Of DateTime)
        Get
            Return _endTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _endTime = value
        End Set
    End Property
    <DataMember()>
    Public Property ProjectCode() As String
        Get
            Return _projectCode
        End Get
        Set(ByVal value As String)
            _projectCode = value
        End Set
    End Property
    <DataMember()>
    Public Property ObjectCode() As String
        Get
            Return _objectCode
        End Get
        Set(ByVal value As String)
            _objectCode = value
        End Set
    End Property
    <DataMember()>
    Public Property ScheduleCode() As String
        Get
            Return _scheduleCode
        End Get
        Set(ByVal value As String)
            _scheduleCode = value
        End Set
    End Property
    <DataMember()>
    Public Property RegionId() As Nullable(Of Integer)
        Get
            Return _regionId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _regionId = value
        End Set
    End Property

    <DataMember()>
    Public Property Region() As String
        Get
            Return _region
        End Get
        Set(ByVal value As String)
            _region = value
        End Set
    End Property

    ''' <summary>
    ''' RegionColor is a plain string with no format check here, and the same holds for
    ''' TechnicoColor.
    ''' </summary>
    <DataMember()>
    Public Property RegionColor() As String
        Get
            Return _regionColor
        End Get
        Set(ByVal value As String)
            _regionColor = value
        End Set
    End Property
    <DataMember()>
    Public Property Result() As String
        Get
            Return _result
        End Get
        Set(ByVal value As String)
            _result = value
        End Set
    End Property
    <DataMember()>
    Public Property Localidade() As String
        Get
            Return _localidade
        End Get
        Set(ByVal value As String)
            _localidade = value
        End Set
    End Property
    <DataMember()>
    Public Property Entity() As String
        Get
            Return _entity
        End Get
        Set(ByVal value As String)
            _entity = value
        End Set
    End Property
    <DataMember()>
    Public Property EmailId() As String
        Get
            Return _emailId
        End Get
        Set(ByVal value As String)
            _emailId = value
        End Set
    End Property
    <DataMember()>
    Public Property ObjectType() As String
        Get
            Return _objectType
        End Get
        Set(ByVal value As String)
            _objectType = value
        End Set
    End Property
    ''' <summary>
    ''' The property name begins with db while its backing field does not; only
    ''' dbPIStatusInformationId appears in serialized output.
    ''' </summary>
    <DataMember()>
    Public Property dbPIStatusInformationId() As Nullable(Of Integer)
        Get
            Return _ID_PIStatusInformation
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ID_PIStatusInformation = value
        End Set
    End Property
    ''' <summary>
    ''' Carga cannot hold no value: a payload that omits it leaves 0, and assigning an empty
    ''' Nullable(Of Decimal) to it throws.
    ''' </summary>
    <DataMember()>
    Public Property Carga() As Decimal
        Get
            Return _Carga
        End Get
        Set(ByVal value As Decimal)
            _Carga = value
        End Set
    End Property
    <DataMember()>
    Public Property NIFVaLue() As String
        Get
            Return _NIFVaLue
        End Get
        Set(ByVal value As String)
            _NIFVaLue = value
        End Set
    End Property
    <DataMember()>
    Public Property ID_InvoiceAddress() As Nullable(Of Integer)
        Get
            Return _id_InvoiceAddress
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _id_InvoiceAddress = value
        End Set
    End Property
    ''' <summary>
    ''' BrandValue reads and writes _ModelValue, so the serialized element is named BrandValue; a
    ''' search for either name should include the other.
    ''' </summary>
    <DataMember()>
    Public Property BrandValue() As String
        Get
            Return _ModelValue
        End Get
        Set(ByVal value As String)
            _ModelValue = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionType() As String
        Get
            Return _InspectionType
        End Get
        Set(ByVal value As String)
            _InspectionType = value
        End Set
    End Property

    <DataMember()>
    Public Property ObjectAddress() As String
        Get
            Return _objectAddress
        End Get
        Set(ByVal value As String)
            _objectAddress = value
        End Set
    End Property
    <DataMember()>
    Public Property PostalCode() As String
        Get
            Return _postalCode
        End Get
        Set(ByVal value As String)
            _postalCode = value
        End Set
    End Property
    <DataMember()>
    Public Property Price() As Nullable(Of Decimal)
        Get
            Return _price
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _price = value
        End Set
    End Property
    <DataMember()>
    Public Property VATPercent() As Nullable(Of Decimal)
        Get
            Return _vatPercent
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _vatPercent = value
        End Set
    End Property
    <DataMember()>
    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            _country = value
        End Set
    End Property
    <DataMember()>
    Public Property ObjectDoor() As String
        Get
            Return _objectDoor
        End Get
        Set(ByVal value As String)
            ' In VB, a String compared with = Nothing is true for both Nothing and an empty
            ' string, so both are stored as an empty string. Assigning Nothing gives an empty
            ' string, and so does an empty string, while "3" or a single space is stored
            ' unchanged.
            If value = Nothing Then

                _objectDoor = ""

            Else

                _objectDoor = value
            End If
        End Set
    End Property
    <DataMember()>
    Public Property ObjectFloor() As String
        Get
            Return _objectFloor
        End Get
        Set(ByVal value As String)
            ' Same normalisation as ObjectDoor. During deserialization, a nil element calls this
            ' setter and is stored as an empty string, but a missing element skips the setter and
            ' leaves Nothing.
            If value = Nothing Then

                _objectFloor = ""

            Else

                _objectFloor = value
            End If
        End Set
    End Property
    <DataMember()>
    Public Property ObjectBlock() As String
        Get
            Return _objectBlock
        End Get
        Set(ByVal value As String)
            ' Same rule again: Nothing or an empty string becomes an empty string, and any other
            ' text is kept as given.
            If value = Nothing Then

                _objectBlock = ""

            Else

                _objectBlock = value
            End If
        End Set
    End Property
    <DataMember()>
    Public Property TechnicoName() As String
        Get
            Return _TechnicoName
        End Get
        Set(ByVal value As String)
            _TechnicoName = value
        End Set
    End Property
    ''' <summary>
    ''' TechnicoID is a Long, but pTechnicoId on AgendamentorObjects is an Integer, so copying a
    ''' value above Integer.MaxValue into it throws OverflowException.
    ''' </summary>
    <DataMember()>
    Public Property TechnicoID() As Long
        Get
            Return _TechnicoID
        End Get
        Set(ByVal value As Long)
            _TechnicoID = value
        End Set
    End Property
    <DataMember()>
    Public Property TechnicoColor() As String
        Get
            Return _TechnicoColor
        End Get
        Set(ByVal value As String)
            _TechnicoColor = value
        End Set
    End Property


#End Region
    <DataMember()>
    Public Property CUIId() As String
        Get
            Return _cUIId
        End Get
        Set(ByVal value As String)
            _cUIId = value
        End Set
    End Property
    ''' <summary>
    ''' Result and ResultDisplayText are stored independently; setting one does not update the
    ''' other.
    ''' </summary>
    <DataMember()>
    Public Property ResultDisplayText() As String
        Get
            Return _resultDisplayText
        End Get
        Set(ByVal value As String)
            _resultDisplayText = value
        End Set
    End Property
    ''' <summary>
    ''' Properties declared without an access modifier, like this one and those after it, are Public
    ''' by VB default, so they belong to the contract just like the ones marked Public.
    ''' </summary>
    <DataMember()>
    Property AssetNumber() As String
        Get
            Return _assetNumber
        End Get
        Set(ByVal value As String)
            _assetNumber = value
        End Set
    End Property

    <DataMember()>
    Property ValidityDate() As Nullable(Of DateTime)
        Get
            Return _ValidityDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ValidityDate = value
        End Set
    End Property

    ''' <summary>
    ''' The class enforces no pairing between ValidityIntervalType and ValidityInterval, so either
    ''' one may hold a value while the other is Nothing.
    ''' </summary>
    <DataMember()>
    Property ValidityIntervalType() As String
        Get
            Return _ValidityIntervalType
        End Get
        Set(ByVal value As String)
            _ValidityIntervalType = value
        End Set
    End Property

    <DataMember()>
    Property ValidityInterval() As Nullable(Of Integer)
        Get
            Return _ValidityInterval
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ValidityInterval = value
        End Set
    End Property
    <DataMember()>
    Property ValidityApplyDate() As Nullable(Of DateTime)
        Get
            Return _ValidityApplyDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ValidityApplyDate = value
        End Set
    End Property

    <DataMember()>
    Property LastSentDate() As Nullable(Of DateTime)
        Get
            Return _LastSentDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _LastSentDate = value
        End Set
    End Property

    ''' <summary>
    ''' ExecutionStartDate and ExecutionEndDate are not checked against each other, so an end before
    ''' the start is stored as given.
    ''' </summary>
    <DataMember()>
    Property ExecutionStartDate() As Nullable(Of DateTime)
        Get
            Return _ExecutionStartDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ExecutionStartDate = value
        End Set
    End Property

    <DataMember()>
    Property ExecutionEndDate() As Nullable(Of DateTime)
        Get
            Return _ExecutionEndDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ExecutionEndDate = value
        End Set
    End Property
    ''' <summary>
    ''' MapAddress is separate from ObjectAddress and PostalCode; setting one leaves the others
    ''' unchanged.
    ''' </summary>
    <DataMember()>
    Property MapAddress() As String
        Get
            Return _MapAddress
        End Get
        Set(ByVal value As String)
            _MapAddress = value
        End Set
    End Property
    <DataMember()>
    Property ClosedDate() As Nullable(Of DateTime)
        Get
            Return _ClosedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ClosedDate = value
        End Set
    End Property
    <DataMember()>
    Property DisplayField() As String
        Get
            Return _DisplayField
        End Get
        Set(ByVal value As String)
            _DisplayField = value
        End Set
    End Property


End Class
