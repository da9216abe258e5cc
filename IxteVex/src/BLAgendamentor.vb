Imports BralaVex
Imports PI.Connector
Imports System.Linq
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports TELTATRA.Utilities
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Transactions
Imports System.Data.SqlClient
Imports TELTATRA.Encryption
Imports System.ServiceModel.Description
Imports System.Runtime.Serialization
Imports IxteVex.Utils


<DataContract()> _
Partial Public Class BLAgendamentor
    Inherits BaseBusiness


    ''' <summary>
    ''' Shared fields: one list per application domain, seen by every instance and every caller.
    ''' Being Shared and without DataMember, they never travel with a serialized instance.
    ''' </summary>
    Private Shared lstRemoveTechnicoList As New List(Of BLRemoveTechnoName)
    ''' <summary>
    ''' Declared As New on a Shared field, so the list is created once, when the class's shared
    ''' members are first initialized, and stays the same object for all callers. It holds the
    ''' entity type that GetDormeVelAgendamentor builds, not BLAgendamentor objects.
    ''' </summary>
    Private Shared lsttAgendamentor As New List(Of DormeVelAgendamentor)
#Region "Private Class Members"
    'Primary Key
    Private _dbAgendamentorId As Integer = Integer.MaxValue

    'Foreign Keys
    Private _dbTechnicoId As Nullable(Of Integer)
    ''' <summary>
    ''' Integer.MaxValue and Date.MaxValue are the starting values here, not 0 or Nothing, so the
    ''' Nullable fields below have HasValue True from construction. These initializers run only when
    ''' the class is constructed with New. DataContractSerializer creates instances without running
    ''' them, so a deserialized object that lacks a member holds 0, Nothing or False instead.
    ''' </summary>
    Private _dbProjectObjectId As Integer = Integer.MaxValue
    ''' <summary>
    ''' Integer.MaxValue, not Nothing, so a HasValue check passes even when no service id was
    ''' assigned. The value goes to the entity unchanged.
    ''' </summary>
    Private _dbProjectServiceId As Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' ScheduleDate is copied to the entity unchanged, so if never set it arrives as Date.MaxValue.
    ''' Executiondate keeps its default but is never copied by GetDormeVelAgendamentor.
    ''' </summary>
    Private _dbScheduleDate As Nullable(Of Date) = Date.MaxValue
    Private _dbExecutiondate As Nullable(Of Date) = Date.MaxValue
    ''' <summary>
    ''' Plain Integer, so the status id can never be Nothing. Left unset, Integer.MaxValue is what
    ''' GetDormeVelAgendamentor copies into AgendamentorStatusId.
    ''' </summary>
    Private _dbAgendamentorStatusId As Integer = Integer.MaxValue
    ''' <summary>
    ''' Same pattern as the status id: the project id cannot be Nothing, and its unset value
    ''' Integer.MaxValue goes into the entity's ProjectId.
    ''' </summary>
    Private _dbProjectId As Integer = Integer.MaxValue

    'Columns
    Private _dbCreatedUserId As Nullable(Of Integer)
    ''' <summary>
    ''' The four audit columns start as Nothing and nothing in this class stamps them, so the entity
    ''' gets user ids and dates only if a caller set these properties first.
    ''' </summary>
    Private _dbCreatedDate As Nullable(Of Date)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of Date)
    ''' <summary>
    ''' A plain Boolean with no initializer, so it is False until set. It is one of the few flags
    ''' GetDormeVelAgendamentor copies.
    ''' </summary>
    Private _dbServiceComletedInLITE As Boolean
    ''' <summary>
    ''' Project name, reference number, checklist name and address are text carried only in the data
    ''' contract; none of them reaches the entity built below.
    ''' </summary>
    Private _dbProjectname As String
    Private _dbReferenceNumber As String
    Private _dbChecklistname As String
    Private _dbAddress As String
    ''' <summary>
    ''' Start and end times have no initializer, unlike the schedule date, so an unset time reaches
    ''' the entity as Nothing rather than Date.MaxValue.
    ''' </summary>
    Private _dbStartTime As Nullable(Of Date)
    Private _dbEndTime As Nullable(Of Date)
    ''' <summary>
    ''' Carried only in the data contract; GetDormeVelAgendamentor does not copy it.
    ''' </summary>
    Private _dbCarga As Nullable(Of Decimal)

    ''' <summary>
    ''' Each item's dbAgendamentorTimingId, dbScheduleDate, dbStartTime and dbEndTime are the only
    ''' timing values read when timing entities are built.
    ''' </summary>
    Private _dbBLAgendamentorTimings As List(Of BLAgendamentorTimings)
    ''' <summary>
    ''' Dim at class level is Private, like the other fields.
    ''' </summary>
    Dim _dbScheduleChanged As Boolean
    ''' <summary>
    ''' Display text only, not copied to the entity.
    ''' </summary>
    Private _dbEmployeeName As String

    ''' <summary>
    ''' Nothing is already the default for String fields, so these explicit initializers change no
    ''' behaviour.
    ''' </summary>
    Private _dbServiceType As String = Nothing
    Private _dbCheckListId As Integer = Integer.MaxValue
    Private _dbServiceGroup As String = Nothing
    ''' <summary>
    ''' Unlike most nullable ids here, this one starts as Integer.MaxValue, so HasValue is True even
    ''' when no service type was assigned.
    ''' </summary>
    Private _dbServiceTypeId As Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' Starts as Nothing, so HasValue is False until a status is assigned.
    ''' </summary>
    Private _dbStatusID_PI_StatusInformation As Nullable(Of Integer)
    Private _dbIs_AdHoc As Boolean = False
    ''' <summary>
    ''' No initializer, so the row number is 0 on a new instance.
    ''' </summary>
    Private _dbRowNo As Long
    Private _dbCode As String
    Private _dbIs_Primary As Boolean = False
    Private _dbColorCode As String = Nothing
    Private _dbLocation As String = Nothing
    Private _dbProcessNo As String = Nothing
    Private _dbScheduleNo As String = Nothing
    ''' <summary>
    ''' Establishment, contact and client ids start as Nothing and are not copied to the entity.
    ''' </summary>
    Private _dbEstablishmentId As Nullable(Of Integer)
    Private _dbContactId As Nullable(Of Integer)
    Private _dbClientId As Nullable(Of Integer)
    ''' <summary>
    ''' The Double literal 0.0 converts to Decimal 0, so Price and VATPercent start with a value of
    ''' 0 rather than Nothing; an unset price cannot be told apart from a zero price.
    ''' </summary>
    Private _dbPrice As Nullable(Of Decimal) = 0.0
    Private _dbVATPercent As Nullable(Of Decimal) = 0.0
    ''' <summary>
    ''' Starts as Nothing; like the price fields, it is carried only in the data contract.
    ''' </summary>
    Private _dbID_EmployeeBasic_Salesman As Nullable(Of Integer)

    ''' <summary>
    ''' Typed as Nullable(Of Long), while dbEstablishmentId is Nullable(Of Integer), so moving a
    ''' value from this one into that one needs a narrowing conversion that fails above
    ''' Integer.MaxValue.
    ''' </summary>
    Private _dbID_Establishment_InvoiceAddress As Nullable(Of Long)
    Private _dbSource As String
    Private _dbCancelledReason As String
    Private _dbPostalCode As String
    ''' <summary>
    ''' Kept apart from _dbTechnicoId; only _dbTechnicoId is written to the entity's TechnicoId.
    ''' </summary>
    Private _dbScheduledTechnicoId As Nullable(Of Integer)
    ''' <summary>
    ''' Starts as False rather than Nothing; the same holds for _dbDistributorRequired.
    ''' </summary>
    Private _dbReInspection As Nullable(Of Boolean) = False
    ''' <summary>
    ''' Holds at most a single character, or Nothing when no type is set.
    ''' </summary>
    Private _dbInspectionType As Nullable(Of Char)
    ''' <summary>
    ''' Starts as Nothing and is carried only by the data contract.
    ''' </summary>
    Private _dbParent_ScheduleId As Nullable(Of Integer)
    ''' <summary>
    ''' Long-valued like the invoice address id, and Nothing until assigned.
    ''' </summary>
    Private _dbID_PI_RequestType As Nullable(Of Long)
    Private _dbDistributorRequired As Nullable(Of Boolean) = False
    ''' <summary>
    ''' The distributor visit and preferred dates have no initializer, so unlike the schedule date
    ''' they start as Nothing.
    ''' </summary>
    Private _dbDistributorVisitDate As Nullable(Of Date)
    Private _dbPreferencedDate As Nullable(Of Date)
    'ERP
    Private _dbConsumerNo As String
    ''' <summary>
    ''' The ERP numbers, the ERP code and the closed date are carried only in the data contract;
    ''' none of them reaches the entity.
    ''' </summary>
    Private _dbSupplierNo As String
    Private _dbServiceNo As String
    Private _dbERP_Code As String
    Private _dbClosedDate As Nullable(Of Date)

    ' The nested class BLRemoveTechnoName stands in BLAgendamentor.DistributorMail.vb.

