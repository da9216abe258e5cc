Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
''' <summary>
''' Maps one row of dbo.DormeVelClientBasic. Scalar properties map its columns. The EntitySet
''' properties list the child rows that carry this ClientID, and the EntityRef properties point to
''' the rows this client refers to by key.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelClientBasic")>  _
Public Class DormeVelClientBasic
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' PropertyChangingEventArgs carries only a name, so one instance with an empty name serves
	''' every raise from every client object and saves an allocation per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Backing field for the key. The column mapping names this field as its Storage, so LINQ to
	''' SQL writes loaded rows straight into it and no PropertyChanging or PropertyChanged event
	''' fires during a load. The same holds for every column field in this class, which is why the
	''' setters' events only ever reflect changes made by code after loading.
	''' </summary>
	Private _ClientID As Integer
	
	Private _ClientCode As String
	
	Private _ClientName As String
	
	''' <summary>
	''' Two paths write this field. The GestorCommercialId setter raises events under that name. The
	''' DormeVelEmployeeBasic setter assigns the field directly and raises only the reference name.
	''' Code that must notice every change of the commercial id therefore has to listen for both
	''' names.
	''' </summary>
	Private _GestorCommercialId As System.Nullable(Of Integer)
	
	Private _NIF As String
	
	Private _Mobile As String
	
	Private _Phone As String
	
	Private _Fax As String
	
	Private _EmailId As String
	
	''' <summary>
	''' The same two-path rule applies here. Either the ClientTypeId setter or the
	''' DormeVelMastClientType setter may write this field, and only the first one raises an event
	''' named ClientTypeId.
	''' </summary>
	Private _ClientTypeId As System.Nullable(Of Integer)
	
	''' <summary>
	''' This field is written by the ClientProfileId setter or by the DormeVelMastPerfilOfClient
	''' setter. After a profile is assigned, the field holds that profile's PerfilOfClientId as it
	''' was at that moment.
	''' </summary>
	Private _ClientProfileId As System.Nullable(Of Integer)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Observations As String
	
	Private _URL As String
	
	Private _CreateInspectionInOffline As System.Nullable(Of Boolean)
	
	Private _MobileTicketPrinting As System.Nullable(Of Boolean)
	
	Private _SendPDFReportEmail As System.Nullable(Of Boolean)
	
	Private _DistributorRequired As System.Nullable(Of Boolean)
	
	Private _CreateInspectionInOnline As System.Nullable(Of Boolean)
	
	Private _CreateQuickInspectionInOnline As System.Nullable(Of Boolean)
	
	Private _CreateQuickInspectionInOffline As System.Nullable(Of Boolean)
	
	Private _ShowUnscheduledItems As System.Nullable(Of Boolean)
	
	Private _ApplyDefaultAnswers As System.Nullable(Of Boolean)
	
	Private _NIFCountryCode As String
	
	Private _NIFService_Url As String
	
	Private _Print_Ref1 As String
	
	Private _Print_Ref2 As String
	
	Private _Print_Ref3 As String
	
	Private _ImportData As String
	
	Private _UpdateClientInfoTo_Erp As System.Nullable(Of Boolean)
	
	Private _InspectionCustomer As System.Nullable(Of Boolean)
	
	Private _InvoicingCustomer As System.Nullable(Of Boolean)
	
	Private _InspAllocation As System.Nullable(Of Char)
	
	Private _TicketPrintingFormat As System.Nullable(Of Integer)
	
	''' <summary>
	''' Key for the WELMERIA_UI reference. It is a Long because the column is BigInt. Both the
	''' ID_WELMERIA_UI setter and the WELMERIA_UI setter write it, and only the first raises an
	''' event under the key's name.
	''' </summary>
	Private _ID_WELMERIA_UI As System.Nullable(Of Long)
	
	Private _TimeZone As String
	
	Private _ManageDelegations As System.Nullable(Of Boolean)
	
	Private _EnableObjectValidity As System.Nullable(Of Boolean)
	
	Private _ObjectValidityIntervals As String
	
	Private _ObjectValidityIntervalType As System.Nullable(Of Char)
	
	Private _ValidityRemindDays As System.Nullable(Of Integer)
	
	Private _Culture As String
	
	Private _TicketTemplate As String
	
	''' <summary>
	''' Key for the PI_Currency reference. The currency setter copies the currency's ID into this
	''' field, or Nothing when the currency is cleared, without raising an event named
	''' ID_PI_Currency.
	''' </summary>
	Private _ID_PI_Currency As System.Nullable(Of Long)
	
	''' <summary>
	''' Key for the Language reference. It follows the same two-path rule as the currency key: the
	''' Language setter writes it directly, and the ID_Languages setter goes through the foreign-key
	''' check first.
	''' </summary>
	Private _ID_Languages As System.Nullable(Of Long)
	
	Private _KeyInvoice_Url As String
	
	Private _ERP_Customer_URL As String
	
	Private _ERP_CurrentAccount_URL As String
	
	Private _Url_UserName As String
	
	Private _Url_Password As String
	
	Private _ERPSearch As System.Nullable(Of Boolean)
	
	Private _ERP_BusinessUnit As String
	
	Private _ERP_CompanyCode As String
	
	Private _EnableInvoice As System.Nullable(Of Boolean)
	
	Private _ID_InvoiceApplicationType As System.Nullable(Of Integer)
	
	Private _Invoice_AppCode As String
	
	Private _KeyInvoice_DocumentType As System.Nullable(Of Integer)
	
	Private _InvoiceAPIKey As String
	
	Private _IncludeVATValue As System.Nullable(Of Boolean)
	
	Private _InvoicePrinting As System.Nullable(Of Boolean)
	
	Private _NIFValidation As System.Nullable(Of Boolean)
	
	Private _APIIntegrationRequired As System.Nullable(Of Boolean)
	
	Private _EnableSSO As System.Nullable(Of Boolean)
	
	Private _IsEnableERPTransactionProcess As System.Nullable(Of Boolean)
	
	''' <summary>
	''' Each child collection field is created once, in the constructor, and is never replaced,
	''' because every collection setter calls Assign on the existing instance. Code that holds on to
	''' one of these sets keeps seeing its current contents after the property is reassigned.
	''' </summary>
	Private _DormeVelTranInternalMessages As EntitySet(Of DormeVelTranInternalMessage)
	
	Private _PI_LicenseInfos As EntitySet(Of PI_LicenseInfo)
	
	Private _PI_ProjectDefaultValues As EntitySet(Of PI_ProjectDefaultValue)
	
	Private _DormeVelMastSetups As EntitySet(Of DormeVelMastSetup)
	
	Private _PI_ClientReportsConfigs As EntitySet(Of PI_ClientReportsConfig)
	
	Private _CompanyUsers As EntitySet(Of CompanyUser)
	
	Private _PI_RequestTypes As EntitySet(Of PI_RequestType)
	
	Private _PI_INSP_IMPORTs As EntitySet(Of PI_INSP_IMPORT)
	
	Private _PI_MivoMexIntegrations As EntitySet(Of PI_MivoMexIntegration)
	
	Private _PI_EmailTemplates As EntitySet(Of PI_EmailTemplate)
	
	''' <summary>
	''' A second set over PI_EmailTemplate rows, with its own field and its own callback pair.
	''' Membership in this set is tracked apart from the set above, so one template row can sit in
	''' either set or in both.
	''' </summary>
	Private _PI_EmailTemplates1 As EntitySet(Of PI_EmailTemplate)
	
	Private _PI_Documents As EntitySet(Of PI_Document)
	
	Private _PI_ExternalUsers As EntitySet(Of PI_ExternalUser)
	
	Private _DormeVelMastCountries As EntitySet(Of DormeVelMastCountry)
	
	Private _DormeVelMastNaturezas As EntitySet(Of DormeVelMastNatureza)
	
	Private _PI_Lists As EntitySet(Of PI_List)
	
	Private _BUSINESSVERTICALs As EntitySet(Of BUSINESSVERTICAL)
	
	Private _PI_EnterpriseSettings As EntitySet(Of PI_EnterpriseSetting)
	
	Private _PI_BPMDefinitions As EntitySet(Of PI_BPMDefinition)
	
	Private _DocNoManagers As EntitySet(Of DocNoManager)
	
	Private _DormeVelAccessLevels As EntitySet(Of DormeVelAccessLevel)
	
	Private _Enterprise_UIs As EntitySet(Of Enterprise_UI)
	
	Private _PI_FormulaResultsHeaders As EntitySet(Of PI_FormulaResultsHeader)
	
	Private _PI_FormulaHeaders As EntitySet(Of PI_FormulaHeader)
	
	Private _PI_ProductSettings As EntitySet(Of PI_ProductSetting)
	
	Private _DormeVelClientAddresses As EntitySet(Of DormeVelClientAddress)
	
	Private _DormeVelProjectBasics As EntitySet(Of DormeVelProjectBasic)
	
	''' <summary>
	''' Six single-valued references follow, one for each key column that has a mapped parent. Each
	''' is a structure field, so the field itself is never Nothing; only the Entity it holds can be.
	''' </summary>
	Private _DormeVelMastPerfilOfClient As EntityRef(Of DormeVelMastPerfilOfClient)
	
	Private _DormeVelMastClientType As EntityRef(Of DormeVelMastClientType)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _Language As EntityRef(Of Language)
	
	Private _PI_Currency As EntityRef(Of PI_Currency)
	
	Private _WELMERIA_UI As EntityRef(Of WELMERIA_UI)
	
    ''' <summary>
    ''' LINQ to SQL calls this parameterless constructor both for objects that callers create and
    ''' for rows it loads. Every instance, new or loaded, therefore has all child sets wired to
    ''' their callbacks and all references empty before any column value is filled in.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Each child set gets an attach and a detach callback. Adding a child to the collection
        ' sets the child's reference to this client, and removing it clears that reference, so
        ' both ends stay in step without extra calls.
        Me._DormeVelTranInternalMessages = New EntitySet(Of DormeVelTranInternalMessage)(AddressOf Me.attach_DormeVelTranInternalMessages, AddressOf Me.detach_DormeVelTranInternalMessages)
        ' Every set from here on is wired the same way, each to its own private attach and detach
        ' pair at the end of the class, so adding or removing a child always goes through the
        ' matching callback.
        Me._PI_LicenseInfos = New EntitySet(Of PI_LicenseInfo)(AddressOf Me.attach_PI_LicenseInfos, AddressOf Me.detach_PI_LicenseInfos)
        Me._PI_ProjectDefaultValues = New EntitySet(Of PI_ProjectDefaultValue)(AddressOf Me.attach_PI_ProjectDefaultValues, AddressOf Me.detach_PI_ProjectDefaultValues)
        Me._DormeVelMastSetups = New EntitySet(Of DormeVelMastSetup)(AddressOf Me.attach_DormeVelMastSetups, AddressOf Me.detach_DormeVelMastSetups)
        Me._PI_ClientReportsConfigs = New EntitySet(Of PI_ClientReportsConfig)(AddressOf Me.attach_PI_ClientReportsConfigs, AddressOf Me.detach_PI_ClientReportsConfigs)
        Me._CompanyUsers = New EntitySet(Of CompanyUser)(AddressOf Me.attach_CompanyUsers, AddressOf Me.detach_CompanyUsers)
        Me._PI_RequestTypes = New EntitySet(Of PI_RequestType)(AddressOf Me.attach_PI_RequestTypes, AddressOf Me.detach_PI_RequestTypes)
        Me._PI_INSP_IMPORTs = New EntitySet(Of PI_INSP_IMPORT)(AddressOf Me.attach_PI_INSP_IMPORTs, AddressOf Me.detach_PI_INSP_IMPORTs)
        Me._PI_MivoMexIntegrations = New EntitySet(Of PI_MivoMexIntegration)(AddressOf Me.attach_PI_MivoMexIntegrations, AddressOf Me.detach_PI_MivoMexIntegrations)
        Me._PI_EmailTemplates = New EntitySet(Of PI_EmailTemplate)(AddressOf Me.attach_PI_EmailTemplates, AddressOf Me.detach_PI_EmailTemplates)
        ' Unlike the set above it, this set is wired to the callbacks with the suffix 1. Adding a
        ' template here therefore sets the child's DormeVelClientBasic1 and leaves its
        ' DormeVelClientBasic alone.
        Me._PI_EmailTemplates1 = New EntitySet(Of PI_EmailTemplate)(AddressOf Me.attach_PI_EmailTemplates1, AddressOf Me.detach_PI_EmailTemplates1)
        Me._PI_Documents = New EntitySet(Of PI_Document)(AddressOf Me.attach_PI_Documents, AddressOf Me.detach_PI_Documents)
        Me._PI_ExternalUsers = New EntitySet(Of PI_ExternalUser)(AddressOf Me.attach_PI_ExternalUsers, AddressOf Me.detach_PI_ExternalUsers)
        Me._DormeVelMastCountries = New EntitySet(Of DormeVelMastCountry)(AddressOf Me.attach_DormeVelMastCountries, AddressOf Me.detach_DormeVelMastCountries)
        Me._DormeVelMastNaturezas = New EntitySet(Of DormeVelMastNatureza)(AddressOf Me.attach_DormeVelMastNaturezas, AddressOf Me.detach_DormeVelMastNaturezas)
        Me._PI_Lists = New EntitySet(Of PI_List)(AddressOf Me.attach_PI_Lists, AddressOf Me.detach_PI_Lists)
        Me._BUSINESSVERTICALs = New EntitySet(Of BUSINESSVERTICAL)(AddressOf Me.attach_BUSINESSVERTICALs, AddressOf Me.detach_BUSINESSVERTICALs)
        Me._PI_EnterpriseSettings = New EntitySet(Of PI_EnterpriseSetting)(AddressOf Me.attach_PI_EnterpriseSettings, AddressOf Me.detach_PI_EnterpriseSettings)
        Me._PI_BPMDefinitions = New EntitySet(Of PI_BPMDefinition)(AddressOf Me.attach_PI_BPMDefinitions, AddressOf Me.detach_PI_BPMDefinitions)
        Me._DocNoManagers = New EntitySet(Of DocNoManager)(AddressOf Me.attach_DocNoManagers, AddressOf Me.detach_DocNoManagers)
        Me._DormeVelAccessLevels = New EntitySet(Of DormeVelAccessLevel)(AddressOf Me.attach_DormeVelAccessLevels, AddressOf Me.detach_DormeVelAccessLevels)
        Me._Enterprise_UIs = New EntitySet(Of Enterprise_UI)(AddressOf Me.attach_Enterprise_UIs, AddressOf Me.detach_Enterprise_UIs)
        Me._PI_FormulaResultsHeaders = New EntitySet(Of PI_FormulaResultsHeader)(AddressOf Me.attach_PI_FormulaResultsHeaders, AddressOf Me.detach_PI_FormulaResultsHeaders)
        Me._PI_FormulaHeaders = New EntitySet(Of PI_FormulaHeader)(AddressOf Me.attach_PI_FormulaHeaders, AddressOf Me.detach_PI_FormulaHeaders)
        Me._PI_ProductSettings = New EntitySet(Of PI_ProductSetting)(AddressOf Me.attach_PI_ProductSettings, AddressOf Me.detach_PI_ProductSettings)
        Me._DormeVelClientAddresses = New EntitySet(Of DormeVelClientAddress)(AddressOf Me.attach_DormeVelClientAddresses, AddressOf Me.detach_DormeVelClientAddresses)
        Me._DormeVelProjectBasics = New EntitySet(Of DormeVelProjectBasic)(AddressOf Me.attach_DormeVelProjectBasics, AddressOf Me.detach_DormeVelProjectBasics)
        ' EntityRef is a structure, and its default has nothing loaded or assigned. Until a
        ' reference is read from the database or assigned, the matching id properties can be
        ' changed freely.
        Me._DormeVelMastPerfilOfClient = CType(Nothing,EntityRef(Of DormeVelMastPerfilOfClient))
        Me._DormeVelMastClientType = CType(Nothing,EntityRef(Of DormeVelMastClientType))
        Me._DormeVelEmployeeBasic = CType(Nothing,EntityRef(Of DormeVelEmployeeBasic))
        Me._Language = CType(Nothing,EntityRef(Of Language))
        Me._PI_Currency = CType(Nothing,EntityRef(Of PI_Currency))
        Me._WELMERIA_UI = CType(Nothing,EntityRef(Of WELMERIA_UI))
    End Sub
    
    ''' <summary>
    ''' ClientID is an identity column and the primary key. On a new object it stays 0 until the
    ''' insert. AutoSync.OnInsert then copies the generated value back, and every child association
    ''' below uses it as ThisKey.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ClientID() As Integer
        Get
            ' Returns 0 for an object that has not been inserted. The generated value appears here
            ' only after SubmitChanges has completed the insert.
            Return Me._ClientID
        End Get
        Set
            ' Assigning the current key returns here without events, so the object is not marked
            ' modified. LINQ to SQL refuses a changed key on an object that a DataContext already
            ' tracks when changes are submitted, because the primary key is the object's identity.
            If ((Me._ClientID = value)  _
                        = false) Then
                ' Every setter raises PropertyChanging before it writes the field. LINQ to SQL
                ' change tracking uses that event to copy the original values, so moving the write
                ' above this call would let the tracker record the new value as the original.
                Me.SendPropertyChanging
                Me._ClientID = value
                ' The event is raised after the write, so a handler that reads ClientID in
                ' response already sees the new value.
                Me.SendPropertyChanged("ClientID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The DbType text describes the column to LINQ to SQL; the setter never reads it. Nothing at
    ''' this level enforces the 50-character size, and this applies to every sized text column in
    ''' the class.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientCode", DbType:="VarChar(50)")>  _
    Public Property ClientCode() As String
        Get
            Return Me._ClientCode
        End Get
        Set
            ' String.Equals is ordinal and case-sensitive, so changing "abc" to "ABC" counts as a
            ' change and raises both events. Nothing and an empty string also count as different,
            ' so swapping one for the other marks the entity changed.
            If (String.Equals(Me._ClientCode, value) = false) Then
                ' Text columns have no associated reference in this class, so the setter goes
                ' straight to the events without the foreign-key check that the id setters make.
                Me.SendPropertyChanging
                Me._ClientCode = value
                Me.SendPropertyChanged("ClientCode")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The mapping declares this column non-null, but the setter still accepts Nothing. Nothing in
    ''' this class stops a null name before the row is written.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property ClientName() As String
        Get
            ' Returns Nothing for a new object until a name is assigned, because the constructor
            ' sets no default for any column.
            Return Me._ClientName
        End Get
        Set
            If (String.Equals(Me._ClientName, value) = false) Then
                Me.SendPropertyChanging
                Me._ClientName = value
                Me.SendPropertyChanged("ClientName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GestorCommercialId", DbType:="Int")>  _
    Public Property GestorCommercialId() As System.Nullable(Of Integer)
        Get
            Return Me._GestorCommercialId
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal, so assigning Nothing again
            ' raises nothing. Nothing and 0, however, differ and do raise both events.
            If (Me._GestorCommercialId.Equals(value) = false) Then
                ' A changed id is refused once DormeVelEmployeeBasic has been loaded or assigned;
                ' change the reference instead, and it writes GestorCommercialId itself. Assigning
                ' the current value never throws, because this check sits inside the change test.
                ' The check also runs before SendPropertyChanging, so a refused change raises no
                ' events.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    ' Worked case: once the employee with EmployeeId 7 is loaded, assigning 7 here
                    ' does nothing, while assigning 9 throws and leaves the field at 7 with no
                    ' event raised. Assigning the employee whose EmployeeId is 9 through
                    ' DormeVelEmployeeBasic instead writes 9 into the field.
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                ' The field is written only after the reference check has passed. At this point
                ' the employee reference is neither loaded nor assigned, so this id is the only
                ' record of the link.
                Me._GestorCommercialId = value
                Me.SendPropertyChanged("GestorCommercialId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column holds 15 characters, and the setter checks neither length nor format. A longer
    ''' value is only caught when the database takes the write.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIF", DbType:="VarChar(15)")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Mobile", DbType:="VarChar(20)")>  _
    Public Property Mobile() As String
        Get
            Return Me._Mobile
        End Get
        Set
            ' Phone numbers are kept as text, so leading zeros and a leading plus sign are kept.
            ' The comparison is ordinal, so the same number written with and without spaces counts
            ' as two different values and marks the entity changed.
            If (String.Equals(Me._Mobile, value) = false) Then
                Me.SendPropertyChanging
                Me._Mobile = value
                Me.SendPropertyChanged("Mobile")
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Fax", DbType:="VarChar(20)")>  _
    Public Property Fax() As String
        Get
            Return Me._Fax
        End Get
        Set
            If (String.Equals(Me._Fax, value) = false) Then
                Me.SendPropertyChanging
                Me._Fax = value
                Me.SendPropertyChanged("Fax")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmailId", DbType:="VarChar(50)")>  _
    Public Property EmailId() As String
        Get
            Return Me._EmailId
        End Get
        Set
            ' The address is stored exactly as given. This setter checks neither format nor case,
            ' so two spellings that differ only in case count as different values.
            If (String.Equals(Me._EmailId, value) = false) Then
                Me.SendPropertyChanging
                Me._EmailId = value
                Me.SendPropertyChanged("EmailId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientTypeId", DbType:="Int")>  _
    Public Property ClientTypeId() As System.Nullable(Of Integer)
        Get
            Return Me._ClientTypeId
        End Get
        Set
            If (Me._ClientTypeId.Equals(value) = false) Then
                ' Same rule as GestorCommercialId: once DormeVelMastClientType is loaded or
                ' assigned, change the type through that property, not through this id.
                If Me._DormeVelMastClientType.HasLoadedOrAssignedValue Then
                    ' Worked case: with the type whose ClientTypeId is 2 loaded, assigning Nothing
                    ' here is also a change, because Nothing differs from 2, so it throws as well.
                    ' Clearing the type goes through DormeVelMastClientType = Nothing, which also
                    ' stores Nothing in this key.
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClientTypeId = value
                Me.SendPropertyChanged("ClientTypeId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientProfileId", DbType:="Int")>  _
    Public Property ClientProfileId() As System.Nullable(Of Integer)
        Get
            Return Me._ClientProfileId
        End Get
        Set
            If (Me._ClientProfileId.Equals(value) = false) Then
                ' Same rule for the profile: after DormeVelMastPerfilOfClient is loaded or assigned,
                ' a different ClientProfileId throws before any event is raised.
                If Me._DormeVelMastPerfilOfClient.HasLoadedOrAssignedValue Then
                    ' Worked case: a profile with PerfilOfClientId 4, assigned through the
                    ' reference, stores 4 here. A later ClientProfileId = 4 is accepted silently
                    ' because it equals the current value, while ClientProfileId = 6 throws.
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClientProfileId = value
                Me.SendPropertyChanged("ClientProfileId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CreatorUserId has no association here, so unlike GestorCommercialId it never throws. This
    ''' class never fills CreatorUserId, CreationDate, ModifierUserId or ModifiedDate itself;
    ''' callers must set them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column is SQL DateTime, whose range starts later than Date.MinValue. An unset Date
    ''' placed here instead of Nothing fails when the row is written.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            ' Date equality compares ticks only and ignores Kind. Replacing a local time with a
            ' UTC time that has the same ticks counts as no change and raises nothing.
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            ' The modifier id has no mapped reference in this class, so it can be changed at any
            ' time without a foreign-key check.
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            ' SQL DateTime keeps time only to about a three-hundredth of a second. A value read
            ' back after saving can therefore differ in its milliseconds from the one assigned,
            ' and comparing a reloaded ModifiedDate with the in-memory original can show a
            ' difference.
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="VarChar(400)")>  _
    Public Property Observations() As String
        Get
            Return Me._Observations
        End Get
        Set
            ' Up to 400 characters. Like the other text setters, this one trims nothing and stores
            ' the string exactly as given, surrounding spaces included.
            If (String.Equals(Me._Observations, value) = false) Then
                Me.SendPropertyChanging
                Me._Observations = value
                Me.SendPropertyChanged("Observations")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_URL", DbType:="VarChar(50)")>  _
    Public Property URL() As String
        Get
            Return Me._URL
        End Get
        Set
            ' This address column allows 50 characters, a quarter of the 200 given to the service
            ' address columns later in the class.
            If (String.Equals(Me._URL, value) = false) Then
                Me.SendPropertyChanging
                Me._URL = value
                Me.SendPropertyChanged("URL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateInspectionInOffline", DbType:="Bit")>  _
    Public Property CreateInspectionInOffline() As System.Nullable(Of Boolean)
        Get
            Return Me._CreateInspectionInOffline
        End Get
        Set
            ' Bit columns map to values with three states: Nothing, True and False. Changing
            ' Nothing to False counts as a change here and raises both events, even though code
            ' reading the value with GetValueOrDefault sees False before and after.
            If (Me._CreateInspectionInOffline.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreateInspectionInOffline = value
                Me.SendPropertyChanged("CreateInspectionInOffline")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MobileTicketPrinting", DbType:="Bit")>  _
    Public Property MobileTicketPrinting() As System.Nullable(Of Boolean)
        Get
            Return Me._MobileTicketPrinting
        End Get
        Set
            If (Me._MobileTicketPrinting.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._MobileTicketPrinting = value
                Me.SendPropertyChanged("MobileTicketPrinting")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SendPDFReportEmail", DbType:="Bit")>  _
    Public Property SendPDFReportEmail() As System.Nullable(Of Boolean)
        Get
            Return Me._SendPDFReportEmail
        End Get
        Set
            If (Me._SendPDFReportEmail.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._SendPDFReportEmail = value
                Me.SendPropertyChanged("SendPDFReportEmail")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorRequired", DbType:="Bit")>  _
    Public Property DistributorRequired() As System.Nullable(Of Boolean)
        Get
            Return Me._DistributorRequired
        End Get
        Set
            If (Me._DistributorRequired.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DistributorRequired = value
                Me.SendPropertyChanged("DistributorRequired")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateInspectionInOnline", DbType:="Bit")>  _
    Public Property CreateInspectionInOnline() As System.Nullable(Of Boolean)
        Get
            Return Me._CreateInspectionInOnline
        End Get
        Set
            If (Me._CreateInspectionInOnline.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreateInspectionInOnline = value
                Me.SendPropertyChanged("CreateInspectionInOnline")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateQuickInspectionInOnline", DbType:="Bit")>  _
    Public Property CreateQuickInspectionInOnline() As System.Nullable(Of Boolean)
        Get
            Return Me._CreateQuickInspectionInOnline
        End Get
        Set
            If (Me._CreateQuickInspectionInOnline.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreateQuickInspectionInOnline = value
                Me.SendPropertyChanged("CreateQuickInspectionInOnline")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateQuickInspectionInOffline", DbType:="Bit")>  _
    Public Property CreateQuickInspectionInOffline() As System.Nullable(Of Boolean)
        Get
            Return Me._CreateQuickInspectionInOffline
        End Get
        Set
            If (Me._CreateQuickInspectionInOffline.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreateQuickInspectionInOffline = value
                Me.SendPropertyChanged("CreateQuickInspectionInOffline")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShowUnscheduledItems", DbType:="Bit")>  _
    Public Property ShowUnscheduledItems() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowUnscheduledItems
        End Get
        Set
            If (Me._ShowUnscheduledItems.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ShowUnscheduledItems = value
                Me.SendPropertyChanged("ShowUnscheduledItems")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApplyDefaultAnswers", DbType:="Bit")>  _
    Public Property ApplyDefaultAnswers() As System.Nullable(Of Boolean)
        Get
            Return Me._ApplyDefaultAnswers
        End Get
        Set
            If (Me._ApplyDefaultAnswers.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ApplyDefaultAnswers = value
                Me.SendPropertyChanged("ApplyDefaultAnswers")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This is a two-character column. Like NIF, it is stored exactly as given, with no case change
    ''' or check here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIFCountryCode", DbType:="VarChar(2)")>  _
    Public Property NIFCountryCode() As String
        Get
            Return Me._NIFCountryCode
        End Get
        Set
            If (String.Equals(Me._NIFCountryCode, value) = false) Then
                Me.SendPropertyChanging
                Me._NIFCountryCode = value
                Me.SendPropertyChanged("NIFCountryCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIFService_Url", DbType:="VarChar(200)")>  _
    Public Property NIFService_Url() As String
        Get
            Return Me._NIFService_Url
        End Get
        Set
            ' The service address is kept as a plain string. Nothing here parses it into a Uri or
            ' checks its scheme, so any text up to the column size is accepted.
            If (String.Equals(Me._NIFService_Url, value) = false) Then
                Me.SendPropertyChanging
                Me._NIFService_Url = value
                Me.SendPropertyChanged("NIFService_Url")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Print_Ref1 to Print_Ref3 and InvoiceAPIKey are NVarChar and keep Unicode text. The other
    ''' text columns are VarChar, which stores only what the column's code page can hold.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Print_Ref1", DbType:="NVarChar(200)")>  _
    Public Property Print_Ref1() As String
        Get
            Return Me._Print_Ref1
        End Get
        Set
            If (String.Equals(Me._Print_Ref1, value) = false) Then
                Me.SendPropertyChanging
                Me._Print_Ref1 = value
                Me.SendPropertyChanged("Print_Ref1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Print_Ref2", DbType:="NVarChar(200)")>  _
    Public Property Print_Ref2() As String
        Get
            Return Me._Print_Ref2
        End Get
        Set
            If (String.Equals(Me._Print_Ref2, value) = false) Then
                Me.SendPropertyChanging
                Me._Print_Ref2 = value
                Me.SendPropertyChanged("Print_Ref2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Print_Ref3", DbType:="NVarChar(200)")>  _
    Public Property Print_Ref3() As String
        Get
            Return Me._Print_Ref3
        End Get
        Set
            If (String.Equals(Me._Print_Ref3, value) = false) Then
                Me.SendPropertyChanging
                Me._Print_Ref3 = value
                Me.SendPropertyChanged("Print_Ref3")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ImportData is a two-character text column. The setter stores whatever string it is given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ImportData", DbType:="VarChar(2)")>  _
    Public Property ImportData() As String
        Get
            Return Me._ImportData
        End Get
        Set
            If (String.Equals(Me._ImportData, value) = false) Then
                Me.SendPropertyChanging
                Me._ImportData = value
                Me.SendPropertyChanged("ImportData")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UpdateClientInfoTo_Erp", DbType:="Bit")>  _
    Public Property UpdateClientInfoTo_Erp() As System.Nullable(Of Boolean)
        Get
            Return Me._UpdateClientInfoTo_Erp
        End Get
        Set
            If (Me._UpdateClientInfoTo_Erp.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._UpdateClientInfoTo_Erp = value
                Me.SendPropertyChanged("UpdateClientInfoTo_Erp")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionCustomer", DbType:="Bit")>  _
    Public Property InspectionCustomer() As System.Nullable(Of Boolean)
        Get
            Return Me._InspectionCustomer
        End Get
        Set
            If (Me._InspectionCustomer.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InspectionCustomer = value
                Me.SendPropertyChanged("InspectionCustomer")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoicingCustomer", DbType:="Bit")>  _
    Public Property InvoicingCustomer() As System.Nullable(Of Boolean)
        Get
            Return Me._InvoicingCustomer
        End Get
        Set
            If (Me._InvoicingCustomer.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InvoicingCustomer = value
                Me.SendPropertyChanged("InvoicingCustomer")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Char(1) maps to a nullable Char, so the value is one character or Nothing. The comparison is
    ''' by character code, so 'a' and 'A' count as different.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspAllocation", DbType:="Char(1)")>  _
    Public Property InspAllocation() As System.Nullable(Of Char)
        Get
            Return Me._InspAllocation
        End Get
        Set
            If (Me._InspAllocation.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InspAllocation = value
                Me.SendPropertyChanged("InspAllocation")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TicketPrintingFormat", DbType:="Int")>  _
    Public Property TicketPrintingFormat() As System.Nullable(Of Integer)
        Get
            Return Me._TicketPrintingFormat
        End Get
        Set
            ' Any Integer is stored. This class gives no meaning to particular format numbers and
            ' checks no range.
            If (Me._TicketPrintingFormat.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._TicketPrintingFormat = value
                Me.SendPropertyChanged("TicketPrintingFormat")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_WELMERIA_UI", DbType:="BigInt")>  _
    Public Property ID_WELMERIA_UI() As System.Nullable(Of Long)
        Get
            Return Me._ID_WELMERIA_UI
        End Get
        Set
            If (Me._ID_WELMERIA_UI.Equals(value) = false) Then
                ' Same rule for WELMERIA_UI: a different ID_WELMERIA_UI throws once that reference is
                ' loaded or assigned.
                If Me._WELMERIA_UI.HasLoadedOrAssignedValue Then
                    ' Worked case: with WELMERIA_UI loaded and holding ID 12, ID_WELMERIA_UI = 12
                    ' is a no-op, and ID_WELMERIA_UI = 13 throws before any event. The way to
                    ' switch is to assign the other WELMERIA_UI object, which copies its ID here.
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_WELMERIA_UI = value
                Me.SendPropertyChanged("ID_WELMERIA_UI")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TimeZone", DbType:="VarChar(100)")>  _
    Public Property TimeZone() As String
        Get
            Return Me._TimeZone
        End Get
        Set
            ' The time zone text is stored verbatim. Nothing here looks it up among the system's
            ' time zones, so an unknown name is accepted.
            If (String.Equals(Me._TimeZone, value) = false) Then
                Me.SendPropertyChanging
                Me._TimeZone = value
                Me.SendPropertyChanged("TimeZone")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ManageDelegations", DbType:="Bit")>  _
    Public Property ManageDelegations() As System.Nullable(Of Boolean)
        Get
            Return Me._ManageDelegations
        End Get
        Set
            If (Me._ManageDelegations.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ManageDelegations = value
                Me.SendPropertyChanged("ManageDelegations")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableObjectValidity", DbType:="Bit")>  _
    Public Property EnableObjectValidity() As System.Nullable(Of Boolean)
        Get
            Return Me._EnableObjectValidity
        End Get
        Set
            If (Me._EnableObjectValidity.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EnableObjectValidity = value
                Me.SendPropertyChanged("EnableObjectValidity")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The intervals are kept as one text value of up to 50 characters. This class neither splits
    ''' nor checks it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectValidityIntervals", DbType:="VarChar(50)")>  _
    Public Property ObjectValidityIntervals() As String
        Get
            Return Me._ObjectValidityIntervals
        End Get
        Set
            If (String.Equals(Me._ObjectValidityIntervals, value) = false) Then
                Me.SendPropertyChanging
                Me._ObjectValidityIntervals = value
                Me.SendPropertyChanged("ObjectValidityIntervals")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same Char(1) mapping as InspAllocation: one character or Nothing, compared by code.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectValidityIntervalType", DbType:="Char(1)")>  _
    Public Property ObjectValidityIntervalType() As System.Nullable(Of Char)
        Get
            Return Me._ObjectValidityIntervalType
        End Get
        Set
            If (Me._ObjectValidityIntervalType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ObjectValidityIntervalType = value
                Me.SendPropertyChanged("ObjectValidityIntervalType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Any Integer is accepted here, including zero and negative values. Nothing in this class
    ''' limits the range.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityRemindDays", DbType:="Int")>  _
    Public Property ValidityRemindDays() As System.Nullable(Of Integer)
        Get
            Return Me._ValidityRemindDays
        End Get
        Set
            If (Me._ValidityRemindDays.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ValidityRemindDays = value
                Me.SendPropertyChanged("ValidityRemindDays")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Culture", DbType:="VarChar(10)")>  _
    Public Property Culture() As String
        Get
            Return Me._Culture
        End Get
        Set
            ' Culture text of up to 10 characters is stored verbatim. Nothing here turns it into a
            ' CultureInfo, so an unknown culture name is accepted by this setter.
            If (String.Equals(Me._Culture, value) = false) Then
                Me.SendPropertyChanging
                Me._Culture = value
                Me.SendPropertyChanged("Culture")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' VarChar(MAX) is mapped as a plain string, so the whole template is read each time a client
    ''' row is loaded, not on first use.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TicketTemplate", DbType:="VarChar(MAX)")>  _
    Public Property TicketTemplate() As String
        Get
            Return Me._TicketTemplate
        End Get
        Set
            If (String.Equals(Me._TicketTemplate, value) = false) Then
                Me.SendPropertyChanging
                Me._TicketTemplate = value
                Me.SendPropertyChanged("TicketTemplate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Currency", DbType:="BigInt")>  _
    Public Property ID_PI_Currency() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Currency
        End Get
        Set
            If (Me._ID_PI_Currency.Equals(value) = false) Then
                ' Same rule for PI_Currency: a different ID_PI_Currency throws once that reference
                ' is loaded or assigned.
                If Me._PI_Currency.HasLoadedOrAssignedValue Then
                    ' Setting the key to Nothing while the currency is loaded throws as well,
                    ' because Nothing differs from the loaded key. Clear the currency with
                    ' PI_Currency = Nothing, which stores Nothing in this key.
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Currency = value
                Me.SendPropertyChanged("ID_PI_Currency")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Languages", DbType:="BigInt")>  _
    Public Property ID_Languages() As System.Nullable(Of Long)
        Get
            Return Me._ID_Languages
        End Get
        Set
            If (Me._ID_Languages.Equals(value) = false) Then
                ' Same rule for Language: a different ID_Languages throws once that reference is
                ' loaded or assigned.
                If Me._Language.HasLoadedOrAssignedValue Then
                    ' Worked case: with the language whose ID is 2 loaded, ID_Languages = 2
                    ' returns early at the equality test and never reaches this check, while
                    ' ID_Languages = 3 throws.
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_Languages = value
                Me.SendPropertyChanged("ID_Languages")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_KeyInvoice_Url", DbType:="VarChar(200)")>  _
    Public Property KeyInvoice_Url() As String
        Get
            Return Me._KeyInvoice_Url
        End Get
        Set
            ' The invoicing service address has room for 200 characters and is stored as given,
            ' with no parsing here.
            If (String.Equals(Me._KeyInvoice_Url, value) = false) Then
                Me.SendPropertyChanging
                Me._KeyInvoice_Url = value
                Me.SendPropertyChanged("KeyInvoice_Url")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_Customer_URL", DbType:="VarChar(200)")>  _
    Public Property ERP_Customer_URL() As String
        Get
            Return Me._ERP_Customer_URL
        End Get
        Set
            If (String.Equals(Me._ERP_Customer_URL, value) = false) Then
                Me.SendPropertyChanging
                Me._ERP_Customer_URL = value
                Me.SendPropertyChanged("ERP_Customer_URL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_CurrentAccount_URL", DbType:="VarChar(200)")>  _
    Public Property ERP_CurrentAccount_URL() As String
        Get
            Return Me._ERP_CurrentAccount_URL
        End Get
        Set
            If (String.Equals(Me._ERP_CurrentAccount_URL, value) = false) Then
                Me.SendPropertyChanging
                Me._ERP_CurrentAccount_URL = value
                Me.SendPropertyChanged("ERP_CurrentAccount_URL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Url_UserName", DbType:="VarChar(30)")>  _
    Public Property Url_UserName() As String
        Get
            Return Me._Url_UserName
        End Get
        Set
            If (String.Equals(Me._Url_UserName, value) = false) Then
                Me.SendPropertyChanging
                Me._Url_UserName = value
                Me.SendPropertyChanged("Url_UserName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Url_Password", DbType:="VarChar(30)")>  _
    Public Property Url_Password() As String
        Get
            Return Me._Url_Password
        End Get
        Set
            If (String.Equals(Me._Url_Password, value) = false) Then
                Me.SendPropertyChanging
                Me._Url_Password = value
                Me.SendPropertyChanged("Url_Password")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERPSearch", DbType:="Bit")>  _
    Public Property ERPSearch() As System.Nullable(Of Boolean)
        Get
            Return Me._ERPSearch
        End Get
        Set
            If (Me._ERPSearch.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ERPSearch = value
                Me.SendPropertyChanged("ERPSearch")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_BusinessUnit", DbType:="VarChar(20)")>  _
    Public Property ERP_BusinessUnit() As String
        Get
            Return Me._ERP_BusinessUnit
        End Get
        Set
            If (String.Equals(Me._ERP_BusinessUnit, value) = false) Then
                Me.SendPropertyChanging
                Me._ERP_BusinessUnit = value
                Me.SendPropertyChanged("ERP_BusinessUnit")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_CompanyCode", DbType:="VarChar(20)")>  _
    Public Property ERP_CompanyCode() As String
        Get
            Return Me._ERP_CompanyCode
        End Get
        Set
            If (String.Equals(Me._ERP_CompanyCode, value) = false) Then
                Me.SendPropertyChanging
                Me._ERP_CompanyCode = value
                Me.SendPropertyChanged("ERP_CompanyCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableInvoice", DbType:="Bit")>  _
    Public Property EnableInvoice() As System.Nullable(Of Boolean)
        Get
            Return Me._EnableInvoice
        End Get
        Set
            ' Setting this flag touches no other field. ID_InvoiceApplicationType, Invoice_AppCode
            ' and the other invoice columns each change only through their own setters.
            If (Me._EnableInvoice.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EnableInvoice = value
                Me.SendPropertyChanged("EnableInvoice")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No reference is mapped for this id, so it can be changed at any time without the foreign-key
    ''' check the other id setters have.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_InvoiceApplicationType", DbType:="Int")>  _
    Public Property ID_InvoiceApplicationType() As System.Nullable(Of Integer)
        Get
            Return Me._ID_InvoiceApplicationType
        End Get
        Set
            If (Me._ID_InvoiceApplicationType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_InvoiceApplicationType = value
                Me.SendPropertyChanged("ID_InvoiceApplicationType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Invoice_AppCode", DbType:="VarChar(10)")>  _
    Public Property Invoice_AppCode() As String
        Get
            Return Me._Invoice_AppCode
        End Get
        Set
            If (String.Equals(Me._Invoice_AppCode, value) = false) Then
                Me.SendPropertyChanging
                Me._Invoice_AppCode = value
                Me.SendPropertyChanged("Invoice_AppCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_KeyInvoice_DocumentType", DbType:="Int")>  _
    Public Property KeyInvoice_DocumentType() As System.Nullable(Of Integer)
        Get
            Return Me._KeyInvoice_DocumentType
        End Get
        Set
            If (Me._KeyInvoice_DocumentType.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._KeyInvoice_DocumentType = value
                Me.SendPropertyChanged("KeyInvoice_DocumentType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceAPIKey", DbType:="NVarChar(200)")>  _
    Public Property InvoiceAPIKey() As String
        Get
            Return Me._InvoiceAPIKey
        End Get
        Set
            If (String.Equals(Me._InvoiceAPIKey, value) = false) Then
                Me.SendPropertyChanging
                Me._InvoiceAPIKey = value
                Me.SendPropertyChanged("InvoiceAPIKey")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IncludeVATValue", DbType:="Bit")>  _
    Public Property IncludeVATValue() As System.Nullable(Of Boolean)
        Get
            Return Me._IncludeVATValue
        End Get
        Set
            If (Me._IncludeVATValue.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IncludeVATValue = value
                Me.SendPropertyChanged("IncludeVATValue")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoicePrinting", DbType:="Bit")>  _
    Public Property InvoicePrinting() As System.Nullable(Of Boolean)
        Get
            Return Me._InvoicePrinting
        End Get
        Set
            If (Me._InvoicePrinting.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InvoicePrinting = value
                Me.SendPropertyChanged("InvoicePrinting")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NIFValidation", DbType:="Bit")>  _
    Public Property NIFValidation() As System.Nullable(Of Boolean)
        Get
            Return Me._NIFValidation
        End Get
        Set
            If (Me._NIFValidation.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._NIFValidation = value
                Me.SendPropertyChanged("NIFValidation")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_APIIntegrationRequired", DbType:="Bit")>  _
    Public Property APIIntegrationRequired() As System.Nullable(Of Boolean)
        Get
            Return Me._APIIntegrationRequired
        End Get
        Set
            If (Me._APIIntegrationRequired.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._APIIntegrationRequired = value
                Me.SendPropertyChanged("APIIntegrationRequired")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EnableSSO", DbType:="Bit")>  _
    Public Property EnableSSO() As System.Nullable(Of Boolean)
        Get
            Return Me._EnableSSO
        End Get
        Set
            If (Me._EnableSSO.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._EnableSSO = value
                Me.SendPropertyChanged("EnableSSO")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsEnableERPTransactionProcess", DbType:="Bit")>  _
    Public Property IsEnableERPTransactionProcess() As System.Nullable(Of Boolean)
        Get
            Return Me._IsEnableERPTransactionProcess
        End Get
        Set
            If (Me._IsEnableERPTransactionProcess.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsEnableERPTransactionProcess = value
                Me.SendPropertyChanged("IsEnableERPTransactionProcess")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Children are matched where their ClientId equals this ClientID. For a client that has not
    ''' been inserted yet, that key is still 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelTranInternalMessage", Storage:="_DormeVelTranInternalMessages", ThisKey:="ClientID", OtherKey:="ClientId")>  _
    Public Property DormeVelTranInternalMessages() As EntitySet(Of DormeVelTranInternalMessage)
        Get
            Return Me._DormeVelTranInternalMessages
        End Get
        Set
            ' Assign replaces the contents of the existing set and keeps the field itself. The
            ' getter therefore hands out the same instance before and after, and the attach and
            ' detach callbacks run for every entity that is added or dropped.
            Me._DormeVelTranInternalMessages.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' OtherKey names a member of PI_LicenseInfo and must match it exactly, including the spelling
    ''' CientID_DormeVelClientBasic. Renaming either side alone breaks the mapping.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_LicenseInfo", Storage:="_PI_LicenseInfos", ThisKey:="ClientID", OtherKey:="CientID_DormeVelClientBasic")>  _
    Public Property PI_LicenseInfos() As EntitySet(Of PI_LicenseInfo)
        Get
            ' The getter hands out the live set. When the client is attached to a DataContext with
            ' deferred loading on, the first enumeration queries the matching license rows. On a
            ' detached object the set holds only what was added in memory.
            Return Me._PI_LicenseInfos
        End Get
        Set
            Me._PI_LicenseInfos.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ProjectDefaultValue", Storage:="_PI_ProjectDefaultValues", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_ProjectDefaultValues() As EntitySet(Of PI_ProjectDefaultValue)
        Get
            Return Me._PI_ProjectDefaultValues
        End Get
        Set
            Me._PI_ProjectDefaultValues.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelMastSetup", Storage:="_DormeVelMastSetups", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property DormeVelMastSetups() As EntitySet(Of DormeVelMastSetup)
        Get
            Return Me._DormeVelMastSetups
        End Get
        Set
            Me._DormeVelMastSetups.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey and OtherKey both read ClientID but name members of two different classes: the key
    ''' of this client and the column of PI_ClientReportsConfig that refers to it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ClientReportsConfig", Storage:="_PI_ClientReportsConfigs", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property PI_ClientReportsConfigs() As EntitySet(Of PI_ClientReportsConfig)
        Get
            Return Me._PI_ClientReportsConfigs
        End Get
        Set
            Me._PI_ClientReportsConfigs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_CompanyUser", Storage:="_CompanyUsers", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property CompanyUsers() As EntitySet(Of CompanyUser)
        Get
            Return Me._CompanyUsers
        End Get
        Set
            Me._CompanyUsers.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_RequestType", Storage:="_PI_RequestTypes", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property PI_RequestTypes() As EntitySet(Of PI_RequestType)
        Get
            Return Me._PI_RequestTypes
        End Get
        Set
            Me._PI_RequestTypes.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_INSP_IMPORT", Storage:="_PI_INSP_IMPORTs", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_INSP_IMPORTs() As EntitySet(Of PI_INSP_IMPORT)
        Get
            Return Me._PI_INSP_IMPORTs
        End Get
        Set
            Me._PI_INSP_IMPORTs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_MivoMexIntegration", Storage:="_PI_MivoMexIntegrations", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_MivoMexIntegrations() As EntitySet(Of PI_MivoMexIntegration)
        Get
            Return Me._PI_MivoMexIntegrations
        End Get
        Set
            Me._PI_MivoMexIntegrations.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_EmailTemplate", Storage:="_PI_EmailTemplates", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property PI_EmailTemplates() As EntitySet(Of PI_EmailTemplate)
        Get
            Return Me._PI_EmailTemplates
        End Get
        Set
            Me._PI_EmailTemplates.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' This set uses the same key pair as PI_EmailTemplates, so the same template rows can load
    ''' into both. Adding to this set assigns the child's DormeVelClientBasic1, not DormeVelClientBasic.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_EmailTemplate1", Storage:="_PI_EmailTemplates1", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property PI_EmailTemplates1() As EntitySet(Of PI_EmailTemplate)
        Get
            Return Me._PI_EmailTemplates1
        End Get
        Set
            Me._PI_EmailTemplates1.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' OtherKey here is spelled with a lowercase v, ClientID_DormevelClientBasic, unlike the
    ''' similar keys of the other sets. It must match the member of PI_Document exactly as written.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_Document", Storage:="_PI_Documents", ThisKey:="ClientID", OtherKey:="ClientID_DormevelClientBasic")>  _
    Public Property PI_Documents() As EntitySet(Of PI_Document)
        Get
            Return Me._PI_Documents
        End Get
        Set
            Me._PI_Documents.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ExternalUser", Storage:="_PI_ExternalUsers", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_ExternalUsers() As EntitySet(Of PI_ExternalUser)
        Get
            Return Me._PI_ExternalUsers
        End Get
        Set
            Me._PI_ExternalUsers.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelMastCountry", Storage:="_DormeVelMastCountries", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property DormeVelMastCountries() As EntitySet(Of DormeVelMastCountry)
        Get
            Return Me._DormeVelMastCountries
        End Get
        Set
            Me._DormeVelMastCountries.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelMastNatureza", Storage:="_DormeVelMastNaturezas", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property DormeVelMastNaturezas() As EntitySet(Of DormeVelMastNatureza)
        Get
            Return Me._DormeVelMastNaturezas
        End Get
        Set
            Me._DormeVelMastNaturezas.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_List", Storage:="_PI_Lists", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_Lists() As EntitySet(Of PI_List)
        Get
            Return Me._PI_Lists
        End Get
        Set
            Me._PI_Lists.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Here the child's key is ID_CLIENTBASIC, not a ClientID variant. This is the one set whose
    ''' OtherKey follows a different naming pattern.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_BUSINESSVERTICAL", Storage:="_BUSINESSVERTICALs", ThisKey:="ClientID", OtherKey:="ID_CLIENTBASIC")>  _
    Public Property BUSINESSVERTICALs() As EntitySet(Of BUSINESSVERTICAL)
        Get
            Return Me._BUSINESSVERTICALs
        End Get
        Set
            Me._BUSINESSVERTICALs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_EnterpriseSetting", Storage:="_PI_EnterpriseSettings", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_EnterpriseSettings() As EntitySet(Of PI_EnterpriseSetting)
        Get
            Return Me._PI_EnterpriseSettings
        End Get
        Set
            Me._PI_EnterpriseSettings.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' OtherKey is spelled ClientID_CH_tblclientBasic and must match the member of PI_BPMDefinition
    ''' exactly as written.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_BPMDefinition", Storage:="_PI_BPMDefinitions", ThisKey:="ClientID", OtherKey:="ClientID_CH_tblclientBasic")>  _
    Public Property PI_BPMDefinitions() As EntitySet(Of PI_BPMDefinition)
        Get
            Return Me._PI_BPMDefinitions
        End Get
        Set
            Me._PI_BPMDefinitions.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DocNoManager", Storage:="_DocNoManagers", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property DocNoManagers() As EntitySet(Of DocNoManager)
        Get
            Return Me._DocNoManagers
        End Get
        Set
            Me._DocNoManagers.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelAccessLevel", Storage:="_DormeVelAccessLevels", ThisKey:="ClientID", OtherKey:="ClientID")>  _
    Public Property DormeVelAccessLevels() As EntitySet(Of DormeVelAccessLevel)
        Get
            Return Me._DormeVelAccessLevels
        End Get
        Set
            Me._DormeVelAccessLevels.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' OtherKey must match the member of Enterprise_UI exactly as written, in this mixed case.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_Enterprise_UI", Storage:="_Enterprise_UIs", ThisKey:="ClientID", OtherKey:="Clientid_DormeVelClientbasic")>  _
    Public Property Enterprise_UIs() As EntitySet(Of Enterprise_UI)
        Get
            Return Me._Enterprise_UIs
        End Get
        Set
            Me._Enterprise_UIs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_FormulaResultsHeader", Storage:="_PI_FormulaResultsHeaders", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_FormulaResultsHeaders() As EntitySet(Of PI_FormulaResultsHeader)
        Get
            Return Me._PI_FormulaResultsHeaders
        End Get
        Set
            Me._PI_FormulaResultsHeaders.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_FormulaHeader", Storage:="_PI_FormulaHeaders", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_FormulaHeaders() As EntitySet(Of PI_FormulaHeader)
        Get
            Return Me._PI_FormulaHeaders
        End Get
        Set
            Me._PI_FormulaHeaders.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_ProductSetting", Storage:="_PI_ProductSettings", ThisKey:="ClientID", OtherKey:="ClientID_DormeVelClientBasic")>  _
    Public Property PI_ProductSettings() As EntitySet(Of PI_ProductSetting)
        Get
            Return Me._PI_ProductSettings
        End Get
        Set
            Me._PI_ProductSettings.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' OtherKey ClientId differs from ThisKey ClientID only in case. It names the member on
    ''' DormeVelClientAddress, so it must keep that class's spelling.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelClientAddress", Storage:="_DormeVelClientAddresses", ThisKey:="ClientID", OtherKey:="ClientId")>  _
    Public Property DormeVelClientAddresses() As EntitySet(Of DormeVelClientAddress)
        Get
            Return Me._DormeVelClientAddresses
        End Get
        Set
            Me._DormeVelClientAddresses.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Project rows use the same ClientId spelling on the child side as the address rows and the
    ''' internal messages.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelProjectBasic", Storage:="_DormeVelProjectBasics", ThisKey:="ClientID", OtherKey:="ClientId")>  _
    Public Property DormeVelProjectBasics() As EntitySet(Of DormeVelProjectBasic)
        Get
            Return Me._DormeVelProjectBasics
        End Get
        Set
            Me._DormeVelProjectBasics.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' IsForeignKey marks this class as the one holding the key, ClientProfileId. When a new client
    ''' and a new profile are submitted together, LINQ to SQL orders the inserts so that the profile
    ''' row is written first.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastPerfilOfClient_DormeVelClientBasic", Storage:="_DormeVelMastPerfilOfClient", ThisKey:="ClientProfileId", OtherKey:="PerfilOfClientId", IsForeignKey:=true)>  _
    Public Property DormeVelMastPerfilOfClient() As DormeVelMastPerfilOfClient
        Get
            ' Returns the profile held by the reference. On an attached object the first read may
            ' query the profile whose PerfilOfClientId equals ClientProfileId; when that key is
            ' Nothing, the result is Nothing.
            Return Me._DormeVelMastPerfilOfClient.Entity
        End Get
        Set
            ' Reading Entity can run the deferred load of the related profile row when this object
            ' is attached to a DataContext, so this line may query the database before any
            ' comparison happens.
            Dim previousValue As DormeVelMastPerfilOfClient = Me._DormeVelMastPerfilOfClient.Entity
            ' The second test lets an assignment through when the reference has never been loaded
            ' or set, even if both the old and new values are Nothing. Such an assignment marks
            ' the reference as assigned, and from then on the ClientProfileId setter refuses
            ' direct changes.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastPerfilOfClient.HasLoadedOrAssignedValue = false)) Then
                ' Worked case: moving a client from profile A (PerfilOfClientId 3) to profile B
                ' (5) raises PropertyChanging once, clears the reference, removes the client from
                ' A's list, stores B, adds the client to B's list, writes 5 into the key field,
                ' and finally raises PropertyChanged with the reference name.
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    ' The reference is cleared before Remove runs. Any call back into this setter
                    ' with Nothing then finds an equal, already assigned value and stops at the
                    ' test above, so the remove step cannot run twice.
                    Me._DormeVelMastPerfilOfClient.Entity = Nothing
                    ' Taking the client out of the old profile's list keeps the in-memory graph in
                    ' step; without it the old profile would still list this client.
                    previousValue.DormeVelClientBasics.Remove(Me)
                End If
                ' The new profile is stored before Add for the same reason. A call back that sets
                ' this property to the same object is stopped by the equality test instead of
                ' repeating the attach.
                Me._DormeVelMastPerfilOfClient.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    ' Adding the client to the new profile's list makes both ends agree in memory
                    ' before the key is written.
                    value.DormeVelClientBasics.Add(Me)
                    ' This writes the backing field rather than ClientProfileId. Going through the
                    ' property here would throw, because the reference already holds an assigned
                    ' value. The key is copied as the profile holds it now, so if PerfilOfClientId
                    ' changes later, this field does not follow. No event is raised under the name
                    ' ClientProfileId.
                    Me._ClientProfileId = value.PerfilOfClientId
                Else
                    ' Setting the profile to Nothing also sets the key to Nothing, so the row is
                    ' written with a null ClientProfileId.
                    Me._ClientProfileId = CType(Nothing,Nullable(Of Integer))
                End If
                ' Listeners receive only the reference name. A key change made through this path
                ' never raises an event named ClientProfileId, so handlers bound to the key alone
                ' miss it.
                Me.SendPropertyChanged("DormeVelMastPerfilOfClient")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey and OtherKey are both ClientTypeId, but they name this client's key column and the
    ''' type's own id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastClientType_DormeVelClientBasic", Storage:="_DormeVelMastClientType", ThisKey:="ClientTypeId", OtherKey:="ClientTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastClientType() As DormeVelMastClientType
        Get
            Return Me._DormeVelMastClientType.Entity
        End Get
        Set
            ' Same sequence and re-entry guards as the profile reference. ClientTypeId is filled
            ' from the type's own ClientTypeId, or set to Nothing when the type is cleared.
            Dim previousValue As DormeVelMastClientType = Me._DormeVelMastClientType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastClientType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._DormeVelMastClientType.Entity = Nothing
                    previousValue.DormeVelClientBasics.Remove(Me)
                End If
                Me._DormeVelMastClientType.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    ' When Add runs, ClientTypeId still holds the old type's id, because the key
                    ' write comes only after it. Worked case: replacing type 1 with type 2, any
                    ' code reached through Add still reads 1.
                    value.DormeVelClientBasics.Add(Me)
                    ' This is a backing-field write, for the same reason as the profile key: the
                    ' ClientTypeId setter would throw now that the reference is assigned.
                    Me._ClientTypeId = value.ClientTypeId
                Else
                    Me._ClientTypeId = CType(Nothing,Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastClientType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The key here is GestorCommercialId, matched to EmployeeId on the other side. The property
    ''' name gives no hint of that pairing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelClientBasic", Storage:="_DormeVelEmployeeBasic", ThisKey:="GestorCommercialId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set
            ' Same sequence and re-entry guards as the profile reference. The employee's
            ' EmployeeId is copied into GestorCommercialId, or Nothing is stored when the employee
            ' is cleared.
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelClientBasics.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    value.DormeVelClientBasics.Add(Me)
                    ' Worked case: assigning the employee with EmployeeId 7 to a client that had
                    ' none stores 7 here. Because this writes the field, not the property, no
                    ' event named GestorCommercialId is raised.
                    Me._GestorCommercialId = value.EmployeeId
                Else
                    Me._GestorCommercialId = CType(Nothing,Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The key pair is ID_Languages on this side and ID on Language. Clearing the language writes
    ''' Nothing into ID_Languages, so the row is saved with no language.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Language_DormeVelClientBasic", Storage:="_Language", ThisKey:="ID_Languages", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property Language() As Language
        Get
            Return Me._Language.Entity
        End Get
        Set
            ' Same sequence as the profile reference. The key is a Long taken from the language's
            ' ID, or Nothing when cleared.
            Dim previousValue As Language = Me._Language.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Language.HasLoadedOrAssignedValue = false)) Then
                ' PropertyChanging is raised before the reference, the old language's list or the
                ' key field changes, so change tracking captures the original ID_Languages.
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._Language.Entity = Nothing
                    previousValue.DormeVelClientBasics.Remove(Me)
                End If
                Me._Language.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    value.DormeVelClientBasics.Add(Me)
                    Me._ID_Languages = value.ID
                Else
                    Me._ID_Languages = CType(Nothing,Nullable(Of Long))
                End If
                Me.SendPropertyChanged("Language")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Currency_DormeVelClientBasic", Storage:="_PI_Currency", ThisKey:="ID_PI_Currency", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Currency() As PI_Currency
        Get
            Return Me._PI_Currency.Entity
        End Get
        Set
            ' Same sequence as the profile reference. ID_PI_Currency takes the currency's ID, or
            ' Nothing when the currency is cleared.
            Dim previousValue As PI_Currency = Me._PI_Currency.Entity
            ' Object.Equals falls back to reference identity unless PI_Currency overrides Equals.
            ' Two distinct objects for the same currency row therefore count as different and run
            ' the full swap.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Currency.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._PI_Currency.Entity = Nothing
                    previousValue.DormeVelClientBasics.Remove(Me)
                End If
                Me._PI_Currency.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    value.DormeVelClientBasics.Add(Me)
                    Me._ID_PI_Currency = value.ID
                Else
                    Me._ID_PI_Currency = CType(Nothing,Nullable(Of Long))
                End If
                Me.SendPropertyChanged("PI_Currency")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="WELMERIA_UI_DormeVelClientBasic", Storage:="_WELMERIA_UI", ThisKey:="ID_WELMERIA_UI", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property WELMERIA_UI() As WELMERIA_UI
        Get
            Return Me._WELMERIA_UI.Entity
        End Get
        Set
            ' Same sequence as the profile reference. ID_WELMERIA_UI takes WELMERIA_UI's ID, or Nothing
            ' when it is cleared.
            Dim previousValue As WELMERIA_UI = Me._WELMERIA_UI.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._WELMERIA_UI.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._WELMERIA_UI.Entity = Nothing
                    previousValue.DormeVelClientBasics.Remove(Me)
                End If
                Me._WELMERIA_UI.Entity = value
                If ((value Is Nothing)  _
                            = false) Then
                    value.DormeVelClientBasics.Add(Me)
                    ' The key is copied once, here. If the assigned object has not been saved yet,
                    ' whatever its ID holds at this moment is what this field receives.
                    Me._ID_WELMERIA_UI = value.ID
                Else
                    Me._ID_WELMERIA_UI = CType(Nothing,Nullable(Of Long))
                End If
                Me.SendPropertyChanged("WELMERIA_UI")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This is raised before a column value, a reference or a child collection changes. The
    ''' argument's name is always empty.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    ''' <summary>
    ''' This is raised after the change and carries the property name. Reference setters report the
    ''' reference name, never the key column name.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' One shared, empty-named argument object is used for every raise. Listeners therefore cannot
    ''' tell which property is about to change and must treat any raise as a possible change to the
    ''' whole entity. The association callbacks raise it too.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' RaiseEvent with no subscribers does nothing, so an object outside any DataContext, with
        ' no listeners, pays only for that check.
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub
    
    ''' <summary>
    ''' A fresh argument object is created per call with the given name. That name must match the
    ''' property name exactly, or bound listeners will not pick up the change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
    
    ''' <summary>
    ''' The client raises PropertyChanging before the child is touched, so change tracking sees this
    ''' entity as altered even though none of its own columns change. Only then is the child's
    ''' reference pointed here.
    ''' </summary>
    Private Sub attach_DormeVelTranInternalMessages(ByVal entity As DormeVelTranInternalMessage)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    ''' <summary>
    ''' Removing a child from the set only clears its reference to this client. Nothing here deletes
    ''' the child's row.
    ''' </summary>
    Private Sub detach_DormeVelTranInternalMessages(ByVal entity As DormeVelTranInternalMessage)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_LicenseInfos(ByVal entity As PI_LicenseInfo)
        ' A license row added to PI_LicenseInfos has its DormeVelClientBasic pointed at this
        ' client. As with every attach, PropertyChanging comes first so that tracking sees this
        ' client as touched.
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_LicenseInfos(ByVal entity As PI_LicenseInfo)
        ' Detach also runs for each license row that Assign drops from the set, so replacing the
        ' whole collection clears the reference of every removed row.
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelMastSetups(ByVal entity As DormeVelMastSetup)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DormeVelMastSetups(ByVal entity As DormeVelMastSetup)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_ClientReportsConfigs(ByVal entity As PI_ClientReportsConfig)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_ClientReportsConfigs(ByVal entity As PI_ClientReportsConfig)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_CompanyUsers(ByVal entity As CompanyUser)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_CompanyUsers(ByVal entity As CompanyUser)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_RequestTypes(ByVal entity As PI_RequestType)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_RequestTypes(ByVal entity As PI_RequestType)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_INSP_IMPORTs(ByVal entity As PI_INSP_IMPORT)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_MivoMexIntegrations(ByVal entity As PI_MivoMexIntegration)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_MivoMexIntegrations(ByVal entity As PI_MivoMexIntegration)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
        Me.SendPropertyChanging
        ' The first template set writes the child's DormeVelClientBasic. The second set writes
        ' DormeVelClientBasic1, so a row placed in both sets has both references pointing here.
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_EmailTemplates(ByVal entity As PI_EmailTemplate)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    ''' <summary>
    ''' This callback, and its detach partner, set DormeVelClientBasic1 so that the second template
    ''' association stays apart from the first.
    ''' </summary>
    Private Sub attach_PI_EmailTemplates1(ByVal entity As PI_EmailTemplate)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic1 = Me
    End Sub
    
    Private Sub detach_PI_EmailTemplates1(ByVal entity As PI_EmailTemplate)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic1 = Nothing
    End Sub
    
    Private Sub attach_PI_Documents(ByVal entity As PI_Document)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_Documents(ByVal entity As PI_Document)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_ExternalUsers(ByVal entity As PI_ExternalUser)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_ExternalUsers(ByVal entity As PI_ExternalUser)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelMastCountries(ByVal entity As DormeVelMastCountry)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DormeVelMastCountries(ByVal entity As DormeVelMastCountry)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelMastNaturezas(ByVal entity As DormeVelMastNatureza)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DormeVelMastNaturezas(ByVal entity As DormeVelMastNatureza)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_Lists(ByVal entity As PI_List)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_Lists(ByVal entity As PI_List)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_BUSINESSVERTICALs(ByVal entity As BUSINESSVERTICAL)
        Me.SendPropertyChanging
        ' The child's reference property is DormeVelClientBasic, even though its key column is
        ' named ID_CLIENTBASIC.
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_BUSINESSVERTICALs(ByVal entity As BUSINESSVERTICAL)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_EnterpriseSettings(ByVal entity As PI_EnterpriseSetting)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_EnterpriseSettings(ByVal entity As PI_EnterpriseSetting)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_BPMDefinitions(ByVal entity As PI_BPMDefinition)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_BPMDefinitions(ByVal entity As PI_BPMDefinition)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DocNoManagers(ByVal entity As DocNoManager)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DocNoManagers(ByVal entity As DocNoManager)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelAccessLevels(ByVal entity As DormeVelAccessLevel)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DormeVelAccessLevels(ByVal entity As DormeVelAccessLevel)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_Enterprise_UIs(ByVal entity As Enterprise_UI)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_Enterprise_UIs(ByVal entity As Enterprise_UI)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_FormulaResultsHeaders(ByVal entity As PI_FormulaResultsHeader)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_FormulaResultsHeaders(ByVal entity As PI_FormulaResultsHeader)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_FormulaHeaders(ByVal entity As PI_FormulaHeader)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_FormulaHeaders(ByVal entity As PI_FormulaHeader)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_PI_ProductSettings(ByVal entity As PI_ProductSetting)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_PI_ProductSettings(ByVal entity As PI_ProductSetting)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DormeVelClientAddresses(ByVal entity As DormeVelClientAddress)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Nothing
    End Sub
    
    Private Sub attach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        entity.DormeVelClientBasic = Me
    End Sub
    
    Private Sub detach_DormeVelProjectBasics(ByVal entity As DormeVelProjectBasic)
        Me.SendPropertyChanging
        ' Detaching a project only clears its client reference. Whether the row is then deleted or
        ' saved without a client is decided by the DataContext and the child's mapping, not here.
        entity.DormeVelClientBasic = Nothing
    End Sub
End Class
