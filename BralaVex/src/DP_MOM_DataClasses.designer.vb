Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistKPI")>  _
Partial Public Class PI_ChecklistKPI
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Code As String
	
	Private _Description As String
	
	Private _Usage As String
	
	Private _SortOrder As System.Nullable(Of Integer)
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ID_BusinessVerticals As System.Nullable(Of Long)
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	
	Private _BUSINESSVERTICAL As EntityRef(Of BUSINESSVERTICAL)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(ByVal action As System.Data.Linq.ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(ByVal value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnCodeChanging(ByVal value As String)
	End Sub
	Partial Private Sub OnCodeChanged()
	End Sub
	Partial Private Sub OnDescriptionChanging(ByVal value As String)
	End Sub
	Partial Private Sub OnDescriptionChanged()
	End Sub
	Partial Private Sub OnUsageChanging(ByVal value As String)
	End Sub
	Partial Private Sub OnUsageChanged()
	End Sub
	Partial Private Sub OnSortOrderChanging(ByVal value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnSortOrderChanged()
	End Sub
	Partial Private Sub OnCreatorUserIdChanging(ByVal value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnCreatorUserIdChanged()
	End Sub
	Partial Private Sub OnCreationDateChanging(ByVal value As System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnCreationDateChanged()
	End Sub
	Partial Private Sub OnModifiedUserIdChanging(ByVal value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnModifiedUserIdChanged()
	End Sub
	Partial Private Sub OnModifiedDateChanging(ByVal value As System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnModifiedDateChanged()
	End Sub
	Partial Private Sub OnID_BusinessVerticalsChanging(ByVal value As System.Nullable(Of Long))
	End Sub
	Partial Private Sub OnID_BusinessVerticalsChanged()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
		Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
		Me._BUSINESSVERTICAL = CType(Nothing,EntityRef(Of BUSINESSVERTICAL))
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="NVarChar(10)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me.OnCodeChanging(value)
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
				Me.OnCodeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(500)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
				Me.OnDescriptionChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Usage", DbType:="NVarChar(1000)")>  _
	Public Property Usage() As String
		Get
			Return Me._Usage
		End Get
		Set
			If (String.Equals(Me._Usage, value) = false) Then
				Me.OnUsageChanging(value)
				Me.SendPropertyChanging
				Me._Usage = value
				Me.SendPropertyChanged("Usage")
				Me.OnUsageChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SortOrder", DbType:="Int")>  _
	Public Property SortOrder() As System.Nullable(Of Integer)
		Get
			Return Me._SortOrder
		End Get
		Set
			If (Me._SortOrder.Equals(value) = false) Then
				Me.OnSortOrderChanging(value)
				Me.SendPropertyChanging
				Me._SortOrder = value
				Me.SendPropertyChanged("SortOrder")
				Me.OnSortOrderChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.OnCreatorUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
				Me.OnCreatorUserIdChanged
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
				Me.OnCreationDateChanging(value)
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
				Me.OnCreationDateChanged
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
				Me.OnModifiedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
				Me.OnModifiedUserIdChanged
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
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_BusinessVerticals", DbType:="BigInt")>  _
	Public Property ID_BusinessVerticals() As System.Nullable(Of Long)
		Get
			Return Me._ID_BusinessVerticals
		End Get
		Set
			If (Me._ID_BusinessVerticals.Equals(value) = false) Then
				If Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_BusinessVerticalsChanging(value)
				Me.SendPropertyChanging
				Me._ID_BusinessVerticals = value
				Me.SendPropertyChanged("ID_BusinessVerticals")
				Me.OnID_BusinessVerticalsChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistKPI_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ID", OtherKey:="ID_PI_ChecklistKPI")>  _
	Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
		Get
			Return Me._PI_ChecklistConfigurations
		End Get
		Set
			Me._PI_ChecklistConfigurations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistKPI_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_ChecklistKPI")>  _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_PI_ChecklistKPI", Storage:="_BUSINESSVERTICAL", ThisKey:="ID_BusinessVerticals", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property BUSINESSVERTICAL() As BUSINESSVERTICAL
		Get
			Return Me._BUSINESSVERTICAL.Entity
		End Get
		Set
			Dim previousValue As BUSINESSVERTICAL = Me._BUSINESSVERTICAL.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._BUSINESSVERTICAL.Entity = Nothing
					previousValue.PI_ChecklistKPIs.Remove(Me)
				End If
				Me._BUSINESSVERTICAL.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistKPIs.Add(Me)
					Me._ID_BusinessVerticals = value.ID
				Else
					Me._ID_BusinessVerticals = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("BUSINESSVERTICAL")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_ChecklistKPI = Me
	End Sub
	
	Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_ChecklistKPI = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistKPI = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistKPI = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.BUSINESSVERTICALS")>  _
Partial Public Class BUSINESSVERTICAL
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_CLIENTBASIC As Integer
	
	Private _ID_VERTICALS As Long
	
	Private _CREATEDUSER As System.Nullable(Of Integer)
	
	Private _CREATIONDATE As System.Nullable(Of Date)
	
	Private _MODIFIEDUSER As System.Nullable(Of Integer)
	
	Private _MODIFIEDDATE As System.Nullable(Of Date)
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _LicenseType As System.Nullable(Of Integer)
	
	Private _IsScannerEnable As System.Nullable(Of Boolean)
	
	Private _QRScanner As System.Nullable(Of Boolean)
	
	Private _LPRScanner As System.Nullable(Of Boolean)
	
	Private _LicenseKey As String
	
	Private _PI_ChecklistKPIs As EntitySet(Of PI_ChecklistKPI)
	
	Private _DormeVelAccessLevels As EntitySet(Of DormeVelAccessLevel)
	
	Private _Enterprise_UIs As EntitySet(Of Enterprise_UI)
	
	Private _PI_FormulaResultsHeaders As EntitySet(Of PI_FormulaResultsHeader)
	
	Private _PI_FormulaHeaders As EntitySet(Of PI_FormulaHeader)
	
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
	End Sub
	Partial Private Sub OnValidate(ByVal action As System.Data.Linq.ChangeAction)
	End Sub
	Partial Private Sub OnCreated()
	End Sub
	Partial Private Sub OnIDChanging(ByVal value As Long)
	End Sub
	Partial Private Sub OnIDChanged()
	End Sub
	Partial Private Sub OnID_CLIENTBASICChanging(ByVal value As Integer)
	End Sub
	Partial Private Sub OnID_CLIENTBASICChanged()
	End Sub
	Partial Private Sub OnID_VERTICALSChanging(ByVal value As Long)
	End Sub
	Partial Private Sub OnID_VERTICALSChanged()
	End Sub
	Partial Private Sub OnCREATEDUSERChanging(ByVal value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnCREATEDUSERChanged()
	End Sub
	Partial Private Sub OnCREATIONDATEChanging(ByVal value As System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnCREATIONDATEChanged()
	End Sub
	Partial Private Sub OnMODIFIEDUSERChanging(ByVal value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnMODIFIEDUSERChanged()
	End Sub
	Partial Private Sub OnMODIFIEDDATEChanging(ByVal value As System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnMODIFIEDDATEChanged()
	End Sub
	Partial Private Sub OnIsActiveChanging(ByVal value As System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnIsActiveChanged()
	End Sub
	Partial Private Sub OnLicenseTypeChanging(ByVal value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnLicenseTypeChanged()
	End Sub
	Partial Private Sub OnIsScannerEnableChanging(ByVal value As System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnIsScannerEnableChanged()
	End Sub
	Partial Private Sub OnQRScannerChanging(ByVal value As System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnQRScannerChanged()
	End Sub
	Partial Private Sub OnLPRScannerChanging(ByVal value As System.Nullable(Of Boolean))
	End Sub
	Partial Private Sub OnLPRScannerChanged()
	End Sub
	Partial Private Sub OnLicenseKeyChanging(ByVal value As String)
	End Sub
	Partial Private Sub OnLicenseKeyChanged()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistKPIs = New EntitySet(Of PI_ChecklistKPI)(AddressOf Me.attach_PI_ChecklistKPIs, AddressOf Me.detach_PI_ChecklistKPIs)
		Me._DormeVelAccessLevels = New EntitySet(Of DormeVelAccessLevel)(AddressOf Me.attach_DormeVelAccessLevels, AddressOf Me.detach_DormeVelAccessLevels)
		Me._Enterprise_UIs = New EntitySet(Of Enterprise_UI)(AddressOf Me.attach_Enterprise_UIs, AddressOf Me.detach_Enterprise_UIs)
		Me._PI_FormulaResultsHeaders = New EntitySet(Of PI_FormulaResultsHeader)(AddressOf Me.attach_PI_FormulaResultsHeaders, AddressOf Me.detach_PI_FormulaResultsHeaders)
		Me._PI_FormulaHeaders = New EntitySet(Of PI_FormulaHeader)(AddressOf Me.attach_PI_FormulaHeaders, AddressOf Me.detach_PI_FormulaHeaders)
		Me._DormeVelClientBasic = CType(Nothing,EntityRef(Of DormeVelClientBasic))
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_CLIENTBASIC", DbType:="Int NOT NULL")>  _
	Public Property ID_CLIENTBASIC() As Integer
		Get
			Return Me._ID_CLIENTBASIC
		End Get
		Set
			If ((Me._ID_CLIENTBASIC = value)  _
						= false) Then
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_CLIENTBASICChanging(value)
				Me.SendPropertyChanging
				Me._ID_CLIENTBASIC = value
				Me.SendPropertyChanged("ID_CLIENTBASIC")
				Me.OnID_CLIENTBASICChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_VERTICALS", DbType:="BigInt NOT NULL")>  _
	Public Property ID_VERTICALS() As Long
		Get
			Return Me._ID_VERTICALS
		End Get
		Set
			If ((Me._ID_VERTICALS = value)  _
						= false) Then
				Me.OnID_VERTICALSChanging(value)
				Me.SendPropertyChanging
				Me._ID_VERTICALS = value
				Me.SendPropertyChanged("ID_VERTICALS")
				Me.OnID_VERTICALSChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CREATEDUSER", DbType:="Int")>  _
	Public Property CREATEDUSER() As System.Nullable(Of Integer)
		Get
			Return Me._CREATEDUSER
		End Get
		Set
			If (Me._CREATEDUSER.Equals(value) = false) Then
				Me.OnCREATEDUSERChanging(value)
				Me.SendPropertyChanging
				Me._CREATEDUSER = value
				Me.SendPropertyChanged("CREATEDUSER")
				Me.OnCREATEDUSERChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CREATIONDATE", DbType:="DateTime")>  _
	Public Property CREATIONDATE() As System.Nullable(Of Date)
		Get
			Return Me._CREATIONDATE
		End Get
		Set
			If (Me._CREATIONDATE.Equals(value) = false) Then
				Me.OnCREATIONDATEChanging(value)
				Me.SendPropertyChanging
				Me._CREATIONDATE = value
				Me.SendPropertyChanged("CREATIONDATE")
				Me.OnCREATIONDATEChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MODIFIEDUSER", DbType:="Int")>  _
	Public Property MODIFIEDUSER() As System.Nullable(Of Integer)
		Get
			Return Me._MODIFIEDUSER
		End Get
		Set
			If (Me._MODIFIEDUSER.Equals(value) = false) Then
				Me.OnMODIFIEDUSERChanging(value)
				Me.SendPropertyChanging
				Me._MODIFIEDUSER = value
				Me.SendPropertyChanged("MODIFIEDUSER")
				Me.OnMODIFIEDUSERChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MODIFIEDDATE", DbType:="DateTime")>  _
	Public Property MODIFIEDDATE() As System.Nullable(Of Date)
		Get
			Return Me._MODIFIEDDATE
		End Get
		Set
			If (Me._MODIFIEDDATE.Equals(value) = false) Then
				Me.OnMODIFIEDDATEChanging(value)
				Me.SendPropertyChanging
				Me._MODIFIEDDATE = value
				Me.SendPropertyChanged("MODIFIEDDATE")
				Me.OnMODIFIEDDATEChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			If (Me._IsActive.Equals(value) = false) Then
				Me.OnIsActiveChanging(value)
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
				Me.OnIsActiveChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LicenseType", DbType:="Int")>  _
	Public Property LicenseType() As System.Nullable(Of Integer)
		Get
			Return Me._LicenseType
		End Get
		Set
			If (Me._LicenseType.Equals(value) = false) Then
				Me.OnLicenseTypeChanging(value)
				Me.SendPropertyChanging
				Me._LicenseType = value
				Me.SendPropertyChanged("LicenseType")
				Me.OnLicenseTypeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsScannerEnable", DbType:="Bit")>  _
	Public Property IsScannerEnable() As System.Nullable(Of Boolean)
		Get
			Return Me._IsScannerEnable
		End Get
		Set
			If (Me._IsScannerEnable.Equals(value) = false) Then
				Me.OnIsScannerEnableChanging(value)
				Me.SendPropertyChanging
				Me._IsScannerEnable = value
				Me.SendPropertyChanged("IsScannerEnable")
				Me.OnIsScannerEnableChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_QRScanner", DbType:="Bit")>  _
	Public Property QRScanner() As System.Nullable(Of Boolean)
		Get
			Return Me._QRScanner
		End Get
		Set
			If (Me._QRScanner.Equals(value) = false) Then
				Me.OnQRScannerChanging(value)
				Me.SendPropertyChanging
				Me._QRScanner = value
				Me.SendPropertyChanged("QRScanner")
				Me.OnQRScannerChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LPRScanner", DbType:="Bit")>  _
	Public Property LPRScanner() As System.Nullable(Of Boolean)
		Get
			Return Me._LPRScanner
		End Get
		Set
			If (Me._LPRScanner.Equals(value) = false) Then
				Me.OnLPRScannerChanging(value)
				Me.SendPropertyChanging
				Me._LPRScanner = value
				Me.SendPropertyChanged("LPRScanner")
				Me.OnLPRScannerChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LicenseKey", DbType:="VarChar(50)")>  _
	Public Property LicenseKey() As String
		Get
			Return Me._LicenseKey
		End Get
		Set
			If (String.Equals(Me._LicenseKey, value) = false) Then
				Me.OnLicenseKeyChanging(value)
				Me.SendPropertyChanging
				Me._LicenseKey = value
				Me.SendPropertyChanged("LicenseKey")
				Me.OnLicenseKeyChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_PI_ChecklistKPI", Storage:="_PI_ChecklistKPIs", ThisKey:="ID", OtherKey:="ID_BusinessVerticals")>  _
	Public Property PI_ChecklistKPIs() As EntitySet(Of PI_ChecklistKPI)
		Get
			Return Me._PI_ChecklistKPIs
		End Get
		Set
			Me._PI_ChecklistKPIs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_DormeVelAccessLevel", Storage:="_DormeVelAccessLevels", ThisKey:="ID", OtherKey:="ID_BusinessVerticals")>  _
	Public Property DormeVelAccessLevels() As EntitySet(Of DormeVelAccessLevel)
		Get
			Return Me._DormeVelAccessLevels
		End Get
		Set
			Me._DormeVelAccessLevels.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_Enterprise_UI", Storage:="_Enterprise_UIs", ThisKey:="ID", OtherKey:="ID_Businessverticals")>  _
	Public Property Enterprise_UIs() As EntitySet(Of Enterprise_UI)
		Get
			Return Me._Enterprise_UIs
		End Get
		Set
			Me._Enterprise_UIs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_PI_FormulaResultsHeader", Storage:="_PI_FormulaResultsHeaders", ThisKey:="ID", OtherKey:="ID_BusinessVerticals")>  _
	Public Property PI_FormulaResultsHeaders() As EntitySet(Of PI_FormulaResultsHeader)
		Get
			Return Me._PI_FormulaResultsHeaders
		End Get
		Set
			Me._PI_FormulaResultsHeaders.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_PI_FormulaHeader", Storage:="_PI_FormulaHeaders", ThisKey:="ID", OtherKey:="ID_BusinessVerticals")>  _
	Public Property PI_FormulaHeaders() As EntitySet(Of PI_FormulaHeader)
		Get
			Return Me._PI_FormulaHeaders
		End Get
		Set
			Me._PI_FormulaHeaders.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_BUSINESSVERTICAL", Storage:="_DormeVelClientBasic", ThisKey:="ID_CLIENTBASIC", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.BUSINESSVERTICALs.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.BUSINESSVERTICALs.Add(Me)
					Me._ID_CLIENTBASIC = value.ClientID
				Else
					Me._ID_CLIENTBASIC = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_ChecklistKPIs(ByVal entity As PI_ChecklistKPI)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Me
	End Sub
	
	Private Sub detach_PI_ChecklistKPIs(ByVal entity As PI_ChecklistKPI)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Nothing
	End Sub
	
	Private Sub attach_DormeVelAccessLevels(ByVal entity As DormeVelAccessLevel)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Me
	End Sub
	
	Private Sub detach_DormeVelAccessLevels(ByVal entity As DormeVelAccessLevel)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Nothing
	End Sub
	
	Private Sub attach_Enterprise_UIs(ByVal entity As Enterprise_UI)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Me
	End Sub
	
	Private Sub detach_Enterprise_UIs(ByVal entity As Enterprise_UI)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Nothing
	End Sub
	
	Private Sub attach_PI_FormulaResultsHeaders(ByVal entity As PI_FormulaResultsHeader)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Me
	End Sub
	
	Private Sub detach_PI_FormulaResultsHeaders(ByVal entity As PI_FormulaResultsHeader)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Nothing
	End Sub
	
	Private Sub attach_PI_FormulaHeaders(ByVal entity As PI_FormulaHeader)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Me
	End Sub
	
	Private Sub detach_PI_FormulaHeaders(ByVal entity As PI_FormulaHeader)
		Me.SendPropertyChanging
		entity.BUSINESSVERTICAL = Nothing
	End Sub
End Class