#End Region


#Region "Public Properties"

    ''' <summary>
    ''' DataMember is given no Name, so each property is serialized under its own name. Without
    ''' Order, members are written in alphabetical order. Renaming a property therefore changes what
    ''' clients see.
    ''' </summary>
    <DataMember()> _
    Public Property dbAgendamentorId() As Integer
        Get
            Return _dbAgendamentorId
        End Get
        Set(ByVal value As Integer)
            ' Also stamped onto every timing entity when GetDormeVelAgendamentorTimings runs, so
            ' set it before building timings.
            _dbAgendamentorId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTechnicoId() As Nullable(Of Integer)
        Get
            Return _dbTechnicoId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' This is the value copied to the entity's TechnicoId; dbScheduledTechnicoId is a
            ' separate value.
            _dbTechnicoId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectServiceId() As Nullable(Of Integer)
        Get
            Return _dbProjectServiceId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbProjectServiceId = value
        End Set
    End Property


    ''' <summary>
    ''' Integer rather than Nullable, so this id cannot be Nothing; it starts at Integer.MaxValue.
    ''' </summary>
    <DataMember()> _
    Public Property dbCheckListId() As Integer
        Get
            Return _dbCheckListId
        End Get
        Set(ByVal value As Integer)
            _dbCheckListId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbScheduleDate() As Nullable(Of Date)
        Get
            Return _dbScheduleDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Copied to the entity's ScheduleDate. Each timing keeps its own dbScheduleDate and
            ' does not take this one.
            _dbScheduleDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbExecutiondate() As Nullable(Of Date)
        Get
            Return _dbExecutiondate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Stored and serialized, but the entity built by GetDormeVelAgendamentor never
            ' receives it.
            _dbExecutiondate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbAgendamentorStatusId() As Integer
        Get
            Return _dbAgendamentorStatusId
        End Get
        Set(ByVal value As Integer)
            _dbAgendamentorStatusId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectId() As Integer
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectId = value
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

    ''' <summary>
    ''' Copied to the entity as given; no code in this class sets it to the current time.
    ''' </summary>
    <DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of Date)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbCreatedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceComletedInLITE() As Boolean
        Get
            ' The data member name follows the property spelling exactly, so changing the spelling
            ' changes the serialized member name.
            Return _dbServiceComletedInLITE
        End Get
        Set(ByVal value As Boolean)
            _dbServiceComletedInLITE = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStartTime() As Nullable(Of Date)
        Get
            Return _dbStartTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Read without Me by GetDormeVelAgendamentor; the value goes to the entity's StartTime
            ' unchanged.
            _dbStartTime = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEndTime() As Nullable(Of Date)
        Get
            Return _dbEndTime
        End Get
        Set(ByVal value As Nullable(Of Date))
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

    ''' <summary>
    ''' Starts as Nothing, which GetDormeVelAgendamentorTimings treats as no timings. The getter hands
    ''' out the same list object, so a caller's changes to it change this instance.
    ''' </summary>
    <DataMember()> _
    Public Property dbBLAgendamentorTimings() As List(Of BLAgendamentorTimings)
        Get
            Return _dbBLAgendamentorTimings
        End Get
        Set(ByVal value As List(Of BLAgendamentorTimings))
            _dbBLAgendamentorTimings = value
        End Set
    End Property


    ''' <summary>
    ''' Sent with the data contract but not copied to the entity by GetDormeVelAgendamentor.
    ''' </summary>
    <DataMember()> _
    Public Property dbScheduleChanged() As Boolean
        Get
            Return _dbScheduleChanged
        End Get
        Set(ByVal value As Boolean)
            _dbScheduleChanged = value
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
   Public Property dbPostalCode() As String
        Get
            Return _dbPostalCode
        End Get
        Set(ByVal value As String)
            _dbPostalCode = value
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
    Public Property dbProjectName() As String
        Get
            ' The property is dbProjectName while the field is _dbProjectname; the serialized name
            ' follows the property.
            Return _dbProjectname
        End Get
        Set(ByVal value As String)
            _dbProjectname = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbChecklistname() As String
        Get
            Return _dbChecklistname
        End Get
        Set(ByVal value As String)
            _dbChecklistname = value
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
    Public Property dbServiceType() As String
        Get
            Return _dbServiceType
        End Get
        Set(ByVal value As String)
            _dbServiceType = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbServiceGroup() As String
        Get
            Return _dbServiceGroup
        End Get
        Set(ByVal value As String)
            _dbServiceGroup = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceTypeId() As Nullable(Of Integer)
        Get
            ' Returns Integer.MaxValue on a new instance, because of the field initializer, until
            ' a caller assigns another value or Nothing.
            Return _dbServiceTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbServiceTypeId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbStatusID_PI_StatusInformation() As Nullable(Of Integer)
        Get
            Return _dbStatusID_PI_StatusInformation
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbStatusID_PI_StatusInformation = value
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

    <DataMember()> _
    Public Property dbIs_Primary() As Boolean
        Get
            Return _dbIs_Primary
        End Get
        Set(ByVal value As Boolean)
            _dbIs_Primary = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRowNo() As Long
        Get
            ' A Long, and 0 on a new instance.
            Return _dbRowNo
        End Get
        Set(ByVal value As Long)
            _dbRowNo = value
        End Set
    End Property


    <DataMember()> _
        Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbColorCode() As String
        Get
            Return _dbColorCode
        End Get
        Set(ByVal value As String)
            _dbColorCode = value
        End Set
    End Property

    <DataMember()> _
      Public Property dbLocation() As String
        Get
            Return _dbLocation
        End Get
        Set(ByVal value As String)
            _dbLocation = value
        End Set
    End Property

    <DataMember()> _
      Public Property dbProcessNo() As String
        Get
            Return _dbProcessNo
        End Get
        Set(ByVal value As String)
            _dbProcessNo = value
        End Set
    End Property

    <DataMember()> _
      Public Property dbScheduleNo() As String
        Get
            Return _dbScheduleNo
        End Get
        Set(ByVal value As String)
            _dbScheduleNo = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbEstablishmentId() As Nullable(Of Integer)
        Get
            Return _dbEstablishmentId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbEstablishmentId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbContactId() As Nullable(Of Integer)
        Get
            Return _dbContactId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbContactId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbClientId() As Nullable(Of Integer)
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbClientId = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbPrice() As Nullable(Of Decimal)
        Get
            ' Returns 0 on a new instance because of the field initializer; Nothing appears only
            ' if a caller assigns it.
            Return _dbPrice
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbPrice = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbVATPercent() As Nullable(Of Decimal)
        Get
            Return _dbVATPercent
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbVATPercent = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbID_EmployeeBasic_Salesman() As Nullable(Of Integer)
        Get
            Return _dbID_EmployeeBasic_Salesman
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbID_EmployeeBasic_Salesman = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbID_Establishment_InvoiceAddress() As Nullable(Of Long)
        Get
            Return _dbID_Establishment_InvoiceAddress
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_Establishment_InvoiceAddress = value
        End Set
    End Property

    <DataMember()> _
   Public Property dbSource() As String
        Get
            Return _dbSource
        End Get
        Set(ByVal value As String)
            _dbSource = value
        End Set
    End Property
    <DataMember()> _
