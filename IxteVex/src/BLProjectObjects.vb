' Moves project objects between the data layer's DormeVelProjectObject entities and this
' serializable business object, and records status-history rows around creating, updating and
' deleting them. Reads go through DLProjectObjects or through queries on a new BrareVio context,
' and fill fresh instances with chosen columns only, so members a query leaves out keep the field
' defaults declared below. Inserts give each object a per-project RowNo equal to the current
' highest "O" RowNo plus its position in the batch, and build Code from the project code and that
' number. They then write the rows and log ObjectCreated for each one. Object deletes are refused
' while any DormeVelAgendamentors row points at the object; otherwise they clear its history,
' delete it, and log ServiceDeallocated for each of its services and then ObjectDeleted.
Imports BralaVex
Imports WELMERIA.Utilities

''' <summary>
''' Data contract for one row of DormeVelProjectObjects, with GoObjectType "GO", "P" or "O". The
''' shared and instance methods below read and write those rows and their status history. Only
''' members marked DataMember travel over WCF.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLProjectObjects
    Inherits BaseBusiness
    ''' <summary>
    ''' Integer.MaxValue is the "not set" marker for the integer ids. InsertProjectObjects compares
    ''' _dbEstablishmentId against it, and the attribute loops write it into the attribute ids that
    ''' do not apply.
    ''' </summary>
    Private _dbProjectObjectId As Integer = Integer.MaxValue
    Private _dbProjectId As Integer = Integer.MaxValue
    Private _dbObjectName As String
    Private _dbProjectName As String
    ''' <summary>
    ''' A Nullable field that starts at Integer.MaxValue has HasValue True on a new instance. Code
    ''' that needs "no value" must set it to Nothing explicitly, or test for Integer.MaxValue.
    ''' </summary>
    Private _dbParentId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbGoObjectType As String
    Private _dbIsAddressInherited As Boolean
    Private _dbAddress As String
    Private _dbLocalidade As String
    Private _dbLattitude As String
    Private _dbLongitude As String
    Private _dbConselho As String
    Private _dbDistrito As String
    Private _dbCodigoPostal As String
    Private _dbCountryId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbIsRelatorioapplicable As Boolean
    Private _dbObservations As String
    Private _dbNaturezaId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbIdade As String
    Private _dbArea As String
    Private _dbTypologiaId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbCountryName As String
    Private _dbClientName As String
    Private _dbRelatorioTypeId As Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' Unlike the id fields, both dates start as Nothing. UpdateProjectObject(data) relies on this:
    ''' HasValue False sends the project's start date to the status history in place of the object's
    ''' own.
    ''' </summary>
    Private _dbStartDate As Nullable(Of Date) = Nothing
    Private _dbEndDate As Nullable(Of Date) = Nothing
    Private _dbEmailId As String
    Private _dbPhone As String
    Private _dbIsRelatorioServices As Boolean
    Private _dbServiceType As String
    Private _dbServiceId As Integer = Integer.MaxValue
    Private _dbEstablishmentId As Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' Same "not set" marker as the integer ids, at Long.MaxValue.
    ''' </summary>
    Private _dbID_PI_Contacts As Nullable(Of Long) = Long.MaxValue
    Private _dbStatusID_PI_StatusInformation As Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' Starts at 0 and is filled by InsertProjectObjects or by reads that project RowNo.
    ''' </summary>
    Private _dbRowNo As Long
    Private _dbCode As String
    ''' <summary>
    ''' This field and the Long or Decimal fields below that start as Nothing have no sentinel, so
    ''' HasValue False means unset.
    ''' </summary>
    Private _dbID_PI_Entity_Distributor As Nullable(Of Long) = Nothing
    Private _dbPrice As Nullable(Of Decimal) = Nothing
    Private _dbID_Establishment_InvoiceAddress As Nullable(Of Long) = Nothing
    ''' <summary>
    ''' The five count fields all start at Integer.MaxValue and are copied as-is into the entity by
    ''' the insert and update paths.
    ''' </summary>
    Private _dbINS_DIS_COUNT As Nullable(Of Integer) = Integer.MaxValue
    Private _dbINS_NO_DISP_COUNT As Nullable(Of Integer) = Integer.MaxValue
    Private _dbREINS_DIS_COUNT As Nullable(Of Integer) = Integer.MaxValue
    Private _dbREINS_NO_DISP_COUNT As Nullable(Of Integer) = Integer.MaxValue
    Private _dbTOTAL_COUNT As Nullable(Of Integer) = Integer.MaxValue
    Private _dbSource As String
    Private _dbCancelledReason As String
    Private _dbErp_CompanyCode As String
    Private _dbVATPercent As Nullable(Of Decimal)
    Private _dbID_PI_Title As Nullable(Of Long) = Nothing
    Private _dbID_PI_PostalCode As Nullable(Of Long) = Nothing
    Private _dbRegionId_DormeVelMastRegions As Nullable(Of Integer) = Nothing
    Private _dbNIF As String
    Private _dbDoorNo As String
    Private _dbFloor As String
    Private _dbBlock As String
    Private _dbErp_ClientCode As String
    Private _dbErp_AddressCode As String
    Private _dbErp_ClientName As String
    Private _dbID_PI_EconomicActivities_Brand As Nullable(Of Long) = Nothing
    Private _dbCUIId As String
    Private _dbID_PI_Entity_Comercializadora As Nullable(Of Long) = Nothing

