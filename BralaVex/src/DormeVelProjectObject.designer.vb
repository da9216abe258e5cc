<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelProjectObjects")>  _
Public Class DormeVelProjectObject
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ProjectObjectId As Integer
    
    Private _ProjectId As Integer
    
    Private _ObjectName As String
    
    Private _ParentId As System.Nullable(Of Integer)
    
    Private _GoObjectType As String
    
    Private _IsAddressInherited As Boolean
    
    Private _Address As String
    
    Private _Localidade As String
    
    Private _Lattitude As String
    
    Private _Longitude As String
    
    Private _Conselho As String
    
    Private _Distrito As String
    
    Private _CodigoPostal As String
    
    Private _CountryId As System.Nullable(Of Integer)
    
    Private _IsRelatorioapplicable As Boolean
    
    Private _Observations As String
    
    Private _NaturezaId As System.Nullable(Of Integer)
    
    Private _Idade As String
    
    Private _Area As String
    
    Private _TypologiaId As System.Nullable(Of Integer)
    
    Private _RelatorioTypeId As System.Nullable(Of Integer)
    
    Private _StartDate As System.Nullable(Of Date)
    
    Private _EndDate As System.Nullable(Of Date)
    
    Private _EmailId As String
    
    Private _Phone As String
    
    Private _EstablishmentID As System.Nullable(Of Long)
    
    Private _Activity As String
    
    Private _Seniority As String
    
    Private _NoOfEmployees As System.Nullable(Of Integer)
    
    Private _NoOfWorkingHours As System.Nullable(Of Integer)
    
    Private _ApplicableLaw As String
    
    Private _AdditionalInformation1 As String
    
    Private _AdditionalInformation2 As String
    
    Private _AdditionalInformation3 As String
    
    Private _ID_PI_CodeTRI_CEA As System.Nullable(Of Long)
    
    Private _BranchInsurance As String
    
    Private _DateOfPolicy As System.Nullable(Of Date)
    
    Private _ID_PI_Contacts As System.Nullable(Of Long)
    
    Private _StatusID_PI_StatusInformation As System.Nullable(Of Integer)
    
    Private _RowNo As Long
    
    Private _Code As String
    
    Private _INS_DIS_COUNT As Integer
    
    Private _INS_NO_DISP_COUNT As Integer
    
    Private _REINS_DIS_COUNT As Integer
    
    Private _REINS_NO_DISP_COUNT As Integer
    
    Private _TOTAL_COUNT As Integer
    
    Private _Source As String
    
    Private _CancelledReason As String
    
    Private _Erp_CompanyCode As String
    
    Private _ID_PI_Title As System.Nullable(Of Long)
    
    Private _ID_PI_PostalCode As System.Nullable(Of Long)
    
    Private _RegionId_DormeVelMastRegions As System.Nullable(Of Integer)
    
    Private _NIF As String
    
    Private _DoorNo As String
    
    Private _Floor As String
    
    Private _Block As String
    
    Private _Erp_AddressCode As String
    
    Private _Erp_ClientName As String
    
    Private _ID_PI_EconomicActivities_Brand As System.Nullable(Of Long)
    
    Private _Price As System.Nullable(Of Decimal)
    
    Private _VATPercent As System.Nullable(Of Decimal)
    
    Private _ID_LocationMaster As System.Nullable(Of Long)
    
    Private _ID_RigMaster As System.Nullable(Of Long)
    
    Private _CUIId As String
    
    Private _IsDeleted As Boolean
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _ValidityDate As System.Nullable(Of Date)
    
    Private _InspectionType As System.Nullable(Of Char)
    
    Private _ID_PI_RequestType As System.Nullable(Of Long)
    
    Private _ServiceNo As String
    
    Private _ID_PI_Entity_Comercializadora As System.Nullable(Of Long)
    
    Private _ID_Establishment_InvoiceAddress As System.Nullable(Of Long)
    
    Private _ID_PI_Entity_Distributor As System.Nullable(Of Long)
    
    Private _DormeVelProjectObjectAttributes As Global.System.Data.Linq.EntitySet(Of DormeVelProjectObjectAttribute)
    
    Private _DormeVelProjectObjectDocuments As Global.System.Data.Linq.EntitySet(Of DormeVelProjectObjectDocument)
    
    Private _DormeVelProjectRastrabilidades As Global.System.Data.Linq.EntitySet(Of DormeVelProjectRastrabilidade)
    
    Private _PI_TblServiceExecutionResults As Global.System.Data.Linq.EntitySet(Of PI_TblServiceExecutionResult)
    
    Private _PI_CoverageValues As Global.System.Data.Linq.EntitySet(Of PI_CoverageValue)
    
    Private _DormeVelProjectRelatorios As Global.System.Data.Linq.EntitySet(Of DormeVelProjectRelatorio)
    
    Private _PI_Defects As Global.System.Data.Linq.EntitySet(Of PI_Defect)
    
    Private _PI_INSP_IMPORT_DETAILs As Global.System.Data.Linq.EntitySet(Of PI_INSP_IMPORT_DETAIL)
    
    Private _PI_ProjectEntities As Global.System.Data.Linq.EntitySet(Of PI_ProjectEntity)
    
    Private _DormeVelProjectServices As Global.System.Data.Linq.EntitySet(Of DormeVelProjectService)
    
    Private _DormeVelProjectDocuments As Global.System.Data.Linq.EntitySet(Of DormeVelProjectDocument)
    
    Private _DormeVelProjectObjects As Global.System.Data.Linq.EntitySet(Of DormeVelProjectObject)
    
    Private _DormeVelAgendamentors As Global.System.Data.Linq.EntitySet(Of DormeVelAgendamentor)
    
    Private _DormeVelMastRelatorioType As Global.System.Data.Linq.EntityRef(Of DormeVelMastRelatorioType)
    
    Private _DormeVelMastCountry As Global.System.Data.Linq.EntityRef(Of DormeVelMastCountry)
    
    Private _PI_Contact As Global.System.Data.Linq.EntityRef(Of PI_Contact)
    
    Private _PI_EconomicActivity As Global.System.Data.Linq.EntityRef(Of PI_EconomicActivity)
    
    Private _PI_Entity As Global.System.Data.Linq.EntityRef(Of PI_Entity)
    
    Private _PI_PostalCode As Global.System.Data.Linq.EntityRef(Of PI_PostalCode)
    
    Private _PI_RequestType As Global.System.Data.Linq.EntityRef(Of PI_RequestType)
    
    Private _PI_Title As Global.System.Data.Linq.EntityRef(Of PI_Title)
    
    Private _DormeVelMastNatureza As Global.System.Data.Linq.EntityRef(Of DormeVelMastNatureza)
    
    Private _DormeVelProjectObject As Global.System.Data.Linq.EntityRef(Of DormeVelProjectObject)
    
    Private _PI_CodeTRI_CEA As Global.System.Data.Linq.EntityRef(Of PI_CodeTRI_CEA)
    
    Private _PI_Establishment As Global.System.Data.Linq.EntityRef(Of PI_Establishment)
    
    Private _DormeVelMastRegion As Global.System.Data.Linq.EntityRef(Of DormeVelMastRegion)
    
    Private _DormeVelMastRelatorioType1 As Global.System.Data.Linq.EntityRef(Of DormeVelMastRelatorioType)
    
    Private _DormeVelMastTypologia As Global.System.Data.Linq.EntityRef(Of DormeVelMastTypologia)
    
    Private _PI_Establishment1 As Global.System.Data.Linq.EntityRef(Of PI_Establishment)
    
    Private _DormeVelProjectBasic As Global.System.Data.Linq.EntityRef(Of DormeVelProjectBasic)
    
    Public Sub New()
        MyBase.New
        Me._DormeVelProjectObjectAttributes = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectObjectAttribute)(AddressOf Me.attach_DormeVelProjectObjectAttributes, AddressOf Me.detach_DormeVelProjectObjectAttributes)
        Me._DormeVelProjectObjectDocuments = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectObjectDocument)(AddressOf Me.attach_DormeVelProjectObjectDocuments, AddressOf Me.detach_DormeVelProjectObjectDocuments)
        Me._DormeVelProjectRastrabilidades = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectRastrabilidade)(AddressOf Me.attach_DormeVelProjectRastrabilidades, AddressOf Me.detach_DormeVelProjectRastrabilidades)
        Me._PI_TblServiceExecutionResults = New Global.System.Data.Linq.EntitySet(Of PI_TblServiceExecutionResult)(AddressOf Me.attach_PI_TblServiceExecutionResults, AddressOf Me.detach_PI_TblServiceExecutionResults)
        Me._PI_CoverageValues = New Global.System.Data.Linq.EntitySet(Of PI_CoverageValue)(AddressOf Me.attach_PI_CoverageValues, AddressOf Me.detach_PI_CoverageValues)
        Me._DormeVelProjectRelatorios = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectRelatorio)(AddressOf Me.attach_DormeVelProjectRelatorios, AddressOf Me.detach_DormeVelProjectRelatorios)
        Me._PI_Defects = New Global.System.Data.Linq.EntitySet(Of PI_Defect)(AddressOf Me.attach_PI_Defects, AddressOf Me.detach_PI_Defects)
        Me._PI_INSP_IMPORT_DETAILs = New Global.System.Data.Linq.EntitySet(Of PI_INSP_IMPORT_DETAIL)(AddressOf Me.attach_PI_INSP_IMPORT_DETAILs, AddressOf Me.detach_PI_INSP_IMPORT_DETAILs)
        Me._PI_ProjectEntities = New Global.System.Data.Linq.EntitySet(Of PI_ProjectEntity)(AddressOf Me.attach_PI_ProjectEntities, AddressOf Me.detach_PI_ProjectEntities)
        Me._DormeVelProjectServices = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectService)(AddressOf Me.attach_DormeVelProjectServices, AddressOf Me.detach_DormeVelProjectServices)
        Me._DormeVelProjectDocuments = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectDocument)(AddressOf Me.attach_DormeVelProjectDocuments, AddressOf Me.detach_DormeVelProjectDocuments)
        Me._DormeVelProjectObjects = New Global.System.Data.Linq.EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
        Me._DormeVelAgendamentors = New Global.System.Data.Linq.EntitySet(Of DormeVelAgendamentor)(AddressOf Me.attach_DormeVelAgendamentors, AddressOf Me.detach_DormeVelAgendamentors)
        Me._DormeVelMastRelatorioType = New Global.System.Data.Linq.EntityRef(Of DormeVelMastRelatorioType)()
        Me._DormeVelMastCountry = New Global.System.Data.Linq.EntityRef(Of DormeVelMastCountry)()
        Me._PI_Contact = New Global.System.Data.Linq.EntityRef(Of PI_Contact)()
        Me._PI_EconomicActivity = New Global.System.Data.Linq.EntityRef(Of PI_EconomicActivity)()
        Me._PI_Entity = New Global.System.Data.Linq.EntityRef(Of PI_Entity)()
        Me._PI_PostalCode = New Global.System.Data.Linq.EntityRef(Of PI_PostalCode)()
        Me._PI_RequestType = New Global.System.Data.Linq.EntityRef(Of PI_RequestType)()
        Me._PI_Title = New Global.System.Data.Linq.EntityRef(Of PI_Title)()
        Me._DormeVelMastNatureza = New Global.System.Data.Linq.EntityRef(Of DormeVelMastNatureza)()
        Me._DormeVelProjectObject = New Global.System.Data.Linq.EntityRef(Of DormeVelProjectObject)()
        Me._PI_CodeTRI_CEA = New Global.System.Data.Linq.EntityRef(Of PI_CodeTRI_CEA)()
        Me._PI_Establishment = New Global.System.Data.Linq.EntityRef(Of PI_Establishment)()
        Me._DormeVelMastRegion = New Global.System.Data.Linq.EntityRef(Of DormeVelMastRegion)()
        Me._DormeVelMastRelatorioType1 = New Global.System.Data.Linq.EntityRef(Of DormeVelMastRelatorioType)()
        Me._DormeVelMastTypologia = New Global.System.Data.Linq.EntityRef(Of DormeVelMastTypologia)()
        Me._PI_Establishment1 = New Global.System.Data.Linq.EntityRef(Of PI_Establishment)()
        Me._DormeVelProjectBasic = New Global.System.Data.Linq.EntityRef(Of DormeVelProjectBasic)()
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ProjectObjectId() As Integer
        Get
            Return Me._ProjectObjectId
        End Get
        Set
            If ((Me._ProjectObjectId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ProjectObjectId = value
                Me.SendPropertyChanged("ProjectObjectId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set
            If ((Me._ProjectId = value)  _
                        = false) Then
                If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ProjectId = value
                Me.SendPropertyChanged("ProjectId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectName", DbType:="VarChar(100)")>  _
    Public Property ObjectName() As String
        Get
            Return Me._ObjectName
        End Get
        Set
            If (String.Equals(Me._ObjectName, value) = false) Then
                Me.SendPropertyChanging
                Me._ObjectName = value
                Me.SendPropertyChanged("ObjectName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentId", DbType:="Int")>  _
    Public Property ParentId() As System.Nullable(Of Integer)
        Get
            Return Me._ParentId
        End Get
        Set
            If (Me._ParentId.Equals(value) = false) Then
                If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ParentId = value
                Me.SendPropertyChanged("ParentId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GoObjectType", DbType:="Char(2)")>  _
    Public Property GoObjectType() As String
        Get
            Return Me._GoObjectType
        End Get
        Set
            If (String.Equals(Me._GoObjectType, value) = false) Then
                Me.SendPropertyChanging
                Me._GoObjectType = value
                Me.SendPropertyChanged("GoObjectType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAddressInherited", DbType:="Bit NOT NULL")>  _
    Public Property IsAddressInherited() As Boolean
        Get
            Return Me._IsAddressInherited
        End Get
        Set
            If ((Me._IsAddressInherited = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsAddressInherited = value
                Me.SendPropertyChanged("IsAddressInherited")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(100)")>  _
    Public Property Address() As String
        Get
            Return Me._Address
        End Get
        Set
            If (String.Equals(Me._Address, value) = false) Then
                Me.SendPropertyChanging
                Me._Address = value
                Me.SendPropertyChanged("Address")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Localidade", DbType:="VarChar(50)")>  _
    Public Property Localidade() As String
        Get
            Return Me._Localidade
        End Get
        Set
            If (String.Equals(Me._Localidade, value) = false) Then
                Me.SendPropertyChanging
                Me._Localidade = value
                Me.SendPropertyChanged("Localidade")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Lattitude", DbType:="VarChar(30)")>  _
    Public Property Lattitude() As String
        Get
            Return Me._Lattitude
        End Get
        Set
            If (String.Equals(Me._Lattitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Lattitude = value
                Me.SendPropertyChanged("Lattitude")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set
            If (String.Equals(Me._Longitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Longitude = value
                Me.SendPropertyChanged("Longitude")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Conselho", DbType:="VarChar(50)")>  _
    Public Property Conselho() As String
        Get
            Return Me._Conselho
        End Get
        Set
            If (String.Equals(Me._Conselho, value) = false) Then
                Me.SendPropertyChanging
                Me._Conselho = value
                Me.SendPropertyChanged("Conselho")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Distrito", DbType:="VarChar(30)")>  _
    Public Property Distrito() As String
        Get
            Return Me._Distrito
        End Get
        Set
            If (String.Equals(Me._Distrito, value) = false) Then
                Me.SendPropertyChanging
                Me._Distrito = value
                Me.SendPropertyChanged("Distrito")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodigoPostal", DbType:="VarChar(20)")>  _
    Public Property CodigoPostal() As String
        Get
            Return Me._CodigoPostal
        End Get
        Set
            If (String.Equals(Me._CodigoPostal, value) = false) Then
                Me.SendPropertyChanging
                Me._CodigoPostal = value
                Me.SendPropertyChanged("CodigoPostal")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryId", DbType:="Int")>  _
    Public Property CountryId() As System.Nullable(Of Integer)
        Get
            Return Me._CountryId
        End Get
        Set
            If (Me._CountryId.Equals(value) = false) Then
                If Me._DormeVelMastCountry.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._CountryId = value
                Me.SendPropertyChanged("CountryId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsRelatorioapplicable", DbType:="Bit NOT NULL")>  _
    Public Property IsRelatorioapplicable() As Boolean
        Get
            Return Me._IsRelatorioapplicable
        End Get
        Set
            If ((Me._IsRelatorioapplicable = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsRelatorioapplicable = value
                Me.SendPropertyChanged("IsRelatorioapplicable")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="VarChar(8000)")>  _
    Public Property Observations() As String
        Get
            Return Me._Observations
        End Get
        Set
            If (String.Equals(Me._Observations, value) = false) Then
                Me.SendPropertyChanging
                Me._Observations = value
                Me.SendPropertyChanged("Observations")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId", DbType:="Int")>  _
    Public Property NaturezaId() As System.Nullable(Of Integer)
        Get
            Return Me._NaturezaId
        End Get
        Set
            If (Me._NaturezaId.Equals(value) = false) Then
                If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._NaturezaId = value
                Me.SendPropertyChanged("NaturezaId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Idade", DbType:="VarChar(15)")>  _
    Public Property Idade() As String
        Get
            Return Me._Idade
        End Get
        Set
            If (String.Equals(Me._Idade, value) = false) Then
                Me.SendPropertyChanging
                Me._Idade = value
                Me.SendPropertyChanged("Idade")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Area", DbType:="VarChar(15)")>  _
    Public Property Area() As String
        Get
            Return Me._Area
        End Get
        Set
            If (String.Equals(Me._Area, value) = false) Then
                Me.SendPropertyChanging
                Me._Area = value
                Me.SendPropertyChanged("Area")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypologiaId", DbType:="Int")>  _
    Public Property TypologiaId() As System.Nullable(Of Integer)
        Get
            Return Me._TypologiaId
        End Get
        Set
            If (Me._TypologiaId.Equals(value) = false) Then
                If Me._DormeVelMastTypologia.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._TypologiaId = value
                Me.SendPropertyChanged("TypologiaId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTypeId", DbType:="Int")>  _
    Public Property RelatorioTypeId() As System.Nullable(Of Integer)
        Get
            Return Me._RelatorioTypeId
        End Get
        Set
            If (Me._RelatorioTypeId.Equals(value) = false) Then
                If (Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue  _
                            OrElse Me._DormeVelMastRelatorioType1.HasLoadedOrAssignedValue) Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._RelatorioTypeId = value
                Me.SendPropertyChanged("RelatorioTypeId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="DateTime")>  _
    Public Property StartDate() As System.Nullable(Of Date)
        Get
            Return Me._StartDate
        End Get
        Set
            If (Me._StartDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._StartDate = value
                Me.SendPropertyChanged("StartDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndDate", DbType:="DateTime")>  _
    Public Property EndDate() As System.Nullable(Of Date)
        Get
            Return Me._EndDate
        End Get
        Set
            If (Me._EndDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EndDate = value
                Me.SendPropertyChanged("EndDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmailId", DbType:="VarChar(50)")>  _
    Public Property EmailId() As String
        Get
            Return Me._EmailId
        End Get
        Set
            If (String.Equals(Me._EmailId, value) = false) Then
                Me.SendPropertyChanging
                Me._EmailId = value
                Me.SendPropertyChanged("EmailId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Phone", DbType:="VarChar(20)")>  _
    Public Property Phone() As String
        Get
            Return Me._Phone
        End Get
        Set
            If (String.Equals(Me._Phone, value) = false) Then
                Me.SendPropertyChanging
                Me._Phone = value
                Me.SendPropertyChanged("Phone")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EstablishmentID", DbType:="BigInt")>  _
    Public Property EstablishmentID() As System.Nullable(Of Long)
        Get
            Return Me._EstablishmentID
        End Get
        Set
            If (Me._EstablishmentID.Equals(value) = false) Then
                If (Me._PI_Establishment.HasLoadedOrAssignedValue  _
                            OrElse Me._PI_Establishment1.HasLoadedOrAssignedValue) Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._EstablishmentID = value
                Me.SendPropertyChanged("EstablishmentID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Activity", DbType:="NVarChar(400)")>  _
    Public Property Activity() As String
        Get
            Return Me._Activity
        End Get
        Set
            If (String.Equals(Me._Activity, value) = false) Then
                Me.SendPropertyChanging
                Me._Activity = value
                Me.SendPropertyChanged("Activity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Seniority", DbType:="NVarChar(400)")>  _
    Public Property Seniority() As String
        Get
            Return Me._Seniority
        End Get
        Set
            If (String.Equals(Me._Seniority, value) = false) Then
                Me.SendPropertyChanging
                Me._Seniority = value
                Me.SendPropertyChanged("Seniority")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NoOfEmployees", DbType:="Int")>  _
    Public Property NoOfEmployees() As System.Nullable(Of Integer)
        Get
            Return Me._NoOfEmployees
        End Get
        Set
            If (Me._NoOfEmployees.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._NoOfEmployees = value
                Me.SendPropertyChanged("NoOfEmployees")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NoOfWorkingHours", DbType:="Int")>  _
    Public Property NoOfWorkingHours() As System.Nullable(Of Integer)
        Get
            Return Me._NoOfWorkingHours
        End Get
        Set
            If (Me._NoOfWorkingHours.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._NoOfWorkingHours = value
                Me.SendPropertyChanged("NoOfWorkingHours")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApplicableLaw", DbType:="NVarChar(500)")>  _
    Public Property ApplicableLaw() As String
        Get
            Return Me._ApplicableLaw
        End Get
        Set
            If (String.Equals(Me._ApplicableLaw, value) = false) Then
                Me.SendPropertyChanging
                Me._ApplicableLaw = value
                Me.SendPropertyChanged("ApplicableLaw")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AdditionalInformation1", DbType:="NVarChar(500)")>  _
    Public Property AdditionalInformation1() As String
        Get
            Return Me._AdditionalInformation1
        End Get
        Set
            If (String.Equals(Me._AdditionalInformation1, value) = false) Then
                Me.SendPropertyChanging
                Me._AdditionalInformation1 = value
                Me.SendPropertyChanged("AdditionalInformation1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AdditionalInformation2", DbType:="NVarChar(500)")>  _
    Public Property AdditionalInformation2() As String
        Get
            Return Me._AdditionalInformation2
        End Get
        Set
            If (String.Equals(Me._AdditionalInformation2, value) = false) Then
                Me.SendPropertyChanging
                Me._AdditionalInformation2 = value
                Me.SendPropertyChanged("AdditionalInformation2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AdditionalInformation3", DbType:="NVarChar(500)")>  _
    Public Property AdditionalInformation3() As String
        Get
            Return Me._AdditionalInformation3
        End Get
        Set
            If (String.Equals(Me._AdditionalInformation3, value) = false) Then
                Me.SendPropertyChanging
                Me._AdditionalInformation3 = value
                Me.SendPropertyChanged("AdditionalInformation3")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_CodeTRI_CEA", DbType:="BigInt")>  _
    Public Property ID_PI_CodeTRI_CEA() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_CodeTRI_CEA
        End Get
        Set
            If (Me._ID_PI_CodeTRI_CEA.Equals(value) = false) Then
                If Me._PI_CodeTRI_CEA.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_CodeTRI_CEA = value
                Me.SendPropertyChanged("ID_PI_CodeTRI_CEA")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BranchInsurance", DbType:="NVarChar(100)")>  _
    Public Property BranchInsurance() As String
        Get
            Return Me._BranchInsurance
        End Get
        Set
            If (String.Equals(Me._BranchInsurance, value) = false) Then
                Me.SendPropertyChanging
                Me._BranchInsurance = value
                Me.SendPropertyChanged("BranchInsurance")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateOfPolicy", DbType:="DateTime")>  _
    Public Property DateOfPolicy() As System.Nullable(Of Date)
        Get
            Return Me._DateOfPolicy
        End Get
        Set
            If (Me._DateOfPolicy.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DateOfPolicy = value
                Me.SendPropertyChanged("DateOfPolicy")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Contacts", DbType:="BigInt")>  _
    Public Property ID_PI_Contacts() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Contacts
        End Get
        Set
            If (Me._ID_PI_Contacts.Equals(value) = false) Then
                If Me._PI_Contact.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Contacts = value
                Me.SendPropertyChanged("ID_PI_Contacts")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusID_PI_StatusInformation", DbType:="Int")>  _
    Public Property StatusID_PI_StatusInformation() As System.Nullable(Of Integer)
        Get
            Return Me._StatusID_PI_StatusInformation
        End Get
        Set
            If (Me._StatusID_PI_StatusInformation.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._StatusID_PI_StatusInformation = value
                Me.SendPropertyChanged("StatusID_PI_StatusInformation")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RowNo", DbType:="BigInt NOT NULL")>  _
    Public Property RowNo() As Long
        Get
            Return Me._RowNo
        End Get
        Set
            If ((Me._RowNo = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._RowNo = value
                Me.SendPropertyChanged("RowNo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(60)")>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            If (String.Equals(Me._Code, value) = false) Then
                Me.SendPropertyChanging
                Me._Code = value
                Me.SendPropertyChanged("Code")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_INS_DIS_COUNT", DbType:="Int NOT NULL")>  _
    Public Property INS_DIS_COUNT() As Integer
        Get
            Return Me._INS_DIS_COUNT
        End Get
        Set
            If ((Me._INS_DIS_COUNT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._INS_DIS_COUNT = value
                Me.SendPropertyChanged("INS_DIS_COUNT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_INS_NO_DISP_COUNT", DbType:="Int NOT NULL")>  _
    Public Property INS_NO_DISP_COUNT() As Integer
        Get
            Return Me._INS_NO_DISP_COUNT
        End Get
        Set
            If ((Me._INS_NO_DISP_COUNT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._INS_NO_DISP_COUNT = value
                Me.SendPropertyChanged("INS_NO_DISP_COUNT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_REINS_DIS_COUNT", DbType:="Int NOT NULL")>  _
    Public Property REINS_DIS_COUNT() As Integer
        Get
            Return Me._REINS_DIS_COUNT
        End Get
        Set
            If ((Me._REINS_DIS_COUNT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._REINS_DIS_COUNT = value
                Me.SendPropertyChanged("REINS_DIS_COUNT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_REINS_NO_DISP_COUNT", DbType:="Int NOT NULL")>  _
    Public Property REINS_NO_DISP_COUNT() As Integer
        Get
            Return Me._REINS_NO_DISP_COUNT
        End Get
        Set
            If ((Me._REINS_NO_DISP_COUNT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._REINS_NO_DISP_COUNT = value
                Me.SendPropertyChanged("REINS_NO_DISP_COUNT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TOTAL_COUNT", DbType:="Int NOT NULL")>  _
    Public Property TOTAL_COUNT() As Integer
        Get
            Return Me._TOTAL_COUNT
        End Get
        Set
            If ((Me._TOTAL_COUNT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._TOTAL_COUNT = value
                Me.SendPropertyChanged("TOTAL_COUNT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Source", DbType:="VarChar(100)")>  _
    Public Property Source() As String
        Get
            Return Me._Source
        End Get
        Set
            If (String.Equals(Me._Source, value) = false) Then
                Me.SendPropertyChanging
                Me._Source = value
                Me.SendPropertyChanged("Source")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CancelledReason", DbType:="VarChar(500)")>  _
    Public Property CancelledReason() As String
        Get
            Return Me._CancelledReason
        End Get
        Set
            If (String.Equals(Me._CancelledReason, value) = false) Then
                Me.SendPropertyChanging
                Me._CancelledReason = value
                Me.SendPropertyChanged("CancelledReason")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Erp_CompanyCode", DbType:="VarChar(30)")>  _
    Public Property Erp_CompanyCode() As String
        Get
            Return Me._Erp_CompanyCode
        End Get
        Set
            If (String.Equals(Me._Erp_CompanyCode, value) = false) Then
                Me.SendPropertyChanging
                Me._Erp_CompanyCode = value
                Me.SendPropertyChanged("Erp_CompanyCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Title", DbType:="BigInt")>  _
    Public Property ID_PI_Title() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Title
        End Get
        Set
            If (Me._ID_PI_Title.Equals(value) = false) Then
                If Me._PI_Title.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Title = value
                Me.SendPropertyChanged("ID_PI_Title")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_PostalCode", DbType:="BigInt")>  _
    Public Property ID_PI_PostalCode() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_PostalCode
        End Get
        Set
            If (Me._ID_PI_PostalCode.Equals(value) = false) Then
                If Me._PI_PostalCode.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_PostalCode = value
                Me.SendPropertyChanged("ID_PI_PostalCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RegionId_DormeVelMastRegions", DbType:="Int")>  _
    Public Property RegionId_DormeVelMastRegions() As System.Nullable(Of Integer)
        Get
            Return Me._RegionId_DormeVelMastRegions
        End Get
        Set
            If (Me._RegionId_DormeVelMastRegions.Equals(value) = false) Then
                If Me._DormeVelMastRegion.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._RegionId_DormeVelMastRegions = value
                Me.SendPropertyChanged("RegionId_DormeVelMastRegions")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIF", DbType:="VarChar(50)")>  _
    Public Property NIF() As String
        Get
            Return Me._NIF
        End Get
        Set
            If (String.Equals(Me._NIF, value) = false) Then
                Me.SendPropertyChanging
                Me._NIF = value
                Me.SendPropertyChanged("NIF")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DoorNo", DbType:="VarChar(10)")>  _
    Public Property DoorNo() As String
        Get
            Return Me._DoorNo
        End Get
        Set
            If (String.Equals(Me._DoorNo, value) = false) Then
                Me.SendPropertyChanging
                Me._DoorNo = value
                Me.SendPropertyChanged("DoorNo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Floor", DbType:="VarChar(10)")>  _
    Public Property Floor() As String
        Get
            Return Me._Floor
        End Get
        Set
            If (String.Equals(Me._Floor, value) = false) Then
                Me.SendPropertyChanging
                Me._Floor = value
                Me.SendPropertyChanged("Floor")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Block", DbType:="VarChar(10)")>  _
    Public Property Block() As String
        Get
            Return Me._Block
        End Get
        Set
            If (String.Equals(Me._Block, value) = false) Then
                Me.SendPropertyChanging
                Me._Block = value
                Me.SendPropertyChanged("Block")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Erp_AddressCode", DbType:="VarChar(30)")>  _
    Public Property Erp_AddressCode() As String
        Get
            Return Me._Erp_AddressCode
        End Get
        Set
            If (String.Equals(Me._Erp_AddressCode, value) = false) Then
                Me.SendPropertyChanging
                Me._Erp_AddressCode = value
                Me.SendPropertyChanged("Erp_AddressCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Erp_ClientName", DbType:="VarChar(300)")>  _
    Public Property Erp_ClientName() As String
        Get
            Return Me._Erp_ClientName
        End Get
        Set
            If (String.Equals(Me._Erp_ClientName, value) = false) Then
                Me.SendPropertyChanging
                Me._Erp_ClientName = value
                Me.SendPropertyChanged("Erp_ClientName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EconomicActivities_Brand", DbType:="BigInt")>  _
    Public Property ID_PI_EconomicActivities_Brand() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_EconomicActivities_Brand
        End Get
        Set
            If (Me._ID_PI_EconomicActivities_Brand.Equals(value) = false) Then
                If Me._PI_EconomicActivity.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_EconomicActivities_Brand = value
                Me.SendPropertyChanged("ID_PI_EconomicActivities_Brand")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Price", DbType:="Decimal(18,2)")>  _
    Public Property Price() As System.Nullable(Of Decimal)
        Get
            Return Me._Price
        End Get
        Set
            If (Me._Price.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Price = value
                Me.SendPropertyChanged("Price")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VATPercent", DbType:="Decimal(18,2)")>  _
    Public Property VATPercent() As System.Nullable(Of Decimal)
        Get
            Return Me._VATPercent
        End Get
        Set
            If (Me._VATPercent.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._VATPercent = value
                Me.SendPropertyChanged("VATPercent")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_LocationMaster", DbType:="BigInt")>  _
    Public Property ID_LocationMaster() As System.Nullable(Of Long)
        Get
            Return Me._ID_LocationMaster
        End Get
        Set
            If (Me._ID_LocationMaster.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_LocationMaster = value
                Me.SendPropertyChanged("ID_LocationMaster")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_RigMaster", DbType:="BigInt")>  _
    Public Property ID_RigMaster() As System.Nullable(Of Long)
        Get
            Return Me._ID_RigMaster
        End Get
        Set
            If (Me._ID_RigMaster.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_RigMaster = value
                Me.SendPropertyChanged("ID_RigMaster")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CUIId", DbType:="VarChar(20)")>  _
    Public Property CUIId() As String
        Get
            Return Me._CUIId
        End Get
        Set
            If (String.Equals(Me._CUIId, value) = false) Then
                Me.SendPropertyChanging
                Me._CUIId = value
                Me.SendPropertyChanged("CUIId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit NOT NULL")>  _
    Public Property IsDeleted() As Boolean
        Get
            Return Me._IsDeleted
        End Get
        Set
            If ((Me._IsDeleted = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsDeleted = value
                Me.SendPropertyChanged("IsDeleted")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set
            If (Me._CreatedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If (Me._ModifiedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityDate", DbType:="DateTime")>  _
    Public Property ValidityDate() As System.Nullable(Of Date)
        Get
            Return Me._ValidityDate
        End Get
        Set
            If (Me._ValidityDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ValidityDate = value
                Me.SendPropertyChanged("ValidityDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionType", DbType:="Char(1)")>  _
    Public Property InspectionType() As System.Nullable(Of Char)
        Get
            Return Me._InspectionType
        End Get
        Set
            If (Me._InspectionType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InspectionType = value
                Me.SendPropertyChanged("InspectionType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_RequestType", DbType:="BigInt")>  _
    Public Property ID_PI_RequestType() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_RequestType
        End Get
        Set
            If (Me._ID_PI_RequestType.Equals(value) = false) Then
                If Me._PI_RequestType.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_RequestType = value
                Me.SendPropertyChanged("ID_PI_RequestType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceNo", DbType:="VarChar(20)")>  _
    Public Property ServiceNo() As String
        Get
            Return Me._ServiceNo
        End Get
        Set
            If (String.Equals(Me._ServiceNo, value) = false) Then
                Me.SendPropertyChanging
                Me._ServiceNo = value
                Me.SendPropertyChanged("ServiceNo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity_Comercializadora", DbType:="BigInt")>  _
    Public Property ID_PI_Entity_Comercializadora() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity_Comercializadora
        End Get
        Set
            If (Me._ID_PI_Entity_Comercializadora.Equals(value) = false) Then
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Entity_Comercializadora = value
                Me.SendPropertyChanged("ID_PI_Entity_Comercializadora")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Establishment_InvoiceAddress", DbType:="BigInt")>  _
    Public Property ID_Establishment_InvoiceAddress() As System.Nullable(Of Long)
        Get
            Return Me._ID_Establishment_InvoiceAddress
        End Get
        Set
            If (Me._ID_Establishment_InvoiceAddress.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_Establishment_InvoiceAddress = value
                Me.SendPropertyChanged("ID_Establishment_InvoiceAddress")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity_Distributor", DbType:="BigInt")>  _
    Public Property ID_PI_Entity_Distributor() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity_Distributor
        End Get
        Set
            If (Me._ID_PI_Entity_Distributor.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_PI_Entity_Distributor = value
                Me.SendPropertyChanged("ID_PI_Entity_Distributor")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectObjectAttribute", Storage:="_DormeVelProjectObjectAttributes", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelProjectObjectAttributes() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectObjectAttribute)
        Get
            Return Me._DormeVelProjectObjectAttributes
        End Get
        Set
            Me._DormeVelProjectObjectAttributes.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectObjectDocument", Storage:="_DormeVelProjectObjectDocuments", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelProjectObjectDocuments() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectObjectDocument)
        Get
            Return Me._DormeVelProjectObjectDocuments
        End Get
        Set
            Me._DormeVelProjectObjectDocuments.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectRastrabilidades", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelProjectRastrabilidades() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectRastrabilidade)
        Get
            Return Me._DormeVelProjectRastrabilidades
        End Get
        Set
            Me._DormeVelProjectRastrabilidades.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_TblServiceExecutionResult", Storage:="_PI_TblServiceExecutionResults", ThisKey:="ProjectObjectId", OtherKey:="ObjectId")>  _
    Public Property PI_TblServiceExecutionResults() As Global.System.Data.Linq.EntitySet(Of PI_TblServiceExecutionResult)
        Get
            Return Me._PI_TblServiceExecutionResults
        End Get
        Set
            Me._PI_TblServiceExecutionResults.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_CoverageValue", Storage:="_PI_CoverageValues", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property PI_CoverageValues() As Global.System.Data.Linq.EntitySet(Of PI_CoverageValue)
        Get
            Return Me._PI_CoverageValues
        End Get
        Set
            Me._PI_CoverageValues.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectRelatorio", Storage:="_DormeVelProjectRelatorios", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelProjectRelatorios() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectRelatorio)
        Get
            Return Me._DormeVelProjectRelatorios
        End Get
        Set
            Me._DormeVelProjectRelatorios.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_Defect", Storage:="_PI_Defects", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectID_DormeVelProjectObjects")>  _
    Public Property PI_Defects() As Global.System.Data.Linq.EntitySet(Of PI_Defect)
        Get
            Return Me._PI_Defects
        End Get
        Set
            Me._PI_Defects.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_INSP_IMPORT_DETAIL", Storage:="_PI_INSP_IMPORT_DETAILs", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId_DormeVelProjectObjects")>  _
    Public Property PI_INSP_IMPORT_DETAILs() As Global.System.Data.Linq.EntitySet(Of PI_INSP_IMPORT_DETAIL)
        Get
            Return Me._PI_INSP_IMPORT_DETAILs
        End Get
        Set
            Me._PI_INSP_IMPORT_DETAILs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_ProjectEntity", Storage:="_PI_ProjectEntities", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId_DormeVelProjectObjects")>  _
    Public Property PI_ProjectEntities() As Global.System.Data.Linq.EntitySet(Of PI_ProjectEntity)
        Get
            Return Me._PI_ProjectEntities
        End Get
        Set
            Me._PI_ProjectEntities.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectService", Storage:="_DormeVelProjectServices", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelProjectServices() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectService)
        Get
            Return Me._DormeVelProjectServices
        End Get
        Set
            Me._DormeVelProjectServices.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectDocument", Storage:="_DormeVelProjectDocuments", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelProjectDocuments() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectDocument)
        Get
            Return Me._DormeVelProjectDocuments
        End Get
        Set
            Me._DormeVelProjectDocuments.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ProjectObjectId", OtherKey:="ParentId")>  _
    Public Property DormeVelProjectObjects() As Global.System.Data.Linq.EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelAgendamentor", Storage:="_DormeVelAgendamentors", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId")>  _
    Public Property DormeVelAgendamentors() As Global.System.Data.Linq.EntitySet(Of DormeVelAgendamentor)
        Get
            Return Me._DormeVelAgendamentors
        End Get
        Set
            Me._DormeVelAgendamentors.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectObject", Storage:="_DormeVelMastRelatorioType", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastRelatorioType() As DormeVelMastRelatorioType
        Get
            Return Me._DormeVelMastRelatorioType.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastRelatorioType = Me._DormeVelMastRelatorioType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastRelatorioType.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelMastRelatorioType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._RelatorioTypeId = value.RelatorioTypeId
                Else
                    Me._RelatorioTypeId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastRelatorioType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastCountry_DormeVelProjectObject", Storage:="_DormeVelMastCountry", ThisKey:="CountryId", OtherKey:="CountryId", IsForeignKey:=true)>  _
    Public Property DormeVelMastCountry() As DormeVelMastCountry
        Get
            Return Me._DormeVelMastCountry.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastCountry = Me._DormeVelMastCountry.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastCountry.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastCountry.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelMastCountry.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._CountryId = value.CountryId
                Else
                    Me._CountryId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastCountry")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Contact_DormeVelProjectObject", Storage:="_PI_Contact", ThisKey:="ID_PI_Contacts", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Contact() As PI_Contact
        Get
            Return Me._PI_Contact.Entity
        End Get
        Set
            Dim previousValue As PI_Contact = Me._PI_Contact.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Contact.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Contact.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_Contact.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_Contacts = value.ID
                Else
                    Me._ID_PI_Contacts = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Contact")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EconomicActivity_DormeVelProjectObject", Storage:="_PI_EconomicActivity", ThisKey:="ID_PI_EconomicActivities_Brand", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_EconomicActivity() As PI_EconomicActivity
        Get
            Return Me._PI_EconomicActivity.Entity
        End Get
        Set
            Dim previousValue As PI_EconomicActivity = Me._PI_EconomicActivity.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_EconomicActivity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_EconomicActivity.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_EconomicActivity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_EconomicActivities_Brand = value.ID
                Else
                    Me._ID_PI_EconomicActivities_Brand = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_EconomicActivity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelProjectObject", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity_Comercializadora", OtherKey:="ID", IsForeignKey:=true)>  _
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
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_Entity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_Entity_Comercializadora = value.ID
                Else
                    Me._ID_PI_Entity_Comercializadora = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Entity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PostalCode_DormeVelProjectObject", Storage:="_PI_PostalCode", ThisKey:="ID_PI_PostalCode", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_PostalCode() As PI_PostalCode
        Get
            Return Me._PI_PostalCode.Entity
        End Get
        Set
            Dim previousValue As PI_PostalCode = Me._PI_PostalCode.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_PostalCode.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_PostalCode.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_PostalCode.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_PostalCode = value.ID
                Else
                    Me._ID_PI_PostalCode = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_PostalCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_DormeVelProjectObject", Storage:="_PI_RequestType", ThisKey:="ID_PI_RequestType", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_RequestType() As PI_RequestType
        Get
            Return Me._PI_RequestType.Entity
        End Get
        Set
            Dim previousValue As PI_RequestType = Me._PI_RequestType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_RequestType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_RequestType.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_RequestType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_RequestType = value.ID
                Else
                    Me._ID_PI_RequestType = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_RequestType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Title_DormeVelProjectObject", Storage:="_PI_Title", ThisKey:="ID_PI_Title", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Title() As PI_Title
        Get
            Return Me._PI_Title.Entity
        End Get
        Set
            Dim previousValue As PI_Title = Me._PI_Title.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Title.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Title.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_Title.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_Title = value.ID
                Else
                    Me._ID_PI_Title = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Title")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastNatureza_DormeVelProjectObject", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId", OtherKey:="NaturezaId", IsForeignKey:=true)>  _
    Public Property DormeVelMastNatureza() As DormeVelMastNatureza
        Get
            Return Me._DormeVelMastNatureza.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastNatureza = Me._DormeVelMastNatureza.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastNatureza.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastNatureza.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelMastNatureza.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._NaturezaId = value.NaturezaId
                Else
                    Me._NaturezaId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastNatureza")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelProjectObject", Storage:="_DormeVelProjectObject", ThisKey:="ParentId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
    Public Property dhv() As DormeVelProjectObject
        Get
            Return Me._DormeVelProjectObject.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectObject.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelProjectObject.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ParentId = value.ProjectObjectId
                Else
                    Me._ParentId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("dhv")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_CodeTRI_CEA_DormeVelProjectObject", Storage:="_PI_CodeTRI_CEA", ThisKey:="ID_PI_CodeTRI_CEA", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_CodeTRI_CEA() As PI_CodeTRI_CEA
        Get
            Return Me._PI_CodeTRI_CEA.Entity
        End Get
        Set
            Dim previousValue As PI_CodeTRI_CEA = Me._PI_CodeTRI_CEA.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_CodeTRI_CEA.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_CodeTRI_CEA.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_CodeTRI_CEA.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ID_PI_CodeTRI_CEA = value.ID
                Else
                    Me._ID_PI_CodeTRI_CEA = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_CodeTRI_CEA")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelProjectObject", Storage:="_PI_Establishment", ThisKey:="EstablishmentID", OtherKey:="ID", IsForeignKey:=true)>  _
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
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._PI_Establishment.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._EstablishmentID = value.ID
                Else
                    Me._EstablishmentID = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Establishment")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRegion_DormeVelProjectObject", Storage:="_DormeVelMastRegion", ThisKey:="RegionId_DormeVelMastRegions", OtherKey:="RegionId", IsForeignKey:=true)>  _
    Public Property DormeVelMastRegion() As DormeVelMastRegion
        Get
            Return Me._DormeVelMastRegion.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastRegion = Me._DormeVelMastRegion.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastRegion.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastRegion.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelMastRegion.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._RegionId_DormeVelMastRegions = value.RegionId
                Else
                    Me._RegionId_DormeVelMastRegions = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastRegion")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRelatorioType_DormeVelProjectObject1", Storage:="_DormeVelMastRelatorioType1", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastRelatorioType1() As DormeVelMastRelatorioType
        Get
            Return Me._DormeVelMastRelatorioType1.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastRelatorioType = Me._DormeVelMastRelatorioType1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastRelatorioType1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastRelatorioType1.Entity = Nothing
                    previousValue.DormeVelProjectObjects1.Remove(Me)
                End If
                Me._DormeVelMastRelatorioType1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects1.Add(Me)
                    Me._RelatorioTypeId = value.RelatorioTypeId
                Else
                    Me._RelatorioTypeId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastRelatorioType1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastTypologia_DormeVelProjectObject", Storage:="_DormeVelMastTypologia", ThisKey:="TypologiaId", OtherKey:="TypologiaId", IsForeignKey:=true)>  _
    Public Property DormeVelMastTypologia() As DormeVelMastTypologia
        Get
            Return Me._DormeVelMastTypologia.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastTypologia = Me._DormeVelMastTypologia.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastTypologia.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastTypologia.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelMastTypologia.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._TypologiaId = value.TypologiaId
                Else
                    Me._TypologiaId = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelMastTypologia")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelProjectObject1", Storage:="_PI_Establishment1", ThisKey:="EstablishmentID", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Establishment1() As PI_Establishment
        Get
            Return Me._PI_Establishment1.Entity
        End Get
        Set
            Dim previousValue As PI_Establishment = Me._PI_Establishment1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Establishment1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Establishment1.Entity = Nothing
                    previousValue.DormeVelProjectObjects1.Remove(Me)
                End If
                Me._PI_Establishment1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects1.Add(Me)
                    Me._EstablishmentID = value.ID
                Else
                    Me._EstablishmentID = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Establishment1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelProjectObject", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectBasic() As DormeVelProjectBasic
        Get
            Return Me._DormeVelProjectBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectBasic.Entity = Nothing
                    previousValue.DormeVelProjectObjects.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelProjectObjects.Add(Me)
                    Me._ProjectId = value.ProjectId
                Else
                    Me._ProjectId = 0
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectObjectDocuments(ByVal entity As DormeVelProjectObjectDocument)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelProjectObjectDocuments(ByVal entity As DormeVelProjectObjectDocument)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelProjectRastrabilidades(ByVal entity As DormeVelProjectRastrabilidade)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_PI_TblServiceExecutionResults(ByVal entity As PI_TblServiceExecutionResult)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_PI_TblServiceExecutionResults(ByVal entity As PI_TblServiceExecutionResult)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_PI_CoverageValues(ByVal entity As PI_CoverageValue)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_PI_CoverageValues(ByVal entity As PI_CoverageValue)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelProjectRelatorios(ByVal entity As DormeVelProjectRelatorio)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_PI_Defects(ByVal entity As PI_Defect)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_PI_Defects(ByVal entity As PI_Defect)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_PI_INSP_IMPORT_DETAILs(ByVal entity As PI_INSP_IMPORT_DETAIL)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_PI_INSP_IMPORT_DETAILs(ByVal entity As PI_INSP_IMPORT_DETAIL)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_PI_ProjectEntities(ByVal entity As PI_ProjectEntity)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_PI_ProjectEntities(ByVal entity As PI_ProjectEntity)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectServices(ByVal entity As DormeVelProjectService)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelProjectServices(ByVal entity As DormeVelProjectService)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelProjectDocuments(ByVal entity As DormeVelProjectDocument)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging
        entity.dhv = Me
    End Sub
    
    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging
        entity.dhv = Nothing
    End Sub
    
    Private Sub attach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Me
    End Sub
    
    Private Sub detach_DormeVelAgendamentors(ByVal entity As DormeVelAgendamentor)
        Me.SendPropertyChanging
        entity.DormeVelProjectObject = Nothing
    End Sub
End Class