Public Property dbCancelledReason() As String
        Get
            Return _dbCancelledReason
        End Get
        Set(ByVal value As String)
            _dbCancelledReason = value
        End Set
    End Property


    <DataMember()> _
  Public Property dbScheduledTechnicoId() As Nullable(Of Integer)
        Get
            ' Not copied to the entity; only dbTechnicoId is.
            Return _dbScheduledTechnicoId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbScheduledTechnicoId = value
        End Set
    End Property


    <DataMember()> _
  Public Property dbReInspection() As Nullable(Of Boolean)
        Get
            ' Returns False, not Nothing, on a new instance. Only an explicit assignment of
            ' Nothing makes HasValue False.
            Return _dbReInspection
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbReInspection = value
        End Set
    End Property


    <DataMember()> _
   Public Property dbParent_ScheduleId() As Nullable(Of Integer)
        Get
            Return _dbParent_ScheduleId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbParent_ScheduleId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbInspectionType() As Nullable(Of Char)
        Get
            ' Nothing until set; a set value is a single Char.
            Return _dbInspectionType
        End Get
        Set(ByVal value As Nullable(Of Char))
            _dbInspectionType = value
        End Set
    End Property

    <DataMember()> _
 Public Property dbID_PI_RequestType() As Nullable(Of Long)
        Get
            Return _dbID_PI_RequestType
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_RequestType = value
        End Set
    End Property


    <DataMember()> _
