Imports System.Collections.Generic
Imports System.Linq
Imports System.Security.Cryptography
Imports System.ServiceModel.Activation
Imports BralaVex
Imports System.Web
Imports SHLOK.Notifications
Imports SHLOK.Utilities

''' <summary>
''' Report record sent over WCF. Only members marked DataMember are serialized, so a new
''' property reaches clients only if it carries that attribute. Dates and times are held as
''' text, so their shape depends on how PIGetRelatorioInfo builds them.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class BLReportMappingNew
    Inherits BaseBusiness

    ''' <summary>
    ''' Of all the backing fields, only ReportNumber starts as an empty string. Every other
    ''' string property of a fresh instance starts as Nothing.
    ''' </summary>
    Public Sub New()
        ' A DataContractSerializer does not run this constructor when it rebuilds a received
        ' instance, so a record whose payload lacks ReportNumber ends up with Nothing there, not
        ' an empty string. In PIGetRelatorioInfo the object initializer runs after this
        ' constructor, so the mapped row value replaces this empty default on every record it
        ' returns.
        _ReportNumber = String.Empty
    End Sub

    ''' <summary>
    ''' PIGetRelatorioInfo only builds records from rows whose ProjectId is above 0, so each record
    ''' it returns has a positive value here. A freshly constructed instance holds 0 until this is
    ''' set.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectId() As Integer
        Get
            Return _ProjectId
        End Get
        Set(ByVal value As Integer)
            _ProjectId = value
        End Set
    End Property
    Private _ProjectId As Integer

    ''' <summary>
    ''' Like most string properties here, this takes the row's value unchanged. PIGetRelatorioInfo
    ''' does no trimming, defaulting or validation, so whatever text or Nothing the row carries is
    ''' what the client receives.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectShortName() As String
        Get
            Return _ProjectShortName
        End Get
        Set(ByVal value As String)
            _ProjectShortName = value
        End Set
    End Property
    Private _ProjectShortName As String


    <Runtime.Serialization.DataMember()> _
    Public Property ClientName() As String
        Get
            Return _ClientName
        End Get
        Set(ByVal value As String)
            _ClientName = value
        End Set
    End Property
    Private _ClientName As String

    <Runtime.Serialization.DataMember()> _
    Public Property TechnicoName() As String
        Get
            Return _TechnicoName
        End Get
        Set(ByVal value As String)
            _TechnicoName = value
        End Set
    End Property
    Private _TechnicoName As String

    ''' <summary>
    ''' LocaldeTecnico and LocaldeEstabelecimento come from separate row values, and neither falls
    ''' back to the other when it is missing.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property LocaldeTecnico() As String
        Get
            Return _LocaldeTecnico
        End Get
        Set(ByVal value As String)
            _LocaldeTecnico = value
        End Set
    End Property
    Private _LocaldeTecnico As String

    <Runtime.Serialization.DataMember()> _
    Public Property LocaldeEstabelecimento() As String
        Get
            Return _LocaldeEstabelecimento
        End Get
        Set(ByVal value As String)
            _LocaldeEstabelecimento = value
        End Set
    End Property
    Private _LocaldeEstabelecimento As String

    ''' <summary>
    ''' The class does not check that ProjectCode, ProjectShortName and ProjectId agree; each is
    ''' copied on its own from the same row.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectCode() As String
        Get
            Return _ProjectCode
        End Get
        Set(ByVal value As String)
            _ProjectCode = value
        End Set
    End Property
    Private _ProjectCode As String


    <Runtime.Serialization.DataMember()> _
    Public Property ProjectObjectId() As Integer
        Get
            Return _ProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _ProjectObjectId = value
        End Set
    End Property
    Private _ProjectObjectId As Integer

    ''' <summary>
    ''' Each returned record takes this from its own row's ReportGenId, not from the p_ReportgenId
    ''' argument passed to PIGetRelatorioInfo. It therefore shows whatever id the data layer put on
    ''' that row.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ReportGenId() As Long
        Get
            Return _ReportGenId
        End Get
        Set(ByVal value As Long)
            _ReportGenId = value
        End Set
    End Property
    Private _ReportGenId As Long


    ''' <summary>
    ''' Filled from the row's CheckListExecutionId. This is the only property whose data-layer
    ''' source has a different name rather than just different letter case.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property CheckListExeid() As Long
        Get
            Return _CheckListExeid
        End Get
        Set(ByVal value As Long)
            _CheckListExeid = value
        End Set
    End Property
    Private _CheckListExeid As Long

    ''' <summary>
    ''' The source member is spelled projectserviceid. Visual Basic resolves names without regard to
    ''' case, so the different casing has no effect on the mapping.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectServiceId() As Integer
        Get
            Return _ProjectServiceId
        End Get
        Set(ByVal value As Integer)
            _ProjectServiceId = value
        End Set
    End Property
    Private _ProjectServiceId As Integer


    <Runtime.Serialization.DataMember()> _
    Public Property EstabelecimentoName() As String
        Get
            Return _EstabelecimentoName
        End Get
        Set(ByVal value As String)
            _EstabelecimentoName = value
        End Set
    End Property
    Private _EstabelecimentoName As String


    ''' <summary>
    ''' Filled from the row's EntityName. The lower-case n belongs to the property name only, and
    ''' that property name is also the member name clients see.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property Entityname() As String
        Get
            Return _Entityname
        End Get
        Set(ByVal value As String)
            _Entityname = value
        End Set
    End Property
    Private _Entityname As String


    ''' <summary>
    ''' PIGetRelatorioInfo assigns this straight from the row with no formatting call, as it does
    ''' for the other project and establishment dates, unlike the execution times.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectRequestedDate() As String
        Get
            Return _ProjectRequestedDate
        End Get
        Set(ByVal value As String)
            _ProjectRequestedDate = value
        End Set
    End Property
    Private _ProjectRequestedDate As String


    ''' <summary>
    ''' Taken from the row's CurrentDate, not computed from the system clock in this class.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property CurrentDate() As String
        Get
            Return _CurrentDate
        End Get
        Set(ByVal value As String)
            _CurrentDate = value
        End Set
    End Property
    Private _CurrentDate As String


    ''' <summary>
    ''' PIGetRelatorioInfo also copies this value into EstabelecimentoRegisteredDate when the
    ''' establishment has none. Changing its format therefore changes that field too.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectRegisteredDate() As String
        Get
            Return _ProjectRegisteredDate
        End Get
        Set(ByVal value As String)
            ' Setting this after PIGetRelatorioInfo has returned does not update
            ' EstabelecimentoRegisteredDate, because the fallback copy happens once, inside that
            ' method.
            _ProjectRegisteredDate = value
        End Set
    End Property
    Private _ProjectRegisteredDate As String


    <Runtime.Serialization.DataMember()> _
    Public Property ProjectEndDate() As String
        Get
            Return _ProjectEndDate
        End Get
        Set(ByVal value As String)
            _ProjectEndDate = value
        End Set
    End Property
    Private _ProjectEndDate As String

    ''' <summary>
    ''' After PIGetRelatorioInfo this can hold the project's registered date rather than the
    ''' establishment's own, because missing values are filled from ProjectRegisteredDate.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property EstabelecimentoRegisteredDate() As String
        Get
            ' Example: a row with this value empty and ProjectRegisteredDate "R" produces a record
            ' holding "R" here. If the project value is missing too, the record ends up with the
            ' project's value, so it may hold Nothing or an empty string depending on which one
            ' the project field held.
            Return _EstabelecimentoRegisteredDate
        End Get
        Set(ByVal value As String)
            _EstabelecimentoRegisteredDate = value
        End Set
    End Property
    Private _EstabelecimentoRegisteredDate As String


    <Runtime.Serialization.DataMember()> _
    Public Property EstabelecimentoEndDate() As String
        Get
            ' No fallback applies here. A missing establishment end date stays missing even when
            ' ProjectEndDate is set, unlike EstabelecimentoRegisteredDate.
            Return _EstabelecimentoEndDate
        End Get
        Set(ByVal value As String)
            _EstabelecimentoEndDate = value
        End Set
    End Property
    Private _EstabelecimentoEndDate As String


    <Runtime.Serialization.DataMember()> _
    Public Property CheckListname() As String
        Get
            Return _CheckListname
        End Get
        Set(ByVal value As String)
            _CheckListname = value
        End Set
    End Property
    Private _CheckListname As String


    ''' <summary>
    ''' The backing field is spelled _Productname. Because Visual Basic identifiers ignore case,
    ''' code in this class that writes _ProductName reaches the same field.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ProductName() As String
        Get
            Return _Productname
        End Get
        Set(ByVal value As String)
            _Productname = value
        End Set
    End Property
    Private _Productname As String


    ''' <summary>
    ''' DataMember sets no Name on any property here, so each member is sent under its property name
    ''' as written. Clients see principalcae in lower case, and renaming any property changes what
    ''' clients must match.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property principalcae() As String
        Get
            Return _principalcae
        End Get
        Set(ByVal value As String)
            _principalcae = value
        End Set
    End Property
    Private _principalcae As String

    <Runtime.Serialization.DataMember()> _
    Public Property ReportGenerateddateandTime() As String
        Get
            ' A missing value is returned as an empty string, so readers and serialization
            ' never get Nothing here even when the field holds it. IIf evaluates both
            ' branches, which does no harm because neither has side effects.
            Return IIf(_ReportGenerateddateandTime Is Nothing, String.Empty, _ReportGenerateddateandTime)
        End Get
        Set(ByVal value As String)
            ' PIGetRelatorioInfo stores Nothing here when the row has no generated date-time.
            ' Otherwise it stores CType of the value's Date part, whose time is midnight, so
            ' Visual Basic's date-to-string conversion yields only the date in the current
            ' culture's short date form. Example: an afternoon timestamp becomes just that day's
            ' short date text. Despite the property name, no time is kept.
            _ReportGenerateddateandTime = value
        End Set
    End Property
    ''' <summary>
    ''' The field can hold Nothing even though the getter hides it, so code in this class that reads
    ''' the field directly must handle Nothing itself.
    ''' </summary>
    Private _ReportGenerateddateandTime As String


    ''' <summary>
    ''' Copied from the row unchanged. ExecutionEndtime embeds the end date, but nothing embeds this
    ''' start date, so ExecutionStarttime on its own carries no date.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ExecutionStartdate() As String
        Get
            Return _ExecutionStartdate
        End Get
        Set(ByVal value As String)
            _ExecutionStartdate = value
        End Set
    End Property
    Private _ExecutionStartdate As String


    ''' <summary>
    ''' PIGetRelatorioInfo also concatenates this value into ExecutionEndtime, so the end date
    ''' appears twice on each record. A change to its format shows in both places.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ExecutionEnddate() As String
        Get
            Return _ExecutionEnddate
        End Get
        Set(ByVal value As String)
            _ExecutionEnddate = value
        End Set
    End Property
    Private _ExecutionEnddate As String


    ''' <summary>
    ''' PIGetRelatorioInfo fills this with the time only, in the current culture's short time
    ''' pattern.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ExecutionStarttime() As String
        Get
            ' Because the culture decides the pattern, the start and end times can differ in style
            ' for the same moment. A morning start at 9:05 may read "9:05 AM" under one culture,
            ' while the time part of ExecutionEndtime is always built as the hour, a colon and two
            ' minute digits.
            Return _ExecutionStarttime
        End Get
        Set(ByVal value As String)
            _ExecutionStarttime = value
        End Set
    End Property
    Private _ExecutionStarttime As String


    ''' <summary>
    ''' PIGetRelatorioInfo fills this with the end date and the time together, unlike
    ''' ExecutionStarttime, which holds only the time.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ExecutionEndtime() As String
        Get
            ' Built as the end date text, a space, the hour without padding and the minute padded
            ' to two digits. DateTime.Hour runs from 0 to 23, so this is a 24-hour clock. Example:
            ' end date text "D" with an end time of 14:07 gives "D 14:07", and 09:05 gives "D
            ' 9:05". If the end date is Nothing, String.Concat treats it as empty and the text
            ' begins with a space.
            Return _ExecutionEndtime
        End Get
        Set(ByVal value As String)
            _ExecutionEndtime = value
        End Set
    End Property
    Private _ExecutionEndtime As String

    <Runtime.Serialization.DataMember()> _
    Public Property ReportNumber() As String
        Get
            Return _ReportNumber
        End Get
        Set(ByVal value As String)
            _ReportNumber = value
        End Set
    End Property
    Private _ReportNumber As String

    <Runtime.Serialization.DataMember()> _
    Public Property EstabelecimentoContactName() As String
        Get
            Return _EstabelecimentoContactName
        End Get
        Set(ByVal value As String)
            _EstabelecimentoContactName = value
        End Set
    End Property
    Private _EstabelecimentoContactName As String

    <Runtime.Serialization.DataMember()> _
    Public Property EstabelecimentoRole() As String
        Get
            Return _EstabelecimentoRole
        End Get
        Set(ByVal value As String)
            _EstabelecimentoRole = value
        End Set
    End Property
    Private _EstabelecimentoRole As String


    <Runtime.Serialization.DataMember()> _
    Public Property ClientAddress() As String
        Get
            Return _ClientAddress
        End Get
        Set(ByVal value As String)
            _ClientAddress = value
        End Set
    End Property
    Private _ClientAddress As String


    ''' <summary>
    ''' Establishment and EstabelecimentoName are filled from separate row members, and
    ''' PIGetRelatorioInfo does not derive one from the other.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property Establishment() As String
        Get
            Return _Establishment
        End Get
        Set(ByVal value As String)
            _Establishment = value
        End Set
    End Property
    Private _Establishment As String

    <Runtime.Serialization.DataMember()> _
    Public Property EstablishmentAddress() As String
        Get
            Return _EstablishmentAddress
        End Get
        Set(ByVal value As String)
            _EstablishmentAddress = value
        End Set
    End Property
    Private _EstablishmentAddress As String

    <Runtime.Serialization.DataMember()> _
    Public Property EstablishmentPostalCode() As String
        Get
            Return _EstablishmentPostalCode
        End Get
        Set(ByVal value As String)
            _EstablishmentPostalCode = value
        End Set
    End Property
    Private _EstablishmentPostalCode As String

    <Runtime.Serialization.DataMember()> _
    Public Property EstablishmentLocation() As String
        Get
            Return _EstablishmentLocation
        End Get
        Set(ByVal value As String)
            _EstablishmentLocation = value
        End Set
    End Property
    Private _EstablishmentLocation As String

    ''' <summary>
    ''' This and the following Entity contact fields (telephone, fax, e-mail, URL, EntityNIF) are
    ''' copied as text with no format checks in this class.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property EntityTelephone() As String
        Get
            Return _EntityTelephone
        End Get
        Set(ByVal value As String)
            _EntityTelephone = value
        End Set
    End Property
    Private _EntityTelephone As String

    <Runtime.Serialization.DataMember()> _
    Public Property EntityFax() As String
        Get
            Return _EntityFax
        End Get
        Set(ByVal value As String)
            _EntityFax = value
        End Set
    End Property
    Private _EntityFax As String

    <Runtime.Serialization.DataMember()> _
    Public Property EntityEMail() As String
        Get
            Return _EntityEMail
        End Get
        Set(ByVal value As String)
            _EntityEMail = value
        End Set
    End Property
    Private _EntityEMail As String

    <Runtime.Serialization.DataMember()> _
    Public Property EntityURL() As String
        Get
            Return _EntityURL
        End Get
        Set(ByVal value As String)
            _EntityURL = value
        End Set
    End Property
    Private _EntityURL As String

    <Runtime.Serialization.DataMember()> _
    Public Property EntityNIF() As String
        Get
            Return _EntityNIF
        End Get
        Set(ByVal value As String)
            _EntityNIF = value
        End Set
    End Property
    Private _EntityNIF As String

    <Runtime.Serialization.DataMember()> _
    Public Property EntityOtherCompany() As String
        Get
            Return _EntityOtherCompany
        End Get
        Set(ByVal value As String)
            _EntityOtherCompany = value
        End Set
    End Property
    Private _EntityOtherCompany As String

    ''' <summary>
    ''' Held as text and copied without conversion, so this class does no arithmetic or comparison
    ''' on it.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ObjectSeniority() As String
        Get
            Return _ObjectSeniority
        End Get
        Set(ByVal value As String)
            _ObjectSeniority = value
        End Set
    End Property
    Private _ObjectSeniority As String

    ''' <summary>
    ''' The property is nullable but its backing field is a plain Integer. Assigning Nothing
    ''' stores 0 and the getter always returns a value, so an unknown count and a count of zero
    ''' look the same.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property NoOfEmployees() As Nullable(Of Integer)
        Get
            ' The Integer field widens to Nullable(Of Integer) on return. For a row with no count,
            ' PIGetRelatorioInfo already applies GetValueOrDefault before this setter runs, so the
            ' 0 is produced twice over.
            Return _NoOfEmployees
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Example: assigning Nothing stores 0, and assigning 25 stores 25.
            _NoOfEmployees = value.GetValueOrDefault()
        End Set
    End Property
    Private _NoOfEmployees As Integer

    <Runtime.Serialization.DataMember()> _
    Public Property DateOfPolicy() As String
        Get
            Return _DateOfPolicy
        End Get
        Set(ByVal value As String)
            _DateOfPolicy = value
        End Set
    End Property
    Private _DateOfPolicy As String

    <Runtime.Serialization.DataMember()> _
    Public Property AgendamentorData() As String
        Get
            Return _AgendamentorData
        End Get
        Set(ByVal value As String)
            _AgendamentorData = value
        End Set
    End Property
    Private _AgendamentorData As String


    <Runtime.Serialization.DataMember()> _
    Public Property AgendamentorTecnico() As String
        Get
            Return _AgendamentorTecnico
        End Get
        Set(ByVal value As String)
            _AgendamentorTecnico = value
        End Set
    End Property
    Private _AgendamentorTecnico As String

    <Runtime.Serialization.DataMember()> _
    Public Property CodTRICEA() As String
        Get
            Return _CodTRICEA
        End Get
        Set(ByVal value As String)
            _CodTRICEA = value
        End Set
    End Property
    Private _CodTRICEA As String

    ''' <summary>
    ''' CodCAEPrincipal and principalcae are filled from two distinct row members, CodCAEPrincipal
    ''' and PrincipalCAE, so they can differ on the same record.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property CodCAEPrincipal() As String
        Get
            Return _CodCAEPrincipal
        End Get
        Set(ByVal value As String)
            _CodCAEPrincipal = value
        End Set
    End Property
    Private _CodCAEPrincipal As String


    <Runtime.Serialization.DataMember()> _
    Public Property TechnicoWorkProfile() As String
        Get
            Return _TechnicoWorkProfile
        End Get
        Set(ByVal value As String)
            _TechnicoWorkProfile = value
        End Set
    End Property
    Private _TechnicoWorkProfile As String

    <Runtime.Serialization.DataMember()> _
    Public Property EntityAddress() As String
        Get
            Return _EntityAddress
        End Get
        Set(ByVal value As String)
            _EntityAddress = value
        End Set
    End Property
    Private _EntityAddress As String

    ''' <summary>
    ''' Separate from ReportNumber. Both come from their own row values, and neither is generated in
    ''' this class.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property ReferenceNumber() As String
        Get
            Return _ReferenceNumber
        End Get
        Set(ByVal value As String)
            _ReferenceNumber = value
        End Set
    End Property
    Private _ReferenceNumber As String


    <Runtime.Serialization.DataMember()> _
    Public Property ScheduleCode() As String
        Get
            Return _scheduleCode
        End Get
        Set(ByVal value As String)
            _scheduleCode = value
        End Set
    End Property
    Private _scheduleCode As String


    ''' <summary>
    ''' Unlike ExecutionStarttime and ExecutionEndtime, InspectionDate and InspectionTime are copied
    ''' without any formatting, so their shape is whatever the row supplies.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property InspectionDate() As String
        Get
            Return _inspectionDate
        End Get
        Set(ByVal value As String)
            _inspectionDate = value
        End Set
    End Property
    Private _inspectionDate As String

    <Runtime.Serialization.DataMember()> _
    Public Property InspectionTime() As String
        Get
            Return _inspectionTime
        End Get
        Set(ByVal value As String)
            _inspectionTime = value
        End Set
    End Property
    Private _inspectionTime As String

    ''' <summary>
    ''' Coordinates are kept as text, and nothing here parses or range-checks them. A client must
    ''' convert them itself and deal with whatever decimal separator the source text uses.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property Latitude() As String
        Get
            Return _latitude
        End Get
        Set(ByVal value As String)
            _latitude = value
        End Set
    End Property
    Private _latitude As String


    <Runtime.Serialization.DataMember()> _
    Public Property Longitude() As String
        Get
            Return _longitude
        End Get
        Set(ByVal value As String)
            _longitude = value
        End Set
    End Property
    Private _longitude As String


    <Runtime.Serialization.DataMember()> _
    Public Property InspectionType() As String
        Get
            Return _inspectionType
        End Get
        Set(ByVal value As String)
            _inspectionType = value
        End Set
    End Property
    Private _inspectionType As String

    <Runtime.Serialization.DataMember()> _
    Public Property InstallationType() As String
        Get
            Return _installationType
        End Get
        Set(ByVal value As String)
            _installationType = value
        End Set
    End Property
    Private _installationType As String

    ''' <summary>
    ''' This is the last member that PIGetRelatorioInfo maps. A property added after it must also be
    ''' added to that method's initializer, or returned records leave it at its default.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property InspectionResultText() As String
        Get
            Return _inspectionResultText
        End Get
        Set(ByVal value As String)
            _inspectionResultText = value
        End Set
    End Property
    Private _inspectionResultText As String

    ''' <summary>
    ''' Builds one record per data-layer row for the given report generation id. It reads no
    ''' state of the instance it is called on, and every returned item is a new object. The
    ''' result is an empty list, never Nothing, when no row qualifies.
    ''' </summary>
    Public Function PIGetRelatorioInfo(ByVal p_ReportgenId As Long) As List(Of BLReportMappingNew)
        ' Each DataMember property must also be set in the object initializer below. Otherwise
        ' records from this method carry its default: Nothing for strings, 0 for numbers, and for
        ' ReportNumber the empty string from the constructor.
        Dim VarList As New List(Of BLReportMappingNew)
        ' Rows whose ProjectId is 0 or negative are dropped before mapping. ToList runs the
        ' query once, so the loop below edits the same objects that are returned.
        VarList = (From a In DLRelatorioInfo.PIGetRelatorioInfo(p_ReportgenId)
                   Where a.ProjectId > 0
                   Select New BLReportMappingNew With
                       {.ProjectId = a.ProjectId,
                        .ProjectObjectId = a.ProjectObjectId,
                        .ReportGenId = a.ReportGenId,
                        .CheckListExeid = a.CheckListExecutionId,
                        .ProjectServiceId = a.projectserviceid,
                        .ProjectShortName = a.ProjectShortName,
                        .ProjectCode = a.ProjectCode,
                        .ClientName = a.ClientName,
                        .EstabelecimentoName = a.EstabelecimentoName,
                        .Entityname = a.EntityName,
                        .ProjectRequestedDate = a.ProjectRequestedDate,
                        .ProjectRegisteredDate = a.ProjectRegisteredDate,
                        .ProjectEndDate = a.ProjectEndDate,
                        .EstabelecimentoRegisteredDate = a.EstabelecimentoRegisteredDate,
                        .EstabelecimentoEndDate = a.EstabelecimentoEndDate,
                        .principalcae = a.PrincipalCAE,
                        .ExecutionStartdate = a.ExecutionStartdate,
                        .ExecutionEnddate = a.ExecutionEnddate,
                        .ExecutionStarttime = a.ExecutionStarttime.ToShortTimeString(),
                        .ExecutionEndtime = String.Concat(a.ExecutionEnddate, " ", CStr(a.ExecutionEndtime.Hour), ":", a.ExecutionEndtime.Minute.ToString("00")),
                        .CheckListname = a.CheckListName,
                        .TechnicoName = a.TechnicoName,
                        .LocaldeTecnico = a.LocaldeTecnico,
                        .LocaldeEstabelecimento = a.LocaldeEstabelecimento,
                        .CurrentDate = a.CurrentDate,
                        .ProductName = a.ProductName,
                        .ReportNumber = a.ReportNumber,
                        .ReportGenerateddateandTime = If(a.ReportGeneratedDateandTime.HasValue, CType(a.ReportGeneratedDateandTime.Value.Date, String), Nothing),
                        .EstabelecimentoContactName = a.EstabelecimentoContactName,
                        .EstabelecimentoRole = a.EstabelecimentoRole,
                        .ClientAddress = a.ClientAddress,
                        .Establishment = a.Establishment,
                        .EstablishmentAddress = a.EstablishmentAddress,
                        .EstablishmentPostalCode = a.EstablishmentPostalCode,
                        .EstablishmentLocation = a.EstablishmentLocation,
                        .EntityTelephone = a.EntityTelephone,
                        .EntityFax = a.EntityFax,
                        .EntityEMail = a.EntityEMail,
                        .EntityURL = a.EntityURL,
                        .EntityNIF = a.EntityNIF,
                        .EntityOtherCompany = a.EntityOtherCompany,
                        .ObjectSeniority = a.ObjectSeniority,
                        .NoOfEmployees = a.NoOfEmployees.GetValueOrDefault,
                        .DateOfPolicy = a.DateOfPolicy,
                        .AgendamentorData = a.AgendamentorData,
                        .AgendamentorTecnico = a.AgendamentorTecnico,
                        .CodTRICEA = a.CodTRICEA,
                        .CodCAEPrincipal = a.CodCAEPrincipal,
                        .EntityAddress = a.EntityAddress,
                        .TechnicoWorkProfile = a.TechnicoWorkProfile,
                        .ReferenceNumber = a.ReferenceNumber,
                        .ScheduleCode = a.ScheduleCode,
                        .InspectionDate = a.InspectionDate,
                        .InspectionTime = a.InspectionTime,
                        .Latitude = a.Latitude,
                        .Longitude = a.Longitude,
                        .InspectionType = a.InspectionType,
                        .InstallationType = a.InstallationType,
                        .InspectionResultText = a.InspectionResultText
           }).ToList()
        ' When an establishment has no registered date, the project's registered date stands
        ' in. In VB, comparing a String with = Nothing is true for both Nothing and "", so
        ' empty text is replaced as well as null. If ProjectRegisteredDate is also missing,
        ' the field stays without a date.
        For Each rep As BLReportMappingNew In (From c As BLReportMappingNew In VarList
                                               Where c.EstabelecimentoRegisteredDate = Nothing)
            ' rep refers to an item of VarList, so this assignment changes the record that is
            ' returned. The filter runs lazily over VarList during the loop. Only a property
            ' changes, not the list itself, so enumerating while assigning raises no
            ' collection-modified error.
            rep.EstabelecimentoRegisteredDate = rep.ProjectRegisteredDate
        Next
        ' The order of items follows the order of the data-layer rows, minus those dropped by
        ' the ProjectId filter.
        Return VarList
    End Function

End Class