#Region "Properties"
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbProjectObjectId() As Integer
        Get
            Return _dbProjectObjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCountryName() As String
        Get
            Return _dbCountryName
        End Get
        Set(ByVal value As String)
            _dbCountryName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbProjectId() As Integer
        Get
            Return _dbProjectId
        End Get
        Set(ByVal value As Integer)
            _dbProjectId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbObjectName() As String
        Get
            Return _dbObjectName
        End Get
        Set(ByVal value As String)
            _dbObjectName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbProjectName() As String
        Get
            Return _dbProjectName
        End Get
        Set(ByVal value As String)
            _dbProjectName = value
        End Set
    End Property

    ''' <summary>
    ''' Both insert paths ignore this value and write ObjectCreated. Reads fill it from
    ''' StatusID_PI_StatusInformation.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbStatusID_PI_StatusInformation() As Nullable(Of Integer)
        Get
            Return _dbStatusID_PI_StatusInformation
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbStatusID_PI_StatusInformation = value
        End Set
    End Property

    ''' <summary>
    ''' Links an object to its parent row. DeleteProjectObjectsInSchedule and
    ''' GetProjectObjectIdByParentId find children by matching this value against a parent's
    ''' ProjectObjectId.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbParentId() As Nullable(Of Integer)
        Get
            Return _dbParentId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbParentId = value
        End Set
    End Property


    ''' <summary>
    ''' InsertProjectObjects branches on this: "GO" and "P" get their natureza, typology, age, area
    ''' and dates cleared, and any other value gets dates computed from the project start. Several
    ''' lookups below only match "O" rows.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbGoObjectType() As String
        Get
            Return _dbGoObjectType
        End Get
        Set(ByVal value As String)
            _dbGoObjectType = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIsAddressInherited() As Boolean
        Get
            Return _dbIsAddressInherited
        End Get
        Set(ByVal value As Boolean)
            _dbIsAddressInherited = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(ByVal value As String)
            _dbAddress = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbLocalidade() As String
        Get
            Return _dbLocalidade
        End Get
        Set(ByVal value As String)
            _dbLocalidade = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbLattitude() As String
        Get
            Return _dbLattitude
        End Get
        Set(ByVal value As String)
            _dbLattitude = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbLongitude() As String
        Get
            Return _dbLongitude
        End Get
        Set(ByVal value As String)
            _dbLongitude = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbConselho() As String
        Get
            Return _dbConselho
        End Get
        Set(ByVal value As String)
            _dbConselho = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDistrito() As String
        Get
            Return _dbDistrito
        End Get
        Set(ByVal value As String)
            _dbDistrito = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCodigoPostal() As String
        Get
            Return _dbCodigoPostal
        End Get
        Set(ByVal value As String)
            _dbCodigoPostal = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCountryId() As Nullable(Of Integer)
        Get
            Return _dbCountryId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCountryId = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIsRelatorioapplicable() As Boolean
        Get
            Return _dbIsRelatorioapplicable
        End Get
        Set(ByVal value As Boolean)
            _dbIsRelatorioapplicable = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbObservations() As String
        Get
            Return _dbObservations
        End Get
        Set(ByVal value As String)
            _dbObservations = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbNaturezaId() As Nullable(Of Integer)
        Get
            Return _dbNaturezaId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbNaturezaId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIdade() As String
        Get
            Return _dbIdade
        End Get
        Set(ByVal value As String)
            _dbIdade = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbArea() As String
        Get
            Return _dbArea
        End Get
        Set(ByVal value As String)
            _dbArea = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTypologiaId() As Nullable(Of Integer)
        Get
            Return _dbTypologiaId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbTypologiaId = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbIsRelatorioServices() As Boolean
        Get
            Return _dbIsRelatorioServices
        End Get
        Set(ByVal value As Boolean)
            _dbIsRelatorioServices = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbServiceType() As String
        Get
            Return _dbServiceType
        End Get
        Set(ByVal value As String)
            _dbServiceType = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbServiceId() As Integer
        Get
            Return _dbServiceId
        End Get
        Set(ByVal value As Integer)
            _dbServiceId = value
        End Set
    End Property


    ''' <summary>
    ''' InsertProjectObjects passes GetValueOrDefault() of this to GetNoOfDays. That gives 0 only
    ''' when it is Nothing, so the Integer.MaxValue default is passed through unchanged.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbRelatorioTypeId() As Nullable(Of Integer)
        Get
            Return _dbRelatorioTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbRelatorioTypeId = value
        End Set
    End Property


    ''' <summary>
    ''' UpdateProjectObject(data) tests HasValue here to choose which start date goes into the
    ''' status history.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbStartDate() As Nullable(Of Date)
        Get
            Return _dbStartDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbStartDate = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEndDate() As Nullable(Of Date)
        Get
            Return _dbEndDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbEndDate = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmailId() As String
        Get
            Return _dbEmailId
        End Get
        Set(ByVal value As String)
            _dbEmailId = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPhone() As String
        Get
            Return _dbPhone
        End Get
        Set(ByVal value As String)
            _dbPhone = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEstablishmentId() As Nullable(Of Integer)
        Get
            Return _dbEstablishmentId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbEstablishmentId = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Contacts() As Nullable(Of Long)
        Get
            Return _dbID_PI_Contacts
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_Contacts = value
        End Set
    End Property

    ''' <summary>
    ''' Set by InsertProjectObjects to the project's highest "O" RowNo plus one plus the count of
    ''' earlier items in the same call. For example, a maximum of 4 and one earlier same-project
    ''' item give 6.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbRowNo() As Long
        Get
            Return _dbRowNo
        End Get
        Set(ByVal value As Long)
            _dbRowNo = value
        End Set
    End Property
    ''' <summary>
    ''' Built as the project code, a dash, and RowNo padded to at least two digits. RowNo 6 gives
    ''' "&lt;project code&gt;-06".
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCode() As String
        Get
            Return _dbCode
        End Get
        Set(ByVal value As String)
            _dbCode = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Entity_Distributor() As Nullable(Of Long)
        Get
            Return _dbID_PI_Entity_Distributor
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_Entity_Distributor = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_Establishment_InvoiceAddress() As Nullable(Of Long)
        Get
            Return _dbID_Establishment_InvoiceAddress
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_Establishment_InvoiceAddress = value
        End Set
    End Property
    ''' <summary>
    ''' The five count columns travel together. GetProjectObjectForProjectId,
    ''' GetProjectObjectByProjectId and both update paths copy all five.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbINS_DIS_COUNT() As Nullable(Of Integer)
        Get
            Return _dbINS_DIS_COUNT
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbINS_DIS_COUNT = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbINS_NO_DISP_COUNT() As Nullable(Of Integer)
        Get
            Return _dbINS_NO_DISP_COUNT
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbINS_NO_DISP_COUNT = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbREINS_DIS_COUNT() As Nullable(Of Integer)
        Get
            Return _dbREINS_DIS_COUNT
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbREINS_DIS_COUNT = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbREINS_NO_DISP_COUNT() As Nullable(Of Integer)
        Get
            Return _dbREINS_NO_DISP_COUNT
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbREINS_NO_DISP_COUNT = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTOTAL_COUNT() As Nullable(Of Integer)
        Get
            Return _dbTOTAL_COUNT
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbTOTAL_COUNT = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbSource() As String
        Get
            Return _dbSource
        End Get
        Set(ByVal value As String)
            _dbSource = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCancelledReason() As String
        Get
            Return _dbCancelledReason
        End Get
        Set(ByVal value As String)
            _dbCancelledReason = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbErp_CompanyCode() As String
        Get
            Return _dbErp_CompanyCode
        End Get
        Set(ByVal value As String)
            _dbErp_CompanyCode = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Title() As Nullable(Of Long)
        Get
            Return _dbID_PI_Title
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_Title = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_PostalCode() As Nullable(Of Long)
        Get
            Return _dbID_PI_PostalCode
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_PostalCode = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbRegionId_DormeVelMastRegions() As Nullable(Of Integer)
        Get
            Return _dbRegionId_DormeVelMastRegions
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbRegionId_DormeVelMastRegions = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbNIF() As String
        Get
            Return _dbNIF
        End Get
        Set(ByVal value As String)
            _dbNIF = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDoorNo() As String
        Get
            Return _dbDoorNo
        End Get
        Set(ByVal value As String)
            _dbDoorNo = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFloor() As String
        Get
            Return _dbFloor
        End Get
        Set(ByVal value As String)
            _dbFloor = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbBlock() As String
        Get
            Return _dbBlock
        End Get
        Set(ByVal value As String)
            _dbBlock = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbErp_ClientCode() As String
        Get
            Return _dbErp_ClientCode
        End Get
        Set(ByVal value As String)
            _dbErp_ClientCode = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbErp_AddressCode() As String
        Get
            Return _dbErp_AddressCode
        End Get
        Set(ByVal value As String)
            _dbErp_AddressCode = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbErp_ClientName() As String
        Get
            Return _dbErp_ClientName
        End Get
        Set(ByVal value As String)
            _dbErp_ClientName = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_EconomicActivities_Brand() As Nullable(Of Long)
        Get
            Return _dbID_PI_EconomicActivities_Brand
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_EconomicActivities_Brand = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCUIId() As String
        Get
            Return _dbCUIId
        End Get
        Set(ByVal value As String)
            _dbCUIId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Entity_Comercializadora() As Nullable(Of Long)
        Get
            Return _dbID_PI_Entity_Comercializadora
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_Entity_Comercializadora = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Each entity's DormeVelProjectBasic supplies dbProjectName. Only six members are filled, so
    ''' the rest keep their defaults, for example dbParentId stays Integer.MaxValue.
    ''' </summary>
    Public Shared Function GetProjectGO(ByVal ProjectId As Integer, ByVal ParentId As Integer) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetProjectGO(ProjectId, ParentId).Select(Function(a) New BLProjectObjects With {.dbObjectName = a.ObjectName, .dbProjectName = a.DormeVelProjectBasic.ProjectName, .dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbRelatorioTypeId = a.RelatorioTypeId, .dbGoObjectType = a.GoObjectType}).ToList()
    End Function

    ''' <summary>
    ''' Inserts one object row per item that does not already exist, naming each from its
    ''' establishment instead of from dbObjectName. It then logs ObjectCreated for every inserted
    ''' row, dated with the owning project's start date.
    ''' </summary>
    Public Shared Function InsertProjectObjectsEstablishment(ByVal lstProjectObjectEstablishment As List(Of BLProjectObjects)) As Boolean
        Dim lstProjectObjects As New List(Of DormeVelProjectObject)
        Dim dc As New BrareVio
        Dim oBLProjectObjects As New BLProjectObjects
        Dim oProjects As New BLProjects
        Dim existingProjectObjectes As New List(Of BLProjectObjects)

        For Each item As BLProjectObjects In lstProjectObjectEstablishment
            ' An item counts as existing when a row matches its project, its caller-supplied
            ' dbObjectName and its type. This test runs once per item against the database, before
            ' any insert.
            If dc.DormeVelProjectObjects.Where(Function(a) a.ProjectId = item.dbProjectId And a.ObjectName = item.dbObjectName And a.GoObjectType = item.dbGoObjectType).Count > 0 Then
                existingProjectObjectes.Add(item)
            End If
        Next

        ' RowNo is read from the database before anything in this batch is inserted, so each
        ' item adds the count of earlier kept items of the same project in this call. The Code
        ' line reads .RowNo, so RowNo must stay assigned before Code in this initializer. Example:
        ' an existing maximum of 7 gives RowNo 8 and Code "<project code>-08". {0:00} only pads,
        ' so 123 stays "123". A failed maximum lookup returns -1, which gives RowNo 0 and
        ' "-00". GetProjectObjectName takes an Integer, so an item whose dbEstablishmentId is
        ' Nothing throws on conversion. Only the items matched above are dropped.
        lstProjectObjects = (From o As BLProjectObjects In lstProjectObjectEstablishment
                                  Where Not existingProjectObjectes.Contains(o)
                                  Select New DormeVelProjectObject With
                {.ProjectObjectId = o.dbProjectObjectId,
                 .ProjectId = o.dbProjectId,
                 .ObjectName = GetProjectObjectName(o.dbEstablishmentId),
                 .ParentId = o.dbParentId,
                 .GoObjectType = o.dbGoObjectType,
                 .IsAddressInherited = o.dbIsAddressInherited,
                 .Address = o.dbAddress,
                 .Localidade = o.dbLocalidade,
                 .Lattitude = o.dbLattitude,
                 .Longitude = o.dbLongitude,
                 .Conselho = o.dbConselho,
                 .Distrito = o.dbDistrito,
                 .CodigoPostal = o.dbCodigoPostal,
                 .CountryId = o.dbCountryId,
                 .IsRelatorioapplicable = o.dbIsRelatorioapplicable,
                 .Observations = o.dbObservations,
                 .NaturezaId = o.dbNaturezaId,
                 .Idade = o.dbIdade,
                 .Area = o.dbArea,
                 .TypologiaId = o.dbTypologiaId,
                 .RelatorioTypeId = o.dbRelatorioTypeId,
                 .StartDate = o.dbStartDate,
                 .EndDate = o.dbEndDate,
                 .EmailId = o.dbEmailId,
                 .Phone = o.dbPhone,
                 .EstablishmentID = o.dbEstablishmentId,
                 .StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ObjectCreated,
                 .RowNo = oBLProjectObjects.GetProjectObjectMaxRowNoByParentId(o.dbProjectId) + 1 + lstProjectObjectEstablishment.TakeWhile(Function(x) x IsNot o).Count(Function(x) x.dbProjectId = o.dbProjectId AndAlso Not existingProjectObjectes.Contains(x)),
                 .Code = oProjects.GetProjectCodebyProjectID(o.dbProjectId) & "-" & String.Format("{0:00}", .RowNo),
                 .ID_PI_Entity_Distributor = o.dbID_PI_Entity_Distributor,
                 .ID_Establishment_InvoiceAddress = o.dbID_Establishment_InvoiceAddress,
                 .INS_DIS_COUNT = o.dbINS_DIS_COUNT,
                 .INS_NO_DISP_COUNT = o.dbINS_NO_DISP_COUNT,
                 .REINS_DIS_COUNT = o.dbREINS_DIS_COUNT,
                 .REINS_NO_DISP_COUNT = o.dbREINS_NO_DISP_COUNT,
                 .TOTAL_COUNT = o.dbTOTAL_COUNT,
                .Source = o.dbSource,
                .Erp_CompanyCode = o.dbErp_CompanyCode,
                 .ID_PI_Title = o.dbID_PI_Title,
                 .ID_PI_PostalCode = o.dbID_PI_PostalCode,
                 .RegionId_DormeVelMastRegions = o.dbRegionId_DormeVelMastRegions,
                 .NIF = o.dbNIF,
                 .DoorNo = o.dbDoorNo,
                 .Floor = o.dbFloor,
                 .Block = o.dbBlock,
                 .Erp_AddressCode = o.dbErp_AddressCode,
                 .Erp_ClientName = o.dbErp_ClientName,
                 .ID_PI_EconomicActivities_Brand = o.dbID_PI_EconomicActivities_Brand,
                 .CUIId = o.dbCUIId,
                 .CreationDate = GetCurrentDateTime(Date.MinValue, 0),
                 .ID_PI_Entity_Comercializadora = o.dbID_PI_Entity_Comercializadora}).ToList()

        ' All kept rows go to the data layer in one call. When every item matched an existing row,
        ' the list is empty.
        DLProjectObjects.InsertProjectObjectsEstablishment(lstProjectObjects)

        ' Runs one history insert per row handed to the data layer. Each pass queries the owning
        ' project's StartDate through the same context dc that the existence checks used.
        For p = 0 To lstProjectObjects.Count - 1
            Dim StartDate As Date = (From a In dc.DormeVelProjectBasics Where a.ProjectId = lstProjectObjects(p).ProjectId Select ProjectStartDate = a.StartDate).FirstOrDefault()
            BLStatusHistory.InsertStatusHistory(Nothing, lstProjectObjects(p).ProjectId, lstProjectObjects(p).ProjectObjectId, 0, BLStatusInformation.StatusInformation.ObjectCreated, StartDate, Nothing, Date.MinValue, 0)
        Next

        ' True comes back whenever nothing threw, including when every item was skipped as
        ' existing.
        Return True

    End Function

    ''' <summary>
    ''' Inserts a batch of objects and then a copy of every given attribute for each inserted
    ''' object, logging ObjectCreated per object. It returns the id of the last object in the list
    ''' that the data layer hands back.
    ''' </summary>
    Public Shared Function InsertProjectObjects(ByVal entityProject As List(Of BLProjectObjects), ByVal entityProjectObjectAttributes As List(Of BLProjectObjectAttributes)) As Long
        Dim lstProjectObjects As New List(Of DormeVelProjectObject)
        Dim lstProjectObjectAttributes As New List(Of DormeVelProjectObjectAttribute)
        Dim intProject As Integer
        Dim intProjectObject As Integer
        Dim intProjectObjectAttribute As Integer
        Dim StartDate As Date
        Dim Setup As BLSetup
        Dim oBLProjectObjects As New BLProjectObjects
        Dim oBLProjects As New BLProjects
        ' Each pass numbers, codes, maps and fills one entity. Nothing is written to the database
        ' until the whole list is built.
        For intProject = 0 To entityProject.Count - 1
            Dim oProjectObject As New DormeVelProjectObject
            ' The caller's items are changed: dbRowNo and dbCode are written back into
            ' entityProject. The maximum is read before the bulk insert below, so earlier items
            ' for the same project in this call are added to it.
            entityProject(intProject).dbRowNo = oBLProjectObjects.GetProjectObjectMaxRowNoByParentId(entityProject(intProject).dbProjectId) + 1 + entityProject.Take(intProject).Count(Function(x) x.dbProjectId = entityProject(intProject).dbProjectId)

            ' The "{0:00}" format pads to two digits only: RowNo 5 gives "-05", while 123 stays
            ' "-123". A failed maximum lookup (-1) makes the first item's RowNo 0 and its code
            ' "-00".
            entityProject(intProject).dbCode = oBLProjects.GetProjectCodebyProjectID(entityProject(intProject).dbProjectId) & "-" & String.Format("{0:00}", entityProject(intProject).dbRowNo)

            MapToLinqEntity(entityProject(intProject), oProjectObject)
            ' MapToLinqEntity misses EstablishmentID (its name and type differ), so it is copied here unless unset.
            If entityProject(intProject).dbEstablishmentId <> Integer.MaxValue Then oProjectObject.EstablishmentID = entityProject(intProject).dbEstablishmentId

            ' "GO" and "P" rows carry none of these object-only values, so they are cleared even
            ' when the caller supplied them.
            If entityProject(intProject).dbGoObjectType = "GO" Or entityProject(intProject).dbGoObjectType = "P" Then

                oProjectObject.NaturezaId = Nothing
                oProjectObject.TypologiaId = Nothing
                oProjectObject.Idade = Nothing
                oProjectObject.Area = Nothing
                oProjectObject.StartDate = Nothing
                oProjectObject.EndDate = Nothing
            Else

                ' For any other type, both dates are derived from the project's start date, and
                ' they are left as mapped when the guard below rejects that date.
                StartDate = DLProjectObjects.GetStartDate(oProjectObject.ProjectId)
                ' Comparing a Date with Nothing compares with Date.MinValue, so this skips both an
                ' unset start and a Date.MaxValue marker. Example: start day D, GetNoOfDays
                ' returning 30 and dbReportTollerance 5 give StartDate D and EndDate D+25.
                If StartDate.Date <> Date.MaxValue.Date AndAlso StartDate <> Nothing Then
                    ' Only the first setup row is used. With no setup row, Setup is Nothing and
                    ' reading dbReportTollerance two lines down throws.
                    Setup = BLSetup.GetSetupData().FirstOrDefault
                    oProjectObject.StartDate = StartDate
                    oProjectObject.EndDate = StartDate.AddDays(DLProjectObjects.GetNoOfDays(oProjectObject.RelatorioTypeId.GetValueOrDefault())).AddDays(-Setup.dbReportTollerance)
                End If

            End If

            oProjectObject.StatusID_PI_StatusInformation = BLStatusInformation.StatusInformation.ObjectCreated

            lstProjectObjects.Add(oProjectObject)

        Next

        ' The list returned here replaces the built one, and its ProjectObjectId values feed the
        ' history rows and every attribute row that follows.
        lstProjectObjects = DLProjectObjects.InsertObjects(lstProjectObjects)
        ' These history rows pass Nothing for both dates, unlike
        ' InsertProjectObjectsEstablishment, which passes the project's start date.
        For intProject = 0 To lstProjectObjects.Count - 1
            BLStatusHistory.InsertStatusHistory(Nothing, lstProjectObjects(intProject).ProjectId, lstProjectObjects(intProject).ProjectObjectId, 0, BLStatusInformation.StatusInformation.ObjectCreated, Nothing, Nothing, Date.MinValue, 0)
        Next

        ' Every attribute is copied to every inserted object. Three objects and four attributes
        ' give twelve attribute rows, and no objects or no attributes give none.
        For intProjectObject = 0 To lstProjectObjects.Count - 1

            ' The caller's attribute instances are reused on each outer pass. Their id fields are
            ' overwritten every time before mapping, so after the loops they hold the last
            ' object's id.
            For intProjectObjectAttribute = 0 To entityProjectObjectAttributes.Count - 1
                Dim oProjectObjectAttribute As New DormeVelProjectObjectAttribute
                ' Keeps only the id that belongs to the attribute's level. "GO" keeps
                ' dbGoAttributeId, "O" keeps dbObjectAttributeId, and any other value keeps
                ' dbProjectAttributeId. The other two ids get the Integer.MaxValue marker.
                If entityProjectObjectAttributes(intProjectObjectAttribute).dbProject_Go_ObjectType = "GO" Then
                    entityProjectObjectAttributes(intProjectObjectAttribute).dbProjectAttributeId = Integer.MaxValue
                    entityProjectObjectAttributes(intProjectObjectAttribute).dbObjectAttributeId = Integer.MaxValue
                ElseIf entityProjectObjectAttributes(intProjectObjectAttribute).dbProject_Go_ObjectType = "O" Then
                    entityProjectObjectAttributes(intProjectObjectAttribute).dbProjectAttributeId = Integer.MaxValue
                    entityProjectObjectAttributes(intProjectObjectAttribute).dbGoAttributeId = Integer.MaxValue
                Else
                    entityProjectObjectAttributes(intProjectObjectAttribute).dbObjectAttributeId = Integer.MaxValue
                    entityProjectObjectAttributes(intProjectObjectAttribute).dbGoAttributeId = Integer.MaxValue
                End If

                ' Must run before MapToLinqEntity so each new entity carries the id of the object
                ' it belongs to.
                entityProjectObjectAttributes(intProjectObjectAttribute).dbProjectObjectId = lstProjectObjects(intProjectObject).ProjectObjectId
                MapToLinqEntity(entityProjectObjectAttributes(intProjectObjectAttribute), oProjectObjectAttribute)
                lstProjectObjectAttributes.Add(oProjectObjectAttribute)
            Next
        Next

        ' All attribute rows are written in a single call after every object exists, because each
        ' row needs its object's id.
        lstProjectObjectAttributes = DLProjectObjectAttributes.InsertProjectObjectAttributeValue(lstProjectObjectAttributes)
        ' The id of the last object inserted, 0 when there was none.
        Return lstProjectObjects.Select(Function(o) CLng(o.ProjectObjectId)).LastOrDefault()
    End Function
    ''' <summary>
    ''' The project object with the fields an edit reads and writes back (see
    ''' UpdateProjectObject(data)), as a list of at most one.
    ''' </summary>
    Public Shared Function GetProjectObjectForEdit(ByVal ProjectObjectId As Integer) As List(Of BLProjectObjects)
        ' Members outside this projection keep their defaults, for example dbGoObjectType stays
        ' Nothing and dbRelatorioTypeId stays Integer.MaxValue.
        Return DLProjectObjects.GetProjectObjectDetails(ProjectObjectId).Select(Function(a) New BLProjectObjects With {.dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbParentId = a.ParentId, .dbObjectName = a.ObjectName, .dbEstablishmentId = a.EstablishmentID, .dbID_PI_Contacts = a.ID_PI_Contacts, .dbObservations = a.Observations, .dbAddress = a.Address, .dbCodigoPostal = a.CodigoPostal, .dbLocalidade = a.Localidade, .dbConselho = a.Conselho, .dbDistrito = a.Distrito, .dbCountryId = a.CountryId, .dbLattitude = a.Lattitude, .dbLongitude = a.Longitude, .dbEmailId = a.EmailId, .dbPhone = a.Phone, .dbStartDate = a.StartDate, .dbEndDate = a.EndDate, .dbNaturezaId = a.NaturezaId, .dbID_Establishment_InvoiceAddress = a.ID_Establishment_InvoiceAddress, .dbStatusID_PI_StatusInformation = a.StatusID_PI_StatusInformation}).ToList()
    End Function
    ''' <summary>
    ''' Copies just the address, coordinate, contact and status columns of one object, presumably as
    ''' a template. Id, project and name are left at their defaults.
    ''' </summary>
    Public Shared Function GetProjectObjectForBulkcreate(ByVal ProjectObjectId As Long) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetProjectObjectDetails(ProjectObjectId).Select(Function(a) New BLProjectObjects With {.dbAddress = a.Address, .dbLocalidade = a.Localidade, .dbConselho = a.Conselho, .dbDistrito = a.Distrito, .dbCodigoPostal = a.CodigoPostal, .dbCountryId = a.CountryId, .dbLongitude = a.Longitude, .dbLattitude = a.Lattitude, .dbEmailId = a.EmailId, .dbPhone = a.Phone, .dbStatusID_PI_StatusInformation = a.StatusID_PI_StatusInformation}).ToList()
    End Function
    ''' <summary>
    ''' Updates an object and its attributes in one data-layer call. Unlike the single-argument
    ''' overload, it writes no status history.
    ''' </summary>
    Public Shared Function UpdateProjectObject(ByVal entityProjectObjects As BLProjectObjects, ByVal entityProjectObjectAttributes As List(Of BLProjectObjectAttributes)) As Integer

        Dim oProjectObject As New DormeVelProjectObject
        Dim lstProjectObjectAttributes As New List(Of DormeVelProjectObjectAttribute)

        MapToLinqEntity(entityProjectObjects, oProjectObject)
        ' Set again after mapping, so the entity carries the caller's id whatever MapToLinqEntity
        ' copies.
        oProjectObject.ProjectObjectId = entityProjectObjects.dbProjectObjectId

        ' Same level-based clearing as in InsertProjectObjects, except that every attribute gets
        ' the one object id passed in.
        For intProjectObjectAttribute = 0 To entityProjectObjectAttributes.Count - 1
            Dim oProjectObjectAttribute As New DormeVelProjectObjectAttribute
            If entityProjectObjectAttributes(intProjectObjectAttribute).dbProject_Go_ObjectType = "GO" Then
                entityProjectObjectAttributes(intProjectObjectAttribute).dbProjectAttributeId = Integer.MaxValue
                entityProjectObjectAttributes(intProjectObjectAttribute).dbObjectAttributeId = Integer.MaxValue
            ElseIf entityProjectObjectAttributes(intProjectObjectAttribute).dbProject_Go_ObjectType = "O" Then
                entityProjectObjectAttributes(intProjectObjectAttribute).dbProjectAttributeId = Integer.MaxValue
                entityProjectObjectAttributes(intProjectObjectAttribute).dbGoAttributeId = Integer.MaxValue
            Else
                entityProjectObjectAttributes(intProjectObjectAttribute).dbObjectAttributeId = Integer.MaxValue
                entityProjectObjectAttributes(intProjectObjectAttribute).dbGoAttributeId = Integer.MaxValue
            End If

            entityProjectObjectAttributes(intProjectObjectAttribute).dbProjectObjectId = entityProjectObjects.dbProjectObjectId
            MapToLinqEntity(entityProjectObjectAttributes(intProjectObjectAttribute), oProjectObjectAttribute)
            lstProjectObjectAttributes.Add(oProjectObjectAttribute)
        Next

        Return DLProjectObjects.UpdateProjectObject(oProjectObject, lstProjectObjectAttributes)

    End Function

    ''' <summary>
    ''' Builds an entity holding the id plus the listed columns only. Members such as ProjectId,
    ''' GoObjectType, RowNo and Code are not assigned here and stay at the entity's defaults.
    ''' Afterwards it re-dates the object's status history.
    ''' </summary>
    Public Shared Function UpdateProjectObject(ByVal data As BLProjectObjects) As Integer
        Dim intResult As Integer
        Dim oProjectObjects As New DormeVelProjectObject With {.ProjectObjectId = data.dbProjectObjectId}
        oProjectObjects.EstablishmentID = data.dbEstablishmentId
        oProjectObjects.ID_PI_Contacts = data.dbID_PI_Contacts
        oProjectObjects.Observations = data.dbObservations
        oProjectObjects.Address = data.dbAddress
        oProjectObjects.CodigoPostal = data.dbCodigoPostal
        oProjectObjects.Localidade = data.dbLocalidade
        oProjectObjects.Conselho = data.dbConselho
        oProjectObjects.Distrito = data.dbDistrito
        oProjectObjects.CountryId = data.dbCountryId
        oProjectObjects.Lattitude = data.dbLattitude
        oProjectObjects.Longitude = data.dbLongitude
        oProjectObjects.EmailId = data.dbEmailId
        oProjectObjects.Phone = data.dbPhone
        oProjectObjects.StartDate = data.dbStartDate
        oProjectObjects.EndDate = data.dbEndDate
        oProjectObjects.NaturezaId = data.dbNaturezaId
        oProjectObjects.ID_Establishment_InvoiceAddress = data.dbID_Establishment_InvoiceAddress
        oProjectObjects.ID_PI_Entity_Distributor = data.dbID_PI_Entity_Distributor
        oProjectObjects.INS_DIS_COUNT = data.dbINS_DIS_COUNT
        oProjectObjects.INS_NO_DISP_COUNT = data.dbINS_NO_DISP_COUNT
        oProjectObjects.REINS_DIS_COUNT = data.dbREINS_DIS_COUNT
        oProjectObjects.REINS_NO_DISP_COUNT = data.dbREINS_NO_DISP_COUNT
        oProjectObjects.TOTAL_COUNT = data.dbTOTAL_COUNT
        oProjectObjects.Erp_CompanyCode = data.dbErp_CompanyCode
        oProjectObjects.ObjectName = data.dbObjectName
        oProjectObjects.ID_PI_Title = data.dbID_PI_Title
        oProjectObjects.ID_PI_PostalCode = data.dbID_PI_PostalCode
        oProjectObjects.RegionId_DormeVelMastRegions = data.dbRegionId_DormeVelMastRegions
        oProjectObjects.NIF = data.dbNIF
        oProjectObjects.DoorNo = data.dbDoorNo
        oProjectObjects.Floor = data.dbFloor
        oProjectObjects.Block = data.dbBlock
        oProjectObjects.Erp_AddressCode = data.dbErp_AddressCode
        oProjectObjects.Erp_ClientName = data.dbErp_ClientName
        oProjectObjects.ID_PI_EconomicActivities_Brand = data.dbID_PI_EconomicActivities_Brand
        oProjectObjects.CUIId = data.dbCUIId
        oProjectObjects.ID_PI_Entity_Comercializadora = data.dbID_PI_Entity_Comercializadora
        intResult = DLProjectObjects.UpdateProjectObject(oProjectObjects)
        ' The history date prefers the object's own start date. When that is missing, the
        ' project's start date is used, read through a fresh context.
        If data.dbStartDate.HasValue Then
            BLStatusHistory.UpdateStatusHistoryForObjects(data.dbProjectId, data.dbProjectObjectId, data.dbStartDate)
        Else
            Dim StartDate As Date = (From a In (New BrareVio).DormeVelProjectBasics Where a.ProjectId = data.dbProjectId Select ProjectStartDate = a.StartDate).FirstOrDefault()
            BLStatusHistory.UpdateStatusHistoryForObjects(data.dbProjectId, data.dbProjectObjectId, StartDate)
        End If

        ' Returns the data layer's result unchanged. The history update above runs whatever that
        ' result is.
        Return intResult

    End Function
    ''' <summary>
    ''' Deletes an object only when no DormeVelAgendamentors row references it directly. It returns
    ''' the data layer's delete count, or 0 when the object is scheduled.
    ''' </summary>
    Public Shared Function DeleteProjectObjects(ByVal ProjectObjectId As Integer) As Integer

        Dim dbContext As New BrareVio
        Dim seleted As New DormeVelProjectObject

        Dim ObjectCount As Long = 0
        ObjectCount = (From a In dbContext.DormeVelProjectObjects Join b In dbContext.DormeVelProjectServices _
                       On a.ProjectObjectId Equals b.ProjectObjectId Join c In dbContext.DormeVelAgendamentors _
                       On b.ProjectServiceId Equals c.ProjectServiceId Where a.ProjectObjectId = ProjectObjectId _
                       And c.AgendamentorStatusId > 4).Count()

        ' This direct count on DormeVelAgendamentors.ProjectObjectId replaces the joined status
        ' count above, and the check at the If uses this one.
        ObjectCount = (From a In dbContext.DormeVelAgendamentors _
                       Where a.ProjectObjectId = ProjectObjectId).Count()

        ' FirstOrDefault gives Nothing for an unknown id, and reading ProjectId on the next line
        ' then throws before anything is deleted.
        Dim dbProjectObject As DormeVelProjectObject = (From a In dbContext.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId).FirstOrDefault
        Dim intProjectId = dbProjectObject.ProjectId

        If ObjectCount = 0 Then

            ' History for the object is cleared before the delete runs, and this happens even when
            ' the delete later reports 0.
            BLStatusHistory.DeleteInStatusHistoryForObjects(dbProjectObject.ProjectId, dbProjectObject.ProjectObjectId, 0, 0, 0)

            ' Services are listed before the delete so their ids are still at hand for the
            ' ServiceDeallocated rows.
            Dim lstprojectservice As List(Of BLProjectServices) = BLProjectServices.GetProjectServices(ProjectObjectId).ToList()
            Dim intResult As Integer = DLProjectObjects.DeleteProjectObjects(ProjectObjectId)
            ' New history rows are written only when the data layer reports at least one deleted
            ' row: one ServiceDeallocated per service, then one ObjectDeleted.
            If intResult > 0 Then
                For Each itm As BLProjectServices In lstprojectservice
                    BLStatusHistory.InsertStatusHistory(Nothing, intProjectId, ProjectObjectId, itm.dbProjectServiceId, BLStatusInformation.StatusInformation.ServiceDeallocated, Nothing, Nothing, Date.MinValue, 0)
                Next
                BLStatusHistory.InsertStatusHistory(Nothing, intProjectId, ProjectObjectId, 0, BLStatusInformation.StatusInformation.ObjectDeleted, Nothing, Nothing, Date.MinValue, 0)
            End If
            Return intResult
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Same refusal rule and history steps as DeleteProjectObjects, followed by a delete of the
    ''' parent once it has no children. Exceptions propagate to the caller.
    ''' </summary>
    Public Shared Function DeleteProjectObjectsInSchedule(ByVal ProjectObjectId As Integer) As Integer
        Try
            Dim dbContext As New BrareVio
            Dim dbProjectObject As New DormeVelProjectObject

            Dim ObjectCount As Long = 0

            ' Only direct DormeVelAgendamentors references block the delete. No status filter is
            ' applied here.
            ObjectCount = (From a In dbContext.DormeVelAgendamentors Where a.ProjectObjectId = ProjectObjectId).Count()
            dbProjectObject = (From a In dbContext.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId).FirstOrDefault

            ' An unknown id leaves dbProjectObject Nothing, and this line throws.
            Dim intProjectId = dbProjectObject.ProjectId

            If ObjectCount = 0 Then

                BLStatusHistory.DeleteInStatusHistoryForObjects(dbProjectObject.ProjectId, dbProjectObject.ProjectObjectId, 0, 0, 0)

                Dim lstprojectservice As List(Of BLProjectServices) = BLProjectServices.GetProjectServices(ProjectObjectId).ToList()
                Dim intResult As Integer = DLProjectObjects.DeleteProjectObjects(ProjectObjectId)
                If intResult > 0 Then
                    For Each itm As BLProjectServices In lstprojectservice
                        BLStatusHistory.InsertStatusHistory(Nothing, intProjectId, ProjectObjectId, itm.dbProjectServiceId, BLStatusInformation.StatusInformation.ServiceDeallocated, Nothing, Nothing, Date.MinValue, 0)
                    Next
                    BLStatusHistory.InsertStatusHistory(Nothing, intProjectId, ProjectObjectId, 0, BLStatusInformation.StatusInformation.ObjectDeleted, Nothing, Nothing, Date.MinValue, 0)
                End If

                'delete the parent object when it has no children left
                Dim lst As List(Of DormeVelProjectObject) = (From a In dbContext.DormeVelProjectObjects Where a.ParentId = dbProjectObject.ParentId).ToList()
                If lst.Count = 0 Then
                    ' The parent is removed through the data layer only. No ObjectDeleted history
                    ' row is written for it, and its own delete count is not returned.
                    DLProjectObjects.DeleteProjectObjects(dbProjectObject.ParentId)
                End If

                ' Returns the child's delete count, not the parent's.
                Return intResult
            End If
            Return 0
        Catch ex As Exception
            ' Rethrows to the caller, with the stack trace starting at this line.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes one project service and logs ServiceDeallocated for it when the data layer reports a
    ''' deleted row. It returns that count as an Integer.
    ''' </summary>
    Public Shared Function DeleteProjectServices(ByVal ProjectServiceId As Integer) As Integer

        Dim dbContext As New BrareVio
        ' Both ids are read before the delete so the history row can still name the project and
        ' object. An unknown service id makes them the type's default value.
        Dim projectId = (From a In dbContext.DormeVelProjectServices Where a.ProjectServiceId = ProjectServiceId Select ServiceProjectId = a.DormeVelProjectObject.ProjectId).FirstOrDefault
        Dim projectObjectId = (From a In dbContext.DormeVelProjectServices Where a.ProjectServiceId = ProjectServiceId Select ServiceProjectObjectId = a.ProjectObjectId).FirstOrDefault

        Dim intResult As Long = DLProjectObjects.DeleteProjectObjectServices(ProjectServiceId)
        If intResult > 0 Then
            BLStatusHistory.InsertStatusHistory(Nothing, projectId, projectObjectId, ProjectServiceId, BLStatusInformation.StatusInformation.ServiceDeallocated, Nothing, Nothing, Date.MinValue, 0)
        End If
        ' CInt throws OverflowException if the Long count exceeds Integer range.
        Return CInt(intResult)

    End Function

    ''' <summary>
    ''' Optional Integer parameters defaulting to Nothing arrive as 0, so omitted natureza, typology
    ''' and report type reach the data layer as 0.
    ''' </summary>
    Public Shared Function UpdateProjectObjectAtrributes(ByVal ProjectObjectId As Integer, ByVal ObjectName As String, Optional ByVal NaturezaId As Integer = Nothing, Optional ByVal TypologiaId As Integer = Nothing, Optional ByVal Idade As String = Nothing, Optional ByVal Area As String = Nothing, Optional ByVal relatoriotypeid As Integer = Nothing) As Integer
        Return DLProjectObjectsGlobalEdit.UpdateProjectObjectAtrributes(ProjectObjectId, ObjectName, NaturezaId, TypologiaId, Idade, Area, relatoriotypeid)
    End Function
    ''' <summary>
    ''' Projects five members from the data layer's rows. Everything else keeps the class defaults.
    ''' </summary>
    Public Shared Function GetProjectAgendamento() As List(Of BLProjectObjects)
        ' The data layer's result must be an IQueryable(Of DormeVelProjectObject) for this CType
        ' to succeed.
        Return CType(DLProjectObjects.GetProjectAgendamento(), IQueryable(Of DormeVelProjectObject)).Select(Function(a) New BLProjectObjects With {.dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbParentId = a.ParentId, .dbObjectName = a.ObjectName, .dbObservations = a.Observations}).ToList()

    End Function
    ''' <summary>
    ''' Members outside the five projected ones keep their defaults.
    ''' </summary>
    Public Shared Function GetTechnicoWiseObject(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetTechnicoWiseObject(ProjectId, TechinicoId).Select(Function(a) New BLProjectObjects With {.dbObjectName = a.ObjectName, .dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbParentId = a.ParentId, .dbGoObjectType = a.GoObjectType}).Distinct.ToList()

    End Function
    ''' <summary>
    ''' Same projection as GetTechnicoWiseObject, over the data layer's "GO" query.
    ''' </summary>
    Public Shared Function GetTechnicoWiseGO(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetTechnicoWiseGO(ProjectId, TechinicoId).Select(Function(a) New BLProjectObjects With {.dbObjectName = a.ObjectName, .dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbParentId = a.ParentId, .dbGoObjectType = a.GoObjectType}).Distinct.ToList()

    End Function

    ''' <summary>
    ''' Fills the fuller set of members used for listing a project's objects. Address, contact, date
    ''' and status members are not projected and keep their defaults.
    ''' </summary>
    Public Shared Function GetProjectObjectForProjectId(ByVal ProjectId As Integer) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetProjectObjectForProjectId(ProjectId).Select(Function(a) New BLProjectObjects With {.dbObjectName = a.ObjectName, .dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbGoObjectType = a.GoObjectType, .dbParentId = a.ParentId, .dbEstablishmentId = a.EstablishmentID, .dbRowNo = a.RowNo, .dbID_Establishment_InvoiceAddress = a.ID_Establishment_InvoiceAddress, .dbINS_DIS_COUNT = a.INS_DIS_COUNT, .dbINS_NO_DISP_COUNT = a.INS_NO_DISP_COUNT, .dbREINS_DIS_COUNT = a.REINS_DIS_COUNT, .dbREINS_NO_DISP_COUNT = a.REINS_NO_DISP_COUNT, .dbTOTAL_COUNT = a.TOTAL_COUNT, .dbCode = a.Code, .dbSource = a.Source, .dbCancelledReason = a.CancelledReason, .dbErp_CompanyCode = a.Erp_CompanyCode, .dbID_PI_Title = a.ID_PI_Title, .dbID_PI_PostalCode = a.ID_PI_PostalCode, .dbRegionId_DormeVelMastRegions = a.RegionId_DormeVelMastRegions, .dbNIF = a.NIF, .dbDoorNo = a.DoorNo, .dbFloor = a.Floor, .dbBlock = a.Block, .dbErp_AddressCode = a.Erp_AddressCode, .dbErp_ClientName = a.Erp_ClientName, .dbID_PI_EconomicActivities_Brand = a.ID_PI_EconomicActivities_Brand, .dbCUIId = a.CUIId}).ToList()

    End Function

    Public Shared Function GetProjectObjectForProjectIdforServiceExecution(ByVal ProjectId As Integer) As List(Of BLProjectObjects)
        ' The object name is shown with its project name appended. For example, "Obj" in project
        ' "Proj" becomes "Obj - ( Proj ) ", trailing space included.
        Return DLProjectObjects.GetProjectObjectForProjectIdforServiceExecution(ProjectId).Select(Function(a) New BLProjectObjects With {.dbObjectName = a.ObjectName + " - ( " + a.DormeVelProjectBasic.ProjectName + " ) ", .dbProjectObjectId = a.ProjectObjectId, .dbProjectId = a.ProjectId, .dbGoObjectType = a.GoObjectType, .dbParentId = a.ParentId, .dbEstablishmentId = a.EstablishmentID}).ToList()

    End Function
    ''' <summary>
    ''' An inner join on CountryId means an object whose CountryId matches no DormeVelMastCountries
    ''' row returns an empty list, not an address without a country.
    ''' </summary>
    Public Shared Function GetAddressforObjectId(ByVal ProjectobjectId As Integer) As List(Of BLProjectObjects)
        Dim dbContext As New BrareVio

        Return (From a In dbContext.DormeVelProjectObjects
                 Join b In dbContext.DormeVelMastCountries
                 On a.CountryId Equals b.CountryId
                 Where a.ProjectObjectId = ProjectobjectId
                 Select New BLProjectObjects With {.dbAddress = a.Address, .dbLocalidade = a.Localidade, .dbCodigoPostal = a.CodigoPostal, .dbCountryName = a.DormeVelMastCountry.Description}).ToList()
    End Function


    ''' <summary>
    ''' True only when the object belongs to the given project and its type is "GO". An unknown id
    ''' or any other type gives False.
    ''' </summary>
    Public Shared Function CHL_ObjOrService(ByVal Projectid As Integer, ByVal projObjId As Integer) As Boolean

        Dim dbContext As New BrareVio
        If (From CHLObj In dbContext.DormeVelProjectObjects
            Where CHLObj.ProjectId = Projectid _
            AndAlso CHLObj.ProjectObjectId = projObjId _
            AndAlso CHLObj.GoObjectType = "GO"
           Select CHLObj).Count > 0 Then
            Return True
        Else : Return False
        End If
    End Function
    ''' <summary>
    ''' Returns 0 both when no row is found and when the row's NaturezaId is Nothing.
    ''' </summary>
    Public Shared Function GetNaturezaId(ByVal ProjectObjectId As Long) As Integer
        Return (From NaturezaId In DLProjectObjects.GetProjectObject(ProjectObjectId) Select NaturezaId.NaturezaId.GetValueOrDefault(0)).FirstOrDefault()

    End Function
    Public Shared Function GetMaintRelatorioId(ByVal ProjectObjectId As Integer) As Integer
        Return DLProjectObjects.GetMaintRelatorioId(ProjectObjectId)
    End Function

    ''' <summary>
    ''' Only dbRelatorioTypeId is filled on each item, so the list carries one value per object
    ''' returned by the data layer.
    ''' </summary>
    Public Shared Function GetRelatorioIdOfObjects(ByVal Projectid As Integer) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetRelatorioIdOfObjects(Projectid).Select(Function(a) New BLProjectObjects With {.dbRelatorioTypeId = a.RelatorioTypeId}).ToList()

    End Function
    ''' <summary>
    ''' Fills just the name and id of each object.
    ''' </summary>
    Public Shared Function GetProjectObjectsFilter(ByVal pProjectId As Integer, ByVal pTechnicoId As Integer) As List(Of BLProjectObjects)
        Return DLProjectObjects.GetProjectObjectsFilter(pProjectId, pTechnicoId).Select(Function(a) New BLProjectObjects With {.dbObjectName = a.ObjectName, .dbProjectObjectId = a.ProjectObjectId}).Distinct.ToList()

    End Function

    ''' <summary>
    ''' Uses the establishment's contacts ("E") when the object has an establishment, and otherwise
    ''' the project client's contacts ("C"). Example: EstablishmentID Nothing gives 0, so the client
    ''' path runs, and a missing ClientId sends 0 to GetContacts.
    ''' </summary>
    Public Shared Function GetContactsProjectObjects(ByVal pProjectObjectId As Integer) As List(Of BLContacts)
        Dim dblist As List(Of BLContacts), EntityId As Long, EstablishmentId As Nullable(Of Long)
        Dim oBLContacts As New BLContacts
        Dim dc As New BrareVio
        ' A missing object also yields 0 here, which leads into the client path.
        EstablishmentId = (From p In DLProjectObjects.GetProjectObjectDetails(pProjectObjectId) Select p.EstablishmentID.GetValueOrDefault(0)).FirstOrDefault()
        If EstablishmentId = 0 Then
            EntityId = (From a In dc.DormeVelProjectBasics Join b In dc.DormeVelProjectObjects
                             On a.ProjectId Equals b.ProjectId
                             Where b.ProjectObjectId = pProjectObjectId Select a.ClientId.GetValueOrDefault(0)).FirstOrDefault()

            dblist = oBLContacts.GetContacts(EntityId, "C", 0)

        Else
            dblist = oBLContacts.GetContacts(EstablishmentId.Value, "E", 0)

        End If


        Return dblist


    End Function

    ''' <summary>
    ''' Update ProjectObjects Global Edit
    ''' </summary>
    ''' <param name="projectObjects">the project objects to update</param>
    ''' <param name="projectServices">the project services to update</param>
    Public Shared Function UpdateProjectObjectGlobalEdit(ByVal projectObjects As List(Of BLProjectObjects), ByVal projectServices As List(Of BLProjectServices)) As Boolean
        ' Either list may be Nothing, and that part is then skipped.
        If projectObjects IsNot Nothing Then
            For Each itm As BLProjectObjects In projectObjects
                ' .Value throws InvalidOperationException when any of the three Nullable ids is
                ' Nothing. An item whose ids were never set sends the Integer.MaxValue defaults.
                DLProjectObjectsGlobalEdit.UpdateProjectObjectAtrributes(itm.dbProjectObjectId, itm.dbObjectName, itm.dbNaturezaId.Value, itm.dbTypologiaId.Value, itm.dbIdade, itm.dbArea, itm.dbRelatorioTypeId.Value)
            Next
        End If

        If projectServices IsNot Nothing Then
            For Each projectservice As BLProjectServices In projectServices
                ' dbCarga.Value throws when dbCarga has no value. The last argument passed is
                ' always 0.
                DLProjectServices.UpdateProjectServices(projectservice.dbProjectServiceId, Convert.ToInt32(projectservice.dbCarga.Value), projectservice.dbIsRelatorio, 0)
            Next
        End If
        ' Returns True whenever no call threw. Data-layer results are not checked.
        Return True
    End Function
    ''' <summary>
    ''' Finds a child of the project's first object. It takes the first row of the project (any
    ''' type), then the first row whose ParentId is that row's id, and returns that child's id or 0.
    ''' Example: first row 10 with child 11 gives 11.
    ''' </summary>
    Public Shared Function GetProjectObjectIdByParentId(ByVal ProjectId As Long) As Long
        Dim Establishment As New BLProjectObjects
        Dim lstObjects As IQueryable(Of DormeVelProjectObject)
        Dim paretnObject As IQueryable(Of DormeVelProjectObject)
        Dim dc As New BrareVio
        lstObjects = From Proj In dc.DormeVelProjectObjects
                     Where Proj.ProjectId = ProjectId
        ' FirstOrDefault runs with no OrderBy, so the database decides which object counts as
        ' first.
        Establishment = (From Proj In lstObjects
                         Select New BLProjectObjects With {.dbProjectObjectId = Proj.ProjectObjectId}).FirstOrDefault()
        ' An empty queryable lets the child lookup below run unchanged when the project has no
        ' objects, and it then yields Nothing and 0.
        paretnObject = Enumerable.Empty(Of DormeVelProjectObject)().AsQueryable()
        If Establishment IsNot Nothing Then
            paretnObject = From Proj In dc.DormeVelProjectObjects
                           Where Proj.ParentId = Establishment.dbProjectObjectId
        End If
        Establishment = (From Proj In paretnObject
                         Select New BLProjectObjects With {.dbProjectObjectId = Proj.ProjectObjectId}).FirstOrDefault()
        If Establishment IsNot Nothing Then
            Return Establishment.dbProjectObjectId
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' get the projectObjectName
    ''' </summary>
    ''' <param name="intEstablishmentId"></param>
    ''' <returns>string</returns>
    Private Shared Function GetProjectObjectName(ByVal intEstablishmentId As Integer) As String
        ' Returns the establishment's name only when GetEstablishment returns exactly one row.
        ' Zero or several rows give Nothing, and that becomes the object's name.
        Dim strProjectObjectName As String = Nothing
        Dim dt As New BLEstablishment
        Dim dblist As List(Of BLEstablishment) = Nothing
        dblist = dt.GetEstablishment(intEstablishmentId)
        If dblist.Count = 1 Then
            strProjectObjectName = dblist(0).dbNameofEstablishment
        End If
        Return strProjectObjectName
    End Function
    ''' <summary>
    ''' Update object location..
    ''' </summary>
    ''' <param name="pObjectId">the iObjectId represents the object </param>
    ''' <param name="pLattitude">the lattitude of the object</param>
    ''' <param name="pLongitude">the longitude of the object</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateObjectLocation(ByVal pObjectId As Int64, ByVal pLattitude As Double, ByVal pLongitude As Double) As Integer
        ' Returns 0 after updating, 1 when no object matches pObjectId, and -1 after logging any
        ' exception.
        Dim dbObject As DormeVelProjectObject
        Try
            dbObject = (From obj In DLProjectObjects.GetProjectObjectDetails(pObjectId)).FirstOrDefault()
            'update the object location..
            If dbObject IsNot Nothing Then
                ' The Double coordinates are assigned to the entity's string columns by implicit
                ' conversion.
                dbObject.Lattitude = pLattitude
                dbObject.Longitude = pLongitude
                DLProjectObjects.UpdateProjectObject(dbObject)
                Return 0
            Else
                Return 1
            End If

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Update Invoice Addresss
    ''' </summary>
    ''' <param name="projectObjectId"></param>
    ''' <param name="invoiceAddressId"></param>
    ''' <returns>true for updation success , false for updation failed</returns>
    ''' <remarks></remarks>
    Friend Function UpdateInvoiceAddress(ByVal projectObjectId As Integer, ByVal invoiceAddressId As Integer) As Boolean

        ' An unknown id leaves dbObject Nothing. The resulting exception is logged and the method
        ' returns False.
        Try
            Dim dbObject As DormeVelProjectObject = (From obj In DLProjectObjects.GetProjectObjectDetails(projectObjectId)).FirstOrDefault()
            dbObject.ID_Establishment_InvoiceAddress = invoiceAddressId
            DLProjectObjects.UpdateProjectObject(dbObject)
            Return True

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Get the Project Object Max No by ParentId
    ''' </summary>
    ''' <param name="pProjectID">project id</param>
    ''' <returns>the highest row no of the project's objects</returns>
    ''' <remarks></remarks>
    Public Function GetProjectObjectMaxRowNoByParentId(ByVal pProjectID As Long) As Long
        ' Returns the highest RowNo among the project's "O" rows, 0 when it has none, and -1 after
        ' logging a failure. Example: rows numbered 3 and 7 give 7.
        Dim lng As Nullable(Of Long)
        Dim result As Long
        Try
            ' Casting to Nullable lets Max over no rows return Nothing instead of throwing, and
            ' the check below turns that into 0.
            lng = (From p In (New BrareVio).DormeVelProjectObjects
                                            Where p.ProjectId = pProjectID _
                                            And p.GoObjectType = "O"
                                            Select CType(p.RowNo, Nullable(Of Long))).Max()
            If Not lng.HasValue Then
                lng = 0
            End If
            result = lng
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLProjectObjects Class in GetProjectObjectMaxRowNoByParentId()" & ex.Message, "")
            result = -1
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Returns the object's ProjectId only for an "O" row. Other types, unknown ids and failures
    ''' (after logging) all return 0.
    ''' </summary>
    Public Function GetProjectIDByProjectObjectID(ByVal pProjectObjectID As Long) As Long
        Dim lng As Nullable(Of Long)
        Dim result As Long
        Try
            lng = (From p In (New BrareVio).DormeVelProjectObjects
                                            Where p.ProjectObjectId = pProjectObjectID _
                                            And p.GoObjectType = "O"
                                            Select CType(CLng(p.ProjectId), Nullable(Of Long))).FirstOrDefault()
            If Not lng.HasValue Then
                lng = 0
            End If
            result = lng
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLProjectObjects Class in GetProjectIDByProjectObjectID()" & ex.Message, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' True when another "O" row already uses the establishment. A positive projectObjectId leaves
    ''' that object out so an edit does not match itself, while 0 counts every row. A failure is
    ''' logged and the method returns False.
    ''' </summary>
    Public Function ObjectAlreadyInUse(ByVal projectObjectId As Long, ByVal establishmentId As Long) As Boolean
        Try

            Dim dbObject = (From p In (New BrareVio).DormeVelProjectObjects Where (p.EstablishmentID = establishmentId And p.GoObjectType = "O"))
            If projectObjectId > 0 Then
                dbObject = (From p In dbObject Where p.ProjectObjectId <> projectObjectId)
            End If


            If dbObject.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLProjectObjects Class in IsExistEstablishmenetId()" & ex.Message, "")
        End Try

    End Function


    ''' <summary>
    ''' Uses the schedule's VAT when scheduleId is positive. Otherwise it uses the technician's VAT
    ''' and falls back to the product's Vat when that is 0 or missing. Example: scheduleId 0,
    ''' technician VAT Nothing, product Vat 23 gives 23.
    ''' </summary>
    Public Function GetVatPercent(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal productId As Integer) As Decimal
        Try
            Dim dctx As New BrareVio()
            Dim vatPercent As Nullable(Of Decimal) = 0
            If scheduleId > 0 Then
                vatPercent = (From AG In dctx.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId).Select(Function(AG) AG.VATPercent).FirstOrDefault
            Else
                vatPercent = (From a In dctx.DormeVelEmployeeBasics Where a.EmployeeId = technicianId).Select(Function(a) a.VATPercent).FirstOrDefault()
                If Not vatPercent.HasValue Then
                    vatPercent = 0
                End If
                ' Runs for both a stored 0 and a missing technician value, since the missing value
                ' was already turned into 0.
                If vatPercent = 0 Then
                    vatPercent = (From a In dctx.PI_TblMasterServiceTypes Where a.PIServiceTypeId = productId).Select(Function(a) a.Vat).FirstOrDefault()
                End If
            End If
            ' Catches a missing schedule VAT, or a missing product Vat, so the result is never
            ' taken from an empty Nullable.
            If Not vatPercent.HasValue Then
                vatPercent = 0
            End If

            Return vatPercent.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the product's UnitPrice, or 0 when the product is missing, its price is Nothing, or
    ''' the lookup throws, since Nothing as a Decimal is 0.
    ''' </summary>
    Public Function GetProductPrice(ByVal productId As Integer) As Decimal
        Try
            Dim dc As New BrareVio()
            Dim price As Nullable(Of Decimal) = (From a In dc.PI_TblMasterServiceTypes Where a.PIServiceTypeId = productId).Select(Function(a) a.UnitPrice).FirstOrDefault()
            If Not price.HasValue Then
                price = 0
            End If
            Return price.Value
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns the first "O" object in the project with exactly this name, or Nothing when none
    ''' exists or the query throws.
    ''' </summary>
    Public Function GetProjectObjectByProjectId(ByVal projectId As Integer, ByVal objectName As String) As BLProjectObjects
        Try
            Dim dc As New BrareVio()
            Dim dbObject = (From proji In dc.DormeVelProjectObjects Where proji.ProjectId = projectId AndAlso proji.ObjectName = objectName AndAlso proji.GoObjectType = "O")
            Dim dbproject = (From proj In dbObject Select New BLProjectObjects With {.dbObjectName = proj.ObjectName, .dbProjectObjectId = proj.ProjectObjectId, .dbProjectId = proj.ProjectId, .dbGoObjectType = proj.GoObjectType, .dbParentId = proj.ParentId, .dbEstablishmentId = proj.EstablishmentID, .dbRowNo = proj.RowNo, .dbID_Establishment_InvoiceAddress = proj.ID_Establishment_InvoiceAddress, .dbINS_DIS_COUNT = proj.INS_DIS_COUNT, .dbINS_NO_DISP_COUNT = proj.INS_NO_DISP_COUNT, .dbREINS_DIS_COUNT = proj.REINS_DIS_COUNT, .dbREINS_NO_DISP_COUNT = proj.REINS_NO_DISP_COUNT, .dbTOTAL_COUNT = proj.TOTAL_COUNT, .dbCode = proj.Code, .dbSource = proj.Source, .dbCancelledReason = proj.CancelledReason, .dbErp_CompanyCode = proj.Erp_CompanyCode, .dbID_PI_Title = proj.ID_PI_Title, .dbID_PI_PostalCode = proj.ID_PI_PostalCode, .dbRegionId_DormeVelMastRegions = proj.RegionId_DormeVelMastRegions, .dbNIF = proj.NIF, .dbDoorNo = proj.DoorNo, .dbFloor = proj.Floor, .dbBlock = proj.Block, .dbErp_AddressCode = proj.Erp_AddressCode, .dbErp_ClientName = proj.Erp_ClientName, .dbID_PI_EconomicActivities_Brand = proj.ID_PI_EconomicActivities_Brand, .dbCUIId = proj.CUIId}).FirstOrDefault()
            Return dbproject
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' update project object validity date.
    ''' </summary>
    ''' <param name="dc">the data context instance</param>
    ''' <param name="projectObjectId">the project object id</param>
    ''' <param name="ValidityDate">the date value</param>
    ''' <returns>Long</returns>
    Public Function UpdateProjectObjectValidityDate(ByVal dc As BrareVio, ByVal projectObjectId As Long, ByVal ValidityDate As DateTime) As Long
        ' Works on the caller's context. SubmitChanges commits every pending change tracked by
        ' that context, not just this date. An unknown id leaves projectObject Nothing and the
        ' next line throws to the caller.
        Dim projectObject As DormeVelProjectObject = (From po In dc.DormeVelProjectObjects Where po.ProjectObjectId = projectObjectId Select po).FirstOrDefault()
        projectObject.ValidityDate = ValidityDate
        dc.DormeVelProjectObjects.Context.SubmitChanges()

        Return projectObject.ProjectObjectId
    End Function


End Class
