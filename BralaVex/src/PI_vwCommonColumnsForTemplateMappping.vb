' Maps each row of the SQL view dbo.PI_vwCommonColumnsForTemplateMappping to one object through
' LINQ to SQL attributes, so a DataContext query over this type returns one instance per view row.
' Each public property is paired with a private field named in its Column Storage setting. LINQ to
' SQL writes those fields directly while it builds an object, and the property setters run only
' when application code assigns a value. No member is marked IsPrimaryKey, so the type is
' read-only: the DataContext can neither identity-track instances nor submit changes for it. Many
' dates arrive as preformatted text, prices as Decimal, and identifiers as Integer or nullable
' Long.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
''' <summary>
''' The Table attribute binds the class to the view by its schema-qualified name. Every query LINQ
''' to SQL generates for this type uses this string verbatim, so it must match the database object's
''' name character for character.
''' </summary>
<System.Data.Linq.Mapping.Table([Name]:="dbo.PI_vwCommonColumnsForTemplateMappping")> _
Public Class PI_vwCommonColumnsForTemplateMappping
    ''' <summary>
    ''' Backing store for ScheduleId. As a plain Integer it holds 0 until LINQ to SQL or a caller
    ''' writes it. A NULL arriving for this column would make materialization throw, because a
    ''' non-nullable value type cannot receive it.
    ''' </summary>
    Private _ScheduleId As Integer

    ''' <summary>
    ''' String fields such as this one hold Nothing on a newly constructed instance. LINQ to SQL
    ''' finds each field by the name given in Storage, so renaming a private field requires changing
    ''' the matching Storage string in the same edit.
    ''' </summary>
    Private _ProjectShortName As String

    Private _ProjectCode As String

    Private _EstabelecimentoName As String

    Private _EntityName As String

    Private _ClientName As String

    ''' <summary>
    ''' This field and the other date-named String fields below hold text exactly as the view
    ''' delivers it. No Date parsing, culture conversion or time zone handling happens anywhere in
    ''' the class.
    ''' </summary>
    Private _ProjectRequestedDate As String

    Private _ProjectRegisteredDate As String

    Private _ProjectEndDate As String

    Private _EstabelecimentoRegisteredDate As String

    Private _EstabelecimentoEndDate As String

    Private _ExecutionStartdate As String

    ''' <summary>
    ''' Unlike the text dates around it, _ExecutionStarttime is a real Date. Before assignment it
    ''' holds Date.MinValue, 1 January of year 1, which lies before the earliest value the SQL
    ''' Server DateTime type can hold (1 January 1753). An unfilled instance can therefore be told
    ''' apart from any loaded row.
    ''' </summary>
    Private _ExecutionStarttime As Date

    Private _ExecutionEnddate As String

    Private _ExecutionEndtime As Date

    Private _CheckListName As String

    Private _ProductName As String

    Private _PrincipalCAE As String

    Private _ReportNumber As String

    ''' <summary>
    ''' Nullable because its DateTime column lacks NOT NULL. A row with NULL here leaves HasValue
    ''' False instead of failing materialization.
    ''' </summary>
    Private _ReportGeneratedDateandTime As Date?

    Private _TechnicoName As String

    Private _LocaldeTecnico As String

    Private _LocaldeEstabelecimento As String

    Private _CurrentDate As String

    ''' <summary>
    ''' Both BigInt identifiers are Long?, so a NULL from the view becomes an empty Nullable.
    ''' Reading .Value on an empty one throws InvalidOperationException, so callers check HasValue
    ''' or use GetValueOrDefault first.
    ''' </summary>
    Private _CheckListExecutionId As Long?

    Private _ReportGenId As Long?

    ''' <summary>
    ''' _ProjectId, _ProjectObjectId and _projectserviceid are non-nullable Integers mapped to Int
    ''' NOT NULL columns. Every successfully materialized row therefore carries a concrete number in
    ''' all three.
    ''' </summary>
    Private _ProjectId As Integer

    Private _ProjectObjectId As Integer

    Private _projectserviceid As Integer

    Private _EstabelecimentoContactName As String

    Private _EstabelecimentoRole As String

    Private _ClientAddress As String

    Private _Establishment As String

    Private _EstablishmentAddress As String

    Private _EstablishmentPostalCode As String

    Private _EstablishmentDoor As String

    Private _EstablishmentFoor As String

    Private _EstablishmentBlock As String

    Private _EstablishmentLocation As String

    Private _EstablishmentFullAddress As String

    Private _EstablishmentRegion As String

    Private _EntityTelephone As String

    Private _EntityFax As String

    Private _EntityEMail As String

    Private _EntityURL As String

    Private _EntityNIF As String

    Private _EntityOtherCompany As String

    Private _EntityAddress As String

    Private _EntityDoorNo As String

    Private _EntityFloor As String

    Private _EntityBlock As String

    Private _EntityPostalCode As String

    Private _EntityLocality As String

    Private _EntityFullAddress As String

    Private _EntityRegion As String

    Private _EntityContactName As String

    Private _AssetNumber As String

    Private _ObjectSeniority As String

    ''' <summary>
    ''' _NoOfEmployees is the only nullable Integer in the class. A missing count appears as an
    ''' empty Nullable rather than 0, so code that totals it must decide how to treat absent values.
    ''' </summary>
    Private _NoOfEmployees As Integer?

    Private _DateOfPolicy As String

    Private _AgendamentorData As String

    Private _AgendamentorTecnico As String

    Private _CodTRICEA As String

    Private _CodCAEPrincipal As String

    Private _TechnicoWorkProfile As String

    Private _ReferenceNumber As String

    Private _ScheduleCode As String

    Private _InspectionDate As String

    Private _InspectionTime As String

    Private _Latitude As String

    Private _Longitude As String

    Private _InspectionType As String

    Private _InstallationType As String

    Private _InstallationText As String

    Private _InspectionFullAddress As String

    Private _InspectionName As String

    Private _InspectionNIF As String

    Private _InspectionAddress As String

    Private _InspectionPostalCode As String

    Private _InspectionDoor As String

    Private _InspectionFoor As String

    Private _InspectionBlock As String

    Private _InspectionLocation As String

    Private _InspectionRegion As String

    Private _InspectionCounty As String

    Private _InspectionLatitude As String

    Private _InspectionLongitude As String

    Private _InspectionPhoneNumber As String

    Private _InspectionEmail As String

    Private _ScheduleDate As String

    Private _ScheduleTime As String

    Private _InspectionResultText As String

    ''' <summary>
    ''' The inspection price and VAT percent are non-nullable Decimals, the inspection's with-VAT
    ''' total and VAT amount are nullable, and all four invoice figures are non-nullable. The class
    ''' performs no arithmetic among them; each is read independently from its own column.
    ''' </summary>
    Private _InspectionPrice As Decimal

    Private _InspectionVATPercent As Decimal

    Private _InspectionPriceWithVAT As Decimal?

    Private _InspectionVATValue As Decimal?

    Private _InvoicePrice As Decimal

    Private _InvoiceVATPercent As Decimal

    Private _InvoicePriceWithVAT As Decimal

    Private _InvoiceVATValue As Decimal

    Private _ContactName As String

    Private _ContactTelephone As String

    Private _ContactEMail As String

    Private _ContactObservations As String

    Private _EntitySignName As String

    Private _DistributorSignName As String

    Private _TechnicoSignName As String

    Private _DistributorName As String

    Private _DistributorAddress As String

    Private _DistributorDoorNo As String

    Private _DistributorFloor As String

    Private _DistributorBlock As String

    Private _DistributorPostalCode As String

    Private _DistributorLocation As String

    Private _DistributorNIF As String

    Private _DistributorTelephone As String

    Private _DistributorFax As String

    Private _DistributorEmail As String

    Private _DistributorFullAddress As String

    Private _Telephone_Support As String

    ''' <summary>
    ''' _Grupo_Económico and _Nº_Id_Fornecimento contain non-ASCII letters, which Visual Basic
    ''' permits in identifiers. The source must be saved in an encoding that preserves them, because
    ''' the matching property names double as the column names LINQ to SQL sends to the database.
    ''' </summary>
    Private _Grupo_Económico As String

    Private _DistributorCounty As String

    Private _Nº_Id_Fornecimento As String

    Private _InvoiceObjFullAddress As String

    Private _InvoiceObjNIF As String

    Private _InvoiceObjName As String

    Private _InvoiceObjAddress As String

    Private _InvoiceObjDoorNo As String

    Private _InvoiceObjFloor As String

    Private _InvoiceObjBlock As String

    Private _InvoiceObjPostalCode As String

    Private _InvoiceObjLocation As String

    Private _InvoiceObjEmail As String

    Private _InvoiceObjPhone As String

    Private _InvoiceObjCounty As String

    Private _EntityCounty As String

    Private _EstablishmentCounty As String

    ''' <summary>
    ''' _ValidityDate is a nullable Date, while _ObjectValidityDate further down is NOT NULL text.
    ''' They are separate columns, and nothing in the class keeps them consistent with each other.
    ''' </summary>
    Private _ValidityDate As Date?

    Private _UserProfile As String

    Private _ProjectObservation As String

    Private _InspectionSystemResult As String

    Private _EntityEmployee As String

    Private _EntityEmployeeProfile As String

    Private _EstablishmentEmployee As String

    Private _EstablishmentEmployeeProfile As String

    Private _CustomerReferenceNumber As String

    Private _EstablishmentTelephone As String

    Private _Duration As String

    Private _ObjectValidityDate As String

    ''' <summary>
    ''' Every field in the class is private. Each is reached either through its property or by LINQ
    ''' to SQL writing through the Storage name, which bypasses the setter.
    ''' </summary>
    Private _ObjectValidityRemindDate As String

    ''' <summary>
    ''' LINQ to SQL needs a public parameterless constructor to create one instance per row before
    ''' it fills the fields. This constructor does nothing beyond Object's, so every field starts at
    ''' its type default.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The Column attribute gives no Name, so LINQ to SQL uses the property name ScheduleId as the
    ''' column name. Renaming the property changes which view column it reads. Storage directs
    ''' loading to the field, so materialization never calls this setter.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ScheduleId", DbType:="Int NOT NULL")> _
    Public Property ScheduleId() As Integer
        Get
            ' The getter returns the stored field with no conversion, caching or lazy loading.
            ' Callers see exactly what LINQ to SQL or the last assignment wrote.
            Return Me._ScheduleId
        End Get

        Set(ByVal value As Integer)
            ' The setter writes only when the new value differs. For Integer this is a plain
            ' numeric comparison. The class raises no change notification either way, so skipping
            ' an equal value only avoids storing the same number again.
            If ((Me._ScheduleId = value) _
                        = False) Then
                Me._ScheduleId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(50) without NOT NULL, so Nothing is a legitimate value for ProjectShortName, both
    ''' from the view and from callers.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ProjectShortName", DbType:="VarChar(50)")> _
    Public Property ProjectShortName() As String
        Get
            Return Me._ProjectShortName
        End Get

        Set(ByVal value As String)
            ' The shared String.Equals is ordinal and case-sensitive and accepts Nothing on either
            ' side. Nothing against Nothing counts as equal, but Nothing against an empty string
            ' does not, so assigning "" over Nothing does store the empty string. Likewise "abc"
            ' over "ABC" replaces it.
            If (String.Equals(Me._ProjectShortName, value) = False) Then
                Me._ProjectShortName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ProjectCode is declared NOT NULL with CanBeNull False, which tells LINQ to SQL the column
    ''' never holds NULL. The setter does not check this and still accepts Nothing from a caller.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ProjectCode", DbType:="VarChar(80) NOT NULL", CanBeNull:=False)> _
    Public Property ProjectCode() As String
        Get
            Return Me._ProjectCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ProjectCode, value) = False) Then
                Me._ProjectCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The VarChar(100) length is mapping metadata only. The setter stores a 150-character string
    ''' unchanged, so length limits are never checked inside this class.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EstabelecimentoName", DbType:="VarChar(100)")> _
    Public Property EstabelecimentoName() As String
        Get
            Return Me._EstabelecimentoName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstabelecimentoName, value) = False) Then
                Me._EstabelecimentoName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' EntityName, ClientName and Establishment share the NOT NULL VarChar(100) mapping. A directly
    ''' constructed instance still holds Nothing in them until assigned, because construction fills
    ''' no defaults.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EntityName", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property EntityName() As String
        Get
            Return Me._EntityName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityName, value) = False) Then
                Me._EntityName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ClientName", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property ClientName() As String
        Get
            Return Me._ClientName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ClientName, value) = False) Then
                Me._ClientName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The requested date arrives as VarChar(20) text. Ordering or comparing it inside a LINQ query
    ''' compares strings, not points in time, so results follow the text format the view produces.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ProjectRequestedDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ProjectRequestedDate() As String
        Get
            Return Me._ProjectRequestedDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ProjectRequestedDate, value) = False) Then
                Me._ProjectRequestedDate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ProjectRegisteredDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ProjectRegisteredDate() As String
        Get
            Return Me._ProjectRegisteredDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ProjectRegisteredDate, value) = False) Then
                Me._ProjectRegisteredDate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ProjectEndDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ProjectEndDate() As String
        Get
            Return Me._ProjectEndDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ProjectEndDate, value) = False) Then
                Me._ProjectEndDate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstabelecimentoRegisteredDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property EstabelecimentoRegisteredDate() As String
        Get
            Return Me._EstabelecimentoRegisteredDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstabelecimentoRegisteredDate, value) = False) Then
                Me._EstabelecimentoRegisteredDate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstabelecimentoEndDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property EstabelecimentoEndDate() As String
        Get
            Return Me._EstabelecimentoEndDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstabelecimentoEndDate, value) = False) Then
                Me._EstabelecimentoEndDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The execution start is split into this VarChar(20) date text and a separate DateTime in
    ''' ExecutionStarttime. The class never combines the two, so a caller needing one moment must
    ''' merge them itself.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ExecutionStartdate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ExecutionStartdate() As String
        Get
            Return Me._ExecutionStartdate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ExecutionStartdate, value) = False) Then
                Me._ExecutionStartdate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime NOT NULL maps to a non-nullable Date. A NULL from the view would make
    ''' materialization throw rather than produce Date.MinValue.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ExecutionStarttime", DbType:="DateTime NOT NULL")> _
    Public Property ExecutionStarttime() As Date
        Get
            Return Me._ExecutionStarttime
        End Get

        Set(ByVal value As Date)
            ' Date equality compares tick counts and ignores Kind. Assigning 10:00 marked Utc over
            ' 10:00 marked Local with the same ticks is treated as no change, so the field keeps
            ' its original Kind.
            If ((Me._ExecutionStarttime = value) _
                        = False) Then
                Me._ExecutionStarttime = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ExecutionEnddate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ExecutionEnddate() As String
        Get
            Return Me._ExecutionEnddate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ExecutionEnddate, value) = False) Then
                Me._ExecutionEnddate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ExecutionEndtime", DbType:="DateTime NOT NULL")> _
    Public Property ExecutionEndtime() As Date
        Get
            Return Me._ExecutionEndtime
        End Get

        Set(ByVal value As Date)
            ' As with the start time, equality is by tick count. Values one tick (100 nanoseconds)
            ' apart count as different, and the new value is stored.
            If ((Me._ExecutionEndtime = value) _
                        = False) Then
                Me._ExecutionEndtime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CheckListName allows up to 150 characters and may be NULL, since its column has no NOT NULL.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_CheckListName", DbType:="VarChar(150)")> _
    Public Property CheckListName() As String
        Get
            Return Me._CheckListName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._CheckListName, value) = False) Then
                Me._CheckListName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ProductName", DbType:="VarChar(100)")> _
    Public Property ProductName() As String
        Get
            Return Me._ProductName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ProductName, value) = False) Then
                Me._ProductName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_PrincipalCAE", DbType:="VarChar(200)")> _
    Public Property PrincipalCAE() As String
        Get
            Return Me._PrincipalCAE
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._PrincipalCAE, value) = False) Then
                Me._PrincipalCAE = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ReportNumber is text in a VarChar(30) NOT NULL column, so leading zeros or separators
    ''' survive as delivered. Comparing two report numbers is a string comparison, so "10" sorts
    ''' before "9".
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ReportNumber", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property ReportNumber() As String
        Get
            Return Me._ReportNumber
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ReportNumber, value) = False) Then
                Me._ReportNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mapped to a nullable DateTime column, so this property returns Date? rather than Date.
    ''' Callers must handle the empty case before formatting it.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ReportGeneratedDateandTime", DbType:="DateTime")> _
    Public Property ReportGeneratedDateandTime() As Date?
        Get
            Return Me._ReportGeneratedDateandTime
        End Get

        Set(ByVal value As Date?)
            ' Nullable(Of Date).Equals receives the argument boxed, and an empty Nullable boxes to
            ' Nothing. Two empty values therefore compare equal and nothing is written, while
            ' empty against a real date compares unequal and the date is stored.
            If (Me._ReportGeneratedDateandTime.Equals(value) = False) Then
                Me._ReportGeneratedDateandTime = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_TechnicoName", DbType:="VarChar(50)")> _
    Public Property TechnicoName() As String
        Get
            Return Me._TechnicoName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._TechnicoName, value) = False) Then
                Me._TechnicoName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_LocaldeTecnico", DbType:="VarChar(50)")> _
    Public Property LocaldeTecnico() As String
        Get
            Return Me._LocaldeTecnico
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._LocaldeTecnico, value) = False) Then
                Me._LocaldeTecnico = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_LocaldeEstabelecimento", DbType:="VarChar(50)")> _
    Public Property LocaldeEstabelecimento() As String
        Get
            Return Me._LocaldeEstabelecimento
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._LocaldeEstabelecimento, value) = False) Then
                Me._LocaldeEstabelecimento = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CurrentDate is mapped as NVarChar(20), unlike the VarChar date columns elsewhere. The getter
    ''' returns the text stored when the row was read, which does not change later, however long the
    ''' instance lives.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_CurrentDate", DbType:="NVarChar(20)")> _
    Public Property CurrentDate() As String
        Get
            Return Me._CurrentDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._CurrentDate, value) = False) Then
                Me._CurrentDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both BigInt columns lack NOT NULL, which is why their CLR types are Long? instead of Long.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_CheckListExecutionId", DbType:="BigInt")> _
    Public Property CheckListExecutionId() As Long?
        Get
            Return Me._CheckListExecutionId
        End Get

        Set(ByVal value As Long?)
            ' For Long? the comparison treats 5 and an empty value as different and 5 and 5 as
            ' equal. Reassigning the same identifier is a no-op, and clearing it to Nothing stores
            ' the empty value.
            If (Me._CheckListExecutionId.Equals(value) = False) Then
                Me._CheckListExecutionId = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ReportGenId", DbType:="BigInt")> _
    Public Property ReportGenId() As Long?
        Get
            Return Me._ReportGenId
        End Get

        Set(ByVal value As Long?)
            If (Me._ReportGenId.Equals(value) = False) Then
                Me._ReportGenId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ProjectId maps an Int NOT NULL column. Because no property in the class is flagged
    ''' IsPrimaryKey, LINQ to SQL keeps no identity cache for this type, and two queries returning
    ''' the same view row yield two separate objects.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ProjectId", DbType:="Int NOT NULL")> _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get

        Set(ByVal value As Integer)
            If ((Me._ProjectId = value) _
                        = False) Then
                Me._ProjectId = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")> _
    Public Property ProjectObjectId() As Integer
        Get
            Return Me._ProjectObjectId
        End Get

        Set(ByVal value As Integer)
            If ((Me._ProjectObjectId = value) _
                        = False) Then
                Me._ProjectObjectId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The lower-case property name projectserviceid is also the column name sent to SQL. Whether
    ''' it matches a column with different casing depends on the database collation, so the casing
    ''' is kept exactly as it stands.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_projectserviceid", DbType:="Int NOT NULL")> _
    Public Property projectserviceid() As Integer
        Get
            Return Me._projectserviceid
        End Get

        Set(ByVal value As Integer)
            If ((Me._projectserviceid = value) _
                        = False) Then
                Me._projectserviceid = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstabelecimentoContactName", DbType:="VarChar(50)")> _
    Public Property EstabelecimentoContactName() As String
        Get
            Return Me._EstabelecimentoContactName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstabelecimentoContactName, value) = False) Then
                Me._EstabelecimentoContactName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstabelecimentoRole", DbType:="VarChar(50)")> _
    Public Property EstabelecimentoRole() As String
        Get
            Return Me._EstabelecimentoRole
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstabelecimentoRole, value) = False) Then
                Me._EstabelecimentoRole = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ClientAddress", DbType:="VarChar(100)")> _
    Public Property ClientAddress() As String
        Get
            Return Me._ClientAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ClientAddress, value) = False) Then
                Me._ClientAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Establishment is NOT NULL VarChar(100), while the establishment address parts that follow
    ''' are all nullable. A row can carry an establishment name with no address fields at all.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_Establishment", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property Establishment() As String
        Get
            Return Me._Establishment
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Establishment, value) = False) Then
                Me._Establishment = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentAddress", DbType:="VarChar(100)")> _
    Public Property EstablishmentAddress() As String
        Get
            Return Me._EstablishmentAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentAddress, value) = False) Then
                Me._EstablishmentAddress = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentPostalCode", DbType:="VarChar(20)")> _
    Public Property EstablishmentPostalCode() As String
        Get
            Return Me._EstablishmentPostalCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentPostalCode, value) = False) Then
                Me._EstablishmentPostalCode = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentDoor", DbType:="VarChar(10)")> _
    Public Property EstablishmentDoor() As String
        Get
            Return Me._EstablishmentDoor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentDoor, value) = False) Then
                Me._EstablishmentDoor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' EstablishmentDoor, EstablishmentFoor and EstablishmentBlock are each VarChar(10). The
    ''' property name EstablishmentFoor is the column name LINQ to SQL queries, so it must stay
    ''' exactly as written to keep reading data.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentFoor", DbType:="VarChar(10)")> _
    Public Property EstablishmentFoor() As String
        Get
            Return Me._EstablishmentFoor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentFoor, value) = False) Then
                Me._EstablishmentFoor = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentBlock", DbType:="VarChar(10)")> _
    Public Property EstablishmentBlock() As String
        Get
            Return Me._EstablishmentBlock
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentBlock, value) = False) Then
                Me._EstablishmentBlock = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentLocation", DbType:="VarChar(50)")> _
    Public Property EstablishmentLocation() As String
        Get
            Return Me._EstablishmentLocation
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentLocation, value) = False) Then
                Me._EstablishmentLocation = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' EstablishmentFullAddress is its own VarChar(209) column beside the individual address parts.
    ''' The class never builds it from those parts, so assigning one has no effect on the other.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentFullAddress", DbType:="VarChar(209)")> _
    Public Property EstablishmentFullAddress() As String
        Get
            Return Me._EstablishmentFullAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentFullAddress, value) = False) Then
                Me._EstablishmentFullAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The establishment's region is NOT NULL VarChar(150), in contrast to its nullable county
    ''' further down.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentRegion", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property EstablishmentRegion() As String
        Get
            Return Me._EstablishmentRegion
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentRegion, value) = False) Then
                Me._EstablishmentRegion = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityTelephone", DbType:="VarChar(20)")> _
    Public Property EntityTelephone() As String
        Get
            Return Me._EntityTelephone
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityTelephone, value) = False) Then
                Me._EntityTelephone = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityFax", DbType:="VarChar(20)")> _
    Public Property EntityFax() As String
        Get
            Return Me._EntityFax
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityFax, value) = False) Then
                Me._EntityFax = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityEMail", DbType:="VarChar(50)")> _
    Public Property EntityEMail() As String
        Get
            Return Me._EntityEMail
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityEMail, value) = False) Then
                Me._EntityEMail = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityURL", DbType:="VarChar(50)")> _
    Public Property EntityURL() As String
        Get
            Return Me._EntityURL
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityURL, value) = False) Then
                Me._EntityURL = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityNIF", DbType:="VarChar(50)")> _
    Public Property EntityNIF() As String
        Get
            Return Me._EntityNIF
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityNIF, value) = False) Then
                Me._EntityNIF = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityOtherCompany", DbType:="VarChar(50)")> _
    Public Property EntityOtherCompany() As String
        Get
            Return Me._EntityOtherCompany
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityOtherCompany, value) = False) Then
                Me._EntityOtherCompany = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityAddress", DbType:="VarChar(250)")> _
    Public Property EntityAddress() As String
        Get
            Return Me._EntityAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityAddress, value) = False) Then
                Me._EntityAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The entity's door, floor, block, postal code, locality and full address are NVarChar,
    ''' whereas the matching establishment columns are VarChar. Both map to String; the DbType only
    ''' records whether the column stores Unicode text.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EntityDoorNo", DbType:="NVarChar(10)")> _
    Public Property EntityDoorNo() As String
        Get
            Return Me._EntityDoorNo
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityDoorNo, value) = False) Then
                Me._EntityDoorNo = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityFloor", DbType:="NVarChar(10)")> _
    Public Property EntityFloor() As String
        Get
            Return Me._EntityFloor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityFloor, value) = False) Then
                Me._EntityFloor = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityBlock", DbType:="NVarChar(10)")> _
    Public Property EntityBlock() As String
        Get
            Return Me._EntityBlock
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityBlock, value) = False) Then
                Me._EntityBlock = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityPostalCode", DbType:="NVarChar(20)")> _
    Public Property EntityPostalCode() As String
        Get
            Return Me._EntityPostalCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityPostalCode, value) = False) Then
                Me._EntityPostalCode = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityLocality", DbType:="NVarChar(50)")> _
    Public Property EntityLocality() As String
        Get
            Return Me._EntityLocality
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityLocality, value) = False) Then
                Me._EntityLocality = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' EntityFullAddress is NVarChar(359), a separate column from the entity's address parts, and
    ''' it is read as delivered.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EntityFullAddress", DbType:="NVarChar(359)")> _
    Public Property EntityFullAddress() As String
        Get
            Return Me._EntityFullAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityFullAddress, value) = False) Then
                Me._EntityFullAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' EntityRegion is the only NOT NULL entity column among the address and contact fields. The
    ''' telephone, fax, e-mail, URL, NIF, address parts and contact name may all be Nothing.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EntityRegion", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property EntityRegion() As String
        Get
            Return Me._EntityRegion
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityRegion, value) = False) Then
                Me._EntityRegion = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityContactName", DbType:="VarChar(50)")> _
    Public Property EntityContactName() As String
        Get
            Return Me._EntityContactName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityContactName, value) = False) Then
                Me._EntityContactName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AssetNumber", DbType:="VarChar(20)")> _
    Public Property AssetNumber() As String
        Get
            Return Me._AssetNumber
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._AssetNumber, value) = False) Then
                Me._AssetNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObjectSeniority is text (NVarChar(400)), not a number or a span of time. Any arithmetic on
    ''' it needs parsing by the caller.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ObjectSeniority", DbType:="NVarChar(400)")> _
    Public Property ObjectSeniority() As String
        Get
            Return Me._ObjectSeniority
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ObjectSeniority, value) = False) Then
                Me._ObjectSeniority = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Int column has no NOT NULL, which is why the property type is Integer? and not Integer.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_NoOfEmployees", DbType:="Int")> _
    Public Property NoOfEmployees() As Integer?
        Get
            Return Me._NoOfEmployees
        End Get

        Set(ByVal value As Integer?)
            ' Nullable(Of Integer).Equals treats 0 and an empty value as different, so replacing a
            ' missing count with 0 does store 0.
            If (Me._NoOfEmployees.Equals(value) = False) Then
                Me._NoOfEmployees = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateOfPolicy is a NOT NULL VarChar(20), so the policy date comes as text like the other date
    ''' columns mapped to String.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_DateOfPolicy", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property DateOfPolicy() As String
        Get
            Return Me._DateOfPolicy
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DateOfPolicy, value) = False) Then
                Me._DateOfPolicy = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AgendamentorData is NOT NULL text, while AgendamentorTecnico next to it is nullable
    ''' VarChar(50).
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_AgendamentorData", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property AgendamentorData() As String
        Get
            Return Me._AgendamentorData
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._AgendamentorData, value) = False) Then
                Me._AgendamentorData = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AgendamentorTecnico", DbType:="VarChar(50)")> _
    Public Property AgendamentorTecnico() As String
        Get
            Return Me._AgendamentorTecnico
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._AgendamentorTecnico, value) = False) Then
                Me._AgendamentorTecnico = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_CodTRICEA", DbType:="VarChar(30)")> _
    Public Property CodTRICEA() As String
        Get
            Return Me._CodTRICEA
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._CodTRICEA, value) = False) Then
                Me._CodTRICEA = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_CodCAEPrincipal", DbType:="VarChar(10)")> _
    Public Property CodCAEPrincipal() As String
        Get
            Return Me._CodCAEPrincipal
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._CodCAEPrincipal, value) = False) Then
                Me._CodCAEPrincipal = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_TechnicoWorkProfile", DbType:="VarChar(100)")> _
    Public Property TechnicoWorkProfile() As String
        Get
            Return Me._TechnicoWorkProfile
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._TechnicoWorkProfile, value) = False) Then
                Me._TechnicoWorkProfile = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ReferenceNumber is NVarChar(400), far longer than the report and schedule codes. Its
    ''' contents are not validated in this class.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ReferenceNumber", DbType:="NVarChar(400)")> _
    Public Property ReferenceNumber() As String
        Get
            Return Me._ReferenceNumber
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ReferenceNumber, value) = False) Then
                Me._ReferenceNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ScheduleCode is NOT NULL VarChar(30) text, separate from the numeric ScheduleId. The class
    ''' does not relate the two.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ScheduleCode", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property ScheduleCode() As String
        Get
            Return Me._ScheduleCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ScheduleCode, value) = False) Then
                Me._ScheduleCode = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionDate() As String
        Get
            Return Me._InspectionDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionDate, value) = False) Then
                Me._InspectionDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionTime is NOT NULL VarChar(5). The setter does not enforce the five-character limit
    ''' and stores longer text unchanged.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionTime", DbType:="VarChar(5) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionTime() As String
        Get
            Return Me._InspectionTime
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionTime, value) = False) Then
                Me._InspectionTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Latitude and Longitude are VarChar(30) NOT NULL, so coordinates come as text. Converting
    ''' them to numbers is left to callers, who must choose a culture for the decimal separator.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_Latitude", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property Latitude() As String
        Get
            Return Me._Latitude
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Latitude, value) = False) Then
                Me._Latitude = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_Longitude", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Longitude, value) = False) Then
                Me._Longitude = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionType is NOT NULL NVarChar(100), while InstallationType next to it is NOT NULL
    ''' VarChar(150). Both arrive as plain strings.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionType", DbType:="NVarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionType() As String
        Get
            Return Me._InspectionType
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionType, value) = False) Then
                Me._InspectionType = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InstallationType", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property InstallationType() As String
        Get
            Return Me._InstallationType
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InstallationType, value) = False) Then
                Me._InstallationType = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InstallationText", DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)> _
    Public Property InstallationText() As String
        Get
            Return Me._InstallationText
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InstallationText, value) = False) Then
                Me._InstallationText = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionFullAddress is a separate nullable VarChar(209) column. The inspection's address
    ''' parts that follow are nullable too, but its region, county, coordinates, phone and e-mail
    ''' are mapped NOT NULL.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionFullAddress", DbType:="VarChar(209)")> _
    Public Property InspectionFullAddress() As String
        Get
            Return Me._InspectionFullAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionFullAddress, value) = False) Then
                Me._InspectionFullAddress = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionName", DbType:="VarChar(100)")> _
    Public Property InspectionName() As String
        Get
            Return Me._InspectionName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionName, value) = False) Then
                Me._InspectionName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionNIF", DbType:="VarChar(50)")> _
    Public Property InspectionNIF() As String
        Get
            Return Me._InspectionNIF
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionNIF, value) = False) Then
                Me._InspectionNIF = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionAddress", DbType:="VarChar(100)")> _
    Public Property InspectionAddress() As String
        Get
            Return Me._InspectionAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionAddress, value) = False) Then
                Me._InspectionAddress = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionPostalCode", DbType:="VarChar(20)")> _
    Public Property InspectionPostalCode() As String
        Get
            Return Me._InspectionPostalCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionPostalCode, value) = False) Then
                Me._InspectionPostalCode = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionDoor", DbType:="VarChar(10)")> _
    Public Property InspectionDoor() As String
        Get
            Return Me._InspectionDoor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionDoor, value) = False) Then
                Me._InspectionDoor = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionFoor", DbType:="VarChar(10)")> _
    Public Property InspectionFoor() As String
        Get
            Return Me._InspectionFoor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionFoor, value) = False) Then
                Me._InspectionFoor = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionBlock", DbType:="VarChar(10)")> _
    Public Property InspectionBlock() As String
        Get
            Return Me._InspectionBlock
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionBlock, value) = False) Then
                Me._InspectionBlock = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionLocation", DbType:="VarChar(50)")> _
    Public Property InspectionLocation() As String
        Get
            Return Me._InspectionLocation
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionLocation, value) = False) Then
                Me._InspectionLocation = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionRegion", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionRegion() As String
        Get
            Return Me._InspectionRegion
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionRegion, value) = False) Then
                Me._InspectionRegion = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionCounty is NOT NULL NVarChar(200), while the entity and establishment county
    ''' columns later in the class are nullable.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionCounty", DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionCounty() As String
        Get
            Return Me._InspectionCounty
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionCounty, value) = False) Then
                Me._InspectionCounty = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionLatitude and InspectionLongitude are separate columns from Latitude and Longitude.
    ''' No code here copies or compares one pair against the other.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionLatitude", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionLatitude() As String
        Get
            Return Me._InspectionLatitude
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionLatitude, value) = False) Then
                Me._InspectionLatitude = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionLongitude", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionLongitude() As String
        Get
            Return Me._InspectionLongitude
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionLongitude, value) = False) Then
                Me._InspectionLongitude = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mapped NOT NULL, so a loaded row always carries an inspection phone string, though it may
    ''' still be empty text.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionPhoneNumber", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionPhoneNumber() As String
        Get
            Return Me._InspectionPhoneNumber
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionPhoneNumber, value) = False) Then
                Me._InspectionPhoneNumber = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionEmail", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionEmail() As String
        Get
            Return Me._InspectionEmail
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionEmail, value) = False) Then
                Me._InspectionEmail = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ScheduleDate and ScheduleTime mirror InspectionDate and InspectionTime in type and length,
    ''' VarChar(20) and VarChar(5), both NOT NULL. The class does not check whether they agree.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ScheduleDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ScheduleDate() As String
        Get
            Return Me._ScheduleDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ScheduleDate, value) = False) Then
                Me._ScheduleDate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ScheduleTime", DbType:="VarChar(5) NOT NULL", CanBeNull:=False)> _
    Public Property ScheduleTime() As String
        Get
            Return Me._ScheduleTime
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ScheduleTime, value) = False) Then
                Me._ScheduleTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionResultText is NOT NULL VarChar(9). Its content is free text as far as this class
    ''' is concerned; no set of allowed values is checked.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionResultText", DbType:="VarChar(9) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionResultText() As String
        Get
            Return Me._InspectionResultText
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionResultText, value) = False) Then
                Me._InspectionResultText = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,3) allows 15 integer digits and three decimals, one decimal place more than the
    ''' invoice columns. A CLR Decimal holds any such value, for example 123.456, exactly.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionPrice", DbType:="Decimal(18,3) NOT NULL")> _
    Public Property InspectionPrice() As Decimal
        Get
            Return Me._InspectionPrice
        End Get

        Set(ByVal value As Decimal)
            ' Decimal comparison is by numeric value, so 12.5 and 12.500 count as equal and the
            ' field keeps the scale it already had. ToString then still shows the old number of
            ' decimal places.
            If ((Me._InspectionPrice = value) _
                        = False) Then
                Me._InspectionPrice = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionVATPercent is Decimal(18,2) NOT NULL. It is stored as given, whether the view
    ''' supplies a value such as 23.00 or a fraction.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionVATPercent", DbType:="Decimal(18,2) NOT NULL")> _
    Public Property InspectionVATPercent() As Decimal
        Get
            Return Me._InspectionVATPercent
        End Get

        Set(ByVal value As Decimal)
            If ((Me._InspectionVATPercent = value) _
                        = False) Then
                Me._InspectionVATPercent = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(10,2) with no NOT NULL: at most eight integer digits, so the largest value is
    ''' 99999999.99, and a NULL arrives as an empty Decimal?.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionPriceWithVAT", DbType:="Decimal(10,2)")> _
    Public Property InspectionPriceWithVAT() As Decimal?
        Get
            Return Me._InspectionPriceWithVAT
        End Get

        Set(ByVal value As Decimal?)
            ' The same scale-insensitive rule applies through Nullable.Equals. An empty value
            ' against 0 compares unequal, so assigning 0 over Nothing stores 0.
            If (Me._InspectionPriceWithVAT.Equals(value) = False) Then
                Me._InspectionPriceWithVAT = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InspectionVATValue", DbType:="Decimal(10,2)")> _
    Public Property InspectionVATValue() As Decimal?
        Get
            Return Me._InspectionVATValue
        End Get

        Set(ByVal value As Decimal?)
            If (Me._InspectionVATValue.Equals(value) = False) Then
                Me._InspectionVATValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InvoicePrice is Decimal(18,2) NOT NULL, so it has two decimals against the inspection
    ''' price's three. A value such as 10.125 from the inspection side would not fit this column's
    ''' declared scale.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InvoicePrice", DbType:="Decimal(18,2) NOT NULL")> _
    Public Property InvoicePrice() As Decimal
        Get
            Return Me._InvoicePrice
        End Get

        Set(ByVal value As Decimal)
            If ((Me._InvoicePrice = value) _
                        = False) Then
                Me._InvoicePrice = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceVATPercent", DbType:="Decimal(18,2) NOT NULL")> _
    Public Property InvoiceVATPercent() As Decimal
        Get
            Return Me._InvoiceVATPercent
        End Get

        Set(ByVal value As Decimal)
            If ((Me._InvoiceVATPercent = value) _
                        = False) Then
                Me._InvoiceVATPercent = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The invoice total with VAT is read from its own column and never recomputed. With
    ''' InvoicePrice 100.00 and InvoiceVATPercent 23.00, this property shows whatever the view
    ''' supplied, whether or not it equals 123.00.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InvoicePriceWithVAT", DbType:="Decimal(18,2) NOT NULL")> _
    Public Property InvoicePriceWithVAT() As Decimal
        Get
            Return Me._InvoicePriceWithVAT
        End Get

        Set(ByVal value As Decimal)
            If ((Me._InvoicePriceWithVAT = value) _
                        = False) Then
                Me._InvoicePriceWithVAT = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceVATValue", DbType:="Decimal(18,2) NOT NULL")> _
    Public Property InvoiceVATValue() As Decimal
        Get
            Return Me._InvoiceVATValue
        End Get

        Set(ByVal value As Decimal)
            If ((Me._InvoiceVATValue = value) _
                        = False) Then
                Me._InvoiceVATValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ContactName, ContactTelephone, ContactEMail and ContactObservations are all mapped NOT NULL,
    ''' unlike the entity and establishment contact fields, which may be Nothing.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ContactName", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property ContactName() As String
        Get
            Return Me._ContactName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ContactName, value) = False) Then
                Me._ContactName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ContactTelephone", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ContactTelephone() As String
        Get
            Return Me._ContactTelephone
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ContactTelephone, value) = False) Then
                Me._ContactTelephone = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ContactEMail", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property ContactEMail() As String
        Get
            Return Me._ContactEMail
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ContactEMail, value) = False) Then
                Me._ContactEMail = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ContactObservations allows 400 characters. Longer text assigned in code is kept whole, since
    ''' no truncation happens here.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ContactObservations", DbType:="VarChar(400) NOT NULL", CanBeNull:=False)> _
    Public Property ContactObservations() As String
        Get
            Return Me._ContactObservations
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ContactObservations, value) = False) Then
                Me._ContactObservations = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The three signature-name columns (entity, distributor, technician) are nullable
    ''' VarChar(200), so any of them may be Nothing on a loaded row.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EntitySignName", DbType:="VarChar(200)")> _
    Public Property EntitySignName() As String
        Get
            Return Me._EntitySignName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntitySignName, value) = False) Then
                Me._EntitySignName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorSignName", DbType:="VarChar(200)")> _
    Public Property DistributorSignName() As String
        Get
            Return Me._DistributorSignName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorSignName, value) = False) Then
                Me._DistributorSignName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_TechnicoSignName", DbType:="VarChar(200)")> _
    Public Property TechnicoSignName() As String
        Get
            Return Me._TechnicoSignName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._TechnicoSignName, value) = False) Then
                Me._TechnicoSignName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorName", DbType:="VarChar(100)")> _
    Public Property DistributorName() As String
        Get
            Return Me._DistributorName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorName, value) = False) Then
                Me._DistributorName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorAddress", DbType:="VarChar(250)")> _
    Public Property DistributorAddress() As String
        Get
            Return Me._DistributorAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorAddress, value) = False) Then
                Me._DistributorAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The distributor's door, floor, block, postal code and location are NVarChar like the
    ''' entity's, while its NIF and telephone are VarChar.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_DistributorDoorNo", DbType:="NVarChar(10)")> _
    Public Property DistributorDoorNo() As String
        Get
            Return Me._DistributorDoorNo
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorDoorNo, value) = False) Then
                Me._DistributorDoorNo = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorFloor", DbType:="NVarChar(10)")> _
    Public Property DistributorFloor() As String
        Get
            Return Me._DistributorFloor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorFloor, value) = False) Then
                Me._DistributorFloor = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorBlock", DbType:="NVarChar(10)")> _
    Public Property DistributorBlock() As String
        Get
            Return Me._DistributorBlock
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorBlock, value) = False) Then
                Me._DistributorBlock = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorPostalCode", DbType:="NVarChar(20)")> _
    Public Property DistributorPostalCode() As String
        Get
            Return Me._DistributorPostalCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorPostalCode, value) = False) Then
                Me._DistributorPostalCode = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorLocation", DbType:="NVarChar(50)")> _
    Public Property DistributorLocation() As String
        Get
            Return Me._DistributorLocation
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorLocation, value) = False) Then
                Me._DistributorLocation = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorNIF", DbType:="VarChar(50)")> _
    Public Property DistributorNIF() As String
        Get
            Return Me._DistributorNIF
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorNIF, value) = False) Then
                Me._DistributorNIF = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorTelephone", DbType:="VarChar(20)")> _
    Public Property DistributorTelephone() As String
        Get
            Return Me._DistributorTelephone
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorTelephone, value) = False) Then
                Me._DistributorTelephone = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DistributorFax is NOT NULL while DistributorTelephone above it is nullable. A row may
    ''' therefore lack a distributor telephone but always carries fax text.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_DistributorFax", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property DistributorFax() As String
        Get
            Return Me._DistributorFax
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorFax, value) = False) Then
                Me._DistributorFax = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorEmail", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property DistributorEmail() As String
        Get
            Return Me._DistributorEmail
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorEmail, value) = False) Then
                Me._DistributorEmail = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DistributorFullAddress is NVarChar(359), the same declared type as EntityFullAddress, and is
    ''' read independently of the distributor's address parts.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_DistributorFullAddress", DbType:="NVarChar(359)")> _
    Public Property DistributorFullAddress() As String
        Get
            Return Me._DistributorFullAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorFullAddress, value) = False) Then
                Me._DistributorFullAddress = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_Telephone_Support", DbType:="VarChar(20)")> _
    Public Property Telephone_Support() As String
        Get
            Return Me._Telephone_Support
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Telephone_Support, value) = False) Then
                Me._Telephone_Support = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property name Grupo_Económico is also the column name in the generated SQL, so renaming
    ''' it or stripping its accent breaks the binding to the view.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_Grupo_Económico", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Grupo_Económico() As String
        Get
            Return Me._Grupo_Económico
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Grupo_Económico, value) = False) Then
                Me._Grupo_Económico = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_DistributorCounty", DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)> _
    Public Property DistributorCounty() As String
        Get
            Return Me._DistributorCounty
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._DistributorCounty, value) = False) Then
                Me._DistributorCounty = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nº_Id_Fornecimento is NOT NULL VarChar(20) text. Like Grupo_Económico, its exact name is
    ''' what LINQ to SQL asks the view for.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_Nº_Id_Fornecimento", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property Nº_Id_Fornecimento() As String
        Get
            Return Me._Nº_Id_Fornecimento
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Nº_Id_Fornecimento, value) = False) Then
                Me._Nº_Id_Fornecimento = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InvoiceObjFullAddress is the only nullable invoice-object column. Every other InvoiceObj
    ''' property, from NIF through county, is mapped NOT NULL.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjFullAddress", DbType:="VarChar(209)")> _
    Public Property InvoiceObjFullAddress() As String
        Get
            Return Me._InvoiceObjFullAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjFullAddress, value) = False) Then
                Me._InvoiceObjFullAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InvoiceObjNIF is NOT NULL text, whereas EntityNIF, InspectionNIF and DistributorNIF are
    ''' nullable.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjNIF", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjNIF() As String
        Get
            Return Me._InvoiceObjNIF
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjNIF, value) = False) Then
                Me._InvoiceObjNIF = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjName", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjName() As String
        Get
            Return Me._InvoiceObjName
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjName, value) = False) Then
                Me._InvoiceObjName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjAddress", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjAddress() As String
        Get
            Return Me._InvoiceObjAddress
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjAddress, value) = False) Then
                Me._InvoiceObjAddress = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjDoorNo", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjDoorNo() As String
        Get
            Return Me._InvoiceObjDoorNo
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjDoorNo, value) = False) Then
                Me._InvoiceObjDoorNo = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjFloor", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjFloor() As String
        Get
            Return Me._InvoiceObjFloor
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjFloor, value) = False) Then
                Me._InvoiceObjFloor = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjBlock", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjBlock() As String
        Get
            Return Me._InvoiceObjBlock
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjBlock, value) = False) Then
                Me._InvoiceObjBlock = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjPostalCode", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjPostalCode() As String
        Get
            Return Me._InvoiceObjPostalCode
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjPostalCode, value) = False) Then
                Me._InvoiceObjPostalCode = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjLocation", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjLocation() As String
        Get
            Return Me._InvoiceObjLocation
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjLocation, value) = False) Then
                Me._InvoiceObjLocation = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjEmail", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjEmail() As String
        Get
            Return Me._InvoiceObjEmail
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjEmail, value) = False) Then
                Me._InvoiceObjEmail = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjPhone", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjPhone() As String
        Get
            Return Me._InvoiceObjPhone
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjPhone, value) = False) Then
                Me._InvoiceObjPhone = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_InvoiceObjCounty", DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceObjCounty() As String
        Get
            Return Me._InvoiceObjCounty
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceObjCounty, value) = False) Then
                Me._InvoiceObjCounty = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' EntityCounty and EstablishmentCounty are nullable NVarChar(200), while InvoiceObjCounty,
    ''' DistributorCounty and InspectionCounty are NOT NULL.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_EntityCounty", DbType:="NVarChar(200)")> _
    Public Property EntityCounty() As String
        Get
            Return Me._EntityCounty
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityCounty, value) = False) Then
                Me._EntityCounty = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentCounty", DbType:="NVarChar(200)")> _
    Public Property EstablishmentCounty() As String
        Get
            Return Me._EstablishmentCounty
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentCounty, value) = False) Then
                Me._EstablishmentCounty = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValidityDate maps a nullable DateTime, so unlike ObjectValidityDate it arrives as a Date?
    ''' that can be compared chronologically.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ValidityDate", DbType:="DateTime")> _
    Public Property ValidityDate() As Date?
        Get
            Return Me._ValidityDate
        End Get

        Set(ByVal value As Date?)
            ' Assigning Nothing over a stored date compares unequal and clears the value;
            ' assigning the same date again leaves the field untouched.
            If (Me._ValidityDate.Equals(value) = False) Then
                Me._ValidityDate = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_UserProfile", DbType:="VarChar(100)")> _
    Public Property UserProfile() As String
        Get
            Return Me._UserProfile
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._UserProfile, value) = False) Then
                Me._UserProfile = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ProjectObservation is the widest column in the class at VarChar(4000) and is nullable.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ProjectObservation", DbType:="VarChar(4000)")> _
    Public Property ProjectObservation() As String
        Get
            Return Me._ProjectObservation
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ProjectObservation, value) = False) Then
                Me._ProjectObservation = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InspectionSystemResult is NOT NULL VarChar(8), one character shorter than
    ''' InspectionResultText. The two are separate columns that the class never compares.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_InspectionSystemResult", DbType:="VarChar(8) NOT NULL", CanBeNull:=False)> _
    Public Property InspectionSystemResult() As String
        Get
            Return Me._InspectionSystemResult
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._InspectionSystemResult, value) = False) Then
                Me._InspectionSystemResult = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityEmployee", DbType:="VarChar(50)")> _
    Public Property EntityEmployee() As String
        Get
            Return Me._EntityEmployee
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityEmployee, value) = False) Then
                Me._EntityEmployee = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EntityEmployeeProfile", DbType:="VarChar(100)")> _
    Public Property EntityEmployeeProfile() As String
        Get
            Return Me._EntityEmployeeProfile
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EntityEmployeeProfile, value) = False) Then
                Me._EntityEmployeeProfile = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentEmployee", DbType:="VarChar(50)")> _
    Public Property EstablishmentEmployee() As String
        Get
            Return Me._EstablishmentEmployee
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentEmployee, value) = False) Then
                Me._EstablishmentEmployee = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentEmployeeProfile", DbType:="VarChar(100)")> _
    Public Property EstablishmentEmployeeProfile() As String
        Get
            Return Me._EstablishmentEmployeeProfile
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentEmployeeProfile, value) = False) Then
                Me._EstablishmentEmployeeProfile = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CustomerReferenceNumber is NVarChar(800), twice the length of ReferenceNumber. The two are
    ''' not linked in any way here.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_CustomerReferenceNumber", DbType:="NVarChar(800)")> _
    Public Property CustomerReferenceNumber() As String
        Get
            Return Me._CustomerReferenceNumber
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._CustomerReferenceNumber, value) = False) Then
                Me._CustomerReferenceNumber = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_EstablishmentTelephone", DbType:="VarChar(20)")> _
    Public Property EstablishmentTelephone() As String
        Get
            Return Me._EstablishmentTelephone
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._EstablishmentTelephone, value) = False) Then
                Me._EstablishmentTelephone = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Duration is nullable VarChar(30) text rather than a TimeSpan or number, so computing with it
    ''' requires parsing by the caller.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_Duration", DbType:="VarChar(30)")> _
    Public Property Duration() As String
        Get
            Return Me._Duration
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._Duration, value) = False) Then
                Me._Duration = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObjectValidityDate and ObjectValidityRemindDate are NOT NULL VarChar(20) text. Any
    ''' comparison between them in a query is a string comparison.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ObjectValidityDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ObjectValidityDate() As String
        Get
            Return Me._ObjectValidityDate
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._ObjectValidityDate, value) = False) Then
                Me._ObjectValidityDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the last mapped column. Adding a new one means adding a private field plus a
    ''' property whose Column Storage names that field and whose property name matches the view
    ''' column.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_ObjectValidityRemindDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property ObjectValidityRemindDate() As String
        Get
            Return Me._ObjectValidityRemindDate
        End Get

        Set(ByVal value As String)
            ' As in every String setter here, an equal value (ordinal and case-sensitive) leaves
            ' the field as it is, while any difference, including Nothing against empty text,
            ' replaces it.
            If (String.Equals(Me._ObjectValidityRemindDate, value) = False) Then
                Me._ObjectValidityRemindDate = value
            End If
        End Set
    End Property
End Class
