' Holds one establishment record as a serializable data contract whose public properties all carry
' DataMember, so a DataContractSerializer moves identifiers, address parts, project and service
' references, validity settings and audit user ids as one object. Apart from the constructor's
' starting values and three address setters that turn null into an empty string, the class only
' stores what callers assign. It derives from BaseBusiness and is declared Partial.
Imports System.Runtime.Serialization
Imports BralaVex
Imports Ionic.Zip
Imports PI.Logging
Imports PI.Utilities
Imports SHLOK.Notifications
Imports SHLOK.Utilities
Imports SHLOK.Web.Libraries
Imports PI.Connector.PIBusinessLogicUtilities

<DataContract()> _
Partial Public Class BLEstablishment
    Inherits BaseBusiness

    ''' <summary>
    ''' Backing fields for the properties with hand-written accessors; the DataMember attribute sits
    ''' on those properties, so these fields are serialized only through them. The constructor
    ''' assigns none of them, so the three string fields stay Nothing until their setters run.
    ''' </summary>
    Private _dbScheduleDate As Date
    Private _dbDoorNo As String
    Private _dbFloor As String
    Private _dbBlock As String

    <DataMember()> _
    Public Property dbScheduleDate As Date
        Get
            Return _dbScheduleDate
        End Get
        Set(value As Date)
            _dbScheduleDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbScheduleTime As Date
    <DataMember()> _
    Public Property dbTechnicoName As String
    <DataMember()> _
    Public Property dbTechnicoTelephone As String

    ''' <summary>
    ''' Starting values are sentinels rather than type defaults, so a fresh object is not
    ''' distinguished by zero or Nothing.
    ''' </summary>
    Public Sub New()
        dbInvoiceAddress = False
        ' Both ids start at Long.MaxValue, not 0, so a check for 0 would not recognise a freshly
        ' constructed object.
        dbID = Long.MaxValue
        dbID_PI_Entity = Long.MaxValue
        Me.dbCountryId_DormeVelMastCountry = Nothing
        ' The audit dates are Nullable but receive DateTime.MaxValue, so HasValue is True on a new
        ' object even though no real date has been stored; a HasValue test alone will not find an
        ' unset date.
        Me.dbCreationDate = DateTime.MaxValue
        Me.dbModifiedDate = DateTime.MaxValue
        ' These nullable foreign ids are set to Nothing explicitly, which equals their default, so
        ' they read as absent until assigned.
        Me.dbProjectId = Nothing
        Me.dbNaturezaId_DormeVelMastNatureza = Nothing
        Me.dbRegionId_DormeVelMastRegions = Nothing
        Me.dbID_PI_ExternalUsers = Nothing
        Me.dbID_PI_EconomicActivities = Nothing
    End Sub

    <DataMember()> _
    Public Property dbID As Long
    <DataMember()> _
    Public Property dbID_PI_Entity As Long
    <DataMember()> _
    Public Property dbCreationDate As Nullable(Of Date)
    <DataMember()> _
    Public Property dbModifiedDate As Nullable(Of Date)
    <DataMember()> _
    Public Property dbNameofEstablishment As String
    <DataMember()> _
    Public Property dbFeatures As String
    <DataMember()> _
    Public Property dbAddresses As String
    <DataMember()> _
    Public Property dbPostalCode As String
    <DataMember()> _
    Public Property dbID_PI_PostalCode As Nullable(Of Long)
    <DataMember()> _
    Public Property dbLocation As String
    <DataMember()> _
    Public Property dbCounty As String
    <DataMember()> _
    Public Property dbDistrict As String
    <DataMember()> _
    Public Property dbCountryId_DormeVelMastCountry As Nullable(Of Integer)
    <DataMember()> _
    Public Property dbCountry As String
    <DataMember()> _
    Public Property dbLatitude As String
    <DataMember()> _
    Public Property dbLongitude As String
    <DataMember()> _
    Public Property dbRadius As String
    <DataMember()> _
    Public Property dbEMail As String
    <DataMember()> _
    Public Property dbTelephone As String
    <DataMember()> _
    Public Property dbEntityName As String
    <DataMember()> _
    Public Property dbEntityCode As String
    <DataMember()> _
    Public Property dbIsChecked As Boolean
    <DataMember()> _
    Public Property dbPageNumber As Integer
    <DataMember()> _
    Public Property dbProjectId As Nullable(Of Integer)
    <DataMember()> _
    Public Property dbProjectName As String
    <DataMember()> _
    Public Property dbProjectShortName As String
    <DataMember()> _
    Public Property dbNaturezaId_DormeVelMastNatureza As Nullable(Of Integer)
    <DataMember()> _
    Public Property dbRegionId_DormeVelMastRegions As Nullable(Of Integer)
    <DataMember()> _
    Public Property dbNatureza As String
    <DataMember()> _
    Public Property dbRegion As String
    <DataMember()> _
    Public Property dbProjectServiceId As Integer
    <DataMember()> _
    Public Property dbServiceId As Integer
    <DataMember()> _
    Public Property dbDoorNo As String
        Get
            Return _dbDoorNo
        End Get
        Set(value As String)
            ' In Visual Basic, = compares a String with Nothing as if Nothing were the empty
            ' string, so both Nothing and "" land here and store String.Empty; any other value is
            ' kept unchanged.
            If value = Nothing Then
                _dbDoorNo = String.Empty
            Else
                _dbDoorNo = value
            End If
        End Set
    End Property
    <DataMember()> _
    Public Property dbFloor As String
        Get
            Return _dbFloor
        End Get
        Set(value As String)
            ' Same rule as the door number: Nothing or "" becomes String.Empty, so after any
            ' assignment the getter never returns Nothing.
            If value = Nothing Then
                _dbFloor = String.Empty
            Else
                _dbFloor = value
            End If
        End Set
    End Property
    <DataMember()> _
    Public Property dbBlock As String
        Get
            Return _dbBlock
        End Get
        Set(value As String)
            ' Same normalisation as the other address parts; before the first assignment the
            ' getter still returns Nothing.
            If value = Nothing Then
                _dbBlock = String.Empty
            Else
                _dbBlock = value
            End If
        End Set
    End Property
    <DataMember()> _
    Public Property dbInvoiceAddress As Boolean
    <DataMember()> _
    Public Property dbIsCreateInspection As Boolean
    <DataMember()> _
    Public Property IsExistingActiveUpdate As Boolean
    <DataMember()> _
    Public Property dbObservation As String
    <DataMember()> _
    Public Property dbNIF As String
    <DataMember()> _
    Public Property dbID_PI_Title As Nullable(Of Long)
    <DataMember()> _
    Public Property Title As String
    <DataMember()> _
    Public Property dbID_PI_ExternalUsers As Nullable(Of Long)
    <DataMember()> _
    Public Property ExternalUsersEmail As String
    <DataMember()> _
    Public Property dbID_PI_EconomicActivities As Nullable(Of Long)
    <DataMember()> _
    Public Property dbErp_AddressCode As String
    <DataMember()> _
    Public Property dbErp_ClientCode As String
    <DataMember()> _
    Public Property dbErp_ClientName As String
    <DataMember()> _
    Public Property dbCUIId As String
    <DataMember()> _
    Public Property dbAssetNumber As String
    <DataMember()> _
    Public Property dbAddressResult As String

    'Add new property to save 5 fields in table.
    <DataMember()> _
    Public Property dbValidityDate As Nullable(Of Date)
    ''' <summary>
    ''' The validity interval, its type, the apply date and the remind days are kept as separate
    ''' values. The numeric and date ones are Nullable, so an unset interval or remind count stays
    ''' distinct from 0.
    ''' </summary>
    <DataMember()> _
    Public Property dbValidityIntervalType As String
    <DataMember()> _
    Public Property dbValidityInterval As Nullable(Of Integer)
    <DataMember()> _
    Public Property dbValidityApplyDate As Nullable(Of Date)
    <DataMember()> _
    Public Property dbValidityRemindDays As Nullable(Of Integer)

    ''' <summary>
    ''' A Nullable Boolean has three states, so Nothing here is distinct from False.
    ''' </summary>
    <DataMember()> _
    Public Property dbIsDefault As Nullable(Of Boolean)

    ''' <summary>
    ''' The creating and modifying user ids are Nullable Integer, while dbID and dbID_PI_Entity are
    ''' Long; values assigned here must fit the Integer range.
    ''' </summary>
    <DataMember()> _
    Public Property dbCreatedUserId As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbModifiedUserId As Nullable(Of Integer)

    'Added for Next Inspection Date
    <DataMember()> _
    Public Property NextInspectionDate As Nullable(Of Date)

End Class
