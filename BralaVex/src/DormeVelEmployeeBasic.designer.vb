Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.DormeVelEmployeeBasics")>  _
Partial Public Class DormeVelEmployeeBasic
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _EmployeeId As Integer
    
    Private _EmployeeCode As String
    
    Private _ShortName As String
    
    Private _DesignationId As System.Nullable(Of Integer)
    
    Private _EmployeeName As String
    
    Private _Sex As String
    
    Private _RelgestAccess As Boolean
    
    Private _UserName As String
    
    Private _AccessLevelId As System.Nullable(Of Integer)
    
    Private _Password As String
    
    Private _IsTecnico As Boolean
    
    Private _TechnicoTypeId As System.Nullable(Of Integer)
    
    Private _FathersName As String
    
    Private _MothersName As String
    
    Private _CivilStatusID As System.Nullable(Of Integer)
    
    Private _DateOfBirth As System.Nullable(Of Date)
    
    Private _IdentityCardNo As String
    
    Private _IssuedDate As System.Nullable(Of Date)
    
    Private _ExpiryDate As System.Nullable(Of Date)
    
    Private _Bankid As System.Nullable(Of Integer)
    
    Private _NIB As String
    
    Private _EmailId As String
    
    Private _CreateUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _MaximumCarga As System.Nullable(Of Decimal)
    
    Private _NeedReportCompletedAlert As System.Nullable(Of Boolean)
    
    Private _IsActive As System.Nullable(Of Boolean)
    
    Private _Profile As String
    
    Private _Sign_Image_Url As String
    
    Private _Telephone As String
    
    Private _IsSalesman As System.Nullable(Of Boolean)
    
    Private _ID_Employees_DefaultSalesman As System.Nullable(Of Integer)
    
    Private _IncludeNotification As System.Nullable(Of Boolean)
    
    Private _VATPercent As System.Nullable(Of Decimal)
    
    Private _ColorCode As String
    
    Private _Id_Language As System.Nullable(Of Long)
    
    Private _ClientPortalAccess As System.Nullable(Of Boolean)
    
    Private _PackageCode As String
    
    Private _InvoiceSeries As String
    
    Private _ID_PI_UserGroup As System.Nullable(Of Long)
    
    Private _AccessAllEntities As System.Nullable(Of Boolean)
    
    Private _AccessAllEstablishments As System.Nullable(Of Boolean)
    
    Private _ERP_UserName As String
    
    Private _ERP_Password As String
    
    Private _IsForceChangePassword As System.Nullable(Of Boolean)
    
    Private _ID_PI_Entity As System.Nullable(Of Long)
    
    Private _ID_PI_Establishment As System.Nullable(Of Long)
    
    Private _ID_PI_OrgHierarchy As System.Nullable(Of Long)
    
    Private _ERP_UserId As System.Nullable(Of Long)
    
    Private _DormeVelEmployeeRegions As EntitySet(Of DormeVelEmployeeRegion)
    
    Private _DormeVelEmployeeAddresses As EntitySet(Of DormeVelEmployeeAddress)
    
    Private _DormeVelTranGroupMembers As EntitySet(Of DormeVelTranGroupMember)
    
    Private _DormeVelPedidodoEsclarecimentos As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelPedidodoEsclarecimentos1 As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelPedidodoEsclarecimentos2 As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelPedidodoEsclarecimentos3 As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelPedidodoEsclarecimentos4 As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelPedidodoEsclarecimentos5 As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelPedidodoEsclarecimentos6 As EntitySet(Of DormeVelPedidodoEsclarecimento)
    
    Private _DormeVelTranInternalMessages As EntitySet(Of DormeVelTranInternalMessage)
    
    Private _DormeVelProjectSubReports As EntitySet(Of DormeVelProjectSubReport)
    
    Private _WELMERIAAlerts As EntitySet(Of WELMERIAAlert)
    
    Private _DormeVelProjectRelatorios As EntitySet(Of DormeVelProjectRelatorio)
    
    Private _DormeVelPITEAMs As EntitySet(Of DormeVelPITEAM)
    
    Private _DormeVelPITEAMs1 As EntitySet(Of DormeVelPITEAM)
    
    Private _PI_LicenseInfos As EntitySet(Of PI_LicenseInfo)
    
    Private _PI_UserEquipments As EntitySet(Of PI_UserEquipment)
    
    Private _PI_DeviceInfos As EntitySet(Of PI_DeviceInfo)
    
    Private _PI_tblRelatorioTemplateUsers As EntitySet(Of PI_tblRelatorioTemplateUser)
    
    Private _PI_Notifications As EntitySet(Of PI_Notification)
    
    Private _PI_CertificateDatas As EntitySet(Of PI_CertificateData)
    
    Private _INSPECTIONCOMMENTs As EntitySet(Of INSPECTIONCOMMENT)
    
    Private _PI_RESOURCE_ALLOCATORs As EntitySet(Of PI_RESOURCE_ALLOCATOR)
    
    Private _GridColumns As EntitySet(Of GridColumn)
    
    Private _CompanyUsers As EntitySet(Of CompanyUser)
    
    Private _CompanyBranchUsers As EntitySet(Of CompanyBranchUser)
    
    Private _DormeVelEmployeeServices As EntitySet(Of DormeVelEmployeeService)
    
    Private _PI_ChecklistManagements As EntitySet(Of PI_ChecklistManagement)
    
    Private _PI_MivoMex_EmployeeSections As EntitySet(Of PI_MivoMex_EmployeeSection)
    
    Private _PI_ActivityTrackers As EntitySet(Of PI_ActivityTracker)
    
    Private _PI_Transactions As EntitySet(Of PI_Transaction)
    
    Private _PI_Entities As EntitySet(Of PI_Entity)
    
    Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)
    
    Private _DormeVelClientBasics As EntitySet(Of DormeVelClientBasic)
    
    Private _PI_Establishments As EntitySet(Of PI_Establishment)
    
    Private _PI_EmployeeAccessLevels As EntitySet(Of PI_EmployeeAccessLevel)
    
    Private _PI_Certificates As EntitySet(Of PI_Certificate)
    
    Private _DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)
    
    Private _DormeVelProjectBasics1 As EntitySet(Of DormeVelProjectBasic)
    
    Private _DormeVelAgendamentors As EntitySet(Of DormeVelAgendamentor)
    
    Private _DormeVelAgendamentors1 As EntitySet(Of DormeVelAgendamentor)
    
    Private _DormeVelAgendamentors2 As EntitySet(Of DormeVelAgendamentor)
    
    Private _DormeVelMastBank As EntityRef(Of DormeVelMastBank)
    
    Private _DormeVelMastCivilStatus As EntityRef(Of DormeVelMastCivilStatus)
    
    Private _DormeVelMastDesignation As EntityRef(Of DormeVelMastDesignation)
    
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
    
    Private _Language As EntityRef(Of Language)
    
    Private _PI_Entity As EntityRef(Of PI_Entity)
    
    Private _PI_UserGroup As EntityRef(Of PI_UserGroup)
    
    Private _DormeVelMastTechnicoType As EntityRef(Of DormeVelMastTechnicoType)
    
    Private _PI_Establishment As EntityRef(Of PI_Establishment)
    
    Private _DormeVelAccessLevel As EntityRef(Of DormeVelAccessLevel)
    