Public Property dbDistributorRequired() As Nullable(Of Boolean)
        Get
            ' Like dbReInspection, it is False rather than Nothing until assigned.
            Return _dbDistributorRequired
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbDistributorRequired = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDistributorVisitDate() As Nullable(Of Date)
        Get
            Return _dbDistributorVisitDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbDistributorVisitDate = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbPreferencedDate() As Nullable(Of Date)
        Get
            ' Nothing until set, and not copied to the entity.
            Return _dbPreferencedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbPreferencedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbConsumerNo() As String
        Get
            Return _dbConsumerNo
        End Get
        Set(ByVal value As String)
            _dbConsumerNo = value
        End Set
    End Property


    <DataMember()> _
   Public Property dbSupplierNo() As String
        Get
            Return _dbSupplierNo
        End Get
        Set(ByVal value As String)
            _dbSupplierNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceNo() As String
        Get
            Return _dbServiceNo
        End Get
        Set(ByVal value As String)
            _dbServiceNo = value
        End Set
    End Property


    <DataMember()> _
    Public Property dbERP_Code() As String
        Get
            Return _dbERP_Code
        End Get
        Set(ByVal value As String)
            _dbERP_Code = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbClosedDate() As Nullable(Of Date)
        Get
            ' Nothing until set; like the other ERP members, it stays out of the entity.
            Return _dbClosedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbClosedDate = value
        End Set
    End Property

#End Region


#Region " DormeVelAgendamentor "
    ''' <summary>
    ''' Builds a new entity on every call. It copies only the key, project, object and service ids,
    ''' schedule date, technician, status, the LITE flag, audit columns and start/end times. Other
    ''' properties, such as ExecutionDate, Carga, Price, client ids or dbScheduleChanged, are never
    ''' written here. Timings are left out unless HasTimings is True.
    ''' </summary>
    Function GetDormeVelAgendamentor(Optional ByVal HasTimings As Boolean = False) As DormeVelAgendamentor
        'Populate the Dto and return it
        Dim objAgendamentor As New DormeVelAgendamentor
        ' Every assignment below copies a value type or a Nullable value, so later changes to the
        ' returned entity's fields do not flow back into this object.
        With objAgendamentor
            ' Copied as is, so an id that was never set reaches the entity as Integer.MaxValue.
            .AgendamentorId = Me.dbAgendamentorId
            .ProjectObjectId = Me.dbProjectObjectId
            ' Nullable on both sides. On a new instance it carries Integer.MaxValue, not Nothing,
            ' because of the field initializer.
            .ProjectServiceId = Me.dbProjectServiceId
            .ScheduleDate = Me.dbScheduleDate
            ' Nothing unless set, since _dbTechnicoId has no initializer.
            .TechnicoId = Me.dbTechnicoId
            .AgendamentorStatusId = Me.dbAgendamentorStatusId
            ' The LITE flag is the only Boolean copied; dbIs_AdHoc, dbIs_Primary and the nullable
            ' flags are not.
            .ServiceComletedInLITE = Me.dbServiceComletedInLITE
            .ProjectId = Me.dbProjectId
            ' Audit values go over as given, including Nothing.
            .CreatedUserId = Me.dbCreatedUserId
            .CreatedDate = Me.dbCreatedDate
            .ModifiedUserId = Me.dbModifiedUserId
            .ModifiedDate = Me.dbModifiedDate
            ' dbStartTime and dbEndTime are this instance's properties even without Me, the same
            ' as the lines above.
            .StartTime = dbStartTime
            .EndTime = dbEndTime
            ' HasTimings defaults to False, so callers must pass True to get timings. AddRange
            ' relies on the entity's DormeVelAgendamentorTimings collection being non-Nothing,
            ' since this method never assigns it.
            If HasTimings Then
                ' Each call creates new timing entity objects, so calling this method twice yields
                ' separate objects for the same timing rows.
                .DormeVelAgendamentorTimings.AddRange(GetDormeVelAgendamentorTimings)
            End If
        End With
        Return objAgendamentor
    End Function

    ''' <summary>
    ''' Never returns Nothing: an unset timing list gives an empty list, so AddRange above needs no
    ''' check. Each timing's AgendamentorId comes from dbAgendamentorId at the moment of the call,
    ''' not from the timing item.
    ''' </summary>
    Public Function GetDormeVelAgendamentorTimings() As List(Of DormeVelAgendamentorTiming)
        ' Allocated on every call but returned only on the Nothing branch; a non-Nothing timing
        ' list gets a list built by the query instead.
        Dim lstAgendamentorTiminigs As List(Of DormeVelAgendamentorTiming) = New List(Of DormeVelAgendamentorTiming)
        ' ToList runs the query at once, so the result is a snapshot: timings added to
        ' dbBLAgendamentorTimings afterwards are not in it. An empty timing list also gives an
        ' empty result. A Nothing item in the list raises NullReferenceException when its
        ' dbAgendamentorTimingId is read.
        If Not dbBLAgendamentorTimings Is Nothing Then
            ' For example, with dbAgendamentorId 42 and two timings, both new entities get
            ' AgendamentorId 42 and keep their own AgendamentorTimingsId, schedule date and times.
            Return (From bla In dbBLAgendamentorTimings Select New DormeVelAgendamentorTiming() With {.AgendamentorTimingsId = bla.dbAgendamentorTimingId, _
                                                             .AgendamentorId = Me.dbAgendamentorId, _
                                                             .ScheduleDate = bla.dbScheduleDate, _
                                                             .EndTime = bla.dbEndTime, _
                                                             .StartTime = bla.dbStartTime}).ToList()
        Else
            ' Only reached when dbBLAgendamentorTimings is Nothing.
            Return lstAgendamentorTiminigs
        End If

    End Function

#End Region

#Region "Utility Functions"

#End Region
End Class