#Region "Extensibility Method Declarations"
    Partial Private Sub OnLoaded()
    End Sub
    Partial Private Sub OnValidate(action As ChangeAction)
    End Sub
    Partial Private Sub OnCreated()
    End Sub
    Partial Private Sub OnEmployeeIdChanging(value As Integer)
    End Sub
    Partial Private Sub OnEmployeeIdChanged()
    End Sub
    Partial Private Sub OnEmployeeCodeChanging(value As String)
    End Sub
    Partial Private Sub OnEmployeeCodeChanged()
    End Sub
    Partial Private Sub OnShortNameChanging(value As String)
    End Sub
    Partial Private Sub OnShortNameChanged()
    End Sub
    Partial Private Sub OnDesignationIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnDesignationIdChanged()
    End Sub
    Partial Private Sub OnEmployeeNameChanging(value As String)
    End Sub
    Partial Private Sub OnEmployeeNameChanged()
    End Sub
    Partial Private Sub OnSexChanging(value As String)
    End Sub
    Partial Private Sub OnSexChanged()
    End Sub
    Partial Private Sub OnRelgestAccessChanging(value As Boolean)
    End Sub
    Partial Private Sub OnRelgestAccessChanged()
    End Sub
    Partial Private Sub OnUserNameChanging(value As String)
    End Sub
    Partial Private Sub OnUserNameChanged()
    End Sub
    Partial Private Sub OnAccessLevelIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnAccessLevelIdChanged()
    End Sub
    Partial Private Sub OnPasswordChanging(value As String)
    End Sub
    Partial Private Sub OnPasswordChanged()
    End Sub
    Partial Private Sub OnIsTecnicoChanging(value As Boolean)
    End Sub
    Partial Private Sub OnIsTecnicoChanged()
    End Sub
    Partial Private Sub OnTechnicoTypeIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnTechnicoTypeIdChanged()
    End Sub
    Partial Private Sub OnFathersNameChanging(value As String)
    End Sub
    Partial Private Sub OnFathersNameChanged()
    End Sub
    Partial Private Sub OnMothersNameChanging(value As String)
    End Sub
    Partial Private Sub OnMothersNameChanged()
    End Sub
    Partial Private Sub OnCivilStatusIDChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCivilStatusIDChanged()
    End Sub
    Partial Private Sub OnDateOfBirthChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnDateOfBirthChanged()
    End Sub
    Partial Private Sub OnIdentityCardNoChanging(value As String)
    End Sub
    Partial Private Sub OnIdentityCardNoChanged()
    End Sub
    Partial Private Sub OnIssuedDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnIssuedDateChanged()
    End Sub
    Partial Private Sub OnExpiryDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnExpiryDateChanged()
    End Sub
    Partial Private Sub OnBankidChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnBankidChanged()
    End Sub
    Partial Private Sub OnNIBChanging(value As String)
    End Sub
    Partial Private Sub OnNIBChanged()
    End Sub
    Partial Private Sub OnEmailIdChanging(value As String)
    End Sub
    Partial Private Sub OnEmailIdChanged()
    End Sub
    Partial Private Sub OnCreateUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCreateUserIdChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
    Partial Private Sub OnModifiedUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnModifiedUserIdChanged()
    End Sub
    Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnModifiedDateChanged()
    End Sub
    Partial Private Sub OnMaximumCargaChanging(value As System.Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnMaximumCargaChanged()
    End Sub
    Partial Private Sub OnNeedReportCompletedAlertChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnNeedReportCompletedAlertChanged()
    End Sub
    Partial Private Sub OnIsActiveChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsActiveChanged()
    End Sub
    Partial Private Sub OnProfileChanging(value As String)
    End Sub
    Partial Private Sub OnProfileChanged()
    End Sub
    Partial Private Sub OnSign_Image_UrlChanging(value As String)
    End Sub
    Partial Private Sub OnSign_Image_UrlChanged()
    End Sub
    Partial Private Sub OnTelephoneChanging(value As String)
    End Sub
    Partial Private Sub OnTelephoneChanged()
    End Sub
    Partial Private Sub OnIsSalesmanChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsSalesmanChanged()
    End Sub
    Partial Private Sub OnID_Employees_DefaultSalesmanChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnID_Employees_DefaultSalesmanChanged()
    End Sub
    Partial Private Sub OnIncludeNotificationChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIncludeNotificationChanged()
    End Sub
    Partial Private Sub OnVATPercentChanging(value As System.Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnVATPercentChanged()
    End Sub
    Partial Private Sub OnColorCodeChanging(value As String)
    End Sub
    Partial Private Sub OnColorCodeChanged()
    End Sub
    Partial Private Sub OnId_LanguageChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnId_LanguageChanged()
    End Sub
    Partial Private Sub OnClientPortalAccessChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnClientPortalAccessChanged()
    End Sub
    Partial Private Sub OnPackageCodeChanging(value As String)
    End Sub
    Partial Private Sub OnPackageCodeChanged()
    End Sub
    Partial Private Sub OnInvoiceSeriesChanging(value As String)
    End Sub
    Partial Private Sub OnInvoiceSeriesChanged()
    End Sub
    Partial Private Sub OnID_PI_UserGroupChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnID_PI_UserGroupChanged()
    End Sub
    Partial Private Sub OnAccessAllEntitiesChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnAccessAllEntitiesChanged()
    End Sub
    Partial Private Sub OnAccessAllEstablishmentsChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnAccessAllEstablishmentsChanged()
    End Sub
    Partial Private Sub OnERP_UserNameChanging(value As String)
    End Sub
    Partial Private Sub OnERP_UserNameChanged()
    End Sub
    Partial Private Sub OnERP_PasswordChanging(value As String)
    End Sub
    Partial Private Sub OnERP_PasswordChanged()
    End Sub
    Partial Private Sub OnIsForceChangePasswordChanging(value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsForceChangePasswordChanged()
    End Sub
    Partial Private Sub OnID_PI_EntityChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnID_PI_EntityChanged()
    End Sub
    Partial Private Sub OnID_PI_EstablishmentChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnID_PI_EstablishmentChanged()
    End Sub
    Partial Private Sub OnID_PI_OrgHierarchyChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnID_PI_OrgHierarchyChanged()
    End Sub
    Partial Private Sub OnERP_UserIdChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnERP_UserIdChanged()
    End Sub
#End Region
    
    Public Sub New()
        MyBase.New
        Me._DormeVelEmployeeRegions = New EntitySet(Of DormeVelEmployeeRegion)(AddressOf Me.attach_DormeVelEmployeeRegions, AddressOf Me.detach_DormeVelEmployeeRegions)
        Me._DormeVelEmployeeAddresses = New EntitySet(Of DormeVelEmployeeAddress)(AddressOf Me.attach_DormeVelEmployeeAddresses, AddressOf Me.detach_DormeVelEmployeeAddresses)
        Me._DormeVelTranGroupMembers = New EntitySet(Of DormeVelTranGroupMember)(AddressOf Me.attach_DormeVelTranGroupMembers, AddressOf Me.detach_DormeVelTranGroupMembers)
        Me._DormeVelPedidodoEsclarecimentos = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos)
        Me._DormeVelPedidodoEsclarecimentos1 = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos1, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos1)
        Me._DormeVelPedidodoEsclarecimentos2 = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos2, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos2)
        Me._DormeVelPedidodoEsclarecimentos3 = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos3, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos3)
        Me._DormeVelPedidodoEsclarecimentos4 = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos4, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos4)
        Me._DormeVelPedidodoEsclarecimentos5 = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos5, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos5)
        Me._DormeVelPedidodoEsclarecimentos6 = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos6, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos6)
        Me._DormeVelTranInternalMessages = New EntitySet(Of DormeVelTranInternalMessage)(AddressOf Me.attach_DormeVelTranInternalMessages, AddressOf Me.detach_DormeVelTranInternalMessages)
        Me._DormeVelProjectSubReports = New EntitySet(Of DormeVelProjectSubReport)(AddressOf Me.attach_DormeVelProjectSubReports, AddressOf Me.detach_DormeVelProjectSubReports)
        Me._WELMERIAAlerts = New EntitySet(Of WELMERIAAlert)(AddressOf Me.attach_WELMERIAAlerts, AddressOf Me.detach_WELMERIAAlerts)
        Me._DormeVelProjectRelatorios = New EntitySet(Of DormeVelProjectRelatorio)(AddressOf Me.attach_DormeVelProjectRelatorios, AddressOf Me.detach_DormeVelProjectRelatorios)
        Me._DormeVelPITEAMs = New EntitySet(Of DormeVelPITEAM)(AddressOf Me.attach_DormeVelPITEAMs, AddressOf Me.detach_DormeVelPITEAMs)
        Me._DormeVelPITEAMs1 = New EntitySet(Of DormeVelPITEAM)(AddressOf Me.attach_DormeVelPITEAMs1, AddressOf Me.detach_DormeVelPITEAMs1)
        Me._PI_LicenseInfos = New EntitySet(Of PI_LicenseInfo)(AddressOf Me.attach_PI_LicenseInfos, AddressOf Me.detach_PI_LicenseInfos)
        Me._PI_UserEquipments = New EntitySet(Of PI_UserEquipment)(AddressOf Me.attach_PI_UserEquipments, AddressOf Me.detach_PI_UserEquipments)
        Me._PI_DeviceInfos = New EntitySet(Of PI_DeviceInfo)(AddressOf Me.attach_PI_DeviceInfos, AddressOf Me.detach_PI_DeviceInfos)
        Me._PI_tblRelatorioTemplateUsers = New EntitySet(Of PI_tblRelatorioTemplateUser)(AddressOf Me.attach_PI_tblRelatorioTemplateUsers, AddressOf Me.detach_PI_tblRelatorioTemplateUsers)
        Me._PI_Notifications = New EntitySet(Of PI_Notification)(AddressOf Me.attach_PI_Notifications, AddressOf Me.detach_PI_Notifications)
        Me._PI_CertificateDatas = New EntitySet(Of PI_CertificateData)(AddressOf Me.attach_PI_CertificateDatas, AddressOf Me.detach_PI_CertificateDatas)
        Me._INSPECTIONCOMMENTs = New EntitySet(Of INSPECTIONCOMMENT)(AddressOf Me.attach_INSPECTIONCOMMENTs, AddressOf Me.detach_INSPECTIONCOMMENTs)
        Me._PI_RESOURCE_ALLOCATORs = New EntitySet(Of PI_RESOURCE_ALLOCATOR)(AddressOf Me.attach_PI_RESOURCE_ALLOCATORs, AddressOf Me.detach_PI_RESOURCE_ALLOCATORs)
        Me._GridColumns = New EntitySet(Of GridColumn)(AddressOf Me.attach_GridColumns, AddressOf Me.detach_GridColumns)
        Me._CompanyUsers = New EntitySet(Of CompanyUser)(AddressOf Me.attach_CompanyUsers, AddressOf Me.detach_CompanyUsers)
        Me._CompanyBranchUsers = New EntitySet(Of CompanyBranchUser)(AddressOf Me.attach_CompanyBranchUsers, AddressOf Me.detach_CompanyBranchUsers)
        Me._DormeVelEmployeeServices = New EntitySet(Of DormeVelEmployeeService)(AddressOf Me.attach_DormeVelEmployeeServices, AddressOf Me.detach_DormeVelEmployeeServices)
        Me._PI_ChecklistManagements = New EntitySet(Of PI_ChecklistManagement)(AddressOf Me.attach_PI_ChecklistManagements, AddressOf Me.detach_PI_ChecklistManagements)
        Me._PI_MivoMex_EmployeeSections = New EntitySet(Of PI_MivoMex_EmployeeSection)(AddressOf Me.attach_PI_MivoMex_EmployeeSections, AddressOf Me.detach_PI_MivoMex_EmployeeSections)
        Me._PI_ActivityTrackers = New EntitySet(Of PI_ActivityTracker)(AddressOf Me.attach_PI_ActivityTrackers, AddressOf Me.detach_PI_ActivityTrackers)
        Me._PI_Transactions = New EntitySet(Of PI_Transaction)(AddressOf Me.attach_PI_Transactions, AddressOf Me.detach_PI_Transactions)
        Me._PI_Entities = New EntitySet(Of PI_Entity)(AddressOf Me.attach_PI_Entities, AddressOf Me.detach_PI_Entities)
        Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
        Me._DormeVelClientBasics = New EntitySet(Of DormeVelClientBasic)(AddressOf Me.attach_DormeVelClientBasics, AddressOf Me.detach_DormeVelClientBasics)
        Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
        Me._PI_EmployeeAccessLevels = New EntitySet(Of PI_EmployeeAccessLevel)(AddressOf Me.attach_PI_EmployeeAccessLevels, AddressOf Me.detach_PI_EmployeeAccessLevels)
        Me._PI_Certificates = New EntitySet(Of PI_Certificate)(AddressOf Me.attach_PI_Certificates, AddressOf Me.detach_PI_Certificates)
        Me._DormeVelProjectBasics = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
        Me._DormeVelProjectBasics1 = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics1, AddressOf Me.detach_DormeVelProjectBasics1)
        Me._DormeVelAgendamentors = New EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
        Me._DormeVelAgendamentors1 = New EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors1, AddressOf Me.detach_DormeVelAgendamentors1)
        Me._DormeVelAgendamentors2 = New EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors2, AddressOf Me.detach_DormeVelAgendamentors2)
        Me._DormeVelMastBank = Nothing
        Me._DormeVelMastCivilStatus = Nothing
        Me._DormeVelMastDesignation = Nothing
        Me._DormeVelEmployeeBasic = Nothing
        Me._Language = Nothing
        Me._PI_Entity = Nothing
        Me._PI_UserGroup = Nothing
        Me._DormeVelMastTechnicoType = Nothing
        Me._PI_Establishment = Nothing
        Me._DormeVelAccessLevel = Nothing
        OnCreated
    End Sub
    
    <Column(Storage:="_EmployeeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property EmployeeId() As Integer
        Get
            Return Me._EmployeeId
        End Get
        Set
            If ((Me._EmployeeId = value)  _
                        = false) Then
                Me.OnEmployeeIdChanging(value)
                Me.SendPropertyChanging
                Me._EmployeeId = value
                Me.SendPropertyChanged("EmployeeId")
                Me.OnEmployeeIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_EmployeeCode", DbType:="VarChar(50)")>  _
    Public Property EmployeeCode() As String
        Get
            Return Me._EmployeeCode
        End Get
        Set
            If (String.Equals(Me._EmployeeCode, value) = false) Then
                Me.OnEmployeeCodeChanging(value)
                Me.SendPropertyChanging
                Me._EmployeeCode = value
                Me.SendPropertyChanged("EmployeeCode")
                Me.OnEmployeeCodeChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ShortName", DbType:="VarChar(50)")>  _
    Public Property ShortName() As String
        Get
            Return Me._ShortName
        End Get
        Set
            If (String.Equals(Me._ShortName, value) = false) Then
                Me.OnShortNameChanging(value)
                Me.SendPropertyChanging
                Me._ShortName = value
                Me.SendPropertyChanged("ShortName")
                Me.OnShortNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_DesignationId", DbType:="Int")>  _
    Public Property DesignationId() As System.Nullable(Of Integer)
        Get
            Return Me._DesignationId
        End Get
        Set
            If ((Me._DesignationId.Equals(value) = false)  _
                        = true) Then
                If Me._DormeVelMastDesignation.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnDesignationIdChanging(value)
                Me.SendPropertyChanging
                Me._DesignationId = value
                Me.SendPropertyChanged("DesignationId")
                Me.OnDesignationIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_EmployeeName", DbType:="VarChar(50)")>  _
    Public Property EmployeeName() As String
        Get
            Return Me._EmployeeName
        End Get
        Set
            If (String.Equals(Me._EmployeeName, value) = false) Then
                Me.OnEmployeeNameChanging(value)
                Me.SendPropertyChanging
                Me._EmployeeName = value
                Me.SendPropertyChanged("EmployeeName")
                Me.OnEmployeeNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Sex", DbType:="VarChar(10)")>  _
    Public Property Sex() As String
        Get
            Return Me._Sex
        End Get
        Set
            If (String.Equals(Me._Sex, value) = false) Then
                Me.OnSexChanging(value)
                Me.SendPropertyChanging
                Me._Sex = value
                Me.SendPropertyChanged("Sex")
                Me.OnSexChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_RelgestAccess", DbType:="Bit NOT NULL")>  _
    Public Property RelgestAccess() As Boolean
        Get
            Return Me._RelgestAccess
        End Get
        Set
            If ((Me._RelgestAccess = value)  _
                        = false) Then
                Me.OnRelgestAccessChanging(value)
                Me.SendPropertyChanging
                Me._RelgestAccess = value
                Me.SendPropertyChanged("RelgestAccess")
                Me.OnRelgestAccessChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_UserName", DbType:="VarChar(50)")>  _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set
            If (String.Equals(Me._UserName, value) = false) Then
                Me.OnUserNameChanging(value)
                Me.SendPropertyChanging
                Me._UserName = value
                Me.SendPropertyChanged("UserName")
                Me.OnUserNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_AccessLevelId", DbType:="Int")>  _
    Public Property AccessLevelId() As System.Nullable(Of Integer)
        Get
            Return Me._AccessLevelId
        End Get
        Set
            If ((Me._AccessLevelId.Equals(value) = false)  _
                        = true) Then
                If Me._DormeVelAccessLevel.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnAccessLevelIdChanging(value)
                Me.SendPropertyChanging
                Me._AccessLevelId = value
                Me.SendPropertyChanged("AccessLevelId")
                Me.OnAccessLevelIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Password", DbType:="VarChar(200)")>  _
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set
            If (String.Equals(Me._Password, value) = false) Then
                Me.OnPasswordChanging(value)
                Me.SendPropertyChanging
                Me._Password = value
                Me.SendPropertyChanged("Password")
                Me.OnPasswordChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsTecnico", DbType:="Bit NOT NULL")>  _
    Public Property IsTecnico() As Boolean
        Get
            Return Me._IsTecnico
        End Get
        Set
            If ((Me._IsTecnico = value)  _
                        = false) Then
                Me.OnIsTecnicoChanging(value)
                Me.SendPropertyChanging
                Me._IsTecnico = value
                Me.SendPropertyChanged("IsTecnico")
                Me.OnIsTecnicoChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_TechnicoTypeId", DbType:="Int")>  _
    Public Property TechnicoTypeId() As System.Nullable(Of Integer)
        Get
            Return Me._TechnicoTypeId
        End Get
        Set
            If ((Me._TechnicoTypeId.Equals(value) = false)  _
                        = true) Then
                If Me._DormeVelMastTechnicoType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnTechnicoTypeIdChanging(value)
                Me.SendPropertyChanging
                Me._TechnicoTypeId = value
                Me.SendPropertyChanged("TechnicoTypeId")
                Me.OnTechnicoTypeIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_FathersName", DbType:="VarChar(50)")>  _
    Public Property FathersName() As String
        Get
            Return Me._FathersName
        End Get
        Set
            If (String.Equals(Me._FathersName, value) = false) Then
                Me.OnFathersNameChanging(value)
                Me.SendPropertyChanging
                Me._FathersName = value
                Me.SendPropertyChanged("FathersName")
                Me.OnFathersNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_MothersName", DbType:="VarChar(50)")>  _
    Public Property MothersName() As String
        Get
            Return Me._MothersName
        End Get
        Set
            If (String.Equals(Me._MothersName, value) = false) Then
                Me.OnMothersNameChanging(value)
                Me.SendPropertyChanging
                Me._MothersName = value
                Me.SendPropertyChanged("MothersName")
                Me.OnMothersNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_CivilStatusID", DbType:="Int")>  _
    Public Property CivilStatusID() As System.Nullable(Of Integer)
        Get
            Return Me._CivilStatusID
        End Get
        Set
            If ((Me._CivilStatusID.Equals(value) = false)  _
                        = true) Then
                If Me._DormeVelMastCivilStatus.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnCivilStatusIDChanging(value)
                Me.SendPropertyChanging
                Me._CivilStatusID = value
                Me.SendPropertyChanged("CivilStatusID")
                Me.OnCivilStatusIDChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_DateOfBirth", DbType:="DateTime")>  _
    Public Property DateOfBirth() As System.Nullable(Of Date)
        Get
            Return Me._DateOfBirth
        End Get
        Set
            If ((Me._DateOfBirth.Equals(value) = false)  _
                        = true) Then
                Me.OnDateOfBirthChanging(value)
                Me.SendPropertyChanging
                Me._DateOfBirth = value
                Me.SendPropertyChanged("DateOfBirth")
                Me.OnDateOfBirthChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IdentityCardNo", DbType:="VarChar(50)")>  _
    Public Property IdentityCardNo() As String
        Get
            Return Me._IdentityCardNo
        End Get
        Set
            If (String.Equals(Me._IdentityCardNo, value) = false) Then
                Me.OnIdentityCardNoChanging(value)
                Me.SendPropertyChanging
                Me._IdentityCardNo = value
                Me.SendPropertyChanged("IdentityCardNo")
                Me.OnIdentityCardNoChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IssuedDate", DbType:="DateTime")>  _
    Public Property IssuedDate() As System.Nullable(Of Date)
        Get
            Return Me._IssuedDate
        End Get
        Set
            If ((Me._IssuedDate.Equals(value) = false)  _
                        = true) Then
                Me.OnIssuedDateChanging(value)
                Me.SendPropertyChanging
                Me._IssuedDate = value
                Me.SendPropertyChanged("IssuedDate")
                Me.OnIssuedDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ExpiryDate", DbType:="DateTime")>  _
    Public Property ExpiryDate() As System.Nullable(Of Date)
        Get
            Return Me._ExpiryDate
        End Get
        Set
            If ((Me._ExpiryDate.Equals(value) = false)  _
                        = true) Then
                Me.OnExpiryDateChanging(value)
                Me.SendPropertyChanging
                Me._ExpiryDate = value
                Me.SendPropertyChanged("ExpiryDate")
                Me.OnExpiryDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Bankid", DbType:="Int")>  _
    Public Property Bankid() As System.Nullable(Of Integer)
        Get
            Return Me._Bankid
        End Get
        Set
            If ((Me._Bankid.Equals(value) = false)  _
                        = true) Then
                If Me._DormeVelMastBank.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnBankidChanging(value)
                Me.SendPropertyChanging
                Me._Bankid = value
                Me.SendPropertyChanged("Bankid")
                Me.OnBankidChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_NIB", DbType:="VarChar(50)")>  _
    Public Property NIB() As String
        Get
            Return Me._NIB
        End Get
        Set
            If (String.Equals(Me._NIB, value) = false) Then
                Me.OnNIBChanging(value)
                Me.SendPropertyChanging
                Me._NIB = value
                Me.SendPropertyChanged("NIB")
                Me.OnNIBChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_EmailId", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property EmailId() As String
        Get
            Return Me._EmailId
        End Get
        Set
            If (String.Equals(Me._EmailId, value) = false) Then
                Me.OnEmailIdChanging(value)
                Me.SendPropertyChanging
                Me._EmailId = value
                Me.SendPropertyChanged("EmailId")
                Me.OnEmailIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreateUserId", DbType:="Int")>  _
    Public Property CreateUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreateUserId
        End Get
        Set
            If ((Me._CreateUserId.Equals(value) = false)  _
                        = true) Then
                Me.OnCreateUserIdChanging(value)
                Me.SendPropertyChanging
                Me._CreateUserId = value
                Me.SendPropertyChanged("CreateUserId")
                Me.OnCreateUserIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If ((Me._CreationDate.Equals(value) = false)  _
                        = true) Then
                Me.OnCreationDateChanging(value)
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
                Me.OnCreationDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If ((Me._ModifiedUserId.Equals(value) = false)  _
                        = true) Then
                Me.OnModifiedUserIdChanging(value)
                Me.SendPropertyChanging
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
                Me.OnModifiedUserIdChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If ((Me._ModifiedDate.Equals(value) = false)  _
                        = true) Then
                Me.OnModifiedDateChanging(value)
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
                Me.OnModifiedDateChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_MaximumCarga", DbType:="Decimal(18,0)")>  _
    Public Property MaximumCarga() As System.Nullable(Of Decimal)
        Get
            Return Me._MaximumCarga
        End Get
        Set
            If ((Me._MaximumCarga.Equals(value) = false)  _
                        = true) Then
                Me.OnMaximumCargaChanging(value)
                Me.SendPropertyChanging
                Me._MaximumCarga = value
                Me.SendPropertyChanged("MaximumCarga")
                Me.OnMaximumCargaChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_NeedReportCompletedAlert", DbType:="Bit")>  _
    Public Property NeedReportCompletedAlert() As System.Nullable(Of Boolean)
        Get
            Return Me._NeedReportCompletedAlert
        End Get
        Set
            If ((Me._NeedReportCompletedAlert.Equals(value) = false)  _
                        = true) Then
                Me.OnNeedReportCompletedAlertChanging(value)
                Me.SendPropertyChanging
                Me._NeedReportCompletedAlert = value
                Me.SendPropertyChanged("NeedReportCompletedAlert")
                Me.OnNeedReportCompletedAlertChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsActive", DbType:="Bit")>  _
    Public Property IsActive() As System.Nullable(Of Boolean)
        Get
            Return Me._IsActive
        End Get
        Set
            If ((Me._IsActive.Equals(value) = false)  _
                        = true) Then
                Me.OnIsActiveChanging(value)
                Me.SendPropertyChanging
                Me._IsActive = value
                Me.SendPropertyChanged("IsActive")
                Me.OnIsActiveChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Profile", DbType:="VarChar(100)")>  _
    Public Property Profile() As String
        Get
            Return Me._Profile
        End Get
        Set
            If (String.Equals(Me._Profile, value) = false) Then
                Me.OnProfileChanging(value)
                Me.SendPropertyChanging
                Me._Profile = value
                Me.SendPropertyChanged("Profile")
                Me.OnProfileChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Sign_Image_Url", DbType:="VarChar(200)")>  _
    Public Property Sign_Image_Url() As String
        Get
            Return Me._Sign_Image_Url
        End Get
        Set
            If (String.Equals(Me._Sign_Image_Url, value) = false) Then
                Me.OnSign_Image_UrlChanging(value)
                Me.SendPropertyChanging
                Me._Sign_Image_Url = value
                Me.SendPropertyChanged("Sign_Image_Url")
                Me.OnSign_Image_UrlChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Telephone", DbType:="VarChar(20)")>  _
    Public Property Telephone() As String
        Get
            Return Me._Telephone
        End Get
        Set
            If (String.Equals(Me._Telephone, value) = false) Then
                Me.OnTelephoneChanging(value)
                Me.SendPropertyChanging
                Me._Telephone = value
                Me.SendPropertyChanged("Telephone")
                Me.OnTelephoneChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsSalesman", DbType:="Bit")>  _
    Public Property IsSalesman() As System.Nullable(Of Boolean)
        Get
            Return Me._IsSalesman
        End Get
        Set
            If ((Me._IsSalesman.Equals(value) = false)  _
                        = true) Then
                Me.OnIsSalesmanChanging(value)
                Me.SendPropertyChanging
                Me._IsSalesman = value
                Me.SendPropertyChanged("IsSalesman")
                Me.OnIsSalesmanChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_Employees_DefaultSalesman", DbType:="Int")>  _
    Public Property ID_Employees_DefaultSalesman() As System.Nullable(Of Integer)
        Get
            Return Me._ID_Employees_DefaultSalesman
        End Get
        Set
            If ((Me._ID_Employees_DefaultSalesman.Equals(value) = false)  _
                        = true) Then
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnID_Employees_DefaultSalesmanChanging(value)
                Me.SendPropertyChanging
                Me._ID_Employees_DefaultSalesman = value
                Me.SendPropertyChanged("ID_Employees_DefaultSalesman")
                Me.OnID_Employees_DefaultSalesmanChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IncludeNotification", DbType:="Bit")>  _
    Public Property IncludeNotification() As System.Nullable(Of Boolean)
        Get
            Return Me._IncludeNotification
        End Get
        Set
            If ((Me._IncludeNotification.Equals(value) = false)  _
                        = true) Then
                Me.OnIncludeNotificationChanging(value)
                Me.SendPropertyChanging
                Me._IncludeNotification = value
                Me.SendPropertyChanged("IncludeNotification")
                Me.OnIncludeNotificationChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_VATPercent", DbType:="Decimal(18,2)")>  _
    Public Property VATPercent() As System.Nullable(Of Decimal)
        Get
            Return Me._VATPercent
        End Get
        Set
            If ((Me._VATPercent.Equals(value) = false)  _
                        = true) Then
                Me.OnVATPercentChanging(value)
                Me.SendPropertyChanging
                Me._VATPercent = value
                Me.SendPropertyChanged("VATPercent")
                Me.OnVATPercentChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ColorCode", DbType:="VarChar(30)")>  _
    Public Property ColorCode() As String
        Get
            Return Me._ColorCode
        End Get
        Set
            If (String.Equals(Me._ColorCode, value) = false) Then
                Me.OnColorCodeChanging(value)
                Me.SendPropertyChanging
                Me._ColorCode = value
                Me.SendPropertyChanged("ColorCode")
                Me.OnColorCodeChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_Id_Language", DbType:="BigInt")>  _
    Public Property Id_Language() As System.Nullable(Of Long)
        Get
            Return Me._Id_Language
        End Get
        Set
            If ((Me._Id_Language.Equals(value) = false)  _
                        = true) Then
                If Me._Language.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnId_LanguageChanging(value)
                Me.SendPropertyChanging
                Me._Id_Language = value
                Me.SendPropertyChanged("Id_Language")
                Me.OnId_LanguageChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ClientPortalAccess", DbType:="Bit")>  _
    Public Property ClientPortalAccess() As System.Nullable(Of Boolean)
        Get
            Return Me._ClientPortalAccess
        End Get
        Set
            If ((Me._ClientPortalAccess.Equals(value) = false)  _
                        = true) Then
                Me.OnClientPortalAccessChanging(value)
                Me.SendPropertyChanging
                Me._ClientPortalAccess = value
                Me.SendPropertyChanged("ClientPortalAccess")
                Me.OnClientPortalAccessChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_PackageCode", DbType:="VarChar(10)")>  _
    Public Property PackageCode() As String
        Get
            Return Me._PackageCode
        End Get
        Set
            If (String.Equals(Me._PackageCode, value) = false) Then
                Me.OnPackageCodeChanging(value)
                Me.SendPropertyChanging
                Me._PackageCode = value
                Me.SendPropertyChanged("PackageCode")
                Me.OnPackageCodeChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_InvoiceSeries", DbType:="VarChar(50)")>  _
    Public Property InvoiceSeries() As String
        Get
            Return Me._InvoiceSeries
        End Get
        Set
            If (String.Equals(Me._InvoiceSeries, value) = false) Then
                Me.OnInvoiceSeriesChanging(value)
                Me.SendPropertyChanging
                Me._InvoiceSeries = value
                Me.SendPropertyChanged("InvoiceSeries")
                Me.OnInvoiceSeriesChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_PI_UserGroup", DbType:="BigInt")>  _
    Public Property ID_PI_UserGroup() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_UserGroup
        End Get
        Set
            If ((Me._ID_PI_UserGroup.Equals(value) = false)  _
                        = true) Then
                If Me._PI_UserGroup.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnID_PI_UserGroupChanging(value)
                Me.SendPropertyChanging
                Me._ID_PI_UserGroup = value
                Me.SendPropertyChanged("ID_PI_UserGroup")
                Me.OnID_PI_UserGroupChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_AccessAllEntities", DbType:="Bit")>  _
    Public Property AccessAllEntities() As System.Nullable(Of Boolean)
        Get
            Return Me._AccessAllEntities
        End Get
        Set
            If ((Me._AccessAllEntities.Equals(value) = false)  _
                        = true) Then
                Me.OnAccessAllEntitiesChanging(value)
                Me.SendPropertyChanging
                Me._AccessAllEntities = value
                Me.SendPropertyChanged("AccessAllEntities")
                Me.OnAccessAllEntitiesChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_AccessAllEstablishments", DbType:="Bit")>  _
    Public Property AccessAllEstablishments() As System.Nullable(Of Boolean)
        Get
            Return Me._AccessAllEstablishments
        End Get
        Set
            If ((Me._AccessAllEstablishments.Equals(value) = false)  _
                        = true) Then
                Me.OnAccessAllEstablishmentsChanging(value)
                Me.SendPropertyChanging
                Me._AccessAllEstablishments = value
                Me.SendPropertyChanged("AccessAllEstablishments")
                Me.OnAccessAllEstablishmentsChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ERP_UserName", DbType:="VarChar(50)")>  _
    Public Property ERP_UserName() As String
        Get
            Return Me._ERP_UserName
        End Get
        Set
            If (String.Equals(Me._ERP_UserName, value) = false) Then
                Me.OnERP_UserNameChanging(value)
                Me.SendPropertyChanging
                Me._ERP_UserName = value
                Me.SendPropertyChanged("ERP_UserName")
                Me.OnERP_UserNameChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ERP_Password", DbType:="VarChar(50)")>  _
    Public Property ERP_Password() As String
        Get
            Return Me._ERP_Password
        End Get
        Set
            If (String.Equals(Me._ERP_Password, value) = false) Then
                Me.OnERP_PasswordChanging(value)
                Me.SendPropertyChanging
                Me._ERP_Password = value
                Me.SendPropertyChanged("ERP_Password")
                Me.OnERP_PasswordChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_IsForceChangePassword", DbType:="Bit")>  _
    Public Property IsForceChangePassword() As System.Nullable(Of Boolean)
        Get
            Return Me._IsForceChangePassword
        End Get
        Set
            If ((Me._IsForceChangePassword.Equals(value) = false)  _
                        = true) Then
                Me.OnIsForceChangePasswordChanging(value)
                Me.SendPropertyChanging
                Me._IsForceChangePassword = value
                Me.SendPropertyChanged("IsForceChangePassword")
                Me.OnIsForceChangePasswordChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_PI_Entity", DbType:="BigInt")>  _
    Public Property ID_PI_Entity() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity
        End Get
        Set
            If ((Me._ID_PI_Entity.Equals(value) = false)  _
                        = true) Then
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnID_PI_EntityChanging(value)
                Me.SendPropertyChanging
                Me._ID_PI_Entity = value
                Me.SendPropertyChanged("ID_PI_Entity")
                Me.OnID_PI_EntityChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_PI_Establishment", DbType:="BigInt")>  _
    Public Property ID_PI_Establishment() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Establishment
        End Get
        Set
            If ((Me._ID_PI_Establishment.Equals(value) = false)  _
                        = true) Then
                If Me._PI_Establishment.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnID_PI_EstablishmentChanging(value)
                Me.SendPropertyChanging
                Me._ID_PI_Establishment = value
                Me.SendPropertyChanged("ID_PI_Establishment")
                Me.OnID_PI_EstablishmentChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_PI_OrgHierarchy", DbType:="BigInt")>  _
    Public Property ID_PI_OrgHierarchy() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_OrgHierarchy
        End Get
        Set
            If ((Me._ID_PI_OrgHierarchy.Equals(value) = false)  _
                        = true) Then
                Me.OnID_PI_OrgHierarchyChanging(value)
                Me.SendPropertyChanging
                Me._ID_PI_OrgHierarchy = value
                Me.SendPropertyChanged("ID_PI_OrgHierarchy")
                Me.OnID_PI_OrgHierarchyChanged
            End If
        End Set
    End Property
    
    <Column(Storage:="_ERP_UserId", DbType:="BigInt")>  _
    Public Property ERP_UserId() As System.Nullable(Of Long)
        Get
            Return Me._ERP_UserId
        End Get
        Set
            If ((Me._ERP_UserId.Equals(value) = false)  _
                        = true) Then
                Me.OnERP_UserIdChanging(value)
                Me.SendPropertyChanging
                Me._ERP_UserId = value
                Me.SendPropertyChanged("ERP_UserId")
                Me.OnERP_UserIdChanged
            End If
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelEmployeeRegion", Storage:="_DormeVelEmployeeRegions", ThisKey:="EmployeeId", OtherKey:="EmployeeId")>  _
    Public Property DormeVelEmployeeRegions() As EntitySet(Of DormeVelEmployeeRegion)
        Get
            Return Me._DormeVelEmployeeRegions
        End Get
        Set
            Me._DormeVelEmployeeRegions.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelEmployeeAddress", Storage:="_DormeVelEmployeeAddresses", ThisKey:="EmployeeId", OtherKey:="EmployeeId")>  _
    Public Property DormeVelEmployeeAddresses() As EntitySet(Of DormeVelEmployeeAddress)
        Get
            Return Me._DormeVelEmployeeAddresses
        End Get
        Set
            Me._DormeVelEmployeeAddresses.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelTranGroupMember", Storage:="_DormeVelTranGroupMembers", ThisKey:="EmployeeId", OtherKey:="EmployeeId")>  _
    Public Property DormeVelTranGroupMembers() As EntitySet(Of DormeVelTranGroupMember)
        Get
            Return Me._DormeVelTranGroupMembers
        End Get
        Set
            Me._DormeVelTranGroupMembers.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelPedidodoEsclarecimentos", ThisKey:="EmployeeId", OtherKey:="TechnicoAssign1Id")>  _
    Public Property DormeVelPedidodoEsclarecimentos() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento1", Storage:="_DormeVelPedidodoEsclarecimentos1", ThisKey:="EmployeeId", OtherKey:="TechnicoAssign2Id")>  _
    Public Property DormeVelPedidodoEsclarecimentos1() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos1
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos1.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento2", Storage:="_DormeVelPedidodoEsclarecimentos2", ThisKey:="EmployeeId", OtherKey:="GestroCommertialID")>  _
    Public Property DormeVelPedidodoEsclarecimentos2() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos2
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos2.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento3", Storage:="_DormeVelPedidodoEsclarecimentos3", ThisKey:="EmployeeId", OtherKey:="PEClosureResponsibleId")>  _
    Public Property DormeVelPedidodoEsclarecimentos3() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos3
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos3.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento4", Storage:="_DormeVelPedidodoEsclarecimentos4", ThisKey:="EmployeeId", OtherKey:="TechnicoAssign1Id")>  _
    Public Property DormeVelPedidodoEsclarecimentos4() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos4
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos4.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento5", Storage:="_DormeVelPedidodoEsclarecimentos5", ThisKey:="EmployeeId", OtherKey:="TechnicoAssign2Id")>  _
    Public Property DormeVelPedidodoEsclarecimentos5() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos5
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos5.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento6", Storage:="_DormeVelPedidodoEsclarecimentos6", ThisKey:="EmployeeId", OtherKey:="TechnicoId")>  _
    Public Property DormeVelPedidodoEsclarecimentos6() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos6
        End Get
        Set
            Me._DormeVelPedidodoEsclarecimentos6.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelTranInternalMessage", Storage:="_DormeVelTranInternalMessages", ThisKey:="EmployeeId", OtherKey:="SenderId")>  _
    Public Property DormeVelTranInternalMessages() As EntitySet(Of DormeVelTranInternalMessage)
        Get
            Return Me._DormeVelTranInternalMessages
        End Get
        Set
            Me._DormeVelTranInternalMessages.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelProjectSubReport", Storage:="_DormeVelProjectSubReports", ThisKey:="EmployeeId", OtherKey:="TecnicoId")>  _
    Public Property DormeVelProjectSubReports() As EntitySet(Of DormeVelProjectSubReport)
        Get
            Return Me._DormeVelProjectSubReports
        End Get
        Set
            Me._DormeVelProjectSubReports.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_WELMERIAAlert", Storage:="_WELMERIAAlerts", ThisKey:="EmployeeId", OtherKey:="ToEmployeeId")>  _
    Public Property WELMERIAAlerts() As EntitySet(Of WELMERIAAlert)
        Get
            Return Me._WELMERIAAlerts
        End Get
        Set
            Me._WELMERIAAlerts.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelProjectRelatorio", Storage:="_DormeVelProjectRelatorios", ThisKey:="EmployeeId", OtherKey:="FuncionarioId")>  _
    Public Property DormeVelProjectRelatorios() As EntitySet(Of DormeVelProjectRelatorio)
        Get
            Return Me._DormeVelProjectRelatorios
        End Get
        Set
            Me._DormeVelProjectRelatorios.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPITEAM", Storage:="_DormeVelPITEAMs", ThisKey:="EmployeeId", OtherKey:="ID_TeamLead")>  _
    Public Property DormeVelPITEAMs() As EntitySet(Of DormeVelPITEAM)
        Get
            Return Me._DormeVelPITEAMs
        End Get
        Set
            Me._DormeVelPITEAMs.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelPITEAM1", Storage:="_DormeVelPITEAMs1", ThisKey:="EmployeeId", OtherKey:="ID_User")>  _
    Public Property DormeVelPITEAMs1() As EntitySet(Of DormeVelPITEAM)
        Get
            Return Me._DormeVelPITEAMs1
        End Get
        Set
            Me._DormeVelPITEAMs1.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_LicenseInfo", Storage:="_PI_LicenseInfos", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property PI_LicenseInfos() As EntitySet(Of PI_LicenseInfo)
        Get
            Return Me._PI_LicenseInfos
        End Get
        Set
            Me._PI_LicenseInfos.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_UserEquipment", Storage:="_PI_UserEquipments", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property PI_UserEquipments() As EntitySet(Of PI_UserEquipment)
        Get
            Return Me._PI_UserEquipments
        End Get
        Set
            Me._PI_UserEquipments.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_DeviceInfo", Storage:="_PI_DeviceInfos", ThisKey:="EmployeeId", OtherKey:="EmployeeId")>  _
    Public Property PI_DeviceInfos() As EntitySet(Of PI_DeviceInfo)
        Get
            Return Me._PI_DeviceInfos
        End Get
        Set
            Me._PI_DeviceInfos.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_tblRelatorioTemplateUser", Storage:="_PI_tblRelatorioTemplateUsers", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property PI_tblRelatorioTemplateUsers() As EntitySet(Of PI_tblRelatorioTemplateUser)
        Get
            Return Me._PI_tblRelatorioTemplateUsers
        End Get
        Set
            Me._PI_tblRelatorioTemplateUsers.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_Notification", Storage:="_PI_Notifications", ThisKey:="EmployeeId", OtherKey:="EmployeeId")>  _
    Public Property PI_Notifications() As EntitySet(Of PI_Notification)
        Get
            Return Me._PI_Notifications
        End Get
        Set
            Me._PI_Notifications.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_CertificateData", Storage:="_PI_CertificateDatas", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics_Approved")>  _
    Public Property PI_CertificateDatas() As EntitySet(Of PI_CertificateData)
        Get
            Return Me._PI_CertificateDatas
        End Get
        Set
            Me._PI_CertificateDatas.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_INSPECTIONCOMMENT", Storage:="_INSPECTIONCOMMENTs", ThisKey:="EmployeeId", OtherKey:="EMPLOYEEID_CH_TBLEMPLOYEEBASICS")>  _
    Public Property INSPECTIONCOMMENTs() As EntitySet(Of INSPECTIONCOMMENT)
        Get
            Return Me._INSPECTIONCOMMENTs
        End Get
        Set
            Me._INSPECTIONCOMMENTs.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_RESOURCE_ALLOCATOR", Storage:="_PI_RESOURCE_ALLOCATORs", ThisKey:="EmployeeId", OtherKey:="EmployeeId_ch_tblemployeebasics")>  _
    Public Property PI_RESOURCE_ALLOCATORs() As EntitySet(Of PI_RESOURCE_ALLOCATOR)
        Get
            Return Me._PI_RESOURCE_ALLOCATORs
        End Get
        Set
            Me._PI_RESOURCE_ALLOCATORs.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_GridColumn", Storage:="_GridColumns", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property GridColumns() As EntitySet(Of GridColumn)
        Get
            Return Me._GridColumns
        End Get
        Set
            Me._GridColumns.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_CompanyUser", Storage:="_CompanyUsers", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property CompanyUsers() As EntitySet(Of CompanyUser)
        Get
            Return Me._CompanyUsers
        End Get
        Set
            Me._CompanyUsers.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_CompanyBranchUser", Storage:="_CompanyBranchUsers", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property CompanyBranchUsers() As EntitySet(Of CompanyBranchUser)
        Get
            Return Me._CompanyBranchUsers
        End Get
        Set
            Me._CompanyBranchUsers.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelEmployeeService", Storage:="_DormeVelEmployeeServices", ThisKey:="EmployeeId", OtherKey:="EmployeeId")>  _
    Public Property DormeVelEmployeeServices() As EntitySet(Of DormeVelEmployeeService)
        Get
            Return Me._DormeVelEmployeeServices
        End Get
        Set
            Me._DormeVelEmployeeServices.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_ChecklistManagement", Storage:="_PI_ChecklistManagements", ThisKey:="EmployeeId", OtherKey:="Employeeid_DormeVelEmployeeBasics")>  _
    Public Property PI_ChecklistManagements() As EntitySet(Of PI_ChecklistManagement)
        Get
            Return Me._PI_ChecklistManagements
        End Get
        Set
            Me._PI_ChecklistManagements.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_MivoMex_EmployeeSection", Storage:="_PI_MivoMex_EmployeeSections", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics")>  _
    Public Property PI_MivoMex_EmployeeSections() As EntitySet(Of PI_MivoMex_EmployeeSection)
        Get
            Return Me._PI_MivoMex_EmployeeSections
        End Get
        Set
            Me._PI_MivoMex_EmployeeSections.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_ActivityTracker", Storage:="_PI_ActivityTrackers", ThisKey:="EmployeeId", OtherKey:="UserID")>  _
    Public Property PI_ActivityTrackers() As EntitySet(Of PI_ActivityTracker)
        Get
            Return Me._PI_ActivityTrackers
        End Get
        Set
            Me._PI_ActivityTrackers.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_Transaction", Storage:="_PI_Transactions", ThisKey:="EmployeeId", OtherKey:="EmployeeId_ch_tblemployeebasics")>  _
    Public Property PI_Transactions() As EntitySet(Of PI_Transaction)
        Get
            Return Me._PI_Transactions
        End Get
        Set
            Me._PI_Transactions.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_Entity", Storage:="_PI_Entities", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics_Technico")>  _
    Public Property PI_Entities() As EntitySet(Of PI_Entity)
        Get
            Return Me._PI_Entities
        End Get
        Set
            Me._PI_Entities.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="EmployeeId", OtherKey:="ID_Employees_DefaultSalesman")>  _
    Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
        Get
            Return Me._DormeVelEmployeeBasics
        End Get
        Set
            Me._DormeVelEmployeeBasics.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelClientBasic", Storage:="_DormeVelClientBasics", ThisKey:="EmployeeId", OtherKey:="GestorCommercialId")>  _
    Public Property DormeVelClientBasics() As EntitySet(Of DormeVelClientBasic)
        Get
            Return Me._DormeVelClientBasics
        End Get
        Set
            Me._DormeVelClientBasics.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics_Technico")>  _
    Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
        Get
            Return Me._PI_Establishments
        End Get
        Set
            Me._PI_Establishments.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_EmployeeAccessLevel", Storage:="_PI_EmployeeAccessLevels", ThisKey:="EmployeeId", OtherKey:="EmployeeId_dormevelEmployeeBasics")>  _
    Public Property PI_EmployeeAccessLevels() As EntitySet(Of PI_EmployeeAccessLevel)
        Get
            Return Me._PI_EmployeeAccessLevels
        End Get
        Set
            Me._PI_EmployeeAccessLevels.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_PI_Certificate", Storage:="_PI_Certificates", ThisKey:="EmployeeId", OtherKey:="EmployeeId_DormeVelEmployeeBasics_Approved")>  _
    Public Property PI_Certificates() As EntitySet(Of PI_Certificate)
        Get
            Return Me._PI_Certificates
        End Get
        Set
            Me._PI_Certificates.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="EmployeeId", OtherKey:="GestorCommercialId")>  _
    Public Property DormeVelProjectBasics() As EntitySet(Of DormeVelProjectBasic)
        Get
            Return Me._DormeVelProjectBasics
        End Get
        Set
            Me._DormeVelProjectBasics.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelProjectBasic1", Storage:="_DormeVelProjectBasics1", ThisKey:="EmployeeId", OtherKey:="GestorCommercialId2")>  _
    Public Property DormeVelProjectBasics1() As EntitySet(Of DormeVelProjectBasic)
        Get
            Return Me._DormeVelProjectBasics1
        End Get
        Set
            Me._DormeVelProjectBasics1.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="EmployeeId", OtherKey:="ScheduledTechnicoId")>  _
    Public Property DormeVelAgendamentors() As EntitySet(Of DormeVelAgendamentor)
        Get
            Return Me._DormeVelAgendamentors
        End Get
        Set
            Me._DormeVelAgendamentors.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelAgendamentor1", Storage:="_DormeVelAgendamentors1", ThisKey:="EmployeeId", OtherKey:="ID_EmployeeBasic_Salesman")>  _
    Public Property DormeVelAgendamentors1() As EntitySet(Of DormeVelAgendamentor)
        Get
            Return Me._DormeVelAgendamentors1
        End Get
        Set
            Me._DormeVelAgendamentors1.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelAgendamentor2", Storage:="_DormeVelAgendamentors2", ThisKey:="EmployeeId", OtherKey:="TechnicoId")>  _
    Public Property DormeVelAgendamentors2() As EntitySet(Of DormeVelAgendamentor)
        Get
            Return Me._DormeVelAgendamentors2
        End Get
        Set
            Me._DormeVelAgendamentors2.Assign(value)
        End Set
    End Property
    
    <Association(Name:="DormeVelMastBank_DormeVelEmployeeBasic", Storage:="_DormeVelMastBank", ThisKey:="Bankid", OtherKey:="BankId", IsForeignKey:=true)>  _
    Public Property DormeVelMastBank() As DormeVelMastBank
        Get
            Return Me._DormeVelMastBank.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastBank = Me._DormeVelMastBank.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastBank.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastBank.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._DormeVelMastBank.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._Bankid = value.BankId
                Else
                    Me._Bankid = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastBank")
            End If
        End Set
    End Property
    
    <Association(Name:="DormeVelMastCivilStatus_DormeVelEmployeeBasic", Storage:="_DormeVelMastCivilStatus", ThisKey:="CivilStatusID", OtherKey:="CivilStatusId", IsForeignKey:=true)>  _
    Public Property DormeVelMastCivilStatus() As DormeVelMastCivilStatus
        Get
            Return Me._DormeVelMastCivilStatus.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastCivilStatus = Me._DormeVelMastCivilStatus.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastCivilStatus.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastCivilStatus.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._DormeVelMastCivilStatus.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._CivilStatusID = value.CivilStatusId
                Else
                    Me._CivilStatusID = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastCivilStatus")
            End If
        End Set
    End Property
    
    <Association(Name:="DormeVelMastDesignation_DormeVelEmployeeBasic", Storage:="_DormeVelMastDesignation", ThisKey:="DesignationId", OtherKey:="DesignationId", IsForeignKey:=true)>  _
    Public Property DormeVelMastDesignation() As DormeVelMastDesignation
        Get
            Return Me._DormeVelMastDesignation.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastDesignation = Me._DormeVelMastDesignation.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastDesignation.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastDesignation.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._DormeVelMastDesignation.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._DesignationId = value.DesignationId
                Else
                    Me._DesignationId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastDesignation")
            End If
        End Set
    End Property
    
    <Association(Name:="DormeVelEmployeeBasic_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasic", ThisKey:="ID_Employees_DefaultSalesman", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
    Public Property dhu() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._ID_Employees_DefaultSalesman = value.EmployeeId
                Else
                    Me._ID_Employees_DefaultSalesman = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("dhu")
            End If
        End Set
    End Property
    
    <Association(Name:="Language_DormeVelEmployeeBasic", Storage:="_Language", ThisKey:="Id_Language", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property Language() As Language
        Get
            Return Me._Language.Entity
        End Get
        Set
            Dim previousValue As Language = Me._Language.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Language.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._Language.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._Language.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._Id_Language = value.ID
                Else
                    Me._Id_Language = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("Language")
            End If
        End Set
    End Property
    
    <Association(Name:="PI_Entity_DormeVelEmployeeBasic", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Entity() As PI_Entity
        Get
            Return Me._PI_Entity.Entity
        End Get
        Set
            Dim previousValue As PI_Entity = Me._PI_Entity.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Entity.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._PI_Entity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._ID_PI_Entity = value.ID
                Else
                    Me._ID_PI_Entity = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Entity")
            End If
        End Set
    End Property
    
    <Association(Name:="PI_UserGroup_DormeVelEmployeeBasic", Storage:="_PI_UserGroup", ThisKey:="ID_PI_UserGroup", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_UserGroup() As PI_UserGroup
        Get
            Return Me._PI_UserGroup.Entity
        End Get
        Set
            Dim previousValue As PI_UserGroup = Me._PI_UserGroup.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_UserGroup.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_UserGroup.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._PI_UserGroup.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._ID_PI_UserGroup = value.ID
                Else
                    Me._ID_PI_UserGroup = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_UserGroup")
            End If
        End Set
    End Property
    
    <Association(Name:="DormeVelMastTechnicoType_DormeVelEmployeeBasic", Storage:="_DormeVelMastTechnicoType", ThisKey:="TechnicoTypeId", OtherKey:="TechnicoTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastTechnicoType() As DormeVelMastTechnicoType
        Get
            Return Me._DormeVelMastTechnicoType.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastTechnicoType = Me._DormeVelMastTechnicoType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastTechnicoType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastTechnicoType.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._DormeVelMastTechnicoType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._TechnicoTypeId = value.TechnicoTypeId
                Else
                    Me._TechnicoTypeId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastTechnicoType")
            End If
        End Set
    End Property
    
    <Association(Name:="PI_Establishment_DormeVelEmployeeBasic", Storage:="_PI_Establishment", ThisKey:="ID_PI_Establishment", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Establishment() As PI_Establishment
        Get
            Return Me._PI_Establishment.Entity
        End Get
        Set
            Dim previousValue As PI_Establishment = Me._PI_Establishment.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Establishment.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Establishment.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._PI_Establishment.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._ID_PI_Establishment = value.ID
                Else
                    Me._ID_PI_Establishment = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Establishment")
            End If
        End Set
    End Property
    
    <Association(Name:="DormeVelAccessLevel_DormeVelEmployeeBasic", Storage:="_DormeVelAccessLevel", ThisKey:="AccessLevelId", OtherKey:="AccessLevelId", IsForeignKey:=true)>  _
    Public Property DormeVelAccessLevel() As DormeVelAccessLevel
        Get
            Return Me._DormeVelAccessLevel.Entity
        End Get
        Set
            Dim previousValue As DormeVelAccessLevel = Me._DormeVelAccessLevel.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelAccessLevel.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelAccessLevel.Entity = Nothing
                    previousValue.DormeVelEmployeeBasics.Remove(Me)
                End If
                Me._DormeVelAccessLevel.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelEmployeeBasics.Add(Me)
                    Me._AccessLevelId = value.AccessLevelId
                Else
                    Me._AccessLevelId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelAccessLevel")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, DormeVelEmployeeBasic.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelEmployeeRegions(ByVal entity As DormeVelEmployeeRegion)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelEmployeeRegions(ByVal entity As DormeVelEmployeeRegion)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelEmployeeAddresses(ByVal entity As DormeVelEmployeeAddress)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelEmployeeAddresses(ByVal entity As DormeVelEmployeeAddress)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelTranGroupMembers(ByVal entity As DormeVelTranGroupMember)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelTranGroupMembers(ByVal entity As DormeVelTranGroupMember)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos1(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos1(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos2(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic2 = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos2(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic2 = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos3(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic3 = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos3(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic3 = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos4(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic4 = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos4(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic4 = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos5(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic5 = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos5(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic5 = Nothing
    End Sub
    
    Private Sub attach_DormeVelPedidodoEsclarecimentos6(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic6 = Me
    End Sub
    
    Private Sub detach_DormeVelPedidodoEsclarecimentos6(ByVal entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic6 = Nothing
    End Sub
    
    Private Sub attach_DormeVelTranInternalMessages(ByVal entity As DormeVelTranInternalMessage)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelTranInternalMessages(ByVal entity As DormeVelTranInternalMessage)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelProjectSubReports(ByVal entity As DormeVelProjectSubReport)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_WELMERIAAlerts(ByVal entity As WELMERIAAlert)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_WELMERIAAlerts(ByVal entity As WELMERIAAlert)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelPITEAMs(ByVal entity As DormeVelPITEAM)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelPITEAMs(ByVal entity As DormeVelPITEAM)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelPITEAMs1(ByVal entity As DormeVelPITEAM)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Me
    End Sub
    
    Private Sub detach_DormeVelPITEAMs1(ByVal entity As DormeVelPITEAM)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Nothing
    End Sub
    
    Private Sub attach_PI_LicenseInfos(ByVal entity As PI_LicenseInfo)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_LicenseInfos(ByVal entity As PI_LicenseInfo)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_UserEquipments(ByVal entity As PI_UserEquipment)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_UserEquipments(ByVal entity As PI_UserEquipment)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_DeviceInfos(ByVal entity As PI_DeviceInfo)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_DeviceInfos(ByVal entity As PI_DeviceInfo)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_tblRelatorioTemplateUsers(ByVal entity As PI_tblRelatorioTemplateUser)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_tblRelatorioTemplateUsers(ByVal entity As PI_tblRelatorioTemplateUser)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_Notifications(ByVal entity As PI_Notification)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_Notifications(ByVal entity As PI_Notification)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_CertificateDatas(ByVal entity As PI_CertificateData)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_CertificateDatas(ByVal entity As PI_CertificateData)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_INSPECTIONCOMMENTs(ByVal entity As INSPECTIONCOMMENT)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_INSPECTIONCOMMENTs(ByVal entity As INSPECTIONCOMMENT)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_RESOURCE_ALLOCATORs(ByVal entity As PI_RESOURCE_ALLOCATOR)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_RESOURCE_ALLOCATORs(ByVal entity As PI_RESOURCE_ALLOCATOR)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_GridColumns(ByVal entity As GridColumn)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_GridColumns(ByVal entity As GridColumn)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_CompanyUsers(ByVal entity As CompanyUser)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_CompanyUsers(ByVal entity As CompanyUser)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_CompanyBranchUsers(ByVal entity As CompanyBranchUser)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_CompanyBranchUsers(ByVal entity As CompanyBranchUser)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelEmployeeServices(ByVal entity As DormeVelEmployeeService)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelEmployeeServices(ByVal entity As DormeVelEmployeeService)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_MivoMex_EmployeeSections(ByVal entity As PI_MivoMex_EmployeeSection)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_MivoMex_EmployeeSections(ByVal entity As PI_MivoMex_EmployeeSection)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_ActivityTrackers(ByVal entity As PI_ActivityTracker)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_ActivityTrackers(ByVal entity As PI_ActivityTracker)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_Transactions(ByVal entity As PI_Transaction)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_Transactions(ByVal entity As PI_Transaction)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_Entities(ByVal entity As PI_Entity)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.dhu = Me
    End Sub
    
    Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.dhu = Nothing
    End Sub
    
    Private Sub attach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_EmployeeAccessLevels(ByVal entity As PI_EmployeeAccessLevel)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_EmployeeAccessLevels(ByVal entity As PI_EmployeeAccessLevel)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_PI_Certificates(ByVal entity As PI_Certificate)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_PI_Certificates(ByVal entity As PI_Certificate)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectBasics1(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Me
    End Sub
    
    Private Sub detach_DormeVelProjectBasics1(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Nothing
    End Sub
    
    Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Me
    End Sub
    
    Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelAgendamentors1(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Me
    End Sub
    
    Private Sub detach_DormeVelAgendamentors1(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic1 = Nothing
    End Sub
    
    Private Sub attach_DormeVelAgendamentors2(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic2 = Me
    End Sub
    
    Private Sub detach_DormeVelAgendamentors2(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelEmployeeBasic2 = Nothing
    End Sub
End Class
